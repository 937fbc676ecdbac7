' Stand-in for the desktop GIS host program's main window (the host object a plug-in gets as
' IMapWin). It shows the plug-in's menus and toolbar buttons as real controls, keeps the layers
' in a legend list, saves and opens a plain project file, offers a shape-selection dialog, and
' turns mouse actions on its blank map area into the plug-in's map events. It also serves the
' small managers it owns itself: the view, the project, the plug-in list, the preview map and
' the application settings. Tests can create it with New MainForm() and drive it without showing
' it (LoadPluginFile, LoadPlugin, OpenProject, Save, AddLayer, ClickItem, PickShapes, ClickMap).

Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports MapWindow.Interfaces

Public Class MainForm
    Inherits Form
    Implements IMapWin, MapWindow.Interfaces.View, Draw, Project, Plugins, PreviewMap, AppInfo

    ' The plug-ins loaded, in load order.
    Public ReadOnly LoadedPlugins As New List(Of IPlugin)
    ' Menu items and toolbar buttons by name (plug-in items and the host's own top menus).
    Public ReadOnly MenuItemsByName As New Dictionary(Of String, ToolStripItem)
    Public ReadOnly ButtonsByName As New Dictionary(Of String, ToolStripButton)
    ' The blank map area: its pixels map linearly onto the extent of all layers.
    Public ReadOnly MapPanel As New Panel
    ' Shape indices last picked in the current layer.
    Public ReadOnly SelectedShapes As New List(Of Integer)

    Friend ReadOnly Toolbars As New Dictionary(Of String, ToolStrip)
    Friend ReadOnly MainMenu As New MenuStrip
    Friend ReadOnly Legend As New ListBox
    Friend ReadOnly StatusPanels As New List(Of ToolStripStatusLabel)
    Friend ReadOnly Progress As New ToolStripProgressBar
    Friend ReadOnly StatusStrip1 As New StatusStrip

    Private ReadOnly mLayers As HostLayers
    Private ReadOnly mMenus As HostMenus
    Private ReadOnly mToolbar As HostToolbar
    Private ReadOnly mStatusBar As HostStatusBar
    Private mProjectFile As String = ""
    Private mCursorMode As MapWinGIS.tkCursorMode = MapWinGIS.tkCursorMode.cmNone
    Private mMapCursor As MapWinGIS.tkCursor = MapWinGIS.tkCursor.crsrMapDefault
    Private mSelectColor As Color = Color.Yellow
    Private mPreviewExtents As ePreviewUpdateExtents
    ' Drawings by handle; each polygon is kept as {x(), y(), Color, fill}.
    Private ReadOnly mDrawings As New Dictionary(Of Integer, List(Of Object()))
    Private mLastDrawing As Integer = -1
    Private mDownAt As System.Drawing.Point
    Private mSyncingLegend As Boolean

    Public Sub New()
        Text = "MapWindowHost"
        Size = New Size(900, 600)
        mLayers = New HostLayers(Me)
        mMenus = New HostMenus(Me)
        mToolbar = New HostToolbar(Me)
        mStatusBar = New HostStatusBar(Me)

        Dim body As New Panel With {.Dock = DockStyle.Fill}
        MapPanel.Dock = DockStyle.Fill
        MapPanel.BackColor = Color.White
        MapPanel.BorderStyle = BorderStyle.Fixed3D
        Legend.Dock = DockStyle.Left
        Legend.Width = 220
        body.Controls.Add(MapPanel)
        body.Controls.Add(Legend)
        AddHandler Legend.SelectedIndexChanged, AddressOf Legend_SelectedIndexChanged
        AddHandler MapPanel.MouseDown, Sub(s, e) MapDown(e.Button, e.X, e.Y)
        AddHandler MapPanel.MouseMove, Sub(s, e) MapMove(e.X, e.Y)
        AddHandler MapPanel.MouseUp, Sub(s, e) MapUp(e.Button, e.X, e.Y)

        For i As Integer = 0 To 2
            Dim panel As New ToolStripStatusLabel With {.Spring = (i = 2), .TextAlign = ContentAlignment.MiddleLeft}
            StatusPanels.Add(panel)
            StatusStrip1.Items.Add(panel)
        Next
        Progress.Available = False
        StatusStrip1.Items.Add(Progress)

        Dim fileMenu = HostMenu("mnuFile", "&File")
        fileMenu.DropDownItems.Add("&Open project...", Nothing, Sub() OpenProjectCommand())
        fileMenu.DropDownItems.Add("&Save project...", Nothing, Sub() SaveProjectCommand())
        fileMenu.DropDownItems.Add("E&xit", Nothing, Sub() Close())
        Dim layerMenu = HostMenu("mnuLayer", "&Layer")
        layerMenu.DropDownItems.Add("&Add layer...", Nothing, Sub() AddLayerCommand())
        layerMenu.DropDownItems.Add("&Remove layer", Nothing, Sub() If mLayers.CurrentLayer >= 0 Then mLayers.Remove(mLayers.CurrentLayer))
        layerMenu.DropDownItems.Add("S&elect shapes...", Nothing, Sub() SelectShapesCommand())

        ' Docking runs from the last control to the first: status bar, menu, toolbars, body.
        Controls.Add(body)
        Controls.Add(MainMenu)
        Controls.Add(StatusStrip1)
        MainMenuStrip = MainMenu
    End Sub

    Private Function HostMenu(ByVal name As String, ByVal caption As String) As ToolStripMenuItem
        Dim item As New ToolStripMenuItem(caption) With {.Name = name}
        MainMenu.Items.Add(item)
        MenuItemsByName(name) = item
        Return item
    End Function

    ' A new toolbar goes below the menu and the toolbars added before it.
    Friend Sub AddToolStrip(ByVal strip As ToolStrip)
        Controls.Add(strip)
        Controls.SetChildIndex(strip, 1)
    End Sub

#Region "Plug-ins"
    ' Loads the first public class implementing IPlugin from the DLL; its own references resolve
    ' beside it.
    Public Function LoadPluginFile(ByVal dllPath As String) As IPlugin
        ' Assemblies asked for by full name (a resource reader named in the plug-in's resources, say)
        ' are not looked for beside it by the runtime: the handler does.
        Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(dllPath))
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender As Object, e As ResolveEventArgs) As Assembly
                Dim candidate As String = Path.Combine(folder, New AssemblyName(e.Name).Name & ".dll")
                Return If(File.Exists(candidate), Assembly.LoadFrom(candidate), Nothing)
            End Function
        Dim asm As Assembly = Assembly.LoadFrom(Path.GetFullPath(dllPath))
        For Each t As Type In asm.GetExportedTypes()
            If GetType(IPlugin).IsAssignableFrom(t) AndAlso t.IsClass AndAlso Not t.IsAbstract Then
                Dim plugin As IPlugin = CType(Activator.CreateInstance(t), IPlugin)
                LoadPlugin(plugin)
                Return plugin
            End If
        Next
        Throw New ArgumentException("No class implementing IPlugin in " & dllPath)
    End Function

    Public Sub LoadPlugin(ByVal plugin As IPlugin)
        LoadedPlugins.Add(plugin)
        plugin.Initialize(Me, Handle.ToInt32())
    End Sub

    ' Terminate every plug-in, as the host does when it closes.
    Public Sub UnloadPlugins()
        For Each plugin As IPlugin In LoadedPlugins.ToArray()
            plugin.Terminate()
        Next
        LoadedPlugins.Clear()
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        UnloadPlugins()
        MyBase.OnFormClosed(e)
    End Sub

    Private Function PluginKey(ByVal plugin As IPlugin) As String
        Return plugin.GetType().FullName
    End Function

    Public Function GetPluginKey(ByVal PluginName As String) As String Implements Plugins.GetPluginKey
        For Each plugin As IPlugin In LoadedPlugins
            If plugin.Name = PluginName Then Return PluginKey(plugin)
        Next
        Return ""
    End Function

    Public Function PluginIsLoaded(ByVal Key As String) As Boolean Implements Plugins.PluginIsLoaded
        Return LoadedPlugins.Exists(Function(p) PluginKey(p) = Key)
    End Function

    Public Sub StopPlugin(ByVal Key As String) Implements Plugins.StopPlugin
        Dim plugin As IPlugin = LoadedPlugins.Find(Function(p) PluginKey(p) = Key)
        If plugin Is Nothing Then Exit Sub
        plugin.Terminate()
        LoadedPlugins.Remove(plugin)
    End Sub

    ' Sends a menu or toolbar click to the plug-ins until one handles it.
    Friend Sub RaiseItemClicked(ByVal name As String)
        Dim handled As Boolean = False
        For Each plugin As IPlugin In LoadedPlugins.ToArray()
            plugin.ItemClicked(name, handled)
            If handled Then Exit For
        Next
    End Sub

    Friend Sub RaiseLayersAdded(ByVal added() As Layer)
        For Each plugin As IPlugin In LoadedPlugins.ToArray()
            plugin.LayersAdded(added)
        Next
    End Sub

    Friend Sub RaiseLayerRemoved(ByVal layerHandle As Integer)
        For Each plugin As IPlugin In LoadedPlugins.ToArray()
            plugin.LayerRemoved(layerHandle)
        Next
    End Sub

    Friend Sub RaiseLayersCleared()
        For Each plugin As IPlugin In LoadedPlugins.ToArray()
            plugin.LayersCleared()
        Next
    End Sub

    Friend Sub RaiseLayerSelected(ByVal layerHandle As Integer)
        For Each plugin As IPlugin In LoadedPlugins.ToArray()
            plugin.LayerSelected(layerHandle)
        Next
    End Sub
#End Region

#Region "IMapWin"
    Public ReadOnly Property ApplicationInfo() As AppInfo Implements IMapWin.ApplicationInfo
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Layers() As Layers Implements IMapWin.Layers
        Get
            Return mLayers
        End Get
    End Property

    Public ReadOnly Property Menus() As Menus Implements IMapWin.Menus
        Get
            Return mMenus
        End Get
    End Property

    Public ReadOnly Property Plugins() As Plugins Implements IMapWin.Plugins
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property PreviewMap() As PreviewMap Implements IMapWin.PreviewMap
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Project() As Project Implements IMapWin.Project
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property StatusBar() As MapWindow.Interfaces.StatusBar Implements IMapWin.StatusBar
        Get
            Return mStatusBar
        End Get
    End Property

    Public ReadOnly Property Toolbar() As MapWindow.Interfaces.Toolbar Implements IMapWin.Toolbar
        Get
            Return mToolbar
        End Get
    End Property

    Public ReadOnly Property View() As MapWindow.Interfaces.View Implements IMapWin.View
        Get
            Return Me
        End Get
    End Property

    Public Sub RefreshMap() Implements IMapWin.Refresh
        RefreshLegend()
        MapPanel.Invalidate()
    End Sub

    Public ReadOnly Property DefaultDir() As String Implements AppInfo.DefaultDir
        Get
            Return Environment.CurrentDirectory
        End Get
    End Property

    Public Sub UpdatePreview(ByVal UpdateExtents As ePreviewUpdateExtents) Implements PreviewMap.Update
        mPreviewExtents = UpdateExtents
    End Sub
#End Region

#Region "Layers and legend"
    ' Opens a shapefile or grid file as a new layer (the name defaults to the file name).
    Public Function AddLayer(ByVal fileName As String, Optional ByVal layerName As String = "") As Layer
        Return mLayers.Add(fileName, layerName)
    End Function

    ' The label records of the layer with that handle.
    Public Function LayerLabels(ByVal layerHandle As Integer) As List(Of LabelRecord)
        Return mLayers.List(layerHandle).Labels
    End Function

    Friend Sub RefreshLegend()
        mSyncingLegend = True
        Legend.BeginUpdate()
        Legend.Items.Clear()
        For Each lyr As HostLayer In mLayers.List
            Legend.Items.Add(lyr.LegendText())
        Next
        Legend.SelectedIndex = mLayers.CurrentLayer
        Legend.EndUpdate()
        mSyncingLegend = False
    End Sub

    Private Sub Legend_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not mSyncingLegend AndAlso Legend.SelectedIndex >= 0 Then mLayers.CurrentLayer = Legend.SelectedIndex
    End Sub

    Private Sub AddLayerCommand()
        Using dlg As New OpenFileDialog
            dlg.Filter = New MapWinGIS.Shapefile().CdlgFilter & "|" & New MapWinGIS.Grid().CdlgFilter
            If dlg.ShowDialog(Me) = DialogResult.OK Then mLayers.Add(dlg.FileName)
        End Using
    End Sub
#End Region

#Region "Project"
    Public ReadOnly Property FileName() As String Implements Project.FileName
        Get
            Return mProjectFile
        End Get
    End Property

    Public ReadOnly Property ProjectProjection() As String Implements Project.ProjectProjection
        Get
            If mLayers.NumLayers = 0 Then Return Nothing
            Dim prj As String = Path.ChangeExtension(mLayers.List(0).FileName, ".prj")
            If mLayers.List(0).FileName = "" OrElse Not File.Exists(prj) Then Return Nothing
            Return File.ReadAllText(prj).Trim()
        End Get
    End Property

    ' One "path|name" line per layer.
    Private Function LayerListText() As String
        Dim sb As New StringBuilder
        For Each lyr As HostLayer In mLayers.List
            If lyr.FileName <> "" Then sb.AppendLine(lyr.FileName & "|" & lyr.Name)
        Next
        Return sb.ToString()
    End Function

    ' The project file lists the layers ("path|name" per line), then one "[settings <plug-in>]"
    ' section per plug-in holding the settings string its ProjectSaving returned.
    Public Function Save(ByVal FileName As String) As Boolean Implements Project.Save
        Dim sb As New StringBuilder(LayerListText())
        For Each plugin As IPlugin In LoadedPlugins.ToArray()
            Dim settings As String = ""
            plugin.ProjectSaving(FileName, settings)
            sb.AppendLine("[settings " & PluginKey(plugin) & "]")
            sb.AppendLine(settings)
        Next
        File.WriteAllText(FileName, sb.ToString())
        mProjectFile = Path.GetFullPath(FileName)
        Text = "MapWindowHost - " & mProjectFile
        Return True
    End Function

    ' Clears the layers, adds the listed ones back (relative paths are taken from the project's
    ' folder) and hands each plug-in its settings string.
    Public Sub OpenProject(ByVal file As String)
        Dim lines() As String = IO.File.ReadAllLines(file)
        mLayers.Clear()
        mProjectFile = Path.GetFullPath(file)
        Text = "MapWindowHost - " & mProjectFile
        Dim settings As New Dictionary(Of String, List(Of String))
        Dim section As List(Of String) = Nothing
        For Each line As String In lines
            If line.StartsWith("[settings ") AndAlso line.EndsWith("]") Then
                section = New List(Of String)
                settings(line.Substring(10, line.Length - 11)) = section
            ElseIf section IsNot Nothing Then
                section.Add(line)
            ElseIf line.Trim() <> "" Then
                Dim parts() As String = line.Split("|"c)
                Dim layerPath As String = parts(0)
                If Not Path.IsPathRooted(layerPath) Then layerPath = Path.Combine(Path.GetDirectoryName(mProjectFile), layerPath)
                mLayers.Add(layerPath, If(parts.Length > 1, parts(1), ""))
            End If
        Next
        For Each plugin As IPlugin In LoadedPlugins.ToArray()
            Dim settingsText As String = ""
            If settings.ContainsKey(PluginKey(plugin)) Then settingsText = String.Join(vbCrLf, settings(PluginKey(plugin)))
            plugin.ProjectLoading(mProjectFile, settingsText)
        Next
    End Sub

    Private Sub OpenProjectCommand()
        Using dlg As New OpenFileDialog
            dlg.Filter = "Project files (*.mwprj)|*.mwprj|All files (*.*)|*.*"
            If dlg.ShowDialog(Me) = DialogResult.OK Then OpenProject(dlg.FileName)
        End Using
    End Sub

    Private Sub SaveProjectCommand()
        Using dlg As New SaveFileDialog
            dlg.Filter = "Project files (*.mwprj)|*.mwprj|All files (*.*)|*.*"
            dlg.FileName = mProjectFile
            If dlg.ShowDialog(Me) = DialogResult.OK Then Save(dlg.FileName)
        End Using
    End Sub
#End Region

#Region "Commands for tests"
    ' Clicks the plug-in's menu item or toolbar button with that name through its control;
    ' returns False when there is no such enabled item.
    Public Function ClickItem(ByVal name As String) As Boolean
        Dim item As ToolStripItem = Nothing
        If ButtonsByName.ContainsKey(name) Then
            item = ButtonsByName(name)
        ElseIf MenuItemsByName.ContainsKey(name) Then
            item = MenuItemsByName(name)
        End If
        If item Is Nothing OrElse Not item.Enabled Then Return False
        item.PerformClick()
        Return True
    End Function

    ' Presses and releases the left button at a pixel of the map area.
    Public Sub ClickMap(ByVal x As Integer, ByVal y As Integer)
        MapDown(MouseButtons.Left, x, y)
        MapUp(MouseButtons.Left, x, y)
    End Sub
#End Region

#Region "Selection"
    ' Picks these shapes of the current layer and tells the plug-ins (ShapesSelected).
    Public Sub PickShapes(ByVal indices() As Integer)
        SelectedShapes.Clear()
        SelectedShapes.AddRange(indices)
        StatusPanels(0).Text = indices.Length & " shape(s) selected"
        Dim info As New HostSelectInfo(indices)
        For Each plugin As IPlugin In LoadedPlugins.ToArray()
            plugin.ShapesSelected(mLayers.CurrentLayer, info)
        Next
    End Sub

    ' Lists the shapes of the current shapefile layer (index and first attributes) to pick from.
    Private Sub SelectShapesCommand()
        Dim sf As MapWinGIS.Shapefile = Nothing
        If mLayers.CurrentLayer >= 0 Then sf = TryCast(mLayers.List(mLayers.CurrentLayer).GetObject(), MapWinGIS.Shapefile)
        If sf Is Nothing Then
            MsgBox("Select a shapefile layer in the legend first.", MsgBoxStyle.Exclamation, "Select shapes")
            Exit Sub
        End If
        ' A plug-in may have closed the layer's shapefile object; open it again as plug-ins do.
        If sf.NumShapes = 0 Then sf.Open(mLayers.List(mLayers.CurrentLayer).FileName)
        Using dlg As New Form, list As New ListBox, ok As New Button
            dlg.Text = "Select shapes"
            dlg.Size = New Size(500, 400)
            list.Dock = DockStyle.Fill
            list.SelectionMode = SelectionMode.MultiExtended
            For i As Integer = 0 To sf.NumShapes - 1
                Dim entry As String = i.ToString()
                For f As Integer = 0 To Math.Min(sf.NumFields, 3) - 1
                    entry &= "   " & sf.Field(f).Name & "=" & Convert.ToString(sf.CellValue(f, i))
                Next
                list.Items.Add(entry)
            Next
            ok.Text = "OK"
            ok.Dock = DockStyle.Bottom
            ok.DialogResult = DialogResult.OK
            dlg.Controls.Add(list)
            dlg.Controls.Add(ok)
            dlg.AcceptButton = ok
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                Dim picked As New List(Of Integer)
                For Each index As Integer In list.SelectedIndices
                    picked.Add(index)
                Next
                PickShapes(picked.ToArray())
            End If
        End Using
    End Sub
#End Region

#Region "View and map area"
    Public Property CursorMode() As MapWinGIS.tkCursorMode Implements MapWindow.Interfaces.View.CursorMode
        Get
            Return mCursorMode
        End Get
        Set(ByVal value As MapWinGIS.tkCursorMode)
            mCursorMode = value
        End Set
    End Property

    Public Property MapCursor() As MapWinGIS.tkCursor Implements MapWindow.Interfaces.View.MapCursor
        Get
            Return mMapCursor
        End Get
        Set(ByVal value As MapWinGIS.tkCursor)
            mMapCursor = value
            Select Case value
                Case MapWinGIS.tkCursor.crsrWait : MapPanel.Cursor = Cursors.WaitCursor
                Case MapWinGIS.tkCursor.crsrCross : MapPanel.Cursor = Cursors.Cross
                Case Else : MapPanel.Cursor = Cursors.Default
            End Select
        End Set
    End Property

    Public Property SelectColor() As Color Implements MapWindow.Interfaces.View.SelectColor
        Get
            Return mSelectColor
        End Get
        Set(ByVal value As Color)
            mSelectColor = value
        End Set
    End Property

    ' The map state is the list of layers shown.
    Public ReadOnly Property MapState() As String Implements MapWindow.Interfaces.View.MapState
        Get
            Return LayerListText()
        End Get
    End Property

    Public ReadOnly Property Draw() As Draw Implements MapWindow.Interfaces.View.Draw
        Get
            Return Me
        End Get
    End Property

    Public Sub ClearSelectedShapes() Implements MapWindow.Interfaces.View.ClearSelectedShapes
        SelectedShapes.Clear()
        StatusPanels(0).Text = "0 shape(s) selected"
    End Sub

    Public Sub Redraw() Implements MapWindow.Interfaces.View.Redraw
        MapPanel.Invalidate()
    End Sub

    ' Pixels map linearly over the full extent of all layers, y pointing up; with no layer the
    ' map units are the pixels themselves (y up).
    Public Sub PixelToProj(ByVal PixelX As Double, ByVal PixelY As Double, ByRef ProjX As Double, ByRef ProjY As Double) Implements MapWindow.Interfaces.View.PixelToProj
        Dim xMin As Double = 0, yMin As Double = 0, xMax As Double = MapPanel.Width, yMax As Double = MapPanel.Height
        Dim found As Boolean = False
        For Each lyr As HostLayer In mLayers.List
            If lyr.HasExtent Then
                xMin = If(found, Math.Min(xMin, lyr.XMin), lyr.XMin)
                yMin = If(found, Math.Min(yMin, lyr.YMin), lyr.YMin)
                xMax = If(found, Math.Max(xMax, lyr.XMax), lyr.XMax)
                yMax = If(found, Math.Max(yMax, lyr.YMax), lyr.YMax)
                found = True
            End If
        Next
        ProjX = xMin + PixelX / Math.Max(MapPanel.Width, 1) * (xMax - xMin)
        ProjY = yMax - PixelY / Math.Max(MapPanel.Height, 1) * (yMax - yMin)
    End Sub

    Public Function NewDrawing(ByVal Projection As MapWinGIS.tkDrawReferenceList) As Integer Implements Draw.NewDrawing
        mLastDrawing += 1
        mDrawings(mLastDrawing) = New List(Of Object())
        Return mLastDrawing
    End Function

    Public Sub DrawPolygon(ByVal x() As Double, ByVal y() As Double, ByVal Color As Color, ByVal FillPolygon As Boolean) Implements Draw.DrawPolygon
        If Not mDrawings.ContainsKey(mLastDrawing) Then NewDrawing(MapWinGIS.tkDrawReferenceList.dlSpatiallyReferencedList)
        mDrawings(mLastDrawing).Add(New Object() {x, y, Color, FillPolygon})
    End Sub

    Public Sub ClearDrawing(ByVal DrawHandle As Integer) Implements Draw.ClearDrawing
        mDrawings.Remove(DrawHandle)
    End Sub

    ' Mouse buttons as the plug-in events number them: 1 left, 2 right, 4 middle; shift keys:
    ' 1 Shift, 2 Ctrl, 4 Alt.
    Private Function ButtonCode(ByVal button As MouseButtons) As Integer
        Select Case button
            Case MouseButtons.Left : Return 1
            Case MouseButtons.Right : Return 2
            Case MouseButtons.Middle : Return 4
        End Select
        Return 0
    End Function

    Private Function ShiftCode() As Integer
        Dim keys As Keys = Control.ModifierKeys
        Return If((keys And Keys.Shift) <> 0, 1, 0) Or If((keys And Keys.Control) <> 0, 2, 0) Or If((keys And Keys.Alt) <> 0, 4, 0)
    End Function

    Private Sub MapDown(ByVal button As MouseButtons, ByVal x As Integer, ByVal y As Integer)
        mDownAt = New System.Drawing.Point(x, y)
        Dim handled As Boolean = False
        For Each plugin As IPlugin In LoadedPlugins.ToArray()
            plugin.MapMouseDown(ButtonCode(button), ShiftCode(), x, y, handled)
            If handled Then Exit For
        Next
    End Sub

    Private Sub MapMove(ByVal x As Integer, ByVal y As Integer)
        Dim handled As Boolean = False
        For Each plugin As IPlugin In LoadedPlugins.ToArray()
            plugin.MapMouseMove(x, y, handled)
            If handled Then Exit For
        Next
    End Sub

    ' A release more than three pixels from the press is also a drag over that rectangle.
    Private Sub MapUp(ByVal button As MouseButtons, ByVal x As Integer, ByVal y As Integer)
        Dim handled As Boolean = False
        If Math.Abs(x - mDownAt.X) > 3 OrElse Math.Abs(y - mDownAt.Y) > 3 Then
            Dim bounds As Rectangle = Rectangle.FromLTRB(Math.Min(x, mDownAt.X), Math.Min(y, mDownAt.Y), Math.Max(x, mDownAt.X), Math.Max(y, mDownAt.Y))
            For Each plugin As IPlugin In LoadedPlugins.ToArray()
                plugin.MapDragFinished(bounds, handled)
                If handled Then Exit For
            Next
        End If
        handled = False
        For Each plugin As IPlugin In LoadedPlugins.ToArray()
            plugin.MapMouseUp(ButtonCode(button), ShiftCode(), x, y, handled)
            If handled Then Exit For
        Next
    End Sub
#End Region
End Class
