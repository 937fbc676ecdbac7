Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports MapWindowHost
Imports NetTopologySuite.Features
Imports NetTopologySuite.Geometries

''' <summary>
''' A small watershed in a temp folder, opened in the host stand-in with OpenSWAT loaded: two
''' subbasins of 30 m x 40 m side by side (field SUBID after NAME: 1 west, 2 east; x 0-60, y 0-40),
''' a stream, and grids of 10 m cells reaching one cell beyond them on every side: land use with
''' NLCD 2001 codes (41 in the two west columns, 71 in the middle two, 82 in the east two, 11 on
''' the border), soil with STMUIDs (42001 in the north row, 42002 below, 42003 on the border) and
''' a DEM whose north two rows slope 2 % and south two rows 20 %. Beside them a SWAT project
''' database, an empty one, and a small parameter database.
''' </summary>
Friend Class WatershedWorkspace
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "swatws-" & Guid.NewGuid().ToString("N").Substring(0, 8))
    Public ReadOnly Host As New MainForm
    Public ReadOnly Plugin As New Global.OpenSWAT.PlugIn
    Public ReadOnly ProjectFolder As String = Path.Combine(Root, "project")
    Private Shared ReadOnly Geo As New GeometryFactory()
    Private Shared ReadOnly GlobalsType As Type = GetType(Global.OpenSWAT.PlugIn).Assembly.GetType("OpenSWAT.Globals")
    Private Shared ReadOnly CfgField As FieldInfo = GlobalsType.GetField("g_OSCfg", BindingFlags.NonPublic Or BindingFlags.Static)

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(ProjectFolder, "Watershed", "text"))
        Host.LoadPlugin(Plugin)
        CfgField.SetValue(Nothing, Activator.CreateInstance(CfgField.FieldType, True))
        Dim catalog As New ADOX.Catalog
        CType(catalog.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(ProjectFolder, "Test.mdb")), ADODB.Connection).Close()
        Cfg.SwatProjectFolder = ProjectFolder
        Cfg.SwatProjectName = "Test.mdb"
        Cfg.Swat2005ParamDbPath = WriteParameterDatabase()

        WriteShapes(Path.Combine(Root, "subbasins.shp"), {Box(0, 0, 30, 40), Box(30, 0, 60, 40)}, {"NAME", "SUBID"}, {New Object() {"West", 1}, New Object() {"East", 2}})
        Host.AddLayer(Path.Combine(Root, "subbasins.shp"), "Subbasins")
        WriteShapes(Path.Combine(Root, "streams.shp"), {Geo.CreateLineString({New Coordinate(45, 40), New Coordinate(30, 20), New Coordinate(15, 0)})}, {"ID"}, {New Object() {1}})
        Host.AddLayer(Path.Combine(Root, "streams.shp"), "Streams")
        WriteGrid("lu.tif", MapWinGIS.GridDataType.LongDataType, Function(c, r) If(Outside(c, r), 11, {41, 41, 71, 71, 82, 82}(c - 1)))
        WriteGrid("soil.tif", MapWinGIS.GridDataType.LongDataType, Function(c, r) If(Outside(c, r), 42003, If(r = 1, 42001, 42002)))
        ' Rows from the north: Horn's slope of a row is 5 % per metre between the rows beside it.
        WriteGrid("dem.tif", MapWinGIS.GridDataType.FloatDataType, Function(c, r) {10.4, 9.4, 10, 9, 6, 5}(r))
        File.WriteAllLines(Path.Combine(Root, "reclass.txt"), {"STMUID,STMUID", "42001,42001", "42002,42002"})
    End Sub

    ''' <summary>g_OSCfg, late bound (Globals is Friend in the plug-in).</summary>
    Public ReadOnly Property Cfg As Object
        Get
            Return CfgField.GetValue(Nothing)
        End Get
    End Property

    ''' <summary>One of the forms Globals holds.</summary>
    Public Shared Function GlobalForm(ByVal name As String) As Form
        Return CType(GlobalsType.GetField(name, BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Form)
    End Function

    ''' <summary>
    ''' Runs the action: message boxes get their first button (OK, Yes), another new window is the
    ''' file dialog when a file is given, else it gets the answer given (else it is closed). The
    ''' step forms already open are left alone. Returns every window seen.
    ''' </summary>
    Public Function Act(ByVal action As Action, Optional ByVal file As String = Nothing, Optional ByVal answer As Action(Of Form) = Nothing) As List(Of String)
        Dim open As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible))
        Using ui As New UiDriver(Sub(f)
                                     If UiDriver.MessageText(f) <> "" OrElse f.GetType().Name = "MessageBoxForm" Then
                                         UiDriver.Dismiss(f)
                                     ElseIf open.Contains(f) Then
                                     ElseIf file IsNot Nothing Then
                                         ' The toolkit's dialog may start in a folder that is gone: it goes
                                         ' to the file's folder first.
                                         Dim nameBox As ComboBox = UiDriver.Controls(Of ComboBox)(f).Where(Function(c) c.GetType() Is GetType(ComboBox)).ToList()(1)
                                         Dim openButton As Button = UiDriver.Controls(Of Button)(f).First(Function(b) b.Text.Replace("&", "") = "Open")
                                         nameBox.Text = Path.GetDirectoryName(file)
                                         openButton.PerformClick()
                                         nameBox.Text = file
                                         openButton.PerformClick()
                                     ElseIf answer IsNot Nothing Then
                                         answer(f)
                                     Else
                                         UiDriver.Dismiss(f)
                                     End If
                                 End Sub)
            action()
            Return ui.Seen
        End Using
    End Function

    ''' <summary>Clicks the form's button of that name, its tab page brought up first.</summary>
    Public Function Click(ByVal f As Form, ByVal button As String, Optional ByVal file As String = Nothing) As List(Of String)
        ' Under Mono a dialog that cancels its own close (to hide instead) leaves every other
        ' window disabled, and a click on them does nothing.
        Xunit.Assert.True(f.Enabled, f.Name & " is disabled: a dialog that cancelled its close left it so")
        Dim b As Button = UiDriver.Find(Of Button)(f, button)
        Dim p As Control = b.Parent
        While p IsNot Nothing
            If TypeOf p Is TabPage Then CType(p.Parent, TabControl).SelectedTab = CType(p, TabPage)
            p = p.Parent
        End While
        Return Act(Sub() b.PerformClick(), file)
    End Function

    Public Function Choose(ByVal f As Form, ByVal combo As String, ByVal item As String) As List(Of String)
        Return Act(Sub() UiDriver.Find(Of ComboBox)(f, combo).SelectedItem = item)
    End Function

    ''' <summary>The rows of a project database table, each as its columns' text.</summary>
    Public Function Rows(ByVal sql As String) As List(Of String())
        Dim result As New List(Of String())
        Dim table As New DataSet
        Using cn As New OleDbStandIn.OleDbConnection(CStr(Cfg.prjConnectionString()))
            Call New OleDbStandIn.OleDbDataAdapter(sql, cn).Fill(table)
        End Using
        For Each r As DataRow In table.Tables(0).Rows
            result.Add(r.ItemArray.Select(Function(v) Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)).ToArray())
        Next
        Return result
    End Function

    Public Function LayerNames() As List(Of String)
        Dim names As New List(Of String)
        For i As Integer = 0 To Host.Layers.NumLayers - 1
            names.Add(Host.Layers(i).Name)
        Next
        Return names
    End Function

    ''' <summary>
    ''' The land-use lookups (nlcd2001_lu's VALUE_ a Double, usgs's an Integer, the types the
    ''' lookup form compares with), the STMUIDs' map units and the names of the crops.
    ''' </summary>
    Private Function WriteParameterDatabase() As String
        Dim file As String = Path.Combine(Root, "SWAT2005.mdb")
        Dim connection As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file
        Dim catalog As New ADOX.Catalog
        CType(catalog.Create(connection), ADODB.Connection).Close()
        Using cn As New OleDbStandIn.OleDbConnection(connection)
            cn.Open()
            Call New OleDbStandIn.OleDbCommand(
                "CREATE TABLE nlcd2001_lu (VALUE_ DOUBLE, LANDUSE VARCHAR(4));" &
                "INSERT INTO nlcd2001_lu VALUES (11, 'WATR'), (41, 'FRSD'), (71, 'RNGE'), (82, 'AGRR');" &
                "CREATE TABLE usgs (VALUE_ INTEGER, LANDUSE VARCHAR(4));" &
                "INSERT INTO usgs VALUES (21, 'AGRL'), (41, 'FRSD');" &
                "CREATE TABLE soilsus (STMUID INTEGER, MUID VARCHAR(10));" &
                "INSERT INTO soilsus VALUES (42001, 'PA001'), (42002, 'PA002'), (42003, 'PA003');" &
                "CREATE TABLE crop (CPNM VARCHAR(4), CROPNAME VARCHAR(30));" &
                "INSERT INTO crop VALUES ('FRSD', 'Forest-Deciduous'), ('RNGE', 'Range-Grasses'), ('AGRR', 'Agricultural Land-Row Crops');", cn).ExecuteNonQuery()
        End Using
        Return file
    End Function

    ''' <summary>Column 0 or 7, row 0 or 5: the border cells outside the subbasins.</summary>
    Private Shared Function Outside(ByVal c As Integer, ByVal r As Integer) As Boolean
        Return c = 0 OrElse c = 7 OrElse r = 0 OrElse r = 5
    End Function

    ''' <summary>8 x 6 cells of 10 m from (-10, -10), added to the map under its file's name.</summary>
    Private Sub WriteGrid(ByVal name As String, ByVal type As MapWinGIS.GridDataType, ByVal value As Func(Of Integer, Integer, Double))
        Dim file As String = Path.Combine(Root, name)
        Dim hdr As New MapWinGIS.GridHeader With {.NumberCols = 8, .NumberRows = 6, .dX = 10, .dY = 10, .XllCenter = -5, .YllCenter = -5}
        hdr.NodataValue = -9999
        Dim g As New MapWinGIS.Grid
        g.CreateNew(file, hdr, type, 0)
        For r As Integer = 0 To 5
            For c As Integer = 0 To 7
                g.Value(c, r) = value(c, r)
            Next
        Next
        g.Save(file)
        g.Close()
        Host.AddLayer(file)
    End Sub

    Private Shared Function Box(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double) As Geometry
        Return Geo.CreatePolygon({New Coordinate(x0, y0), New Coordinate(x0, y1), New Coordinate(x1, y1), New Coordinate(x1, y0), New Coordinate(x0, y0)})
    End Function

    Public Shared Sub WriteShapes(ByVal file As String, ByVal shapes() As Geometry, ByVal fields() As String, ByVal values()() As Object)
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

    ''' <summary>Hides the step forms, puts back the state the jobs set and deletes the folder.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each name As String In {"g_PrjLuSoilSlope", "g_PrjLULCLookupTable", "g_SubwatershedDefinition"}
            GlobalForm(name).Hide()
        Next
        ' The land use step keeps the grids and shapefiles it has seen, by name or path.
        For Each fld As FieldInfo In GetType(Global.OpenSWAT.frmLUSoilsSlope).GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(Hashtable))
            CType(fld.GetValue(GlobalForm("g_PrjLuSoilSlope")), Hashtable).Clear()
        Next
        CType(GlobalsType.GetField("g_htSTMUID_MUID", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Hashtable).Clear()
        Host.UnloadPlugins()
        Host.Dispose()
        CfgField.SetValue(Nothing, Activator.CreateInstance(CfgField.FieldType, True))
        Try
            Directory.Delete(Root, True)
        Catch ex As IOException
        End Try
    End Sub
End Class
