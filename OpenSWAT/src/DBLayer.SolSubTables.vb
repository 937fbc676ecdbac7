' Builds two fixed-schema tables, "sol" and "sub", in whatever database a caller's connection
' string opens, using ADOX for the schema and ADODB for the connection. Each function follows the
' same sequence: open a connection, bind a catalog to it, define an auto-increment integer key
' column, append the other columns in memory, declare the primary key, and only then append the
' table to the catalog, which is the one step that writes to the database. The two functions share
' no state. Each builds its own connection, catalog and table objects and closes its connection
' before returning or throwing.
Partial Module DBLayer
    ''' <summary>
    ''' Creates the "sol" table with 133 columns: the key, twelve descriptive columns, and twelve
    ''' per-group fields repeated under suffixes 1 to 10. It returns True only when every step
    ''' succeeds. Any failure surfaces as an exception instead of a False result, so callers must
    ''' handle errors rather than test the return value.
    ''' </summary>
    Public Function createSolTable(ByVal cnString As String) As Boolean
        Dim DBcase As ADOX.Catalog
        Dim column1 As ADOX.Column
        Dim SWATdb As ADODB.Connection
        Dim retval As Boolean

        ' These are fresh COM objects on each call, so nothing carries over between calls or
        ' between the two functions.
        SWATdb = New ADODB.Connection
        column1 = New ADOX.Column
        DBcase = New ADOX.Catalog
        Dim tableInstance As New ADOX.Table

        ' Open runs before the Try, so if the connection string cannot be opened the exception
        ' leaves at once and the Finally block never tries to close a connection that was never
        ' opened.
        SWATdb.Open(cnString)
        Try
        ' Binding the catalog to the open connection is what ties the new table to the database
        ' that cnString names. The catalog must be bound before column1.ParentCatalog is set
        ' below.
        DBcase.ActiveConnection = SWATdb

        With tableInstance
            ' The table name is fixed. If a table named "sol" already exists, the later
            ' Tables.Append raises an error, the connection is closed in Finally, and the error
            ' reaches the caller.
            .Name = "sol"

            'OBJETCID
            With column1
                ' This is the only column defined through a Column object rather than by name,
                ' because it needs a provider property that the by-name Append overload cannot
                ' set.
                .Name = "OBJECTID"
                .Type = ADOX.DataTypeEnum.adInteger
                ' ParentCatalog must be assigned before the Properties collection is touched.
                ' Provider-specific properties such as AutoIncrement only exist once the column
                ' knows its catalog, so swapping these two lines would fail at the next statement.
                .ParentCatalog = DBcase
                ' With AutoIncrement on, the database fills OBJECTID itself, so inserts into this
                ' table should leave that column out.
                .Properties("AutoIncrement").Value = True

            End With

            ' The key column is appended first, so it is the table's first column, and it must be
            ' in the collection before the primary key below can reference it by name.
            .Columns.Append(column1, ADOX.DataTypeEnum.adVarWChar)
            ' Every column after the key is appended by name, type and, for text, a maximum
            ' length. The text limits here are 4 characters for LANDUSE, 40 for SOIL, 20 for
            ' SLOPE_CD and 30 for SNAM.
            .Columns.Append("SUBBASIN", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("HRU", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("LANDUSE", ADOX.DataTypeEnum.adVarWChar, 4)
            .Columns.Append("SOIL", ADOX.DataTypeEnum.adVarWChar, 40)
            .Columns.Append("SLOPE_CD", ADOX.DataTypeEnum.adVarWChar, 20)
            .Columns.Append("SNAM", ADOX.DataTypeEnum.adVarWChar, 30)

            ' HYDGRP is limited to a single character and TEXTURE to 80. The adSingle columns hold
            ' single-precision floats, unlike the adDouble columns around them.
            .Columns.Append("NLAYERS", ADOX.DataTypeEnum.adInteger, 4)
            .Columns.Append("HYDGRP", ADOX.DataTypeEnum.adVarWChar, 1)
            .Columns.Append("SOL_ZMX", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ANION_EXCL", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("SOL_CRK", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("TEXTURE", ADOX.DataTypeEnum.adVarWChar, 80)

            ' From here, the same twelve fields repeat with suffixes 1 through 10, giving 120
            ' double columns. The schema always has ten groups, whatever value a row stores in
            ' NLAYERS. Code that reads or writes these columns by building names such as "SOL_Z" &
            ' i must keep i within 1 to 10.
            .Columns.Append("SOL_Z1", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_BD1", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_AWC1", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_K1", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_CBN1", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("CLAY1", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SILT1", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SAND1", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("ROCK1", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_ALB1", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("USLE_K1", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_EC1", ADOX.DataTypeEnum.adDouble)

            ' The second group copies the first one's field order and types exactly. Keeping every
            ' group identical lets code loop over the suffix with one list of field stems.
            .Columns.Append("SOL_Z2", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_BD2", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_AWC2", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_K2", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_CBN2", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("CLAY2", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SILT2", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SAND2", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("ROCK2", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_ALB2", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("USLE_K2", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_EC2", ADOX.DataTypeEnum.adDouble)

            .Columns.Append("SOL_Z3", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_BD3", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_AWC3", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_K3", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_CBN3", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("CLAY3", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SILT3", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SAND3", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("ROCK3", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_ALB3", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("USLE_K3", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_EC3", ADOX.DataTypeEnum.adDouble)

            .Columns.Append("SOL_Z4", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_BD4", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_AWC4", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_K4", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_CBN4", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("CLAY4", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SILT4", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SAND4", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("ROCK4", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_ALB4", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("USLE_K4", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_EC4", ADOX.DataTypeEnum.adDouble)

            .Columns.Append("SOL_Z5", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_BD5", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_AWC5", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_K5", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_CBN5", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("CLAY5", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SILT5", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SAND5", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("ROCK5", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_ALB5", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("USLE_K5", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_EC5", ADOX.DataTypeEnum.adDouble)

            .Columns.Append("SOL_Z6", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_BD6", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_AWC6", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_K6", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_CBN6", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("CLAY6", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SILT6", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SAND6", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("ROCK6", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_ALB6", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("USLE_K6", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_EC6", ADOX.DataTypeEnum.adDouble)

            .Columns.Append("SOL_Z7", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_BD7", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_AWC7", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_K7", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_CBN7", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("CLAY7", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SILT7", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SAND7", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("ROCK7", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_ALB7", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("USLE_K7", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_EC7", ADOX.DataTypeEnum.adDouble)

            .Columns.Append("SOL_Z8", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_BD8", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_AWC8", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_K8", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_CBN8", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("CLAY8", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SILT8", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SAND8", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("ROCK8", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_ALB8", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("USLE_K8", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_EC8", ADOX.DataTypeEnum.adDouble)

            .Columns.Append("SOL_Z9", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_BD9", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_AWC9", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_K9", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_CBN9", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("CLAY9", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SILT9", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SAND9", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("ROCK9", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_ALB9", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("USLE_K9", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_EC9", ADOX.DataTypeEnum.adDouble)

            .Columns.Append("SOL_Z10", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_BD10", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_AWC10", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_K10", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_CBN10", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("CLAY10", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SILT10", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SAND10", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("ROCK10", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SOL_ALB10", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("USLE_K10", ADOX.DataTypeEnum.adDouble)
            ' The tenth group is the last. A column name with suffix 11 does not exist in this
            ' table.
            .Columns.Append("SOL_EC10", ADOX.DataTypeEnum.adDouble)

            ' The primary key refers to the key column by its name string, so renaming the column
            ' at the top without changing this string would break table creation.
            .Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OBJECTID", , )

        End With

        ' Up to this point the table, its columns and its key exist only in memory. This Append
        ' issues the actual table creation, and it is where duplicate names or provider errors
        ' surface.
        DBcase.Tables.Append(tableInstance)

        ' Clearing the references releases the COM objects once the table has been created. On an
        ' exception these lines are skipped, and only the connection cleanup in Finally runs.
        tableInstance = Nothing
        DBcase = Nothing
        Finally
        ' Closing in Finally means the connection is released whether or not the table was
        ' created.
        SWATdb.Close()
        SWATdb = Nothing
        End Try

        ' This line is reached only when no exception occurred, so the return value is always
        ' True.
        Return True
    End Function

    ''' <summary>
    ''' Creates the "sub" table in the same way as the sol function: an auto-increment key named OID
    ''' followed by 99 further columns, 100 in all. It has the same exception-based failure
    ''' behaviour and the same fixed table name, so calling it against a database that already has
    ''' "sub" raises an error.
    ''' </summary>
    Public Function createSub(ByVal cnString As String) As Boolean
        Dim DBcase As ADOX.Catalog
        Dim column1 As ADOX.Column
        Dim SWATdb As ADODB.Connection
        Dim retval As Boolean

        SWATdb = New ADODB.Connection
        column1 = New ADOX.Column
        DBcase = New ADOX.Catalog
        Dim tableInstance As New ADOX.Table

        SWATdb.Open(cnString)
        Try
        ' As in the sol function, the catalog has to be bound before ParentCatalog is assigned to
        ' column1 and its AutoIncrement property is set.
        DBcase.ActiveConnection = SWATdb

        With tableInstance
            ' This table's key is named OID, not OBJECTID as in "sol", so shared code that
            ' addresses the key column cannot use a single name for both tables.
            .Name = "sub"

            'OBJETCID
            With column1
                ' The same order applies: set the name and type, attach the column to the catalog,
                ' then switch on AutoIncrement, which is only reachable after ParentCatalog is
                ' set.
                .Name = "OID"
                .Type = ADOX.DataTypeEnum.adInteger
                .ParentCatalog = DBcase
                .Properties("AutoIncrement").Value = True

            End With

            ' The key goes in first, so it is column one and is available to the primary key
            ' declaration at the end.
            .Columns.Append(column1, ADOX.DataTypeEnum.adVarWChar)
            ' SUBBASIN and the three columns after it are doubles, while nearly every later
            ' numeric column is single precision. Values copied between the two types can lose
            ' precision.
            .Columns.Append("SUBBASIN", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SUB_KM", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SUB_LAT", ADOX.DataTypeEnum.adDouble)
            .Columns.Append("SUB_ELEV", ADOX.DataTypeEnum.adDouble)
            ' Five integer columns follow, one for each of the I*GAGE names.
            .Columns.Append("IRGAGE", ADOX.DataTypeEnum.adInteger, 4)
            .Columns.Append("ITGAGE", ADOX.DataTypeEnum.adInteger, 4)
            .Columns.Append("ISGAGE", ADOX.DataTypeEnum.adInteger, 4)
            .Columns.Append("IHGAGE", ADOX.DataTypeEnum.adInteger, 4)
            .Columns.Append("IWGAGE", ADOX.DataTypeEnum.adInteger, 4)
            ' The ELEVB, ELEVB_FR and SNOEB columns each have ten numbered members, suffixes 1 to
            ' 10, all single precision.
            .Columns.Append("ELEVB1", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB2", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB3", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB4", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB5", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB6", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB7", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB8", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB9", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB10", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB_FR1", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB_FR2", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB_FR3", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB_FR4", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB_FR5", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB_FR6", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB_FR7", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB_FR8", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB_FR9", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("ELEVB_FR10", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("SNOEB1", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("SNOEB2", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("SNOEB3", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("SNOEB4", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("SNOEB5", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("SNOEB6", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("SNOEB7", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("SNOEB8", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("SNOEB9", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("SNOEB10", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("PLAPS", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("TLAPS", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("SNO_SUB", ADOX.DataTypeEnum.adSingle)
            ' The CH_* columns exist only with suffix 1 in this table, unlike the numbered series
            ' around them.
            .Columns.Append("CH_L1", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("CH_S1", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("CH_W1", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("CH_K1", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("CH_N1", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("CO2", ADOX.DataTypeEnum.adSingle)
            ' The RFINC, TMPINC, RADINC and HUMINC series each have twelve members, suffixes 1 to
            ' 12. A loop over these must run to 12, while the ELEVB-style series above stop at 10.
            .Columns.Append("RFINC1", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RFINC2", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RFINC3", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RFINC4", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RFINC5", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RFINC6", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RFINC7", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RFINC8", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RFINC9", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RFINC10", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RFINC11", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RFINC12", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("TMPINC1", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("TMPINC2", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("TMPINC3", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("TMPINC4", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("TMPINC5", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("TMPINC6", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("TMPINC7", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("TMPINC8", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("TMPINC9", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("TMPINC10", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("TMPINC11", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("TMPINC12", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RADINC1", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RADINC2", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RADINC3", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RADINC4", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RADINC5", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RADINC6", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RADINC7", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RADINC8", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RADINC9", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RADINC10", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RADINC11", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("RADINC12", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("HUMINC1", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("HUMINC2", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("HUMINC3", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("HUMINC4", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("HUMINC5", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("HUMINC6", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("HUMINC7", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("HUMINC8", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("HUMINC9", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("HUMINC10", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("HUMINC11", ADOX.DataTypeEnum.adSingle)
            .Columns.Append("HUMINC12", ADOX.DataTypeEnum.adSingle)
            ' The last three columns are integers and close out the 100-column layout.
            .Columns.Append("HRUTOT", ADOX.DataTypeEnum.adInteger, 4)
            .Columns.Append("IPOT", ADOX.DataTypeEnum.adInteger, 4)
            .Columns.Append("FCST_REG", ADOX.DataTypeEnum.adInteger, 4)

            ' This refers to "OID" by name, so it must stay in step with the name given to column1
            ' above.
            .Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID", , )

        End With

        ' As in the sol function, this is the single step that writes the table to the database.
        ' Every error from the column definitions above surfaces here.
        DBcase.Tables.Append(tableInstance)

        tableInstance = Nothing
        DBcase = Nothing
        Finally
        ' The connection is closed on both success and failure.
        SWATdb.Close()
        SWATdb = Nothing
        End Try

        ' Reaching this line means the table exists, so True carries no more information than the
        ' absence of an exception.
        Return True
    End Function
End Module
