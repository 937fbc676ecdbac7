Imports MapWinUtility

Partial Module DBLayer

    ''' <summary>
    ''' Creates the wus table. It has an auto-numbered OID key, a SUBBASIN number, and four groups
    ''' of twelve double columns: WUPND, WURCH, WUSHAL and WUDEEP. That gives 49 data columns per
    ''' row. Only the schema is built here; no rows are written.
    ''' </summary>
    Public Function createWus(ByVal cnString As String) As Boolean
        Dim iCol As New ADOX.Column
        Dim oCnn As New ADODB.Connection
        Dim oCat As New ADOX.Catalog
        Dim oTbl As New ADOX.Table

        'Open the database connection
        oCnn.Open(cnString)
        ' The catalog works through this already open connection, so the table is created in
        ' whatever database cnString names.
        oCat.ActiveConnection = oCnn

        'Create a new table
        oTbl.Name = "wus"

        ' OID is built as a Column object, not with the short Append form, because AutoIncrement
        ' can only be set through the column's Properties.
        With iCol
            .Name = "OID"
            .Type = ADOX.DataTypeEnum.adInteger
            ' ParentCatalog must be set before Properties is read. The AutoIncrement property
            ' comes from the provider behind the catalog and is not present on a detached column.
            .ParentCatalog = oCat
            'Set the object to AutoIncrement.
            .Properties.Item("AutoIncrement").Value = True
        End With
        'NOTE: Properties with Optional arguments can be skipped
        ' as shown in the counter example below:
        oTbl.Columns.Append(iCol)
        ' SUBBASIN is a double here, while the SubWgn-style tables store Subbasin as a 4-byte
        ' integer.
        oTbl.Columns.Append("SUBBASIN", ADOX.DataTypeEnum.adDouble)
        ' The suffixes 1 to 12 are the months. The number in the name is the only link between a
        ' column and its month, so all four groups keep this naming.
        oTbl.Columns.Append("WUPND1", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUPND2", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUPND3", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUPND4", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUPND5", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUPND6", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUPND7", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUPND8", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUPND9", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUPND10", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUPND11", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUPND12", ADOX.DataTypeEnum.adDouble)

        oTbl.Columns.Append("WURCH1", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WURCH2", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WURCH3", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WURCH4", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WURCH5", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WURCH6", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WURCH7", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WURCH8", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WURCH9", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WURCH10", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WURCH11", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WURCH12", ADOX.DataTypeEnum.adDouble)

        oTbl.Columns.Append("WUSHAL1", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUSHAL2", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUSHAL3", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUSHAL4", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUSHAL5", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUSHAL6", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUSHAL7", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUSHAL8", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUSHAL9", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUSHAL10", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUSHAL11", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUSHAL12", ADOX.DataTypeEnum.adDouble)

        oTbl.Columns.Append("WUDEEP1", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUDEEP2", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUDEEP3", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUDEEP4", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUDEEP5", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUDEEP6", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUDEEP7", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUDEEP8", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUDEEP9", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUDEEP10", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUDEEP11", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("WUDEEP12", ADOX.DataTypeEnum.adDouble)

        'This will set OID to be the primary key
        oTbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID")

        ' Appending to the catalog is the step that creates the table, so all columns and the key
        ' must be defined before this call. If a wus table already exists this raises an error,
        ' and with no handler in createWus the error reaches the caller.
        oCat.Tables.Append(oTbl)

        oTbl = Nothing
        oCat = Nothing

        'Close the database connection
        oCnn.Close()
        oCnn = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Creates the wwq table, keyed by OBJECTID rather than OID. Only the schema is built here; no
    ''' rows are written.
    ''' </summary>
    Public Function createwwq(ByVal cnString As String) As Boolean
        Dim iCol As New ADOX.Column
        Dim oCnn As New ADODB.Connection
        Dim oCat As New ADOX.Catalog
        Dim oTbl As New ADOX.Table

        'Open the database connection
        oCnn.Open(cnString)
        oCat.ActiveConnection = oCnn

        'Create a new table
        oTbl.Name = "wwq"

        ' OBJECTID is built as a Column object so that AutoIncrement can be set; ParentCatalog
        ' again comes first.
        With iCol
            .Name = "OBJECTID"
            .Type = ADOX.DataTypeEnum.adInteger
            .ParentCatalog = oCat
            'Set the object to AutoIncrement.
            .Properties.Item("AutoIncrement").Value = True
        End With
        'NOTE: Properties with Optional arguments can be skipped
        ' as shown in the counter example below:
        oTbl.Columns.Append(iCol)
        ' Lao and Igropt are 4-byte integers, so they hold whole numbers only.
        oTbl.Columns.Append("Lao", ADOX.DataTypeEnum.adInteger, 4)
        oTbl.Columns.Append("Igropt", ADOX.DataTypeEnum.adInteger, 4)
        oTbl.Columns.Append("Ai0", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("Ai1", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("Ai2", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("Ai3", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("Ai4", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("Ai5", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("Ai6", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("Mumax", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("Rhoq", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("Tfact", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("K_l", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("K_n", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("K_p", ADOX.DataTypeEnum.adDouble)
        ' The light extinction coefficients hold fractions, so Lambda0 and Lambda1 are doubles like
        ' Lambda2.
        oTbl.Columns.Append("Lambda0", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("Lambda1", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("Lambda2", ADOX.DataTypeEnum.adDouble)
        oTbl.Columns.Append("P_n", ADOX.DataTypeEnum.adDouble)


        'This will set OBJECTID to be the primary key
        oTbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OBJECTID")

        oCat.Tables.Append(oTbl)

        oTbl = Nothing
        oCat = Nothing

        'Close the database connection
        oCnn.Close()
        oCnn = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Creates SubWgn, which records a station for each subbasin. The five functions that follow
    ''' build SubTmp, SubPcp, SubSlr, SubWnd and SubHmd with the same columns. A column change here
    ''' has to be repeated in all six to keep the tables alike.
    ''' </summary>
    Public Function createSubWgnTable(ByVal cnString As String) As Boolean

        ' Any failure, including an existing SubWgn table or a bad connection string, is shown to
        ' the user through Logger.Msg and not rethrown. The caller therefore continues as if the
        ' table had been created.
        Try
            'This section illustrates creating a table. The code follows 
            'the following sequence:
            '1. Create objects
            '2. Open the database connection
            '3. Define the table name
            '4. Append the columns to the table
            '5. Add the table to the Catalog
            '6. Close the database connection

            Dim iCol As New ADOX.Column
            Dim oCnn As New ADODB.Connection
            Dim oCat As New ADOX.Catalog
            Dim oTbl As New ADOX.Table

            'Open the database connection
            oCnn.Open(cnString)
            oCat.ActiveConnection = oCnn

            'Create a new table
            oTbl.Name = "SubWgn"

            With iCol
                .Name = "OID"
                .Type = ADOX.DataTypeEnum.adInteger
                .ParentCatalog = oCat
                'Set the object to AutoIncrement.
                .Properties.Item("AutoIncrement").Value = True
            End With
            'NOTE: Properties with Optional arguments can be skipped
            ' as shown in the counter example below:
            oTbl.Columns.Append(iCol)
            ' adInteger with size 4 is a 4-byte signed integer.
            oTbl.Columns.Append("Subbasin", ADOX.DataTypeEnum.adInteger, 4)
            oTbl.Columns.Append("MinDist", ADOX.DataTypeEnum.adDouble)
            oTbl.Columns.Append("MinRec", ADOX.DataTypeEnum.adInteger, 4)
            ' Station names are limited to 100 characters.
            oTbl.Columns.Append("Station", ADOX.DataTypeEnum.adVarWChar, 100)
            oTbl.Columns.Append("OrderID", ADOX.DataTypeEnum.adInteger, 4)

            'This will set OID to be the primary key
            oTbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID")

            oCat.Tables.Append(oTbl)


            oTbl = Nothing
            oCat = Nothing

            'Close the database connection
            oCnn.Close()
            oCnn = Nothing

        Catch ex As Exception
            Logger.Msg(ex.Message, MsgBoxStyle.OkOnly, "createSubWgnTable Problem")
        End Try


    End Function
    ''' <summary>
    ''' Same columns as SubWgn, under the name SubTmp. Errors are shown through Logger.Msg and not
    ''' rethrown.
    ''' </summary>
    Public Function createSubTmpTable(ByVal cnString As String) As Boolean

        Try
            'This section illustrates creating a table. The code follows 
            'the following sequence:
            '1. Create objects
            '2. Open the database connection
            '3. Define the table name
            '4. Append the columns to the table
            '5. Add the table to the Catalog
            '6. Close the database connection

            Dim iCol As New ADOX.Column
            Dim oCnn As New ADODB.Connection
            Dim oCat As New ADOX.Catalog
            Dim oTbl As New ADOX.Table

            'Open the database connection
            oCnn.Open(cnString)
            oCat.ActiveConnection = oCnn

            'Create a new table
            oTbl.Name = "SubTmp"

            With iCol
                .Name = "OID"
                .Type = ADOX.DataTypeEnum.adInteger
                .ParentCatalog = oCat
                'Set the object to AutoIncrement.
                .Properties.Item("AutoIncrement").Value = True
            End With
            'NOTE: Properties with Optional arguments can be skipped
            ' as shown in the counter example below:
            oTbl.Columns.Append(iCol)
            oTbl.Columns.Append("Subbasin", ADOX.DataTypeEnum.adInteger, 4)
            oTbl.Columns.Append("MinDist", ADOX.DataTypeEnum.adDouble)
            oTbl.Columns.Append("MinRec", ADOX.DataTypeEnum.adInteger, 4)
            oTbl.Columns.Append("Station", ADOX.DataTypeEnum.adVarWChar, 100)
            oTbl.Columns.Append("OrderID", ADOX.DataTypeEnum.adInteger, 4)

            'This will set OID to be the primary key
            oTbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID")

            oCat.Tables.Append(oTbl)


            oTbl = Nothing
            oCat = Nothing

            'Close the database connection
            oCnn.Close()
            oCnn = Nothing

        Catch ex As Exception
            Logger.Msg(ex.Message, MsgBoxStyle.OkOnly, "createSubTmpTable Problem")
        End Try


    End Function
    ''' <summary>
    ''' Same columns as SubWgn, under the name SubPcp. Errors are shown through Logger.Msg and not
    ''' rethrown.
    ''' </summary>
    Public Function createSubPcpTable(ByVal cnString As String) As Boolean

        Try
            'This section illustrates creating a table. The code follows 
            'the following sequence:
            '1. Create objects
            '2. Open the database connection
            '3. Define the table name
            '4. Append the columns to the table
            '5. Add the table to the Catalog
            '6. Close the database connection

            Dim iCol As New ADOX.Column
            Dim oCnn As New ADODB.Connection
            Dim oCat As New ADOX.Catalog
            Dim oTbl As New ADOX.Table

            'Open the database connection
            oCnn.Open(cnString)
            oCat.ActiveConnection = oCnn

            'Create a new table
            oTbl.Name = "SubPcp"

            With iCol
                .Name = "OID"
                .Type = ADOX.DataTypeEnum.adInteger
                .ParentCatalog = oCat
                'Set the object to AutoIncrement.
                .Properties.Item("AutoIncrement").Value = True
            End With
            'NOTE: Properties with Optional arguments can be skipped
            ' as shown in the counter example below:
            oTbl.Columns.Append(iCol)
            oTbl.Columns.Append("Subbasin", ADOX.DataTypeEnum.adInteger, 4)
            oTbl.Columns.Append("MinDist", ADOX.DataTypeEnum.adDouble)
            oTbl.Columns.Append("MinRec", ADOX.DataTypeEnum.adInteger, 4)
            oTbl.Columns.Append("Station", ADOX.DataTypeEnum.adVarWChar, 100)
            oTbl.Columns.Append("OrderID", ADOX.DataTypeEnum.adInteger, 4)

            'This will set OID to be the primary key
            oTbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID")

            oCat.Tables.Append(oTbl)


            oTbl = Nothing
            oCat = Nothing

            'Close the database connection
            oCnn.Close()
            oCnn = Nothing

        Catch ex As Exception
            Logger.Msg(ex.Message, MsgBoxStyle.OkOnly, "createSubPcpTable Problem")
        End Try


    End Function
    ''' <summary>
    ''' Same columns as SubWgn, under the name SubSlr. Errors are shown through Logger.Msg and not
    ''' rethrown.
    ''' </summary>
    Public Function createSubSlrTable(ByVal cnString As String) As Boolean

        Try
            'This section illustrates creating a table. The code follows 
            'the following sequence:
            '1. Create objects
            '2. Open the database connection
            '3. Define the table name
            '4. Append the columns to the table
            '5. Add the table to the Catalog
            '6. Close the database connection

            Dim iCol As New ADOX.Column
            Dim oCnn As New ADODB.Connection
            Dim oCat As New ADOX.Catalog
            Dim oTbl As New ADOX.Table

            'Open the database connection
            oCnn.Open(cnString)
            oCat.ActiveConnection = oCnn

            'Create a new table
            oTbl.Name = "SubSlr"

            With iCol
                .Name = "OID"
                .Type = ADOX.DataTypeEnum.adInteger
                .ParentCatalog = oCat
                'Set the object to AutoIncrement.
                .Properties.Item("AutoIncrement").Value = True
            End With
            'NOTE: Properties with Optional arguments can be skipped
            ' as shown in the counter example below:
            oTbl.Columns.Append(iCol)
            oTbl.Columns.Append("Subbasin", ADOX.DataTypeEnum.adInteger, 4)
            oTbl.Columns.Append("MinDist", ADOX.DataTypeEnum.adDouble)
            oTbl.Columns.Append("MinRec", ADOX.DataTypeEnum.adInteger, 4)
            oTbl.Columns.Append("Station", ADOX.DataTypeEnum.adVarWChar, 100)
            oTbl.Columns.Append("OrderID", ADOX.DataTypeEnum.adInteger, 4)

            'This will set OID to be the primary key
            oTbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID")

            oCat.Tables.Append(oTbl)


            oTbl = Nothing
            oCat = Nothing

            'Close the database connection
            oCnn.Close()
            oCnn = Nothing

        Catch ex As Exception
            Logger.Msg(ex.Message, MsgBoxStyle.OkOnly, "createSubSlrTable Problem")
        End Try


    End Function
    ''' <summary>
    ''' Same columns as SubWgn, under the name SubWnd. Errors are shown through Logger.Msg and not
    ''' rethrown.
    ''' </summary>
    Public Function createSubWndTable(ByVal cnString As String) As Boolean

        Try
            'This section illustrates creating a table. The code follows 
            'the following sequence:
            '1. Create objects
            '2. Open the database connection
            '3. Define the table name
            '4. Append the columns to the table
            '5. Add the table to the Catalog
            '6. Close the database connection

            Dim iCol As New ADOX.Column
            Dim oCnn As New ADODB.Connection
            Dim oCat As New ADOX.Catalog
            Dim oTbl As New ADOX.Table

            'Open the database connection
            oCnn.Open(cnString)
            oCat.ActiveConnection = oCnn

            'Create a new table
            oTbl.Name = "SubWnd"

            With iCol
                .Name = "OID"
                .Type = ADOX.DataTypeEnum.adInteger
                .ParentCatalog = oCat
                'Set the object to AutoIncrement.
                .Properties.Item("AutoIncrement").Value = True
            End With
            'NOTE: Properties with Optional arguments can be skipped
            ' as shown in the counter example below:
            oTbl.Columns.Append(iCol)
            oTbl.Columns.Append("Subbasin", ADOX.DataTypeEnum.adInteger, 4)
            oTbl.Columns.Append("MinDist", ADOX.DataTypeEnum.adDouble)
            oTbl.Columns.Append("MinRec", ADOX.DataTypeEnum.adInteger, 4)
            oTbl.Columns.Append("Station", ADOX.DataTypeEnum.adVarWChar, 100)
            oTbl.Columns.Append("OrderID", ADOX.DataTypeEnum.adInteger, 4)

            'This will set OID to be the primary key
            oTbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID")

            oCat.Tables.Append(oTbl)


            oTbl = Nothing
            oCat = Nothing

            'Close the database connection
            oCnn.Close()
            oCnn = Nothing

        Catch ex As Exception
            Logger.Msg(ex.Message, MsgBoxStyle.OkOnly, "createSubWndTable Problem")
        End Try


    End Function

    ''' <summary>
    ''' Same columns as SubWgn, under the name SubHmd. Errors are shown through Logger.Msg and not
    ''' rethrown.
    ''' </summary>
    Public Function createSubHmdTable(ByVal cnString As String) As Boolean

        Try
            'This section illustrates creating a table. The code follows 
            'the following sequence:
            '1. Create objects
            '2. Open the database connection
            '3. Define the table name
            '4. Append the columns to the table
            '5. Add the table to the Catalog
            '6. Close the database connection

            Dim iCol As New ADOX.Column
            Dim oCnn As New ADODB.Connection
            Dim oCat As New ADOX.Catalog
            Dim oTbl As New ADOX.Table

            'Open the database connection
            oCnn.Open(cnString)
            oCat.ActiveConnection = oCnn

            'Create a new table
            oTbl.Name = "SubHmd"

            With iCol
                .Name = "OID"
                .Type = ADOX.DataTypeEnum.adInteger
                .ParentCatalog = oCat
                'Set the object to AutoIncrement.
                .Properties.Item("AutoIncrement").Value = True
            End With
            'NOTE: Properties with Optional arguments can be skipped
            ' as shown in the counter example below:
            oTbl.Columns.Append(iCol)
            oTbl.Columns.Append("Subbasin", ADOX.DataTypeEnum.adInteger, 4)
            oTbl.Columns.Append("MinDist", ADOX.DataTypeEnum.adDouble)
            oTbl.Columns.Append("MinRec", ADOX.DataTypeEnum.adInteger, 4)
            oTbl.Columns.Append("Station", ADOX.DataTypeEnum.adVarWChar, 100)
            oTbl.Columns.Append("OrderID", ADOX.DataTypeEnum.adInteger, 4)

            'This will set OID to be the primary key
            oTbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID")

            oCat.Tables.Append(oTbl)


            oTbl = Nothing
            oCat = Nothing

            'Close the database connection
            oCnn.Close()
            oCnn = Nothing

        Catch ex As Exception
            Logger.Msg(ex.Message, MsgBoxStyle.OkOnly, "createSubHmdTable Problem")
        End Try
    End Function
    ''' <summary>
    ''' Inserts one row into slope. The table must already exist with these ten columns, since it is
    ''' not created here. Each call opens and closes its own connection, so adding many records
    ''' means one connection per record.
    ''' </summary>
    Public Sub AddSlope(ByVal ConString As String, ByVal GRIDCODE As Double, ByVal SUBBASIN As Double, ByVal LU_NUM As Double, ByVal LU_CODE As String, ByVal SOIL_NUM As Double, ByVal SOIL_CODE As String, ByVal SLOPE_NUM As Double, ByVal SLOPE_CODE As String, ByVal MEAN_SLOPE As Double, ByVal AREA As Double)
        '       This subroutine adds a record to the slope table.

        '       GRIDCODE is an id number for each managed unit
        '       SUBBASIN is the subbasin number
        '       LU_CODE is the SWAT code for the landuse name
        '       SOIL_CODE is the SWAT code for the soil type
        '       SLOPE_CODE is the SWAT code for the slope
        '       SLOPE_NUM is the slope class number
        '       MEAN_SLOPE is the percentage value of the mean slope
        '       AREA is the area of the managed unit
        Dim conn As String
        Dim CNNN As OleDbStandIn.OleDbConnection
        conn = ConString
        CNNN = New OleDbStandIn.OleDbConnection(conn)
        CNNN.Open()
        Dim sql As String
        sql = "INSERT INTO slope" & _
        "( GRIDCODE , SUBBASIN, LU_NUM , LU_CODE ,SOIL_NUM ,SOIL_CODE, SLOPE_NUM, SLOPE_CODE ,MEAN_SLOPE ,AREA  ) " & _
        "VALUES ( ? , ?, ?, ?, ?, ?, ?, ?, ?, ? )"
        Dim CMD As OleDbStandIn.OleDbCommand
        CMD = New OleDbStandIn.OleDbCommand(sql, CNNN)
        ' OleDb binds parameters by position, not by name, so these AddWithValue calls must stay
        ' in the same order as the column list and the ? placeholders in the INSERT. The @ names
        ' serve only as labels.
        CMD.Parameters.AddWithValue("@GRIDCODE", GRIDCODE)
        CMD.Parameters.AddWithValue("@SUBBASIN", SUBBASIN)
        CMD.Parameters.AddWithValue("@LU_NUM", LU_NUM)
        ' A Nothing code is sent as an empty string, so the row gets "" instead of a parameter
        ' with no value.
        CMD.Parameters.AddWithValue("@LU_CODE", If(LU_CODE, String.Empty))
        CMD.Parameters.AddWithValue("@SOIL_NUM", SOIL_NUM)
        CMD.Parameters.AddWithValue("@SOIL_CODE", If(SOIL_CODE, String.Empty))
        CMD.Parameters.AddWithValue("@SLOPE_NUM", SLOPE_NUM)
        CMD.Parameters.AddWithValue("@SLOPE_CODE", If(SLOPE_CODE, String.Empty))
        CMD.Parameters.AddWithValue("@MEAN_SLOPE", MEAN_SLOPE)
        CMD.Parameters.AddWithValue("@AREA", AREA)
        CMD.ExecuteNonQuery()
        CNNN.Close()
    End Sub

    ''' <summary>
    ''' Inserts one row into autooutpar with the PARAMETER text and an integer CODE. The table must
    ''' already exist, and each call opens its own connection.
    ''' </summary>
    Public Sub AddAutoOutpar(ByVal ConString As String, ByVal PARAMETER As String, ByVal CODE As Integer)
        '      This subroutine adds a record to the autooutpar table.

        '      PARAMETER describes the output parameter
        '      CODE #?

        Dim conn As String
        Dim CNNN As OleDbStandIn.OleDbConnection
        conn = ConString
        CNNN = New OleDbStandIn.OleDbConnection(conn)
        CNNN.Open()
        Dim sql As String
        sql = "INSERT INTO autooutpar" & _
        " ( " & _
        " PARAMETER       , CODE )" & _
        " Values (?   ,? )"

        Dim CMD As OleDbStandIn.OleDbCommand
        CMD = New OleDbStandIn.OleDbCommand(sql, CNNN)
        ' A Nothing PARAMETER is stored as an empty string.
        CMD.Parameters.AddWithValue("@PARAMETER", If(PARAMETER, String.Empty))
        CMD.Parameters.AddWithValue("@CODE", CODE)
        CMD.ExecuteNonQuery()
        CNNN.Close()
    End Sub


    ''' <summary>
    ''' Inserts one row into autoinpar. SENSGRP is passed as an Integer and the other numeric fields
    ''' as Double. MAX_ and MIN_ are stored as given, with no check that MIN_ does not exceed MAX_.
    ''' </summary>
    Public Sub AddAutoInPar(ByVal ConString As String, ByVal PARAMETER As String, ByVal TYPE As Double, ByVal CODE As Double, ByVal MAX_ As Double, ByVal MIN_ As Double, ByVal IMET As Double, ByVal SENSGRP As Integer)
        '    This subroutine adds a record to the autoinpar table.

        'PARAMETER describes the parameter
        'TYPE    ?
        'CODE    ?
        'MAX     maximum value
        'MIN     minimum value
        'IMET    method code (0=replace, 1=%)?
        'SENSGRP ?

        Dim conn As String
        Dim CNNN As OleDbStandIn.OleDbConnection
        conn = ConString
        CNNN = New OleDbStandIn.OleDbConnection(conn)
        CNNN.Open()
        Dim sql As String
        sql = "INSERT INTO autoinpar" & _
        " ( " & _
        " PARAMETER    ,  TYPE    ," & _
        " CODE    ,  MAX_    ," & _
        "           MIN_    ,        IMET    ," & _
        "        SENSGRP    ) " & _
        "Values (?  ,?  ,?  ,?  ,?  ,?  ,? )"

        Dim CMD As OleDbStandIn.OleDbCommand
        CMD = New OleDbStandIn.OleDbCommand(sql, CNNN)
        ' As in AddSlope, the order of these seven parameters must match the placeholders in the
        ' INSERT, because OleDb ignores the names.
        CMD.Parameters.AddWithValue("@PARAMETER", If(PARAMETER, String.Empty))
        CMD.Parameters.AddWithValue("@TYPE", TYPE)
        CMD.Parameters.AddWithValue("@CODE", CODE)
        CMD.Parameters.AddWithValue("@MAX_", MAX_)
        CMD.Parameters.AddWithValue("@MIN_", MIN_)
        CMD.Parameters.AddWithValue("@IMET", IMET)
        CMD.Parameters.AddWithValue("@SENSGRP", SENSGRP)
        CMD.ExecuteNonQuery()
        CNNN.Close()
    End Sub
End Module
