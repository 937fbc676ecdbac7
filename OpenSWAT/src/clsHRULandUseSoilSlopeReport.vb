' Writes a fixed-width text report of how HRU area in the project database's dahrus table splits
' by land use, soil and slope, first for the whole watershed and then for each subbasin in turn.
' Every figure is a sum of ARSLP grouped by one column, converted to hectares and acres, and shown
' as a percentage of the watershed total. Subbasin sections also show it as a percentage of that
' subbasin's total. Land-use codes become crop names through prefix lookups in a second parameter
' database, and numeric soil codes are mapped through the global g_htSTMUID_MUID table. One
' StreamWriter field holds the open report from its creation until the final Close.
Imports System.IO

Public Class clsHRULandUseSoilSlopeReport

    ''' <summary>
    ''' Opened by generateHRUReport with File.CreateText and closed at its end; every section of the
    ''' report is written through this one writer, in order.
    ''' </summary>
    Private oWrite As StreamWriter
    ''' <summary>
    ''' Used only to get the subbasin count, which bounds the per-subbasin loop and is printed twice
    ''' in the header.
    ''' </summary>
    Private luSoSlRpt As clsLUSoSLRpt = New clsLUSoSLRpt

    '-------------------------------------------------------------------------------
    'GenerateHRUReport
    '-------------------------------------------------------------------------------
    Public Function generateHRUReport(ByVal lUTH As Integer, ByVal soTH As Integer, ByVal slTH As Integer) As Boolean

        ' The project database holding dahrus is the file named SwatProjectName inside
        ' SwatProjectFolder; every area query below uses this connection.
        Dim conStr As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" _
                            & g_OSCfg.SwatProjectFolder & "\" & g_OSCfg.SwatProjectName

        ' A separate parameter database, read only for the crop table that turns land-use codes
        ' into crop names.
        Dim conStr2005Param As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & g_OSCfg.Swat2005ParamDbPath

        Dim watershedArea As Double = 0

        Dim landUse As String = ""
        Dim area As Double = 0.0
        Dim landUseDescription As String = ""
        Dim datasetLU As DataSet  ''''
        Dim crp As DataSet  ''''
        Dim numLURec As Integer
        ''''
        Dim oDataSet As DataSet

        Dim totalNumSubbasins As Integer
        Dim subargestr As String
        ''''
        Dim datasetSoil As DataSet
        Dim numSoilRec As Integer
        Dim soil As String
        Dim soilArea As Double
        Dim soilAreaHa As Double    '' a hectare (ha) is a unit of area in the metric system, used for measuring land.
        Dim soilAreaAc As Double
        Dim soilSubbasinArea As Double
        Dim soilPercentWatArea As Double
        Dim soilPercentSubbasinArea As Double
        ''''
        Dim datasetSlope As DataSet
        Dim numSlopeRec As Integer
        Dim slope As String
        Dim slopeArea As Double
        Dim slopeAreaHa As Double
        Dim slopeAreaAc As Double
        Dim slopeSubbasinArea As Double
        Dim slopePercentWatArea As Double
        Dim slopePercentSubbasinArea As Double
        ''''
        Dim totalSubbasinArea As Double
        Dim totalSubbasinAreaHa As Double
        Dim totalSubbasinAreaAc As Double
        Dim subbasinPercentWatArea As Double

        ''''
        Dim cntSubb As Integer
        Dim numSubbasin As Integer
        Dim LUArea As Double
        Dim hru As String

        Dim hruAreaHa As Double
        Dim hruAreaaAc As Double

        ''''
        Dim i As Integer
        Dim soilStr As String

        ''''
        Dim rcnt As Integer

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''''Add Total HRUs, Total Watershed and Total Subbasins
        Dim totalHRUstr As String
        Dim totalHRUDT As DataSet
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim oqueryLU As String = " SELECT  dahrus.LANDUSE,  SUM(dahrus.ARSLP) as TotalLUArea FROM dahrus GROUP BY dahrus.LANDUSE;"

        ''''''''''''''''''''''''''get watershed area
        Dim totalWatershedAreastr As String
        ' Sum of ARSLP over every HRU row; this total is the denominator of every %Wat.Area
        ' figure, so all land-use, soil, slope, subbasin and HRU percentages are relative to it.
        totalWatershedAreastr = "SELECT Sum(dahrus.ARSLP) AS TotalWatershedArea FROM dahrus;"

        ' COUNT of a column counts its non-null values, so this is the number of HRU rows that
        ' have an HRU_ID.
        totalHRUstr = "SELECT COUNT(dahrus.HRU_ID) AS TotalHRUs FROM dahrus;"

        datasetLU = New DataSet
        crp = New DataSet
        Dim totalWatershedAreassDT As DataSet
        totalWatershedAreassDT = New DataSet
        totalHRUDT = New DataSet

        totalWatershedAreassDT = FetchData(conStr, totalWatershedAreastr)
        totalHRUDT = FetchData(conStr, totalHRUstr)
        datasetLU = FetchData(conStr, oqueryLU)
        ' One row per distinct LANDUSE, each with its summed ARSLP; the watershed land-use loop
        ' runs over these rows.
        numLURec = datasetLU.Tables(0).Rows.Count

        ' SUM without GROUP BY yields exactly one row, so Rows(0) is read directly.
        watershedArea = CDbl(totalWatershedAreassDT.Tables(0).Rows(0).Item("TotalWatershedArea"))

        ' Areas (square metres) are divided by 10000 to report hectares, then multiplied by 2.47105381 to get
        ' acres. For example, 50000 gives 5 ha and 12.3553 acres.
        Dim watershedAreaHa As Double = watershedArea / 10000
        Dim watershedAreaAc As Double = watershedAreaHa * 2.47105381

        ' File.CreateText replaces any earlier report at this path, and the Watershed\text folder
        ' under the project folder must already exist.
        oWrite = File.CreateText(g_OSCfg.SwatProjectFolder & "\Watershed\text\" & "HRULandUseSoilSlopeReport.txt")

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        For rcnt = 0 To 122
            oWrite.Write("_")

        Next
        oWrite.WriteLine("")
        oWrite.WriteLine("")
        ' Now is formatted as month/day/year and right-aligned in ten characters.
        oWrite.WriteLine("SWAT Model Simulation      " & "Date:       {0,10:MM/dd/yyyy}", Now)
        ' Positive widths right-align each part, so thresholds 20, 10 and 5 print as " 20 / 10 /
        ' 5 [%]" after the title and label.
        oWrite.WriteLine("{0,41}{1,26}{2,3}{3,2}{4,3}{5,2}{6,3}{7,4}", "Multiple HRUs Land Use/ Soil/ Slope Option", "THRESHOLDS :", lUTH, "/", soTH, "/", slTH, "[%]")

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''Add Total HRUs to report

        If totalHRUDT.Tables(0).Rows.Count > 0 Then
            oWrite.WriteLine("Number of HRUs: " + totalHRUDT.Tables(0).Rows(0).Item("TotalHRUs").ToString())
        End If

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        '''''Add Total Subbasins to report

        totalNumSubbasins = luSoSlRpt.TotalNumberSubbasin()
        oWrite.WriteLine("Number of Subbasins: " + totalNumSubbasins.ToString())

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        For rcnt = 0 To 122
            oWrite.Write("_")

        Next
        oWrite.WriteLine("")
        ' The header labels end at columns 74 and 95, the right edges of the area columns written
        ' below.
        oWrite.WriteLine("{0,74}{1,21}", "Area [ha]", "Area [acres]")

        ' 10 + 64 puts the hectare value's right edge at column 74, under "Area [ha]"; hectares
        ' use default Double formatting here, while acres are fixed to four decimals.
        oWrite.WriteLine("{0,10}{1,64}{2,21}", "Watershed", watershedAreaHa, watershedAreaAc.ToString("#.0000"))

        '''Write total Subbasins

        oWrite.Write("{0,21}", "Number of Subbasins:")
        oWrite.Write("{0,2}", totalNumSubbasins.ToString())

        oWrite.WriteLine("")
        oWrite.WriteLine("")

        For rcnt = 0 To 122
            oWrite.Write("_")

        Next
        oWrite.WriteLine("")
        oWrite.WriteLine("")
        ' These three header cells end at columns 74, 95 and 105, the same right edges as the
        ' land-use, soil and slope rows that follow.
        oWrite.Write("{0,74}", "Area [ha]")
        oWrite.Write("{0,21}", "Area [acres]")
        oWrite.WriteLine("{0,10}", "%Wat.Area")


        oWrite.WriteLine("{0,9}", "LANDUSE:")



        For i = 0 To numLURec - 1

            landUse = datasetLU.Tables(0).Rows(i).Item("LANDUSE")
            ' Crop names are matched by prefix: the land-use code has its line breaks removed, is
            ' trimmed, and has single quotes doubled for the SQL literal. For a code AB, any CPNM
            ' starting with AB matches.
            Dim oquerycrop As String = "SELECT crop.CROPNAME FROM crop WHERE crop.CPNM LIKE '" + _
                                        Trim(Replace(landUse, vbCrLf, "")).Replace("'", "''") + "%';"
            area = CDbl(datasetLU.Tables(0).Rows(i).Item("TotalLUArea"))

            crp = FetchData(conStr2005Param, oquerycrop)

            ' With several matches only the first row's CROPNAME is used; with none, the label
            ' falls back to "Residential".
            If (crp.Tables(0).Rows.Count > 0) Then
                landUseDescription = crp.Tables(0).Rows(0).Item("CROPNAME")
            Else
                landUseDescription = "Residential"
            End If

            Dim areaInHa As Double = area / 10000
            Dim areaInacres As Double = areaInHa * 2.47105381

            ' Percent of the whole watershed: 50000 of 1000000 m² gives 5.00. The "#.00" format
            ' drops the leading zero, so 0.25 prints as ".25".
            Dim landUsePercentWatArea As Double = area / watershedArea * 100

            ' Widths 45+4+5 put the code's right edge at column 54, and the area and percent
            ' columns then end at 74, 95 and 105, under the header. CRLF is stripped from the code
            ' so each row stays on one line.
            oWrite.Write("{0,45}{1,4}{2,5}{3,20}{4,21}{5,10}", landUseDescription, "-->", Replace(landUse, vbCrLf, ""), areaInHa.ToString("#.0000"), areaInacres.ToString("#.0000"), landUsePercentWatArea.ToString("#.00"))
            oWrite.WriteLine("")

        Next i
        oWrite.WriteLine("")
        oWrite.WriteLine("")


        ''''''Get soils from dahrus

        Dim oquerySoil As String = "SELECT dahrus.SOIL , SUM(dahrus.ARSLP) AS TotalSoilArea FROM dahrus GROUP BY dahrus.SOIL;"

        datasetSoil = New DataSet
        soil = ""
        soilArea = 0.0
        soilStr = ""
        soilAreaHa = 0.0
        soilAreaAc = 0.0
        soilPercentWatArea = 0.0


        datasetSoil = FetchData(conStr, oquerySoil)
        numSoilRec = datasetSoil.Tables(0).Rows.Count


        oWrite.WriteLine("{0,7}", "SOILS:")

        For i = 0 To numSoilRec - 1

            soil = datasetSoil.Tables(0).Rows(i).Item("SOIL")
            soilArea = CDbl(datasetSoil.Tables(0).Rows(i).Item("TotalSoilArea"))

            ' Both the code "NoData" and any numeric code equal to zero print as NoData; AndAlso
            ' stops CDbl and CInt from running on non-numeric codes.
            If (soil = "NoData" OrElse (IsNumeric(soil) AndAlso CDbl(soil) = 0)) Then
                soilStr = "NoData"

            ElseIf (IsNumeric(soil) AndAlso g_htSTMUID_MUID(CInt(soil)) IsNot Nothing) Then
                soilStr = g_htSTMUID_MUID(CInt(soil)).ToString
            Else
                soilStr = soil

            End If


            soilAreaHa = soilArea / 10000
            soilAreaAc = soilAreaHa * 2.47105381

            soilPercentWatArea = soilArea / watershedArea * 100

            ' A 54-wide soil name, then columns ending at 74, 95 and 105, as in the land-use rows.
            oWrite.Write("{0,54}{1,20}{2,21}{3,10}", Replace(soilStr, vbCrLf, ""), soilAreaHa.ToString("#.0000"), soilAreaAc.ToString("#.0000"), soilPercentWatArea.ToString("#.00"))

            oWrite.WriteLine("")

        Next i

        ''''''Get slope from dahrus
        Dim oquerySlope As String = "SELECT dahrus.SLP, SUM(dahrus.ARSLP) AS TotalSlopelArea FROM(dahrus) GROUP BY dahrus.SLP;"
        datasetSlope = New DataSet
        numSlopeRec = 0
        slopeArea = 0.0
        slope = ""
        slopeAreaHa = 0.0
        slopeAreaAc = 0.0
        slopePercentWatArea = 0.0

        datasetSlope = FetchData(conStr, oquerySlope)
        numSlopeRec = datasetSlope.Tables(0).Rows.Count

        oWrite.WriteLine("{0,7}", "SLOPE:")
        ' Slope classes print as stored in SLP, one row per distinct value, with no name lookup.
        For i = 0 To numSlopeRec - 1

            slope = datasetSlope.Tables(0).Rows(i).Item("SLP")
            slopeArea = CDbl(datasetSlope.Tables(0).Rows(i).Item("TotalSlopelArea"))


            slopeAreaHa = slopeArea / 10000
            slopeAreaAc = slopeAreaHa * 2.47105381
            slopePercentWatArea = slopeArea / watershedArea * 100

            oWrite.Write("{0,54}{1,20}{2,21}{3,10}", Replace(slope, vbCrLf, ""), slopeAreaHa.ToString("#.0000"), slopeAreaAc.ToString("#.0000"), slopePercentWatArea.ToString("#.00"))

            oWrite.WriteLine("")

        Next i

        numSubbasin = 0
        oDataSet = New DataSet

        totalSubbasinArea = 0.0
        totalSubbasinAreaHa = 0.0
        totalSubbasinAreaAc = 0.0
        subbasinPercentWatArea = 0.0
        'Subbasins Loop
        For numSubbasin = 1 To totalNumSubbasins
            oWrite.WriteLine("")
            oWrite.WriteLine("")

            For rcnt = 0 To 122
                oWrite.Write("_")

            Next
            oWrite.WriteLine("")
            For rcnt = 0 To 122
                oWrite.Write("_")

            Next
            oWrite.WriteLine("")
            oWrite.WriteLine("")

            ' Grouping by SUBBASIN under a filter on a single subbasin yields at most one row,
            ' holding its summed ARSLP.
            subargestr = "SELECT  dahrus.SUBBASIN, SUM(dahrus.ARSLP) As SubbasinArea FROM dahrus " _
                        & " WHERE(dahrus.SUBBASIN = " & numSubbasin & ") GROUP BY  dahrus.SUBBASIN;"

            oWrite.WriteLine("{0,74}{1,21}{2,10}{3,10}", "Area [ha]", "Area [acres]", "%Wat.Area", "%Sub.Area")
            oDataSet = FetchData(conStr, subargestr)
            ' Reset on every pass so an empty subbasin reports 0 rather than the previous
            ' subbasin's area; this value is the %Sub.Area denominator for the whole section.
            totalSubbasinArea = 0.0
            If (oDataSet.Tables(0).Rows.Count > 0) Then
                totalSubbasinArea = CDbl(oDataSet.Tables(0).Rows(0).Item("SubbasinArea"))
            End If
            totalSubbasinAreaHa = totalSubbasinArea / 10000
            totalSubbasinAreaAc = totalSubbasinAreaHa * 2.47105381
            subbasinPercentWatArea = totalSubbasinArea / watershedArea * 100

            ' This line has no %Sub.Area cell; 11+43 puts the subbasin number's right edge at
            ' column 54, in line with the names in the rows below.
            oWrite.WriteLine("{0,11}{1,43}{2,20}{3,21}{4,10}", "SUBBASIN #", numSubbasin, totalSubbasinAreaHa.ToString("#.0000"), totalSubbasinAreaAc.ToString("#.0000"), subbasinPercentWatArea.ToString("#.00"))

            '''''Land Use loop 
            Dim oquerySubbasinLU As String = "SELECT dahrus.LANDUSE,  SUM(dahrus.ARSLP) as LUSubbasinArea FROM dahrus " _
                          & " Where(dahrus.SUBBASIN = " & numSubbasin & ") GROUP BY  dahrus.LANDUSE;"


            Dim datasetSubbasinLU As New DataSet
            Dim numSubbasinLURec As Integer
            datasetSubbasinLU = FetchData(conStr, oquerySubbasinLU)
            numSubbasinLURec = datasetSubbasinLU.Tables(0).Rows.Count


            Dim SubbasinLUArea As Double
            Dim SubbasinLUAreaHa As Double
            Dim SubbasinLUAreaAc As Double
            Dim SubbasinLUPercentWatArea As Double
            Dim SubbasinLUPercentSubbasinArea As Double
            oWrite.WriteLine("")
            oWrite.WriteLine("")
            oWrite.WriteLine("{0,9}", "LANDUSE:")
            oWrite.WriteLine("")
            For cntSubb = 0 To numSubbasinLURec - 1
                landUse = datasetSubbasinLU.Tables(0).Rows(cntSubb).Item("LANDUSE")
                SubbasinLUArea = CDbl(datasetSubbasinLU.Tables(0).Rows(cntSubb).Item("LUSubbasinArea"))

                SubbasinLUAreaHa = SubbasinLUArea / 10000
                SubbasinLUAreaAc = SubbasinLUAreaHa * 2.47105381

                SubbasinLUPercentWatArea = SubbasinLUArea / watershedArea * 100
                ' Example: a 20000 m² land use in an 80000 m² subbasin of a 400000 m² watershed
                ' shows 5.00 %Wat.Area and 25.00 %Sub.Area.
                SubbasinLUPercentSubbasinArea = SubbasinLUArea / totalSubbasinArea * 100


                ' The same prefix lookup as in the watershed section, repeated for each land-use
                ' row of each subbasin.
                Dim oquerySubbasinLUCrop As String = "SELECT crop.CROPNAME FROM crop WHERE crop.CPNM LIKE '" + _
                                                            Trim(Replace(landUse, vbCrLf, "")).Replace("'", "''") + "%';"
                Dim dsLUCluSubbasinCrop As New DataSet
                dsLUCluSubbasinCrop = FetchData(conStr2005Param, oquerySubbasinLUCrop)


                If (dsLUCluSubbasinCrop.Tables(0).Rows.Count > 0) Then
                    landUseDescription = dsLUCluSubbasinCrop.Tables(0).Rows(0).Item("CROPNAME")
                Else
                    landUseDescription = "Residential"
                End If

                oWrite.Write("{0,45}{1,4}{2,5}{3,20}{4,21}{5,10}{6,10}", landUseDescription, "-->", Replace(landUse, vbCrLf, ""), SubbasinLUAreaHa.ToString("#.0000"), SubbasinLUAreaAc.ToString("#.0000"), SubbasinLUPercentWatArea.ToString("#.00"), SubbasinLUPercentSubbasinArea.ToString("#.00"))

                oWrite.WriteLine("")
            Next cntSubb

            oWrite.WriteLine("")
            oWrite.WriteLine("")

            oWrite.WriteLine("{0,7}", "SOILS:")
            oWrite.WriteLine("")

            ''''''Get soils from dahrus
            Dim oquerySubbasinSoil As String = "SELECT dahrus.SOIL, SUM( dahrus.ARSLP) as SoilSubbasinArea FROM dahrus WHERE(dahrus.SUBBASIN = " & numSubbasin & ") GROUP BY dahrus.SOIL; "

            Dim datasetSubbasinSoil As New DataSet
            Dim numSubbasinSoilRec As Integer

            datasetSubbasinSoil = FetchData(conStr, oquerySubbasinSoil)
            numSubbasinSoilRec = datasetSubbasinSoil.Tables(0).Rows.Count

            For cntSubb = 0 To numSubbasinSoilRec - 1

                ' Soil codes get the same NoData and g_htSTMUID_MUID mapping as in the watershed
                ' soil list.
                soil = datasetSubbasinSoil.Tables(0).Rows(cntSubb).Item("SOIL")

                If (soil = "NoData" OrElse (IsNumeric(soil) AndAlso CDbl(soil) = 0)) Then
                    soilStr = "NoData"
                ElseIf (IsNumeric(soil) AndAlso g_htSTMUID_MUID(CInt(soil)) IsNot Nothing) Then
                    soilStr = g_htSTMUID_MUID(CInt(soil)).ToString

                Else
                    soilStr = soil
                End If

                soilSubbasinArea = CDbl(datasetSubbasinSoil.Tables(0).Rows(cntSubb).Item("SoilSubbasinArea"))


                soilAreaHa = soilSubbasinArea / 10000
                soilAreaAc = soilAreaHa * 2.47105381

                soilPercentWatArea = soilSubbasinArea / watershedArea * 100
                soilPercentSubbasinArea = soilSubbasinArea / totalSubbasinArea * 100

                oWrite.Write("{0,54}{1,20}{2,21}{3,10}{4,10}", Replace(soilStr, vbCrLf, ""), soilAreaHa.ToString("#.0000"), soilAreaAc.ToString("#.0000"), soilPercentWatArea.ToString("#.00"), soilPercentSubbasinArea.ToString("#.00"))

                oWrite.WriteLine("")

            Next cntSubb

            oWrite.WriteLine("")
            oWrite.WriteLine("")

            oWrite.WriteLine("{0,7}", "SLOPE:")
            oWrite.WriteLine("")

            ''''''Get slope from dahrus

            Dim oquerySubbasinSlp As String = "SELECT dahrus.SLP, Sum( dahrus.ARSLP) as SlopeSubbasinArea FROM dahrus WHERE(dahrus.SUBBASIN = " & numSubbasin & ") GROUP BY dahrus.SLP;"

            Dim datasetSubbasinSlp As New DataSet
            Dim numSubbasinSlpRec As Integer

            datasetSubbasinSlp = FetchData(conStr, oquerySubbasinSlp)
            numSubbasinSlpRec = datasetSubbasinSlp.Tables(0).Rows.Count

            For cntSubb = 0 To numSubbasinSlpRec - 1

                slope = datasetSubbasinSlp.Tables(0).Rows(cntSubb).Item("SLP")
                slopeSubbasinArea = CDbl(datasetSubbasinSlp.Tables(0).Rows(cntSubb).Item("SlopeSubbasinArea"))
                slopeAreaHa = slopeSubbasinArea / 10000
                slopeAreaAc = slopeAreaHa * 2.47105381
                slopePercentWatArea = slopeSubbasinArea / watershedArea * 100
                slopePercentSubbasinArea = slopeSubbasinArea / totalSubbasinArea * 100

                oWrite.Write("{0,54}{1,20}{2,21}{3,10}{4,10}", Replace(slope, vbCrLf, ""), slopeAreaHa.ToString("#.0000"), slopeAreaAc.ToString("#.0000"), slopePercentWatArea.ToString("#.00"), slopePercentSubbasinArea.ToString("#.00"))
                oWrite.WriteLine("")

            Next cntSubb

            ' Unlike the grouped queries, this returns one row per HRU in the subbasin, each with
            ' its own ARSLP.
            Dim oquerySubbasinHRUs As String = "SELECT dahrus.HRU_ID, dahrus.LANDUSE, dahrus.UNIQUECOMB, dahrus.ARSLP FROM dahrus WHERE dahrus.SUBBASIN= " & numSubbasin & ";"


            Dim datasetSubbasinHRUs As New DataSet
            Dim numSubbasinHRURec As Integer
            numSubbasinHRURec = 0


            datasetSubbasinHRUs = FetchData(conStr, oquerySubbasinHRUs)
            numSubbasinHRURec = datasetSubbasinHRUs.Tables(0).Rows.Count

            oWrite.WriteLine("")
            oWrite.WriteLine("HRUs")
            Dim uniquecomb As String
            Dim uniqueCombAnalizedSp As Integer
            Dim spaces As Integer
            For cntSubb = 0 To numSubbasinHRURec - 1

                hru = datasetSubbasinHRUs.Tables(0).Rows(cntSubb).Item("HRU_ID")
                landUse = datasetSubbasinHRUs.Tables(0).Rows(cntSubb).Item("LANDUSE")


                ' Each HRU repeats the crop lookup, so the parameter database is queried once per
                ' HRU row.
                Dim sqlStrHRUCrop As String = "SELECT crop.CROPNAME FROM crop WHERE crop.CPNM LIKE '" + _
                                                        Trim(Replace(landUse, vbCrLf, "")).Replace("'", "''") + "%';"
                Dim dsSubbasinHRUCrop As New DataSet
                dsSubbasinHRUCrop = FetchData(conStr2005Param, sqlStrHRUCrop)

                If (dsSubbasinHRUCrop.Tables(0).Rows.Count > 0) Then
                    landUseDescription = dsSubbasinHRUCrop.Tables(0).Rows(0).Item("CROPNAME")
                Else
                    landUseDescription = "Residential"
                End If


                uniquecomb = datasetSubbasinHRUs.Tables(0).Rows(cntSubb).Item("UNIQUECOMB")
                uniqueCombAnalizedSp = uniquecomb.Length
                LUArea = CDbl(datasetSubbasinHRUs.Tables(0).Rows(cntSubb).Item("ARSLP"))


                hruAreaHa = LUArea / 10000
                spaces = 38 - uniqueCombAnalizedSp
                hruAreaaAc = hruAreaHa * 2.47105381
                Dim hruPercentWatArea As Double = LUArea / watershedArea * 100
                ' The HRU's share of the watershed and of its subbasin, using the same two
                ' denominators as the section totals above.
                Dim hruPercentSubbasinArea As Double = LUArea / totalSubbasinArea * 100

                'HRU #    LULB [Ha]       UNIQUECOMB       HRUArea [ha]    HRUArea [ac]  %Wat.Area %Sub.Area    SUBBASIN 
                oWrite.WriteLine("{0,3}{1,30}{2,4}{3,20}{4,20}{5,21}{6,10}{7,10}{8,5}", hru, landUseDescription, "-->", uniquecomb, hruAreaHa.ToString("#.0000"), hruAreaaAc.ToString("#.0000"), hruPercentWatArea.ToString("#.00"), hruPercentSubbasinArea.ToString("#.00"), numSubbasin)

            Next cntSubb


        Next numSubbasin


        ' Closing flushes the buffered text to the file; the writer field is not used again after
        ' this.
        oWrite.Close()

    End Function


End Class
