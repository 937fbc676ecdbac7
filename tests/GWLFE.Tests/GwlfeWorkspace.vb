Imports System.IO
Imports MapWindowHost
Imports Xunit
Imports NetTopologySuite.Geometries
Imports GW = GWLFE.PublicVariables

''' <summary>
''' A GWLF-E project in a temp folder, opened in the host stand-in with the plug-in loaded: two
''' basins (ID 1 of 36 ha, ID 2 of 54 ha, side by side on a 1500 m x 600 m map), and on request
''' streams, point sources with their data table, a land-use GeoTIFF of 30 m cells, and an
''' unpaved road; or every layer of the "Load Data Layers" form (MakeLayers). The registry's Base
''' Directory is stood in for by a folder below it.
''' </summary>
Friend Class GwlfeWorkspace
    Implements IDisposable

    Public ReadOnly Root As String
    Public ReadOnly Host As New MainForm
    Public ReadOnly Plugin As New Global.GWLFE.PlugIn
    Public ReadOnly ProjectFile As String
    Public PointTablePath As String

    Public Sub New()
        ' Lower case throughout, as the plug-in lower-cases the paths it keeps in its settings file.
        Root = Path.Combine(Path.GetTempPath(), "gwlfe9-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(Path.Combine(Root, "projects"))
        ProjectFile = Path.Combine(Root, "projects", "test.mwprj")
        GW.DataFile = Nothing
        GW.PtSrcDbfPath = Nothing
        GW.PluginInitialized = False
        GW.ErrorList.Clear()
        Host.LoadPlugin(Plugin)
        GW.lBasinsFolder = Path.Combine(Root, "base")
    End Sub

    ' Saves the project; the first GWLF item clicked afterwards sets up its folders and settings.
    Public Sub Save()
        Host.Project.Save(ProjectFile)
        If PointTablePath IsNot Nothing Then WriteMwdat("", PointTablePath)
    End Sub

    ' Writes the project's settings file the way a load leaves it.
    Public Sub WriteMwdat(ByVal weather As String, Optional ByVal pointTable As String = "")
        File.WriteAllLines(Path.ChangeExtension(ProjectFile, ".mwdat"), {"[WeatherFiles] = " & weather, "[PointSourceDataDBFFile] = " & pointTable, "[UrbanLuCount] = 6", "[SoilTestP] = True"})
    End Sub

    ' With loadFields, the six load fields that loading the layers adds to the basins table.
    Public Function AddBasins(Optional ByVal loadFields As Boolean = False, Optional ByVal fileName As String = "basins") As Integer
        Dim file As String = Path.Combine(Root, fileName & ".shp")
        Dim loads As String = If(loadFields, "|0.5|0.5|0.5|0.5|0.5|0.5", "")
        WriteShapes(file, "ID:N,NAME:C" & If(loadFields, ",SED_TON:D,TOTN_KG:D,TOTP_KG:D,SED_TON_HA:D,TOTN_KG_HA:D,TOTP_KG_HA:D", ""), {Box(0, 0, 600, 600), Box(600, 0, 1500, 600)}, "1|Upper" & loads, "2|Lower" & loads)
        Return Host.AddLayer(file, "Basins").Handle
    End Function

    ' One stream crosses both basins; basin 1 holds 500 m of it, basin 2 800 m plus a 500 m branch.
    Public Function AddStreams() As Integer
        Dim file As String = Path.Combine(Root, "streams.shp")
        WriteShapes(file, "STRMID:N", {Line(100, 300, 1400, 300), Line(1000, 50, 1000, 550)}, "1", "2")
        Return Host.AddLayer(file, "Streams").Handle
    End Function

    ' 1960 m of unpaved road (1 ha at the plug-in's 5.49 m width) in basin 2 only.
    Public Function AddUnpavedRoads() As Integer
        Dim file As String = Path.Combine(Root, "unpaved.shp")
        WriteShapes(file, "RDID:N", {Line(650, 100, 1450, 100), Line(650, 500, 1450, 500), Line(1100, 120, 1100, 480)}, "1", "2", "3")
        Return Host.AddLayer(file, "Unpaved").Handle
    End Function

    ' Points 11 (basin 1, edited before), 12 and 13 (basin 2); the data table has rows for 11
    ' and 12 only, in the 38-column layout of the plug-in (ID, N, P and flow by month, CSO).
    Public Function AddPointSources() As Integer
        Dim file As String = Path.Combine(Root, "ptsrc.shp")
        WriteShapes(file, "ID:N,PTEDIT:N", {Pt(200, 200), Pt(900, 400), Pt(1300, 100)}, "11|1", "12|0", "13|0")
        PointTablePath = Path.Combine(Root, "ptsrcdata.dbf")
        Dim names As New List(Of String) From {"ID"}
        For Each part As String In {"N", "P", "FL"}
            For Each mo As String In {"JAN", "FEB", "MAR", "APR", "MAY", "JUN", "JUL", "AUG", "SEP", "OCT", "NOV", "DEC"}
                names.Add(mo & "_" & part)
            Next
        Next
        names.Add("CSO")
        ' Point 11: 310 kg N and 31 kg P a month at 1 MGD; point 12: 62 kg N at 0.5 MGD.
        Dim row = Function(id As String, n As String, p As String, flow As String) {id}.Concat(Enumerable.Repeat(n, 12)).Concat(Enumerable.Repeat(p, 12)).Concat(Enumerable.Repeat(flow, 12)).Concat({"N"}).ToArray()
        WriteDbf(PointTablePath, names.ToArray(), row("11", "310", "31", "1"), row("12", "62", "0", "0.5"))
        Return Host.AddLayer(file, "Point Sources").Handle
    End Function

    ' 52 x 22 cells of 30 m: a one-cell no-data border around the map, and inside it (c, r
    ' counted from the map's top-left) columns 0-9 water (1), 10-19 hay/pasture (4), 20-34
    ' deciduous forest (9), 35-49 low development (2) in the top 10 rows and row crops (5)
    ' below. Basin 1 covers columns 0-19, basin 2 columns 20-49.
    Public Function AddLanduse() As Integer
        Return Host.AddLayer(WriteGrid(Path.Combine(Root, "landuse.tif"), 52, 22, 30, -15, -15, AddressOf LanduseCode, nodata:=-1), "Landuse").Handle
    End Function

    ' The land-use grid's value at its column and row.
    Public Shared Function LanduseCode(ByVal col As Integer, ByVal row As Integer) As Integer
        Dim c As Integer = col - 1, r As Integer = row - 1
        If c < 0 OrElse r < 0 OrElse c > 49 OrElse r > 19 Then Return -1
        If c < 10 Then Return 1
        If c < 20 Then Return 4
        If c < 35 Then Return 9
        Return If(r < 10, 2, 5)
    End Function

    ''' <summary>
    ''' Every layer of the "Load Data Layers" form, written in the data folder over two 400 ha basins
    ''' side by side (0..4000, 0..2000), as layer name to file; also the stations' Sta*.csv in the stations
    ''' folder and a GWLF-E.exe in the models folder.
    ''' </summary>
    Public Function MakeLayers() As Dictionary(Of String, String)
        Dim d As String = Path.Combine(Root, "data")
        Directory.CreateDirectory(d)
        Directory.CreateDirectory(Path.Combine(Root, "stations"))
        Directory.CreateDirectory(Path.Combine(Root, "base", "Models", "GWLF-E"))
        File.WriteAllText(Path.Combine(Root, "base", "Models", "GWLF-E", "GWLF-E.exe"), "")
        Dim all As Geometry() = {Box(0, 0, 4000, 2000)}
        Dim layers As New Dictionary(Of String, String)
        layers("Basins") = WriteShapes(Path.Combine(d, "basins.shp"), "ID:N,NAME:C", {Box(0, 0, 2000, 2000), Box(2000, 0, 4000, 2000)}, "1|west", "2|east")
        layers("Streams") = WriteShapes(Path.Combine(d, "streams.shp"), "STRMID:N", {Line(100, 1000, 1900, 1000), Line(2100, 1000, 3900, 1000)}, "1", "2")
        layers("Soils") = WriteShapes(Path.Combine(d, "soils.shp"), "MU_AWC:D,MU_KF:D,MUHSG_DOM:C", all, "0.15|0.28|B")
        ' Grids of 40 x 20 cells of 100 m.
        layers("Landuse") = WriteGrid(Path.Combine(d, "landuse.tif"), 40, 20, 100, 50, 50, Function(c, r) 1 + c \ 3)
        layers("DEM") = WriteGrid(Path.Combine(d, "dem.tif"), 40, 20, 100, 50, 50, Function(c, r) 300 + c + r)
        layers("Soil Test P") = WriteGrid(Path.Combine(d, "soiltestp.tif"), 40, 20, 100, 50, 50, Function(c, r) 40)
        layers("GWN") = WriteGrid(Path.Combine(d, "gwn.tif"), 40, 20, 100, 50, 50, Function(c, r) 2)
        layers("Weather") = WriteShapes(Path.Combine(d, "weather.shp"), "STA_ID:N,BEGYEAR:N,ENDYEAR:N", {Pt(1000, 1000), Pt(3000, 1000)}, "1|2000|2000", "2|2000|2000")
        layers("Physiographic Provinces") = WriteShapes(Path.Combine(d, "physprov.shp"), "GWRECESS:D,RAIN_COOL:D,RAIN_WARM:D", all, "0.1|0.2|0.3")
        layers("Animal Density") = WriteShapes(Path.Combine(d, "aeu.shp"), "AEU:D", all, "0.5")
        layers("Septic Systems") = WriteShapes(Path.Combine(d, "septic.shp"), "TRACT:N,SEW_PUB:N,SEW_SEPT:N,SEW_OTHR:N", all, "101|100|50|5")
        layers("Counties") = WriteShapes(Path.Combine(d, "counties.shp"), "C_CROP:D,C_PAST:D,P1:D,P2:D,P3:D,P4:D,P5:D", all, "0.42|0.03|0.5|0.5|0.5|0.6|0.7")
        layers("Urban Areas") = WriteShapes(Path.Combine(d, "uas.shp"), "FIPSCODE:N,MCDNAME:C", {Box(500, 500, 1500, 1500)}, "4201|Springfield")
        layers("Tile Drain") = WriteShapes(Path.Combine(d, "tiles.shp"), "LAYER:C", all, "TILE_RANDOM")
        layers("Roads") = WriteShapes(Path.Combine(d, "roads.shp"), "NAME:C", {Line(0, 500, 4000, 500)}, "main")
        layers("Unpaved") = WriteShapes(Path.Combine(d, "unpaved.shp"), "NAME:C", {Line(0, 1500, 4000, 1500)}, "lane")
        layers("Water Extraction") = WriteShapes(Path.Combine(d, "extraction.shp"), "USAGEFLAG:N,SURFGRND:C,M3_MO:D", {Pt(1500, 500)}, "1|G|500.0")
        layers("Point Sources") = WriteShapes(Path.Combine(d, "ptsrc.shp"), "ID:N,TOTAL_N:D,TOTAL_P:D,PTEDIT:N", {Pt(500, 500)}, "1|10.0|1.0|0")
        layers("AFOs") = WriteShapes(Path.Combine(d, "afos.shp"), "CHICKENS:N,TURKEYS:N,SHEEP:N,HOGS:N,HORSES:N,DAIRY:N,BEEF:N,AWMSLVSTK:C,AWMSPLTRY:C,BYFLRC:C,PHYTASEFA:C",
                                   {Pt(2500, 500)}, "10|0|0|5|1|20|30|Yes|No|No|Yes")
        WriteWx(Path.Combine(Root, "stations", "Sta1.csv"), "1")
        WriteWx(Path.Combine(Root, "stations", "Sta2.csv"), "2")
        Return layers
    End Function

    ''' <summary>
    ''' A weather file for 2000 in rows "STA,param,year,mon,day values"; the day values of the
    ''' months in badDays of badMonth are -999999.
    ''' </summary>
    Public Shared Sub WriteWx(ByVal csvPath As String, ByVal sta As String, Optional ByVal badMonth As Integer = 0, Optional ByVal badDays As Integer() = Nothing)
        Dim months() As String = {"jan", "feb", "mar", "apr", "may", "jun", "jul", "aug", "sep", "oct", "nov", "dec"}
        Dim lines As New List(Of String)
        For m As Integer = 1 To 12
            For Each param As String In {"tmax", "tmin", "prcp"}
                Dim vals As New List(Of String)
                For d As Integer = 1 To Date.DaysInMonth(2000, m)
                    Dim v As String = If(param = "tmax", "20", If(param = "tmin", "5", "0.2"))
                    If m = badMonth AndAlso badDays.Contains(d) Then v = "-999999"
                    vals.Add(v)
                Next
                lines.Add(sta & "," & param & ",2000," & months(m - 1) & "," & String.Join(",", vals))
            Next
        Next
        File.WriteAllLines(csvPath, lines)
    End Sub

    ' The map pixel that the host turns into this map point; the map area's size settles once a
    ' window has been shown, so take it right before the click.
    Public Function Pixel(ByVal x As Double, ByVal y As Double) As System.Drawing.Point
        Dim x0, y1, x1, y0 As Double
        Host.PixelToProj(0, 0, x0, y1)
        Host.PixelToProj(Host.MapPanel.Width, Host.MapPanel.Height, x1, y0)
        Return New System.Drawing.Point(CInt((x - x0) / (x1 - x0) * Host.MapPanel.Width), CInt((y1 - y) / (y1 - y0) * Host.MapPanel.Height))
    End Function

    ' The cells of a .dbf table, as text.
    Public Shared Function ReadTable(ByVal dbf As String) As List(Of String())
        Dim tbl As New MapWinGIS.Table
        Assert.True(tbl.Open(dbf), dbf)
        Dim rows As New List(Of String())
        For r As Integer = 0 To tbl.NumRows - 1
            Dim row(tbl.NumFields - 1) As String
            For c As Integer = 0 To tbl.NumFields - 1
                row(c) = Convert.ToString(tbl.CellValue(c, r), Globalization.CultureInfo.InvariantCulture)
            Next
            rows.Add(row)
        Next
        tbl.Close()
        Return rows
    End Function

    ' Ends the plug-in as the host does and puts back the globals the jobs leave set.
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseHost(Host, Root)
        GW.PluginInitialized = False
        GW.SelectedShapes.Clear()
        GW.ToolItemName = Nothing
        GW.PtSrcEditFlag = False
        GW.BasinAreaFlag = False
        GW.StrmLengthFlag = False
        GW.UnpavedFlag = 0
        GW.DataFile = Nothing
        GW.PtSrcDbfPath = Nothing
        GW.ErrorList.Clear()
        GW.AggregFlag = False
        GW.BasinAggId = 0
        GW.WDMFile = Nothing
        GW.WxDirPath = Nothing
        GW.WxDataList.Clear()
        GW.InputFileName = Nothing
        GW.StopGWLFE = False
        GW.CancelProcess = False
    End Sub
End Class
