Imports System.IO
Imports Xunit
Imports GW = GWLFE.PublicVariables

''' <summary>
''' The host's project events: saving under a new name copies the plug-in's settings file beside
''' the new project, opening a project with layers offers removing rather than loading layers,
''' and Terminate takes off every menu item and button the plug-in added.
''' </summary>
Public Class ProjectEventsTests

    Private Shared Function PluginMenus(ByVal ws As GwlfeWorkspace) As String()
        Return ws.Host.MenuItemsByName.Keys.Where(Function(k) k.StartsWith("GWLF_") OrElse k = "mwGWLF_Menu").OrderBy(Function(k) k).ToArray()
    End Function

    <Fact>
    Public Sub SaveAsOpenAndTerminate()
        Using ws As New GwlfeWorkspace
            ws.AddBasins()
            ws.AddStreams()
            ws.Save()
            ' The first command after saving writes the settings file.
            Assert.True(ws.Host.ClickItem("GWLF_ClearLabels"))
            File.AppendAllText(Path.ChangeExtension(ws.ProjectFile, ".mwdat"), "kept" & vbCrLf)

            Dim copy As String = Path.Combine(ws.Root, "projects", "copy.mwprj")
            ws.Host.Project.Save(copy)
            Assert.Equal(File.ReadAllText(Path.ChangeExtension(ws.ProjectFile, ".mwdat")), File.ReadAllText(Path.ChangeExtension(copy, ".mwdat")))

            ws.Host.OpenProject(copy)
            Assert.Equal(2, ws.Host.Layers.NumLayers)
            Assert.False(ws.Host.MenuItemsByName("GWLF_MenuLoadGISLayers").Enabled)
            Assert.True(ws.Host.MenuItemsByName("GWLF_MenuClearGISLayers").Enabled)
            Assert.True(ws.Host.ButtonsByName("GWLF_RemoveGISLayers").Enabled)

            ' Every menu item is listed once for Terminate to take off.
            Assert.Equal(PluginMenus(ws), GW.AddedMenues.OrderBy(Function(k) k).ToArray())
            ws.Host.UnloadPlugins()
            Assert.Empty(PluginMenus(ws))
            Assert.DoesNotContain(ws.Host.ButtonsByName.Keys, Function(k) k.StartsWith("GWLF_"))
        End Using
    End Sub

End Class
