' Lets the user load land-use and soil grids, list each grid's distinct cell values as ID/Value
' rows for reclassification, choose a STATSGO soil shapefile instead of a soil grid, and pick a
' DEM grid from the map, recording the choices in g_OSCfg. Opened soil grids are kept in
' htSoilsGrid keyed by full path, while shapefile paths are kept keyed by display name, and the
' combo boxes show only display names. The load buttons resolve the selected name through these
' tables, get unique values through Setup and bind the rows to DataGridView1 or DataGridView2. The
' selection handlers look for already reclassified outputs beside the chosen file and set the
' matching reclassified flags. The form also serves as a MapWinGIS callback, sending progress to
' the logger.
Partial Public Class frmLUSoilsSlope
    Inherits System.Windows.Forms.Form
    Implements MapWinGIS.ICallback
    '   frmLUSoilsSlope
    '
    ' Purpose:
    '     1. to reclass land, soil and slope maps
    '     2. to compute land/soil/slope/subbasin combination and distribute to HRUs
    '
    Dim tblOldSoil As New DataTable()
    Dim col1 As New DataColumn
    Dim col2 As New DataColumn
    Dim col3 As New DataColumn
    Dim col4 As New DataColumn
    Dim col5 As New DataColumn
    ''' <summary>
    ''' Filled by cmdOpenSoilGrid_Click, keyed by full file path, with a clsGridStructure of display
    ''' name, path and type "S"; the load button matches on gridName, not on the key.
    ''' </summary>
    Private htSoilsGrid As New Hashtable 'clsGridSructure of loaded soil grids
    ''' <summary>
    ''' Holds clsGridStructure entries with gridName, gridType "L" and gridPath; cmdLoadData matches
    ''' on gridName, while the land-use combo handler looks an entry up directly by the displayed
    ''' name as key.
    ''' </summary>
    Private htLUGrid As New Hashtable 'clsGridStructure of loaded landuse grids
    ''' <summary>
    ''' Maps a display name to a land-use shapefile path; on a name clash it is checked before
    ''' htLUGrid when the land-use combo changes.
    ''' </summary>
    Private htLUShapeFiles As New Hashtable 'varing paths to LU, one per LULookup.table entry
    ''' <summary>
    ''' Maps a display name to a STATSGO shapefile path; cmbStatsgo shows the names and its handler
    ''' reads the path back from here.
    ''' </summary>
    Private htSoilsShapeFiles As New Hashtable 'varing paths to soils, one per soils lookup (stmuid/names shape files)
    ''' <summary>
    ''' While True, choosing a DEM grid records its path but does not prompt about existing
    ''' slopeReclass files.
    ''' </summary>
    Private pLoading As Boolean = False
    ''' <summary>
    ''' Is False during cmdLoadData and is set True when that handler runs through without an
    ''' exception, including when no grid was selected.
    ''' </summary>
    Private pLULoaded As Boolean = False

    Private Sub cmdLoadData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadData.Click
        Try
            ' Cleared first so that an exception part way through leaves it False.
            pLULoaded = False
            Me.Cursor = Cursors.WaitCursor
            Dim aryLuTable As New ArrayList
            Dim exLand As Object
            If Me.cmbLUGrdShpFileName.SelectedItem <> "" Then
                ' The first entry whose gridName equals the trimmed selection and whose type is
                ' "L" wins; if none matches, g_BaseLUClass keeps whatever it held before.
                For Each keyLand As Object In htLUGrid.Keys
                    exLand = htLUGrid(keyLand).gridName
                    If exLand = Trim(Me.cmbLUGrdShpFileName.SelectedItem) And htLUGrid(keyLand).gridType = "L" Then
                        g_BaseLUClass = Setup.openLUGridWithUniqueValueArrayList(htLUGrid(keyLand).gridpath)
                        Exit For
                    End If
                Next

                ' Columns and rows are cleared so the shared global table is rebuilt with exactly
                ' the two columns ID and Value.
                If g_tblOldLU.Columns.Count > 0 Then g_tblOldLU.Columns.Clear()
                If g_tblOldLU.Rows.Count > 0 Then g_tblOldLU.Rows.Clear()
                Dim colID As New DataColumn, colName As New DataColumn
                Dim j As Integer = 0
                With g_tblOldLU
                    .Columns.Add(colID)
                    .Columns.Add(colName)
                    colID.ColumnName = "ID"
                    colName.ColumnName = "Value"

                    ' Rows get 1-based IDs with the value stored as text, e.g. unique values 11,
                    ' 21 and 42 give rows (1,"11"), (2,"21") and (3,"42").
                    For i As Integer = 0 To g_BaseLUClass.Count - 1
                        .Rows.Add(i + 1, g_BaseLUClass(i).ToString) ' soils)
                    Next
                End With


                DataGridView1.DataSource = g_tblOldLU
                DataGridView1.Refresh()
            Else
                MapWinUtility.Logger.Message("Please select an approprite grid and load the table", "Load Table", MessageBoxButtons.OK, MessageBoxIcon.Information, DialogResult.OK)
            End If

            pLULoaded = True
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MapWinUtility.Logger.Message(ex.Message, "Load Table", MessageBoxButtons.OK, MessageBoxIcon.Information, DialogResult.OK)
        End Try
    End Sub

    Private Sub cmdLoadSoilData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadSoilData.Click

        Dim aryList As New ArrayList

        Try
            Me.Cursor = Cursors.WaitCursor
            Dim aryClasses As New ArrayList
            If Me.cmbSoilGridName.SelectedItem <> "" Then
                For Each keyLand As Object In htSoilsGrid.Keys
                    Dim exSoil = htSoilsGrid(keyLand).gridName
                    If exSoil = Trim(Me.cmbSoilGridName.SelectedItem) And htSoilsGrid(keyLand).gridType = "S" Then
                        ' The key is passed as the path, since cmdOpenSoilGrid_Click keys each
                        ' entry by its full file path.
                        aryList = Setup.openSoilGridWithUniqueValueArrayList(CStr(keyLand))
                        Exit For
                    End If
                Next
                With tblOldSoil
                    ' Clear drops only the rows. The column removals that follow strip both the
                    ' lookup layout (Name, Stmuid, S5id, Seqn) and the ID/Value layout, so that
                    ' only ID and Value are present afterwards.
                    If .Columns.Count > 0 Then tblOldSoil.Clear()

                    If tblOldSoil.Columns.Contains("Name") Then tblOldSoil.Columns.Remove("Name")
                    If tblOldSoil.Columns.Contains("Stmuid") Then tblOldSoil.Columns.Remove("Stmuid")
                    If tblOldSoil.Columns.Contains("S5id") Then tblOldSoil.Columns.Remove("S5id")
                    If tblOldSoil.Columns.Contains("Seqn") Then tblOldSoil.Columns.Remove("Seqn")
                    If tblOldSoil.Columns.Contains("ID") Then tblOldSoil.Columns.Remove("ID")
                    If tblOldSoil.Columns.Contains("Value") Then tblOldSoil.Columns.Remove("Value")
                    ' Both options are turned off first so that turning optStmuid on after binding
                    ' is a real change of state and raises its CheckedChanged event against the
                    ' fresh table.
                    If optStmuid.Checked = True Then optStmuid.Checked = False
                    If optName.Checked = True Then optName.Checked = False

                    Dim colID As New DataColumn
                    Dim colName As New DataColumn
                    tblOldSoil.Columns.Add(colID)
                    tblOldSoil.Columns.Add(colName)
                    colID.ColumnName = "ID"
                    colName.ColumnName = "Value"

                    ' Numbered the same way as the land-use table: the n-th unique value gets ID
                    ' n.
                    For i As Integer = 0 To aryList.Count - 1
                        .Rows.Add(i + 1, aryList(i).ToString)
                    Next
                End With
                DataGridView2.DataSource = tblOldSoil
                DataGridView2.Refresh()
                optStmuid.Checked = True

            Else
                MapWinUtility.Logger.Message("Please select an approprite grid then press the load the table", "Load Table", MessageBoxButtons.OK, MessageBoxIcon.Information, DialogResult.OK)
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MapWinUtility.Logger.Message(ex.Message, "Load Soil Data", MessageBoxButtons.OK, MessageBoxIcon.Information, DialogResult.OK)
        End Try
    End Sub

    Private Sub cmdOpenSoilGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenSoilGrid.Click
        Dim gridSoiImage As New MapWinGIS.Grid
        Dim result As System.Windows.Forms.DialogResult

        ' The filter comes from MapWinGIS, so the dialog lists every grid format that the library
        ' can open.
        OpenFileDialog1.Filter = gridSoiImage.CdlgFilter 'get name of grid filter from win7 and other windows systems
        result = OpenFileDialog1.ShowDialog()
        If result = Windows.Forms.DialogResult.OK Then
            ' Removing an existing key first lets the same file be reopened, since Hashtable.Add
            ' throws on a duplicate key.
            If htSoilsGrid.Contains(OpenFileDialog1.FileName.ToString) Then htSoilsGrid.Remove(OpenFileDialog1.FileName.ToString)
            htSoilsGrid.Add(OpenFileDialog1.FileName.ToString, (New clsGridStructure(System.IO.Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName.ToString), OpenFileDialog1.FileName.ToString, "S")))
            cmbSoilGridName.Items.Add(System.IO.Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName.ToString))
            ' FindString matches by prefix, so the first item that starts with this name is
            ' selected.
            cmbSoilGridName.SelectedIndex = cmbSoilGridName.FindString(System.IO.Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName.ToString))
        End If

    End Sub
    ''' <summary>
    ''' The sender key and message are ignored; a fixed notice is shown instead.
    ''' </summary>
    Public Sub [Error](ByVal KeyOfSender As String, ByVal ErrorMsg As String) Implements MapWinGIS.ICallback.Error
        MapWinUtility.Logger.Message("Error occured when calling ICallBack !", "Call back Error", MessageBoxButtons.OK, MessageBoxIcon.Information, DialogResult.OK)
    End Sub

    ''' <summary>
    ''' The percent is passed to the logger as a value out of 100.
    ''' </summary>
    Public Sub Progress(ByVal KeyOfSender As String, ByVal Percent As Integer, ByVal Message As String) Implements MapWinGIS.ICallback.Progress

        MapWinUtility.Logger.Progress(Percent, 100)
    End Sub

    '' Service Functions
    Public Sub New()

        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub cmdOpenStatsgo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenStatsgo.Click
        Dim result As System.Windows.Forms.DialogResult

        With OpenFileDialog1
            .Filter = "STATSGO Shapefile (*.shp)|*.shp"
            .FileName = "*.shp"
        End With

        result = OpenFileDialog1.ShowDialog()
        ' Same duplicate-key guard as for soil grids; the key is the display name and the value
        ' the path, as LoadState keys it and cmbStatsgo looks it up.
        If htSoilsShapeFiles.Contains(System.IO.Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName.ToString)) Then htSoilsShapeFiles.Remove(System.IO.Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName.ToString))
        If result = Windows.Forms.DialogResult.OK Then
            htSoilsShapeFiles.Add(System.IO.Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName.ToString), OpenFileDialog1.FileName.ToString)
            cmbStatsgo.Items.Add(System.IO.Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName.ToString))
            ' That handler sets g_OSCfg.SoilReclassified and stores this file's path as
            ' SoilReclassifiedFileName.
            cmbStatsgo.SelectedIndex = cmbStatsgo.FindString(System.IO.Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName.ToString)) ' makes the event happen
            ' Checking this raises rbnStatsgo_CheckedChanged, which enables grpStatsgo and
            ' disables the grid groups; the lines below disable the same grid groups again.
            rbnStatsgo.Checked = True
            grpSelectSoilGrd.Enabled = False
            grpLoadSoilClassTable.Enabled = False
            grpOptions.Enabled = False
            grpLookupTable.Enabled = False
            grpReclassify.Enabled = False
            grpGrid.Enabled = False
            If MapWinUtility.Logger.Message("Would you like to continue soil processing with " & System.IO.Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName.ToString) & " shape file?", "Soil Processing", MessageBoxButtons.YesNo, MessageBoxIcon.Information, DialogResult.OK) = Windows.Forms.DialogResult.OK Then
            End If


        End If
    End Sub

    ''' <summary>
    ''' Switches between the two soil sources. In shapefile mode only grpStatsgo is usable; in grid
    ''' mode the grid groups are re-enabled and the stored shapefile choice is dropped.
    ''' </summary>
    Private Sub rbnStatsgo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnStatsgo.CheckedChanged
        If rbnStatsgo.Checked Then
            grpStatsgo.Enabled = True ' cmbStatsgo
            grpSelectSoilGrd.Enabled = False
            grpLoadSoilClassTable.Enabled = False
            grpOptions.Enabled = False
            grpLookupTable.Enabled = False
            grpReclassify.Enabled = False
            grpGrid.Enabled = False
            rbnGrid.Checked = False
        Else
            grpStatsgo.Enabled = False
            grpSelectSoilGrd.Enabled = True
            grpLoadSoilClassTable.Enabled = True
            grpOptions.Enabled = True
            grpLookupTable.Enabled = True
            grpReclassify.Enabled = True
            grpGrid.Enabled = True
            rbnGrid.Checked = True
            ' Clearing these stops a previously chosen shapefile from being treated as the
            ' reclassified soil once grid mode is back.
            g_OSCfg.SoilReclassifiedFileName = ""
            g_OSCfg.SoilReclassified = False
        End If

    End Sub

    Private Sub cmbLUGrdShpFileName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLUGrdShpFileName.SelectedIndexChanged
        If Me.cmbLUGrdShpFileName.SelectedIndex > -1 Then
            Dim sName As String = Me.cmbLUGrdShpFileName.Items(Me.cmbLUGrdShpFileName.SelectedIndex)
            Dim sExtract As String = ""
            ' A shapefile entry takes precedence over a grid entry with the same display name.
            If htLUShapeFiles.ContainsKey(sName) Then
                sExtract = htLUShapeFiles(sName)
            ElseIf htLUGrid.ContainsKey(sName) Then
                sExtract = htLUGrid(sName).gridPath
            End If
            ' Builds the name cmdLUReclassify gives the reclassified land use beside the grid,
            ' e.g. C:\data\lu.tif gives C:\data\reclassifiedLU.tif.
            Dim dsrc As String = System.IO.Path.GetDirectoryName(sExtract) & "\" & _
                          "reclassifiedLU" & System.IO.Path.GetExtension(sExtract)
            ' Any path containing this text is taken to be reclassified output already and is used
            ' without asking.
            If sExtract.Contains("reclassifiedLU") Then
                g_OSCfg.LUReclassified = True
                g_OSCfg.LUReclassifiedFileName = sExtract
            ElseIf IO.File.Exists(dsrc) Then
                If (MapWinUtility.Logger.Msg("Reclassified Land Use exists, use it?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                    g_OSCfg.LUReclassified = True
                    g_OSCfg.LUReclassifiedFileName = dsrc
                End If
            End If
        End If
    End Sub

    Private Sub cmbStatsgo_SelectedIndexChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbStatsgo.SelectedIndexChanged
        ' A displayed name missing from htSoilsShapeFiles makes the Hashtable indexer return
        ' Nothing, which is then stored as the file name.
        If Me.cmbStatsgo.SelectedIndex > -1 Then 'check that data is complete...
            g_OSCfg.SoilReclassified = True
            g_OSCfg.SoilReclassifiedFileName = htSoilsShapeFiles(Me.cmbStatsgo.Items(Me.cmbStatsgo.SelectedIndex))
        End If
    End Sub

    Private Sub cmdOpenDEMGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenDEMGrid.Click
        MapWinUtility.Logger.Msg("OpenDEMGrid file open not yet implemented, choose a grid already on the map", MsgBoxStyle.OkOnly, "SubWatershed File Problem")
    End Sub

    Private Sub cmbDEMGrid_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDEMGrid.SelectedIndexChanged
        Dim i As Integer
        If Me.cmbDEMGrid.SelectedIndex > -1 Then 'check that data is complete...

            ' Scans the map layers for the first grid layer whose name equals the selected item.
            For i = 0 To g_MapWin.Layers.NumLayers - 1 ' This is global mapWin that lets you 'view the group
                If Not g_MapWin.Layers(i) Is Nothing Then
                    Dim pLayer As MapWindow.Interfaces.Layer = g_MapWin.Layers(i)
                    If pLayer.LayerType = MapWindow.Interfaces.eLayerType.Grid Then
                        If (pLayer.Name = cmbDEMGrid.Items(cmbDEMGrid.SelectedIndex)) Then
                            ' The full file name of the layer is stored here, not its folder.
                            g_OSCfg.DEMFolderPath = pLayer.FileName
                            If Not pLoading Then
                                Dim dsrcPath = System.IO.Path.GetDirectoryName(g_OSCfg.DEMFolderPath)
                                Dim ext = System.IO.Path.GetExtension(g_OSCfg.DEMFolderPath)

                                ' For a DEM at C:\d\dem.tif this looks for C:\d\slopeReclass.tif
                                ' or C:\d\slopeReclass.bgd.
                                If System.IO.File.Exists(dsrcPath & "\" & "slopeReclass" & ext) OrElse System.IO.File.Exists(dsrcPath & "\slopeReclass.bgd") Then
                                    ' The prompt appears only while the flag is False; answering
                                    ' No leaves it False.
                                    If Not g_OSCfg.SlopeReclassified Then
                                        If (MapWinUtility.Logger.Msg("Reclassified slopes exist, use them?", MsgBoxStyle.YesNo, "Slope Reclassify") = MsgBoxResult.Yes) Then
                                            g_OSCfg.SlopeReclassified = True
                                        End If
                                    End If
                                End If
                            End If
                            Exit For
                        End If
                    End If
                    pLayer = Nothing
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking a row of the land-use table, once it has names (the lookup table), opens
    ''' frmSelLu: the land use chosen there becomes that row's Name.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' Exits for header clicks, for the new-row placeholder, and when the bound table has only
        ' ID and Value columns.
        If e.RowIndex < 0 OrElse DataGridView1.Rows(e.RowIndex).IsNewRow OrElse DataGridView1.Columns("Name") Is Nothing Then Exit Sub
        Dim lSelLu As New frmSelLu
        ' The selection form is disposed as soon as its result has been read; an empty result
        ' leaves the cell unchanged.
        Dim lLanduse As String = lSelLu.SelectLanduse()
        lSelLu.Dispose()
        If lLanduse.Length > 0 Then DataGridView1.Rows(e.RowIndex).Cells("Name").Value = lLanduse
    End Sub

End Class
