Imports MapWindow.Interfaces
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' The plug-in the host loads. Initialize adds the OpenSWAT menu and toolbar, whose items open the
''' forms Globals holds; the project state g_OSCfg goes into the project folder when a step's form closes
''' or the host saves its project, and comes back when the host opens it.
''' </summary>
Public Class PlugIn
    Implements MapWindow.Interfaces.IPlugin

    Private Const pMenuName As String = "OpenSWAT_Menu"
    Private Const pToolbarName As String = "TbOpenSWAT"
    ''' <summary>
    ''' Toolbar items carry the name of the menu item they repeat behind this prefix, so ItemClicked
    ''' treats both alike.
    ''' </summary>
    Private Const pButtonPrefix As String = "Tb"
    ''' <summary>
    ''' The file g_OSCfg is saved in, inside the project folder (SwatProjectFolder).
    ''' </summary>
    Private Const pConfigFileName As String = "OpenSwatConfig.txt"

    ' Names in the order they were added; Terminate removes them last first, children before parents.
    Private pAddedMenus As New Stack
    Private pAddedButtons As New Stack

    ' The screens Globals does not hold, made with the plug-in and kept, as Globals keeps the others.
    Private pReports As New frmReports
    Private pUsrSoilEdit As New frmUsrSoilEdit
    Private pWwqEdit As New frmWwqEdit

#Region "IPlugin Members"
    Public ReadOnly Property Name() As String Implements MapWindow.Interfaces.IPlugin.Name
        Get
            Return "OpenSWAT"
        End Get
    End Property

    Public ReadOnly Property Author() As String Implements MapWindow.Interfaces.IPlugin.Author
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property SerialNumber() As String Implements MapWindow.Interfaces.IPlugin.SerialNumber
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements MapWindow.Interfaces.IPlugin.Description
        Get
            Return "Builds a SWAT project: subwatersheds, land use / soil / slope HRUs, weather stations and the model's input tables."
        End Get
    End Property

    Public ReadOnly Property BuildDate() As String Implements MapWindow.Interfaces.IPlugin.BuildDate
        Get
            Return CStr(File.GetLastWriteTime(Me.GetType().Assembly.Location))
        End Get
    End Property

    Public ReadOnly Property Version() As String Implements MapWindow.Interfaces.IPlugin.Version
        Get
            Return "1.0.0"
        End Get
    End Property

    <CLSCompliant(False)> _
    Public Sub Initialize(ByVal MapWin As MapWindow.Interfaces.IMapWin, ByVal ParentHandle As Integer) Implements MapWindow.Interfaces.IPlugin.Initialize
        g_MapWin = MapWin
        ' frmProjectNew looks for the parameter databases beside this assembly.
        g_dllLoc = System.Reflection.Assembly.GetExecutingAssembly

        AddMenu(pMenuName, "", "OpenSWAT")
        AddMenu("OpenSWAT_NewProject", pMenuName, "New Project")
        AddMenu("OpenSWAT_CopyProject", pMenuName, "Copy Project")
        AddMenu("OpenSWAT_DeleteProject", pMenuName, "Delete Project")
        AddMenu("OpenSWAT_ProjectProperties", pMenuName, "Project Properties")
        AddMenu("OpenSWAT_Spacer1", pMenuName, "-")
        AddMenu("OpenSWAT_SubwatershedDefinition", pMenuName, "Subwatershed Definition")
        AddMenu("OpenSWAT_LuSoilSlope", pMenuName, "Land Use / Soil / Slope Definition")
        AddMenu("OpenSWAT_HRUs", pMenuName, "HRU Definition")
        AddMenu("OpenSWAT_WeatherData", pMenuName, "Weather Data Definition")
        AddMenu("OpenSWAT_WriteTables", pMenuName, "Write Input Tables")
        AddMenu("OpenSWAT_SwatEditor", pMenuName, "Launch SWAT Editor")
        AddMenu("OpenSWAT_Spacer2", pMenuName, "-")
        AddMenu("OpenSWAT_Reports", pMenuName, "Reports")
        AddMenu("OpenSWAT_UsrSoilEdit", pMenuName, "User Soils Edit")
        AddMenu("OpenSWAT_WwqEdit", pMenuName, "Watershed Water Quality Edit")

        ' The toolbar groups the steps under three buttons; the forms tell the user that
        ' "Subwatershed Definition" sits under "Reclassify".
        g_MapWin.Toolbar.AddToolbar(pToolbarName)
        AddButton("TbOpenSWAT_Project", "", "Project", "SWAT project")
        AddButton("TbOpenSWAT_NewProject", "TbOpenSWAT_Project", "New Project", "")
        AddButton("TbOpenSWAT_CopyProject", "TbOpenSWAT_Project", "Copy Project", "")
        AddButton("TbOpenSWAT_DeleteProject", "TbOpenSWAT_Project", "Delete Project", "")
        AddButton("TbOpenSWAT_ProjectProperties", "TbOpenSWAT_Project", "Project Properties", "")
        AddButton("TbOpenSWAT_Reclassify", "", "Reclassify", "Subwatersheds, land use / soil / slope and HRUs")
        AddButton("TbOpenSWAT_SubwatershedDefinition", "TbOpenSWAT_Reclassify", "Subwatershed Definition", "")
        AddButton("TbOpenSWAT_LuSoilSlope", "TbOpenSWAT_Reclassify", "Land Use / Soil / Slope Definition", "")
        AddButton("TbOpenSWAT_HRUs", "TbOpenSWAT_Reclassify", "HRU Definition", "")
        AddButton("TbOpenSWAT_Input", "", "Input", "Weather data and the model's input tables")
        AddButton("TbOpenSWAT_WeatherData", "TbOpenSWAT_Input", "Weather Data Definition", "")
        AddButton("TbOpenSWAT_WriteTables", "TbOpenSWAT_Input", "Write Input Tables", "")
        AddButton("TbOpenSWAT_SwatEditor", "TbOpenSWAT_Input", "Launch SWAT Editor", "")
    End Sub

    Public Sub Terminate() Implements MapWindow.Interfaces.IPlugin.Terminate
        ' Each removal has its own Try, so one name already gone does not stop the rest.
        While pAddedButtons.Count > 0
            Try
                g_MapWin.Toolbar.RemoveButton(pAddedButtons.Pop.ToString)
            Catch ex As Exception
            End Try
        End While
        Try
            g_MapWin.Toolbar.RemoveToolbar(pToolbarName)
        Catch ex As Exception
        End Try
        While pAddedMenus.Count > 0
            Try
                g_MapWin.Menus.Remove(pAddedMenus.Pop.ToString)
            Catch ex As Exception
            End Try
        End While
    End Sub

    Public Sub ItemClicked(ByVal ItemName As String, ByRef Handled As Boolean) Implements MapWindow.Interfaces.IPlugin.ItemClicked
        If ItemName.StartsWith(pButtonPrefix & "OpenSWAT_") Then
            ItemName = ItemName.Substring(pButtonPrefix.Length)
        End If
        If Not ItemName.StartsWith("OpenSWAT_") Then Exit Sub
        Handled = True

        Select Case ItemName
            ' New Project and the subwatershed definition are dialogs (frmLUSoilsSlope also shows
            ' the latter with ShowDialog); the forms that hide when closed stay open beside the map.
            Case "OpenSWAT_NewProject"
                g_PrjSetup.ShowDialog()
                SaveConfig()
            Case "OpenSWAT_CopyProject"
                ShowForm(g_Prjcopy)
            Case "OpenSWAT_DeleteProject"
                ShowForm(g_PrjDelete)
            Case "OpenSWAT_ProjectProperties"
                ShowForm(g_PrjProp)
            Case "OpenSWAT_SubwatershedDefinition"
                g_SubwatershedDefinition.ShowDialog()
                SaveConfig()
            Case "OpenSWAT_LuSoilSlope"
                ' LoadState fills the form from the map's layers; it returns False when there is
                ' no subwatershed shape to work in. A form already open keeps what was chosen on it.
                If g_PrjLuSoilSlope.Visible OrElse g_PrjLuSoilSlope.LoadState() Then ShowForm(g_PrjLuSoilSlope)
            Case "OpenSWAT_HRUs"
                ShowForm(g_PrjHRUs)
            Case "OpenSWAT_WeatherData"
                ShowForm(g_PrjWeatherDataDefinition)
            Case "OpenSWAT_WriteTables"
                ShowForm(g_WriteTables)
            Case "OpenSWAT_SwatEditor"
                ShowForm(g_PrjOpenSWATEditor)
            Case "OpenSWAT_Reports"
                ShowForm(pReports)
            Case "OpenSWAT_UsrSoilEdit"
                ShowForm(pUsrSoilEdit)
            Case "OpenSWAT_WwqEdit"
                ShowForm(pWwqEdit)
            Case Else
                ' The menu heads and the toolbar's group buttons open nothing themselves.
                Handled = False
        End Select
    End Sub

    Public Sub LayerRemoved(ByVal Handle As Integer) Implements MapWindow.Interfaces.IPlugin.LayerRemoved
    End Sub

    <CLSCompliant(False)> _
    Public Sub LayersAdded(ByVal Layers() As MapWindow.Interfaces.Layer) Implements MapWindow.Interfaces.IPlugin.LayersAdded
    End Sub

    Public Sub LayersCleared() Implements MapWindow.Interfaces.IPlugin.LayersCleared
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

    Public Sub MapDragFinished(ByVal Bounds As System.Drawing.Rectangle, ByRef Handled As Boolean) Implements MapWindow.Interfaces.IPlugin.MapDragFinished
    End Sub

    Public Sub MapExtentsChanged() Implements MapWindow.Interfaces.IPlugin.MapExtentsChanged
    End Sub

    Public Sub MapMouseDown(ByVal Button As Integer, ByVal Shift As Integer, ByVal x As Integer, ByVal y As Integer, ByRef Handled As Boolean) Implements MapWindow.Interfaces.IPlugin.MapMouseDown
    End Sub

    Public Sub MapMouseMove(ByVal ScreenX As Integer, ByVal ScreenY As Integer, ByRef Handled As Boolean) Implements MapWindow.Interfaces.IPlugin.MapMouseMove
    End Sub

    Public Sub MapMouseUp(ByVal Button As Integer, ByVal Shift As Integer, ByVal x As Integer, ByVal y As Integer, ByRef Handled As Boolean) Implements MapWindow.Interfaces.IPlugin.MapMouseUp
    End Sub

    Public Sub Message(ByVal msg As String, ByRef Handled As Boolean) Implements MapWindow.Interfaces.IPlugin.Message
    End Sub

    <CLSCompliant(False)> _
    Public Sub ShapesSelected(ByVal Handle As Integer, ByVal SelectInfo As MapWindow.Interfaces.SelectInfo) Implements MapWindow.Interfaces.IPlugin.ShapesSelected
    End Sub

    Public Sub PluginLoading() Implements MapWindow.Interfaces.IPlugin.PluginLoading
    End Sub

    ''' <summary>
    ''' SettingsString is what ProjectSaving left in the host project: the path of the saved g_OSCfg.
    ''' </summary>
    Public Sub ProjectLoading(ByVal ProjectFile As String, ByVal SettingsString As String) Implements MapWindow.Interfaces.IPlugin.ProjectLoading
        If SettingsString IsNot Nothing AndAlso File.Exists(SettingsString) Then
            g_OSCfg = New clsOpenSwatConfig
            g_OSCfg.Load(SettingsString)
        End If
    End Sub

    ''' <summary>
    ''' Saves g_OSCfg in the project folder and hands its path to the host project, once a project
    ''' has been set up (New Project).
    ''' </summary>
    Public Sub ProjectSaving(ByVal ProjectFile As String, ByRef SettingsString As String) Implements MapWindow.Interfaces.IPlugin.ProjectSaving
        Dim lConfigFile As String = SaveConfig()
        If lConfigFile IsNot Nothing Then SettingsString = lConfigFile
    End Sub
#End Region

    Private Sub AddMenu(ByVal aName As String, ByVal aParent As String, ByVal aCaption As String)
        Dim lPicture As Object = Nothing
        If aParent.Length = 0 Then
            g_MapWin.Menus.AddMenu(aName, lPicture, aCaption)
        Else
            g_MapWin.Menus.AddMenu(aName, aParent, lPicture, aCaption)
        End If
        pAddedMenus.Push(aName)
    End Sub

    ''' <summary>
    ''' A button with a parent button is an item of that button's drop-down list.
    ''' </summary>
    Private Sub AddButton(ByVal aName As String, ByVal aParent As String, ByVal aText As String, ByVal aTooltip As String)
        Dim lButton As MapWindow.Interfaces.ToolbarButton = g_MapWin.Toolbar.AddButton(aName, pToolbarName, aParent, "")
        lButton.Text = aText
        lButton.Tooltip = aTooltip
        pAddedButtons.Push(aName)
    End Sub

    ''' <summary>
    ''' Saves g_OSCfg in the project folder once a project has been set up; returns the file, or
    ''' Nothing before then. Called when the host saves and when a step's form closes.
    ''' </summary>
    Private Function SaveConfig() As String
        If g_OSCfg.SwatProjectFolder.Length = 0 OrElse Not Directory.Exists(g_OSCfg.SwatProjectFolder) Then Return Nothing
        Dim lConfigFile As String = g_OSCfg.SwatProjectFolder & "\" & pConfigFileName
        g_OSCfg.Save(lConfigFile)
        Return lConfigFile
    End Function

    Private Sub StepFormVisibleChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not CType(sender, Form).Visible Then SaveConfig()
    End Sub

    Private Sub ShowForm(ByVal aForm As Form)
        RemoveHandler aForm.VisibleChanged, AddressOf StepFormVisibleChanged
        AddHandler aForm.VisibleChanged, AddressOf StepFormVisibleChanged
        aForm.Show()
        aForm.BringToFront()
    End Sub
End Class
