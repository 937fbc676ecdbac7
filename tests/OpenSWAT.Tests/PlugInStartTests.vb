Imports MapWindowHost
Imports Xunit

''' <summary>
''' OpenSWAT starts in the host stand-in: Initialize adds the OpenSWAT menu and toolbar, the
''' "New Project" item opens the project setup form, and Terminate takes all of it away.
''' </summary>
Public Class PlugInStartTests

    Private Shared ReadOnly ItemNames As String() = {
        "OpenSWAT_NewProject", "OpenSWAT_CopyProject", "OpenSWAT_DeleteProject", "OpenSWAT_ProjectProperties",
        "OpenSWAT_SubwatershedDefinition", "OpenSWAT_LuSoilSlope", "OpenSWAT_HRUs", "OpenSWAT_WeatherData",
        "OpenSWAT_WriteTables", "OpenSWAT_SwatEditor"}

    <Fact>
    Public Sub InitializeAddsMenusAndNewProjectOpensItsForm()
        Using host As New MainForm
            Dim plugin As New Global.OpenSWAT.PlugIn
            host.LoadPlugin(plugin)

            Assert.Equal("OpenSWAT", host.MenuItemsByName("OpenSWAT_Menu").Text)
            For Each name As String In ItemNames
                Assert.True(host.MenuItemsByName.ContainsKey(name), name)
                ' Each step is on the toolbar too, under the menu item's name behind "Tb".
                Assert.True(host.ButtonsByName.ContainsKey("Tb" & name), "Tb" & name)
            Next
            Assert.Equal("New Project", host.MenuItemsByName("OpenSWAT_NewProject").Text)
            Assert.Equal("Reclassify", host.ButtonsByName("TbOpenSWAT_Reclassify").Text)
            Assert.Equal("Subwatershed Definition", host.ButtonsByName("TbOpenSWAT_SubwatershedDefinition").Text)

            ' The project setup form is a dialog: the driver closes it once it shows.
            Using ui As New UiDriver(AddressOf UiDriver.Dismiss)
                Dim handled As Boolean = False
                plugin.ItemClicked("OpenSWAT_NewProject", handled)
                Assert.True(handled)
                Assert.Equal({"frmProjectNew|SWAT Project Setup|"}, ui.Seen.ToArray())
            End Using

            host.UnloadPlugins()
            Assert.False(host.MenuItemsByName.ContainsKey("OpenSWAT_Menu"))
            Assert.False(host.MenuItemsByName.ContainsKey("OpenSWAT_NewProject"))
            Assert.False(host.ButtonsByName.ContainsKey("TbOpenSWAT_NewProject"))
        End Using
    End Sub

End Class
