' Stand-in for the SpatialOperations class of the MapWinGeoProc geoprocessing library: merging
' two polygons, intersecting shapes, clipping a shapefile or a grid by a polygon. The overlays
' are NetTopologySuite's; the files are read and written through the MapWinGIS stand-in.
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.Geometries.Prepared

Public Class SpatialOperations
    ' Unions two polygons that overlap or share an edge into Result and returns True; polygons
    ' that meet only at points, or not at all, give False and leave Result as it was.
    Public Shared Function MergeShapes(ByVal Shape1 As MapWinGIS.Shape, ByVal Shape2 As MapWinGIS.Shape, ByRef Result As MapWinGIS.Shape) As Boolean
        Dim a As Geometry = Polygonal(Shape1)
        Dim b As Geometry = Polygonal(Shape2)
        If a Is Nothing OrElse b Is Nothing Then Return False
        Dim m As IntersectionMatrix = a.Relate(b)
        If m.Get(Location.Interior, Location.Interior) = Dimension.False AndAlso m.Get(Location.Boundary, Location.Boundary) <> Dimension.Curve Then Return False
        Result = New MapWinGIS.Shape(Keep(a.Union(b), Dimension.Surface))
        Return True
    End Function

    ' The part of Shape1 inside Shape2, of Shape1's kind (polygon, line or point); a shape without
    ' points when they don't overlap.
    Public Shared Function Intersection(ByVal Shape1 As MapWinGIS.Shape, ByVal Shape2 As MapWinGIS.Shape) As MapWinGIS.Shape
        Dim a As Geometry = Valid(Shape1)
        Dim b As Geometry = Valid(Shape2)
        If a Is Nothing OrElse b Is Nothing OrElse Not a.EnvelopeInternal.Intersects(b.EnvelopeInternal) Then Return New MapWinGIS.Shape()
        Return New MapWinGIS.Shape(Keep(a.Intersection(b), a.Dimension))
    End Function

    ' Writes ResultShapefile with the shapes of InputShapefile cut to the polygon, each with its
    ' attributes (unless CopyAttributes is False) and the input's projection. SpeedOptimized only
    ' picks a way of working; the result is the same, so it changes nothing here.
    Public Shared Function ClipShapesWithPolygon(ByVal InputShapefile As String, ByVal ClipPolygon As MapWinGIS.Shape, ByVal ResultShapefile As String, Optional ByVal SpeedOptimized As Boolean = True, Optional ByVal CopyAttributes As Boolean = True) As Boolean
        Dim clip As Geometry = Polygonal(ClipPolygon)
        Dim src As New MapWinGIS.Shapefile
        If clip Is Nothing OrElse Not src.Open(InputShapefile) Then Return False
        Dim result As New MapWinGIS.Shapefile
        result.Projection = src.Projection
        If Not result.CreateNew(ResultShapefile, src.ShapefileType) Then Return False
        Dim fields As Integer = If(CopyAttributes, src.NumFields, 0)
        For f As Integer = 0 To fields - 1
            result.EditInsertField(src.Field(f), result.NumFields)
        Next
        Dim inside As IPreparedGeometry = PreparedGeometryFactory.Prepare(clip)
        For i As Integer = 0 To src.NumShapes - 1
            Dim g As Geometry = Valid(src.Shape(i))
            If g Is Nothing OrElse Not inside.Intersects(g) Then Continue For
            Dim piece As Geometry = If(inside.Covers(g), g, Keep(g.Intersection(clip), g.Dimension))
            If piece Is Nothing Then Continue For
            Dim row As Integer = result.NumShapes
            result.EditInsertShape(New MapWinGIS.Shape(piece), row)
            For f As Integer = 0 To fields - 1
                result.EditCellValue(f, row, src.CellValue(f, i))
            Next
        Next
        src.Close()
        ClipShapesWithPolygon = result.StopEditingShapes(True, True)
        result.Close()
    End Function

    ' Writes ResultGridfile (its type from its extension) with the cells of the input grid that
    ' cover the polygon's extent; cells whose centre lies outside the polygon become no-data.
    ' FastMethod only picks a way of working; the cells are the same, so it changes nothing here.
    Public Shared Function ClipGridWithPolygon(ByVal InputGridfile As String, ByVal ClipPolygon As MapWinGIS.Shape, ByVal ResultGridfile As String, Optional ByVal FastMethod As Boolean = False) As Boolean
        Dim poly As Geometry = Polygonal(ClipPolygon)
        Dim src As MapWinGIS.Grid = OpenGrid(InputGridfile)
        If poly Is Nothing OrElse src Is Nothing Then Return False
        Dim h As MapWinGIS.GridHeader = src.Header
        ' The cells that the polygon's extent overlaps.
        Dim e As Envelope = poly.EnvelopeInternal
        Dim left As Double = h.XllCenter - h.dX / 2
        Dim top As Double = h.YllCenter - h.dY / 2 + h.NumberRows * h.dY
        Dim c0 As Integer = Math.Max(0, CInt(Math.Floor((e.MinX - left) / h.dX)))
        Dim c1 As Integer = Math.Min(h.NumberCols - 1, CInt(Math.Ceiling((e.MaxX - left) / h.dX)) - 1)
        Dim r0 As Integer = Math.Max(0, CInt(Math.Floor((top - e.MaxY) / h.dY)))
        Dim r1 As Integer = Math.Min(h.NumberRows - 1, CInt(Math.Ceiling((top - e.MinY) / h.dY)) - 1)
        If c1 < c0 OrElse r1 < r0 Then Return False

        Dim out As New MapWinGIS.GridHeader
        out.CopyFrom(h)
        out.NumberCols = c1 - c0 + 1
        out.NumberRows = r1 - r0 + 1
        out.XllCenter = h.XllCenter + c0 * h.dX
        out.YllCenter = h.YllCenter + (h.NumberRows - 1 - r1) * h.dY
        Dim nodata As Double = CDbl(h.NodataValue)
        Dim cells(out.NumberCols * out.NumberRows - 1) As Double
        For i As Integer = 0 To cells.Length - 1
            cells(i) = nodata
        Next
        ' The polygon marks its cells with NaN, which then take the input's values.
        Burn(poly, Double.NaN, out, cells)
        For r As Integer = 0 To out.NumberRows - 1
            For c As Integer = 0 To out.NumberCols - 1
                If Double.IsNaN(cells(r * out.NumberCols + c)) Then cells(r * out.NumberCols + c) = src.Cells((r0 + r) * h.NumberCols + c0 + c)
            Next
        Next
        Return WriteGrid(ResultGridfile, out, src.DataType, cells)
    End Function
End Class
