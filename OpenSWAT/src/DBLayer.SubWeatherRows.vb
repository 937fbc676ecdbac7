Option Strict Off
Option Explicit On

Partial Module DBLayer

    ''' <summary>
    ''' Inserts one row into SubWgn: the subbasin, the distance to its nearest station, the station's
    ''' 1-based row in the station table, the station name and its order ID. The table must already
    ''' exist (createSubWgnTable); OID numbers itself.
    ''' </summary>
    Public Sub AddSubWgn(ByVal ConString As String, ByVal Subbasin As Integer, ByVal MinDist As Double, ByVal MinRec As Integer, ByVal Station As String, ByVal OrderID As Integer)
        AddSubStation(ConString, "SubWgn", Subbasin, MinDist, MinRec, Station, OrderID)
    End Sub

    ''' <summary>Same as AddSubWgn, into SubTmp.</summary>
    Public Sub AddSubTmp(ByVal ConString As String, ByVal Subbasin As Integer, ByVal MinDist As Double, ByVal MinRec As Integer, ByVal Station As String, ByVal OrderID As Integer)
        AddSubStation(ConString, "SubTmp", Subbasin, MinDist, MinRec, Station, OrderID)
    End Sub

    ''' <summary>Same as AddSubWgn, into SubPcp.</summary>
    Public Sub AddSubPcp(ByVal ConString As String, ByVal Subbasin As Integer, ByVal MinDist As Double, ByVal MinRec As Integer, ByVal Station As String, ByVal OrderID As Integer)
        AddSubStation(ConString, "SubPcp", Subbasin, MinDist, MinRec, Station, OrderID)
    End Sub

    ''' <summary>Same as AddSubWgn, into SubHmd.</summary>
    Public Sub AddSubHmd(ByVal ConString As String, ByVal Subbasin As Integer, ByVal MinDist As Double, ByVal MinRec As Integer, ByVal Station As String, ByVal OrderID As Integer)
        AddSubStation(ConString, "SubHmd", Subbasin, MinDist, MinRec, Station, OrderID)
    End Sub

    ''' <summary>Same as AddSubWgn, into SubSlr.</summary>
    Public Sub AddSubSlr(ByVal ConString As String, ByVal Subbasin As Integer, ByVal MinDist As Double, ByVal MinRec As Integer, ByVal Station As String, ByVal OrderID As Integer)
        AddSubStation(ConString, "SubSlr", Subbasin, MinDist, MinRec, Station, OrderID)
    End Sub

    ''' <summary>Same as AddSubWgn, into SubWnd.</summary>
    Public Sub AddSubWnd(ByVal ConString As String, ByVal Subbasin As Integer, ByVal MinDist As Double, ByVal MinRec As Integer, ByVal Station As String, ByVal OrderID As Integer)
        AddSubStation(ConString, "SubWnd", Subbasin, MinDist, MinRec, Station, OrderID)
    End Sub

    ''' <summary>
    ''' The six Sub* tables share their columns (createSubWgnTable), so one insert serves them all.
    ''' Each call opens and closes its own connection, as AddSlope does.
    ''' </summary>
    Private Sub AddSubStation(ByVal ConString As String, ByVal aTableName As String, ByVal Subbasin As Integer, ByVal MinDist As Double, ByVal MinRec As Integer, ByVal Station As String, ByVal OrderID As Integer)
        Dim CNNN As OleDbStandIn.OleDbConnection
        CNNN = New OleDbStandIn.OleDbConnection(ConString)
        CNNN.Open()
        Dim sql As String
        sql = "INSERT INTO " & aTableName & _
        " ( Subbasin, MinDist, MinRec, Station, OrderID ) " & _
        "VALUES ( ?, ?, ?, ?, ? )"
        Dim CMD As OleDbStandIn.OleDbCommand
        CMD = New OleDbStandIn.OleDbCommand(sql, CNNN)
        ' Bound by position, in the order of the column list.
        CMD.Parameters.AddWithValue("@Subbasin", Subbasin)
        CMD.Parameters.AddWithValue("@MinDist", MinDist)
        CMD.Parameters.AddWithValue("@MinRec", MinRec)
        CMD.Parameters.AddWithValue("@Station", If(Station, String.Empty))
        CMD.Parameters.AddWithValue("@OrderID", OrderID)
        CMD.ExecuteNonQuery()
        CNNN.Close()
    End Sub

End Module
