' Stand-in for ADODB (ActiveX Data Objects), which the code uses only to open the Jet connection
' that an ADOX Catalog works through; the connection is an OleDbStandIn.OleDbConnection, so ADOX
' and the OleDb classes share one storage. Failures are thrown as COMException.
Imports System.Runtime.InteropServices

Namespace ADODB

    ' ADO's numbers, the same as ADOX.DataTypeEnum's (the code hands these to ADOX columns).
    Public Enum DataTypeEnum
        adInteger = 3
        adSingle = 4
        adDouble = 5
        adDate = 7
        adVarWChar = 202
    End Enum

    Public Class Connection
        Friend Inner As OleDbStandIn.OleDbConnection

        Public Sub Open(ByVal ConnectionString As String)
            Dim c As New OleDbStandIn.OleDbConnection(ConnectionString)
            Try
                c.Open()
            Catch ex As Exception
                Throw New COMException(ex.Message)
            End Try
            Inner = c
        End Sub

        Public Sub Close()
            If Inner Is Nothing Then Throw New COMException("Operation is not allowed when the object is closed.")
            Inner.Close()
            Inner = Nothing
        End Sub
    End Class

    Public Class ConnectionClass
        Inherits Connection
    End Class

End Namespace
