Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports Xunit

''' <summary>
''' "Launch SWAT Editor": the editor's configuration is written into the project folder and the
''' editor (the external-program stand-in, which the build copies beside the plug-in as
''' SwatEditor.exe) is started with it.
''' </summary>
Public Class EditorLaunchTests
    Inherits WorkspaceTests

    Public Sub New()
        Global.OpenSWAT.g_OSCfg = New Global.OpenSWAT.clsOpenSwatConfig With {.SwatProjectName = "Test.mdb", .SwatProjectFolder = Dir, .Swat2005ParamDbPath = Path.Combine(Dir, "SWAT2005.mdb")}
    End Sub

    ''' <summary>Opens the form from the menu and clicks Launch; message boxes get OK.</summary>
    Private Function Launch(ByVal editor As String) As List(Of String)
        Dim handled As Boolean = False
        Ws.Plugin.ItemClicked("OpenSWAT_SwatEditor", handled)
        Dim f As Form = Global.OpenSWAT.g_PrjOpenSWATEditor
        Assert.True(f.Visible)
        If editor IsNot Nothing Then UiDriver.Find(Of TextBox)(f, "txtEditorExe").Text = editor
        Using ui As New UiDriver(Sub(w) If UiDriver.MessageText(w) <> "" Then UiDriver.Dismiss(w))
            UiDriver.Click(f, "Launch")
            Return ui.Seen
        End Using
    End Function

    <Fact>
    Public Sub LaunchWritesTheConfigAndStartsTheEditorOnIt()
        Launch(Nothing)
        Dim config As String = Path.Combine(Dir, "SwatEditor.exe.config")
        Dim doc As New XmlDocument
        doc.Load(config)
        Dim setting As Func(Of String, String) = Function(key) doc.SelectSingleNode("/configuration/appSettings/add[@key='" & key & "']/@value").Value
        Assert.Equal(Dir & "\Test.mdb", setting("SwatEditor_ProjGDB"))
        Assert.Equal(Path.Combine(Dir, "SWAT2005.mdb"), setting("SwatEditor_SwatGDB"))
        Dim plugInDir As String = Path.GetDirectoryName(GetType(Global.OpenSWAT.PlugIn).Assembly.Location)
        Assert.Equal(Path.Combine(plugInDir, "swat2005.exe"), setting("SwatEditor_SwatEXE"))
        Assert.False(Global.OpenSWAT.g_PrjOpenSWATEditor.Visible)

        ' The editor beside the plug-in runs with the configuration as its argument.
        Dim editor As Process = Nothing
        For attempt As Integer = 1 To 50
            editor = Process.GetProcesses().FirstOrDefault(Function(p) CommandLine(p).Contains(Path.Combine(plugInDir, "SwatEditor.exe") & vbNullChar & config))
            If editor IsNot Nothing Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.NotNull(editor)
        editor.Kill()
    End Sub

    <Fact>
    Public Sub MissingEditorIsReportedAndNothingIsWritten()
        Dim missing As String = Path.Combine(Dir, "SwatEditor.exe")
        Try
            Dim seen As List(Of String) = Launch(missing)
            Assert.Contains(seen, Function(s) s.EndsWith("The SWAT Editor was not found at " & missing & "."))
            Assert.False(File.Exists(Path.Combine(Dir, "SwatEditor.exe.config")))
            Assert.True(Global.OpenSWAT.g_PrjOpenSWATEditor.Visible)
        Finally
            ' The form is shared: the next opening fills in the default again.
            UiDriver.Find(Of TextBox)(Global.OpenSWAT.g_PrjOpenSWATEditor, "txtEditorExe").Text = ""
        End Try
    End Sub

    Private Shared Function CommandLine(ByVal p As Process) As String
        Try
            Return File.ReadAllText("/proc/" & p.Id & "/cmdline")
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Class
