' Stand-in for the dBase side of the MapWinGIS map control library: Field (a column
' definition) and Table (a standalone .dbf). The rows are held in memory while open and
' written whole on save; NetTopologySuite.IO.Esri.Shapefile reads and writes the .dbf.
Imports System.IO
Imports NetTopologySuite.IO.Esri.Dbf
Imports NetTopologySuite.IO.Esri.Dbf.Fields

''' <summary>
''' Field defines a column, and AttributeData holds the columns and rows, with one cell per field in
''' every row. InsertField and DeleteField keep the rows aligned with the columns. Cells are
''' normalized to String, Integer or Double, with "" for blank. ReadDbf and WriteDbf move the whole
''' table between the .dbf file and memory through the NetTopologySuite dBase reader and writer.
''' Table wraps one AttributeData with a file name, and Shapefile wraps another.
''' </summary>
Public Class Field
    Public Property Name As String = ""
    Public Property Type As FieldType = FieldType.STRING_FIELD
    Public Property Width As Integer
    Public Property Precision As Integer

    Friend Function Copy() As Field
        Return DirectCast(MemberwiseClone(), Field)
    End Function
End Class

' Columns and rows of a .dbf, shared by Table and Shapefile. A blank cell holds "".
Friend Class AttributeData
    Friend ReadOnly Fields As New List(Of Field)
    Friend ReadOnly Rows As New List(Of List(Of Object))

    Friend Sub Clear()
        Fields.Clear()
        Rows.Clear()
    End Sub

    Friend Function CellValue(ByVal FieldIndex As Integer, ByVal RowIndex As Integer) As Object
        If FieldIndex < 0 OrElse FieldIndex >= Fields.Count OrElse RowIndex < 0 OrElse RowIndex >= Rows.Count Then Return Nothing
        Return Rows(RowIndex)(FieldIndex)
    End Function

    Friend Function EditCellValue(ByVal FieldIndex As Integer, ByVal RowIndex As Integer, ByVal NewVal As Object) As Boolean
        If FieldIndex < 0 OrElse FieldIndex >= Fields.Count OrElse RowIndex < 0 OrElse RowIndex >= Rows.Count Then Return False
        Rows(RowIndex)(FieldIndex) = Normalize(Fields(FieldIndex), NewVal)
        Return True
    End Function

    ' Inserts a copy of the field at the index (past the end appends) and a blank cell in every row.
    Friend Function InsertField(ByVal NewField As Field, ByRef FieldIndex As Integer) As Boolean
        If NewField Is Nothing OrElse String.IsNullOrEmpty(NewField.Name) Then Return False
        If FieldIndex < 0 OrElse FieldIndex > Fields.Count Then FieldIndex = Fields.Count
        Fields.Insert(FieldIndex, NewField.Copy())
        For Each row As List(Of Object) In Rows
            row.Insert(FieldIndex, "")
        Next
        Return True
    End Function

    Friend Function DeleteField(ByVal FieldIndex As Integer) As Boolean
        If FieldIndex < 0 OrElse FieldIndex >= Fields.Count Then Return False
        Fields.RemoveAt(FieldIndex)
        For Each row As List(Of Object) In Rows
            row.RemoveAt(FieldIndex)
        Next
        Return True
    End Function

    Friend Function InsertRow(ByRef RowIndex As Integer) As Boolean
        If RowIndex < 0 OrElse RowIndex > Rows.Count Then RowIndex = Rows.Count
        Dim row As New List(Of Object)
        For i As Integer = 1 To Fields.Count
            row.Add("")
        Next
        Rows.Insert(RowIndex, row)
        Return True
    End Function

    ' A value as the column keeps it: String, Integer or Double; "" for blank or unreadable.
    Friend Shared Function Normalize(ByVal fld As Field, ByVal value As Object) As Object
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Select Case fld.Type
            Case FieldType.STRING_FIELD
                Return CStr(value)
            Case FieldType.INTEGER_FIELD
                If TypeOf value Is Boolean Then Return If(CBool(value), 1, 0)
                If Not IsNumeric(value) Then Return ""
                Dim d As Double = CDbl(value)
                If d >= Integer.MinValue AndAlso d <= Integer.MaxValue Then Return CInt(Math.Round(d))
                Return Math.Round(d)
            Case Else
                If TypeOf value Is Boolean Then Return If(CBool(value), 1.0, 0.0)
                If Not IsNumeric(value) Then Return ""
                Return CDbl(value)
        End Select
    End Function

    Friend Shared Function FieldFromDbf(ByVal f As DbfField) As Field
        Dim fld As New Field
        fld.Name = f.Name
        fld.Width = f.Length
        fld.Precision = f.NumericScale
        Select Case f.FieldType
            Case DbfType.Numeric
                fld.Type = If(f.NumericScale > 0, FieldType.DOUBLE_FIELD, FieldType.INTEGER_FIELD)
            Case DbfType.Float
                fld.Type = FieldType.DOUBLE_FIELD
            Case Else
                fld.Type = FieldType.STRING_FIELD
        End Select
        Return fld
    End Function

    ' Column definitions to write; a width left at 0 gets a default that holds the values.
    Friend Function ToDbfFields() As DbfField()
        Dim result As New List(Of DbfField)
        For Each fld As Field In Fields
            Dim nm As String = fld.Name
            If nm.Length > 10 Then nm = nm.Substring(0, 10)
            Select Case fld.Type
                Case FieldType.INTEGER_FIELD
                    If fld.Width > 10 Then
                        result.Add(New DbfNumericInt64Field(nm, Math.Min(fld.Width, 19)))
                    Else
                        result.Add(New DbfNumericInt32Field(nm, If(fld.Width > 0, fld.Width, 10)))
                    End If
                Case FieldType.DOUBLE_FIELD
                    Dim prec As Integer = Math.Max(0, Math.Min(fld.Precision, 15))
                    Dim w As Integer = If(fld.Width > 0, fld.Width, 18)
                    result.Add(New DbfNumericDoubleField(nm, Math.Max(w, prec + 2), prec))
                Case Else
                    result.Add(New DbfCharacterField(nm, If(fld.Width > 0, Math.Min(fld.Width, 254), 254)))
            End Select
        Next
        Return result.ToArray()
    End Function

    ' The value handed to the .dbf writer for one cell (Nothing writes a blank).
    Friend Function DbfValue(ByVal FieldIndex As Integer, ByVal value As Object) As Object
        If value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
            If Fields(FieldIndex).Type = FieldType.STRING_FIELD Then Return ""
            Return Nothing
        End If
        Select Case Fields(FieldIndex).Type
            Case FieldType.INTEGER_FIELD
                If Fields(FieldIndex).Width > 10 Then Return CLng(value)
                Return CInt(value)
            Case FieldType.DOUBLE_FIELD
                Return CDbl(value)
            Case Else
                Return CStr(value)
        End Select
    End Function

    ' Reads the fields of the current record of a reader into a new row.
    Friend Sub AddRow(ByVal dbfFields As DbfFieldCollection)
        Dim row As New List(Of Object)
        For i As Integer = 0 To Fields.Count - 1
            Dim v As Object = dbfFields(i).Value
            If TypeOf v Is String Then v = CStr(v).TrimEnd()
            If TypeOf v Is Date Then v = CDate(v).ToString("yyyy-MM-dd")
            row.Add(Normalize(Fields(i), v))
        Next
        Rows.Add(row)
    End Sub

    Friend Sub ReadDbf(ByVal dbfPath As String)
        Clear()
        Using reader As New DbfReader(dbfPath, Nothing)
            For Each f As DbfField In reader.Fields
                Fields.Add(FieldFromDbf(f))
            Next
            Dim deleted As Boolean
            While reader.Read(deleted)
                If Not deleted Then AddRow(reader.Fields)
            End While
        End Using
    End Sub

    Friend Sub WriteDbf(ByVal dbfPath As String)
        Dim dir As String = Path.GetDirectoryName(Path.GetFullPath(dbfPath))
        If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
        Using writer As New DbfWriter(dbfPath, ToDbfFields(), Nothing)
            For Each row As List(Of Object) In Rows
                For i As Integer = 0 To Fields.Count - 1
                    writer.Fields(i).Value = DbfValue(i, row(i))
                Next
                writer.Write()
            Next
        End Using
    End Sub
End Class

Public Class Table
    Private ReadOnly mData As New AttributeData
    Private mFilename As String = ""

    Public Function Open(ByVal dbfFilename As String) As Boolean
        Try
            If Not File.Exists(dbfFilename) Then Return False
            mData.ReadDbf(dbfFilename)
            mFilename = dbfFilename
            Return True
        Catch ex As Exception
            mData.Clear()
            Return False
        End Try
    End Function

    ' A new empty table, in edit mode; nothing is written until it is saved.
    Public Function CreateNew(ByVal dbfFilename As String) As Boolean
        If String.IsNullOrEmpty(dbfFilename) Then Return False
        mData.Clear()
        mFilename = dbfFilename
        Return True
    End Function

    Public Function Close() As Boolean
        mData.Clear()
        mFilename = ""
        Return True
    End Function

    Public ReadOnly Property NumRows As Integer
        Get
            Return mData.Rows.Count
        End Get
    End Property

    Public ReadOnly Property NumFields As Integer
        Get
            Return mData.Fields.Count
        End Get
    End Property

    Public ReadOnly Property Field(ByVal FieldIndex As Integer) As Field
        Get
            If FieldIndex < 0 OrElse FieldIndex >= mData.Fields.Count Then Return Nothing
            Return mData.Fields(FieldIndex)
        End Get
    End Property

    Public ReadOnly Property CellValue(ByVal FieldIndex As Integer, ByVal RowIndex As Integer) As Object
        Get
            Return mData.CellValue(FieldIndex, RowIndex)
        End Get
    End Property

    ''' <summary>
    ''' No edit mode is kept, so Table edits succeed without this call, unlike MapWinGIS, where
    ''' table edits fail until editing has started.
    ''' </summary>
    Public Function StartEditingTable() As Boolean
        Return True
    End Function

    ' Leaves edit mode; with ApplyChanges the table is written to its file, otherwise the
    ' edits are dropped by reading the file again.
    Public Function StopEditingTable(Optional ByVal ApplyChanges As Boolean = True) As Boolean
        If ApplyChanges Then Return Save()
        If File.Exists(mFilename) Then Return Open(mFilename)
        mData.Rows.Clear()
        Return True
    End Function

    Public Function EditCellValue(ByVal FieldIndex As Integer, ByVal RowIndex As Integer, ByVal NewVal As Object) As Boolean
        Return mData.EditCellValue(FieldIndex, RowIndex, NewVal)
    End Function

    Public Function EditInsertField(ByVal NewField As Field, ByRef FieldIndex As Integer) As Boolean
        Return mData.InsertField(NewField, FieldIndex)
    End Function

    Public Function EditDeleteField(ByVal FieldIndex As Integer) As Boolean
        Return mData.DeleteField(FieldIndex)
    End Function

    Public Function EditInsertRow(ByRef RowIndex As Integer) As Boolean
        Return mData.InsertRow(RowIndex)
    End Function

    Public Function Save() As Boolean
        Return SaveAs(mFilename)
    End Function

    Public Function SaveAs(ByVal dbfFilename As String) As Boolean
        If String.IsNullOrEmpty(dbfFilename) Then Return False
        Try
            mData.WriteDbf(dbfFilename)
            mFilename = dbfFilename
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
