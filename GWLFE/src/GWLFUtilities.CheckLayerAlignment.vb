' Checks that the map's input layers cover each basin polygon of the layer named "basins", and
' records any problem in the shared ErrorList while raising the shared MajorErrs or MinorErrs
' flags. CheckLayerAlignment first locates the basins file and its ID field, then hands each
' recognised shapefile layer to SelectWithBains and each grid layer to SelectGridWithBains. Both
' of those reopen the basins file by path and test every basin in turn, driving the MapWindow
' status bar progress while they run. Once all layers are checked, the flags choose a header, and
' the collected list is shown in FrmErrorLog or a no-errors message appears. WxMonthErrLines is a
' separate check for weather values that writes to the same list and flags.
Imports System.IO
Imports System.Security.Permissions
Imports MapWinUtility
Imports atcUtility
Imports MapWinInterfaces
Partial Module GWLFUtilities
    ''' <summary>
    ''' Each check is independent, so one call can add several messages, and every failing check
    ''' sets MajorErrs. The numeric messages cite the file line Ln, while the -999999 messages cite
    ''' the Day instead.
    ''' </summary>
    Private Sub WxMonthErrLines(ByVal WxFl As String, ByVal MxTemp As Integer, ByVal MnTemp As Integer, _
                                ByVal Prec As Integer, ByVal Yr As Integer, ByVal Mo As String, ByVal Day As Integer, ByVal Ln As Integer)
        'make sure values are numeric
        Dim bolMaxTempOK As Boolean = IsNumeric(MxTemp)
        If bolMaxTempOK = False Then ErrorList.Add("Major Problem Encountered: " & Mo & " Max temp in weather file " & WxFl & " at line " & Ln.ToString & " is not numeric for year " & Yr.ToString & ". It must be a numeric value. GWLF-E will not run."): MajorErrs = True

        Dim bolMnTempOK As Boolean = IsNumeric(MnTemp)
        If bolMnTempOK = False Then ErrorList.Add("Major Problem Encountered: " & Mo & " Min temp in weather file " & WxFl & " at line " & Ln.ToString & " is not numeric for year " & Yr.ToString & ". It must be a numeric value. GWLF-E will not run."): MajorErrs = True

        Dim bolPrecOK As Boolean = IsNumeric(Prec)
        If bolPrecOK = False Then ErrorList.Add("Major Problem Encountered: " & Mo & " Precip in weather file " & WxFl & " at line " & Ln.ToString & " is not numeric for year " & Yr.ToString & ". It must be a numeric value. GWLF-E will not run."): MajorErrs = True

        ' Only a value of exactly -999999 triggers these messages. Any other value, including
        ' other negative numbers, passes.
        If MxTemp = -999999 Then ErrorList.Add("Major Problem Encountered: " & Mo & " Max temp in weather file " & WxFl & " at day " & Day.ToString & " is -999999 for year " & Yr.ToString & ". It must be a numeric value. GWLF-E will not run."): MajorErrs = True
        If MnTemp = -999999 Then ErrorList.Add("Major Problem Encountered: " & Mo & " Min temp in weather file " & WxFl & " at day " & Day.ToString & " is -999999 for year " & Yr.ToString & ". It must be a numeric value. GWLF-E will not run."): MajorErrs = True
        If Prec = -999999 Then ErrorList.Add("Major Problem Encountered: " & Mo & " Precip in weather file " & WxFl & " at day " & Day.ToString & " is -999999 for year " & Yr.ToString & ". It must be a numeric value. GWLF-E will not run."): MajorErrs = True

    End Sub
    ''' <summary>
    ''' The basins layer must be resolved first, because every later check needs bsnSFPath and
    ''' IdFldIdx. Layers are matched by their exact display name, ignoring case, so a layer with any
    ''' other name is never checked.
    ''' </summary>
    Public Sub CheckLayerAlignment()
        Dim IdFldIdx As Integer
        Dim BasinSf As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
        Dim BasinLyrSF As New MapWinGIS.Shapefile
        Dim WxStationSF As New MapWinGIS.Shapefile
        Dim StreamsSf As New MapWinGIS.Shapefile
        Dim PointSrcSF As New MapWinGIS.Shapefile
        Dim TileDrainSF As New MapWinGIS.Shapefile
        Dim CountiesSF As New MapWinGIS.Shapefile
        Dim SepticSystemsSF As New MapWinGIS.Shapefile
        Dim AnimalDensSF As New MapWinGIS.Shapefile
        Dim SoilsSF As New MapWinGIS.Shapefile
        Dim PhysProvSF As New MapWinGIS.Shapefile
        Dim UrbanAreaSF As New MapWinGIS.Shapefile
        Dim UnpavedRdSF As New MapWinGIS.Shapefile
        Dim SewerSF As New MapWinGIS.Shapefile
        Dim ErrDlg As New FrmErrorLog
        Dim LanduseGR As New MapWinGIS.Grid
        Dim DemGR As New MapWinGIS.Grid
        Dim GwnGR As New MapWinGIS.Grid
        Dim SoilTotPGR As New MapWinGIS.Grid
        Dim GridHdr As New MapWinGIS.GridHeader
        Dim bsnSFPath As String = ""
        ' ErrorList is not cleared here. Any entries it already holds count toward the final
        ' dialog decision.
        ErrCount = 0

        'Determine Basins Layer and ID Field Index 
        For S As Integer = 0 To g_MapWin.Layers.NumLayers - 1
            ' If more than one layer is named basins, the last one in layer order supplies the
            ' path and ID field.
            If g_MapWin.Layers(S).Name.ToLower = "basins" Then
                With BasinSf
                    .Open(g_MapWin.Layers(S).FileName)
                    bsnSFPath = g_MapWin.Layers(S).FileName
                    For Fld As Integer = 0 To .NumFields - 1
                        ' If no field is named ID in any case, IdFldIdx keeps its default of 0.
                        ' The first attribute field is then used as the basin ID in every message.
                        If .Field(Fld).Name.ToUpper = "ID" Then IdFldIdx = Fld
                    Next
                    .Close()
                End With
            End If
        Next
        'End Determine Basins Layer
        If bsnSFPath = "" Then ErrorList.Add("Major Problem Encountered: No layer named Basins was found, so no layers could be checked. GWLF-E will not run.") : MajorErrs = True

        ' Each matching shapefile is opened here only so SelectWithBains can read its Filename and
        ' reopen it. The shapefile is closed again after the check.
        For S As Integer = 0 To g_MapWin.Layers.NumLayers - 1
            If g_MapWin.Layers(S).Name.ToLower = "streams" Then
                With StreamsSf
                    .Open(g_MapWin.Layers(S).FileName)
                    SelectWithBains(StreamsSf, bsnSFPath, IdFldIdx, "Streams")
                    .Close()
                End With
            End If
            If g_MapWin.Layers(S).Name.ToLower = "counties" Then

                With CountiesSF
                    .Open(g_MapWin.Layers(S).FileName)
                    SelectWithBains(CountiesSF, bsnSFPath, IdFldIdx, "Counties")
                    .Close()
                End With
            End If

            If g_MapWin.Layers(S).Name.ToLower = "septic systems" Then
                With SepticSystemsSF
                    .Open(g_MapWin.Layers(S).FileName)
                    SelectWithBains(SepticSystemsSF, bsnSFPath, IdFldIdx, "Septic Systems")
                    .Close()
                End With
            End If
            If g_MapWin.Layers(S).Name.ToLower = "animal density" Then
                With AnimalDensSF
                    .Open(g_MapWin.Layers(S).FileName)
                    SelectWithBains(AnimalDensSF, bsnSFPath, IdFldIdx, "Animal Density")
                    .Close()
                End With
            End If
            If g_MapWin.Layers(S).Name.ToLower = "soils" Then
                With SoilsSF
                    .Open(g_MapWin.Layers(S).FileName)
                    SelectWithBains(SoilsSF, bsnSFPath, IdFldIdx, "Soils")
                    .Close()
                End With
            End If

            If g_MapWin.Layers(S).Name.ToLower = "physiographic provinces" Then
                With PhysProvSF
                    .Open(g_MapWin.Layers(S).FileName)
                    SelectWithBains(PhysProvSF, bsnSFPath, IdFldIdx, "Physiographic Provinces")
                    .Close()
                End With
            End If
        Next

        ' Grid layers are checked separately because coverage is measured by projecting basin
        ' vertices into grid cells, not by shape intersection.
        For S As Integer = 0 To g_MapWin.Layers.NumLayers - 1
            If g_MapWin.Layers(S).Name.ToLower = "landuse" Then
                With LanduseGR
                    .Open(g_MapWin.Layers(S).FileName)
                    SelectGridWithBains(LanduseGR, bsnSFPath, IdFldIdx, "Landuse")
                    .Close()
                End With

            End If
            If g_MapWin.Layers(S).Name.ToLower = "dem" Then
                With DemGR
                    .Open(g_MapWin.Layers(S).FileName)
                    SelectGridWithBains(DemGR, bsnSFPath, IdFldIdx, "DEM")
                    .Close()
                End With
            End If
            If g_MapWin.Layers(S).Name.ToLower = "gwn" Then
                With GwnGR
                    .Open(g_MapWin.Layers(S).FileName)
                    SelectGridWithBains(GwnGR, bsnSFPath, IdFldIdx, "GWN")
                    .Close()
                End With
            End If
            If g_MapWin.Layers(S).Name.ToLower = "soil total p" Then
                With SoilTotPGR
                    .Open(g_MapWin.Layers(S).FileName)
                    SelectGridWithBains(SoilTotPGR, bsnSFPath, IdFldIdx, "Soil Total P")
                    .Close()
                End With
            End If
            If g_MapWin.Layers(S).Name.ToLower = "soil test p" Then
                ' "soil total p" and "soil test p" share the SoilTotPGR object. This works because
                ' each branch opens and closes the grid before the next match.
                With SoilTotPGR
                    .Open(g_MapWin.Layers(S).FileName)
                    SelectGridWithBains(SoilTotPGR, bsnSFPath, IdFldIdx, "Soil Test P")
                    .Close()
                End With
            End If
        Next

        ' HdrStr stays empty when neither flag is set. The dialog can then still open with an
        ' empty header if ErrorList already held entries.
        Dim HdrStr As String = ""
        If MinorErrs = True And MajorErrs = False Then HdrStr = "Minor Data Errors Found" & vbNewLine & "Minor problems will not prevent running the application, " & vbNewLine & "however, quality of results may vary." & vbNewLine & "--------------------------------------" & vbNewLine
        If MinorErrs = False And MajorErrs = True Then HdrStr = "Major Data Errors Found" & vbNewLine & "Major problems will prevent running the application properly. " & vbNewLine & "These errors must be corrected before proceeding with analysis." & vbNewLine & "--------------------------------------" & vbNewLine
        If MinorErrs = True And MajorErrs = True Then HdrStr = "Minor and Major Data Errors Found" & vbNewLine & "Both Minor and Major data errors were found. Major errors " & vbNewLine & "will prevent running the application properly." & vbNewLine & "These errors must be corrected before proceeding with analysis." & vbNewLine & "--------------------------------------" & vbNewLine

        ' TempPath and the chosen header are passed to the dialog. The error text itself comes
        ' from the shared list.
        If ErrorList.Count > 0 Then
            ErrDlg.LoadErrors(TempPath, HdrStr)
        Else : MsgBox("No Errors were found.", vbInformation, "No Errors Found")
        End If

    End Sub
    'Check for layer intersection with a given segment
    Private Sub SelectWithBains(ByVal ChkSf As MapWinGIS.Shapefile, ByVal BasinSfPath As String, ByVal IdFldIdx As Integer, ByVal ChkSfName As String)
        ' Only plain polyline and polygon layers are tested. Any other shapefile type, such as a
        ' point layer, falls through both branches and adds no message.
        Dim Utils As New MapWinGIS.Utils
        Dim BasinSf As New MapWinGIS.Shapefile
        Dim Open As Boolean
        Dim BasinBnry As MapWinGIS.Shape
        Dim BasSegID As String
        Dim I As Integer
        Dim J As Integer
        Dim S As Integer
        Dim tmpMapPt As MapWinGIS.Point
        Dim InBsn As Integer
        Dim NumPrg As Integer = g_MapWin.StatusBar.NumPanels
        g_MapWin.StatusBar.ShowProgressBar = True
        If NumPrg <= 4 Then S = 2
        If NumPrg > 4 Then S = 3

        'making sure map layer has a file
        With ChkSf
            ' The layer is reopened from its own Filename. If that fails, the sub returns before
            ' touching the basins file and adds no message.
            Open = .Open(ChkSf.Filename)
            If Open = False Then Exit Sub
        End With

        Dim ShpType As MapWinGIS.ShpfileType = ChkSf.ShapefileType

        'By shapefile type, if the check layer is a polyline layer
        If ShpType.ToString = "SHP_POLYLINE" Or ShpType = MapWinGIS.ShpfileType.SHP_POLYLINE Then

            'Read each Basin Polygon
            With BasinSf
                .Open(BasinSfPath)
                For I = 0 To .NumShapes - 1

                    'get basin id of current basin shape
                    BasinBnry = .Shape(I)
                    BasSegID = .CellValue(IdFldIdx, I)

                    InBsn = 0
                    ' Progress is tracked per basin. With 4 basins, I = 0 shows 25 and I = 3 shows
                    ' 100.
                    g_MapWin.StatusBar.ProgressBarValue = CInt(Math.Round(((I + 1) / (BasinSf.NumShapes) * 100)))
                    g_MapWin.StatusBar.Item(2).Text = "Checking " & ChkSfName & " for basin " & BasSegID
                    'see if the basin polygon contains the first point of some polyline
                    For J = 0 To ChkSf.NumShapes - 1
                        tmpMapPt = ChkSf.Shape(J).Point(0)
                        If Utils.PointInPolygon(BasinBnry, tmpMapPt) Then InBsn += 1
                    Next J

                    ' InBsn counts polylines starting inside the basin, but only zero matters.
                    ' Each basin with no such polyline adds one major message.
                    If InBsn = 0 Then _
                    ErrorList.Add("Major Problem Encountered: The " & ChkSfName & " layer does not lie beneath the Basin ID " & BasSegID & ".  Note that if this is an optional layer, then GWLF-E will run, but output results may not be satisfactory.  It is recommended that you manually verify that this layer is correct.") : MajorErrs = True

                Next I
                .Close()
            End With
        End If

        'By shapefile type, if the check layer is a polygon layer
        If ShpType.ToString = "SHP_POLYGON" Or ShpType = MapWinGIS.ShpfileType.SHP_POLYGON Then

            'Read each Basin Polygon
            With BasinSf
                .Open(BasinSfPath)
                For I = 0 To .NumShapes - 1

                    'get basin id of current basin shape
                    BasinBnry = .Shape(I)
                    BasSegID = .CellValue(IdFldIdx, I)
                    g_MapWin.StatusBar.ProgressBarValue = CInt(Math.Round(((I + 1) / (BasinSf.NumShapes) * 100)))
                    g_MapWin.StatusBar.Item(2).Text = "Checking " & ChkSfName & " for basin " & BasSegID

                    'see if the basin polygon intersects some shape of the polygon layer

                    Dim bolHit As Boolean = False
                    ' The basin's bounding box is cached once per basin so each candidate shape
                    ' can be rejected cheaply before the costly polygon intersection.
                    Dim bbXmax As Double = BasinBnry.Extents.xMax
                    Dim bbXmin As Double = BasinBnry.Extents.xMin
                    Dim bbYmax As Double = BasinBnry.Extents.yMax
                    Dim bbYmin As Double = BasinBnry.Extents.yMin
                    For K As Integer = 1 To ChkSf.NumShapes
                        Dim ChkShp As MapWinGIS.Shape = ChkSf.Shape(K - 1)
                        With ChkShp.Extents
                            'check for intersection
                            If Not (.xMin > bbXmax OrElse .xMax < bbXmin OrElse .yMin > bbYmax OrElse .yMax < bbYmin) Then
                                'if extents intersect, check polygon
                                Dim IntersectionPolygon As MapWinGIS.Shape = MapWinGeoProc.SpatialOperations.Intersection(ChkShp, BasinBnry)
                                ' Any non-empty intersection counts, even a sliver. Exit For stops
                                ' at the first hit, so a single overlapping polygon clears the
                                ' basin.
                                If Not IntersectionPolygon Is Nothing AndAlso IntersectionPolygon.numPoints > 0 Then
                                    bolHit = True : Exit For
                                Else : IntersectionPolygon = Nothing
                                End If
                            End If
                        End With
                        ChkShp = Nothing
                    Next

                    ' A basin is reported only when no polygon of the layer overlaps it, with one
                    ' message per such basin.
                    If bolHit = False Then _
                    ErrorList.Add("Major Problem Encountered: The " & ChkSfName & " layer does not lie beneath the Basin ID " & BasSegID & ".  Note that if this is an optional layer, then GWLF-E will run, but output results may not be satisfactory.  It is recommended that you manually verify that this layer is correct.") : MajorErrs = True

                Next I
                .Close()
            End With
        End If

        ' Closing here releases the reopened file. The caller then closes it again in its own With
        ' block.
        ChkSf.Close()
        g_MapWin.StatusBar.ShowProgressBar = False
        g_MapWin.StatusBar.Item(2).Text = ""

    End Sub
    'Check for grid and gridheader intersection with a given segment
    Private Sub SelectGridWithBains(ByVal ChkGr As MapWinGIS.Grid, ByVal BasinSfPath As String, ByVal IdFldIdx As Integer, ByVal ChkGrName As String)
        Dim GridHdr As MapWinGIS.GridHeader = New MapWinGIS.GridHeader
        Dim Utils As New MapWinGIS.Utils
        Dim MapPt As New MapWinGIS.Point
        Dim BasinSf As New MapWinGIS.Shapefile
        Dim Open As Boolean
        Dim BasinBnry As MapWinGIS.Shape
        Dim BasSegID As String
        Dim I As Integer
        Dim J As Integer
        Dim NumPrg As Integer = g_MapWin.StatusBar.NumPanels
        Dim col As Integer, row As Integer
        Dim Row1 As Integer
        Dim Col1 As Integer
        Dim NumSegPts As Integer
        Dim InOutSeg As Integer
        Dim PrcntSegOut As Integer
        Dim SegX1 As Double
        Dim SegY1 As Double
        Dim Area As Double

        'making sure map layer has a file
        With ChkGr
            Open = .Open(ChkGr.Filename)
            If Open = False Then Exit Sub
        End With

        ' The header is copied only to read the grid's row and column counts, which serve as the
        ' bounds for each projected vertex.
        GridHdr.CopyFrom(ChkGr.Header)
        Row1 = GridHdr.NumberRows
        Col1 = GridHdr.NumberCols

        g_MapWin.StatusBar.ShowProgressBar = True

        'Read each Basin Polygon
        With BasinSf
            .Open(BasinSfPath)
            ' Each basin is judged by its boundary vertices alone. A grid hole inside a basin
            ' whose outline lies on the grid goes undetected.
            For I = 0 To .NumShapes - 1

                'get basin id of current basin shape
                BasinBnry = .Shape(I)
                BasSegID = .CellValue(IdFldIdx, I)

                'check area of basin
                Area = Utils.Area(BasinBnry)

                NumSegPts = BasinBnry.numPoints
                InOutSeg = 0
                For J = 0 To NumSegPts - 1
                    'this looks at the coordinate of each point in the segment,
                    'converts it to its respective row and column
                    'determines if it lies within the grid boundary
                    SegX1 = BasinBnry.Point(J).x : SegY1 = BasinBnry.Point(J).y
                    ' ProjToCell writes the cell indices into col and row by reference. The same
                    ' two variables are overwritten for every vertex.
                    ChkGr.ProjToCell(SegX1, SegY1, col, row)
                    ' A point off the grid in column, row or both adds 1 to InOutSeg.
                    If col > Col1 Or col < 0 Or row > Row1 Or row < 0 Then InOutSeg += 1

                    ' Progress here runs over the vertices of the current basin, so the bar
                    ' restarts from near 0 for each basin.
                    g_MapWin.StatusBar.ProgressBarValue = CInt(Math.Round(((J + 1) / (NumSegPts) * 100)))
                    g_MapWin.StatusBar.Item(2).Text = "Checking " & ChkGrName & " for basin " & BasSegID
                Next J
                'display 'InOutSeg' as a percent for easier user reading
                PrcntSegOut = CInt(Math.Round(InOutSeg / NumSegPts * 100))
                ' When every vertex is off the grid, both this major message and the minor message
                ' below are added, the latter reporting 100%.
                If InOutSeg = NumSegPts Then
                    ErrorList.Add("Major Problem Encountered: None of the " & ChkGrName & " layer does not lie beneath the Basin ID " & BasSegID & ". GWLF-E will not run.") : MajorErrs = True
                End If
                ' Any off-grid vertex adds a minor message and sets MinorErrs, even when only one
                ' vertex is outside.
                If InOutSeg > 0 Then
                    ErrorList.Add("Minor Problem Encountered: " & PrcntSegOut.ToString & "% of basins perimeter lies outside of the " & ChkGrName & " layer for Basin ID " & BasSegID & ". GWLF-E will run, but output results may not be satisfactory.") : MinorErrs = True
                End If
            Next I
            .Close()
        End With

        ' ChkGr is left open here, and the caller closes it after this returns.
        g_MapWin.StatusBar.ShowProgressBar = False
        g_MapWin.StatusBar.Item(2).Text = ""
    End Sub

End Module
