' Stand-in for the Utils class of the MapWinGeoProc geoprocessing library: a shape's centroid
' and area (NetTopologySuite), and a shapefile turned into a grid by one of its attributes.
Imports System.Globalization
Imports NetTopologySuite.Geometries

Public Class Utils
    ' The centre of mass of the shape; Nothing for an empty shape.
    Public Shared Function Centroid(ByVal Shape As MapWinGIS.Shape) As MapWinGIS.Point
        Dim g As Geometry = Valid(Shape)
        If g Is Nothing Then Return Nothing
        Dim p As NetTopologySuite.Geometries.Point = g.Centroid
        Return New MapWinGIS.Point(p.X, p.Y)
    End Function

    ' Planar area in map units squared (0 for lines and points).
    Public Shared Function Area(ByVal Shape As MapWinGIS.Shape) As Double
        Dim g As Geometry = Valid(Shape)
        If g Is Nothing Then Return 0
        Return g.Area
    End Function

    ' As below, over the extent of all the shapes.
    Public Shared Function ShapefileToGrid(ByVal InShapefile As String, ByVal OutGridfile As String, ByVal GridFileType As MapWinGIS.GridFileType, ByVal GridDataType As MapWinGIS.GridDataType, ByVal ValueField As String, ByVal CellSize As Double, ByVal cBack As MapWinGIS.ICallback) As Boolean
        Return ShapefileToGrid(InShapefile, OutGridfile, GridFileType, GridDataType, ValueField, CellSize, Nothing, cBack)
    End Function

    ' Writes a grid of square cells of CellSize over GridExtents (anchored at its top-left corner),
    ' each cell holding the numeric value of field ValueField of the shape that covers it
    ' (polygons by cell centre, lines the cells they cross, points their cell; a later shape wins);
    ' other cells, and shapes whose value is not a number, give no-data (-9999).
    Public Shared Function ShapefileToGrid(ByVal InShapefile As String, ByVal OutGridfile As String, ByVal GridFileType As MapWinGIS.GridFileType, ByVal GridDataType As MapWinGIS.GridDataType, ByVal ValueField As String, ByVal CellSize As Double, ByVal GridExtents As MapWinGIS.Extents, ByVal cBack As MapWinGIS.ICallback) As Boolean
        Dim sf As New MapWinGIS.Shapefile
        If CellSize <= 0 OrElse Not sf.Open(InShapefile) Then Return False
        Dim field As Integer = -1
        For f As Integer = 0 To sf.NumFields - 1
            If String.Equals(sf.Field(f).Name, ValueField, StringComparison.OrdinalIgnoreCase) Then field = f
        Next
        Dim e As New Envelope
        If GridExtents IsNot Nothing Then
            e = GridExtents.ToEnvelope()
        Else
            For i As Integer = 0 To sf.NumShapes - 1
                If sf.Shape(i).Geometry IsNot Nothing Then e.ExpandToInclude(sf.Shape(i).Geometry.EnvelopeInternal)
            Next
        End If
        If field < 0 OrElse e.IsNull Then Return False

        Dim h As New MapWinGIS.GridHeader
        h.NumberCols = Math.Max(1, CInt(Math.Ceiling(e.Width / CellSize - 0.000001)))
        h.NumberRows = Math.Max(1, CInt(Math.Ceiling(e.Height / CellSize - 0.000001)))
        h.dX = CellSize
        h.dY = CellSize
        h.XllCenter = e.MinX + CellSize / 2
        h.YllCenter = e.MaxY - h.NumberRows * CellSize + CellSize / 2
        h.NodataValue = NoData
        h.Projection = sf.Projection
        Dim cells(h.NumberCols * h.NumberRows - 1) As Double
        For i As Integer = 0 To cells.Length - 1
            cells(i) = NoData
        Next
        For i As Integer = 0 To sf.NumShapes - 1
            Dim g As Geometry = Valid(sf.Shape(i))
            Dim value As Double
            If g IsNot Nothing AndAlso Double.TryParse(Convert.ToString(sf.CellValue(field, i), CultureInfo.InvariantCulture), NumberStyles.Float, CultureInfo.InvariantCulture, value) Then Burn(g, value, h, cells)
        Next
        Return WriteGrid(OutGridfile, h, GridDataType, cells, GridFileType)
    End Function
End Class
