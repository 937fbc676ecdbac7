Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The project jobs from OpenSWAT's menu: New, Copy, Delete and Properties, and the project state
''' g_OSCfg kept with the host project.
''' </summary>
Public Class ProjectTests
    Inherits WorkspaceTests

    ''' <summary>
    ''' Clicks the menu item: its form gets fill (and is closed if it stays open), each message box
    ''' the button named reply (its first button when Nothing). Returns every window seen.
    ''' </summary>
    Private Function Run(ByVal item As String, ByVal fill As Action(Of Form), Optional ByVal reply As String = Nothing) As List(Of String)
        ' The handler tells message boxes from forms by whether MessageText finds text in the
        ' window. A message box gets the button named reply, or is dismissed when reply is
        ' Nothing. Any other window gets fill and is then closed if fill left it open, so a form
        ' that stays up after OK still lets the step finish.
        Using ui As New UiDriver(Sub(f)
                                     If UiDriver.MessageText(f) <> "" Then
                                         If reply Is Nothing Then UiDriver.Dismiss(f) Else UiDriver.Click(f, reply)
                                     Else
                                         fill(f)
                                         If f.Visible Then f.Close()
                                     End If
                                 End Sub)
            Dim handled As Boolean = False
            ' ItemClicked sets handled by reference, and the assert checks that the plugin claims
            ' the item.
            Ws.Plugin.ItemClicked(item, handled)
            Assert.True(handled)
            ' A form shown beside the map (not as a dialog) is answered while messages are pumped.
            Dim until As Date = Now.AddSeconds(30)
            ' The loop stops once no open form is visible, or after 30 seconds. If a form is still
            ' visible at that point, the loop ends without failing and the checks on the returned
            ' list decide the test. Between 20 ms sleeps, DoEvents lets the driver's handler run
            ' for modeless forms and their messages.
            While Application.OpenForms.Cast(Of Form)().Any(Function(x) x.Visible) AndAlso Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
            ' Seen has one entry for each window the driver handled, so callers assert on the
            ' messages with Contains or EndsWith.
            Return ui.Seen
        End Using
    End Function

    ''' <summary>
    ''' The named TextBox's text is replaced outright, so a fill sets every field it relies on.
    ''' </summary>
    Private Shared Sub SetText(ByVal f As Form, ByVal name As String, ByVal text As String)
        UiDriver.Find(Of TextBox)(f, name).Text = text
    End Sub

    ''' <summary>
    ''' Fills the setup form with the folder, the project database file name and the parameter
    ''' database, then clicks OK. The reply parameter answers whatever message box comes after that.
    ''' </summary>
    Private Function NewProject(ByVal folder As String, ByVal dbName As String, Optional ByVal reply As String = Nothing, Optional ByVal paramDb As String = Nothing) As List(Of String)
        ' The parameter database the part ships, where the form's picker opens.
        If paramDb Is Nothing Then paramDb = Path.Combine(Path.GetDirectoryName(GetType(Global.OpenSWAT.PlugIn).Assembly.Location), "Databases", "SWAT2005.mdb")
        Return Run("OpenSWAT_NewProject", Sub(f)
                                              SetText(f, "txtOpenPath", folder)
                                              SetText(f, "txtOutGDB", dbName)
                                              SetText(f, "txtSWATGDB", paramDb)
                                              UiDriver.Click(f, "OK")
                                          End Sub, reply)
    End Function

    Private Shared Function TableCount(ByVal connection As String) As Integer
        Using cn As New OleDbStandIn.OleDbConnection(connection)
            cn.Open()
            Return cn.GetOleDbSchemaTable(OleDbStandIn.OleDbSchemaGuid.Tables, Nothing).Rows.Count
        End Using
    End Function

    <Fact>
    Public Sub NewProjectMakesFoldersEmptyDatabaseAndConfig()
        ' A parameter database that is not there leaves nothing behind.
        Assert.Contains(NewProject(Dir, "Test.mdb", paramDb:=Path.Combine(Dir, "none.mdb")), Function(s) s.Contains("does not exist"))
        ' The failed first run must not create Scenarios, so the folder checks below only see what
        ' the second run made.
        Assert.False(Directory.Exists(Path.Combine(Dir, "Scenarios")))
        Dim seen As List(Of String) = NewProject(Dir, "Test.mdb")
        Assert.Contains(seen, Function(s) s.EndsWith("SWAT Project Setup successful!"))
        For Each folder As String In {"Scenarios/Default/Scen", "Scenarios/Default/TablesIn", "Scenarios/Default/TablesOut",
                                      "Scenarios/Default/TxtInOut", "Watershed/Grid", "Watershed/Shapes", "Watershed/Tables", "Watershed/text"}
            Assert.True(Directory.Exists(Path.Combine(Dir, folder)), folder)
        Next
        ' The first line of prjDBConfig.txt holds the connection string to the project database,
        ' made from the folder and the name that were entered.
        Dim connection As String = File.ReadAllLines(Path.Combine(Dir, "prjDBConfig.txt"))(0)
        ' For example, if Dir is C:\p, the expected line ends with "Data Source=C:\p\Test.mdb".
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Dir & "\Test.mdb", connection)
        Assert.Equal(0, TableCount(connection))
        ' The soils database is expected next to the parameter database. Both sides turn "/" into
        ' "\" so the comparison does not depend on which separator each path was built with.
        Assert.Equal(Path.Combine(Path.GetDirectoryName(CStr(Ws.Cfg.Swat2005ParamDbPath)), "SWAT_US_Soils.mdb").Replace("/", "\"), CStr(Ws.Cfg.US_SoilsDatabasePath).Replace("/", "\"))
        Assert.True(File.Exists(CStr(Ws.Cfg.US_SoilsDatabasePath)))
        ' The step's state is kept in the project folder as soon as the step ends.
        Assert.Contains("SwatProjectName" & vbTab & """Test.mdb""", File.ReadAllLines(Path.Combine(Dir, "OpenSwatConfig.txt")))
    End Sub

    <Fact>
    Public Sub CopyProjectCopiesTheDatabaseIntoTheFolder()
        Dim source As String = Path.Combine(Dir, "Source.mdb")
        Dim target As String = Path.Combine(Dir, "Copy")
        Directory.CreateDirectory(target)
        ' ADOX Catalog.Create makes an empty Jet database at source and returns its open
        ' connection. The connection is closed here so the file is not held open while it is
        ' copied.
        Dim catalog As New ADOX.Catalog
        CType(catalog.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & source), ADODB.Connection).Close()

        Dim seen As List(Of String) = Run("OpenSWAT_CopyProject", Sub(f)
                                                                     SetText(f, "txtSourceGDB", source)
                                                                     SetText(f, "txtDestinationGDB", target)
                                                                     UiDriver.Click(f, "OK")
                                                                 End Sub)
        Assert.Contains(seen, Function(s) s.EndsWith("Project has been copied successfully"))
        ' Byte-for-byte equality shows that the copy keeps the source file's name in the target
        ' folder and is unchanged.
        Assert.Equal(File.ReadAllBytes(source), File.ReadAllBytes(Path.Combine(target, "Source.mdb")))
    End Sub

    <Fact>
    Public Sub DeleteProjectRemovesTheFolderOnYesAndKeepsItOnNo()
        ' Each answer gets its own folder with a Watershed subfolder and a prjDBConfig.txt. The
        ' answer is passed as reply, so it becomes the button clicked on the confirmation message.
        For Each answer As String In {"Yes", "No"}
            Dim folder As String = Path.Combine(Dir, answer)
            Directory.CreateDirectory(Path.Combine(folder, "Watershed"))
            File.WriteAllText(Path.Combine(folder, "prjDBConfig.txt"), "")
            Dim seen As List(Of String) = Run("OpenSWAT_DeleteProject", Sub(f)
                                                                           SetText(f, "txtPrjDir", folder)
                                                                           UiDriver.Click(f, "OK")
                                                                       End Sub, answer)
            Assert.Contains(seen, Function(s) s.Contains("Do you want to delete all the project data in " & folder))
            ' With Yes the folder must be gone, with No it must remain, so Exists must equal
            ' (answer = "No").
            Assert.Equal(answer = "No", Directory.Exists(folder))
        Next
    End Sub

    <Fact>
    Public Sub ProjectPropertiesShowsTheProjectsValues()
        ' The fill below only reads the three labels. It clicks nothing, so Run closes the form
        ' afterwards.
        Ws.Cfg.SwatProjectName = "Test.mdb"
        Ws.Cfg.SwatProjectFolder = Dir
        Ws.Cfg.Swat2005ParamDbPath = "/data/SWAT2005.mdb"
        Dim shown As New List(Of String)
        Run("OpenSWAT_ProjectProperties", Sub(f)
                                              For Each name As String In {"lblProjectDatabaseName", "lblProjectFolder", "lblParameterDatabase"}
                                                  shown.Add(UiDriver.Find(Of Label)(f, name).Text)
                                              Next
                                          End Sub)
        Assert.Equal({"Test.mdb", Dir, "/data/SWAT2005.mdb"}, shown.ToArray())
    End Sub

    <Fact>
    Public Sub HostProjectSavedAndReopenedBringsBackTheProjectState()
        Ws.Cfg.SwatProjectName = "Test.mdb"
        Ws.Cfg.SwatProjectFolder = Dir
        Ws.Cfg.SubWatershedIdFieldIndex = 2
        Ws.Cfg.LUReclassified = True
        Dim hostProject As String = Path.Combine(Dir, "host.mwprj")
        Ws.Host.Save(hostProject)
        ' A fresh config replaces the state held in memory, so any values seen after OpenProject
        ' can only come from the saved host project.
        Global.OpenSWAT.g_OSCfg = New Global.OpenSWAT.clsOpenSwatConfig

        Ws.Host.OpenProject(hostProject)
        Assert.Equal("Test.mdb", CStr(Ws.Cfg.SwatProjectName))
        Assert.Equal(Dir, CStr(Ws.Cfg.SwatProjectFolder))
        Assert.Equal(2, CInt(Ws.Cfg.SubWatershedIdFieldIndex))
        Assert.True(CBool(Ws.Cfg.LUReclassified))
        ' The state read back is saved again in the same file.
        Ws.Cfg.HruDefKey = True
        ' Saving again after setting HruDefKey, then reopening, checks that the state read back is
        ' written to the same file and read once more.
        Ws.Host.Save(hostProject)
        Ws.Host.OpenProject(hostProject)
        Assert.True(CBool(Ws.Cfg.HruDefKey))
    End Sub

End Class
