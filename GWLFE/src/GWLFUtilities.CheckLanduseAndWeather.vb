' Checks a landuse grid and the weather files for problems, adding each one as a text message to
' the shared ErrorList and setting the MinorErrs or MajorErrs flag for its severity.
' ChkLanduseLayer runs on its own and checks a grid's cell size and cell values. ChkWeatherFiles
' gets the weather file list from an FrmErrorLog form and reads each file twice: once to count its
' lines, and once to sort its rows by parameter into TMAX, TMIN and PRCP lists. It passes the
' three lists to ChkWeatherData, which checks the format of each month row. Nothing here resets
' ErrorList or the flags, so entries added earlier, such as by ChkLanduseLayer, are shown with the
' weather problems when ChkWeatherFiles hands the list and a severity header to the form.
Imports System.IO
Imports GWLFE.PublicVariables
Imports GWLFE.GWLFUtilities

Partial Module GWLFUtilities
#Region "Utilities"
    ''' <summary>
    ''' Reports at most two minor problems: a cell size under 20, and the first cell value above 22
    ''' in row order. The scan stops at that first value.
    ''' </summary>
    Private Sub ChkLanduseLayer(ByVal LuGrid As MapWinGIS.Grid)
        Dim SuccesLu As Boolean
        Dim LuValue As Integer
        Dim LuNoData As Double
        Dim LuCellSize As Integer
        Dim LuGridHead As New MapWinGIS.GridHeader
        Dim LuRows As Integer
        Dim LuCols As Integer
        Dim L As Integer
        Dim LL As Integer
        Dim MaxLuValue As Integer

        ' If opening fails, a message is shown but execution goes on to read the header.
        SuccesLu = LuGrid.Open(LuGrid.Filename, MapWinGIS.GridDataType.UnknownDataType, True)
        If SuccesLu = False Then
            MsgBox("Landuse grid could not be opened.", MsgBoxStyle.Exclamation, "Landuse Grid Not Opened")
        End If
        LuGridHead.CopyFrom(LuGrid.Header)
        ' dX is stored in an Integer, so a cell size of 19.6 rounds to 20 and passes the test
        ' below.
        LuCellSize = LuGridHead.dX
        LuRows = LuGridHead.NumberRows
        LuCols = LuGridHead.NumberCols
        LuNoData = LuGridHead.NodataValue
        ' A small cell size is only a minor problem, and the value scan still runs.
        If LuCellSize < 20 Then
            ErrorList.Add("Minor Problem Encountered: The Landuse layer cell size is < 20 meters. This could result in poor output results.")
            MinorErrs = True
        End If
        For L = 0 To LuRows - 1
            For LL = 0 To LuCols - 1
                ' Value takes the column first and then the row. Each cell is read into an
                ' Integer, so 22.4 becomes 22 and passes, while 22.6 becomes 23 and is reported.
                LuValue = LuGrid.Value(LL, L)
                If LuValue <> LuNoData Then
                    ' MaxLuValue holds the current cell's value, not a running maximum, so the
                    ' message quotes the first value found above 22.
                    MaxLuValue = LuGrid.Value(LL, L)
                    If MaxLuValue > 22 Then
                        ErrorList.Add("Minor Problem Encountered: The Landuse layer contains landuse values > 22 (" & MaxLuValue.ToString & "). This could result in erronious output results.")
                        MinorErrs = True
                        ' Leaving here skips the Close and reset at the end of the method.
                        LuGrid.Close()
                        Exit Sub
                    End If
                End If
            Next LL
        Next L
        LuGrid.Close()
        ' LuGrid is passed ByVal, so this clears only the local reference; the caller's variable
        ' still refers to the closed grid.
        LuGrid = Nothing
    End Sub
#End Region

#Region "Errors"
    ''' <summary>
    ''' Entry point of the weather check. It does nothing at all when the form supplies no weather
    ''' file list.
    ''' </summary>
    Sub ChkWeatherFiles()
        Dim FileName As String

        Dim I As Integer

        Dim Header As String
        Dim StaID As String
        Dim Units As String
        Dim Data As String

        Dim Year As Long
        Dim Month As String
        Dim DayCnt As Integer
        Dim Lns1 As Integer
        Dim Lns2 As Integer
        Dim Lns3 As Integer

        Dim FrmErrorLog1 As New FrmErrorLog
        ' GetWxFiles fills WeatherFiles, which is tested for Nothing just below.
        FrmErrorLog1.GetWxFiles()

        If FrmErrorLog1.WeatherFiles Is Nothing Then
        Else
            Dim DirFilesArray() As String = FrmErrorLog1.WeatherFiles
            For I = 0 To DirFilesArray.GetLength(0) - 1
                FileName = DirFilesArray(I)
                Dim SR As New System.IO.StreamReader(FileName)

                Lns1 = 0
                Lns2 = 0
                Lns3 = 0
                DayCnt = 0

                ' The first pass only counts lines. DayCnt ends one above the line count because
                ' the final ReadLine, which returns Nothing, is counted too: 3 lines give 4, and
                ' an empty file gives 1.
                Data = SR.ReadLine
                DayCnt = 1
                Do While Data Is Nothing = False
                    Data = SR.ReadLine
                    DayCnt = DayCnt + 1
                Loop
                SR.Close()
                ' With an upper bound of DayCnt, each list has the line count plus two slots, so
                ' it fits even a file whose rows are all one parameter. Unused slots stay Nothing,
                ' and ChkWeatherData uses that to know where the rows end.
                Dim Lines1(DayCnt) As String
                Dim Lines2(DayCnt) As String
                Dim Lines3(DayCnt) As String

                Dim SR2 As New System.IO.StreamReader(FileName)
                Dim Temp2(36) As String
                Data = SR2.ReadLine
                ' Split returns a new array, so the size declared for Temp2 does not limit the
                ' number of fields.
                Temp2 = Split(Data, ",", -1, CompareMethod.Text)

                ' The line counts as data only when column 0 is not STA_ID and column 1 is not
                ' PARAMETER; either match sends it to the header branch. Year is converted from
                ' text to Long, so a year column that is not a number raises an exception.
                If Temp2(0) <> "STA_ID" And Temp2(1) <> "PARAMETER" Then
                    StaID = Temp2(0)
                    Units = Temp2(1)
                    Year = Temp2(2)
                    Month = Temp2(3)
                    ' Only a first line that is data is tested for January. In the header branch,
                    ' the month of the first data row is not checked.
                    If Month.ToLower <> "jan" Then
                        ErrorList.Add("Minor Problem Encountered: First line of file " & FileName & " does not start in January. This will cause erronious weather files to be generated.")
                        MinorErrs = True
                    End If
                    Array.Clear(Temp2, 0, Temp2.GetLength(0))

                    ' Sorts rows into Lines1 (tmax), Lines2 (tmin) and Lines3 (prcp) in file
                    ' order, ignoring case and dropping any other parameter. A parameter's first
                    ' row is stored at the top of the loop while its count is 0; each later row is
                    ' stored right after it is read, once its count is above 0. Trace for tmax,
                    ' tmin, prcp, tmax: Lines1(0) is filled on pass 1, Lines2(0) on pass 2 and
                    ' Lines3(0) on pass 3, and the second tmax goes to Lines1(1) as soon as it is
                    ' read.
                    Do While Data Is Nothing = False
                        If Units.ToLower = "tmax" And Lns1 = 0 Then
                            Lines1(Lns1) = Data
                            Lns1 = Lns1 + 1
                        End If
                        If Units.ToLower = "tmin" And Lns2 = 0 Then
                            Lines2(Lns2) = Data
                            Lns2 = Lns2 + 1
                        End If
                        If Units.ToLower = "prcp" And Lns3 = 0 Then
                            Lines3(Lns3) = Data
                            Lns3 = Lns3 + 1
                        End If
                        Data = SR2.ReadLine
                        If Data Is Nothing = False Then
                            Temp2 = Split(Data, ",", -1, CompareMethod.Text)
                            Units = Temp2(1)
                            Year = Temp2(2)
                            ' Units and Year were copied out first, so clearing the fields does
                            ' not affect the routing below.
                            Array.Clear(Temp2, 0, Temp2.GetLength(0))
                            If Units.ToLower = "tmax" And Lns1 > 0 Then
                                Lines1(Lns1) = Data
                                Lns1 = Lns1 + 1
                            End If
                            If Units.ToLower = "tmin" And Lns2 > 0 Then
                                Lines2(Lns2) = Data
                                Lns2 = Lns2 + 1
                            End If
                            If Units.ToLower = "prcp" And Lns3 > 0 Then
                                Lines3(Lns3) = Data
                                Lns3 = Lns3 + 1
                            End If
                        End If
                    Loop
                    ' ChkWeatherData pairs the lists by index, so row k of each list must describe
                    ' the same month.
                    ChkWeatherData(Lines1, Lines2, Lines3, FileName)
                Else
                    ErrorList.Add("Minor Problem Encountered: First line of file " & FileName & " contains header information. This should be removed or weather files may not be generated properly.")
                    MinorErrs = True
                    ' The header line is dropped, and the second line becomes the first data row.
                    Data = SR2.ReadLine
                    Temp2 = Split(Data, ",", -1, CompareMethod.Text)
                    StaID = Temp2(0)
                    Units = Temp2(1)
                    Year = Temp2(2)
                    Array.Clear(Temp2, 0, Temp2.GetLength(0))

                    Do While Data Is Nothing = False
                        If Units.ToLower = "tmax" And Lns1 = 0 Then
                            Lines1(Lns1) = Data
                            Lns1 = Lns1 + 1
                        End If
                        If Units.ToLower = "tmin" And Lns2 = 0 Then
                            Lines2(Lns2) = Data
                            Lns2 = Lns2 + 1
                        End If
                        If Units.ToLower = "prcp" And Lns3 = 0 Then
                            Lines3(Lns3) = Data
                            Lns3 = Lns3 + 1
                        End If
                        Data = SR2.ReadLine
                        If Data Is Nothing = False Then
                            Temp2 = Split(Data, ",", -1, CompareMethod.Text)
                            Units = Temp2(1)
                            Year = Temp2(2)
                            Array.Clear(Temp2, 0, Temp2.GetLength(0))
                            If Units.ToLower = "tmax" And Lns1 > 0 Then
                                Lines1(Lns1) = Data
                                Lns1 = Lns1 + 1
                            End If
                            If Units.ToLower = "tmin" And Lns2 > 0 Then
                                Lines2(Lns2) = Data
                                Lns2 = Lns2 + 1
                            End If
                            If Units.ToLower = "prcp" And Lns3 > 0 Then
                                Lines3(Lns3) = Data
                                Lns3 = Lns3 + 1
                            End If
                        End If
                    Loop
                    ChkWeatherData(Lines1, Lines2, Lines3, FileName)
                End If
                SR2.Close()
            Next I

            ' The header depends only on the two shared flags. Nothing here resets them, so they
            ' also reflect earlier checks such as ChkLanduseLayer. When neither flag is set, the
            ' header stays empty.
            Header = ""
            If MinorErrs = True And MajorErrs = False Then
                Header = "Minor Data Errors Found" & vbCrLf & "Minor problems will not prevent running the application, or " & vbCrLf & "generation of weather files, however, quality of results may vary." & vbCrLf & "--------------------------------------" & vbCrLf
            End If
            If MinorErrs = False And MajorErrs = True Then
                Header = "Major Data Errors Found" & vbCrLf & "Major problems will prevent running the application properly, or. " & vbCrLf & "weather files may not be generated at all. These errors " & vbCrLf & "must be corrected before proceeding with analysis." & vbCrLf & "--------------------------------------" & vbCrLf
            End If
            If MinorErrs = True And MajorErrs = True Then
                Header = "Minor and Major Data Errors Found" & vbCrLf & "Both Minor and Major data errors were found. Major errors " & vbCrLf & "will prevent running the application properly, and weather files " & vbCrLf & "may not be generated, or may be generated incorrectly." & vbCrLf & "These errors must be corrected before proceeding with analysis." & vbCrLf & "--------------------------------------" & vbCrLf
            End If

            ' The form is shown whenever any error is listed, including entries left by earlier
            ' checks; TempPath is passed along with the header.
            If ErrorList.Count > 0 Then
                FrmErrorLog1.LoadErrors(TempPath, Header)
            Else
                MsgBox("No Errors were found.", MsgBoxStyle.Information, "No Errors Found")
            End If
        End If
    End Sub

    Private Sub ChkWeatherData(ByVal MaxTemps() As String, ByVal MinTemps() As String, ByVal Precip() As String, ByVal WxFl As String)

        Dim I As Integer
        Dim J As Integer

        Dim in1 As Integer

        Dim Line1(36) As String
        Dim Temp As String
        Dim Line2(36) As String
        Dim Temp2 As String
        Dim Line3(36) As String
        Dim Temp3 As String

        Dim Year As Long
        Dim Month As String

        Dim YearDays As Short
        ' The month arrays are indexed by day from 1, so slot 0 is never used. Temperatures are
        ' held as Integer and precipitation as Double.
        Dim Jan(31) As Integer, Feb(29) As Integer, Mar(31) As Integer, Apr(31) As Integer, May(31) As Integer, Jun(31) As Integer, Jul(31) As Integer, Aug(31) As Integer, Sep(31) As Integer, Oct(31) As Integer, Nov(31) As Integer, Dec(31) As Integer

        Dim Jan2(31) As Integer, Feb2(29) As Integer, Mar2(31) As Integer, Apr2(31) As Integer, May2(31) As Integer, Jun2(31) As Integer, Jul2(31) As Integer, Aug2(31) As Integer, Sep2(31) As Integer, Oct2(31) As Integer, Nov2(31) As Integer, Dec2(31) As Integer

        Dim JanP(31) As Double, FebP(29) As Double, MarP(31) As Double, AprP(31) As Double, MayP(31) As Double, JunP(31) As Double, JulP(31) As Double, AugP(31) As Double, SepP(31) As Double, OctP(31) As Double, NovP(31) As Double, DecP(31) As Double

        Dim LnCnt As Integer = 1
        For I = 1 To 31
            Jan(I) = 0 : Jan2(I) = 0
            Mar(I) = 0 : Mar2(I) = 0
            Apr(I) = 0 : Apr2(I) = 0
            May(I) = 0 : May2(I) = 0
            Jun(I) = 0 : Jun2(I) = 0
            Jul(I) = 0 : Jul2(I) = 0
            Aug(I) = 0 : Aug2(I) = 0
            Sep(I) = 0 : Sep2(I) = 0
            Oct(I) = 0 : Oct2(I) = 0
            Nov(I) = 0 : Nov2(I) = 0
            Dec(I) = 0 : Dec2(I) = 0

            JanP(I) = 0
            MarP(I) = 0
            AprP(I) = 0
            MayP(I) = 0
            JunP(I) = 0
            JulP(I) = 0
            AugP(I) = 0
            SepP(I) = 0
            OctP(I) = 0
            NovP(I) = 0
            DecP(I) = 0
        Next
        For I = 1 To 29
            Feb(I) = 0
            Feb2(I) = 0
            FebP(I) = 0
        Next
        For J = 0 To MaxTemps.GetLength(0) - 1
            Temp = MaxTemps(J)
            Temp2 = MinTemps(J)
            Temp3 = Precip(J)
            ' A Nothing slot marks a place past the last TMAX row; such slots are skipped but
            ' still counted in LnCnt.
            If Temp Is Nothing = False Then
                ' Split of Nothing gives one empty field. A missing TMIN or PRCP row therefore has
                ' length 1 against 35 for a full 31-day TMAX row, and it fails the test below.
                Line1 = Split(Temp, ",", -1, CompareMethod.Text)
                Line2 = Split(Temp2, ",", -1, CompareMethod.Text)
                Line3 = Split(Temp3, ",", -1, CompareMethod.Text)
                ' A missing TMIN or PRCP row leaves this row without its partners (or pairs it with
                ' a shorter month), and every later row is paired wrongly, so the check stops here.
                If Line2.Length < Line1.Length Or Line3.Length < Line1.Length Then
                    ErrorList.Add("Major Problem Encountered: TMIN or PRCP rows are missing in weather file " & WxFl & " from line " & LnCnt.ToString & ". There should be one of each for every TMAX row. GWLF-E will not run.")
                    MajorErrs = True
                    Exit For
                End If
                Month = Line1(1).ToLower
                ' Year is converted from text to Long, so leading zeros are lost: 0985 becomes
                ' 985.
                Year = Line1(2)
                Dim DayUnits As String = Line1(3).ToUpper
                ' Month holds the parameter column of the tmax row, not a month, and only that
                ' row's parameter is tested against the names the files hold.
                If Month.ToLower <> "tmax" And Month <> "tmin" And Month <> "prcp" Then
                    ErrorList.Add("Major Problem Encountered: Data header format in weather file " & WxFl & " at line " & LnCnt.ToString & " is incorrect at year " & Year.ToString & ". It should be TMAX, TMIN, PRCP. GWLF-E will not run.")
                    MajorErrs = True
                End If
                ' The length is that of the converted number. 985 or 0985 gives 3 and fails the
                ' next test, while -2000 gives 5 and fails this one.
                If Year.ToString.Length > 4 Then
                    ErrorList.Add("Major Problem Encountered: A year in " & WxFl & " at line " & LnCnt.ToString & " is > 4 digits. It should be YYYY. GWLF-E will not run.")
                    MajorErrs = True
                End If
                If Year.ToString.Length < 4 Then
                    ErrorList.Add("Major Problem Encountered: A year in " & WxFl & " at line " & LnCnt.ToString & " is < 4 digits. It should be YYYY. GWLF-E will not run.")
                    MajorErrs = True
                End If
                ' A row whose month name is not recognised is reported here. It then matches none
                ' of the month blocks below, so it is not counted in in1.
                If DayUnits <> "JAN" And DayUnits <> "FEB" And DayUnits <> "MAR" And DayUnits <> "APR" And DayUnits <> "MAY" And DayUnits <> "JUN" And DayUnits <> "JUL" And DayUnits <> "AUG" And DayUnits <> "SEP" And DayUnits <> "OCT" And DayUnits <> "NOV" And DayUnits <> "DEC" Then
                    ErrorList.Add("Major Problem Encountered: Month format in weather file " & WxFl & " at line " & LnCnt.ToString & " is incorrect at year " & Year.ToString & ". It should be of form jan to dec. GWLF-E will not run.")
                    MajorErrs = True
                End If

                If DayUnits = "JAN" Then
                    For I = 1 To 31
                        ' Text converts to Integer by rounding to even, so a TMAX of 23.5 is
                        ' stored as 24 and 22.5 as 22; text that is not a number raises an
                        ' exception. Each day's three values are passed to WxMonthErrLines with
                        ' the month, the day and LnCnt.
                        Jan(I) = Line1(I + 3)
                        Jan2(I) = Line2(I + 3)
                        JanP(I) = Line3(I + 3)
                        WxMonthErrLines(WxFl, Jan(I), Jan2(I), JanP(I), Year, DayUnits, I, LnCnt)
                    Next
                    in1 = in1 + 1
                End If
                If DayUnits = "FEB" Then
                    ' The February loop runs up to the day count LeapYear returns for Year. The
                    ' Feb arrays hold days 1 to 29.
                    YearDays = LeapYear(Year)
                    For I = 1 To YearDays
                        Feb(I) = Line1(I + 3)
                        Feb2(I) = Line2(I + 3)
                        FebP(I) = Line3(I + 3)
                        WxMonthErrLines(WxFl, Feb(I), Feb2(I), FebP(I), Year, DayUnits, I, LnCnt)
                    Next
                    in1 = in1 + 1
                End If
                If DayUnits = "MAR" Then
                    For I = 1 To 31
                        Mar(I) = Line1(I + 3)
                        Mar2(I) = Line2(I + 3)
                        MarP(I) = Line3(I + 3)
                        WxMonthErrLines(WxFl, Mar(I), Mar2(I), MarP(I), Year, DayUnits, I, LnCnt)
                    Next
                    in1 = in1 + 1
                End If
                If DayUnits = "APR" Then
                    ' April, June, September and November read 30 day fields, so a 31st field on
                    ' those rows is never read.
                    For I = 1 To 30
                        Apr(I) = Line1(I + 3)
                        Apr2(I) = Line2(I + 3)
                        AprP(I) = Line3(I + 3)
                        WxMonthErrLines(WxFl, Apr(I), Apr2(I), AprP(I), Year, DayUnits, I, LnCnt)
                    Next
                    in1 = in1 + 1
                End If
                If DayUnits = "MAY" Then
                    For I = 1 To 31
                        May(I) = Line1(I + 3)
                        May2(I) = Line2(I + 3)
                        MayP(I) = Line3(I + 3)
                        WxMonthErrLines(WxFl, May(I), May2(I), MayP(I), Year, DayUnits, I, LnCnt)
                    Next
                    in1 = in1 + 1
                End If
                If DayUnits = "JUN" Then
                    For I = 1 To 30
                        Jun(I) = Line1(I + 3)
                        Jun2(I) = Line2(I + 3)
                        JunP(I) = Line3(I + 3)
                        WxMonthErrLines(WxFl, Jun(I), Jun2(I), JunP(I), Year, DayUnits, I, LnCnt)
                    Next
                    in1 = in1 + 1
                End If
                If DayUnits = "JUL" Then
                    For I = 1 To 31
                        Jul(I) = Line1(I + 3)
                        Jul2(I) = Line2(I + 3)
                        JulP(I) = Line3(I + 3)
                        WxMonthErrLines(WxFl, Jul(I), Jul2(I), JulP(I), Year, DayUnits, I, LnCnt)
                    Next
                    in1 = in1 + 1
                End If
                If DayUnits = "AUG" Then
                    For I = 1 To 31
                        Aug(I) = Line1(I + 3)
                        Aug2(I) = Line2(I + 3)
                        AugP(I) = Line3(I + 3)
                        WxMonthErrLines(WxFl, Aug(I), Aug2(I), AugP(I), Year, DayUnits, I, LnCnt)
                    Next
                    in1 = in1 + 1
                End If
                If DayUnits = "SEP" Then
                    For I = 1 To 30
                        Sep(I) = Line1(I + 3)
                        Sep2(I) = Line2(I + 3)
                        SepP(I) = Line3(I + 3)
                        WxMonthErrLines(WxFl, Sep(I), Sep2(I), SepP(I), Year, DayUnits, I, LnCnt)
                    Next
                    in1 = in1 + 1
                End If
                If DayUnits = "OCT" Then
                    For I = 1 To 31
                        Oct(I) = Line1(I + 3)
                        Oct2(I) = Line2(I + 3)
                        OctP(I) = Line3(I + 3)
                        WxMonthErrLines(WxFl, Oct(I), Oct2(I), OctP(I), Year, DayUnits, I, LnCnt)
                    Next
                    in1 = in1 + 1
                End If
                If DayUnits = "NOV" Then
                    For I = 1 To 30
                        Nov(I) = Line1(I + 3)
                        Nov2(I) = Line2(I + 3)
                        NovP(I) = Line3(I + 3)
                        WxMonthErrLines(WxFl, Nov(I), Nov2(I), NovP(I), Year, DayUnits, I, LnCnt)
                    Next
                    in1 = in1 + 1
                End If
                If DayUnits = "DEC" Then
                    For I = 1 To 31
                        Dec(I) = Line1(I + 3)
                        Dec2(I) = Line2(I + 3)
                        DecP(I) = Line3(I + 3)
                        WxMonthErrLines(WxFl, Dec(I), Dec2(I), DecP(I), Year, DayUnits, I, LnCnt)
                    Next
                    in1 = in1 + 1
                End If
                ' in1 counts month rows since the last complete year. A DEC row closes the year:
                ' fewer than 12 counted reports missing months, and either way the count starts
                ' again for the next year.
                If DayUnits = "DEC" And in1 < 12 Then
                    ' A year missing its MAR row reaches DEC with in1 = 11 and is reported once,
                    ' using the year of the DEC row.
                    ErrorList.Add("Major Problem Encountered: One or more months is missing in " & WxFl & " for year " & Year.ToString & ". Check the month sequence for this yeaer.")
                    MajorErrs = True
                    in1 = 0
                ElseIf DayUnits = "DEC" And in1 = 12 Then
                    in1 = 0
                End If
                ' Split builds new arrays for the next row, so these calls only empty the arrays
                ' just used.
                Array.Clear(Line1, 0, Line1.GetLength(0))
                Array.Clear(Line2, 0, Line2.GetLength(0))
                Array.Clear(Line3, 0, Line3.GetLength(0))
            End If
            ' LnCnt is incremented for every slot, including Nothing ones, so it always equals J +
            ' 1 at the top of the loop.
            LnCnt = LnCnt + 1
        Next J
    End Sub
#End Region

End Module
