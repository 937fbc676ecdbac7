' Builds three empty tables, "bsn", "chm" and "cio", in the database named by a connection string.
' Each schema is described in memory with ADOX and then added through an ADODB connection. The
' three functions share no state and can be called in any order. Each opens its own connection,
' defines an auto-numbered integer key column, appends the other columns in a fixed order,
' declares the key as the primary key, and creates the table in one final Tables.Append call. A
' Try/Finally around everything after Open closes the connection whether or not the schema is
' accepted.
Imports OleDbStandIn
Imports atcUtility

Partial Module DBLayer
#Region "Create Tables"
    ''' <summary>
    ''' Creates the "bsn" table from the connection string, opening and closing its own connection.
    ''' It returns True once the table is made; errors come back as
    ''' exceptions. If a table named "bsn" already exists, the final Tables.Append raises an error
    ''' and nothing is added.
    ''' </summary>
    Public Function createBsnTable(ByVal cnString As String) As Boolean
        ' The key column is built as a separate Column object, not through the name-and-type
        ' Append overload used for the other columns, because its AutoIncrement setting can only
        ' be reached through the column's provider Properties collection.
        Dim aColumn As New ADOX.Column
        Dim aCn As New ADODB.Connection
        ' The catalog links the in-memory table definition to the database; it gets its connection
        ' inside the Try block.
        Dim aCat As New ADOX.Catalog

        Dim bReturn As Boolean
        ' Nothing reaches the database while columns and keys are added to this table object; it
        ' exists only in memory until the catalog appends it.
        Dim aTbl As New ADOX.Table

        ' Open sits outside the Try, so a bad connection string or an unreachable database raises
        ' straight to the caller and the Finally, which would close an unopened connection, never
        ' runs.
        aCn.Open(cnString)
        ' From here on, any failure, such as a duplicate table name or a provider that rejects a
        ' column type, still passes through the Finally and closes the connection before the
        ' exception leaves the function.
        Try
        ' Giving the open connection to the catalog directs schema changes at that database;
        ' ParentCatalog below needs this to be set first.
        aCat.ActiveConnection = aCn

        aTbl.Name = "bsn"

        With aColumn
            .Name = "OBJECTID"
            .Type = ADOX.DataTypeEnum.adInteger
            ' ParentCatalog must be set before Properties is read on the next line, because
            ' provider-specific properties such as AutoIncrement are not available on a column
            ' with no catalog; swapping these two lines makes the property lookup fail.
            .ParentCatalog = aCat
            ' With AutoIncrement on, the database fills OBJECTID itself for each inserted row, so
            ' inserts should leave this column out.
            .Properties("AutoIncrement").Value = True
        End With
        ' The key column is appended first, so it is the table's first column and already exists
        ' when the primary key names it.
        aTbl.Columns.Append(aColumn)

        ' Columns are created in the order they are appended, which is the order SELECT * returns
        ' them, so inserting a new column in the middle of this list shifts the position of every
        ' column after it.
        aTbl.Columns.Append("SFTMP", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SMTMP", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SMFMX", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SMFMN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("TIMP", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SNOCOVMX", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SNO50COV", ADOX.DataTypeEnum.adDouble)
        ' For adInteger columns the trailing 4 is the defined size in bytes, matching a 32-bit
        ' integer; adDouble columns are appended with no size.
        aTbl.Columns.Append("IPET", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("ESCO", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("EPCO", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("EVLAI", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("FFCB", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("IEVENT", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("ICRK", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("SURLAG", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("ADJ_PKR", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PRF", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SPCON", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SPEXP", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("RCN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("CMN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("N_UPDIS", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("P_UPDIS", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("NPERCO", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PPERCO", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PHOSKD", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PSP", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("RSDCO", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PERCOP", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("ISUBWQ", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("WDPQ", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("WGPQ", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("WDLPQ", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("WGLPQ", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("WDPS", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("WGPS", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("WDLPS", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("WGLPS", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("BACTKDQ", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("THBACT", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("WOF_P", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("WOF_LP", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("WDPF", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("WGPF", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("WDLPF", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("WGLPF", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("IRTE", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("MSK_COL1", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("MSK_COL2", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("MSK_X", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("IDEG", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("IWQ", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("TRNSRCH", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("EVRCH", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("IRTPEST", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("ICN", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("CNCOEF", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("CDN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SDNCO", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("BACT_SWF", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("BACTMX", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("BACTMINLP", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("BACTMINP", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("WDLPRCH", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("WDPRCH", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("WDLPRES", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("WDPRES", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("TB_ADJ", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("DEPIMP_BSN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("DDRAIN_BSN", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("TDRAIN_BSN", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("GDRAIN_BSN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("CN_FROZ", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("ISED_DET", ADOX.DataTypeEnum.adDouble)
        ' ETFILE is the only text column in this table; adVarChar with size 100 holds at most 100
        ' characters per value.
        aTbl.Columns.Append("ETFILE", ADOX.DataTypeEnum.adVarChar, 100)
        aTbl.Columns.Append("DORM_HR", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SMXCO", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("FIXCO", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("NFIXMX", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("ANION_EXCL_BSN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("CH_ONCO_BSN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("CH_OPCO_BSN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("HLIFE_NGW_BSN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("RCN_SUB_BSN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("BC1_BSN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("BC2_BSN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("BC3_BSN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("BC4_BSN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("DECR_MIN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("ICFAC", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("RSD_COV", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("BUFF_CF", ADOX.DataTypeEnum.adDouble)

        'Primary Key on OBJECTID
        aTbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary,
                         "OBJECTID")

        ' This single call is where the table, its columns and its primary key are actually
        ' created; nothing before it touches the database.
        aCat.Tables.Append(aTbl)
        ' These releases sit inside the Try, so on an error they are skipped and the objects are
        ' freed only when they go out of scope.
        aTbl = Nothing
        aCat = Nothing
        Finally
        ' Close runs on both the success and the failure path, so this function never leaves its
        ' connection open.
        aCn.Close()
        End Try
        aCn = Nothing
        ' This line is reached only if every step above succeeded; any failure leaves by exception
        ' first, so False is never returned.
        Return True
    End Function

    ''' <summary>
    ''' Creates the "chm" table the same way as createBsnTable, with its own connection and the same
    ''' True result. It also raises an error if "chm" already exists. Its key column is named OID,
    ''' not OBJECTID.
    ''' </summary>
    Public Function createChmTable(ByVal cnString As String) As Boolean
        ' This uses the same pattern as createBsnTable: the key column is a separate object so
        ' that AutoIncrement can be set after ParentCatalog.
        Dim aColumn As New ADOX.Column
        Dim aCn As New ADODB.Connection
        Dim aCat As New ADOX.Catalog
        Dim bReturn As Boolean
        Dim aTbl As New ADOX.Table

        ' As in createBsnTable, an Open failure escapes before the Try and no Close is attempted.
        aCn.Open(cnString)
        Try
        aCat.ActiveConnection = aCn

        aTbl.Name = "chm"

        With aColumn
            .Name = "OID"
            .Type = ADOX.DataTypeEnum.adInteger
            .ParentCatalog = aCat
            ' The database fills OID for each inserted row, the same way OBJECTID is filled in the
            ' other two tables.
            .Properties("AutoIncrement").Value = True
        End With
        aTbl.Columns.Append(aColumn)

        ' SUBBASIN and HRU are stored as doubles, not integers, so whole numbers written here come
        ' back as Double values.
        aTbl.Columns.Append("SUBBASIN", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("HRU", ADOX.DataTypeEnum.adDouble)
        ' These text widths are maximum lengths: LANDUSE holds up to 4 characters, SOIL up to 40
        ' and SLOPE_CD up to 20.
        aTbl.Columns.Append("LANDUSE", ADOX.DataTypeEnum.adVarChar, 4)
        aTbl.Columns.Append("SOIL", ADOX.DataTypeEnum.adVarChar, 40)
        aTbl.Columns.Append("SLOPE_CD", ADOX.DataTypeEnum.adVarChar, 20)
        ' From here on, the columns come in families of ten, each base name followed by a suffix
        ' from 1 through 10. SOL_NO310 is the tenth SOL_NO3 column, not a separate name. A base
        ' name plus an index from 1 to 10 gives every column in a family.
        aTbl.Columns.Append("SOL_NO31", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_NO32", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_NO33", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_NO34", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_NO35", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_NO36", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_NO37", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_NO38", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_NO39", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_NO310", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGN1", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGN2", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGN3", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGN4", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGN5", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGN6", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGN7", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGN8", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGN9", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGN10", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_LABP1", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_LABP2", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_LABP3", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_LABP4", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_LABP5", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_LABP6", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_LABP7", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_LABP8", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_LABP9", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_LABP10", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGP1", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGP2", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGP3", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGP4", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGP5", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGP6", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGP7", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGP8", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGP9", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOL_ORGP10", ADOX.DataTypeEnum.adDouble)
        ' PESTNAME is the only text family, each member up to 16 characters; the PLTPST, SOLPST
        ' and PSTENR families that follow are doubles with the same 1 through 10 suffixes.
        aTbl.Columns.Append("PESTNAME1", ADOX.DataTypeEnum.adVarChar, 16)
        aTbl.Columns.Append("PESTNAME2", ADOX.DataTypeEnum.adVarChar, 16)
        aTbl.Columns.Append("PESTNAME3", ADOX.DataTypeEnum.adVarChar, 16)
        aTbl.Columns.Append("PESTNAME4", ADOX.DataTypeEnum.adVarChar, 16)
        aTbl.Columns.Append("PESTNAME5", ADOX.DataTypeEnum.adVarChar, 16)
        aTbl.Columns.Append("PESTNAME6", ADOX.DataTypeEnum.adVarChar, 16)
        aTbl.Columns.Append("PESTNAME7", ADOX.DataTypeEnum.adVarChar, 16)
        aTbl.Columns.Append("PESTNAME8", ADOX.DataTypeEnum.adVarChar, 16)
        aTbl.Columns.Append("PESTNAME9", ADOX.DataTypeEnum.adVarChar, 16)
        aTbl.Columns.Append("PESTNAME10", ADOX.DataTypeEnum.adVarChar, 16)
        aTbl.Columns.Append("PLTPST1", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PLTPST2", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PLTPST3", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PLTPST4", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PLTPST5", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PLTPST6", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PLTPST7", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PLTPST8", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PLTPST9", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PLTPST10", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOLPST1", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOLPST2", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOLPST3", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOLPST4", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOLPST5", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOLPST6", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOLPST7", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOLPST8", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOLPST9", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("SOLPST10", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PSTENR1", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PSTENR2", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PSTENR3", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PSTENR4", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PSTENR5", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PSTENR6", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PSTENR7", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PSTENR8", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PSTENR9", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("PSTENR10", ADOX.DataTypeEnum.adDouble)

        'Primary Key on OID
        aTbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary,
                         "OID")

        ' As in createBsnTable, this call is what creates the table with all 86 columns (OID, five
        ' single columns and eight families of ten) and the primary key.
        aCat.Tables.Append(aTbl)
        aTbl = Nothing
        aCat = Nothing
        Finally
        ' The connection is closed even when the append above raises, for example because "chm"
        ' already exists.
        aCn.Close()
        End Try
        aCn = Nothing
        ' As in the other functions, True means every step succeeded; errors leave by exception
        ' instead.
        Return True
    End Function

    ''' <summary>
    ''' Creates the "cio" table the same way as createBsnTable, keyed on an auto-numbered OBJECTID.
    ''' It has the same True result and the same error if "cio" already exists.
    ''' </summary>
    Public Function createCioTable(ByVal cnString As String) As Boolean
        Dim aColumn As New ADOX.Column
        Dim aCn As New ADODB.Connection
        Dim aCat As New ADOX.Catalog
        Dim bReturn As Boolean
        Dim aTbl As New ADOX.Table

        ' Open again comes before the Try, so a bad connection string raises before any cleanup
        ' code is reached.
        aCn.Open(cnString)
        Try
        aCat.ActiveConnection = aCn

        aTbl.Name = "cio"

        With aColumn
            .Name = "OBJECTID"
            .Type = ADOX.DataTypeEnum.adInteger
            .ParentCatalog = aCat
            ' OBJECTID is auto-numbered here as in "bsn"; "chm" is the only one of the three
            ' tables keyed on OID.
            .Properties("AutoIncrement").Value = True
        End With
        aTbl.Columns.Append(aColumn)

        ' Apart from REXP, which is a double, and the three 12-character text columns below, every
        ' column in this table is a 4-byte integer.
        aTbl.Columns.Append("NBYR", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("IYR", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("IDAF", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("IDAL", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("IGEN", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("PCPSIM", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("IDT", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("IDIST", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("REXP", ADOX.DataTypeEnum.adDouble)
        aTbl.Columns.Append("NRGAGE", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("NRTOT", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("NRGFIL", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("TMPSIM", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("NTGAGE", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("NTTOT", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("NTGFIL", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("SLRSIM", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("NSTOT", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("RHSIM", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("NHTOT", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("WNDSIM", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("NWTOT", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("FCSTYR", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("FCSTDAY", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("FCSTCYCLES", ADOX.DataTypeEnum.adInteger, 4)
        ' DATES, DATEF and FDATES are plain text of at most 12 characters, not date columns, so
        ' the database does no date checking or conversion on their values.
        aTbl.Columns.Append("DATES", ADOX.DataTypeEnum.adVarChar, 12)
        aTbl.Columns.Append("DATEF", ADOX.DataTypeEnum.adVarChar, 12)
        aTbl.Columns.Append("FDATES", ADOX.DataTypeEnum.adVarChar, 12)
        aTbl.Columns.Append("ISPROJ", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("ICLB", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("IPRINT", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("NYSKIP", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("ILOG", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("IPRP", ADOX.DataTypeEnum.adInteger, 4)
        aTbl.Columns.Append("IPRS", ADOX.DataTypeEnum.adInteger, 4)

        'Primary Key on OBJECTID
        aTbl.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary,
                         "OBJECTID")

        ' This commits the table; a second call against the same database fails here, because
        ' "cio" exists by then.
        aCat.Tables.Append(aTbl)
        aTbl = Nothing
        aCat = Nothing
        Finally
        ' The connection is closed whether or not the append succeeded, as in the other two
        ' functions.
        aCn.Close()
        End Try
        aCn = Nothing
        Return True
    End Function
#End Region 'Create Tables

End Module
