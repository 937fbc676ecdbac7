' Builds a fixed-width text report of how the area in the project database's slope table splits
' across land-use, soil and slope codes. createLandUseSoilSlopeReport runs one grouped SUM query
' at a time against the project database and writes each result row as soon as it reads it.
' TotalNumberSubbasin supplies the number of subbasin sections by counting shapes in the subbasin
' shapefile. Land-use codes are named from the crop table in the SWAT2005 parameter database.
' Numeric soil codes are relabelled through g_htSTMUID_MUID. All paths and both connection strings
' come from g_OSCfg.
Option Strict Off
Imports System.IO
Imports MapWinUtility
Imports MapWinGIS
Imports MapWinInterfaces
Imports System.Text.RegularExpressions

''' <summary>
''' Writes the land use, soil and slope area report: watershed totals first, then one section
''' per subbasin. Every row divides a sum of slope.AREA (square metres) by 10000 for the hectare column, and
''' takes its percent from the raw sum.
''' </summary>
Public Class clsLUSoSLRpt
    ''' <summary>
    ''' Opens the output file before the first section and closes it only after the last subbasin.
    ''' The sections go in a fixed order: watershed land use, soils and slope, then the same three
    ''' groups for each subbasin. The code applies no sort, so rows appear in whatever order each
    ''' query returns them.
    ''' </summary>
    Public Sub createLandUseSoilSlopeReport()
        Dim stringSql As String
        Dim dataSetLandUse As DataSet
        Dim totalNumLandUse As Integer
        Dim landUseArea As Double   'in hectares
        Dim landUseAreaInAcres As Double
        Dim landUseInPercentForWatershed As Double
        Dim strTmpLandUse As String
        Dim landUseDesc As String

        Dim dataSetSoil As DataSet
        Dim strSoil As String
        Dim totalNumSoil As Integer
        Dim soilArea As Double  'In hectares
        Dim soilAreaInAcres As Double
        Dim soilInPercentForWatershed As Double
        Dim strTmpSoil As String
        Dim totNumSubbasins As Integer

        Dim strSLOPE_CODE As String
        Dim SlopeInPercentForWatershed As Double
        Dim dataSetSLOPE_CODE As DataSet

        Dim dataSetWatershedArea As DataSet
        Dim watershedAreaSq As Double
        Dim watershedArea As Double  'in hectares
        Dim watershedAreaAcres As Double
        Dim subbasinArea As Double
        Dim LandUseInPercentForSubbasin As Double
        Dim SoilInPercentForSubbasin As Double
        Dim num As Integer

        Dim ConnectionStringPrj As String
        ' Put all data together and write the report to the output file:
        Dim dataSetLUCrPNM As DataSet
        ' Used only for the crop-name lookups. Every area query goes through ConnectionStringPrj
        ' instead.
        Dim connStringSWAT2005CropDB As String = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & g_OSCfg.Swat2005ParamDbPath
        Dim strLUCrPNM As String

        Dim dataSetSLOPECODE As DataSet
        Dim dataSetSOILCODE As DataSet
        Dim dataSetLuCodeSubId As DataSet


        watershedAreaSq = 0.0
        stringSql = "SELECT Sum( slope.AREA) AS totArea " & _
                    "FROM slope;"
        watershedArea = 0.0
        'Generate the data we need:
        ConnectionStringPrj = g_OSCfg.prjConnectionString()


        dataSetWatershedArea = DBLayer.FetchData(ConnectionStringPrj, stringSql)
        ' watershedAreaSq is the one total left unchanged to the end. Every %Wat.Area below
        ' divides by it, while watershedArea and watershedAreaAcres are reused later for subbasin
        ' and land-use rows.
        watershedAreaSq = dataSetWatershedArea.Tables(0).Rows(0)("totArea")
        ' Example: a totArea of 50000 gives 5 ha in the report.
        watershedArea = watershedAreaSq / 10000.0
        ' Multiplies hectares by 2.47105381 acres per hectare. For example, 5 ha gives 12.35526905
        ' acres, written as 12.3553.
        watershedAreaAcres = watershedArea * 2.47105381  'to acres

        'Generate the data we need:
        stringSql = "SELECT slope.LU_CODE, SUM( slope.AREA) AS Area " & _
                                " FROM(slope) GROUP BY slope.LU_CODE;"
        ' Returns one row per distinct LU_CODE, and totalNumLandUse bounds the loop below.
        dataSetLandUse = DBLayer.FetchData(ConnectionStringPrj, stringSql)
        totalNumLandUse = dataSetLandUse.Tables(0).Rows.Count

        'Write the report
        Dim strmFileWriter As StreamWriter
        ' File.CreateText replaces any existing report, and it throws if the Watershed\text folder
        ' does not exist.
        strmFileWriter = File.CreateText(g_OSCfg.SwatProjectFolder & "\Watershed\text\LandUseSoilSlopeReport.txt")

        strmFileWriter.Write(StrDup(123, "_"))
        strmFileWriter.WriteLine("")
        strmFileWriter.WriteLine("")

        'This is the title of the file
        strmFileWriter.WriteLine("Detailed Land Use/ Soil/ Slope distribution       {0,10:MM/dd/yyyy}   - OpenSWAT Interface", Now())
        strmFileWriter.Write(StrDup(123, "_"))  'one line break
        strmFileWriter.WriteLine("")
        ' The header is right-aligned to column 74. That is where the area values end (a 54-wide
        ' label plus a 20-wide area), so headings sit over their numbers.
        strmFileWriter.Write("{0,74}", "Area [ha]")
        strmFileWriter.WriteLine("{0,21}", "Area [acres]")
        ' The watershed hectares use default Double formatting, unlike every other area, which is
        ' written with "#.0000".
        strmFileWriter.WriteLine("{0,10}{1,64}{2,21}", "Watershed", watershedArea, watershedAreaAcres.ToString("#.0000"))
        strmFileWriter.Write("{0,21}", "Number of Subbasins:")

        ' The count comes from the shapefile, not the slope table. It is 0 when the shapefile
        ' cannot be opened, and then no subbasin sections are written.
        totNumSubbasins = TotalNumberSubbasin()
        ' The count is padded to two characters; a larger count simply widens the line.
        strmFileWriter.Write("{0,2}", totNumSubbasins)
        strmFileWriter.WriteLine("")
        strmFileWriter.WriteLine("")  '2 line breaks

        strmFileWriter.Write(StrDup(123, "_"))  'one line break
        strmFileWriter.WriteLine("")
        strmFileWriter.WriteLine("")

        strmFileWriter.Write("{0,74}", "Area [ha]")
        strmFileWriter.Write("{0,21}", "Area [acres]")
        strmFileWriter.WriteLine("{0,10}", "%Wat.Area")
        strmFileWriter.WriteLine("{0,9}", "LANDUSE:")

        For tmpKeeperLandUse As Integer = 0 To totalNumLandUse - 1
            ' A land-use code may carry CR LF characters, so they are removed before the code is
            ' queried and before it is displayed.
            strLUCrPNM = dataSetLandUse.Tables(0).Rows(tmpKeeperLandUse)("LU_CODE")
            'Query the database and find the name of the land:
            '------------- The query for name of crop -----------:
            stringSql = "SELECT crop.CROPNAME FROM crop WHERE crop.CPNM LIKE '" & Trim(Replace(strLUCrPNM, vbCrLf, "")).Replace("'", "''") + "%';"

            ' This is the raw sum in slope.AREA units. It is divided by 10000 only where hectares
            ' are written.
            landUseArea = dataSetLandUse.Tables(0).Rows(tmpKeeperLandUse)("Area")  'In Hectares
            'Set the connection string:
            dataSetLUCrPNM = DBLayer.FetchData(connStringSWAT2005CropDB, stringSql)

            landUseDesc = ""

            ' When no crop row matches the prefix, the row is labelled Residential.
            If dataSetLUCrPNM.Tables(0).Rows.Count > 0 Then
                landUseDesc = dataSetLUCrPNM.Tables(0).Rows(0)("CROPNAME")
            Else
                'If no, then must be Residential:
                landUseDesc = "Residential"
            End If
            ' Same conversion as the watershed total: raw sum divided by 10000, then times
            ' 2.47105381.
            landUseAreaInAcres = (landUseArea / 10000.0) * 2.47105381 'to acres
            ' The ratio of two raw sums, so the divide by 10000 cancels. Example: 12500 of 50000
            ' is 25.00.
            landUseInPercentForWatershed = (landUseArea / watershedAreaSq) * 100.0 'in %
            ' The widths 45+4+5 add up to 54, so the area column lines up with the 54-wide labels
            ' of the soil and slope rows. "#.0000" drops a leading zero, so 0.5 ha prints as
            ' .5000, and "#.00" prints 0 % as .00.
            strmFileWriter.Write("{0,45}{1,4}{2,5}{3,20}{4,21}{5,10}", landUseDesc, "-->", Replace(strLUCrPNM, vbCrLf, ""), (landUseArea / 10000.0).ToString("#.0000"), landUseAreaInAcres.ToString("#.0000"), landUseInPercentForWatershed.ToString("#.00"))
            strmFileWriter.WriteLine("")
        Next tmpKeeperLandUse
        strmFileWriter.WriteLine("")
        strmFileWriter.WriteLine("")

        stringSql = "SELECT slope.SOIL_CODE, SUM( slope.AREA) AS Area " & _
                                                " FROM(slope) GROUP BY slope.SOIL_CODE;"
        dataSetSoil = DBLayer.FetchData(ConnectionStringPrj, stringSql)
        strmFileWriter.WriteLine("{0,7}", "SOILS:")

        For tmpKeep As Integer = 0 To dataSetSoil.Tables(0).Rows.Count - 1
            strTmpSoil = CStr(dataSetSoil.Tables(0).Rows(tmpKeep)("SOIL_CODE"))
            soilArea = CDbl(dataSetSoil.Tables(0).Rows(tmpKeep)("Area"))  'In Hectares
            strSoil = ""
            ' Labels a soil code in this order: "NoData", or a numeric zero such as "0" or "0.0",
            ' becomes NoData; a numeric code with a lookup entry becomes that entry's text; any
            ' other code is written as it is. OrElse and AndAlso keep CDbl and CInt from running
            ' on non-numeric codes.
            If strTmpSoil = "NoData" OrElse (IsNumeric(strTmpSoil) AndAlso CDbl(strTmpSoil) = 0) Then
                strSoil = "NoData"
            ElseIf IsNumeric(strTmpSoil) AndAlso g_htSTMUID_MUID(CInt(strTmpSoil)) IsNot Nothing Then
                strSoil = g_htSTMUID_MUID(CInt(strTmpSoil)).ToString()
            Else
                strSoil = strTmpSoil
            End If

            ' Here soilArea is the raw sum, so it is divided by 10000 before being converted to
            ' acres.
            soilAreaInAcres = (soilArea / 10000.0) * 2.47105381 'to acres
            soilInPercentForWatershed = (soilArea / watershedAreaSq) * 100.0 'in %
            strmFileWriter.Write("{0,54}{1,20}{2,21}{3,10}", strSoil.Replace(vbCrLf, ""), (soilArea / 10000.0).ToString("#.0000"), soilAreaInAcres.ToString("#.0000"), soilInPercentForWatershed.ToString("#.00"))
            strmFileWriter.WriteLine("")
        Next tmpKeep

        'breakup slope into 9 different types and by subbasins:
        stringSql = "SELECT slope.SLOPE_CODE, SUM( slope.AREA) AS Area " & _
                                            " FROM(slope) GROUP BY slope.SLOPE_CODE;"
        dataSetSLOPE_CODE = DBLayer.FetchData(ConnectionStringPrj, stringSql)
        strmFileWriter.WriteLine("{0,7}", "SLOPE:")
        ' These variables are reused for slope rows. In the slope loop, landUseArea holds the raw
        ' sum and soilArea holds hectares, the reverse of the soil loop, where soilArea is the raw
        ' sum.
        landUseArea = 0.0
        strTmpLandUse = ""
        soilArea = 0.0
        soilAreaInAcres = 0.0
        soilInPercentForWatershed = 0.0

        For tmpKeep As Integer = 0 To dataSetSLOPE_CODE.Tables(0).Rows.Count - 1
            strTmpLandUse = CStr(dataSetSLOPE_CODE.Tables(0).Rows(tmpKeep)("SLOPE_CODE"))
            landUseArea = CDbl(dataSetSLOPE_CODE.Tables(0).Rows(tmpKeep)("Area"))  'In Hectares
            ' For example, a sum of 30000 gives 3 ha, which is 7.41316143 acres, written as
            ' 7.4132.
            soilArea = landUseArea / 10000.0
            soilAreaInAcres = soilArea * 2.47105381 'to acres
            soilInPercentForWatershed = (landUseArea / watershedAreaSq) * 100.0 'in %
            strmFileWriter.Write("{0,54}{1,20}{2,21}{3,10}", Replace(strTmpLandUse, vbCrLf, ""), soilArea.ToString("#.0000"), soilAreaInAcres.ToString("#.0000"), soilInPercentForWatershed.ToString("#.00"))
            strmFileWriter.WriteLine("")
        Next tmpKeep

        'For all the Subbasin iD:
        For iSubbasin As Integer = 1 To totNumSubbasins
            strmFileWriter.WriteLine("")
            strmFileWriter.WriteLine("")

            strmFileWriter.Write(StrDup(123, "_"))  'one line break
            strmFileWriter.WriteLine("")
            strmFileWriter.Write(StrDup(123, "_"))  'one line break
            strmFileWriter.WriteLine("")
            strmFileWriter.WriteLine("")
            ' Adds a 10-wide %Sub.Area column after %Wat.Area.
            strmFileWriter.WriteLine("{0,74}{1,21}{2,10}{3,10}", "Area [ha]", "Area [acres]", "%Wat.Area", "%Sub.Area")
            'Keep the beginning of writing the information here:
            stringSql = " SELECT Sum(slope.AREA) AS SubbasinArea, slope.SUBBASIN " & _
                     " FROM(slope) " & _
                     " WHERE(slope.SUBBASIN = " & iSubbasin & ") GROUP BY slope.SUBBASIN;"
            dataSetWatershedArea = DBLayer.FetchData(ConnectionStringPrj, stringSql)

            ' Reset so that a subbasin with no slope rows shows 0 rather than the previous
            ' subbasin's area.
            subbasinArea = 0.0
            If dataSetWatershedArea.Tables(0).Rows.Count > 0 Then
                subbasinArea = dataSetWatershedArea.Tables(0).Rows(0)("SubbasinArea")
            End If
            ' From here on, watershedArea holds this subbasin's hectares. Only watershedAreaSq
            ' still holds the watershed total.
            watershedArea = (subbasinArea / 10000.0)
            watershedAreaAcres = watershedArea * 2.47105381
            ' This is the subbasin's share of the watershed. For example, 20000 of 50000 gives
            ' 40.00.
            SlopeInPercentForWatershed = (subbasinArea / watershedAreaSq) * 100.0 'in %
            ' The widths 11+43 add up to 54, so the subbasin number ends where the row labels end.
            strmFileWriter.WriteLine("{0,11}{1,43}{2,20}{3,21}{4,10}", "SUBBASIN #", iSubbasin, watershedArea.ToString("#.0000"), watershedAreaAcres.ToString("#.0000"), SlopeInPercentForWatershed.ToString("#.00"))

            strmFileWriter.WriteLine("")  '2 line breaks
            strmFileWriter.WriteLine("")

            strmFileWriter.WriteLine("{0,9}", "LANDUSE:")
            strmFileWriter.WriteLine("")

            stringSql = "SELECT slope.LU_CODE, SUM( slope.AREA) AS Area " & _
                    " FROM(slope) " & _
                    "  WHERE(slope.SUBBASIN = " & iSubbasin & ")  GROUP BY slope.LU_CODE;"
            ' Same grouping as the watershed land-use query, limited to the rows of this subbasin.
            dataSetLuCodeSubId = DBLayer.FetchData(ConnectionStringPrj, stringSql)
            For tmpKeeperLandUse As Integer = 0 To dataSetLuCodeSubId.Tables(0).Rows.Count - 1
                strLUCrPNM = CStr(dataSetLuCodeSubId.Tables(0).Rows(tmpKeeperLandUse)("LU_CODE"))
                landUseArea = CDbl(dataSetLuCodeSubId.Tables(0).Rows(tmpKeeperLandUse)("Area"))
                ' watershedArea and watershedAreaAcres are reused again, now for each land-use
                ' row's hectares and acres.
                watershedArea = (landUseArea / 10000.0)
                watershedAreaAcres = watershedArea * 2.47105381 'to acres
                landUseInPercentForWatershed = (landUseArea / watershedAreaSq) * 100.0 'in %
                ' subbasinArea is filled whenever this loop runs, because rows exist only if the
                ' subbasin has slope rows. For example, 5000 of 20000 gives 25.00.
                LandUseInPercentForSubbasin = (landUseArea / subbasinArea) * 100.0 'in %

                'Query the database and find the name of the land:
                stringSql = "SELECT crop.CROPNAME FROM crop WHERE crop.CPNM LIKE '" & strLUCrPNM.Replace(vbCrLf, "").Trim.Replace("'", "''") & "%';"

                'Set the connection string:

                dataSetLUCrPNM = DBLayer.FetchData(connStringSWAT2005CropDB, stringSql)

                ' Both branches assign landUseDesc, so no name carries over from the previous row.
                If dataSetLUCrPNM.Tables(0).Rows.Count > 0 Then
                    landUseDesc = dataSetLUCrPNM.Tables(0).Rows(0)("CROPNAME")
                Else
                    'If no, then must be Residential:
                    landUseDesc = "Residential"
                End If

                strmFileWriter.Write("{0,45}{1,4}{2,5}{3,20}{4,21}{5,10}{6,10}", landUseDesc, "-->", strLUCrPNM.Replace(vbCrLf, ""), watershedArea.ToString("#.0000"), watershedAreaAcres.ToString("#.0000"), landUseInPercentForWatershed.ToString("#.00"), LandUseInPercentForSubbasin.ToString("#.00"))
                strmFileWriter.WriteLine("")
            Next tmpKeeperLandUse
            strmFileWriter.WriteLine("")
            strmFileWriter.WriteLine("")

            strmFileWriter.WriteLine("{0,7}", "SOILS:")
            strmFileWriter.WriteLine("")
            stringSql = "SELECT slope.SOIL_CODE, SUM( slope.AREA) AS Area " & _
                   " FROM(slope) " & _
                   "  WHERE(slope.SUBBASIN = " & iSubbasin & ")  GROUP BY slope.SOIL_CODE;"
            dataSetSOILCODE = DBLayer.FetchData(ConnectionStringPrj, stringSql)
            For iSoil As Integer = 0 To dataSetSOILCODE.Tables(0).Rows.Count - 1
                strTmpSoil = CStr(dataSetSOILCODE.Tables(0).Rows(iSoil)("SOIL_CODE"))
                ' Same labelling rules as the watershed soil loop; change both together so the two
                ' sections stay consistent.
                If strTmpSoil = "NoData" OrElse (IsNumeric(strTmpSoil) AndAlso CDbl(strTmpSoil) = 0) Then
                    strSoil = "NoData"
                ElseIf IsNumeric(strTmpSoil) AndAlso g_htSTMUID_MUID(CInt(strTmpSoil)) IsNot Nothing Then
                    strSoil = g_htSTMUID_MUID(CInt(strTmpSoil)).ToString
                Else
                    strSoil = strTmpSoil
                End If

                soilArea = CDbl(dataSetSOILCODE.Tables(0).Rows(iSoil)("Area"))
                soilAreaInAcres = ((soilArea / 10000.0) * 2.47105381)
                soilInPercentForWatershed = (soilArea / watershedAreaSq) * 100.0 'in %
                ' This subbasin's soil share. The row before it computes the share of the whole
                ' watershed from the same sum.
                SoilInPercentForSubbasin = (soilArea / subbasinArea) * 100.0 'in %
                strmFileWriter.Write("{0,54}{1,20}{2,21}{3,10}{4,10}", Replace(strSoil, vbCrLf, ""), (soilArea / 10000.0).ToString("#.0000"), soilAreaInAcres.ToString("#.0000"), soilInPercentForWatershed.ToString("#.00"), SoilInPercentForSubbasin.ToString("#.00"))
                strmFileWriter.WriteLine("")
            Next iSoil
            strmFileWriter.WriteLine("")
            strmFileWriter.WriteLine("")

            strmFileWriter.WriteLine("{0,7}", "SLOPE:")
            strmFileWriter.WriteLine("")
            stringSql = "SELECT slope.SLOPE_CODE, SUM( slope.AREA) AS Area " & _
                    " FROM(slope) " & _
                    "  WHERE(slope.SUBBASIN = " & iSubbasin & ")  GROUP BY slope.SLOPE_CODE;"
            dataSetSLOPECODE = DBLayer.FetchData(ConnectionStringPrj, stringSql)

            num = dataSetSLOPECODE.Tables(0).Rows.Count
            For iSlope As Integer = 0 To num - 1 'SLOPE_CODE = row by row in Slope file
                strSLOPE_CODE = CStr(dataSetSLOPECODE.Tables(0).Rows(iSlope)("SLOPE_CODE"))
                ' Same variable reuse as the watershed slope loop: landUseArea holds the raw sum
                ' and soilArea holds hectares.
                landUseArea = CDbl(dataSetSLOPECODE.Tables(0).Rows(iSlope)("Area"))
                soilArea = landUseArea / 10000.0
                soilAreaInAcres = soilArea * 2.47105381
                soilInPercentForWatershed = (landUseArea / watershedAreaSq) * 100.0 'in %
                SoilInPercentForSubbasin = (landUseArea / subbasinArea) * 100.0 'in %
                strmFileWriter.Write("{0,54}{1,20}{2,21}{3,10}{4,10}", Replace(strSLOPE_CODE, vbCrLf, ""), soilArea.ToString("#.0000"), soilAreaInAcres.ToString("#.0000"), soilInPercentForWatershed.ToString("#.00"), SoilInPercentForSubbasin.ToString("#.00"))
                strmFileWriter.WriteLine("")
            Next iSlope
        Next iSubbasin
        ' Closing flushes the buffered text to the file. This line is reached only if no step
        ' above threw.
        strmFileWriter.Close()
    End Sub 'LandUseSoilSlopeReport

    'from SWAT
    Public Function TotalNumberSubbasin() As Integer
        ' Opens the subbasin shapefile named in g_OSCfg and returns its NumShapes. If the open
        ' fails, it logs the shapefile's message for the last error code and returns 0. Close is
        ' called only after a successful open.
        Dim subbasinShapFile As New Shapefile
        TotalNumberSubbasin = 0
        If subbasinShapFile.Open(g_OSCfg.SubWatershedFileName, Nothing) = False Then
            Logger.Dbg("clsLuSoSlRpt:SubWatershedFile:" & g_OSCfg.SubWatershedFileName & " OpenProblem " & subbasinShapFile.ErrorMsg(subbasinShapFile.LastErrorCode))
        Else
            TotalNumberSubbasin = subbasinShapFile.NumShapes
            subbasinShapFile.Close()
        End If
    End Function 'TotalNumbersubbasin
End Class
