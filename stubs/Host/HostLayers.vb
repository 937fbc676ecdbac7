' Stand-in for the desktop GIS host program's layer manager and layers (MapWindow.Interfaces
' Layers and Layer): layers open their data through the MapWinGIS stand-in, a layer's handle is
' its position in the legend (so handles are renumbered after a remove), and display settings and
' labels are kept as plain state.

Imports System.Drawing
Imports System.IO
Imports MapWindow.Interfaces

Public Class HostLayers
    Implements Layers

    Private ReadOnly mHost As MainForm
    Friend ReadOnly List As New List(Of HostLayer)
    Friend Current As HostLayer

    Friend Sub New(ByVal host As MainForm)
        mHost = host
    End Sub

    Default Public ReadOnly Property Item(ByVal Handle As Integer) As Layer Implements Layers.Item
        Get
            If Handle < 0 OrElse Handle >= List.Count Then Return Nothing
            Return List(Handle)
        End Get
    End Property

    Public ReadOnly Property NumLayers() As Integer Implements Layers.NumLayers
        Get
            Return List.Count
        End Get
    End Property

    ' Handle of the layer selected in the legend, or -1.
    Public Property CurrentLayer() As Integer Implements Layers.CurrentLayer
        Get
            Return List.IndexOf(Current)
        End Get
        Set(ByVal value As Integer)
            If value < 0 OrElse value >= List.Count OrElse List(value) Is Current Then Exit Property
            Current = List(value)
            mHost.RefreshLegend()
            mHost.RaiseLayerSelected(value)
        End Set
    End Property

    ' A .shp file opens as a shapefile layer; any other file as a grid.
    Public Function Add(ByVal FileName As String, Optional ByVal LayerName As String = "") As Layer Implements Layers.Add
        If LayerName = "" Then LayerName = Path.GetFileNameWithoutExtension(FileName)
        If Path.GetExtension(FileName).ToLower() = ".shp" Then
            Dim sf As New MapWinGIS.Shapefile
            If Not sf.Open(FileName) Then Throw New IOException("Cannot open shapefile " & FileName & ": " & sf.ErrorMsg(sf.LastErrorCode))
            Return Add(sf, LayerName)
        End If
        Dim grid As New MapWinGIS.Grid
        If Not grid.Open(FileName) Then Throw New IOException("Cannot open grid " & FileName & ": " & grid.ErrorMsg(grid.LastErrorCode))
        Return Add(grid, Nothing, LayerName)
    End Function

    Public Function Add(ByVal Shapefile As MapWinGIS.Shapefile, ByVal LayerName As String) As Layer Implements Layers.Add
        Dim layerType As eLayerType
        Select Case Shapefile.ShapefileType
            Case MapWinGIS.ShpfileType.SHP_POINT : layerType = eLayerType.PointShapefile
            Case MapWinGIS.ShpfileType.SHP_POLYLINE : layerType = eLayerType.LineShapefile
            Case Else : layerType = eLayerType.PolygonShapefile
        End Select
        Dim lyr As New HostLayer(mHost, Me, Shapefile, Shapefile.Filename, LayerName, layerType)
        For i As Integer = 0 To Shapefile.NumShapes - 1
            Dim box As MapWinGIS.Extents = Shapefile.Shape(i).Extents
            lyr.Extend(box.xMin, box.yMin, box.xMax, box.yMax)
        Next
        Return Append(lyr)
    End Function

    ' The cell centres of two opposite corner cells, widened by half a cell, give the extent.
    Public Function Add(ByVal Grid As MapWinGIS.Grid, ByVal ColorScheme As MapWinGIS.GridColorScheme, ByVal LayerName As String) As Layer Implements Layers.Add
        Dim lyr As New HostLayer(mHost, Me, Grid, Grid.Filename, LayerName, eLayerType.Grid)
        lyr.ColoringScheme = ColorScheme
        Dim header As MapWinGIS.GridHeader = Grid.Header
        Dim x0, y0, x1, y1 As Double
        Grid.CellToProj(0, 0, x0, y0)
        Grid.CellToProj(header.NumberCols - 1, header.NumberRows - 1, x1, y1)
        lyr.Extend(Math.Min(x0, x1) - header.dX / 2, Math.Min(y0, y1) - header.dY / 2, Math.Max(x0, x1) + header.dX / 2, Math.Max(y0, y1) + header.dY / 2)
        Return Append(lyr)
    End Function

    ' An image layer has no file name or extent that the host can learn.
    Public Function Add(ByVal Image As MapWinGIS.Image, ByVal LayerName As String) As Layer Implements Layers.Add
        Return Append(New HostLayer(mHost, Me, Image, "", LayerName, eLayerType.Image))
    End Function

    ' The new layer becomes the current one before the plug-ins hear of it.
    Private Function Append(ByVal lyr As HostLayer) As Layer
        List.Add(lyr)
        Current = lyr
        mHost.RefreshLegend()
        mHost.RaiseLayersAdded(New Layer() {lyr})
        Return lyr
    End Function

    Public Sub Remove(ByVal Handle As Integer) Implements Layers.Remove
        If Handle < 0 OrElse Handle >= List.Count Then Exit Sub
        Dim lyr As HostLayer = List(Handle)
        List.RemoveAt(Handle)
        lyr.CloseData()
        If Current Is lyr Then Current = If(List.Count = 0, Nothing, List(Math.Min(Handle, List.Count - 1)))
        mHost.RefreshLegend()
        mHost.RaiseLayerRemoved(Handle)
    End Sub

    Public Sub Clear() Implements Layers.Clear
        For Each lyr As HostLayer In List
            lyr.CloseData()
        Next
        List.Clear()
        Current = Nothing
        mHost.RefreshLegend()
        mHost.RaiseLayersCleared()
    End Sub
End Class

' A map label as Layer.AddLabel placed it.
Public Class LabelRecord
    Public ReadOnly Text As String
    Public ReadOnly Color As Color
    Public ReadOnly X As Double
    Public ReadOnly Y As Double
    Public ReadOnly Justification As MapWinGIS.tkHJustification

    Public Sub New(ByVal text As String, ByVal color As Color, ByVal x As Double, ByVal y As Double, ByVal justification As MapWinGIS.tkHJustification)
        Me.Text = text
        Me.Color = color
        Me.X = x
        Me.Y = y
        Me.Justification = justification
    End Sub
End Class

Public Class HostLayer
    Implements Layer

    Private ReadOnly mHost As MainForm
    Private ReadOnly mOwner As HostLayers
    Private ReadOnly mData As Object
    Private ReadOnly mFileName As String
    Private ReadOnly mLayerType As eLayerType
    Private mName As String
    Private mVisible As Boolean = True
    Public ReadOnly Labels As New List(Of LabelRecord)
    Public LabelFontName As String = ""
    Public LabelFontSize As Integer
    ' Bounding box of the data in map units; images have none.
    Friend HasExtent As Boolean
    Friend XMin, YMin, XMax, YMax As Double

    Friend Sub New(ByVal host As MainForm, ByVal owner As HostLayers, ByVal data As Object, ByVal fileName As String, ByVal name As String, ByVal layerType As eLayerType)
        mHost = host
        mOwner = owner
        mData = data
        mFileName = fileName
        mName = name
        mLayerType = layerType
    End Sub

    Friend Sub Extend(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
        XMin = If(HasExtent, Math.Min(XMin, x0), x0)
        YMin = If(HasExtent, Math.Min(YMin, y0), y0)
        XMax = If(HasExtent, Math.Max(XMax, x1), x1)
        YMax = If(HasExtent, Math.Max(YMax, y1), y1)
        HasExtent = True
    End Sub

    ' Shapefile, Grid and Image all release their file with Close().
    Friend Sub CloseData()
        mData.Close()
    End Sub

    Friend Function LegendText() As String
        Dim entry As String = mName & "  [" & mLayerType.ToString() & "]"
        If Labels.Count > 0 Then entry &= "  " & Labels.Count & " labels"
        If Not mVisible Then entry &= "  (hidden)"
        Return entry
    End Function

    Public Property Name() As String Implements Layer.Name
        Get
            Return mName
        End Get
        Set(ByVal value As String)
            mName = value
            mHost.RefreshLegend()
        End Set
    End Property

    Public ReadOnly Property FileName() As String Implements Layer.FileName
        Get
            Return mFileName
        End Get
    End Property

    Public ReadOnly Property Handle() As Integer Implements Layer.Handle
        Get
            ' A handle here is the layer's list index, so it shifts after a Remove or MoveTo. In
            ' MapWindow a layer keeps the handle it got when added, and its legend position is
            ' tracked separately.
            Return mOwner.List.IndexOf(Me)
        End Get
    End Property

    Public ReadOnly Property LayerType() As eLayerType Implements Layer.LayerType
        Get
            Return mLayerType
        End Get
    End Property

    ' All layers are in one legend group, so the position in the group is the handle.
    Public ReadOnly Property GroupPosition() As Integer Implements Layer.GroupPosition
        Get
            Return Handle
        End Get
    End Property

    Public ReadOnly Property GetGridObject() As MapWinGIS.Grid Implements Layer.GetGridObject
        Get
            Return TryCast(mData, MapWinGIS.Grid)
        End Get
    End Property

    Public Function GetObject() As Object Implements Layer.GetObject
        Return mData
    End Function

    Public Property Visible() As Boolean Implements Layer.Visible
        Get
            Return mVisible
        End Get
        Set(ByVal value As Boolean)
            mVisible = value
            mHost.RefreshLegend()
        End Set
    End Property

    Public Property Color() As Color = Color.LightGreen Implements Layer.Color
    Public Property OutlineColor() As Color = Color.Black Implements Layer.OutlineColor
    Public Property DrawFill() As Boolean = True Implements Layer.DrawFill
    Public Property LineOrPointSize() As Single = 1 Implements Layer.LineOrPointSize
    Public Property ShapeLayerFillTransparency() As Single = 1 Implements Layer.ShapeLayerFillTransparency
    Public Property PointType() As MapWinGIS.tkPointType Implements Layer.PointType
    Public Property ColoringScheme() As Object Implements Layer.ColoringScheme

    Public Sub AddLabel(ByVal Text As String, ByVal TextColor As Color, ByVal xPos As Double, ByVal yPos As Double, ByVal Justification As MapWinGIS.tkHJustification) Implements Layer.AddLabel
        Labels.Add(New LabelRecord(Text, TextColor, xPos, yPos, Justification))
        mHost.RefreshLegend()
    End Sub

    Public Sub ClearLabels() Implements Layer.ClearLabels
        Labels.Clear()
        mHost.RefreshLegend()
    End Sub

    Public Sub Font(ByVal FontName As String, ByVal FontSize As Integer) Implements Layer.Font
        LabelFontName = FontName
        LabelFontSize = FontSize
    End Sub

    Public Sub UpdateLabelInfo() Implements Layer.UpdateLabelInfo
        mHost.RefreshLegend()
    End Sub

    ''' <summary>
    ''' TargetGroup is ignored and the layer only changes position in the single list. In MapWindow,
    ''' MoveTo places the layer in the given legend group.
    ''' </summary>
    Public Sub MoveTo(ByVal NewPosition As Integer, ByVal TargetGroup As Integer) Implements Layer.MoveTo
        mOwner.List.Remove(Me)
        mOwner.List.Insert(Math.Max(0, Math.Min(NewPosition, mOwner.List.Count)), Me)
        mHost.RefreshLegend()
    End Sub

    ' No map is drawn; the status bar tells which layer the view was zoomed to.
    Public Sub ZoomTo() Implements Layer.ZoomTo
        mHost.StatusPanels(0).Text = "Zoomed to " & mName
    End Sub
End Class
