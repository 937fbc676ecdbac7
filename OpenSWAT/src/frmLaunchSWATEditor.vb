Imports System.Windows.Forms

''' <summary>
''' Writes the table editor's configuration and starts the editor.
''' Globals holds the one shared instance; a user close only hides it, as the other step forms do.
''' </summary>
Public Class frmLaunchSWATEditor
    Inherits System.Windows.Forms.Form

    Private lblProjectDb As New Label
    Private lblParamDb As New Label
    Private lblEditorExe As New Label
    Friend txtEditorExe As New TextBox
    Private lblSwatExe As New Label
    Friend txtSwatExe As New TextBox
    Friend WithEvents cmdLaunch As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        Me.Text = "Launch SWAT Editor"
        Me.ClientSize = New System.Drawing.Size(480, 200)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.StartPosition = FormStartPosition.CenterScreen

        ' The two databases come from the project (g_OSCfg); the programs can be typed in.
        lblProjectDb.SetBounds(12, 12, 456, 16)
        lblParamDb.SetBounds(12, 32, 456, 16)
        lblEditorExe.SetBounds(12, 60, 456, 16)
        lblEditorExe.Text = "SWAT Editor program:"
        txtEditorExe.SetBounds(12, 76, 456, 20)
        txtEditorExe.Name = "txtEditorExe"
        lblSwatExe.SetBounds(12, 104, 456, 16)
        lblSwatExe.Text = "SWAT model program the editor runs:"
        txtSwatExe.SetBounds(12, 120, 456, 20)
        txtSwatExe.Name = "txtSwatExe"
        cmdLaunch.SetBounds(276, 156, 92, 32)
        cmdLaunch.Text = "Launch"
        cmdCancel.SetBounds(376, 156, 92, 32)
        cmdCancel.Text = "Cancel"
        Me.Controls.AddRange(New Control() {lblProjectDb, lblParamDb, lblEditorExe, txtEditorExe, lblSwatExe, txtSwatExe, cmdLaunch, cmdCancel})
    End Sub

    ''' <summary>
    ''' Each time the form is shown it names the current project's databases; the programs default
    ''' to SwatEditor.exe and swat2005.exe beside the plug-in.
    ''' </summary>
    Private Sub frmLaunchSWATEditor_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        lblProjectDb.Text = "Project database: " & If(g_OSCfg.SwatProjectName.Length > 0, ProjectDatabase(), "")
        lblParamDb.Text = "Parameter database: " & g_OSCfg.Swat2005ParamDbPath
        Dim lPlugInDir As String = IO.Path.GetDirectoryName(g_dllLoc.Location)
        If txtEditorExe.Text.Length = 0 Then txtEditorExe.Text = IO.Path.Combine(lPlugInDir, "SwatEditor.exe")
        If txtSwatExe.Text.Length = 0 Then txtSwatExe.Text = IO.Path.Combine(lPlugInDir, "swat2005.exe")
    End Sub

    Private Function ProjectDatabase() As String
        Return g_OSCfg.SwatProjectFolder & "\" & g_OSCfg.SwatProjectName
    End Function

    ''' <summary>
    ''' Writes SwatEditor.exe.config into the project folder and starts the editor there, with the
    ''' configuration file as its argument. A missing project or editor is reported, not thrown.
    ''' </summary>
    Private Sub cmdLaunch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLaunch.Click
        If g_OSCfg.SwatProjectName.Length = 0 OrElse Not IO.Directory.Exists(g_OSCfg.SwatProjectFolder) Then
            MapWinUtility.Logger.Msg("Please create a SWAT project first ('New Project').", MsgBoxStyle.Exclamation, "Launch SWAT Editor")
            Exit Sub
        End If
        If Not IO.File.Exists(txtEditorExe.Text) Then
            MapWinUtility.Logger.Msg("The SWAT Editor was not found at " & txtEditorExe.Text & ".", MsgBoxStyle.Exclamation, "SWAT Editor Not Found")
            Exit Sub
        End If
        If Not Util.createSWATEditorConfig(ProjectDatabase(), g_OSCfg.Swat2005ParamDbPath, txtSwatExe.Text, g_OSCfg.SwatProjectFolder) Then Exit Sub

        Dim lStart As New ProcessStartInfo(txtEditorExe.Text, """" & IO.Path.Combine(g_OSCfg.SwatProjectFolder, "SwatEditor.exe.config") & """")
        lStart.UseShellExecute = False
        lStart.WorkingDirectory = g_OSCfg.SwatProjectFolder
        Try
            Process.Start(lStart)
            Me.Hide()
        Catch ex As Exception
            MapWinUtility.Logger.Msg("The SWAT Editor could not be started:" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Launch SWAT Editor")
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub

    Private Sub frmLaunchSWATEditor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
