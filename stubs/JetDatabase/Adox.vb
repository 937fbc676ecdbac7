' Stand-in for ADOX (ADO Extensions for DDL), as the code builds Jet databases with it: Catalog.Create
' makes an empty database file (a SQLite file, see OleDb.vb), and appending a Table to Catalog.Tables
' creates it with its columns, types, sizes, primary key, AutoIncrement and Nullable (a column is
' NOT NULL unless its "Nullable" property is True). Text columns compare without regard to case, as
' in Jet. Failures are thrown as COMException, as the COM library does.
Imports System.Runtime.InteropServices
Imports Mono.Data.Sqlite

Namespace ADOX

    Public Enum DataTypeEnum
        adInteger = 3
        adSingle = 4
        adDouble = 5
        adVarChar = 200
        adVarWChar = 202
        adLongVarBinary = 205
    End Enum

    Public Enum KeyTypeEnum
        adKeyPrimary = 1
    End Enum

    Public Class Catalog
        Private _connection As ADODB.Connection

        ' An open ADODB.Connection, or a connection string that is opened here.
        Public Property ActiveConnection As Object
            Get
                Return _connection
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is ADODB.Connection Then
                    _connection = DirectCast(value, ADODB.Connection)
                Else
                    _connection = New ADODB.Connection
                    _connection.Open(CStr(value))
                End If
            End Set
        End Property

        Public ReadOnly Property Tables As Tables
            Get
                Return New Tables(Me)
            End Get
        End Property

        ' Makes a new empty database file at the connection string's Data Source and connects to it.
        Public Function Create(ByVal ConnectString As String) As Object
            Dim file As String = OleDbStandIn.OleDbConnection.DataSource(ConnectString)
            If IO.File.Exists(file) Then Throw New COMException("Database already exists.")
            Try
                ' Opening makes the file: an empty one is an empty SQLite database.
                Using c As New SqliteConnection("Data Source=" & file)
                    c.Open()
                End Using
            Catch ex As Exception
                Throw New COMException(ex.Message)
            End Try
            ActiveConnection = ConnectString
            Return _connection
        End Function

        Friend Function Execute(ByVal sql As String) As SqliteDataReader
            If _connection Is Nothing OrElse _connection.Inner Is Nothing Then Throw New COMException("Operation is not allowed when the object is closed.")
            Try
                Dim cmd As SqliteCommand = _connection.Inner.Sqlite.CreateCommand()
                cmd.CommandText = sql
                Return cmd.ExecuteReader()
            Catch ex As SqliteException
                Throw New COMException(ex.Message)
            End Try
        End Function
    End Class

    Public Class CatalogClass
        Inherits Catalog
    End Class

    ' The catalog's tables, read from the database at each call, ordered by name.
    Public Class Tables
        Private ReadOnly Catalog As Catalog

        Friend Sub New(ByVal catalog As Catalog)
            Me.Catalog = catalog
        End Sub

        Private Function Names() As List(Of String)
            Dim found As New List(Of String)
            Using r As SqliteDataReader = Catalog.Execute("SELECT name FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite!_%' ESCAPE '!' ORDER BY name")
                While r.Read()
                    found.Add(r.GetString(0))
                End While
            End Using
            Return found
        End Function

        ' The stored name of the table given by position or by name (case-insensitive).
        Private Function TableName(ByVal Index As Object) As String
            Dim found As List(Of String) = Names()
            If TypeOf Index Is String Then
                For Each n As String In found
                    If String.Equals(n, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return n
                Next
            ElseIf CInt(Index) >= 0 AndAlso CInt(Index) < found.Count Then
                Return found(CInt(Index))
            End If
            Throw New COMException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Names().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Table
            Get
                Return New Table With {.Name = TableName(Index)}
            End Get
        End Property

        Public Sub Append(ByVal Item As Object)
            Catalog.Execute(DirectCast(Item, Table).CreateStatement()).Close()
        End Sub

        Public Sub Delete(ByVal Item As Object)
            Catalog.Execute("DROP TABLE [" & TableName(Item) & "]").Close()
        End Sub
    End Class

    Public Class Table
        Public Property Name As String = ""
        Public ReadOnly Property Columns As New Columns
        Public ReadOnly Property Keys As New Keys

        ' CREATE TABLE for the definition. An AutoIncrement column is SQLite's INTEGER PRIMARY KEY
        ' AUTOINCREMENT; a primary key on other columns then becomes a UNIQUE constraint.
        Friend Function CreateStatement() As String
            Dim defs As New List(Of String)
            Dim autoIncrement As Boolean = False
            For Each c As Column In Columns.Items
                defs.Add(c.Definition())
                If c.AutoIncrement Then autoIncrement = True
            Next
            Dim keyed As New List(Of String)
            For Each k As String In Keys.PrimaryColumns
                Dim col As Column = Columns.Items.Find(Function(c) String.Equals(c.Name, k, StringComparison.OrdinalIgnoreCase))
                If col Is Nothing Then Throw New COMException("Column '" & k & "' of the key is not in table '" & Name & "'.")
                If Not col.AutoIncrement Then keyed.Add("[" & k & "]")
            Next
            If keyed.Count > 0 Then defs.Add(If(autoIncrement, "UNIQUE (", "PRIMARY KEY (") & String.Join(", ", keyed) & ")")
            Return "CREATE TABLE [" & Name & "] (" & String.Join(", ", defs) & ")"
        End Function
    End Class

    Public Class TableClass
        Inherits Table
    End Class

    Public Class Columns
        Friend ReadOnly Items As New List(Of Column)

        ' Item is a Column (its own Type and size are kept) or a column name.
        Public Sub Append(ByVal Item As Object, Optional ByVal Type As DataTypeEnum = DataTypeEnum.adVarWChar, Optional ByVal DefinedSize As Integer = 0)
            Dim c As Column = TryCast(Item, Column)
            If c Is Nothing Then c = New Column With {.Name = CStr(Item), .Type = Type, .DefinedSize = DefinedSize}
            Items.Add(c)
        End Sub
    End Class

    Public Class Column
        Public Property Name As String = ""
        Public Property Type As DataTypeEnum = DataTypeEnum.adVarWChar
        Friend Property DefinedSize As Integer
        Public Property ParentCatalog As Catalog
        Public ReadOnly Property Properties As New Properties

        Friend ReadOnly Property AutoIncrement As Boolean
            Get
                Return CBool(Properties("AutoIncrement").Value)
            End Get
        End Property

        ' The column in CREATE TABLE: adInteger INT, adSingle REAL, adDouble DOUBLE, adDate DATETIME,
        ' text VARCHAR(size, 255 when not given), adLongVarBinary BLOB.
        Friend Function Definition() As String
            Dim sqlType As String
            Select Case CInt(Type)
                Case DataTypeEnum.adInteger : sqlType = If(AutoIncrement, "INTEGER PRIMARY KEY AUTOINCREMENT", "INT")
                Case DataTypeEnum.adSingle : sqlType = "REAL"
                Case DataTypeEnum.adDouble : sqlType = "DOUBLE"
                Case ADODB.DataTypeEnum.adDate : sqlType = "DATETIME"
                Case DataTypeEnum.adVarChar, DataTypeEnum.adVarWChar : sqlType = "VARCHAR(" & If(DefinedSize > 0, DefinedSize, 255) & ") COLLATE NOCASE"
                Case DataTypeEnum.adLongVarBinary : sqlType = "BLOB"
                Case Else : Throw New COMException("Type " & CInt(Type) & " of column '" & Name & "' is invalid.")
            End Select
            If AutoIncrement AndAlso Type <> DataTypeEnum.adInteger Then Throw New COMException("AutoIncrement column '" & Name & "' must be adInteger.")
            If Not AutoIncrement AndAlso Not CBool(Properties("Nullable").Value) Then sqlType &= " NOT NULL"
            Return "[" & Name & "] " & sqlType
        End Function
    End Class

    Public Class ColumnClass
        Inherits Column
    End Class

    Public Class Keys
        Friend ReadOnly PrimaryColumns As New List(Of String)

        ' Declares the primary key on a column given by name or as a Column.
        Public Sub Append(ByVal Item As Object, Optional ByVal Type As KeyTypeEnum = KeyTypeEnum.adKeyPrimary, Optional ByVal ColumnName As Object = Nothing, Optional ByVal RelatedTable As String = "", Optional ByVal RelatedColumn As String = "")
            If TypeOf ColumnName Is Column Then ColumnName = DirectCast(ColumnName, Column).Name
            PrimaryColumns.Add(CStr(ColumnName))
        End Sub
    End Class

    ' The provider properties of a column that the code sets: AutoIncrement and Nullable.
    Public Class Properties
        Private ReadOnly Items As New Dictionary(Of String, [Property])(StringComparer.OrdinalIgnoreCase) From {
            {"AutoIncrement", New [Property]}, {"Nullable", New [Property]}}

        Default Public ReadOnly Property Item(ByVal Index As Object) As [Property]
            Get
                If Not Items.ContainsKey(CStr(Index)) Then Throw New COMException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
                Return Items(CStr(Index))
            End Get
        End Property
    End Class

    Public Class [Property]
        Public Property Value As Object = False
    End Class

End Namespace
