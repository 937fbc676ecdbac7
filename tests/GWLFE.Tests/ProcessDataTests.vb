Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports NetTopologySuite.Geometries
Imports GW = GWLFE.PublicVariables

''' <summary>
''' Create GWLF Input: the selected basins' layers are clipped and analysed, and frmPreProcessData's
''' settings and the weather go into one .gms run file per basin, or one for the merged basins.
''' The map is in UTM zone 18N near 40.6 degrees north: basin 1 (36 ha) and basin 2 (54 ha) side
''' by side, on 100 m land-use and DEM grids.
''' </summary>
Public Class ProcessDataTests

    Private Const X0 As Double = 500000
    Private Const Y0 As Double = 4500000
    Private Const Utm18N As String = "PROJCS[""WGS_1984_UTM_Zone_18N"",GEOGCS[""GCS_WGS_1984"",DATUM[""D_WGS_1984"",SPHEROID[""WGS_1984"",6378137.0,298.257223563]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]],PROJECTION[""Transverse_Mercator""],PARAMETER[""False_Easting"",500000.0],PARAMETER[""False_Northing"",0.0],PARAMETER[""Central_Meridian"",-75.0],PARAMETER[""Scale_Factor"",0.9996],PARAMETER[""Latitude_Of_Origin"",0.0],UNIT[""Meter"",1.0]]"
    Private Shared ReadOnly Months() As String = {"jan", "feb", "mar", "apr", "may", "jun", "jul", "aug", "sep", "oct", "nov", "dec"}

    ' Land use by column of the 15 x 6 grid: basin 1 hay (4) and forest (7), basin 2 row crops
    ' (5), low-density mixed development (2) and wetland (10), 18 ha each.
    Private Shared ReadOnly LanduseByColumn() As Integer = {4, 4, 4, 7, 7, 7, 5, 5, 5, 2, 2, 2, 10, 10, 10}

    ''' <summary>
    ''' The layers of the project; the weather comes as Sta*.csv files of stations 101 (in basin 1)
    ''' and 102 (in basin 2), or, with wdmFile, as a CSV given in place of a WDM file.
    ''' </summary>
    Private Shared Function MakeProject(ByVal ws As GwlfeWorkspace, ByVal wdmFile As Boolean) As Integer
        Dim basins As String = Path.Combine(ws.Root, "basins.shp")
        WriteShapes(basins, "ID:N,NAME:C", {Box(0, 0, 600, 600), Box(600, 0, 1500, 600)}, "1|Upper", "2|Lower")
        File.WriteAllText(Path.ChangeExtension(basins, ".prj"), Utm18N)
        Dim handle As Integer = ws.Host.AddLayer(basins, "Basins").Handle

        Dim streams As String = Path.Combine(ws.Root, "streams.shp")
        WriteShapes(streams, "STRMID:N", {Line(X0 + 50, Y0 + 300, X0 + 1450, Y0 + 300)}, "1")
        ws.Host.AddLayer(streams, "Streams")

        Dim soils As String = Path.Combine(ws.Root, "soils.shp")
        WriteShapes(soils, "MU_AWC:D,MU_KF:D,MUHSG_DOM:C,MUHYG_NUM:N", {Box(0, 0, 800, 600), Box(800, 0, 1500, 600)}, "12.5|0.28|B|0", "8.0|0.37|C|0")
        ws.Host.AddLayer(soils, "Soils")

        Dim provinces As String = Path.Combine(ws.Root, "physprov.shp")
        WriteShapes(provinces, "GWRECESS:D,RAIN_COOL:D,RAIN_WARM:D", {Box(-100, -100, 1600, 700)}, "0.1|0.2|0.3")
        ws.Host.AddLayer(provinces, "Physiographic Provinces")

        ws.Host.AddLayer(WriteGrid(Path.Combine(ws.Root, "landuse.tif"), 15, 6, 100, X0 + 50, Y0 + 50, Function(c, r) LanduseByColumn(c)), "Landuse")
        ws.Host.AddLayer(WriteGrid(Path.Combine(ws.Root, "dem.tif"), 15, 6, 100, X0 + 50, Y0 + 50, Function(c, r) 300 - 2 * c - r, MapWinGIS.GridDataType.FloatDataType), "DEM")

        Dim weather As String
        If wdmFile Then
            weather = Path.Combine(ws.Root, "met.wdm")
            Dim rows As New List(Of String) From {"Location,Constituent,Date,Value,Scenario,Stanam"}
            For i As Integer = 0 To 729
                Dim d As Date = #1/1/2001#.AddDays(i)
                ' 50 F + 1.8 F a month is 10 C + 1 C a month; 0.1 inch is 0.254 cm.
                rows.Add("PA001,ATEM," & d.ToString("yyyy-MM-dd") & "," & (50 + 1.8 * d.Month).ToString("0.0", CultureInfo.InvariantCulture) & ",OBSERVED,TEST")
                rows.Add("PA001,PREC," & d.ToString("yyyy-MM-dd") & ",0.1,OBSERVED,TEST")
            Next
            File.WriteAllLines(weather, rows)
        Else
            Dim stations As String = Path.Combine(ws.Root, "wxsta.shp")
            WriteShapes(stations, "STA_ID:N,BEGYEAR:N,ENDYEAR:N", {Pt(X0 + 100, Y0 + 300), Pt(X0 + 1450, Y0 + 300)}, "101|2001|2003", "102|2001|2003")
            ws.Host.AddLayer(stations, "Weather")
            weather = Path.Combine(ws.Root, "wx") & "/"
            Directory.CreateDirectory(weather)
            WriteStationFile(Path.Combine(weather, "Sta101.csv"), 101, 0)
            WriteStationFile(Path.Combine(weather, "Sta102.csv"), 102, 10)
        End If
        ws.Save()
        ws.WriteMwdat(weather)
        Return handle
    End Function

    ' Rows STA_ID,parameter,year,month,31 days for 2001 to 2003: tmax offset + month + 10 and tmin
    ' offset + month (degrees C), prcp day / 100 + offset / 10 (cm).
    Private Shared Sub WriteStationFile(ByVal staFile As String, ByVal id As Integer, ByVal offset As Integer)
        Dim rows As New List(Of String)
        For Each param As String In {"tmax", "tmin", "prcp"}
            For yr As Integer = 2001 To 2003
                For m As Integer = 1 To 12
                    Dim days As New List(Of String)
                    For d As Integer = 1 To 31
                        days.Add(StationValue(param, offset, m, d).ToString(CultureInfo.InvariantCulture))
                    Next
                    rows.Add(id & "," & param & "," & yr & "," & Months(m - 1) & "," & String.Join(",", days))
                Next
            Next
        Next
        File.WriteAllLines(staFile, rows)
    End Sub

    Private Shared Function StationValue(ByVal param As String, ByVal offset As Integer, ByVal m As Integer, ByVal d As Integer) As Double
        If param = "tmax" Then Return offset + m + 10
        If param = "tmin" Then Return offset + m
        Return d / 100 + offset / 10
    End Function

    ' The weather lines a station gives for the years: a "days,Mon,year" header, then "T,P" a day.
    Private Shared Function StationLines(ByVal offset As Integer, ByVal fromYear As Integer, ByVal toYear As Integer) As List(Of String)
        Dim lines As New List(Of String)
        For yr As Integer = fromYear To toYear
            For m As Integer = 1 To 12
                Dim days As Integer = Date.DaysInMonth(yr, m)
                lines.Add(days & "," & StrConv(Months(m - 1), VbStrConv.ProperCase) & "," & yr)
                For d As Integer = 1 To days
                    lines.Add((offset + m + 5).ToString() & "," & StationValue("prcp", offset, m, d).ToString("0.00"))
                Next
            Next
        Next
        Return lines
    End Function

    ''' <summary>
    ''' Runs Create GWLF Input on both basins, answering frmPreProcessData with these weather years
    ''' (or, with wdm, the first WDM stations and their whole period) and run name "run"; LS factors
    ''' by stream density, or with lsFlow by flow accumulation. edit changes the form before OK.
    ''' </summary>
    Private Shared Function RunCreateInput(ByVal ws As GwlfeWorkspace, ByVal basins As Integer, ByVal years() As Integer, ByVal aggregate As Boolean,
                                           Optional ByVal wdm As Boolean = False, Optional ByVal saveClips As Boolean = False, Optional ByVal cancel As Boolean = False,
                                           Optional ByVal lsFlow As Boolean = False, Optional ByVal edit As Action(Of Form) = Nothing) As List(Of String)
        Using ui As New UiDriver(Sub(f)
                                     If f.GetType().Name = "frmPreProcessData" Then
                                         If cancel Then
                                             UiDriver.Click(f, "Cancel")
                                             Exit Sub
                                         End If
                                         If wdm Then UiDriver.Click(f, "Select Years")
                                         Dim lst As ListBox = UiDriver.Find(Of ListBox)(f, "LstBxWxYears")
                                         For Each y As Integer In years
                                             lst.SetSelected(lst.Items.IndexOf(CLng(y)), True)
                                         Next
                                         For Each box As String In {"ChkBxAprGrow", "ChkBxOctGrow", "ChkBxMarManure", "ChkBxMayManure", "ChkBxSepManure", "ChkBxNovManure", "ACD_CB"}
                                             UiDriver.Find(Of CheckBox)(f, box).Checked = True
                                         Next
                                         UiDriver.Find(Of RadioButton)(f, If(aggregate, "AggYesRb", "AggNoRb")).Checked = True
                                         UiDriver.Find(Of RadioButton)(f, If(saveClips, "RbtnYes", "RbtnNo")).Checked = True
                                         UiDriver.Find(Of RadioButton)(f, If(lsFlow, "LSFlow", "LSStream")).Checked = True
                                         UiDriver.Find(Of TextBox)(f, "IFN").Text = "run"
                                         If edit IsNot Nothing Then edit(f)
                                         UiDriver.Click(f, "OK")
                                     ElseIf f.GetType().Name = "frmTimeSeriesSelector" Then
                                         UiDriver.Find(Of ListBox)(f, "lstPrecip").SetSelected(0, True)
                                         UiDriver.Find(Of ListBox)(f, "lstAirTemp").SetSelected(0, True)
                                         UiDriver.Click(f, "OK")
                                     Else
                                         UiDriver.Dismiss(f)
                                     End If
                                 End Sub)
            ws.Host.Layers.CurrentLayer = basins
            ws.Host.PickShapes({0, 1})
            Assert.True(ws.Host.ClickItem("GWLF_MenuAnalyze"))
            Return ui.Seen
        End Using
    End Function

    Private Shared Function RunFile(ByVal ws As GwlfeWorkspace, ByVal id As String) As String()
        Return File.ReadAllLines(Path.Combine(ws.Root, "base", "Models", "GWLF-E", "Runfiles", "run", "run_" & id & ".gms"))
    End Function

    Private Shared Function Num(ByVal text As String) As Double
        Return Double.Parse(text, CultureInfo.InvariantCulture)
    End Function

    ' The 16 land-use rows (lines 5 to 20) as "name=area" where the area is not 0, and their sum.
    Private Shared Function LanduseAreas(ByVal gms() As String, ByRef total As Double) As String()
        Dim rows = gms.Skip(4).Take(16).Select(Function(l) l.Split(","c)).ToList()
        total = rows.Sum(Function(r) Num(r(1)))
        Return rows.Where(Function(r) Num(r(1)) <> 0).Select(Function(r) r(0) & "=" & r(1)).ToArray()
    End Function

    <Fact>
    Public Sub WritesOneRunFilePerBasinWithNearestStationWeather()
        Using ws As New GwlfeWorkspace
            Dim basins As Integer = MakeProject(ws, wdmFile:=False)
            ' Two adjacent years are two run years.
            Dim seen As List(Of String) = RunCreateInput(ws, basins, {2002, 2003}, aggregate:=False)
            Assert.Equal("MessageBoxForm|Preprocessing Complete", String.Join("|", seen.Last().Split("|"c).Take(2)))

            Dim total As Double
            Dim gms1() As String = RunFile(ws, "1")
            Assert.Equal({"1.0.0,run,1," & Now.ToString("MMyyyy"), "2,2002,2003", "4,10,3,5,9,11"}, gms1.Take(3).ToArray())
            Assert.Equal({"Hay/Past=18", "Forest=18"}, LanduseAreas(gms1, total))
            ' LS of hay by stream density: 18 ha along 300 m of stream is a slope length of 300 m, so
            ' (300 / 22.13) ^ 0.3 * (0.065 + 0.043 s + 0.0065 s^2) at its slope s of 1.718 %.
            Dim hay() As String = gms1(4).Split(","c)
            Assert.Equal({"0.34552", "1.7180982000298"}, {hay(4), hay(7)})
            Assert.Equal(36, total)
            Dim gms2() As String = RunFile(ws, "2")
            Assert.Equal({"Cropland=18", "Wetland=18", "Ld_Mixed=18"}, LanduseAreas(gms2, total))
            Assert.Equal(54, total)

            ' Basin values: area and latitude of the centroid; soils B (2) and C (3) by area.
            Dim basin() As String = gms1(20).Split(","c)
            Assert.Equal(36, Num(basin(0)))
            Assert.InRange(Num(basin(1)), 40.6, 40.7)
            Assert.Equal(2, Num(basin(4)))
            Assert.Equal("3", gms2(20).Split(","c)(4))
            ' Daylight hours of the month lines at 40.6 degrees north: June 15, December 9.3.
            Dim dayHrs = gms1.Skip(25).Take(12).Select(Function(l) Num(l.Split(","c)(2))).ToArray()
            Assert.Equal("Jun", gms1(30).Split(","c)(0))
            Assert.InRange(dayHrs(5), 14.7, 15.3)
            Assert.InRange(dayHrs(11), 9.0, 9.6)
            ' Recession and rain coefficients of the province; the warm one is the erosion
            ' coefficient of March to September, a month before the growing season.
            Assert.Equal("0.1,0.2,0.3", gms1(21))
            Assert.Equal({"0.2", "0.3", "0.3", "0.2"}, {26, 27, 33, 34}.Select(Function(i) gms1(i).Split(","c)(4)).ToArray())
            Assert.Equal("0,0,0", gms1(37))

            ' The weather of each basin is its own station's, day by day.
            Assert.Equal(StationLines(0, 2002, 2003), gms1.Skip(gms1.Length - 754).ToList())
            Assert.Equal(StationLines(10, 2002, 2003), gms2.Skip(gms2.Length - 754).ToList())
            Assert.Empty(Directory.GetFiles(GW.ClipPath))
        End Using
    End Sub

    ' Merged basins with WDM weather and LS factors by flow accumulation: one file for both, and
    ' the December header keeps its year; the clips are kept in ClipCopy.
    <Fact>
    Public Sub AggregatedBasinsWithWdmWeatherGiveOneMergedRunFile()
        Using ws As New GwlfeWorkspace
            Dim basins As Integer = MakeProject(ws, wdmFile:=True)
            Dim seen As List(Of String) = RunCreateInput(ws, basins, {}, aggregate:=True, wdm:=True, saveClips:=True, lsFlow:=True)
            Assert.Contains(seen, Function(s) s.StartsWith("frmTimeSeriesSelector|"))
            Assert.Equal("MessageBoxForm|Preprocessing Complete", String.Join("|", seen.Last().Split("|"c).Take(2)))

            Dim runDir As String = Path.Combine(ws.Root, "base", "Models", "GWLF-E", "Runfiles", "run")
            Assert.Equal({"run_0.gms"}, Directory.GetFiles(runDir).Select(Function(f) Path.GetFileName(f)).ToArray())
            Dim gms() As String = RunFile(ws, "0")
            Dim total As Double
            LanduseAreas(gms, total)
            Assert.Equal(90, total)
            ' Flow reaches the edge of the clipped DEM everywhere; each land use still gets its LS.
            Assert.Equal("0.4,1", gms(3))
            Assert.All(gms.Skip(4).Take(10).Where(Function(l) Num(l.Split(","c)(1)) > 0), Sub(l) Assert.True(Num(l.Split(","c)(4)) > 0, l))
            Assert.Equal("2,2001,2002", gms(1))
            ' 10 C + 1 C a month, 0.1 inch a day.
            Dim wx As List(Of String) = gms.Skip(gms.Length - 754).ToList()
            Assert.Equal({"31,Jan,2001", "11,0.25"}, wx.Take(2).ToArray())
            Dim dec As Integer = wx.IndexOf("31,Dec,2001")
            Assert.Equal(11 + 334, dec)
            Assert.Equal({"22,0.25", "31,Jan,2002", "11,0.25"}, wx.Skip(dec + 31).Take(3).ToArray())
            Dim copies As String = Path.Combine(ws.Root, "base", "Models", "GWLF-E", "Runfiles", "ClipCopy")
            Assert.Equal({"Grids/lu0.bgd", "Grids/slope0.tif", "physprovclip0.dbf", "physprovclip0.shp", "physprovclip0.shx", "soilsclip0.dbf", "soilsclip0.shp", "soilsclip0.shx"},
                         Directory.GetFiles(copies, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(copies.Length + 1)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub CancelWritesNothing()
        Using ws As New GwlfeWorkspace
            Dim basins As Integer = MakeProject(ws, wdmFile:=False)
            Dim seen As List(Of String) = RunCreateInput(ws, basins, {2001, 2003}, aggregate:=False, cancel:=True)
            Assert.Equal({"frmPreProcessData|GWLF Input Parameters|"}, seen.ToArray())
            ' An irrigation fraction that is no number, or growing months both in one half, is told
            ' and ends the run as a cancel does.
            seen = RunCreateInput(ws, basins, {2001, 2003}, aggregate:=False, edit:=Sub(f) UiDriver.Find(Of TextBox)(f, "TextBoxIrrigWater").Text = "")
            Assert.Equal("MessageBoxForm|Invalid Entry", String.Join("|", seen(1).Split("|"c).Take(2)))
            seen = RunCreateInput(ws, basins, {2001, 2003}, aggregate:=False, edit:=Sub(f)
                                                                                      UiDriver.Find(Of CheckBox)(f, "ChkBxOctGrow").Checked = False
                                                                                      UiDriver.Find(Of CheckBox)(f, "ChkBxJunGrow").Checked = True
                                                                                  End Sub)
            Assert.Equal("MessageBoxForm|Growing Season Length", String.Join("|", seen(1).Split("|"c).Take(2)))
            Assert.False(Directory.Exists(Path.Combine(ws.Root, "base", "Models", "GWLF-E", "Runfiles", "run")))
            Assert.Empty(Directory.GetFiles(GW.ClipPath))
        End Using
    End Sub

    Private Shared Function Box(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double) As Geometry
        Return TestData.Box(ProcessDataTests.X0 + x0, ProcessDataTests.Y0 + y0, ProcessDataTests.X0 + x1, ProcessDataTests.Y0 + y1)
    End Function

End Class
