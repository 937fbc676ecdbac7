' Stand-in for the plug-in interface of the host program's interface library
' (MapWindow.Interfaces.IPlugin): the members a plug-in implements and the host calls.

Public Interface IPlugin
    ReadOnly Property Name() As String
    ReadOnly Property Author() As String
    ReadOnly Property SerialNumber() As String
    ReadOnly Property Description() As String
    ReadOnly Property BuildDate() As String
    ReadOnly Property Version() As String

    Sub Initialize(ByVal MapWin As IMapWin, ByVal ParentHandle As Integer)
    Sub Terminate()
    Sub ItemClicked(ByVal ItemName As String, ByRef Handled As Boolean)
    Sub LayerRemoved(ByVal Handle As Integer)
    Sub LayersAdded(ByVal Layers() As Layer)
    Sub LayersCleared()
    Sub LayerSelected(ByVal Handle As Integer)
    Sub LegendDoubleClick(ByVal Handle As Integer, ByVal Location As ClickLocation, ByRef Handled As Boolean)
    Sub LegendMouseDown(ByVal Handle As Integer, ByVal Button As Integer, ByVal Location As ClickLocation, ByRef Handled As Boolean)
    Sub LegendMouseUp(ByVal Handle As Integer, ByVal Button As Integer, ByVal Location As ClickLocation, ByRef Handled As Boolean)
    Sub MapDragFinished(ByVal Bounds As System.Drawing.Rectangle, ByRef Handled As Boolean)
    Sub MapExtentsChanged()
    Sub MapMouseDown(ByVal Button As Integer, ByVal Shift As Integer, ByVal x As Integer, ByVal y As Integer, ByRef Handled As Boolean)
    Sub MapMouseMove(ByVal ScreenX As Integer, ByVal ScreenY As Integer, ByRef Handled As Boolean)
    Sub MapMouseUp(ByVal Button As Integer, ByVal Shift As Integer, ByVal x As Integer, ByVal y As Integer, ByRef Handled As Boolean)
    Sub Message(ByVal msg As String, ByRef Handled As Boolean)
    Sub ShapesSelected(ByVal Handle As Integer, ByVal SelectInfo As SelectInfo)
    Sub PluginLoading()
    Sub ProjectLoading(ByVal ProjectFile As String, ByVal SettingsString As String)
    Sub ProjectSaving(ByVal ProjectFile As String, ByRef SettingsString As String)
End Interface
