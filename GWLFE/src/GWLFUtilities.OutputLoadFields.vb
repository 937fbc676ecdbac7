' Adds six load output columns to a MapWinGIS attribute table and writes computed loads into them
' one basin at a time. AddOutputLoadFlds makes sure zero-filled double columns exist for sediment,
' nitrogen and phosphorus totals and their per-hectare counterparts. SetLoadsToTable looks those
' columns up by name and writes one chosen value into the rows of a given basin. SetLoadsToTable
' writes only to columns it finds, so AddOutputLoadFlds must run on the table first. Both methods
' open the table by path, edit it, save it and close it, so no table stays open between calls.
Partial Module GWLFUtilities

    ''' <summary>
    ''' Creates only the load columns the table at BasinTabPath lacks, leaving existing columns and
    ''' their values untouched. Running it again on the same table adds nothing.
    ''' </summary>
    Private Sub AddOutputLoadFlds(ByVal BasinTabPath As String)
        Dim pTbl As New MapWinGIS.Table
        Dim pShpFl As MapWinGIS.Shapefile
        Dim pTbl2 As New MapWinGIS.Table

        Dim i As Integer
        Dim SedF As New MapWinGIS.Field
        Dim NF As New MapWinGIS.Field
        Dim PF As New MapWinGIS.Field
        Dim pFld As New MapWinGIS.Field
        Dim SedFHa As New MapWinGIS.Field
        Dim NFHa As New MapWinGIS.Field
        Dim PFHa As New MapWinGIS.Field

        Dim Sed As Integer = -1
        Dim N As Integer = -1
        Dim P As Integer = -1
        Dim pFldIdx As Integer = -1
        Dim SedHa As Integer = -1
        Dim NHa As Integer = -1
        Dim PHa As Integer = -1
        Dim nms As Integer
        Dim NumFlds As Integer
        Dim bl As Boolean
        Dim bOpen As Boolean

        pShpFl = New MapWinGIS.Shapefile

        With pTbl
            bOpen = .Open(BasinTabPath)
            If bOpen Then
                ' The field count is taken before any insert. Each new field is appended after
                ' the last field (0-based index NumFields) and then zero-filled there.
                NumFlds = .NumFields
                ' Names are compared case-insensitively, and if two fields share a name, the later
                ' index wins. An index left at -1 marks a column to create.
                For i = 0 To .NumFields - 1
                    If .Field(i).Name.ToUpper = "SED_TON" Then
                        Sed = i
                    End If
                    If .Field(i).Name.ToUpper = "TOTN_KG" Then
                        N = i
                    End If
                    If .Field(i).Name.ToUpper = "TOTP_KG" Then
                        P = i
                    End If
                    If .Field(i).Name.ToUpper = "SED_TON_HA" Then
                        SedHa = i
                    End If
                    If .Field(i).Name.ToUpper = "TOTN_KG_HA" Then
                        NHa = i
                    End If
                    If .Field(i).Name.ToUpper = "TOTP_KG_HA" Then
                        PHa = i
                    End If
                Next i

                ' The table must be in edit mode before EditInsertField and EditCellValue are
                ' called.
                bl = .StartEditingTable()
                If Sed = -1 Then
                    SedF.Name = "SED_TON"
                    SedF.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                    SedF.Precision = 3
                    bl = .EditInsertField(SedF, .NumFields)
                    If bl Then
                        For nms = 0 To .NumRows - 1
                            ' After the insert, NumFields has grown by one, so NumFields - 1 is
                            ' the new column. With 5 original fields and 3 rows, SED_TON lands at
                            ' index 5 and rows 0 to 2 get 0.0, and a following TOTN_KG lands at 6.
                            ' Zero-filling is skipped when the insert reports failure.
                            .EditCellValue(.NumFields - 1, nms, 0.0#)
                        Next
                    End If
                End If
                If N = -1 Then
                    NF.Name = "TOTN_KG"
                    NF.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                    NF.Precision = 3
                    bl = .EditInsertField(NF, .NumFields)
                    If bl Then
                        For nms = 0 To .NumRows - 1
                            .EditCellValue(.NumFields - 1, nms, 0.0#)
                        Next
                    End If
                End If
                If P = -1 Then
                    PF.Name = "TOTP_KG"
                    PF.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                    PF.Precision = 3
                    bl = .EditInsertField(PF, .NumFields)
                    If bl Then
                        For nms = 0 To .NumRows - 1
                            .EditCellValue(.NumFields - 1, nms, 0.0#)
                        Next
                    End If
                End If
                If SedHa = -1 Then
                    SedFHa.Name = "SED_TON_HA"
                    SedFHa.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                    SedFHa.Precision = 3
                    bl = .EditInsertField(SedFHa, .NumFields)
                    If bl Then
                        For nms = 0 To .NumRows - 1
                            .EditCellValue(.NumFields - 1, nms, 0.0#)
                        Next
                    End If
                End If
                If NHa = -1 Then
                    NFHa.Name = "TOTN_KG_HA"
                    NFHa.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                    NFHa.Precision = 3
                    bl = .EditInsertField(NFHa, .NumFields)
                    If bl Then
                        For nms = 0 To .NumRows - 1
                            .EditCellValue(.NumFields - 1, nms, 0.0#)
                        Next
                    End If
                End If
                If PHa = -1 Then
                    PFHa.Name = "TOTP_KG_HA"
                    PFHa.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                    PFHa.Precision = 3
                    bl = .EditInsertField(PFHa, .NumFields)
                    If bl Then
                        For nms = 0 To .NumRows - 1
                            .EditCellValue(.NumFields - 1, nms, 0.0#)
                        Next
                    End If
                End If
            End If

            ' Saving to the same path writes the added columns to disk. The table then leaves edit
            ' mode and closes, so the file is free for SetLoadsToTable.
            .SaveAs(BasinTabPath)
            .StopEditingTable(-1)
            .Close()
        End With

    End Sub

    ''' <summary>
    ''' Writes one load value into every row whose ID field equals BasId. LParam picks the value,
    ''' matched case-sensitively: "Sediment", "TotN", "TotP", "SedimentHa", "TotNHa" or "TotPHa".
    ''' The other five numeric arguments are ignored.
    ''' </summary>
    Private Sub SetLoadsToTable(ByVal TabPath As String, ByVal BasId As String, ByVal Sed As Double, ByVal N As Double, ByVal P As Double, ByVal SedHa As Double, ByVal NHa As Double, ByVal PHa As Double, ByVal LParam As String)
        Dim pTbl As New MapWinGIS.Table
        Dim pShpFl As New MapWinGIS.Shapefile
        Dim BsIdX As Integer
        Dim pTbl2 As MapWinGIS.Table
        Dim i As Integer
        Dim SedF As New MapWinGIS.Field
        Dim NF As New MapWinGIS.Field
        Dim PF As New MapWinGIS.Field
        Dim pFld As New MapWinGIS.Field
        Dim NFHa As New MapWinGIS.Field
        Dim PFHa As New MapWinGIS.Field
        Dim j As Integer
        Dim Sed_ind As Integer = -1
        Dim N_ind As Integer = -1
        Dim P_ind As Integer = -1
        Dim SedHa_ind As Integer = -1
        Dim NHa_ind As Integer = -1
        Dim PHa_ind As Integer = -1
        Dim NumFlds As Integer
        Dim bl As Boolean
        Dim BasId2 As String

        With pTbl
            .Open(TabPath)
            NumFlds = .NumFields
            ' This first pass only reads the field layout, and ID is matched case-insensitively.
            ' If there is no ID field, BsIdX stays 0 and the first column serves as the key.
            For i = 0 To .NumFields - 1
                If .Field(i).Name.ToUpper = "ID" Then
                    BsIdX = i
                End If
                If .Field(i).Name.ToUpper = "SED_TON" Then
                    Sed_ind = i
                End If
                If .Field(i).Name.ToUpper = "TOTN_KG" Then
                    N_ind = i
                End If
                If .Field(i).Name.ToUpper = "TOTP_KG" Then
                    P_ind = i
                End If
                If .Field(i).Name.ToUpper = "SED_TON_HA" Then
                    SedHa_ind = i
                End If
                If .Field(i).Name.ToUpper = "TOTN_KG_HA" Then
                    NHa_ind = i
                End If
                If .Field(i).Name.ToUpper = "TOTP_KG_HA" Then
                    PHa_ind = i
                End If
            Next i
            .Close()
        End With
        ' pTbl2 refers to the same Table object as pTbl, which is reopened for the editing pass.
        pTbl2 = pTbl
        pTbl2.Open(TabPath)
        bl = pTbl2.StartEditingTable()
        ' Every row is checked, so if several rows carry the same ID, all of them receive the
        ' value.
        For j = 0 To pTbl2.NumRows - 1
            ' The cell is converted to String before the comparison, so a numeric ID of 12 matches
            ' BasId "12".
            BasId2 = pTbl2.CellValue(BsIdX, j)
            If BasId2 = BasId Then
                ' A column is written only when its index is greater than 0 and LParam names it.
                ' For example, LParam "TotN" with N = 45.2 writes 45.2 into TOTN_KG and nothing
                ' else. A missing column stays at -1, so the row is left unchanged.
                If Sed_ind > 0 And LParam = "Sediment" Then
                    pTbl2.EditCellValue(Sed_ind, j, Sed)
                End If
                If N_ind > 0 And LParam = "TotN" Then
                    bl = pTbl2.EditCellValue(N_ind, j, N)
                End If
                If P_ind > 0 And LParam = "TotP" Then
                    bl = pTbl2.EditCellValue(P_ind, j, P)
                End If
                If SedHa_ind > 0 And LParam = "SedimentHa" Then
                    bl = pTbl2.EditCellValue(SedHa_ind, j, SedHa)
                End If
                If NHa_ind > 0 And LParam = "TotNHa" Then
                    bl = pTbl2.EditCellValue(NHa_ind, j, NHa)
                End If
                If PHa_ind > 0 And LParam = "TotPHa" Then
                    bl = pTbl2.EditCellValue(PHa_ind, j, PHa)
                End If
            End If
        Next j
        ' Save writes the edits back to the opened file before edit mode ends and the table is
        ' closed.
        pTbl2.Save()
        bl = pTbl2.StopEditingTable(-1)
        pTbl2.Close()
        pTbl2 = Nothing
    End Sub

End Module
