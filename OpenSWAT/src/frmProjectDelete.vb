' A dialog where the user picks a folder and, after a Yes in a confirmation prompt, deletes it
' together with all its contents; closing the window only hides it.
Imports MapWinUtility

Public Class frmProjectDelete
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmProjectDelete_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close started by the user is cancelled and turned into a hide, so the form can be
        ' shown again; other close reasons go ahead.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub cmdBrowsePrjDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowsePrjDir.Click
        Dim res As Windows.Forms.DialogResult = FolderBrowserDialog1.ShowDialog()
        If res = Windows.Forms.DialogResult.OK Then
            txtPrjDir.Text = FolderBrowserDialog1.SelectedPath.ToString()
        Else
            ' Cancelling the browser clears any earlier path.
            txtPrjDir.Text = ""
        End If
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Try
            Dim path As String = Me.txtPrjDir.Text.Trim
            ' Only Yes deletes; No or Cancel just hides the form.
            If Logger.Msg("Do you want to delete all the project data in " & path & " including project folder?", MsgBoxStyle.YesNoCancel, "Confirmation") = MsgBoxResult.Yes Then System.IO.Directory.Delete(path, True)
            Me.Hide()
        Catch ex As Exception
            ' Errors, such as an empty or missing path, are shown, and the form stays visible.
            Logger.Msg(ex.Message, MsgBoxStyle.Information, "Delete Project")
        End Try
    End Sub
End Class
