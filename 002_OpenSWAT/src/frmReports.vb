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
End Class
