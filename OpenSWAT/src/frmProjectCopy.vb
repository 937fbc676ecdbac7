' Lets the user pick an existing project file and a destination folder, then copies the file into
' that folder under its original name. The two browse handlers fill the text boxes that the copy
' handler reads, and cancelling a dialog clears its box. A user close hides the form rather than
' disposing it, so the same instance and its entries can be shown again.
Imports MapWinUtility

Public Class frmProjectCopy

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Cancel calls Close, which raises this event with UserClosing, so Cancel also only hides the
    ''' form.
    ''' </summary>
    Private Sub frmProjectCopy_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click

        Dim oldfile As String = txtSourceGDB.Text
        Dim newfileName As String = txtDestinationGDB.Text

        Try
            ' Only the destination is tested for emptiness; an empty source fails File.Exists and
            ' reaches the not-found message.
            If String.IsNullOrEmpty(newfileName) Then
                Logger.Msg("No destination folder has been chosen", MsgBoxStyle.Information, "Copy Project")
            ElseIf IO.File.Exists(oldfile) Then
                Dim MustSelect As String = IO.Path.GetFileName(oldfile)
                ' For example, C:\a\proj.mdb copied to D:\out becomes D:\out\proj.mdb. Without
                ' overwrite, an existing target throws, and the catch shows that error's message.
                IO.File.Copy(oldfile, newfileName & "\" & MustSelect)
                Logger.Msg("Project has been copied successfully", MsgBoxStyle.Information, "Copy Project")
            Else
                Logger.Msg("ProjectFile '" & oldfile & " 'does not exist", MsgBoxStyle.Information, "Copy Project")
            End If
        Catch exc As Exception
            Logger.Msg(exc.Message, MsgBoxStyle.Information, "Copy Project")
        End Try
        ' The form is hidden after every outcome, including errors, and the text boxes keep their
        ' values.
        Me.Hide()
    End Sub

    Private Sub cmdBrowseSourceGDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseSourceGDB.Click

        With OpenFileDialog1
            .Filter = "MSAccess files (*.mdb)|*.mdb|All files|*.*"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                txtSourceGDB.Text = OpenFileDialog1.FileName
            Else
                txtSourceGDB.Text = ""
            End If
        End With

    End Sub

    Private Sub cmdBrowseDestinationGDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseDestinationGDB.Click

        With FolderBrowserDialog1
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                txtDestinationGDB.Text = .SelectedPath
            Else
                txtDestinationGDB.Text = ""
            End If
        End With

    End Sub

End Class
