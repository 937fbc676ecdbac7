' Part of the stand-in for the MapWinGeoProc geoprocessing library: what its classes share,
' the geometry behind a MapWinGIS shape, burning a geometry into grid cells, and opening and
' writing grids through the MapWinGIS stand-in.
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.Geometries.Utilities
Imports NetTopologySuite.Algorithm.Locate

Friend Module Common
    ' No-data marker of the grids made from scratch (rasterised shapes, flow grids).
    Friend Const NoData As Double = -9999

    ' D8 neighbours in TauDEM's order: 1 = east, counter-clockwise to 8 = south-east (row 0 north).
    Friend ReadOnly DCol As Integer() = {1, 1, 0, -1, -1, -1, 0, 1}
    Friend ReadOnly DRow As Integer() = {0, -1, -1, -1, 0, 1, 1, 1}

    ' The shape's geometry, repaired when invalid; Nothing for an empty shape.
    Friend Function Valid(ByVal s As MapWinGIS.Shape) As Geometry
        If s Is Nothing OrElse s.Geometry Is Nothing OrElse s.Geometry.IsEmpty Then Return Nothing
        If s.Geometry.IsValid Then Return s.Geometry
        Return GeometryFixer.Fix(s.Geometry)
    End Function

    ' The shape's geometry when it is a polygon, else Nothing.
    Friend Function Polygonal(ByVal s As MapWinGIS.Shape) As Geometry
        Dim g As Geometry = Valid(s)
        If g Is Nothing OrElse g.Dimension <> Dimension.Surface Then Return Nothing
        Return g
    End Function

    ' The parts of an overlay result of the given dimension (an intersection of polygons may also
    ' hold the lines and points where they touch); Nothing when none is left.
    Friend Function Keep(ByVal g As Geometry, ByVal dimension As Dimension) As Geometry
        Dim parts As New List(Of Geometry)
        For i As Integer = 0 To g.NumGeometries - 1
            Dim part As Geometry = g.GetGeometryN(i)
            If Not part.IsEmpty AndAlso part.Dimension = dimension Then parts.Add(part)
        Next
        If parts.Count = 0 Then Return Nothing
        Return g.Factory.BuildGeometry(parts)
    End Function

    ' Gives value to the cells of a grid (header h, cells row by row from the top) that a geometry
    ' covers: polygons the cells whose centre lies inside, lines the cells they pass through,
    ' points the cell that holds them.
    Friend Sub Burn(ByVal g As Geometry, ByVal value As Double, ByVal h As MapWinGIS.GridHeader, ByVal cells As Double())
        Dim nc As Integer = h.NumberCols, nr As Integer = h.NumberRows
        Dim left As Double = h.XllCenter - h.dX / 2
        Dim top As Double = h.YllCenter - h.dY / 2 + nr * h.dY
        Dim setAt = Sub(x As Double, y As Double)
                        Dim c As Integer = CInt(Math.Floor((x - left) / h.dX))
                        Dim r As Integer = CInt(Math.Floor((top - y) / h.dY))
                        If c >= 0 AndAlso r >= 0 AndAlso c < nc AndAlso r < nr Then cells(r * nc + c) = value
                    End Sub
        Select Case g.Dimension
            Case Dimension.Surface
                Dim inside As New IndexedPointInAreaLocator(g)
                Dim e As Envelope = g.EnvelopeInternal
                Dim c0 As Integer = Math.Max(0, CInt(Math.Floor((e.MinX - left) / h.dX)))
                Dim c1 As Integer = Math.Min(nc - 1, CInt(Math.Floor((e.MaxX - left) / h.dX)))
                Dim r0 As Integer = Math.Max(0, CInt(Math.Floor((top - e.MaxY) / h.dY)))
                Dim r1 As Integer = Math.Min(nr - 1, CInt(Math.Floor((top - e.MinY) / h.dY)))
                For r As Integer = r0 To r1
                    For c As Integer = c0 To c1
                        If inside.Locate(New Coordinate(left + (c + 0.5) * h.dX, top - (r + 0.5) * h.dY)) <> Location.Exterior Then cells(r * nc + c) = value
                    Next
                Next
            Case Dimension.Curve
                ' Each segment is walked in steps of a quarter cell.
                Dim stepLength As Double = Math.Min(h.dX, h.dY) / 4
                For i As Integer = 0 To g.NumGeometries - 1
                    Dim pts As Coordinate() = g.GetGeometryN(i).Coordinates
                    For k As Integer = 1 To pts.Length - 1
                        Dim n As Integer = CInt(Math.Ceiling(pts(k - 1).Distance(pts(k)) / stepLength))
                        For j As Integer = 0 To n
                            Dim t As Double = If(n = 0, 0, j / n)
                            setAt(pts(k - 1).X + t * (pts(k).X - pts(k - 1).X), pts(k - 1).Y + t * (pts(k).Y - pts(k - 1).Y))
                        Next
                    Next
                Next
            Case Else
                For Each p As Coordinate In g.Coordinates
                    setAt(p.X, p.Y)
                Next
        End Select
    End Sub

    ' An opened grid, or Nothing when the file can't be read.
    Friend Function OpenGrid(ByVal fileName As String) As MapWinGIS.Grid
        Dim g As New MapWinGIS.Grid
        If String.IsNullOrEmpty(fileName) OrElse Not g.Open(fileName) Then Return Nothing
        Return g
    End Function

    ' Writes cells (row by row from the top) with the header's geometry as a grid file of the type
    ' asked for, or the one its extension names.
    Friend Function WriteGrid(ByVal fileName As String, ByVal h As MapWinGIS.GridHeader, ByVal dataType As MapWinGIS.GridDataType, ByVal cells As Double(), Optional ByVal fileType As MapWinGIS.GridFileType = MapWinGIS.GridFileType.UseExtension) As Boolean
        Dim g As New MapWinGIS.Grid
        If String.IsNullOrEmpty(fileName) OrElse Not g.CreateNew(fileName, h, dataType, h.NodataValue, True, fileType) Then Return False
        cells.CopyTo(g.Cells, 0)
        WriteGrid = g.Save(fileName, fileType)
        g.Close()
    End Function

    ' Whether cell (r, c) lies inside the grid and holds data.
    Friend Function HasData(ByVal cells As Double(), ByVal nc As Integer, ByVal nr As Integer, ByVal r As Integer, ByVal c As Integer, ByVal nodata As Double) As Boolean
        Return r >= 0 AndAlso c >= 0 AndAlso r < nr AndAlso c < nc AndAlso cells(r * nc + c) <> nodata
    End Function
End Module
