Imports System.Math
Imports System.IO

Partial Module GWLFUtilities

#Region "GWLFE Subroutines"

    ''' <summary>
    ''' Adds every row whose first column equals PtId, so duplicate rows are summed. The totals
    ''' build on whatever PtSrcNitro, PtSrcPhos and PtSrcFlow already hold; nothing here clears
    ''' them. Columns 1-12 are monthly nitrogen, 13-24 monthly phosphorus, 25-36 monthly flow
    ''' factors and 37 the CSO flag, January first. A missing file changes nothing and shows no
    ''' message.
    ''' </summary>
    Private Sub ReadPointSourceTable(ByVal PtId As Integer)
        Dim i As Integer
        Dim j As Integer

        'open point table
        Dim tblPointSrcTable As MapWinGIS.Table = New MapWinGIS.Table
        PtSrcDbfPath = FullDbfFilePath

        If File.Exists(PtSrcDbfPath) Then
            Dim strPtFile As String = Path.GetFileName(PtSrcDbfPath)
            If Not tblPointSrcTable.Open(PtSrcDbfPath) Then
                MsgBox("Error opening " & strPtFile & " as table")
            Else

                For i = 0 To tblPointSrcTable.NumRows - 1
                    'find the point source record for HUC
                    j = tblPointSrcTable.CellValue(0, i)
                    If j = PtId Then
                        'total the nitrogen values
                        PtSrcNitro(1) += tblPointSrcTable.CellValue(1, i)
                        PtSrcNitro(2) += tblPointSrcTable.CellValue(2, i)
                        PtSrcNitro(3) += tblPointSrcTable.CellValue(3, i)
                        PtSrcNitro(4) += tblPointSrcTable.CellValue(4, i)
                        PtSrcNitro(5) += tblPointSrcTable.CellValue(5, i)
                        PtSrcNitro(6) += tblPointSrcTable.CellValue(6, i)
                        PtSrcNitro(7) += tblPointSrcTable.CellValue(7, i)
                        PtSrcNitro(8) += tblPointSrcTable.CellValue(8, i)
                        PtSrcNitro(9) += tblPointSrcTable.CellValue(9, i)
                        PtSrcNitro(10) += tblPointSrcTable.CellValue(10, i)
                        PtSrcNitro(11) += tblPointSrcTable.CellValue(11, i)
                        PtSrcNitro(12) += tblPointSrcTable.CellValue(12, i)

                        'total the phosphorous values
                        PtSrcPhos(1) += tblPointSrcTable.CellValue(13, i)
                        PtSrcPhos(2) += tblPointSrcTable.CellValue(14, i)
                        PtSrcPhos(3) += tblPointSrcTable.CellValue(15, i)
                        PtSrcPhos(4) += tblPointSrcTable.CellValue(16, i)
                        PtSrcPhos(5) += tblPointSrcTable.CellValue(17, i)
                        PtSrcPhos(6) += tblPointSrcTable.CellValue(18, i)
                        PtSrcPhos(7) += tblPointSrcTable.CellValue(19, i)
                        PtSrcPhos(8) += tblPointSrcTable.CellValue(20, i)
                        PtSrcPhos(9) += tblPointSrcTable.CellValue(21, i)
                        PtSrcPhos(10) += tblPointSrcTable.CellValue(22, i)
                        PtSrcPhos(11) += tblPointSrcTable.CellValue(23, i)
                        PtSrcPhos(12) += tblPointSrcTable.CellValue(24, i)

                        'read in the monthly wwtp factors
                        Dim Jan As Double = tblPointSrcTable.CellValue(25, i)
                        Dim Feb As Double = tblPointSrcTable.CellValue(26, i)
                        Dim Mar As Double = tblPointSrcTable.CellValue(27, i)
                        Dim Apr As Double = tblPointSrcTable.CellValue(28, i)
                        Dim May As Double = tblPointSrcTable.CellValue(29, i)
                        Dim Jun As Double = tblPointSrcTable.CellValue(30, i)
                        Dim Jul As Double = tblPointSrcTable.CellValue(31, i)
                        Dim Aug As Double = tblPointSrcTable.CellValue(32, i)
                        Dim Sep As Double = tblPointSrcTable.CellValue(33, i)
                        Dim Oct As Double = tblPointSrcTable.CellValue(34, i)
                        Dim Nov As Double = tblPointSrcTable.CellValue(35, i)
                        Dim Dec As Double = tblPointSrcTable.CellValue(36, i)

                        'Note: Stream disruption only applies to the export coefficient model

                        'read the CSO flag (not applicable anymore, but still in  table)
                        CSOFlag = tblPointSrcTable.CellValue(37, i)

                        'add the monthly distributed flows
                        PtSrcFlow(1) += Jan * (117335 / BasinArea * 100)
                        PtSrcFlow(2) += Feb * (105980 / BasinArea * 100)
                        PtSrcFlow(3) += Mar * (117335 / BasinArea * 100)
                        PtSrcFlow(4) += Apr * (113550 / BasinArea * 100)
                        PtSrcFlow(5) += May * (117335 / BasinArea * 100)
                        PtSrcFlow(6) += Jun * (113550 / BasinArea * 100)
                        PtSrcFlow(7) += Jul * (117335 / BasinArea * 100)
                        PtSrcFlow(8) += Aug * (117335 / BasinArea * 100)
                        PtSrcFlow(9) += Sep * (113550 / BasinArea * 100)
                        PtSrcFlow(10) += Oct * (117335 / BasinArea * 100)
                        PtSrcFlow(11) += Nov * (113550 / BasinArea * 100)
                        PtSrcFlow(12) += Dec * (117335 / BasinArea * 100)
                    End If
                Next

                tblPointSrcTable.Close()
                tblPointSrcTable = Nothing
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds to SurfWithdrawal and SubSurfWithdrawal without clearing them, so they must already
    ''' hold the base values. Only extraction points whose first vertex lies in ShpPoly count. A
    ''' missing file returns silently; only a failed open sets StopGWLFE.
    ''' </summary>
    Private Sub GetExtractionData(ByVal ExtractSfPath As String, ByVal ShpPoly As MapWinGIS.Shape)
        Dim Good As Boolean
        Dim strMonitoringPath As String
        Dim strGroundOrSurf As String
        Dim lngPhysID As Long
        Dim intPhysIDfield As Integer, intSrcTypeField As Integer, intGroundOrSurfField As Integer

        Dim recMonitorPt As MapWinGIS.Point
        Dim recMonitorShp As MapWinGIS.Shape
        Dim recMonitor As MapWinGIS.Utils = New MapWinGIS.UtilsClass
        Dim i As Integer, j As Integer
        Dim dblWithdrawal As Double

        'open monitoring point shapefile
        Dim MonitorShapeFile As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
        If File.Exists(ExtractSfPath) Then

            If Not MonitorShapeFile.Open(ExtractSfPath) Then
                MsgBox("Error opening Water Extraction shape file " & ExtractSfPath)
                StopGWLFE = True    'set StopGWLFE so that GWLF won't continue on this watershed
            Else
                'find the field names
                For i = 0 To MonitorShapeFile.NumFields - 1
                    If MonitorShapeFile.Field(i).Name.ToUpper = "USAGEFLAG" Then intSrcTypeField = i
                    If MonitorShapeFile.Field(i).Name.ToUpper = "SURFGRND" Then intGroundOrSurfField = i
                    If MonitorShapeFile.Field(i).Name.ToUpper = "M3_MO" Then intPhysIDfield = i
                Next
                'For each record in the water extraction shapefile
                For i = 0 To MonitorShapeFile.NumShapes - 1
                    recMonitorShp = MonitorShapeFile.Shape(i)
                    recMonitorPt = recMonitorShp.Point(0)

                    'check whether it is in the selected HUC 12 subbasin
                    Good = recMonitor.PointInPolygon(ShpPoly, recMonitorPt)

                    If Good = True Then
                        Dim SrcType As Integer = MonitorShapeFile.CellValue(intSrcTypeField, i)

                        strGroundOrSurf = MonitorShapeFile.CellValue(intGroundOrSurfField, i)
                        ' With a cell value of 500 and BasinArea 2000 this gives 25, added once
                        ' for each counted month.
                        dblWithdrawal = (MonitorShapeFile.CellValue(intPhysIDfield, i) * 100) / BasinArea

                        If SrcType = 0 Then 'facility serving multiple sources
                            ' Codes are compared case-sensitively; a value other than "G" or "S"
                            ' adds nothing.
                            If strGroundOrSurf = "G" Then
                                'add data to monthly water withdrawal from ground
                                For j = 1 To 12
                                    SubSurfWithdrawal(j) += dblWithdrawal   'add extraction to the base values from the Water Extraction Table
                                Next
                            ElseIf strGroundOrSurf = "S" Then
                                'add data to monthly water withdrawal from surface
                                For j = 1 To 12
                                    SurfWithdrawal(j) += dblWithdrawal      'add extraction to the base values from the Water Extraction Table
                                Next
                            End If
                        ElseIf SrcType = 1 Then 'facility serving irrigation
                            'add the irrigation withdrawal to monthly water withdrawal from ground or surface
                            If strGroundOrSurf = "G" Then
                                'add data to monthly water withdrawal from ground
                                For j = 1 To 12
                                    ' Irrigation counts only May to September and keeps 1 -
                                    ' IrrigWater of the withdrawal; with IrrigWater 0.25 that is
                                    ' 75 percent.
                                    If (j > 4 And j < 10) Then
                                        SubSurfWithdrawal(j) += dblWithdrawal * (1 - IrrigWater)   'add extraction to the base values from the Water Extraction Table
                                    Else
                                        SubSurfWithdrawal(j) += 0.0  'add extraction to the base values from the Water Extraction Table
                                    End If
                                Next
                            ElseIf strGroundOrSurf = "S" Then
                                'add data to monthly water withdrawal from surf
                                For j = 1 To 12
                                    If (j > 4 And j < 10) Then
                                        SurfWithdrawal(j) += dblWithdrawal * (1 - IrrigWater)      'add extraction to the base values from the Water Extraction Table
                                    Else
                                        SurfWithdrawal(j) += 0.0      'add extraction to the base values from the Water Extraction Table
                                    End If
                                Next
                            End If
                        ElseIf SrcType = 2 Then 'facility serving livestock watering
                            'add the livestock water consumption to monthly water withdrawal from ground or surface
                            If strGroundOrSurf = "G" Then
                                'add data to monthly water withdrawal from ground
                                For j = 1 To 12
                                    ' Livestock watering counts January to March and November to
                                    ' December.
                                    If j < 4 Or j > 10 Then
                                        SubSurfWithdrawal(j) += dblWithdrawal   'add extraction to the base values from the Water Extraction Table
                                    Else
                                        SubSurfWithdrawal(j) += 0.0     'add extraction to the base values from the Water Extraction Table
                                    End If
                                Next
                            ElseIf strGroundOrSurf = "S" Then
                                'add data to monthly water withdrawal from surface
                                For j = 1 To 12
                                    If j < 4 Or j > 10 Then
                                        SurfWithdrawal(j) += dblWithdrawal   'add extraction to the base values from the Water Extraction Table
                                    Else
                                        SurfWithdrawal(j) += 0.0     'add extraction to the base values from the Water Extraction Table
                                    End If
                                Next
                            End If
                        ElseIf SrcType = 3 Then 'facility serving industrial process water
                            'add industrial process water consumption to monthly water withdrawal from ground or surface
                            If strGroundOrSurf = "G" Then
                                'add data to monthly water withdrawal from ground
                                For j = 1 To 12
                                    ' Industrial process water counts April to October.
                                    If j > 3 And j < 11 Then
                                        SubSurfWithdrawal(j) += dblWithdrawal   'add extraction to the base values from the Water Extraction Table
                                    Else
                                        SubSurfWithdrawal(j) += 0.0     'add extraction to the base values from the Water Extraction Table
                                    End If
                                Next
                            ElseIf strGroundOrSurf = "S" Then
                                'add data to monthly water withdrawal from surface
                                For j = 1 To 12
                                    If j > 3 And j < 11 Then
                                        SurfWithdrawal(j) += dblWithdrawal   'add extraction to the base values from the Water Extraction Table
                                    Else
                                        SurfWithdrawal(j) += 0.0
                                    End If
                                Next
                            End If
                        Else    'add data to monthly water withdrawal from ground
                            ' Any other usage flag adds nothing to either array.
                            If strGroundOrSurf = "G" Then
                                For j = 1 To 12
                                    SubSurfWithdrawal(j) += 0.0 'add extraction to the base values from the Water Extraction Table
                                Next
                            ElseIf strGroundOrSurf = "S" Then
                                'add data to monthly water withdrawal from surface
                                For j = 1 To 12
                                    SurfWithdrawal(j) += 0.0    'add extraction to the base values from the Water Extraction Table
                                Next
                            End If
                        End If
                    End If
                Next
                MonitorShapeFile.Close()
                MonitorShapeFile = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes LAYER_NUM for every row on each run, replacing earlier values: 5 for TILE_RANDOM, 10
    ''' for TILE_SYSTEMATIC, 0 otherwise, matched without regard to case.
    ''' </summary>
    Private Sub TileDrainLayerNum(ByVal TileClipPath As String)
        'Modifies the Tile Drainage data table
        'Puts layer_num into the empty lyr_num field before GWLF-E is run.

        'Find 'Layer' and 'Layer_num' fields and numbers
        Dim TblFld As MapWinGIS.Field = New MapWinGIS.Field
        Dim i As Integer
        Dim CurRowVal As String
        Dim LayerNum As Long = -1
        Dim myLayerNumField As MapWinGIS.Field = New MapWinGIS.Field

        Dim good As Boolean
        Dim TableStr As String
        Dim ClipTable As String
        Dim recDrainTable As MapWinGIS.Table = New MapWinGIS.Table

        Dim myUtils As MapWinGIS.Utils = New MapWinGIS.UtilsClass
        Dim TilesShapefile As MapWinGIS.Shapefile = New MapWinGIS.ShapefileClass
        Dim j, k As Integer

        'open tile clip file
        If File.Exists(TileClipPath) Then
            'set up table for tile DB file
            TableStr = Replace(TileClipPath, ".shp", ".dbf")
            ' Replace is case-sensitive by default, so only a lowercase ".shp" in the path becomes
            ' ".dbf".
            good = recDrainTable.Open(TableStr)
            If Not good Then
                MsgBox("Error opening " & TableStr & " as table")
            Else
                'Check whether there is a layer_num field
                For i = 0 To recDrainTable.NumFields - 1
                    ' Without a LAYER field j stays 0 and field 0 is read as the layer name.
                    If recDrainTable.Field(i).Name.ToUpper = "LAYER" Then j = i
                    If recDrainTable.Field(i).Name.ToUpper = "LAYER_NUM" Then LayerNum = i
                Next i

                If LayerNum = -1 Then
                    myLayerNumField.Name = "LAYER_NUM"
                    myLayerNumField.Type = MapWinGIS.FieldType.INTEGER_FIELD
                    ' Add the Layer_Num field after the Layer field
                    LayerNum = j + 1
                    ' The new field goes right after LAYER, and StopEditingTable(True) saves it
                    ' before any row is edited.
                    good = recDrainTable.StartEditingTable()
                    good = recDrainTable.EditInsertField(myLayerNumField, LayerNum)
                    good = recDrainTable.StopEditingTable(True)
                End If

                'Start editing table if necessary
                good = recDrainTable.StartEditingTable()
                ' Editing was ended after the field insert, so it is started again before the
                ' cells are written.
                For i = 0 To recDrainTable.NumRows - 1
                    CurRowVal = recDrainTable.CellValue(j, i)
                    If CurRowVal.ToUpper = "TILE_RANDOM" Then
                        'value = 5
                        recDrainTable.EditCellValue(LayerNum, i, 5)
                    ElseIf CurRowVal.ToUpper = "TILE_SYSTEMATIC" Then
                        'value =10
                        recDrainTable.EditCellValue(LayerNum, i, 10)
                    Else
                        recDrainTable.EditCellValue(LayerNum, i, 0)
                    End If
                Next
                ' Save edits
                good = recDrainTable.StopEditingTable(True)
                recDrainTable.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds TransMonthLines(1 to 12) as month, KV coefficient, DayHrs, growing-season flag,
    ''' erosion coefficient, surface and subsurface withdrawal, then a literal 1. The withdrawals
    ''' must be complete before this runs. Index 0 of each array is unused.
    ''' </summary>
    Private Sub TransMonthData(ByVal EWarm As Double, ByVal ECool As Double, ByVal ETGrow As Double, ByVal ETDorm As Double)
        Dim ErosCoeff(12) As Double
        Dim GrowSeason(12) As Integer
        Dim KVCoef(12) As Double
        Dim Nfact As Double = 1.16
        Dim i As Integer

        For i = 1 To 12 'store the ouput for the month
            If i = 1 Then
                KVCoef(i) = CalcKVCoef(BegGrowMo, EndGrowMo, ETGrow, ETDorm, i)
                KVCoef(i) = KVCoef(i) * Nfact

                GrowSeason(i) = CalcGrowSeason(BegGrowMo, EndGrowMo, i)
                ErosCoeff(i) = CalcErosCoef(BegGrowMo, EndGrowMo, EWarm, ECool, i)

                TransMonthLines(i) = CalMonth(i) & "," & KVCoef(i).ToString & "," & DayHrs(i).ToString & "," & GrowSeason(i).ToString & "," _
                                                       & ErosCoeff(i).ToString & "," & SurfWithdrawal(i).ToString & "," & SubSurfWithdrawal(i).ToString & ",1"
            End If
            If i > 1 Then
                KVCoef(i) = CalcKVCoef(BegGrowMo, EndGrowMo, ETGrow, ETDorm, i)
                ' KVCoef(i - 1) already carries the 1.16 factor, so the factor compounds through
                ' the year; with every raw value 1.0 the months run 1.16, 1.2528, 1.3066. The loop
                ' must run upward so the previous month is set first.
                KVCoef(i) = ((KVCoef(i - 1) + KVCoef(i)) / 2) * Nfact

                GrowSeason(i) = CalcGrowSeason(BegGrowMo, EndGrowMo, i)
                ErosCoeff(i) = CalcErosCoef(BegGrowMo, EndGrowMo, EWarm, ECool, i)

                TransMonthLines(i) = CalMonth(i) & "," & KVCoef(i).ToString & "," & DayHrs(i).ToString & "," & GrowSeason(i).ToString & "," _
                                           & ErosCoeff(i).ToString & "," & SurfWithdrawal(i).ToString & "," & SubSurfWithdrawal(i).ToString & ",1"
            End If
        Next

    End Sub

#End Region

End Module
