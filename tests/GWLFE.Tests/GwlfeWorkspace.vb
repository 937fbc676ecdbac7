Imports System.IO
Imports System.Windows.Forms
Imports MapWindowHost
Imports Xunit
Imports NetTopologySuite.Features
Imports NetTopologySuite.Geometries
Imports GW = GWLFE.PublicVariables

''' <summary>
''' A GWLF-E project in a temp folder, opened in the host stand-in with the plug-in loaded: two
''' basins (ID 1 of 36 ha, ID 2 of 54 ha, side by side on a 1500 m x 600 m map), and on request
''' streams, point sources with their data table, a land-use GeoTIFF of 30 m cells, and an
''' unpaved road. The registry's Base Directory is stood in for by a folder below it.
''' </summary>
Friend Class GwlfeWorkspace
    Implements IDisposable

    Public ReadOnly Root As String
    Public ReadOnly Host As New MainForm
    Public ReadOnly Plugin As New Global.GWLFE.PlugIn
    Public ReadOnly ProjectFile As String
    Public PointTablePath As String
    Private Shared ReadOnly Geo As New GeometryFactory()

    Public Sub New()
        ' Lower case throughout, as the plug-in lower-cases the paths it keeps in its settings file.
        Root = Path.Combine(Path.GetTempPath(), "gwlfe9-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(Path.Combine(Root, "projects"))
        ProjectFile = Path.Combine(Root, "projects", "test.mwprj")
        GW.DataFile = Nothing
        GW.PtSrcDbfPath = Nothing
        GW.PluginInitialized = False
        Host.LoadPlugin(Plugin)
        GW.lBasinsFolder = Path.Combine(Root, "base")
    End Sub

    ' Saves the project; the first GWLF item clicked afterwards sets up its folders and settings.
    Public Sub Save()
        Host.Project.Save(ProjectFile)
        If PointTablePath IsNot Nothing Then
            File.WriteAllLines(Path.ChangeExtension(ProjectFile, ".mwdat"), {"[WeatherFiles] = ", "[PointSourceDataDBFFile] = " & PointTablePath, "[UrbanLuCount] = 6", "[SoilTestP] = True"})
        End If
    End Sub

    ' With loadFields, the six load fields that loading the layers adds to the basins table.
    Public Function AddBasins(Optional ByVal loadFields As Boolean = False) As Integer
        Dim file As String = Path.Combine(Root, "basins.shp")
        If loadFields Then
            WriteShapes(file, {Box(0, 0, 600, 600), Box(600, 0, 1500, 600)}, {"ID", "NAME", "SED_TON", "TOTN_KG", "TOTP_KG", "SED_TON_HA", "TOTN_KG_HA", "TOTP_KG_HA"},
                        {New Object() {1, "Upper", 0.5, 0.5, 0.5, 0.5, 0.5, 0.5}, New Object() {2, "Lower", 0.5, 0.5, 0.5, 0.5, 0.5, 0.5}})
        Else
            WriteShapes(file, {Box(0, 0, 600, 600), Box(600, 0, 1500, 600)}, {"ID", "NAME"}, {New Object() {1, "Upper"}, New Object() {2, "Lower"}})
        End If
        Return Host.AddLayer(file, "Basins").Handle
    End Function

    ' One stream crosses both basins; basin 1 holds 500 m of it, basin 2 800 m plus a 500 m branch.
    Public Function AddStreams() As Integer
        Dim file As String = Path.Combine(Root, "streams.shp")
        WriteShapes(file, {Line(100, 300, 1400, 300), Line(1000, 50, 1000, 550)}, {"STRMID"}, {New Object() {1}, New Object() {2}})
        Return Host.AddLayer(file, "Streams").Handle
    End Function

    ' 1960 m of unpaved road (1 ha at the plug-in's 5.49 m width) in basin 2 only.
    Public Function AddUnpavedRoads() As Integer
        Dim file As String = Path.Combine(Root, "unpaved.shp")
        WriteShapes(file, {Line(650, 100, 1450, 100), Line(650, 500, 1450, 500), Line(1100, 120, 1100, 480)}, {"RDID"}, {New Object() {1}, New Object() {2}, New Object() {3}})
        Return Host.AddLayer(file, "Unpaved").Handle
    End Function

    ' Points 11 (basin 1, edited before), 12 and 13 (basin 2); the data table has rows for 11
    ' and 12 only, in the 38-column layout of the plug-in (ID, N, P and flow by month, CSO).
    Public Function AddPointSources() As Integer
        Dim file As String = Path.Combine(Root, "ptsrc.shp")
        WriteShapes(file, {Geo.CreatePoint(New Coordinate(200, 200)), Geo.CreatePoint(New Coordinate(900, 400)), Geo.CreatePoint(New Coordinate(1300, 100))},
                    {"ID", "PTEDIT"}, {New Object() {11, 1}, New Object() {12, 0}, New Object() {13, 0}})
        PointTablePath = Path.Combine(Root, "ptsrcdata.dbf")
        Dim names As New List(Of String) From {"ID"}
        For Each part As String In {"N", "P", "FL"}
            For Each mo As String In {"JAN", "FEB", "MAR", "APR", "MAY", "JUN", "JUL", "AUG", "SEP", "OCT", "NOV", "DEC"}
                names.Add(mo & "_" & part)
            Next
        Next
        names.Add("CSO")
        Dim tbl As New MapWinGIS.Table
        tbl.CreateNew(PointTablePath)
        For i As Integer = 0 To names.Count - 1
            tbl.EditInsertField(New MapWinGIS.Field With {.Name = names(i)}, i)
        Next
        ' Point 11: 310 kg N and 31 kg P a month at 1 MGD; point 12: 62 kg N at 0.5 MGD.
        For r As Integer = 0 To 1
            tbl.EditInsertRow(r)
            tbl.EditCellValue(0, r, If(r = 0, "11", "12"))
            For m As Integer = 1 To 12
                tbl.EditCellValue(m, r, If(r = 0, "310", "62"))
                tbl.EditCellValue(12 + m, r, If(r = 0, "31", "0"))
                tbl.EditCellValue(24 + m, r, If(r = 0, "1", "0.5"))
            Next
            tbl.EditCellValue(37, r, "N")
        Next
        tbl.Save()
        tbl.Close()
        Return Host.AddLayer(file, "Point Sources").Handle
    End Function

    ' 52 x 22 cells of 30 m: a one-cell no-data border around the map, and inside it (c, r
    ' counted from the map's top-left) columns 0-9 water (1), 10-19 hay/pasture (4), 20-34
    ' deciduous forest (9), 35-49 low development (2) in the top 10 rows and row crops (5)
    ' below. Basin 1 covers columns 0-19, basin 2 columns 20-49.
    Public Function AddLanduse() As Integer
        Dim file As String = Path.Combine(Root, "landuse.tif")
        Dim hdr As New MapWinGIS.GridHeader With {.NumberCols = 52, .NumberRows = 22, .dX = 30, .dY = 30, .XllCenter = -15, .YllCenter = -15}
        hdr.NodataValue = -1
        Dim g As New MapWinGIS.Grid
        g.CreateNew(file, hdr, MapWinGIS.GridDataType.LongDataType, 0)
        For r As Integer = 0 To 21
            For c As Integer = 0 To 51
                g.Value(c, r) = LanduseCode(c, r)
            Next
        Next
        g.Save(file)
        g.Close()
        Return Host.AddLayer(file, "Landuse").Handle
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

    ' The map pixel that the host turns into this map point; the map area's size settles once a
    ' window has been shown, so take it right before the click.
    Public Function Pixel(ByVal x As Double, ByVal y As Double) As System.Drawing.Point
        Dim x0, y1, x1, y0 As Double
        Host.PixelToProj(0, 0, x0, y1)
        Host.PixelToProj(Host.MapPanel.Width, Host.MapPanel.Height, x1, y0)
        Return New System.Drawing.Point(CInt((x - x0) / (x1 - x0) * Host.MapPanel.Width), CInt((y1 - y) / (y1 - y0) * Host.MapPanel.Height))
    End Function

    ' Answers a file dialog of the toolkit with these files (several are given quoted). An open
    ' dialog goes to their folder first, as one with no start folder may stand in a missing one.
    Public Shared Sub ChooseFiles(ByVal f As Form, ByVal ParamArray files() As String)
        Dim box As ComboBox = UiDriver.Controls(Of ComboBox)(f).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        Dim ok As Button = UiDriver.Controls(Of Button)(f).First(Function(b) b.Text.Replace("&", "") = "Open" OrElse b.Text.Replace("&", "") = "Save")
        If ok.Text.Replace("&", "") = "Open" Then
            box.Text = Path.GetDirectoryName(files(0))
            ok.PerformClick()
        End If
        box.Text = If(files.Length = 1, files(0), String.Join(" ", files.Select(Function(p) """" & p & """")))
        ok.PerformClick()
    End Sub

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

    Private Shared Function Box(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double) As Geometry
        Return Geo.CreatePolygon({New Coordinate(x0, y0), New Coordinate(x0, y1), New Coordinate(x1, y1), New Coordinate(x1, y0), New Coordinate(x0, y0)})
    End Function

    Private Shared Function Line(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double) As Geometry
        Return Geo.CreateLineString({New Coordinate(x0, y0), New Coordinate(x1, y1)})
    End Function

    Private Shared Sub WriteShapes(ByVal file As String, ByVal shapes() As Geometry, ByVal fields() As String, ByVal values()() As Object)
        Dim features As New List(Of IFeature)
        For i As Integer = 0 To shapes.Length - 1
            Dim attrs As New AttributesTable
            For f As Integer = 0 To fields.Length - 1
                attrs.Add(fields(f), values(i)(f))
            Next
            features.Add(New Feature(shapes(i), attrs))
        Next
        NetTopologySuite.IO.Esri.Shapefile.WriteAllFeatures(features, file)
    End Sub

    ' Ends the plug-in as the host does and puts back the globals the jobs leave set.
    Public Sub Dispose() Implements IDisposable.Dispose
        Host.UnloadPlugins()
        Host.Dispose()
        GW.PluginInitialized = False
        GW.SelectedShapes.Clear()
        GW.ToolItemName = Nothing
        GW.PtSrcEditFlag = False
        GW.BasinAreaFlag = False
        GW.StrmLengthFlag = False
        GW.UnpavedFlag = 0
        GW.DataFile = Nothing
        GW.PtSrcDbfPath = Nothing
        Try
            Directory.Delete(Root, True)
        Catch ex As IOException
        End Try
    End Sub
End Class
