' Builds empty Access tables through ADOX over an ADODB connection to hold SWAT groundwater, HRU,
' two management and pond parameter records. Every function follows one sequence: open a
' connection from the given connection string, bind a catalog to it, define an auto-numbered OID
' column as the primary key, append the parameter columns in order, then append the table to the
' catalog, which creates it in the database. The functions share no state and can be called in any
' order, but each needs its table name to be free in the target database. Rows in gw, hru, mgt1
' and mgt2 all carry SUBBASIN, HRU, LANDUSE, SOIL and SLOPE_CD, so they can be matched across
' tables, while pnd rows carry only SUBBASIN.
Option Strict Off
Option Explicit On

Imports ADODB
Imports ADOX

Partial Module DBLayer

    ''' <summary>
    ''' Creates access tables to store SWAT parameters
    ''' </summary>
    Public Function createGwTable(ByVal cnString As String) As Boolean
        ' The result is False until the table is made, then True. Failures from opening the
        ' connection or building the table surface as exceptions instead.
        createGwTable = False

        ' The catalog is the ADOX view of the database schema, and nothing is written until a
        ' table is appended to its Tables collection.
        Dim docatalog As New ADOX.Catalog
        Dim doTable As New ADOX.Table
        ' Only OID is built as a Column object, because AutoIncrement can only be set on an
        ' object; every other column here is appended by name and type.
        Dim newColumn As New ADOX.Column
        Dim doConnection As New ADODB.Connection

        ' The connection is opened before the Try, so a bad connection string or an unreachable
        ' database raises straight to the caller before the Finally block applies.
        doConnection.Open(cnString)
        Try

        'select database
        docatalog.ActiveConnection = doConnection

        ' The name must not already exist in the database, or the append to the catalog fails and
        ' the exception leaves the function after the Finally block runs.
        doTable.Name = "gw"
        With newColumn
            .Name = "OID"
            .Type = ADOX.DataTypeEnum.adInteger
            ' ParentCatalog has to be set before the provider-specific Properties collection is
            ' read; without it AutoIncrement is not available and the next line fails.
            .ParentCatalog = docatalog
            ' With AutoIncrement on, the database assigns OID values itself, so inserts into this
            ' table should leave OID out.
            .Properties("AutoIncrement").Value = True
        End With

        ' Because a Column object is passed, its own adInteger type defines the column; the
        ' adVarWChar type and size arguments only matter when a column is appended by name.
        Call doTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar, 0)
        ' SUBBASIN and HRU are stored as doubles, so an identifier such as 3 comes back as 3.0,
        ' and code joining or comparing them with integer values must convert.
        Call doTable.Columns.Append("SUBBASIN", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("HRU", ADOX.DataTypeEnum.adDouble, 0)
        ' For text columns the size is the maximum number of characters: LANDUSE holds up to 4,
        ' SOIL up to 40 and SLOPE_CD up to 20.
        Call doTable.Columns.Append("LANDUSE", ADOX.DataTypeEnum.adVarWChar, 4)
        Call doTable.Columns.Append("SOIL", ADOX.DataTypeEnum.adVarWChar, 40)
        Call doTable.Columns.Append("SLOPE_CD", ADOX.DataTypeEnum.adVarWChar, 20)
        Call doTable.Columns.Append("SHALLST", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("DEEPST", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("GW_DELAY", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("ALPHA_BF", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("GWQMN", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("GW_REVAP", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("REVAPMN", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("RCHRG_DP", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("GWHT", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("GW_SPYLD", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("SHALLST_N", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("GWSOLP", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("HLIFE_NGW", ADOX.DataTypeEnum.adDouble, 0)

        ' The key is defined on the table before the table is appended, so it is created together
        ' with the table in one catalog call.
        doTable.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID")

        ' This Append is the only step that changes the database; everything before it only builds
        ' the definition in memory.
        docatalog.Tables.Append(doTable)

        Finally
        ' The Finally block runs on success and on failure alike, releasing the ADOX objects and
        ' closing the connection so the database is not left held open.
        doTable = Nothing
        docatalog = Nothing

        ' The catalog reference is dropped before the connection it uses is closed.
        doConnection.Close()
        doConnection = Nothing
        End Try
        ' Reached only when no exception was raised, so a normal return always yields True and a
        ' failure reaches the caller as an exception rather than as False.
        createGwTable = True
    End Function

    ''' <summary>
    ''' Creates access tables to store SWAT parameters
    ''' </summary>
    Public Function createHruTable(ByVal cnString As String) As Boolean
        ' As in createGwTable, this is False until the table is made.
        createHruTable = False

        Dim docatalog As New ADOX.Catalog
        Dim doTable As New ADOX.Table
        Dim newColumn As New ADOX.Column
        Dim doConnection As New ADODB.Connection

        doConnection.Open(cnString)
        Try

        'select database
        docatalog.ActiveConnection = doConnection

        ' hru starts with the same five locating columns as gw, then HRU-level parameters, most of
        ' them single-precision.
        doTable.Name = "hru"
        With newColumn
            .Name = "OID"
            .Type = ADOX.DataTypeEnum.adInteger
            .ParentCatalog = docatalog
            .Properties("AutoIncrement").Value = True
        End With

        Call doTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar, 0)
        Call doTable.Columns.Append("SUBBASIN", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("HRU", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("LANDUSE", ADOX.DataTypeEnum.adVarWChar, 4)
        Call doTable.Columns.Append("SOIL", ADOX.DataTypeEnum.adVarWChar, 40)
        Call doTable.Columns.Append("SLOPE_CD", ADOX.DataTypeEnum.adVarWChar, 20)
        ' HRU_FR is kept as a double while the columns after it are singles, so it keeps more
        ' precision than the slope and coefficient fields.
        Call doTable.Columns.Append("HRU_FR", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("SLSUBBSN", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("HRU_SLP", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("OV_N", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("LAT_TTIME", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("LAT_SED", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("SLSOIL", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("CANMX", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("ESCO", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("EPCO", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("RSDIN", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("ERORGN", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("ERORGP", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("POT_FR", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("FLD_FR", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("RIP_FR", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("POT_TILE", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("POT_VOLX", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("POT_VOL", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("POT_NSED", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("POT_NO3L", ADOX.DataTypeEnum.adSingle, 0)
        ' DEP_IMP and DIS_STREAM are 32-bit integers; the width of adInteger comes from the type,
        ' so the size 4 here and the 0 used for integers elsewhere give the same integer type.
        Call doTable.Columns.Append("DEP_IMP", ADOX.DataTypeEnum.adInteger, 4)
        Call doTable.Columns.Append("DIS_STREAM", ADOX.DataTypeEnum.adInteger, 4)

        ' As in gw, OID is the only key, so nothing in the schema stops two rows from having the
        ' same SUBBASIN and HRU.
        doTable.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID")

        docatalog.Tables.Append(doTable)

        Finally
        doTable = Nothing
        docatalog = Nothing

        doConnection.Close()
        doConnection = Nothing
        End Try
        ' True on normal return only, as in createGwTable.
        createHruTable = True
    End Function

    ''' <summary>
    ''' Creates access tables to store SWAT parameters
    ''' </summary>
    Public Function createMgt1Table(ByVal cnString As String) As Boolean
        ' As in createGwTable, this is False until the table is made.
        createMgt1Table = False

        Dim docatalog As New ADOX.Catalog
        Dim doTable As New ADOX.Table
        Dim newColumn As New ADOX.Column
        Dim doConnection As New ADODB.Connection

        doConnection.Open(cnString)
        Try

        'select database
        docatalog.ActiveConnection = doConnection

        ' mgt1 uses the same five locating columns as the other HRU tables, followed by
        ' single-valued management settings.
        doTable.Name = "mgt1"
        With newColumn
            .Name = "OID"
            .Type = ADOX.DataTypeEnum.adInteger
            .ParentCatalog = docatalog
            .Properties("AutoIncrement").Value = True
        End With

        Call doTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar, 0)
        Call doTable.Columns.Append("SUBBASIN", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("HRU", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("LANDUSE", ADOX.DataTypeEnum.adVarWChar, 4)
        Call doTable.Columns.Append("SOIL", ADOX.DataTypeEnum.adVarWChar, 40)
        Call doTable.Columns.Append("SLOPE_CD", ADOX.DataTypeEnum.adVarWChar, 20)
        ' IGRO, PLANT_ID and the other code fields are whole-number columns, while values such as
        ' CN2 and BIOMIX are singles.
        Call doTable.Columns.Append("IGRO", ADOX.DataTypeEnum.adInteger, 0)
        Call doTable.Columns.Append("PLANT_ID", ADOX.DataTypeEnum.adInteger, 0)
        Call doTable.Columns.Append("LAI_INIT", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("BIO_INIT", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("PHU_PLT", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("BIOMIX", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("CN2", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("USLE_P", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("BIO_MIN", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("FILTERW", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("IURBAN", ADOX.DataTypeEnum.adInteger, 4)
        Call doTable.Columns.Append("URBLU", ADOX.DataTypeEnum.adInteger, 4)
        Call doTable.Columns.Append("IRRSC", ADOX.DataTypeEnum.adInteger, 4)
        Call doTable.Columns.Append("IRRNO", ADOX.DataTypeEnum.adInteger, 4)
        Call doTable.Columns.Append("FLOWMIN", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("DIVMAX", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("FLOWFR", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("DDRAIN", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("TDRAIN", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("GDRAIN", ADOX.DataTypeEnum.adSingle, 0)
        ' HUSC is an integer here but a single in mgt2, so a value copied from mgt2 into mgt1
        ' loses its fractional part.
        Call doTable.Columns.Append("NROT", ADOX.DataTypeEnum.adInteger, 0)
        Call doTable.Columns.Append("HUSC", ADOX.DataTypeEnum.adInteger, 0)
        Call doTable.Columns.Append("ISCROP", ADOX.DataTypeEnum.adInteger, 0)

        doTable.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID")

        docatalog.Tables.Append(doTable)

        Finally
        doTable = Nothing
        docatalog = Nothing

        doConnection.Close()
        doConnection = Nothing
        End Try
        ' Same normal-return-only True as the other functions.
        createMgt1Table = True
    End Function

    ''' <summary>
    ''' Creates access tables to store SWAT parameters
    ''' </summary>
    Public Function createMgt2Table(ByVal cnString As String) As Boolean
        ' As in createGwTable, this is False until the table is made.
        createMgt2Table = False

        Dim docatalog As New ADOX.Catalog
        Dim doTable As New ADOX.Table
        Dim newColumn As New ADOX.Column
        Dim doConnection As New ADODB.Connection

        doConnection.Open(cnString)
        Try

        'select database
        docatalog.ActiveConnection = doConnection

        ' Besides the five locating columns, mgt2 adds CROP, YEAR and scheduling columns, and
        ' because OID is its only key an HRU can have several rows told apart only by OID.
        doTable.Name = "mgt2"
        With newColumn
            .Name = "OID"
            .Type = ADOX.DataTypeEnum.adInteger
            .ParentCatalog = docatalog
            .Properties("AutoIncrement").Value = True
        End With

        Call doTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar, 0)
        Call doTable.Columns.Append("SUBBASIN", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("HRU", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("LANDUSE", ADOX.DataTypeEnum.adVarWChar, 4)
        Call doTable.Columns.Append("SOIL", ADOX.DataTypeEnum.adVarWChar, 40)
        Call doTable.Columns.Append("SLOPE_CD", ADOX.DataTypeEnum.adVarWChar, 20)
        Call doTable.Columns.Append("CROP", ADOX.DataTypeEnum.adVarWChar, 4)
        Call doTable.Columns.Append("YEAR", ADOX.DataTypeEnum.adInteger, 0)

        ' MONTH, DAY and MGT_OP are built as Column objects instead of by name so that their
        ' Nullable property can be set, letting rows leave them empty.
        Dim MONTHCOL As New ADOX.Column
        With MONTHCOL
            .Name = "MONTH"
            .Type = ADOX.DataTypeEnum.adInteger
            ' As with OID, ParentCatalog must be set before Nullable is reachable through
            ' Properties.
            .ParentCatalog = docatalog
            .Properties("Nullable").Value = True
        End With

        ' The column's own adInteger type applies, not the adVarWChar argument, because a Column
        ' object is passed.
        Call doTable.Columns.Append(MONTHCOL, ADOX.DataTypeEnum.adVarWChar, 0)

        Dim newColumn2 As New ADOX.Column
        With newColumn2
            .Name = "DAY"
            .Type = ADOX.DataTypeEnum.adInteger
            .ParentCatalog = docatalog
            .Properties("Nullable").Value = True
        End With

        Call doTable.Columns.Append(newColumn2, ADOX.DataTypeEnum.adVarWChar, 0)
        ' Columns appended by name get no explicit Nullable setting and follow the provider
        ' default, unlike the MONTH, DAY and MGT_OP columns around this one.
        Call doTable.Columns.Append("HUSC", ADOX.DataTypeEnum.adSingle, 0)

        Dim newColumn3 As New ADOX.Column
        With newColumn3
            .Name = "MGT_OP"
            .Type = ADOX.DataTypeEnum.adInteger
            .ParentCatalog = docatalog
            .Properties("Nullable").Value = True
        End With

        Call doTable.Columns.Append(newColumn3, ADOX.DataTypeEnum.adVarWChar, 0)
        Call doTable.Columns.Append("HEATUNITS", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("PLANT_ID", ADOX.DataTypeEnum.adInteger, 0)
        Call doTable.Columns.Append("CURYR_MAT", ADOX.DataTypeEnum.adInteger, 0)
        Call doTable.Columns.Append("LAI_INIT", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("BIO_INIT", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("HI_TARG", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("BIO_TARG", ADOX.DataTypeEnum.adSingle, 0)
        ' CNOP and IMP_TRIG are the only doubles among the operation values; the other measures
        ' are singles.
        Call doTable.Columns.Append("CNOP", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("IRR_AMT", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("FERT_ID", ADOX.DataTypeEnum.adInteger, 0)
        Call doTable.Columns.Append("FRT_KG", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("FRT_SURFACE", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("PEST_ID", ADOX.DataTypeEnum.adInteger, 0)
        Call doTable.Columns.Append("PST_KG", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("TILLAGE_ID", ADOX.DataTypeEnum.adInteger, 0)
        Call doTable.Columns.Append("HARVEFF", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("HI_OVR", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("GRZ_DAYS", ADOX.DataTypeEnum.adInteger, 0)
        Call doTable.Columns.Append("MANURE_ID", ADOX.DataTypeEnum.adInteger, 0)
        Call doTable.Columns.Append("BIO_EAT", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("BIO_TRMP", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("MANURE_KG", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("WSTRS_ID", ADOX.DataTypeEnum.adInteger, 0)
        Call doTable.Columns.Append("AUTO_WSTRS", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("AFERT_ID", ADOX.DataTypeEnum.adInteger, 0)
        Call doTable.Columns.Append("AUTO_NSTRS", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("AUTO_NAPP", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("AUTO_NYR", ADOX.DataTypeEnum.adInteger, 0)
        Call doTable.Columns.Append("AUTO_EFF", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("AFRT_SURFACE", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("SWEEPEFF", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("FR_CURB", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("IMP_TRIG", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("FERT_DAYS", ADOX.DataTypeEnum.adInteger, 4)
        Call doTable.Columns.Append("CFRT_ID", ADOX.DataTypeEnum.adInteger, 4)
        Call doTable.Columns.Append("IFRT_FREQ", ADOX.DataTypeEnum.adInteger, 4)

        ' CFRT_KG is the only single-precision column given an explicit Nullable setting, which
        ' again needs a Column object with ParentCatalog set first.
        Dim newColumn211 As New ADOX.Column
        With newColumn211
            .Name = "CFRT_KG"
            .Type = ADOX.DataTypeEnum.adSingle
            .ParentCatalog = docatalog
            .Properties("Nullable").Value = True
        End With

        ' As at the other Column-object appends, the adSingle type set above defines this column,
        ' not the adVarWChar argument.
        Call doTable.Columns.Append(newColumn211, ADOX.DataTypeEnum.adVarWChar, 0)
        Call doTable.Columns.Append("PST_DEP", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("IHV_GBM", ADOX.DataTypeEnum.adInteger, 4)
        ' The key needs OID to be in the table's column list, which it has been since the first
        ' append, so the order of the later columns does not affect it.
        doTable.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID")

        docatalog.Tables.Append(doTable)

        Finally
        doTable = Nothing
        docatalog = Nothing

        doConnection.Close()
        doConnection = Nothing
        End Try
        ' True on normal return only; a failed append or a failed close raises instead.
        createMgt2Table = True
    End Function

    ''' <summary>
    ''' Creates access tables to store SWAT parameters
    ''' </summary>
    Public Function createPndTable(ByVal cnString As String) As Boolean
        ' As in createGwTable, this is False until the table is made.
        createPndTable = False

        Dim docatalog As New ADOX.Catalog
        Dim doTable As New ADOX.Table
        Dim newColumn As New ADOX.Column
        Dim doConnection As New ADODB.Connection

        doConnection.Open(cnString)
        Try

        'select database
        docatalog.ActiveConnection = doConnection

        ' pnd rows are identified by SUBBASIN alone, with no HRU, land use, soil or slope columns.
        doTable.Name = "pnd"
        With newColumn
            .Name = "OID"
            .Type = ADOX.DataTypeEnum.adInteger
            .ParentCatalog = docatalog
            .Properties("AutoIncrement").Value = True
        End With

        Call doTable.Columns.Append(newColumn, ADOX.DataTypeEnum.adVarWChar, 0)
        Call doTable.Columns.Append("SUBBASIN", ADOX.DataTypeEnum.adDouble, 0)
        ' Precision varies across this table: PND_PSA through PND_NSED, WET_NSA through WET_MXVOL,
        ' and WET_SOLP, WET_ORGN and WET_ORGP are doubles, and the other measures are singles.
        Call doTable.Columns.Append("PND_FR", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("PND_PSA", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("PND_PVOL", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("PND_ESA", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("PND_EVOL", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("PND_VOL", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("PND_SED", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("PND_NSED", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("PND_K", ADOX.DataTypeEnum.adSingle, 0)
        ' IFLOD1, IFLOD2, NDTARG, IPND1 and IPND2 are the only integer columns in pnd.
        Call doTable.Columns.Append("IFLOD1", ADOX.DataTypeEnum.adInteger, 4)
        Call doTable.Columns.Append("IFLOD2", ADOX.DataTypeEnum.adInteger, 4)
        Call doTable.Columns.Append("NDTARG", ADOX.DataTypeEnum.adInteger, 4)
        Call doTable.Columns.Append("PSETLP1", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("PSETLP2", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("NSETLP1", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("NSETLP2", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("CHLAP", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("SECCIP", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("PND_NO3", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("PND_SOLP", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("PND_ORGN", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("PND_ORGP", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("IPND1", ADOX.DataTypeEnum.adInteger, 4)
        Call doTable.Columns.Append("IPND2", ADOX.DataTypeEnum.adInteger, 4)
        ' The WET-prefixed columns follow the PND-prefixed block by name but not always by type;
        ' PND_VOL is a double while WET_VOL is a single, so code handling both blocks alike must
        ' allow for the different precision.
        Call doTable.Columns.Append("WET_FR", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("WET_NSA", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("WET_NVOL", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("WET_MXSA", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("WET_MXVOL", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("WET_VOL", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("WET_SED", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("WET_NSED", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("WET_K", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("PSETLW1", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("PSETLW2", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("NSETLW1", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("NSETLW2", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("CHLAW", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("SECCIW", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("WET_NO3", ADOX.DataTypeEnum.adSingle, 0)
        Call doTable.Columns.Append("WET_SOLP", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("WET_ORGN", ADOX.DataTypeEnum.adDouble, 0)
        Call doTable.Columns.Append("WET_ORGP", ADOX.DataTypeEnum.adDouble, 0)

        ' As in the other tables, OID is the only key, so several rows for one SUBBASIN are
        ' allowed by the schema.
        doTable.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID")

        ' Creates the pnd table in the database; a table of the same name already present makes
        ' this call fail.
        docatalog.Tables.Append(doTable)

        Finally
        ' Released and closed here whether or not the append succeeded, as in the other functions.
        doTable = Nothing
        docatalog = Nothing

        doConnection.Close()
        doConnection = Nothing
        End Try
        ' True on normal return only, as in createGwTable.
        createPndTable = True

    End Function

End Module
