Imports System.Windows.Forms

''' <summary>
''' Picks the subbasin and stream shapefiles and the subbasin id field that the later steps read.
''' Globals holds the one shared instance; a user close only hides it, as the other step forms do.
''' </summary>
Public Class frmSubwatershedDefinition
    Inherits System.Windows.Forms.Form

    Public Sub New()
        ' Its controls and behaviour come with issue 11 (subwatershed definition).
        Me.Text = "Subwatershed Definition"
        Me.ClientSize = New System.Drawing.Size(400, 300)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Sub frmSubwatershedDefinition_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
