Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Land use, soil and slope definition and their overlay: each theme is clipped to the subbasins
''' and reclassified on the step's tabs, and the overlay fills the project's slope table with the
''' area of each land use / soil / slope class / subbasin combination and writes the reports.
''' </summary>
Public Class LandUseSoilSlopeTests

    ' The step opened on the workspace's subbasins (their SUBID field).
    Private Shared Function OpenStep(ByVal ws As WatershedWorkspace) As Form
        ws.Cfg.SubWatershedFileName = Path.Combine(ws.Root, "subbasins.shp")
        ws.Cfg.SubWatershedIdFieldIndex = 1
        ws.Cfg.SubWatershedIdFieldName = "SUBID"
        Dim handled As Boolean = False
        ws.Act(Sub() ws.Plugin.ItemClicked("OpenSWAT_LuSoilSlope", handled))
        Return WatershedWorkspace.GlobalForm("g_PrjLuSoilSlope")
    End Function

    ' Land use named from the NLCD 2001 table and reclassified; slope in two classes split at 5 %.
    Private Shared Sub ReclassifyLandUseAndSlope(ByVal ws As WatershedWorkspace, ByVal f As Form)
        ws.Choose(f, "cmbLUGrdShpFileName", "lu")
        ws.Click(f, "cmdLoadData")
        ' The step chosen again while its form is open keeps what was chosen on it.
        Assert.Same(f, OpenStep(ws))
        ws.Click(f, "cmdLookUpTable")
        Dim lookup As Form = WatershedWorkspace.GlobalForm("g_PrjLULCLookupTable")
        UiDriver.Find(Of RadioButton)(lookup, "optNLCD2001").Checked = True
        ws.Act(Sub() UiDriver.Click(lookup, "OK"))
        Assert.Contains(ws.Click(f, "cmdLUReclassify"), Function(s) s.EndsWith("Land Use reclassification successfully completed!"))

        UiDriver.Find(Of RadioButton)(f, "rbMultipleSlope").Checked = True
        ' Before a DEM is chosen there is nothing to take the slope of, which is told.
        Assert.Contains(ws.Click(f, "cmdReclassifySlope"), Function(s) s.EndsWith("No DEM specified to use in calculating slope.  Specify the DEM."))
        ws.Choose(f, "cmbDEMGrid", "dem")
        ws.Choose(f, "cmbClasses", "2")
        ws.Choose(f, "cmbCurentSlopeClass", "1")
        UiDriver.Find(Of TextBox)(f, "txtUpperLimit").Text = "5"
        ws.Click(f, "cmdAdd")
        Assert.Contains(ws.Click(f, "cmdReclassifySlope"), Function(s) s.EndsWith("Slope reclassification successfully completed!"))
    End Sub

    ' The areas the overlay must find, by "subbasin|land use|soil|slope class": the workspace's
    ' cells (column c from the west, row r from the north) of 100 m2 each.
    Private Shared Function ExpectedAreas(ByVal soil As Func(Of Integer, String)) As SortedDictionary(Of String, Double)
        Dim areas As New SortedDictionary(Of String, Double)
        For c As Integer = 0 To 5
            For r As Integer = 0 To 3
                Dim key As String = String.Join("|", If(c < 3, 1, 2), {"FRSD", "FRSD", "RNGE", "RNGE", "AGRR", "AGRR"}(c), soil(r), If(r < 2, 1, 2))
                areas(key) = If(areas.ContainsKey(key), areas(key), 0) + 100
            Next
        Next
        Return areas
    End Function

    ' The slope table's areas by the same key; each row's mean slope is its class's 2 % or 20 %.
    Private Shared Function OverlaidAreas(ByVal ws As WatershedWorkspace) As SortedDictionary(Of String, Double)
        Dim areas As New SortedDictionary(Of String, Double)
        For Each row As String() In ws.Rows("SELECT SUBBASIN, LU_CODE, SOIL_CODE, SLOPE_CODE, AREA, MEAN_SLOPE FROM slope")
            areas.Add(String.Join("|", row.Take(4)), CDbl(row(4)))
            Assert.Equal(If(row(3) = "1", 2, 20), CDbl(row(5)), 3)
        Next
        Return areas
    End Function

    <Fact>
    Public Sub ReclassifiedThemesOverlayIntoTheSlopeTableAndTheReports()
        Using ws As New WatershedWorkspace
            Dim f As Form = OpenStep(ws)
            Assert.True(f.Visible)
            ' The overlay waits for all three reclassifications.
            Dim seen As List(Of String) = ws.Click(f, "cmdOverlay")
            Assert.Contains(seen, Function(s) s.Contains("LandUse reclassfication needed.") AndAlso s.Contains("Soil reclassfication") AndAlso s.Contains("Slope reclassfication needed."))

            ReclassifyLandUseAndSlope(ws, f)
            ' Soil: the grid clipped, its STMUIDs looked up in soilsus through reclass.txt.
            UiDriver.Find(Of RadioButton)(f, "rbnGrid").Checked = True
            ws.Choose(f, "cmbSoilGridName", "soil")
            ws.Click(f, "cmdLoadSoilData")
            ws.Click(f, "cmdSoilLookUpTable", Path.Combine(ws.Root, "reclass.txt"))
            Assert.Contains(ws.Click(f, "cmdSoilReclassify"), Function(s) s.EndsWith("Soil reclassification successfully completed!"))

            Assert.Contains(ws.Click(f, "cmdOverlay"), Function(s) s.EndsWith("Overlay operation successfully completed!"))
            Assert.True(CBool(ws.Cfg.LuSoilSlopeReclassifyKey))
            Dim areas As SortedDictionary(Of String, Double) = OverlaidAreas(ws)
            Assert.Equal(ExpectedAreas(Function(r) If(r = 0, "42001", "42002")), areas)
            ' Each subbasin's combinations make up its 30 m x 40 m.
            Assert.Equal(1200, areas.Where(Function(a) a.Key.StartsWith("1|")).Sum(Function(a) a.Value))
            Assert.Equal(1200, areas.Where(Function(a) a.Key.StartsWith("2|")).Sum(Function(a) a.Value))

            Dim names As List(Of String) = LayerNames(ws.Host)
            For Each layer As String In {"LUAfterClip", "LU ARCls", "SoilAfterClip", "Soil ARCls", "Slope Reclass", "Full HRUs"}
                Assert.Contains(layer, names)
            Next
            Assert.True(File.Exists(Path.Combine(ws.Root, "OverlayOutputReport.txt")))
            Dim report As String = File.ReadAllText(Path.Combine(ws.ProjectFolder, "Watershed", "text", "LandUseSoilSlopeReport.txt"))
            Assert.Contains("Detailed Land Use/ Soil/ Slope distribution       " & Now.ToString("MM/dd/yyyy") & "   - OpenSWAT Interface", report)
            Assert.Contains("Number of Subbasins: 2", report)
            For Each text As String In {"Forest-Deciduous --> FRSD", "Range-Grasses --> RNGE", "Agricultural Land-Row Crops --> AGRR", "PA001", "PA002", "SUBBASIN #"}
                Assert.Contains(text, report)
            Next
            ' Subbasin 1 is 1200 m2: 0.12 ha, 0.2965 acres, half the watershed.
            Assert.Contains("SUBBASIN #                                          1               .1200                .2965     50.00", report)
        End Using
    End Sub

    <Fact>
    Public Sub StatsgoSoilPolygonsOverlayByTheirMapUnits()
        Using ws As New WatershedWorkspace
            ' The north 10 m of the subbasins is map unit PA001, the rest PA002 (MUID third field).
            Dim statsgo As String = Path.Combine(ws.Root, "statsgo.shp")
            WriteShapes(statsgo, "AREA:D,STATE:C,MUID:C", {Box(-10, 30, 70, 50), Box(-10, -10, 70, 30)}, "1600.0|PA|PA001", "3200.0|PA|PA002")

            ws.Host.AddLayer(WriteGrid(Path.Combine(ws.Root, "flat.tif"), 8, 6, 10, -5, -5, Function(c, r) 10, MapWinGIS.GridDataType.FloatDataType))
            Dim f As Form = OpenStep(ws)
            ReclassifyLandUseAndSlope(ws, f)
            UiDriver.Find(Of RadioButton)(f, "rbnStatsgo").Checked = True
            Dim seen As List(Of String) = ws.Click(f, "cmdOpenStatsgo", statsgo)
            Assert.Contains(seen, Function(s) s.EndsWith("Would you like to continue soil processing with statsgo shape file?"))
            Assert.Equal(statsgo, CStr(ws.Cfg.SoilReclassifiedFileName))

            Assert.Contains(ws.Click(f, "cmdOverlay"), Function(s) s.EndsWith("Overlay operation successfully completed!"))
            Assert.Equal(ExpectedAreas(Function(r) If(r = 0, "PA001", "PA002")), OverlaidAreas(ws))
            Dim report As String = File.ReadAllText(Path.Combine(ws.ProjectFolder, "Watershed", "text", "LandUseSoilSlopeReport.txt"))
            Assert.Contains("PA002", report)
            ' On a flat DEM every slope is 0, which lies in the first class.
            ws.Choose(f, "cmbDEMGrid", "flat")
            Assert.Contains(ws.Click(f, "cmdReclassifySlope"), Function(s) s.EndsWith("Slope reclassification successfully completed!"))
            Dim reclass As New MapWinGIS.Grid
            Assert.True(reclass.Open(Path.Combine(ws.Root, "slopeReclass.tif")))
            Assert.Equal(1.0, CDbl(reclass.Value(0, 0)))
            reclass.Close()
        End Using
    End Sub

End Class
