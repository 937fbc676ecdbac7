' Stand-in for the grid side of the MapWinGIS map control library: Grid (also GridClass and
' IGrid), GridHeader (also GridHeaderClass and IGridHeader) and the ICallback progress
' interface. Cells are held in memory, row 0 at the top (north); files are GeoTIFF (.tif),
' ESRI ASCII (.asc) and .bgd (the stand-in's own binary layout, see GridFiles.vb). ESRI binary
' grids (.adf) are refused.
Imports System.IO

''' <summary>
''' Grid keeps every cell as a Double in one row-major array and passes each written value through
''' Stored (rounded for integer types, narrowed to Single for float), so reads match what the file
''' type can hold. Open, CreateNew and Save hand the header and cells to GridFiles or build them in
''' place, and failures set LastErrorCode instead of throwing. The cBack callback is ignored
''' throughout, so no progress or error is reported, whereas MapWinGIS sends both to the ICallback
''' it is given.
''' </summary>
Public Interface ICallback
    Sub Progress(ByVal KeyOfSender As String, ByVal Percent As Integer, ByVal Message As String)
    Sub [Error](ByVal KeyOfSender As String, ByVal ErrorMsg As String)
End Interface

Public Interface IGridHeader
    Property NumberCols As Integer
    Property NumberRows As Integer
    Property NodataValue As Object
End Interface

Public Class GridHeader
    Implements IGridHeader

    Private mNodata As Double = -9999

    Public Property NumberCols As Integer Implements IGridHeader.NumberCols
    Public Property NumberRows As Integer Implements IGridHeader.NumberRows
    Public Property dX As Double = 1
    Public Property dY As Double = 1
    ' Centre of the lower-left cell.
    Public Property XllCenter As Double
    Public Property YllCenter As Double
    Public Property Projection As String = ""
    Public Property Notes As String = ""
    Public Property GlobalCallback As ICallback

    Public Property NodataValue As Object Implements IGridHeader.NodataValue
        Get
            Return mNodata
        End Get
        Set(ByVal value As Object)
            mNodata = CDbl(value)
        End Set
    End Property

    Public Sub CopyFrom(ByVal pVal As GridHeader)
        NumberCols = pVal.NumberCols
        NumberRows = pVal.NumberRows
        dX = pVal.dX
        dY = pVal.dY
        XllCenter = pVal.XllCenter
        YllCenter = pVal.YllCenter
        mNodata = pVal.mNodata
        Projection = pVal.Projection
        Notes = pVal.Notes
        GlobalCallback = pVal.GlobalCallback
    End Sub
End Class

Public Class GridHeaderClass
    Inherits GridHeader
End Class

Public Interface IGrid
    Function Open(ByVal Filename As String, Optional ByVal DataType As GridDataType = GridDataType.UnknownDataType, Optional ByVal InRam As Boolean = True, Optional ByVal FileType As GridFileType = GridFileType.UseExtension, Optional ByVal cBack As ICallback = Nothing) As Boolean
End Interface

Public Class Grid
    Implements IGrid

    Private mHeader As New GridHeader
    Private mCells As Double() = New Double() {}
    Private mCols, mRows As Integer
    Private mDataType As GridDataType = GridDataType.UnknownDataType
    Private mFilename As String = ""
    Private mLastError As Integer

    Public ReadOnly Property Header As GridHeader
        Get
            Return mHeader
        End Get
    End Property

    Public ReadOnly Property DataType As GridDataType
        Get
            Return mDataType
        End Get
    End Property

    Public ReadOnly Property Filename As String
        Get
            Return mFilename
        End Get
    End Property

    Public ReadOnly Property CdlgFilter As String
        Get
            Return "All supported grids (*.tif;*.asc;*.bgd)|*.tif;*.tiff;*.asc;*.bgd|GeoTIFF (*.tif)|*.tif;*.tiff|ESRI ASCII grid (*.asc)|*.asc|Binary grid (*.bgd)|*.bgd"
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

    ' Row-major cell values, row 0 at the top, for the other stand-ins' raster work.
    Friend ReadOnly Property Cells As Double()
        Get
            Return mCells
        End Get
    End Property

    ' Cell (Column, Row); outside the grid a read gives the no-data value and a write is ignored.
    Public Property Value(ByVal Column As Integer, ByVal Row As Integer) As Object
        Get
            If Column < 0 OrElse Row < 0 OrElse Column >= mCols OrElse Row >= mRows Then Return Typed(CDbl(mHeader.NodataValue))
            Return Typed(mCells(Row * mCols + Column))
        End Get
        Set(ByVal value As Object)
            If Column < 0 OrElse Row < 0 OrElse Column >= mCols OrElse Row >= mRows Then Return
            mCells(Row * mCols + Column) = Stored(CDbl(value))
        End Set
    End Property

    Public ReadOnly Property Minimum As Object
        Get
            Return Extreme(-1)
        End Get
    End Property

    Public ReadOnly Property Maximum As Object
        Get
            Return Extreme(1)
        End Get
    End Property

    ' The file's content decides its format (a .tif written as Binary still opens).
    Public Function Open(ByVal Filename As String, Optional ByVal DataType As GridDataType = GridDataType.UnknownDataType, Optional ByVal InRam As Boolean = True, Optional ByVal FileType As GridFileType = GridFileType.UseExtension, Optional ByVal cBack As ICallback = Nothing) As Boolean Implements IGrid.Open
        ' InRam is ignored and the cells always load into memory, whereas MapWinGIS can leave a
        ' grid on disk when InRam is False.
        Close()
        mHeader = New GridHeader
        mLastError = 0
        If String.Equals(Path.GetExtension(Filename), ".adf", StringComparison.OrdinalIgnoreCase) OrElse Directory.Exists(Filename) Then Return Fail(ErrorText.UnsupportedFormat)
        If Not File.Exists(Filename) Then Return Fail(ErrorText.FileNotFound)
        Try
            Dim data As GridFiles.GridData = GridFiles.Read(Filename)
            If data Is Nothing Then Return Fail(ErrorText.UnsupportedFormat)
            mHeader = data.Header
            mDataType = If(DataType = GridDataType.UnknownDataType, data.DataType, DataType)
            mCols = mHeader.NumberCols
            mRows = mHeader.NumberRows
            mCells = data.Cells
            If mDataType <> data.DataType Then
                mHeader.NodataValue = Stored(CDbl(mHeader.NodataValue))
                For i As Integer = 0 To mCells.Length - 1
                    mCells(i) = Stored(mCells(i))
                Next
            End If
            mFilename = Filename
            Return True
        Catch ex As Exception
            Close()
            Return Fail(ErrorText.CannotRead)
        End Try
    End Function

    ' A grid with the header's geometry, every cell InitialValue; written by Save.
    Public Function CreateNew(ByVal Filename As String, ByVal Header As GridHeader, ByVal DataType As GridDataType, ByVal InitialValue As Object, Optional ByVal InRam As Boolean = True, Optional ByVal FileType As GridFileType = GridFileType.UseExtension, Optional ByVal cBack As ICallback = Nothing) As Boolean
        Close()
        mLastError = 0
        If Header Is Nothing OrElse Header.NumberCols <= 0 OrElse Header.NumberRows <= 0 Then Return Fail(ErrorText.IndexOutOfRange)
        mHeader = New GridHeader
        mHeader.CopyFrom(Header)
        mDataType = If(DataType = GridDataType.UnknownDataType, GridDataType.FloatDataType, DataType)
        mHeader.NodataValue = Stored(CDbl(mHeader.NodataValue))
        mCols = mHeader.NumberCols
        mRows = mHeader.NumberRows
        mCells = New Double(mCols * mRows - 1) {}
        Dim init As Double = Stored(CDbl(If(InitialValue, 0)))
        If init <> 0 Then
            For i As Integer = 0 To mCells.Length - 1
                mCells(i) = init
            Next
        End If
        mFilename = Filename
        Return True
    End Function

    ' Writes the grid in the file type asked for, or the one its extension names.
    Public Function Save(Optional ByVal Filename As String = "", Optional ByVal FileType As GridFileType = GridFileType.UseExtension, Optional ByVal cBack As ICallback = Nothing) As Boolean
        If String.IsNullOrEmpty(Filename) Then Filename = mFilename
        mLastError = 0
        If mCols = 0 OrElse String.IsNullOrEmpty(Filename) Then Return Fail(ErrorText.CannotWrite)
        If FileType = GridFileType.UseExtension Then FileType = GridFiles.TypeOfExtension(Filename)
        If String.Equals(Path.GetExtension(Filename), ".adf", StringComparison.OrdinalIgnoreCase) Then Return Fail(ErrorText.UnsupportedFormat)
        Try
            mHeader.NumberCols = mCols
            mHeader.NumberRows = mRows
            GridFiles.Write(Filename, FileType, mHeader, mDataType, mCells)
            mFilename = Filename
            Return True
        Catch ex As Exception
            Return Fail(ErrorText.CannotWrite)
        End Try
    End Function

    Public Function Close() As Boolean
        mCells = New Double() {}
        mCols = 0
        mRows = 0
        mFilename = ""
        Return True
    End Function

    ' Map coordinates to the cell holding them (may fall outside the grid).
    Public Sub ProjToCell(ByVal x As Double, ByVal y As Double, ByRef Column As Integer, ByRef Row As Integer)
        Dim left As Double = mHeader.XllCenter - mHeader.dX / 2
        Dim top As Double = mHeader.YllCenter - mHeader.dY / 2 + mRows * mHeader.dY
        Column = CInt(Math.Floor((x - left) / mHeader.dX))
        Row = CInt(Math.Floor((top - y) / mHeader.dY))
    End Sub

    ' The map coordinates of a cell's centre.
    Public Sub CellToProj(ByVal Column As Integer, ByVal Row As Integer, ByRef x As Double, ByRef y As Double)
        x = mHeader.XllCenter + Column * mHeader.dX
        y = mHeader.YllCenter + (mRows - 1 - Row) * mHeader.dY
    End Sub

    Private Function Fail(ByVal code As Integer) As Boolean
        mLastError = code
        Return False
    End Function

    ' Smallest (sign -1) or largest (sign 1) value that is not no-data.
    Private Function Extreme(ByVal sign As Integer) As Object
        Dim nodata As Double = CDbl(mHeader.NodataValue)
        Dim best As Double = nodata
        Dim found As Boolean = False
        For Each v As Double In mCells
            If v <> nodata AndAlso (Not found OrElse (v - best) * sign > 0) Then
                best = v
                found = True
            End If
        Next
        Return Typed(best)
    End Function

    ' A value as the grid's data type keeps it.
    Private Function Stored(ByVal v As Double) As Double
        Select Case mDataType
            Case GridDataType.ShortDataType, GridDataType.LongDataType, GridDataType.ByteDataType
                Return Math.Round(v)
            Case GridDataType.FloatDataType
                Return CDbl(CSng(v))
            Case Else
                Return v
        End Select
    End Function

    Private Function Typed(ByVal v As Double) As Object
        Select Case mDataType
            Case GridDataType.ShortDataType
                Return CShort(Math.Max(Short.MinValue, Math.Min(Short.MaxValue, v)))
            Case GridDataType.LongDataType
                Return CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, v)))
            Case GridDataType.ByteDataType
                Return CByte(Math.Max(0, Math.Min(255, v)))
            Case GridDataType.FloatDataType
                Return CSng(v)
            Case Else
                Return v
        End Select
    End Function
End Class

Public Class GridClass
    Inherits Grid
End Class
