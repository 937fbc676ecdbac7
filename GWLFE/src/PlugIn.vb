' Registers a MapWindow plugin that builds the GWLF-E menu tree and toolbar, then turns each click
' on them into a call to the tool routines that create run files for the RunQual part of GWLF-E.
' The class keeps almost no state of its own. It works through shared globals such as g_MapWin,
' ToolItemName, the mode flags, SelectedShapes and the project path variables, which the map mouse
' and selection handlers read to decide what a click on the map means. Initialize must run first:
' it stores the host, creates the menus and buttons, and then calls PluginLoading. PluginLoading
' reads or creates the project's .mwdat settings file, derives the working folders and clears old
' clip files. Terminate later removes every menu and button whose name was pushed onto AddedMenues
' and AddedButtons.
Imports MapWindow.Interfaces
Imports System.IO
Imports System.Runtime.InteropServices
Imports atcUtility
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Every member of the plugin interface is implemented here, many as empty handlers. The host calls
''' these members, and the work is passed on to routines held in shared module state.
''' </summary>
Public Class PlugIn
    Implements MapWindow.Interfaces.IPlugin
    ''' <summary>
    ''' Key of the top-level "GWLF-E Tools" menu. Every first-level item passes it as its parent
    ''' key, so changing it moves the whole tree.
    ''' </summary>
    Dim pGWLFMenuName As String = "mwGWLF_Menu"
    Dim pMapWin As IMapWin

#Region "IPlugin Members"
    Public ReadOnly Property Name() As String Implements MapWindow.Interfaces.IPlugin.Name
        Get
            Return "GWLF-E Data Processor"
        End Get
    End Property

    Public ReadOnly Property Author() As String Implements MapWindow.Interfaces.IPlugin.Author
        Get
            Return "Sam Example"
        End Get
    End Property

    Public ReadOnly Property SerialNumber() As String Implements MapWindow.Interfaces.IPlugin.SerialNumber
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements MapWindow.Interfaces.IPlugin.Description
        Get
            Return "Map Window version of GWLF-E Data Processor which creates run files for the RunQual portion of GWLF-E."
        End Get
    End Property

    Public ReadOnly Property BuildDate() As String Implements MapWindow.Interfaces.IPlugin.BuildDate
        Get
            ' CStr formats the assembly file's last write time with the current culture, so the
            ' text shown depends on the machine's regional settings.
            Return CStr(File.GetLastWriteTime(Me.GetType().Assembly.Location))
        End Get
    End Property

    Public ReadOnly Property Version() As String Implements MapWindow.Interfaces.IPlugin.Version
        Get
            Return "1.0.0"
        End Get
    End Property

    ''' <summary>
    ''' Builds the whole user interface once. The order matters: g_MapWin must be set before any
    ''' host call below, and PluginLoading at the end relies on the buttons and menus already
    ''' existing, because it enables and disables them by key.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Initialize(ByVal MapWin As MapWindow.Interfaces.IMapWin, ByVal ParentHandle As Integer) Implements MapWindow.Interfaces.IPlugin.Initialize

        ' g_MapWin is the shared handle through which every other method and routine reaches the
        ' host, so it is assigned before anything else.
        g_MapWin = MapWin

        Dim Mnuitem As Object = Nothing
        VersionNo = "1.0.0"
        ' Exactly one of these four mode flags is set true later by ItemClicked. ShapesSelected
        ' reads BasinAreaFlag and StrmLengthFlag to decide whether a selection should trigger area
        ' or length calculation.
        PtSrcEditFlag = False
        ProcDataFlag = False
        StrmLengthFlag = False
        BasinAreaFlag = False
        ' Starting urban land-use count. PluginLoading replaces it with the value from the .mwdat
        ' file, or with 6 when that file is new or holds 0.
        UrbLuCount = 2
        ' The map state at load time is kept in shared state so the view can be restored later.
        InitMapState = g_MapWin.View.MapState

        ' The RunQual Data Processor plugin is stopped if it is loaded, so only this processor's
        ' menus and tools stay active alongside it.
        If g_MapWin.Plugins.PluginIsLoaded(g_MapWin.Plugins.GetPluginKey("RunQual Data Processor")) = True Then
            g_MapWin.Plugins.StopPlugin(g_MapWin.Plugins.GetPluginKey("RunQual Data Processor"))
        End If
        ' The BASINS base folder is read from the registry, with "C:\Basins" as the fallback when
        ' the value is absent. PluginLoading builds ModelPath from it, so GWLF-E.exe and
        ' UAViewer.exe are looked up under its Models\GWLF-E folder.
        lBasinsFolder = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\AQUA TERRA Consultants\BASINS", "Base Directory", "C:\Basins")

        g_MapWin.View.SelectColor = Color.Yellow

        ' ProjPath is empty or points to a missing file until the project is saved. ItemClicked
        ' uses File.Exists on it to block every GWLF_ item except About.
        ProjPath = g_MapWin.Project.FileName

        ' Every menu key added here is also pushed onto AddedMenues. Terminate pops that stack, so
        ' items come off in reverse order: children and later items go before the parents they
        ' were added under.
        g_MapWin.Menus.AddMenu(pGWLFMenuName, Mnuitem, "GWLF-E Tools")
        AddedMenues.Push(pGWLFMenuName)

        ' Menu keys double as ItemClicked's ItemName values. Renaming a key means changing the
        ' matching ElseIf test in ItemClicked too.
        g_MapWin.Menus.AddMenu("GWLF_MenuLoadGISLayers", pGWLFMenuName, Mnuitem, "Load Data Layers")
        g_MapWin.Menus.AddMenu("GWLF_MenuClearGISLayers", pGWLFMenuName, Mnuitem, "Remove GIS Layers")
        g_MapWin.Menus.AddMenu("GWLF_MenuReplaceGISLayer", pGWLFMenuName, Mnuitem, "Replace GIS Layer")
        g_MapWin.Menus.AddMenu("GWLF_MenuSpacer1", pGWLFMenuName, Mnuitem, "-")

        AddedMenues.Push("GWLF_MenuLoadGISLayers")
        AddedMenues.Push("GWLF_MenuClearGISLayers")
        AddedMenues.Push("GWLF_MenuReplaceGISLayer")
        AddedMenues.Push("GWLF_MenuSpacer1")

        g_MapWin.Menus.AddMenu("GWLF_MenuEditing", pGWLFMenuName, Mnuitem, "Edit/Data Check Tools")
        ' Items whose parent is "GWLF_MenuEditing" appear as a submenu. The parent must be added
        ' before its children so the parent key exists when they are attached.
        g_MapWin.Menus.AddMenu("GWLF_MenuPtSrcEdit", "GWLF_MenuEditing", Mnuitem, "Edit Point Sources")
        g_MapWin.Menus.AddMenu("GWLF_MenuReclassifyLu", "GWLF_MenuEditing", Mnuitem, "Reclassify Landuse")
        g_MapWin.Menus.AddMenu("GWLF_MenuCheckLayerDat", "GWLF_MenuEditing", Mnuitem, "Check Data Layers")
        g_MapWin.Menus.AddMenu("GWLF_MenuCheckLayerAlign", "GWLF_MenuEditing", Mnuitem, "Check Layer Alignment")
        g_MapWin.Menus.AddMenu("GWLF_MenuCheckWxDat", "GWLF_MenuEditing", Mnuitem, "Check Weather Data")
        g_MapWin.Menus.AddMenu("GWLF_MenuSpacer2", pGWLFMenuName, Mnuitem, "-")
        AddedMenues.Push("GWLF_MenuEditing")
        AddedMenues.Push("GWLF_MenuPtSrcEdit")
        AddedMenues.Push("GWLF_MenuReclassifyLu")
        AddedMenues.Push("GWLF_MenuCheckLayerDat")
        AddedMenues.Push("GWLF_MenuCheckLayerAlign")
        AddedMenues.Push("GWLF_MenuCheckWxDat")
        AddedMenues.Push("GWLF_MenuSpacer2")

        g_MapWin.Menus.AddMenu("GWLF_MenuAnalyze", pGWLFMenuName, Mnuitem, "Create GWLF Input")
        g_MapWin.Menus.AddMenu("GWLF_MenuRunGWLF", pGWLFMenuName, Mnuitem, "Run GWLF-E")
        g_MapWin.Menus.AddMenu("GWLF_MenuRunUrbanAreaTool", pGWLFMenuName, Mnuitem, "Run Urban Area Tool")
        g_MapWin.Menus.AddMenu("GWLF_MenuSpacer3", pGWLFMenuName, Mnuitem, "-")
        g_MapWin.Menus.AddMenu("GWLF_AddLabels", pGWLFMenuName, Mnuitem, "Add Labels")
        g_MapWin.Menus.AddMenu("GWLF_ClearLabels", pGWLFMenuName, Mnuitem, "Clear Labels")
        g_MapWin.Menus.AddMenu("GWLF_MenuSpacer4", pGWLFMenuName, Mnuitem, "-")
        AddedMenues.Push("GWLF_MenuAnalyze")
        AddedMenues.Push("GWLF_MenuRunGWLF")
        AddedMenues.Push("GWLF_MenuRunUrbanAreaTool")
        AddedMenues.Push("GWLF_MenuSpacer3")
        AddedMenues.Push("GWLF_AddLabels")
        AddedMenues.Push("GWLF_ClearLabels")
        AddedMenues.Push("GWLF_MenuSpacer4")

        g_MapWin.Menus.AddMenu("GWLF_MenuViewGWLFOutput", pGWLFMenuName, Mnuitem, "View GWLF-E Output")
        g_MapWin.Menus.AddMenu("GWLF_MenuSediment", "GWLF_MenuViewGWLFOutput", Mnuitem, "Sediment (Metric Tons)")
        g_MapWin.Menus.AddMenu("GWLF_MenuTotN", "GWLF_MenuViewGWLFOutput", Mnuitem, "Nitrogen (Kg)")
        g_MapWin.Menus.AddMenu("GWLF_MenuTotP", "GWLF_MenuViewGWLFOutput", Mnuitem, "Phosphorus (Kg)")
        g_MapWin.Menus.AddMenu("GWLF_MenuSedimentHa", "GWLF_MenuViewGWLFOutput", Mnuitem, "Sediment (Kg/Ha)")
        g_MapWin.Menus.AddMenu("GWLF_MenuTotNHa", "GWLF_MenuViewGWLFOutput", Mnuitem, "Nitrogen (Kg/Ha)")
        g_MapWin.Menus.AddMenu("GWLF_MenuTotPHa", "GWLF_MenuViewGWLFOutput", Mnuitem, "Phosphorus (Kg/Ha)")
        g_MapWin.Menus.AddMenu("GWLF_MenuDefault", "GWLF_MenuViewGWLFOutput", Mnuitem, "Default Legend")
        g_MapWin.Menus.AddMenu("GWLF_MenuSpacer5", pGWLFMenuName, Mnuitem, "-")
        g_MapWin.Menus.AddMenu("GWLF_MenuLandCover", pGWLFMenuName, Mnuitem, "Land Cover Distribution")
        g_MapWin.Menus.AddMenu("GWLF_MenuShowLandCover", pGWLFMenuName, Mnuitem, "Show Land Cover Distribution")
        g_MapWin.Menus.AddMenu("GWLF_MenuSpacer6", pGWLFMenuName, Mnuitem, "-")
        g_MapWin.Menus.AddMenu("GWLF_MenuResetPtSrcData", pGWLFMenuName, Mnuitem, "Reset Point Source Data File")
        g_MapWin.Menus.AddMenu("GWLF_MenuSpacer7", pGWLFMenuName, Mnuitem, "-")
        g_MapWin.Menus.AddMenu("GWLF_MenuBasinArea", pGWLFMenuName, Mnuitem, "Calculate Basin Area")
        g_MapWin.Menus.AddMenu("GWLF_MenuStreamLength", pGWLFMenuName, Mnuitem, "Calculate Stream Length")
        g_MapWin.Menus.AddMenu("GWLF_MenuSpacer8", pGWLFMenuName, Mnuitem, "-")
        g_MapWin.Menus.AddMenu("GWLF_MenuAbout", pGWLFMenuName, Mnuitem, "About MapWin GWLF")
        AddedMenues.Push("GWLF_MenuViewGWLFOutput")
        AddedMenues.Push("GWLF_MenuSediment")
        AddedMenues.Push("GWLF_MenuTotN")
        AddedMenues.Push("GWLF_MenuTotP")
        AddedMenues.Push("GWLF_MenuSedimentHa")
        AddedMenues.Push("GWLF_MenuTotNHa")
        AddedMenues.Push("GWLF_MenuTotPHa")
        AddedMenues.Push("GWLF_MenuDefault")
        AddedMenues.Push("GWLF_MenuSpacer5")
        AddedMenues.Push("GWLF_MenuLandCover")
        AddedMenues.Push("GWLF_MenuShowLandCover")
        AddedMenues.Push("GWLF_MenuSpacer6")
        AddedMenues.Push("GWLF_MenuResetPtSrcData")
        AddedMenues.Push("GWLF_MenuSpacer7")
        AddedMenues.Push("GWLF_MenuBasinArea")
        AddedMenues.Push("GWLF_MenuStreamLength")
        AddedMenues.Push("GWLF_MenuSpacer8")
        AddedMenues.Push("GWLF_MenuAbout")

        ' The Load and Remove items are kept mutually exclusive: when the map already has layers
        ' only removal is offered, and when it has none only loading is offered. The same rule is
        ' repeated in ItemClicked, LayerRemoved, LayersCleared, PluginLoading and ProjectLoading.
        If g_MapWin.Layers.NumLayers > 0 Then
            g_MapWin.Menus("GWLF_MenuLoadGISLayers").Enabled = False
            g_MapWin.Menus("GWLF_MenuClearGISLayers").Enabled = True
        Else
            g_MapWin.Menus("GWLF_MenuLoadGISLayers").Enabled = True
            g_MapWin.Menus("GWLF_MenuClearGISLayers").Enabled = False
        End If
        g_MapWin.Menus("GWLF_MenuAnalyze").Enabled = False
        ' GWLF_MenuAnalyze stays disabled until ShapesSelected sees at least one selected basin or
        ' result shape. Its name was pushed with its group above.
        Dim GWLFBasins16 As Bitmap
        Dim newButt As MapWindow.Interfaces.ToolbarButton
        Dim MyIcon As Icon

        ' All buttons go on a toolbar named "TbGWLF". Terminate removes the buttons one by one and
        ' then the toolbar by this same name.
        g_MapWin.Toolbar.AddToolbar("TbGWLF")
        newButt = g_MapWin.Toolbar.AddButton("GWLF_AddGISLayers", "TbGWLF", "", "")
        ' The Bitmap(Type, String) constructor loads the icon from a resource embedded in this
        ' assembly next to this type, so each file name must match an embedded resource name
        ' exactly.
        GWLFBasins16 = New Bitmap(Me.GetType(), "Add_Point_16_2.ico")
        ' GetHicon creates a native icon handle from the bitmap, and Icon.FromHandle wraps it for
        ' use as the button picture.
        MyIcon = Icon.FromHandle(GWLFBasins16.GetHicon())
        newButt.Picture = MyIcon
        newButt.Tooltip = "Load GIS Layers"
        newButt.Text = ""
        AddedButtons.Push("GWLF_AddGISLayers")
        ' The same layer-count rule as the menus: the load button is enabled only on an empty map.
        If g_MapWin.Layers.NumLayers > 0 Then
            newButt.Enabled = False
        Else
            newButt.Enabled = True
        End If

        newButt = g_MapWin.Toolbar.AddButton("GWLF_RemoveGISLayers", "TbGWLF", "", "")
        GWLFBasins16 = New Bitmap(Me.GetType(), "Delete_all_16.ico")
        MyIcon = Icon.FromHandle(GWLFBasins16.GetHicon())
        newButt.Picture = MyIcon
        newButt.Tooltip = "Remove GIS Layers"
        newButt.Text = ""
        AddedButtons.Push("GWLF_RemoveGISLayers")
        If g_MapWin.Layers.NumLayers > 0 Then
            newButt.Enabled = True
        Else
            newButt.Enabled = False
        End If

        newButt = g_MapWin.Toolbar.AddButton("GWLF_EditPtSources", "TbGWLF", "", "")
        GWLFBasins16 = New Bitmap(Me.GetType(), "PointSrc1.ico")
        MyIcon = Icon.FromHandle(GWLFBasins16.GetHicon())
        newButt.Picture = MyIcon
        newButt.Tooltip = "Edit Point Sources"
        newButt.Text = ""
        AddedButtons.Push("GWLF_EditPtSources")

        ' Selection, Process Data and Clear Selections start disabled. LayersAdded or
        ' PluginLoading enables selection once a "basins" layer exists, and ShapesSelected enables
        ' the other two once shapes are selected.
        newButt = g_MapWin.Toolbar.AddButton("GWLF_SelectShapes", "TbGWLF", "", "")
        GWLFBasins16 = New Bitmap(Me.GetType(), "select2.ico")
        MyIcon = Icon.FromHandle(GWLFBasins16.GetHicon())
        newButt.Picture = MyIcon
        newButt.Tooltip = "Select Basin(s)"
        newButt.Text = ""
        newButt.Enabled = False
        AddedButtons.Push("GWLF_SelectShapes")

        newButt = g_MapWin.Toolbar.AddButton("GWLF_ProcessData", "TbGWLF", "", "")
        GWLFBasins16 = New Bitmap(Me.GetType(), "ProcessData.ico")
        MyIcon = Icon.FromHandle(GWLFBasins16.GetHicon())
        newButt.Picture = MyIcon
        newButt.Tooltip = "Create GWLF-E Input"
        newButt.Text = ""
        newButt.Enabled = False
        AddedButtons.Push("GWLF_ProcessData")

        ' The key spelling "GWLF_ClearSlections" is matched exactly in ItemClicked and
        ' ShapesSelected, so it must stay the same in all three places.
        newButt = g_MapWin.Toolbar.AddButton("GWLF_ClearSlections", "TbGWLF", "", "")
        GWLFBasins16 = New Bitmap(Me.GetType(), "ClearSelections.ico")
        MyIcon = Icon.FromHandle(GWLFBasins16.GetHicon())
        newButt.Picture = MyIcon
        newButt.Tooltip = "Clear Selections"
        newButt.Text = ""
        newButt.Enabled = False
        AddedButtons.Push("GWLF_ClearSlections")

        newButt = g_MapWin.Toolbar.AddButton("GWLF_RunGWLF", "TbGWLF", "", "")
        GWLFBasins16 = New Bitmap(Me.GetType(), "GWLFname.ico")
        MyIcon = Icon.FromHandle(GWLFBasins16.GetHicon())
        newButt.Picture = MyIcon
        newButt.Tooltip = "Run GWLF-E"
        newButt.Text = ""
        AddedButtons.Push("GWLF_RunGWLF")

        newButt = g_MapWin.Toolbar.AddButton("GWLF_AddLabels", "TbGWLF", "", "")
        GWLFBasins16 = New Bitmap(Me.GetType(), "Labels.ico")
        MyIcon = Icon.FromHandle(GWLFBasins16.GetHicon())
        newButt.Picture = MyIcon
        newButt.Tooltip = "Add Labels"
        newButt.Text = ""
        AddedButtons.Push("GWLF_AddLabels")

        newButt = g_MapWin.Toolbar.AddButton("GWLF_ClearLabels", "TbGWLF", "", "")
        GWLFBasins16 = New Bitmap(Me.GetType(), "ClearLabels.ico")
        MyIcon = Icon.FromHandle(GWLFBasins16.GetHicon())
        newButt.Picture = MyIcon
        newButt.Tooltip = "Clear Labels"
        newButt.Text = ""
        AddedButtons.Push("GWLF_ClearLabels")

        ' PluginLoading finishes the set-up that needs a saved project. If the project file does
        ' not exist yet it only calls ResetMenuSettings, and ItemClicked runs it again later while
        ' PluginInitialized is still false.
        PluginLoading()

    End Sub

    Public Sub Terminate() Implements MapWindow.Interfaces.IPlugin.Terminate
        ' This is called when MapWindow is closing. At this point the plugin
        ' should release any resources it is currently holding onto.
        Try
            With g_MapWin.Toolbar
                ' Each button is popped and removed inside its own Try, so a button the host has
                ' already dropped does not stop the loop. The stack is empty when the loop ends.
                While AddedButtons.Count > 0
                    Try
                        g_MapWin.Toolbar.RemoveButton(AddedButtons.Pop.ToString)
                    Catch ex As Exception

                    End Try
                End While
                ' The toolbar itself is removed only after all of its buttons have been taken off.
                .RemoveToolbar("TbGWLF")
            End With
            While AddedMenues.Count > 0
                Try
                    ' Each Remove has its own Try, so a name already gone does not stop the rest
                    ' from being removed.
                    g_MapWin.Menus.Remove(AddedMenues.Pop.ToString)
                Catch ex As Exception

                End Try
            End While

            Dim dlg1 As New ChangePtSrcData, dlg2 As New AboutBox1
            Dim dlg3 As New EditPtSrc, dlg4 As New frmAddLayers
            Dim dlg5 As New FrmErrorLog, dlg6 As New frmPreProcessData
            Dim dlg7 As New Labels, dlg8 As New LandCover

            dlg1.Dispose()
            dlg2.Dispose()
            dlg3.Dispose()
            dlg4.Dispose()
            dlg5.Dispose()
            dlg6.Dispose()
            dlg7.Dispose()
            dlg8.Dispose()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Central dispatcher for all menu and toolbar clicks. A guard first checks the project state.
    ''' Then one ElseIf chain chooses the action by ItemName, and most branches first end any active
    ''' map tool recorded in ToolItemName before starting their own work.
    ''' </summary>
    Public Sub ItemClicked(ByVal ItemName As String, ByRef Handled As Boolean) Implements MapWindow.Interfaces.IPlugin.ItemClicked

        ' This is one way for the plugin to discover which of its menu items has been clicked.
        Dim dlg As AboutBox1
        ' About is handled before the saved-project check, so it works even in an unsaved project.
        If ItemName = "GWLF_MenuAbout" Then
            dlg = New AboutBox1
            dlg.ShowDialog()
        Else
            ' For an unsaved project every GWLF_ item is refused with a message, but only while
            ' this plugin is loaded, which the key lookup by its Name text confirms. If the lookup
            ' fails, control falls through to the actions below.
            If (File.Exists(ProjPath) = False) And (ItemName.StartsWith("GWLF_") = True) Then
                If g_MapWin.Plugins.PluginIsLoaded(g_MapWin.Plugins.GetPluginKey("GWLF-E Data Processor")) = True Then
                    Call MsgBox("The GWLF-E Data Processor cannot be used until the project is saved to the MwProjects directory.", MsgBoxStyle.Exclamation, "Project Not Saved")
                    Exit Sub
                End If
            ElseIf ItemName.StartsWith("GWLF_") = True Then
                ' Lazy completion of set-up: when the project was saved after Initialize, the
                ' first click here runs PluginLoading to derive the paths and read the .mwdat
                ' file.
                If PluginInitialized = False Then
                    PluginLoading()
                End If
            End If
        End If
        Dim dlg10 As ReclassGridSelect
        Dim TotLayers As Integer, Looper As Integer
        Dim LayerName As String, FileNAme As String
        Dim Metadata As Boolean = False

        ' Menu and toolbar keys that do the same job share a branch, so both entry points must
        ' stay listed in each test.
        If ItemName = "GWLF_MenuLoadGISLayers" Or ItemName = "GWLF_AddGISLayers" Then
            ' This two-step reset recurs in most branches below. ResetButtonSettings is called
            ' when a map-click tool (basin selection or point-source editing) is active, and
            ' ResetMenuSettings when basin-area or stream-length mode is active. That way a click
            ' on the map afterwards is not taken as part of the old tool.
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            ' Error flags and the count are cleared before LoadLayers, so checks made during the
            ' load start from a clean state.
            MinorErrs = False
            MajorErrs = False
            MinMajErrs = False
            ErrCount = 0

            LoadLayers()
            ' The button and menu states are recomputed from the actual layer count after
            ' LoadLayers, so a cancelled or failed load leaves loading enabled.
            If g_MapWin.Layers.NumLayers > 0 Then
                g_MapWin.Toolbar.ButtonItem("GWLF_AddGISLayers").Enabled = False
                g_MapWin.Toolbar.ButtonItem("GWLF_RemoveGISLayers").Enabled = True
                g_MapWin.Toolbar.ButtonItem("GWLF_SelectShapes").Enabled = True
                g_MapWin.Menus("GWLF_MenuLoadGISLayers").Enabled = False
                g_MapWin.Menus("GWLF_MenuClearGISLayers").Enabled = True
            Else
                g_MapWin.Toolbar.ButtonItem("GWLF_AddGISLayers").Enabled = True
                g_MapWin.Toolbar.ButtonItem("GWLF_RemoveGISLayers").Enabled = False
                g_MapWin.Toolbar.ButtonItem("GWLF_SelectShapes").Enabled = False
                g_MapWin.Menus("GWLF_MenuLoadGISLayers").Enabled = True
                g_MapWin.Menus("GWLF_MenuClearGISLayers").Enabled = False
            End If
        ElseIf ItemName = "GWLF_MenuReplaceGISLayer" Then
            ' Exit Sub skips the rest of the method. This branch changes no tool or button state.
            ReplaceGISLayers()
            Exit Sub
        ElseIf ItemName = "GWLF_MenuClearGISLayers" Or ItemName = "GWLF_RemoveGISLayers" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If

            ' The confirmation is asked only when both the Remove button and the Clear menu are
            ' enabled. When either is disabled the layers are left alone and only the enable
            ' states below are refreshed.
            If g_MapWin.Toolbar.ButtonItem("GWLF_RemoveGISLayers").Enabled = True And g_MapWin.Menus("GWLF_MenuClearGISLayers").Enabled = True Then
                Dim MsgResult As Integer
                MsgResult = MsgBox("Are you sure that you want to remove all layers?" & vbCrLf & vbCrLf & "You may wish to save the project under a new name before proceeding.", MsgBoxStyle.YesNo, "Remove All Layers")
                If MsgResult = vbYes Then
                    ' Clearing the layers also raises the host's LayersCleared event, which runs
                    ' this plugin's LayersCleared handler.
                    g_MapWin.Layers.Clear()
                Else
                    ' Answering No leaves the layers, the buttons and the preview map untouched.
                    Exit Sub
                End If
            End If

            If g_MapWin.Layers.NumLayers > 0 Then
                g_MapWin.Toolbar.ButtonItem("GWLF_AddGISLayers").Enabled = False
                g_MapWin.Toolbar.ButtonItem("GWLF_RemoveGISLayers").Enabled = True
                g_MapWin.Toolbar.ButtonItem("GWLF_SelectShapes").Enabled = True
                g_MapWin.Menus("GWLF_MenuLoadGISLayers").Enabled = False
                g_MapWin.Menus("GWLF_MenuClearGISLayers").Enabled = True
            Else
                g_MapWin.Toolbar.ButtonItem("GWLF_AddGISLayers").Enabled = True
                g_MapWin.Toolbar.ButtonItem("GWLF_RemoveGISLayers").Enabled = False
                g_MapWin.Toolbar.ButtonItem("GWLF_SelectShapes").Enabled = False
                g_MapWin.Menus("GWLF_MenuLoadGISLayers").Enabled = True
                g_MapWin.Menus("GWLF_MenuClearGISLayers").Enabled = False
            End If
            g_MapWin.PreviewMap.Update(MapWindow.Interfaces.ePreviewUpdateExtents.CurrentMapView)
        ElseIf ItemName = "GWLF_MenuPtSrcEdit" Or ItemName = "GWLF_EditPtSources" Then
            If ToolItemName = "GWLF_SelectShapes" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            ' The menu and toolbar entry points mark the active tool through different helpers,
            ' chosen by which one was clicked. Afterwards MapMouseUp sees an editing ToolItemName
            ' and calls SelectShape.
            If ItemName = "GWLF_MenuPtSrcEdit" Then
                SetMenuItem(ItemName)
            End If
            If ItemName = "GWLF_EditPtSources" Then
                SetItemButton(ItemName)
            End If
            ' Only the point-source editing flag is left set. The other three are cleared so
            ' ShapesSelected will not run area or length calculation.
            PtSrcEditFlag = True
            ProcDataFlag = False
            BasinAreaFlag = False
            StrmLengthFlag = False

            ' The layer named "point sources" (case-insensitive) becomes the current layer. If
            ' several match, the last one in layer order wins.
            TotLayers = g_MapWin.Layers.NumLayers
            For Looper = 0 To TotLayers - 1
                If g_MapWin.Layers.Item(Looper).Name.ToLower = "point sources" Then
                    g_MapWin.Layers.CurrentLayer = g_MapWin.Layers.Item(Looper).Handle
                End If
            Next Looper

        ElseIf ItemName = "GWLF_MenuReclassifyLu" Then
            ' Only grid layers are listed for reclassification. An empty list still shows the
            ' dialog.
            dlg10 = New ReclassGridSelect
            TotLayers = g_MapWin.Layers.NumLayers
            For Looper = 0 To TotLayers - 1
                If g_MapWin.Layers.Item(Looper).LayerType = MapWindow.Interfaces.eLayerType.Grid Then
                    LayerName = g_MapWin.Layers.Item(Looper).Name
                    dlg10.GridLayersLstBx.Items.Add(LayerName)
                End If
            Next Looper
            dlg10.ShowDialog()
            ' After the dialog closes, each layer whose name equals GridLayerName is reclassified
            ' from its source file, with output sent to gridreclass.tif in TempPath. No match
            ' means nothing is done.
            For I = 0 To g_MapWin.Layers.NumLayers - 1
                If g_MapWin.Layers.Item(I).Name = GridLayerName Then
                    FileNAme = g_MapWin.Layers.Item(I).FileName
                    Call MsgBox("Depending on the size of the grid layer, this process could take several minutes.", MsgBoxStyle.Information, "Reclassify Grid Layer")
                    ReclassPath = (TempPath & "\" & "gridreclass.tif")
                    GridReclassify(FileNAme)
                End If
            Next
        ElseIf ItemName = "GWLF_MenuCheckLayerDat" Then
            Metadata = False
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            MinorErrs = False
            MajorErrs = False
            MinMajErrs = False
            ErrCount = 0

            ' CheckDataLayers runs after the error flags and count are zeroed, so the result
            ' reflects only this check.
            CheckDataLayers()
        ElseIf ItemName = "GWLF_MenuCheckLayerAlign" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            ' The notice is shown before the alignment check starts, because the check can run for
            ' several minutes with no other feedback.
            Call MsgBox("This process will check that all GIS data layers lie beneath the basin(s)." & vbCrLf & " This may take several minutes.", MsgBoxStyle.Information, "Check Layer Alignment")
            CheckLayerAlignment()
        ElseIf ItemName = "GWLF_MenuCheckWxDat" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            MinorErrs = False
            MajorErrs = False
            MinMajErrs = False
            ErrCount = 0

            ' Weather checks reset the same error state as the layer check before they run.
            ChkWeatherFiles()
        ElseIf ItemName = "GWLF_SelectShapes" Then
            If ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            ' The selection tool is marked active before the cursor mode changes. ShapesSelected
            ' and the mouse handlers then treat clicks as basin selection.
            SetItemButton(ItemName)
            TotLayers = g_MapWin.Layers.NumLayers
            For Looper = 0 To TotLayers - 1
                If g_MapWin.Layers.Item(Looper).Name.ToLower = "basins" Then
                    g_MapWin.Layers.CurrentLayer = g_MapWin.Layers.Item(Looper).Handle
                End If
            Next Looper

            ' Selection cursor mode lets the host raise ShapesSelected for clicks on the current
            ' layer, which is "basins" when such a layer exists.
            g_MapWin.View.CursorMode = MapWinGIS.tkCursorMode.cmSelection
        ElseIf ItemName = "GWLF_MenuAnalyze" Or ItemName = "GWLF_ProcessData" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            ' The mode flags are set before the count check, so processing mode stays selected
            ' even when the click is refused for lack of basins.
            SetMenuItem(ItemName)
            PtSrcEditFlag = False
            ProcDataFlag = True
            BasinAreaFlag = False
            StrmLengthFlag = False
            ' SelectedShapes is filled by ShapesSelected. If nothing has been selected since the
            ' last clear, processing is refused.
            If SelectedShapes.Count = 0 Then
                Call MsgBox("No basins have been selected for analysis. Please select one or more basins for analsys.", MsgBoxStyle.Exclamation, "No Basins Selected")
                Exit Sub
            End If
            ProcessData()
        ElseIf ItemName = "GWLF_ClearSlections" Then
            ' ClearSelections ends any active map tool and clears the selected basins.
            ' ToolItemName is then set to this key, so neither ResetButtonSettings nor
            ' ResetMenuSettings is triggered by the next click.
            ResetButtonSettings()
            ClearBasins()
            ToolItemName = "GWLF_ClearSlections"
        ElseIf ItemName = "GWLF_MenuRunGWLF" Or ItemName = "GWLF_RunGWLF" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If

            ' ModelPath is derived in PluginLoading and ends in a backslash, so the executable
            ' name is added directly. The model runs as a separate process, and this method does
            ' not wait for it.
            If File.Exists(ModelPath & "GWLF-E.exe") Then
                Call Shell(ModelPath & "GWLF-E.exe", AppWinStyle.NormalFocus)
            Else
                Call MsgBox("GWLF-E model was not found. Please check if GWLF-E.exe is in the Models directory.", MsgBoxStyle.Exclamation, "GWLF-E Not Found")
            End If

        ElseIf ItemName = "GWLF_MenuRunUrbanAreaTool" Or ItemName = "GWLF_RunUrbanAreaTool" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If

            ' The Urban Area tool is started the same way from the same folder.
            ' "GWLF_RunUrbanAreaTool" is also accepted, though only the menu key is added in
            ' Initialize.
            If File.Exists(ModelPath & "UAViewer.exe") Then
                Call Shell(ModelPath & "UAViewer.exe", AppWinStyle.NormalFocus)
            Else
                Call MsgBox("The Urban Area tool was not found. Please check if UAViewer.exe is in the Models directory.", MsgBoxStyle.Exclamation, "Urban Area Tool Not Found")
            End If

        ElseIf ItemName = "GWLF_AddLabels" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            AddLabels()
        ElseIf ItemName = "GWLF_ClearLabels" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            For I = 0 To g_MapWin.Layers.NumLayers - 1
                ' LayerType names are compared as strings. Labels are cleared on polygon, line and
                ' point shapefiles.
                If g_MapWin.Layers.Item(I).LayerType.ToString = "PolygonShapefile" Or g_MapWin.Layers.Item(I).LayerType.ToString = "LineShapefile" Then
                    g_MapWin.Layers.Item(I).ClearLabels()
                End If
                If g_MapWin.Layers.Item(I).LayerType.ToString = "PointShapefile" Then
                    g_MapWin.Layers.Item(I).ClearLabels()
                End If
            Next
        ElseIf ItemName = "GWLF_MenuSediment" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            ' Each View GWLF-E Output item passes a fixed result code to ViewGWLFOutputResults.
            ' The codes for the per-hectare items end in "Ha".
            ViewGWLFOutputResults("Sediment")
        ElseIf ItemName = "GWLF_MenuTotN" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            ViewGWLFOutputResults("TotN")
        ElseIf ItemName = "GWLF_MenuTotP" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            ViewGWLFOutputResults("TotP")
        ElseIf ItemName = "GWLF_MenuSedimentHa" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            ViewGWLFOutputResults("SedimentHa")
        ElseIf ItemName = "GWLF_MenuTotNHa" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            ViewGWLFOutputResults("TotNHa")
        ElseIf ItemName = "GWLF_MenuTotPHa" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            ViewGWLFOutputResults("TotPHa")
        ElseIf ItemName = "GWLF_MenuDefault" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            ' Default Legend hands the basins layer back to DefaultBasinsLegend after a result
            ' view.
            DefaultBasinsLegend()
        ElseIf ItemName = "GWLF_MenuLandCover" Then
            ' Land cover distribution needs at least one selected basin. Unlike most branches it
            ' does not reset the active tool first.
            If SelectedShapes.Count = 0 Then
                Call MsgBox("No basins have been selected for analysis. Please select one or more basins for analsys.", MsgBoxStyle.Exclamation, "No Basins Selected for Land Cover Analysis")
                Exit Sub
            End If
            ' The status bar progress and text frame the whole computation. If
            ' LandCoverDistribution throws, they stay visible because there is no Try here.
            g_MapWin.StatusBar.ShowProgressBar = True
            g_MapWin.StatusBar(2).Text = "Calcuating Land Cover..."
            LandCoverDistribution()
            g_MapWin.StatusBar(2).Text = ""
            g_MapWin.StatusBar.ShowProgressBar = False
        ElseIf ItemName = "GWLF_MenuShowLandCover" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            OpenLandCoverFile()
        ElseIf ItemName = "GWLF_MenuResetPtSrcData" Then
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            If ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
                ResetMenuSettings()
            End If
            ResetPointSourceData()
        ElseIf ItemName = "GWLF_MenuBasinArea" Then
            ' The prompt appears only when entering basin-area mode. A repeated click while
            ' already in it skips the message, since BasinAreaFlag is set true below.
            If BasinAreaFlag = False Then
                Call MsgBox("Select the Basins layer to obtain basin area.", MsgBoxStyle.Information, "Select Basins Layer")
            End If
            ' "basins" becomes the current layer before selection mode is switched on, so a map
            ' click selects basins.
            For Looper = 0 To g_MapWin.Layers.NumLayers - 1
                If g_MapWin.Layers.Item(Looper).Name.ToLower = "basins" Then
                    g_MapWin.Layers.CurrentLayer = g_MapWin.Layers.Item(Looper).Handle
                End If
            Next Looper
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            SetMenuItem(ItemName)
            PtSrcEditFlag = False
            ProcDataFlag = False
            ' With this flag set, ShapesSelected calls BasinAreaStreamLength for each non-empty
            ' basin selection.
            BasinAreaFlag = True
            StrmLengthFlag = False
            g_MapWin.View.CursorMode = MapWinGIS.tkCursorMode.cmSelection
        ElseIf ItemName = "GWLF_MenuStreamLength" Then
            ' Stream-length mode mirrors basin-area mode. It shares the prompt rule, the
            ' current-layer choice, the cursor and the calculation routine, and differs only in
            ' which flag is set.
            If StrmLengthFlag = False Then
                Call MsgBox("Select the Basins layer to obtain stream length in that basin.", MsgBoxStyle.Information, "Select Basins Layer")
            End If
            For Looper = 0 To g_MapWin.Layers.NumLayers - 1
                If g_MapWin.Layers.Item(Looper).Name.ToLower = "basins" Then
                    g_MapWin.Layers.CurrentLayer = g_MapWin.Layers.Item(Looper).Handle
                End If
            Next Looper
            If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_EditPtSources" Then
                ResetButtonSettings()
            End If
            SetMenuItem(ItemName)
            PtSrcEditFlag = False
            ProcDataFlag = False
            BasinAreaFlag = False
            StrmLengthFlag = True
            g_MapWin.View.CursorMode = MapWinGIS.tkCursorMode.cmSelection
        End If
    End Sub

    ''' <summary>
    ''' Runs after any layer is removed. The load and remove controls are recomputed from the
    ''' remaining layer count, while the selection and processing buttons are left as they are.
    ''' </summary>
    Public Sub LayerRemoved(ByVal Handle As Integer) Implements MapWindow.Interfaces.IPlugin.LayerRemoved
        Dim NumLayers As Integer
        NumLayers = g_MapWin.Layers.NumLayers
        If NumLayers > 0 Then
            g_MapWin.Toolbar.ButtonItem("GWLF_AddGISLayers").Enabled = False
            g_MapWin.Toolbar.ButtonItem("GWLF_RemoveGISLayers").Enabled = True
            g_MapWin.Menus("GWLF_MenuLoadGISLayers").Enabled = False
            g_MapWin.Menus("GWLF_MenuClearGISLayers").Enabled = True
        Else
            g_MapWin.Toolbar.ButtonItem("GWLF_AddGISLayers").Enabled = True
            g_MapWin.Toolbar.ButtonItem("GWLF_RemoveGISLayers").Enabled = False
            g_MapWin.Menus("GWLF_MenuLoadGISLayers").Enabled = True
            g_MapWin.Menus("GWLF_MenuClearGISLayers").Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on every layer addition. It scans all project layers, not just the new ones, so any
    ''' layer named "basins" (case-insensitive) becomes current and turns on the selection button.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub LayersAdded(ByVal Layers() As MapWindow.Interfaces.Layer) Implements MapWindow.Interfaces.IPlugin.LayersAdded

        Dim Mnuitem As Object = Nothing
        Dim Looper As Integer
        ' The preview map is redrawn to the current view before the scan.
        g_MapWin.PreviewMap.Update(MapWindow.Interfaces.ePreviewUpdateExtents.CurrentMapView)
        For Looper = 0 To g_MapWin.Layers.NumLayers - 1
            ' Null entries are skipped so a layer slot that is not yet filled does not stop the
            ' scan.
            If Not g_MapWin.Layers.Item(Looper) Is Nothing Then
                If g_MapWin.Layers.Item(Looper).Name.ToLower = "basins" Then
                    g_MapWin.Layers.CurrentLayer = g_MapWin.Layers.Item(Looper).Handle
                    g_MapWin.Toolbar.ButtonItem("GWLF_SelectShapes").Enabled = True
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs after all layers are cleared, for example after the confirmation in ItemClicked. Menu
    ''' and button states are refreshed only when the project file exists.
    ''' </summary>
    Public Sub LayersCleared() Implements MapWindow.Interfaces.IPlugin.LayersCleared


        ' ProjPath is re-read from the host so the File.Exists test reflects the project as it is
        ' now.
        ProjPath = g_MapWin.Project.FileName
        If File.Exists(ProjPath) Then
            Dim ProjDirPath As String
            ' Replace swaps every "Projects" in the path for "Icons". For example
            ' "D:\Work\Projects\Ohio\" becomes "D:\Work\Icons\Ohio\". PrjDirPath ends in a
            ' backslash, so file names are appended directly.
            ProjDirPath = Replace(PrjDirPath, "Projects", "Icons")
            If g_MapWin.Layers.NumLayers > 0 Then
                g_MapWin.Menus("GWLF_MenuLoadGISLayers").Enabled = False
                g_MapWin.Menus("GWLF_MenuClearGISLayers").Enabled = True
            Else
                g_MapWin.Menus("GWLF_MenuLoadGISLayers").Enabled = True
                g_MapWin.Menus("GWLF_MenuClearGISLayers").Enabled = False
            End If

            ' The toolbar buttons are updated only when GWLFname.ico is found in that Icons
            ' folder. Otherwise only the menu items change.
            If File.Exists(ProjDirPath & "GWLFname.ico") Then
                If g_MapWin.Layers.NumLayers > 0 Then
                    g_MapWin.Toolbar.ButtonItem("GWLF_AddGISLayers").Enabled = False
                    g_MapWin.Toolbar.ButtonItem("GWLF_RemoveGISLayers").Enabled = True
                Else
                    g_MapWin.Toolbar.ButtonItem("GWLF_AddGISLayers").Enabled = True
                    g_MapWin.Toolbar.ButtonItem("GWLF_RemoveGISLayers").Enabled = False
                End If
            End If
        End If
    End Sub

    Public Sub LayerSelected(ByVal Handle As Integer) Implements MapWindow.Interfaces.IPlugin.LayerSelected

    End Sub

    <CLSCompliant(False)> _
    Public Sub LegendDoubleClick(ByVal Handle As Integer, ByVal Location As MapWindow.Interfaces.ClickLocation, ByRef Handled As Boolean) Implements MapWindow.Interfaces.IPlugin.LegendDoubleClick

    End Sub

    <CLSCompliant(False)> _
    Public Sub LegendMouseDown(ByVal Handle As Integer, ByVal Button As Integer, ByVal Location As MapWindow.Interfaces.ClickLocation, ByRef Handled As Boolean) Implements MapWindow.Interfaces.IPlugin.LegendMouseDown

    End Sub

    <CLSCompliant(False)> _
    Public Sub LegendMouseUp(ByVal Handle As Integer, ByVal Button As Integer, ByVal Location As MapWindow.Interfaces.ClickLocation, ByRef Handled As Boolean) Implements MapWindow.Interfaces.IPlugin.LegendMouseUp

    End Sub

    ''' <summary>
    ''' Only the top-left corner of the dragged rectangle is converted from pixels to map units and
    ''' kept in x_mdf and y_mdf. The drag is not otherwise handled.
    ''' </summary>
    Public Sub MapDragFinished(ByVal Bounds As System.Drawing.Rectangle, ByRef Handled As Boolean) Implements MapWindow.Interfaces.IPlugin.MapDragFinished
        g_MapWin.View.PixelToProj(Bounds.X, Bounds.Y, x_mdf, y_mdf)
    End Sub

    Public Sub MapExtentsChanged() Implements MapWindow.Interfaces.IPlugin.MapExtentsChanged

    End Sub

    ''' <summary>
    ''' The raw pixel position is always stored. In selection, basin-area and stream-length modes it
    ''' is also converted to map coordinates, and the same point is written to both the first-point
    ''' and last-end pairs.
    ''' </summary>
    Public Sub MapMouseDown(ByVal Button As Integer, ByVal Shift As Integer, ByVal x As Integer, ByVal y As Integer, ByRef Handled As Boolean) Implements MapWindow.Interfaces.IPlugin.MapMouseDown
        x_md = x
        y_md = y
        If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
            g_MapWin.View.PixelToProj(x_md, y_md, FirstPtX, FirstPtY)
            g_MapWin.View.PixelToProj(x_md, y_md, LastEndX, LastEndY)
        End If
    End Sub

    Public Sub MapMouseMove(ByVal ScreenX As Integer, ByVal ScreenY As Integer, ByRef Handled As Boolean) Implements MapWindow.Interfaces.IPlugin.MapMouseMove
        x_mm = ScreenX
        y_mm = ScreenY
    End Sub

    ''' <summary>
    ''' The pixel position of the release is stored. The drawing-point globals are reset to the -1
    ''' sentinel and the current segment is cleared, and then the click is handed to the routine for
    ''' the active tool.
    ''' </summary>
    Public Sub MapMouseUp(ByVal Button As Integer, ByVal Shift As Integer, ByVal x As Integer, ByVal y As Integer, ByRef Handled As Boolean) Implements MapWindow.Interfaces.IPlugin.MapMouseUp
        x_mu = x
        y_mu = y
        FirstPtX = -1
        FirstPtY = -1
        LastEndX = -1
        LastEndY = -1
        CurrentSegmentHandle = -1
        ' Point-source editing acts on a single shape per click.
        If ToolItemName = "GWLF_MenuPtSrcEdit" Or ToolItemName = "GWLF_EditPtSources" Then
            SelectShape()
        End If
        ' In the three basin modes the temporary drawing is cleared before the selection is
        ' processed, so it is not left on the map.
        If ToolItemName = "GWLF_SelectShapes" Or ToolItemName = "GWLF_MenuBasinArea" Or ToolItemName = "GWLF_MenuStreamLength" Then
            ClearDrawing()
            SelectShapes()
        End If
    End Sub

    Public Sub Message(ByVal msg As String, ByRef Handled As Boolean) Implements MapWindow.Interfaces.IPlugin.Message

    End Sub

    ''' <summary>
    ''' Called by the host after any selection change. It copies the selected shape indexes into
    ''' SelectedShapes, and for the basins layer or a result layer it turns processing on or off and
    ''' may run the area and length calculation.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub ShapesSelected(ByVal Handle As Integer, ByVal SelectInfo As MapWindow.Interfaces.SelectInfo) Implements MapWindow.Interfaces.IPlugin.ShapesSelected
        Dim Utils As New MapWinGIS.Utils, Index As Integer, LayerLoader As MapWinGIS.Shapefile
        Dim ShpLayerName As String
        ' ToolItemName is set before the Nothing check, so even an empty call leaves the selection
        ' tool marked active.
        ToolItemName = "GWLF_SelectShapes"

        If SelectInfo Is Nothing Then
            Exit Sub
        End If
        ' The selection object and layer handle are kept in shared state for later use by
        ' ProcessData and the area and length routine.
        ShpSelections = SelectInfo
        LayerHndl = Handle
        LayerLoader = g_MapWin.Layers(LayerHndl).GetObject
        ' The index list is rebuilt from scratch on each call, so it always mirrors the latest
        ' selection. A selection on any other layer replaces it too.
        SelectedShapes.Clear()
        For Index = 0 To SelectInfo.NumSelected - 1
            SelectedShapes.Add(SelectInfo(Index).ShapeIndex)
        Next Index

        ShpLayerName = g_MapWin.Layers(LayerHndl).Name.ToLower
        ' Accepted layers are "basins" and the six result layers, whose names match the View
        ' GWLF-E Output items. Selections on other layers update SelectedShapes but leave the
        ' buttons alone.
        If ShpLayerName = "basins" Or ShpLayerName = "tot sed (metric tons)" Or ShpLayerName = "tot n (kg)" Or _
            ShpLayerName = "tot p (kg)" Or ShpLayerName = "tot sed (kg/ha)" Or ShpLayerName = "tot n (kg/ha)" Or _
            ShpLayerName = "tot p (kg/ha)" Then
            If ShpSelections.NumSelected > 0 Then
                g_MapWin.Menus("GWLF_MenuAnalyze").Enabled = True
                g_MapWin.Toolbar.ButtonItem("GWLF_ProcessData").Enabled = True
                g_MapWin.Toolbar.ButtonItem("GWLF_ClearSlections").Enabled = True
                ' Area and length are calculated at once only in basin-area or stream-length mode.
                ' In plain selection mode the shapes are just recorded.
                If BasinAreaFlag = True Or StrmLengthFlag = True Then
                    BasinAreaStreamLength()
                End If
            Else
                g_MapWin.Menus("GWLF_MenuAnalyze").Enabled = False
                g_MapWin.Toolbar.ButtonItem("GWLF_ProcessData").Enabled = False
                g_MapWin.Toolbar.ButtonItem("GWLF_ClearSlections").Enabled = False
                ' An empty selection on an accepted layer disables processing, warns, and ends the
                ' selection tool.
                Call MsgBox("No shapes selected in " & g_MapWin.Layers(LayerHndl).Name & " .", MsgBoxStyle.Exclamation, "No Shapes Selected")
                ResetButtonSettings()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Completes set-up for a saved project and can be rerun. It derives the project, temp and
    ''' model folders, loads or creates the .mwdat settings, deletes old clip outputs, and marks the
    ''' plugin initialized. ResetMenuSettings runs in every case.
    ''' </summary>
    Public Sub PluginLoading() Implements MapWindow.Interfaces.IPlugin.PluginLoading
        If File.Exists(g_MapWin.Project.FileName) Then
            ProjPath = g_MapWin.Project.FileName
            If g_MapWin.Layers.NumLayers > 0 Then
                g_MapWin.Toolbar.ButtonItem("GWLF_AddGISLayers").Enabled = False
                g_MapWin.Toolbar.ButtonItem("GWLF_RemoveGISLayers").Enabled = True
                g_MapWin.Menus("GWLF_MenuLoadGISLayers").Enabled = False
                g_MapWin.Menus("GWLF_MenuClearGISLayers").Enabled = True
            Else
                g_MapWin.Toolbar.ButtonItem("GWLF_AddGISLayers").Enabled = True
                g_MapWin.Toolbar.ButtonItem("GWLF_RemoveGISLayers").Enabled = False
                g_MapWin.Menus("GWLF_MenuLoadGISLayers").Enabled = True
                g_MapWin.Menus("GWLF_MenuClearGISLayers").Enabled = False
            End If
            g_MapWin.Menus("GWLF_MenuAnalyze").Enabled = False

            Dim ProjFileName As String
            ProjFileName = Path.GetFileName(ProjPath)
            ' The folder is found by removing the file name from the full path with Replace. For
            ' example "D:\Work\Projects\Ohio\ohio.mwprj" gives "D:\Work\Projects\Ohio\". Replace
            ' removes every occurrence of the name text, not only the final one.
            PrjDirPath = (Replace(ProjPath, ProjFileName, ""))

            ' The model folder is fixed under the BASINS base folder read in Initialize, and its
            ' trailing backslash is relied on by ItemClicked.
            ModelPath = lBasinsFolder & "\Models\GWLF-E\"
            ' The temp folder mirrors the project folder with "Projects" swapped for "Temp". It is
            ' created when missing because later steps such as grid reclassification write there.
            TempPath = Replace(PrjDirPath, "Projects", "Temp")
            If Not Directory.Exists(TempPath) Then
                Call MkDir(TempPath) 'Creates new directory if it does not exist
            End If

            ' The .mwdat settings file sits beside the project file and shares its name, e.g.
            ' "ohio.mwprj" becomes "ohio.mwdat". Paths keep their case, which matters where file
            ' names are case-sensitive.
            DataFile = Replace(g_MapWin.Project.FileName, ".mwprj", ".mwdat")

            ' Reset first so a path from a previously loaded project does not survive when this
            ' project's file lacks the entry.
            FullDbfFilePath = Nothing     'Initialize variable before checking if file exists
            If File.Exists(DataFile) Then
                Dim DataReader As StreamReader
                Dim TextLine As String, TextNo As Integer
                DataReader = New StreamReader(DataFile)
                TextNo = 0
                ' This loop only counts and never reads, so Peek keeps seeing the first character.
                ' TextNo becomes 15 for any non-empty file and stays 0 for an empty one, and the
                ' reader remains at the start for the second loop.
                Do While DataReader.Peek >= 0
                    TextNo += 1
                    If TextNo = 15 Then
                        Exit Do
                    End If
                Loop
                ' An empty settings file gets the four tag lines appended and the defaults set,
                ' the same as when the file is missing.
                If TextNo < 1 Then
                    Dim rename As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(DataFile, True)
                    rename.WriteLine("[WeatherFiles] = ")
                    rename.WriteLine("[PointSourceDataDBFFile] = ")
                    rename.WriteLine("[UrbanLuCount] = ")
                    rename.WriteLine("[SoilTestP] = ")
                    rename.Close()
                    WxDirPath = ""
                    FullDbfFilePath = ""
                    UrbLuCount = 6
                    SoilTestP = True
                Else
                    TextNo = 0
                    Dim UrbanNum As String, SoilTstP As String
                    While DataReader.Peek >= 0
                        TextLine = DataReader.ReadLine()
                        TextNo += 1
                        If TextNo = 1 Then
                            ' If the tag text is missing, Replace leaves the whole line in place.
                            WxDirPath = Replace(TextLine, "[WeatherFiles] = ", "")
                            ' In Visual Basic a string equals Nothing when it is empty, so an
                            ' empty value after the tag sets WxDirPath to "".
                            If WxDirPath = Nothing Then
                                WxDirPath = ""
                            Else
                                ' A path with an extension is taken as a WDM file; otherwise it is
                                ' treated as a weather directory (WDMFile "" marks csv weather), and
                                ' a missing directory only raises a message.
                                If Path.HasExtension(WxDirPath) Then
                                    WDMFile = WxDirPath
                                Else
                                    WDMFile = ""
                                    If Directory.Exists(WxDirPath) = False Then
                                        Call MsgBox("Weather directory " & WxDirPath & " could not be found.", MsgBoxStyle.Information, "Weather Directory Not Found")
                                    End If
                                End If
                            End If
                        ElseIf TextNo = 2 Then
                            ' An empty point-source entry leaves FullDbfFilePath as "".
                            FullDbfFilePath = Replace(TextLine, "[PointSourceDataDBFFile] = ", "")
                            If FullDbfFilePath = Nothing Then
                                FullDbfFilePath = ""
                            End If
                        ElseIf TextNo = 3 Then
                            ' Example: "[UrbanLuCount] = 4" sets 4. A non-numeric value keeps the
                            ' count already held, and 0 becomes 6.
                            UrbanNum = LCase(Replace(TextLine, "[UrbanLuCount] = ", ""))
                            If IsNumeric(UrbanNum) Then
                                UrbLuCount = CInt(UrbanNum)
                            End If
                            If UrbLuCount = 0 Then
                                UrbLuCount = 6
                            End If
                        ElseIf TextNo = 4 Then
                            'Soil Test Phosphorous
                            SoilTstP = LCase(Replace(TextLine, "[SoilTestP] = ", ""))
                            If SoilTstP = "" Then
                                SoilTestP = True
                            End If
                            If SoilTestP = False Then
                                SoilTestP = True
                            End If
                        Else
                            Exit While
                        End If
                    End While
                End If
                ' The reader is closed on both branches above before the folders are prepared.
                DataReader.Close()
            Else
                'No file exists, probably because the project was never initilized with GWLF-E values.
                Dim rename As StreamWriter
                ' OpenTextFileWriter with append true creates the file when missing. The four tags
                ' are written with empty values, matching the order the reader above expects.
                rename = My.Computer.FileSystem.OpenTextFileWriter(DataFile, True)
                rename.WriteLine("[WeatherFiles] = ")
                rename.WriteLine("[PointSourceDataDBFFile] = ")
                rename.WriteLine("[UrbanLuCount] = ")
                rename.WriteLine("[SoilTestP] = ")
                rename.Close()
                WxDirPath = ""
                FullDbfFilePath = ""
                UrbLuCount = 6
                SoilTestP = True
            End If

            ' MakeDirectories is called before ClipPath is checked, and the clip folder is tested
            ' after it returns.
            MakeDirectories()

            ' Shapefiles and grids left in the clip folder from an earlier session are deleted.
            ' Each loop sits inside a single Try, so one failed delete stops the rest of that file
            ' type but not the other.
            If Directory.Exists(ClipPath) Then
                Dim FileArray() As String
                Dim loopIndex As Integer
                Dim LayerPath As String
                FileArray = Directory.GetFiles(ClipPath, "*.shp")
                Try
                    For loopIndex = 0 To FileArray.GetLength(0) - 1
                        LayerPath = FileArray(loopIndex)
                        killShapefile(LayerPath)
                    Next
                Catch ex As Exception

                End Try

                If Directory.Exists(ClipPath) Then
                    Dim BgdFileArray() As String
                    BgdFileArray = Directory.GetFiles(ClipPath, "*.bgd")
                    Try
                        For loopIndex = 0 To BgdFileArray.GetLength(0) - 1
                            LayerPath = BgdFileArray(loopIndex)
                            KillGridFile(LayerPath)
                        Next
                    Catch ex As Exception

                    End Try
                End If
            End If

            Dim TotLayers As Integer
            Dim Looper As Int16
            TotLayers = g_MapWin.Layers.NumLayers
            ' The basins layer becomes current and selection is enabled, so a reopened project is
            ' ready for basin selection.
            For Looper = 0 To TotLayers - 1
                If g_MapWin.Layers.Item(Looper).Name.ToLower = "basins" Then
                    g_MapWin.Layers.CurrentLayer = g_MapWin.Layers.Item(Looper).Handle
                    g_MapWin.Toolbar.ButtonItem("GWLF_SelectShapes").Enabled = True
                End If
            Next Looper
            ' Set only inside the saved-project branch. ItemClicked keeps calling this method
            ' until a saved project lets it reach here.
            PluginInitialized = True
        End If
        ' Runs whether or not the project is saved, so menu settings are reset on every load.
        ResetMenuSettings()
    End Sub

    ''' <summary>
    ''' Runs when a project is opened. It repeats PluginLoading's folder derivation and clip cleanup
    ''' and refreshes control states, but it does not read the .mwdat file or set PluginInitialized.
    ''' </summary>
    Public Sub ProjectLoading(ByVal ProjectFile As String, ByVal SettingsString As String) Implements MapWindow.Interfaces.IPlugin.ProjectLoading
        ProjPath = g_MapWin.Project.FileName

        If File.Exists(ProjPath) Then
            If g_MapWin.Layers.NumLayers > 0 Then
                g_MapWin.Toolbar.ButtonItem("GWLF_AddGISLayers").Enabled = False
                g_MapWin.Toolbar.ButtonItem("GWLF_RemoveGISLayers").Enabled = True
                g_MapWin.Menus("GWLF_MenuLoadGISLayers").Enabled = False
                g_MapWin.Menus("GWLF_MenuClearGISLayers").Enabled = True
            Else
                g_MapWin.Toolbar.ButtonItem("GWLF_AddGISLayers").Enabled = True
                g_MapWin.Toolbar.ButtonItem("GWLF_RemoveGISLayers").Enabled = False
                g_MapWin.Menus("GWLF_MenuLoadGISLayers").Enabled = True
                g_MapWin.Menus("GWLF_MenuClearGISLayers").Enabled = False
            End If
            g_MapWin.Menus("GWLF_MenuAnalyze").Enabled = False

            Dim ProjFileName, ProjDirPath As String
            ProjFileName = Path.GetFileName(ProjPath)
            ' Same derivation as in PluginLoading: the project file name is removed from the path,
            ' leaving a folder path with a trailing backslash.
            PrjDirPath = (Replace(ProjPath, ProjFileName, ""))
            ProjDirPath = Replace(PrjDirPath, "Projects", "Icons")
            TempPath = Replace(PrjDirPath, "Projects", "Temp")
            If Not Directory.Exists(TempPath) Then
                Call MkDir(TempPath) 'Creates new directory if it does not exist
            End If

            ' The clip folder is prepared and emptied of .shp and .bgd files in the same way as in
            ' PluginLoading, with the same one-Try-per-loop behaviour.
            MakeDirectories()
            If Directory.Exists(ClipPath) Then
                Dim LayerPath As String
                Dim FileArray() As String
                Dim LoopIndex As Integer
                FileArray = Directory.GetFiles(ClipPath, "*.shp")
                Try
                    For LoopIndex = 0 To FileArray.GetLength(0) - 1
                        LayerPath = FileArray(LoopIndex)
                        killShapefile(LayerPath)
                    Next
                Catch ex As Exception

                End Try


                If Directory.Exists(ClipPath) Then
                    Dim BgdFileArray() As String
                    BgdFileArray = Directory.GetFiles(ClipPath, "*.bgd")
                    Try
                        For LoopIndex = 0 To BgdFileArray.GetLength(0) - 1
                            LayerPath = BgdFileArray(LoopIndex)
                            KillGridFile(LayerPath)
                        Next
                    Catch ex As Exception

                    End Try
                End If
            End If

            Dim TotLayers As Integer
            Dim Looper As Int16
            TotLayers = g_MapWin.Layers.NumLayers
            ' Only the current layer is set here. The selection button is enabled by LayersAdded
            ' or PluginLoading.
            For Looper = 0 To TotLayers - 1
                If g_MapWin.Layers.Item(Looper).Name.ToLower = "basins" Then
                    g_MapWin.Layers.CurrentLayer = g_MapWin.Layers.Item(Looper).Handle
                End If
            Next Looper
        End If
        ' The preview map and menu reset run even for an unsaved project.
        g_MapWin.PreviewMap.Update(MapWindow.Interfaces.ePreviewUpdateExtents.CurrentMapView)
        ResetMenuSettings()
    End Sub

    ''' <summary>
    ''' Runs when the project is saved. When the file name changes, the settings file is carried
    ''' along. For example, saving "ohio.mwprj" as "erie.mwprj" copies the current DataFile to
    ''' "erie.mwdat" beside the new project file, overwriting any existing one.
    ''' </summary>
    Public Sub ProjectSaving(ByVal ProjectFile As String, ByRef SettingsString As String) Implements MapWindow.Interfaces.IPlugin.ProjectSaving
        Dim NewProjFile As String, CurrentProjFile As String, NewProjFileName As String
        Dim CurrentMWDATFile As String, NewMWDATFileName As String

        NewProjFile = Path.GetFileName(ProjectFile)
        CurrentProjFile = Path.GetFileName(ProjPath)

        NewProjFileName = Path.GetFileName(ProjectFile)
        ' Both names are compared with the extension changed from .mwprj to .mwdat. A save under
        ' the same file name in another folder copies nothing, because only the names are
        ' compared.
        CurrentMWDATFile = Replace(CurrentProjFile, ".mwprj", ".mwdat")

        NewMWDATFileName = Replace(NewProjFileName, ".mwprj", ".mwdat")

        If File.Exists((DataFile)) And Not (CurrentMWDATFile = NewMWDATFileName) Then
            ' The copy goes beside the new project file.
            File.Copy(DataFile, Path.Combine(Path.GetDirectoryName(ProjectFile), NewMWDATFileName), True)
        End If

        ' ProjPath and PrjDirPath are updated after the copy, because the old name was needed
        ' above to detect the rename.
        ProjPath = ProjectFile
        ' The folder path is again found by removing the new file name from the full path, leaving
        ' the trailing backslash that other code appends names to.
        PrjDirPath = (Replace(ProjPath, NewProjFile, ""))
    End Sub
#End Region
End Class
