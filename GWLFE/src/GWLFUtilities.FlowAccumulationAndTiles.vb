' Derives flow grids from a DEM and then reduces land-use, slope, contributing-area and tile-drain
' rasters to per-land-use summary numbers. DeriveD8Grids builds a chain of files in which each
' hydrology step reads the previous step's output. LuAD8Analysis takes an area grid and a slope
' grid like those, together with a land-use grid. It averages them per land-use group through
' GridSmoothing and writes LS values into PublicVariables. TileGridAnalysis returns an
' area-weighted tile-drain share. Every analysis walks the land-use raster and finds the matching
' cell in each other raster through projected coordinates, so the rasters need not share cell size
' or extent.
Option Strict Off
Option Explicit On 
Imports MapWinInterfaces
Imports MapWinGeoProc

Partial Module GWLFUtilities
    ''' <summary>
    ''' Order matters because each call reads a file that the one before it wrote: Fill turns the
    ''' DEM into PtFillPath, DeriveSlope reads PtFillPath to write SD8Path, D8 reads PtFillPath and
    ''' is also given SD8Path, and AreaD8 reads D8Path to write AD8Path. The method returns early
    ''' only when the DEM cannot be opened; results of the later calls are not checked here.
    ''' </summary>
    Private Sub DeriveD8Grids(ByVal DEMPath As String, ByVal PtFillPath As String, ByVal D8Path As String, ByVal AD8Path As String, ByVal SD8Path As String)
        Dim DEMGrid As New MapWinGIS.Grid
        Dim DEMHead As New MapWinGIS.GridHeader
        Dim OpenSuccess As Boolean
        '''Open the DEM grid and close it as soon as a temporary header is created
        With DEMGrid
            ' The DEM is opened only to copy its header and is closed before Fill reads the same
            ' path, so only the copied header outlives this block.
            OpenSuccess = .Open(DEMPath, MapWinGIS.GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)
            If Not OpenSuccess Then
                MsgBox("Clipped DEM grid could not be opened")
                Exit Sub
            End If
            ' The copied header is used just for its GlobalCallback, which is handed to Fill.
            DEMHead.CopyFrom(.Header)
            .Close()
        End With
        '''Fill DEM
        MapWinGeoProc.Hydrology.Fill(DEMPath, PtFillPath, DEMHead.GlobalCallback)

        '''Derive the slope grid
        DeriveSlope(PtFillPath, SD8Path, False)

        ''' Create D8 grid
        MapWinGeoProc.Hydrology.D8(PtFillPath, D8Path, SD8Path, 8, True)

        ''' Create AreaD8 grid
        ' No edge check: the DEM is clipped to the basin, so every flow path reaches its edge.
        MapWinGeoProc.Hydrology.AreaD8(D8Path, "", AD8Path, False, False, 8, True)
    End Sub
    
    ''' <summary>
    ''' Scans every land-use cell and sorts codes 2 to 22 into eleven groups: 2, 3, 4, {5,6},
    ''' {7,8,9}, {10,11}, {12,13,15}, 22, 14, 21 and 16. For each cell it takes 3x3 smoothed slope
    ''' and area values and adds them to that group's sums. The group averages then go through one
    ''' LS formula and are stored in LS2, LS3, LS4, LS5, LS7, LS10, LS12, LS13, LS14, LS15 and LS16,
    ''' in that group order. LS11 is computed from PublicVariables.LuArea11 instead.
    ''' </summary>
    Private Sub LuAD8Analysis(ByVal AD8Path As String, ByVal LuGrPath As String, ByVal SlopeGrPath As String)
        Dim AD8Grid As New MapWinGIS.Grid
        Dim LuGrid As New MapWinGIS.Grid
        Dim SlopeGrid As New MapWinGIS.Grid
        Dim HeadGrid As New MapWinGIS.GridHeader
        Dim HeadLuGrid As New MapWinGIS.GridHeader
        Dim HeadSlopeGrid As New MapWinGIS.GridHeader
        Dim GridUtils As New MapWinGIS.Utils
        Dim OpenSuccess As Boolean
        Dim xCoord As Double
        Dim yCoord As Double
        Dim EAreaM As Double
        Dim LuType As Short
        Dim SlopeDeg As Double
        Dim ZeroAd8NoLu11 As Integer
        Dim ZeroAd8NoLu12 As Integer
        Dim ZeroAd8NoLu13 As Integer
        Dim ZeroAd8NoLu14 As Integer
        Dim ZeroAd8NoLu15 As Integer
        Dim ZeroAd8NoLu21 As Integer
        Dim ZeroAd8NoLu22 As Integer
        Dim ZeroAd8NoLu23 As Integer
        Dim ZeroAd8NoLu24 As Integer
        Dim ZeroAd8NoLu25 As Integer
        Dim ZeroAd8NoLu26 As Integer
        ' XGrNoSlopeLu counts the cells of a group whose smoothed slope is not NoData, and XGrNoLu
        ' counts those whose smoothed area is not NoData. Each counter divides only its own sum,
        ' so a group's slope mean and area mean can rest on different cell counts.
        Dim XGrNoLu11 As Integer
        Dim XGrNoSlopeLu11 As Integer
        Dim XGrNoLu12 As Integer
        Dim XGrNoSlopeLu12 As Integer
        Dim XGrNoLu13 As Integer
        Dim XGrNoSlopeLu13 As Integer
        Dim XGrNoLu14 As Integer
        Dim XGrNoSlopeLu14 As Integer
        Dim XGrNoLu15 As Integer
        Dim XGrNoSlopeLu15 As Integer
        Dim XGrNoLu21 As Integer
        Dim XGrNoSlopeLu21 As Integer
        Dim XGrNoLu22 As Integer
        Dim XGrNoSlopeLu22 As Integer
        Dim XGrNoLu23 As Integer
        Dim XGrNoSlopeLu23 As Integer
        Dim XGrNoLu24 As Integer
        Dim XGrNoSlopeLu24 As Integer
        Dim XGrNoLu25 As Integer
        Dim XGrNoSlopeLu25 As Integer
        Dim XGrNoLu26 As Integer
        Dim XGrNoSlopeLu26 As Integer
        ' Each ESdSum/EAdSum pair holds a running sum during the scan and is then overwritten in
        ' place with its average before the LS step.
        Dim ESdSumLu11 As Double
        Dim EAdSumLu11 As Double
        Dim ESdSumLu12 As Double
        Dim EAdSumLu12 As Double
        Dim ESdSumLu13 As Double
        Dim EAdSumLu13 As Double
        Dim ESdSumLu14 As Double
        Dim EAdSumLu14 As Double
        Dim ESdSumLu15 As Double
        Dim EAdSumLu15 As Double
        Dim ESdSumLu21 As Double
        Dim EAdSumLu21 As Double
        Dim ESdSumLu22 As Double
        Dim EAdSumLu22 As Double
        Dim ESdSumLu23 As Double
        Dim EAdSumLu23 As Double
        Dim ESdSumLu24 As Double
        Dim EAdSumLu24 As Double
        Dim ESdSumLu25 As Double
        Dim EAdSumLu25 As Double
        Dim ESdSumLu26 As Double
        Dim EAdSumLu26 As Double
        Dim SmoothSlope As Double
        ' SlopeSdSum and SlopeSdNo pool valid smoothed slopes from every group; only the LS11
        ' calculation reads them.
        Dim SlopeSdSum As Double
        Dim SlopeSdNo As Integer  'Number of cells with a slope value
        Dim m As Double 'Power to LS function-an exponent
        Dim n As Double 'Power to LS function-an exponent
        Dim NoDatAd8 As Double  'No Data value of D8 area grid
        Dim NoDatSlope As Double  'No Data value of slope grid
        Dim xAd8Row As Integer
        Dim xAd8Col As Integer
        Dim xSlopeRow As Integer
        Dim xSlopeCol As Integer
        Dim Ad8Rows As Integer
        Dim Ad8Cols As Integer
        Dim LuRows As Integer
        Dim LuCols As Integer
        Dim SlopeRows As Integer
        Dim SlopeCols As Integer
        Dim LuGridX As Short
        Dim dCcol As Integer
        Dim dCrow As Integer
        Dim SlopeGridX As Short
        Dim EAreaArea As Double
        With AD8Grid
            ' Grids open in the order area, slope, land use. Each later failure closes the grids
            ' already opened before it exits, and no LS value is changed on any failed open.
            OpenSuccess = .Open(AD8Path, MapWinGIS.GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)
            If Not OpenSuccess Then
                MsgBox("Clipped Area D8 grid could not be opened")
                Exit Sub
            End If
            HeadGrid.CopyFrom(.Header)
            NoDatAd8 = HeadGrid.NodataValue
            Ad8Rows = HeadGrid.NumberRows
            Ad8Cols = HeadGrid.NumberCols
        End With

        'Open the slope grid 
        With SlopeGrid
            OpenSuccess = .Open(SlopeGrPath, MapWinGIS.GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)
            If Not OpenSuccess Then
                MsgBox("Clipped Slope grid could not be opened")
                AD8Grid.Close()
                Exit Sub
            End If
            HeadSlopeGrid.CopyFrom(.Header)
            NoDatSlope = HeadSlopeGrid.NodataValue
            ' dX is stored in a Short, so a fractional cell size is rounded to a whole number. The
            ' value is used only in the under-50 test applied to LS11.
            SlopeGridX = HeadSlopeGrid.dX
            SlopeRows = HeadSlopeGrid.NumberRows
            SlopeCols = HeadSlopeGrid.NumberCols
        End With

        'Open the Landuse grid 
        With LuGrid
            OpenSuccess = .Open(LuGrPath, MapWinGIS.GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)
            If Not OpenSuccess Then
                MsgBox("Clipped Landuse grid could not be opened")
                AD8Grid.Close()
                SlopeGrid.Close()
                Exit Sub
            End If
            HeadLuGrid.CopyFrom(.Header)
            LuGridX = HeadLuGrid.dX
            LuRows = HeadLuGrid.NumberRows
            LuCols = HeadLuGrid.NumberCols
            ' All looping follows the land-use grid's rows and columns. The slope and area grids
            ' are sampled at the projected coordinate of each land-use cell, so every land-use
            ' cell contributes once whatever the other grids' resolution.
            For dCrow = 0 To LuRows - 1
                For dCcol = 0 To LuCols - 1
                    LuType = CShort(LuGrid.Value(dCcol, dCrow))

                    ' The outer range test skips smoothing for codes outside 2 to 22. Codes 17 to
                    ' 20 pass it but match no group below, so they add nothing.
                    If (LuType >= 2 And LuType <= 22) Then
                        LuGrid.CellToProj(dCcol, dCrow, xCoord, yCoord)

                        Call SlopeGrid.ProjToCell(xCoord, yCoord, xSlopeCol, xSlopeRow)
                        ' With NbrHood 1 the window is 3x3. For example, six slopes of 4,4,5,5,6,6
                        ' plus three NoData cells average to 30/6 = 5. The result equals
                        ' NoDatSlope only when all nine cells are NoData, and that case is
                        ' filtered out below.
                        SmoothSlope = GridSmoothing(SlopeGrid, NoDatSlope, xSlopeCol, xSlopeRow, 1)
                        Call AD8Grid.ProjToCell(xCoord, yCoord, xAd8Col, xAd8Row)
                        EAreaM = GridSmoothing(AD8Grid, NoDatAd8, xAd8Col, xAd8Row, 1)
                        ' The group tests are separate Ifs rather than ElseIf, but their codes
                        ' never overlap, so each cell lands in at most one group. Each valid slope
                        ' is added both to its group and to the pooled totals.
                        If LuType = 2 Then
                            If SmoothSlope <> NoDatSlope Then
                                ESdSumLu11 += SmoothSlope
                                XGrNoSlopeLu11 += 1
                                SlopeSdSum += SmoothSlope
                                SlopeSdNo += 1
                            End If
                            If EAreaM <> NoDatAd8 Then
                                EAdSumLu11 += EAreaM
                                XGrNoLu11 += 1
                            End If
                            ZeroAd8NoLu11 = ZeroAd8NoLu11 + 1
                        End If
                        If LuType = 3 Then
                            If SmoothSlope <> NoDatSlope Then
                                ESdSumLu12 += SmoothSlope
                                XGrNoSlopeLu12 += 1
                                SlopeSdSum += SmoothSlope
                                SlopeSdNo += 1
                            End If
                            If EAreaM <> NoDatAd8 Then
                                EAdSumLu12 += EAreaM
                                XGrNoLu12 += 1
                            End If
                            ZeroAd8NoLu12 = ZeroAd8NoLu12 + 1
                        End If
                        If LuType = 4 Then
                            If SmoothSlope <> NoDatSlope Then
                                ESdSumLu13 += SmoothSlope
                                XGrNoSlopeLu13 += 1
                                SlopeSdSum += SmoothSlope
                                SlopeSdNo += 1
                            End If
                            If EAreaM <> NoDatAd8 Then
                                EAdSumLu13 += EAreaM
                                XGrNoLu13 += 1
                            End If
                            ZeroAd8NoLu13 = ZeroAd8NoLu13 + 1
                        End If
                        ' Codes 5 and 6 share one set of sums, and so become a single LS5 value.
                        If LuType = 5 Or LuType = 6 Then
                            If SmoothSlope <> NoDatSlope Then
                                ESdSumLu14 += SmoothSlope
                                XGrNoSlopeLu14 += 1
                                SlopeSdSum += SmoothSlope
                                SlopeSdNo += 1
                            End If
                            If EAreaM <> NoDatAd8 Then
                                EAdSumLu14 += EAreaM
                                XGrNoLu14 += 1
                            End If
                            ZeroAd8NoLu14 = ZeroAd8NoLu14 + 1
                        End If
                        If LuType = 7 Or LuType = 8 Or LuType = 9 Then
                            If SmoothSlope <> NoDatSlope Then
                                ESdSumLu15 += SmoothSlope
                                XGrNoSlopeLu15 += 1
                                SlopeSdSum += SmoothSlope
                                SlopeSdNo += 1
                            End If
                            If EAreaM <> NoDatAd8 Then
                                EAdSumLu15 += EAreaM
                                XGrNoLu15 += 1
                            End If
                            ZeroAd8NoLu15 = ZeroAd8NoLu15 + 1
                        End If
                        If LuType = 10 Or LuType = 11 Then
                            If SmoothSlope <> NoDatSlope Then
                                ESdSumLu21 += SmoothSlope
                                XGrNoSlopeLu21 += 1
                                SlopeSdSum += SmoothSlope
                                SlopeSdNo += 1
                            End If
                            If EAreaM <> NoDatAd8 Then
                                EAdSumLu21 += EAreaM
                                XGrNoLu21 += 1
                            End If
                            ZeroAd8NoLu21 = ZeroAd8NoLu21 + 1
                        End If
                        If LuType = 12 Or LuType = 13 Or LuType = 15 Then
                            If SmoothSlope <> NoDatSlope Then
                                ESdSumLu22 += SmoothSlope
                                XGrNoSlopeLu22 += 1
                                SlopeSdSum += SmoothSlope
                                SlopeSdNo += 1
                            End If
                            If EAreaM <> NoDatAd8 Then
                                EAdSumLu22 += EAreaM
                                XGrNoLu22 += 1
                            End If
                            ZeroAd8NoLu22 = ZeroAd8NoLu22 + 1
                        End If
                        ' Code 22 feeds the Lu23 sums and so ends up in LS13. The branch order
                        ' follows the group counters, not the land-use codes.
                        If LuType = 22 Then
                            If SmoothSlope <> NoDatSlope Then
                                ESdSumLu23 += SmoothSlope
                                XGrNoSlopeLu23 += 1
                                SlopeSdSum += SmoothSlope
                                SlopeSdNo += 1
                            End If
                            If EAreaM <> NoDatAd8 Then
                                EAdSumLu23 += EAreaM
                                XGrNoLu23 += 1
                            End If
                            ZeroAd8NoLu23 = ZeroAd8NoLu23 + 1
                        End If
                        If LuType = 14 Then
                            If SmoothSlope <> NoDatSlope Then
                                ESdSumLu24 += SmoothSlope
                                XGrNoSlopeLu24 += 1
                                SlopeSdSum += SmoothSlope
                                SlopeSdNo += 1
                            End If
                            If EAreaM <> NoDatAd8 Then
                                EAdSumLu24 += EAreaM
                                XGrNoLu24 += 1
                            End If
                            ZeroAd8NoLu24 = ZeroAd8NoLu24 + 1
                        End If
                        If LuType = 21 Then
                            If SmoothSlope <> NoDatSlope Then
                                ESdSumLu25 += SmoothSlope
                                XGrNoSlopeLu25 += 1
                                SlopeSdSum += SmoothSlope
                                SlopeSdNo += 1
                            End If
                            If EAreaM <> NoDatAd8 Then
                                EAdSumLu25 += EAreaM
                                XGrNoLu25 += 1
                            End If
                            ZeroAd8NoLu25 = ZeroAd8NoLu25 + 1
                        End If
                        If LuType = 16 Then
                            If SmoothSlope <> NoDatSlope Then
                                ESdSumLu26 += SmoothSlope
                                XGrNoSlopeLu26 += 1
                                SlopeSdSum += SmoothSlope
                                SlopeSdNo += 1
                            End If
                            If EAreaM <> NoDatAd8 Then
                                EAdSumLu26 += EAreaM
                                XGrNoLu26 += 1
                            End If
                            ZeroAd8NoLu26 = ZeroAd8NoLu26 + 1
                        End If
                    End If
                Next dCcol
            Next dCrow
        End With
        ' After the scan only the accumulated sums and counts are needed, so all three grids are
        ' closed here.
        LuGrid.Close()
        SlopeGrid.Close()
        AD8Grid.Close()
        'LS factor for RUSLE is derived from the average slope and D8 area of each land use
        m = 0.4 'exponent value in eqn S&B let m=0.4
        n = 1.3 'exponent value in eqn S&B let n=1.3
        If XGrNoSlopeLu11 > 0 Then ESdSumLu11 = ESdSumLu11 / XGrNoSlopeLu11
        If XGrNoLu11 > 0 Then EAdSumLu11 = EAdSumLu11 / XGrNoLu11
        ' The same formula repeats for each group: LS = (m+1)*(A/22.13)^m*(Sin(S)/0.0896)^n. For
        ' example, A = 22.13 with Sin(S) = 0.0896 gives 1.4*1*1 = 1.4. A group with no cells keeps
        ' zero sums, so A = 0 and S = 0, which makes LS 0.
        PublicVariables.LS2 = (m + 1) * ((EAdSumLu11 / 22.13) ^ m) * ((Math.Sin(ESdSumLu11)) / 0.0896) ^ n
        If XGrNoSlopeLu12 > 0 Then ESdSumLu12 = ESdSumLu12 / XGrNoSlopeLu12
        If XGrNoLu12 > 0 Then EAdSumLu12 = EAdSumLu12 / XGrNoLu12
        PublicVariables.LS3 = (m + 1) * ((EAdSumLu12 / 22.13) ^ m) * ((Math.Sin(ESdSumLu12)) / 0.0896) ^ n
        If XGrNoSlopeLu13 > 0 Then ESdSumLu13 = ESdSumLu13 / XGrNoSlopeLu13
        If XGrNoLu13 > 0 Then EAdSumLu13 = EAdSumLu13 / XGrNoLu13
        PublicVariables.LS4 = (m + 1) * ((EAdSumLu13 / 22.13) ^ m) * ((Math.Sin(ESdSumLu13)) / 0.0896) ^ n
        If XGrNoSlopeLu14 > 0 Then ESdSumLu14 = ESdSumLu14 / XGrNoSlopeLu14
        If XGrNoLu14 > 0 Then EAdSumLu14 = EAdSumLu14 / XGrNoLu14
        PublicVariables.LS5 = (m + 1) * ((EAdSumLu14 / 22.13) ^ m) * ((Math.Sin(ESdSumLu14)) / 0.0896) ^ n
        If XGrNoSlopeLu15 > 0 Then ESdSumLu15 = ESdSumLu15 / XGrNoSlopeLu15
        If XGrNoLu15 > 0 Then EAdSumLu15 = EAdSumLu15 / XGrNoLu15
        PublicVariables.LS7 = (m + 1) * ((EAdSumLu15 / 22.13) ^ m) * ((Math.Sin(ESdSumLu15)) / 0.0896) ^ n
        If XGrNoSlopeLu21 > 0 Then ESdSumLu21 = ESdSumLu21 / XGrNoSlopeLu21
        If XGrNoLu21 > 0 Then EAdSumLu21 = EAdSumLu21 / XGrNoLu21
        PublicVariables.LS10 = (m + 1) * ((EAdSumLu21 / 22.13) ^ m) * ((Math.Sin(ESdSumLu21)) / 0.0896) ^ n

        ' LS11 uses no per-cell area and is set only when LuArea11 is positive; otherwise LS11 and
        ' Lu11 stay as they were. The area term is 0.5*LuArea11*10000/250, so LuArea11 = 5 gives
        ' 100. The slope term uses the pooled mean of all groups.
        If PublicVariables.LuArea11 > 0 Then
            PublicVariables.Lu11 = 1
            EAreaArea = 0.5 * PublicVariables.LuArea11 * 10000 / 250
            SlopeDeg = SlopeSdSum / SlopeSdNo
            PublicVariables.LS11 = (m + 1) * ((EAreaArea / 22.13) ^ m) * ((Math.Sin(SlopeDeg)) / 0.0896) ^ n
            ' For a rounded slope cell size under 50, LS11 is rescaled linearly; for example, LS11
            ' = 2 becomes 0.0793*2 + 0.1913 = 0.3499.
            If SlopeGridX < 50 Then PublicVariables.LS11 = (0.0793 * PublicVariables.LS11) + 0.1913
        End If

        ' The last four groups come after LS11 but follow the same average-then-formula pattern as
        ' the first six.
        If XGrNoSlopeLu22 > 0 Then ESdSumLu22 = ESdSumLu22 / XGrNoSlopeLu22
        If XGrNoLu22 > 0 Then EAdSumLu22 = EAdSumLu22 / XGrNoLu22
        PublicVariables.LS12 = (m + 1) * ((EAdSumLu22 / 22.13) ^ m) * ((Math.Sin(ESdSumLu22)) / 0.0896) ^ n
        If XGrNoSlopeLu23 > 0 Then ESdSumLu23 = ESdSumLu23 / XGrNoSlopeLu23
        If XGrNoLu23 > 0 Then EAdSumLu23 = EAdSumLu23 / XGrNoLu23
        PublicVariables.LS13 = (m + 1) * ((EAdSumLu23 / 22.13) ^ m) * ((Math.Sin(ESdSumLu23)) / 0.0896) ^ n
        If XGrNoSlopeLu24 > 0 Then ESdSumLu24 = ESdSumLu24 / XGrNoSlopeLu24
        If XGrNoLu24 > 0 Then EAdSumLu24 = EAdSumLu24 / XGrNoLu24
        PublicVariables.LS14 = (m + 1) * ((EAdSumLu24 / 22.13) ^ m) * ((Math.Sin(ESdSumLu24)) / 0.0896) ^ n
        If XGrNoSlopeLu25 > 0 Then ESdSumLu25 = ESdSumLu25 / XGrNoSlopeLu25
        If XGrNoLu25 > 0 Then EAdSumLu25 = EAdSumLu25 / XGrNoLu25
        PublicVariables.LS15 = (m + 1) * ((EAdSumLu25 / 22.13) ^ m) * ((Math.Sin(ESdSumLu25)) / 0.0896) ^ n
        If XGrNoSlopeLu26 > 0 Then ESdSumLu26 = ESdSumLu26 / XGrNoSlopeLu26
        If XGrNoLu26 > 0 Then EAdSumLu26 = EAdSumLu26 / XGrNoLu26
        PublicVariables.LS16 = (m + 1) * ((EAdSumLu26 / 22.13) ^ m) * ((Math.Sin(ESdSumLu26)) / 0.0896) ^ n
    End Sub
    ''' <summary>
    ''' Returns the mean of the (2*NbrHood+1)^2 window centred on column c, row r. NoData cells add
    ''' nothing to the sum and are left out of the divisor: 6 cells
    ''' of 10 and 3 NoData give 60/6 = 10. An all-NoData window returns NoDat.
    ''' </summary>
    Public Function GridSmoothing(ByVal TestGrid As MapWinGIS.Grid, _
                                  ByVal NoDat As Double, _
                                  ByVal c As Integer, _
                                  ByVal r As Integer, _
                                  ByVal NbrHood As Integer) As Double
        Dim i As Int32
        Dim Sum As Double
        Dim AvgValue As Double
        Dim K As Int32
        Dim j As Int32
        Dim ValidCount As Int32
        ' The array's upper bound is (2N+1)^2 and filling starts at index 1, so for N = 1 indices
        ' 1 to 9 are used and index 0 stays empty.
        Dim ValArray(((2 * NbrHood + 1) ^ 2)) As Double
        Dim TmpGrid As New MapWinGIS.Grid

        K = 1
        ' j moves across rows and i across columns. Value is called column first, matching how the
        ' callers pass c and r.
        For j = -1 * NbrHood To NbrHood
            For i = -1 * NbrHood To NbrHood
                ValArray(K) = TestGrid.Value(c + i, r + j)
                ' NoData is matched by exact equality with NoDat, so only cells holding exactly
                ' that value are left out of the sum and the count.
                If ValArray(K) <> NoDat Then
                    Sum = Sum + ValArray(K)
                    ValidCount = ValidCount + 1
                End If
                K = K + 1
            Next
        Next

        'Calculate the neighborhood average value

        If ValidCount > 0 Then
            AvgValue = Sum / ValidCount
        Else
            ' Returning NoDat itself lets callers drop an empty window with the same NoData
            ' comparison they use for raw cells.
            AvgValue = NoDat
        End If
        GridSmoothing = AvgValue
    End Function

    ''' <summary>
    ''' Returns the tile-drained share of land-use codes 4, 5 and 6. The numerator sums land-use cell
    ''' area times tile value/10 over those cells, and the denominator sums their land-use cell
    ''' area. Returns 0 if a grid fails to open or no such cell exists.
    ''' </summary>
    Public Function TileGridAnalysis(ByVal LuGrPath As String, ByVal TileGrPath As String) As Double
        Dim LuGrid As New MapWinGIS.Grid
        Dim TileDrainGrid As New MapWinGIS.Grid
        Dim OpenSuccess As Boolean
        Dim Col As Integer
        Dim Row As Integer
        Dim LuGridX As Short
        Dim LuRows As Integer
        Dim LuCols As Integer
        Dim xCoord As Double
        Dim yCoord As Double
        Dim xTileCol As Integer
        Dim xTileRow As Integer
        Dim LuType As Short
        Dim TileType As Short
        Dim NoDatTile As Double
        Dim LuTileArea As Double
        Dim TileExtentA As Double
        Dim TileExtentM As Double
        Dim HeadLuGrid As New MapWinGIS.GridHeader
        Dim HeadTileGrid As New MapWinGIS.GridHeader
        Dim GridUtils As New MapWinGIS.Utils
        Dim TileRows As Integer
        Dim TileCols As Integer

        ' The tile grid opens first. If it fails, Exit Function leaves the Double return at its
        ' default of 0.
        With TileDrainGrid
            OpenSuccess = .Open(TileGrPath, MapWinGIS.GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)
            If Not OpenSuccess Then
                MsgBox("Clipped Tile grid could not be opened")
                Exit Function
            End If
            HeadTileGrid.CopyFrom(.Header)
            NoDatTile = HeadTileGrid.NodataValue
            TileRows = HeadTileGrid.NumberRows
            TileCols = HeadTileGrid.NumberCols
        End With

        'Open the Landuse grid 
        With LuGrid
            OpenSuccess = .Open(LuGrPath, MapWinGIS.GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)
            If Not OpenSuccess Then
                MsgBox("Clipped Landuse grid could not be opened")
                TileDrainGrid.Close()
                Exit Function
            End If
            HeadLuGrid.CopyFrom(.Header)
            LuGridX = HeadLuGrid.dX
            LuRows = HeadLuGrid.NumberRows
            LuCols = HeadLuGrid.NumberCols

            For Row = 0 To LuRows - 1
                For Col = 0 To LuCols - 1
                    ' Under Option Strict Off the cell value converts to Short implicitly. Only
                    ' codes 4, 5 and 6 are used below, but every cell is still projected and
                    ' looked up in the tile grid.
                    LuType = LuGrid.Value(Col, Row)

                    LuGrid.CellToProj(Col, Row, xCoord, yCoord)
                    ' The tile cell is found from the projected coordinate of the land-use cell,
                    ' so each land-use cell contributes once with weight LuGridX^2, however coarse
                    ' or fine the tile grid is.
                    TileDrainGrid.ProjToCell(xCoord, yCoord, xTileCol, xTileRow)


                    TileType = CShort(TileDrainGrid.Value(xTileCol, xTileRow))


                    If LuType = 4 Or LuType = 5 Or LuType = 6 Then

                        ' A NoData or negative tile value adds nothing to the numerator, yet the
                        ' cell still counts in the denominator below. For example, two 30x30 cells
                        ' with tile values 5 and NoData give 900*0.5 = 450 over 1800, which is
                        ' 0.25.
                        If TileType <> NoDatTile And TileType >= 0 Then
                            LuTileArea = LuTileArea + (LuGridX ^ 2) * (TileType / 10)
                        End If
                        TileExtentM = TileExtentM + (LuGridX ^ 2)
                    End If

                Next Col
            Next Row
        End With
        LuGrid.Close()
        TileDrainGrid.Close()

        ' If no cell of codes 4 to 6 exists, the denominator stays 0 and the function returns 0
        ' instead of dividing.
        If TileExtentM > 0 Then
            TileExtentA = LuTileArea / TileExtentM
        Else
            TileExtentA = 0
        End If
        Return TileExtentA
    End Function

End Module
