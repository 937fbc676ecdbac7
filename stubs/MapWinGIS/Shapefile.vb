' Stand-in for the Shapefile class of the MapWinGIS map control library (also ShapefileClass
' and IShapefile): an ESRI shapefile (.shp/.shx/.dbf, .prj text) held in memory while open and
' written whole on StopEditingShapes; NetTopologySuite.IO.Esri.Shapefile reads and writes it.
Imports System.IO
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.Geometries.Prepared
Imports EsriShapefile = NetTopologySuite.IO.Esri.Shapefile
Imports EsriShapeType = NetTopologySuite.IO.Esri.ShapeType
Imports NetTopologySuite.IO.Esri.Shapefiles.Readers
Imports NetTopologySuite.IO.Esri.Shapefiles.Writers

''' <summary>
''' Holds an ESRI shapefile's shapes and attribute rows in memory, where shape i and attribute row i
''' share an index. Open reads the geometry, fields and rows through NetTopologySuite, and the Edit
''' methods change those in-memory lists. StopEditingShapes with ApplyChanges rewrites the whole
''' file set through SaveAs; without it, the file is read again. Failures store a code in
''' LastErrorCode, and ErrorMsg turns that code into text. BeginPointInShapefile caches prepared
''' geometries, which PointInShape uses only while their count matches the shapes. IShapefile
''' declares no members here, unlike the MapWinGIS interop interface.
''' </summary>
Public Interface IShapefile
End Interface

Public Class Shapefile
    Implements IShapefile

    Private ReadOnly mData As New AttributeData
    Private ReadOnly mShapes As New List(Of Shape)
    Private mType As ShpfileType = ShpfileType.SHP_NULLSHAPE
    Private mFilename As String = ""
    Private mPrepared As List(Of IPreparedGeometry)
    Private mLastError As Integer

    Public Property Projection As String = ""

    Public ReadOnly Property Filename As String
        Get
            Return mFilename
        End Get
    End Property

    Public ReadOnly Property ShapefileType As ShpfileType
        Get
            Return mType
        End Get
    End Property

    Public ReadOnly Property NumShapes As Integer
        Get
            Return mShapes.Count
        End Get
    End Property

    Public ReadOnly Property NumFields As Integer
        Get
            Return mData.Fields.Count
        End Get
    End Property

    Public ReadOnly Property CdlgFilter As String
        Get
            Return "ESRI Shapefiles (*.shp)|*.shp"
        End Get
    End Property

    Public ReadOnly Property LastErrorCode As Integer
        Get
            Return mLastError
        End Get
    End Property

    Public ReadOnly Property ErrorMsg(ByVal ErrorCode As Integer) As String
        Get
            Return ErrorText.Describe(ErrorCode)
        End Get
    End Property

    Public ReadOnly Property Field(ByVal FieldIndex As Integer) As Field
        Get
            If FieldIndex < 0 OrElse FieldIndex >= mData.Fields.Count Then Return Nothing
            Return mData.Fields(FieldIndex)
        End Get
    End Property

    Public ReadOnly Property CellValue(ByVal FieldIndex As Integer, ByVal ShapeIndex As Integer) As Object
        Get
            Return mData.CellValue(FieldIndex, ShapeIndex)
        End Get
    End Property

    Public ReadOnly Property Shape(ByVal ShapeIndex As Integer) As Shape
        Get
            If ShapeIndex < 0 OrElse ShapeIndex >= mShapes.Count Then Return Nothing
            Return mShapes(ShapeIndex)
        End Get
    End Property

    ''' <summary>
    ''' cBack is ignored and no progress is reported, unlike MapWinGIS, which reports progress
    ''' through the callback.
    ''' </summary>
    Public Function Open(ByVal ShapefileName As String, Optional ByVal cBack As ICallback = Nothing) As Boolean
        Close()
        If Not File.Exists(ShapefileName) Then Return Fail(ErrorText.FileNotFound)
        Try
            Using reader As ShapefileReader = EsriShapefile.OpenRead(ShapefileName, New ShapefileReaderOptions())
                mType = FromEsriType(reader.ShapeType)
                For Each f In reader.Fields
                    mData.Fields.Add(AttributeData.FieldFromDbf(f))
                Next
                Dim deleted As Boolean
                While reader.Read(deleted)
                    If deleted Then Continue While
                    Dim geom As Geometry = reader.Geometry
                    If geom IsNot Nothing AndAlso geom.IsEmpty Then geom = Nothing
                    mShapes.Add(New Shape(geom))
                    mData.AddRow(reader.Fields)
                End While
            End Using
            Dim prj As String = Path.ChangeExtension(ShapefileName, ".prj")
            If File.Exists(prj) Then Projection = File.ReadAllText(prj).Trim()
            mFilename = ShapefileName
            Return True
        Catch ex As Exception
            Close()
            Return Fail(ErrorText.CannotRead)
        End Try
    End Function

    ' A new empty shapefile of the type; nothing is written until editing stops.
    Public Function CreateNew(ByVal ShapefileName As String, ByVal ShapefileType As ShpfileType) As Boolean
        Dim dir As String = Path.GetDirectoryName(Path.GetFullPath(ShapefileName))
        If Not Directory.Exists(dir) Then Return Fail(ErrorText.FileNotFound)
        Dim keepProjection As String = Projection
        Close()
        Projection = keepProjection
        mType = ShapefileType
        mFilename = ShapefileName
        Return True
    End Function

    Public Function Close() As Boolean
        mData.Clear()
        mShapes.Clear()
        mPrepared = Nothing
        mType = ShpfileType.SHP_NULLSHAPE
        mFilename = ""
        Projection = ""
        Return True
    End Function

    ''' <summary>
    ''' StartEditTable is ignored and no edit mode is kept, so edits succeed here without this call,
    ''' unlike MapWinGIS, where editing calls fail until editing has started.
    ''' </summary>
    Public Function StartEditingShapes(Optional ByVal StartEditTable As Boolean = True) As Boolean
        Return mFilename <> ""
    End Function

    ' With ApplyChanges the .shp/.shx/.dbf (and .prj) are written; otherwise the file is read again.
    Public Function StopEditingShapes(Optional ByVal ApplyChanges As Boolean = True, Optional ByVal StopEditTable As Boolean = True) As Boolean
        If Not ApplyChanges Then
            If File.Exists(mFilename) Then Return Open(mFilename)
            Return True
        End If
        Return SaveAs(mFilename)
    End Function

    Friend Function SaveAs(ByVal ShapefileName As String) As Boolean
        If String.IsNullOrEmpty(ShapefileName) Then Return Fail(ErrorText.CannotWrite)
        Try
            Dim options As New ShapefileWriterOptions(ToEsriType(mType), mData.ToDbfFields())
            If Projection <> "" Then options.Projection = Projection
            Using writer As ShapefileWriter = EsriShapefile.OpenWrite(ShapefileName, options)
                For i As Integer = 0 To mShapes.Count - 1
                    writer.Geometry = If(mShapes(i).Geometry, EmptyGeometry())
                    For f As Integer = 0 To mData.Fields.Count - 1
                        writer.Fields(f).Value = mData.DbfValue(f, mData.Rows(i)(f))
                    Next
                    writer.Write()
                Next
            End Using
            mFilename = ShapefileName
            Return True
        Catch ex As Exception
            Return Fail(ErrorText.CannotWrite)
        End Try
    End Function

    Public Function EditCellValue(ByVal FieldIndex As Integer, ByVal ShapeIndex As Integer, ByVal NewVal As Object) As Boolean
        If mData.EditCellValue(FieldIndex, ShapeIndex, NewVal) Then Return True
        Return Fail(ErrorText.IndexOutOfRange)
    End Function

    Public Function EditInsertField(ByVal NewField As Field, ByRef FieldIndex As Integer) As Boolean
        Return mData.InsertField(NewField, FieldIndex)
    End Function

    ' Inserts the shape (an index past the end appends) with a blank attribute row.
    Public Function EditInsertShape(ByVal NewShape As Shape, ByRef ShapeIndex As Integer) As Boolean
        If NewShape Is Nothing Then Return Fail(ErrorText.IndexOutOfRange)
        If ShapeIndex < 0 OrElse ShapeIndex > mShapes.Count Then ShapeIndex = mShapes.Count
        mShapes.Insert(ShapeIndex, NewShape)
        mData.InsertRow(ShapeIndex)
        mPrepared = Nothing
        Return True
    End Function

    ' Shapes whose bounding boxes meet the box widened by the tolerance; Result gets their indices.
    Public Function SelectShapes(ByVal BoundBox As Extents, ByVal Tolerance As Double, ByVal SelectMode As SelectMode, Optional ByRef Result As Object = Nothing) As Boolean
        ' SelectMode is ignored, so inclusion acts like intersection here, unlike MapWinGIS, where
        ' inclusion keeps only shapes lying wholly inside the box.
        Dim box As Envelope = BoundBox.ToEnvelope()
        box.ExpandBy(Tolerance)
        Dim found As New List(Of Integer)
        For i As Integer = 0 To mShapes.Count - 1
            Dim g As Geometry = mShapes(i).Geometry
            If g IsNot Nothing AndAlso box.Intersects(g.EnvelopeInternal) Then found.Add(i)
        Next
        Result = found.ToArray()
        Return found.Count > 0
    End Function

    Public Function BeginPointInShapefile() As Boolean
        mPrepared = New List(Of IPreparedGeometry)
        For Each s As Shape In mShapes
            mPrepared.Add(If(s.Geometry Is Nothing, Nothing, PreparedGeometryFactory.Prepare(s.Geometry)))
        Next
        Return True
    End Function

    Public Sub EndPointInShapefile()
        mPrepared = Nothing
    End Sub

    ' True when (x, y) lies inside the polygon of the shape or on its boundary.
    Public Function PointInShape(ByVal ShapeIndex As Integer, ByVal x As Double, ByVal y As Double) As Boolean
        If ShapeIndex < 0 OrElse ShapeIndex >= mShapes.Count OrElse mShapes(ShapeIndex).Geometry Is Nothing Then Return False
        Dim pt As Geometry = MapWinGIS.Shape.Factory.CreatePoint(New Coordinate(x, y))
        If mPrepared IsNot Nothing AndAlso mPrepared.Count = mShapes.Count Then Return mPrepared(ShapeIndex).Covers(pt)
        Return mShapes(ShapeIndex).Geometry.Covers(pt)
    End Function

    Private Function Fail(ByVal code As Integer) As Boolean
        mLastError = code
        Return False
    End Function

    ' What a shape without geometry is written as (the writer takes no Nothing).
    Private Function EmptyGeometry() As Geometry
        Dim f As GeometryFactory = MapWinGIS.Shape.Factory
        Select Case mType
            Case ShpfileType.SHP_POINT
                Return f.CreatePoint()
            Case ShpfileType.SHP_POLYLINE
                Return f.CreateMultiLineString()
            Case ShpfileType.SHP_MULTIPOINT
                Return f.CreateMultiPoint()
            Case Else
                Return f.CreatePolygon()
        End Select
    End Function

    Private Shared Function FromEsriType(ByVal t As EsriShapeType) As ShpfileType
        Select Case t
            Case EsriShapeType.Point, EsriShapeType.PointM, EsriShapeType.PointZM
                Return ShpfileType.SHP_POINT
            Case EsriShapeType.PolyLine, EsriShapeType.PolyLineM, EsriShapeType.PolyLineZM
                Return ShpfileType.SHP_POLYLINE
            Case EsriShapeType.Polygon, EsriShapeType.PolygonM, EsriShapeType.PolygonZM
                Return ShpfileType.SHP_POLYGON
            Case EsriShapeType.MultiPoint, EsriShapeType.MultiPointM, EsriShapeType.MultiPointZM
                Return ShpfileType.SHP_MULTIPOINT
            Case Else
                Return ShpfileType.SHP_NULLSHAPE
        End Select
    End Function

    Private Shared Function ToEsriType(ByVal t As ShpfileType) As EsriShapeType
        Select Case t
            Case ShpfileType.SHP_POINT
                Return EsriShapeType.Point
            Case ShpfileType.SHP_POLYLINE
                Return EsriShapeType.PolyLine
            Case ShpfileType.SHP_MULTIPOINT
                Return EsriShapeType.MultiPoint
            Case Else
                Return EsriShapeType.Polygon
        End Select
    End Function
End Class

Public Class ShapefileClass
    Inherits Shapefile
End Class

' Error codes of the stand-in (LastErrorCode) and their text (ErrorMsg).
Friend Module ErrorText
    Friend Const FileNotFound As Integer = 1
    Friend Const CannotRead As Integer = 2
    Friend Const CannotWrite As Integer = 3
    Friend Const IndexOutOfRange As Integer = 4
    Friend Const UnsupportedFormat As Integer = 5

    Friend Function Describe(ByVal code As Integer) As String
        Select Case code
            Case 0 : Return "No error"
            Case FileNotFound : Return "File or folder not found"
            Case CannotRead : Return "The file could not be read"
            Case CannotWrite : Return "The file could not be written"
            Case IndexOutOfRange : Return "Index out of range"
            Case UnsupportedFormat : Return "Unsupported file format: ESRI binary grids (.adf) are not read by this stand-in; convert the grid to GeoTIFF (.tif) or ESRI ASCII (.asc)"
            Case Else : Return "Unknown error " & code
        End Select
    End Function
End Module
