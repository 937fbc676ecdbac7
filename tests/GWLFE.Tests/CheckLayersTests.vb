Imports System.IO
Imports System.Windows.Forms
Imports MapWindowHost
Imports Xunit
Imports L = GWLFE.Tests.LoadLayersTests

''' <summary>
''' "Check Data Layers", "Check Layer Alignment" and "Check Weather Data" on a saved project of
''' small layers (see LoadLayersTests), reading what the error log shows.
''' </summary>
Public Class CheckLayersTests

    ''' <summary>
    ''' Runs the menu item; message boxes get OK and the error log's text is returned ("" when it
    ''' was not shown). fileText answers a file dialog.
    ''' </summary>
    Private Shared Function RunCheck(ByVal plugin As Global.GWLFE.PlugIn, ByVal item As String, ByVal seen As List(Of String), Optional ByVal fileText As String = "") As String
        Dim logText As String = ""
        Using ui As New UiDriver(Sub(f)
                                     If TypeOf f Is Global.GWLFE.FrmErrorLog Then
                                         logText = UiDriver.Find(Of TextBox)(f, "TxtBxErrors").Text
                                         f.Close()
                                     ElseIf f.GetType().Name = "DialogForm" Then
                                         L.PickFile(f, fileText)
                                     Else
                                         UiDriver.Dismiss(f)
                                     End If
                                 End Sub)
            plugin.ItemClicked(item, False)
            seen.AddRange(ui.Seen)
        End Using
        Return logText
    End Function

    Private Shared Function StartWith(ByVal root As String, ByVal plugin As Global.GWLFE.PlugIn, ByVal layers As Dictionary(Of String, String)) As MainForm
        Dim host As MainForm = L.StartHost(root, plugin)
        For Each kv In layers
            host.AddLayer(kv.Value, kv.Key)
        Next
        L.WriteMwdat(root)
        Return host
    End Function

    <Fact>
    Public Sub CheckDataLayersSaysNoErrorsThenLogsMissingFieldAndBadValue()
        Dim root As String = L.MakeRoot()
        Dim layers = L.MakeLayers(root)
        Dim plugin As New Global.GWLFE.PlugIn
        Dim host As MainForm = StartWith(root, plugin, layers)
        Dim seen As New List(Of String)
        Assert.Equal("", RunCheck(plugin, "GWLF_MenuCheckLayerDat", seen))
        Assert.Equal({"No Errors were found."}, seen.Select(Function(s) s.Split("|"c)(2)))

        ' Streams lose STRMID; one county C factor goes past 1.
        L.WriteShp(layers("Streams"), "NAME:C", {L.Line(100, 1000, 1900, 1000)}, "creek")
        L.WriteShp(layers("Counties"), "C_CROP:D,C_PAST:D,P1:D,P2:D,P3:D,P4:D,P5:D", {L.Rect(0, 0, 4000, 2000)}, "1.7|0.03|0.5|0.5|0.5|0.6|0.7")
        Dim log As String = RunCheck(plugin, "GWLF_MenuCheckLayerDat", seen)
        Dim expected As String() = {
            "Major Problem Encountered: The Streams Layer does not contain an STRMID field. Without this field GWLF-E will not run.",
            "Minor Problem Encountered: A value for field C_CROP in the Counties layer is out of range at record 0; GWLF-E will create model input file(s), but model results may be unsatisfactory."}
        Assert.StartsWith("Minor and Major Data Errors Found", log)
        Assert.Equal(expected, log.Split({vbCrLf}, StringSplitOptions.None).Where(Function(s) s.Contains("Problem Encountered")))
        Assert.Contains(expected(0), File.ReadAllText(Path.Combine(root, "Models", "GWLF-E", "Temp", "ErrorLog.txt")))
        L.StopHost(host, root)
    End Sub

    <Fact>
    Public Sub CheckDataLayersJudgesTheOptionalLayers()
        Dim root As String = L.MakeRoot()
        Dim layers = L.MakeLayers(root)
        Dim all = {L.Rect(0, 0, 4000, 2000)}
        L.WriteShp(layers("Septic Systems"), "TRACT:C,SEW_PUB:N,SEW_SEPT:N,SEWROTHER:N", all, "abc||-5|3")
        L.WriteShp(layers("Water Extraction"), "USAGEFLAG:N,SURFGRND:C,M3_MO:D", {L.Pt(1500, 500)}, "7|g|500.0")
        L.WriteShp(layers("Tile Drain"), "LAYER:C", {L.Rect(0, 0, 2000, 2000), L.Rect(2000, 0, 4000, 2000)}, "TILE_NONE", "tile_systematic")
        L.WriteShp(layers("Urban Areas"), "FIPSCODE:C,MCDNAME:C", {L.Rect(500, 500, 1500, 1500)}, "42A|Twin:Falls")
        L.WriteShp(layers("Animal Density"), "AEU:D", all, "-1.0")
        L.WriteShp(layers("Counties"), "C_CROP:D,C_PAST:D,P1:D,P2:D,P4:D,P5:D", all, "0.42|0.03|0.5|0.5|0.6|0.7")
        Dim plugin As New Global.GWLFE.PlugIn
        Dim host As MainForm = StartWith(root, plugin, layers)
        Dim log As String = RunCheck(plugin, "GWLF_MenuCheckLayerDat", New List(Of String))
        Dim problems = log.Split({vbCrLf}, StringSplitOptions.None).Where(Function(s) s.Contains("Problem Encountered")).Select(Function(s) s.Split(";"c)(0)).ToList()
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
        L.StopHost(host, root)
    End Sub

    <Fact>
    Public Sub CheckLayerAlignmentReportsLayersOutsideTheBasins()
        Dim root As String = L.MakeRoot()
        Dim layers = L.MakeLayers(root)
        L.WriteShp(layers("Counties"), "C_CROP:D", {L.Rect(10000, 10000, 11000, 11000)}, "0.4")
        L.WriteTif(layers("Landuse"), 10000, Function(c, r) 1)
        Dim plugin As New Global.GWLFE.PlugIn
        Dim host As MainForm = StartWith(root, plugin, layers)
        Dim log As String = RunCheck(plugin, "GWLF_MenuCheckLayerAlign", New List(Of String))
        Dim problems = log.Split({vbCrLf}, StringSplitOptions.None).Where(Function(s) s.Contains("Problem Encountered")).Select(Function(s) s.Split("."c)(0)).ToList()
        Assert.Equal({
            "Major Problem Encountered: The Counties layer does not lie beneath the Basin ID 1",
            "Major Problem Encountered: The Counties layer does not lie beneath the Basin ID 2",
            "Major Problem Encountered: None of the Landuse layer does not lie beneath the Basin ID 1",
            "Minor Problem Encountered: 100% of basins perimeter lies outside of the Landuse layer for Basin ID 1",
            "Major Problem Encountered: None of the Landuse layer does not lie beneath the Basin ID 2",
            "Minor Problem Encountered: 100% of basins perimeter lies outside of the Landuse layer for Basin ID 2"}, problems)
        L.StopHost(host, root)
    End Sub

    <Fact>
    Public Sub CheckWeatherDataReportsMissingDays()
        Dim root As String = L.MakeRoot()
        L.MakeLayers(root)
        Dim sta1 As String = Path.Combine(root, "wx", "Sta1.csv")
        Dim sta2 As String = Path.Combine(root, "wx", "Sta2.csv")
        L.WriteWx(sta2, "2", 3, {10, 11})
        Dim plugin As New Global.GWLFE.PlugIn
        Dim host As MainForm = L.StartHost(root, plugin)
        Dim log As String = RunCheck(plugin, "GWLF_MenuCheckWxDat", New List(Of String), """" & sta1 & """ """ & sta2 & """")
        Dim problems = log.Split({vbCrLf}, StringSplitOptions.None).Where(Function(s) s.Contains("Problem Encountered")).ToList()
        Assert.StartsWith("Major Data Errors Found", log)
        Assert.Equal(6, problems.Count)
        Assert.All(problems, Sub(s) Assert.Contains(" in weather file " & sta2 & " at day 1", s))
        Assert.Contains("Major Problem Encountered: MAR Precip in weather file " & sta2 & " at day 11 is -999999 for year 2000. It must be a numeric value. GWLF-E will not run.", problems)
        L.StopHost(host, root)
    End Sub

End Class
