Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' "Load Data Layers", "Remove GIS Layers" and "Replace GIS Layer" on a saved project of small
''' layers (GwlfeWorkspace.MakeLayers): two 400 ha basins side by side, streams, soils, land use and
''' DEM grids, weather stations with a folder of Sta*.csv files and every optional layer.
''' </summary>
Public Class LoadLayersTests

    ''' <summary>The text boxes of frmAddLayers and the files typed into them.</summary>
    Private Shared Function Boxes(ByVal root As String, ByVal layers As Dictionary(Of String, String)) As Dictionary(Of String, String)
        ' Keys are text box names on frmAddLayers. The tile drain and point-source layers are not
        ' here: the test fills those through TilePath and the pickers.
        Return New Dictionary(Of String, String) From {
            {"TxtbxBasins", layers("Basins")}, {"TxtbxStreamPath", layers("Streams")}, {"TxtbxSoils", layers("Soils")},
            {"TxtbxLanduse", layers("Landuse")}, {"TxtbxDEM", layers("DEM")}, {"TxtbxSoilTestP", layers("Soil Test P")},
            {"TxtbxGWN", layers("GWN")}, {"TxtbxWxStations", layers("Weather")}, {"TxtbxWxDir", Path.Combine(root, "stations") & "/"},
            {"TxtbxPhysProv", layers("Physiographic Provinces")}, {"TxtbxAnimalDensity", layers("Animal Density")},
            {"TxtbxSepticSystems", layers("Septic Systems")}, {"TxtbxCounties", layers("Counties")}, {"TxtbxUAs", layers("Urban Areas")},
            {"TxtbxRoads", layers("Roads")}, {"TxtbxUnpaved", layers("Unpaved")}, {"TxtbxExtraction", layers("Water Extraction")},
            {"TxtbxAFOs", layers("AFOs")}}
    End Function

    <Fact>
    Public Sub LoadDataLayersAddsLayersAndWritesSettings()
        Using ws As New GwlfeWorkspace
            Dim layers = ws.MakeLayers()
            Dim ptData As String = Path.Combine(ws.Root, "data", "ptdata.dbf")
            ws.Save()
            Using ui As New UiDriver(Sub(f)
                                         If TypeOf f Is Global.GWLFE.frmAddLayers Then
                                             Dim frm = CType(f, Global.GWLFE.frmAddLayers)
                                             For Each kv In Boxes(ws.Root, layers)
                                                 UiDriver.Find(Of TextBox)(f, kv.Key).Text = kv.Value
                                             Next
                                             ' The tile drain path is set through the form's
                                             ' property rather than a text box.
                                             frm.TilePath = layers("Tile Drain")
                                             ' The weather folder through its picker: a station file of a folder whose path holds "sta".
                                             UiDriver.Find(Of Button)(f, "BtnOpenWxDir").PerformClick()
                                             ' Point sources through their pickers, with a new data file.
                                             UiDriver.Find(Of Button)(f, "BtnOpenPointSource").PerformClick()
                                             UiDriver.Find(Of Button)(f, "BtnOpenPtSrcData").PerformClick()
                                             ' ButtonUpdate runs after the boxes are filled, so OK
                                             ' reflects the new paths before it is clicked.
                                             frm.ButtonUpdate()
                                             UiDriver.Click(f, "OK")
                                         ElseIf f.Text = "Browse for Weather files" Then
                                             ' Choosing Sta1.csv in the weather picker gives the
                                             ' folder that later appears in the settings file.
                                             UiDriver.ChooseFiles(f, Path.Combine(ws.Root, "stations", "Sta1.csv"))
                                         ElseIf f.Text = "Browse for Point Source Shapefile" Then
                                             UiDriver.ChooseFiles(f, layers("Point Sources"))
                                         ElseIf f.Text = "Save Point Source Data File" Then
                                             UiDriver.ChooseFiles(f, ptData)
                                         ElseIf UiDriver.MessageText(f).StartsWith("Source paths have been changed") Then
                                             ' The prompt to save changed source paths is answered
                                             ' No; the settings file is still checked below.
                                             UiDriver.Click(f, "No")
                                         Else
                                             UiDriver.Dismiss(f)
                                         End If
                                     End Sub)
                Assert.True(ws.Host.ClickItem("GWLF_AddGISLayers"))
                ' Each Seen entry is "type|title|text", in the order the forms appeared. The
                ' point-source data question is answered by Dismiss and leads straight to the save
                ' dialog.
                Assert.Equal({"frmAddLayers|Load GIS Data Layers|", "DialogForm|Browse for Weather files|", "DialogForm|Browse for Point Source Shapefile|",
                              "MessageBoxForm|New Point Source Data|Do you want to create a new Point Source data file?",
                              "DialogForm|Save Point Source Data File|",
                              "MessageBoxForm|Save Changes|Source paths have been changed. Do you want to save these changes?"}, ui.Seen.ToArray())
            End Using

            Dim expected = layers.Keys.ToList()
            ' Every layer MakeLayers wrote ends up on the map; the names are compared unordered.
            Assert.Equal(expected.OrderBy(Function(n) n), LayerNames(ws.Host).OrderBy(Function(n) n))
            Dim landuse = ws.Host.Layers(LayerNames(ws.Host).IndexOf("Landuse"))
            Assert.Equal(layers("Landuse"), landuse.FileName)
            Assert.IsType(Of MapWinGIS.GridColorScheme)(landuse.ColoringScheme)
            ' The folder typed with "/" comes back with "\", and the point-source data entry is
            ' the file chosen in the save dialog.
            Assert.Equal({"[WeatherFiles] = " & Path.Combine(ws.Root, "stations") & "\", "[PointSourceDataDBFFile] = " & ptData,
                          "[UrbanLuCount] = 6", "[SoilTestP] = True"},
                         File.ReadAllLines(Path.ChangeExtension(ws.ProjectFile, ".mwdat")))
            For Each name As String In {"weather", "afos", "extraction"}
                Assert.True(File.Exists(Path.Combine(ws.Root, "data", name & ".mwsr")), name)
            Next
            Dim basinTable As New MapWinGIS.Table
            Assert.True(basinTable.Open(Path.Combine(ws.Root, "data", "basins.dbf")))
            ' Loading adds the six load fields to the basins table, and for record 1 columns 2 to
            ' 7 hold 0.
            Assert.Equal({"ID", "NAME", "SED_TON", "TOTN_KG", "TOTP_KG", "SED_TON_HA", "TOTN_KG_HA", "TOTP_KG_HA"},
                         Enumerable.Range(0, basinTable.NumFields).Select(Function(i) basinTable.Field(i).Name))
            For f As Integer = 2 To 7
                Assert.Equal(0.0, CDbl(basinTable.CellValue(f, 1)))
            Next
            basinTable.Close()
            ' The new point-source data file has a row for the one point.
            Dim ptTable As New MapWinGIS.Table
            Assert.True(ptTable.Open(ptData))
            ' The new data file has the 38-column layout of AddPointSources, and its one row
            ' carries the ID 1 of the single point.
            Assert.Equal(38, ptTable.NumFields)
            Assert.Equal(1, ptTable.NumRows)
            Assert.Equal("1", CStr(ptTable.CellValue(0, 0)))
            ptTable.Close()
            ' The project was saved with its layers.
            Assert.Contains(layers("Basins") & "|Basins", File.ReadAllText(ws.ProjectFile))
            ' After a load, Load is disabled and Remove is enabled; the remove test checks the
            ' reverse.
            Assert.False(ws.Host.MenuItemsByName("GWLF_MenuLoadGISLayers").Enabled)
            Assert.True(ws.Host.ButtonsByName("GWLF_RemoveGISLayers").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub LoadDataLayersKeepsTheFormOpenWhileARequiredPathIsEmpty()
        Using ws As New GwlfeWorkspace
            Dim layers = ws.MakeLayers()
            Dim ptData As String = Path.Combine(ws.Root, "data", "ptdata.dbf")
            ws.Save()
            Dim openAfterOk As Boolean
            Using ui As New UiDriver(Sub(f)
                                         If TypeOf f Is Global.GWLFE.frmAddLayers Then
                                             For Each kv In Boxes(ws.Root, layers)
                                                 UiDriver.Find(Of TextBox)(f, kv.Key).Text = kv.Value
                                             Next
                                             ' Only the data-file picker is used here; no
                                             ' point-source shapefile is chosen.
                                             UiDriver.Find(Of Button)(f, "BtnOpenPtSrcData").PerformClick()
                                             CType(f, Global.GWLFE.frmAddLayers).ButtonUpdate()
                                             ' The DEM box is emptied after OK was enabled.
                                             UiDriver.Find(Of TextBox)(f, "TxtbxDEM").Text = ""
                                             UiDriver.Click(f, "OK")
                                             ' Visible is read right after OK: the form must still
                                             ' be open because the DEM path is empty.
                                             openAfterOk = f.Visible
                                             ' Close leaves the form without loading, so the map
                                             ' stays empty.
                                             UiDriver.Click(f, "Close")
                                         ElseIf f.Text = "Save Point Source Data File" Then
                                             UiDriver.ChooseFiles(f, ptData)
                                         ElseIf UiDriver.MessageText(f).StartsWith("Source paths have been changed") Then
                                             UiDriver.Click(f, "No")
                                         Else
                                             UiDriver.Dismiss(f)
                                         End If
                                     End Sub)
                Assert.True(ws.Host.ClickItem("GWLF_AddGISLayers"))
                Assert.Equal({"", "Do you want to create a new Point Source data file?", "", "You must add all required GIS layer paths to the form.", "A Point Source Data File must be selected.",
                              "Source paths have been changed. Do you want to save these changes?"},
                             ui.Seen.Select(Function(s) s.Split("|"c)(2)))
            End Using
            Assert.True(openAfterOk)
            Assert.Equal(0, ws.Host.Layers.NumLayers)
            ' The point-source data file made on the form keeps the decimals of its monthly loads and flows.
            Dim ptTable As New MapWinGIS.Table
            Assert.True(ptTable.Open(ptData))
            ' Fields 1 to 36 are the monthly N, P and flow columns; index 0 is ID and 37 is CSO.
            Assert.All(Enumerable.Range(1, 36), Sub(i) Assert.Equal(MapWinGIS.FieldType.DOUBLE_FIELD, ptTable.Field(i).Type))
            ptTable.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RemoveGisLayersClearsThemOnlyAfterYes()
        Using ws As New GwlfeWorkspace
            Dim layers = ws.MakeLayers()
            ws.Save()
            ws.Host.AddLayer(layers("Basins"), "Basins")
            ws.Host.AddLayer(layers("Streams"), "Streams")
            Dim answer As String = "No"
            ' The handler clicks whatever answer holds when a form appears, so changing the
            ' variable switches the reply between the two commands.
            Using ui As New UiDriver(Sub(f) UiDriver.Click(f, answer))
                ' The first command of the session finds the layers and enables removing them.
                ws.Plugin.ItemClicked("GWLF_MenuClearGISLayers", False)
                Assert.Equal(2, ws.Host.Layers.NumLayers)
                answer = "Yes"
                Assert.True(ws.Host.ClickItem("GWLF_RemoveGISLayers"))
                ' Two message boxes in all: the first from the command above and the removal
                ' confirmation answered Yes.
                Assert.Equal(2, ui.Seen.Count)
                Assert.Contains("Are you sure that you want to remove all layers?", ui.Seen(1))
            End Using
            Assert.Equal(0, ws.Host.Layers.NumLayers)
            Assert.True(ws.Host.MenuItemsByName("GWLF_MenuLoadGISLayers").Enabled)
            Assert.False(ws.Host.ButtonsByName("GWLF_RemoveGISLayers").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ReplaceGisLayerSwapsOneLayerInPlace()
        Using ws As New GwlfeWorkspace
            Dim layers = ws.MakeLayers()
            ' The replacement is a single line with STRMID 7, at a different place from the
            ' original streams.
            Dim newStreams As String = WriteShapes(Path.Combine(ws.Root, "data", "streams2.shp"), "STRMID:N", {Line(200, 900, 3800, 900)}, "7")
            ws.Save()
            For Each name As String In {"Basins", "Streams", "Soils", "Landuse"}
                ws.Host.AddLayer(layers(name), name)
            Next
            Using ui As New UiDriver(Sub(f)
                                         If TypeOf f Is Global.GWLFE.FrmReplaceLayer Then
                                             UiDriver.Find(Of ListBox)(f, "MapLayersLstBx").SelectedItem = "Streams"
                                             UiDriver.Click(f, "OK")
                                         ElseIf f.Text = "Load shape file layer" Then
                                             UiDriver.ChooseFiles(f, newStreams)
                                         Else
                                             ' Every form other than the replace form and the file
                                             ' dialog is answered No.
                                             UiDriver.Click(f, "No")
                                         End If
                                     End Sub)
                ws.Plugin.ItemClicked("GWLF_MenuReplaceGISLayer", False)
                ' Four forms appear in all, including the replace form and the file dialog.
                Assert.Equal(4, ui.Seen.Count)
            End Using
            ' The layer order is unchanged, so the new streams take index 1 and the other layers
            ' keep their files.
            Assert.Equal({"Basins", "Streams", "Soils", "Landuse"}, LayerNames(ws.Host))
            Assert.Equal(newStreams, ws.Host.Layers(1).FileName)
            Assert.Equal(layers("Soils"), ws.Host.Layers(2).FileName)
        End Using
    End Sub

End Class
