''' <summary>
''' The watershed the input tables are written from: its subbasins and their reaches, read from the
''' subbasin and stream shapefiles and the DEM. frmWriteTables opens one per run and hands it to the
''' CreateTables routines that need it. Map units are taken to be metres.
''' </summary>
Public Class clsSWATWatershed

    ''' <summary>
    ''' A subbasin and its reach: the stream pieces whose middle lies in the subbasin.
    ''' </summary>
    Public Class Subbasin
        ''' <summary>The value of the subbasin shapefile's id field.</summary>
        Public Id As Integer
        Public AreaKm2 As Double
        ''' <summary>Of the centroid, in degrees (WGS84) when the shapefile has a projection.</summary>
        Public Latitude As Double
        ''' <summary>Mean of the DEM cells whose centres lie in the subbasin, in DEM units.</summary>
        Public MeanElevation As Double
        ''' <summary>Mean land slope of those cells, m/m.</summary>
        Public MeanSlope As Double
        Public ReachLengthKm As Double
        ''' <summary>Drop from the reach's highest end to its outlet over its length, m/m.</summary>
        Public ReachSlope As Double
        ''' <summary>The id of the subbasin the reach flows into; 0 at a watershed outlet.</summary>
        Public DownstreamId As Integer
        ''' <summary>The subbasin's own area and that of every subbasin upstream of it, km2.</summary>
        Public DrainageAreaKm2 As Double
    End Class

    ''' <summary>In the order of their ids.</summary>
    Public ReadOnly Subbasins As New List(Of Subbasin)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads the subbasins, the reaches and the DEM. Returns "" when all is well, otherwise a message
    ''' saying what is wrong; the caller then writes no table. The id field is the one the
    ''' subwatershed definition chose (g_OSCfg). A reach flows out at its lower end (DEM), into the
    ''' subbasin that lies one DEM cell further on in the direction of its last segment.
    ''' </summary>
    Public Function Open(ByVal aSubbasinShapefile As String, ByVal aStreamShapefile As String, ByVal aDemPath As String) As String
        Subbasins.Clear()
        Dim sfSub As New MapWinGIS.Shapefile
        If Not sfSub.Open(aSubbasinShapefile) Then Return "Unable to open the subbasin shapefile '" & aSubbasinShapefile & "'."
        Dim idField As Integer = -1
        For i As Integer = 0 To sfSub.NumFields - 1
            If String.Equals(sfSub.Field(i).Name, g_OSCfg.SubWatershedIdFieldName, StringComparison.OrdinalIgnoreCase) Then idField = i
        Next
        If idField < 0 Then Return "The subbasin shapefile '" & aSubbasinShapefile & "' has no id field '" & g_OSCfg.SubWatershedIdFieldName & "'. Choose it in the Subwatershed Definition."
        Dim sfStream As New MapWinGIS.Shapefile
        If Not sfStream.Open(aStreamShapefile) Then Return "Unable to open the stream shapefile '" & aStreamShapefile & "'."
        Dim dem As New MapWinGIS.Grid
        If Not dem.Open(aDemPath) Then Return "Unable to open the DEM '" & aDemPath & "'."

        Dim utils As New MapWinGIS.Utils
        Dim byId As New Dictionary(Of Integer, Subbasin)
        sfSub.BeginPointInShapefile()
        For i As Integer = 0 To sfSub.NumShapes - 1
            Dim shp As MapWinGIS.Shape = sfSub.Shape(i)
            Dim aSub As New Subbasin
            aSub.Id = CInt(sfSub.CellValue(idField, i))
            If byId.ContainsKey(aSub.Id) Then Return "Subbasin id " & aSub.Id & " is given to more than one shape of '" & aSubbasinShapefile & "'."
            byId.Add(aSub.Id, aSub)
            aSub.AreaKm2 = utils.Area(shp) / 1000000.0
            Dim centre As MapWinGIS.Point = MapWinGeoProc.Utils.Centroid(shp)
            Dim x As Double = centre.x
            Dim y As Double = centre.y
            If sfSub.Projection <> "" Then MapWinGeoProc.SpatialReference.ProjectPoint(x, y, sfSub.Projection, "+proj=longlat +ellps=WGS84 +datum=WGS84 +no_defs")
            aSub.Latitude = y

            ' The DEM cells whose centres lie in the subbasin.
            Dim c0, r0, c1, r1 As Integer
            dem.ProjToCell(shp.Extents.xMin, shp.Extents.yMax, c0, r0)
            dem.ProjToCell(shp.Extents.xMax, shp.Extents.yMin, c1, r1)
            Dim nCells As Integer = 0
            Dim nSlopes As Integer = 0
            Dim sumZ As Double = 0
            Dim sumSlope As Double = 0
            For r As Integer = r0 To r1
                For c As Integer = c0 To c1
                    Dim cx, cy As Double
                    dem.CellToProj(c, r, cx, cy)
                    Dim z As Double = Elevation(dem, c, r)
                    If Double.IsNaN(z) OrElse Not sfSub.PointInShape(i, cx, cy) Then Continue For
                    nCells += 1
                    sumZ += z
                    Dim s As Double = CellSlope(dem, c, r)
                    If Not Double.IsNaN(s) Then
                        nSlopes += 1
                        sumSlope += s
                    End If
                Next
            Next
            If nCells = 0 Then Return "Subbasin " & aSub.Id & " holds no cell of the DEM '" & aDemPath & "'."
            aSub.MeanElevation = sumZ / nCells
            If nSlopes > 0 Then aSub.MeanSlope = sumSlope / nSlopes
            Subbasins.Add(aSub)
        Next

        ' Each subbasin's reach: its length, its highest end and its outlet (the lowest end, with the
        ' vertex before it).
        Dim top(Subbasins.Count - 1) As Double
        Dim outlet(Subbasins.Count - 1)() As Double
        For j As Integer = 0 To sfStream.NumShapes - 1
            Dim line As MapWinGIS.Shape = sfStream.Shape(j)
            If line Is Nothing OrElse line.numPoints < 2 Then Continue For
            Dim n As Integer = line.numPoints
            Dim k As Integer = ShapeAt(sfSub, (line.Point((n - 1) \ 2).x + line.Point(n \ 2).x) / 2, (line.Point((n - 1) \ 2).y + line.Point(n \ 2).y) / 2, -1)
            If k < 0 Then Continue For
            Dim zFirst As Double = ElevationAt(dem, line.Point(0))
            Dim zLast As Double = ElevationAt(dem, line.Point(n - 1))
            If Double.IsNaN(zFirst) OrElse Double.IsNaN(zLast) Then Return "A stream of subbasin " & Subbasins(k).Id & " ends outside the DEM '" & aDemPath & "'."
            ' A line drawn against the flow has its outlet at its first vertex.
            Dim down As Integer = If(zLast <= zFirst, n - 1, 0)
            Dim before As Integer = If(down = 0, 1, n - 2)
            Subbasins(k).ReachLengthKm += utils.Length(line) / 1000.0
            If outlet(k) Is Nothing Then top(k) = Double.MinValue
            top(k) = Math.Max(top(k), Math.Max(zFirst, zLast))
            If outlet(k) Is Nothing OrElse Math.Min(zFirst, zLast) < outlet(k)(2) Then
                outlet(k) = New Double() {line.Point(down).x, line.Point(down).y, Math.Min(zFirst, zLast), line.Point(before).x, line.Point(before).y}
            End If
        Next

        Dim cell As Double = Math.Max(dem.Header.dX, dem.Header.dY)
        For k As Integer = 0 To Subbasins.Count - 1
            Dim aSub As Subbasin = Subbasins(k)
            If outlet(k) Is Nothing Then Return "Subbasin " & aSub.Id & " has no stream in '" & aStreamShapefile & "'."
            aSub.ReachSlope = (top(k) - outlet(k)(2)) / (aSub.ReachLengthKm * 1000.0)
            Dim dx As Double = outlet(k)(0) - outlet(k)(3)
            Dim dy As Double = outlet(k)(1) - outlet(k)(4)
            Dim d As Double = Math.Sqrt(dx * dx + dy * dy)
            Dim into As Integer = -1
            If d > 0 Then into = ShapeAt(sfSub, outlet(k)(0) + dx / d * cell, outlet(k)(1) + dy / d * cell, k)
            If into >= 0 Then aSub.DownstreamId = Subbasins(into).Id
        Next
        sfSub.EndPointInShapefile()

        ' Each area counts in its own subbasin and in every one downstream of it.
        For Each aSub As Subbasin In Subbasins
            aSub.DrainageAreaKm2 += aSub.AreaKm2
            Dim down As Integer = aSub.DownstreamId
            Dim steps As Integer = 0
            Do While down <> 0
                steps += 1
                If steps > Subbasins.Count Then Return "The streams of '" & aStreamShapefile & "' run in a loop through subbasin " & aSub.Id & "."
                byId(down).DrainageAreaKm2 += aSub.AreaKm2
                down = byId(down).DownstreamId
            Loop
        Next
        Subbasins.Sort(Function(a, b) a.Id.CompareTo(b.Id))
        sfSub.Close()
        sfStream.Close()
        dem.Close()
        Return ""
    End Function

    ''' <summary>The first shape other than aSkip whose polygon holds the point; -1 when none does.</summary>
    Private Shared Function ShapeAt(ByVal aShapefile As MapWinGIS.Shapefile, ByVal x As Double, ByVal y As Double, ByVal aSkip As Integer) As Integer
        For i As Integer = 0 To aShapefile.NumShapes - 1
            If i <> aSkip AndAlso aShapefile.PointInShape(i, x, y) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>The DEM's value in a cell; NaN outside the grid and for no-data.</summary>
    Private Shared Function Elevation(ByVal aDem As MapWinGIS.Grid, ByVal aCol As Integer, ByVal aRow As Integer) As Double
        If aCol < 0 OrElse aRow < 0 OrElse aCol >= aDem.Header.NumberCols OrElse aRow >= aDem.Header.NumberRows Then Return Double.NaN
        Dim z As Double = CDbl(aDem.Value(aCol, aRow))
        If z = CDbl(aDem.Header.NodataValue) Then Return Double.NaN
        Return z
    End Function

    Private Shared Function ElevationAt(ByVal aDem As MapWinGIS.Grid, ByVal aPoint As MapWinGIS.Point) As Double
        Dim c, r As Integer
        aDem.ProjToCell(aPoint.x, aPoint.y, c, r)
        Return Elevation(aDem, c, r)
    End Function

    ''' <summary>
    ''' Rise over run from the four neighbours (central differences); NaN at the DEM's edge or next
    ''' to no-data.
    ''' </summary>
    Private Shared Function CellSlope(ByVal aDem As MapWinGIS.Grid, ByVal aCol As Integer, ByVal aRow As Integer) As Double
        Dim dzdx As Double = (Elevation(aDem, aCol + 1, aRow) - Elevation(aDem, aCol - 1, aRow)) / (2 * aDem.Header.dX)
        Dim dzdy As Double = (Elevation(aDem, aCol, aRow - 1) - Elevation(aDem, aCol, aRow + 1)) / (2 * aDem.Header.dY)
        Return Math.Sqrt(dzdx * dzdx + dzdy * dzdy)
    End Function

End Class
