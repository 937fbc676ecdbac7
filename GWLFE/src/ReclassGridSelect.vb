Option Strict Off
Option Explicit On

Imports System.Windows.Forms

''' <summary>
''' Lists the grid layers (the caller fills GridLayersLstBx) and sets GridLayerName to the one
''' chosen when closed with OK; any other close leaves GridLayerName empty, so nothing is
''' reclassified.
''' </summary>
Public Class ReclassGridSelect
    Inherits System.Windows.Forms.Form

    Friend WithEvents GridLayersLstBx As ListBox
    Friend WithEvents LblSelect As Label
    Friend WithEvents BtnOK As Button
    Friend WithEvents BtnCancel As Button

    Public Sub New()
        LblSelect = New Label
        GridLayersLstBx = New ListBox
        BtnOK = New Button
        BtnCancel = New Button
        LblSelect.Text = "Select the grid layer to reclassify:"
        LblSelect.SetBounds(12, 9, 260, 20)
        GridLayersLstBx.Name = "GridLayersLstBx"
        GridLayersLstBx.SetBounds(12, 32, 260, 134)
        BtnOK.Name = "BtnOK"
        BtnOK.Text = "OK"
        BtnOK.SetBounds(116, 176, 75, 25)
        ' Giving the button a DialogResult makes a click close the form with OK, which FormClosing
        ' then reads; no Click handler is needed.
        BtnOK.DialogResult = DialogResult.OK
        BtnCancel.Name = "BtnCancel"
        BtnCancel.Text = "Cancel"
        BtnCancel.SetBounds(197, 176, 75, 25)
        BtnCancel.DialogResult = DialogResult.Cancel
        Me.Controls.AddRange(New Control() {LblSelect, GridLayersLstBx, BtnOK, BtnCancel})
        ' Enter acts as OK and Escape as Cancel, so both keys reach FormClosing with the matching
        ' DialogResult.
        Me.AcceptButton = BtnOK
        Me.CancelButton = BtnCancel
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ClientSize = New Size(284, 212)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Reclassify Landuse"
    End Sub

    ''' <summary>
    ''' Runs on every close, so each path sets GridLayerName. Cancel, Escape or OK with nothing
    ''' selected all leave it empty, and the caller can test for that.
    ''' </summary>
    Private Sub ReclassGridSelect_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult = DialogResult.OK AndAlso GridLayersLstBx.SelectedItem IsNot Nothing Then
            ' The item's ToString becomes the layer name, so the list must hold items whose text
            ' is the grid layer's name.
            GridLayerName = GridLayersLstBx.SelectedItem.ToString
        Else
            GridLayerName = ""
        End If
    End Sub

End Class
