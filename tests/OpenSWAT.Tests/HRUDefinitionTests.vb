Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' HRU definition from OpenSWAT's menu, on a slope table as the overlay writes it: subbasin 1 of
''' 1000 (land use FRSD 900 in soils PA001 600, of which slope 5-9999 60, and PA002 300; RNGE 100)
''' and subbasin 2 of 500 (AGRR 420 in soils PA002 400 and PA003 20; WATR 80).
''' </summary>
Public Class HRUDefinitionTests

    Private Shared ReadOnly Combinations As Object()() = {
        New Object() {1, "FRSD", "PA001", "0-5", 540.0}, New Object() {1, "FRSD", "PA001", "5-9999", 60.0},
        New Object() {1, "FRSD", "PA002", "0-5", 300.0}, New Object() {1, "RNGE", "PA001", "0-5", 100.0},
        New Object() {2, "AGRR", "PA002", "0-5", 400.0}, New Object() {2, "AGRR", "PA003", "0-5", 20.0},
        New Object() {2, "WATR", "PA002", "0-5", 80.0}}

    Private Shared Function Project(ByVal withSlope As Boolean) As WatershedWorkspace
        Dim ws As New WatershedWorkspace
        ws.Cfg.SubWatershedFileName = Path.Combine(ws.Root, "subbasins.shp")
        If withSlope Then
            Dim cn As String = ws.Cfg.prjConnectionString()
            Global.OpenSWAT.DBLayer.createSlopeTable(cn)
            For i As Integer = 0 To Combinations.Length - 1
                Dim c As Object() = Combinations(i)
                Global.OpenSWAT.DBLayer.AddSlope(cn, i + 1, c(0), 1, c(1), 1, c(2), 1, c(3), 4.0, c(4))
            Next
        End If
        Return ws
    End Function

    ''' <summary>Opens the form from the menu, sets the option and thresholds and clicks OK.</summary>
    Private Shared Function Define(ByVal ws As WatershedWorkspace, ByVal dominant As Boolean, ParamArray thresholds() As Integer) As List(Of String)
        Dim handled As Boolean
        ws.Plugin.ItemClicked("OpenSWAT_HRUs", handled)
        Dim f As Form = WatershedWorkspace.GlobalForm("g_PrjHRUs")
        Assert.True(f.Visible)
        UiDriver.Find(Of RadioButton)(f, If(dominant, "optDominant", "optMultiple")).Checked = True
        If Not dominant Then
            UiDriver.Find(Of NumericUpDown)(f, "nudLandUse").Value = thresholds(0)
            UiDriver.Find(Of NumericUpDown)(f, "nudSoil").Value = thresholds(1)
            UiDriver.Find(Of NumericUpDown)(f, "nudSlope").Value = thresholds(2)
        End If
        Dim seen As List(Of String) = ws.Act(Sub() UiDriver.Click(f, "OK"))
        f.Hide()
        Return seen
    End Function

    ''' <summary>SUBBASIN, LANDUSE, SOIL, SLP, ARSLP, HRU_ID per row in HRU order.</summary>
    Private Shared Function Hrus(ByVal ws As WatershedWorkspace, ByVal table As String) As List(Of String())
        Return ws.Rows("SELECT SUBBASIN, LANDUSE, SOIL, SLP, ARSLP, HRU_ID, ARLU, ARSO, SLOPE FROM " & table & " ORDER BY HRU_ID")
    End Function

    <Fact>
    Public Sub ThresholdsOfZeroKeepAllAndTwentyPercentDropsSmallOnesKeepingSubbasinAreas()
        Using ws As WatershedWorkspace = Project(True)
            Dim seen As List(Of String) = Define(ws, False, 0, 0, 0)
            Assert.Contains(seen, Function(s) s.EndsWith("HRU definition successfully completed!"))
            Assert.True(CBool(ws.Cfg.HruDefKey))
            Dim all As List(Of String()) = Hrus(ws, "dahrus")
            Assert.Equal(7, all.Count)
            For i As Integer = 0 To 6
                Assert.Equal(String.Join("|", Combinations(i).Take(4)), String.Join("|", all(i).Take(4)))
                Assert.Equal(CDbl(Combinations(i)(4)), Double.Parse(all(i)(4), Globalization.CultureInfo.InvariantCulture), 6)
                Assert.Equal(CStr(i + 1), all(i)(5))
            Next
            Assert.Equal(all.Select(Function(r) String.Join("|", r)), Hrus(ws, "hrus").Select(Function(r) String.Join("|", r)))

            ' Land use 20 %, soil 10 %, slope 20 %: RNGE (10 %), WATR (16 %), PA003 (4.8 % of AGRR)
            ' and slope 5-9999 (10 % of PA001) go, their area spread over the rest of the subbasin.
            Define(ws, False, 20, 10, 20)
            Dim kept As List(Of String()) = Hrus(ws, "dahrus")
            Assert.Equal({"1|FRSD|PA001|0-5", "1|FRSD|PA002|0-5", "2|AGRR|PA002|0-5"}, kept.Select(Function(r) String.Join("|", r.Take(4))).ToArray())
            Dim areas As Double() = kept.Select(Function(r) Double.Parse(r(4), Globalization.CultureInfo.InvariantCulture)).ToArray()
            Assert.Equal(1000.0 * 600 / 900, areas(0), 6)
            Assert.Equal(1000.0 * 300 / 900, areas(1), 6)
            Assert.Equal(500.0, areas(2), 6)
            Assert.Equal(1000.0, areas(0) + areas(1), 6)
            Assert.Equal({"1", "2", "3"}, kept.Select(Function(r) r(5)).ToArray())
            ' hrus keeps the same HRUs with the overlay's areas: the HRU, its soil and land use.
            Assert.Equal({"540|1|900|600", "300|2|900|300", "400|3|420|400"}, Hrus(ws, "hrus").Select(Function(r) String.Join("|", r.Skip(4).Take(4))).ToArray())
            Assert.Equal("4", kept(0)(8))

            ' The report reads dahrus: three HRUs, each listed under its own subbasin.
            Dim report As String() = File.ReadAllLines(Path.Combine(ws.ProjectFolder, "Watershed", "text", "HRULandUseSoilSlopeReport.txt"))
            Assert.Contains(report, Function(l) l.Contains("THRESHOLDS : 20 / 10 / 20 [%]"))
            ' The watershed's 1500 m2 are 0.15 ha, 0.3707 acres.
            Assert.Contains(String.Format("{0,10}{1,64}{2,21}", "Watershed", 0.15, ".3707"), report)
            Assert.Contains("Number of HRUs: 3", report)
            Dim hruLines As String() = report.Where(Function(l) l.Contains("-->") AndAlso l.Contains("/0-5")).ToArray()
            Assert.Equal(3, hruLines.Length)
            Assert.StartsWith("  3", hruLines(2))
            Assert.Contains("AGRR/PA002/0-5", hruLines(2))
            Assert.EndsWith("    2", hruLines(2))
            Assert.EndsWith("    1", hruLines(1))
        End Using
    End Sub

    <Fact>
    Public Sub DominantOptionGivesOneHruPerSubbasinAndNoOverlayStopsWithAMessage()
        Using ws As WatershedWorkspace = Project(False)
            Dim seen As List(Of String) = Define(ws, False, 20, 10, 20)
            Assert.Contains(seen, Function(s) s.Contains("There is no land use / soil / slope overlay"))
            Assert.False(CBool(ws.Cfg.HruDefKey))
            Assert.False(File.Exists(Path.Combine(ws.ProjectFolder, "Watershed", "text", "HRULandUseSoilSlopeReport.txt")))
        End Using
        Using ws As WatershedWorkspace = Project(True)
            Define(ws, True)
            Assert.Equal({"1|FRSD|PA001|0-5|1000", "2|AGRR|PA002|0-5|500"}, Hrus(ws, "dahrus").Select(Function(r) String.Join("|", r.Take(5))).ToArray())
        End Using
    End Sub
End Class
