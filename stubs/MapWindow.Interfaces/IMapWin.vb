' Stand-in for the host program's interface library (MapWindow.Interfaces): the host object
' handed to a plug-in (IMapWin) and the managers it exposes: layers, menus, toolbar, status bar,
' map view, project, plug-ins, preview map and application settings. The host stand-in program
' (stubs/Host) implements them.

Imports System.Drawing

''' <summary>
''' Declares only part of the library's IMapWin; the real interface also has members such as Reports
''' and LastError, and a plug-in built against this stub cannot use them.
''' </summary>
Public Interface IMapWin
    ReadOnly Property ApplicationInfo() As AppInfo
    ReadOnly Property Layers() As Layers
    ReadOnly Property Menus() As Menus
    ReadOnly Property Plugins() As Plugins
    ReadOnly Property PreviewMap() As PreviewMap
    ReadOnly Property Project() As Project
    ReadOnly Property StatusBar() As StatusBar
    ReadOnly Property Toolbar() As Toolbar
    ReadOnly Property View() As View
    Sub Refresh()
End Interface

Public Interface AppInfo
    ReadOnly Property DefaultDir() As String
End Interface

' Layers are addressed by handle, and a layer's handle is its position in the legend.
Public Interface Layers
    Default ReadOnly Property Item(ByVal Handle As Integer) As Layer
    ReadOnly Property NumLayers() As Integer
    Property CurrentLayer() As Integer
    Function Add(ByVal FileName As String, Optional ByVal LayerName As String = "") As Layer
    Function Add(ByVal Shapefile As MapWinGIS.Shapefile, ByVal LayerName As String) As Layer
    Function Add(ByVal Grid As MapWinGIS.Grid, ByVal ColorScheme As MapWinGIS.GridColorScheme, ByVal LayerName As String) As Layer
    Function Add(ByVal Image As MapWinGIS.Image, ByVal LayerName As String) As Layer
    Sub Remove(ByVal Handle As Integer)
    Sub Clear()
End Interface

Public Interface Layer
    Property Name() As String
    ReadOnly Property FileName() As String
    ReadOnly Property Handle() As Integer
    ReadOnly Property LayerType() As eLayerType
    ReadOnly Property GroupPosition() As Integer
    ReadOnly Property GetGridObject() As MapWinGIS.Grid
    Property Color() As Color
    Property OutlineColor() As Color
    Property DrawFill() As Boolean
    Property Visible() As Boolean
    Property LineOrPointSize() As Single
    Property ShapeLayerFillTransparency() As Single
    Property PointType() As MapWinGIS.tkPointType
    Property ColoringScheme() As Object
    Function GetObject() As Object
    Sub AddLabel(ByVal Text As String, ByVal TextColor As Color, ByVal xPos As Double, ByVal yPos As Double, ByVal Justification As MapWinGIS.tkHJustification)
    Sub ClearLabels()
    Sub Font(ByVal FontName As String, ByVal FontSize As Integer)
    Sub UpdateLabelInfo()
    Sub MoveTo(ByVal NewPosition As Integer, ByVal TargetGroup As Integer)
    Sub ZoomTo()
End Interface

Public Interface MenuItem
    Property Enabled() As Boolean
End Interface

' Picture is an image for the item (callers pass Nothing); ParentMenu "" adds a top-level menu.
Public Interface Menus
    Default ReadOnly Property Item(ByVal Name As String) As MenuItem
    Function AddMenu(ByVal Name As String, ByVal Picture As Object, ByVal Text As String) As MenuItem
    Function AddMenu(ByVal Name As String, ByVal ParentMenu As String, ByVal Picture As Object, ByVal Text As String) As MenuItem
    Function Remove(ByVal Name As String) As Boolean
End Interface

Public Interface Toolbar
    ReadOnly Property ButtonItem(ByVal Name As String) As ToolbarButton
    Function AddToolbar(ByVal Name As String) As Boolean
    Function AddButton(ByVal Name As String, ByVal Toolbar As String, ByVal ParentButton As String, ByVal AfterButton As String) As ToolbarButton
    Function RemoveButton(ByVal Name As String) As Boolean
    Function RemoveToolbar(ByVal Name As String) As Boolean
End Interface

Public Interface ToolbarButton
    Property Enabled() As Boolean
    Property Picture() As Object
    Property Pressed() As Boolean
    Property Text() As String
    Property Tooltip() As String
End Interface

Public Interface StatusBar
    Default ReadOnly Property Item(ByVal Index As Integer) As StatusBarItem
    ReadOnly Property NumPanels() As Integer
    Property ProgressBarValue() As Integer
    Property ShowProgressBar() As Boolean
End Interface

Public Interface StatusBarItem
    Property Text() As String
End Interface

Public Interface View
    Property CursorMode() As MapWinGIS.tkCursorMode
    Property MapCursor() As MapWinGIS.tkCursor
    Property SelectColor() As Color
    ReadOnly Property MapState() As String
    ReadOnly Property Draw() As Draw
    Sub ClearSelectedShapes()
    Sub Redraw()
    Sub PixelToProj(ByVal PixelX As Double, ByVal PixelY As Double, ByRef ProjX As Double, ByRef ProjY As Double)
End Interface

Public Interface Draw
    Function NewDrawing(ByVal Projection As MapWinGIS.tkDrawReferenceList) As Integer
    Sub DrawPolygon(ByVal x() As Double, ByVal y() As Double, ByVal Color As Color, ByVal FillPolygon As Boolean)
    Sub ClearDrawing(ByVal DrawHandle As Integer)
End Interface

Public Interface Project
    ReadOnly Property FileName() As String
    ' Text of the projection file (.prj) of the first layer, or Nothing.
    ReadOnly Property ProjectProjection() As String
    Function Save(ByVal FileName As String) As Boolean
End Interface

Public Interface Plugins
    Function GetPluginKey(ByVal PluginName As String) As String
    Function PluginIsLoaded(ByVal Key As String) As Boolean
    Sub StopPlugin(ByVal Key As String)
End Interface

Public Interface PreviewMap
    Sub Update(ByVal UpdateExtents As ePreviewUpdateExtents)
End Interface

' The shapes passed to IPlugin.ShapesSelected.
Public Interface SelectInfo
    Default ReadOnly Property Item(ByVal Index As Integer) As SelectedShape
    ReadOnly Property NumSelected() As Integer
End Interface

Public Interface SelectedShape
    ReadOnly Property ShapeIndex() As Integer
End Interface
