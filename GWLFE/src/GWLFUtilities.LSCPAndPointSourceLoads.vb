' Derives per-land-use erosion factors and point-source nutrient loads, and writes the results
' into module-level variables shared with the rest of GWLFUtilities. CalcLSCP takes one land-use
' code with its area, mean slope, stream length and slope cell size. It sets cover (C), practice
' (P) and slope length-steepness (LS) variables, using area-weighted county values from a clipped
' shapefile when CountyFlag is 1 and fixed values otherwise. It reads ClipPath, BasinID,
' BasinArea, CountyFlag and LSMethod, so these must be set before it is called. GetPointSourceData
' sums nitrogen and phosphorus of point features inside a watershed polygon and fills twelve-entry
' nitrogen, phosphorus and flow arrays plus comma-joined text lines from them.
Option Strict Off
Option Explicit On

Imports System.IO


Partial Module GWLFUtilities


    ''' <summary>
    ''' Meant to be called once per land-use code. Each call sets only the C, P and LS variables its
    ''' code selects, plus six slope-band P variables, so values for other codes stay as earlier
    ''' calls left them.
    ''' </summary>
    Private Sub CalcLSCP(ByVal Lu As Short, ByVal LuArea As Double, ByVal AvgSlp As Double, ByVal LuStrmLength As Double, ByVal SlpCellSz As Double)


        Dim AvgC5 As Double
        Dim AvgP7 As Double
        Dim IdxCount As Integer
        Dim CropField As Short
        Dim AvgP6 As Double
        Dim AvgC6 As Double
        Dim P1Field As Short
        Dim P2Field As Short
        Dim P3Field As Short
        Dim P4Field As Short
        Dim P5Field As Short
        Dim PastField As Short
        Dim TotalShareCandP1 As Double
        Dim TotalShareCandP2 As Double
        Dim TotalShareCandP3 As Double
        Dim TotalShareCandP4 As Double
        Dim TotalShareCandP5 As Double
        Dim CPNumShapes As Short
        Dim CPGridFile As String
        Dim CPGrid As New MapWinGIS.Shapefile
        Dim IdxField As Short
        Dim MetaTemp As Double
        Dim CandPOk As Boolean
        Dim AreaShp As Double
        Dim CPIdx As Short
        Dim Temp As Double
        Dim WoodField As Short


        Dim util As New MapWinGIS.Utils
        ' The county clip is located from ClipPath and BasinID and is only read when CountyFlag is
        ' 1.
        CPGridFile = ClipPath & "countyclip" & BasinID & ".shp"


        '' For method = 0 (USLE) or 1 (RUSLE)
        '' presently for 0

        'Scanning the county clip to find ShareCandP
        If CountyFlag = 1 Then

            ' If the file is absent, every average stays at zero and the steps below still run, so
            ' C4, C5, C7 and the six slope-band P variables become 0.
            If File.Exists(CPGridFile) = True Then

                With CPGrid

                    CandPOk = .Open(CPGridFile)

                    ' A failed open shows a message and leaves before any C, P or LS variable is
                    ' touched.
                    If CandPOk = False Then
                        MsgBox("Counties Clip could not be opened")
                        Exit Sub
                    End If

                    ' Field names match case-insensitively; a name that is not present leaves its
                    ' index at 0, so column 0 is read for it.
                    For IdxField = 0 To (.NumFields - 1)
                        If .Field(IdxField).Name.ToUpper = "C_CROP" Then CropField = IdxField
                        If .Field(IdxField).Name.ToUpper = "C_PAST" Then PastField = IdxField
                        If .Field(IdxField).Name.ToUpper = "C_WOOD" Then WoodField = IdxField
                        If .Field(IdxField).Name.ToUpper = "P1" Then P1Field = IdxField
                        If .Field(IdxField).Name.ToUpper = "P2" Then P2Field = IdxField
                        If .Field(IdxField).Name.ToUpper = "P3" Then P3Field = IdxField
                        If .Field(IdxField).Name.ToUpper = "P4" Then P4Field = IdxField
                        If .Field(IdxField).Name.ToUpper = "P5" Then P5Field = IdxField
                    Next

                    CPNumShapes = .NumShapes

                    For CPIdx = 0 To CPNumShapes - 1

                        ' Each county polygon is weighted by its rounded area over BasinArea.
                        ' Example: a polygon of 2500 in a basin of 10000 with C_CROP 0.4 adds 0.4
                        ' × 0.25 = 0.1 to AvgC5.
                        AreaShp = Math.Round(util.Area(.Shape(CPIdx)))
                        AvgC5 += (.CellValue(CropField, CPIdx) * (AreaShp / BasinArea))
                        AvgP7 += (.CellValue(PastField, CPIdx) * (AreaShp / BasinArea))

                        ' AvgP6 is not read from the file; it is the same fixed 0.002 in both
                        ' branches.
                        AvgP6 = 0.002

                        TotalShareCandP1 += .CellValue(P1Field, CPIdx) * (AreaShp / BasinArea)
                        TotalShareCandP2 += .CellValue(P2Field, CPIdx) * (AreaShp / BasinArea)
                        TotalShareCandP3 += .CellValue(P3Field, CPIdx) * (AreaShp / BasinArea)
                        TotalShareCandP4 += .CellValue(P4Field, CPIdx) * (AreaShp / BasinArea)
                        TotalShareCandP5 += .CellValue(P5Field, CPIdx) * (AreaShp / BasinArea)
                        IdxCount += 1

                    Next

                    .Close()
                End With

            End If

        Else 'CountyFlag not set

            ' Fixed basin-wide values are used when no county data is wanted.
            AvgC5 = 0.42
            AvgP6 = 0.002
            AvgP7 = 0.03
            TotalShareCandP1 = 0.52
            TotalShareCandP2 = 0.45
            TotalShareCandP3 = 0.52
            TotalShareCandP4 = 0.66
            TotalShareCandP5 = 0.74

        End If

        ' Codes 2 and 3 share one branch that sets both C2 and C3, and codes 11, 12, 13 and 15
        ' likewise set all four of their C variables together.
        If (Lu = 2 Or Lu = 3) Then

            C2 = 0.08
            C3 = 0.08


        End If

        If (Lu = 4) Then C4 = AvgP7

        If (Lu = 5) Then C5 = AvgC5

        If (Lu = 7) Then C7 = AvgP6

        If (Lu = 10) Then C10 = 0.01

        If (Lu = 12) Or (Lu = 13) Or (Lu = 11) Or (Lu = 15) Then

            C12 = 0.08
            C13 = 0.1
            C11 = 0.8
            C15 = 0.08

        End If

        If (Lu = 14) Then C14 = 0.01

        If (Lu = 16) Then C16 = 0.03

        If (Lu = 21) Then C21 = 0.04

        If (Lu = 22) Then C22 = 0.001


        ' The slope band picks which P share applies to P4, P5, P7, P14, P21 and P22, whatever Lu
        ' is. Bands are closed below and open above, so AvgSlp 7.1 takes the third share (0.52 by
        ' default). A negative slope matches no band and leaves these variables unchanged.
        If (AvgSlp >= 0 And AvgSlp < 2.1) Then

            P4 = TotalShareCandP1
            P5 = TotalShareCandP1
            P7 = TotalShareCandP1
            P14 = TotalShareCandP1
            P21 = TotalShareCandP1
            P22 = TotalShareCandP1

        ElseIf (AvgSlp >= 2.1 And AvgSlp < 7.1) Then

            P4 = TotalShareCandP2
            P5 = TotalShareCandP2
            P7 = TotalShareCandP2
            P14 = TotalShareCandP2
            P21 = TotalShareCandP2
            P22 = TotalShareCandP2

        ElseIf (AvgSlp >= 7.1 And AvgSlp < 12.1) Then

            P4 = TotalShareCandP3
            P5 = TotalShareCandP3
            P7 = TotalShareCandP3
            P14 = TotalShareCandP3
            P21 = TotalShareCandP3
            P22 = TotalShareCandP3

        ElseIf (AvgSlp >= 12.1 And AvgSlp < 18.1) Then

            P4 = TotalShareCandP4
            P5 = TotalShareCandP4
            P7 = TotalShareCandP4
            P14 = TotalShareCandP4
            P21 = TotalShareCandP4
            P22 = TotalShareCandP4

        ElseIf (AvgSlp >= 18.1) Then

            P4 = TotalShareCandP5
            P5 = TotalShareCandP5
            P7 = TotalShareCandP5
            P14 = TotalShareCandP5
            P21 = TotalShareCandP5
            P22 = TotalShareCandP5

        End If


        '' Code for RUSLE

        If Lu = 2 Or Lu = 3 Then

            ' Fixed P values per code follow, again grouped so that code 2 or 3 sets both P2 and
            ' P3.
            P2 = 0.2
            P3 = 0.2

        End If

        If (Lu = 10) Then P10 = 0.1

        If (Lu = 11) Then P11 = 1.0

        If (Lu = 12) Or (Lu = 13) Then

            P12 = 0.1
            P13 = 0.1

        End If

        If (Lu = 15) Then P15 = 0.8

        If (Lu = 16) Then P16 = 0.2


        ' AvgC6 is the exponent of the slope-length term. Bands are closed at the upper end, so
        ' 3.5 gives 0.3. A negative slope leaves it at 0, which makes that term equal 1.
        If (AvgSlp >= 0 And AvgSlp <= 1) Then
            AvgC6 = 0.2

        ElseIf (AvgSlp > 1 And AvgSlp <= 3.5) Then

            AvgC6 = 0.3

        ElseIf (AvgSlp > 3.5 And AvgSlp <= 4.5) Then

            AvgC6 = 0.4

        ElseIf (AvgSlp > 4.5) Then

            AvgC6 = 0.5

        End If

        ' The stream length is scaled by 1000, and anything under 250 is raised to 250, which caps
        ' MetaTemp. Example: LuStrmLength 0.1 gives 100, raised to 250, and LuArea 10 then yields
        ' 0.5 × 10 × 10000 / 250 = 200.
        Temp = LuStrmLength * 1000


        If Temp < 250 Then

            Temp = 250
            MetaTemp = 0.5 * LuArea * 10000 / Temp

        Else

            ' Metres as in the branch above. Example: LuArea 100 and LuStrmLength 1 give
            ' MetaTemp 0.5*100*10000/1000 = 500.
            MetaTemp = 0.5 * LuArea * 10000 / Temp

        End If

        ' LS is computed only when LSMethod is 0; any other value leaves every LS variable
        ' unchanged.
        If LSMethod = 0 Then  'RSL is from USLE
            If (Lu = 1) Then

                ' USLE form (λ/22.13)^m × (0.065 + 0.043s + 0.0065s²) with MetaTemp as λ and
                ' AvgSlp as s. Example: MetaTemp 500 and AvgSlp 5 give m 0.5, a length term of
                ' about 4.753, a steepness term of 0.4425, and LS1 ≈ 2.103.
                LS1 = ((MetaTemp / 22.13) ^ AvgC6) * (0.065 + (0.043 * AvgSlp) + (0.0065 * (AvgSlp ^ 2)))

                ' For slope cells smaller than 50 the value is rescaled linearly, so the example
                ' above becomes 0.0793 × 2.103 + 0.1913 ≈ 0.358.
                If SlpCellSz < 50 Then

                    LS1 = 0.0793 * LS1 + 0.1913

                End If

                ' Format returns text. Under Option Strict Off the assignment converts it back to
                ' Double, which leaves the value rounded to at most five decimals.
                LS1 = Format(LS1, "0.0####")

            ElseIf (Lu = 2) Then


                LS2 = ((MetaTemp / 22.13) ^ AvgC6) * (0.065 + (0.043 * AvgSlp) + (0.0065 * (AvgSlp ^ 2)))

                If SlpCellSz < 50 Then

                    LS2 = 0.0793 * LS2 + 0.1913

                End If

                LS2 = Format(LS2, "0.0####")

            ElseIf (Lu = 3) Then

                LS3 = ((MetaTemp / 22.13) ^ AvgC6) * (0.065 + (0.043 * AvgSlp) + (0.0065 * (AvgSlp ^ 2)))

                If SlpCellSz < 50 Then

                    LS3 = 0.0793 * LS3 + 0.1913

                End If

                LS3 = Format(LS3, "0.0####")


            ElseIf (Lu = 4) Then

                LS4 = ((MetaTemp / 22.13) ^ AvgC6) * (0.065 + (0.043 * AvgSlp) + (0.0065 * (AvgSlp ^ 2)))

                If SlpCellSz < 50 Then

                    LS4 = 0.0793 * LS4 + 0.1913

                End If

                LS4 = Format(LS4, "0.0####")

            ElseIf (Lu = 5) Then

                LS5 = ((MetaTemp / 22.13) ^ AvgC6) * (0.065 + (0.043 * AvgSlp) + (0.0065 * (AvgSlp ^ 2)))

                If SlpCellSz < 50 Then

                    LS5 = 0.0793 * LS5 + 0.1913

                End If

                LS5 = Format(LS5, "0.0####")

            ElseIf (Lu = 7) Then

                LS7 = ((MetaTemp / 22.13) ^ AvgC6) * (0.065 + (0.043 * AvgSlp) + (0.0065 * (AvgSlp ^ 2)))

                If SlpCellSz < 50 Then

                    LS7 = 0.0793 * LS7 + 0.1913

                End If

                LS7 = Format(LS7, "0.0####")

            ElseIf (Lu = 10) Then

                LS10 = ((MetaTemp / 22.13) ^ AvgC6) * (0.065 + (0.043 * AvgSlp) + (0.0065 * (AvgSlp ^ 2)))

                If SlpCellSz < 50 Then

                    LS10 = 0.0793 * LS10 + 0.1913

                End If

                LS10 = Format(LS10, "0.0####")

            ElseIf (Lu = 11) Then

                LS11 = ((MetaTemp / 22.13) ^ AvgC6) * (0.065 + (0.043 * AvgSlp) + (0.0065 * (AvgSlp ^ 2)))

                If SlpCellSz < 50 Then

                    LS11 = 0.0793 * LS11 + 0.1913

                End If

                LS11 = Format(LS11, "0.0####")

            ElseIf (Lu = 12) Then

                LS12 = ((MetaTemp / 22.13) ^ AvgC6) * (0.065 + (0.043 * AvgSlp) + (0.0065 * (AvgSlp ^ 2)))

                If SlpCellSz < 50 Then

                    LS12 = 0.0793 * LS12 + 0.1913

                End If

                LS12 = Format(LS12, "0.0####")

            ElseIf (Lu = 22) Then

                ' Code 22 stores its result in LS13.
                LS13 = ((MetaTemp / 22.13) ^ AvgC6) * (0.065 + (0.043 * AvgSlp) + (0.0065 * (AvgSlp ^ 2)))

                If SlpCellSz < 50 Then

                    LS13 = 0.0793 * LS13 + 0.1913

                End If

                LS13 = Format(LS13, "0.0####")

            ElseIf (Lu = 14) Then

                LS14 = ((MetaTemp / 22.13) ^ AvgC6) * (0.065 + (0.043 * AvgSlp) + (0.0065 * (AvgSlp ^ 2)))

                If SlpCellSz < 50 Then

                    LS14 = 0.0793 * LS14 + 0.1913

                End If

                LS14 = Format(LS14, "0.0####")

            ElseIf (Lu = 21) Then

                ' Code 21 stores its result in LS15. Codes 13 and 15 have no branch in this chain
                ' and get no LS value.
                LS15 = ((MetaTemp / 22.13) ^ AvgC6) * (0.065 + (0.043 * AvgSlp) + (0.0065 * (AvgSlp ^ 2)))

                If SlpCellSz < 50 Then

                    LS15 = 0.0793 * LS15 + 0.1913

                End If

                LS15 = Format(LS15, "0.0####")

            ElseIf (Lu = 16) Then

                LS16 = ((MetaTemp / 22.13) ^ AvgC6) * (0.065 + (0.043 * AvgSlp) + (0.0065 * (AvgSlp ^ 2)))

                If SlpCellSz < 50 Then

                    LS16 = 0.0793 * LS16 + 0.1913

                End If

                LS16 = Format(LS16, "0.0####")


            End If

        End If

    End Sub


    ''' <summary>
    ''' Gathers point-source loads for one watershed polygon. Matching features are summed, and
    ''' ReadPointSourceTable is called by ID when their PTEDIT values make the running total
    ''' positive.
    ''' </summary>
    Private Sub GetPointSourceData(ByVal PtSrcSfPath As String, ByVal ShpPoly As MapWinGIS.Shape)
        Dim PtSrcLu As Integer
        Dim PtSrcSysId As Integer
        Dim PtSrcIdCount As Integer
        Dim ptLu As Short
        Dim NitroF, PhosF As Integer
        Dim tempPtSrcNitro As Double
        Dim tempPtSrcPhos As Double
        Dim ptF As Integer
        Dim PtInPoly As Boolean
        Dim ptSrcPnt As MapWinGIS.Point
        Dim PtSrcSF As New MapWinGIS.Shapefile
        Dim tempShp As MapWinGIS.Shape
        Dim PtIdx As Integer
        Dim ShpIsOK As Boolean
        Dim gw As New MapWinGIS.Utils

        '' Load PtSource Shapefile
        ''
        If IO.File.Exists(PtSrcSfPath) Then
            '' Open it and find col #s of 'Id', 'Total_N' and 'Total_P'
            With PtSrcSF
                ' A failed open sets StopGWLFE and leaves with the output arrays and lines
                ' untouched.
                ShpIsOK = PtSrcSF.Open(PtSrcSfPath)
                If Not ShpIsOK Then
                    MsgBox("Error opening Point Source table " & PtSrcSfPath)
                    StopGWLFE = True
                    Exit Sub
                Else
                    ' Field names match case-insensitively; a missing name leaves its index at 0.
                    For ptF = 0 To .NumFields - 1
                        If .Field(ptF).Name.ToUpper = "ID" Then PtSrcIdCount = ptF
                        If .Field(ptF).Name.ToUpper = "TOTAL_N" Then NitroF = ptF
                        If .Field(ptF).Name.ToUpper = "TOTAL_P" Then PhosF = ptF
                        If .Field(ptF).Name.ToUpper = "PTEDIT" Then ptLu = ptF
                    Next
                    '' Loop thru the PtSrc shapefile, see if the pt is contained within the
                    '' watershed polygon (ShpPoly), if so, set value
                    For PtIdx = 0 To .NumShapes - 1
                        tempShp = .Shape(PtIdx)
                        ' Only the first vertex of each feature is tested against the polygon.
                        ptSrcPnt = tempShp.Point(0)
                        PtInPoly = gw.PointInPolygon(ShpPoly, ptSrcPnt)
                        If PtInPoly Then
                            ' A feature counts only when its N, P and PTEDIT cells are numeric.
                            ' Its loads are divided by 12, so two features with TOTAL_N 120 and
                            ' 240 give a nitrogen sum of 10 + 20 = 30.
                            If IsNumeric(.CellValue(NitroF, PtIdx)) And IsNumeric(.CellValue(PhosF, PtIdx)) And IsNumeric(.CellValue(ptLu, PtIdx)) Then
                                PtSrcSysId = .CellValue(PtSrcIdCount, PtIdx)
                                tempPtSrcNitro += (.CellValue(NitroF, PtIdx)) / 12
                                tempPtSrcPhos += (.CellValue(PhosF, PtIdx)) / 12
                                PtSrcLu += .CellValue(ptLu, PtIdx)
                            End If
                            ' The test is on the running sum, so once it is positive, every later
                            ' feature inside the polygon triggers another call.
                            If PtSrcLu > 0 Then
                                ReadPointSourceTable(PtSrcSysId)
                            End If
                        End If
                    Next
                    .Close()
                End If
            End With
        End If
        ' A sum of 0 covers a missing file, no features inside the polygon, or PTEDIT values that
        ' add to zero. In that case all twelve entries get the summed N and P with zero flow;
        ' otherwise the arrays keep whatever the ReadPointSourceTable calls left in them.
        If PtSrcLu = 0 Then
            For ptF = 1 To 12
                PtSrcNitro(ptF) = tempPtSrcNitro
                PtSrcPhos(ptF) = tempPtSrcPhos
                PtSrcFlow(ptF) = 0
                ' Each line joins nitrogen, phosphorus and flow as text separated by commas.
                PtSrcNPFLines(ptF) = PtSrcNitro(ptF).ToString & "," & PtSrcPhos(ptF).ToString & "," & PtSrcFlow(ptF).ToString
            Next
        Else
            For ptF = 1 To 12
                PtSrcNPFLines(ptF) = PtSrcNitro(ptF).ToString & "," & PtSrcPhos(ptF).ToString & "," & PtSrcFlow(ptF).ToString
            Next
        End If
    End Sub

End Module
