' Stand-in for System.Data.OleDb with the Jet 4.0 provider (Mono's System.Data.OleDb throws
' NotImplementedException, and Jet can't be had). The classes hand on to SQLite through
' Mono.Data.Sqlite: a connection's "Data Source=<file>.mdb" is a SQLite database file at that
' path; with "Extended Properties=dBase IV" (or III) the Data Source is a folder whose .dbf files
' are the tables (see DBaseTables.vb). SQL runs as given; positional ? parameters are the only
' rewrite. SQLite errors surface as OleDbException.
Imports System.IO
Imports System.Text
Imports Mono.Data.Sqlite

Namespace OleDbStandIn

    Public Class OleDbConnection
        Implements IDisposable

        Public Property ConnectionString As String = ""
        ' Set while open. A dBase connection is an in-memory database holding the .dbf files loaded so far.
        Friend Sqlite As SqliteConnection
        Friend DBaseFolder As String
        Friend ReadOnly LoadedTables As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Sub Open()
            If Sqlite IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Dim source As String = DataSource(ConnectionString)
            If Setting(ConnectionString, "Extended Properties").IndexOf("dBase", StringComparison.OrdinalIgnoreCase) >= 0 Then
                If Not Directory.Exists(source) Then Throw New OleDbException("'" & source & "' is not a valid path.")
                DBaseFolder = source
                source = ":memory:"
            ElseIf Not File.Exists(source) Then
                Throw New OleDbException("Could not find file '" & source & "'.")
            End If
            Dim c As New SqliteConnection("Data Source=" & source)
            Try
                c.Open()
            Catch ex As SqliteException
                DBaseFolder = Nothing
                Throw New OleDbException(ex.Message, ex)
            End Try
            Sqlite = c
        End Sub

        Public Sub Close()
            If Sqlite Is Nothing Then Return
            Sqlite.Dispose()
            Sqlite = Nothing
            DBaseFolder = Nothing
            LoadedTables.Clear()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ' The tables of the database (or the .dbf files of a dBase folder), as columns TABLE_CATALOG,
        ' TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE; restrictions(2) and (3), when given, filter by name and type.
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            ' Only the Tables schema works in this stub. The real GetOleDbSchemaTable also serves
            ' other OLE DB schema rowsets, such as Columns, Indexes and Procedures.
            If schema <> OleDbSchemaGuid.Tables Then Throw New OleDbException("Only the Tables schema is available.")
            If Sqlite Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            Dim found As New List(Of String())
            If DBaseFolder IsNot Nothing Then
                For Each f As String In Directory.GetFiles(DBaseFolder)
                    If Path.GetExtension(f).Equals(".dbf", StringComparison.OrdinalIgnoreCase) Then found.Add({Path.GetFileNameWithoutExtension(f), "TABLE"})
                Next
            Else
                Using cmd As SqliteCommand = Sqlite.CreateCommand()
                    cmd.CommandText = "SELECT name, type FROM sqlite_master WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite!_%' ESCAPE '!' ORDER BY name"
                    Try
                        Using r As SqliteDataReader = cmd.ExecuteReader()
                            While r.Read()
                                found.Add({r.GetString(0), If(r.GetString(1) = "view", "VIEW", "TABLE")})
                            End While
                        End Using
                    Catch ex As SqliteException
                        Throw New OleDbException(ex.Message, ex)
                    End Try
                End Using
            End If
            ' The real Tables rowset also has the columns TABLE_GUID, DESCRIPTION, TABLE_PROPID,
            ' DATE_CREATED and DATE_MODIFIED. This stub builds only these four, and it leaves the
            ' catalog and schema null.
            Dim result As New DataTable("Tables")
            For Each col As String In {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE"}
                result.Columns.Add(col, GetType(String))
            Next
            For Each t As String() In found
                ' Restrictions 0 and 1 (catalog and schema) are ignored in this stub, but the real
                ' method filters on all four restriction values.
                If Restricted(restrictions, 2, t(0)) OrElse Restricted(restrictions, 3, t(1)) Then Continue For
                result.Rows.Add(DBNull.Value, DBNull.Value, t(0), t(1))
            Next
            Return result
        End Function

        Private Shared Function Restricted(ByVal restrictions As Object(), ByVal i As Integer, ByVal value As String) As Boolean
            If restrictions Is Nothing OrElse restrictions.Length <= i OrElse restrictions(i) Is Nothing Then Return False
            Return Not String.Equals(CStr(restrictions(i)), value, StringComparison.OrdinalIgnoreCase)
        End Function

        ' The value of one key of a connection string ("" when absent), quotes removed.
        Friend Shared Function Setting(ByVal connectionString As String, ByVal key As String) As String
            ' Splitting on every ';' cuts apart a quoted value that contains ';'. The real OLE DB
            ' connection-string parser keeps such a quoted value whole.
            For Each part As String In If(connectionString, "").Split(";"c)
                Dim i As Integer = part.IndexOf("="c)
                If i > 0 AndAlso String.Equals(part.Substring(0, i).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                    Return part.Substring(i + 1).Trim().Trim(""""c, "'"c)
                End If
            Next
            Return ""
        End Function

        ' The Data Source path with "\" turned into "/".
        Friend Shared Function DataSource(ByVal connectionString As String) As String
            Return Setting(connectionString, "Data Source").Replace("\"c, "/"c)
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String = ""
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            CommandText = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Try
                Using cmd As SqliteCommand = ToSqlite()
                    Return cmd.ExecuteNonQuery()
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' This stub ignores the behavior argument. For example, CommandBehavior.CloseConnection
        ''' does not close the connection when the reader closes, as it does in System.Data.OleDb.
        ''' </summary>
        Public Function ExecuteReader(Optional ByVal behavior As CommandBehavior = CommandBehavior.Default) As OleDbDataReader
            Try
                Return New OleDbDataReader(ToSqlite().ExecuteReader())
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Does nothing in this stub, whereas disposing the real OleDbCommand releases the
        ''' command's resources.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ' The SQLite command for this one: the dBase files the text names are loaded first, and each
        ' positional ? (outside quotes and brackets) becomes @pN, bound to the N-th parameter.
        Friend Function ToSqlite() As SqliteCommand
            If Connection Is Nothing OrElse Connection.Sqlite Is Nothing Then Throw New InvalidOperationException("The command needs an open connection.")
            If Connection.DBaseFolder IsNot Nothing Then DBaseTables.LoadNamedTables(Connection, CommandText)
            Dim sql As New StringBuilder
            Dim quote As Char = Nothing
            Dim n As Integer = 0
            For Each ch As Char In CommandText
                If quote <> Nothing Then
                    If ch = quote Then quote = Nothing
                ElseIf ch = "'"c OrElse ch = """"c Then
                    quote = ch
                ElseIf ch = "["c Then
                    quote = "]"c
                ElseIf ch = "?"c Then
                    n += 1
                    sql.Append("@p" & n)
                    Continue For
                End If
                sql.Append(ch)
            Next
            If n > Parameters.Count Then Throw New OleDbException("No value given for one or more required parameters.")
            Dim cmd As SqliteCommand = Connection.Sqlite.CreateCommand()
            cmd.CommandText = sql.ToString()
            For i As Integer = 1 To n
                cmd.Parameters.AddWithValue("@p" & i, Parameters(i - 1).BoundValue())
            Next
            Return cmd
        End Function
    End Class

    Public Enum OleDbType
        [Integer] = 3
        [Double] = 5
        [Char] = 129
        VarChar = 200
    End Enum

    Public Class OleDbParameter
        Private _type As OleDbType
        Private _typeSet As Boolean

        Public Property ParameterName As String = ""
        Public Property Value As Object
        Public Property Size As Integer

        Public Property OleDbType As OleDbType
            Get
                Return _type
            End Get
            Set(ByVal value As OleDbType)
                _type = value
                _typeSet = True
            End Set
        End Property

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub

        ' The value as the database receives it: converted to the OleDbType when one was set, text cut to Size.
        Friend Function BoundValue() As Object
            If Value Is Nothing OrElse IsDBNull(Value) Then Return DBNull.Value
            If Not _typeSet Then Return Value
            Select Case _type
                Case OleDbType.Integer : Return CInt(Value)
                Case OleDbType.Double : Return CDbl(Value)
                Case Else
                    Dim s As String = CStr(Value)
                    Return If(Size > 0 AndAlso s.Length > Size, s.Substring(0, Size), s)
            End Select
        End Function
    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly Items As New List(Of OleDbParameter)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return Items(index)
            End Get
        End Property

        Public Function Add(ByVal value As OleDbParameter) As OleDbParameter
            Items.Add(value)
            Return value
        End Function

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly Inner As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            Inner = reader
        End Sub

        Public Function Read() As Boolean
            Try
                Return Inner.Read()
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        ' The column's value in the current row, found by name without regard to case.
        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                For i As Integer = 0 To Inner.FieldCount - 1
                    If String.Equals(Inner.GetName(i), name, StringComparison.OrdinalIgnoreCase) Then Return Inner.GetValue(i)
                Next
                Throw New IndexOutOfRangeException(name)
            End Get
        End Property

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Public Property SelectCommand As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Return Fill(dataSet, "Table")
        End Function

        ' The query runs first, so a failed one adds no table to the DataSet.
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Dim rows As DataTable = Query()
            If Not dataSet.Tables.Contains(srcTable) Then dataSet.Tables.Add(srcTable)
            Return CopyRows(rows, dataSet.Tables(srcTable))
        End Function

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Return CopyRows(Query(), dataTable)
        End Function

        ' The query's rows. A closed connection is opened for the query and closed again.
        Private Function Query() As DataTable
            Dim conn As OleDbConnection = SelectCommand.Connection
            Dim opened As Boolean = conn IsNot Nothing AndAlso conn.Sqlite Is Nothing
            If opened Then conn.Open()
            Dim rows As New DataTable
            Try
                Using cmd As SqliteCommand = SelectCommand.ToSqlite(), da As New SqliteDataAdapter(cmd)
                    da.Fill(rows)
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            Finally
                If opened Then conn.Close()
            End Try
            Return rows
        End Function

        ' Adds the rows to the table, making its missing columns. SQLite's 64-bit integers become Jet's
        ' 32-bit Integer (Double when a value doesn't fit).
        Private Shared Function CopyRows(ByVal rows As DataTable, ByVal dataTable As DataTable) As Integer
            For Each c As DataColumn In rows.Columns
                If dataTable.Columns.Contains(c.ColumnName) Then Continue For
                Dim t As Type = c.DataType
                If t Is GetType(Long) Then
                    t = GetType(Integer)
                    For Each r As DataRow In rows.Rows
                        If Not r.IsNull(c) AndAlso Math.Abs(CDbl(r(c))) > Integer.MaxValue Then t = GetType(Double)
                    Next
                End If
                dataTable.Columns.Add(c.ColumnName, t)
            Next
            For Each r As DataRow In rows.Rows
                Dim added As DataRow = dataTable.NewRow()
                For Each c As DataColumn In rows.Columns
                    added(c.ColumnName) = r(c)
                Next
                dataTable.Rows.Add(added)
            Next
            Return rows.Rows.Count
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbException
        Inherits System.Data.Common.DbException

        Friend Sub New(ByVal message As String, Optional ByVal inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public NotInheritable Class OleDbSchemaGuid
        ' OLE DB's identifier of the TABLES schema rowset.
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class

End Namespace
