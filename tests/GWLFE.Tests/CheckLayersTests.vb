Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' "Check Data Layers", "Check Layer Alignment" and "Check Weather Data" on a saved project of
''' small layers (see GwlfeWorkspace.MakeLayers), reading what the error log shows.
''' </summary>
Public Class CheckLayersTests

    ''' <summary>
    ''' Runs the menu item; message boxes get OK and the error log's text is returned ("" when it
    ''' was not shown). A file dialog gets the files.
    ''' </summary>
    Private Shared Function RunCheck(ByVal plugin As Global.GWLFE.PlugIn, ByVal item As String, ByVal seen As List(Of String), ByVal ParamArray files() As String) As String
        ' Stays "" unless the error log form appears, because only the branch for that form sets
        ' it, just before closing the form, so a "" result means the log never opened.
        Dim logText As String = ""
        ' One handler answers every form passed to it during the click: the error log is read and
        ' closed, a "DialogForm" gets the files from the ParamArray, and anything else, such as a
        ' message box, goes to Dismiss.
        Using ui As New UiDriver(Sub(f)
                                     If TypeOf f Is Global.GWLFE.FrmErrorLog Then
                                         logText = UiDriver.Find(Of TextBox)(f, "TxtBxErrors").Text
                                         f.Close()
                                     ElseIf f.GetType().Name = "DialogForm" Then
                                         UiDriver.ChooseFiles(f, files)
                                     Else
                                         UiDriver.Dismiss(f)
                                     End If
                                 End Sub)
            ' Seen is copied into the caller's list inside the Using, so a test can pass one list
            ' to several runs and read every form title and text from all of them.
            plugin.ItemClicked(item, False)
            seen.AddRange(ui.Seen)
        End Using
        Return logText
    End Function

    ' The log's lines that tell a problem.
    Private Shared Function ProblemLines(ByVal log As String) As List(Of String)
        ' Splits only on CRLF, so the heading line, for example "Minor and Major Data Errors
        ' Found", is dropped and each remaining line holding "Problem Encountered" stays in log
        ' order.
        Return log.Split({vbCrLf}, StringSplitOptions.None).Where(Function(s) s.Contains("Problem Encountered")).ToList()
    End Function

    ''' <summary>
    ''' Save runs first; when a point table is set it rewrites the settings file with an empty
    ''' weather entry, and writing the settings file last keeps the stations folder entry. The
    ''' layers go onto the open map after the project file is written.
    ''' </summary>
    Private Shared Sub StartWith(ByVal ws As GwlfeWorkspace, ByVal layers As Dictionary(Of String, String))
        ws.Save()
        For Each kv In layers
            ws.Host.AddLayer(kv.Value, kv.Key)
        Next
        ' The weather entry is the stations folder with a trailing "/"; the load test shows the
        ' plug-in itself writes the same folder ending in "\".
        ws.WriteMwdat(Path.Combine(ws.Root, "stations") & "/")
    End Sub

    <Fact>
    Public Sub CheckDataLayersSaysNoErrorsThenLogsMissingFieldAndBadValue()
        Using ws As New GwlfeWorkspace
            Dim layers = ws.MakeLayers()
            StartWith(ws, layers)
            Dim seen As New List(Of String)
            ' The "" result means no error log appeared; the one form seen is the message box
            ' whose third "|" field, its text, is "No Errors were found."
            Assert.Equal("", RunCheck(ws.Plugin, "GWLF_MenuCheckLayerDat", seen))
            Assert.Equal({"No Errors were found."}, seen.Select(Function(s) s.Split("|"c)(2)))

            ' Streams lose STRMID; one county C factor goes past 1.
            WriteShapes(layers("Streams"), "NAME:C", {Line(100, 1000, 1900, 1000)}, "creek")
            ' Fields are "NAME:TYPE" pairs, values are "|"-separated per record; only C_CROP
            ' changes from MakeLayers, to 1.7, which is above 1 and gives the minor out-of-range
            ' line for record 0.
            WriteShapes(layers("Counties"), "C_CROP:D,C_PAST:D,P1:D,P2:D,P3:D,P4:D,P5:D", {Box(0, 0, 4000, 2000)}, "1.7|0.03|0.5|0.5|0.5|0.6|0.7")
            ' The same list is passed again, so the forms of this second run are appended after
            ' the first run's message box.
            Dim log As String = RunCheck(ws.Plugin, "GWLF_MenuCheckLayerDat", seen)
            Dim expected As String() = {
                "Major Problem Encountered: The Streams Layer does not contain an STRMID field. Without this field GWLF-E will not run.",
                "Minor Problem Encountered: A value for field C_CROP in the Counties layer is out of range at record 0; GWLF-E will create model input file(s), but model results may be unsatisfactory."}
            ' The heading names both severities because the missing STRMID is major and the C_CROP
            ' value is minor.
            Assert.StartsWith("Minor and Major Data Errors Found", log)
            Assert.Equal(expected, ProblemLines(log))
            ' The log is also written to disk under the base folder set on GW.lBasinsFolder, in
            ' Models\GWLF-E\Temp\ErrorLog.txt.
            Assert.Contains(expected(0), File.ReadAllText(Path.Combine(ws.Root, "base", "Models", "GWLF-E", "Temp", "ErrorLog.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub CheckDataLayersJudgesTheOptionalLayers()
        Using ws As New GwlfeWorkspace
            Dim layers = ws.MakeLayers()
            Dim all = {Box(0, 0, 4000, 2000)}
            ' TRACT is a text field holding "abc" (non-numeric), SEW_PUB is blank and SEW_SEPT is
            ' -5 (out of range); each gives its own line for record 0.
            WriteShapes(layers("Septic Systems"), "TRACT:C,SEW_PUB:N,SEW_SEPT:N,SEWROTHER:N", all, "abc||-5|3")
            ' USAGEFLAG 7 is out of range, and SURFGRND "g" is reported as "not G or S", so that
            ' check treats lower case as wrong.
            WriteShapes(layers("Water Extraction"), "USAGEFLAG:N,SURFGRND:C,M3_MO:D", {Pt(1500, 500)}, "7|g|500.0")
            ' Record 0 "TILE_NONE" is reported, while record 1 "tile_systematic" gives no line, so
            ' the tile-drain check accepts lower case, unlike SURFGRND.
            WriteShapes(layers("Tile Drain"), "LAYER:C", {Box(0, 0, 2000, 2000), Box(2000, 0, 4000, 2000)}, "TILE_NONE", "tile_systematic")
            ' "42A" makes FIPSCODE non-numeric and "Twin:Falls" puts a colon in MCDNAME.
            WriteShapes(layers("Urban Areas"), "FIPSCODE:C,MCDNAME:C", {Box(500, 500, 1500, 1500)}, "42A|Twin:Falls")
            WriteShapes(layers("Animal Density"), "AEU:D", all, "-1.0")
            ' P3 is left out of the field list, which gives the only missing-field line expected
            ' here.
            WriteShapes(layers("Counties"), "C_CROP:D,C_PAST:D,P1:D,P2:D,P4:D,P5:D", all, "0.42|0.03|0.5|0.5|0.6|0.7")
            ' StartWith runs after the shapefiles are rewritten, so the layers on the map are the
            ' faulty versions.
            StartWith(ws, layers)
            Dim log As String = RunCheck(ws.Plugin, "GWLF_MenuCheckLayerDat", New List(Of String))
            ' Only the text before ";" is kept, dropping the clause about the model; lines with no
            ' ";", like the missing-field one, stay whole.
            Dim problems = ProblemLines(log).Select(Function(s) s.Split(";"c)(0)).ToList()
            ' Both lists are sorted before comparing, so the order in which the plug-in checks the
            ' layers is not asserted.
            Assert.Equal({
                "Major Problem Encountered: The Counties Layer does not contain an P3 field. Without this field GWLF-E will not run.",
                "Major Problem Encountered: A non-numeric value for field TRACT in the Septic Systems layer was found at record 0",
                "Minor Problem Encountered: A value for field SEW_PUB in the Septic Systems layer is blank at record 0",
                "Minor Problem Encountered: A value for field SEW_SEPT in the Septic Systems layer is out of range at record 0",
                "Minor Problem Encountered: A value for field AEU in the Animal Density layer is out of range at record 0",
                "Major Problem Encountered: A non-numeric value for field FIPSCODE in the Urban Areas layer was found at record 0",
                "Minor Problem Encountered: A value for field MCDNAME in the Urban Areas layer is blank or holds a colon at record 0",
                "Minor Problem Encountered: A value for field LAYER in the Tile Drain layer is not TILE_RANDOM or TILE_SYSTEMATIC at record 0",
                "Minor Problem Encountered: A value for field USAGEFLAG in the Water Extraction layer is out of range at record 0",
                "Minor Problem Encountered: A value for field SURFGRND in the Water Extraction layer is not G or S at record 0"}.OrderBy(Function(s) s),
                problems.OrderBy(Function(s) s))
        End Using
    End Sub

    <Fact>
    Public Sub CheckLayerAlignmentReportsLayersOutsideTheBasins()
        Using ws As New GwlfeWorkspace
            Dim layers = ws.MakeLayers()
            ' A 1000 m box at 10000..11000 shares no area with the basins, which span 0..4000 by
            ' 0..2000, so each basin ID gets a Counties line.
            WriteShapes(layers("Counties"), "C_CROP:D", {Box(10000, 10000, 11000, 11000)}, "0.4")
            ' In MakeLayers, 100 m cells placed at 50, 50 span 0..4000 by 0..2000; placed at
            ' 10050, 50 this grid lies east of both basins, and the DEM below is moved in both
            ' directions.
            WriteGrid(layers("Landuse"), 40, 20, 100, 10050, 50, Function(c, r) 1)
            WriteGrid(layers("DEM"), 40, 20, 100, 10050, 10050, Function(c, r) 300)
            StartWith(ws, layers)
            Dim log As String = RunCheck(ws.Plugin, "GWLF_MenuCheckLayerAlign", New List(Of String))
            ' Keeping the text before the first "." drops the closing sentence of each line.
            Dim problems = ProblemLines(log).Select(Function(s) s.Split("."c)(0)).ToList()
            ' The order is asserted exactly: layer by layer, basin 1 before basin 2, and for each
            ' grid its major line before its perimeter line.
            Assert.Equal({
                "Major Problem Encountered: The Counties layer does not lie beneath the Basin ID 1",
                "Major Problem Encountered: The Counties layer does not lie beneath the Basin ID 2",
                "Major Problem Encountered: None of the Landuse layer does not lie beneath the Basin ID 1",
                "Minor Problem Encountered: 100% of basins perimeter lies outside of the Landuse layer for Basin ID 1",
                "Major Problem Encountered: None of the Landuse layer does not lie beneath the Basin ID 2",
                "Minor Problem Encountered: 100% of basins perimeter lies outside of the Landuse layer for Basin ID 2",
                "Major Problem Encountered: None of the DEM layer does not lie beneath the Basin ID 1",
                "Minor Problem Encountered: 100% of basins perimeter lies outside of the DEM layer for Basin ID 1",
                "Major Problem Encountered: None of the DEM layer does not lie beneath the Basin ID 2",
                "Minor Problem Encountered: 100% of basins perimeter lies outside of the DEM layer for Basin ID 2"}, problems)
        End Using
    End Sub

    <Fact>
    Public Sub CheckWeatherDataReportsMissingDays()
        Using ws As New GwlfeWorkspace
            ws.MakeLayers()
            ' Sta1, as MakeLayers wrote it, stays complete and adds no problem line.
            Dim sta1 As String = Path.Combine(ws.Root, "stations", "Sta1.csv")
            Dim sta2 As String = Path.Combine(ws.Root, "stations", "Sta2.csv")
            ' -999999 is put on March days 10 and 11 in the tmax, tmin and prcp rows alike.
            GwlfeWorkspace.WriteWx(sta2, "2", 3, {10, 11})
            ' Sta3: two years that each lack May; Sta4: the tmin row of February is missing.
            Dim sta3 As String = Path.Combine(ws.Root, "stations", "Sta3.csv")
            Dim sta4 As String = Path.Combine(ws.Root, "stations", "Sta4.csv")
            GwlfeWorkspace.WriteWx(sta3, "3")
            ' Dropping the rows holding ",may," removes May's three rows from the single year
            ' 2000.
            Dim year As List(Of String) = File.ReadAllLines(sta3).Where(Function(l) Not l.Contains(",may,")).ToList()
            ' The year is written twice, the second copy renamed 2001, so each year gets its own
            ' missing-month line.
            File.WriteAllLines(sta3, year.Concat(year.Select(Function(l) l.Replace(",2000,", ",2001,"))))
            GwlfeWorkspace.WriteWx(sta4, "4")
            ' After this, February's tmax row is followed directly by its prcp row.
            File.WriteAllLines(sta4, File.ReadAllLines(sta4).Where(Function(l) Not l.StartsWith("4,tmin,2000,feb")))
            ws.Save()
            ' The four station files are handed to the file dialog the check opens.
            Dim log As String = RunCheck(ws.Plugin, "GWLF_MenuCheckWxDat", New List(Of String), sta1, sta2, sta3, sta4)
            Dim problems = ProblemLines(log)
            ' Only "Major" appears in the heading because every problem in these files is major.
            Assert.StartsWith("Major Data Errors Found", log)
            Assert.Equal(9, problems.Count)
            ' " at day 1" matches both day 10 and day 11: three rows times two days gives 6.
            ' Sta3's two year lines and Sta4's one line make up the 9 counted above.
            Assert.Equal(6, problems.Where(Function(s) s.Contains(" in weather file " & sta2 & " at day 1")).Count)
            Assert.Contains("Major Problem Encountered: MAR Precip in weather file " & sta2 & " at day 11 is -999999 for year 2000. It must be a numeric value. GWLF-E will not run.", problems)
            For Each yr As String In {"2000", "2001"}
                Assert.Contains("Major Problem Encountered: One or more months is missing in " & sta3 & " for year " & yr & ". Check the month sequence for this yeaer.", problems)
            Next
            Assert.Contains("Major Problem Encountered: TMIN or PRCP rows are missing in weather file " & sta4 & " from line 3. There should be one of each for every TMAX row. GWLF-E will not run.", problems)
        End Using
    End Sub

End Class
