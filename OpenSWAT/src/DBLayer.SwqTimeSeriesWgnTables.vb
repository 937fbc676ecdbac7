Imports D4EM.Data.Source
Imports ADODB
Imports fmr4 = D4EM.Data.frmSelectFromList4
Imports atcUtility.modStringsNoDependencies
Imports System.Data.SQLite
Imports atcUtility.modFile
Imports MapWinUtility
Imports D4EM.Data
Imports OleDbStandIn
Imports D4EM.Data.LayerSpecs

Partial Module DBLayer
#Region "GeoDatabase"



    ''' <summary>
    ''' Creates the empty swq table in the database named by cnString. It has an auto-numbered OID
    ''' key, SUBBASIN and 27 Single parameter columns, 29 columns in all.
    ''' </summary>
    Function createSwq(ByVal cnString As String) As Boolean
        ' The table is assembled as an in-memory ADOX object, and nothing reaches the database
        ' until it is appended to the catalog's Tables collection near the end, so a failure
        ' before that point leaves the database unchanged.
        Dim swqtb As New ADOX.Table
        ' The key column is built as its own Column object because it needs the AutoIncrement
        ' property, which the name-and-type Append calls used for the other columns do not set.
        Dim oidc As New ADOX.Column
        ' Connection comes from the imported ADODB namespace, and the ADOX catalog does all its
        ' schema work through this one open connection.
        Dim cn As New Connection
        Dim catx As New ADOX.Catalog

        ' The connection string must point at a database that already exists. Opening a connection
        ' does not create the file.
        cn.Open(cnString)
        ' The Try starts only after Open succeeds, so if Open raises, the error goes straight to
        ' the caller and the Finally that closes the connection is never entered.
        Try
        ' Binding the catalog to the open connection is what sends the later Tables.Append to this
        ' database.
        catx.ActiveConnection = cn

        swqtb.Name = "swq"

        'main id
        With oidc
            ' The primary key declared below names this column as OID, so the two strings must
            ' change together.
            .Name = "OID"
            ' adInteger is a 4-byte signed integer, so the auto-numbered OID can reach at most
            ' 2,147,483,647.
            .Type = DataTypeEnum.adInteger
            ' ParentCatalog has to be set before the next line. ADOX exposes provider properties
            ' such as AutoIncrement only once a column knows its catalog, so reading Properties
            ' first fails.
            .ParentCatalog = catx
            ' With AutoIncrement set, the database supplies OID on each insert, so inserts into
            ' swq leave OID out of their column lists.
            .Properties("AutoIncrement").Value = True
        End With
        ' Columns take their table position from append order: OID first, then SUBBASIN, then the
        ' parameters in the order listed.
        swqtb.Columns.Append(oidc)
        ' SUBBASIN is an 8-byte Double here, while the wgn table declares its SUBBASIN as
        ' adInteger, so the same subbasin number is held in two different types across these
        ' tables.
        swqtb.Columns.Append("SUBBASIN", DataTypeEnum.adDouble)
        ' adSingle is a 4-byte float holding about 7 significant digits. Values that need more
        ' precision lose digits when stored.
        swqtb.Columns.Append("RS1", DataTypeEnum.adSingle)
        swqtb.Columns.Append("RS2", DataTypeEnum.adSingle)
        swqtb.Columns.Append("RS3", DataTypeEnum.adSingle)
        swqtb.Columns.Append("RS4", DataTypeEnum.adSingle)
        swqtb.Columns.Append("RS5", DataTypeEnum.adSingle)
        swqtb.Columns.Append("RS6", DataTypeEnum.adSingle)
        swqtb.Columns.Append("RS7", DataTypeEnum.adSingle)
        ' The parameter columns fall into five groups, 7 RS, 6 RK, 4 BC, 6 CHPST and 4 SEDPST,
        ' which adds up to the 27 Single columns.
        swqtb.Columns.Append("RK1", DataTypeEnum.adSingle)
        swqtb.Columns.Append("RK2", DataTypeEnum.adSingle)
        swqtb.Columns.Append("RK3", DataTypeEnum.adSingle)
        swqtb.Columns.Append("RK4", DataTypeEnum.adSingle)
        swqtb.Columns.Append("RK5", DataTypeEnum.adSingle)
        swqtb.Columns.Append("RK6", DataTypeEnum.adSingle)
        swqtb.Columns.Append("BC1", DataTypeEnum.adSingle)
        swqtb.Columns.Append("BC2", DataTypeEnum.adSingle)
        swqtb.Columns.Append("BC3", DataTypeEnum.adSingle)
        swqtb.Columns.Append("BC4", DataTypeEnum.adSingle)
        ' Unlike the numbered RS, RK and BC groups, the CHPST and SEDPST names end in a word after
        ' an underscore, so they cannot be produced by appending an index to a prefix.
        swqtb.Columns.Append("CHPST_REA", DataTypeEnum.adSingle)
        swqtb.Columns.Append("CHPST_VOL", DataTypeEnum.adSingle)
        swqtb.Columns.Append("CHPST_KOC", DataTypeEnum.adSingle)
        swqtb.Columns.Append("CHPST_STL", DataTypeEnum.adSingle)
        swqtb.Columns.Append("CHPST_RSP", DataTypeEnum.adSingle)
        swqtb.Columns.Append("CHPST_MIX", DataTypeEnum.adSingle)
        swqtb.Columns.Append("SEDPST_CONC", DataTypeEnum.adSingle)
        swqtb.Columns.Append("SEDPST_REA", DataTypeEnum.adSingle)
        swqtb.Columns.Append("SEDPST_BRY", DataTypeEnum.adSingle)
        swqtb.Columns.Append("SEDPST_ACT", DataTypeEnum.adSingle)
        ' The key is declared on the table before the table is appended, so its index is built
        ' together with the table in one step.
        swqtb.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID")
        ' The table is created in the database only here, from every column and the key appended
        ' above. If a table named swq already exists, this call raises an error to the caller.
        catx.Tables.Append(swqtb)
        ' Each create function opens and closes its own connection, so the four tables can be
        ' created in any order.
        swqtb = Nothing
        ' Setting swqtb and catx to Nothing only drops these references, because the table already
        ' exists in the database at this point.
        catx = Nothing
        Finally
        ' Close runs whether the Append succeeded or raised, so a failed create, such as one
        ' hitting a duplicate table name, still releases the connection.
        cn.Close()
        End Try
        cn = Nothing
        ' True is returned only when the end is reached, and every failure surfaces as an
        ' exception instead, so this function never returns False.
        Return True
    End Function

    'time series
    Function createTimeSeries(ByVal cnString As String) As Boolean
        ' Same build-then-append sequence as createSwq, for a table where each row holds one value
        ' of one series at one point in time.
        Dim tstb As New ADOX.Table
        Dim oidc As New ADOX.Column
        Dim cn As New Connection
        Dim catx As New ADOX.Catalog

        ' As in createSwq, Open sits outside the Try, so a bad connection string raises before any
        ' cleanup is arranged.
        cn.Open(cnString)
        Try
        catx.ActiveConnection = cn

        tstb.Name = "TimeSeries"
        With oidc
            ' This table's key column is OBJECTID rather than OID, and the primary key below must
            ' name the same column.
            .Name = "OBJECTID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = catx
            ' OBJECTID is auto-numbered, so an insert supplies only FeatureID, TSTypeID,
            ' TSDateTime and TSValue.
            .Properties("AutoIncrement").Value = True
        End With


        tstb.Columns.Append(oidc)
        ' The third argument is the defined size, 4 bytes, the same width adInteger already has.
        tstb.Columns.Append("FeatureID", DataTypeEnum.adInteger, 4)
        ' No foreign key ties this column to TSType.TSTypeID, so the link between the two tables
        ' holds by value only.
        tstb.Columns.Append("TSTypeID", DataTypeEnum.adInteger, 4)
        ' adDate keeps the date and the time of day together, so steps shorter than a day fit in
        ' this one column.
        tstb.Columns.Append("TSDateTime", DataTypeEnum.adDate)
        ' TSValue is an 8-byte Double holding about 15 significant digits, unlike the 4-byte
        ' Single columns of swq and wgn.
        tstb.Columns.Append("TSValue", DataTypeEnum.adDouble)

        ' Only OBJECTID is indexed, so nothing stops two rows with the same FeatureID, TSTypeID
        ' and TSDateTime, and lookups on those columns have no index to use.
        tstb.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OBJECTID")
        ' If a TimeSeries table already exists, this Append raises and the Finally still closes
        ' the connection.
        catx.Tables.Append(tstb)
        tstb = Nothing
        catx = Nothing
        Finally
        cn.Close()
        End Try
        cn = Nothing
        ' As with createSwq, success is shown by True and failure only by an exception.
        Return True
    End Function

    'time series type
    Function createTSType(ByVal cnString As String) As Boolean
        ' Same build-then-append sequence, for the table whose TSTypeID values the TimeSeries rows
        ' carry.
        Dim tstypetb As New ADOX.Table
        Dim oidc As New ADOX.Column
        Dim cn As New Connection
        Dim catx As New ADOX.Catalog

        ' Open comes before the Try here too, so if it fails there is nothing to close.
        cn.Open(cnString)
        Try
        catx.ActiveConnection = cn

        tstypetb.Name = "TSType"
        With oidc
            .Name = "OBJECTID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = catx
            ' The auto-numbered OBJECTID is the only column the database fills in, so TSTypeID
            ' must be supplied by the inserting code.
            .Properties("AutoIncrement").Value = True
        End With

        tstypetb.Columns.Append(oidc)
        ' TSTypeID is separate from the auto-numbered OBJECTID and has no unique index, so
        ' duplicate type ids are not rejected by the table.
        tstypetb.Columns.Append("TSTypeID", DataTypeEnum.adInteger, 4)
        ' Variable holds at most 255 characters and Units at most 20. Longer text does not fit the
        ' declared size on insert.
        tstypetb.Columns.Append("Variable", DataTypeEnum.adVarWChar, 255)
        tstypetb.Columns.Append("Units", DataTypeEnum.adVarWChar, 20)
        ' isRegular is a 4-byte integer, not a Boolean column, so the table accepts any integer
        ' there, not only 0 and 1.
        tstypetb.Columns.Append("isRegular", DataTypeEnum.adInteger, 4)
        ' TSInterval is a plain integer, and the schema records no unit for it.
        tstypetb.Columns.Append("TSInterval", DataTypeEnum.adInteger, 4)
        ' DataType and Origin are plain integer codes with no lookup table or constraint behind
        ' them in this schema.
        tstypetb.Columns.Append("DataType", DataTypeEnum.adInteger, 4)
        tstypetb.Columns.Append("Origin", DataTypeEnum.adInteger, 4)

        ' As in the other tables, the primary key covers only the auto-numbered column.
        tstypetb.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OBJECTID")
        catx.Tables.Append(tstypetb)
        tstypetb = Nothing
        catx = Nothing
        Finally
        cn.Close()
        End Try
        cn = Nothing
        ' Returns True on reaching the end, and a failure raises instead.
        Return True
    End Function

#Region "wgn"

    ''' <summary>
    ''' Creates the wgn table: OID, SUBBASIN, STATION, four site columns, then fourteen statistics
    ''' with twelve monthly columns each. That makes 7 + 14 x 12 = 175 columns, within the 255-field
    ''' limit of an Access table.
    ''' </summary>
    Function createWgn(ByVal cnString As String) As Boolean
        ' Same build-then-append sequence as the other create functions, with far more columns.
        Dim wgntb As New ADOX.Table
        Dim oidc As New ADOX.Column
        Dim cn As New Connection
        Dim catx As New ADOX.Catalog

        ' A failed Open raises before the Try, as in the other three functions.
        cn.Open(cnString)
        Try
        catx.ActiveConnection = cn

        wgntb.Name = "wgn"

        'main id
        With oidc
            .Name = "OID"
            .Type = DataTypeEnum.adInteger
            .ParentCatalog = catx
            ' OID is auto-numbered, so inserts supply every column but this one.
            .Properties("AutoIncrement").Value = True
        End With
        wgntb.Columns.Append(oidc)
        ' SUBBASIN is a 4-byte integer here, whereas swq stores its SUBBASIN as a Double.
        wgntb.Columns.Append("SUBBASIN", DataTypeEnum.adInteger)
        ' STATION holds at most 80 characters.
        wgntb.Columns.Append("STATION", DataTypeEnum.adVarWChar, 80)
        ' WLATITUDE, WLONGITUDE and WELEV are 4-byte Singles, so with about 7 significant digits a
        ' three-digit longitude keeps roughly four decimal places.
        wgntb.Columns.Append("WLATITUDE", DataTypeEnum.adSingle)
        wgntb.Columns.Append("WLONGITUDE", DataTypeEnum.adSingle)
        wgntb.Columns.Append("WELEV", DataTypeEnum.adSingle)
        ' RAIN_YRS is a Single too, so a fractional count of years is accepted.
        wgntb.Columns.Append("RAIN_YRS", DataTypeEnum.adSingle)
        ' Every monthly statistic is spelled as its prefix followed by 1 to 12. Adding a further
        ' monthly group adds 12 columns to the 175 counted above.
        wgntb.Columns.Append("TMPMX1", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMX2", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMX3", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMX4", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMX5", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMX6", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMX7", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMX8", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMX9", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMX10", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMX11", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMX12", DataTypeEnum.adSingle)
        ' Positions follow from group order: month k of group g is column 7 + 12(g − 1) + k, so
        ' TMPMN3, group 2 month 3, is column 7 + 12 + 3 = 22.
        wgntb.Columns.Append("TMPMN1", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMN2", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMN3", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMN4", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMN5", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMN6", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMN7", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMN8", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMN9", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMN10", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMN11", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPMN12", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMX1", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMX2", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMX3", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMX4", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMX5", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMX6", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMX7", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMX8", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMX9", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMX10", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMX11", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMX12", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMN1", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMN2", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMN3", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMN4", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMN5", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMN6", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMN7", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMN8", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMN9", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMN10", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMN11", DataTypeEnum.adSingle)
        wgntb.Columns.Append("TMPSTDMN12", DataTypeEnum.adSingle)
        ' The precipitation statistics PCPMM, PCPSTD and PCPSKW are groups 5, 6 and 7, so PCPMM1
        ' is column 7 + 48 + 1 = 56.
        wgntb.Columns.Append("PCPMM1", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPMM2", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPMM3", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPMM4", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPMM5", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPMM6", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPMM7", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPMM8", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPMM9", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPMM10", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPMM11", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPMM12", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSTD1", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSTD2", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSTD3", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSTD4", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSTD5", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSTD6", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSTD7", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSTD8", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSTD9", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSTD10", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSTD11", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSTD12", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSKW1", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSKW2", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSKW3", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSKW4", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSKW5", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSKW6", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSKW7", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSKW8", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSKW9", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSKW10", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSKW11", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPSKW12", DataTypeEnum.adSingle)
        ' The two PR_W prefixes already end in a digit, so an underscore separates the month,
        ' giving PR_W1_1 to PR_W1_12 and PR_W2_1 to PR_W2_12, and any code that builds these names
        ' must add that underscore.
        wgntb.Columns.Append("PR_W1_1", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W1_2", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W1_3", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W1_4", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W1_5", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W1_6", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W1_7", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W1_8", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W1_9", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W1_10", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W1_11", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W1_12", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W2_1", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W2_2", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W2_3", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W2_4", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W2_5", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W2_6", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W2_7", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W2_8", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W2_9", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W2_10", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W2_11", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PR_W2_12", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPD1", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPD2", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPD3", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPD4", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPD5", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPD6", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPD7", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPD8", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPD9", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPD10", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPD11", DataTypeEnum.adSingle)
        wgntb.Columns.Append("PCPD12", DataTypeEnum.adSingle)
        wgntb.Columns.Append("RAINHHMX1", DataTypeEnum.adSingle)
        wgntb.Columns.Append("RAINHHMX2", DataTypeEnum.adSingle)
        wgntb.Columns.Append("RAINHHMX3", DataTypeEnum.adSingle)
        wgntb.Columns.Append("RAINHHMX4", DataTypeEnum.adSingle)
        wgntb.Columns.Append("RAINHHMX5", DataTypeEnum.adSingle)
        wgntb.Columns.Append("RAINHHMX6", DataTypeEnum.adSingle)
        wgntb.Columns.Append("RAINHHMX7", DataTypeEnum.adSingle)
        wgntb.Columns.Append("RAINHHMX8", DataTypeEnum.adSingle)
        wgntb.Columns.Append("RAINHHMX9", DataTypeEnum.adSingle)
        wgntb.Columns.Append("RAINHHMX10", DataTypeEnum.adSingle)
        wgntb.Columns.Append("RAINHHMX11", DataTypeEnum.adSingle)
        wgntb.Columns.Append("RAINHHMX12", DataTypeEnum.adSingle)
        wgntb.Columns.Append("SOLARAV1", DataTypeEnum.adSingle)
        wgntb.Columns.Append("SOLARAV2", DataTypeEnum.adSingle)
        wgntb.Columns.Append("SOLARAV3", DataTypeEnum.adSingle)
        wgntb.Columns.Append("SOLARAV4", DataTypeEnum.adSingle)
        wgntb.Columns.Append("SOLARAV5", DataTypeEnum.adSingle)
        wgntb.Columns.Append("SOLARAV6", DataTypeEnum.adSingle)
        wgntb.Columns.Append("SOLARAV7", DataTypeEnum.adSingle)
        wgntb.Columns.Append("SOLARAV8", DataTypeEnum.adSingle)
        wgntb.Columns.Append("SOLARAV9", DataTypeEnum.adSingle)
        wgntb.Columns.Append("SOLARAV10", DataTypeEnum.adSingle)
        wgntb.Columns.Append("SOLARAV11", DataTypeEnum.adSingle)
        wgntb.Columns.Append("SOLARAV12", DataTypeEnum.adSingle)
        wgntb.Columns.Append("DEWPT1", DataTypeEnum.adSingle)
        wgntb.Columns.Append("DEWPT2", DataTypeEnum.adSingle)
        wgntb.Columns.Append("DEWPT3", DataTypeEnum.adSingle)
        wgntb.Columns.Append("DEWPT4", DataTypeEnum.adSingle)
        wgntb.Columns.Append("DEWPT5", DataTypeEnum.adSingle)
        wgntb.Columns.Append("DEWPT6", DataTypeEnum.adSingle)
        wgntb.Columns.Append("DEWPT7", DataTypeEnum.adSingle)
        wgntb.Columns.Append("DEWPT8", DataTypeEnum.adSingle)
        wgntb.Columns.Append("DEWPT9", DataTypeEnum.adSingle)
        wgntb.Columns.Append("DEWPT10", DataTypeEnum.adSingle)
        wgntb.Columns.Append("DEWPT11", DataTypeEnum.adSingle)
        wgntb.Columns.Append("DEWPT12", DataTypeEnum.adSingle)
        wgntb.Columns.Append("WNDAV1", DataTypeEnum.adSingle)
        wgntb.Columns.Append("WNDAV2", DataTypeEnum.adSingle)
        wgntb.Columns.Append("WNDAV3", DataTypeEnum.adSingle)
        wgntb.Columns.Append("WNDAV4", DataTypeEnum.adSingle)
        wgntb.Columns.Append("WNDAV5", DataTypeEnum.adSingle)
        wgntb.Columns.Append("WNDAV6", DataTypeEnum.adSingle)
        wgntb.Columns.Append("WNDAV7", DataTypeEnum.adSingle)
        wgntb.Columns.Append("WNDAV8", DataTypeEnum.adSingle)
        wgntb.Columns.Append("WNDAV9", DataTypeEnum.adSingle)
        wgntb.Columns.Append("WNDAV10", DataTypeEnum.adSingle)
        wgntb.Columns.Append("WNDAV11", DataTypeEnum.adSingle)
        ' WNDAV is the fourteenth group, so WNDAV12 lands at column 7 + 12 × 13 + 12 = 175, the
        ' last column of the table.
        wgntb.Columns.Append("WNDAV12", DataTypeEnum.adSingle)


        ' Only OID is keyed, so the table does not stop two rows with the same SUBBASIN or
        ' STATION.
        wgntb.Keys.Append("PrimaryKey", ADOX.KeyTypeEnum.adKeyPrimary, "OID")
        ' All 175 columns and the key are created together here, and if a wgn table already exists
        ' the call raises.
        catx.Tables.Append(wgntb)
        wgntb = Nothing
        catx = Nothing
        Finally
        ' Close in the Finally releases the connection whether this large Append succeeded or not.
        cn.Close()
        End Try
        cn = Nothing
        ' True means the table was created, and any failure reaches the caller as an exception.
        Return True
    End Function

#End Region

#End Region

End Module
