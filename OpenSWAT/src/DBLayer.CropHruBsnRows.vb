' Inserts single rows into the crop, hrus, dahrus and bsn tables of a database reached through a
' caller-supplied connection string. Every routine here follows the same path: it opens its own
' connection and builds one INSERT. Numeric arguments are concatenated into the SQL text as
' single-quoted literals, while every String argument goes through a ? marker and is attached as a
' parameter in marker order. The command is then executed once and the connection closed. The
' routines share no state and need no call order between them, but the target tables must already
' exist for the INSERT to succeed.
Option Strict Off
Option Explicit On

Partial Module DBLayer

#Region " Create Table "

#Region " Add to .mdb "

    ''' <summary>
    ''' Writes one crop row. The column list and the values list must stay in step item by item, so
    ''' adding or removing a crop attribute means editing the signature, the column list and the
    ''' values list together.
    ''' </summary>
    Public Sub AddCrop(ByVal ConString As String, ByVal ICNUM As Double, ByVal CPNM As String, ByVal IDC As Integer, ByVal CROPNAME As String, ByVal BIO_E As Single, ByVal HVSTI As Single, ByVal BLAI As Single, ByVal FRGRW1 As Single, ByVal LAIMX1 As Single, ByVal FRGRW2 As Single, ByVal LAIMX2 As Single, ByVal DLAI As Single, ByVal CHTMX As Single, ByVal RDMX As Single, ByVal T_OPT As Single, ByVal T_BASE As Single, ByVal CNYLD As Single, ByVal CPYLD As Single, ByVal BN1 As Single, ByVal BN2 As Single, ByVal BN3 As Single, ByVal BP1 As Single, ByVal BP2 As Single, ByVal BP3 As Single, ByVal WSYF As Single, ByVal USLE_C As Single, ByVal GSI As Single, ByVal VPDFR As Single, ByVal FRGMAX As Single, ByVal WAVP As Single, ByVal CO2HI As Single, ByVal BIOEHI As Single, ByVal RSDCO_PL As Single, ByVal OV_N As Single, ByVal CN2A As Single, ByVal CN2B As Single, ByVal CN2C As Single, ByVal CN2D As Single, ByVal FERTFIELD As Integer, ByVal ALAI_MIN As Single, ByVal BIO_LEAF As Single, ByVal MAT_YRS As Double, ByVal BMX_TREES As Double, ByVal EXT_COEF As Double)

        Dim cnAddRec As OleDbStandIn.OleDbConnection
        Dim cmAddRec As OleDbStandIn.OleDbCommand

        Dim strAddInfo As String
        Dim cmdStr As String
        ' The connection string is used unchanged, so it alone decides which database file
        ' receives the row.
        strAddInfo = ConString

        ' A new connection is opened on every call and closed after the single insert, so adding
        ' many crops opens one connection per row.
        cnAddRec = New OleDbStandIn.OleDbConnection(strAddInfo)
        cnAddRec.Open()

        ' Each number is turned into text by the & operator using the current culture's number
        ' format and wrapped in quotes. For example, ICNUM = 5 and IDC = 2 put '5' and '2' into
        ' the values list. CPNM and CROPNAME are the second and fourth items, left as ? markers.
        cmdStr = "INSERT INTO crop (  ICNUM    ,  CPNM    , IDC    ,  CROPNAME    ,           BIO_E    ,        HVSTI    ,        BLAI    ,        FRGRW1    ,        LAIMX1    ,        FRGRW2    ,        LAIMX2    ,        DLAI    ,        CHTMX    ,        RDMX    ,        T_OPT    ,        T_BASE    ,        CNYLD    ,        CPYLD    ,        BN1    ,          BN2    ,            BN3    ,           BP1    ,           BP2    ,           BP3    ,           WSYF    ,          USLE_C    ,      GSI    ,         VPDFR    ,        FRGMAX    ,       WAVP    ,         CO2HI    ,          BIOEHI    ,        RSDCO_PL    ,      OV_N    ,          CN2A    ,          CN2B    ,          CN2C    ,        CN2D    ,        FERTFIELD    ,    ALAI_MIN    ,     BIO_LEAF    ,     MAT_YRS    ,        BMX_TREES    ,     EXT_COEF     ) Values ('" & ICNUM & "'  ,?  ,'" & IDC & "'  ,?  ,'" & BIO_E & "'  ,'" & HVSTI & "'  ,'" & BLAI & "'  ,'" & FRGRW1 & "'  ,'" & LAIMX1 & "'  ,'" & FRGRW2 & "'  ,'" & _
                                       LAIMX2 & "'  ,'" & DLAI & "'  ,'" & CHTMX & "'  ,'" & RDMX & "'  ,'" & T_OPT & "'  ,'" & T_BASE & "'  ,'" & CNYLD & "'  ,'" & CPYLD & "'  ,'" & BN1 & "'  ,'" & BN2 & "'  ,'" & BN3 & "'  ,'" & BP1 & "'  ,'" & BP2 & "'  ,'" & _
                                        BP3 & "'  ,'" & WSYF & "'  ,'" & USLE_C & "'  ,'" & GSI & "'  ,'" & VPDFR & "' ,'" & FRGMAX & "'  ,'" & WAVP & "'  ,'" & CO2HI & "'  ,'" & BIOEHI & "'  ,'" & RSDCO_PL & "'  ,'" & OV_N & "'  ,'" & CN2A & "'  ,'" & CN2B & "'  ,'" & CN2C & "'  ,'" & _
                                       CN2D & "'  ,'" & FERTFIELD & "' ,'" & ALAI_MIN & "'  ,'" & BIO_LEAF & "'  ,'" & MAT_YRS & "'  ,'" & BMX_TREES & "'  ,'" & EXT_COEF & "' )"

        cmAddRec = New OleDbStandIn.OleDbCommand(cmdStr, cnAddRec)
        ' The parameters are added in the same order as the ? markers, CPNM before CROPNAME; if a
        ' marker moves, its AddWithValue call must move to match. A Nothing name is sent as an
        ' empty string rather than as a database null.
        cmAddRec.Parameters.AddWithValue("@CPNM", If(CPNM, String.Empty))
        cmAddRec.Parameters.AddWithValue("@CROPNAME", If(CROPNAME, String.Empty))
        ' ExecuteNonQuery runs the insert; its returned row count is discarded, so this routine
        ' gives the caller no confirmation beyond not throwing.
        cmAddRec.ExecuteNonQuery()
        cnAddRec.Close()
 
    End Sub

    ''' <summary>
    ''' Writes one HRU row into the hrus table. The body is identical to AddDistAreaHRUs except for
    ''' the table name, so a change to one usually needs the same change in the other.
    ''' </summary>
    Public Sub AddHRUs(ByVal ConString As String, ByVal SUBBASIN As Double, ByVal ARSUB As Double, ByVal LANDUSE As String, ByVal ARLU As Double, ByVal SOIL As String, ByVal ARSO As Double, ByVal SLP As String, ByVal ARSLP As Double, ByVal SLOPE As Double, ByVal UNIQUECOMB As String, ByVal HRU_ID As Double)

        Dim cnAddRec As OleDbStandIn.OleDbConnection
        Dim cmAddRec As OleDbStandIn.OleDbCommand

        Dim strAddInfo As String
        Dim cmdStr As String
        strAddInfo = ConString

        cnAddRec = New OleDbStandIn.OleDbConnection(strAddInfo)
        cnAddRec.Open()

        ' With SUBBASIN = 3 and ARSUB = 12.5, the text begins VALUES ( '3','12.5',? in a culture
        ' that uses a point as the decimal separator. The four ? markers stand for LANDUSE, SOIL,
        ' SLP and UNIQUECOMB, in that order.
        cmdStr = "INSERT INTO hrus(  SUBBASIN, ARSUB , LANDUSE ,ARLU ,SOIL, ARSO, SLP ,ARSLP ,SLOPE,UNIQUECOMB, HRU_ID ) VALUES ( '" & _
                                       SUBBASIN & "','" & ARSUB & "',?,'" & ARLU & "',? ,'" & ARSO & "' ,?,'" & ARSLP & "','" & SLOPE & "',? ,'" & HRU_ID & "' )"
        cmAddRec = New OleDbStandIn.OleDbCommand(cmdStr, cnAddRec)
        ' These four AddWithValue calls must keep the order LANDUSE, SOIL, SLP, UNIQUECOMB to line
        ' up with the markers in the command text. Any of them passed as Nothing is stored as an
        ' empty string.
        cmAddRec.Parameters.AddWithValue("@LANDUSE", If(LANDUSE, String.Empty))
        cmAddRec.Parameters.AddWithValue("@SOIL", If(SOIL, String.Empty))
        cmAddRec.Parameters.AddWithValue("@SLP", If(SLP, String.Empty))
        cmAddRec.Parameters.AddWithValue("@UNIQUECOMB", If(UNIQUECOMB, String.Empty))
        cmAddRec.ExecuteNonQuery()
        ' The connection is closed here after the insert, so nothing opened by this call stays
        ' open once it returns normally.
        cnAddRec.Close()

    End Sub

    ''' <summary>
    ''' Writes one HRU row into the dahrus table with the same columns, value formatting and
    ''' parameter order as AddHRUs.
    ''' </summary>
    Public Sub AddDistAreaHRUs(ByVal ConString As String, ByVal SUBBASIN As Double, ByVal ARSUB As Double, ByVal LANDUSE As String, ByVal ARLU As Double, ByVal SOIL As String, ByVal ARSO As Double, ByVal SLP As String, ByVal ARSLP As Double, ByVal SLOPE As Double, ByVal UNIQUECOMB As String, ByVal HRU_ID As Double)

        Dim cnAddRec As OleDbStandIn.OleDbConnection
        Dim cmAddRec As OleDbStandIn.OleDbCommand

        Dim strAddInfo As String
        Dim cmdStr As String
        strAddInfo = ConString

        cnAddRec = New OleDbStandIn.OleDbConnection(strAddInfo)
        cnAddRec.Open()

        ' Only the table name differs from the AddHRUs command, so rows passed here never appear
        ' in hrus.
        cmdStr = "INSERT INTO dahrus(  SUBBASIN, ARSUB , LANDUSE ,ARLU ,SOIL, ARSO, SLP ,ARSLP ,SLOPE,UNIQUECOMB, HRU_ID ) VALUES ( '" & _
                                       SUBBASIN & "','" & ARSUB & "',?,'" & ARLU & "',? ,'" & ARSO & "' ,?,'" & ARSLP & "','" & SLOPE & "',? ,'" & HRU_ID & "' )"
        cmAddRec = New OleDbStandIn.OleDbCommand(cmdStr, cnAddRec)
        ' The order must match the ? markers for LANDUSE, SOIL, SLP and UNIQUECOMB, exactly as in
        ' AddHRUs.
        cmAddRec.Parameters.AddWithValue("@LANDUSE", If(LANDUSE, String.Empty))
        cmAddRec.Parameters.AddWithValue("@SOIL", If(SOIL, String.Empty))
        cmAddRec.Parameters.AddWithValue("@SLP", If(SLP, String.Empty))
        cmAddRec.Parameters.AddWithValue("@UNIQUECOMB", If(UNIQUECOMB, String.Empty))
        cmAddRec.ExecuteNonQuery()
        cnAddRec.Close()

    End Sub

    ''' <summary>
    ''' Writes one bsn row from a long list of basin settings. The Long flags and Double values are
    ''' all written as quoted text the same way, and ETFILE is the only String, so it is the only
    ''' value passed as a parameter.
    ''' </summary>
    Public Sub AddBsn(ByVal ConString As String, ByVal SFTMP As Double, ByVal SMTMP As Double, ByVal SMFMX As Double, ByVal SMFMN As Double, ByVal TIMP As Double, ByVal SNOCOVMX As Double, ByVal SNO50COV As Double, ByVal IPET As Long, ByVal ESCO As Double, ByVal EPCO As Double, ByVal EVLAI As Double, ByVal FFCB As Double, ByVal IEVENT As Long, ByVal ICRK As Long, ByVal SURLAG As Double, ByVal ADJ_PKR As Double, ByVal PRF As Double, ByVal SPCON As Double, ByVal SPEXP As Double, ByVal RCN As Double, ByVal CMN As Double, ByVal N_UPDIS As Double, ByVal P_UPDIS As Double, ByVal NPERCO As Double, ByVal PPERCO As Double, ByVal PHOSKD As Double, ByVal PSP As Double, ByVal RSDCO As Double, ByVal PERCOP As Double, ByVal ISUBWQ As Long, ByVal WDPQ As Double, ByVal WGPQ As Double, ByVal WDLPQ As Double, ByVal WGLPQ As Double, ByVal WDPS As Double, ByVal WGPS As Double, ByVal WDLPS As Double, ByVal WGLPS As Double, ByVal BACTKDQ As Double, ByVal THBACT As Double, ByVal WOF_P As Double, ByVal WOF_LP As Double, ByVal WDPF As Double, ByVal WGPF As Double, ByVal WDLPF As Double, ByVal WGLPF As Double, ByVal IRTE As Long, ByVal MSK_COL1 As Double, ByVal MSK_COL2 As Double, ByVal MSK_X As Double, ByVal IDEG As Long, ByVal IWQ As Long, ByVal TRNSRCH As Double, ByVal EVRCH As Double, ByVal IRTPEST As Long, ByVal ICN As Long, ByVal CNCOEF As Double, ByVal CDN As Double, ByVal SDNCO As Double, ByVal BACT_SWF As Double, ByVal BACTMX As Double, ByVal BACTMINLP As Double, ByVal BACTMINP As Double, ByVal WDLPRCH As Double, ByVal WDPRCH As Double, ByVal WDLPRES As Double, ByVal WDPRES As Double, ByVal TB_ADJ As Double, ByVal DEPIMP_BSN As Double, ByVal DDRAIN_BSN As Double, ByVal TDRAIN_BSN As Double, ByVal GDRAIN_BSN As Double, ByVal CN_FROZ As Double, ByVal ISED_DET As Double, ByVal ETFILE As String, ByVal DORM_HR As Double, ByVal SMXCO As Double, ByVal FIXCO As Double, ByVal NFIXMX As Double, ByVal ANION_EXCL_BSN As Double, ByVal CH_ONCO_BSN As Double, ByVal CH_OPCO_BSN As Double, ByVal HLIFE_NGW_BSN As Double, ByVal RCN_SUB_BSN As Double, ByVal BC1_BSN As Double, ByVal BC2_BSN As Double, ByVal BC3_BSN As Double, ByVal BC4_BSN As Double, ByVal DECR_MIN As Double, ByVal ICFAC As Double, ByVal RSD_COV As Double, ByVal BUFF_CF As Double)

        Dim cnAddRec As OleDbStandIn.OleDbConnection
        Dim cmAddRec As OleDbStandIn.OleDbCommand

        Dim strAddInfo As String
        Dim cmdStr As String
        strAddInfo = ConString

        cnAddRec = New OleDbStandIn.OleDbConnection(strAddInfo)
        cnAddRec.Open()

        ' The values follow the column list position by position. ETFILE's ? sits between ISED_DET
        ' and DORM_HR, so inserting a new column before ETFILE shifts nothing for the parameter,
        ' but the column and its value must go into the same position in both lists.
        cmdStr = "INSERT INTO bsn ( SFTMP , SMTMP , SMFMX , SMFMN , TIMP , SNOCOVMX , SNO50COV , IPET , ESCO , EPCO , EVLAI , FFCB , IEVENT , ICRK , SURLAG , ADJ_PKR , PRF , SPCON , SPEXP , RCN , CMN , N_UPDIS , P_UPDIS , NPERCO , PPERCO , PHOSKD , PSP , RSDCO , PERCOP , ISUBWQ , WDPQ , WGPQ , WDLPQ , WGLPQ , WDPS , WGPS , WDLPS , WGLPS , BACTKDQ , THBACT , WOF_P , WOF_LP , WDPF , WGPF , WDLPF , WGLPF , IRTE , MSK_COL1 , MSK_COL2 , MSK_X , IDEG , IWQ , TRNSRCH , EVRCH , IRTPEST , ICN , CNCOEF , CDN , SDNCO , BACT_SWF , BACTMX , BACTMINLP , BACTMINP , WDLPRCH , WDPRCH , WDLPRES , WDPRES , TB_ADJ , DEPIMP_BSN , DDRAIN_BSN , TDRAIN_BSN , GDRAIN_BSN , CN_FROZ , ISED_DET , ETFILE ,DORM_HR, SMXCO, FIXCO, NFIXMX, ANION_EXCL_BSN, CH_ONCO_BSN, CH_OPCO_BSN, HLIFE_NGW_BSN, RCN_SUB_BSN, BC1_BSN, BC2_BSN, BC3_BSN, BC4_BSN, DECR_MIN, ICFAC, RSD_COV, BUFF_CF  ) Values ('" & _
                                        SFTMP & "'  ,'" & SMTMP & "'  ,'" & SMFMX & "'  ,'" & SMFMN & "'  ,'" & TIMP & "'  ,'" & SNOCOVMX & "'  ,'" & SNO50COV & "'  ,'" & IPET & "'  ,'" & ESCO & "'  ,'" & EPCO & "'  ,'" & EVLAI & "'  ,'" & FFCB & "'  ,'" & IEVENT & "'  ,'" & ICRK & "'  ,'" & SURLAG & "'  ,'" & ADJ_PKR & "'  ,'" & PRF & "'  ,'" & SPCON & "'  ,'" & SPEXP & "'  ,'" & RCN & "'  ,'" & CMN & "'  ,'" & N_UPDIS & "'  ,'" & P_UPDIS & "'  ,'" & NPERCO & "'  ,'" & PPERCO & "'  ,'" & PHOSKD & "'  ,'" & PSP & "'  ,'" & RSDCO & "'  ,'" & PERCOP & "'  ,'" & ISUBWQ & "'  ,'" & WDPQ & "'  ,'" & WGPQ & "'  ,'" & WDLPQ & "'  ,'" & WGLPQ & "'  ,'" & WDPS & "'  ,'" & WGPS & "'  ,'" & WDLPS & "'  ,'" & WGLPS & "'  ,'" & BACTKDQ & "'  ,'" & THBACT & "'  ,'" & WOF_P & "'  ,'" & WOF_LP & "'  ,'" & WDPF & "'  ,'" & WGPF & "'  ,'" & WDLPF & "'  ,'" & WGLPF & "'  ,'" & IRTE & "'  ,'" & MSK_COL1 & "'  ,'" & MSK_COL2 & "'  ,'" & MSK_X & "'  ,'" & IDEG & "'  ,'" & IWQ & "'  ,'" & _
                                         TRNSRCH & "'  ,'" & EVRCH & "'  ,'" & IRTPEST & "'  ,'" & ICN & "'  ,'" & CNCOEF & "'  ,'" & CDN & "'  ,'" & SDNCO & "'  ,'" & BACT_SWF & "'  ,'" & BACTMX & "'  ,'" & BACTMINLP & "'  ,'" & BACTMINP & "'  ,'" & WDLPRCH & "'  ,'" & WDPRCH & "'  ,'" & WDLPRES & "'  ,'" & WDPRES & "'  ,'" & _
                                          TB_ADJ & "'  ,'" & DEPIMP_BSN & "'  ,'" & DDRAIN_BSN & "'  ,'" & TDRAIN_BSN & "'  ,'" & GDRAIN_BSN & "'  ,'" & CN_FROZ & "'  ,'" & ISED_DET & "'  ,? ,'" & _
                                          DORM_HR & "', '" & SMXCO & "', '" & FIXCO & "', '" & NFIXMX & "', '" & ANION_EXCL_BSN & "', '" & CH_ONCO_BSN & "', '" & CH_OPCO_BSN & "', '" & HLIFE_NGW_BSN & "', '" & RCN_SUB_BSN & "', '" & BC1_BSN & "', '" & BC2_BSN & "', '" & BC3_BSN & "', '" & BC4_BSN & "', '" & DECR_MIN & "', '" & ICFAC & "', '" & RSD_COV & "', '" & BUFF_CF & "' )"
        cmAddRec = New OleDbStandIn.OleDbCommand(cmdStr, cnAddRec)
        ' This is the single parameter, matching the lone ? marker. A Nothing ETFILE becomes an
        ' empty string.
        cmAddRec.Parameters.AddWithValue("@ETFILE", If(ETFILE, String.Empty))
        cmAddRec.ExecuteNonQuery()
        ' The connection is closed only after ExecuteNonQuery returns, matching the other insert
        ' routines in this module.
        cnAddRec.Close()

    End Sub

#End Region

#End Region

End Module
