' Derives basin-level inputs for a GWLF run from clipped GIS layers, passing results through
' shared PublicVariables state rather than return values. Physiographic-province polygons give
' area-weighted recession and rain parameters, which go into RecessCoefList. Septic clip polygons
' are matched by tract number against the full septic layer to apportion sewer counts by area into
' SewPublic, SewSeptic and SewOther. Those totals are only ever added to, never reset here.
' GetAFOsData reads SewOther and SewSeptic to compute the sewer "other" fraction, so
' CalcSepticSystems has to run before it. GetAFOsData also counts animals at AFO points inside
' BasinPoly and writes them, with fixed coefficient tables, to the animals data file.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Globalization
Imports atcUtility
Imports MapWinUtility
Imports MapWinGIS
Imports MapWinGeoProc

Partial Module GWLFUtilities

    ''' <summary>
    ''' Returns no value of its own, so a caller receives the Double default of 0. The real results
    ''' land in RecessCoefList slots 1 to 3, and slot 0 is not touched.
    ''' </summary>
    Public Function CalcRecessCoef() As Double
        'Calculates the recession coefficient (GWRECESS) and the rain_cool and rain_warm
        'parameters of the basin, each weighted by the share of the basin area that its
        'physiographic province covers.
        Dim j As Integer
        ' Holds a column index, not a value. If a field name is never found, its index stays 0 and
        ' the first attribute column is read in its place.
        Dim tem As Long
        Dim rainwarm As Long
        Dim raincool As Long
        Dim flowcool As Double
        Dim flowwarm As Double
        Dim flowsum As Double
        Dim numShapes As Integer

        Dim shpClip As Shapefile
        Dim totClipArea As Double
        Dim gisUtils As MapWinGIS.Utils

        gisUtils = New MapWinGIS.Utils
        shpClip = New Shapefile

        ' When this clip file does not exist the whole block is skipped and zeros are written into
        ' RecessCoefList, replacing any earlier values.
        Dim fFileName As String = PublicVariables.ClipPath & "physprovclip" & PublicVariables.BasinID & ".shp"
        If File.Exists(fFileName) Then
            Dim OpenSuccess As Boolean = shpClip.Open(fFileName)
            If (Not (OpenSuccess)) Then
                ' Exiting here skips the assignments at the end, so RecessCoefList keeps whatever
                ' it held before this call.
                MsgBox("Physicographic Prvinces Clip could not be opened")
                Exit Function
            End If
            ' Field names are matched without regard to case. If a name appears more than once,
            ' the last matching column wins.
            For j = 0 To shpClip.NumFields - 1
                If shpClip.Field(j).Name.ToUpper = "GWRECESS" Then
                    tem = j
                End If
                If shpClip.Field(j).Name.ToUpper = "RAIN_COOL" Then
                    raincool = j
                End If
                If shpClip.Field(j).Name.ToUpper = "RAIN_WARM" Then
                    rainwarm = j
                End If
            Next
            numShapes = shpClip.NumShapes
            For j = 0 To numShapes - 1
                ' Despite its name, this holds the rounded area of shape j alone. Dividing it by
                ' BasinArea gives that piece's weight.
                totClipArea = Math.Round(gisUtils.Area(shpClip.Shape(j)))
                ' A polygon counts only if all three attributes are positive, so the weights that
                ' are used can sum to less than 1. Nothing rescales the result afterwards.
                If (shpClip.CellValue(tem, j) > 0) And (shpClip.CellValue(raincool, j) > 0) And (shpClip.CellValue(rainwarm, j) > 0) Then
                    ' For example, a piece of area 300 with GWRECESS 0.1 in a basin of area 1000
                    ' adds 0.1 * 300 / 1000 = 0.03 to flowsum.
                    flowsum = flowsum + (shpClip.CellValue(tem, j) * (totClipArea / PublicVariables.BasinArea))
                    flowcool = flowcool + (shpClip.CellValue(raincool, j) * (totClipArea / PublicVariables.BasinArea))
                    flowwarm = flowwarm + (shpClip.CellValue(rainwarm, j) * (totClipArea / PublicVariables.BasinArea))
                End If
            Next j

            ' The shapefile is closed only on this path, after a successful open.
            shpClip.Close()
        End If

        PublicVariables.RecessCoefList(1) = flowsum
        PublicVariables.RecessCoefList(2) = flowcool
        PublicVariables.RecessCoefList(3) = flowwarm
    End Function

    ''' <summary>
    ''' Each polygon of the septic clip is passed, with its rounded area and tract number, to
    ''' CompareSeptTractNo, which adds its share to the shared sewer totals.
    ''' </summary>
    Private Sub CalcSepticSystems()
        Dim iSewData As Integer
        Dim j As Integer
        Dim sFileName As String
        Dim shpSAClip As Shapefile
        Dim shpTractNoClip As Shapefile
        Dim TractNoClipArea As Double
        Dim SepTractID As Double
        Dim gisUtils As MapWinGIS.Utils

        gisUtils = New MapWinGIS.Utils
        shpSAClip = New Shapefile
        shpTractNoClip = New Shapefile
        sFileName = PublicVariables.ClipPath & "septclip" & PublicVariables.BasinID & ".shp"
        If File.Exists(sFileName) Then
            Dim OpenSuccess As Boolean = shpSAClip.Open(sFileName)
            If Not OpenSuccess Then
                MsgBox("Septic Systems Clip could not be opened")
                Exit Sub
            End If
            For j = 0 To shpSAClip.NumFields - 1
                ' Either TRACT or PLC serves as the tract key. If both exist, the later column is
                ' used.
                If shpSAClip.Field(j).Name.ToUpper = "TRACT" Or shpSAClip.Field(j).Name.ToUpper = "PLC" Then
                    iSewData = j
                End If
            Next
            For j = 0 To shpSAClip.NumShapes - 1
                TractNoClipArea = Math.Round(gisUtils.Area(shpSAClip.Shape(j)))
                ' The tract number is turned into a Double here and compared later as a Double's
                ' text form, so both layers must hold numerically equal keys.
                SepTractID = CDbl(shpSAClip.CellValue(iSewData, j))
                ' The full septic layer is reopened and scanned once for every clip polygon, so
                ' the cost grows with clip count times layer size.
                CompareSeptTractNo(SepTractID, TractNoClipArea)
            Next

            shpSAClip.Close()
        End If

    End Sub
    ''' <summary>
    ''' Scans the full septic layer for features whose tract number equals TractNoClip and sums
    ''' their areas as the tract's total area. It takes the sewer counts from the matching features
    ''' and adds each count times ShpAreaClip / total area, rounded, to the shared totals.
    ''' </summary>
    Private Sub CompareSeptTractNo(ByVal TractNoClip As Double, ByVal ShpAreaClip As Double)
        Dim j As Integer
        Dim TractNo As Integer
        Dim SewPublicDB As Long
        Dim SewSepticDB As Long
        Dim SewOtherDB As Long
        Dim shpTractNoClip As Shapefile
        Dim shpSewDB As Shapefile
        Dim SewSeptPopTotAtt As Double
        Dim TractNoClipArea As Double
        Dim SewPubAttFromDB As Double
        Dim SewSepAttFromDB As Double
        Dim SewOthAttFromDB As Double
        Dim numShapes As Integer
        Dim TotTractNoClipArea As Double
        Dim gisUtils As MapWinGIS.Utils

        gisUtils = New MapWinGIS.Utils
        shpTractNoClip = New Shapefile
        shpSewDB = New Shapefile
        ' Assigning Nothing to a Double sets it to 0, so the area total and the three counts start
        ' from zero on each call.
        SewPubAttFromDB = Nothing
        SewSepAttFromDB = Nothing
        SewOthAttFromDB = Nothing
        TotTractNoClipArea = Nothing

        ' Opens PublicVariables.SeptPath on every call. A failure exits before any shared total is
        ' changed.
        If shpSewDB.Open(PublicVariables.SeptPath) = False Then
            MsgBox("Septic Systems layer could not be opened")
            Exit Sub
        End If
        ' As in the clip layer, each key accepts either of two field names, and the last match in
        ' column order wins.
        For j = 0 To shpSewDB.NumFields - 1
            If shpSewDB.Field(j).Name.ToUpper = "TRACT" Or shpSewDB.Field(j).Name.ToUpper = "PLC" Then
                TractNo = j
            End If
            If shpSewDB.Field(j).Name.ToUpper = "SEW_PUB" Or shpSewDB.Field(j).Name.ToUpper = "SEWRPUBLIC" Then
                SewPublicDB = j
            End If
            If shpSewDB.Field(j).Name.ToUpper = "SEW_SEPT" Or shpSewDB.Field(j).Name.ToUpper = "SEWRSEPTIC" Then
                SewSepticDB = j
            End If
            If shpSewDB.Field(j).Name.ToUpper = "SEW_OTHR" Or shpSewDB.Field(j).Name.ToUpper = "SEWROTHER" Then
                SewOtherDB = j
            End If
        Next
        numShapes = shpSewDB.NumShapes
        For j = 0 To numShapes - 1
            ' Area of each feature, rounded to whole units the same way as the clip area, so the
            ' ratio later compares like with like.
            TractNoClipArea = Math.Round(gisUtils.Area(shpSewDB.Shape(j)))
            SewSeptPopTotAtt = CDbl(shpSewDB.CellValue(TractNo, j))
            ' A Double's ToString is never empty, so these length checks do not filter anything.
            ' The match is decided by the string comparison below.
            If SewSeptPopTotAtt.ToString.Length > 0 And TractNoClip.ToString.Length > 0 Then
                If SewSeptPopTotAtt.ToString.ToLower = TractNoClip.ToString.ToLower Then
                    ' All features sharing the tract number add to the tract's total area, so a
                    ' tract split into several polygons is measured in full.
                    TotTractNoClipArea = TotTractNoClipArea + TractNoClipArea
                    ' An empty cell leaves the value taken from an earlier matching feature. With
                    ' several matches, the last non-empty value is kept, not a sum.
                    If shpSewDB.CellValue(SewPublicDB, j).ToString.Length > 0 Then
                        SewPubAttFromDB = CDbl(shpSewDB.CellValue(SewPublicDB, j))
                    End If
                    If shpSewDB.CellValue(SewSepticDB, j).ToString.Length > 0 Then
                        SewSepAttFromDB = CDbl(shpSewDB.CellValue(SewSepticDB, j))
                    End If
                    If shpSewDB.CellValue(SewOtherDB, j).ToString.Length > 0 Then
                        SewOthAttFromDB = CDbl(shpSewDB.CellValue(SewOtherDB, j))
                    End If
                End If
            End If
        Next
        ' For example, a tract of total area 2000 with 80 septic systems and a clip piece of area
        ' 500 adds Round(80 * 500 / 2000) = 20. Results are added to what is already there, so the
        ' totals build up across all clip polygons.
        PublicVariables.SewPublic = PublicVariables.SewPublic + Math.Round(SewPubAttFromDB * (ShpAreaClip / TotTractNoClipArea))
        PublicVariables.SewSeptic = PublicVariables.SewSeptic + Math.Round(SewSepAttFromDB * (ShpAreaClip / TotTractNoClipArea))
        PublicVariables.SewOther = PublicVariables.SewOther + Math.Round(SewOthAttFromDB * (ShpAreaClip / TotTractNoClipArea))

        shpSewDB.Close()
    End Sub
    ''' <summary>
    ''' Reads every AFO point, keeps those inside PublicVariables.BasinPoly, and sums their animal
    ''' counts by type. It then writes those counts, the sewer parameters and fixed monthly tables
    ''' to animals&lt;BasinID&gt;.dat in the run directory.
    ''' </summary>
    Private Sub GetAFOsData()
        Dim j As Integer
        Dim chickens As Integer
        Dim chickensCol As Integer
        Dim turkeys As Integer
        Dim turkeysCol As Integer
        Dim sheep As Integer
        Dim sheepCol As Integer
        Dim hogs As Integer
        Dim hogsCol As Integer
        Dim horses As Integer
        Dim horsesCol As Integer
        Dim dairy As Integer
        Dim dairyCol As Integer
        Dim beef As Integer
        Dim beefCol As Integer
        Dim broilers As Integer
        Dim layers As Integer
        Dim AWMSLSCol As Integer
        Dim AWMSPltryCol As Integer
        Dim BFcol As Integer
        Dim PhytaseFaCol As Integer
        Dim chickenNum As Integer
        Dim turkeyNum As Integer
        Dim sheepNum As Integer
        Dim hogNum As Integer
        Dim horseNum As Integer
        Dim dairyNum As Integer
        Dim beefNum As Integer

        Dim shpAFOs As Shapefile
        Dim AWMSLS As String
        Dim AWMSPltry As String
        Dim BF As String
        Dim PhytaseFa As String
        Dim NumShapes As Integer

        Dim ptShp As MapWinGIS.Shape
        Dim AFOsPoint As MapWinGIS.Point
        Dim tblLkupAnmlN As MapWinGIS.Table
        Dim AnimalFilePath As String
        Dim objWriter As StreamWriter

        ' Per-animal weights used in the load sums below. Each product is divided by 1000, so 100
        ' dairy cows give 100 * 640 / 1000 = 64.
        Dim DairyFactor As Double
        Dim BeefFactor As Double
        Dim BroilerFactor As Double
        Dim LayerFactor As Double
        Dim HogFactor As Double
        Dim SheepFactor As Double
        Dim HorseFactor As Double
        Dim TurkeyFactor As Double
        Dim OtherFactor As Double

        Dim PoultryRunoff As Double
        Dim LivestockRunoff As Double
        Dim chickenLoad As Double
        Dim turkeyLoad As Double
        Dim sheepLoad As Double
        Dim hogLoad As Double
        Dim horseLoad As Double
        Dim dairyLoad As Double
        Dim beefLoad As Double
        Dim BmpLoad As Double
        Dim TotalAnimalLoad As Double
        Dim LivestockLoad As Double
        Dim PoultryLoad As Double

        Dim SewPublicPerM As Double
        Dim SewOtherPerM As Double
        Dim SewSepticPerM As Double
        Dim WellRange As Double
        Dim SewPublicLoad As Double
        Dim SewOtherFraction As Double
        Dim waterFrM As Double
        Dim SepticFractionM As Double
        Dim ManuresWellRangeFromInt As Double
        Dim ManuresN03 As Double
        Dim ManuresP04 As Double
        Dim ManuresOrgN As Double

        Dim ExistAFO As Boolean
        Dim OpenSuccess As Boolean
        Dim gisUtils As MapWinGIS.Utils

        shpAFOs = New Shapefile
        tblLkupAnmlN = New MapWinGIS.Table
        gisUtils = New MapWinGIS.Utils

        DairyFactor = 640.0#
        BeefFactor = 360.0#
        BroilerFactor = 0.9
        LayerFactor = 1.8
        HogFactor = 61.0#
        SheepFactor = 50.0#
        HorseFactor = 500.0#
        TurkeyFactor = 6.8
        OtherFactor = 0.0#

        OpenSuccess = shpAFOs.Open(PublicVariables.AFOsPath)
        If Not OpenSuccess Then
            MsgBox("AFOs attribute table could not be opened")
            Exit Sub
        End If
        ' Column indexes default to 0 when a field is absent, so a missing animal field reads
        ' column 0 instead.
        For j = 0 To shpAFOs.NumFields - 1
            If shpAFOs.Field(j).Name.ToUpper = "CHICKENS" Then
                chickensCol = j
            End If
            If (shpAFOs.Field(j).Name.ToUpper = "TURKEYS") Then
                turkeysCol = j
            End If
            If shpAFOs.Field(j).Name.ToUpper = "SHEEP" Then
                sheepCol = j
            End If
            If (shpAFOs.Field(j).Name.ToUpper = "HOGS") Then
                hogsCol = j
            End If
            If (shpAFOs.Field(j).Name.ToUpper = "HORSES") Then
                horsesCol = j
            End If
            If (shpAFOs.Field(j).Name.ToUpper = "DAIRY") Then
                dairyCol = j
            End If
            If (shpAFOs.Field(j).Name.ToUpper = "BEEF") Then
                beefCol = j
            End If
            If (shpAFOs.Field(j).Name.ToUpper = "AWMSLVSTK") Then
                AWMSLSCol = j
            End If
            If (shpAFOs.Field(j).Name.ToUpper = "AWMSPLTRY") Then
                AWMSPltryCol = j
            End If
            If (shpAFOs.Field(j).Name.ToUpper = "BYFLRC") Then
                BFcol = j
            End If
            If (shpAFOs.Field(j).Name.ToUpper = "PHYTASEFA") Then
                PhytaseFaCol = j
            End If
        Next
        NumShapes = shpAFOs.NumShapes
        For j = 0 To NumShapes - 1
            ' Only the first vertex of each shape is tested against the basin polygon. That is the
            ' location for a point shapefile.
            ptShp = shpAFOs.Shape(j)
            AFOsPoint = ptShp.Point(0)
            ExistAFO = gisUtils.PointInPolygon(PublicVariables.BasinPoly, AFOsPoint)
            If ExistAFO = True Then
                ' With Option Strict Off, each cell value is implicitly converted to Integer. A
                ' sum that exceeds the Integer range throws an OverflowException.
                chickens = chickens + shpAFOs.CellValue(chickensCol, j)
                turkeys = turkeys + shpAFOs.CellValue(turkeysCol, j)
                sheep = sheep + shpAFOs.CellValue(sheepCol, j)
                hogs = hogs + shpAFOs.CellValue(hogsCol, j)
                horses = horses + shpAFOs.CellValue(horsesCol, j)
                dairy = dairy + shpAFOs.CellValue(dairyCol, j)
                beef = beef + shpAFOs.CellValue(beefCol, j)
                AWMSLS = shpAFOs.CellValue(AWMSLSCol, j)
                AWMSPltry = shpAFOs.CellValue(AWMSPltryCol, j)
                BF = shpAFOs.CellValue(BFcol, j)
                PhytaseFa = shpAFOs.CellValue(PhytaseFaCol, j)
                ' The flags match only the exact text "Yes". Any other case or spelling counts as
                ' not set.
                If AWMSPltry = "Yes" Then
                    chickenNum = shpAFOs.CellValue(chickensCol, j)
                    turkeyNum = shpAFOs.CellValue(turkeysCol, j)
                    ' Chickens are split evenly between broilers and layers. For example, 1000
                    ' chickens and no turkeys add (500 * 0.9 + 500 * 1.8) / 1000 = 1.35.
                    PoultryRunoff = PoultryRunoff + (chickenNum / 2 * BroilerFactor + chickenNum / 2 * LayerFactor + turkeyNum * TurkeyFactor) / 1000
                End If
                If AWMSLS = "Yes" Then
                    sheepNum = shpAFOs.CellValue(sheepCol, j)
                    hogNum = shpAFOs.CellValue(hogsCol, j)
                    horseNum = shpAFOs.CellValue(horsesCol, j)
                    dairyNum = shpAFOs.CellValue(dairyCol, j)
                    beefNum = shpAFOs.CellValue(beefCol, j)
                    LivestockRunoff = LivestockRunoff + (sheepNum * SheepFactor + hogNum * HogFactor + horseNum * HorseFactor + dairyNum * DairyFactor + beefNum * BeefFactor) / 1000
                End If
                ' A facility flagged both here and for phytase adds its full load to BmpLoad
                ' twice, once in each block.
                If BF = "Yes" Then
                    chickenNum = shpAFOs.CellValue(chickensCol, j)
                    turkeyNum = shpAFOs.CellValue(turkeysCol, j)
                    sheepNum = shpAFOs.CellValue(sheepCol, j)
                    hogNum = shpAFOs.CellValue(hogsCol, j)
                    horseNum = shpAFOs.CellValue(horsesCol, j)
                    dairyNum = shpAFOs.CellValue(dairyCol, j)
                    beefNum = shpAFOs.CellValue(beefCol, j)
                    chickenLoad = chickenNum / 2 * BroilerFactor / 1000 + chickenNum / 2 * LayerFactor / 1000
                    turkeyLoad = turkeyNum * TurkeyFactor / 1000
                    sheepLoad = sheepNum * SheepFactor / 1000
                    hogLoad = hogNum * HogFactor / 1000
                    horseLoad = horseNum * HorseFactor / 1000
                    dairyLoad = dairyNum * DairyFactor / 1000
                    beefLoad = beefNum * BeefFactor / 1000
                    BmpLoad = BmpLoad + chickenLoad + turkeyLoad + sheepLoad + hogLoad + horseLoad + dairyLoad + beefLoad
                End If
                If PhytaseFa = "Yes" Then
                    chickenNum = shpAFOs.CellValue(chickensCol, j)
                    turkeyNum = shpAFOs.CellValue(turkeysCol, j)
                    sheepNum = shpAFOs.CellValue(sheepCol, j)
                    hogNum = shpAFOs.CellValue(hogsCol, j)
                    horseNum = shpAFOs.CellValue(horsesCol, j)
                    dairyNum = shpAFOs.CellValue(dairyCol, j)
                    beefNum = shpAFOs.CellValue(beefCol, j)
                    chickenLoad = chickenNum / 2 * BroilerFactor / 1000 + chickenNum / 2 * LayerFactor / 1000
                    turkeyLoad = turkeyNum * TurkeyFactor / 1000
                    sheepLoad = sheepNum * SheepFactor / 1000
                    hogLoad = hogNum * HogFactor / 1000
                    horseLoad = horseNum * HorseFactor / 1000
                    dairyLoad = dairyNum * DairyFactor / 1000
                    beefLoad = beefNum * BeefFactor / 1000
                    BmpLoad = BmpLoad + chickenLoad + turkeyLoad + sheepLoad + hogLoad + horseLoad + dairyLoad + beefLoad
                End If
                ' The counts used here are those last set by a flagged block, possibly for an
                ' earlier facility. An unflagged facility reuses them rather than reading its own
                ' row.
                chickenLoad = chickenNum / 2 * BroilerFactor / 1000 + chickenNum / 2 * LayerFactor / 1000
                turkeyLoad = turkeyNum * TurkeyFactor / 1000
                sheepLoad = sheepNum * SheepFactor / 1000
                hogLoad = hogNum * HogFactor / 1000
                horseLoad = horseNum * HorseFactor / 1000
                dairyLoad = dairyNum * DairyFactor / 1000
                beefLoad = beefNum * BeefFactor / 1000
                TotalAnimalLoad = chickenLoad + turkeyLoad + sheepLoad + hogLoad + horseLoad + dairyLoad + beefLoad
                LivestockLoad = sheepLoad + hogLoad + horseLoad + dairyLoad + beefLoad
                PoultryLoad = chickenLoad + turkeyLoad
            End If
        Next
        shpAFOs.Close()

        ManuresWellRangeFromInt = 0
        ManuresN03 = 0
        ManuresP04 = 0
        ManuresOrgN = 0
        ' Chickens are halved into broilers and layers with Math.Round, which rounds halves to
        ' even. So 5 chickens give 2 broilers and 2 layers, and the written total is 4.
        broilers = CInt(Math.Round(chickens / 2))
        layers = broilers
        SewPublicPerM = 500000000.0#
        SewOtherPerM = 25.0#
        SewSepticPerM = 0.9
        WellRange = 9600.0#
        SewPublicLoad = 2000000000.0#
        ' The guard avoids dividing by zero when no septic or other systems were counted. For
        ' example, SewOther 10 and SewSeptic 20 give 10 / 30 = 0.333 after rounding.
        If PublicVariables.SewOther + PublicVariables.SewSeptic > 0 Then
            SewOtherFraction = PublicVariables.SewOther / (PublicVariables.SewOther + PublicVariables.SewSeptic)
            ' Formatting to "0.0##" and parsing back rounds to at most three decimals. Both steps
            ' use the current culture, so the round trip holds in any locale.
            SewOtherFraction = CDbl(Format(SewOtherFraction, "0.0##"))
        Else
            SewOtherFraction = 0
        End If
        waterFrM = 200.0#
        SepticFractionM = 0.5

        ' The StreamWriter creates the file, or overwrites an existing one for the same basin.
        AnimalFilePath = PublicVariables.RunDirPath & "animals" & PublicVariables.BasinID & ".dat"
        objWriter = New StreamWriter(AnimalFilePath)

        ' First record: the version number, a fixed list of values and AnimalFlag, joined by
        ' commas.
        objWriter.WriteLine(PublicVariables.VersionNo & ",2373,785,3.38e+15,0.55,0.28,0.83,2373,785,3.38e+15,0.52,0.18,1," & PublicVariables.AnimalFlag.ToString)
        ' InvariantCulture keeps the period as the decimal mark in every locale, so the twelve
        ' comma-separated values parse the same way anywhere. Their order is part of the file
        ' layout.
        objWriter.WriteLine(SewPublicPerM.ToString(CultureInfo.InvariantCulture) & "," & SewOtherPerM.ToString(CultureInfo.InvariantCulture) & "," & SewSepticPerM.ToString(CultureInfo.InvariantCulture) & "," & WellRange.ToString(CultureInfo.InvariantCulture) & "," & SewPublicLoad.ToString(CultureInfo.InvariantCulture) & "," & SewOtherFraction.ToString(CultureInfo.InvariantCulture) & "," & waterFrM.ToString(CultureInfo.InvariantCulture) & "," & SepticFractionM.ToString(CultureInfo.InvariantCulture) & "," & ManuresWellRangeFromInt.ToString(CultureInfo.InvariantCulture) & "," & ManuresN03.ToString(CultureInfo.InvariantCulture) & "," & ManuresP04.ToString(CultureInfo.InvariantCulture) & "," & ManuresOrgN.ToString(CultureInfo.InvariantCulture))
        ' Each animal row holds a name, the basin count, a Y/N flag and three fixed coefficients.
        ' Only the counts come from the AFO layer.
        objWriter.WriteLine("Dairy Cows," & dairy.ToString & ",Y,0.44,0.07,1.0e+11")
        objWriter.WriteLine("Beef Cows," & beef.ToString & ",Y,0.31,0.09,1.0e+11")
        objWriter.WriteLine("Broilers," & broilers.ToString & ",N,1.07,0.3,1.4e+8")
        objWriter.WriteLine("Layers," & layers.ToString & ",N,0.85,0.29,1.4e+8")
        objWriter.WriteLine("Hogs/Swine," & hogs.ToString & ",Y,0.48,0.15,1.10e+10")
        objWriter.WriteLine("Sheep," & sheep.ToString & ",Y,0.37,0.1,1.20e+10")
        objWriter.WriteLine("Horses," & horses.ToString & ",Y,0.28,0.06,4.20e+8")
        objWriter.WriteLine("Turkeys," & turkeys.ToString & ",N,0.59,0.2,9.50e+7")
        objWriter.WriteLine("Other,0,N,0,0,0")
        ' First monthly table: twelve rows of eight fixed values each, written in calendar order.
        objWriter.WriteLine("Jan,0.01,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Feb,0.01,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Mar,0.15,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Apr,0.10,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("May,0.05,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("jun,0.03,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Jul,0.03,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Aug,0.03,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Sep,0.11,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Oct,0.10,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Nov,0.10,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Dec,0.08,0.05,0.07,0.12,0,0.2,0.2,0.12")
        ' Second monthly table: twelve rows of thirteen fixed values, following directly after the
        ' first table.
        objWriter.WriteLine("Jan,0.02,0.05,0.05,0.07,0.12,0.01,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Feb,0.02,0.05,0.05,0.07,0.12,0.01,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Mar,0.1,0.05,0.05,0.07,0.12,0.1,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Apr,0.25,0.05,0.05,0.07,0.12,0.05,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("May,0.5,0.05,0.05,0.07,0.12,0.05,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Jun,0.5,0.05,0.05,0.07,0.12,0.03,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Jul,0.5,0.05,0.05,0.07,0.12,0.03,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Aug,0.5,0.05,0.05,0.07,0.12,0.03,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Sep,0.5,0.05,0.05,0.07,0.12,0.11,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Oct,0.4,0.05,0.05,0.07,0.12,0.06,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Nov,0.25,0.05,0.05,0.07,0.12,0.02,0.05,0.07,0.12,0,0.2,0.2,0.12")
        objWriter.WriteLine("Dec,0.1,0.05,0.05,0.07,0.12,0.02,0.05,0.07,0.12,0,0.2,0.2,0.12")
        ' Closing flushes the buffered lines to disk. Until this runs, the file may be incomplete.
        objWriter.Close()

    End Sub
End Module
