' Checks the attribute table of a point-source shapefile before a model run. It makes sure the
' table has an ID, TOTAL_N, TOTAL_P and PTEDIT field and that their values are well formed. Each
' problem becomes a message in the shared PublicVariables.ErrorList and sets
' PublicVariables.MajorErrs or MinorErrs, which callers read afterwards. Fields are matched by
' name without regard to case, in one pass over the table's fields. Fields that are never found
' are reported after that pass.
Imports MapWinGIS
Imports MapWinUtility

Partial Module GWLFUtilities

#Region "ChkPtSrcLayer"
    ''' <summary>
    ''' Opens the .dbf that sits beside the shapefile and scans each field once, checking precision
    ''' or row values for the four known names. Once the scan ends, it adds one error for each
    ''' required field not seen, then saves and closes the table.
    ''' </summary>
    Private Sub ChkPtSrcLayer(ByVal PtSrcSf As Shapefile)
        Dim MapWinUtility As New MapWinGIS.Utils()
        Dim DBFFile As String
        Dim PtSrcTable As MapWinGIS.Table = New Table
        Dim CellValueDbl As Double
        Dim openOK As Boolean
        Dim FieldObjMin As MapWinGIS.Field
        Dim fldId, FldTotal_N, FldTotal_P, FldPtEdit As Integer
        ' A value of -1 means the field was not found. If a name occurs twice, the later field's
        ' index is kept and its rows are checked as well.
        fldId = -1 : FldTotal_P = -1 : FldTotal_N = -1 : FldPtEdit = -1
        Dim irow, i As Integer
        ' Only the file's own extension is swapped, whatever its case.
        DBFFile = System.IO.Path.ChangeExtension(PtSrcSf.Filename, ".dbf")
        ' If the table fails to open, the user sees a message box and one major error is logged.
        ' The method then returns before any field checks, so no missing-field errors are added.
        openOK = PtSrcTable.Open(DBFFile)
        If openOK = False Then
            MsgBox("Point Source table could not be opened.")
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Point Source table could not be opened.")
            PublicVariables.MajorErrs = True
            Exit Sub
        End If
        ' The four name tests are separate If blocks, but the names differ, so at most one block
        ' runs for a given field.
        For i = 0 To PtSrcTable.NumFields - 1 Step 1
            If PtSrcTable.Field(i).Name.ToUpper = "ID" Then
                fldId = i
                FieldObjMin = PtSrcTable.Field(i)
                ' A precision above zero means the field declares decimal places. ID is only
                ' checked this way; its row values are never inspected.
                If FieldObjMin.Precision > 0 Then
                    PublicVariables.ErrorList.Add("Minor Problem Encountered: The Point Source layer field ID has " & FieldObjMin.Precision.ToString & " decimal places. It should have no decimal places.")
                    PublicVariables.MinorErrs = True
                End If
            End If
            If PtSrcTable.Field(i).Name.ToUpper = "TOTAL_N" Then
                FldTotal_N = i
                FieldObjMin = PtSrcTable.Field(i)
                For irow = 0 To PtSrcTable.NumRows - 1
                    ' An empty cell text counts as a missing value, and the numeric checks below
                    ' are skipped for that row.
                    If PtSrcTable.CellValue(FldTotal_N, irow).ToString.Length = 0 Then
                        PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field TOTAL_N in the Point Source layer are missing or incorrectly-formatted at record " & irow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                        PublicVariables.MajorErrs = True
                    Else

                        ' The numeric text is converted to Double by late binding. For example,
                        ' "-2.5" passes IsNumeric and is then flagged because -2.5 < 0. The test
                        ' is strictly less than zero, so 0 is accepted.
                        If IsNumeric(PtSrcTable.CellValue(FldTotal_N, irow)) = True Then
                            CellValueDbl = PtSrcTable.CellValue(FldTotal_N, irow)
                            If CellValueDbl < 0.0 Then
                                PublicVariables.ErrorList.Add("Minor Problem Encountered: A Total N value of < 0 was found in field TOTAL_N at record " & irow.ToString & ", Nitrogen values must be > 0 for GWLF-E to run correctly.")
                                PublicVariables.MajorErrs = True
                            End If
                        Else
                            PublicVariables.ErrorList.Add("Major Problem Encountered: Total N is non-numeric at record " & irow.ToString & ", Nitrogen values must be > 0 for GWLF-E to run correctly.")
                            PublicVariables.MajorErrs = True
                        End If
                    End If
                Next
            End If
            If PtSrcTable.Field(i).Name.ToUpper = "TOTAL_P" Then
                FldTotal_P = i
                FieldObjMin = PtSrcTable.Field(i)
                For irow = 0 To PtSrcTable.NumRows - 1
                    ' TOTAL_P rows follow the same rules as TOTAL_N: an empty cell, a non-numeric
                    ' value or a negative value each add an error and set MajorErrs.
                    If PtSrcTable.CellValue(FldTotal_P, irow).ToString.Length = 0 Then
                        PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field TOTAL_P in the Point Source layer are missing or incorrectly-formatted at record " & irow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                        PublicVariables.MajorErrs = True
                    Else
                        If IsNumeric(PtSrcTable.CellValue(FldTotal_P, irow)) = True Then
                            CellValueDbl = PtSrcTable.CellValue(FldTotal_P, irow)
                            If CellValueDbl < 0.0 Then
                                PublicVariables.ErrorList.Add("Minor Problem Encountered: A Total P value of < 0 was found in field TOTAL_P at record " & irow.ToString & ", Phosphorus values must be > 0 for GWLF-E to run correctly.")
                                PublicVariables.MajorErrs = True
                            End If
                        Else
                            PublicVariables.ErrorList.Add("Major Problem Encountered: Total P is non-numeric at record " & irow.ToString & ", Phosphorus values must be > 0 for GWLF-E to run correctly.")
                            PublicVariables.MajorErrs = True
                        End If
                    End If
                Next
            End If
            If PtSrcTable.Field(i).Name.ToUpper = "PTEDIT" Then
                FldPtEdit = i
                FieldObjMin = PtSrcTable.Field(i)
                ' PTEDIT gets both checks, the decimal-place check on the field and the value
                ' check on each row below.
                If FieldObjMin.Precision > 0 Then
                    PublicVariables.ErrorList.Add("Minor Problem Encountered: The Point Source layer field PTEDIT has " & FieldObjMin.Precision.ToString & " decimal places. It should have no decimal places.")
                    PublicVariables.MinorErrs = True
                End If
                ' Each PTEDIT row must be numeric and lie in the closed range 0 to 1. For example,
                ' 0, 0.5 and 1 pass, while 2 or -1 add a minor error. An empty cell is minor here,
                ' unlike for the nutrient fields.
                For irow = 0 To PtSrcTable.NumRows - 1
                    If PtSrcTable.CellValue(FldPtEdit, irow).ToString.Length = 0 Then
                        PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field PTEDIT in the Point Source layer are missing or incorrectly-formatted at record " & irow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                        PublicVariables.MinorErrs = True
                    Else
                        If IsNumeric(PtSrcTable.CellValue(FldPtEdit, irow)) = True Then
                            ' The cell is compared as a number on both bounds. Because the
                            ' comparison uses Or, both sides are always evaluated.
                            If PtSrcTable.CellValue(FldPtEdit, irow) < 0 Or PtSrcTable.CellValue(FldPtEdit, irow) > 1 Then
                                PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field PTEDIT in the Point Source layer are missing or incorrectly-formatted at record " & irow.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                                PublicVariables.MinorErrs = True
                            End If
                        Else
                            ' A non-numeric PTEDIT is the one PTEDIT case that sets MajorErrs.
                            PublicVariables.ErrorList.Add("Major Problem Encountered: Point Edit is non-numeric at record " & irow.ToString & ", Point Edit values must be > 0 for GWLF-E to run correctly.")
                            PublicVariables.MajorErrs = True
                        End If
                    End If
                Next
            End If

        Next
        'Writing error messages
        If fldId = -1 Then
            ' These missing-field checks run whatever the row scan found, so one layer can collect
            ' both per-row and missing-field messages.
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Point Source Layer does not contain an ID field. Without this field GWLF-E will not run.")
            PublicVariables.MajorErrs = True
        End If
        If FldTotal_N = -1 Then
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Point Source Layer does not contain an TOTAL_N field. Without this field GWLF-E will not run.")
            PublicVariables.MajorErrs = True
        End If
        If FldTotal_P = -1 Then
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Point Source Layer does not contain an TOTAL_P field. Without this field GWLF-E will not run.")
            PublicVariables.MajorErrs = True
        End If
        If FldPtEdit = -1 Then
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Point Source Layer does not contain an PTEDIT field. Without this field GWLF-E will not run.")
            PublicVariables.MajorErrs = True
        End If
        ' The table is written back to the same .dbf path it was read from. Nothing in this method
        ' changes any cell, so the values are saved as they were read.
        PtSrcTable.SaveAs(DBFFile)
        PtSrcTable.Close()
    End Sub
#End Region

End Module
