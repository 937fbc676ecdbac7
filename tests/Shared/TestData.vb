Imports MapWindowHost
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri
Imports NetTopologySuite.IO.Esri.Dbf
Imports NetTopologySuite.IO.Esri.Dbf.Fields
Imports NetTopologySuite.IO.Esri.Shapefiles.Writers

''' <summary>
''' The files both test projects write for the plug-ins (shapefiles, grids, .dbf tables), the
''' shapes that go into them, and the names of the host's layers.
''' </summary>
Module TestData

    Private ReadOnly Geo As New GeometryFactory()

    Public Function Box(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double) As Geometry
        Return Geo.CreatePolygon({New Coordinate(x0, y0), New Coordinate(x0, y1), New Coordinate(x1, y1), New Coordinate(x1, y0), New Coordinate(x0, y0)})
    End Function

    ''' <summary>A line through the points given as x, y, x, y ...</summary>
    Public Function Line(ByVal ParamArray xy() As Double) As Geometry
        Return Geo.CreateLineString(Enumerable.Range(0, xy.Length \ 2).Select(Function(i) New Coordinate(xy(2 * i), xy(2 * i + 1))).ToArray())
    End Function

    Public Function Pt(ByVal x As Double, ByVal y As Double) As Geometry
        Return Geo.CreatePoint(New Coordinate(x, y))
    End Function

    ''' <summary>
    ''' Writes a shapefile with one row of "|"-separated values per geometry. A field is "NAME:N"
    ''' (integer), "NAME:D" (double) or "NAME:C" (text); an empty value leaves the cell blank.
    ''' </summary>
    Public Function WriteShapes(ByVal shpPath As String, ByVal fieldSpecs As String, ByVal geoms As Geometry(), ByVal ParamArray rows() As String) As String
        Dim fields As New List(Of DbfField)
        For Each spec As String In fieldSpecs.Split(","c)
            Dim part() As String = spec.Split(":"c)
            Select Case part(1)
                Case "N" : fields.Add(New DbfNumericInt32Field(part(0), 10))
                Case "D" : fields.Add(New DbfNumericDoubleField(part(0), 18, 6))
                Case Else : fields.Add(New DbfCharacterField(part(0), 40))
            End Select
        Next
        Dim kind As ShapeType = ShapeType.Polygon
        If TypeOf geoms(0) Is NetTopologySuite.Geometries.Point Then kind = ShapeType.Point
        If TypeOf geoms(0) Is LineString Then kind = ShapeType.PolyLine
        Using w As ShapefileWriter = Shapefile.OpenWrite(shpPath, New ShapefileWriterOptions(kind, fields.ToArray()))
            For i As Integer = 0 To geoms.Length - 1
                w.Geometry = geoms(i)
                Dim vals() As String = rows(i).Split("|"c)
                For f As Integer = 0 To fields.Count - 1
                    If vals(f) = "" Then
                        w.Fields(f).Value = Nothing
                    ElseIf TypeOf fields(f) Is DbfNumericInt32Field Then
                        w.Fields(f).Value = CInt(vals(f))
                    ElseIf TypeOf fields(f) Is DbfNumericDoubleField Then
                        w.Fields(f).Value = CDbl(vals(f))
                    Else
                        w.Fields(f).Value = vals(f)
                    End If
                Next
                w.Write()
            Next
        End Using
        Return shpPath
    End Function

    ''' <summary>
    ''' A grid (a GeoTIFF for .tif) of cols x rows square cells from the lower-left cell's centre,
    ''' each cell's value from its column and row (counted from the top-left).
    ''' </summary>
    Public Function WriteGrid(ByVal file As String, ByVal cols As Integer, ByVal rows As Integer, ByVal cellSize As Double, ByVal xllCenter As Double, ByVal yllCenter As Double,
                              ByVal value As Func(Of Integer, Integer, Double), Optional ByVal type As MapWinGIS.GridDataType = MapWinGIS.GridDataType.LongDataType, Optional ByVal nodata As Double = -9999) As String
        Dim hdr As New MapWinGIS.GridHeader With {.NumberCols = cols, .NumberRows = rows, .dX = cellSize, .dY = cellSize, .XllCenter = xllCenter, .YllCenter = yllCenter, .NodataValue = nodata}
        Dim g As New MapWinGIS.Grid
        g.CreateNew(file, hdr, type, 0)
        For r As Integer = 0 To rows - 1
            For c As Integer = 0 To cols - 1
                g.Value(c, r) = value(c, r)
            Next
        Next
        g.Save(file)
        g.Close()
        Return file
    End Function

    ''' <summary>A .dbf table; each field has the type of its value in the first row.</summary>
    Public Sub WriteDbf(ByVal file As String, ByVal fields As String(), ByVal ParamArray rows As Object()())
        Dim defs As New List(Of DbfField)
        For i As Integer = 0 To fields.Length - 1
            defs.Add(DbfField.Create(fields(i), rows(0)(i).GetType()))
        Next
        Using w As New DbfWriter(file, defs, System.Text.Encoding.ASCII)
            For Each r As Object() In rows
                Dim values As New Dictionary(Of String, Object)
                For i As Integer = 0 To fields.Length - 1
                    values(fields(i)) = r(i)
                Next
                w.Write(values)
            Next
        End Using
    End Sub

    ''' <summary>Ends the plug-ins and the host as the host does, and deletes the test's folder.</summary>
    Public Sub CloseHost(ByVal host As MainForm, ByVal folder As String)
        host.UnloadPlugins()
        host.Dispose()
        Try
            IO.Directory.Delete(folder, True)
        Catch ex As IO.IOException
        End Try
    End Sub

    Public Function LayerNames(ByVal host As MainForm) As List(Of String)
        Return Enumerable.Range(0, host.Layers.NumLayers).Select(Function(i) host.Layers(i).Name).ToList()
    End Function

End Module
