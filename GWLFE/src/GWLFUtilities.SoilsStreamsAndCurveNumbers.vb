' Prepares clipped soil and stream layers and derives per-basin inputs for the model, all kept in
' module-level globals. StreamLength sums rounded shape lengths into TotStrmLength.
' ProcessSoilData writes a numeric MUHYG_NUM column (1–4) from the letter grades in MUHSG_DOM.
' AverageHygAwcKf reads that column with MU_AWC and MU_KF and builds area-weighted averages in
' AvgHyg, AvgAwc and AvgKf, using each polygon's share of BasinArea. CalcCN turns a numeric group
' back into a letter and sets the curve-number global for one land use, and LSMFactor maps a slope
' to a stepped factor.
Imports MapWinGIS
Partial Module GWLFUtilities


    ''' <summary>
    ''' Removes the MWShapeID column from the .dbf that sits beside the given file. The path is cut
    ''' at its first period and ".dbf" is appended, e.g. C:\data\soils.shp becomes
    ''' C:\data\soils.dbf. With no period in the path, IndexOf returns -1, Substring throws, and the
    ''' Catch block shows the exception.
    ''' </summary>
    Private Sub delField(ByVal sClippedFile As String)

        Dim oTable As MapWinGIS.Table
        Dim lfieldIndex As Long = -1
        Dim lResult As Boolean
        Dim fieldName As String
        Dim i As Long
        Try

            oTable = New MapWinGIS.Table
            sClippedFile = sClippedFile.Substring(0, sClippedFile.IndexOf(".", 0))
            sClippedFile += ".dbf"
            'open table
            lResult = oTable.Open(sClippedFile)
            If Not (lResult) Then
                MsgBox("Error opening " & sClippedFile & " as table")
                Exit Sub
            End If
            'start table editing
            lResult = oTable.StartEditingTable()
            If Not (lResult) Then
                MsgBox("Error StartEditingTable")
                Exit Sub
            End If
            'loop through the fields and find the MWShapeID field
            For i = 0 To oTable.NumFields - 1
                fieldName = oTable.Field(i).Name
                If (fieldName = "MWShapeID") Then
                    lfieldIndex = i
                    Exit For
                End If
            Next i
            If (lfieldIndex <> -1) Then
                'delete MWShapeID field in the attribute table 
                'of the current shapefile
                lResult = oTable.EditDeleteField(lfieldIndex)
                If Not (lResult) Then
                    MsgBox("Error EditDeleteField")
                    Exit Sub
                End If
            End If

            ' Passing True keeps the edits. This runs whether or not a field was deleted.
            lResult = oTable.StopEditingTable(True)
            If Not (lResult) Then
                MsgBox("Error StopEditingTable")
                Exit Sub
            End If
            'close table 
            lResult = oTable.Close()
            If Not (lResult) Then
                MsgBox("Error closing table")
                Exit Sub
            End If

        Catch ex As Exception
            Dim sStr As String = " Exception " + ex.ToString

            MsgBox(sStr)
        End Try
    End Sub


    ''' <summary>
    ''' Reads the stream shapefile, sums its shape lengths, and stores the total in TotStrmLength.
    ''' If the file does not exist, TotStrmLength keeps whatever value it had.
    ''' </summary>
    Private Sub StreamLength(ByVal ClPath As String, ByVal StreamFilePath As String)

        Dim LenUtil As New MapWinGIS.Utils
        Dim sf As New MapWinGIS.Shapefile
        If System.IO.File.Exists(StreamFilePath) = True Then
            Dim sclp As String = ClPath + "streamsclip.dbf"
            Dim sStreams As MapWinGIS.Shapefile = sf
            Dim ok As Boolean = sStreams.Open(StreamFilePath)
            If Not ok Then
                MsgBox("Streams Clip could not be opened")
                Return
            End If

            Dim sum As Double = 0
            ' StrmLengthFlag controls only the status text and the summary message. The total and
            ' the progress bar value are updated either way.
            If StrmLengthFlag = True Then

                g_MapWin.StatusBar.Item(2).Text = "Calculating stream length..."
                g_MapWin.StatusBar.ShowProgressBar = True
            End If
            For i As Integer = 0 To sStreams.NumShapes - 1
                ' Each length is rounded before it is added, e.g. 12.4 and 7.6 give 12 + 8 = 20.
                ' Math.Round uses banker's rounding by default, so 12.5 becomes 12.
                sum += System.Math.Round(LenUtil.Length(sStreams.Shape(i)))
                ' VB's "/" gives a Double here, so shape 1 of 4 shows 25. The last value reached
                ' is (n-1)/n*100, not 100.
                g_MapWin.StatusBar.ProgressBarValue = (i / sStreams.NumShapes) * 100
            Next
            g_MapWin.StatusBar.ShowProgressBar = False
            TotStrmLength = sum
            If StrmLengthFlag = True Then
                ' Format returns a string, which is converted back to Double, so one decimal is
                ' kept. The total is treated as metres, e.g. 12345 → 12.3 km. Miles come from the
                ' rounded km: 12.3 × 0.62137 = 7.64…, shown as 7.6.
                Dim TotalLengthKm As Double = Format(TotStrmLength / 1000, "0.0")
                Dim TotalLengthMiles As Double = Format((TotalLengthKm) * 0.62137, "0.0")
                Dim MsgStrmLength As String = "Total stream length: " + TotalLengthKm.ToString + " Km," + vbCr + _
                                            TotalLengthMiles.ToString + " Miles,"
                MsgBox(MsgStrmLength, vbInformation, "Total Stream Length")
            End If
            sStreams = Nothing

        End If
    End Sub

    ''' <summary>
    ''' Opens the soil layer's .dbf and writes 1, 2, 3, 4 or 0 into MUHYG_NUM for each row, based on
    ''' its MUHSG_DOM letter. If MUHYG_NUM is absent, the column is inserted first.
    ''' </summary>
    Private Sub ProcessSoilData(ByVal ClPath As String, ByVal SoilFilePath As String)
        Dim fld As MapWinGIS.Field = New MapWinGIS.Field
        Dim MUAWCIndex As Long
        Dim tempVal As String
        ' -1 marks a missing MUHSG_DOM. MUHYG_NUMIndex is left at its default of 0, which the
        ' ElseIf below treats as "column not present".
        Dim MUHSG_DOMIndex As Long = -1
        Dim MUHYG_NUMIndex As Long
        Dim newFld As Field = New Field
        Dim MUKFIndex As Long
        Dim i As Integer
        Dim ij As Integer
        Dim sclp As String
        Dim sShape As MapWinGIS.Shapefile
        Dim sTab As MapWinGIS.Table = New MapWinGIS.Table
        Dim ok As Boolean
        Dim lResult As Boolean
        Dim LenUtil As New MapWinGIS.Utils
        Dim numrows As Integer

        sShape = New MapWinGIS.Shapefile

        If System.IO.File.Exists(SoilFilePath) = True Then
            ' Every ".shp" in the path is replaced, not just the extension.
            sclp = Replace(SoilFilePath, ".shp", ".dbf")
            lResult = sTab.Open(sclp)
            If Not (lResult) Then
                MsgBox("Error opening " & sclp & " as table")
                Return
            End If
            numrows = sTab.NumRows

            ' Names are compared in upper case. If a name repeats, the last column wins.
            For ij = 0 To sTab.NumFields - 1
                If sTab.Field(ij).Name.ToUpper = "MU_AWC" Then
                    MUAWCIndex = ij
                End If
                If sTab.Field(ij).Name.ToUpper = "MU_KF" Then
                    MUKFIndex = ij
                End If
                If sTab.Field(ij).Name.ToUpper = "MUHSG_DOM" Then
                    MUHSG_DOMIndex = ij
                End If
                If sTab.Field(ij).Name.ToUpper = "MUHYG_NUM" Then
                    MUHYG_NUMIndex = ij

                End If

            Next
            ' Without MUHSG_DOM there is nothing to convert. The routine shows a message, sets the
            ' global StopGWLFE flag and leaves without touching the table.
            If MUHSG_DOMIndex = -1 Then
                MsgBox("Shape file " & SoilFilePath & " does not contain required field MUHSG_DOM.", MsgBoxStyle.Critical, "ProcessSoilData Failed")
                StopGWLFE = True
                Exit Sub
            ElseIf (MUHYG_NUMIndex = 0) Then

                ' The new column is placed directly after MUHSG_DOM. Only its name is set, so its
                ' type and width are whatever a new Field object carries.
                newFld.Name = "MUHYG_NUM"
                MUHYG_NUMIndex = MUHSG_DOMIndex + 1
                lResult = sTab.StartEditingTable()
                lResult = sTab.EditInsertField(newFld, MUHYG_NUMIndex)
            Else
                ' An existing MUHYG_NUM is filled in place, which needs the table in edit mode too.
                lResult = sTab.StartEditingTable()
            End If

            ' The letters A–D (any case) map to 1–4 and an empty cell maps to 0. Any other text,
            ' such as "A/D", leaves the cell as it was.
            For i = 0 To numrows - 1

                tempVal = sTab.CellValue(MUHSG_DOMIndex, i)
                If tempVal.ToUpper() = "A" Then
                    sTab.EditCellValue(MUHYG_NUMIndex, i, 1)
                End If
                If tempVal.ToUpper() = "B" Then
                    sTab.EditCellValue(MUHYG_NUMIndex, i, 2)
                End If
                If tempVal.ToUpper() = "C" Then
                    sTab.EditCellValue(MUHYG_NUMIndex, i, 3)
                End If
                If tempVal.ToUpper() = "D" Then
                    sTab.EditCellValue(MUHYG_NUMIndex, i, 4)
                End If
                If tempVal = "" Then
                    sTab.EditCellValue(MUHYG_NUMIndex, i, 0)
                End If
            Next

            ' The edits are saved and the table is closed. Neither return value is checked.
            lResult = sTab.StopEditingTable(True)
            sTab.Close()

        End If

    End Sub


    ''' <summary>
    ''' Computes area-weighted averages of hydrologic group, AWC and Kf over the soil polygons. It
    ''' expects MUHYG_NUM to be filled in, as ProcessSoilData does.
    ''' </summary>
    Private Sub AverageHygAwcKf(ByVal ClPath As String, ByVal SoilFilePath As String)

        Dim AreaIndex As Long
        Dim fld As MapWinGIS.Field = New MapWinGIS.Field
        Dim MUAWCIndex As Long
        Dim MUHSG_DOMIndex As Long
        Dim MUHYG_NUMIndex As Long
        Dim newFld As Field = New Field
        Dim AreaCnt As Integer
        Dim MUKFIndex As Long
        Dim sT As MapWinGIS.Table = New MapWinGIS.Table
        Dim LenUtil As New MapWinGIS.Utils
        Dim Ar As Double
        Dim i As Integer
        Dim ij As Integer
        Dim ok As Boolean
        Dim AWC As Double
        Dim Hyg As Integer
        Dim Kf As Double
        Dim sCov As Double
        Dim sh As Shapefile

        sh = New Shapefile

        If System.IO.File.Exists(SoilFilePath) = True Then
            Dim shFile As Shapefile = sh

            ok = shFile.Open(SoilFilePath)
            If Not ok Then
                MsgBox("Soils Clip could not be opened")
                Return
            End If

            ' Any column that is not found keeps index 0, so its values are read from the first
            ' column.
            For ij = 0 To shFile.NumFields - 1
                If shFile.Field(ij).Name.ToUpper = "AREA" Then
                    AreaIndex = ij
                End If
                If shFile.Field(ij).Name.ToUpper = "MU_AWC" Then
                    MUAWCIndex = ij
                End If
                If shFile.Field(ij).Name.ToUpper = "MU_KF" Then
                    MUKFIndex = ij
                End If
                If shFile.Field(ij).Name.ToUpper = "MUHSG_DOM" Then
                    MUHSG_DOMIndex = ij
                End If
                If shFile.Field(ij).Name.ToUpper = "MUHYG_NUM" Then
                    MUHYG_NUMIndex = ij

                End If

            Next

            ' The averages are reset only when the file exists. Otherwise they keep their previous
            ' values, and only the final rounding below is applied.
            AvgHyg = 0
            AvgAwc = 0
            AvgKf = 0
            AreaCnt = shFile.NumShapes
            For i = 0 To AreaCnt - 1
                ' The polygon area is rounded, then divided by BasinArea to give its share. E.g.
                ' an area of 250000 in a basin of 1000000 gives 0.25, and a group of 3 adds 0.75
                ' to AvgHyg.
                Ar = System.Math.Round(LenUtil.Area(shFile.Shape(i)))
                sCov = Ar / BasinArea
                ' A row is skipped if any of its three values is not numeric. Its area share is
                ' then simply lost and not spread over the other rows, so the averages come out
                ' lower. VB's And evaluates all three tests.
                If IsNumeric(shFile.CellValue(MUHYG_NUMIndex, i)) And IsNumeric(shFile.CellValue(MUAWCIndex, i)) And IsNumeric(shFile.CellValue(MUKFIndex, i)) Then
                    ' Hyg is an Integer, so a fractional group value is rounded when it is
                    ' assigned.
                    Hyg = shFile.CellValue(MUHYG_NUMIndex, i)
                    AWC = shFile.CellValue(MUAWCIndex, i)
                    Kf = shFile.CellValue(MUKFIndex, i)
                    AvgHyg += (CDbl(Hyg * sCov))
                    AvgAwc += (CDbl(AWC * sCov))
                    AvgKf += (CDbl(Kf * sCov))
                End If
            Next

            shFile = Nothing
            sh.Close()
        End If
        ' Only AvgHyg becomes a whole number, e.g. 2.6 → 3 and 2.5 → 2 (banker's rounding). AvgAwc
        ' and AvgKf stay fractional.
        AvgHyg = System.Math.Round(AvgHyg)
    End Sub


    ''' <summary>
    ''' Step function of slope, with each upper bound inclusive: 0.01 → 0.2, 0.02 → 0.3, 0.045 →
    ''' 0.4, 0.05 → 0.5. A negative slope matches no branch and returns 0.
    ''' </summary>
    Public Function LSMFactor(ByVal D8Slope As Double) As Double
        Dim retVal As Double
        If (D8Slope >= 0) And (D8Slope <= 0.01) Then
            retVal = 0.2
        ElseIf (D8Slope > 0.01) And (D8Slope <= 0.035) Then
            retVal = 0.3
        ElseIf (D8Slope > 0.035) And (D8Slope <= 0.045) Then
            retVal = 0.4
        ElseIf (D8Slope > 0.045) Then
            retVal = 0.5
        End If
        LSMFactor = retVal
    End Function
    ''' <summary>
    ''' Converts LuHyg 1–4 to a letter and sets only the CN global for land use Lu, e.g. Lu 5 with
    ''' LuHyg 3 gives "C" and sets CN5 to 82. An unlisted Lu, or a group outside 1–4, leaves every
    ''' CN unchanged.
    ''' </summary>
    Private Sub CalcCN(ByVal Lu As Integer, ByVal LuHyg As Integer)
        Dim HygGrp As String = ""
        If LuHyg = 1 Then
            HygGrp = "A"
        ElseIf LuHyg = 2 Then
            HygGrp = "B"
        ElseIf LuHyg = 3 Then
            HygGrp = "C"
        ElseIf LuHyg = 4 Then
            HygGrp = "D"

        End If

        ' Lu 1 is set to 100 whatever the group, even when LuHyg is outside 1–4.
        If Lu = 1 Then
            CN1 = 100
        ElseIf Lu = 4 Then
            If HygGrp = "A" Then
                CN4 = 43
            ElseIf HygGrp = "B" Then
                CN4 = 63
            ElseIf HygGrp = "C" Then
                CN4 = 75
            ElseIf HygGrp = "D" Then
                CN4 = 81
            End If
        ElseIf Lu = 5 Then
            If HygGrp = "A" Then
                CN5 = 64
            ElseIf HygGrp = "B" Then
                CN5 = 75
            ElseIf HygGrp = "C" Then
                CN5 = 82
            ElseIf HygGrp = "D" Then
                CN5 = 85
            End If
        ElseIf Lu = 7 Then
            If HygGrp = "A" Then
                CN7 = 37
            ElseIf HygGrp = "B" Then
                CN7 = 60
            ElseIf HygGrp = "C" Then
                CN7 = 73
            ElseIf HygGrp = "D" Then
                CN7 = 80
            End If
        ElseIf Lu = 10 Then
            If HygGrp = "A" Then
                CN10 = 69
            ElseIf HygGrp = "B" Then
                CN10 = 80
            ElseIf HygGrp = "C" Then
                CN10 = 87
            ElseIf HygGrp = "D" Then
                CN10 = 90
            End If
        ElseIf Lu = 11 Then
            If HygGrp = "A" Then
                CN11 = 72
            ElseIf HygGrp = "B" Then
                CN11 = 82
            ElseIf HygGrp = "C" Then
                CN11 = 87
            ElseIf HygGrp = "D" Then
                CN11 = 89
            End If
        ElseIf Lu = 12 Then
            If HygGrp = "A" Then
                CN12 = 76
            ElseIf HygGrp = "B" Then
                CN12 = 85
            ElseIf HygGrp = "C" Then
                CN12 = 89
            ElseIf HygGrp = "D" Then
                CN12 = 91

            End If
        ElseIf Lu = 13 Then
            If HygGrp = "A" Then
                CN13 = 72
            ElseIf HygGrp = "B" Then
                CN13 = 82
            ElseIf HygGrp = "C" Then
                CN13 = 87
            ElseIf HygGrp = "D" Then
                CN13 = 89

            End If
        ElseIf Lu = 14 Then
            ' Lu 14 gets 20 for every listed group, as Lu 22 gets 98. A group outside 1–4 still
            ' leaves either value unchanged.
            If HygGrp = "A" Then
                CN14 = 20
            ElseIf HygGrp = "B" Then
                CN14 = 20
            ElseIf HygGrp = "C" Then
                CN14 = 20
            ElseIf HygGrp = "D" Then
                CN14 = 20
            End If
        ElseIf Lu = 15 Then
            If HygGrp = "A" Then
                CN15 = 72
            ElseIf HygGrp = "B" Then
                CN15 = 82
            ElseIf HygGrp = "C" Then
                CN15 = 87
            ElseIf HygGrp = "D" Then
                CN15 = 89
            End If
        ElseIf Lu = 16 Then
            If HygGrp = "A" Then
                CN16 = 30
            ElseIf HygGrp = "B" Then
                CN16 = 58
            ElseIf HygGrp = "C" Then
                CN16 = 71
            ElseIf HygGrp = "D" Then
                CN16 = 78
            End If
        ElseIf Lu = 21 Then
            If HygGrp = "A" Then
                CN21 = 43
            ElseIf HygGrp = "B" Then
                CN21 = 63
            ElseIf HygGrp = "C" Then
                CN21 = 75
            ElseIf HygGrp = "D" Then
                CN21 = 81
            End If

        ElseIf Lu = 22 Then
            If HygGrp = "A" Then
                CN22 = 98
            ElseIf HygGrp = "B" Then
                CN22 = 98
            ElseIf HygGrp = "C" Then
                CN22 = 98
            ElseIf HygGrp = "D" Then
                CN22 = 98
            End If
        End If
    End Sub

End Module
