' Stand-in for the geometry objects of the MapWinGIS map control library: Point, Extents,
' Shape, the Utils helper (also UtilsClass: area, length, point in polygon, grid to image)
' and Image. Shapes hold a NetTopologySuite geometry, which does the computing.
Imports NetTopologySuite.Geometries

Public Class Point
    Private mX As Double
    Private mY As Double

    Public Sub New()
    End Sub

    Friend Sub New(ByVal x As Double, ByVal y As Double)
        mX = x
        mY = y
    End Sub

    Public ReadOnly Property x As Double
        Get
            Return mX
        End Get
    End Property

    Public ReadOnly Property y As Double
        Get
            Return mY
        End Get
    End Property
End Class

Public Class Extents
    Private mXMin, mYMin, mXMax, mYMax As Double

    Public Sub New()
    End Sub

    Friend Sub New(ByVal env As Envelope)
        If env IsNot Nothing AndAlso Not env.IsNull Then SetBounds(env.MinX, env.MinY, 0, env.MaxX, env.MaxY, 0)
    End Sub

    Public Sub SetBounds(ByVal xMin As Double, ByVal yMin As Double, ByVal zMin As Double, ByVal xMax As Double, ByVal yMax As Double, ByVal zMax As Double)
        mXMin = Math.Min(xMin, xMax)
        mXMax = Math.Max(xMin, xMax)
        mYMin = Math.Min(yMin, yMax)
        mYMax = Math.Max(yMin, yMax)
    End Sub

    Public ReadOnly Property xMin As Double
        Get
            Return mXMin
        End Get
    End Property

    Public ReadOnly Property xMax As Double
        Get
            Return mXMax
        End Get
    End Property

    Public ReadOnly Property yMin As Double
        Get
            Return mYMin
        End Get
    End Property

    Public ReadOnly Property yMax As Double
        Get
            Return mYMax
        End Get
    End Property

    Friend Function ToEnvelope() As Envelope
        Return New Envelope(mXMin, mXMax, mYMin, mYMax)
    End Function
End Class

Public Class Shape
    ' The factory every stand-in uses to build geometries (plain double coordinates).
    Friend Shared ReadOnly Factory As New GeometryFactory()

    ' Nothing for an empty shape.
    Friend Property Geometry As Geometry

    Public Sub New()
    End Sub

    Friend Sub New(ByVal geom As Geometry)
        Geometry = geom
    End Sub

    Public ReadOnly Property numPoints As Integer
        Get
            If Geometry Is Nothing Then Return 0
            Return Geometry.NumPoints
        End Get
    End Property

    ' Vertex index over all parts in file order; Nothing past the last vertex.
    Public ReadOnly Property Point(ByVal PointIndex As Integer) As Point
        Get
            If Geometry Is Nothing OrElse PointIndex < 0 OrElse PointIndex >= Geometry.NumPoints Then Return Nothing
            Dim c As Coordinate = Geometry.Coordinates(PointIndex)
            Return New Point(c.X, c.Y)
        End Get
    End Property

    Public ReadOnly Property Extents As Extents
        Get
            If Geometry Is Nothing Then Return New Extents()
            Return New Extents(Geometry.EnvelopeInternal)
        End Get
    End Property
End Class

Public Class Utils
    Public Function Area(ByVal Shape As Shape) As Double
        If Shape Is Nothing OrElse Shape.Geometry Is Nothing Then Return 0
        Return Shape.Geometry.Area
    End Function

    Public Function Length(ByVal Shape As Shape) As Double
        If Shape Is Nothing OrElse Shape.Geometry Is Nothing Then Return 0
        Return Shape.Geometry.Length
    End Function

    ' True when the point lies inside the polygon or on its boundary.
    Public Function PointInPolygon(ByVal Shape As Shape, ByVal TestPoint As Point) As Boolean
        If Shape Is Nothing OrElse Shape.Geometry Is Nothing OrElse TestPoint Is Nothing Then Return False
        Return Shape.Geometry.Covers(Shape.Factory.CreatePoint(New Coordinate(TestPoint.x, TestPoint.y)))
    End Function

    ' Nothing renders here: the image carries the grid and its colour scheme.
    Public Function GridToImage(ByVal Grid As Grid, ByVal ColorScheme As GridColorScheme) As Image
        If Grid Is Nothing OrElse Grid.Header.NumberCols = 0 Then Return Nothing
        Dim img As New Image
        img.Grid = Grid
        img.ColorScheme = ColorScheme
        img.Filename = Grid.Filename
        Return img
    End Function
End Class

Public Class UtilsClass
    Inherits Utils
End Class

' A picture layer source; raster files open through Grid, and the image keeps that grid.
Public Class Image
    Friend Property Filename As String = ""
    Friend Property Grid As Grid
    Friend Property ColorScheme As GridColorScheme

    Public Function Open(ByVal ImageFileName As String) As Boolean
        Close()
        Dim g As New Grid
        If Not g.Open(ImageFileName) Then Return False
        Grid = g
        Filename = ImageFileName
        Return True
    End Function

    Public Function Close() As Boolean
        If Grid IsNot Nothing Then Grid.Close()
        Grid = Nothing
        Filename = ""
        Return True
    End Function
End Class
