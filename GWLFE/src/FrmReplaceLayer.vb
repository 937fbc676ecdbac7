''' <summary>
''' Lets the user pick a map layer from the list and a file to replace it with, reporting both
''' through the two public fields that the caller reads after the form closes. Double-clicking an
''' item and pressing OK follow the same steps. The five grid layer names open a file dialog for
''' GeoTIFF or sta.adf files, and any other item opens one for shapefiles; the form then closes.
''' </summary>
Public Class FrmReplaceLayer

    ''' <summary>
    ''' "None" in both fields means no choice was made, and Cancel restores it.
    ''' </summary>
    Public SelectedLayerName As String = "None"
    Public SelectedLayerPath As String = "None"

    Private Sub MapLayersLstBx_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MapLayersLstBx.DoubleClick

        If MapLayersLstBx.SelectedItem Is Nothing Then Exit Sub
        SelectedLayerName = MapLayersLstBx.SelectedItem.ToString

        ' The match is exact, so any name outside these five, including a grid layer spelled
        ' differently, falls to the shapefile branch.
        If SelectedLayerName = "Landuse" Or SelectedLayerName = "DEM" Or SelectedLayerName = "GWN" Or SelectedLayerName = "Soil Total P" Or SelectedLayerName = "Soil Test P" Then
            OpenFileDialog1.Title = "Load grid data layer"
            OpenFileDialog1.Filter = "Geo TIF Files (*.tif)|*.tif|Grid data files (sta.adf)|sta.adf"
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Multiselect = False
            ' If the file dialog is cancelled, the name is already set but the path keeps its
            ' earlier value, which is "None" on a fresh form.
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                SelectedLayerPath = OpenFileDialog1.FileName
            End If
        Else
            OpenFileDialog1.Title = "Load shape file data layer"
            OpenFileDialog1.Filter = "Shape Files (*.shp)|*.shp"
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Multiselect = False
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                SelectedLayerPath = OpenFileDialog1.FileName
            End If
        End If

        ' Closes whether or not a file was chosen.
        Me.Close()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' OK with nothing selected does nothing and leaves the form open.
        If MapLayersLstBx.SelectedItem Is Nothing Then Exit Sub
        SelectedLayerName = MapLayersLstBx.SelectedItem.ToString

        If SelectedLayerName = "Landuse" Or SelectedLayerName = "DEM" Or SelectedLayerName = "GWN" Or SelectedLayerName = "Soil Total P" Or SelectedLayerName = "Soil Test P" Then
            OpenFileDialog1.Title = "Load grid data layer"
            OpenFileDialog1.Filter = "Geo TIF Files (*.tif)|*.tif|Grid data files (sta.adf)|sta.adf"
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Multiselect = False
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                SelectedLayerPath = OpenFileDialog1.FileName
            End If
        Else
            OpenFileDialog1.Title = "Load shape file layer"
            OpenFileDialog1.Filter = "Shape Files (*.shp)|*.shp"
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Multiselect = False
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                SelectedLayerPath = OpenFileDialog1.FileName
            End If
        End If
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        SelectedLayerName = "None"
        SelectedLayerPath = "None"
        ' Setting DialogResult closes a form shown modally, and the fields are reset first so the
        ' caller sees no choice.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
