Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports MapWindowHost

''' <summary>
''' A small watershed in a temp folder, opened in the host stand-in with OpenSWAT loaded: two
''' subbasins of 30 m x 40 m side by side (field SUBID after NAME: 1 west, 2 east; x 0-60, y 0-40),
''' a stream, and grids of 10 m cells reaching one cell beyond them on every side: land use with
''' NLCD 2001 codes (41 in the two west columns, 71 in the middle two, 82 in the east two, 11 on
''' the border), soil with STMUIDs (42001 in the north row, 42002 below, 42003 on the border) and
''' a DEM whose north two rows slope 2 % and south two rows 20 %. Beside them a SWAT project
''' database, an empty one, and a small parameter database. Without the watershed only the folder
''' is made, the plug-in loaded and g_OSCfg new.
''' </summary>
Friend Class WatershedWorkspace
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "swatws-" & Guid.NewGuid().ToString("N").Substring(0, 8))
    Public ReadOnly Host As New MainForm
    Public ReadOnly Plugin As New Global.OpenSWAT.PlugIn
    Public ReadOnly ProjectFolder As String = Path.Combine(Root, "project")
    Private Shared ReadOnly GlobalsType As Type = GetType(Global.OpenSWAT.PlugIn).Assembly.GetType("OpenSWAT.Globals")

    Public Sub New(Optional ByVal watershed As Boolean = True)
        Directory.CreateDirectory(Path.Combine(ProjectFolder, "Watershed", "text"))
        Host.LoadPlugin(Plugin)
        Global.OpenSWAT.g_OSCfg = New Global.OpenSWAT.clsOpenSwatConfig
        If Not watershed Then Return
        Dim catalog As New ADOX.Catalog
        CType(catalog.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(ProjectFolder, "Test.mdb")), ADODB.Connection).Close()
        Cfg.SwatProjectFolder = ProjectFolder
        Cfg.SwatProjectName = "Test.mdb"
        Cfg.Swat2005ParamDbPath = WriteParameterDatabase()

        Host.AddLayer(WriteShapes(Path.Combine(Root, "subbasins.shp"), "NAME:C,SUBID:N", {Box(0, 0, 30, 40), Box(30, 0, 60, 40)}, "West|1", "East|2"), "Subbasins")
        Host.AddLayer(WriteShapes(Path.Combine(Root, "streams.shp"), "ID:N", {Line(45, 40, 30, 20, 15, 0)}, "1"), "Streams")
        ' 8 x 6 cells of 10 m from (-10, -10), added under their files' names.
        Host.AddLayer(WriteGrid(Path.Combine(Root, "lu.tif"), 8, 6, 10, -5, -5, Function(c, r) If(Outside(c, r), 11, {41, 41, 71, 71, 82, 82}(c - 1))))
        Host.AddLayer(WriteGrid(Path.Combine(Root, "soil.tif"), 8, 6, 10, -5, -5, Function(c, r) If(Outside(c, r), 42003, If(r = 1, 42001, 42002))))
        ' Rows from the north: Horn's slope of a row is 5 % per metre between the rows beside it.
        Host.AddLayer(WriteGrid(Path.Combine(Root, "dem.tif"), 8, 6, 10, -5, -5, Function(c, r) {10.4, 9.4, 10, 9, 6, 5}(r), MapWinGIS.GridDataType.FloatDataType))
        File.WriteAllLines(Path.Combine(Root, "reclass.txt"), {"STMUID,STMUID", "42001,42001", "42002,42002"})
    End Sub

    ''' <summary>g_OSCfg, late bound.</summary>
    Public ReadOnly Property Cfg As Object
        Get
            Return Global.OpenSWAT.g_OSCfg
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
                                         UiDriver.ChooseFiles(f, file)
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

    ''' <summary>Hides the step forms, puts back the state the jobs set and deletes the folder.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each name As String In {"g_PrjLuSoilSlope", "g_PrjLULCLookupTable", "g_SubwatershedDefinition", "g_PrjOpenSWATEditor"}
            GlobalForm(name).Hide()
        Next
        ' The land use step keeps the grids and shapefiles it has seen, by name or path.
        For Each fld As FieldInfo In GetType(Global.OpenSWAT.frmLUSoilsSlope).GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(Hashtable))
            CType(fld.GetValue(GlobalForm("g_PrjLuSoilSlope")), Hashtable).Clear()
        Next
        Global.OpenSWAT.g_htSTMUID_MUID.Clear()
        CloseHost(Host, Root)
        Global.OpenSWAT.g_OSCfg = New Global.OpenSWAT.clsOpenSwatConfig
    End Sub
End Class

''' <summary>Test classes whose every test gets a workspace without the watershed, in folder Dir.</summary>
Public MustInherit Class WorkspaceTests
    Implements IDisposable

    Friend ReadOnly Ws As New WatershedWorkspace(False)
    Protected ReadOnly Dir As String = Ws.Root

    Public Sub Dispose() Implements IDisposable.Dispose
        Ws.Dispose()
    End Sub
End Class
