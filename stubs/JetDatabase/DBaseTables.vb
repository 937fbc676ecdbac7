' Stand-in for Jet's dBase IV / III driver: a folder is the database and each .dbf file in it the
' table of its file name (case-insensitive). Before a query runs, the .dbf files it names are read
' with NetTopologySuite.IO.Esri.Shapefile into the connection's in-memory SQLite database.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite
Imports NetTopologySuite.IO.Esri.Dbf
Imports NetTopologySuite.IO.Esri.Dbf.Fields

Namespace OleDbStandIn

    Friend Module DBaseTables

        Friend Sub LoadNamedTables(ByVal conn As OleDbConnection, ByVal sql As String)
            Dim files As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each f As String In Directory.GetFiles(conn.DBaseFolder)
                If Path.GetExtension(f).Equals(".dbf", StringComparison.OrdinalIgnoreCase) Then files(Path.GetFileNameWithoutExtension(f)) = f
            Next
            For Each m As Match In Regex.Matches(sql, "\[([^\]]+)\]|[A-Za-z_][A-Za-z0-9_]*")
                Dim name As String = If(m.Groups(1).Success, m.Groups(1).Value, m.Value)
                If files.ContainsKey(name) AndAlso Not conn.LoadedTables.Contains(name) Then
                    LoadTable(conn.Sqlite, name, files(name))
                    conn.LoadedTables.Add(name)
                End If
            Next
        End Sub

        ' Creates table [name] with the .dbf's fields (text, DATETIME, BIT or DOUBLE) and copies its
        ' records, leaving out those marked deleted.
        Private Sub LoadTable(ByVal db As SqliteConnection, ByVal name As String, ByVal file As String)
            Using reader As New DbfReader(file, Nothing), tx As SqliteTransaction = db.BeginTransaction(), cmd As SqliteCommand = db.CreateCommand()
                Dim fields As DbfFieldCollection = reader.Fields
                Dim defs As New List(Of String)
                Dim marks As New List(Of String)
                For i As Integer = 0 To fields.Count - 1
                    Dim sqlType As String
                    Select Case fields(i).FieldType
                        Case DbfType.Character : sqlType = "VARCHAR(" & fields(i).Length & ") COLLATE NOCASE"
                        Case DbfType.Date : sqlType = "DATETIME"
                        Case DbfType.Logical : sqlType = "BIT"
                        Case Else : sqlType = "DOUBLE"
                    End Select
                    defs.Add("[" & fields(i).Name & "] " & sqlType)
                    marks.Add("@p" & i)
                    cmd.Parameters.Add(New SqliteParameter("@p" & i))
                Next
                cmd.CommandText = "CREATE TABLE [" & name & "] (" & String.Join(", ", defs) & ")"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "INSERT INTO [" & name & "] VALUES (" & String.Join(", ", marks) & ")"
                Dim deleted As Boolean
                While reader.Read(deleted)
                    If deleted Then Continue While
                    For i As Integer = 0 To fields.Count - 1
                        Dim v As Object = fields(i).Value
                        If v Is Nothing Then
                            v = DBNull.Value
                        ElseIf TypeOf v Is Decimal Then
                            v = CDbl(v)
                        End If
                        cmd.Parameters(i).Value = v
                    Next
                    cmd.ExecuteNonQuery()
                End While
                tx.Commit()
            End Using
        End Sub

    End Module

End Namespace
