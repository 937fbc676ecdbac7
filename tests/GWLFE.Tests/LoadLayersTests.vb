Imports System.IO
Imports System.Windows.Forms
Imports MapWindowHost
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri
Imports NetTopologySuite.IO.Esri.Dbf.Fields
Imports NetTopologySuite.IO.Esri.Shapefiles.Writers
Imports Xunit
Imports PV = GWLFE.PublicVariables

''' <summary>
''' "Load Data Layers", "Remove GIS Layers" and "Replace GIS Layer" on a saved project of small
''' layers written here: two 400 ha basins side by side, streams, soils, land use and DEM grids,
''' weather stations with a folder of Sta*.csv files and every optional layer.
''' </summary>
Public Class LoadLayersTests

    Private Shared ReadOnly Geo As New GeometryFactory()

#Region "Project made by the tests"
    ''' <summary>A fresh project folder: models folder with GWLF-E.exe, Projects, data and wx.</summary>
    Friend Shared Function MakeRoot() As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "gwlfp7_" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(Path.Combine(root, "Models", "GWLF-E"))
        File.WriteAllText(Path.Combine(root, "Models", "GWLF-E", "GWLF-E.exe"), "")
        Directory.CreateDirectory(Path.Combine(root, "Projects"))
        Directory.CreateDirectory(Path.Combine(root, "data"))
        Directory.CreateDirectory(Path.Combine(root, "wx"))
        Return root
    End Function

    Friend Shared Function Rect(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double) As Geometry
        Return Geo.CreatePolygon(New Coordinate() {New Coordinate(x0, y0), New Coordinate(x0, y1), New Coordinate(x1, y1), New Coordinate(x1, y0), New Coordinate(x0, y0)})
    End Function

    Friend Shared Function Line(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double) As Geometry
        Return Geo.CreateLineString(New Coordinate() {New Coordinate(x0, y0), New Coordinate(x1, y1)})
    End Function

    Friend Shared Function Pt(ByVal x As Double, ByVal y As Double) As Geometry
        Return Geo.CreatePoint(New Coordinate(x, y))
    End Function

    ''' <summary>
    ''' Writes a shapefile with one row of "|"-separated values per geometry. A field is "NAME:N"
    ''' (integer), "NAME:D" (double) or "NAME:C" (text); an empty value leaves the cell blank.
    ''' </summary>
    Friend Shared Function WriteShp(ByVal shpPath As String, ByVal fieldSpecs As String, ByVal geoms As Geometry(), ByVal ParamArray rows() As String) As String
        Dim fields As New List(Of DbfField)
        For Each spec As String In fieldSpecs.Split(","c)
            Dim part() As String = spec.Split(":"c)
            Select Case part(1)
                Case "N" : fields.Add(New DbfNumericInt32Field(part(0), 10))
                Case "D" : fields.Add(New DbfNumericDoubleField(part(0), 18, 6))
                Case Else : fields.Add(New DbfCharacterField(part(0), 40))
            End Select
        Next
        Dim kind As ShapeType = ShapeType.Polygon
        If TypeOf geoms(0) Is NetTopologySuite.Geometries.Point Then kind = ShapeType.Point
        If TypeOf geoms(0) Is LineString Then kind = ShapeType.PolyLine
        Using w As ShapefileWriter = Shapefile.OpenWrite(shpPath, New ShapefileWriterOptions(kind, fields.ToArray()))
            For i As Integer = 0 To geoms.Length - 1
                w.Geometry = geoms(i)
                Dim vals() As String = rows(i).Split("|"c)
                For f As Integer = 0 To fields.Count - 1
                    If vals(f) = "" Then
                        w.Fields(f).Value = Nothing
                    ElseIf TypeOf fields(f) Is DbfNumericInt32Field Then
                        w.Fields(f).Value = CInt(vals(f))
                    ElseIf TypeOf fields(f) Is DbfNumericDoubleField Then
                        w.Fields(f).Value = CDbl(vals(f))
                    Else
                        w.Fields(f).Value = vals(f)
                    End If
                Next
                w.Write()
            Next
        End Using
        Return shpPath
    End Function

    ''' <summary>A GeoTIFF of 40 x 20 cells of 100 m over the basins (0..4000, 0..2000).</summary>
    Friend Shared Function WriteTif(ByVal tifPath As String, ByVal x0 As Double, ByVal cellValue As Func(Of Integer, Integer, Integer)) As String
        Dim hdr As New MapWinGIS.GridHeader
        hdr.NumberCols = 40 : hdr.NumberRows = 20 : hdr.dX = 100 : hdr.dY = 100
        hdr.XllCenter = x0 + 50 : hdr.YllCenter = 50 : hdr.NodataValue = -9999
        Dim g As New MapWinGIS.Grid
        g.CreateNew(tifPath, hdr, MapWinGIS.GridDataType.LongDataType, 0)
        For r As Integer = 0 To 19
            For c As Integer = 0 To 39
                g.Value(c, r) = cellValue(c, r)
            Next
        Next
        g.Save()
        g.Close()
        Return tifPath
    End Function

    ''' <summary>
    ''' A weather file for 2000 in rows "STA,param,year,mon,day values"; the day values of the
    ''' months in badDays of badMonth are -999999.
    ''' </summary>
    Friend Shared Sub WriteWx(ByVal csvPath As String, ByVal sta As String, Optional ByVal badMonth As Integer = 0, Optional ByVal badDays As Integer() = Nothing)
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

    ''' <summary>Every layer of a clean project, as layer name to file.</summary>
    Friend Shared Function MakeLayers(ByVal root As String) As Dictionary(Of String, String)
        Dim d As String = Path.Combine(root, "data")
        Dim all As Geometry() = {Rect(0, 0, 4000, 2000)}
        Dim layers As New Dictionary(Of String, String)
        layers("Basins") = WriteShp(Path.Combine(d, "basins.shp"), "ID:N,NAME:C", {Rect(0, 0, 2000, 2000), Rect(2000, 0, 4000, 2000)}, "1|west", "2|east")
        layers("Streams") = WriteShp(Path.Combine(d, "streams.shp"), "STRMID:N", {Line(100, 1000, 1900, 1000), Line(2100, 1000, 3900, 1000)}, "1", "2")
        layers("Soils") = WriteShp(Path.Combine(d, "soils.shp"), "MU_AWC:D,MU_KF:D,MUHSG_DOM:C", all, "0.15|0.28|B")
        layers("Landuse") = WriteTif(Path.Combine(d, "landuse.tif"), 0, Function(c, r) 1 + c \ 3)
        layers("DEM") = WriteTif(Path.Combine(d, "dem.tif"), 0, Function(c, r) 300 + c + r)
        layers("Soil Test P") = WriteTif(Path.Combine(d, "soiltestp.tif"), 0, Function(c, r) 40)
        layers("GWN") = WriteTif(Path.Combine(d, "gwn.tif"), 0, Function(c, r) 2)
        layers("Weather") = WriteShp(Path.Combine(d, "weather.shp"), "STA_ID:N,BEGYEAR:N,ENDYEAR:N", {Pt(1000, 1000), Pt(3000, 1000)}, "1|2000|2000", "2|2000|2000")
        layers("Physiographic Provinces") = WriteShp(Path.Combine(d, "physprov.shp"), "GWRECESS:D,RAIN_COOL:D,RAIN_WARM:D", all, "0.1|0.2|0.3")
        layers("Animal Density") = WriteShp(Path.Combine(d, "aeu.shp"), "AEU:D", all, "0.5")
        layers("Septic Systems") = WriteShp(Path.Combine(d, "septic.shp"), "TRACT:N,SEW_PUB:N,SEW_SEPT:N,SEW_OTHR:N", all, "101|100|50|5")
        layers("Counties") = WriteShp(Path.Combine(d, "counties.shp"), "C_CROP:D,C_PAST:D,P1:D,P2:D,P3:D,P4:D,P5:D", all, "0.42|0.03|0.5|0.5|0.5|0.6|0.7")
        layers("Urban Areas") = WriteShp(Path.Combine(d, "uas.shp"), "FIPSCODE:N,MCDNAME:C", {Rect(500, 500, 1500, 1500)}, "4201|Springfield")
        layers("Tile Drain") = WriteShp(Path.Combine(d, "tiles.shp"), "LAYER:C", all, "TILE_RANDOM")
        layers("Roads") = WriteShp(Path.Combine(d, "roads.shp"), "NAME:C", {Line(0, 500, 4000, 500)}, "main")
        layers("Unpaved") = WriteShp(Path.Combine(d, "unpaved.shp"), "NAME:C", {Line(0, 1500, 4000, 1500)}, "lane")
        layers("Water Extraction") = WriteShp(Path.Combine(d, "extraction.shp"), "USAGEFLAG:N,SURFGRND:C,M3_MO:D", {Pt(1500, 500)}, "1|G|500.0")
        layers("Point Sources") = WriteShp(Path.Combine(d, "ptsrc.shp"), "ID:N,TOTAL_N:D,TOTAL_P:D,PTEDIT:N", {Pt(500, 500)}, "1|10.0|1.0|0")
        layers("AFOs") = WriteShp(Path.Combine(d, "afos.shp"), "CHICKENS:N,TURKEYS:N,SHEEP:N,HOGS:N,HORSES:N,DAIRY:N,BEEF:N,AWMSLVSTK:C,AWMSPLTRY:C,BYFLRC:C,PHYTASEFA:C",
                                   {Pt(2500, 500)}, "10|0|0|5|1|20|30|Yes|No|No|Yes")
        WriteWx(Path.Combine(root, "wx", "Sta1.csv"), "1")
        WriteWx(Path.Combine(root, "wx", "Sta2.csv"), "2")
        Return layers
    End Function

    ''' <summary>A host with GWLFE loaded, the models under root and the project saved in root\Projects.</summary>
    Friend Shared Function StartHost(ByVal root As String, ByVal plugin As Global.GWLFE.PlugIn) As MainForm
        Dim host As New MainForm
        host.LoadPlugin(plugin)
        PV.lBasinsFolder = root
        PV.PluginInitialized = False
        PV.DataFile = Nothing
        PV.ErrorList.Clear()
        host.Save(Path.Combine(root, "Projects", "p7.mwprj"))
        Return host
    End Function

    ''' <summary>Writes the project's settings file the way a load leaves it.</summary>
    Friend Shared Sub WriteMwdat(ByVal root As String)
        File.WriteAllLines(Path.Combine(root, "Projects", "p7.mwdat"), {
            "[WeatherFiles] = " & Path.Combine(root, "wx") & "/", "[PointSourceDataDBFFile] = ", "[UrbanLuCount] = 6", "[SoilTestP] = True"})
    End Sub

    Friend Shared Sub StopHost(ByVal host As MainForm, ByVal root As String)
        host.UnloadPlugins()
        host.Dispose()
        PV.PluginInitialized = False
        PV.lBasinsFolder = Nothing
        PV.ErrorList.Clear()
        Directory.Delete(root, True)
    End Sub

    ''' <summary>
    ''' Answers a file dialog with the given file(s), as typed into its file name box ("a" "b" for
    ''' two). It first goes to the files' folder: the dialog may start in one that is gone.
    ''' </summary>
    Friend Shared Sub PickFile(ByVal f As Form, ByVal fileText As String)
        Dim nameBox As ComboBox = UiDriver.Controls(Of ComboBox)(f).Where(Function(c) c.GetType() Is GetType(ComboBox)).ToList()(1)
        Dim okButton As Button = UiDriver.Controls(Of Button)(f).First(Function(b) b.Text = "Open" Or b.Text = "Save")
        nameBox.Text = Path.GetDirectoryName(fileText.Split(""""c).First(Function(p) p.Trim() <> ""))
        okButton.PerformClick()
        nameBox.Text = fileText
        okButton.PerformClick()
    End Sub

    Friend Shared Function LayerNames(ByVal host As MainForm) As List(Of String)
        Dim names As New List(Of String)
        For i As Integer = 0 To host.Layers.NumLayers - 1
            names.Add(host.Layers(i).Name)
        Next
        Return names
    End Function
#End Region

    ''' <summary>The text boxes of frmAddLayers and the files typed into them.</summary>
    Private Shared Function Boxes(ByVal root As String, ByVal layers As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {
            {"TxtbxBasins", layers("Basins")}, {"TxtbxStreamPath", layers("Streams")}, {"TxtbxSoils", layers("Soils")},
            {"TxtbxLanduse", layers("Landuse")}, {"TxtbxDEM", layers("DEM")}, {"TxtbxSoilTestP", layers("Soil Test P")},
            {"TxtbxGWN", layers("GWN")}, {"TxtbxWxStations", layers("Weather")}, {"TxtbxWxDir", Path.Combine(root, "wx") & "/"},
            {"TxtbxPhysProv", layers("Physiographic Provinces")}, {"TxtbxAnimalDensity", layers("Animal Density")},
            {"TxtbxSepticSystems", layers("Septic Systems")}, {"TxtbxCounties", layers("Counties")}, {"TxtbxUAs", layers("Urban Areas")},
            {"TxtbxRoads", layers("Roads")}, {"TxtbxUnpaved", layers("Unpaved")}, {"TxtbxExtraction", layers("Water Extraction")},
            {"TxtbxAFOs", layers("AFOs")}}
    End Function

    <Fact>
    Public Sub LoadDataLayersAddsLayersAndWritesSettings()
        Dim root As String = MakeRoot()
        Dim layers = MakeLayers(root)
        Dim ptData As String = Path.Combine(root, "data", "ptdata.dbf")
        Dim plugin As New Global.GWLFE.PlugIn
        Dim host As MainForm = StartHost(root, plugin)
        Using ui As New UiDriver(Sub(f)
                                     If TypeOf f Is Global.GWLFE.frmAddLayers Then
                                         Dim frm = CType(f, Global.GWLFE.frmAddLayers)
                                         For Each kv In Boxes(root, layers)
                                             UiDriver.Find(Of TextBox)(f, kv.Key).Text = kv.Value
                                         Next
                                         frm.TilePath = layers("Tile Drain")
                                         ' Point sources through their pickers, with a new data file.
                                         UiDriver.Find(Of Button)(f, "BtnOpenPointSource").PerformClick()
                                         UiDriver.Find(Of Button)(f, "BtnOpenPtSrcData").PerformClick()
                                         frm.ButtonUpdate()
                                         UiDriver.Click(f, "OK")
                                     ElseIf f.Text = "Browse for Point Source Shapefile" Then
                                         PickFile(f, layers("Point Sources"))
                                     ElseIf f.Text = "Save Point Source Data File" Then
                                         PickFile(f, ptData)
                                     ElseIf UiDriver.MessageText(f).StartsWith("Source paths have been changed") Then
                                         UiDriver.Click(f, "No")
                                     Else
                                         UiDriver.Dismiss(f)
                                     End If
                                 End Sub)
            Assert.True(host.ClickItem("GWLF_AddGISLayers"))
            Assert.Equal({"frmAddLayers|Load GIS Data Layers|", "DialogForm|Browse for Point Source Shapefile|",
                          "MessageBoxForm|New Point Source Data|Do you want to create a new Point Source data file?",
                          "DialogForm|Save Point Source Data File|",
                          "MessageBoxForm|Save Changes|Source paths have been changed. Do you want to save these changes?"}, ui.Seen.ToArray())
        End Using

        Dim expected = layers.Keys.ToList()
        Assert.Equal(expected.OrderBy(Function(n) n), LayerNames(host).OrderBy(Function(n) n))
        Dim landuse = host.Layers(LayerNames(host).IndexOf("Landuse"))
        Assert.Equal(layers("Landuse"), landuse.FileName)
        Assert.IsType(Of MapWinGIS.GridColorScheme)(landuse.ColoringScheme)
        Assert.Equal({"[WeatherFiles] = " & Path.Combine(root, "wx") & "/", "[PointSourceDataDBFFile] = " & ptData,
                      "[UrbanLuCount] = 6", "[SoilTestP] = True"},
                     File.ReadAllLines(Path.Combine(root, "Projects", "p7.mwdat")))
        For Each name As String In {"weather", "afos", "extraction"}
            Assert.True(File.Exists(Path.Combine(root, "data", name & ".mwsr")), name)
        Next
        Dim basinTable As New MapWinGIS.Table
        Assert.True(basinTable.Open(Path.Combine(root, "data", "basins.dbf")))
        Assert.Equal({"ID", "NAME", "SED_TON", "TOTN_KG", "TOTP_KG", "SED_TON_HA", "TOTN_KG_HA", "TOTP_KG_HA"},
                     Enumerable.Range(0, basinTable.NumFields).Select(Function(i) basinTable.Field(i).Name))
        For f As Integer = 2 To 7
            Assert.Equal(0.0, CDbl(basinTable.CellValue(f, 1)))
        Next
        basinTable.Close()
        ' The new point-source data file has a row for the one point.
        Dim ptTable As New MapWinGIS.Table
        Assert.True(ptTable.Open(ptData))
        Assert.Equal(38, ptTable.NumFields)
        Assert.Equal(1, ptTable.NumRows)
        Assert.Equal("1", CStr(ptTable.CellValue(0, 0)))
        ptTable.Close()
        ' The project was saved with its layers.
        Assert.Contains(layers("Basins") & "|Basins", File.ReadAllText(Path.Combine(root, "Projects", "p7.mwprj")))
        Assert.False(host.MenuItemsByName("GWLF_MenuLoadGISLayers").Enabled)
        Assert.True(host.ButtonsByName("GWLF_RemoveGISLayers").Enabled)
        StopHost(host, root)
    End Sub

    <Fact>
    Public Sub LoadDataLayersKeepsTheFormOpenWhileARequiredPathIsEmpty()
        Dim root As String = MakeRoot()
        Dim layers = MakeLayers(root)
        Dim plugin As New Global.GWLFE.PlugIn
        Dim host As MainForm = StartHost(root, plugin)
        Dim openAfterOk As Boolean
        Using ui As New UiDriver(Sub(f)
                                     If TypeOf f Is Global.GWLFE.frmAddLayers Then
                                         For Each kv In Boxes(root, layers)
                                             UiDriver.Find(Of TextBox)(f, kv.Key).Text = kv.Value
                                         Next
                                         CType(f, Global.GWLFE.frmAddLayers).ButtonUpdate()
                                         ' The DEM box is emptied after OK was enabled.
                                         UiDriver.Find(Of TextBox)(f, "TxtbxDEM").Text = ""
                                         UiDriver.Click(f, "OK")
                                         openAfterOk = f.Visible
                                         UiDriver.Click(f, "Close")
                                     ElseIf UiDriver.MessageText(f).StartsWith("Source paths have been changed") Then
                                         UiDriver.Click(f, "No")
                                     Else
                                         UiDriver.Dismiss(f)
                                     End If
                                 End Sub)
            Assert.True(host.ClickItem("GWLF_AddGISLayers"))
            Assert.Equal({"", "You must add all required GIS layer paths to the form.", "Source paths have been changed. Do you want to save these changes?"},
                         ui.Seen.Select(Function(s) s.Split("|"c)(2)))
        End Using
        Assert.True(openAfterOk)
        Assert.Equal(0, host.Layers.NumLayers)
        StopHost(host, root)
    End Sub

    <Fact>
    Public Sub RemoveGisLayersClearsThemOnlyAfterYes()
        Dim root As String = MakeRoot()
        Dim layers = MakeLayers(root)
        Dim plugin As New Global.GWLFE.PlugIn
        Dim host As MainForm = StartHost(root, plugin)
        host.AddLayer(layers("Basins"), "Basins")
        host.AddLayer(layers("Streams"), "Streams")
        Dim answer As String = "No"
        Using ui As New UiDriver(Sub(f) UiDriver.Click(f, answer))
            ' The first command of the session finds the layers and enables removing them.
            plugin.ItemClicked("GWLF_MenuClearGISLayers", False)
            Assert.Equal(2, host.Layers.NumLayers)
            answer = "Yes"
            Assert.True(host.ClickItem("GWLF_RemoveGISLayers"))
            Assert.Equal(2, ui.Seen.Count)
            Assert.Contains("Are you sure that you want to remove all layers?", ui.Seen(1))
        End Using
        Assert.Equal(0, host.Layers.NumLayers)
        Assert.True(host.MenuItemsByName("GWLF_MenuLoadGISLayers").Enabled)
        Assert.False(host.ButtonsByName("GWLF_RemoveGISLayers").Enabled)
        StopHost(host, root)
    End Sub

    <Fact>
    Public Sub ReplaceGisLayerSwapsOneLayerInPlace()
        Dim root As String = MakeRoot()
        Dim layers = MakeLayers(root)
        Dim newStreams As String = WriteShp(Path.Combine(root, "data", "streams2.shp"), "STRMID:N", {Line(200, 900, 3800, 900)}, "7")
        Dim plugin As New Global.GWLFE.PlugIn
        Dim host As MainForm = StartHost(root, plugin)
        For Each name As String In {"Basins", "Streams", "Soils", "Landuse"}
            host.AddLayer(layers(name), name)
        Next
        Using ui As New UiDriver(Sub(f)
                                     If TypeOf f Is Global.GWLFE.FrmReplaceLayer Then
                                         UiDriver.Find(Of ListBox)(f, "MapLayersLstBx").SelectedItem = "Streams"
                                         UiDriver.Click(f, "OK")
                                     ElseIf f.Text = "Load shape file layer" Then
                                         PickFile(f, newStreams)
                                     Else
                                         UiDriver.Click(f, "No")
                                     End If
                                 End Sub)
            plugin.ItemClicked("GWLF_MenuReplaceGISLayer", False)
            Assert.Equal(4, ui.Seen.Count)
        End Using
        Assert.Equal({"Basins", "Streams", "Soils", "Landuse"}, LayerNames(host))
        Assert.Equal(newStreams, host.Layers(1).FileName)
        Assert.Equal(layers("Soils"), host.Layers(2).FileName)
        StopHost(host, root)
    End Sub

End Class
