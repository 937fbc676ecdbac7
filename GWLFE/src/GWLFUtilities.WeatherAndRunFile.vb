Option Strict Off
Option Explicit On

Partial Module GWLFUtilities

    ''' <summary>
    ''' Works out the weather years, DEM cell size and selection count, then shows
    ''' frmPreProcessData. InputFileName left Nothing, or CancelProcess, means cancelled.
    ''' </summary>
    Sub ProcessWxYears(ByVal WxShp As String, ByVal NumSel As Integer, ByVal DemFile As String)
        Dim WxSf As New MapWinGIS.Shapefile
        Dim DemGrid As New MapWinGIS.Grid
        Dim PreForm As New frmPreProcessData
        Dim BegCol, EndCol, i As Integer

        ' A run starts with nothing cancelled or stopped, and a form closed without OK leaves
        ' InputFileName Nothing, which ProcessData reads as a cancel.
        InputFileName = Nothing
        CancelProcess = False
        StopGWLFE = False
        NumSelections = NumSel
        WxBegYr = 0
        WxEndYr = 0

        ' For csv weather the years offered run from the earliest BEGYEAR to the latest ENDYEAR
        ' of the weather stations. Each basin then takes the nearest stations that cover the
        ' chosen years (WxStaDistanceToPoly). WDM years are picked in frmTimeSeriesSelector.
        If WDMFile IsNot Nothing AndAlso WDMFile.Length = 0 AndAlso WxSf.Open(WxShp) Then
            BegCol = -1
            EndCol = -1
            For i = 0 To WxSf.NumFields - 1
                If WxSf.Field(i).Name.ToUpper = "BEGYEAR" Then BegCol = i
                If WxSf.Field(i).Name.ToUpper = "ENDYEAR" Then EndCol = i
            Next
            If BegCol >= 0 And EndCol >= 0 Then
                For i = 0 To WxSf.NumShapes - 1
                    If Val(WxSf.CellValue(BegCol, i)) > 0 And (WxBegYr = 0 Or Val(WxSf.CellValue(BegCol, i)) < WxBegYr) Then WxBegYr = Val(WxSf.CellValue(BegCol, i))
                    If Val(WxSf.CellValue(EndCol, i)) > WxEndYr Then WxEndYr = Val(WxSf.CellValue(EndCol, i))
                Next
            End If
            WxSf.Close()
        End If

        ' The cell size picks the default LS method on the form.
        If DemGrid.Open(DemFile) Then
            DEMCellSize = DemGrid.Header.dX
            DemGrid.Close()
        End If

        PreForm.SetYearLists()
    End Sub

    ''' <summary>
    ''' Latitude (and longitude) in decimal degrees of the projected point X, Y into BasinLat.
    ''' </summary>
    Sub GetLatLong(ByVal X As Double, ByVal Y As Double)
        Dim PrjText As String = g_MapWin.Project.ProjectProjection
        ' Without a project projection the map units are taken as decimal degrees already.
        If PrjText IsNot Nothing AndAlso PrjText.Length > 0 Then
            MapWinGeoProc.SpatialReference.ProjectPoint(X, Y, PrjText, "+proj=longlat +ellps=WGS84 +datum=WGS84 +no_defs")
        End If
        BasinLong = X
        BasinLat = Y
    End Sub

    ''' <summary>
    ''' Builds the basin's daily weather lines in WxDataList from the Sta*.csv files of WxDirPath.
    ''' The stations of WxShp whose BEGYEAR to ENDYEAR cover WxBegYr to WxEndYr go into WxIdList,
    ''' nearest to the basin centroid first, and each month comes from the first of them with
    ''' tmax, tmin and prcp rows for it. A file row is STA_ID,parameter,year,month (jan to dec),
    ''' then the daily values: temperatures in degrees C, precipitation in cm. Each month is a
    ''' "days,Mon,year" header followed by one "T,P" line a day, T the mean of tmax and tmin in
    ''' whole degrees and P to two decimals, as frmTimeSeriesSelector writes WDM weather.
    ''' </summary>
    Sub WxStaDistanceToPoly(ByVal WxShp As String)
        Dim WxSf As New MapWinGIS.Shapefile
        Dim StaDist As New List(Of Double)
        Dim Rows As New Dictionary(Of String, String())
        Dim Fields(), Tmax(), Tmin(), Prcp() As String
        Dim IdCol, BegCol, EndCol, i, k, Yr, Mo, Dy, Days As Integer
        Dim Dist As Double
        Dim StaPt As MapWinGIS.Point
        Dim MonKey As String

        WxIdList.Clear()
        WxDataList.Clear()
        If Not WxSf.Open(WxShp) Then
            MsgBox("The Weather layer " & WxShp & " could not be opened.", MsgBoxStyle.Critical, "Weather Stations")
            StopGWLFE = True
            Exit Sub
        End If
        IdCol = -1
        BegCol = -1
        EndCol = -1
        For i = 0 To WxSf.NumFields - 1
            If WxSf.Field(i).Name.ToUpper = "STA_ID" Then IdCol = i
            If WxSf.Field(i).Name.ToUpper = "BEGYEAR" Then BegCol = i
            If WxSf.Field(i).Name.ToUpper = "ENDYEAR" Then EndCol = i
        Next
        If IdCol >= 0 And BegCol >= 0 And EndCol >= 0 Then
            For i = 0 To WxSf.NumShapes - 1
                If Val(WxSf.CellValue(BegCol, i)) <= WxBegYr And Val(WxSf.CellValue(EndCol, i)) >= WxEndYr Then
                    StaPt = WxSf.Shape(i).Point(0)
                    Dist = Math.Sqrt((StaPt.x - PolyPt.x) ^ 2 + (StaPt.y - PolyPt.y) ^ 2)
                    k = 0
                    Do While k < StaDist.Count AndAlso StaDist(k) <= Dist
                        k = k + 1
                    Loop
                    StaDist.Insert(k, Dist)
                    WxIdList.Insert(k, Trim(CStr(WxSf.CellValue(IdCol, i))))
                End If
            Next
        End If
        WxSf.Close()
        If WxIdList.Count = 0 Then
            MsgBox("No weather station covers the years " & WxBegYr & " to " & WxEndYr & ".", MsgBoxStyle.Critical, "Weather Stations")
            StopGWLFE = True
            Exit Sub
        End If

        ' Rows of the listed stations, keyed "id,parameter,year,month" in lower case.
        For Each StaFile As String In StationFiles(WxDirPath)
            For Each Line As String In System.IO.File.ReadAllLines(StaFile)
                Fields = Split(Line, ",")
                If Fields.Length > 4 AndAlso WxIdList.Contains(Trim(Fields(0))) Then
                    Rows(Trim(Fields(0)) & "," & Trim(Fields(1)).ToLower & "," & Trim(Fields(2)) & "," & Trim(Fields(3)).ToLower) = Fields
                End If
            Next
        Next

        For Yr = WxBegYr To WxEndYr
            For Mo = 1 To 12
                MonKey = "," & Yr & "," & CalMonth(Mo).ToLower
                Days = Date.DaysInMonth(Yr, Mo)
                Tmax = Nothing
                For Each StaId As String In WxIdList
                    If Rows.ContainsKey(StaId & ",tmax" & MonKey) And Rows.ContainsKey(StaId & ",tmin" & MonKey) And Rows.ContainsKey(StaId & ",prcp" & MonKey) Then
                        Tmax = Rows(StaId & ",tmax" & MonKey)
                        Tmin = Rows(StaId & ",tmin" & MonKey)
                        Prcp = Rows(StaId & ",prcp" & MonKey)
                        If Tmax.Length >= Days + 4 And Tmin.Length >= Days + 4 And Prcp.Length >= Days + 4 Then Exit For
                        Tmax = Nothing
                    End If
                Next
                If Tmax Is Nothing Then
                    MsgBox("No weather station near basin " & BasinID & " has data for " & CalMonth(Mo) & " " & Yr & ".", MsgBoxStyle.Critical, "Weather Stations")
                    StopGWLFE = True
                    Exit Sub
                End If
                WxDataList.Add(Days & "," & CalMonth(Mo) & "," & Yr)
                For Dy = 1 To Days
                    WxDataList.Add(((Val(Tmax(Dy + 3)) + Val(Tmin(Dy + 3))) / 2).ToString("0") & "," & Val(Prcp(Dy + 3)).ToString("0.00"))
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Hours of daylight on the middle day of each month at latitude Lat (decimal degrees,
    ''' north positive) into DayHrs(1 to 12).
    ''' </summary>
    Sub DayLength(ByVal Lat As Double)
        Dim MidDay() As Integer = {0, 15, 46, 74, 105, 135, 166, 196, 227, 258, 288, 319, 349}
        Dim LatRad, Decl, CosH As Double
        Dim m As Integer
        LatRad = Lat * Math.PI / 180
        For m = 1 To 12
            ' Solar declination on that day of the year.
            Decl = 23.45 * Math.PI / 180 * Math.Sin(2 * Math.PI * (284 + MidDay(m)) / 365)
            ' Cosine of the sunset hour angle; past +-1 the sun stays down or up all day.
            CosH = -Math.Tan(LatRad) * Math.Tan(Decl)
            If CosH > 1 Then CosH = 1
            If CosH < -1 Then CosH = -1
            DayHrs(m) = Math.Round(24 / Math.PI * Math.Acos(CosH), 1)
        Next
    End Sub

    ''' <summary>The weather station files of a folder: "sta*.csv" in any letter case.</summary>
    Private Function StationFiles(ByVal Folder As String) As String()
        Return Array.FindAll(System.IO.Directory.GetFiles(Folder, "*.csv"), Function(f) System.IO.Path.GetFileName(f).ToLower.StartsWith("sta"))
    End Function

    ''' <summary>
    ''' Writes the basin's run file SaveDirPath\InputFileName_BasinID.gms from the values the basin
    ''' loop of ProcessData computed. It first works out the basin values whose routines read the
    ''' clips still in ClipPath: stream length (StreamClip), recession and rain coefficients,
    ''' sewer shares, the AFO animals file, the tile-drained share and the soil P and GWN means;
    ''' then the monthly lines. The file holds comma-separated lines in this order:
    '''   VersionNo, InputFileName, BasinID, RefDate
    '''   RunYrs, WxBegYr, WxEndYr
    '''   BegGrowMo, EndGrowMo, BegManureMo1, EndManureMo1, BegManureMo2, EndManureMo2
    '''   IrrigWater, LSMethod
    '''   16 land-use rows: name, area (ha), CN, K, LS, C, P, slope for rows 1 to 10 (rural);
    '''     name, area (ha), K, slope for rows 11 to 16 (urban)
    '''   BasinAreaHa, BasinLat, BasinLong, AvgAwc, AvgHyg, AvgKf, AvgSlope (of the soils in SoilsClip)
    '''   recession coefficient, rain coefficient cool season, warm season
    '''   TotStrmLength, AgLength, RurLength, UrbLength, UnpavedRdLen (map units)
    '''   SewPublic, SewSeptic, SewOther
    '''   PctAg, AgAreaSlpGt3, AgAreaSlp3to8, tile-drained share, soil P mean, GWN mean
    '''   12 TransMonthLines, 12 PtSrcNPFLines ("N,P,flow"), the UADataList rows, the WxDataList lines.
    ''' </summary>
    Sub WriteGwlfData(ByVal StreamClip As String, ByVal SoilsClip As String)
        ' Evapotranspiration cover coefficients of the growing and of the dormant season.
        Const EtGrow As Double = 1.0
        Const EtDorm As Double = 0.3
        Dim LuClip As String = ClipPath & "lu" & BasinID & ".bgd"
        Dim TileClip As String = ClipPath & "tile" & BasinID & ".bgd"
        Dim TileShare, SoilP, GwnN As Double
        Dim i As Integer

        StreamLength(ClipPath, StreamClip)
        CalcRecessCoef()
        If SeptFlag = 1 Then CalcSepticSystems()
        If AFOsFlag = 1 Then GetAFOsData()
        ' The tile grid exists only when the basin has tile drain shapes.
        If TileDrainFlag = 1 AndAlso System.IO.File.Exists(TileClip) Then TileShare = TileGridAnalysis(LuClip, TileClip)
        If SoilPFlag = 1 Then SoilP = ClipGridMean(ClipPath & "soilp" & BasinID & ".bgd")
        If GWNFlag = 1 Then GwnN = ClipGridMean(ClipPath & "gwn" & BasinID & ".bgd")
        ' Erosion coefficients: warm season from RAIN_WARM, cool season from RAIN_COOL.
        TransMonthData(RecessCoefList(3), RecessCoefList(2), EtGrow, EtDorm)
        ' Without a point sources layer GetPointSourceData never ran: no loads, no flow.
        For i = 1 To 12
            If PtSrcNPFLines(i) Is Nothing Then PtSrcNPFLines(i) = "0,0,0"
        Next

        Dim Writer As New System.IO.StreamWriter(SaveDirPath & "\" & InputFileName & "_" & BasinID & ".gms", False)
        Writer.WriteLine(VersionNo & "," & InputFileName & "," & BasinID & "," & RefDate)
        Writer.WriteLine(RunYrs & "," & WxBegYr & "," & WxEndYr)
        Writer.WriteLine(BegGrowMo & "," & EndGrowMo & "," & BegManureMo1 & "," & EndManureMo1 & "," & BegManureMo2 & "," & EndManureMo2)
        Writer.WriteLine(IrrigWater & "," & LSMethod)
        For i = 1 To 16
            If i <= 10 Then
                Writer.WriteLine(landuse(i) & "," & LuArea(i) & "," & CN(i) & "," & KF(i) & "," & LS(i) & "," & CFactor(i) & "," & PFactor(i) & "," & LuSlope(i))
            Else
                Writer.WriteLine(landuse(i) & "," & LuArea(i) & "," & KF(i) & "," & LuSlope(i))
            End If
        Next
        Writer.WriteLine(BasinAreaHa & "," & BasinLat.ToString("0.0000") & "," & BasinLong.ToString("0.0000") & "," & AvgAwc & "," & AvgHyg & "," & AvgKf & "," & AvgSlope)
        Writer.WriteLine(RecessCoefList(1) & "," & RecessCoefList(2) & "," & RecessCoefList(3))
        Writer.WriteLine(TotStrmLength & "," & AgLength & "," & RurLength & "," & UrbLength & "," & UnpavedRdLen)
        Writer.WriteLine(SewPublic & "," & SewSeptic & "," & SewOther)
        Writer.WriteLine(PctAg & "," & AgAreaSlpGt3 & "," & AgAreaSlp3to8 & "," & TileShare & "," & SoilP & "," & GwnN)
        For i = 1 To 12
            Writer.WriteLine(TransMonthLines(i))
        Next
        For i = 1 To 12
            Writer.WriteLine(PtSrcNPFLines(i))
        Next
        For Each Line As String In UADataList
            Writer.WriteLine(Line)
        Next
        For Each Line As String In WxDataList
            Writer.WriteLine(Line)
        Next
        Writer.Close()
    End Sub

    ''' <summary>
    ''' Mean of the cells of a clipped grid that hold data; 0 when it cannot be opened or is empty.
    ''' </summary>
    Private Function ClipGridMean(ByVal GrPath As String) As Double
        Dim Gr As New MapWinGIS.Grid
        Dim NoData, V, Sum As Double
        Dim Cnt, Row, Col As Integer
        If Not Gr.Open(GrPath) Then Return 0
        NoData = CDbl(Gr.Header.NodataValue)
        For Row = 0 To Gr.Header.NumberRows - 1
            For Col = 0 To Gr.Header.NumberCols - 1
                V = CDbl(Gr.Value(Col, Row))
                If V <> NoData Then
                    Sum = Sum + V
                    Cnt = Cnt + 1
                End If
            Next
        Next
        Gr.Close()
        If Cnt = 0 Then Return 0
        Return Sum / Cnt
    End Function

End Module
