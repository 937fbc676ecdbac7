Imports System.Windows.Forms
Imports MapWindowHost
Imports Xunit

''' <summary>
''' GWLFE starts in the host stand-in: Initialize adds the "GWLF-E Tools" menu and the GWLF
''' toolbar, and the About item opens the About box.
''' </summary>
Public Class PlugInStartTests

    ''' <summary>
    ''' Each name must appear among the host's menu items after loading; only presence is checked,
    ''' not order or nesting.
    ''' </summary>
    Private Shared ReadOnly MenuNames As String() = {
        "GWLF_MenuLoadGISLayers", "GWLF_MenuClearGISLayers", "GWLF_MenuReplaceGISLayer",
        "GWLF_MenuEditing", "GWLF_MenuPtSrcEdit", "GWLF_MenuReclassifyLu", "GWLF_MenuCheckLayerDat",
        "GWLF_MenuCheckLayerAlign", "GWLF_MenuCheckWxDat", "GWLF_MenuAnalyze", "GWLF_MenuRunGWLF",
        "GWLF_MenuRunUrbanAreaTool", "GWLF_AddLabels", "GWLF_ClearLabels", "GWLF_MenuViewGWLFOutput",
        "GWLF_MenuSediment", "GWLF_MenuTotN", "GWLF_MenuTotP", "GWLF_MenuSedimentHa", "GWLF_MenuTotNHa",
        "GWLF_MenuTotPHa", "GWLF_MenuDefault", "GWLF_MenuLandCover", "GWLF_MenuShowLandCover",
        "GWLF_MenuResetPtSrcData", "GWLF_MenuBasinArea", "GWLF_MenuStreamLength", "GWLF_MenuAbout"}

    ''' <summary>
    ''' GWLF_AddLabels and GWLF_ClearLabels are also in MenuNames, so the test needs them both as
    ''' menu items and as toolbar buttons.
    ''' </summary>
    Private Shared ReadOnly ButtonNames As String() = {
        "GWLF_AddGISLayers", "GWLF_RemoveGISLayers", "GWLF_EditPtSources", "GWLF_SelectShapes",
        "GWLF_ProcessData", "GWLF_ClearSlections", "GWLF_RunGWLF", "GWLF_AddLabels", "GWLF_ClearLabels"}

    <Fact>
    Public Sub InitializeAddsMenusAndToolbar()
        Using host As New MainForm
            ' Loading the plugin runs its Initialize, which registers the menu items and buttons
            ' that the assertions below look up by name.
            host.LoadPlugin(New Global.GWLFE.PlugIn)

            ' CType throws if the top entry is not a ToolStripMenuItem, so this line also checks
            ' its type.
            Dim top As ToolStripMenuItem = CType(host.MenuItemsByName("mwGWLF_Menu"), ToolStripMenuItem)
            Assert.Equal("GWLF-E Tools", top.Text)
            For Each name As String In MenuNames
                ' The name is passed as the message so that a failure reports which item is
                ' missing.
                Assert.True(host.MenuItemsByName.ContainsKey(name), name)
            Next
            Assert.Equal("About MapWin GWLF", host.MenuItemsByName("GWLF_MenuAbout").Text)
            ' No layers yet: loading is offered, removing and analysing are not.
            Assert.True(host.MenuItemsByName("GWLF_MenuLoadGISLayers").Enabled)
            Assert.False(host.MenuItemsByName("GWLF_MenuClearGISLayers").Enabled)
            Assert.False(host.MenuItemsByName("GWLF_MenuAnalyze").Enabled)

            For Each name As String In ButtonNames
                Assert.True(host.ButtonsByName.ContainsKey(name), name)
                ' Every button must carry an image as well as exist.
                Assert.NotNull(host.ButtonsByName(name).Image)
            Next
            Assert.Equal("Load GIS Layers", host.ButtonsByName("GWLF_AddGISLayers").ToolTipText)
            Assert.True(host.ButtonsByName("GWLF_AddGISLayers").Enabled)
            ' Like the Analyze menu item, the shape-selection button starts disabled while no
            ' layers are loaded.
            Assert.False(host.ButtonsByName("GWLF_SelectShapes").Enabled)

            ' Unloading must take away what Initialize added; the two checks below confirm this
            ' for the top menu and one button.
            host.UnloadPlugins()
            Assert.False(host.MenuItemsByName.ContainsKey("mwGWLF_Menu"))
            Assert.False(host.ButtonsByName.ContainsKey("GWLF_AddGISLayers"))
        End Using
    End Sub

    <Fact>
    Public Sub AboutItemOpensAboutBox()
        Using host As New MainForm
            Dim plugin As New Global.GWLFE.PlugIn
            host.LoadPlugin(plugin)
            ' Set inside the form handler, because the About box is already dismissed when
            ' ItemClicked returns; it is read only after the UiDriver is disposed.
            Dim shownText As String = ""
            ' The About box hides its OK button; it is closed like its window's close box.
            Using ui As New UiDriver(Sub(f)
                                         ' The handler sees every form that is shown, so the About
                                         ' box is matched by its type name.
                                         If f.GetType().Name = "AboutBox1" Then
                                             shownText = UiDriver.Find(Of TextBox)(f, "TextBoxDescription").Text
                                         End If
                                         ' Every form is dismissed, whatever its type, so no
                                         ' dialog is left blocking the click.
                                         UiDriver.Dismiss(f)
                                     End Sub)
                Dim handled As Boolean = False
                ' Calling ItemClicked directly sends the About item to the plugin without going
                ' through the host's menu.
                plugin.ItemClicked("GWLF_MenuAbout", handled)
                ' Exactly one entry means the About item opened the About box and nothing else;
                ' the entry joins the type name, the caption and an empty third field.
                Assert.Equal({"AboutBox1|GWLF-E Data Processor|"}, ui.Seen.ToArray())
            End Using
            ' StartsWith checks only the beginning of the description, so later text in it can
            ' change.
            Assert.StartsWith("Description: GWLF-E BASINS tool", shownText)
            host.UnloadPlugins()
        End Using
    End Sub

End Class
