Imports atcData
Imports System.Math
Imports MapWinGeoProc


Partial Module GWLFUtilities
 
    ''' <summary>
    ''' Reads seven clipped grids in a fixed nested order. If a grid fails to open, a message is
    ''' shown and every later step is skipped, although AvgSlope is already set if the DEM or any
    ''' later grid fails. All per-class sums such as LuSlp4, Awc4, Hyg4 and Kf4 are module values
    ''' that are added to here, as are AgLength, RurLength, UrbLength and UrbArea. They must be zero
    ''' before each call, or results from an earlier basin carry over: ReInitVariables clears them.
    ''' </summary>
    Private Sub LuGridAnalysis(ByVal LuGrPath As String, ByVal SlopeGrPath As String, ByVal StrmGrPath As String, _
                                 ByVal AwcGrPath As String, ByVal KfGrPath As String, ByVal HygGrPath As String, ByVal DEMGrPath As String)
        ' Each Grid object lives for the whole call and is opened through a layer variable that
        ' points at it. The Close calls after the nested branches are reached on every path, so
        ' each of these seven objects gets Close whether or not its own Open ran.
        Dim LuGrid As New MapWinGIS.Grid, SlopeGrid As New MapWinGIS.Grid, AwcGrid As New MapWinGIS.Grid, StrmGrid As New MapWinGIS.Grid, DEMGrid As New MapWinGIS.Grid
        ' GridOpen holds only the latest Open result and is tested right after each Open. A
        ' failure stops the chain at that grid, and no later grid is opened.
        Dim HygGrid As New MapWinGIS.Grid, KfGrid As New MapWinGIS.Grid, GridOpen As Boolean
        ' Each grid needs its own column and row pair because ProjToCell writes one pair per grid
        ' in the cell loop. The slope pair also serves as the loop counters of the first pass.
        Dim SlopeXcol As Integer, SlopeYrow As Integer, LuXcol As Integer, LuYrow As Integer, AwcXcol As Integer, AwcYrow As Integer
        Dim StrmXcol As Integer, StrmYrow As Integer, KfXcol As Integer, KfYrow As Integer, HygXcol As Integer, HygYrow As Integer
        ' From the Awc, Kf, Hyg and stream headers, only the nodata value is read, plus the cell
        ' width for the stream grid. Row and column counts come only from the slope and land-use
        ' headers.
        Dim LuHead As New MapWinGIS.GridHeader, SlopeHead As New MapWinGIS.GridHeader, AwcHead As New MapWinGIS.GridHeader, StrmHead As New MapWinGIS.GridHeader
        ' LuValue is a Short, so the class tests compare whole codes. The five other samples stay
        ' Double and are compared exactly with their headers' nodata values.
        Dim LuValue As Short, SlopeValue As Double, AwcValue As Double, StrmValue As Double, Kfvalue As Double, HygValue As Double, HygHead As New MapWinGIS.GridHeader
        Dim KfHead As New MapWinGIS.GridHeader, NumRows As Integer, NumCols As Integer, UGrid As New MapWinGIS.Utils
        ' Lu1Ct is a plain counter kept outside the LuCt array because code 1 has no slot in the
        ' LuArea, CN, KF or LuSlope arrays. Its only outputs are LuArea1 and the Lu1 flag.
        ' CellSize, SlopeCellSize and StrmCellSize are Short, so each width they hold must fit the
        ' Short range.
        Dim CellSize As Short, SlopeCellSize As Short, StrmCellSize As Short, Lu1Ct As Integer, GridShapefile As New MapWinGIS.Shapefile
        ' LuSum and AgLdAr are locals, so they start at zero on each call. They serve only the
        ' first pass, as the sum and count of valid slope cells over the whole slope grid.
        ' LuCropRange collects the out-of-range warning during the cell loop.
        Dim LuSum As Double, AgLdAr As Integer, LuCropRange As Boolean
        ' These hold each grid's header nodata value. Every test against them is an exact equality
        ' with the sampled Double, so only a cell equal to this value counts as missing.
        Dim AwcNd As Double, HygNd As Double, KfNd As Double, SlopeNd As Double, StrmNd As Double
        ' These arrays have no bounds until the ReDim, which runs only after the slope, DEM,
        ' stream, Awc, Kf and Hyg grids have all opened. No other path may index them.
        Dim KfCt(), AwcCt(), HygCt(), StrmLenSum() As Integer
        Dim LuCt(), StrmLenCt() As Integer, v As Integer
        ' ProjX and ProjY carry each land-use cell's projected coordinates from CellToProj into
        ' the ProjToCell calls of the other five grids. SlopeValue2 and AwcValue2 are Integer cell
        ' counters that start at 0 on each call.
        Dim ProjX As Double, ProjY As Double, SlopeValue2 As Integer, AwcValue2 As Integer, DEMhead As New MapWinGIS.GridHeader, DemVal2 As Double
        ' SlopeLyr and SlopeGrid are the same object, so opening through SlopeLyr fills SlopeGrid
        ' and its Header.
        Dim SlopeLyr As MapWinGIS.Grid = SlopeGrid
        ' Each of these is set to its matching Grid just before that grid's Open, the same way as
        ' SlopeLyr. Opening through the layer therefore fills the Grid that is later sampled and
        ' closed.
        Dim DEMLyr As MapWinGIS.Grid, StrmLyr As MapWinGIS.Grid, AwcLyr As MapWinGIS.Grid, KfLyr As MapWinGIS.Grid, HygLyr As MapWinGIS.Grid, LuLyr As MapWinGIS.Grid


        'Open Clipped grids and get properties through use of lu header.  
        GridOpen = SlopeLyr.Open(SlopeGrPath, MapWinGIS.GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)   'Open the clipped Slope grid
        ' When the slope grid fails to open, only the message and the closing calls run. AvgSlope,
        ' every class result and every module total stay as they were on entry.
        If GridOpen = False Then
            ' The message is the only report of a failure, because the method is a Sub and returns
            ' nothing to its caller.
            MsgBox("Clipped Slope grid could not be opened")
        Else
            SlopeHead.CopyFrom(SlopeGrid.Header)                       'Read the Slope grid header file
            ' The slope nodata value is used in both passes: here for AvgSlope, and later for each
            ' class's slope sum.
            SlopeNd = SlopeHead.NodataValue
            ' SlopeCellSize is read here but used only much later, as the last argument of class
            ' 11's CalcLSCP call.
            SlopeCellSize = SlopeHead.dX                                'Gets the cellsize value from the header
            ' These dimensions bound the first pass only. For example, 100 rows and 200 columns
            ' give 20,000 slope cells read, whatever the land-use grid's size.
            NumRows = SlopeHead.NumberRows     'Get number of rows from the header
            NumCols = SlopeHead.NumberCols

            ' Only a sum and a count are kept in this pass, so the order in which cells are read
            ' does not change the result.
            For SlopeYrow = 0 To NumRows - 1
                For SlopeXcol = 0 To NumCols - 1
                    ' The column index goes first in the Value call. The cell loop keeps the same
                    ' column-then-row order for every sampled grid.
                    SlopeValue = CDbl(SlopeGrid.Value(SlopeXcol, SlopeYrow))

                    ' Nodata is skipped by the header value, and any magnitude of 500 or more is
                    ' skipped as well. A nodata marker such as -9999 is therefore excluded even if
                    ' the header reports a different value.
                    If SlopeValue <> SlopeNd And SlopeValue < 500 And SlopeValue > -500 Then
                        ' LuSum is a Double, so fractional slopes add without rounding. AgLdAr
                        ' counts exactly the cells added here and becomes the divisor of AvgSlope.
                        LuSum = LuSum + SlopeValue
                        AgLdAr = AgLdAr + 1
                    End If
                Next
            Next

            ' This is the mean over every valid cell of the slope grid, across all land uses.
            ' Example: valid cells of 2, 4 and 6 give 4.0. The "0.0##" pattern keeps one to three
            ' decimals, such as "4.0" or "3.125".
            AvgSlope = Format(LuSum / AgLdAr, "0.0##")                    'Calculate the Average field Slope by dividing by the number of cells
            ' This only clears the local reference. SlopeGrid still points at the same opened
            ' grid, and the land-use loop reads it again through SlopeGrid.Value. The same holds
            ' for the DEM, stream, Awc, Kf, Hyg and land-use layers set to Nothing below.
            SlopeLyr = Nothing              'Close down the Layer
            ' Only the DEM header is used. Its cell width becomes DemVal2, and no DEM cell value
            ' is read anywhere in this method.
            DEMLyr = DEMGrid
            GridOpen = DEMLyr.Open(DEMGrPath, MapWinGIS.GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)   'Open the clipped DEM grid
            ' A failure here, or at any later grid, comes after AvgSlope has been written. That
            ' module value therefore changes even though no class is processed.
            If GridOpen = False Then
                MsgBox("Clipped DEM grid could not be opened")
            Else
                ' DEMhead is used only for its dX. The DEM's nodata value and dimensions are never
                ' read.
                DEMhead.CopyFrom(DEMGrid.Header)                       'Read the DEM grid header file
                ' DemVal2 holds the DEM's cell width, not an elevation. It is passed as the last
                ' argument of CalcLSCP for classes 1 to 9 and 11 to 16.
                DemVal2 = DEMhead.dX
                DEMLyr = Nothing                'Close down the Layer
                StrmLyr = StrmGrid
                GridOpen = StrmLyr.Open(StrmGrPath, MapWinGIS.GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)   'Open the clipped Stream grid
                If GridOpen = False Then
                    MsgBox("Clipped Stream grid could not be opened")
                Else
                    StrmHead.CopyFrom(StrmGrid.Header)                                   'Read the Stream grid header file
                    ' A cell counts as stream whenever its value differs from this nodata value.
                    ' Any data value, zero included, marks a stream cell unless zero is itself the
                    ' nodata value.
                    StrmNd = StrmHead.NodataValue
                    ' Stream lengths are counts of stream cells × this width. Only dX is read, so
                    ' the stream grid's cells are treated as square.
                    StrmCellSize = StrmHead.dX
                    StrmLyr = Nothing                           'Close down the Layer
                    ' The Awc, Kf and Hyg grids contribute only their cell values and nodata
                    ' values. Their cell sizes never enter an area or a length.
                    AwcLyr = AwcGrid
                    GridOpen = AwcLyr.Open(AwcGrPath, MapWinGIS.GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)   'Open the clipped Awc grid
                    If GridOpen = False Then
                        MsgBox("Clipped Awc grid could not be opened")
                    Else
                        AwcHead.CopyFrom(AwcGrid.Header)                                          'Read the Awc grid header file
                        ' An Awc cell is skipped only when it equals this value. Unlike slope, no
                        ' range test is applied, so any other magnitude is averaged in.
                        AwcNd = AwcHead.NodataValue
                        AwcLyr = Nothing                                                          'Close down the Layer
                        KfLyr = KfGrid
                        ' Kf opens only after Awc has opened, so a Kf failure leaves the Kf, Hyg
                        ' and land-use grids unread and every class total unchanged.
                        GridOpen = KfLyr.Open(KfGrPath, MapWinGIS.GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)
                        If GridOpen = False Then
                            MsgBox("Clipped Kf grid could not be opened")
                        Else
                            KfHead.CopyFrom(KfGrid.Header)                   'Read the Kf grid header file
                            ' Kf cells, like Awc cells, are filtered only by this exact nodata
                            ' value.
                            KfNd = KfHead.NodataValue
                            KfLyr = Nothing                 'Close down the Layer
                            HygLyr = HygGrid
                            GridOpen = HygLyr.Open(HygGrPath, MapWinGIS.GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)
                            If GridOpen = False Then
                                MsgBox("Clipped Hyg grid could not be opened")
                            Else
                                HygHead.CopyFrom(HygGrid.Header)               'Read the Hyg grid header file
                                ' Hyg cells are filtered the same way. Their numeric values are
                                ' averaged per class and later rounded to a whole group before
                                ' CalcCN.
                                HygNd = HygHead.NodataValue
                                ' From here on, all five sampled grids are open, and only the
                                ' land-use grid remains to be opened.
                                HygLyr = Nothing                'Close down the Layer

                                ' Index 0 of each array is never used. Slot mapping from land-use
                                ' code: 1←4, 2←5 and 6, 3←7/8/9, 4←10 and 11, 5←12/13/15, 6←16,
                                ' 7←21, 8←22, 9←14, 10←the LuArea11 rule, 11←2, 12←20, 13←3,
                                ' 14←17, 15←18, 16←19. Code 1 is counted separately in Lu1Ct, and
                                ' any other code falls in no slot.
                                ReDim LuCt(16), AwcCt(16), HygCt(16), KfCt(16), StrmLenCt(16), StrmLenSum(16)
                                ' ReDim without Preserve already gives zero-filled Integer arrays.
                                ' This loop sets slots 1 to 16 to 0 again and leaves index 0
                                ' alone.
                                For v = 1 To 16                               'Initialize the count arrays
                                    LuCt(v) = 0
                                    AwcCt(v) = 0
                                    HygCt(v) = 0
                                    KfCt(v) = 0
                                    StrmLenCt(v) = 0
                                    StrmLenSum(v) = 0
                                Next

                                ' The flag is set inside the cell loop and checked once after all
                                ' results are stored.
                                LuCropRange = False
                                ' The land-use grid is opened last, after the five grids it
                                ' samples, so the cell loop can read all of them. A failure here
                                ' skips every class result but leaves AvgSlope set.
                                LuLyr = LuGrid
                                GridOpen = LuLyr.Open(LuGrPath, MapWinGIS.GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)       'Open the clipped land use grid
                                If GridOpen = False Then
                                    MsgBox("Clipped Landuse grid could not be opened")
                                Else
                                    ' CellSize comes from this header, so every area in this
                                    ' method is measured in land-use cells, whatever the
                                    ' resolution of the other grids.
                                    LuHead.CopyFrom(LuGrid.Header)                   'Read the landuse grid header
                                    ' CellSize, SlopeCellSize and StrmCellSize are Short, so a
                                    ' fractional dX is rounded when assigned, using banker's
                                    ' rounding. For example, 30.5 becomes 30 before any area or
                                    ' length is computed.
                                    CellSize = LuHead.dX
                                    ' NumRows and NumCols are overwritten here. The first pass
                                    ' used the slope grid's dimensions, and from this point on
                                    ' they describe the land-use grid.
                                    NumRows = LuHead.NumberRows     'Get number of rows from the header
                                    NumCols = LuHead.NumberCols
                                    ' The other grids are sampled at each land-use cell's
                                    ' projected location, so they do not need to share the
                                    ' land-use grid's cell size or origin.
                                    For LuYrow = 0 To NumRows - 1
                                        ' Each land-use cell is visited once and takes one sample
                                        ' from each other grid. The class counts are therefore
                                        ' land-use cell counts. For example, a 30-wide land-use
                                        ' cell over a 10-wide slope grid reads just the one slope
                                        ' cell under its projected position.
                                        For LuXcol = 0 To NumCols - 1
                                            ' CShort rounds a fractional value to a whole number,
                                            ' with halves going to even, and raises an overflow
                                            ' for a value outside -32,768 to 32,767. Every cell
                                            ' then reaches the class tests, including a nodata
                                            ' cell, which adds to a class only if its value equals
                                            ' that class's code.
                                            LuValue = CShort(LuGrid.Value(LuXcol, LuYrow))

                                            ' Any code above 22 other than 255 sets the warning
                                            ' flag. Such cells fall in no class, so they add to no
                                            ' class total.
                                            If LuValue > 22 Then
                                                ' 255 is the only code above 22 that does not set
                                                ' the flag.
                                                If LuValue <> 255 Then
                                                    LuCropRange = True
                                                End If
                                            End If

                                            ' All five lookups below use this one point, so each
                                            ' sample comes from the cell of that grid that
                                            ' contains the land-use cell's projected position.
                                            LuGrid.CellToProj(LuXcol, LuYrow, ProjX, ProjY)              'map slope to LU grid cell
                                            ' The first out value from ProjToCell is always passed
                                            ' back as the first index of Value, and the same holds
                                            ' for every grid below, so the lookup stays paired
                                            ' despite the Yrow/Xcol names. Swapping the order in
                                            ' only one of the two calls would transpose the
                                            ' sample. This also overwrites SlopeXcol and SlopeYrow
                                            ' from the first pass, which are no longer needed.
                                            SlopeGrid.ProjToCell(ProjX, ProjY, SlopeYrow, SlopeXcol)
                                            SlopeValue = CDbl(SlopeGrid.Value(SlopeYrow, SlopeXcol))

                                            ' The stream sample is only tested against its nodata
                                            ' value. Its magnitude never enters any total.
                                            StrmGrid.ProjToCell(ProjX, ProjY, StrmYrow, StrmXcol)            'map stream to LU grid cell
                                            StrmValue = CDbl(StrmGrid.Value(StrmYrow, StrmXcol))

                                            AwcGrid.ProjToCell(ProjX, ProjY, AwcYrow, AwcXcol)               'map awc to LU grid cell
                                            AwcValue = CDbl(AwcGrid.Value(AwcYrow, AwcXcol))

                                            KfGrid.ProjToCell(ProjX, ProjY, KfYrow, KfXcol)                 'map kf to LU grid cell
                                            Kfvalue = CDbl(KfGrid.Value(KfYrow, KfXcol))

                                            ' HygValue is added as a number, so the later rounded
                                            ' mean treats the soil group codes as an ordered
                                            ' numeric scale.
                                            HygGrid.ProjToCell(ProjX, ProjY, HygYrow, HygXcol)             'map Hydrologic soil group to LU grid cell
                                            HygValue = CDbl(HygGrid.Value(HygYrow, HygXcol))

                                            ' Code 1 is only counted. It takes no slope, soil or
                                            ' stream values.
                                            If LuValue = 1 Then
                                                ' Lu1Ct rises for every code-1 cell even where the
                                                ' other grids hold nodata, since none of them is
                                                ' checked for this code.
                                                Lu1Ct = Lu1Ct + 1
                                            End If

                                            ' The same pattern repeats for every class. A slope
                                            ' value counts only if it is not nodata and lies
                                            ' strictly between -500 and 500. Awc, Hyg and Kf each
                                            ' skip only their own nodata value. StrmLenCt counts
                                            ' class cells where the stream grid has data, which
                                            ' later gives the stream length. StrmLenSum counts
                                            ' every cell of the class whatever the other grids
                                            ' hold, which later gives the class area.
                                            If LuValue = 4 Then
                                                ' The class tests are separate If blocks over
                                                ' distinct codes, so a cell adds to exactly one
                                                ' slot, or to none for an untested code. Slot 10's
                                                ' counters also rise for every cell when LuArea11 is
                                                ' at least 1.
                                                If SlopeValue <> SlopeNd And SlopeValue < 500 And SlopeValue > -500 Then
                                                    LuSlp4 = LuSlp4 + SlopeValue
                                                    LuCt(1) = LuCt(1) + 1
                                                    ' Only codes 4, 5 and 6 feed these two counters, and
                                                    ' both count slope values despite the names. A slope
                                                    ' of exactly 3 is in neither. A slope of exactly 8
                                                    ' is counted in SlopeValue2 but not in AwcValue2.
                                                    If SlopeValue > 3 Then
                                                        SlopeValue2 = SlopeValue2 + 1
                                                    End If
                                                    If SlopeValue > 3 And SlopeValue < 8 Then
                                                        AwcValue2 = AwcValue2 + 1
                                                    End If

                                                End If
                                                ' Awc, Hyg and Kf are tested even when the slope
                                                ' value was rejected. For one class, AwcCt, HygCt
                                                ' and KfCt can each differ from LuCt, and each mean
                                                ' divides by its own count.
                                                If AwcValue <> AwcNd Then
                                                    Awc4 = Awc4 + AwcValue
                                                    AwcCt(1) = AwcCt(1) + 1
                                                End If
                                                If HygValue <> HygNd Then
                                                    Hyg4 = Hyg4 + HygValue
                                                    HygCt(1) = HygCt(1) + 1
                                                End If
                                                If Kfvalue <> KfNd Then
                                                    Kf4 = Kf4 + Kfvalue
                                                    KfCt(1) = KfCt(1) + 1
                                                End If
                                                If StrmValue <> StrmNd Then
                                                    StrmLenCt(1) = StrmLenCt(1) + 1
                                                End If
                                                StrmLenSum(1) = StrmLenSum(1) + 1
                                            End If
                                            ' Codes 5 and 6 are pooled into one slot, so they
                                            ' share a single mean of each value and a single area.
                                            If LuValue = 5 Or LuValue = 6 Then
                                                If SlopeValue <> SlopeNd And SlopeValue < 500 And SlopeValue > -500 Then
                                                    LuSlp5 = LuSlp5 + SlopeValue
                                                    LuCt(2) = LuCt(2) + 1
                                                    If SlopeValue > 3 Then
                                                        SlopeValue2 = SlopeValue2 + 1
                                                    End If
                                                    If SlopeValue > 3 And SlopeValue < 8 Then
                                                        AwcValue2 = AwcValue2 + 1
                                                    End If

                                                End If
                                                If AwcValue <> AwcNd Then
                                                    Awc5 = Awc5 + AwcValue
                                                    AwcCt(2) = AwcCt(2) + 1
                                                End If
                                                If HygValue <> HygNd Then
                                                    Hyg5 = Hyg5 + HygValue
                                                    HygCt(2) = HygCt(2) + 1
                                                End If
                                                If Kfvalue <> KfNd Then
                                                    Kf5 = Kf5 + Kfvalue
                                                    KfCt(2) = KfCt(2) + 1
                                                End If
                                                If StrmValue <> StrmNd Then
                                                    StrmLenCt(2) = StrmLenCt(2) + 1
                                                End If
                                                StrmLenSum(2) = StrmLenSum(2) + 1
                                            End If
                                            ' Codes 7, 8 and 9 share slot 3. Unlike codes 4 to 6,
                                            ' they do not add to SlopeValue2 or AwcValue2, so they
                                            ' never count toward the agricultural slope areas.
                                            If LuValue = 7 Or LuValue = 8 Or LuValue = 9 Then
                                                If SlopeValue <> SlopeNd And SlopeValue < 500 And SlopeValue > -500 Then
                                                    LuSlp7 = LuSlp7 + SlopeValue
                                                    LuCt(3) = LuCt(3) + 1
                                                End If
                                                If AwcValue <> AwcNd Then
                                                    Awc7 = Awc7 + AwcValue
                                                    AwcCt(3) = AwcCt(3) + 1
                                                End If
                                                If HygValue <> HygNd Then
                                                    Hyg7 = Hyg7 + HygValue
                                                    HygCt(3) = HygCt(3) + 1
                                                End If
                                                If Kfvalue <> KfNd Then
                                                    Kf7 = Kf7 + Kfvalue
                                                    KfCt(3) = KfCt(3) + 1
                                                End If
                                                If StrmValue <> StrmNd Then
                                                    StrmLenCt(3) = StrmLenCt(3) + 1
                                                End If
                                                StrmLenSum(3) = StrmLenSum(3) + 1
                                            End If
                                            ' Codes 10 and 11 share slot 4. Land-use code 11 here
                                            ' is unrelated to slot 10, which depends only on
                                            ' LuArea11.
                                            If LuValue = 10 Or LuValue = 11 Then
                                                If SlopeValue <> SlopeNd And SlopeValue < 500 And SlopeValue > -500 Then
                                                    LuSlp10 = LuSlp10 + SlopeValue
                                                    LuCt(4) = LuCt(4) + 1
                                                End If
                                                If AwcValue <> AwcNd Then
                                                    Awc10 = Awc10 + AwcValue
                                                    AwcCt(4) = AwcCt(4) + 1
                                                End If
                                                If HygValue <> HygNd Then
                                                    Hyg10 = Hyg10 + HygValue
                                                    HygCt(4) = HygCt(4) + 1
                                                End If
                                                If Kfvalue <> KfNd Then
                                                    Kf10 = Kf10 + Kfvalue
                                                    KfCt(4) = KfCt(4) + 1
                                                End If
                                                If StrmValue <> StrmNd Then
                                                    StrmLenCt(4) = StrmLenCt(4) + 1
                                                End If
                                                StrmLenSum(4) = StrmLenSum(4) + 1
                                            End If
                                            ' Codes 12, 13 and 15 share slot 5, while code 14,
                                            ' which lies between them, goes alone to slot 9.
                                            If LuValue = 12 Or LuValue = 13 Or LuValue = 15 Then
                                                If SlopeValue <> SlopeNd And SlopeValue < 500 And SlopeValue > -500 Then
                                                    LuSlp12 = LuSlp12 + SlopeValue
                                                    LuCt(5) = LuCt(5) + 1
                                                End If
                                                If AwcValue <> AwcNd Then
                                                    Awc12 = Awc12 + AwcValue
                                                    AwcCt(5) = AwcCt(5) + 1
                                                End If
                                                If HygValue <> HygNd Then
                                                    Hyg12 = Hyg12 + HygValue
                                                    HygCt(5) = HygCt(5) + 1
                                                End If
                                                If Kfvalue <> KfNd Then
                                                    Kf12 = Kf12 + Kfvalue
                                                    KfCt(5) = KfCt(5) + 1
                                                End If
                                                If StrmValue <> StrmNd Then
                                                    StrmLenCt(5) = StrmLenCt(5) + 1
                                                End If
                                                StrmLenSum(5) = StrmLenSum(5) + 1
                                            End If
                                            ' Code 16 fills slot 6, which is one of the three
                                            ' slots summed as agricultural in PctAg.
                                            If LuValue = 16 Then
                                                If SlopeValue <> SlopeNd And SlopeValue < 500 And SlopeValue > -500 Then
                                                    LuSlp16 = LuSlp16 + SlopeValue
                                                    LuCt(6) = LuCt(6) + 1
                                                End If
                                                If AwcValue <> AwcNd Then
                                                    Awc16 = Awc16 + AwcValue
                                                    AwcCt(6) = AwcCt(6) + 1
                                                End If
                                                If HygValue <> HygNd Then
                                                    Hyg16 = Hyg16 + HygValue
                                                    HygCt(6) = HygCt(6) + 1
                                                End If
                                                If Kfvalue <> KfNd Then
                                                    Kf16 = Kf16 + Kfvalue
                                                    KfCt(6) = KfCt(6) + 1
                                                End If
                                                If StrmValue <> StrmNd Then
                                                    StrmLenCt(6) = StrmLenCt(6) + 1
                                                End If
                                                StrmLenSum(6) = StrmLenSum(6) + 1
                                            End If
                                            ' The variable suffix does not match the land-use code
                                            ' here. Code 21 accumulates into LuSlp15, Awc15, Hyg15
                                            ' and Kf15, which belong to slot 7.
                                            If LuValue = 21 Then
                                                If SlopeValue <> SlopeNd And SlopeValue < 500 And SlopeValue > -500 Then
                                                    LuSlp15 = LuSlp15 + SlopeValue
                                                    LuCt(7) = LuCt(7) + 1
                                                End If
                                                If AwcValue <> AwcNd Then
                                                    Awc15 = Awc15 + AwcValue
                                                    AwcCt(7) = AwcCt(7) + 1
                                                End If
                                                If HygValue <> HygNd Then
                                                    Hyg15 = Hyg15 + HygValue
                                                    HygCt(7) = HygCt(7) + 1
                                                End If
                                                If Kfvalue <> KfNd Then
                                                    Kf15 = Kf15 + Kfvalue
                                                    KfCt(7) = KfCt(7) + 1
                                                End If
                                                If StrmValue <> StrmNd Then
                                                    StrmLenCt(7) = StrmLenCt(7) + 1
                                                End If
                                                StrmLenSum(7) = StrmLenSum(7) + 1
                                            End If
                                            ' Code 22 accumulates into the ...13 variables in slot
                                            ' 8.
                                            If LuValue = 22 Then
                                                If SlopeValue <> SlopeNd And SlopeValue < 500 And SlopeValue > -500 Then
                                                    LuSlp13 = LuSlp13 + SlopeValue
                                                    LuCt(8) = LuCt(8) + 1
                                                End If
                                                If AwcValue <> AwcNd Then
                                                    Awc13 = Awc13 + AwcValue
                                                    AwcCt(8) = AwcCt(8) + 1
                                                End If
                                                If HygValue <> HygNd Then
                                                    Hyg13 = Hyg13 + HygValue
                                                    HygCt(8) = HygCt(8) + 1
                                                End If
                                                If Kfvalue <> KfNd Then
                                                    Kf13 = Kf13 + Kfvalue
                                                    KfCt(8) = KfCt(8) + 1
                                                End If
                                                If StrmValue <> StrmNd Then
                                                    StrmLenCt(8) = StrmLenCt(8) + 1
                                                End If
                                                StrmLenSum(8) = StrmLenSum(8) + 1
                                            End If
                                            ' Code 14 goes to slot 9. Slot order follows the
                                            ' model's class order, not the code values.
                                            If LuValue = 14 Then
                                                If SlopeValue <> SlopeNd And SlopeValue < 500 And SlopeValue > -500 Then
                                                    LuSlp14 = LuSlp14 + SlopeValue
                                                    LuCt(9) = LuCt(9) + 1
                                                End If
                                                If AwcValue <> AwcNd Then
                                                    Awc14 = Awc14 + AwcValue
                                                    AwcCt(9) = AwcCt(9) + 1
                                                End If
                                                If HygValue <> HygNd Then
                                                    Hyg14 = Hyg14 + HygValue
                                                    HygCt(9) = HygCt(9) + 1
                                                End If
                                                If Kfvalue <> KfNd Then
                                                    Kf14 = Kf14 + Kfvalue
                                                    KfCt(9) = KfCt(9) + 1
                                                End If
                                                If StrmValue <> StrmNd Then
                                                    StrmLenCt(9) = StrmLenCt(9) + 1
                                                End If
                                                StrmLenSum(9) = StrmLenSum(9) + 1
                                            End If
                                            ' The test does not depend on the current cell, so
                                            ' either every land-use cell, of any code, adds to
                                            ' slot 10 or none does.
                                            If LuArea11 >= 1 Then
                                                LuCt(10) = LuCt(10) + 1
                                                AwcCt(10) = AwcCt(10) + 1
                                                HygCt(10) = HygCt(10) + 1
                                                KfCt(10) = KfCt(10) + 1
                                                StrmLenCt(10) = StrmLenCt(10) + 1
                                                StrmLenSum(10) = StrmLenSum(10) + 1
                                            End If
                                            ' From here, codes 2, 20, 3, 17, 18 and 19 fill the
                                            ' urban slots 11 to 16. After the loop, their stream
                                            ' lengths go to UrbLength and their areas to UrbArea.
                                            If LuValue = 2 Then
                                                If SlopeValue <> SlopeNd And SlopeValue < 500 And SlopeValue > -500 Then
                                                    LuSlp2 = LuSlp2 + SlopeValue
                                                    LuCt(11) = LuCt(11) + 1
                                                End If
                                                If AwcValue <> AwcNd Then
                                                    Awc2 = Awc2 + AwcValue
                                                    AwcCt(11) = AwcCt(11) + 1
                                                End If
                                                If HygValue <> HygNd Then
                                                    Hyg2 = Hyg2 + HygValue
                                                    HygCt(11) = HygCt(11) + 1
                                                End If
                                                If Kfvalue <> KfNd Then
                                                    Kf2 = Kf2 + Kfvalue
                                                    KfCt(11) = KfCt(11) + 1
                                                End If
                                                If StrmValue <> StrmNd Then
                                                    StrmLenCt(11) = StrmLenCt(11) + 1
                                                End If
                                                StrmLenSum(11) = StrmLenSum(11) + 1
                                            End If
                                            If LuValue = 20 Then
                                                If SlopeValue <> SlopeNd And SlopeValue < 500 And SlopeValue > -500 Then
                                                    LuSlp20 = LuSlp20 + SlopeValue
                                                    LuCt(12) = LuCt(12) + 1
                                                End If
                                                If AwcValue <> AwcNd Then
                                                    Awc20 = Awc20 + AwcValue
                                                    AwcCt(12) = AwcCt(12) + 1
                                                End If
                                                If HygValue <> HygNd Then
                                                    Hyg20 = Hyg20 + HygValue
                                                    HygCt(12) = HygCt(12) + 1
                                                End If
                                                If Kfvalue <> KfNd Then
                                                    Kf20 = Kf20 + Kfvalue
                                                    KfCt(12) = KfCt(12) + 1
                                                End If
                                                If StrmValue <> StrmNd Then
                                                    StrmLenCt(12) = StrmLenCt(12) + 1
                                                End If
                                                StrmLenSum(12) = StrmLenSum(12) + 1
                                            End If
                                            If LuValue = 3 Then
                                                If SlopeValue <> SlopeNd And SlopeValue < 500 And SlopeValue > -500 Then
                                                    LuSlp3 = LuSlp3 + SlopeValue
                                                    LuCt(13) = LuCt(13) + 1
                                                End If
                                                If AwcValue <> AwcNd Then
                                                    Awc3 = Awc3 + AwcValue
                                                    AwcCt(13) = AwcCt(13) + 1
                                                End If
                                                If HygValue <> HygNd Then
                                                    Hyg3 = Hyg3 + HygValue
                                                    HygCt(13) = HygCt(13) + 1
                                                End If
                                                If Kfvalue <> KfNd Then
                                                    Kf3 = Kf3 + Kfvalue
                                                    KfCt(13) = KfCt(13) + 1
                                                End If
                                                If StrmValue <> StrmNd Then
                                                    StrmLenCt(13) = StrmLenCt(13) + 1
                                                End If
                                                StrmLenSum(13) = StrmLenSum(13) + 1
                                            End If
                                            If LuValue = 17 Then
                                                If SlopeValue <> SlopeNd And SlopeValue < 500 And SlopeValue > -500 Then
                                                    LuSlp17 = LuSlp17 + SlopeValue
                                                    LuCt(14) = LuCt(14) + 1
                                                End If
                                                If AwcValue <> AwcNd Then
                                                    Awc17 = Awc17 + AwcValue
                                                    AwcCt(14) = AwcCt(14) + 1
                                                End If
                                                If HygValue <> HygNd Then
                                                    Hyg17 = Hyg17 + HygValue
                                                    HygCt(14) = HygCt(14) + 1
                                                End If
                                                If Kfvalue <> KfNd Then
                                                    Kf17 = Kf17 + Kfvalue
                                                    KfCt(14) = KfCt(14) + 1
                                                End If
                                                If StrmValue <> StrmNd Then
                                                    StrmLenCt(14) = StrmLenCt(14) + 1
                                                End If
                                                StrmLenSum(14) = StrmLenSum(14) + 1
                                            End If
                                            If LuValue = 18 Then
                                                If SlopeValue <> SlopeNd And SlopeValue < 500 And SlopeValue > -500 Then
                                                    LuSlp18 = LuSlp18 + SlopeValue
                                                    LuCt(15) = LuCt(15) + 1
                                                End If
                                                If AwcValue <> AwcNd Then
                                                    Awc18 = Awc18 + AwcValue
                                                    AwcCt(15) = AwcCt(15) + 1
                                                End If
                                                If HygValue <> HygNd Then
                                                    Hyg18 = Hyg18 + HygValue
                                                    HygCt(15) = HygCt(15) + 1
                                                End If
                                                If Kfvalue <> KfNd Then
                                                    Kf18 = Kf18 + Kfvalue
                                                    KfCt(15) = KfCt(15) + 1
                                                End If
                                                If StrmValue <> StrmNd Then
                                                    StrmLenCt(15) = StrmLenCt(15) + 1
                                                End If
                                                StrmLenSum(15) = StrmLenSum(15) + 1
                                            End If
                                            ' With this test, every code from 1 to 22 has a
                                            ' branch. A code of 0, a negative code or a code above
                                            ' 22 reaches none of them.
                                            If LuValue = 19 Then
                                                If SlopeValue <> SlopeNd And SlopeValue < 500 And SlopeValue > -500 Then
                                                    LuSlp19 = LuSlp19 + SlopeValue
                                                    LuCt(16) = LuCt(16) + 1
                                                End If
                                                If AwcValue <> AwcNd Then
                                                    Awc19 = Awc19 + AwcValue
                                                    AwcCt(16) = AwcCt(16) + 1
                                                End If
                                                If HygValue <> HygNd Then
                                                    Hyg19 = Hyg19 + HygValue
                                                    HygCt(16) = HygCt(16) + 1
                                                End If
                                                If Kfvalue <> KfNd Then
                                                    Kf19 = Kf19 + Kfvalue
                                                    KfCt(16) = KfCt(16) + 1
                                                End If
                                                If StrmValue <> StrmNd Then
                                                    StrmLenCt(16) = StrmLenCt(16) + 1
                                                End If
                                                StrmLenSum(16) = StrmLenSum(16) + 1
                                            End If

                                        Next LuXcol
                                    Next LuYrow
                                    ' Past the loop, the slots are finished in the order 1 to 9,
                                    ' then slot 10, then 11 to 16. This puts all nine rural areas
                                    ' that RdAreaFactor divides by in place before slot 10's step.
                                    LuLyr = Nothing
                                    ' Code 1 gets a curve number with a soil group of 0 whenever
                                    ' any code-1 cell exists. Its area is not rounded, unlike
                                    ' other classes. Example: 20 cells × 900 / 10000 = 1.8. This
                                    ' area is never added to RurArea, UrbArea or LuArea.
                                    If Lu1Ct > 0 Then
                                        Call CalcCN(1, 0)
                                        LuArea1 = (Lu1Ct * CellSize ^ 2) / 10000
                                        ' Lu1 and every other LuN flag below are only ever set to
                                        ' 1 in this method, never cleared. A flag already at 1 on
                                        ' entry stays at 1 even when the class is now empty or
                                        ' rounds to 0.
                                        If LuArea1 >= 1 Then
                                            Lu1 = 1
                                        End If
                                    End If
                                    ' Slot 1's steps run in a fixed order: slope mean, Awc mean,
                                    ' Kf mean, rounded Hyg with CalcCN, stream length, then area
                                    ' with CalcLSCP. Every later slot repeats this order with its
                                    ' own variables.
                                    If LuCt(1) > 0 Then
                                        ' The mean uses only cells with a valid slope. If there
                                        ' were none, LuSlp4 is left as it was.
                                        LuSlp4 = LuSlp4 / LuCt(1)
                                    End If
                                    ' The Awc mean is left unrounded. For example, values 0.10,
                                    ' 0.15 and 0.20 give 0.15.
                                    If AwcCt(1) > 0 Then
                                        Awc4 = Awc4 / AwcCt(1)
                                    End If
                                    If KfCt(1) > 0 Then
                                        ' Format rounds the Kf mean to at most four decimals, for
                                        ' example 0.123456 becomes "0.1235". The string is then
                                        ' converted back when assigned.
                                        Kf4 = Format((Kf4 / KfCt(1)), "0.0###")
                                    End If
                                    If HygCt(1) > 0 Then
                                        ' The Hyg mean is rounded to a whole group before CalcCN.
                                        ' Math.Round rounds halves to even, so 2.5 becomes 2 and
                                        ' 3.5 becomes 4.
                                        Hyg4 = Math.Round(Hyg4 / HygCt(1))
                                        ' For example, Hyg values 1, 2 and 2 average 1.67, which
                                        ' rounds to 2, so CalcCN(4, 2) runs. With no valid Hyg
                                        ' cell, CalcCN is not called for this class at all.
                                        Call CalcCN(4, Hyg4)
                                    End If
                                    ' With no stream cell in the class, StrmLen4 keeps its value
                                    ' from entry, and that value reaches CalcLSCP below.
                                    If StrmLenCt(1) > 0 Then
                                        ' StrmLen4 is the stream cell count × cell width / 1000.
                                        ' AgLength and RurLength take the unscaled product.
                                        ' Example: 25 cells × 30 gives StrmLen4 = 0.75 and adds
                                        ' 750 to each total. Only slots 1 and 2 add to AgLength.
                                        ' Slots 1 to 9 add to RurLength, and slots 11 to 16 add to
                                        ' UrbLength.
                                        StrmLen4 = (StrmLenCt(1) * StrmCellSize) / 1000
                                        ' An Integer count times a Short width is computed as
                                        ' Integer, so the unscaled totals are whole multiples of
                                        ' the stream cell width.
                                        AgLength = AgLength + StrmLenCt(1) * StrmCellSize
                                        RurLength = RurLength + StrmLenCt(1) * StrmCellSize
                                    End If
                                    If StrmLenSum(1) > 0 Then
                                        ' Area is every class cell × CellSize² / 10000, rounded.
                                        ' Example: 1234 cells × 900 = 1,110,600, divided by 10000
                                        ' is 111.06, which rounds to 111. CalcLSCP needs the
                                        ' averaged LuSlp4 and StrmLen4, so it must stay after
                                        ' those lines. It runs even when the rounded area is 0.
                                        LuArea4 = Math.Round((StrmLenSum(1) * CellSize ^ 2) / 10000)
                                        Call CalcLSCP(4, LuArea4, LuSlp4, StrmLen4, DemVal2)
                                        ' A class whose area rounds to 0 still goes through
                                        ' CalcLSCP, but it leaves Lu4 unset and adds nothing to
                                        ' RurArea. For example, 5 cells × 900 / 10000 = 0.45,
                                        ' which rounds to 0.
                                        If LuArea4 >= 1 Then
                                            Lu4 = 1
                                            RurArea = RurArea + LuArea4
                                        End If
                                    End If
                                    ' Slot 2 repeats slot 1's steps for the pooled codes 5 and 6,
                                    ' with 5 passed to CalcCN and CalcLSCP. Its stream length also
                                    ' goes to AgLength.
                                    If LuCt(2) > 0 Then
                                        LuSlp5 = LuSlp5 / LuCt(2)
                                    End If
                                    If AwcCt(2) > 0 Then
                                        Awc5 = Awc5 / AwcCt(2)
                                    End If
                                    If KfCt(2) > 0 Then
                                        Kf5 = Format((Kf5 / KfCt(2)), "0.0###")
                                    End If
                                    If HygCt(2) > 0 Then
                                        Hyg5 = Math.Round(Hyg5 / HygCt(2))
                                        Call CalcCN(5, Hyg5)
                                    End If
                                    If StrmLenCt(2) > 0 Then
                                        StrmLen5 = (StrmLenCt(2) * StrmCellSize) / 1000
                                        AgLength = AgLength + StrmLenCt(2) * StrmCellSize
                                        RurLength = RurLength + StrmLenCt(2) * StrmCellSize
                                    End If
                                    If StrmLenSum(2) > 0 Then
                                        LuArea5 = Math.Round((StrmLenSum(2) * CellSize ^ 2) / 10000)
                                        Call CalcLSCP(5, LuArea5, LuSlp5, StrmLen5, DemVal2)
                                        If LuArea5 >= 1 Then
                                            Lu5 = 1
                                            RurArea = RurArea + LuArea5
                                        End If
                                    End If
                                    If LuCt(3) > 0 Then
                                        LuSlp7 = LuSlp7 / LuCt(3)
                                    End If
                                    If AwcCt(3) > 0 Then
                                        Awc7 = Awc7 / AwcCt(3)
                                    End If
                                    If KfCt(3) > 0 Then
                                        Kf7 = Format((Kf7 / KfCt(3)), "0.0###")
                                    End If
                                    If HygCt(3) > 0 Then
                                        Hyg7 = Math.Round(Hyg7 / HygCt(3))
                                        ' CalcCN receives 7 for all of codes 7, 8 and 9, so the
                                        ' pooled class shares the one set of values that call
                                        ' produces.
                                        Call CalcCN(7, Hyg7)
                                    End If
                                    If StrmLenCt(3) > 0 Then
                                        StrmLen7 = (StrmLenCt(3) * StrmCellSize) / 1000
                                        RurLength = RurLength + StrmLenCt(3) * StrmCellSize
                                    End If
                                    If StrmLenSum(3) > 0 Then
                                        LuArea7 = Math.Round((StrmLenSum(3) * CellSize ^ 2) / 10000)
                                        Call CalcLSCP(7, LuArea7, LuSlp7, StrmLen7, DemVal2)
                                        If LuArea7 >= 1 Then
                                            Lu7 = 1
                                            RurArea = RurArea + LuArea7
                                        End If
                                    End If
                                    If LuCt(4) > 0 Then
                                        LuSlp10 = LuSlp10 / LuCt(4)
                                    End If
                                    If AwcCt(4) > 0 Then
                                        Awc10 = Awc10 / AwcCt(4)
                                    End If
                                    If KfCt(4) > 0 Then
                                        Kf10 = Format((Kf10 / KfCt(4)), "0.0###")
                                    End If
                                    If HygCt(4) > 0 Then
                                        Hyg10 = Math.Round(Hyg10 / HygCt(4))
                                        ' The pooled codes 10 and 11 reach CalcCN and CalcLSCP as
                                        ' 10.
                                        Call CalcCN(10, Hyg10)
                                    End If
                                    If StrmLenCt(4) > 0 Then
                                        StrmLen10 = (StrmLenCt(4) * StrmCellSize) / 1000
                                        RurLength = RurLength + StrmLenCt(4) * StrmCellSize
                                    End If
                                    If StrmLenSum(4) > 0 Then
                                        LuArea10 = Math.Round((StrmLenSum(4) * CellSize ^ 2) / 10000)
                                        Call CalcLSCP(10, LuArea10, LuSlp10, StrmLen10, DemVal2)
                                        If LuArea10 >= 1 Then
                                            Lu10 = 1
                                            RurArea = RurArea + LuArea10
                                        End If
                                    End If

                                    If LuCt(5) > 0 Then
                                        LuSlp12 = LuSlp12 / LuCt(5)
                                    End If
                                    If AwcCt(5) > 0 Then
                                        Awc12 = Awc12 / AwcCt(5)
                                    End If
                                    If KfCt(5) > 0 Then
                                        Kf12 = Format((Kf12 / KfCt(5)), "0.0###")
                                    End If
                                    If HygCt(5) > 0 Then
                                        Hyg12 = Math.Round(Hyg12 / HygCt(5))
                                        ' The pooled codes 12, 13 and 15 reach CalcCN and CalcLSCP
                                        ' as 12.
                                        Call CalcCN(12, Hyg12)
                                    End If
                                    If StrmLenCt(5) > 0 Then
                                        StrmLen12 = (StrmLenCt(5) * StrmCellSize) / 1000
                                        RurLength = RurLength + StrmLenCt(5) * StrmCellSize
                                    End If
                                    If StrmLenSum(5) > 0 Then
                                        LuArea12 = Math.Round((StrmLenSum(5) * CellSize ^ 2) / 10000)
                                        Call CalcLSCP(12, LuArea12, LuSlp12, StrmLen12, DemVal2)
                                        If LuArea12 >= 1 Then
                                            Lu12 = 1
                                            RurArea = RurArea + LuArea12
                                        End If
                                    End If
                                    If LuCt(6) > 0 Then
                                        LuSlp16 = LuSlp16 / LuCt(6)
                                    End If
                                    If AwcCt(6) > 0 Then
                                        Awc16 = Awc16 / AwcCt(6)
                                    End If
                                    If KfCt(6) > 0 Then
                                        Kf16 = Format((Kf16 / KfCt(6)), "0.0###")
                                    End If
                                    If HygCt(6) > 0 Then
                                        Hyg16 = Math.Round(Hyg16 / HygCt(6))
                                        Call CalcCN(16, Hyg16)
                                    End If
                                    If StrmLenCt(6) > 0 Then
                                        StrmLen16 = (StrmLenCt(6) * StrmCellSize) / 1000
                                        RurLength = RurLength + StrmLenCt(6) * StrmCellSize
                                    End If
                                    If StrmLenSum(6) > 0 Then
                                        LuArea16 = Math.Round((StrmLenSum(6) * CellSize ^ 2) / 10000)
                                        Call CalcLSCP(16, LuArea16, LuSlp16, StrmLen16, DemVal2)
                                        If LuArea16 >= 1 Then
                                            Lu16 = 1
                                            RurArea = RurArea + LuArea16
                                        End If
                                    End If
                                    ' Slot 7 holds code 21 but keeps its sums and means in the
                                    ' ...15 variables. Its steps call CalcCN with 15 and CalcLSCP
                                    ' with 21.
                                    If LuCt(7) > 0 Then
                                        LuSlp15 = LuSlp15 / LuCt(7)
                                    End If
                                    If AwcCt(7) > 0 Then
                                        Awc15 = Awc15 / AwcCt(7)
                                    End If
                                    If KfCt(7) > 0 Then
                                        Kf15 = Format((Kf15 / KfCt(7)), "0.0###")
                                    End If
                                    If HygCt(7) > 0 Then
                                        Hyg15 = Math.Round(Hyg15 / HygCt(7))
                                        Call CalcCN(15, Hyg15)
                                    End If
                                    If StrmLenCt(7) > 0 Then
                                        StrmLen15 = (StrmLenCt(7) * StrmCellSize) / 1000
                                        RurLength = RurLength + StrmLenCt(7) * StrmCellSize
                                    End If
                                    If StrmLenSum(7) > 0 Then
                                        LuArea15 = Math.Round((StrmLenSum(7) * CellSize ^ 2) / 10000)
                                        ' The area, slope and stream length passed here are the
                                        ' ...15 values, while the code passed is 21. The slot
                                        ' assignments later read LS15 together with C21 and P21.
                                        Call CalcLSCP(21, LuArea15, LuSlp15, StrmLen15, DemVal2)
                                        If LuArea15 >= 1 Then
                                            Lu15 = 1
                                            RurArea = RurArea + LuArea15
                                        End If
                                    End If
                                    ' Slot 8 holds code 22 with the ...13 variables. CalcCN is
                                    ' called with 13 and CalcLSCP with 22, and the slot later
                                    ' reads CN13 and LS13 with C22 and P22.
                                    If LuCt(8) > 0 Then
                                        LuSlp13 = LuSlp13 / LuCt(8)
                                    End If
                                    If AwcCt(8) > 0 Then
                                        Awc13 = Awc13 / AwcCt(8)
                                    End If
                                    If KfCt(8) > 0 Then
                                        Kf13 = Format((Kf13 / KfCt(8)), "0.0###")
                                    End If
                                    If HygCt(8) > 0 Then
                                        Hyg13 = Math.Round(Hyg13 / HygCt(8))
                                        Call CalcCN(13, Hyg13)
                                    End If
                                    If StrmLenCt(8) > 0 Then
                                        StrmLen13 = (StrmLenCt(8) * StrmCellSize) / 1000
                                        RurLength = RurLength + StrmLenCt(8) * StrmCellSize
                                    End If
                                    If StrmLenSum(8) > 0 Then
                                        LuArea13 = Math.Round((StrmLenSum(8) * CellSize ^ 2) / 10000)
                                        Call CalcLSCP(22, LuArea13, LuSlp13, StrmLen13, DemVal2)
                                        If LuArea13 >= 1 Then
                                            Lu13 = 1
                                            RurArea = RurArea + LuArea13
                                        End If
                                    End If
                                    ' Slot 9 uses 14 throughout: in its sums, in both calls and in
                                    ' the later slot assignments.
                                    If LuCt(9) > 0 Then
                                        LuSlp14 = LuSlp14 / LuCt(9)
                                    End If
                                    If AwcCt(9) > 0 Then
                                        Awc14 = Awc14 / AwcCt(9)
                                    End If
                                    If KfCt(9) > 0 Then
                                        Kf14 = Format((Kf14 / KfCt(9)), "0.0###")
                                    End If
                                    If HygCt(9) > 0 Then
                                        Hyg14 = Math.Round(Hyg14 / HygCt(9))
                                        Call CalcCN(14, Hyg14)
                                    End If
                                    If StrmLenCt(9) > 0 Then
                                        StrmLen14 = (StrmLenCt(9) * StrmCellSize) / 1000
                                        RurLength = RurLength + StrmLenCt(9) * StrmCellSize
                                    End If
                                    If StrmLenSum(9) > 0 Then
                                        LuArea14 = Math.Round((StrmLenSum(9) * CellSize ^ 2) / 10000)
                                        Call CalcLSCP(14, LuArea14, LuSlp14, StrmLen14, DemVal2)
                                        If LuArea14 >= 1 Then
                                            Lu14 = 1
                                            RurArea = RurArea + LuArea14
                                        End If
                                    End If

                                    ' LuArea11 is not computed in this method. When it is below 1,
                                    ' this step is skipped and RdAreaFactor keeps its value from
                                    ' entry, yet that value still scales slots 1 to 9. LuArea(10)
                                    ' still takes LuArea11 as it stands.
                                    If LuArea11 >= 1 Then
                                        Lu11 = 1
                                        ' AvgHyg is passed as it stands, without the rounding
                                        ' applied to the other classes' soil groups. AvgHyg and
                                        ' AvgKf are both set outside this method.
                                        Call CalcCN(11, AvgHyg)
                                        ' Class 11 uses the whole-grid AvgSlope from the first
                                        ' pass and a fixed stream length of 0.25. Its last
                                        ' argument is the slope grid's cell width, where every
                                        ' other class passes the DEM's.
                                        Call CalcLSCP(11, LuArea11, AvgSlope, 0.25, SlopeCellSize)
                                        ' Kf11 takes AvgKf directly, without the four-decimal
                                        ' Format applied to the class means.
                                        Kf11 = AvgKf
                                        RurArea = RurArea + LuArea11
                                        ' Nothing later in this method reads this counter.
                                        StrmLenSum(10) = StrmLenSum(10) + 1
                                        ' The denominator is the nine rural class areas as they
                                        ' stand, so this line must follow their steps above. A
                                        ' class with no cells contributes whatever its area held
                                        ' on entry. For example, areas summing to 200 with
                                        ' LuArea11 = 20 give 1 - 0.1 = 0.9.
                                        RdAreaFactor = 1 - (LuArea11 / (LuArea4 + LuArea5 + LuArea7 + LuArea10 + LuArea13 + LuArea16 + LuArea15 + LuArea12 + LuArea14))
                                    End If
                                    ' The urban slots follow the same averaging steps, but their
                                    ' stream lengths feed UrbLength instead of RurLength or
                                    ' AgLength.
                                    If LuCt(11) > 0 Then
                                        LuSlp2 = LuSlp2 / LuCt(11)
                                    End If
                                    If AwcCt(11) > 0 Then
                                        Awc2 = Awc2 / AwcCt(11)
                                    End If
                                    If KfCt(11) > 0 Then
                                        Kf2 = Format((Kf2 / KfCt(11)), "0.0###")
                                    End If
                                    If HygCt(11) > 0 Then
                                        Hyg2 = Math.Round(Hyg2 / HygCt(11))
                                        Call CalcCN(2, Hyg2)
                                    End If
                                    If StrmLenCt(11) > 0 Then
                                        ' Urban stream length goes to UrbLength in unscaled units,
                                        ' while StrmLen2 is divided by 1000 the same way as the
                                        ' rural classes.
                                        StrmLen2 = (StrmLenCt(11) * StrmCellSize) / 1000
                                        UrbLength = UrbLength + StrmLenCt(11) * StrmCellSize
                                    End If
                                    If StrmLenSum(11) > 0 Then
                                        LuArea2 = Math.Round((StrmLenSum(11) * CellSize ^ 2) / 10000)
                                        Call CalcLSCP(2, LuArea2, LuSlp2, StrmLen2, DemVal2)
                                        If LuArea2 >= 1 Then
                                            Lu2 = 1
                                        End If
                                        ' Urban classes add their rounded area to UrbArea even
                                        ' when the class flag stays unset because the area is
                                        ' below 1.
                                        UrbArea = UrbArea + LuArea2
                                    End If
                                    If LuCt(12) > 0 Then
                                        LuSlp20 = LuSlp20 / LuCt(12)
                                    End If
                                    If AwcCt(12) > 0 Then
                                        Awc20 = Awc20 / AwcCt(12)
                                    End If
                                    If KfCt(12) > 0 Then
                                        Kf20 = Format((Kf20 / KfCt(12)), "0.0###")
                                    End If
                                    If HygCt(12) > 0 Then
                                        Hyg20 = Math.Round(Hyg20 / HygCt(12))
                                        Call CalcCN(20, Hyg20)
                                    End If
                                    If StrmLenCt(12) > 0 Then
                                        ' This line has no parentheses, but the result matches the
                                        ' bracketed form used for the other classes, because * and
                                        ' / share precedence and run left to right.
                                        StrmLen20 = StrmLenCt(12) * StrmCellSize / 1000
                                        UrbLength = UrbLength + StrmLenCt(12) * StrmCellSize
                                    End If
                                    If StrmLenSum(12) > 0 Then
                                        LuArea20 = Math.Round((StrmLenSum(12) * CellSize ^ 2) / 10000)
                                        Call CalcLSCP(20, LuArea20, LuSlp20, StrmLen20, DemVal2)
                                        If LuArea20 >= 1 Then
                                            Lu20 = 1
                                        End If
                                        UrbArea = UrbArea + LuArea20
                                    End If
                                    If LuCt(13) > 0 Then
                                        LuSlp3 = LuSlp3 / LuCt(13)
                                    End If
                                    If AwcCt(13) > 0 Then
                                        Awc3 = Awc3 / AwcCt(13)
                                    End If
                                    If KfCt(13) > 0 Then
                                        Kf3 = Format((Kf3 / KfCt(13)), "0.0###")
                                    End If
                                    If HygCt(13) > 0 Then
                                        Hyg3 = Math.Round(Hyg3 / HygCt(13))
                                        Call CalcCN(3, Hyg3)
                                    End If
                                    If StrmLenCt(13) > 0 Then
                                        StrmLen3 = (StrmLenCt(13) * StrmCellSize) / 1000
                                        UrbLength = UrbLength + StrmLenCt(13) * StrmCellSize
                                    End If
                                    If StrmLenSum(13) > 0 Then
                                        LuArea3 = Math.Round((StrmLenSum(13) * CellSize ^ 2) / 10000)
                                        Call CalcLSCP(3, LuArea3, LuSlp3, StrmLen3, DemVal2)
                                        If LuArea3 >= 1 Then
                                            Lu3 = 1
                                        End If
                                        UrbArea = UrbArea + LuArea3
                                    End If
                                    If LuCt(14) > 0 Then
                                        LuSlp17 = LuSlp17 / LuCt(14)
                                    End If
                                    If AwcCt(14) > 0 Then
                                        Awc17 = Awc17 / AwcCt(14)
                                    End If
                                    If KfCt(14) > 0 Then
                                        Kf17 = Format((Kf17 / KfCt(14)), "0.0###")
                                    End If
                                    If HygCt(14) > 0 Then
                                        Hyg17 = Math.Round(Hyg17 / HygCt(14))
                                        Call CalcCN(17, Hyg17)
                                    End If
                                    If StrmLenCt(14) > 0 Then
                                        StrmLen17 = (StrmLenCt(14) * StrmCellSize) / 1000
                                        UrbLength = UrbLength + StrmLenCt(14) * StrmCellSize
                                    End If
                                    If StrmLenSum(14) > 0 Then
                                        LuArea17 = Math.Round((StrmLenSum(14) * CellSize ^ 2) / 10000)
                                        Call CalcLSCP(17, LuArea17, LuSlp17, StrmLen17, DemVal2)
                                        If LuArea17 >= 1 Then
                                            Lu17 = 1
                                        End If
                                        UrbArea = UrbArea + LuArea17
                                    End If
                                    If LuCt(15) > 0 Then
                                        LuSlp18 = LuSlp18 / LuCt(15)
                                    End If
                                    If AwcCt(15) > 0 Then
                                        Awc18 = Awc18 / AwcCt(15)
                                    End If
                                    If KfCt(15) > 0 Then
                                        Kf18 = Format((Kf18 / KfCt(15)), "0.0###")
                                    End If
                                    If HygCt(15) > 0 Then
                                        Hyg18 = Math.Round(Hyg18 / HygCt(15))
                                        Call CalcCN(18, Hyg18)
                                    End If
                                    If StrmLenCt(15) > 0 Then
                                        StrmLen18 = (StrmLenCt(15) * StrmCellSize) / 1000
                                        UrbLength = UrbLength + StrmLenCt(15) * StrmCellSize
                                    End If
                                    If StrmLenSum(15) > 0 Then
                                        LuArea18 = Math.Round((StrmLenSum(15) * CellSize ^ 2) / 10000)
                                        Call CalcLSCP(18, LuArea18, LuSlp18, StrmLen18, DemVal2)
                                        If LuArea18 >= 1 Then
                                            Lu18 = 1
                                        End If
                                        UrbArea = UrbArea + LuArea18
                                    End If
                                    If LuCt(16) > 0 Then
                                        LuSlp19 = LuSlp19 / LuCt(16)
                                    End If
                                    If AwcCt(16) > 0 Then
                                        Awc19 = Awc19 / AwcCt(16)
                                    End If
                                    If KfCt(16) > 0 Then
                                        Kf19 = Format((Kf19 / KfCt(16)), "0.0###")
                                    End If
                                    If HygCt(16) > 0 Then
                                        Hyg19 = Math.Round(Hyg19 / HygCt(16))
                                        Call CalcCN(19, Hyg19)
                                    End If
                                    If StrmLenCt(16) > 0 Then
                                        StrmLen19 = StrmLenCt(16) * StrmCellSize / 1000
                                        UrbLength = UrbLength + StrmLenCt(16) * StrmCellSize
                                    End If
                                    If StrmLenSum(16) > 0 Then
                                        LuArea19 = Math.Round((StrmLenSum(16) * CellSize ^ 2) / 10000)
                                        Call CalcLSCP(19, LuArea19, LuSlp19, StrmLen19, DemVal2)
                                        If LuArea19 >= 1 Then
                                            Lu19 = 1
                                        End If
                                        UrbArea = UrbArea + LuArea19
                                    End If
                                    'Calculate the agricultural areas by slope class
                                    If SlopeValue2 > 0 Then
                                        ' These are the code 4 to 6 cells with slope above 3, and
                                        ' with slope between 3 and 8, converted like the class
                                        ' areas. Example: 300 cells × 900 / 10000 = 27. With a
                                        ' count of 0 the module value is left unchanged.
                                        AgAreaSlpGt3 = Math.Round((SlopeValue2 * CellSize ^ 2) / 10000)
                                    End If
                                    ' AwcValue2 cells are a subset of SlopeValue2 cells, so when
                                    ' both areas are computed in one call, AgAreaSlp3to8 never
                                    ' exceeds AgAreaSlpGt3. If that subset is empty, AgAreaSlp3to8
                                    ' keeps its value from entry.
                                    If AwcValue2 > 0 Then
                                        AgAreaSlp3to8 = Math.Round((AwcValue2 * CellSize ^ 2) / 10000)
                                    End If

                                    ' The rural slots are scaled by RdAreaFactor so that slots 1
                                    ' to 10 together still equal the unscaled rural total.
                                    ' Example: nine areas summing to 100 with LuArea11 = 5 give
                                    ' 100 × 0.95 + 5 = 100.
                                    LuArea(1) = LuArea4 * RdAreaFactor
                                    LuArea(2) = LuArea5 * RdAreaFactor
                                    LuArea(3) = LuArea7 * RdAreaFactor
                                    LuArea(4) = LuArea10 * RdAreaFactor
                                    LuArea(5) = LuArea12 * RdAreaFactor
                                    LuArea(6) = LuArea16 * RdAreaFactor
                                    LuArea(7) = LuArea15 * RdAreaFactor
                                    LuArea(8) = LuArea13 * RdAreaFactor
                                    LuArea(9) = LuArea14 * RdAreaFactor
                                    LuArea(10) = LuArea11
                                    ' RurArea is rebuilt from the scaled slots. The running
                                    ' additions made after each class above, and any value it held
                                    ' on entry, are discarded here.
                                    RurArea = 0
                                    RurArea = LuArea(1) + LuArea(2) + LuArea(3) + LuArea(4) + LuArea(5) + LuArea(6) + LuArea(7) + LuArea(8) + LuArea(9) + LuArea(10)
                                    ' The urban slots take their rounded areas unscaled.
                                    ' RdAreaFactor touches only slots 1 to 9.
                                    LuArea(11) = LuArea2
                                    LuArea(12) = LuArea20
                                    LuArea(13) = LuArea3
                                    LuArea(14) = LuArea17
                                    LuArea(15) = LuArea18
                                    LuArea(16) = LuArea19
                                    ' PctAg uses the scaled rural slots, so RurArea has to be
                                    ' rebuilt from them before this calculation.
                                    PctAg = 0
                                    ' Percent agricultural is slots 1, 2 and 6 (codes 4, 5/6 and
                                    ' 16) over the total of all 16 slots. Example: 30 agricultural
                                    ' within 100 rural plus 25 urban gives 30 / 125 × 100 = 24.
                                    PctAg = ((LuArea(1) + LuArea(2) + LuArea(6)) / (RurArea + LuArea(11) + LuArea(12) + LuArea(13) + LuArea(14) + LuArea(15) + LuArea(16))) * 100

                                    ' Slot n takes the values named after the codes used in its
                                    ' CalcCN and CalcLSCP calls above, so these assignments must
                                    ' come after all of those calls.
                                    CN(1) = CN4
                                    KF(1) = Kf4
                                    LS(1) = LS4
                                    CFactor(1) = C4
                                    PFactor(1) = P4
                                    LuSlope(1) = LuSlp4


                                    CN(2) = CN5
                                    KF(2) = Kf5
                                    LS(2) = LS5
                                    CFactor(2) = C5
                                    PFactor(2) = P5
                                    LuSlope(2) = LuSlp5

                                    CN(3) = CN7
                                    KF(3) = Kf7
                                    LS(3) = LS7
                                    CFactor(3) = C7
                                    PFactor(3) = P7
                                    LuSlope(3) = LuSlp7

                                    CN(4) = CN10
                                    KF(4) = Kf10
                                    LS(4) = LS10
                                    CFactor(4) = C10
                                    PFactor(4) = P10
                                    LuSlope(4) = LuSlp10

                                    CN(5) = CN12
                                    KF(5) = Kf12
                                    LS(5) = LS12
                                    CFactor(5) = C12
                                    PFactor(5) = P12
                                    LuSlope(5) = LuSlp12

                                    CN(6) = CN16
                                    KF(6) = Kf16
                                    LS(6) = LS16
                                    CFactor(6) = C16
                                    PFactor(6) = P16
                                    LuSlope(6) = LuSlp16

                                    CN(7) = CN15
                                    KF(7) = Kf15
                                    LS(7) = LS15
                                    CFactor(7) = C21
                                    PFactor(7) = P21
                                    LuSlope(7) = LuSlp15

                                    CN(8) = CN13
                                    KF(8) = Kf13
                                    LS(8) = LS13
                                    CFactor(8) = C22
                                    PFactor(8) = P22
                                    LuSlope(8) = LuSlp13

                                    CN(9) = CN14
                                    KF(9) = Kf14
                                    LS(9) = LS14
                                    CFactor(9) = C14
                                    PFactor(9) = P14
                                    LuSlope(9) = LuSlp14

                                    ' Slot 10's CN, KF and LS come from the class 11 step, which
                                    ' runs only when LuArea11 is at least 1. Otherwise they take
                                    ' whatever CN11, Kf11 and LS11 held on entry.
                                    CN(10) = CN11
                                    KF(10) = Kf11
                                    LS(10) = LS11
                                    CFactor(10) = C11
                                    PFactor(10) = P11
                                    ' Slot 10 has no per-class slope sum, so it takes the
                                    ' whole-grid average from the first pass.
                                    LuSlope(10) = AvgSlope

                                    ' The urban slots 11 to 16 get only KF and LuSlope here. CN,
                                    ' LS, CFactor and PFactor for them are not assigned in this
                                    ' method.
                                    KF(11) = Kf2
                                    LuSlope(11) = LuSlp2
                                    KF(12) = Kf20
                                    LuSlope(12) = LuSlp20
                                    KF(13) = Kf3
                                    LuSlope(13) = LuSlp3
                                    KF(14) = Kf17
                                    LuSlope(14) = LuSlp17
                                    KF(15) = Kf18
                                    LuSlope(15) = LuSlp18
                                    KF(16) = Kf19
                                    LuSlope(16) = LuSlp19

                                    ' The warning comes only after every result above has been
                                    ' written, so the results are kept even when it appears.
                                    If LuCropRange = True Then
                                        ' The flag is checked once, so this message appears at
                                        ' most once per call, however many cells are out of range.
                                        MsgBox("Problem Encountered: The Landuse layer contains landuse values > 22. This could result in erronious output results.")
                                    End If

                                End If

                            End If

                        End If
                    End If
                End If
            End If
        End If
        ' These calls run on every path, so a grid opened before a later failure is still closed
        ' before the method returns.
        SlopeGrid.Close()
        DEMGrid.Close()
        StrmGrid.Close()
        AwcGrid.Close()
        KfGrid.Close()
        HygGrid.Close()
        LuGrid.Close()
    End Sub

End Module
