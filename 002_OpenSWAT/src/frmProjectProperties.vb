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

    Private Sub frmProjectProperties_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
End Class
