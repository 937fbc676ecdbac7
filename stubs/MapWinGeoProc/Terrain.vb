' Stand-in for the TerrainAnalysis, Hydrology and DataManagement classes of the MapWinGeoProc
' geoprocessing library: slope, pit filling, D8 flow directions and contributing area from a
' DEM, and a grid written again in another file or data type. Grids are read and written
' through the MapWinGIS stand-in; flow directions use TauDEM's coding (1 = east,
' counter-clockwise to 8 = south-east).

Public Class TerrainAnalysis
    ' Writes the slope of each DEM cell (percent, or degrees when InPercent is False) from the
    ' 3x3 neighbourhood (Horn's finite differences); a neighbour outside the grid or without data
    ' takes the centre's elevation. Elevations are taken in the map units of the cell size.
    Public Shared Function Slope(ByVal DEMPath As String, ByVal ResultPath As String, Optional ByVal InPercent As Boolean = True, Optional ByVal cBack As MapWinGIS.ICallback = Nothing) As Boolean
        Dim dem As MapWinGIS.Grid = OpenGrid(DEMPath)
        If dem Is Nothing Then Return False
        Dim h As MapWinGIS.GridHeader = dem.Header
        Dim nc As Integer = h.NumberCols, nr As Integer = h.NumberRows
        Dim nodata As Double = CDbl(h.NodataValue)
        Dim z As Double() = dem.Cells
        Dim s(z.Length - 1) As Double
        Dim e(8) As Double
        For r As Integer = 0 To nr - 1
            For c As Integer = 0 To nc - 1
                Dim i As Integer = r * nc + c
                s(i) = nodata
                If z(i) = nodata Then Continue For
                ' e holds the 3x3 window row by row from the north-west corner.
                For k As Integer = 0 To 8
                    Dim rr As Integer = r + k \ 3 - 1, cc As Integer = c + k Mod 3 - 1
                    e(k) = If(HasData(z, nc, nr, rr, cc, nodata), z(rr * nc + cc), z(i))
                Next
                Dim dzdx As Double = ((e(2) + 2 * e(5) + e(8)) - (e(0) + 2 * e(3) + e(6))) / (8 * h.dX)
                Dim dzdy As Double = ((e(0) + 2 * e(1) + e(2)) - (e(6) + 2 * e(7) + e(8))) / (8 * h.dY)
                Dim rise As Double = Math.Sqrt(dzdx * dzdx + dzdy * dzdy)
                s(i) = If(InPercent, 100 * rise, Math.Atan(rise) * 180 / Math.PI)
            Next
            If cBack IsNot Nothing Then cBack.Progress("Slope", CInt(100 * (r + 1) / nr), "Slope")
        Next
        Return WriteGrid(ResultPath, h, MapWinGIS.GridDataType.FloatDataType, s)
    End Function
End Class

Public Class Hydrology
    ' Writes the DEM with its pits filled: each cell is raised to the lowest level at which water
    ' could leave it for the grid's edge or a no-data cell (priority flood from those edges).
    Public Shared Function Fill(ByVal DEMPath As String, ByVal ResultPath As String, Optional ByVal cBack As MapWinGIS.ICallback = Nothing) As Boolean
        Dim dem As MapWinGIS.Grid = OpenGrid(DEMPath)
        If dem Is Nothing Then Return False
        Dim h As MapWinGIS.GridHeader = dem.Header
        Dim nc As Integer = h.NumberCols, nr As Integer = h.NumberRows
        Dim nodata As Double = CDbl(h.NodataValue)
        Dim z As Double() = dem.Cells
        Dim reached(z.Length - 1) As Boolean
        Dim front As New SortedSet(Of (Double, Integer))
        For i As Integer = 0 To z.Length - 1
            If z(i) <> nodata AndAlso OnEdge(z, nc, nr, i, nodata) Then
                reached(i) = True
                front.Add((z(i), i))
            End If
        Next
        While front.Count > 0
            Dim lowest As (Double, Integer) = front.Min
            front.Remove(lowest)
            Dim r As Integer = lowest.Item2 \ nc, c As Integer = lowest.Item2 Mod nc
            For k As Integer = 0 To 7
                Dim rr As Integer = r + DRow(k), cc As Integer = c + DCol(k)
                If Not HasData(z, nc, nr, rr, cc, nodata) OrElse reached(rr * nc + cc) Then Continue For
                Dim j As Integer = rr * nc + cc
                reached(j) = True
                z(j) = Math.Max(z(j), lowest.Item1)
                front.Add((z(j), j))
            Next
        End While
        Return WriteGrid(ResultPath, h, dem.DataType, z)
    End Function

    ' Writes the D8 flow direction of each cell of a filled DEM (steepest drop to one of its eight
    ' neighbours) and, when SlopePath is given, that drop over distance. A cell at the grid's edge
    ' or beside no-data with no lower neighbour drains out of the grid; cells of a flat drain
    ' towards the nearest cell of the flat that already drains. Threads and ShowOutput change
    ' nothing here.
    Public Shared Function D8(ByVal FilledDEMPath As String, ByVal D8Path As String, ByVal SlopePath As String, Optional ByVal Threads As Integer = 1, Optional ByVal ShowOutput As Boolean = False) As Boolean
        Dim dem As MapWinGIS.Grid = OpenGrid(FilledDEMPath)
        If dem Is Nothing Then Return False
        Dim h As MapWinGIS.GridHeader = dem.Header
        Dim nc As Integer = h.NumberCols, nr As Integer = h.NumberRows
        Dim nodata As Double = CDbl(h.NodataValue)
        Dim z As Double() = dem.Cells
        Dim dir(z.Length - 1) As Double
        Dim sd8(z.Length - 1) As Double
        Dim drains As New Queue(Of Integer)
        For i As Integer = 0 To z.Length - 1
            sd8(i) = NoData
            If z(i) = nodata Then
                dir(i) = NoData
                Continue For
            End If
            Dim r As Integer = i \ nc, c As Integer = i Mod nc
            Dim best As Double = 0
            For k As Integer = 0 To 7
                Dim rr As Integer = r + DRow(k), cc As Integer = c + DCol(k)
                If Not HasData(z, nc, nr, rr, cc, nodata) Then
                    If dir(i) = 0 Then dir(i) = k + 1
                    Continue For
                End If
                Dim drop As Double = (z(i) - z(rr * nc + cc)) / Math.Sqrt((DCol(k) * h.dX) ^ 2 + (DRow(k) * h.dY) ^ 2)
                If drop > best Then
                    best = drop
                    dir(i) = k + 1
                End If
            Next
            If dir(i) <> 0 Then
                sd8(i) = best
                drains.Enqueue(i)
            End If
        Next
        ' Flats: breadth first from the cells that drain, over cells of equal height.
        While drains.Count > 0
            Dim i As Integer = drains.Dequeue()
            Dim r As Integer = i \ nc, c As Integer = i Mod nc
            For k As Integer = 0 To 7
                Dim rr As Integer = r + DRow(k), cc As Integer = c + DCol(k)
                If Not HasData(z, nc, nr, rr, cc, nodata) Then Continue For
                Dim j As Integer = rr * nc + cc
                If dir(j) <> 0 OrElse z(j) <> z(i) Then Continue For
                dir(j) = (k + 4) Mod 8 + 1
                sd8(j) = 0
                drains.Enqueue(j)
            Next
        End While
        ' A pit left unfilled has no direction.
        For i As Integer = 0 To dir.Length - 1
            If dir(i) = 0 Then dir(i) = NoData
        Next
        Dim out As New MapWinGIS.GridHeader
        out.CopyFrom(h)
        out.NodataValue = NoData
        If Not WriteGrid(D8Path, out, MapWinGIS.GridDataType.ShortDataType, dir) Then Return False
        Return String.IsNullOrEmpty(SlopePath) OrElse WriteGrid(SlopePath, out, MapWinGIS.GridDataType.FloatDataType, sd8)
    End Function

    ' Writes the D8 contributing area of each cell in cells, itself included. With EdgeCheck, a
    ' cell whose area takes in a cell on the outer edge of the grid (where flow from beyond the
    ' grid may come in) gets no-data; no-data cells inside the grid are taken as outside the area
    ' and bringing no flow. Outlets are not used here: the area is written for every cell.
    Public Shared Function AreaD8(ByVal D8Path As String, ByVal OutletsPath As String, ByVal ResultPath As String, Optional ByVal UseOutlets As Boolean = False, Optional ByVal EdgeCheck As Boolean = True, Optional ByVal Threads As Integer = 1, Optional ByVal ShowOutput As Boolean = False) As Boolean
        Dim d8grid As MapWinGIS.Grid = OpenGrid(D8Path)
        If d8grid Is Nothing Then Return False
        Dim h As MapWinGIS.GridHeader = d8grid.Header
        Dim nc As Integer = h.NumberCols, nr As Integer = h.NumberRows
        Dim dir As Double() = d8grid.Cells
        Dim valid As Func(Of Integer, Boolean) = Function(i) dir(i) >= 1 AndAlso dir(i) <= 8
        Dim target(dir.Length - 1) As Integer
        Dim upstream(dir.Length - 1) As Integer
        Dim area(dir.Length - 1) As Double
        Dim fromEdge(dir.Length - 1) As Boolean
        For i As Integer = 0 To dir.Length - 1
            target(i) = -1
            If Not valid(i) Then Continue For
            Dim r As Integer = i \ nc, c As Integer = i Mod nc
            area(i) = 1
            fromEdge(i) = EdgeCheck AndAlso (r = 0 OrElse c = 0 OrElse r = nr - 1 OrElse c = nc - 1)
            Dim k As Integer = CInt(dir(i)) - 1
            Dim rr As Integer = r + DRow(k), cc As Integer = c + DCol(k)
            If rr >= 0 AndAlso cc >= 0 AndAlso rr < nr AndAlso cc < nc AndAlso valid(rr * nc + cc) Then
                target(i) = rr * nc + cc
                upstream(target(i)) += 1
            End If
        Next
        ' Cells are passed on downstream once all that drains into them is counted.
        Dim ready As New Queue(Of Integer)
        For i As Integer = 0 To dir.Length - 1
            If valid(i) AndAlso upstream(i) = 0 Then ready.Enqueue(i)
        Next
        While ready.Count > 0
            Dim i As Integer = ready.Dequeue()
            Dim j As Integer = target(i)
            If j < 0 Then Continue While
            area(j) += area(i)
            fromEdge(j) = fromEdge(j) OrElse fromEdge(i)
            upstream(j) -= 1
            If upstream(j) = 0 Then ready.Enqueue(j)
        End While
        For i As Integer = 0 To dir.Length - 1
            If Not valid(i) OrElse fromEdge(i) Then area(i) = NoData
        Next
        Dim out As New MapWinGIS.GridHeader
        out.CopyFrom(h)
        out.NodataValue = NoData
        Return WriteGrid(ResultPath, out, MapWinGIS.GridDataType.FloatDataType, area)
    End Function

    ' Whether a cell lies on the grid's edge or beside a no-data cell.
    Private Shared Function OnEdge(ByVal z As Double(), ByVal nc As Integer, ByVal nr As Integer, ByVal i As Integer, ByVal nodata As Double) As Boolean
        For k As Integer = 0 To 7
            If Not HasData(z, nc, nr, i \ nc + DRow(k), i Mod nc + DCol(k), nodata) Then Return True
        Next
        Return False
    End Function
End Class

Public Class DataManagement
    ' Writes the grid again as NewFilename in the file type and data type asked for (the input's
    ' data type for UnknownDataType), each value that is not no-data multiplied by Multiplier.
    Public Shared Function ChangeGridFormat(ByVal OrigFilename As String, ByVal NewFilename As String, ByVal NewFileType As MapWinGIS.GridFileType, ByVal NewDataType As MapWinGIS.GridDataType, Optional ByVal Multiplier As Double = 1) As Boolean
        Dim g As MapWinGIS.Grid = OpenGrid(OrigFilename)
        If g Is Nothing Then Return False
        Dim nodata As Double = CDbl(g.Header.NodataValue)
        Dim cells As Double() = g.Cells
        For i As Integer = 0 To cells.Length - 1
            If cells(i) <> nodata Then cells(i) *= Multiplier
        Next
        Return WriteGrid(NewFilename, g.Header, If(NewDataType = MapWinGIS.GridDataType.UnknownDataType, g.DataType, NewDataType), cells, NewFileType)
    End Function
End Class
