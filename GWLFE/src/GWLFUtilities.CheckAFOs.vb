Partial Module GWLFUtilities

#Region " Data input checks "

    '***********************************************************************
    'Subroutine Name: ChkAFOsLayer
    'Input: AFOs Layer Shapefile
    'Output: Void
    'Summary: This routine checks attributes in the AFOs layer for correctness and accuracy.  
    '  Errors are reported to the ErrorList(String).
    '
    'Calls the following routines: 
    '  None
    '***********************************************************************
    Private Sub ChkAFOsLayer(ByVal AfoSf As MapWinGIS.Shapefile)
        ' This routine only appends to ErrorList and only ever sets MajorErrs and MinorErrs to
        ' True. It never clears them, so results from earlier checks are kept. Messages come out
        ' grouped by column, in table column order, then by row within each column.
        Dim AFOsTb As New MapWinGIS.Table
        ' Holds only the result of Open, which is tested once just below. A False result ends the
        ' routine before any field is scanned, and MajorErrs is the only flag it sets on that
        ' path.
        Dim OpenTable As Boolean
        ' -1 marks a field not yet found, and the checks after the loop rely on this sentinel. A
        ' found column sets a zero-based index of 0 or more.
        Dim ChickensIndex As Integer = -1
        ' Like ChickensIndex, each of these holds a zero-based column position, not a count or a
        ' cell value, whether its name ends in Index, Id or neither. Each is passed to CellValue
        ' as the column argument, so it must be set before its own row loop starts.
        Dim TurkeysIndex As Integer = -1
        Dim SheepId As Integer = -1
        Dim HogsId As Integer = -1
        Dim HorsesIndex As Integer = -1
        Dim DairyIndex As Integer = -1
        Dim BeefIndex As Integer = -1
        ' AwmsLvStk, AwmsPltry, ByFlrc and PhytaseFa are the positions of the four yes/no columns.
        ' The -1 tests after the scan turn each one still at -1 into one missing-field message.
        Dim AwmsLvStk As Integer = -1
        Dim AwmsPltry As Integer = -1
        Dim ByFlrc As Integer = -1
        Dim PhytaseFa As Integer = -1

        ' Replace runs with CompareMethod.Text and a count of -1, so every ".shp" in the full path
        ' is swapped whatever its case, and "AFOS.SHP" becomes "AFOS.dbf". A name without ".shp"
        ' comes back unchanged, and Open is then tried on that name as it stands.
        Dim DbfName As String
        ' These hold the converted count of the current row only. They are overwritten on every
        ' row and used just for the sign test and the message text.
        Dim Hogs As Integer
        ' Hogs, Horses, Dairy, Beef and Sheep receive the CInt result, so a message shows the
        ' rounded count rather than the cell text. A cell of -2.7 is reported as a value of -3.
        Dim Horses As Integer
        Dim Dairy As Integer
        Dim Beef As Integer
        Dim Sheep As Integer
        ' AwmsChk is shared by AWMSLVSTK, AWMSPLTRY, BYFLRC and PHYTASEFA. Each column's row loop
        ' finishes before the next column is matched, so one column's text never feeds another
        ' column's test.
        Dim AwmsChk As String
        ' Each field variable holds the matched Field only so that its type can be read. The
        ' numbering does not follow the order of the checks; fieldpointer11 is used for SHEEP.
        Dim fieldpointer1 As MapWinGIS.Field
        ' fieldpointer2 to fieldpointer11 are read only for their Type, inside the block that
        ' assigns them. None is read before it is set, even though only fieldpointer1 is given
        ' Nothing up front.
        Dim fieldpointer2 As MapWinGIS.Field
        Dim fieldpointer3 As MapWinGIS.Field
        Dim fieldpointer4 As MapWinGIS.Field
        Dim fieldpointer5 As MapWinGIS.Field
        Dim fieldpointer6 As MapWinGIS.Field
        Dim fieldpointer7 As MapWinGIS.Field
        Dim fieldpointer8 As MapWinGIS.Field
        Dim fieldpointer9 As MapWinGIS.Field
        Dim fieldpointer10 As MapWinGIS.Field
        Dim fieldpointer11 As MapWinGIS.Field

        ' AfoRow doubles as the record number in every row message, so reported records run from 0
        ' to NumRows - 1.
        Dim J As Integer
        ' AfoRow is reused as the row counter for every column. No value is carried from one
        ' column's loop into the next.
        Dim AfoRow As Integer

        ' Only fieldpointer1 is cleared here. The others are never read outside the If that
        ' assigns them, so leaving them unset does not change any result.
        fieldpointer1 = Nothing

        'Open the AFOs attribute table
        DbfName = Replace(AfoSf.Filename, ".shp", ".dbf", 1, -1, CompareMethod.Text)
        ' The attribute table is read from the .dbf beside the shapefile, whose path is found by
        ' replacing ".shp" in the shapefile name, so "afos.shp" is read as "afos.dbf". It is
        ' opened into a separate Table object rather than read through AfoSf.
        OpenTable = AFOsTb.Open(DbfName)
        ' Building the path and calling Open both sit outside the Try. An exception raised there,
        ' for example by reading Filename when AfoSf is Nothing, is not caught by the Catch below
        ' and goes to the caller with no message added.
        If Not OpenTable Then
            ' The message box is modal, so the check waits for the user to dismiss it before the
            ' error is logged and the routine returns.
            MsgBox("Tile AFOs table could not be opened.")
            ' On this path ErrorList gets exactly this one message. No field, row or missing-field
            ' messages are added, because the scan never starts.
            ErrorList.Add("Major Problem Encountered: The AFOs layer attribute table could not be opened. Without this table GWLF-E will not run.")
            MajorErrs = True
            ' Exit Sub returns before the Close at the end of the routine. Close is therefore
            ' reached only after Open has returned True.
            Exit Sub
        End If
        ' Any exception raised inside this block is caught and reported as a major problem, which
        ' ends the scan at that point. Remaining rows and fields go unchecked and none of the
        ' missing-field messages after the loop are added.
        Try

            'Look for the required fields and check their types
            For J = 0 To AFOsTb.NumFields - 1
                ' Names are matched case-insensitively, so "Chickens" or "chickens" counts. Each
                ' block is a separate If rather than ElseIf, but a name can equal only one of the
                ' eleven constants. If the table holds two columns whose names differ only in
                ' case, both are scanned, their messages appear twice, and the index keeps the
                ' later column.
                If AFOsTb.Field(J).Name.ToUpper = "CHICKENS" Then
                    ' The index is stored before the row loop because every CellValue call below
                    ' takes it as the column argument. The table is addressed as column first,
                    ' then row.
                    ChickensIndex = J
                    ' The Field object is kept only so that its Type can be read in the next test.
                    ' No other member of it is used.
                    fieldpointer1 = AFOsTb.Field(J)

                    ' Count fields may be STRING_FIELD or INTEGER_FIELD without a type message.
                    ' Any other type, such as a double field, still has every row checked the same
                    ' way.
                    If fieldpointer1.Type = MapWinGIS.FieldType.STRING_FIELD Or fieldpointer1.Type = MapWinGIS.FieldType.INTEGER_FIELD Then
                        ' With zero rows the loop body never runs. A field that exists in an empty
                        ' table therefore adds no row messages and still counts as found.
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            ' The blank test must come before IsNumeric. IsNumeric("") is False,
                            ' so a blank would otherwise fall into the non-numeric branch. The
                            ' record number is the zero-based row index, so the first row is
                            ' reported as record 0.
                            If AFOsTb.CellValue(ChickensIndex, AfoRow).ToString.Length = 0 Then
                                ' The text of this blank message says Minor, yet it raises
                                ' MajorErrs, so a blank CHICKENS cell counts toward the major
                                ' flag. TURKEYS, HOGS, HORSES, DAIRY and BEEF do the same with
                                ' their blank messages.
                                ErrorList.Add("Minor Problem Encountered: A value for field CHICKENS in the AFOs layer is blank at record " & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                                MajorErrs = True
                            ElseIf IsNumeric(AFOsTb.CellValue(ChickensIndex, AfoRow)) Then
                                ' The IsNumeric test has to come first. Under late binding,
                                ' comparing a non-numeric string such as "n/a" to 0 converts it to
                                ' Double and throws, which would end all checks through the Catch.
                                ' The raw cell value is compared here with no rounding, so a
                                ' fractional -0.4 is reported as out of range.
                                If AFOsTb.CellValue(ChickensIndex, AfoRow) < 0 Then
                                    ' The test is strictly less than zero, so a count of 0 passes
                                    ' with no message. Only a negative value gives this message,
                                    ' and it raises MinorErrs alone.
                                    ErrorList.Add("Minor Problem Encountered: A value for field CHICKENS in the AFOs layer is out of range at record " & AfoRow.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                                    MinorErrs = True
                                End If
                            Else
                                ' This branch is reached only when the cell text is not empty and
                                ' IsNumeric fails, for example "abc" or "12a". The text calls the
                                ' value blank, but the case is a non-empty, non-numeric entry, and
                                ' it raises MajorErrs.
                                ErrorList.Add("Major Problem Encountered: A value for field CHICKENS in the AFOs layer is blank at record " & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run")
                                MajorErrs = True
                            End If
                        Next
                    Else
                        ' This branch repeats exactly the same row checks as the accepted-type
                        ' branch. The field type therefore decides only whether the extra type
                        ' message below is added, never how individual rows are judged.
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            If AFOsTb.CellValue(ChickensIndex, AfoRow).ToString.Length = 0 Then
                                ErrorList.Add("Minor Problem Encountered: A value for field CHICKENS in the AFOs layer is blank at record " & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                                MajorErrs = True
                            ElseIf IsNumeric(AFOsTb.CellValue(ChickensIndex, AfoRow)) Then
                                If AFOsTb.CellValue(ChickensIndex, AfoRow) < 0 Then
                                    ErrorList.Add("Minor Problem Encountered: A value for field CHICKENS in the AFOs layer is out of range at record " & AfoRow.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                                    MinorErrs = True
                                End If
                            Else
                                ErrorList.Add("Major Problem Encountered: A value for field CHICKENS in the AFOs layer is blank at record " & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run")
                                MajorErrs = True
                            End If
                        Next
                        ' The type message is added once per field, not once per row, and only
                        ' after the row loop. In ErrorList it therefore follows all of that
                        ' field's row messages.
                        ErrorList.Add("Minor Problem Encountered: The CHICKENS field is not type STRING_FIELD.")
                        ' The type message alone raises MinorErrs. A column of another type whose
                        ' rows are all valid still sets the minor flag and adds this one line.
                        MinorErrs = True
                    End If
                End If

                ' TURKEYS follows the CHICKENS rules exactly. The raw cell value is compared with
                ' no conversion, and a blank, a non-numeric value and a negative value are each
                ' reported per row.
                If AFOsTb.Field(J).Name.ToUpper = "TURKEYS" Then
                    TurkeysIndex = J
                    fieldpointer2 = AFOsTb.Field(J)

                    ' The type test uses Or, which evaluates both comparisons. Both only read
                    ' Type, so evaluating both has no effect on the outcome.
                    If fieldpointer2.Type = MapWinGIS.FieldType.STRING_FIELD Or fieldpointer2.Type = MapWinGIS.FieldType.INTEGER_FIELD Then
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            ' Take three rows where record 1 is blank and record 2 holds -5. This
                            ' loop adds a blank message for record 1 and an out-of-range message
                            ' for record 2, which raises both MajorErrs and MinorErrs. Record 0
                            ' adds nothing if it holds 0 or more.
                            If AFOsTb.CellValue(TurkeysIndex, AfoRow).ToString.Length = 0 Then
                                ErrorList.Add("Minor Problem Encountered: A value for field TURKEYS in the AFOs layer is blank at record " & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                                MajorErrs = True
                            ElseIf IsNumeric(AFOsTb.CellValue(TurkeysIndex, AfoRow)) Then
                                If AFOsTb.CellValue(TurkeysIndex, AfoRow) < 0 Then
                                    ErrorList.Add("Minor Problem Encountered: A value for field TURKEYS in the AFOs layer is out of range at record " & AfoRow.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                                    MinorErrs = True
                                End If
                            Else
                                ErrorList.Add("Major Problem Encountered: A value for field TURKEYS in the AFOs layer is blank at record " & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run")
                                MajorErrs = True
                            End If
                        Next
                    Else
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            If AFOsTb.CellValue(TurkeysIndex, AfoRow).ToString.Length = 0 Then
                                ErrorList.Add("Minor Problem Encountered: A value for field TURKEYS in the AFOs layer is blank at record " & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                                MajorErrs = True
                            ElseIf IsNumeric(AFOsTb.CellValue(TurkeysIndex, AfoRow)) Then
                                If AFOsTb.CellValue(TurkeysIndex, AfoRow) < 0 Then
                                    ErrorList.Add("Minor Problem Encountered: A value for field TURKEYS in the AFOs layer is out of range at record " & AfoRow.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                                    MinorErrs = True
                                End If
                            Else
                                ErrorList.Add("Major Problem Encountered: A value for field TURKEYS in the AFOs layer is blank at record " & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run")
                                MajorErrs = True
                            End If
                        Next
                        ErrorList.Add("Minor Problem Encountered: The TURKEYS field is not type STRING_FIELD.")
                        MinorErrs = True
                    End If
                End If

                ' SheepId is set from J in the same way as the other indexes, and the row checks
                ' below read cells only through it.
                If AFOsTb.Field(J).Name.ToUpper = "SHEEP" Then
                    SheepId = J
                    fieldpointer11 = AFOsTb.Field(J)

                    ' SHEEP accepts the same two types as CHICKENS, but it judges rows
                    ' differently. The value is converted by CInt before the sign test, and its
                    ' blank and non-numeric messages are worded Major.
                    If fieldpointer11.Type = MapWinGIS.FieldType.STRING_FIELD Or fieldpointer11.Type = MapWinGIS.FieldType.INTEGER_FIELD Then
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            If AFOsTb.CellValue(SheepId, AfoRow).ToString.Length = 0 Then
                                ' Unlike the other count fields, the SHEEP blank and non-numeric
                                ' messages carry no record number. Five bad rows yield five
                                ' identical lines that do not say which records they came from.
                                ' The text says Major and MajorErrs is raised.
                                ErrorList.Add("Major Problem Encountered: A value for field SHEEP in the AFOs layer are missing or incorrectly-formatted; without a correctly-formatted value in this field GWLF-E will not run properly.")
                                MajorErrs = True
                            Else
                                ' IsNumeric is tested before CInt, so a non-numeric entry such as
                                ' "abc" goes to the major message below. Without that test, CInt
                                ' would throw and the Catch would end the whole check.
                                If IsNumeric(AFOsTb.CellValue(SheepId, AfoRow)) Then
                                    ' CInt rounds to the nearest whole number, with halves going
                                    ' to even, before the sign test. So -0.4 becomes 0 and is not
                                    ' reported, -0.6 becomes -1 and is, and 2.5 becomes 2. A
                                    ' numeric string beyond the Integer range, such as 3000000000,
                                    ' makes CInt throw, and the Catch below then ends the whole
                                    ' check.
                                    Sheep = CInt(AFOsTb.CellValue(SheepId, AfoRow))
                                    ' The sign is tested on the rounded value, so whether a small
                                    ' negative is reported depends on how CInt rounded it.
                                    If Sheep < 0 Then
                                        ' The record number is joined straight after "record" with
                                        ' no space, so row 3 appears as "at record3". The HOGS,
                                        ' HORSES, DAIRY and BEEF messages and the yes/no value
                                        ' messages are built the same way.
                                        ErrorList.Add("Minor Problem Encountered: A Sheep value of " & Sheep.ToString & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                        MinorErrs = True
                                    End If
                                Else
                                    ErrorList.Add("Major Problem Encountered: A value for field SHEEP in the AFOs layer are missing or incorrectly-formatted; without a correctly-formatted value in this field GWLF-E will not run.")
                                    MajorErrs = True
                                End If
                            End If
                        Next
                    Else
                        ' This branch repeats the SHEEP row checks unchanged. Only the type
                        ' message added after the loop differs.
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            If AFOsTb.CellValue(SheepId, AfoRow).ToString.Length = 0 Then
                                ErrorList.Add("Major Problem Encountered: A value for field SHEEP in the AFOs layer are missing or incorrectly-formatted; without a correctly-formatted value in this field GWLF-E will not run properly.")
                                MajorErrs = True
                            Else
                                If IsNumeric(AFOsTb.CellValue(SheepId, AfoRow)) Then
                                    Sheep = CInt(AFOsTb.CellValue(SheepId, AfoRow))
                                    If Sheep < 0 Then
                                        ErrorList.Add("Minor Problem Encountered: A Sheep value of " & Sheep.ToString & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                        MinorErrs = True
                                    End If
                                Else
                                    ErrorList.Add("Major Problem Encountered: A value for field SHEEP in the AFOs layer are missing or incorrectly-formatted; without a correctly-formatted value in this field GWLF-E will not run.")
                                    MajorErrs = True
                                End If
                            End If
                        Next
                        ErrorList.Add("Minor Problem Encountered: The SHEEP field is not type STRING_FIELD.")
                        MinorErrs = True
                    End If
                End If

                ' HOGS, HORSES, DAIRY and BEEF follow the SHEEP rules. CInt rounds fractions
                ' before the sign test, and numbers outside the Integer range throw into the
                ' Catch. CHICKENS and TURKEYS, by contrast, compare the raw cell value.
                If AFOsTb.Field(J).Name.ToUpper = "HOGS" Then
                    ' HOGS row messages, unlike the SHEEP ones, include the record number. The
                    ' blank message is worded Minor but raises MajorErrs, and the non-numeric
                    ' message is worded Major.
                    HogsId = J
                    fieldpointer3 = AFOsTb.Field(J)

                    If fieldpointer3.Type = MapWinGIS.FieldType.STRING_FIELD Or fieldpointer3.Type = MapWinGIS.FieldType.INTEGER_FIELD Then
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            If AFOsTb.CellValue(HogsId, AfoRow).ToString.Length = 0 Then
                                ErrorList.Add("Minor Problem Encountered: A value for field HOGS in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                                MajorErrs = True
                            Else
                                If IsNumeric(AFOsTb.CellValue(HogsId, AfoRow)) Then
                                    ' CInt sends halves to the even neighbour, so 1.5 becomes 2
                                    ' and -1.5 becomes -2. A cell of -1.5 is therefore reported as
                                    ' a Hogs value of -2.
                                    Hogs = CInt(AFOsTb.CellValue(HogsId, AfoRow))
                                    If Hogs < 0 Then
                                        ErrorList.Add("Minor Problem Encountered: A Hogs value of " & Hogs.ToString & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                        MinorErrs = True
                                    End If
                                Else
                                    ErrorList.Add("Major Problem Encountered: A value for field HOGS in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                    MajorErrs = True
                                End If
                            End If
                        Next
                    Else
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            If AFOsTb.CellValue(HogsId, AfoRow).ToString.Length = 0 Then
                                ErrorList.Add("Minor Problem Encountered: A value for field HOGS in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                                MajorErrs = True
                            Else
                                If IsNumeric(AFOsTb.CellValue(HogsId, AfoRow)) Then
                                    Hogs = CInt(AFOsTb.CellValue(HogsId, AfoRow))
                                    If Hogs < 0 Then
                                        ErrorList.Add("Minor Problem Encountered: A Hogs value of " & Hogs.ToString & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                        MinorErrs = True
                                    End If
                                Else
                                    ErrorList.Add("Major Problem Encountered: A value for field HOGS in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                    MajorErrs = True
                                End If
                            End If
                        Next
                        ErrorList.Add("Minor Problem Encountered: The HOGS field is not type STRING_FIELD.")
                        MinorErrs = True
                    End If
                End If

                ' HORSES keeps its Field in fieldpointer5 while DAIRY uses fieldpointer4. The
                ' pointer's number carries no meaning beyond holding the Type for this block's own
                ' test.
                If AFOsTb.Field(J).Name.ToUpper = "HORSES" Then
                    HorsesIndex = J
                    fieldpointer5 = AFOsTb.Field(J)

                    If fieldpointer5.Type = MapWinGIS.FieldType.STRING_FIELD Or fieldpointer5.Type = MapWinGIS.FieldType.INTEGER_FIELD Then
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            If AFOsTb.CellValue(HorsesIndex, AfoRow).ToString.Length = 0 Then
                                ErrorList.Add("Minor Problem Encountered: A value for field HORSES in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                                MajorErrs = True
                            Else
                                If IsNumeric(AFOsTb.CellValue(HorsesIndex, AfoRow)) Then
                                    ' A count such as 40000 fits in Integer and is checked
                                    ' normally. A numeric text beyond the Integer limit of
                                    ' 2147483647 makes CInt throw, and the Catch then stops every
                                    ' remaining check.
                                    Horses = CInt(AFOsTb.CellValue(HorsesIndex, AfoRow))
                                    If Horses < 0 Then
                                        ErrorList.Add("Minor Problem Encountered: A Horses value of " & Horses.ToString & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                        MinorErrs = True
                                    End If
                                Else
                                    ErrorList.Add("Major Problem Encountered: A value for field HORSES in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                    MajorErrs = True
                                End If
                            End If
                        Next
                    Else
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            If AFOsTb.CellValue(HorsesIndex, AfoRow).ToString.Length = 0 Then
                                ErrorList.Add("Minor Problem Encountered: A value for field HORSES in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                                MajorErrs = True
                            Else
                                If IsNumeric(AFOsTb.CellValue(HorsesIndex, AfoRow)) Then
                                    Horses = CInt(AFOsTb.CellValue(HorsesIndex, AfoRow))
                                    If Horses < 0 Then
                                        ErrorList.Add("Minor Problem Encountered: A Horses value of " & Horses.ToString & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                        MinorErrs = True
                                    End If
                                Else
                                    ErrorList.Add("Major Problem Encountered: A value for field HORSES in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                    MajorErrs = True
                                End If
                            End If
                        Next
                        ErrorList.Add("Minor Problem Encountered: The HORSES field is not type STRING_FIELD.")
                        MinorErrs = True
                    End If
                End If

                If AFOsTb.Field(J).Name.ToUpper = "DAIRY" Then
                    DairyIndex = J
                    fieldpointer4 = AFOsTb.Field(J)

                    If fieldpointer4.Type = MapWinGIS.FieldType.STRING_FIELD Or fieldpointer4.Type = MapWinGIS.FieldType.INTEGER_FIELD Then
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            If AFOsTb.CellValue(DairyIndex, AfoRow).ToString.Length = 0 Then
                                ' The DAIRY blank message ends with "will not run." rather than
                                ' "will not run properly.", and its non-numeric message speaks of
                                ' a non-numeric value. Both raise MajorErrs.
                                ErrorList.Add("Minor Problem Encountered: A value for field DAIRY in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                MajorErrs = True
                            Else
                                If IsNumeric(AFOsTb.CellValue(DairyIndex, AfoRow)) Then
                                    Dairy = CInt(AFOsTb.CellValue(DairyIndex, AfoRow))
                                    If Dairy < 0 Then
                                        ErrorList.Add("Minor Problem Encountered: A Dairy value of " & Dairy.ToString & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                        MinorErrs = True
                                    End If
                                Else
                                    ErrorList.Add("Major Problem Encountered: A non-numeric value for field DAIRY in the AFOs layer was found, or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                    MajorErrs = True
                                End If
                            End If
                        Next
                    Else
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            If AFOsTb.CellValue(DairyIndex, AfoRow).ToString.Length = 0 Then
                                ErrorList.Add("Minor Problem Encountered: A value for field DAIRY in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                MajorErrs = True
                            Else
                                If IsNumeric(AFOsTb.CellValue(DairyIndex, AfoRow)) Then
                                    Dairy = CInt(AFOsTb.CellValue(DairyIndex, AfoRow))
                                    If Dairy < 0 Then
                                        ErrorList.Add("Minor Problem Encountered: A Dairy value of " & Dairy.ToString & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                        MinorErrs = True
                                    End If
                                Else
                                    ErrorList.Add("Major Problem Encountered: A non-numeric value for field DAIRY in the AFOs layer was found, or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                    MajorErrs = True
                                End If
                            End If
                        Next
                        ErrorList.Add("Minor Problem Encountered: The DAIRY field is not type STRING_FIELD.")
                        MinorErrs = True
                    End If
                End If

                ' BEEF follows the HOGS pattern: a record number in every row message, a blank
                ' message worded Minor that raises MajorErrs, and CInt rounding before the sign
                ' test.
                If AFOsTb.Field(J).Name.ToUpper = "BEEF" Then
                    BeefIndex = J
                    fieldpointer6 = AFOsTb.Field(J)

                    If fieldpointer6.Type = MapWinGIS.FieldType.STRING_FIELD Or fieldpointer6.Type = MapWinGIS.FieldType.INTEGER_FIELD Then
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            If AFOsTb.CellValue(BeefIndex, AfoRow).ToString.Length = 0 Then
                                ErrorList.Add("Minor Problem Encountered: A value for field BEEF in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                                MajorErrs = True
                            Else
                                If IsNumeric(AFOsTb.CellValue(BeefIndex, AfoRow)) Then
                                    ' A cell of "-0.5" rounds to 0 and passes, while "-0.51"
                                    ' rounds to -1 and is reported as a Beef value of -1.
                                    Beef = CInt(AFOsTb.CellValue(BeefIndex, AfoRow))
                                    If Beef < 0 Then
                                        ErrorList.Add("Minor Problem Encountered: A Beef value of " & Beef.ToString & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                        MinorErrs = True
                                    End If
                                Else
                                    ErrorList.Add("Major Problem Encountered: A non-numieric value for field BEEF in the AFOs layer was found, or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                    MajorErrs = True
                                End If
                            End If
                        Next
                    Else
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            If AFOsTb.CellValue(BeefIndex, AfoRow).ToString.Length = 0 Then
                                ErrorList.Add("Minor Problem Encountered: A value for field BEEF in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                                MajorErrs = True
                            Else
                                If IsNumeric(AFOsTb.CellValue(BeefIndex, AfoRow)) Then
                                    Beef = CInt(AFOsTb.CellValue(BeefIndex, AfoRow))
                                    If Beef < 0 Then
                                        ErrorList.Add("Minor Problem Encountered: A Beef value of " & Beef.ToString & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                        MinorErrs = True
                                    End If
                                Else
                                    ErrorList.Add("Major Problem Encountered: A non-numieric value for field BEEF in the AFOs layer was found, or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                    MajorErrs = True
                                End If
                            End If
                        Next
                        ErrorList.Add("Minor Problem Encountered: The BEEF field is not type STRING_FIELD.")
                        MinorErrs = True
                    End If
                End If

                ' AwmsLvStk holds the column position of AWMSLVSTK, not a yes/no value. The text
                ' read from each row goes into AwmsChk.
                If AFOsTb.Field(J).Name.ToUpper = "AWMSLVSTK" Then
                    AwmsLvStk = J
                    fieldpointer7 = AFOsTb.Field(J)

                    ' The yes/no fields accept only STRING_FIELD, unlike the count fields, which
                    ' also accept INTEGER_FIELD. A yes/no field of any other type still gets the
                    ' same row checks and then one minor type message.
                    If fieldpointer7.Type = MapWinGIS.FieldType.STRING_FIELD Then
                        ' A valid row adds nothing. A 200-row column holding only "Yes" and "no"
                        ' leaves ErrorList unchanged.
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            ' CStr turns the cell into text so that all four yes/no fields can
                            ' share AwmsChk. The value is overwritten on every row and only feeds
                            ' that row's test and message.
                            AwmsChk = CStr(AFOsTb.CellValue(AwmsLvStk, AfoRow))
                            ' For the yes/no fields the blank message is worded Major and raises
                            ' MajorErrs. Here the label and the flag agree, unlike the blank
                            ' messages of the count fields.
                            If AwmsChk.Length = 0 Then
                                ErrorList.Add("Major Problem Encountered: A value for field AWMSLVSTK in the AFOs layer is missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                MajorErrs = True
                            End If
                            ' The comparison ignores case but is otherwise exact: "Yes", "YES" and
                            ' "no" pass, while " yes", "Y" or "1" are reported. A blank cell also
                            ' fails both tests, so it produces the major blank message above and
                            ' this minor message as well.
                            If Not AwmsChk.ToLower = "yes" Then
                                If Not AwmsChk.ToLower = "no" Then
                                    ' The cell text goes into the message as it stands, without
                                    ' quotes. A blank cell reads "value of  was found" with two
                                    ' spaces, and trailing spaces in a value are kept.
                                    ErrorList.Add("Minor Problem Encountered: A AWMS Livestock value of " & AwmsChk & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                    MinorErrs = True
                                End If
                            End If
                        Next
                    Else
                        ' Any type other than STRING_FIELD lands here, including INTEGER_FIELD. A
                        ' numeric 1 converts to the text "1", which is neither yes nor no, so that
                        ' row is reported.
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            AwmsChk = CStr(AFOsTb.CellValue(AwmsLvStk, AfoRow))
                            If AwmsChk.Length = 0 Then
                                ErrorList.Add("Major Problem Encountered: A value for field AWMSLVSTK in the AFOs layer is missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                MajorErrs = True
                            End If
                            If Not AwmsChk.ToLower = "yes" Then
                                If Not AwmsChk.ToLower = "no" Then
                                    ErrorList.Add("Minor Problem Encountered: A AWMS Livestock value of " & AwmsChk & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                    MinorErrs = True
                                End If
                            End If
                        Next
                        ' Take a three-row INTEGER_FIELD column holding 0 in every row. This
                        ' branch adds three minor value messages and then this one type message.
                        ErrorList.Add("Minor Problem Encountered: The AWMSLVSTK field is not type STRING_FIELD.")
                        MinorErrs = True
                    End If
                End If

                ' AWMSPLTRY repeats the AWMSLVSTK rules exactly. Only the column index, the field
                ' name and the label "AWMS Poultry" in the value message differ.
                If AFOsTb.Field(J).Name.ToUpper = "AWMSPLTRY" Then
                    AwmsPltry = J
                    fieldpointer8 = AFOsTb.Field(J)

                    If fieldpointer8.Type = MapWinGIS.FieldType.STRING_FIELD Then
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            AwmsChk = CStr(AFOsTb.CellValue(AwmsPltry, AfoRow))
                            If AwmsChk.Length = 0 Then
                                ErrorList.Add("Major Problem Encountered: A value for field AWMSPLTRY in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                MajorErrs = True
                            End If
                            If Not AwmsChk.ToLower = "yes" Then
                                If Not AwmsChk.ToLower = "no" Then
                                    ErrorList.Add("Minor Problem Encountered: A AWMS Poultry value of " & AwmsChk & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                    MinorErrs = True
                                End If
                            End If
                        Next
                    Else
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            AwmsChk = CStr(AFOsTb.CellValue(AwmsPltry, AfoRow))
                            If AwmsChk.Length = 0 Then
                                ErrorList.Add("Major Problem Encountered: A value for field AWMSPLTRY in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                MajorErrs = True
                            End If
                            If Not AwmsChk.ToLower = "yes" Then
                                If Not AwmsChk.ToLower = "no" Then
                                    ErrorList.Add("Minor Problem Encountered: A AWMS Poultry value of " & AwmsChk & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                    MinorErrs = True
                                End If
                            End If
                        Next
                        ErrorList.Add("Minor Problem Encountered: The AWMSPLTRY field is not type STRING_FIELD.")
                        MinorErrs = True
                    End If
                End If

                ' BYFLRC and PHYTASEFA use the same yes/no rules as AWMSLVSTK and AWMSPLTRY. Each
                ' row is compared to "yes" and "no" ignoring case, and only STRING_FIELD avoids
                ' the type message.
                If AFOsTb.Field(J).Name.ToUpper = "BYFLRC" Then
                    ' The BYFLRC value message labels the field "Runoff Control". A user reading
                    ' the log sees that label, not the column name, next to a bad yes/no entry.
                    ByFlrc = J
                    fieldpointer9 = AFOsTb.Field(J)

                    If fieldpointer9.Type = MapWinGIS.FieldType.STRING_FIELD Then
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            AwmsChk = CStr(AFOsTb.CellValue(ByFlrc, AfoRow))
                            If AwmsChk.Length = 0 Then
                                ErrorList.Add("Major Problem Encountered: A value for field BYFLRC in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                MajorErrs = True
                            End If
                            If Not AwmsChk.ToLower = "yes" Then
                                If Not AwmsChk.ToLower = "no" Then
                                    ErrorList.Add("Minor Problem Encountered: A Runoff Control value of " & AwmsChk & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                    MinorErrs = True
                                End If
                            End If
                        Next
                    Else
                        ' A BYFLRC column of any other type still goes through the same yes/no
                        ' text test, and then gets the type message after the loop.
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            AwmsChk = CStr(AFOsTb.CellValue(ByFlrc, AfoRow))
                            If AwmsChk.Length = 0 Then
                                ErrorList.Add("Major Problem Encountered: A value for field BYFLRC in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                MajorErrs = True
                            End If
                            If Not AwmsChk.ToLower = "yes" Then
                                If Not AwmsChk.ToLower = "no" Then
                                    ErrorList.Add("Minor Problem Encountered: A Runoff Control value of " & AwmsChk & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                    MinorErrs = True
                                End If
                            End If
                        Next
                        ErrorList.Add("Minor Problem Encountered: The BYFLRC field is not type STRING_FIELD.")
                        MinorErrs = True
                    End If
                End If

                ' PHYTASEFA is the last of the eleven names tested for each column. A column
                ' matching none of them is passed over with no message.
                If AFOsTb.Field(J).Name.ToUpper = "PHYTASEFA" Then
                    PhytaseFa = J
                    fieldpointer10 = AFOsTb.Field(J)

                    If fieldpointer10.Type = MapWinGIS.FieldType.STRING_FIELD Then
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            AwmsChk = CStr(AFOsTb.CellValue(PhytaseFa, AfoRow))
                            If AwmsChk.Length = 0 Then
                                ErrorList.Add("Major Problem Encountered: A value for field PHYTASEFA in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                MajorErrs = True
                            End If
                            If Not AwmsChk.ToLower = "yes" Then
                                If Not AwmsChk.ToLower = "no" Then
                                    ' ToString on AwmsChk returns the same text, so this message
                                    ' reads like the other yes/no value messages apart from the
                                    ' "Phytase" label.
                                    ErrorList.Add("Minor Problem Encountered: A Phytase value of " & AwmsChk.ToString & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                    MinorErrs = True
                                End If
                            End If
                        Next
                    Else
                        For AfoRow = 0 To AFOsTb.NumRows - 1
                            AwmsChk = CStr(AFOsTb.CellValue(PhytaseFa, AfoRow))
                            If AwmsChk.Length = 0 Then
                                ErrorList.Add("Major Problem Encountered: A value for field PHYTASEFA in the AFOs layer are missing or incorrectly-formatted at record" & AfoRow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                MajorErrs = True
                            End If
                            If Not AwmsChk.ToLower = "yes" Then
                                If Not AwmsChk.ToLower = "no" Then
                                    ErrorList.Add("Minor Problem Encountered: A Phytase value of " & AwmsChk.ToString & " was found in the AFOs layer at record" & AfoRow.ToString & ". Please check the AFOs Data.")
                                    MinorErrs = True
                                End If
                            End If
                        Next
                        ErrorList.Add("Minor Problem Encountered: The PHYTASEFA field is not type STRING_FIELD.")
                        MinorErrs = True
                    End If
                End If
            Next

            'Look for key fields   
            If ChickensIndex = -1 Then
                ' These tests run after every column has been scanned, so a field counts as
                ' present wherever it sits in the table. A present field only avoids its
                ' missing-field message here; its row and type messages were already added in the
                ' loop.
                ErrorList.Add("Major Problem Encountered: The AFOs Layer does not contain an CHICKENS field. Without this field GWLF-E will not run.")
                ' The missing-field messages are added in this fixed order, CHICKENS through
                ' PHYTASEFA, wherever the columns sit. A table with no fields skips the scan loop
                ' entirely and gets all eleven messages.
                MajorErrs = True
            End If

            If TurkeysIndex = -1 Then
                ErrorList.Add("Major Problem Encountered: The AFOs Layer does not contain an TURKEYS field. Without this field GWLF-E will not run.")
                MajorErrs = True
            End If

            If SheepId = -1 Then
                ErrorList.Add("Major Problem Encountered: The AFOs Layer does not contain an SHEEP field. Without this field GWLF-E will not run.")
                MajorErrs = True
            End If

            If HogsId = -1 Then
                ErrorList.Add("Major Problem Encountered: The AFOs Layer does not contain an HOGS field. Without this field GWLF-E will not run.")
                MajorErrs = True
            End If

            If HorsesIndex = -1 Then
                ErrorList.Add("Major Problem Encountered: The AFOs Layer does not contain an HORSES field. Without this field GWLF-E will not run.")
                MajorErrs = True
            End If

            If DairyIndex = -1 Then
                ErrorList.Add("Major Problem Encountered: The AFOs Layer does not contain an DAIRY field. Without this field GWLF-E will not run.")
                MajorErrs = True
            End If

            If BeefIndex = -1 Then
                ErrorList.Add("Major Problem Encountered: The AFOs Layer does not contain an BEEF field. Without this field GWLF-E will not run.")
                MajorErrs = True
            End If

            If AwmsLvStk = -1 Then
                ErrorList.Add("Major Problem Encountered: The AFOs Layer does not contain an AWMSLVSTK field. Without this field GWLF-E will not run.")
                MajorErrs = True
            End If

            If AwmsPltry = -1 Then
                ErrorList.Add("Major Problem Encountered: The AFOs Layer does not contain an AWMSPLTRY field. Without this field GWLF-E will not run.")
                MajorErrs = True
            End If

            If ByFlrc = -1 Then
                ErrorList.Add("Major Problem Encountered: The AFOs Layer does not contain an BYFLRC field. Without this field GWLF-E will not run.")
                MajorErrs = True
            End If

            If PhytaseFa = -1 Then
                ' Each absent field adds one message. A table holding only CHICKENS and TURKEYS
                ' gets nine missing-field messages after the row messages from those two.
                ErrorList.Add("Major Problem Encountered: The AFOs Layer does not contain an PHYTASEFA field. Without this field GWLF-E will not run.")
                MajorErrs = True
            End If
        Catch ex As Exception
            ' Messages added before the exception stay in ErrorList. The log therefore shows the
            ' partial results, followed by this line with the exception's own text in parentheses.
            ErrorList.Add("Major Problem Encountered: The AFOs layer could not be fully checked (" & ex.Message & "). Please check the AFOs Data.")
            ' MajorErrs is raised here even when no earlier message was major.
            MajorErrs = True
        End Try
        'Release the table
        AFOsTb.Close()
        ' Close runs whenever Open succeeded, whether the Try finished or the Catch ran, because
        ' the Catch takes every Exception and does not rethrow. Setting the variable to Nothing
        ' drops only this local reference.
        AFOsTb = Nothing
    End Sub

#End Region

End Module
