' Writes single rows of model input into the mgt1, mgt2, pnd, pp and ppi tables of a database
' reached by a connection string. Each Add routine stands alone: it opens its own OleDbConnection,
' builds one INSERT statement, runs it with ExecuteNonQuery and closes the connection in a Finally
' block, so no connection or state is shared between calls. Numeric arguments are written straight
' into the SQL text. Text arguments go in as ? placeholders whose values are added to the command
' in the order the placeholders appear. Inserting many rows therefore means one call, with one
' connection opened and closed, per row.
Imports OleDbStandIn
Imports ADODB
Imports ADOX

Partial Module DBLayer

#Region " Routine call for adding records to tables "

    ''' <summary>
    ''' Adds records to mgt1
    ''' </summary>
    ''' <param name="ConString">SWAT database connection string</param>
    Public Sub AddMgt1(ByVal ConString As String, ByVal SUBBASIN As Double, ByVal HRU As Double, _
                                           ByVal LANDUSE As String, ByVal SOIL As String, ByVal SLOPE_CD As String, _
                                           ByVal IGRO As Integer, ByVal PLANT_ID As Integer, ByVal LAI_INIT As Single, _
                                           ByVal BIO_INIT As Single, ByVal PHU_PLT As Single, ByVal BIOMIX As Single, _
                                           ByVal CN2 As Single, ByVal USLE_P As Single, ByVal BIO_MIN As Single, _
                                           ByVal FILTERW As Single, ByVal IURBAN As Long, ByVal URBLU As Long, _
                                           ByVal IRRSC As Long, ByVal IRRNO As Long, ByVal FLOWMIN As Single, _
                                           ByVal DIVMAX As Single, ByVal FLOWFR As Single, ByVal DDRAIN As Single, _
                                           ByVal TDRAIN As Single, ByVal GDRAIN As Single, ByVal NROT As Integer, _
                                           ByVal HUSC As Integer, ByVal ISCROP As Integer)

        Dim SQL As String
        Dim mycommand As OleDbCommand
        ' A fresh connection is created for each call from the given string; it is opened here and
        ' closed only in the Finally below, and nothing is kept open between calls.
        Dim connection As New OleDbConnection(ConString)
        connection.Open()
        ' The column list and the Values list are matched by position, so adding or moving a
        ' column means editing both in step. Numbers are turned into text by the & operator and
        ' wrapped in single quotes; for example SUBBASIN 3 and HRU 12 start the list as ('3'
        ' ,'12'  , ?. The three ? marks stand for LANDUSE, SOIL and SLOPE_CD, the only text
        ' columns in this statement.
        SQL = "INSERT INTO mgt1 ( SUBBASIN , HRU , LANDUSE , SOIL , SLOPE_CD , IGRO , PLANT_ID , LAI_INIT , " & _
        "BIO_INIT , PHU_PLT , BIOMIX , CN2 , USLE_P , BIO_MIN , FILTERW , IURBAN , URBLU , IRRSC , IRRNO , " & _
        "FLOWMIN , DIVMAX , FLOWFR , DDRAIN , TDRAIN , GDRAIN , NROT , HUSC , ISCROP  ) Values ('" & (SUBBASIN) & "'  ,'" & (HRU) & "'  , ?" & _
        "  , ?  , ?  ,'" & (IGRO) & "'  ,'" & (PLANT_ID) & "'  ,'" & (LAI_INIT) & _
        "'  ,'" & (BIO_INIT) & "'  ,'" & (PHU_PLT) & "'  ,'" & (BIOMIX) & "'  ,'" & (CN2) & "'  ,'" & (USLE_P) & _
        "'  ,'" & (BIO_MIN) & "'  ,'" & (FILTERW) & "'  ,'" & (IURBAN) & "'  ,'" & (URBLU) & "'  ,'" & (IRRSC) & _
        "'  ,'" & (IRRNO) & "'  ,'" & (FLOWMIN) & "'  ,'" & (DIVMAX) & "'  ,'" & (FLOWFR) & "'  ,'" & (DDRAIN) & _
        "'  ,'" & (TDRAIN) & "'  ,'" & (GDRAIN) & "'  ,'" & (NROT) & "'  ,'" & (HUSC) & "'  ,'" & (ISCROP) & "'  )"
        mycommand = New OleDbCommand(SQL, connection)
        ' These three values fill the ? marks by position, so their order must follow the column
        ' order LANDUSE, SOIL, SLOPE_CD; the SQL holds no @names, so the names given here do not
        ' decide where a value lands. A Nothing argument is sent as an empty string instead.
        mycommand.Parameters.AddWithValue("@LANDUSE", If(LANDUSE, ""))
        mycommand.Parameters.AddWithValue("@SOIL", If(SOIL, ""))
        mycommand.Parameters.AddWithValue("@SLOPE_CD", If(SLOPE_CD, ""))
        ' The connection was opened before this Try, and the Finally closes it whether the insert
        ' succeeds or throws; with no Catch, any exception still reaches the caller.
        Try
            mycommand.ExecuteNonQuery()
        Finally
            connection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Adds records to mgt2
    ''' </summary>
    ''' <param name="ConString">SWAT database connection string</param>
    Public Sub AddMgt2(ByVal ConString As String, ByVal SUBBASIN As Double, ByVal HRU As Double, _
                                           ByVal LANDUSE As String, ByVal SOIL As String, ByVal SLOPE_CD As String, _
                                           ByVal CROP As String, ByVal YEAR As Integer, ByVal MONTH As Integer, _
                                           ByVal DAY As Integer, ByVal HUSC As Single, ByVal MGT_OP As Integer, _
                                           ByVal HEATUNITS As Single, ByVal PLANT_ID As Integer, ByVal CURYR_MAT As Integer,
                                           ByVal LAI_INIT As Single, ByVal BIO_INIT As Single, ByVal HI_TARG As Single, _
                                           ByVal BIO_TARG As Single, ByVal CNOP As Double, ByVal IRR_AMT As Single, _
                                           ByVal FERT_ID As Integer, ByVal FRT_KG As Single, _
                                           ByVal FRT_SURFACE As Single, ByVal PEST_ID As Integer, ByVal PST_KG As Single, _
                                           ByVal TILLAGE_ID As Integer, ByVal HARVEFF As Single, ByVal HI_OVR As Single, _
                                           ByVal GRZ_DAYS As Integer, ByVal MANURE_ID As Integer, ByVal BIO_EAT As Single, _
                                           ByVal BIO_TRMP As Single, ByVal MANURE_KG As Single, ByVal WSTRS_ID As Integer, _
                                           ByVal AUTO_WSTRS As Single, ByVal AFERT_ID As Integer, ByVal AUTO_NSTRS As Single, _
                                           ByVal AUTO_NAPP As Single, ByVal AUTO_NYR As Single, ByVal AUTO_EFF As Single, _
                                           ByVal AFRT_SURFACE As Single, ByVal SWEEPEFF As Single, ByVal FR_CURB As Single, _
                                           ByVal IMP_TRIG As Double, ByVal FERT_DAYS As Long, ByVal CFRT_ID As Long, _
                                           ByVal IFRT_FREQ As Long, ByVal CFRT_KG As Single, ByVal PST_DEP As Single, ByVal IHV_GBM As Long)

        Dim SQL As String
        Dim mycommand As OleDbCommand
        Dim connection As New OleDbConnection(ConString)
        connection.Open()
        ' YEAR, MONTH and DAY are bracketed so they are read as column names rather than SQL
        ' words. Unlike the other routines, numbers here go through Str and are not quoted. Str
        ' always uses a period as decimal separator and adds a leading space for non-negative
        ' values, so YEAR 2 becomes " 2" and CNOP -1.5 becomes "-1.5". The four ? marks are
        ' LANDUSE, SOIL, SLOPE_CD and CROP, in that order.
        SQL = "INSERT INTO mgt2 ( SUBBASIN , HRU , LANDUSE , SOIL , SLOPE_CD , CROP , [YEAR] , [MONTH] , [DAY] , HUSC , MGT_OP , HEATUNITS , PLANT_ID , CURYR_MAT , " & _
        "LAI_INIT , BIO_INIT , HI_TARG , BIO_TARG , CNOP , IRR_AMT , FERT_ID , FRT_KG , FRT_SURFACE , PEST_ID , PST_KG , TILLAGE_ID , HARVEFF , HI_OVR , " & _
        "GRZ_DAYS , MANURE_ID , BIO_EAT , BIO_TRMP , MANURE_KG , WSTRS_ID , AUTO_WSTRS , AFERT_ID , AUTO_NSTRS , AUTO_NAPP , AUTO_NYR , AUTO_EFF , AFRT_SURFACE , " & _
        "SWEEPEFF , FR_CURB , IMP_TRIG , FERT_DAYS , CFRT_ID , IFRT_FREQ , CFRT_KG, PST_DEP, IHV_GBM  ) Values (" & Str(SUBBASIN) & "  ," & Str(HRU) & "  , ?" & _
        "  , ?  , ?  , ?  ," & Str(YEAR) & "  ," & Str(MONTH) & "  ," & Str(DAY) & "  ," & Str(HUSC) & _
        "  ," & Str(MGT_OP) & "  ," & Str(HEATUNITS) & "  ," & Str(PLANT_ID) & "  ," & Str(CURYR_MAT) & "  ," & Str(LAI_INIT) & "  ," & Str(BIO_INIT) & "  ," & Str(HI_TARG) & _
        "  ," & Str(BIO_TARG) & "  ," & Str(CNOP) & "  ," & Str(IRR_AMT) & "  ," & Str(FERT_ID) & "  ," & Str(FRT_KG) & "  ," & Str(FRT_SURFACE) & "  ," & Str(PEST_ID) & "  ," & Str(PST_KG) & _
        "  ," & Str(TILLAGE_ID) & "  ," & Str(HARVEFF) & "  ," & Str(HI_OVR) & "  ," & Str(GRZ_DAYS) & "  ," & Str(MANURE_ID) & "  ," & Str(BIO_EAT) & "  ," & Str(BIO_TRMP) & "  ," & Str(MANURE_KG) & _
        "  ," & Str(WSTRS_ID) & "  ," & Str(AUTO_WSTRS) & "  ," & Str(AFERT_ID) & "  ," & Str(AUTO_NSTRS) & "  ," & Str(AUTO_NAPP) & "  ," & Str(AUTO_NYR) & "  ," & Str(AUTO_EFF) & "  ," & Str(AFRT_SURFACE) & _
        "  ," & Str(SWEEPEFF) & "  ," & Str(FR_CURB) & "  ," & Str(IMP_TRIG) & "  ," & Str(FERT_DAYS) & "  ," & Str(CFRT_ID) & "  ," & Str(IFRT_FREQ) & "  ," & Str(CFRT_KG) & " , " & Str(PST_DEP) & " ," & Str(IHV_GBM) & " )"
        mycommand = New OleDbCommand(SQL, connection)
        ' Four values fill the four ? marks by position, following the column order LANDUSE, SOIL,
        ' SLOPE_CD, CROP; any Nothing is sent as an empty string.
        mycommand.Parameters.AddWithValue("@LANDUSE", If(LANDUSE, ""))
        mycommand.Parameters.AddWithValue("@SOIL", If(SOIL, ""))
        mycommand.Parameters.AddWithValue("@SLOPE_CD", If(SLOPE_CD, ""))
        mycommand.Parameters.AddWithValue("@CROP", If(CROP, ""))
        ' As in AddMgt1, the Finally closes the connection on both success and failure, and errors
        ' pass on to the caller unhandled.
        Try
            mycommand.ExecuteNonQuery()
        Finally
            connection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Adds records to pnd
    ''' </summary>
    ''' <param name="ConString">SWAT database connection string</param>
    Public Sub AddPnd(ByVal ConString As String, _
                      ByVal SUBBASIN As Double, ByVal PND_FR As Single, ByVal PND_PSA As Double, _
                      ByVal PND_PVOL As Double, ByVal PND_ESA As Double, ByVal PND_EVOL As Double, _
                      ByVal PND_VOL As Double, ByVal PND_SED As Double, _
                      ByVal PND_NSED As Double, ByVal PND_K As Single, ByVal IFLOD1 As Long, _
                      ByVal IFLOD2 As Long, ByVal NDTARG As Long, ByVal PSETLP1 As Single, _
                      ByVal PSETLP2 As Single, ByVal NSETLP1 As Single, ByVal NSETLP2 As Single, _
                      ByVal CHLAP As Single, ByVal SECCIP As Single, ByVal PND_NO3 As Single, _
                      ByVal PND_SOLP As Single, ByVal PND_ORGN As Single, _
                      ByVal PND_ORGP As Single, ByVal IPND1 As Long, ByVal IPND2 As Long, _
                      ByVal WET_FR As Single, ByVal WET_NSA As Double, ByVal WET_NVOL As Double, _
                      ByVal WET_MXSA As Double, ByVal WET_MXVOL As Double, ByVal WET_VOL As Double, _
                      ByVal WET_SED As Double, ByVal WET_NSED As Double, ByVal WET_K As Single, _
                      ByVal PSETLW1 As Single, ByVal PSETLW2 As Single, ByVal NSETLW1 As Single, _
                      ByVal NSETLW2 As Single, ByVal CHLAW As Single, ByVal SECCIW As Single, _
                      ByVal WET_NO3 As Single, ByVal WET_SOLP As Single, ByVal WET_ORGN As Single, _
                      ByVal WET_ORGP As Single)

        Dim SQL As String
        Dim mycommand As OleDbCommand
        Dim connection As New OleDbConnection(ConString)
        connection.Open()
        ' Every column of pnd is numeric, so the whole row is written as quoted text built with &,
        ' and the statement has no ? marks. Each column in the list must line up one for one with
        ' a value in the same position; for example SUBBASIN 7 and PND_FR 0.1 begin the values as
        ' ('7'  ,'0.1'.
        SQL = "INSERT INTO pnd ( SUBBASIN , PND_FR , PND_PSA , PND_PVOL , PND_ESA , PND_EVOL , PND_VOL , " & _
        "PND_SED , PND_NSED , PND_K , IFLOD1 , IFLOD2 , NDTARG , PSETLP1 , PSETLP2 , NSETLP1 , NSETLP2 , CHLAP , " & _
        "SECCIP , PND_NO3 , PND_SOLP , PND_ORGN , PND_ORGP , IPND1 , IPND2 , WET_FR , WET_NSA , WET_NVOL , " & _
        "WET_MXSA , WET_MXVOL , WET_VOL , WET_SED , WET_NSED , WET_K , PSETLW1 , PSETLW2 , NSETLW1 , NSETLW2 , " & _
        "CHLAW , SECCIW , WET_NO3 , WET_SOLP , WET_ORGN , WET_ORGP  ) Values ('" & (SUBBASIN) & "'  ,'" & _
        (PND_FR) & "'  ,'" & (PND_PSA) & "'  ,'" & (PND_PVOL) & "'  ,'" & (PND_ESA) & "'  ,'" & _
        (PND_EVOL) & "'  ,'" & (PND_VOL) & "'  ,'" & (PND_SED) & "'  ,'" & (PND_NSED) & "'  ,'" & _
        (PND_K) & "'  ,'" & (IFLOD1) & "'  ,'" & (IFLOD2) & "'  ,'" & (NDTARG) & "'  ,'" & _
        (PSETLP1) & "'  ,'" & (PSETLP2) & "'  ,'" & (NSETLP1) & "'  ,'" & (NSETLP2) & "'  ,'" & _
        (CHLAP) & "'  ,'" & (SECCIP) & "'  ,'" & (PND_NO3) & "'  ,'" & (PND_SOLP) & "'  ,'" & _
        (PND_ORGN) & "'  ,'" & (PND_ORGP) & "'  ,'" & (IPND1) & "'  ,'" & (IPND2) & "'  ,'" & _
        (WET_FR) & "'  ,'" & (WET_NSA) & "'  ,'" & (WET_NVOL) & "'  ,'" & (WET_MXSA) & "'  ,'" & _
        (WET_MXVOL) & "'  ,'" & (WET_VOL) & "'  ,'" & (WET_SED) & "'  ,'" & (WET_NSED) & "'  ,'" & _
        (WET_K) & "'  ,'" & (PSETLW1) & "'  ,'" & (PSETLW2) & "'  ,'" & (NSETLW1) & "'  ,'" & _
        (NSETLW2) & "'  ,'" & (CHLAW) & "'  ,'" & (SECCIW) & "'  ,'" & (WET_NO3) & "'  ,'" & _
        (WET_SOLP) & "'  ,'" & (WET_ORGN) & "'  ,'" & (WET_ORGP) & "'   )"
        ' No parameters are added because the statement contains no placeholders.
        mycommand = New OleDbCommand(SQL, connection)
        ' The connection is closed in the Finally whatever the outcome, and any exception from the
        ' insert goes on to the caller.
        Try
            mycommand.ExecuteNonQuery()
        Finally
            connection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Adds records to pp
    ''' </summary>
    ''' <param name="ConString">SWAT database connection string</param>
    Public Sub AddPp(ByVal ConString As String, _
                     ByVal SUBBASIN As Double, ByVal FLOCNST As Double, ByVal SEDCNST As Double, _
                     ByVal ORGNCNST As Double, ByVal ORGPCNST As Double, ByVal NO3CNST As Double, _
                     ByVal NH3CNST As Double, ByVal NO2CNST As Double, ByVal MINPCNST As Double, _
                     ByVal CBODCNST As Double, ByVal DISOXCNST As Double, ByVal CHLACNST As Double, _
                     ByVal SOLPSTCNST As Double, ByVal SRBPSTCNST As Double, ByVal BACTPCNST As Double, _
                     ByVal BACTLPCNST As Double, ByVal CMTL1CNST As Double, ByVal CMTL2CNST As Double, _
                     ByVal CMTL3CNST As Double, ByVal PCSIDS As String, _
                     ByVal ANNUALREC As String, ByVal MONTHLYREC As String, _
                     ByVal DAILYREC As String, ByVal TYPE As Long)

        Dim SQL As String
        Dim mycommand As OleDbCommand
        Dim connection As New OleDbConnection(ConString)
        connection.Open()
        ' The first nineteen values, SUBBASIN through CMTL3CNST, are numeric and written as quoted
        ' text. The four ? marks hold PCSIDS, ANNUALREC, MONTHLYREC and DAILYREC. TYPE, a Long, is
        ' written after them as quoted text, so the last value is not a placeholder; TYPE 10 ends
        ' the list as ,'10'  ).
        SQL = "INSERT INTO pp ( SUBBASIN , FLOCNST , SEDCNST , ORGNCNST , " & _
        "ORGPCNST , NO3CNST , NH3CNST , NO2CNST , MINPCNST , CBODCNST , DISOXCNST , CHLACNST , " & _
        "SOLPSTCNST , SRBPSTCNST , BACTPCNST , BACTLPCNST , CMTL1CNST , CMTL2CNST , CMTL3CNST , " & _
        "PCSIDS , ANNUALREC , MONTHLYREC , DAILYREC , TYPE ) Values ('" & (SUBBASIN) & "'  ,'" & _
        (FLOCNST) & "'  ,'" & (SEDCNST) & "'  ,'" & (ORGNCNST) & "'  ,'" & (ORGPCNST) & _
        "'  ,'" & (NO3CNST) & "'  ,'" & (NH3CNST) & "'  ,'" & (NO2CNST) & "'  ,'" & (MINPCNST) & _
        "'  ,'" & (CBODCNST) & "'  ,'" & (DISOXCNST) & "'  ,'" & (CHLACNST) & "'  ,'" & _
        (SOLPSTCNST) & "'  ,'" & (SRBPSTCNST) & "'  ,'" & (BACTPCNST) & "'  ,'" & (BACTLPCNST) & _
        "'  ,'" & (CMTL1CNST) & "'  ,'" & (CMTL2CNST) & "'  ,'" & (CMTL3CNST) & "'  , ?" & _
        "  , ?  , ?  , ?" & _
        "  ,'" & (TYPE) & "'  )"
        mycommand = New OleDbCommand(SQL, connection)
        ' The four text values must be added in the same order as the ? marks, PCSIDS, ANNUALREC,
        ' MONTHLYREC, DAILYREC, because position alone decides where each lands; Nothing becomes
        ' an empty string.
        mycommand.Parameters.AddWithValue("@PCSIDS", If(PCSIDS, ""))
        mycommand.Parameters.AddWithValue("@ANNUALREC", If(ANNUALREC, ""))
        mycommand.Parameters.AddWithValue("@MONTHLYREC", If(MONTHLYREC, ""))
        mycommand.Parameters.AddWithValue("@DAILYREC", If(DAILYREC, ""))
        ' The Finally closes the connection on success and on failure alike, while errors still
        ' pass to the caller.
        Try
            mycommand.ExecuteNonQuery()
        Finally
            connection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Adds records to ppi
    ''' </summary>
    ''' <param name="ConString">SWAT database connection string</param>
    Public Sub AddPpi(ByVal ConString As String, _
                      ByVal SUBBASIN As Double, ByVal FLOCNST As Double, ByVal SEDCNST As Double, _
                      ByVal ORGNCNST As Double, ByVal ORGPCNST As Double, ByVal NO3CNST As Double, _
                      ByVal NH3CNST As Double, ByVal NO2CNST As Double, ByVal MINPCNST As Double, _
                      ByVal CBODCNST As Double, ByVal DISOXCNST As Double, ByVal CHLACNST As Double, _
                      ByVal SOLPSTCNST As Double, ByVal SRBPSTCNST As Double, ByVal BACTPCNST As Double, _
                      ByVal BACTLPCNST As Double, ByVal CMTL1CNST As Double, ByVal CMTL2CNST As Double, _
                      ByVal CMTL3CNST As Double, ByVal PCSIDS As String, _
                      ByVal ANNUALREC As String, ByVal MONTHLYREC As String, ByVal DAILYREC As String, _
                      ByVal TYPE As Long)

        Dim SQL As String
        Dim mycommand As OleDbCommand
        Dim connection As New OleDbConnection(ConString)
        connection.Open()
        ' Built the same way as in AddPp, with only the table name differing: nineteen numeric
        ' values as quoted text, four ? marks for the text columns, then TYPE as quoted text at
        ' the end.
        SQL = "INSERT INTO ppi (  SUBBASIN , FLOCNST , SEDCNST , ORGNCNST , ORGPCNST , NO3CNST , " & _
        "NH3CNST , NO2CNST , MINPCNST , CBODCNST , DISOXCNST , CHLACNST , SOLPSTCNST , SRBPSTCNST , " & _
        "BACTPCNST , BACTLPCNST , CMTL1CNST , CMTL2CNST , CMTL3CNST , PCSIDS , ANNUALREC , MONTHLYREC , " & _
        "DAILYREC , TYPE   ) Values ('" & (SUBBASIN) & "'  ,'" & (FLOCNST) & "'  ,'" & (SEDCNST) & _
        "'  ,'" & (ORGNCNST) & "'  ,'" & (ORGPCNST) & "'  ,'" & (NO3CNST) & "'  ,'" & (NH3CNST) & _
        "'  ,'" & (NO2CNST) & "'  ,'" & (MINPCNST) & "'  ,'" & (CBODCNST) & "'  ,'" & (DISOXCNST) & _
        "'  ,'" & (CHLACNST) & "'  ,'" & (SOLPSTCNST) & "'  ,'" & (SRBPSTCNST) & "'  ,'" & (BACTPCNST) & _
        "'  ,'" & (BACTLPCNST) & "'  ,'" & (CMTL1CNST) & "'  ,'" & (CMTL2CNST) & "'  ,'" & (CMTL3CNST) & _
        "'  , ?  , ?  , ?  , ?" & _
        "  ,'" & (TYPE) & "'  )"
        mycommand = New OleDbCommand(SQL, connection)
        ' Placed by position into the four ? marks, so the order PCSIDS, ANNUALREC, MONTHLYREC,
        ' DAILYREC must match the column list; Nothing is sent as an empty string.
        mycommand.Parameters.AddWithValue("@PCSIDS", If(PCSIDS, ""))
        mycommand.Parameters.AddWithValue("@ANNUALREC", If(ANNUALREC, ""))
        mycommand.Parameters.AddWithValue("@MONTHLYREC", If(MONTHLYREC, ""))
        mycommand.Parameters.AddWithValue("@DAILYREC", If(DAILYREC, ""))
        ' The connection opened above is closed in the Finally whether or not the insert throws,
        ' and any exception is left for the caller.
        Try
            mycommand.ExecuteNonQuery()
        Finally
            connection.Close()
        End Try

    End Sub

#End Region

End Module
