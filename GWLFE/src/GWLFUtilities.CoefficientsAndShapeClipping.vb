' Provides the month-based coefficient helpers and the shapefile and grid routines used to prepare
' one basin's inputs. Clip outputs are named as a prefix followed by BasinID and written under
' ClipPath, so UnpavedRdArea, ShapeFileToGrid1, CopyShapeFiles and CopyGridFiles all depend on a
' clip for the current BasinID being present there. ClipShapeFiles creates those clips from map
' layers, and the ShapeFileToGrid routines rasterize them at the cell size of an existing clipped
' grid. SelectShape, SetSelectedShapeColor and ClearBasins share SelectedShapes and LayerHndl to
' select map shapes, highlight them and reset the highlighting. Failures are reported by message
' box and by setting StopGWLFE or by adding to ErrorList.
Imports System.IO
Imports MapWindow.Interfaces
Imports MapWinGIS
Imports MapWinGeoProc
Imports atcWDM
Imports atcUtility
Imports atcData
Partial Module GWLFUtilities
#Region " Other functions "

    ''' <summary>
    ''' Picks the growing-season or dormant ET value for month Mo using an inclusive
    ''' BegGrow..EndGrow window. For example, with BegGrow 5 and EndGrow 9, months 5 through 9 get
    ''' AvEtGrow and month 4 gets AvEtDorm.
    ''' </summary>
    Public Function CalcKVCoef(ByVal BegGrow As Integer, ByVal EndGrow As Integer, ByVal AvEtGrow As Double, ByVal AvEtDorm As Double, ByVal Mo As Integer) As Double
        'Function to calculate KV coefficient based on season ET values
        Dim KV As Double
        If Mo >= BegGrow And Mo <= EndGrow Then
            KV = AvEtGrow
        Else
            KV = AvEtDorm
        End If
        ' Format returns a string that is converted back to Double, which rounds the value to at
        ' most four decimals. For example, 0.123456 becomes "0.1235" and then 0.1235, while 0.5
        ' stays 0.5.
        KV = Format(KV, "0.0###")
        Return KV
    End Function
    ''' <summary>
    ''' Returns 1 inside the same inclusive month window used by CalcKVCoef and 0 outside it. When
    ''' BegGrow is greater than EndGrow, no month falls inside the window.
    ''' </summary>
    Public Function CalcGrowSeason(ByVal BegGrow As Integer, ByVal EndGrow As Integer, ByVal Mo As Integer) As Integer
        'Function to assign Growth season values
        Dim GrowSeas As Integer
        If Mo >= BegGrow And Mo <= EndGrow Then
            GrowSeas = 1
        Else
            GrowSeas = 0
        End If
        Return GrowSeas
    End Function
    ''' <summary>
    ''' Chooses the warm or cool erosion value from a window that starts and ends one month earlier
    ''' than the growing season.
    ''' </summary>
    Public Function CalcErosCoef(ByVal BegGrow As Integer, ByVal EndGrow As Integer, ByVal ErosWarm As Double, ByVal ErosCool As Double, ByVal Mo As Integer) As Double
        'Function to calculate erosion coeffciient for annual values
        Dim EC As Double
        ' For example, with BegGrow 5 and EndGrow 9, months 4 through 8 get ErosWarm, while month
        ' 9 gets ErosCool.
        If Mo >= BegGrow - 1 And Mo <= EndGrow - 1 Then
            EC = ErosWarm
        Else
            EC = ErosCool
        End If
        Return EC
    End Function
    ''' <summary>
    ''' Derives LuArea11 and the presence flag Lu11 from the total length of the clipped
    ''' unpaved-road shapes. UnpavedRdLen is added to here and is not reset, so it must hold zero or
    ''' a meaningful starting value before the call.
    ''' </summary>
    Private Sub UnpavedRdArea()
        'Calculate Unpaved Road Area
        Dim i As Integer
        Dim ut As New MapWinGIS.Utils
        Dim shp As New Shapefile
        Dim shpf As Shapefile
        Dim numRdShps As Integer
        Dim FileTorec As String
        ' If this clip is absent, the length keeps its previous value and the area below is still
        ' computed from it.
        FileTorec = PublicVariables.ClipPath & "unpavedclip" & PublicVariables.BasinID & ".shp"
        Dim FileExists As Boolean = IO.File.Exists(FileTorec)
        If FileExists = True Then
            shpf = shp
            shpf.Open(FileTorec)
            For i = 0 To shpf.NumShapes - 1
                ' Each shape's length is rounded to a whole number before it is summed, so the
                ' total is made of whole units.
                UnpavedRdLen = UnpavedRdLen + Math.Round(ut.Length(shpf.Shape(i)))
            Next
            shpf.Close()
            shpf = Nothing
        End If
        ' For example, a length of 2000 gives 2000 * 5.4864 / 10000 = 1.097, which rounds to 1 and
        ' therefore sets Lu11 to 1. Math.Round uses round-half-to-even, so a raw value of 0.5
        ' becomes 0.
        LuArea11 = Math.Round(UnpavedRdLen * 5.4864 / 10000, 0)
        'if the unpaved road area is at least 1 ha then assign 1 to Lu11, otherwise 0
        If LuArea11 >= 1 Then
            Lu11 = 1
        Else
            Lu11 = 0
        End If
    End Sub
    ''' <summary>
    ''' Converts the last click position (x_mu, y_mu), widened by Buffer pixels on each side, into a
    ''' map-unit box. It collects the indices of the current layer's shapes that intersect that box
    ''' into SelectedShapes, then passes them to point-source editing if that tool is active.
    ''' </summary>
    Public Sub SelectShape()
        'Select shape from any polygon shape file on click of the mouse on the map user interface
        Dim i As Object
        Dim shp As New Shapefile
        Dim FoundPoly As Boolean
        Dim MinX As Double
        Dim MinY As Double
        Dim MaxX As Double
        Dim MaxY As Double
        Dim pt As New MapWinGIS.Point
        Dim ext As New MapWinGIS.Extents
        Dim aryShapes As Object = Nothing
        LayerHndl = g_MapWin.Layers.CurrentLayer
        ' A basin selection made before may still be listed; only the shapes under this click count.
        SelectedShapes.Clear()
        Try
            ' The two opposite pixel corners are projected separately, and the results become the
            ' bounds of the search rectangle.
            g_MapWin.View.PixelToProj(x_mu - Buffer, y_mu - Buffer, MinX, MinY)
            g_MapWin.View.PixelToProj(x_mu + Buffer, y_mu + Buffer, MaxX, MaxY)
            ext.SetBounds(MinX, MinY, 0, MaxX, MaxY, 0)
            shp = g_MapWin.Layers(LayerHndl).GetObject
            If shp.Open(shp.Filename) Then
                ' A tolerance of 0.0 with INTERSECTION mode fills aryShapes with the index of
                ' every shape that touches the box. The call returns False when no shape touches
                ' it.
                FoundPoly = shp.SelectShapes(ext, 0.0, SelectMode.INTERSECTION, aryShapes)
                If FoundPoly = True Then
                    'Collect all selected shapes
                    For i = 0 To aryShapes.GetUpperBound(0)
                        SelectedShapes.Add(aryShapes(i))
                    Next 'i
                End If 'FoundPoly
            End If
        Catch ex As Exception

        End Try
        ' ToolItemName holds the full item names that ItemClicked sets for point-source editing.
        If SelectedShapes.Count > 0 Then
            ' SelectedPtSource runs while SelectedShapes is still filled, because the list is
            ' cleared at the end of this method.
            If ToolItemName = "GWLF_MenuPtSrcEdit" Or ToolItemName = "GWLF_EditPtSources" Then
                SelectedPtSource()
            End If
        Else
            MsgBox("Could not select point in " & g_MapWin.Layers(LayerHndl).Name & " .", MsgBoxStyle.Exclamation, "No Shapes Selected")
        End If
        ' The button and the menu item each have their own reset, so only the one that started the
        ' click is restored.
        If ToolItemName = "GWLF_EditPtSources" Then
            ResetButtonSettings()
        End If
        If ToolItemName = "GWLF_MenuPtSrcEdit" Then
            ResetMenuSettings()
        End If
        ' Any exception in the block above is swallowed and leaves the list empty, so the user
        ' sees the "No Shapes Selected" message instead of an error.
        g_MapWin.View.ClearSelectedShapes()
        SelectedShapes.Clear()
    End Sub
    Public Sub SelectShapes()
    End Sub
    ''' <summary>
    ''' Copies the .shp, .shx and .dbf parts of one basin clip to CopyFilePath and overwrites
    ''' existing copies. Both ClipPath and CopyFilePath are joined by plain concatenation, so each
    ''' must already end with a path separator.
    ''' </summary>
    Private Sub CopyShapeFiles(ByVal ClipFileName As String)
        'Function to copy clipped files to output directory
        IO.File.Copy(ClipPath & ClipFileName & BasinID & ".shp", CopyFilePath & ClipFileName & BasinID & ".shp", True)
        IO.File.Copy(ClipPath & ClipFileName & BasinID & ".shx", CopyFilePath & ClipFileName & BasinID & ".shx", True)
        IO.File.Copy(ClipPath & ClipFileName & BasinID & ".dbf", CopyFilePath & ClipFileName & BasinID & ".dbf", True)
    End Sub
    ''' <summary>
    ''' Clips one layer by ClippingPoly into SfClipPath. SfIdx must be the map layer that
    ''' SfToClipPath refers to, because that layer decides the branch and, for polygons, supplies
    ''' the shapes and attributes. Exceptions are logged to ErrorList and set MinorErrs instead of
    ''' StopGWLFE.
    ''' </summary>
    Private Sub ClipShapeFiles(ByVal SfToClipPath As String, ByVal SfClipPath As String, ByVal ClippingPoly As Shape, ByVal SfIdx As Integer)
        'Clip a shape file by a polygon
        Dim PolyCount As Long
        Dim sTemp As String
        Dim Clipped As Boolean = False
        Dim LyrType As eLayerType = g_MapWin.Layers(SfIdx).LayerType
        Dim lyr As MapWindow.Interfaces.Layer
        Dim ClipSfName As String
        Dim TempFileName As String
        Dim FilewithExt As String
        Dim newShpfile As Shapefile
        Dim newSFok As Boolean
        Dim NumShapeFields As Integer
        Dim BulkShpfile As Shapefile
        Dim i As Integer
        Dim result As Boolean
        Dim BulkShp As MapWindow.Interfaces.Layer
        Dim bx As Extents
        Dim s As Shape
        Dim BoxMaxX As Double
        Dim BoxMinX As Double
        Dim BoxMaxY As Double
        Dim BoxMinY As Double
        Dim NumShapes As Integer
        Dim shape2clip As Shape
        Dim fldcnt As Integer
        Dim IntersectedShape As Shape
        Try
            ' Point and line layers go through the library clip routine, and a failure there stops
            ' the run through StopGWLFE.
            If LyrType <> eLayerType.PolygonShapefile Then
                Clipped = SpatialOperations.ClipShapesWithPolygon(SfToClipPath, ClippingPoly, SfClipPath, True, True)
                If Clipped = False Then
                    MsgBox("The shape file " & SfToClipPath & " could not be clipped.")
                    StopGWLFE = True
                End If
                If Clipped = True Then
                    PolyCount = PolyCount + 1
                End If
            Else
                ClipSfName = Path.Combine(Path.GetDirectoryName(SfToClipPath), Path.GetFileNameWithoutExtension(SfToClipPath))
                newShpfile = New Shapefile
                ' Polygon layers are clipped by hand: each overlapping shape is intersected with
                ' the clipping polygon and written, together with its source attributes, into a
                ' new polygon file.
                newSFok = newShpfile.CreateNew(SfClipPath, ShpfileType.SHP_POLYGON)
                ' The .prj beside the source goes beside the clip.
                FilewithExt = Path.ChangeExtension(SfToClipPath, ".prj")
                Dim fileExists As Boolean = IO.File.Exists(FilewithExt)
                If fileExists = True Then
                    FileCopy(FilewithExt, IO.Path.ChangeExtension(SfClipPath, ".prj"))
                End If
                If newSFok = True Then
                    newSFok = newShpfile.StartEditingShapes(True)
                    BulkShp = g_MapWin.Layers(SfIdx)
                    BulkShpfile = BulkShp.GetObject
                    ' The new file gets every source field at the same position, so field index
                    ' fldcnt means the same column in both files.
                    For i = 0 To BulkShpfile.NumFields - 1
                        newShpfile.EditInsertField(BulkShpfile.Field(i), i)
                    Next
                    ' The clipping polygon's bounding box is cached once and used for a cheap
                    ' overlap test before the costlier intersection is computed.
                    BoxMaxX = ClippingPoly.Extents.xMax
                    BoxMinX = ClippingPoly.Extents.xMin
                    BoxMaxY = ClippingPoly.Extents.yMax
                    BoxMinY = ClippingPoly.Extents.yMin
                    For j As Integer = 1 To BulkShpfile.NumShapes
                        s = BulkShpfile.Shape(j - 1)
                        bx = s.Extents
                        ' Two boxes overlap when each one's minimum is no greater than the other's
                        ' maximum on both axes. For example, x ranges 10..20 and 15..30 pass
                        ' because 10 <= 30 and 20 >= 15.
                        If bx.xMin <= BoxMaxX AndAlso bx.xMax >= BoxMinX AndAlso bx.yMin <= BoxMaxY AndAlso bx.yMax >= BoxMinY Then
                            shape2clip = s
                            ' An intersection that is Nothing or has no points, such as a polygon
                            ' that only shares its box with the clipping polygon, is skipped.
                            IntersectedShape = SpatialOperations.Intersection(shape2clip, ClippingPoly)
                            If Not IntersectedShape Is Nothing AndAlso Not IntersectedShape.numPoints <= 0 Then
                                ' The shape is inserted at index NumShapes, which appends it, so
                                ' NumShapes - 1 after the insert is its row. Source row j - 1
                                ' matches the 1-based loop counter j.
                                If newShpfile.EditInsertShape(IntersectedShape, newShpfile.NumShapes) Then
                                    For fldcnt = 0 To BulkShpfile.NumFields - 1
                                        newShpfile.EditCellValue(fldcnt, newShpfile.NumShapes - 1, BulkShpfile.CellValue(fldcnt, j - 1))
                                    Next
                                End If
                            End If
                            IntersectedShape = Nothing
                        End If
                        bx = Nothing
                        s = Nothing
                    Next
                    ' Edits are saved to disk here. If CreateNew failed, this step is skipped and
                    ' only Close runs.
                    newShpfile.StopEditingShapes(True, True)
                End If
                newShpfile.Close()
                newShpfile = Nothing
            End If
        Catch ex As Exception
            sTemp = " Exception " & ex.ToString
            MsgBox(sTemp, MsgBoxStyle.Critical, "ClipShapeFiles Exception")
            ' A caught exception counts as a minor error, so later processing is not halted by
            ' this method.
            ErrorList.Add("Major Error encountered: " + sTemp)
            ErrCount = ErrCount + 1
            MinorErrs = True
        End Try
        Clipped = True
    End Sub
    ''' <summary>
    ''' Deletes a shapefile and its sidecar files, given any one existing file of the set. Deleting
    ''' a part that is absent does not raise an error, and any other exception is ignored.
    ''' </summary>
    Public Sub killShapefile(ByVal sTempfile As String)
        Dim extensionIndex As Integer
        Dim BaseFileName As String
        If (File.Exists(sTempfile)) Then
            Try
                ' The base name is everything before the last dot. A path without a dot makes
                ' Substring throw, which is caught, and nothing is deleted.
                extensionIndex = sTempfile.LastIndexOf(".")
                BaseFileName = sTempfile.Substring(0, extensionIndex)
                File.Delete(BaseFileName & ".shp")
                File.Delete(BaseFileName & ".shx")
                File.Delete(BaseFileName & ".dbf")
                File.Delete(BaseFileName & ".prj")
                File.Delete(BaseFileName & ".cpg")
                File.Delete(BaseFileName & ".mwsr")
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Rasterizes a clip into a floating-point GeoTIFF whose cell width is read from the basin's
    ''' clipped landuse grid. No extent is passed, so the output covers the shapefile's own extent.
    ''' </summary>
    Private Sub ShapeFileToGrid1(ByVal InShpPath As String, ByVal OutGrPath As String, ByVal ValFld As String)
        'Function to convert clipped shape files to grids
        Dim newGridFromShape As New Grid
        Dim dataType As GridDataType
        Dim fileType As GridFileType
        Dim gridHeader As New GridHeader
        Dim cellSizeX As Double
        Dim clippedGrid As New Grid
        Dim gridhead As New GridHeader
        Dim success As Boolean
        Dim shpfname As String
        ' The landuse clip for this BasinID must already exist, because its header supplies dX.
        clippedGrid.Open(ClipPath & "lu" & BasinID & ".bgd", GridDataType.UnknownDataType, True, GridFileType.UseExtension)
        gridhead.CopyFrom(clippedGrid.Header)
        cellSizeX = gridhead.dX
        clippedGrid.Close()
        clippedGrid = Nothing
        fileType = GridFileType.GeoTiff
        dataType = GridDataType.FloatDataType
        shpfname = System.IO.Path.GetFileName(InShpPath)
        ' ValFld is the attribute whose values are burned into the cells. A failure sets StopGWLFE
        ' so that later steps do not run.
        success = MapWinGeoProc.Utils.ShapefileToGrid(InShpPath, OutGrPath, fileType, dataType, ValFld, cellSizeX, gridHeader.GlobalCallback)
        If Not success Then
            MsgBox("Clipped shape file " & shpfname & " could not be converted to grid.", MsgBoxStyle.Critical, "Shape To Grid Failed")
            StopGWLFE = True
        Else
        End If
    End Sub
    ''' <summary>
    ''' Rasterizes a clip into a floating-point binary grid. It copies the cell width from InGrPath
    ''' and clips to BasinExt, so the output lines up with the other grids of the basin.
    ''' </summary>
    Private Sub ShapeFileToGrid2(ByVal InShpPath As String, ByVal InGrPath As String, ByVal OutGrPath As String, ByVal ValFld As String)
        'Function to convert clipped shape files to grids
        Dim newGridFromShape As New Grid
        Dim clippedShapefile As New Shapefile
        Dim clippedGrid As New Grid
        Dim cellSizeX As Double
        Dim dataType As GridDataType
        Dim fileType As GridFileType
        Dim gridHeader As New GridHeader
        Dim extent As Extents
        Dim gridhead As New GridHeader
        Dim opened As Boolean
        Dim success As Boolean
        Dim shpfname As String
        opened = clippedGrid.Open(InGrPath, GridDataType.UnknownDataType, True, GridFileType.UseExtension)
        If Not opened Then
            MsgBox("Clipped Landuse grid could not be opened")
            cellSizeX = 30
        End If
        gridhead.CopyFrom(clippedGrid.Header)
        ' dX from the input grid's header sets the output cell size, so both grids have cells of
        ' equal width.
        cellSizeX = gridhead.dX
        clippedGrid.Close()
        clippedGrid = Nothing
        ' BasinExt must already hold the selected basin's extent before this call.
        extent = BasinExt
        fileType = GridFileType.Binary
        dataType = GridDataType.FloatDataType
        shpfname = System.IO.Path.GetFileName(InShpPath)
        success = MapWinGeoProc.Utils.ShapefileToGrid(InShpPath, OutGrPath, fileType, dataType, ValFld, cellSizeX, extent, gridHeader.GlobalCallback)
        If Not success Then
            MsgBox("Clipped shape file " & shpfname & " for value field " & ValFld & " could not be converted to grid.", MsgBoxStyle.Critical, "Shape To Grid Failed")
            StopGWLFE = True
        Else
        End If
    End Sub
    ''' <summary>
    ''' Highlights the shapes listed in SelectedShapes by building a colour scheme keyed on the ID
    ''' field of the layer at LayerHndl. ShpFile must be that layer's shapefile, and SelectedShapes
    ''' must hold at least one index, because the first list elements are read.
    ''' </summary>
    Private Sub SetSelectedShapeColor(ByVal ShpFile As Shapefile)
        Dim idx As Integer
        Dim ID As Integer
        Dim clrbrk As ShapefileColorBreak
        Dim clrschm As ShapefileColorScheme
        Dim k As Integer
        Dim i As Integer
        Dim CurrentID As Integer
        Dim NextID As Integer
        Dim SelectedList As New List(Of Integer)
        Dim AllList As New List(Of Integer)
        Dim shpIdx As Integer
        Dim mx As Integer
        Dim nx As Integer
        Dim my As Integer
        Dim ny As Integer
        Dim TmpID As Integer
        With ShpFile
            .Open(ShpFile.Filename)
            ' When several fields are named ID, the last one wins. When none is, idx stays 0 and
            ' the first field is used.
            For i = 0 To .NumFields - 1
                If .Field(i).Name.ToUpper() = "ID" Then
                    idx = i
                End If
            Next
            ' SelectedShapes holds shape indices, and they are mapped here to ID values, because
            ' colour breaks match on field values.
            For i = 0 To SelectedShapes.Count - 1
                ID = SelectedShapes.Item(i)
                SelectedList.Add(.CellValue(idx, ID))
            Next
            For shpIdx = 0 To .NumShapes - 1
                AllList.Add(.CellValue(idx, shpIdx))
            Next
        End With
        SelectedList.Sort()
        AllList.Sort()
        If SelectedList.Count > 1 Then
            Do While i <= SelectedList.Count - 1
                If i = 0 Then
                    CurrentID = SelectedList(i)
                    NextID = SelectedList(i + 1)
                    If CurrentID = NextID Then
                        SelectedList.Remove(NextID)
                    End If
                Else
                    If i > 1 And i + 1 <= SelectedList.Count - 1 Then
                        CurrentID = SelectedList(i)
                        NextID = SelectedList(i + 1)
                        If CurrentID = NextID Then
                            SelectedList.Remove(NextID)
                        End If
                    End If
                End If
                i = i + 1
            Loop
        End If
        mx = AllList(0)
        nx = AllList(AllList.Count - 1)
        my = SelectedList(0)
        ny = SelectedList(SelectedList.Count - 1)
        clrbrk = New ShapefileColorBreak
        clrschm = New ShapefileColorScheme
        ' The whole layer gets a fuchsia outline and a misty-rose fill as the base look under the
        ' scheme.
        g_MapWin.Layers(LayerHndl).OutlineColor = Color.Fuchsia
        g_MapWin.Layers(LayerHndl).Color = Color.MistyRose
        g_MapWin.Layers(LayerHndl).LineOrPointSize = 2
        g_MapWin.Layers(LayerHndl).DrawFill = True
        clrschm.FieldIndex = idx
        For i = 0 To SelectedList.Count - 1
            CurrentID = SelectedList.Item(i)
            For k = 0 To AllList.Count - 1
                ID = AllList.Item(k)
                If ID <> CurrentID Then
                    TmpID = ID
                    Exit For
                End If
            Next
        Next
        clrbrk = New ShapefileColorBreak
        clrbrk.Caption = " "
        ' A -1 break adds a misty-rose entry to the scheme.
        clrbrk.StartValue = -1
        clrbrk.EndValue = -1
        clrbrk.StartColor = CUInt(RGB(255, 228, 225)) 'MistyRose
        clrbrk.EndColor = CUInt(RGB(255, 228, 225)) 'MistyRose
        clrschm.Add(clrbrk)
        ' Each selected ID gets its own one-value yellow break, so only shapes with that exact ID
        ' are drawn yellow.
        For i = 0 To SelectedList.Count - 1
            CurrentID = SelectedList.Item(i)
            clrbrk = New ShapefileColorBreak
            clrbrk.Caption = " " & CurrentID.ToString
            clrbrk.StartValue = CurrentID
            clrbrk.EndValue = CurrentID
            clrbrk.StartColor = CUInt(RGB(255, 255, 0)) 'Yellow
            clrbrk.EndColor = CUInt(RGB(255, 255, 0))   'Yellow
            clrschm.Add(clrbrk)
        Next
        ' Assigning the scheme and then redrawing makes the highlight visible at once.
        g_MapWin.Layers(LayerHndl).ColoringScheme = clrschm
        g_MapWin.View.Redraw()
        g_MapWin.Refresh()
    End Sub
    ''' <summary>
    ''' Clears the selection state, resets the processing flags, and disables the process and
    ''' clear-selection controls. It then replaces the colour scheme on every layer named "basins",
    ''' matched without regard to case, with one that has no per-ID breaks.
    ''' </summary>
    Public Sub ClearBasins()
        g_MapWin.View.ClearSelectedShapes()
        SelectedShapes.Clear()
        PtSrcEditFlag = False
        ProcDataFlag = False
        BasinAreaFlag = False
        StrmLengthFlag = False
        'Reset menus and toolbar to off
        g_MapWin.Menus("GWLF_MenuAnalyze").Enabled = False       'Process Data Menu item
        g_MapWin.Toolbar.ButtonItem("GWLF_ProcessData").Enabled = False
        g_MapWin.Toolbar.ButtonItem("GWLF_ClearSlections").Enabled = False
        Dim SelectedList As New List(Of Integer)
        'Clear basins
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim idx As Integer
        Dim ID As Integer
        Dim CurrentID As Integer
        Dim shpObject As New Shapefile
        Dim FoundBasins As Boolean = False
        Dim clrbrk As ShapefileColorBreak
        Dim clrschm As ShapefileColorScheme
        ' SelectedList is declared outside this loop, so IDs from several basins layers would
        ' collect in one list. Each matching layer must have at least one shape, because
        ' SelectedList(0) is read.
        For i = 0 To g_MapWin.Layers.NumLayers - 1
            If g_MapWin.Layers(i).Name.ToLower = "basins" Then
                shpObject = g_MapWin.Layers(i).GetObject
                clrbrk = New ShapefileColorBreak
                clrschm = New ShapefileColorScheme
                g_MapWin.Layers(i).OutlineColor = Color.Fuchsia
                g_MapWin.Layers(i).Color = Color.MistyRose
                g_MapWin.Layers(i).LineOrPointSize = 2
                g_MapWin.Layers(i).DrawFill = True
                With shpObject
                    .Open(shpObject.Filename)
                    For k = 0 To .NumFields - 1
                        If .Field(k).Name.ToUpper() = "ID" Then
                            idx = k
                        End If
                    Next
                    For k = 0 To .NumShapes - 1
                        SelectedList.Add(.CellValue(idx, k))
                    Next
                End With
                SelectedList.Sort()
                ID = SelectedList(0)
                'Replace clr on map
                clrschm.FieldIndex = idx
                ' Only the -1 and -2 breaks are added, so none of the yellow breaks that
                ' SetSelectedShapeColor made for specific IDs are carried over.
                clrbrk = New ShapefileColorBreak
                clrbrk.Caption = " "
                clrbrk.StartValue = -1
                clrbrk.EndValue = -1
                clrbrk.StartColor = CUInt(RGB(255, 228, 225)) 'MistyRose
                clrbrk.EndColor = CUInt(RGB(255, 228, 225)) 'MistyRose
                clrschm.Add(clrbrk)
                clrbrk = New ShapefileColorBreak
                clrbrk.Caption = " "
                clrbrk.StartValue = -2
                clrbrk.EndValue = -2
                clrbrk.StartColor = CUInt(RGB(255, 255, 0)) 'Yellow
                clrbrk.EndColor = CUInt(RGB(255, 255, 0)) 'Yellow
                clrschm.Add(clrbrk)
                g_MapWin.Layers(i).ColoringScheme = clrschm
            End If
        Next
        g_MapWin.View.Redraw()
        g_MapWin.Refresh()
    End Sub
    ''' <summary>
    ''' Copies one basin grid clip into the Grids subfolder of CopyFilePath and overwrites any
    ''' existing copy.
    ''' </summary>
    Private Sub CopyGridFiles(ByVal ClipFileName As String)
        'Function to copy clipped grid files to data sub-directory of output folder
        Dim SourceGridPath As String = ClipPath & ClipFileName & BasinID & ".bgd"
        ' The slope clip is a GeoTIFF; the other clips are .bgd.
        If Not IO.File.Exists(SourceGridPath) Then SourceGridPath = IO.Path.ChangeExtension(SourceGridPath, ".tif")
        ' If neither the .bgd nor the .tif exists, or the Grids folder does not exist, File.Copy
        ' throws to the caller.
        IO.File.Copy(SourceGridPath, CopyFilePath & "Grids\" & IO.Path.GetFileName(SourceGridPath), True)
    End Sub
#End Region
End Module
