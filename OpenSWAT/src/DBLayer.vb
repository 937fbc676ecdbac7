' Wraps a Jet database in two groups of module routines. The Products routines each open their own
' connection from the module-level connection string, run one stored query by name through an
' EXECUTE command, and close the connection again, so no connection state is kept between calls.
' The create routines instead take a connection string from the caller and use ADOX to define one
' table each. Each table gets an auto-increment integer key column, then its data columns, then a
' primary key on that first column, and is finally appended to the catalog. Each create routine
' reports success as True and any exception as False, and only the crop routine also shows the
' error message.
Option Strict Off
Option Explicit On

Imports System
Imports OleDbStandIn
Imports System.Data
Imports ADODB
Imports ADOX
Imports D4EM.Data
Imports MapWinUtility
Imports System.Runtime
Imports atcUtility

Partial Module DBLayer
    ''' <summary>
    ''' Jet 4.0 OLE DB connection string naming a fixed database file; only the four Products
    ''' routines read it, while the table builders use the string passed to them.
    ''' </summary>
    Private connectionString As String = _
        "PROVIDER=Microsoft.Jet.OLEDB.4.0;" & _
        "Data Source=C:\Test\test.mdb"

    ''' <summary>
    ''' Returns a new DataSet whose single table, named Products, holds the rows produced by the
    ''' stored query procProductsList; callers reach the rows through that table name.
    ''' </summary>
    Public Function ProductsList() As DataSet

        Const strSQL As String = "EXECUTE procProductsList"
        Dim myConnection As New OleDbConnection(connectionString)
        Dim myCommand As New OleDbDataAdapter(strSQL, myConnection)
        Dim ds As New DataSet()

        myCommand.Fill(ds, "Products")
        Return ds

    End Function

    ''' <summary>
    ''' Inserts one product by running procProductsAddItem with an ID, a name and a price. It opens
    ''' a fresh connection, executes and closes it, and returns nothing, so a failure reaches the
    ''' caller only as an exception.
    ''' </summary>
    Public Sub ProductsAddItem(ByVal ProductID As Integer, _
       ByVal ProductName As String, ByVal ProductPrice As Double)
        Dim myCommand As New OleDbCommand
        Dim prmProductID As New OleDbParameter
        Dim prmProductName As New OleDbParameter
        Dim prmPrice As New OleDbParameter
        Dim prmReturnValue As New OleDbParameter
        Dim myConnection As New OleDbConnection(connectionString)

        myCommand.Connection = myConnection
        ' OLE DB binds the values of an EXECUTE by position, not by name, so the three Add calls
        ' below must stay in ID, name, price order; the ParameterName values act only as labels.
        myCommand.CommandText = "EXECUTE procProductsAddItem"

        ' Pass in @inproductid with ProductID 
        ' passed into the procedure.
        With prmProductID
            .ParameterName = "inProductID"
            .OleDbType = OleDbType.Integer
            .Value = ProductID
        End With
        myCommand.Parameters.Add(prmProductID)

        ' Pass in @inproductname with ProductName 
        ' passed into the procedure.
        With prmProductName
            .ParameterName = "inProductName"
            .OleDbType = OleDbType.Char
            .Value = ProductName
        End With
        myCommand.Parameters.Add(prmProductName)

        ' Pass in @inprice with ProductPrice 
        ' passed into the procedure.
        With prmPrice
            .ParameterName = "inPrice"
            .OleDbType = OleDbType.Double
            .Size = 4
            .Value = ProductPrice
        End With
        myCommand.Parameters.Add(prmPrice)
        myCommand.CommandText = "EXECUTE procProductsAddItem"
        ' The connection is opened only after all parameters are attached, so it is open just for
        ' the single execution.
        myConnection.Open()

        ' The returned row count is discarded; any rejection by the database raises here and
        ' propagates, since nothing in this routine catches it.
        myCommand.ExecuteNonQuery()
        myConnection.Close()
    End Sub

    ''' <summary>
    ''' Renames the product with the given ID through procProductsUpdateItem; values are bound in
    ''' the order they are added here, ID first and then name.
    ''' </summary>
    Public Sub ProductsUpdateItem(ByVal ProductID As Integer, ByVal ProductName As String)
        Dim myCommand As New OleDbCommand
        Dim prmProductID As New OleDbParameter
        Dim prmProductName As New OleDbParameter
        Dim myConnection As New OleDbConnection(connectionString)

        myCommand.Connection = myConnection

        ' Pass in @inproductid with parameter value 
        ' ProductID that was passed into the procedure.

        With prmProductID
            .ParameterName = "inProductID"
            .OleDbType = OleDbType.Integer
            .Size = 4
            .Value = ProductID
        End With
        myCommand.Parameters.Add(prmProductID)

        With prmProductName
            .ParameterName = "inProductName"
            ' VarChar with Size 40 declares a variable-length text value of up to 40 characters,
            ' unlike the Char type used when adding a product.
            .OleDbType = OleDbType.VarChar
            .Size = 40
            .Value = ProductName
        End With
        myCommand.Parameters.Add(prmProductName)

        ' Assign the stored procedure that updates the name of
        ' a specified product using parameters.
        myCommand.CommandText = "EXECUTE procProductsUpdateItem"
        myConnection.Open()

        myCommand.ExecuteNonQuery()
        myConnection.Close()
    End Sub

    ''' <summary>
    ''' Removes the product with the given ID through procProductsDeleteItem, binding the ID as its
    ''' only value and following the same open, execute, close sequence as the other Products
    ''' routines.
    ''' </summary>
    Public Sub ProductsDeleteItem(ByVal ProductID As Integer)
        Dim myCommand As New OleDbCommand
        Dim prmProductID As New OleDbParameter
        Dim myConnection As New OleDbConnection(connectionString)

        ' Assign the connection to the command object.
        myCommand.Connection = myConnection

        ' Pass in @inproductid with parameter value 
        ' ProductID that was passed into the procedure.
        With prmProductID
            .ParameterName = "inProductID"
            .OleDbType = OleDbType.Integer
            .Size = 4
            .Value = ProductID
        End With
        myCommand.Parameters.Add(prmProductID)

        ' Assign the stored procedure that deletes the specified 
        ' product using parameters.
        myCommand.CommandText = "EXECUTE procProductsDeleteItem"


        ' Execute the command.
        myConnection.Open()

        myCommand.ExecuteNonQuery()
        myConnection.Close()
    End Sub

    ''' <summary>
    ''' Creates the empty autoinpar table in the database named by cnString and returns True. An
    ''' existing table of that name makes the catalog append fail, and the Catch then turns this
    ''' into False because the function ends without a Return.
    ''' </summary>
    Public Function createAutoInParTable(ByVal cnString As String) As Boolean
        Try
            Dim cn As New ConnectionClass
            Dim cat As New CatalogClass
            Dim tbl As New TableClass
            Dim col1 As New ColumnClass
            ' The connection is opened first because the catalog below can work only through an
            ' active connection.
            cn.Open(cnString) 'Open database connection
            cat.ActiveConnection = cn
            tbl.Name = "autoinpar"

            With col1
                .Name = "OBJECTID"
                .Type = ADOX.DataTypeEnum.adInteger
                ' ParentCatalog must be set before Properties is touched, because the
                ' provider-specific AutoIncrement property is reachable only once the column is
                ' tied to a catalog; reordering these lines makes the next one fail.
                .ParentCatalog = cat
                .Properties("AutoIncrement").Value = True
            End With

            ' The configured Column object is appended first so that the key is the table's first
            ' column.
            tbl.Columns.Append(col1, ADOX.DataTypeEnum.adVarWChar)
            ' The third argument is the defined size in characters, so PARAMETER holds at most 14
            ' characters; the numeric columns below take no size.
            tbl.Columns.Append("PARAMETER", ADOX.DataTypeEnum.adVarWChar, 14)
            tbl.Columns.Append("TYPE", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("CODE", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("MAX_", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("MIN_", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("IMET", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("SENSGRP", ADOX.DataTypeEnum.adInteger)

            ' The key is added to the table definition before the table itself is appended, so the
            ' table and its index are created together when the catalog append runs.
            tbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OBJECTID") 'Make OBJECTID the primary key

            ' Only this append writes to the database; everything above builds the definition in
            ' memory, so an exception before this point leaves the database unchanged.
            cat.Tables.Append(tbl) 'Add the table to the database
            ' The table and catalog references are cleared and the connection closed before
            ' success is reported.
            tbl = Nothing
            cat = Nothing
            cn.Close()
            cn = Nothing
            Return True
        Catch ex As Exception
            'Will return false (can later Msg() the ex.Message if more user info is needed)
        End Try
    End Function

    ''' <summary>
    ''' Creates autooutpar with the same key setup as autoinpar but only two data columns: a
    ''' 30-character PARAMETER and an integer CODE, where autoinpar's CODE is a Double. Any
    ''' exception, including an existing table of that name, yields False.
    ''' </summary>
    Public Function createAutoOutParTable(ByVal cnString As String) As Boolean
        Try
            Dim cn As New ConnectionClass
            Dim cat As New CatalogClass
            Dim tbl As New TableClass
            Dim col1 As New ColumnClass
            cn.Open(cnString) 'Open database connection
            cat.ActiveConnection = cn
            tbl.Name = "autooutpar"

            With col1
                .Name = "OBJECTID"
                .Type = ADOX.DataTypeEnum.adInteger
                .ParentCatalog = cat
                .Properties("AutoIncrement").Value = True
            End With

            tbl.Columns.Append(col1, ADOX.DataTypeEnum.adVarWChar)
            tbl.Columns.Append("PARAMETER", ADOX.DataTypeEnum.adVarWChar, 30)
            tbl.Columns.Append("CODE", ADOX.DataTypeEnum.adInteger)

            tbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OBJECTID") 'Make OBJECTID the primary key

            cat.Tables.Append(tbl) 'Add the table to the database
            tbl = Nothing
            cat = Nothing
            cn.Close()
            cn = Nothing
            Return True
        Catch ex As Exception
            'Will return false (can later Msg() the ex.Message if more user info is needed)
        End Try
    End Function

    ''' <summary>
    ''' Creates the crop table, with an auto-increment OBJECTID key, a few identifier and name
    ''' columns, then a long run of single-precision values mixed with a few doubles and integers.
    ''' Unlike the other builders, it shows the exception message before returning False.
    ''' </summary>
    Public Function createCropTable(ByVal cnString As String) As Boolean
        Try
            Dim cn As New ConnectionClass
            Dim cat As New CatalogClass
            Dim tbl As New TableClass
            Dim col1 As New ColumnClass
            cn.Open(cnString) 'Open database connection
            cat.ActiveConnection = cn
            tbl.Name = "crop"

            With col1
                .Name = "OBJECTID"
                .Type = ADOX.DataTypeEnum.adInteger
                .ParentCatalog = cat
                .Properties("AutoIncrement").Value = True
            End With

            tbl.Columns.Append(col1, ADOX.DataTypeEnum.adVarWChar)
            tbl.Columns.Append("ICNUM", ADOX.DataTypeEnum.adDouble)
            ' CPNM is limited to 4 characters and CROPNAME to 30.
            tbl.Columns.Append("CPNM", ADOX.DataTypeEnum.adVarWChar, 4)
            tbl.Columns.Append("IDC", ADOX.DataTypeEnum.adInteger)
            tbl.Columns.Append("CROPNAME", ADOX.DataTypeEnum.adVarWChar, 30)
            tbl.Columns.Append("BIO_E", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("HVSTI", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("BLAI", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("FRGRW1", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("LAIMX1", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("FRGRW2", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("LAIMX2", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("DLAI", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("CHTMX", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("RDMX", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("T_OPT", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("T_BASE", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("CNYLD", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("CPYLD", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("BN1", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("BN2", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("BN3", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("BP1", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("BP2", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("BP3", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("WSYF", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("USLE_C", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("GSI", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("VPDFR", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("FRGMAX", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("WAVP", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("CO2HI", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("BIOEHI", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("RSDCO_PL", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("OV_N", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("CN2A", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("CN2B", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("CN2C", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("CN2D", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("FERTFIELD", ADOX.DataTypeEnum.adInteger)
            tbl.Columns.Append("ALAI_MIN", ADOX.DataTypeEnum.adSingle)
            tbl.Columns.Append("BIO_LEAF", ADOX.DataTypeEnum.adSingle)
            ' The last three columns are Double while most of the values above are Single, so code
            ' reading this table must not assume one numeric type for all of them.
            tbl.Columns.Append("MAT_YRS", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("BMX_TREES", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("EXT_COEF", ADOX.DataTypeEnum.adDouble)

            tbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OBJECTID") 'Make OBJECTID the primary key

            cat.Tables.Append(tbl) 'Add the table to the database
            tbl = Nothing
            cat = Nothing
            cn.Close()
            cn = Nothing
            Return True
        Catch ex As Exception
            ' The message appears with an OK button and a title naming this routine; once it is
            ' dismissed, the function ends without a Return and so yields False.
            Logger.Msg(ex.Message, MsgBoxStyle.OkOnly, "createCropTable Problem")
        End Try
    End Function

    ''' <summary>
    ''' Creates the slope table keyed on an auto-increment OID and first drops any existing table of
    ''' that name, so unlike the other builders it can be rerun on the same database.
    ''' </summary>
    Public Function createSlopeTable(ByVal cnString As String) As Boolean
        Try

            Dim col1 As New ColumnClass
            Dim cn As New ConnectionClass
            Dim cat As New CatalogClass
            Dim tbl As New TableClass
            Dim i As Integer
            Dim n As Integer

            cn.Open(cnString) 'Open database connection
            cat.ActiveConnection = cn
            tbl.Name = "slope"

            With col1
                .Name = "OID"
                .Type = ADOX.DataTypeEnum.adInteger
                .ParentCatalog = cat
                .Properties("AutoIncrement").Value = True
            End With

            tbl.Columns.Append(col1, ADOX.DataTypeEnum.adVarWChar)
            tbl.Columns.Append("GRIDCODE", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("SUBBASIN", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("LU_NUM", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("LU_CODE", ADOX.DataTypeEnum.adVarWChar, 10)
            tbl.Columns.Append("SOIL_NUM", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("SOIL_CODE", ADOX.DataTypeEnum.adVarWChar, 25)
            tbl.Columns.Append("SLOPE_NUM", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("SLOPE_CODE", ADOX.DataTypeEnum.adVarWChar, 20)
            tbl.Columns.Append("MEAN_SLOPE", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("AREA", ADOX.DataTypeEnum.adDouble)

            tbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID") 'Make OID the primary key

            ' n stays -1 when no table is named slope and otherwise ends as that table's index.
            ' For example, with five tables and slope at index 3, the loop leaves n = 3 and
            ' Tables.Delete(3) drops it.
            n = -1
            For i = 0 To cat.Tables.Count - 1
                If cat.Tables(i).Name = "slope" Then n = i
            Next

            If n > -1 Then
                ' The delete happens after the new definition is built but before it is appended.
                ' A failure while building leaves the old table in place, while a failure in the
                ' append after the delete leaves neither table.
                cat.Tables.Delete(n) 'Delete the table if it already exists
            End If

            cat.Tables.Append(tbl) 'Add the table to the database
            tbl = Nothing
            cat = Nothing
            cn.Close()
            cn = Nothing
            Return True
        Catch ex As Exception
            'Will return false (can later Msg() the ex.Message if more user info is needed)
        End Try
    End Function

    ''' <summary>
    ''' Creates the MonitoringPoint table keyed on an auto-increment FID, with Shape as a long
    ''' binary column, Name limited to 24 and Type to 5 characters, and the other columns numeric;
    ''' returns False on any exception.
    ''' </summary>
    Public Function createMonitoringPointTable(ByVal cnString As String) As Boolean
        Try
            Dim cn As New ConnectionClass
            Dim cat As New CatalogClass
            Dim tbl As New TableClass
            Dim col1 As New ColumnClass
            cn.Open(cnString) 'Open database connection
            cat.ActiveConnection = cn
            tbl.Name = "MonitoringPoint"

            With col1
                .Name = "FID"
                .Type = ADOX.DataTypeEnum.adInteger
                .ParentCatalog = cat
                .Properties("AutoIncrement").Value = True
            End With

            tbl.Columns.Append(col1, ADOX.DataTypeEnum.adVarWChar)
            ' adLongVarBinary makes Shape a long binary field, and no size is set for it here.
            tbl.Columns.Append("Shape", ADOX.DataTypeEnum.adLongVarBinary)
            tbl.Columns.Append("POINTID", ADOX.DataTypeEnum.adInteger)
            tbl.Columns.Append("GRID_CODE", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("Xpr", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("Ypr", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("Lat", ADOX.DataTypeEnum.adDouble)
            ' Long_ carries a trailing underscore, as MAX_ and MIN_ do in autoinpar, so code that
            ' reads these tables must use the names exactly as spelled here.
            tbl.Columns.Append("Long_", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("Elev", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("Name", ADOX.DataTypeEnum.adVarWChar, 24)
            tbl.Columns.Append("Type", ADOX.DataTypeEnum.adVarWChar, 5)
            tbl.Columns.Append("Subbasin", ADOX.DataTypeEnum.adInteger)
            tbl.Columns.Append("HydroID", ADOX.DataTypeEnum.adInteger)
            tbl.Columns.Append("OutletID", ADOX.DataTypeEnum.adInteger)

            tbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "FID") 'Make FID the primary key

            cat.Tables.Append(tbl) 'Add the table to the database
            tbl = Nothing
            cat = Nothing
            cn.Close()
            cn = Nothing
            Return True
        Catch ex As Exception
            'Will return false (can later Msg() the ex.Message if more user info is needed)
        End Try
    End Function

    ''' <summary>
    ''' Creates the hrus table keyed on an auto-increment OID. Its text columns LANDUSE, SOIL, SLP
    ''' and UNIQUECOMB are limited to 10, 25, 20 and 50 characters, and the rest are doubles; the
    ''' routine returns False if hrus already exists.
    ''' </summary>
    Public Function createHRUsTable(ByVal cnString As String) As Boolean
        Try
            Dim cn As New ConnectionClass
            Dim cat As New CatalogClass
            Dim tbl As New TableClass
            Dim col1 As New ColumnClass
            cn.Open(cnString) 'Open database connection
            cat.ActiveConnection = cn
            tbl.Name = "hrus"

            With col1
                .Name = "OID"
                .Type = ADOX.DataTypeEnum.adInteger
                .ParentCatalog = cat
                .Properties("AutoIncrement").Value = True
            End With

            tbl.Columns.Append(col1, ADOX.DataTypeEnum.adVarWChar)
            tbl.Columns.Append("SUBBASIN", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("ARSUB", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("LANDUSE", ADOX.DataTypeEnum.adVarWChar, 10)
            tbl.Columns.Append("ARLU", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("SOIL", ADOX.DataTypeEnum.adVarWChar, 25)
            tbl.Columns.Append("ARSO", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("SLP", ADOX.DataTypeEnum.adVarWChar, 20)
            tbl.Columns.Append("ARSLP", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("SLOPE", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("UNIQUECOMB", ADOX.DataTypeEnum.adVarWChar, 50)
            tbl.Columns.Append("HRU_ID", ADOX.DataTypeEnum.adDouble)

            tbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID") 'Make OID the primary key

            cat.Tables.Append(tbl) 'Add the table to the database
            tbl = Nothing
            cat = Nothing
            cn.Close()
            cn = Nothing
            Return True
        Catch ex As Exception
            'Will return false (can later Msg() the ex.Message if more user info is needed)
        End Try
    End Function

    ''' <summary>
    ''' Creates dahrus with exactly the same columns, sizes and key as hrus, and only the table name
    ''' differs, so a change meant for both tables must be made in both routines.
    ''' </summary>
    Public Function createDistAreaHRUsTable(ByVal cnString As String) As Boolean
        Try
            Dim cn As New ConnectionClass
            Dim cat As New CatalogClass
            Dim tbl As New TableClass
            Dim col1 As New ColumnClass
            cn.Open(cnString) 'Open database connection
            cat.ActiveConnection = cn
            tbl.Name = "dahrus"

            With col1
                .Name = "OID"
                .Type = ADOX.DataTypeEnum.adInteger
                .ParentCatalog = cat
                .Properties("AutoIncrement").Value = True
            End With

            tbl.Columns.Append(col1, ADOX.DataTypeEnum.adVarWChar)
            tbl.Columns.Append("SUBBASIN", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("ARSUB", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("LANDUSE", ADOX.DataTypeEnum.adVarWChar, 10)
            tbl.Columns.Append("ARLU", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("SOIL", ADOX.DataTypeEnum.adVarWChar, 25)
            tbl.Columns.Append("ARSO", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("SLP", ADOX.DataTypeEnum.adVarWChar, 20)
            tbl.Columns.Append("ARSLP", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("SLOPE", ADOX.DataTypeEnum.adDouble)
            tbl.Columns.Append("UNIQUECOMB", ADOX.DataTypeEnum.adVarWChar, 50)
            tbl.Columns.Append("HRU_ID", ADOX.DataTypeEnum.adDouble)

            tbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID") 'Make OID the primary key

            cat.Tables.Append(tbl) 'Add the table to the database
            tbl = Nothing
            cat = Nothing
            cn.Close()
            cn = Nothing
            Return True
        Catch ex As Exception
            'Will return false (can later Msg() the ex.Message if more user info is needed)
        End Try
    End Function

End Module
