Imports MapWindow.Interfaces
Imports System.Windows.Forms

Imports MapWinUtility
Imports atcUtility
Imports D4EM.Data

Public Class frmSelLu

    ' The land-use codes (CPNM) in the order lstCrops shows them, and the one chosen with OK.
    Private pCodes As New List(Of String)
    Private pChosen As String = ""

    ''' <summary>
    ''' Lists the land uses of the project's crop table, or of the parameter database's while the
    ''' project has none yet (FillCropTable copies it), and waits for the user. Returns the chosen
    ''' land-use code (CPNM), or "" when the user cancels.
    ''' </summary>
    Public Function SelectLanduse() As String
        Dim lConnection As String = g_OSCfg.prjConnectionString
        If Not (IO.File.Exists(g_OSCfg.SwatProjectFolder & "\" & g_OSCfg.SwatProjectName) AndAlso DBLayer.IsTableExist("crop", lConnection)) Then
            lConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & g_OSCfg.Swat2005ParamDbPath
        End If
        lstCrops.Items.Clear()
        pCodes.Clear()
        Dim lCrops As DataSet = DBLayer.FetchData(lConnection, "SELECT CPNM, CROPNAME FROM crop ORDER BY CPNM")
        If lCrops.Tables.Count > 0 Then
            For Each lRow As DataRow In lCrops.Tables(0).Rows
                pCodes.Add(CStr(lRow("CPNM")))
                lstCrops.Items.Add(lRow("CPNM") & " - " & lRow("CROPNAME"))
            Next
        End If
        cmdOkOp.Enabled = False
        pChosen = ""
        Me.ShowDialog()
        Return pChosen
    End Function

    Private Sub lstCrops_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstCrops.SelectedIndexChanged
        cmdOkOp.Enabled = lstCrops.SelectedIndex >= 0
    End Sub

    Private Sub cmdOkOp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOkOp.Click
        pChosen = pCodes(lstCrops.SelectedIndex)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancelOp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelOp.Click
        pChosen = ""
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub frmSelLu_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Other close reasons, like application exit, are not cancelled and close normally. Shown as
        ' a dialog (SelectLanduse) it closes too: under Mono a dialog ended by Hide leaves the other
        ' forms disabled.
        If e.CloseReason = CloseReason.UserClosing AndAlso Not Me.Modal Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
