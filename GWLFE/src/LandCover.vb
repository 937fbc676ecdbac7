Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Shows a land cover distribution table (one row per land use class, one area column per basin)
''' in DataGridView1. The caller fills the grid; OpenLandDistFile only picks the saved .dbf.
''' </summary>
Public Class LandCover
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents BtnClose As Button

    ' The .dbf picked by OpenLandDistFile; Nothing when the user cancelled.
    Public LandCovPath As String

    Public Sub New()
        DataGridView1 = New DataGridView
        BtnClose = New Button
        DataGridView1.Name = "DataGridView1"
        DataGridView1.Dock = DockStyle.Fill
        DataGridView1.ReadOnly = True
        DataGridView1.AllowUserToAddRows = False
        DataGridView1.AllowUserToDeleteRows = False
        BtnClose.Name = "BtnClose"
        BtnClose.Text = "Close"
        BtnClose.Dock = DockStyle.Bottom
        BtnClose.DialogResult = DialogResult.OK
        Me.Controls.Add(DataGridView1)
        Me.Controls.Add(BtnClose)
        Me.CancelButton = BtnClose
        Me.ClientSize = New Size(720, 400)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Land Cover Distribution (ha)"
    End Sub

    ''' <summary>
    ''' Lets the user pick a land cover .dbf file, starting in Folder, into LandCovPath.
    ''' </summary>
    Public Sub OpenLandDistFile(ByVal Folder As String)
        Dim OpenDlg As New OpenFileDialog
        OpenDlg.Title = "Open Land Cover Distribution"
        OpenDlg.Filter = "dBase files (*.dbf)|*.dbf"
        If Folder IsNot Nothing AndAlso Directory.Exists(Folder) Then OpenDlg.InitialDirectory = Folder
        If OpenDlg.ShowDialog() = DialogResult.OK Then
            LandCovPath = OpenDlg.FileName
        Else
            LandCovPath = Nothing
        End If
        OpenDlg.Dispose()
    End Sub

End Class
