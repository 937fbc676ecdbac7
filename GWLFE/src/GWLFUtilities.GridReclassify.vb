' Reclassifies a land-use raster in two full passes over its cells. The first pass collects each
' distinct non-nodata value into the shared OldLanduse list, sorts it and loads up to 40 old/new
' text-box pairs of the ReclassifyGrid dialog. After the modal dialog closes, the shared
' NewLanduse list is read index by index against OldLanduse, so the two lists must have equal
' length and matching order. When they do, the second pass writes a new GeoTiff at ReclassPath
' with the input's header, mapping each old value to its new one and passing nodata cells through.
' The MapWindow status bar and cursor show progress during both passes.
Option Strict Off
Option Explicit On

Imports System.IO
Imports MapWinGIS
Imports atcUtility

Partial Module GWLFUtilities

    ''' <summary>
    ''' InGridPath is only read; the result is always written to ReclassPath. If the grid cannot be
    ''' opened, the method returns with both shared lists left empty and no file written.
    ''' </summary>
    Public Sub GridReclassify(ByVal InGridPath As String)
        Dim j As Integer
        Dim celVal As Double
        Dim MyGrid As New MapWinGIS.Grid
        Dim OutCol As Integer
        Dim OutRow As Integer
        Dim OldValue As Integer
        Dim NewValue As Integer
        Dim LuIndex As Integer
        Dim ReclassForm As New ReclassifyGrid
        Dim ReclassGrid As New MapWinGIS.Grid
        Dim NewHeader As New MapWinGIS.GridHeader
        Dim ReclassCompleted As Boolean = False
        Dim Extension As String

        ' Both lists are emptied first so that the count check after the dialog sees only values
        ' and entries from this run.
        PublicVariables.OldLanduse.Clear()
        PublicVariables.NewLanduse.Clear()

        ' The file type is picked from the extension and the data type is left unknown. Cells are
        ' then read one at a time through Value in both loops below.
        If MyGrid.Open(InGridPath, GridDataType.UnknownDataType, True, GridFileType.UseExtension) Then
            Extension = Path.GetExtension(InGridPath)
            g_MapWin.StatusBar.ShowProgressBar = True
            g_MapWin.StatusBar(2).Text = ""
            g_MapWin.StatusBar.ProgressBarValue = 0

            Try
                With MyGrid
                    'MOD to improve On nodataValue Using Double comparison for noData Value identification 
                    Dim Nodata As Double = CDbl(CType(.Header, IGridHeader).NodataValue)
                    ' deduct is roughly the number of rows per one percent, so j / deduct reads as
                    ' percent done. For 500 rows deduct is 5 and the last row reports 499 / 5 =
                    ' 99.8. With fewer than about 150 rows, CInt rounds to 0 or 1, and the floor
                    ' of 1 keeps the division defined.
                    Dim deduct As Integer = CInt(CType(.Header, IGridHeader).NumberRows * 0.01)
                    If deduct < 1 Then deduct = 1

                    'goes through the grid by asking for the value in each and every cell.
                    'This method should be used Only On very small grids.  It takes
                    'many many minutes (and possibly hours) to run On large datasets
                    g_MapWin.StatusBar.ShowProgressBar = True
                    g_MapWin.StatusBar(2).Text = "Obtaining grid values..."
                    g_MapWin.StatusBar.ProgressBarValue = 0
                    g_MapWin.View.MapCursor = tkCursor.crsrWait

                    For OutRow = 0 To CType(.Header, IGridHeader).NumberRows - 1
                        ' j counts finished rows, so the bar updates once per row rather than per
                        ' cell.
                        g_MapWin.StatusBar.ProgressBarValue = (j / deduct)
                        For OutCol = 0 To CType(.Header, IGridHeader).NumberCols - 1
                            celVal = .Value(OutCol, OutRow)
                            ' Nodata cells are left out, so the nodata value is never offered in
                            ' the dialog as a class to reclassify.
                            If celVal <> Nodata Then
                                ' Each distinct value is kept once, whatever the number of cells
                                ' that hold it.
                                If Not OldLanduse.Contains(celVal) Then
                                    OldLanduse.Add(celVal)
                                End If
                            End If
                        Next OutCol
                        j += 1
                    Next OutRow

                    g_MapWin.StatusBar.ShowProgressBar = False
                    g_MapWin.StatusBar(2).Text = ""
                    g_MapWin.StatusBar.ProgressBarValue = 0
                    ' The cursor and status bar are put back before the dialog opens, so the user
                    ' is not left with the wait cursor while editing.
                    g_MapWin.View.MapCursor = tkCursor.crsrMapDefault

                    ' Sorting fixes the order shown in the dialog, and NewLanduse must follow this
                    ' same ascending order because the two lists are paired by index later.
                    OldLanduse.Sort()

                    ' Index i fills OldLu(i+1) and NewLu(i+1) with the same value, so every row
                    ' starts as an identity mapping. For example, values {11, 21, 41} give 11→11,
                    ' 21→21 and 41→41 until the user edits a NewLu box. Only indices 0 to 39 have
                    ' boxes, so a 41st value stays in OldLanduse but is shown nowhere.
                    If OldLanduse.Count > 0 Then
                        For OldValue = 0 To OldLanduse.Count - 1
                            If OldValue = 0 Then ReclassForm.OldLu1.Text = OldLanduse(OldValue)
                            If OldValue = 0 Then ReclassForm.NewLu1.Text = OldLanduse(OldValue)
                            If OldValue = 1 Then ReclassForm.OldLu2.Text = OldLanduse(OldValue)
                            If OldValue = 1 Then ReclassForm.NewLu2.Text = OldLanduse(OldValue)
                            If OldValue = 2 Then ReclassForm.OldLu3.Text = OldLanduse(OldValue)
                            If OldValue = 2 Then ReclassForm.NewLu3.Text = OldLanduse(OldValue)
                            If OldValue = 3 Then ReclassForm.OldLu4.Text = OldLanduse(OldValue)
                            If OldValue = 3 Then ReclassForm.NewLu4.Text = OldLanduse(OldValue)
                            If OldValue = 4 Then ReclassForm.OldLu5.Text = OldLanduse(OldValue)
                            If OldValue = 4 Then ReclassForm.NewLu5.Text = OldLanduse(OldValue)
                            If OldValue = 5 Then ReclassForm.OldLu6.Text = OldLanduse(OldValue)
                            If OldValue = 5 Then ReclassForm.NewLu6.Text = OldLanduse(OldValue)
                            If OldValue = 6 Then ReclassForm.OldLu7.Text = OldLanduse(OldValue)
                            If OldValue = 6 Then ReclassForm.NewLu7.Text = OldLanduse(OldValue)
                            If OldValue = 7 Then ReclassForm.OldLu8.Text = OldLanduse(OldValue)
                            If OldValue = 7 Then ReclassForm.NewLu8.Text = OldLanduse(OldValue)
                            If OldValue = 8 Then ReclassForm.OldLu9.Text = OldLanduse(OldValue)
                            If OldValue = 8 Then ReclassForm.NewLu9.Text = OldLanduse(OldValue)
                            If OldValue = 9 Then ReclassForm.OldLu10.Text = OldLanduse(OldValue)
                            If OldValue = 9 Then ReclassForm.NewLu10.Text = OldLanduse(OldValue)
                            If OldValue = 10 Then ReclassForm.OldLu11.Text = OldLanduse(OldValue)
                            If OldValue = 10 Then ReclassForm.NewLu11.Text = OldLanduse(OldValue)
                            If OldValue = 11 Then ReclassForm.OldLu12.Text = OldLanduse(OldValue)
                            If OldValue = 11 Then ReclassForm.NewLu12.Text = OldLanduse(OldValue)
                            If OldValue = 12 Then ReclassForm.OldLu13.Text = OldLanduse(OldValue)
                            If OldValue = 12 Then ReclassForm.NewLu13.Text = OldLanduse(OldValue)
                            If OldValue = 13 Then ReclassForm.OldLu14.Text = OldLanduse(OldValue)
                            If OldValue = 13 Then ReclassForm.NewLu14.Text = OldLanduse(OldValue)
                            If OldValue = 14 Then ReclassForm.OldLu15.Text = OldLanduse(OldValue)
                            If OldValue = 14 Then ReclassForm.NewLu15.Text = OldLanduse(OldValue)
                            If OldValue = 15 Then ReclassForm.OldLu16.Text = OldLanduse(OldValue)
                            If OldValue = 15 Then ReclassForm.NewLu16.Text = OldLanduse(OldValue)
                            If OldValue = 16 Then ReclassForm.OldLu17.Text = OldLanduse(OldValue)
                            If OldValue = 16 Then ReclassForm.NewLu17.Text = OldLanduse(OldValue)
                            If OldValue = 17 Then ReclassForm.OldLu18.Text = OldLanduse(OldValue)
                            If OldValue = 17 Then ReclassForm.NewLu18.Text = OldLanduse(OldValue)
                            If OldValue = 18 Then ReclassForm.OldLu19.Text = OldLanduse(OldValue)
                            If OldValue = 18 Then ReclassForm.NewLu19.Text = OldLanduse(OldValue)
                            If OldValue = 19 Then ReclassForm.OldLu20.Text = OldLanduse(OldValue)
                            If OldValue = 19 Then ReclassForm.NewLu20.Text = OldLanduse(OldValue)
                            If OldValue = 20 Then ReclassForm.OldLu21.Text = OldLanduse(OldValue)
                            If OldValue = 20 Then ReclassForm.NewLu21.Text = OldLanduse(OldValue)
                            If OldValue = 21 Then ReclassForm.OldLu22.Text = OldLanduse(OldValue)
                            If OldValue = 21 Then ReclassForm.NewLu22.Text = OldLanduse(OldValue)
                            If OldValue = 22 Then ReclassForm.OldLu23.Text = OldLanduse(OldValue)
                            If OldValue = 22 Then ReclassForm.NewLu23.Text = OldLanduse(OldValue)
                            If OldValue = 23 Then ReclassForm.OldLu24.Text = OldLanduse(OldValue)
                            If OldValue = 23 Then ReclassForm.NewLu24.Text = OldLanduse(OldValue)
                            If OldValue = 24 Then ReclassForm.OldLu25.Text = OldLanduse(OldValue)
                            If OldValue = 24 Then ReclassForm.NewLu25.Text = OldLanduse(OldValue)
                            If OldValue = 25 Then ReclassForm.OldLu26.Text = OldLanduse(OldValue)
                            If OldValue = 25 Then ReclassForm.NewLu26.Text = OldLanduse(OldValue)
                            If OldValue = 26 Then ReclassForm.OldLu27.Text = OldLanduse(OldValue)
                            If OldValue = 26 Then ReclassForm.NewLu27.Text = OldLanduse(OldValue)
                            If OldValue = 27 Then ReclassForm.OldLu28.Text = OldLanduse(OldValue)
                            If OldValue = 27 Then ReclassForm.NewLu28.Text = OldLanduse(OldValue)
                            If OldValue = 28 Then ReclassForm.OldLu29.Text = OldLanduse(OldValue)
                            If OldValue = 28 Then ReclassForm.NewLu29.Text = OldLanduse(OldValue)
                            If OldValue = 29 Then ReclassForm.OldLu30.Text = OldLanduse(OldValue)
                            If OldValue = 29 Then ReclassForm.NewLu30.Text = OldLanduse(OldValue)
                            If OldValue = 30 Then ReclassForm.OldLu31.Text = OldLanduse(OldValue)
                            If OldValue = 30 Then ReclassForm.NewLu31.Text = OldLanduse(OldValue)
                            If OldValue = 31 Then ReclassForm.OldLu32.Text = OldLanduse(OldValue)
                            If OldValue = 31 Then ReclassForm.NewLu32.Text = OldLanduse(OldValue)
                            If OldValue = 32 Then ReclassForm.OldLu33.Text = OldLanduse(OldValue)
                            If OldValue = 32 Then ReclassForm.NewLu33.Text = OldLanduse(OldValue)
                            If OldValue = 33 Then ReclassForm.OldLu34.Text = OldLanduse(OldValue)
                            If OldValue = 33 Then ReclassForm.NewLu34.Text = OldLanduse(OldValue)
                            If OldValue = 34 Then ReclassForm.OldLu35.Text = OldLanduse(OldValue)
                            If OldValue = 34 Then ReclassForm.NewLu35.Text = OldLanduse(OldValue)
                            If OldValue = 35 Then ReclassForm.OldLu36.Text = OldLanduse(OldValue)
                            If OldValue = 35 Then ReclassForm.NewLu36.Text = OldLanduse(OldValue)
                            If OldValue = 36 Then ReclassForm.OldLu37.Text = OldLanduse(OldValue)
                            If OldValue = 36 Then ReclassForm.NewLu37.Text = OldLanduse(OldValue)
                            If OldValue = 37 Then ReclassForm.OldLu38.Text = OldLanduse(OldValue)
                            If OldValue = 37 Then ReclassForm.NewLu38.Text = OldLanduse(OldValue)
                            If OldValue = 38 Then ReclassForm.OldLu39.Text = OldLanduse(OldValue)
                            If OldValue = 38 Then ReclassForm.NewLu39.Text = OldLanduse(OldValue)
                            If OldValue = 39 Then ReclassForm.OldLu40.Text = OldLanduse(OldValue)
                            If OldValue = 39 Then ReclassForm.NewLu40.Text = OldLanduse(OldValue)
                        Next OldValue
                    End If

                    ' ShowDialog is modal, so execution waits here until the dialog closes, and
                    ' the NewLanduse checks below see whatever the dialog left in it.
                    ReclassForm.NewLu1.Focus()
                    ReclassForm.ShowDialog()

                    g_MapWin.Refresh()

                    ' The raster is written only when NewLanduse has one entry per old value. Any
                    ' other length (a blank box, or more than the dialog's 40 values) gets the
                    ' mismatch message and no output file.
                    If NewLanduse.Count > 0 And NewLanduse.Count = OldLanduse.Count Then
                        ' j is reset so the second pass restarts the bar at zero with the same
                        ' deduct scaling.
                        j = 0
                        g_MapWin.StatusBar.ShowProgressBar = True
                        g_MapWin.StatusBar(2).Text = "Reclassifying Grid..."
                        g_MapWin.StatusBar.ProgressBarValue = 0

                        ' The copied header gives the output the input's row and column counts, so
                        ' one OutCol/OutRow pair addresses the same cell in both grids.
                        NewHeader.CopyFrom(MyGrid.Header)
                        ' The new grid is created with Long cells and an initial value of 0. Any
                        ' cell the loop below never assigns keeps 0 in the saved file.
                        ReclassGrid.CreateNew(ReclassPath, NewHeader, GridDataType.LongDataType, 0, True, GridFileType.GeoTiff)

                        For OutRow = 0 To CType(MyGrid.Header, IGridHeader).NumberRows - 1
                            g_MapWin.StatusBar.ProgressBarValue = (j / deduct)
                            For OutCol = 0 To CType(MyGrid.Header, IGridHeader).NumberCols - 1
                                celVal = CDbl(MyGrid.Value(OutCol, OutRow))
                                ' Nodata cells keep the source's nodata value in the output rather
                                ' than being mapped.
                                If celVal = Nodata Then
                                    ReclassGrid.Value(OutCol, OutRow) = Nodata
                                Else
                                    ' Every pair is checked for every cell and the loop does not
                                    ' stop at a match. If more than one index matched, the last
                                    ' one would win; with distinct old values, normally only one
                                    ' matches.
                                    For LuIndex = 0 To OldLanduse.Count - 1
                                        ' OldValue and NewValue are Integers, so list entries are
                                        ' converted to whole numbers here. A cell value such as
                                        ' 2.5 can never equal OldValue and keeps the initial 0.
                                        OldValue = OldLanduse(LuIndex)
                                        NewValue = NewLanduse(LuIndex)
                                        If celVal = OldValue Then
                                            ReclassGrid.Value(OutCol, OutRow) = NewValue
                                        End If
                                    Next LuIndex
                                End If
                            Next OutCol
                            j = j + 1
                        Next OutRow

                        g_MapWin.StatusBar.ShowProgressBar = False
                        g_MapWin.StatusBar(2).Text = ""
                        g_MapWin.StatusBar.ProgressBarValue = 0
                    ElseIf OldLanduse.Count > 0 And NewLanduse.Count <> OldLanduse.Count Then
                        MsgBox("The number of original grid values must match the number of reclassified landuses.", MsgBoxStyle.Exclamation, "Grid Value Number Mismatch")
                        ReclassGrid.Close()
                        OldLanduse.Clear()
                        NewLanduse.Clear()
                        Exit Sub
                    Else
                        Exit Sub
                    End If
                End With

                ' The save runs only after the reclassify loop, because both other branches leave
                ' the method first. ReclassCompleted records Save's result.
                ReclassCompleted = ReclassGrid.Save(ReclassPath, GridFileType.GeoTiff)
                ReclassGrid.Close()
            Catch ex As System.ApplicationException
                Throw New Exception("ReclassifyRangeExcepton " & ex.Message)
            Finally
                ' MyGrid is closed on every path out of the Try block, including both Exit Sub
                ' branches and any exception.
                MyGrid.Close()
            End Try

        End If
    End Sub

End Module
