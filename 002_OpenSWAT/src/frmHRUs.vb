Imports System.Windows.Forms

''' <summary>
''' HRU definition step, run after the land use / soil / slope overlay.
''' Globals holds the one shared instance; a user close only hides it, as the other step forms do.
''' </summary>
Public Class frmHRUs
    Inherits System.Windows.Forms.Form

    Public Sub New()
        ' Its controls and behaviour come with issue 12 (HRU definition).
        Me.Text = "HRU Definition"
        Me.ClientSize = New System.Drawing.Size(400, 300)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Sub frmHRUs_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
