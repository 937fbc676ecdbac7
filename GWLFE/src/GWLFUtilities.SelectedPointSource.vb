' Opens the point source editor for the feature picked on the map. After confirming that the
' active layer is named "point sources", it takes the first selected shape, reads that shape's ID
' attribute and passes it, with the layer's .dbf path, to EditPointSourceData. The shared flag
' PtSrcEditFlag must be True for any edit, and PointSrcFlag records that the layer was found.
' PtSrcEditFlag and ProcDataFlag are cleared at the end unless the layer check fails first.
Option Strict Off
Option Explicit On

Imports MapWinGIS
Partial Module GWLFUtilities

#Region " Point Source Data "
    Private Sub SelectedPtSource()
        Dim utils As New MapWinGIS.Utils
        Dim SF As New MapWinGIS.Shapefile
        Dim Fld2 As New MapWinGIS.Field
        Dim Fld As New MapWinGIS.Field
        Dim BottomLine As String
        Dim File As String
        Dim FileName As String
        Dim LayerName As String
        Dim NumLayers As Integer
        Dim Shape As Integer
        Dim Row As Integer
        Dim j As Short
        Dim SF2 As MapWinGIS.Shapefile
        Dim ShapeName As String
        Dim SelectedShape As Integer

        File = System.IO.Path.GetFileName(ProjPath)
        BottomLine = Replace(File, ".mwprj", ".txt")
        LayerName = g_MapWin.Layers(LayerHndl).Name.ToLower

        ' The name was lowercased above, so this match ignores case.
        If LayerName <> "point sources" Then
            MsgBox("The point source layer has not been selected. Please select the Point Source layer.", MsgBoxStyle.Exclamation, _
                "Invalid Layer")
            Exit Sub
        End If

        g_MapWin.StatusBar.Item(2).Text = "Editing Point Sources"
        NumLayers = g_MapWin.Layers.NumLayers
        ' Only the first selected shape is used, so the selection must hold at least one item
        ' whose index fits in a Short.
        j = CType(SelectedShapes.Item(0), Short)

        'Getting the Point Source Shapefile
        If (g_MapWin.Layers(LayerHndl).LayerType).ToString = "PointShapefile" And PtSrcEditFlag = True Then
            ' Saved so the cursor can be restored after the wait cursor.
            Dim prevCursor As tkCursor = g_MapWin.View.MapCursor
            g_MapWin.View.MapCursor = tkCursor.crsrWait
            SF2 = g_MapWin.Layers(LayerHndl).GetObject
            ShapeName = g_MapWin.Layers(LayerHndl).Name.ToLower
            If ShapeName = "point sources" Then
                g_MapWin.Layers.CurrentLayer = g_MapWin.Layers(LayerHndl).Handle
                SF = SF2
                PointSrcFlag = 1
                g_MapWin.Layers(LayerHndl).UpdateLabelInfo()
                With SF
                    FileName = .Filename
                    ' Matches ".shp" in any case, so "ps.SHP" becomes "ps.dbf".
                    File = Replace(FileName, ".shp", ".dbf", 1, -1, CompareMethod.Text)
                    'Getting the Field
                    For Shape = 0 To .NumFields - 1
                        If .Field(Shape).Name.ToUpper = "ID" Then
                            Row = Shape
                            ' CellValue takes the field index first, then the shape index.
                            SelectedShape = .CellValue(Row, j)
                            EditPointSourceData(SelectedShape, File)
                        End If
                    Next
                End With
            End If
            g_MapWin.View.MapCursor = prevCursor
        ElseIf PtSrcEditFlag = True And PointSrcFlag = 0 Then
            MsgBox(("The Point Source layer is not loaded into the map view."), _
               MsgBoxStyle.Exclamation, "Point Sources Not Loaded")
        End If

        g_MapWin.StatusBar.Item(2).Text = ""
        ' With this flag cleared, the next call shows neither the editor nor the message until the
        ' flag is set again.
        PtSrcEditFlag = False
        ProcDataFlag = False
    End Sub
#End Region

End Module
