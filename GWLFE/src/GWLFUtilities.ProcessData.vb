' Builds the model input for one or more selected basins from the layers loaded in the map.
' ProcessData first checks that the chosen polygon layer is a basins layer. It then finds the
' required weather, soils, streams, landuse and DEM layers, and the optional ones, by layer type
' and lowercase name, recording a found marker and map index for each. For every basin, or once
' for a merged polygon when aggregating, it clips layers to BasinPoly, grids soil, stream, tile
' and urban attributes onto the clipped landuse grid, runs the landuse and urban analyses and
' calls WriteGwlfData. Module-level state set here (BasinID, BasinPoly, the area values,
' UADataList) is read by those helpers, so their order matters, and inside the ProcDataFlag branch
' every path, normal completion included, ends at Processing_Stopped, which resets the menu and
' deletes the files left in ClipPath.
Imports MapWinGIS
Imports MapWindow
Imports System.Math
Imports System.IO
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Data

Partial Module GWLFUtilities


    ''' <summary>
    ''' Takes no arguments; it reads the layer handle in LayerHndl, the selected shape indexes in
    ''' SelectedShapes and ProcDataFlag, and leaves its results in module state and in files written
    ''' by the helpers it calls. Its outer If rejects a known grid layer name before anything else
    ''' runs.
    ''' </summary>
    Public Sub ProcessData()
        ' Used to measure the basin and urban polygons; the areas it returns are divided by 10000
        ' to give the hectare values kept below.
        Dim mwUtils As New MapWinGIS.Utils
        ' Replaced only when a point layer named "point sources" is found; its filename is read
        ' only while PointSrcFlag is 1.
        Dim ppt_srcs_layer As New MapWinGIS.Shapefile
        Dim basin_field As New MapWinGIS.Field
        Dim id_field As New MapWinGIS.Field
        Dim grid_layer_Name As String
        Dim selected_name As String
        Dim basin_name As String
        Dim basin_Layer As MapWinGIS.Shapefile
        Dim layer_shp As MapWinGIS.Shapefile
        Dim layer_name As String
        Dim wx_layer As MapWinGIS.Shapefile
        Dim soils_layer As MapWinGIS.Shapefile
        Dim streams_layer As MapWinGIS.Shapefile
        Dim tile_layer As MapWinGIS.Shapefile
        Dim county_layer As MapWinGIS.Shapefile
        Dim sept_layer As MapWinGIS.Shapefile
        Dim afos_layer As MapWinGIS.Shapefile
        Dim wat_ext_layer As MapWinGIS.Shapefile
        Dim ua_layer As MapWinGIS.Shapefile
        Dim phys_layer As MapWinGIS.Shapefile
        Dim animal_layer As MapWinGIS.Shapefile
        Dim unpaved_layer As MapWinGIS.Shapefile
        Dim county As MapWinGIS.Shape
        Dim objform As frmPreProcessData
        Dim g_basins As MapWinGIS.Grid
        Dim g_dem As MapWinGIS.Grid
        Dim g_lu As MapWinGIS.Grid
        Dim g_soilp As MapWinGIS.Grid
        Dim GWN As MapWinGIS.Grid
        Dim NumLayers As Integer
        Dim NumShapes As Integer
        Dim FieldNum As Integer
        Dim id_field_num As Integer
        Dim basin_field_num As Integer
        Dim weather_layer_num As Integer
        Dim wx_layer_idx As Integer
        Dim soil_Layer_num As Integer
        Dim soils_layer_idx As Integer
        Dim soilp_layer_num As Short
        Dim gwn_layer_num As Short
        Dim streams_layer_num As Integer
        Dim streams_layer_idx As Integer
        Dim lu_layer_num As Integer
        Dim lu_layer_idx As Integer
        Dim dem_layer_num As Integer
        Dim elev_layer_num As Integer
        Dim SP_Layer_Num As Integer
        Dim tile_layer_num As Integer
        Dim septic_layer_num As Integer
        Dim county_layer_num As Integer
        Dim afos_layer_num As Integer
        Dim unpaved_layer_num As Integer
        Dim extract_layer_num As Integer
        Dim phys_layer_num As Integer
        ' ua_flag is a local, so it starts at 0 on every call, whereas the module-level flags
        ' reset further down must be cleared explicitly.
        Dim ua_flag As Integer
        Dim ua_layer_num As Integer
        Dim animal_layer_num As Integer
        ' Running progress value, carried across all basins in one run; it is pushed to the
        ' progress bar only once it reaches 1.
        Dim DblE As Double
        ' Amount added to DblE per stage; it is set from the number of basins once that is known.
        Dim DblE_step As Double
        ' Start of the run as fractional hours of the day, compared with the end time to report
        ' the run time.
        Dim StartTime As Double
        Dim curr_Hour As Double
        Dim curr_Minute As Double
        Dim curr_Second As Double
        Dim Time_Minutes As Double
        Dim end_Hour As Double
        Dim end_Minute As Double
        Dim end_Second As Double
        Dim End_Time_Minutes As Double
        Dim End_System_Time As Double
        Dim System_Time_Difference As Double
        Dim End_System_Time_Minutes As Double
        Dim End_System_Time_Seconds As Double
        Dim i As Integer
        Dim sel As Short
        Dim ActiveResponse As MsgBoxResult
        ' Index of the first selected shape, used for the BasinID set before weather processing.
        Dim SelectFlag As Short
        Dim SelectedShape As Short
        Dim tempShape As MapWinGIS.Shape
        Dim tempShape2 As MapWinGIS.Shape
        Dim intersect As Boolean
        Dim soils_clip As String
        Dim aeu_clip As String
        Dim clip_name_stream As String
        Dim clip_stream_grid As String
        Dim county_clip As String
        Dim clip_name_dem As String
        Dim lu_clip_grid As String
        Dim clip_name_d8 As String
        Dim clip_name_ad8 As String
        Dim clip_name_sd8 As String
        Dim tile_clip As String
        Dim clip_name_awc As String
        Dim clip_name_myr As String
        Dim clip_name_kfact As String
        Dim clip_name_ptfl As String
        Dim clip_name_slope As String
        Dim soil_p_grid As String
        Dim clip_name_lu_gwn As String
        Dim clip_name_tile As String
        Dim extract_clip As String
        Dim septic_clip As String
        Dim unpaved_clip As String
        Dim physprov_clip As String
        Dim ua_clip As String
        Dim clip_ua_grid As String
        Dim tempTile As MapWinGIS.Shapefile
        Dim tileClass As MapWinGIS.Shapefile
        Dim ua_shapes_file As MapWinGIS.Shapefile
        Dim y As Integer
        Dim z As Integer
        Dim s As Integer
        Dim shp_idx As Integer
        Dim fips_field_num As Integer
        Dim fips_type As MapWinGIS.FieldType
        Dim fips_width As Integer
        Dim fips_precision As Integer
        Dim mcd_field_num As Integer
        Dim mcd_type As MapWinGIS.FieldType
        Dim mcd_width As Integer
        Dim mcd_precision As Integer
        Dim fips_code As String
        Dim mcd_name As String
        Dim codeRepeated As Boolean
        ' Unique upper-case FIPS codes of the clipped urban areas, in first-seen order; afterwards
        ' only its count and its role in the uniqueness test are used.
        Dim UAFIPSlist As List(Of String)
        ' Holds "FIPS:Name" entries parallel to the unique codes; once sorted, this list alone
        ' drives the per-area loop.
        Dim NamesList As List(Of String)
        Dim repeats As Integer
        Dim ua_count As Integer
        Dim selectedUA As MapWinGIS.Shape
        Dim nextUA As MapWinGIS.Shape
        Dim selshape As MapWinGIS.Shape
        ' Ratio of an urban area's rounded hectares to the basin hectares, reused for several
        ' source rows.
        Dim farm_animals As Double
        ' Urban share of developed land scaled by 0.758, used only for the stream bank row.
        Dim tile_stream As Double
        Dim piter As String
        Dim piter2 As String
        Dim shpFiles As String()
        Dim grdFiles As String()

        ' Layer names are compared in lower case, so "DEM" and "dem" are both caught as grid
        ' layers.
        grid_layer_Name = g_MapWin.Layers(LayerHndl).Name.ToLower

        'detect if grid layer is selected
        If grid_layer_Name = "landuse" Or grid_layer_Name = "dem" Or grid_layer_Name = "gwn" Or grid_layer_Name = "soil total p" Or grid_layer_Name = "soil test p" Then
            'show layer not shapefile warning also tell it what to do
            MsgBox("The grid layer " & grid_layer_Name & " has been selected. Please select the Basins layer.", MsgBoxStyle.Exclamation, "Grid Layer Selected")
        Else
            NumLayers = g_MapWin.Layers.NumLayers

            ' The first selected shape's index, read before the selection is walked, supplies the
            ' initial BasinID; at least one shape must be selected.
            SelectFlag = CShort(SelectedShapes.Item(0))
            ' When ProcDataFlag is False nothing is processed and the preview map is only
            ' refreshed to the current view.
            If ProcDataFlag = True Then
                'check to see if the correct layer is selected
                If g_MapWin.Layers.Item(LayerHndl).LayerType.ToString = "PolygonShapefile" Then
                    selected_name = g_MapWin.Layers.Item(LayerHndl).Name.ToLower
                    ' Matching is by lowercase layer name only, so the result layers with these
                    ' total sediment, nitrogen and phosphorus names are accepted as basin sources
                    ' along with the basins layer.
                    If selected_name = "basins" Or selected_name = "tot sed (metric tons)" Or selected_name = "tot n (kg)" Or selected_name = "tot p (kg)" Or selected_name = "tot sed (kg/ha)" Or selected_name = "tot n (kg/ha)" Or selected_name = "tot p (kg/ha)" Then
                        'retrieve the basin shapefile object to find the Basin ID
                        'store the object into a shapefile object
                        basin_Layer = g_MapWin.Layers.Item(LayerHndl).GetObject
                        basin_name = Path.GetFileName(basin_Layer.Filename)
                        basin_field_num = basin_Layer.NumFields
                        NumShapes = basin_Layer.NumShapes
                        'Search each field for the  ID
                        For FieldNum = 0 To basin_field_num - 1
                            'Identify if the field name is the basin ID
                            basin_field = basin_Layer.Field(FieldNum)
                            ' The ID column is found case-insensitively; if none exists,
                            ' id_field_num keeps its default 0 and the first column is read as the
                            ' ID, and if several match, the last one wins.
                            If basin_field.Name.ToUpper = "ID" Then
                                id_field = basin_field
                                id_field_num = FieldNum
                            End If
                        Next FieldNum
                    Else
                        'Not the basins layer. Return error message
                        MsgBox("The layer selected is not the Basins layer.")
                        ' Jumping to the label still runs the menu reset and temporary file
                        ' cleanup below.
                        GoTo Processing_Stopped
                    End If
                Else
                    'Not a shapefile
                    MsgBox("You have not selected a polygon shapefile.")
                    GoTo Processing_Stopped
                End If

                ' Every layer and grid variable starts as an empty object and is replaced only
                ' when a matching map layer is found, so later Filename reads on them have an
                ' object to read from.
                soils_layer = New MapWinGIS.Shapefile
                county = New MapWinGIS.Shape
                streams_layer = New MapWinGIS.Shapefile
                wx_layer = New MapWinGIS.Shapefile
                animal_layer = New MapWinGIS.Shapefile
                phys_layer = New MapWinGIS.Shapefile
                county_layer = New MapWinGIS.Shapefile
                sept_layer = New MapWinGIS.Shapefile
                ua_layer = New MapWinGIS.Shapefile
                unpaved_layer = New MapWinGIS.Shapefile
                tile_layer = New MapWinGIS.Shapefile
                wat_ext_layer = New MapWinGIS.Shapefile
                afos_layer = New MapWinGIS.Shapefile
                g_lu = New MapWinGIS.Grid
                g_dem = New MapWinGIS.Grid
                objform = New frmPreProcessData
                g_soilp = New MapWinGIS.Grid
                GWN = New MapWinGIS.Grid

                ' These module-level flags may hold values from an earlier run, so they are
                ' cleared before the scan sets them again; AnimalFlag is cleared here, but the
                ' scan never sets it.
                SoilPFlag = 0
                GWNFlag = 0
                SeptFlag = 0
                PhysFlag = 0
                CountyFlag = 0
                PointSrcFlag = 0
                AFOsFlag = 0
                AnimalDensFlag = 0
                AnimalFlag = 0
                UnpavedFlag = 0
                ExtractFlag = 0
                TileDrainFlag = 0

                'Determine which layers are present on the map
                'Identify each layer by name not index value
                NumLayers = g_MapWin.Layers.NumLayers

                ' A layer counts only when both its type and its lowercase name match; if two
                ' layers share a name, the one with the higher index replaces the earlier one.
                For i = 0 To NumLayers - 1
                    If g_MapWin.Layers(i).LayerType.ToString = "PointShapefile" Then
                        layer_shp = g_MapWin.Layers.Item(i).GetObject()
                        layer_name = g_MapWin.Layers(i).Name.ToLower
                        If layer_name = "weather" Then
                            wx_layer = layer_shp
                            ' For the required layers the *_num variable is only a found marker
                            ' (1) and the *_idx variable holds the map index; optional layers use
                            ' their flag as the marker and *_layer_num as the index.
                            weather_layer_num = 1
                            wx_layer_idx = i
                        End If
                        If layer_name = "point sources" Then
                            ppt_srcs_layer = layer_shp
                            PointSrcFlag = 1
                            SP_Layer_Num = i
                        End If
                        If layer_name = "water extraction" Then
                            wat_ext_layer = layer_shp
                            ExtractFlag = 1
                            extract_layer_num = i
                        End If
                        If layer_name = "afos" Then
                            afos_layer = layer_shp
                            ' AFOsPath, SeptPath and UAsPath are set only during this scan, so
                            ' they keep their earlier value when the matching layer is absent.
                            AFOsPath = afos_layer.Filename
                            AFOsFlag = 1
                            afos_layer_num = i
                        End If
                    End If
                    If g_MapWin.Layers(i).LayerType.ToString = "PolygonShapefile" Then
                        layer_shp = g_MapWin.Layers(i).GetObject()
                        layer_name = g_MapWin.Layers.Item(i).Name.ToLower
                        If layer_name = "soils" Then
                            soils_layer = layer_shp
                            soil_Layer_num = 1
                            soils_layer_idx = i
                        End If
                        If layer_name = "animal density" Then
                            animal_layer = layer_shp
                            AnimalDensFlag = 1
                            animal_layer_num = i
                        End If
                        If layer_name = "physiographic provinces" Then
                            phys_layer = layer_shp
                            PhysFlag = 1
                            phys_layer_num = i
                        End If
                        If layer_name = "counties" Then
                            county_layer = layer_shp
                            CountyFlag = 1
                            county_layer_num = i
                        End If
                        If layer_name = "septic systems" Then
                            sept_layer = layer_shp
                            SeptFlag = 1
                            septic_layer_num = i
                            SeptPath = sept_layer.Filename
                        End If
                        If layer_name = "tile drain" Then
                            tile_layer = layer_shp
                            TileDrainFlag = 1
                            tile_layer_num = i
                        End If
                        If layer_name = "urban areas" Then
                            ua_layer = layer_shp
                            ua_flag = 1
                            ua_layer_num = i
                            UAsPath = ua_layer.Filename
                        End If
                    End If
                    If g_MapWin.Layers(i).LayerType.ToString = "LineShapefile" Then
                        layer_shp = g_MapWin.Layers.Item(i).GetObject()
                        layer_name = g_MapWin.Layers.Item(i).Name.ToLower
                        If layer_name = "streams" Then
                            streams_layer = layer_shp
                            streams_layer_num = 1
                            streams_layer_idx = i
                        End If
                        If layer_name = "unpaved" Then
                            unpaved_layer = layer_shp
                            UnpavedFlag = 1
                            unpaved_layer_num = i
                        End If
                    End If
                    If g_MapWin.Layers(i).LayerType.ToString = "Grid" Then
                        ' g_basins only holds whichever grid is being examined; the named grid
                        ' variables keep their own references.
                        g_basins = g_MapWin.Layers.Item(i).GetGridObject
                        layer_name = g_MapWin.Layers.Item(i).Name.ToLower
                        If layer_name = "landuse" Then
                            g_lu = g_basins
                            lu_layer_num = 1
                            lu_layer_idx = i
                        End If
                        If layer_name = "dem" Then
                            g_dem = g_basins
                            dem_layer_num = 1
                            ' dem_layer_num marks that a DEM was found, while elev_layer_num keeps
                            ' its map index, which is what the DEM clip receives.
                            elev_layer_num = i
                        End If

                        ' Either soil P grid name fills the same slot; with both present, the
                        ' later layer is used.
                        If layer_name = "soil test p" Or layer_name = "soil total p" Then
                            g_soilp = g_basins
                            SoilPFlag = 1
                            soilp_layer_num = CShort(i)
                        End If
                        If layer_name = "gwn" Then
                            GWN = g_basins
                            GWNFlag = 1
                            gwn_layer_num = CShort(i)
                        End If
                    End If
                Next i

                'Check if all prerequisite map components are present
                If weather_layer_num = 0 AndAlso WDMFile IsNot Nothing AndAlso WDMFile.Length = 0 Then
                    ' Shown only when no weather layer was found and WDMFile is an empty string;
                    ' with WDMFile Nothing or non-empty, this check passes. Only the first missing
                    ' layer in this chain is reported, and processing then falls through to the
                    ' cleanup label.
                    MsgBox("The Weather layer was not found.", MsgBoxStyle.Exclamation, "No Weather Layer")
                ElseIf soil_Layer_num = 0 Then
                    MsgBox("The Soils layer was not found.", MsgBoxStyle.Exclamation, "No Soils Layer")
                ElseIf streams_layer_num = 0 Then
                    MsgBox("The Streams layer was not found.", MsgBoxStyle.Exclamation, "No Streams Layer")
                ElseIf lu_layer_num = 0 Then
                    MsgBox("The Landuse layer was not found.", MsgBoxStyle.Exclamation, "No Landuse Layer")
                ElseIf dem_layer_num = 0 Then
                    MsgBox("The DEM layer was not found.", MsgBoxStyle.Exclamation, "No DEM Layer")
                Else
                    ' Runs only once the required layers are present, ahead of any weather or
                    ' clipping work.
                    MakeDirectories()

                    ' NumSelections is module state; aggregation later reduces it to 1.
                    NumSelections = SelectedShapes.Count
                    ' When no weather layer was found, this reads the Filename of the empty
                    ' Shapefile created above.
                    WxShpPath = wx_layer.Filename
                    ' Reads the ID column of the first selected shape through CellValue; the
                    ' per-basin loop sets BasinID again for each basin.
                    BasinID = CStr(basin_Layer.CellValue(id_field_num, SelectFlag))

                    'make sure you increment the basin aggregation id
                    If AggregFlag = True Then BasinAggId = BasinAggId + 1

                    g_MapWin.View.MapCursor = MapWinGIS.tkCursor.crsrWait

                    ' Weather years are processed once for the whole selection, before any
                    ' per-basin work; the wait cursor is shown only for this call.
                    ProcessWxYears(WxShpPath, NumSelections, g_dem.Filename)

                    g_MapWin.View.MapCursor = MapWinGIS.tkCursor.crsrMapDefault

                    ' A null InputFileName after the weather step is treated the same as a user
                    ' cancel.
                    If InputFileName Is Nothing Then CancelProcess = True

                    If CancelProcess = True Then
                        ' Undoes the increment made above, so a cancelled aggregation does not
                        ' consume an aggregation ID.
                        If AggregFlag = True Then BasinAggId = BasinAggId - 1
                    Else
                        ' Answering No skips all processing but still reaches the cleanup label.
                        ActiveResponse = MsgBox("This operation will process data from the map layers and the previous input form" & vbCr & _
                                                " to generate GWLF-E run files. This will take several minutes. Do you want to proceed?", MsgBoxStyle.YesNo, _
                                                "Processing GWLF Data")

                        If ActiveResponse = MsgBoxResult.No Then
                            GoTo Processing_Stopped
                        End If

                        g_MapWin.View.MapCursor = MapWinGIS.tkCursor.crsrWait

                        curr_Hour = Now.Hour
                        curr_Minute = Now.Minute
                        curr_Second = Now.Second
                        Time_Minutes = curr_Minute + curr_Second / 60
                        ' Fractional hours: 14:30:36 gives 30 + 36/60 = 30.6 minutes and 14 +
                        ' 30.6/60 = 14.51 hours.
                        StartTime = curr_Hour + Time_Minutes / 60

                        g_MapWin.Refresh()

                        'Processes for aggregated basins
                        If AggregFlag And NumSelections > 1 Then
                            ' Folds every selected polygon into BasinPoly. With three selections,
                            ' pass 0 merges shapes 0 and 1, pass 1 does nothing because shape 1 is
                            ' already merged, and pass 2 merges shape 2 into the result. This
                            ' needs at least two selections, which the enclosing test guarantees.
                            For sel = 0 To CShort(NumSelections - 1)
                                If sel = 0 Then
                                    tempShape = basin_Layer.Shape(CInt(SelectedShapes.Item(sel)))
                                    tempShape2 = basin_Layer.Shape(CInt(SelectedShapes.Item(CInt(sel + 1))))
                                    MapWinGeoProc.SpatialOperations.MergeShapes(tempShape, tempShape2, BasinPoly)
                                ElseIf sel > 1 And sel <= NumSelections - 1 Then
                                    tempShape = basin_Layer.Shape(CInt(SelectedShapes.Item(sel)))
                                    tempShape2 = BasinPoly
                                    ' The running union is both an input and the output of
                                    ' MergeShapes, so each pass adds one more basin to it.
                                    MapWinGeoProc.SpatialOperations.MergeShapes(tempShape, tempShape2, BasinPoly)
                                End If
                            Next sel
                            PolyPt = MapWinGeoProc.Utils.Centroid(BasinPoly)
                            BasinExt = BasinPoly.Extents
                            ' The area is rounded to a whole number before conversion, so
                            ' 12,345,678.4 becomes 12,345,678 and then 1234.5678 ha.
                            BasinArea = Round(mwUtils.Area(BasinPoly))
                            BasinAreaHa = BasinArea / 10000
                            BasinAreaWHa = BasinAreaHa
                            'reset
                            NumSelections = 1
                            BasinID = BasinAggId.ToString
                        End If
                        ' Each stage adds 5 / NumSelections: one basin advances the bar by 5 per
                        ' stage, four basins by 1.25.
                        DblE_step = 5 * (1 / NumSelections)
                        'check to see if user selected multiple basins
                        g_MapWin.StatusBar.ShowProgressBar = True
                        g_MapWin.StatusBar.ProgressBarValue = 1

                        ' Each pass handles one basin end to end, from clipping through writing
                        ' run files and deleting its temporary files.
                        For sel = 0 To CShort(NumSelections - 1)

                            If AggregFlag = False Then
                                ' In non-aggregated runs each basin's polygon, centroid, extents
                                ' and area are taken straight from its selected shape, replacing
                                ' the values left by the previous basin.
                                SelectedShape = CShort(SelectedShapes(sel))
                                BasinID = CStr(basin_Layer.CellValue(id_field_num, SelectedShape))
                                BasinPoly = basin_Layer.Shape(SelectedShape)
                                PolyPt = MapWinGeoProc.Utils.Centroid(BasinPoly)
                                BasinExt = BasinPoly.Extents
                                BasinArea = Round(mwUtils.Area(BasinPoly))
                                BasinAreaHa = BasinArea / 10000
                                BasinAreaWHa = BasinAreaHa
                            End If

                            ' DblE carries over between basins, so this applies only before the
                            ' accumulated value first reaches 1.
                            If DblE < 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = 1
                            End If

                            'clear values
                            ReInitVariables()

                            'find basin latitude and longitude
                            GetLatLong(PolyPt.x, PolyPt.y)

                            ' Distances to weather stations are needed only when WDMFile is an
                            ' empty string, matching the weather-layer check above.
                            If WDMFile IsNot Nothing AndAlso WDMFile.Length = 0 Then
                                'Collect the location of weather stations in relation to the basin
                                WxStaDistanceToPoly(WxShpPath)
                            End If

                            'Determine number of minutes of day light from center of polygon
                            'Lat and Long should be decimal degrees
                            DayLength(BasinLat)

                            ' StopGWLFE is set by the called helpers; each check after a step
                            ' sends control to the cleanup label without finishing the basin.
                            If StopGWLFE = True Then GoTo Processing_Stopped
                            DblE = DblE + DblE_step

                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            ' Every name is ClipPath, a prefix and BasinID with nothing between
                            ' them, so ClipPath must end in a separator; basin 7 gives ClipPath &
                            ' "soilsclip7.shp".
                            soils_clip = ClipPath & "soilsclip" & BasinID & ".shp"
                            clip_name_stream = ClipPath & "streamsclip" & BasinID & ".shp"
                            county_clip = ClipPath & "countyclip" & BasinID & ".shp"
                            physprov_clip = ClipPath & "physprovclip" & BasinID & ".shp"
                            aeu_clip = ClipPath & "aeu" & BasinID & ".shp"
                            septic_clip = ClipPath & "septclip" & BasinID & ".shp"
                            unpaved_clip = ClipPath & "unpavedclip" & BasinID & ".shp"
                            tile_clip = ClipPath & "tileclip" & BasinID & ".shp"
                            extract_clip = ClipPath & "extractclip" & BasinID & ".shp"
                            ua_clip = ClipPath & "uasclip" & BasinID & ".shp"
                            lu_clip_grid = ClipPath & "lu" & BasinID & ".bgd"
                            clip_name_dem = ClipPath & "dem" & BasinID & ".tif"
                            clip_name_slope = ClipPath & "slope" & BasinID & ".tif"
                            soil_p_grid = ClipPath & "soilp" & BasinID & ".bgd"
                            clip_name_lu_gwn = ClipPath & "gwn" & BasinID & ".bgd"
                            clip_name_ptfl = ClipPath & "ptfldem" & BasinID & ".tif"
                            clip_name_d8 = ClipPath & "d8" & BasinID & ".tif"
                            clip_name_ad8 = ClipPath & "ad8" & BasinID & ".tif"
                            clip_name_sd8 = ClipPath & "sd8" & BasinID & ".tif"

                            'Clipping shapefiles
                            g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Clipping Soils..."
                            ' The map layer index is passed along with the source filename; with
                            ' SaveClipFiles set, the clip is copied by its file prefix.
                            ClipShapeFiles(soils_layer.Filename, soils_clip, BasinPoly, soils_layer_idx)
                            If StopGWLFE = True Then GoTo Processing_Stopped
                            If SaveClipFiles = True Then CopyShapeFiles("soilsclip")
                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Clipping Streams..."
                            ' The streams clip is not copied even when SaveClipFiles is set; it is
                            ' gridded on STRMID later.
                            ClipShapeFiles(streams_layer.Filename, clip_name_stream, BasinPoly, streams_layer_idx)
                            If StopGWLFE = True Then GoTo Processing_Stopped

                            g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Clipping Landuse..."
                            ' The clipped landuse grid is the template passed to every later
                            ' ShapeFileToGrid2 call and to the landuse and urban analyses, so it
                            ' must be produced before any gridding.
                            ClipGridFiles(g_lu.Filename, lu_clip_grid, BasinPoly, lu_layer_idx)
                            If StopGWLFE = True Then GoTo Processing_Stopped
                            If SaveClipFiles = True Then CopyGridFiles("lu")
                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Clipping DEM..."
                            ' Receives elev_layer_num, the DEM's map index, not the found marker
                            ' dem_layer_num.
                            ClipGridFiles(g_dem.Filename, clip_name_dem, BasinPoly, elev_layer_num)
                            If StopGWLFE = True Then GoTo Processing_Stopped

                            ' Optional grids and shapefiles are clipped only when the layer scan
                            ' set their flag; the progress step is added either way, so the bar
                            ' advances the same amount per basin.
                            If SoilPFlag = 1 Then
                                g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Clipping Soil P..."
                                ClipGridFiles(g_soilp.Filename, soil_p_grid, BasinPoly, soilp_layer_num)
                                If StopGWLFE = True Then GoTo Processing_Stopped
                                If SaveClipFiles = True Then CopyGridFiles("soilp")
                            End If
                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            If GWNFlag = 1 Then
                                g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Clipping GWN..."
                                ClipGridFiles(GWN.Filename, clip_name_lu_gwn, BasinPoly, gwn_layer_num)
                                If StopGWLFE = True Then GoTo Processing_Stopped
                                If SaveClipFiles = True Then CopyGridFiles("gwn")
                            End If
                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            If AnimalDensFlag = 1 Then
                                g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Clipping Animal Density..."
                                ClipShapeFiles(animal_layer.Filename, aeu_clip, BasinPoly, animal_layer_num)
                                If StopGWLFE = True Then GoTo Processing_Stopped
                                If SaveClipFiles = True Then CopyShapeFiles("aeu")
                            End If
                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            If PhysFlag = 1 Then
                                g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Clipping Phys. Provinces..."
                                ClipShapeFiles(phys_layer.Filename, physprov_clip, BasinPoly, phys_layer_num)
                                If StopGWLFE = True Then GoTo Processing_Stopped
                                If SaveClipFiles = True Then CopyShapeFiles("physprovclip")
                            End If
                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            If CountyFlag = 1 Then
                                g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Clipping Counties..."
                                ClipShapeFiles(county_layer.Filename, county_clip, BasinPoly, county_layer_num)
                                If StopGWLFE = True Then GoTo Processing_Stopped
                                If SaveClipFiles = True Then CopyShapeFiles("countyclip")
                            End If
                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            If SeptFlag = 1 Then
                                g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Clipping Septic Systems..."
                                ' Unlike the other clips, no StopGWLFE test follows this one; a
                                ' stop raised here is acted on at the next test.
                                ClipShapeFiles(sept_layer.Filename, septic_clip, BasinPoly, septic_layer_num)
                                If SaveClipFiles = True Then CopyShapeFiles("septclip")
                            End If
                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            If PointSrcFlag = 1 Then
                                g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Getting Point Sources..."
                                ' Point sources are read from the full layer file together with
                                ' BasinPoly, not from a clipped copy.
                                GetPointSourceData(ppt_srcs_layer.Filename, BasinPoly)
                                If StopGWLFE = True Then GoTo Processing_Stopped
                            End If
                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            If UnpavedFlag = 1 Then
                                g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Clipping Unpaved Roads..."
                                ClipShapeFiles(unpaved_layer.Filename, unpaved_clip, BasinPoly, unpaved_layer_num)
                                If StopGWLFE = True Then GoTo Processing_Stopped
                                If SaveClipFiles = True Then CopyShapeFiles("unpavedclip")
                                ' Uses the unpaved clip just written, so it must follow
                                ' ClipShapeFiles.
                                UnpavedRdArea()
                            End If
                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            If TileDrainFlag = 1 Then
                                g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Clipping Tile Drain..."
                                ClipShapeFiles(tile_layer.Filename, tile_clip, BasinPoly, tile_layer_num)
                                If StopGWLFE = True Then GoTo Processing_Stopped
                                ' Runs on the clipped tile file before it is gridded on its
                                ' LAYER_NUM field further down.
                                TileDrainLayerNum(tile_clip)  'use tile layer to grid tile drain
                            End If
                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            'Water Extraction Process
                            If ExtractFlag = 1 Then
                                g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Getting Withdrawal..."
                                ' No progress step is added for this stage.
                                GetExtractionData(wat_ext_layer.Filename, BasinPoly)
                                If StopGWLFE = True Then GoTo Processing_Stopped 'cancel process on path error
                            End If

                            ' These two names are built only here, once the soils clip and landuse
                            ' grid exist.
                            clip_name_awc = ClipPath & "awc" & BasinID & ".bgd"
                            clip_name_kfact = ClipPath & "kfact" & BasinID & ".bgd"

                            g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Griding Soils..."
                            ' Both soil grids take values of the named field from the soils clip
                            ' and the cell layout of the clipped landuse grid.
                            ShapeFileToGrid2(soils_clip, lu_clip_grid, clip_name_awc, "MU_AWC")
                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If
                            ' A stop raised by either soil gridding call is checked only after the
                            ' second one.
                            ShapeFileToGrid2(soils_clip, lu_clip_grid, clip_name_kfact, "MU_KF")

                            If StopGWLFE = True Then GoTo Processing_Stopped
                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Deriving Slope..."
                            DeriveSlope(clip_name_dem, clip_name_slope, True)
                            If StopGWLFE = True Then GoTo Processing_Stopped
                            If SaveClipFiles = True Then CopyGridFiles("slope")

                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            ' Flow-direction grids and the LS analysis run only when LSMethod is
                            ' 1; other values skip both calls.
                            If LSMethod = 1 Then
                                g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Deriving Flow Grids..."
                                DeriveD8Grids(clip_name_dem, clip_name_ptfl, clip_name_d8, clip_name_ad8, clip_name_sd8)

                                g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Deriving LS Factors..."
                                LuAD8Analysis(clip_name_ad8, lu_clip_grid, clip_name_sd8)
                            End If

                            g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Getting Soil Data..."
                            ProcessSoilData(ClipPath, soils_clip)

                            ' Unlike the other steps, the running total is rounded here; with
                            ' three basins (step 1.667), a total of 26.667 becomes 28 rather than
                            ' 28.334.
                            DblE = Round(DblE + DblE_step)

                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            ' Runs after ProcessSoilData, on the same soils clip and folder.
                            AverageHygAwcKf(ClipPath, soils_clip)
                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            clip_stream_grid = ClipPath & "strm" & BasinID & ".bgd"

                            g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Griding Streams..."
                            ' Streams are gridded by their STRMID field onto the landuse grid
                            ' layout, producing the stream grid passed to the landuse analysis.
                            ShapeFileToGrid2(clip_name_stream, lu_clip_grid, clip_stream_grid, "STRMID")
                            If StopGWLFE = True Then GoTo Processing_Stopped
                            DblE = DblE + DblE_step

                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            clip_name_myr = ClipPath & "hyg" & BasinID & ".bgd"

                            g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Getting Soil Hyg..."
                            ' MUHYG_NUM values from the soils clip become the hyg grid passed to
                            ' the landuse analysis.
                            ShapeFileToGrid2(soils_clip, lu_clip_grid, clip_name_myr, "MUHYG_NUM")
                            If StopGWLFE = True Then GoTo Processing_Stopped
                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            If TileDrainFlag = 1 Then
                                g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Griding Tile Drain..."
                                tempTile = New MapWinGIS.Shapefile
                                tileClass = tempTile
                                tileClass.Open(tile_clip)

                                ' A tile clip with no shapes is not gridded, so no tile grid
                                ' exists for that basin; the shapefile is closed on both the
                                ' normal path and the stop path.
                                If tileClass.NumShapes > 0 Then
                                    clip_name_tile = ClipPath & "tile" & BasinID & ".bgd"
                                    ShapeFileToGrid2(tile_clip, lu_clip_grid, clip_name_tile, "LAYER_NUM")
                                    If StopGWLFE = True Then
                                        tileClass.Close()
                                        GoTo Processing_Stopped
                                    End If
                                End If

                                tileClass.Close()
                                tileClass = Nothing
                            End If

                            g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Landuse analysis..."
                            ' Runs after every grid it reads has been written for this basin.
                            LuGridAnalysis(lu_clip_grid, clip_name_slope, clip_stream_grid, clip_name_awc, clip_name_kfact, clip_name_myr, clip_name_dem)
                            ' Cleared per basin, so the run files of each basin carry only its own
                            ' urban rows.
                            UADataList.Clear()

                            If ua_flag = 1 Then
                                g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Clipping Urban Areas..."
                                ' No StopGWLFE test follows this clip.
                                ClipShapeFiles(ua_layer.Filename, ua_clip, BasinPoly, ua_layer_num)

                                If SaveClipFiles = True Then CopyShapeFiles("uasclip")

                                ' Sum of LuArea entries 11 through 16, used as the denominator for
                                ' each urban area's developed-land share below.
                                TotalDevLand = LuArea(11) + LuArea(12) + LuArea(13) + LuArea(14) + LuArea(15) + LuArea(16)

                                ua_shapes_file = New MapWinGIS.Shapefile
                                UAFIPSlist = New List(Of String)
                                NamesList = New List(Of String)
                                ' ua_count is reset per basin, but the field indexes are not; a
                                ' missing FIPSCODE or MCDNAME field leaves its index at the value
                                ' from the previous basin, or 0 on the first.
                                ua_count = 0

                                Dim ua_Sshp As Shapefile

                                ua_Sshp = ua_shapes_file

                                ua_Sshp.Open(ua_clip)

                                'obtain desired field indexes
                                For y = 0 To ua_Sshp.NumFields - 1
                                    ' Both field names are matched in upper case; once both have
                                    ' been seen, ua_count exceeds 1 and the search stops.
                                    If ua_Sshp.Field(y).Name.ToUpper = "FIPSCODE" Then  'fieldname may vary
                                        fips_field_num = y
                                        fips_type = ua_Sshp.Field(y).Type
                                        fips_width = ua_Sshp.Field(y).Width
                                        fips_precision = ua_Sshp.Field(y).Precision
                                        ua_count = ua_count + 1
                                    End If
                                    If ua_Sshp.Field(y).Name.ToUpper = "MCDNAME" Then  'fieldname may vary
                                        mcd_field_num = y
                                        mcd_type = ua_Sshp.Field(y).Type
                                        mcd_width = ua_Sshp.Field(y).Width
                                        mcd_precision = ua_Sshp.Field(y).Precision
                                        ua_count = ua_count + 1
                                    End If
                                    'we got what we need then scram
                                    If ua_count > 1 Then Exit For
                                Next

                                'capture all the FIPSCODE entries from map FIPSCODE and create a simplified list
                                For shp_idx = 0 To ua_Sshp.NumShapes - 1
                                    ' Codes are upper-cased so that code matching ignores case;
                                    ' names are proper-cased, so "NEW CASTLE" becomes "New
                                    ' Castle", and empty names are left as they are.
                                    fips_code = ua_Sshp.CellValue(fips_field_num, shp_idx).ToString.ToUpper
                                    mcd_name = ua_Sshp.CellValue(mcd_field_num, shp_idx).ToString
                                    If mcd_name <> "" Then
                                        mcd_name = StrConv(mcd_name, VbStrConv.ProperCase)
                                    End If

                                    ' A linear search of the codes seen so far; only the first
                                    ' shape with a given code contributes its name, so later
                                    ' shapes with that code but a different name are ignored.
                                    If UAFIPSlist.Count > 0 Then
                                        codeRepeated = False
                                        For z = 0 To UAFIPSlist.Count - 1
                                            If fips_code = UAFIPSlist.Item(z) Then
                                                codeRepeated = True
                                                Exit For
                                            End If
                                        Next

                                        If codeRepeated = False Then
                                            UAFIPSlist.Add(fips_code)
                                            NamesList.Add(fips_code & ":" & mcd_name)
                                        End If
                                    Else
                                        ' The first shape always starts both lists.
                                        UAFIPSlist.Add(fips_code)
                                        NamesList.Add(fips_code & ":" & mcd_name)
                                    End If
                                Next shp_idx

                                ' Only NamesList is sorted, and the loop below reads codes and
                                ' names from it by position, so urban areas are processed in the
                                ' sort order of their "FIPS:Name" text; UAFIPSlist supplies just
                                ' the count.
                                NamesList.Sort()
                                ' Header row for the basin: urban area count and whole basin
                                ' hectares, so three areas in a basin of 1234.57 ha give "3,1235".
                                UADataList.Add(CStr(UAFIPSlist.Count) & "," & BasinAreaWHa.ToString("0"))

                                'now make the polys from the list of unique FIPS codes
                                For s = 0 To UAFIPSlist.Count - 1

                                    ' Per-area state is reset, so each urban polygon is built only
                                    ' from shapes with its own code.
                                    repeats = 1
                                    selectedUA = Nothing
                                    nextUA = Nothing
                                    selshape = Nothing

                                    intersect = False

                                    'dissolve them into 1 shape
                                    Dim tmpArray() As String

                                    tmpArray = New String(2) {}
                                    ' Only the text before the first colon and the text up to the
                                    ' next colon are used; an empty name gives an empty uaname.
                                    tmpArray = Split(NamesList.Item(s), ":", , CompareMethod.Text)  'then data should be formated as FIPS followed by name
                                    Dim uaFIPScode As String
                                    Dim uaname As String
                                    uaFIPScode = tmpArray(0).ToString.ToUpper
                                    uaname = tmpArray(1)

                                    For shp_idx = 0 To ua_Sshp.NumShapes - 1
                                        fips_code = ua_Sshp.CellValue(fips_field_num, shp_idx).ToString.ToUpper
                                        If uaFIPScode = fips_code Then
                                            ' The first matching shape becomes the polygon, and
                                            ' each later match is merged into it, so an area split
                                            ' over several clipped parts becomes one shape; with a
                                            ' single match, selshape is the clipped shape itself.
                                            If repeats = 1 Then
                                                selectedUA = ua_Sshp.Shape(shp_idx)
                                                repeats = repeats + 1
                                                selshape = selectedUA
                                            Else
                                                nextUA = ua_Sshp.Shape(shp_idx)
                                                MapWinGeoProc.SpatialOperations.MergeShapes(selectedUA, nextUA, selshape)
                                                selectedUA = selshape
                                                repeats = repeats + 1
                                            End If
                                        End If
                                    Next

                                    Dim out_Sshp As New MapWinGIS.Shapefile
                                    Dim theField As New MapWinGIS.Field
                                    ' Each urban polygon goes to its own file named by FIPS code,
                                    ' with a FIPSCODE field that copies the source field's type,
                                    ' width and precision.
                                    out_Sshp.CreateNew(ClipPath & "uasclip" & uaFIPScode & ".shp", ShpfileType.SHP_POLYGON)

                                    theField.Name = "FIPSCODE"
                                    theField.Type = fips_type
                                    theField.Width = fips_width
                                    theField.Precision = fips_precision

                                    ' The field, shape and value are inserted at index 0, and the
                                    ' edits are saved and the file closed before it is gridded.
                                    out_Sshp.EditInsertField(theField, 0)
                                    out_Sshp.EditInsertShape(selshape, 0)
                                    out_Sshp.EditCellValue(0, 0, uaFIPScode)
                                    out_Sshp.StopEditingShapes(True, True)
                                    out_Sshp.Close()

                                    clip_ua_grid = ClipPath & "uas" & uaFIPScode & ".bgd"
                                    g_MapWin.StatusBar.Item(2).Text = "Urban ID: " & uaFIPScode & " Griding Urban Areas..."
                                    ' The single polygon is gridded by its FIPSCODE onto the
                                    ' landuse grid layout, giving one urban grid per area.
                                    ShapeFileToGrid2(ClipPath & "uasclip" & uaFIPScode & ".shp", lu_clip_grid, clip_ua_grid, "FIPSCODE")

                                    ' The clipped urban layer is closed before the jump to
                                    ' cleanup.
                                    If StopGWLFE = True Then
                                        ua_Sshp.Close()
                                        GoTo Processing_Stopped
                                    End If

                                    ' One row per urban area: code, name and area in whole
                                    ' hectares, so 2,504,000 square units gives 250.
                                    UADataList.Add(uaFIPScode & "," & uaname & "," & CStr(Round((mwUtils.Area(selshape) / 10000))))

                                    If UnpavedFlag = 1 Then
                                        'find unpaved area within urban area
                                        If unpaved_layer.SelectShapes(selshape.Extents, 0.0#, SelectMode.INTERSECTION) Then  'tests if any unpaved road is within the urban area
                                            g_MapWin.StatusBar.Item(2).Text = "Urban Area: " & uaFIPScode & " Clipping Unpaved Roads..."
                                            intersect = MapWinGeoProc.SpatialOperations.ClipShapesWithPolygon(unpaved_layer.Filename, selshape, ClipPath & "uaupclip" & uaFIPScode & ".shp", True)
                                            ' If the first clip call returns False, it is retried
                                            ' with the last argument False, and the road area is
                                            ' computed only when either call reports success.
                                            If intersect = False Then intersect = MapWinGeoProc.SpatialOperations.ClipShapesWithPolygon(unpaved_layer.Filename, selshape, ClipPath & "uaupclip" & uaFIPScode & ".shp", False)
                                            If intersect = True Then UA_UnpavedRdArea(ClipPath & "uaupclip" & uaFIPScode & ".shp")
                                        End If
                                    End If

                                    DblE = DblE + DblE_step

                                    If DblE >= 1 Then
                                        g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                                    End If

                                    UAsGridAnalysis(lu_clip_grid, clip_ua_grid)

                                    ' Area ratio of the urban area to the basin: 250 ha in a 1000
                                    ' ha basin gives 0.25. The numerator is rounded to whole
                                    ' hectares, but the denominator is not.
                                    farm_animals = Round(mwUtils.Area(selshape) / 10000) / BasinAreaHa
                                    ' This is the urban area's share of developed land, times
                                    ' 0.758. For example, UADevLand 40 and TotalDevLand 100 give
                                    ' 0.4 * 0.758 = 0.303. UADevLand is read right after
                                    ' UAsGridAnalysis for this urban area. When TotalDevLand is 0,
                                    ' the share is taken as 0.
                                    If TotalDevLand > 0 Then
                                        tile_stream = (UADevLand / TotalDevLand) * 0.758
                                    Else
                                        tile_stream = 0
                                    End If

                                    ' Each urban area's row is followed by six source rows at
                                    ' three decimals; Stream Bank takes the developed-land share,
                                    ' and every other row takes the area ratio.
                                    UADataList.Add("Farm Animals," & farm_animals.ToString("0.000"))
                                    UADataList.Add("Tile Drainage," & farm_animals.ToString("0.000"))
                                    UADataList.Add("Stream Bank," & tile_stream.ToString("0.000"))

                                    'added others use the same as both their source are diffuse i.e. all over the land use
                                    UADataList.Add("Groundwater," & farm_animals.ToString("0.000"))
                                    UADataList.Add("Point Sources," & farm_animals.ToString("0.000"))
                                    UADataList.Add("Septic Systems," & farm_animals.ToString("0.000"))
                                Next s
                                ' The clipped urban layer is closed only after all its areas are
                                ' processed.
                                ua_Sshp.Close()
                                ua_Sshp = Nothing

                            Else
                                ' Without an urban layer the basin still gets a header row, with a
                                ' count of zero.
                                UADataList.Add("0,0")
                            End If

                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                            g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Writing run files..."
                            ' Writes the run files from the stream and soils clip names plus the
                            ' module state built up above for this basin, including UADataList.
                            WriteGwlfData(clip_name_stream, soils_clip)

                            g_MapWin.StatusBar.Item(2).Text = "Basin: " & BasinID & " Clearing temporary files..."

                            ' Each basin's temporary files are deleted before the next basin
                            ' starts, the GeoTIFF clips (DEM, slope, flow grids) with the .bgd ones.
                            ' The first file that throws stops the deletion of the rest of that
                            ' list, and the error is ignored.
                            shpFiles = Directory.GetFiles(ClipPath, "*.shp")
                            grdFiles = Directory.GetFiles(ClipPath, "*.bgd").Concat(Directory.GetFiles(ClipPath, "*.tif")).ToArray

                            Try
                                For Each piter In shpFiles
                                    killShapefile(piter)
                                Next
                            Catch ex As Exception

                            End Try

                            Try
                                For Each piter2 In grdFiles
                                    KillGridFile(piter2)
                                Next
                            Catch ex As Exception

                            End Try

                            DblE = DblE + DblE_step
                            If DblE >= 1 Then
                                g_MapWin.StatusBar.ProgressBarValue = CInt(DblE)
                            End If

                        Next sel

                        ' After the last basin, the bar is hidden and the map returns to zoom-in
                        ' mode.
                        g_MapWin.StatusBar.ShowProgressBar = False

                        g_MapWin.View.CursorMode = MapWinGIS.tkCursorMode.cmZoomIn

                        'get end time
                        end_Hour = Now.Hour
                        ' End time in the same fractional-hour form as StartTime.
                        end_Minute = Now.Minute
                        end_Second = Now.Second
                        End_Time_Minutes = end_Minute + end_Second / 60
                        End_System_Time = end_Hour + End_Time_Minutes / 60
                        ' The difference is in hours; its fraction times 60 gives minutes, and
                        ' that fraction times 60 gives seconds. From 14.51 to 15.0 this gives 0.49
                        ' h, 29.4 minutes and 24 seconds.
                        System_Time_Difference = End_System_Time - StartTime
                        End_System_Time_Minutes = 60 * (System_Time_Difference - Int(System_Time_Difference))
                        End_System_Time_Seconds = 60 * (End_System_Time_Minutes - Int(End_System_Time_Minutes))

                        ' Hours and minutes below 1 are zeroed, so exactly one of the three
                        ' messages below applies; the seconds were already computed.
                        If System_Time_Difference < 1 Then
                            System_Time_Difference = 0
                        End If

                        If End_System_Time_Minutes < 1 Then
                            End_System_Time_Minutes = 0
                        End If

                        If End_System_Time_Minutes < 1 And System_Time_Difference < 1 Then
                            MsgBox("GWLF-E preprocessing complete. Run Time: " & Round(End_System_Time_Seconds).ToString & " Seconds.", MsgBoxStyle.Information, "Preprocessing Complete")
                        End If

                        ' For 0.49 h, hours are zero and minutes are 29.4, so this message reports
                        ' 29 minutes and 24 seconds.
                        If End_System_Time_Minutes >= 1 And System_Time_Difference < 1 Then
                            MsgBox("GWLF-E preprocessing complete. Run Time: " & Int(End_System_Time_Minutes).ToString & " Minutes, " & Round(End_System_Time_Seconds).ToString & " Seconds.", MsgBoxStyle.Information, "Preprocessing Complete")
                        End If

                        ' From one hour on, whole hours, whole minutes and rounded seconds are all
                        ' shown.
                        If System_Time_Difference >= 1 Then
                            MsgBox("GWLF-E preprocessing complete. Run Time: " & Int(System_Time_Difference).ToString & " Hours, " & Int(End_System_Time_Minutes).ToString & " Minuntes, " & Round(End_System_Time_Seconds).ToString & " Seconds.", MsgBoxStyle.Information, "Preprocessing Complete")
                        End If
                    End If
                End If

' Reached after normal completion and after every early exit inside the ProcDataFlag branch,
' including a missing layer, a declined prompt and a cancel.
Processing_Stopped:
                ' Only a stop raised by a helper produces this message; the other paths end
                ' without one.
                If StopGWLFE = True Then
                    MsgBox("GWLF-E has stopped due to processing errors.", MsgBoxStyle.Exclamation, "Processing Stopped")
                End If
                ' Menu state, basin selection and weather station IDs are reset whether or not
                ' processing succeeded.
                ResetMenuSettings()
                ClearBasins()

                g_MapWin.StatusBar.Item(2).Text = ""
                g_MapWin.StatusBar.ShowProgressBar = False
                WxIdList.Clear()

                ' Deletes whatever clip files remain, including those of a basin left unfinished
                ' by a stop; as in the per-basin cleanup, a failing file ends that list's loop and
                ' the error is ignored.
                If Directory.Exists(ClipPath) Then

                    shpFiles = Directory.GetFiles(ClipPath, "*.shp")

                    Try
                        For Each piter In shpFiles
                            killShapefile(piter)
                        Next
                    Catch ex As Exception

                    End Try

                    'delete the grid files if the directory still exists
                    If Directory.Exists(ClipPath) Then

                        grdFiles = Directory.GetFiles(ClipPath, "*.bgd").Concat(Directory.GetFiles(ClipPath, "*.tif")).ToArray

                        Try
                            For Each piter2 In grdFiles
                                KillGridFile(piter2)
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Else
                'set to view area extents
                g_MapWin.PreviewMap.Update(MapWindow.Interfaces.ePreviewUpdateExtents.CurrentMapView)
            End If

        End If

    End Sub

End Module
