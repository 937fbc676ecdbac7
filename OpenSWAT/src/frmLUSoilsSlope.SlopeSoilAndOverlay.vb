' Handles the slope and soil reclassification steps of the form, the overlay step, and the picking
' of grid files. On the slope side, the class-count combo lays out class rows in DataGridView3,
' cmdAdd sets the boundaries that neighboring classes share, and cmdReclassifySlope maps each cell
' of a slope grid derived from the DEM to a class number. On the soil side, the option buttons
' reshape tblOldSoil's columns behind DataGridView2, and cmdSoilReclassify reads columns 1 and 2
' as old and new value pairs. The form passes itself as the MapWinGIS progress callback, and
' finished steps set flags in g_OSCfg.
Imports System.IO
Imports MapWinUtility
Imports MapWinGIS
Partial Public Class frmLUSoilsSlope
    Inherits System.Windows.Forms.Form
    Implements MapWinGIS.ICallback

    ''' <summary>
    ''' Rebuilds the slope class table for the chosen count of classes, from 2 to 5. It makes n rows
    ''' numbered 1 to n, each spanning 0 to 9999, and fills cmbCurentSlopeClass with 1 to n-1. Those
    ''' are the boundaries the user then sets with cmdAdd. Each case first empties the limit text
    ''' box, the boundary combo and the grid, so any limits entered earlier are dropped.
    ''' </summary>
    Private Sub cmbSlopeClasses_SelectedIndexChanged(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) Handles cmbClasses.SelectedIndexChanged

        ' Each case below clears and re-adds these columns. cmdAdd and cmdReclassifySlope find
        ' cells by the names colClass, colLowLimit and colUpLimit, so these names must not change.
        DataGridView3.Columns.Add("colClass", "Class")
        DataGridView3.Columns.Add("colLowLimit", "Lower Limit")
        DataGridView3.Columns.Add("colUpLimit", "Upper Limit")
        Select Case cmbClasses.SelectedItem
            Case "2"
                txtUpperLimit.Text = ""
                cmbCurentSlopeClass.Text = ""
                cmbCurentSlopeClass.Items.Clear()
                DataGridView3.Rows.Clear()
                DataGridView3.Columns.Clear()
                DataGridView3.Refresh()

                DataGridView3.Columns.Add("colClass", "Class")
                DataGridView3.Columns.Add("colLowLimit", "Lower Limit")
                DataGridView3.Columns.Add("colUpLimit", "Upper Limit")
                cmbCurentSlopeClass.Items.Add("1")
                DataGridView3.Rows.Add()
                DataGridView3.Rows.Add()
                ' Classes and limits are stored as text. Every lower limit starts at 0 and every
                ' upper limit at 9999 until cmdAdd writes the boundaries.
                DataGridView3.Item("colClass", 0).Value = "1"
                DataGridView3.Item("colClass", 1).Value = "2"
                DataGridView3.Item("colLowLimit", 0).Value = "0"
                DataGridView3.Item("colLowLimit", 1).Value = "0"
                DataGridView3.Item("colUpLimit", 0).Value = "9999"
                DataGridView3.Item("colUpLimit", 1).Value = "9999"
            Case "3"
                txtUpperLimit.Text = ""
                cmbCurentSlopeClass.Text = ""
                cmbCurentSlopeClass.Items.Clear()
                DataGridView3.Rows.Clear()
                DataGridView3.Columns.Clear()
                DataGridView3.Refresh()
                DataGridView3.Columns.Add("colClass", "Class")
                DataGridView3.Columns.Add("colLowLimit", "Lower Limit")
                DataGridView3.Columns.Add("colUpLimit", "Upper Limit")


                ' Boundary k lies between class k and class k+1, so three classes offer two
                ' boundaries.
                cmbCurentSlopeClass.Items.Add("1")
                cmbCurentSlopeClass.Items.Add("2")


                DataGridView3.Rows.Add()
                DataGridView3.Rows.Add()
                DataGridView3.Rows.Add()
                DataGridView3.Item("colClass", 0).Value = "1"
                DataGridView3.Item("colClass", 1).Value = "2"
                DataGridView3.Item("colClass", 2).Value = "3"
                DataGridView3.Item("colLowLimit", 0).Value = "0"
                DataGridView3.Item("colLowLimit", 1).Value = "0"
                DataGridView3.Item("colLowLimit", 2).Value = "0"
                DataGridView3.Item("colUpLimit", 0).Value = "9999"
                DataGridView3.Item("colUpLimit", 1).Value = "9999"
                DataGridView3.Item("colUpLimit", 2).Value = "9999"

            Case "4"
                txtUpperLimit.Text = ""
                cmbCurentSlopeClass.Text = ""
                cmbCurentSlopeClass.Items.Clear()
                DataGridView3.Rows.Clear()
                DataGridView3.Columns.Clear()
                DataGridView3.Columns.Add("colClass", "Class")
                DataGridView3.Columns.Add("colLowLimit", "Lower Limit")
                DataGridView3.Columns.Add("colUpLimit", "Upper Limit")
                DataGridView3.Refresh()
                cmbCurentSlopeClass.Items.Add("1")
                cmbCurentSlopeClass.Items.Add("2")
                cmbCurentSlopeClass.Items.Add("3")

                DataGridView3.Rows.Add()
                DataGridView3.Rows.Add()
                DataGridView3.Rows.Add()
                DataGridView3.Rows.Add()
                DataGridView3.Item("colClass", 0).Value = "1"
                DataGridView3.Item("colClass", 1).Value = "2"
                DataGridView3.Item("colClass", 2).Value = "3"
                DataGridView3.Item("colClass", 3).Value = "4"

                DataGridView3.Item("colLowLimit", 0).Value = "0"
                DataGridView3.Item("colLowLimit", 1).Value = "0"
                DataGridView3.Item("colLowLimit", 2).Value = "0"
                DataGridView3.Item("colLowLimit", 3).Value = "0"


                DataGridView3.Item("colUpLimit", 0).Value = "9999"
                DataGridView3.Item("colUpLimit", 1).Value = "9999"
                DataGridView3.Item("colUpLimit", 2).Value = "9999"
                DataGridView3.Item("colUpLimit", 3).Value = "9999"

            Case "5"
                txtUpperLimit.Text = ""
                cmbCurentSlopeClass.Text = ""
                cmbCurentSlopeClass.Items.Clear()
                DataGridView3.Rows.Clear()
                DataGridView3.Columns.Clear()
                DataGridView3.Refresh()
                DataGridView3.Columns.Add("colClass", "Class")
                DataGridView3.Columns.Add("colLowLimit", "Lower Limit")
                DataGridView3.Columns.Add("colUpLimit", "Upper Limit")

                cmbCurentSlopeClass.Items.Add("1")
                cmbCurentSlopeClass.Items.Add("2")
                cmbCurentSlopeClass.Items.Add("3")
                cmbCurentSlopeClass.Items.Add("4")


                DataGridView3.Rows.Add()
                DataGridView3.Rows.Add()
                DataGridView3.Rows.Add()
                DataGridView3.Rows.Add()
                DataGridView3.Rows.Add()

                DataGridView3.Item("colClass", 0).Value = "1"
                DataGridView3.Item("colClass", 1).Value = "2"
                DataGridView3.Item("colClass", 2).Value = "3"
                DataGridView3.Item("colClass", 3).Value = "4"
                DataGridView3.Item("colClass", 4).Value = "5"

                DataGridView3.Item("colLowLimit", 0).Value = "0"
                DataGridView3.Item("colLowLimit", 1).Value = "0"
                DataGridView3.Item("colLowLimit", 2).Value = "0"
                DataGridView3.Item("colLowLimit", 3).Value = "0"
                DataGridView3.Item("colLowLimit", 4).Value = "0"

                DataGridView3.Item("colUpLimit", 0).Value = "9999"
                DataGridView3.Item("colUpLimit", 1).Value = "9999"
                DataGridView3.Item("colUpLimit", 2).Value = "9999"
                DataGridView3.Item("colUpLimit", 3).Value = "9999"
                DataGridView3.Item("colUpLimit", 4).Value = "9999"

        End Select


    End Sub

    ''' <summary>
    ''' Sets one boundary. Choosing k in cmbCurentSlopeClass writes txtUpperLimit's text as the
    ''' upper limit of class k (row k-1) and the lower limit of class k+1 (row k). For example, with
    ''' 3 classes, choosing 2 and entering 8 makes class 2 end at 8 and class 3 start at 8. The text
    ''' is stored unchecked and only converted to Double in cmdReclassifySlope. With nothing
    ''' selected, no case matches and the table is unchanged.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles cmdAdd.Click
        ' The combo items are the strings "1" to "4"; the late-bound comparison with the integer
        ' cases compares them as numbers.
        Select Case cmbCurentSlopeClass.SelectedItem
            Case 1
                DataGridView3.Item("colLowLimit", 1).Value = txtUpperLimit.Text

                DataGridView3.Item("colUpLimit", 0).Value = txtUpperLimit.Text
                DataGridView3.Refresh()
            Case 2
                DataGridView3.Item("colLowLimit", 2).Value = txtUpperLimit.Text
                DataGridView3.Item("colUpLimit", 1).Value = txtUpperLimit.Text
                DataGridView3.Refresh()
            Case 3
                DataGridView3.Item("colLowLimit", 3).Value = txtUpperLimit.Text

                DataGridView3.Item("colUpLimit", 2).Value = txtUpperLimit.Text
                DataGridView3.Refresh()
            Case 4
                DataGridView3.Item("colLowLimit", 4).Value = txtUpperLimit.Text

                DataGridView3.Item("colUpLimit", 3).Value = txtUpperLimit.Text
                DataGridView3.Refresh()
        End Select
    End Sub


    ''' <summary>
    ''' Makes the soil name the new-value column. col3 and col4 are the same DataColumn objects for
    ''' every option, and a DataColumn can sit in only one table and only once. So whichever of the
    ''' four option columns the table holds is removed first, then col3 is re-added and
    ''' DataGridView2 is rebound.
    ''' </summary>
    Private Sub optName_CheckedChanged(ByVal sender As Object, _
                                       ByVal e As System.EventArgs) Handles optName.CheckedChanged
        If optName.Checked = True Then
            If tblOldSoil.Columns.Contains("Name") = True Then tblOldSoil.Columns.Remove("Name")
            If tblOldSoil.Columns.Contains("Stmuid") = True Then tblOldSoil.Columns.Remove("Stmuid")
            If tblOldSoil.Columns.Contains("S5id") = True Then tblOldSoil.Columns.Remove("S5id")
            If tblOldSoil.Columns.Contains("Seqn") = True Then tblOldSoil.Columns.Remove("Seqn")

            ' Named after it is added. All four option names were just removed, so no name clash
            ' can arise, whatever name col3 carried before.
            tblOldSoil.Columns.Add(col3)
            col3.ColumnName = "Name"
            DataGridView2.DataSource = tblOldSoil
            DataGridView2.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Same reset as the Name option, but with two columns: col3 as Name and col4 as Stmuid.
    ''' </summary>
    Private Sub optStmuidName_CheckedChanged(ByVal sender As Object, _
                                             ByVal e As System.EventArgs) Handles optStmuidName.CheckedChanged
        If optStmuidName.Checked = True Then
            If tblOldSoil.Columns.Contains("Name") = True Then
                tblOldSoil.Columns.Remove("Name")
            End If

            If tblOldSoil.Columns.Contains("Stmuid") = True Then
                tblOldSoil.Columns.Remove("Stmuid")
            End If
            If tblOldSoil.Columns.Contains("S5id") = True Then tblOldSoil.Columns.Remove("S5id")
            If tblOldSoil.Columns.Contains("Seqn") = True Then tblOldSoil.Columns.Remove("Seqn")
            tblOldSoil.Columns.Add(col3)
            col3.ColumnName = "Name"
            tblOldSoil.Columns.Add(col4)
            col4.ColumnName = "Stmuid"

            DataGridView2.DataSource = tblOldSoil
            DataGridView2.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Same reset, with the single column col3 named S5id.
    ''' </summary>
    Private Sub optS5id_CheckedChanged(ByVal sender As Object, _
                                       ByVal e As System.EventArgs) Handles optS5id.CheckedChanged
        If optS5id.Checked = True Then
            If tblOldSoil.Columns.Contains("Name") = True Then tblOldSoil.Columns.Remove("Name")
            If tblOldSoil.Columns.Contains("Stmuid") = True Then tblOldSoil.Columns.Remove("Stmuid")
            If tblOldSoil.Columns.Contains("S5id") = True Then tblOldSoil.Columns.Remove("S5id")
            If tblOldSoil.Columns.Contains("Seqn") = True Then tblOldSoil.Columns.Remove("Seqn")
            tblOldSoil.Columns.Add(col3)
            col3.ColumnName = "S5id"
            DataGridView2.DataSource = tblOldSoil
            DataGridView2.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Declares its own DataColumn, which hides the shared col3, so this option never moves the
    ''' shared column. It acts only while g_OSCfg.SoilGridFilled is True.
    ''' </summary>
    Private Sub optStmuid_CheckedChanged(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) Handles optStmuid.CheckedChanged
        Dim col3 As New DataColumn
        If g_OSCfg.SoilGridFilled = True Then

            If optStmuid.Checked = True Then
                If tblOldSoil.Columns.Contains("Name") = True Then tblOldSoil.Columns.Remove("Name")
                If tblOldSoil.Columns.Contains("Stmuid") = True Then tblOldSoil.Columns.Remove("Stmuid")
                If tblOldSoil.Columns.Contains("S5id") = True Then tblOldSoil.Columns.Remove("S5id")
                If tblOldSoil.Columns.Contains("Seqn") = True Then tblOldSoil.Columns.Remove("Seqn")

                tblOldSoil.Columns.Add(col3)
                col3.ColumnName = "Stmuid"
                ' Bound anew: Mono's DataGridView shows no column added to the table it
                ' already shows.
                DataGridView2.DataSource = Nothing
                DataGridView2.DataSource = tblOldSoil

                Dim k As Integer
                ' The Stmuid option starts with each row's new value equal to its original value
                ' in column 1, ready for the user to edit. The grid's blank row for new entries
                ' has no table row to take a value.
                For k = 0 To tblOldSoil.Rows.Count - 1
                    DataGridView2.Item(2, k).Value = DataGridView2.Item(1, k).Value
                Next
                DataGridView2.Refresh()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same reset, then col3 becomes Stmuid and col4 becomes Seqn.
    ''' </summary>
    Private Sub optStmuidSeqn_CheckedChanged(ByVal sender As Object, _
                                             ByVal e As System.EventArgs) Handles optStmuidSeqn.CheckedChanged

        If optStmuidSeqn.Checked = True Then
            If tblOldSoil.Columns.Contains("Name") = True Then tblOldSoil.Columns.Remove("Name")
            If tblOldSoil.Columns.Contains("Stmuid") = True Then tblOldSoil.Columns.Remove("Stmuid")
            If tblOldSoil.Columns.Contains("S5id") = True Then tblOldSoil.Columns.Remove("S5id")
            If tblOldSoil.Columns.Contains("Seqn") = True Then tblOldSoil.Columns.Remove("Seqn")
            tblOldSoil.Columns.Add(col3)
            col3.ColumnName = "Stmuid"
            ' Named before it is added: col4 may still be called Stmuid from the Stmuid+Name option.
            col4.ColumnName = "Seqn"
            tblOldSoil.Columns.Add(col4)
            DataGridView2.DataSource = tblOldSoil
            DataGridView2.Refresh()
        End If
    End Sub



    ''' <summary>
    ''' Turns the slope grid into class numbers using DataGridView3's limits. A slope file already
    ''' beside the DEM is reused; otherwise MapWinGeoProc's Slope computes one, with the form as its
    ''' callback. b is True only when the file exists or Slope returns True. The result is saved
    ''' beside the DEM as slopeReclass plus the DEM's extension, and added to the map with one
    ''' colored break per class.
    ''' </summary>
    Private Sub cmdReclassifySlope_Click(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) Handles cmdReclassifySlope.Click
        Dim b As Boolean = False
        ' The slope file sits beside the DEM with "slope" prefixed to the DEM file name. For
        ' example, C:\dem\elev.tif gives C:\dem\slopeelev.tif. With no DEM there is no name, as
        ' GetDirectoryName throws on the empty path.
        Dim slopeFileName As String = If(g_OSCfg.DEMFolderPath.Length = 0, "", Path.GetDirectoryName(g_OSCfg.DEMFolderPath) & "\slope" & Path.GetFileName(g_OSCfg.DEMFolderPath))
        If (g_OSCfg.DEMFolderPath.Length = 0) Then
            Logger.Msg("No DEM specified to use in calculating slope.  Specify the DEM.", "Reclassify Slope")
        Else
            If (System.IO.File.Exists(slopeFileName) = True) Then
                b = True
            Else
                b = MapWinGeoProc.TerrainAnalysis.Slope(g_OSCfg.DEMFolderPath, slopeFileName, True, Me)
            End If
        End If

        If (b = True) Then
            Me.Cursor = Cursors.WaitCursor
            Dim sGrid As New MapWinGIS.Grid
            If (sGrid.Open(slopeFileName) = False) Then
                Logger.Msg("Failed to open slope grid - " & sGrid.ErrorMsg(sGrid.LastErrorCode), MsgBoxStyle.Critical, "Slope Reclassify")
            Else
                ' Marks -1 as the slope grid's no-data value. The same header becomes the template
                ' for the class grid created below.
                sGrid.Header.NodataValue = -1

                Dim htColorTable As New Hashtable
                ' One break per class row; with an empty table, a single break spanning 0 to 255
                ' is made.
                Dim i As Integer = 1
                If DataGridView3.Rows.Count > 0 Then
                    i = DataGridView3.Rows.Count
                End If

                Dim gdConvScheme = New MapWinGIS.GridColorScheme
                ' The bound i - 1 is fixed when the loop starts, so reusing i as the counter still
                ' runs 0 to 3 for 4 rows.
                For i = 0 To i - 1
                    Dim gbkBucket As New MapWinGIS.GridColorBreak
                    Dim rgbColor As UInt32 = getRandomColor(htColorTable)
                    ' The caption is the 1-based class number, the same value the reclassification
                    ' loop writes for cells in this range.
                    gbkBucket.Caption = i + 1
                    gbkBucket.HighColor = rgbColor
                    gbkBucket.LowColor = rgbColor
                    If DataGridView3.Rows.Count > 0 Then
                        ' The limits are the text from cmdAdd converted to Double; a non-numeric
                        ' cell makes CType throw.
                        gbkBucket.LowValue = CType(DataGridView3.Rows(i).Cells("colLowLimit").Value, Double)
                        gbkBucket.HighValue = CType(DataGridView3.Rows(i).Cells("colUpLimit").Value, Double)
                    Else
                        gbkBucket.LowValue = 0
                        gbkBucket.HighValue = 255
                    End If
                    gdConvScheme.InsertBreak(gbkBucket)
                Next
                Try
                    Dim HighValue As Double
                    Dim distValue As Double = Double.NaN
                    Dim distSlopeClass As Double = 0
                    Dim newGrid As New Grid
                    ' The class grid takes the slope grid's header and data type, with every cell
                    ' starting at 0. Its folder is only given when it is saved.
                    newGrid.CreateNew("slopeReclass" & Path.GetExtension(g_OSCfg.DEMFolderPath), sGrid.Header, _
                                      sGrid.DataType, 0, True, GridFileType.Binary)
                    ' Grid.Value takes the column before the row, hence (j, i).
                    For i = 0 To sGrid.Header.NumberRows - 1
                        For j As Integer = 0 To sGrid.Header.NumberCols - 1
                            HighValue = CType(sGrid.Value(j, i), Double)
                            ' The class is only looked up again when a cell differs from the
                            ' previous cell, so runs of equal slope skip the row scan. distValue
                            ' starts as NaN, which equals no slope, so the first cell is looked up.
                            If distValue <> HighValue Then
                                If DataGridView3.Rows.Count = 0 Then
                                    ' With no class rows, slopes of 255 or more keep their value
                                    ' and every smaller slope becomes class 1.
                                    If HighValue >= 255 Then
                                        distSlopeClass = HighValue
                                    Else
                                        distSlopeClass = 1
                                    End If

                                Else
                                    ' Every row is tested and the last match wins, with both ends
                                    ' of each range included. For example, with rows 0–5 and
                                    ' 5–9999, a slope of 5 matches both and gets class 2, and a
                                    ' slope of 3 gets class 1. A slope that matches no row keeps
                                    ' distSlopeClass from the previous lookup, or 0 if nothing has
                                    ' matched yet.
                                    For k As Integer = 0 To DataGridView3.Rows.Count - 1
                                        If (HighValue > CType(DataGridView3.Rows(k).Cells("colLowLimit").Value, Double) _
                                           Or HighValue = CType(DataGridView3.Rows(k).Cells("colLowLimit").Value, Double)) _
                                           And (HighValue = CType(DataGridView3.Rows(k).Cells("colUpLimit").Value, Double) _
                                                Or HighValue < CType(DataGridView3.Rows(k).Cells("colUpLimit").Value, Double)) Then
                                            distSlopeClass = k + 1
                                        End If
                                    Next
                                End If

                                distValue = HighValue
                            End If
                            newGrid.Value(j, i) = distSlopeClass

                        Next
                    Next


                    Dim slopeLimits = New Hashtable

                    If slopeLimits.Count > 0 Then slopeLimits.Clear()
                    If DataGridView3.Rows.Count = 0 Then
                        slopeLimits.Add(0, New clsGridSlopeStructure(0, 255))
                    Else
                        For i = 0 To DataGridView3.Rows.Count - 1
                            slopeLimits.Add(i, New clsGridSlopeStructure( _
                                                CType(DataGridView3.Rows(i).Cells("colLowLimit").Value, Double), _
                                                CType(DataGridView3.Rows(i).Cells("colUpLimit").Value, Double)))
                        Next
                    End If

                    ' Written in the format its extension (the DEM's) names.
                    newGrid.Save(Path.GetDirectoryName(g_OSCfg.DEMFolderPath) & "\slopeReclass" & Path.GetExtension(g_OSCfg.DEMFolderPath), GridFileType.UseExtension)
                    ' The layer uses gdConvScheme, whose break captions 1 to n match the class
                    ' numbers written into the cells.
                    g_MapWin.Layers.Add(newGrid, gdConvScheme, "Slope Reclass")
                    sGrid.Close()
                    ' Set only after the save and the layer add succeed. Any exception in the Try
                    ' skips this and shows its message instead.
                    g_OSCfg.SlopeReclassified = True
                    Me.Cursor = Cursors.Default
                    Logger.Msg("Slope reclassification successfully completed!", MsgBoxStyle.Information, "Slope Reclassify")
                Catch ex As Exception
                    Logger.Msg(ex.Message, MsgBoxStyle.Critical, "Slope Reclassify Problem")
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds pairs of original and new values from DataGridView2. It passes them, with the clipped
    ''' soil file and an output path beside the selected soil grid, to Util.ReclassifyWithMask,
    ''' using the form as callback. It then opens that output and adds it to the map with a break
    ''' per soil row.
    ''' </summary>
    Private Sub cmdSoilReclassify_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles cmdSoilReclassify.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim newValueArray(,) As String
            Dim i As Integer
            ' The upper bound RowCount - 2 gives one pair per row except the grid's last, blank
            ' row for new entries; for example, 6 grid rows give 5 pairs.
            ReDim newValueArray(DataGridView2.RowCount - 2, 1)
            ' Only two columns means no option has added a new-value column yet.
            If DataGridView2.Columns.Count < 3 Then
                MapWinUtility.Logger.Msg("Soil reclassification cannot be performed until a classification option is selected.", MsgBoxStyle.Information, "Soil Reclassification Problem")
            Else
                ' Length counts both dimensions, so Length / 2 is the number of pairs. Column 1
                ' holds each row's original value and column 2 its new one.
                For i = 0 To (newValueArray.Length / 2) - 1
                    newValueArray(i, 0) = DataGridView2.Item(1, i).Value
                    newValueArray(i, 1) = DataGridView2.Item(2, i).Value

                Next

                Dim htColorTable As New Hashtable
                Dim NewSoilGrid As Grid
                Dim rgbColor As UInt32
                Dim gdConvScheme = New MapWinGIS.GridColorScheme
                rgbColor = getRandomColor(htColorTable)
                For i = 0 To DataGridView2.Rows.Count - 2
                    Dim gbkBucket As New MapWinGIS.GridColorBreak
                    rgbColor = getRandomColor(htColorTable)
                    ' Only the Name and Stmuid options fill a break. The caption comes from that
                    ' column, and the Value cell is both the low and high limit, so each break
                    ' covers one grid value. Rows whose ID is "255" get a break with none of these
                    ' set.
                    If optName.Checked = True Then
                        If DataGridView2.Rows(i).Cells("ID").Value <> "255" Then
                            gbkBucket.Caption = DataGridView2.Rows(i).Cells("Name").Value
                            gbkBucket.HighColor = rgbColor
                            gbkBucket.LowColor = rgbColor
                            gbkBucket.LowValue = DataGridView2.Rows(i).Cells("Value").Value
                            gbkBucket.HighValue = DataGridView2.Rows(i).Cells("Value").Value
                        End If
                    ElseIf optStmuid.Checked = True Then
                        If DataGridView2.Rows(i).Cells("ID").Value <> "255" Then
                            gbkBucket.Caption = DataGridView2.Rows(i).Cells("Stmuid").Value
                            gbkBucket.HighColor = rgbColor
                            gbkBucket.LowColor = rgbColor
                            gbkBucket.LowValue = DataGridView2.Rows(i).Cells("Value").Value
                            gbkBucket.HighValue = DataGridView2.Rows(i).Cells("Value").Value
                        End If
                    End If
                    gdConvScheme.InsertBreak(gbkBucket)
                Next
                NewSoilGrid = New Grid
                Dim SoilGridName As String = ""
                Dim SoilGridKey As String = ""
                ' Finds the soils entry whose gridName equals the combo's trimmed selection and
                ' whose type is "S". Its key is then used as a path: for example, D:\soil\s1.tif
                ' names D:\soil\reclassifiedSoil.tif as the output. If nothing matches, the key
                ' stays empty.
                For Each tmpKey In htSoilsGrid.Keys
                    Dim tmpGridName = htSoilsGrid(tmpKey).gridName
                    If tmpGridName = Trim(CType(cmbSoilGridName.SelectedItem, String)) And _
                        htSoilsGrid(tmpKey).gridType = "S" Then
                        SoilGridKey = CType(tmpKey, String)
                        Exit For
                    End If
                Next

                SoilGridName = Path.GetDirectoryName(SoilGridKey)
                g_OSCfg.SoilReclassifiedFileName = SoilGridName & "\reclassifiedSoil" & Path.GetExtension(SoilGridKey)
                Util.ReclassifyWithMask(newValueArray, g_OSCfg.SoilClippedFileName, g_OSCfg.SoilReclassifiedFileName, Me, 2)
                Dim b As Boolean = NewSoilGrid.Open(g_OSCfg.SoilReclassifiedFileName)
                ' The layer gets the breaks built above, keyed on the Value column.
                g_MapWin.Layers.Add(NewSoilGrid, gdConvScheme, "Soil ARCls")
                g_OSCfg.SoilReclassified = True
                Me.Cursor = Cursors.Default
                MapWinUtility.Logger.Msg("Soil reclassification successfully completed!", MsgBoxStyle.Information, "Soil Reclassification")
            End If
        Catch ex As Exception
            Logger.Msg(ex.Message, MsgBoxStyle.Information, "Reclassification of Soil Theme Problem")
        End Try
    End Sub
    ''' <summary>
    ''' The form is hidden while Overlay.OverlayAndReport runs with it, and shown again afterwards.
    ''' An empty returned string counts as success and sets LuSoilSlopeReclassifyKey; any other
    ''' string is shown as the problem. If an exception occurs, its message is shown and the form
    ''' stays hidden.
    ''' </summary>
    Private Sub cmdOverlay_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles cmdOverlay.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.Hide()

            Dim msgString As String = Overlay.OverlayAndReport(Me)

            Me.Show()
            Me.Cursor = Cursors.Default
            If msgString.Length = 0 Then
                g_OSCfg.LuSoilSlopeReclassifyKey = True
                Logger.Msg("Overlay operation successfully completed!", MsgBoxStyle.Information, "Overlay")
            Else
                Logger.Msg(msgString, MsgBoxStyle.Information, "Overlay Problem")
            End If


        Catch ex As Exception
            Logger.Msg(ex.Message, MsgBoxStyle.Information, "Overlay Problem")
            Me.Hide()
        End Try
    End Sub
    ''' <summary>
    ''' Lets the user pick a file using the grid filter that MapWinGIS offers. The file is recorded
    ''' in htLUGrid under its name without extension, with type "L", then listed and selected in
    ''' cmbLUGrdShpFileName. Cancelling changes nothing.
    ''' </summary>
    Private Sub cmdOpenFile_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles cmdOpenFile.Click
        Dim ogdObject As New MapWinGIS.Grid
        Dim res As System.Windows.Forms.DialogResult
        With OpenFileDialog1
            .Filter = ogdObject.CdlgFilter
        End With
        res = OpenFileDialog1.ShowDialog()
        ' Hashtable.Add throws on an existing key, so a file that is picked again replaces its
        ' earlier entry. The key is the name the combo shows, as LoadState keys map layers and
        ' cmbLUGrdShpFileName_SelectedIndexChanged looks it up.
        If (res = Windows.Forms.DialogResult.OK) Then
            If htLUGrid.Contains(Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName.ToString)) Then
                htLUGrid.Remove(Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName.ToString))
            End If
            htLUGrid.Add(Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName.ToString), _
                    New clsGridStructure(Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName.ToString), _
                                          OpenFileDialog1.FileName.ToString, "L"))

            cmbLUGrdShpFileName.Items.Add(Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName.ToString))
            ' FindString returns the first item that starts with the name, ignoring case. Setting
            ' SelectedIndex raises the combo's SelectedIndexChanged whenever the index changes.
            cmbLUGrdShpFileName.SelectedIndex = cmbLUGrdShpFileName.FindString(Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName.ToString))
        End If

    End Sub

End Class
