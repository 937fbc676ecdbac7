Imports MapWindow.Interfaces
Imports System.Windows.Forms

Imports MapWinUtility
Imports atcUtility
Imports D4EM.Data

Public Class frmReports

    Private Sub frmReports_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancelling user closes keeps the form and report list for the next showing.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' The reports the steps write into the project's Watershed\text folder, in the order the
    ''' steps come.
    ''' </summary>
    Private pReportNames() As String = {"LandUseSoilSlopeReport.txt", "HRULandUseSoilSlopeReport.txt"}

    Private Function ReportFolder() As String
        Return g_OSCfg.SwatProjectFolder & "\Watershed\text"
    End Function

    ''' <summary>
    ''' Each showing lists the reports the current project holds now.
    ''' </summary>
    Private Sub frmReports_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        lstReports.Items.Clear()
        If g_OSCfg.SwatProjectFolder.Length > 0 Then
            For Each sName As String In pReportNames
                If System.IO.File.Exists(ReportFolder() & "\" & sName) Then lstReports.Items.Add(sName)
            Next
        End If
        cmdOK.Enabled = False
    End Sub

    Private Sub lstReports_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstReports.SelectedIndexChanged
        cmdOK.Enabled = lstReports.SelectedIndex >= 0
    End Sub

    Private Sub lstReports_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstReports.DoubleClick
        If lstReports.SelectedIndex >= 0 Then cmdOK.PerformClick()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Opens the chosen report for reading in a window of its own, in a fixed-width font as the
    ''' reports are laid out in columns.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim sName As String = lstReports.SelectedItem
        Dim frmView As New Form
        Dim txtReport As New TextBox
        With txtReport
            .Name = "txtReport"
            .Multiline = True
            .ReadOnly = True
            .WordWrap = False
            .ScrollBars = ScrollBars.Both
            .Dock = DockStyle.Fill
            .Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericMonospace, 9)
            .Text = System.IO.File.ReadAllText(ReportFolder() & "\" & sName)
        End With
        frmView.Controls.Add(txtReport)
        frmView.Text = sName
        frmView.Size = New System.Drawing.Size(900, 600)
        frmView.StartPosition = FormStartPosition.CenterScreen
        frmView.Show()
        txtReport.Select(0, 0)
        Me.Hide()
    End Sub
End Class
