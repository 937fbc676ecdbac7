Public Class ChangePtSrcData

    ''' <summary>
    ''' Stays "Canceled" unless a file is picked; the OpenChangeForm parameter shadows it, so
    ''' callers test for this text.
    ''' </summary>
    Public PtSrcDbfPath As String = "Canceled"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub OpenChangeForm(ByVal PtSrcDbfPath As String)
        'Shows the path provided in the point source data textbox
        Me.TxtbxPointSourceData.Text = PtSrcDbfPath
        Me.ShowDialog()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        With Me.OpenFileDialog1
            .Title = "Browse for Point Source Dbf files"
            .Filter = "Point Source Dbf Files (*.dbf)|*.dbf"
            .FileName = ""
            .Multiselect = False
            If (.ShowDialog() = DialogResult.OK) Then
                PtSrcDbfPath = .FileName
            End If
        End With
        ' Closes even when browsing is cancelled, keeping the previous value.
        Me.Close()
    End Sub
End Class
