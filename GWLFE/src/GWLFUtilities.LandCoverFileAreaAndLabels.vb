' Loads a land cover table chosen through the land cover form into that form's grid, reports the
' area of a selected basin polygon and optionally clips and measures streams inside it, and places
' text labels on the current map layer. The methods share module-level state: the basin routine
' reads LayerHndl, SelectedShapes and the BasinAreaFlag/StrmLengthFlag pair and writes BasinID,
' BasinPoly and the BasinArea values, while the labelling routine fills ActiveLayerFlds before its
' dialog opens and reads LabelCancel after it closes. Two helpers turn a whole file into a Base64
' string and total the rounded lengths of clipped unpaved road shapes into UA_UnpavedRdLen.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Collections.Generic
Imports System.Data
Imports System
Imports MapWindow.Interfaces
Imports System.Text

Partial Module GWLFUtilities

    ''' <summary>
    ''' The land cover form reads the land distribution file under TempPath to learn the table path.
    ''' The table is then validated, and its rows are copied into string arrays that become grid
    ''' rows before the form is shown modally. The method returns without showing the form if
    ''' validation fails.
    ''' </summary>
    Public Sub OpenLandCoverFile()
        Dim pLandCov As New LandCover
        Dim LandCoverTable As MapWinGIS.Table

        LandCoverTable = New MapWinGIS.Table

        Dim LCColumnCount As Integer
        Dim row As Integer
        Dim column As Integer

        'Get the location of the landdist file
        pLandCov.OpenLandDistFile(TempPath)

        'Get the name of the landcover file from where the landdist file was written
        LandCoverPath = pLandCov.LandCovPath

        With LandCoverTable
            .Open(LandCoverPath)
            'Check to see if they are using an older version of the land cover file
            If .NumRows <> 14 Then
                MsgBox("This file does not have the correct number of rows. There should be 14 rows to a GWLF-E land cover file.", MsgBoxStyle.Exclamation, "Imporoper Number of Rows")
                Exit Sub
            End If

            ' Any one name that differs from the land cover layout rejects the file.
            If _
                    .Field(1).Name <> "Landuse" Or .CellValue(1, 0) <> "Water Bodies" Or .CellValue(1, 1) <> "Low Development" Or .CellValue(1, 2) <> "High Development" Or .CellValue(1, 3) <> "Hay/Pasture" Or .CellValue(1, 4) <> "Row Crops" Or .CellValue(1, 5) <> "Coniferous Forest" Or .CellValue(1, 6) <> "Mixed Forest" Or .CellValue(1, 7) <> "Deciduous Forest" Or .CellValue(1, 8) <> "Woody Wetland" Or .CellValue(1, 9) <> "Emergent Wetland" Or .CellValue(1, 10) <> "Coal Mines" Or .CellValue(1, 11) <> "Turf/Golf" Or .CellValue(1, 12) <> "Unpaved Roads" Or .CellValue(1, 13) <> "Total" Then
                MsgBox("This file does not appear to be a land cover file. Please check the file that was selected for correct data.", MsgBoxStyle.Exclamation, "Not Land Cover File")
                Exit Sub
            End If

            .Close()
            .Open(LandCoverPath)

            ' The grid gets one column per table field. Columns 0 and 1 are renamed "Value" and
            ' "Landuse" whatever the file calls them. Every later column takes the file's own
            ' field name, so the grid headers follow the file.
            LCColumnCount = .NumFields
            pLandCov.DataGridView1.ColumnCount = LCColumnCount
            pLandCov.DataGridView1.Columns(0).Name = "Value"
            pLandCov.DataGridView1.Columns(1).Name = "Landuse"
            For column = 2 To LCColumnCount - 1
                pLandCov.DataGridView1.Columns(column).Name = .Field(column).Name
            Next column

        End With

        ' Each array is declared with upper bound LCColumnCount, so it has LCColumnCount + 1
        ' slots. The fill loop below stops at LCColumnCount - 1, which leaves the last slot
        ' Nothing.
        Dim Watershed(LCColumnCount) As String
        Dim Low_Dev(LCColumnCount) As String
        Dim High_Dev(LCColumnCount) As String
        Dim Hay_Pasture(LCColumnCount) As String
        Dim Row_Crops(LCColumnCount) As String
        Dim Conif_Forest(LCColumnCount) As String
        Dim Mixed_Forest(LCColumnCount) As String
        Dim Deciduous_Forest(LCColumnCount) As String
        Dim Wood_Wetland(LCColumnCount) As String
        Dim Emerg_Wetland(LCColumnCount) As String
        Dim Coal_Mines(LCColumnCount) As String
        Dim Turf_Golf(LCColumnCount) As String
        Dim Unpaved_Roads(LCColumnCount) As String
        Dim Total(LCColumnCount) As String

        ' Slot 0 of each row holds a fixed code string and slot 1 the class name; neither comes
        ' from the file. The codes are not consecutive (4, 5 then 7), so they cannot be derived
        ' from the row index.
        Watershed(0) = "1"
        Watershed(1) = "Water Bodies"

        Low_Dev(0) = "2"
        Low_Dev(1) = "Low Development"

        High_Dev(0) = "3"
        High_Dev(1) = "High Development"

        Hay_Pasture(0) = "4"
        Hay_Pasture(1) = "Hay/Pasture"

        Row_Crops(0) = "5"
        Row_Crops(1) = "Row Crops"

        Conif_Forest(0) = "7"
        Conif_Forest(1) = "Coniferous Forest"

        Mixed_Forest(0) = "8"
        Mixed_Forest(1) = "Mixed Forest"

        Deciduous_Forest(0) = "9"
        Deciduous_Forest(1) = "Deciduous Forest"

        Wood_Wetland(0) = "10"
        Wood_Wetland(1) = "Woody Wetland"

        Emerg_Wetland(0) = "11"
        Emerg_Wetland(1) = "Emergent Wetland"

        Coal_Mines(0) = "13"
        Coal_Mines(1) = "Coal Mines"

        Turf_Golf(0) = "16"
        Turf_Golf(1) = "Turf/Golf"

        Unpaved_Roads(0) = "17"
        Unpaved_Roads(1) = "Unpaved Roads"

        Total(0) = "18"
        Total(1) = "Total"

        With LandCoverTable
            .Open(LandCoverPath)

            ' The row index picks the target array, and only columns 2 onward are copied; file
            ' columns 0 and 1 are replaced by the constants above. For example, row 3, column 2
            ' lands in Hay_Pasture(2). Because the row count was checked to be 14, rows 0 to 13
            ' each map to exactly one array.
            For row = 0 To .NumRows - 1
                For column = 2 To LCColumnCount - 1
                    If row = 0 Then Watershed(column) = .CellValue(column, row)
                    If row = 1 Then Low_Dev(column) = .CellValue(column, row)
                    If row = 2 Then High_Dev(column) = .CellValue(column, row)
                    If row = 3 Then Hay_Pasture(column) = .CellValue(column, row)
                    If row = 4 Then Row_Crops(column) = .CellValue(column, row)
                    If row = 5 Then Conif_Forest(column) = .CellValue(column, row)
                    If row = 6 Then Mixed_Forest(column) = .CellValue(column, row)
                    If row = 7 Then Deciduous_Forest(column) = .CellValue(column, row)
                    If row = 8 Then Wood_Wetland(column) = .CellValue(column, row)
                    If row = 9 Then Emerg_Wetland(column) = .CellValue(column, row)
                    If row = 10 Then Coal_Mines(column) = .CellValue(column, row)
                    If row = 11 Then Turf_Golf(column) = .CellValue(column, row)
                    If row = 12 Then Unpaved_Roads(column) = .CellValue(column, row)
                    If row = 13 Then Total(column) = .CellValue(column, row)
                Next column

            Next row
            .Close()
        End With

        Dim LandClass As Object()

        ' The array order matches both the row index mapping above and the name order checked
        ' during validation, so grid rows appear in the same order as the file.
        LandClass = New Object() {Watershed, Low_Dev, High_Dev, Hay_Pasture, Row_Crops, _
            Conif_Forest, Mixed_Forest, Deciduous_Forest, Wood_Wetland, Emerg_Wetland, _
            Coal_Mines, Turf_Golf, Unpaved_Roads, Total}

        ' Each String() is passed as the row's values array, so element i fills grid column i.
        For Each item As String() In LandClass
            pLandCov.DataGridView1.Rows.Add(item)
        Next

        ' ShowDialog blocks until the form closes, and the grid contents live only on this form
        ' instance.
        pLandCov.ShowDialog()

    End Sub

    Public Sub BasinAreaStreamLength()
        'This sub calculates the area of the selected basin and can clip the stream layer
        'to the selected basin and calculate the length of the stream

        Dim LyrCount As Integer
        ' No work happens unless BasinAreaFlag or StrmLengthFlag is set beforehand. The layer at
        ' LayerHndl must also be a polygon shapefile with one of the accepted names, and
        ' SelectedShapes(0) must index the clicked polygon.
        Dim ShapeCount As Integer
        Dim StreamsClipPath As String
        Dim BasinShpFileName As String
        Dim GridName As String
        Dim LayerPath As String

        Dim StreamsAlbersPath As String
        Dim StreamsClipHndl As Integer
        Dim StreamObject As MapWinGIS.Shapefile
        Dim BasinIDColumn As Integer
        Dim Acres, Hectares, SqMi As Double

        Dim Basins As MapWinGIS.Shapefile
        Dim BasinsClip As New MapWinGIS.Shapefile
        Dim ID As New MapWinGIS.Field
        Dim BasinField As New MapWinGIS.Field
        Dim tmpUtils As MapWinGIS.Utils

        Dim layerName As String
        Dim projName As String

        projName = System.IO.Path.GetFileName(ProjPath)

        layerName = Replace(projName, ".mwprj", ".txt", 1, -1, CompareMethod.Binary)

        tmpUtils = New MapWinGIS.Utils
        'Make sure the tables directory exists
        MakeDirectories()

        'Make sure the user has selected to do one of the oprations
        If BasinAreaFlag = True Or StrmLengthFlag = True Then
            g_MapWin.View.MapCursor = MapWinGIS.tkCursor.crsrWait
            'Check to see if there is a basin layer in the map
            GridName = g_MapWin.Layers(LayerHndl).Name.ToLower
            g_MapWin.StatusBar.Item(2).Text = "Calculating basin area..."
            If g_MapWin.Layers(LayerHndl).LayerType.ToString = "PolygonShapefile" Then
                ' The layer name is lowercased before comparison, so "Basins" or "Tot N (kg)"
                ' match as well. Any other polygon layer falls to the Else branch below.
                If GridName = "basins" Or GridName = "tot sed (metric tons)" Or GridName = "tot n (kg)" Or GridName = "tot p (kg)" Or GridName = "tot sed (kg/ha)" Or GridName = "tot n (kg/ha)" Or GridName = "tot p (kg/ha)" Then
                    'If it is the basins layer, then calculate the basin area
                    Basins = CType(g_MapWin.Layers.Item(LayerHndl).GetObject, MapWinGIS.Shapefile)
                    BasinShpFileName = IO.Path.GetFileName(Basins.Filename)

                    With Basins
                        .Open(Basins.Filename)
                        ' If several fields are named ID in any letter case, the last one wins. If
                        ' none is, BasinIDColumn keeps its default of 0 and the first field
                        ' supplies BasinID.
                        For LyrCount = 0 To .NumFields - 1
                            If .Field(LyrCount).Name.ToUpper = "ID" Then
                                BasinIDColumn = LyrCount
                            End If
                        Next LyrCount
                        'Get the basin ID from the selected basin.
                        BasinID = .CellValue(BasinIDColumn, SelectedShapes(0))
                        'Get the polygon from the selected polygon.
                        BasinPoly = .Shape(SelectedShapes(0))
                    End With

                    If BasinAreaFlag = True Then
                        ' The polygon area is rounded and divided by 10000 to give hectares when
                        ' map units are metres. Format returns strings that Option Strict Off
                        ' converts back to Double. For example, an area of 1,000,000 gives 100.0
                        ' ha, 247.1 acres, 1.0 sq km (held in the variable named Hectares) and
                        ' 0.386, shown as 0.4 square miles.
                        BasinArea = Math.Round(tmpUtils.Area(BasinPoly))
                        BasinAreaHa = Format(BasinArea / 10000, "0.0")
                        Acres = Format((BasinAreaHa * 2.471), "0.0") 'convert from ha to Acres
                        Hectares = Format((BasinAreaHa * 0.0100), "0.0") 'covert from ha to square kilometers
                        SqMi = Format((BasinAreaHa * 0.00386), "0.0") 'covert from ha to square miles
                        MsgBox("The selected basin area is: " & BasinAreaHa.ToString & " Hectares," & vbCr & Acres.ToString & " Acres," & vbCr & Hectares.ToString & " Square Km," & vbCr & SqMi.ToString & " Square Miles.", MsgBoxStyle.Information, "Basin Area")
                        ' Both operations end by resetting the menus and clearing the basin
                        ' selection. When both flags are set, the stream branch still runs
                        ' afterwards using the BasinID and BasinPoly already captured.
                        ResetMenuSettings()
                        ClearBasins()
                    End If
                    If StrmLengthFlag = True Then
                        'Clip the streams shapefile to the selected basin polygon.
                        StreamObject = New MapWinGIS.Shapefile
                        ' Putting BasinID into the file name gives each basin its own clip output.
                        StreamsClipPath = ClipPath & "streamsclip" & BasinID & ".shp"
                        ' The last line shapefile layer named "streams" is used. If none exists,
                        ' StreamObject stays the freshly created Shapefile and StreamsClipHndl
                        ' keeps its default of 0.
                        For LyrCount = 0 To g_MapWin.Layers.NumLayers - 1

                            If g_MapWin.Layers.Item(LyrCount).LayerType.ToString = "LineShapefile" Then
                                If g_MapWin.Layers(LyrCount).Name.ToLower = "streams" Then
                                    StreamObject = CType(g_MapWin.Layers.Item(LyrCount).GetObject, MapWinGIS.Shapefile)
                                    StreamsClipHndl = LyrCount
                                End If
                            End If
                        Next LyrCount
                        'Calculate the stream length for the selected basin.
                        MsgBox("Depending on the size of the basin, calculating stream length may take a few minutes.", MsgBoxStyle.Information, "Stream Length")
                        g_MapWin.StatusBar.Item(2).Text = "Clipping streams to selected basin..."
                        ' The clip has to finish first, because StreamLength measures the shapes
                        ' written to StreamsClipPath.
                        ClipShapeFiles(StreamObject.Filename, StreamsClipPath, BasinPoly, StreamsClipHndl)
                        StreamLength(ClipPath, StreamsClipPath)
                        ResetMenuSettings()
                        ClearBasins()
                    End If
                Else
                    ' For a non-basin polygon layer, this branch clears the status text and all
                    ' four operation flags, beyond the menu and selection reset that the other
                    ' branch also performs.
                    MsgBox("The layer selected is not the Basins layer.")
                    ResetMenuSettings()
                    ClearBasins()
                    g_MapWin.StatusBar.Item(2).Text = ""
                    g_MapWin.StatusBar.ShowProgressBar = False
                    PtSrcEditFlag = False
                    ProcDataFlag = False
                    BasinAreaFlag = False
                    StrmLengthFlag = False
                End If
            End If
        End If
        ' The progress bar is hidden on every path out of the method, including when neither flag
        ' was set.
        g_MapWin.StatusBar.ShowProgressBar = False
    End Sub

    ''' <summary>
    ''' Field names are collected before the Labels dialog opens. After it closes, one label is
    ''' added per shape, placed by shapefile type: at the centroid for polygons, at the only vertex
    ''' for points and at a middle vertex for polylines. Existing labels on the layer are removed
    ''' even if the dialog is cancelled.
    ''' </summary>
    Public Sub AddLabels()
        'Open the Labels form
        Dim pLabels As New Labels
        Dim LblsLyr As New MapWinGIS.Shapefile
        Dim LblText, LblFont, LblFieldName, LblName As String
        Dim LblFontColor As Color
        Dim LblFieldIndx, LblFontSize, NumPts, ShpIndx, PtCount As Integer
        Dim LblX, LblY As Double
        Dim LblType As MapWinGIS.ShpfileType
        Dim LblPt As MapWinGIS.Point

        'Clear the combo box on the Labels form
        pLabels.FldNameCbBx.Items.Clear()
        'Clear the public list of field names for the selected layer
        ActiveLayerFlds.Clear()

        'Get the current layer
        SelectLayerHndl = g_MapWin.Layers.CurrentLayer
        'Clear any labels for the currently selected layer
        g_MapWin.Layers(SelectLayerHndl).ClearLabels()

        'Get the selected layer as a shapefile
        LblsLyr = CType(g_MapWin.Layers.Item(SelectLayerHndl).GetObject, MapWinGIS.Shapefile)

        'Find the fields of the current layer and add them to the combo box
        For LblFieldIndx = 0 To LblsLyr.NumFields - 1
            ' Names are stored uppercased. The later matches compare pLabels.FieldName against
            ' uppercased field names, so the form must return the name in uppercase for anything
            ' to be labelled.
            ActiveLayerFlds.Add(LblsLyr.Field(LblFieldIndx).Name.ToUpper)
        Next LblFieldIndx

        'Load the default font into the Master Labels form labels
        pLabels.LoadFontInfo()

        pLabels.ShowDialog()

        ' LabelCancel is module state read only after the modal dialog returns. When it is set,
        ' the method exits with the layer's labels already cleared.
        If LabelCancel = True Then
            Exit Sub
        End If

        'Set a point shape
        LblType = Nothing

        LblPt = New MapWinGIS.Point


        'Get the basic properities for labels from the Labels form
        LblName = pLabels.LayerName
        LblFont = pLabels.FontName
        LblFontColor = pLabels.FontColor
        LblFontSize = pLabels.FontSize
        LblFieldName = pLabels.FieldName

        'Check to see if the layer is a point, line or polygon shapefile
        LblsLyr = CType(g_MapWin.Layers.Item(SelectLayerHndl).GetObject, MapWinGIS.Shapefile)
        ' The type codes tested below are the standard shapefile codes: 5 for polygon, 1 for point
        ' and 3 for polyline. Any other type, including Z or M variants, gets no labels.
        LblType = LblsLyr.ShapefileType
        'Set the font properties based on the parameters from the Labels form
        g_MapWin.Layers(SelectLayerHndl).Font(LblFont, LblFontSize)
        g_MapWin.Layers(SelectLayerHndl).Visible = True
        g_MapWin.StatusBar.ShowProgressBar = True
        g_MapWin.StatusBar.Item(2).Text = ""
        g_MapWin.StatusBar.ProgressBarValue = 0

        ' Polygons use exact equality to find the field, while the point and polyline branches use
        ' Like.
        If LblType = 5 Then 'Polygon
            For ShpIndx = 0 To LblsLyr.NumFields - 1
                If LblFieldName = LblsLyr.Field(ShpIndx).Name.ToUpper Then
                    LblFieldIndx = ShpIndx
                    With LblsLyr
                        For NumPts = 0 To .NumShapes - 1
                            'Get the value to label
                            LblText = .CellValue(LblFieldIndx, NumPts)
                            'Get the centroid of the shapefile in order to get the XY
                            LblX = MapWinGeoProc.Utils.Centroid(.Shape(NumPts)).X
                            LblY = MapWinGeoProc.Utils.Centroid(.Shape(NumPts)).Y
                            'Add the labels to the current layer
                            g_MapWin.Layers(SelectLayerHndl).AddLabel(LblText, LblFontColor, LblX, LblY, MapWinGIS.tkHJustification.hjCenter)
                            LabelCount += 1
                            ' The progress value is LabelCount over the shape count as a
                            ' percentage. For example, after the 10th label on a 40-shape layer it
                            ' is 25.
                            g_MapWin.StatusBar.ProgressBarValue = (LabelCount / .NumShapes) * 100
                        Next NumPts

                    End With
                End If
            Next ShpIndx
        End If

        If LblType = 1 Then
            For ShpIndx = 0 To LblsLyr.NumFields - 1
                ' With Like, characters such as *, ? or # in the chosen field name act as
                ' wildcards. Without them, it behaves as plain equality.
                If LblFieldName Like LblsLyr.Field(ShpIndx).Name.ToUpper Then
                    LblFieldIndx = ShpIndx

                    With LblsLyr
                        For NumPts = 0 To .NumShapes - 1
                            LblText = .CellValue(LblFieldIndx, NumPts)
                            ' A point shape's single vertex, index 0, gives the label position.
                            LblPt = .Shape(NumPts).Point(0)
                            LblX = LblPt.X
                            LblY = LblPt.Y
                            g_MapWin.Layers(SelectLayerHndl).AddLabel(LblText, LblFontColor, LblX, LblY, MapWinGIS.tkHJustification.hjCenter)
                            LabelCount += 1
                            g_MapWin.StatusBar.ProgressBarValue = (LabelCount / .NumShapes) * 100
                        Next NumPts
                    End With

                End If

            Next ShpIndx
        End If

        If LblType = 3 Then 'Polyline
            For ShpIndx = 0 To LblsLyr.NumFields - 1
                If LblFieldName Like LblsLyr.Field(ShpIndx).Name.ToUpper Then
                    LblFieldIndx = ShpIndx
                    With LblsLyr
                        For NumPts = 0 To .NumShapes - 1
                            LblText = .CellValue(LblFieldIndx, NumPts)
                            'get the total number of point in the polyline
                            PtCount = .Shape(NumPts).numPoints
                            'Get the middle point to place the label
                            LblPt = .Shape(NumPts).Point(Int(PtCount / 2))
                            LblX = LblPt.X
                            LblY = LblPt.Y
                            g_MapWin.Layers(SelectLayerHndl).AddLabel(LblText, LblFontColor, LblX, LblY, MapWinGIS.tkHJustification.hjCenter)
                            LabelCount += 1
                            g_MapWin.StatusBar.ProgressBarValue = (LabelCount / .NumShapes) * 100
                        Next NumPts
                    End With
                End If
            Next ShpIndx
        End If
        ' The progress bar and status text are reset only when labelling completes, not on the
        ' cancel exit above.
        g_MapWin.StatusBar.ShowProgressBar = False
        g_MapWin.StatusBar.Item(2).Text = ""
    End Sub

    ''' <summary>
    ''' The whole file is read in one call, using the stream length as the byte count, and returned
    ''' as Base64, so 3 bytes become 4 characters. Closing the BinaryReader also closes the
    ''' underlying stream.
    ''' </summary>
    Private Function ImageToString(ByVal ImageFilePath As String) As String

        Dim fs As Stream = File.OpenRead(ImageFilePath)
        Dim br As BinaryReader = New BinaryReader(fs)
        Dim imageData As Object = br.BaseStream.Length
        Dim imgString As String = System.Convert.ToBase64String(br.ReadBytes(imageData))

        br.Close()
        Return imgString
    End Function

    ''' <summary>
    ''' The routine sums the length of every shape in the clipped unpaved road shapefile into module
    ''' variable UA_UnpavedRdLen.
    ''' </summary>
    Private Sub UA_UnpavedRdArea(ByVal UpRdClipPath As String)

        Dim row As Integer
        Dim UpRdClip As New MapWinGIS.Shapefile
        Dim tmpUtils As New MapWinGIS.Utils

        ' The total is reset first, so a missing file leaves 0 rather than the previous total.
        UA_UnpavedRdLen = 0

        If File.Exists(UpRdClipPath) Then

            With UpRdClip
                .Open(UpRdClipPath)

                For row = 0 To .NumShapes - 1
                    ' Each shape's length is rounded before it is added. For example, two shapes
                    ' of 10.4 sum to 20, not the 21 that rounding 20.8 would give.
                    UA_UnpavedRdLen += Math.Round(tmpUtils.Length(.Shape(row)))
                Next row
                .Close()
            End With
        End If
    End Sub

End Module
