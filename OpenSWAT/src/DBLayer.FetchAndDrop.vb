' Runs OleDb work against a database named by a connection string: FetchData fills a DataSet from
' a query, IsTableExist looks for a user table in the schema, and dropTable removes one. Each call
' opens its own connection, so calls share no state and need no order. FetchData and IsTableExist
' catch errors and still return a value (an empty or partial DataSet, or False), while dropTable
' lets them reach the caller.
Option Strict Off
Option Explicit On

Imports MapWinUtility
Imports OleDbStandIn 'Requires reference to Microsoft.NET\Framework\v2.0.50727\System.Data.dll

Partial Module DBLayer

    Public Function FetchData(ByVal ConString As String, ByVal QueryString As String) As DataSet
        Dim oleCommand As OleDbCommand
        Dim oleConnection As OleDbConnection
        Dim strConnection As String
        Dim oleAdapter As OleDbDataAdapter
        Dim strQuery As String
        Dim dsResult As New DataSet

        strConnection = ConString
        strQuery = QueryString
        oleConnection = New OleDbConnection(strConnection)
        oleCommand = New OleDbCommand(strQuery, oleConnection)
        oleAdapter = New OleDbDataAdapter(strQuery, oleConnection)
        Try
            oleConnection.Open()
            ' Fill adds one DataTable per result set to dsResult; if Open or Fill throws, the
            ' DataSet is still returned with whatever it already holds, often nothing.
            oleAdapter.Fill(dsResult)
            oleConnection.Close()
        Catch ex As OleDbException
        Catch ex As Exception
            Logger.Msg(ex.Message & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly, "FetchData Problem")
        Finally
            ' Disposing here also releases the connection when Open or Fill failed and Close was
            ' skipped.
            If Not oleConnection Is Nothing Then oleConnection.Dispose()
            oleConnection = Nothing
            If Not oleCommand Is Nothing Then oleCommand.Dispose()
            oleCommand = Nothing
            If Not oleAdapter Is Nothing Then oleAdapter.Dispose()
            oleAdapter = Nothing
        End Try
        Return dsResult
    End Function

    Public Function IsTableExist(ByVal strTable As String, ByVal conString As String) As Boolean
        Dim bExist As Boolean
        Dim oleConnection As OleDbConnection
        Dim i As Integer
        Dim dtSchema As DataTable
        Dim drRow As DataRow

        Try
            oleConnection = New OleDbConnection
            oleConnection.ConnectionString = conString
            oleConnection.Open()
            ' The fourth restriction keeps only schema rows of type TABLE, leaving out views and
            ' system tables; the TABLE_TYPE check below repeats that filter.
            dtSchema = oleConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, _
                            New Object() {Nothing, Nothing, Nothing, "TABLE"})
            For i = 0 To dtSchema.Rows.Count - 1
                drRow = dtSchema.Rows(i)
                If drRow("TABLE_TYPE").ToString = "TABLE" Then
                    ' The comparison is exact and case-sensitive under the default Option Compare
                    ' Binary, so "Landuse" does not match "LANDUSE"; bExist stays False when no
                    ' row matches or an error is logged.
                    If drRow("TABLE_NAME").ToString = strTable Then
                        bExist = True
                        Exit For
                    End If
                    bExist = False
                End If
            Next
            oleConnection.Close()
        Catch ex As Exception
            Logger.Msg("Check table '" & strTable & "'" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "DBLayer IsTableExist Problem")
        End Try
        Return bExist
    End Function

    Public Function dropTable(ByVal tableName As String, ByVal conString As String) As Boolean
        Dim oleCommand As OleDbCommand
        Dim oleConnection As Object
        Dim bResult As Boolean
        Dim cmdDrop As New OleDbCommand

        oleConnection = New OleDbConnection(conString)
        Dim strTableName As String = tableName
        ' Names not already starting with "[" are wrapped in brackets with each "]" doubled, so
        ' a]b becomes [a]]b]; a name given already bracketed is used unchanged.
        If Not strTableName Is Nothing AndAlso Not strTableName.StartsWith("[") Then
            strTableName = "[" & strTableName.Replace("]", "]]") & "]"
        End If
        Dim strSQL As String = "DROP TABLE " & strTableName & ""
        oleCommand = New OleDbCommand(strSQL, oleConnection)
        ' Failures to open or drop reach the caller; the connection is closed either way.
        Try
            oleConnection.Open()
            cmdDrop = New OleDbCommand(strSQL, oleConnection)
            cmdDrop.ExecuteNonQuery()
            ' True is set only after ExecuteNonQuery returns, so the function either returns True
            ' or throws.
            bResult = True
        Finally
            oleConnection.Close()
        End Try
        Return bResult
    End Function

End Module
