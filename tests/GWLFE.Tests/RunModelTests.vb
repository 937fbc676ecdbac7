Imports System.IO
Imports Xunit

''' <summary>
''' Run GWLF-E and Run Urban Area Tool start GWLF-E.exe and UAViewer.exe of the models folder (here
''' the external program stand-in copied there), or say that they are not found.
''' </summary>
Public Class RunModelTests

    ' Ids of the running processes whose command line names the program.
    Private Shared Function Started(ByVal program As String) As List(Of Integer)
        ' Ids are gathered by scanning /proc, where each numeric directory is a process whose
        ' cmdline file holds its arguments; backslashes become slashes so a Windows-style path
        ' still matches models & "/GWLF-E.exe".
        Dim ids As New List(Of Integer)
        For Each dir As String In Directory.GetDirectories("/proc")
            Dim id As Integer
            If Not Integer.TryParse(Path.GetFileName(dir), id) Then Continue For
            Try
                ' A process can end between listing and reading, so the IOException is swallowed
                ' and that directory skipped.
                If File.ReadAllText(Path.Combine(dir, "cmdline")).Replace("\", "/").Contains(program) Then ids.Add(id)
            Catch ex As IOException
            End Try
        Next
        Return ids
    End Function

    <Fact>
    Public Sub RunItemsStartTheModelsFolderProgramsOrSayNotFound()
        Using ws As New GwlfeWorkspace
            ws.AddBasins()
            ws.Save()
            Using ui As New UiDriver(AddressOf UiDriver.Dismiss)
                ' Before any program is copied, both items can only report not found; each message
                ' box is dismissed and recorded in order.
                Assert.True(ws.Host.ClickItem("GWLF_MenuRunGWLF"))
                Assert.True(ws.Host.ClickItem("GWLF_MenuRunUrbanAreaTool"))
                Assert.Equal({"MessageBoxForm|GWLF-E Not Found|GWLF-E model was not found. Please check if GWLF-E.exe is in the Models directory.",
                              "MessageBoxForm|Urban Area Tool Not Found|The Urban Area tool was not found. Please check if UAViewer.exe is in the Models directory."}, ui.Seen.ToArray())
            End Using

            Dim models As String = Path.Combine(ws.Root, "base", "Models", "GWLF-E")
            Dim standIn As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/ExternalProgram/bin/Debug/ExternalProgram.exe"))
            File.Copy(standIn, Path.Combine(models, "GWLF-E.exe"))
            File.Copy(standIn, Path.Combine(models, "UAViewer.exe"))
            Dim running As New List(Of Integer)
            Try
                Assert.True(ws.Host.ClickItem("GWLF_RunGWLF"))
                Assert.True(ws.Host.ClickItem("GWLF_MenuRunUrbanAreaTool"))
                ' The programs start asynchronously, so polling up to 50 times with 100 ms pauses
                ' gives them about five seconds to appear.
                For wait As Integer = 1 To 50
                    running = Started(models & "/GWLF-E.exe").Concat(Started(models & "/UAViewer.exe")).ToList()
                    If running.Count = 2 Then Exit For
                    Threading.Thread.Sleep(100)
                Next
                Assert.Equal(2, running.Count)
            Finally
                For Each id As Integer In running
                    Process.GetProcessById(id).Kill()
                Next
            End Try
        End Using
    End Sub

End Class
