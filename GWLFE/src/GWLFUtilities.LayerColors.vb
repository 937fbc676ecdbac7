' Gives the project's map layers a fixed look by matching each layer's name against a set list and
' setting its colours, fill and size on the shared g_MapWin map.
Partial Module GWLFUtilities

    ''' <summary>
    ''' Visits every layer once, by index. Layers whose names match nothing in the list are left as
    ''' they are, and name matching is exact and case-sensitive.
    ''' </summary>
    Private Sub SetLayerColors()
        'Set the map layer colors
        Dim BinPath As String = Replace(PrjDirPath, "Projects", "Icons", 1, , CompareMethod.Binary)
        Dim shp As New MapWinGIS.Shapefile
        Dim lAddedShapefiles As New List(Of Integer)

        'Symbology Variables
        Dim LayerName As String

        Dim i As Int16

        'set symbology of all layers
        For i = 0 To g_MapWin.Layers.NumLayers - 1
            ' Each layer has its own Try, so a failure on one layer does not stop the styling of
            ' the layers after it.
            Try
                LayerName = g_MapWin.Layers(i).Name

                If LayerName = "Basins" Then
                    g_MapWin.Layers(i).OutlineColor = System.Drawing.Color.Fuchsia
                    g_MapWin.Layers(i).Color = System.Drawing.Color.MistyRose
                    g_MapWin.Layers(i).LineOrPointSize = 2
                    g_MapWin.Layers(i).DrawFill = True
                    g_MapWin.Layers(i).ShapeLayerFillTransparency = 0.3
                    ' The Basins layer is made the current layer. If more than one layer has that
                    ' name, the last one found stays current.
                    g_MapWin.Layers.CurrentLayer = g_MapWin.Layers(i).Handle
                End If
                If LayerName = "Point Sources" Then
                    g_MapWin.Layers(i).PointType = MapWinGIS.tkPointType.ptCustomBitmap
                    g_MapWin.Layers(i).LineOrPointSize = 10
                End If
                ' One name can get settings from more than one block. For example, Counties gets
                ' its outline colour here and DrawFill False further down.
                If LayerName = "Counties" Then g_MapWin.Layers(i).OutlineColor = System.Drawing.Color.DarkSlateGray
                If LayerName = "Soils" Then g_MapWin.Layers(i).OutlineColor = System.Drawing.Color.Chocolate
                If LayerName = "Physiographic Provinces" Then g_MapWin.Layers(i).OutlineColor = System.Drawing.Color.BlueViolet
                If LayerName = "Animal Density" Then g_MapWin.Layers(i).OutlineColor = System.Drawing.Color.DarkOliveGreen
                If LayerName = "Septic Systems" Then g_MapWin.Layers(i).OutlineColor = System.Drawing.Color.Khaki
                If LayerName = "Tile Drain" Then g_MapWin.Layers(i).OutlineColor = System.Drawing.Color.LightSeaGreen
                If LayerName = "Urban Areas" Then g_MapWin.Layers(i).OutlineColor = System.Drawing.Color.Red
                ' Streams, Roads and Unpaved get only a main Color, with no outline or fill
                ' settings.
                If LayerName = "Streams" Then g_MapWin.Layers(i).Color = System.Drawing.Color.Blue
                If LayerName = "Roads" Then g_MapWin.Layers(i).Color = System.Drawing.Color.Black
                If LayerName = "Unpaved" Then g_MapWin.Layers(i).Color = System.Drawing.Color.Brown

                If LayerName = "Counties" Then g_MapWin.Layers(i).DrawFill = False
                If LayerName = "Soils" Then g_MapWin.Layers(i).DrawFill = False
                If LayerName = "Physiographic Provinces" Then g_MapWin.Layers(i).DrawFill = False

                ' Animal Density keeps its outline from above and gets a filled Cornsilk body with
                ' size 1.
                If LayerName = "Animal Density" Then
                    g_MapWin.Layers(i).Color = System.Drawing.Color.Cornsilk
                    g_MapWin.Layers(i).LineOrPointSize = 1
                    g_MapWin.Layers(i).DrawFill = True
                End If

                If LayerName = "Septic Systems" Then g_MapWin.Layers(i).DrawFill = False
                If LayerName = "Tile Drain" Then g_MapWin.Layers(i).DrawFill = False

                ' The map redraws after every layer, including layers that matched no name.
                g_MapWin.Refresh()
            Catch e As Exception
                MsgBox(e.ToString)
            End Try
        Next

    End Sub

End Module
