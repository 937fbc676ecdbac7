' Reads the GWLF-E summary output files for each basin, works out total and per-hectare sediment,
' nitrogen and phosphorus loads, writes them to the basin shapefile's table, and colours the map
' by one chosen load. ViewGWLFOutputResults first gets the list of output files from FrmErrorLog.
' It then zeroes the load fields of the matching basin layer and pairs each basin's ID with the ID
' embedded in each file name. Per-basin values are kept in PublicVariables, passed to
' SetLoadsToTable, and collected into arrays that are sorted and handed to AssembleColorScheme.
' Between writing and colouring, the layer is removed and added again so the map shows the edited
' table.
Option Explicit On

Imports MapWinGeoProc
Imports System.IO

Partial Module GWLFUtilities

    ''' <summary>
    ''' LoadParam picks which array and field get coloured at the end: "Sediment", "TotN", "TotP",
    ''' "SedimentHa", "TotNHa" or "TotPHa". Any other value still writes the tables but colours
    ''' nothing.
    ''' </summary>
    Public Sub ViewGWLFOutputResults(ByVal LoadParam As String)
        'calculates the load parameter per ha for output to the output database

        Dim frmGWLFEB As New FrmErrorLog() 'to look up the output files to write basin results into GWLF-E Dbase
        Dim OutFile() As String
        Dim ind As Integer
        Dim ColorScheme() As String
        Dim LocalDbase As String 'user-specified output database GWLF-E  
        Dim dTable As New MapWinGIS.Table
        Dim dbfName As String = "" 'name of the dbf file to update
        Dim loadDS As New MapWinGIS.Shapefile
        Dim locFN As String = "" 'shapefile to look up load and unit area load information from user-specified dbase 
        Dim i, BasinRec, NumRecords, BasinID, TotSedTField, TotNTField, TotPTField, SedHaField, NHaField, PHaField As Integer 'to look up fields in loadDS
        Dim CurrentLine, LoadLine, CurrentMo, CurrentYr, NumPt, OutFilesDir As String
        Dim CurrentFile As Integer
        Dim strSplit(2), SplitLine(21) As String
        Dim dataReader As System.IO.StreamReader
        Dim TotalSed, TotalN, TotalP, SedHa, N_ha, P_ha, areakm2, areaHa As Double
        Dim LineCount As Integer
        Dim BasinPoly As MapWinGIS.Shape
        Dim BasinArea As Double
        Dim UtilTool As New MapWinGIS.Utils 'to calculate the basin polygon area
        '*** Now variables for the arrays for the color fields    
        Dim SedArray(), TotNArray(), TotPArray(), SedHaArray(), TotNHaArray(), TotPHaArray() As Double

        ' -1 marks a field as not found, so the zeroing loop below skips it. The indices are not
        ' reset between matching layers.
        SedHaField = -1
        NHaField = -1
        PHaField = -1
        TotSedTField = -1
        TotNTField = -1
        TotPTField = -1
        Dim LoadTField, LoadField, LoadFieldHa, LoadFieldN, LoadFieldP, LoadFieldC As New MapWinGIS.Field

        '****Read in user-specified output databases from GWLF-E Beta Run
        frmGWLFEB.GetOutputFiles()

        If frmGWLFEB.OutFiles Is Nothing Then
            Exit Sub
        End If

        OutFile = frmGWLFEB.OutFiles 'store output databases into an array

        'need multiple outputs for this to work
        If OutFile.GetLength(0) < 2 Then
            MsgBox("There is only one output file available. For displaying output results properly, more than one output file is required.", vbExclamation, "Only One Output File Available")
            Exit Sub
        End If

        ' Every layer whose lower-cased name is in the list is handled. When several match, locFN,
        ' dbfName and NumRecords keep the values of the last one.
        For ind = 0 To g_MapWin.Layers.NumLayers - 1
            Select Case g_MapWin.Layers(ind).Name.ToLower
                Case "basins", "tot sed (metric tons)", "tot n (kg)", "tot p (kg)", "tot sed (kg/ha)", "tot n (kg/ha)", "tot p (kg/ha)"
                    loadDS.Open(g_MapWin.Layers(ind).FileName)
                    NumRecords = loadDS.NumShapes
                    locFN = g_MapWin.Layers(ind).FileName
                    ' The text comparison also matches ".SHP". A count of -1 replaces every
                    ' occurrence.
                    dbfName = Replace(g_MapWin.Layers(ind).FileName, ".shp", ".dbf", 1, -1, CompareMethod.Text)
                    For i = 0 To loadDS.NumFields - 1
                        If loadDS.Field(i).Name.ToUpper = "ID" Then
                            BasinID = i
                        End If
                        If loadDS.Field(i).Name.ToUpper = "SED_TON" Then
                            TotSedTField = i
                        End If
                        If loadDS.Field(i).Name.ToUpper = "TOTN_KG" Then
                            TotNTField = i
                        End If
                        If loadDS.Field(i).Name.ToUpper = "TOTP_KG" Then
                            TotPTField = i
                        End If
                        If loadDS.Field(i).Name.ToUpper = "SED_TON_HA" Then
                            SedHaField = i
                        End If
                        If loadDS.Field(i).Name.ToUpper = "TOTN_KG_HA" Then
                            NHaField = i
                        End If
                        If loadDS.Field(i).Name.ToUpper = "TOTP_KG_HA" Then
                            PHaField = i
                        End If
                    Next
                    ' All found load fields are set to 0 first, so a basin with no matching output
                    ' file shows 0 rather than a value from an earlier run.
                    ' StopEditingShapes(True, True) saves the edits.
                    loadDS.StartEditingShapes(True)
                    For i = 0 To loadDS.NumShapes - 1
                        If TotSedTField >= 0 Then
                            loadDS.EditCellValue(TotSedTField, i, 0)
                        End If
                        If TotNTField >= 0 Then
                            loadDS.EditCellValue(TotNTField, i, 0)
                        End If
                        If TotPTField >= 0 Then
                            loadDS.EditCellValue(TotPTField, i, 0)
                        End If
                        If SedHaField >= 0 Then
                            loadDS.EditCellValue(SedHaField, i, 0)
                        End If
                        If NHaField >= 0 Then
                            loadDS.EditCellValue(NHaField, i, 0)
                        End If
                        If PHaField >= 0 Then
                            loadDS.EditCellValue(PHaField, i, 0)
                        End If
                    Next
                    loadDS.StopEditingShapes(True, True)
                    loadDS.Close()
            End Select
        Next

        ' NumRecords stays 0 when no layer matched, so that case also ends at the single-basin
        ' message.
        If NumRecords > 1 Then 'set up arrays for unit area and select load parameter values for color scheme

            ReDim SedArray(0 To NumRecords - 1)
            ReDim TotNArray(0 To NumRecords - 1)
            ReDim TotPArray(0 To NumRecords - 1)
            ReDim SedHaArray(0 To NumRecords - 1)
            ReDim TotNHaArray(0 To NumRecords - 1)
            ReDim TotPHaArray(0 To NumRecords - 1)

            '*** Storing the BasinID and Polygon
            loadDS.Open(locFN)

            ' The ID field index is looked up again on the reopened file rather than trusted from
            ' the layer loop.
            For i = 0 To loadDS.NumFields - 1
                If loadDS.Field(i).Name.ToUpper = "ID" Then
                    BasinID = i
                End If
            Next

            For BasinRec = 0 To loadDS.NumShapes - 1
                PublicVariables.BasinID = CStr(loadDS.CellValue(BasinID, BasinRec))
                PublicVariables.BasinPoly = loadDS.Shape(BasinRec)
                ' The area is rounded to whole square map units and divided by 10000, which gives
                ' hectares when the units are metres. For example, 2,000,000 becomes 200 ha.
                PublicVariables.BasinArea = Math.Round(UtilTool.Area(PublicVariables.BasinPoly))
                PublicVariables.BasinAreaHa = PublicVariables.BasinArea / 10000.0 'in ha

                For CurrentFile = 0 To OutFile.GetLength(0) - 1 'for each output database, look up values
                    CurrentLine = OutFile(CurrentFile)
                    Dim fName As String = System.IO.Path.GetFileName(CurrentLine)
                    OutFilesDir = Replace(CurrentLine, fName, "")
                    ' The basin id is the part after the first dash, e.g. "run-12_sum.dat" gives
                    ' "run,12" and then "12". A name with no dash is skipped.
                    CurrentMo = Replace(fName, "_sum.dat", "")
                    CurrentYr = Replace(CurrentMo, "-", ",")
                    strSplit = Split(CurrentYr, ",", -1, CompareMethod.Text)
                    If strSplit.GetUpperBound(0) < 1 Then
                        Continue For
                    End If
                    ' NumPt is compared with BasinID as a string below, so an ID of "012" in a
                    ' file name does not match a basin ID of "12".
                    NumPt = strSplit(1)

                    dataReader = New System.IO.StreamReader(CurrentLine)
                    LineCount = 0
                    LoadLine = dataReader.ReadLine() 'reads the header and read the first basin's row

                    LineCount = 1
                    Do While Not LoadLine Is Nothing
                        LoadLine = dataReader.ReadLine() 'read the next basin in the file
                        LineCount = LineCount + 1

                        If LineCount = 27 And NumPt = PublicVariables.BasinID Then 'gets row information for current point

                            ' In the comma-split row, zero-based columns 2, 4 and 6 hold the total
                            ' sediment, N and P loads.
                            SplitLine = Split(LoadLine, ",", -1, CompareMethod.Text)
                            TotalSed = CDbl(SplitLine(2)) 'total sediment load
                            TotalN = CDbl(SplitLine(4)) 'total N load
                            TotalP = CDbl(SplitLine(6)) 'total P load
                            ' Per-hectare values divide by the basin area, and sediment is also
                            ' multiplied by 1000. For example, TotalSed 50 over 200 ha gives 250,
                            ' and TotalN 400 gives 2.
                            SedHa = TotalSed / PublicVariables.BasinAreaHa * 1000.0
                            N_ha = TotalN / PublicVariables.BasinAreaHa
                            P_ha = TotalP / PublicVariables.BasinAreaHa

                            ' Formatting with "#.0#" and converting back rounds to at most two
                            ' decimals, so 3.14159 becomes 3.14 and 12.3 stays 12.3.
                            TotalSed = CDbl(Format(TotalSed, "#.0#"))
                            TotalN = CDbl(Format(TotalN, "#.0#"))
                            TotalP = CDbl(Format(TotalP, "#.0#"))
                            SedHa = CDbl(Format(SedHa, "#.0#"))
                            N_ha = CDbl(Format(N_ha, "#.0#"))
                            P_ha = CDbl(Format(P_ha, "#.0#"))

                            SetLoadsToTable(dbfName, PublicVariables.BasinID, TotalSed, TotalN, TotalP, SedHa, N_ha, P_ha, LoadParam)

                            ' Arrays are indexed by shape position. A basin whose ID matches no
                            ' file keeps the 0 that ReDim gave it.
                            SedArray(BasinRec) = TotalSed
                            TotNArray(BasinRec) = TotalN
                            TotPArray(BasinRec) = TotalP
                            SedHaArray(BasinRec) = SedHa
                            TotNHaArray(BasinRec) = N_ha
                            TotPHaArray(BasinRec) = P_ha
                        End If
                    Loop
                    ' Each output file's reader is closed before the next file is opened, once per
                    ' basin per file.
                    dataReader.Close()
                Next
            Next
            loadDS.Close()

            'add back layer that was modified
            For ind = 0 To g_MapWin.Layers.NumLayers - 1
                ' The edited file is found by file name, and its display name is reused so the
                ' layer reappears under the same name.
                If locFN = g_MapWin.Layers(ind).FileName Then
                    Dim lyrName As String = g_MapWin.Layers(ind).Name
                    g_MapWin.Layers.Remove(ind)
                    g_MapWin.Layers.Add(locFN, lyrName)
                    Exit For
                End If
            Next

            ' Each array is sorted ascending on its own, so the link between a position and a
            ' basin is lost. AssembleColorScheme receives only the value distribution plus the
            ' field index of the column to colour.
            Array.Sort(SedArray)
            Array.Sort(TotNArray)
            Array.Sort(TotPArray)
            Array.Sort(SedHaArray)
            Array.Sort(TotNHaArray)
            Array.Sort(TotPHaArray)

            Select Case LoadParam
                Case "Sediment"
                    AssembleColorScheme(SedArray, LoadParam, TotSedTField)
                Case "TotN"
                    AssembleColorScheme(TotNArray, LoadParam, TotNTField)
                Case "TotP"
                    AssembleColorScheme(TotPArray, LoadParam, TotPTField)
                Case "SedimentHa"
                    AssembleColorScheme(SedHaArray, LoadParam, SedHaField)
                Case "TotNHa"
                    AssembleColorScheme(TotNHaArray, LoadParam, NHaField)
                Case "TotPHa"
                    AssembleColorScheme(TotPHaArray, LoadParam, PHaField)
            End Select
        Else
            ' This message also appears when no layer in the map had one of the listed names.
            MsgBox("The Basins layer only contains one basin. Output results can only be displayed for multiple basin analysis", vbExclamation, "Single Basin")
        End If

    End Sub

End Module
