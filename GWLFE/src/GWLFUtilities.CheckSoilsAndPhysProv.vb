Partial Module GWLFUtilities

    ''' <summary>
    ''' Checks that the Soils layer table has MU_AWC and MU_KF as numbers and MUHSG_DOM as a
    ''' hydrologic group letter. Problems are appended to PublicVariables.ErrorList, and the
    ''' MinorErrs and MajorErrs flags are set. This method never clears the list or resets the
    ''' flags, so results add to whatever earlier checks recorded.
    ''' </summary>
    Private Sub ChkSoilsLayer(ByVal SoilsSf As MapWinGIS.Shapefile)
        Dim MuAWCfld, MuKFfld, MuHSGDOMfld As MapWinGIS.Field
        Dim MuAWCindex, MuKFindex, MuHSGDOMindex As Integer

        ' The attribute table is read from the .dbf that shares the shapefile's path. The path has
        ' every ".shp" replaced, whatever its case.
        Dim SoilsTable As New MapWinGIS.Table

        ' -1 means the field name was never matched during the scan. The missing-field checks
        ' after the loop depend on it staying -1 in that case.
        MuKFindex = -1                ' use these for a valid index check
        MuAWCindex = -1
        MuHSGDOMindex = -1

        ' all the WQ numeric values must be <=100, and all the sed data values either
        ' must between 0 and 1 (simulate) or <=100 (not simulate)

        ' open the table
        If SoilsTable.Open(Replace(SoilsSf.Filename, ".shp", ".dbf", 1, -1, CompareMethod.Text)) = False Then
            ' Only a message box is shown. Nothing goes into ErrorList and the method does not
            ' return, so the field scan below still runs. If the table then reports no fields, all
            ' three missing-field errors are recorded.
            MsgBox("Soils table could not be opened.")
            ' without this layer, GWLF-E will not run; further check will cause a diverse div/0 error
        End If

        ' look for the fields that are required; note that if these fields are missing,
        ' change some error messages that may appear, then put those in the error file

        For i As Integer = 0 To SoilsTable.NumFields - 1
            ' Names are matched after ToUpper, so "mu_awc" and "MU_AWC" both count. If a table has
            ' two such fields, both are scanned and the index keeps the later one.
            If SoilsTable.Field(i).Name.ToUpper = "MU_AWC" Then
                MuAWCindex = i
                MuAWCfld = SoilsTable.Field(i)
                'include a check for type=DOUBLE_FIELD (2 = DOUBLE_FIELD, 1 = INTEGER_FIELD, 0 = STRING_FIELD)
                If MuAWCfld.Type = MapWinGIS.FieldType.DOUBLE_FIELD Then
                    ' The DOUBLE_FIELD loop and the loop in the Else branch below are identical.
                    ' Any change to the row checks must be made in both.
                    For p As Integer = 0 To SoilsTable.NumRows - 1
                        'check for blank cells, then for numbers in the proper range.
                        If SoilsTable.CellValue(MuAWCindex, p).ToString.Length = 0 Then
                            PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field MU_AWC in the Soils layer is blank at record " & p.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                            PublicVariables.MajorErrs = True
                        ElseIf IsNumeric(SoilsTable.CellValue(MuAWCindex, p)) Then
                            Dim nWQ As Double = CDbl(SoilsTable.CellValue(MuAWCindex, p))   ' this save the val as a Double
                            ' The range is inclusive: 0 and 100 pass and 100.5 is reported. CDbl
                            ' above cannot fail here because IsNumeric has already accepted the
                            ' value.
                            If (nWQ < 0) Or (nWQ > 100) Then          ' see note at top on this behavior if the model checkbox is changed
                                PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field MU_AWC in the Soils layer is < 0 at record " & p.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                                PublicVariables.MinorErrs = True
                            End If
                        Else
                            PublicVariables.ErrorList.Add("Major Problem Encountered: A non-numeric value for field MU_AWC in the Soils layer was found at record " & p.ToString & "; GWLF-E will not run properly.")
                            PublicVariables.MajorErrs = True
                        End If

                    Next
                    ' not a double, but this ain't so bad to be a big deal.  GWLF-E will run
                    ' I can give a warning about the data type.
                Else
                    ' A non-double MU_AWC still gets the full row checks, then one type warning.
                    For p As Integer = 0 To SoilsTable.NumRows - 1
                        'check for blank cells, then for numbers in the proper range.
                        If SoilsTable.CellValue(MuAWCindex, p).ToString.Length = 0 Then
                            PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field MU_AWC in the Soils layer is blank at record " & p.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                            PublicVariables.MajorErrs = True
                        ElseIf IsNumeric(SoilsTable.CellValue(MuAWCindex, p)) Then
                            Dim nWQ As Double = CDbl(SoilsTable.CellValue(MuAWCindex, p))   ' this save the val as a Double
                            If (nWQ < 0) Or (nWQ > 100) Then          ' see note at top on this behavior if the model checkbox is changed
                                PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field MU_AWC in the Soils layer is < 0 at record " & p.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                                PublicVariables.MinorErrs = True
                            End If
                        Else
                            PublicVariables.ErrorList.Add("Major Problem Encountered: A non-numeric value for field MU_AWC in the Soils layer was found at record " & p.ToString & "; GWLF-E will not run properly.")
                            PublicVariables.MajorErrs = True
                        End If

                    Next
                    ' The type warning is added once per field, after all of that field's row
                    ' messages, so it follows them in ErrorList. Rows are still checked because a
                    ' non-double column can hold usable numbers.
                    PublicVariables.ErrorList.Add("Minor Problem Encountered: The MU_AWC field is not type DOUBLE_FIELD.")
                    PublicVariables.MinorErrs = True
                End If
            End If

            If SoilsTable.Field(i).Name.ToUpper = "MU_KF" Then
                MuKFindex = i
                MuKFfld = SoilsTable.Field(i)
                'include a check for type=DOUBLE_FIELD (2 = DOUBLE_FIELD, 1 = INTEGER_FIELD, 0 = STRING_FIELD)
                If MuKFfld.Type = MapWinGIS.FieldType.DOUBLE_FIELD Then
                    For p As Integer = 0 To SoilsTable.NumRows - 1
                        'check for blank cells, then for numbers in the proper range.
                        If SoilsTable.CellValue(MuKFindex, p).ToString.Length = 0 Then
                            PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field MU_KF in the Soils layer is blank at record " & p.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                            PublicVariables.MajorErrs = True
                        ElseIf IsNumeric(SoilsTable.CellValue(MuKFindex, p)) Then
                            Dim nSed As Double = CDbl(SoilsTable.CellValue(MuKFindex, p))   ' this save the val as a Double
                            ' MU_KF is held to 0 through 1 inclusive, narrower than the 0 to 100
                            ' used for MU_AWC. For example, 0.28 passes and 1.2 is reported.
                            If (nSed < 0) Or (nSed > 1) Then          ' see note at top on this behavior if the model checkbox is changed
                                PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field MU_KF in the Soils layer is < 0 at record " & p.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                                PublicVariables.MinorErrs = True
                            End If
                        Else
                            PublicVariables.ErrorList.Add("Major Problem Encountered: A non-numeric value for field MU_KF in the Soils layer was found at record " & p.ToString & "; GWLF-E will not run properly.")
                            PublicVariables.MajorErrs = True
                        End If

                    Next
                Else
                    ' Rows are checked exactly as in the DOUBLE_FIELD branch before the type
                    ' warning is added.
                    For p As Integer = 0 To SoilsTable.NumRows - 1
                        'check for blank cells, then for numbers in the proper range.
                        If SoilsTable.CellValue(MuKFindex, p).ToString.Length = 0 Then
                            PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field MU_KF in the Soils layer is blank at record " & p.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                            PublicVariables.MajorErrs = True
                        ElseIf IsNumeric(SoilsTable.CellValue(MuKFindex, p)) Then
                            Dim nSed As Double = CDbl(SoilsTable.CellValue(MuKFindex, p))   ' this save the val as a Double
                            If (nSed < 0) Or (nSed > 1) Then          ' see note at top on this behavior if the model checkbox is changed
                                PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field MU_KF in the Soils layer is < 0 at record " & p.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                                PublicVariables.MinorErrs = True
                            End If
                        Else
                            PublicVariables.ErrorList.Add("Major Problem Encountered: A non-numeric value for field MU_KF in the Soils layer was found at record " & p.ToString & "; GWLF-E will not run properly.")
                            PublicVariables.MajorErrs = True
                        End If

                    Next
                    ' This is the same single type warning, added after the MU_KF row messages.
                    PublicVariables.ErrorList.Add("Minor Problem Encountered: The MU_KF field is not type DOUBLE_FIELD.")
                    PublicVariables.MinorErrs = True
                End If
            End If

            If SoilsTable.Field(i).Name.ToUpper = "MUHSG_DOM" Then
                MuHSGDOMindex = i
                MuHSGDOMfld = SoilsTable.Field(i)
                'include a check for type=STRING_FIELD (0 = STRING_FIELD, 1 = INTEGER_FIELD, 2 = DOUBLE_FIELD)
                If MuHSGDOMfld.Type = MapWinGIS.FieldType.STRING_FIELD Then
                    For p As Integer = 0 To SoilsTable.NumRows - 1
                        'check for blank cells, then for values in the proper range.
                        If SoilsTable.CellValue(MuHSGDOMindex, p).ToString.Length = 0 Then
                            PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field MUHSG_DOM in the Soils layer is blank at record " & p.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                            PublicVariables.MajorErrs = True
                        End If

                        ' The cell is assigned straight to a String, so a numeric cell becomes its
                        ' text (for example 2 becomes "2") and is then reported below as an
                        ' unrecognised group.
                        Dim sKeep As String = SoilsTable.CellValue(MuHSGDOMindex, p)                    ' save this so we can use it after we recycle the string
                        ' Only the single letters A, B, C and D pass, in either case: "b" is
                        ' accepted, while "A/D" or "BC" is reported. The Length <> 0 term stops a
                        ' blank cell, already reported above, from being reported a second time as
                        ' a bad group.
                        If (sKeep.ToUpper <> "A") And (sKeep.ToUpper <> "B") And (sKeep.ToUpper <> "C") And (sKeep.ToUpper <> "D") And (sKeep.Length <> 0) Then
                            PublicVariables.ErrorList.Add("Minor Problem Encountered: A Soil Hydrologic Group value of " & sKeep.ToUpper & " was found in the Soils layer at record " & p.ToString & ". Please check the Soils Data.")
                            PublicVariables.MinorErrs = True
                        End If

                    Next
                Else
                    For p As Integer = 0 To SoilsTable.NumRows - 1
                        If SoilsTable.CellValue(MuHSGDOMindex, p).ToString.Length = 0 Then
                            PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field MUHSG_DOM in the Soils layer is blank at record " & p.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                            PublicVariables.MajorErrs = True
                        End If

                        ' This matches the string-field branch. When MUHSG_DOM is an integer or
                        ' double field, every non-blank value converts to digits and is reported
                        ' as a bad group, for example 3 becomes "3".
                        Dim sKeep As String = SoilsTable.CellValue(MuHSGDOMindex, p)                    ' save this so we can use it after we recycle the string
                        If (sKeep.ToUpper <> "A") And (sKeep.ToUpper <> "B") And (sKeep.ToUpper <> "C") And (sKeep.ToUpper <> "D") And (sKeep.Length <> 0) Then
                            PublicVariables.ErrorList.Add("Minor Problem Encountered: A Soil Hydrologic Group value of " & sKeep.ToUpper & " was found in the Soils layer at record " & p.ToString & ". Please check the Soils Data.")
                            PublicVariables.MinorErrs = True
                        End If

                    Next
                    ' This warning follows the row messages for this field, as with the numeric
                    ' fields.
                    PublicVariables.ErrorList.Add("Minor Problem Encountered: The MUHSG_DOM field is not type STRING_FIELD.")
                    PublicVariables.MinorErrs = True
                End If
            End If
        Next

        ' establish the missing field errors

        If MuAWCindex = -1 Then
            ' The missing-field checks run only after every field has been scanned, so field order
            ' in the table does not matter. Each missing field is reported separately, so a table
            ' with none of them gets three Major messages.
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Soils Layer does not contain an MU_AWC field. Without this field GWLF-E will not run.")
            PublicVariables.MajorErrs = True
        End If
        ' establish the missing field errors

        If MuKFindex = -1 Then
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Soils Layer does not contain an MU_KF field. Without this field GWLF-E will not run.")
            PublicVariables.MajorErrs = True
        End If
        ' establish the missing field errors

        If MuHSGDOMindex = -1 Then
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Soils Layer does not contain an MUHSG_DOM field. Without this field GWLF-E will not run.")
            PublicVariables.MajorErrs = True
        End If

        SoilsTable.Close()
        SoilsTable = Nothing

    End Sub
    ''' <summary>
    ''' Checks that the Physiographic Provinces table has GWRECESS, RAIN_COOL and RAIN_WARM as
    ''' numbers from 0 through 1. Results are appended to PublicVariables.ErrorList and the flags,
    ''' which this method never clears or resets.
    ''' </summary>
    Private Sub ChkPhysProvLayer(ByVal PhysProvSf As MapWinGIS.Shapefile)
        Dim GwRecessFld, RainCoolFld, RainWarmFld As MapWinGIS.Field
        Dim GwRecessindex, RainCoolindex, RainWarmindex As Integer

        Dim PhysProvTable As New MapWinGIS.Table

        ' -1 marks a field that was never matched. The missing-field checks after the loop read
        ' these values.
        GwRecessindex = -1                ' use these for a valid index check
        RainWarmindex = -1
        RainCoolindex = -1

        ' open the table
        If PhysProvTable.Open(Replace(PhysProvSf.Filename, ".shp", ".dbf", 1, -1, CompareMethod.Text)) = False Then
            ' Only a message box is shown and the scan continues. If the table then reports no
            ' fields, the three missing-field errors below are recorded.
            MsgBox("Physiographic Provinces table could not be opened.")
            ' without this layer, GWLF-E will not run; further check will cause a diverse div/0 error
        End If

        ' look for the fields that are required; note that if these fields are missing,
        ' change some error messages that may appear, then put those in the error file

        For i As Integer = 0 To PhysProvTable.NumFields - 1
            ' Names are compared after ToUpper, so any letter case matches.
            If PhysProvTable.Field(i).Name.ToUpper = "GWRECESS" Then
                GwRecessindex = i
                GwRecessFld = PhysProvTable.Field(i)
                'include a check for type=DOUBLE_FIELD (2 = DOUBLE_FIELD, 1 = INTEGER_FIELD, 0 = STRING_FIELD)
                If GwRecessFld.Type = MapWinGIS.FieldType.DOUBLE_FIELD Then
                    ' This loop and the one in the Else branch must stay identical. The Else
                    ' branch differs only by the type warning added after it.
                    For p As Integer = 0 To PhysProvTable.NumRows - 1
                        'check for blank cells, then for numbers in the proper range.
                        If PhysProvTable.CellValue(GwRecessindex, p).ToString.Length = 0 Then
                            PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field GWRECESS in the Pysiographic Provinces layer is blank at record " & p.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                            PublicVariables.MajorErrs = True
                        ElseIf IsNumeric(PhysProvTable.CellValue(GwRecessindex, p)) Then
                            ' CellValue is compared as an Object, which relies on late-bound
                            ' conversion to a number. IsNumeric has already accepted the value, so
                            ' the comparison does not fail on text. The range is inclusive, so
                            ' 0.03 and 1 pass and 1.5 is reported.
                            If (PhysProvTable.CellValue(GwRecessindex, p) < 0) Or (PhysProvTable.CellValue(GwRecessindex, p) > 1) Then          ' see note at top on this behavior if the model checkbox is changed
                                PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field GWRECESS in the Pysiographic Provinces layer is out of range at record " & p.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                                PublicVariables.MinorErrs = True
                            End If
                        Else
                            PublicVariables.ErrorList.Add("Major Problem Encountered: A value for field GWRECESS in the Pysiographic Provinces layer is blank at record " & p.ToString & "; without a correctly-formatted value in this field GWLF-E will not run")
                            PublicVariables.MajorErrs = True
                        End If
                    Next
                Else
                    ' A non-double field is still validated row by row before the type warning is
                    ' added.
                    For p As Integer = 0 To PhysProvTable.NumRows - 1
                        'check for blank cells, then for numbers in the proper range.
                        If PhysProvTable.CellValue(GwRecessindex, p).ToString.Length = 0 Then
                            PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field GWRECESS in the Pysiographic Provinces layer is blank at record " & p.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                            PublicVariables.MajorErrs = True
                        ElseIf IsNumeric(PhysProvTable.CellValue(GwRecessindex, p)) Then
                            If (PhysProvTable.CellValue(GwRecessindex, p) < 0) Or (PhysProvTable.CellValue(GwRecessindex, p) > 1) Then          ' see note at top on this behavior if the model checkbox is changed
                                PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field GWRECESS in the Pysiographic Provinces layer is out of range at record " & p.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                                PublicVariables.MinorErrs = True
                            End If
                        Else
                            PublicVariables.ErrorList.Add("Major Problem Encountered: A value for field GWRECESS in the Pysiographic Provinces layer is blank at record " & p.ToString & "; without a correctly-formatted value in this field GWLF-E will not run")
                            PublicVariables.MajorErrs = True
                        End If
                    Next
                    ' not a double, but this ain't so bad to be a big deal.  GWLF-E will run
                    ' I can give a warning about the data type.
                    PublicVariables.ErrorList.Add("Minor Problem Encountered: The GWRECESS field is not type DOUBLE_FIELD.")
                    PublicVariables.MinorErrs = True
                End If
            End If

            If PhysProvTable.Field(i).Name.ToUpper = "RAIN_COOL" Then
                RainCoolindex = i
                RainCoolFld = PhysProvTable.Field(i)
                'include a check for type=DOUBLE_FIELD (2 = DOUBLE_FIELD, 1 = INTEGER_FIELD, 0 = STRING_FIELD)
                If RainCoolFld.Type = MapWinGIS.FieldType.DOUBLE_FIELD Then
                    ' These are the same blank, numeric and 0 through 1 checks as for GWRECESS,
                    ' kept in step across both type branches.
                    For p As Integer = 0 To PhysProvTable.NumRows - 1
                        'check for blank cells, then for numbers in the proper range.
                        If PhysProvTable.CellValue(RainCoolindex, p).ToString.Length = 0 Then
                            PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field RAIN_COOL in the Pysiographic Provinces layer is blank at record " & p.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                            PublicVariables.MajorErrs = True
                        ElseIf IsNumeric(PhysProvTable.CellValue(RainCoolindex, p)) Then
                            If (PhysProvTable.CellValue(RainCoolindex, p) < 0) Or (PhysProvTable.CellValue(RainCoolindex, p) > 1) Then          ' see note at top on this behavior if the model checkbox is changed
                                PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field RAIN_COOL in the Pysiographic Provinces layer is out of range at record " & p.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                                PublicVariables.MinorErrs = True
                            End If
                        Else
                            PublicVariables.ErrorList.Add("Major Problem Encountered: A value for field RAIN_COOL in the Pysiographic Provinces layer is blank at record " & p.ToString & "; without a correctly-formatted value in this field GWLF-E will not run")
                            PublicVariables.MajorErrs = True
                        End If
                    Next
                Else
                    For p As Integer = 0 To PhysProvTable.NumRows - 1
                        'check for blank cells, then for numbers in the proper range.
                        If PhysProvTable.CellValue(RainCoolindex, p).ToString.Length = 0 Then
                            PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field RAIN_COOL in the Pysiographic Provinces layer is blank at record " & p.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                            PublicVariables.MajorErrs = True
                        ElseIf IsNumeric(PhysProvTable.CellValue(RainCoolindex, p)) Then
                            If (PhysProvTable.CellValue(RainCoolindex, p) < 0) Or (PhysProvTable.CellValue(RainCoolindex, p) > 1) Then          ' see note at top on this behavior if the model checkbox is changed
                                PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field RAIN_COOL in the Pysiographic Provinces layer is out of range at record " & p.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                                PublicVariables.MinorErrs = True
                            End If
                        Else
                            PublicVariables.ErrorList.Add("Major Problem Encountered: A value for field RAIN_COOL in the Pysiographic Provinces layer is blank at record " & p.ToString & "; without a correctly-formatted value in this field GWLF-E will not run")
                            PublicVariables.MajorErrs = True
                        End If
                    Next
                    ' not a double, but this ain't so bad to be a big deal.  GWLF-E will run
                    ' I can give a warning about the data type.
                    PublicVariables.ErrorList.Add("Minor Problem Encountered: The RAIN_COOL field is not type DOUBLE_FIELD.")
                    PublicVariables.MinorErrs = True
                End If
            End If

            If PhysProvTable.Field(i).Name.ToUpper = "RAIN_WARM" Then
                RainWarmindex = i
                RainWarmFld = PhysProvTable.Field(i)
                'include a check for type=DOUBLE_FIELD (2 = DOUBLE_FIELD, 1 = INTEGER_FIELD, 0 = STRING_FIELD)
                If RainWarmFld.Type = MapWinGIS.FieldType.DOUBLE_FIELD Then
                    ' These are the same checks again for RAIN_WARM, where 0 and 1 themselves
                    ' pass.
                    For p As Integer = 0 To PhysProvTable.NumRows - 1
                        'check for blank cells, then for numbers in the proper range.
                        If PhysProvTable.CellValue(RainWarmindex, p).ToString.Length = 0 Then
                            PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field RAIN_WARM in the Pysiographic Provinces layer is blank at record " & p.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                            PublicVariables.MajorErrs = True
                        ElseIf IsNumeric(PhysProvTable.CellValue(RainWarmindex, p)) Then
                            If (PhysProvTable.CellValue(RainWarmindex, p) < 0) Or (PhysProvTable.CellValue(RainWarmindex, p) > 1) Then          ' see note at top on this behavior if the model checkbox is changed
                                PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field RAIN_WARM in the Pysiographic Provinces layer is out of range at record " & p.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                                PublicVariables.MinorErrs = True
                            End If
                        Else
                            PublicVariables.ErrorList.Add("Major Problem Encountered: A value for field RAIN_WARM in the Pysiographic Provinces layer is blank at record " & p.ToString & "; without a correctly-formatted value in this field GWLF-E will not run")
                            PublicVariables.MajorErrs = True
                        End If
                    Next
                Else
                    For p As Integer = 0 To PhysProvTable.NumRows - 1
                        'check for blank cells, then for numbers in the proper range.
                        If PhysProvTable.CellValue(RainWarmindex, p).ToString.Length = 0 Then
                            PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field RAIN_WARM in the Pysiographic Provinces layer is blank at record " & p.ToString & "; without a correctly-formatted value in this field GWLF-E will not run properly.")
                            PublicVariables.MajorErrs = True
                        ElseIf IsNumeric(PhysProvTable.CellValue(RainWarmindex, p)) Then
                            If (PhysProvTable.CellValue(RainWarmindex, p) < 0) Or (PhysProvTable.CellValue(RainWarmindex, p) > 1) Then          ' see note at top on this behavior if the model checkbox is changed
                                PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for field RAIN_WARM in the Pysiographic Provinces layer is out of range at record " & p.ToString & "; GWLF-E will create model input file(s), but model results may be unsatisfactory.")
                                PublicVariables.MinorErrs = True
                            End If
                        Else
                            PublicVariables.ErrorList.Add("Major Problem Encountered: A value for field RAIN_WARM in the Pysiographic Provinces layer is blank at record " & p.ToString & "; without a correctly-formatted value in this field GWLF-E will not run")
                            PublicVariables.MajorErrs = True
                        End If
                    Next
                    ' not a double, but this ain't so bad to be a big deal.  GWLF-E will run
                    ' I can give a warning about the data type.
                    PublicVariables.ErrorList.Add("Minor Problem Encountered: The RAIN_WARM field is not type DOUBLE_FIELD.")
                    PublicVariables.MinorErrs = True
                End If
            End If
        Next

        ' establish the missing field errors

        If GwRecessindex = -1 Then
            ' Each missing field adds its own Major message, so a table lacking all three gets
            ' three entries.
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Physiographic Provinces Layer does not contain an GWRECESS field. Without this field GWLF-E will not run.")
            PublicVariables.MajorErrs = True
        End If
        ' establish the missing field errors

        If RainCoolindex = -1 Then
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Physiographic Provinces Layer does not contain an RAIN_COOL field. Without this field GWLF-E will not run.")
            PublicVariables.MajorErrs = True
        End If
        ' establish the missing field errors

        If RainWarmindex = -1 Then
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Physiographic Provinces Layer does not contain an RAIN_WARM field. Without this field GWLF-E will not run.")
            PublicVariables.MajorErrs = True
        End If

        PhysProvTable.Close()
        PhysProvTable = Nothing

    End Sub


End Module
