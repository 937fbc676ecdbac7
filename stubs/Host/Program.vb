' Stand-in for the desktop GIS host program's start-up: MapWindowHost.exe <plugin.dll> [project file]
' loads the plug-in, opens the project when one is named, and shows the main window.

Imports System.Windows.Forms

Public Module Program
    Public Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Dim host As New MainForm
        If args.Length > 0 Then host.LoadPluginFile(args(0))
        If args.Length > 1 Then host.OpenProject(args(1))
        Application.Run(host)
    End Sub
End Module
