Imports MapWindow.Interfaces
Imports System.Windows.Forms

Imports MapWinUtility
Imports atcUtility
Imports D4EM.Data

Public Class frmProjectProperties

    Private Sub lblClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Hide()
    End Sub

    Private Sub frmProjectProperties_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only user closes become a hide, keeping this instance for reuse; other close reasons,
        ' such as Windows shutdown, still close it.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Shows the current project's database name, folder and parameter database. The form is
    ''' hidden, not closed, between showings, so the values are read again each time it shows.
    ''' </summary>
    Private Sub frmProjectProperties_Load(sender As Object, e As EventArgs) Handles MyBase.Load, MyBase.VisibleChanged
        lblProjectDatabaseName.Text = g_OSCfg.SwatProjectName
        lblProjectFolder.Text = g_OSCfg.SwatProjectFolder
        lblParameterDatabase.Text = g_OSCfg.Swat2005ParamDbPath
    End Sub
End Class
