' Handlers for a land-use, soil and slope form. They reclassify a clipped land-use grid using the
' old/new codes in DataGridView1, build a soil reclassification table from a text file checked
' against the SWAT 2005 parameter database, and fill the combo boxes from the map's layers.
' LoadState fills the hashtables htLUGrid, htSoilsGrid, htLUShapeFiles and htSoilsShapeFiles, and
' cmdLUReclassify_Click reads htLUGrid to find the selected grid's path. g_OSCfg carries file
' names, flags and the saved land-use selection between calls. The form hides instead of closing,
' so its state survives reopening.
Imports System.Windows.Forms
Imports System
Imports OleDbStandIn
Imports System.Data.SqlClient
Imports System.Collections

Imports atcUtility
Imports MapWinInterfaces
Imports MapWinUtility
Imports MapWindow
Imports MapWindow.Interfaces
Imports MapWinGIS
Imports MapWinGeoProc

Partial Public Class frmLUSoilsSlope
    Inherits System.Windows.Forms.Form
    Implements MapWinGIS.ICallback

    ''' <summary>
    ''' Opens the project lookup table only when a layer whose file name is LUAfterClip is on the
    ''' map; otherwise the click does nothing.
    ''' </summary>
    Private Sub cmdLookUpTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLookUpTable.Click
        For i As Integer = 0 To g_MapWin.Layers.NumLayers - 1
            If IO.Path.GetFileNameWithoutExtension(g_MapWin.Layers(i).Name) = "LUAfterClip" Then
                g_PrjLULCLookupTable.Show()
                Return
            End If
        Next
    End Sub


    Private Sub cmdLUReclassify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLUReclassify.Click

        ' pLULoaded must be set before any grid work starts; until then the user only gets a
        ' notice.
        If Not (pLULoaded) Then
            Logger.Msg("Wait until land use has loaded before attempting to reclassify.", MsgBoxStyle.Information, "LU Reclassification")
        Else
            Try
                Me.Cursor = Cursors.WaitCursor
                Dim i As Integer
                Dim MyArray(,) As String
                ' The grid's last row is skipped. With 5 rows, nf is 3 and MyArray holds rows 0 to
                ' 3.
                Dim nf As Int32 = DataGridView1.RowCount - 2
                ReDim MyArray(nf, 1)

                ' Length / 2 is the number of array rows, because each row has two cells. For
                ' example, 4 rows give Length 8, so the loop runs from 0 to 3.
                For i = 0 To (MyArray.Length / 2) - 1
                    MyArray(i, 0) = DataGridView1.Item(0, i).Value
                    MyArray(i, 1) = DataGridView1.Item(1, i).Value
                Next

                Dim LUIDCol As String = ""
                Dim LUNCol As String = ""
                ' Without a Name column, the break's value and its caption both come from the
                ' Value column.
                If (DataGridView1.Columns("Name") Is Nothing) Then
                    LUIDCol = "Value"
                    LUNCol = "Value"
                Else
                    LUIDCol = "ID"
                    LUNCol = "Name"
                End If

                Dim htClrs As New Hashtable
                Dim myNewColorScheme As New GridColorScheme
                Dim vColor As UInt32 = Util.getRandomColor(htClrs)
                Dim vrow As Int16
                For vrow = 0 To CType(DataGridView1.Rows.Count - 2, Int16)
                    ' Rows whose ID is 255 get no colour break. Every other row gets a
                    ' single-value break (low equals high) with its own random colour.
                    If DataGridView1.Rows(vrow).Cells(LUIDCol).Value <> 255 Then
                        Dim vNewBreak As GridColorBreak = New GridColorBreak
                        vColor = Util.getRandomColor(htClrs)
                        vNewBreak.Caption = CStr(DataGridView1.Rows(vrow).Cells(LUNCol).Value)
                        vNewBreak.HighColor = vColor
                        vNewBreak.LowColor = vColor
                        vNewBreak.LowValue = CDbl(DataGridView1.Rows(vrow).Cells(LUIDCol).Value)
                        vNewBreak.HighValue = CDbl(DataGridView1.Rows(vrow).Cells(LUIDCol).Value)
                        myNewColorScheme.InsertBreak(vNewBreak)
                    End If
                Next

                Dim shpFile As IShapefile = New Shapefile
                Dim Nm_Grid As IGrid = New MapWinGIS.Grid
                Dim bRet As Boolean
                Dim shp_name, grid_Name As String
                shp_name = ""
                grid_Name = ""

                Dim key As New Object
                Dim value As Object

                ' Finds the file path of the land-use grid chosen in the combo box; only entries
                ' of type L count.
                For Each key In htLUGrid.Keys
                    value = htLUGrid(key).gridName
                    If (value = cmbLUGrdShpFileName.SelectedItem.ToString.Trim) And (htLUGrid(key).gridType = "L") Then
                        grid_Name = htLUGrid(key).gridpath
                        Exit For
                    End If
                Next

                ' Removes an earlier reclassified layer, so a repeat run replaces it instead of
                ' adding a second one.
                For i = 0 To g_MapWin.Layers.NumLayers - 1
                    If IO.Path.GetFileNameWithoutExtension(g_MapWin.Layers(i).Name) = "LU ARCls" Then
                        g_MapWin.Layers.Remove(g_MapWin.Layers(i).Handle)
                        Exit For
                    End If
                Next

                ' The output sits in the source grid's folder and keeps its extension. For
                ' example, C:\data\lu.tif gives C:\data\reclassifiedLU.tif.
                shp_name = IO.Path.GetDirectoryName(Trim(grid_Name))
                g_OSCfg.LUReclassifiedFileName = shp_name + "\reclassifiedLU" + IO.Path.GetExtension(grid_Name)

                ' The input is the clipped land-use file, not the grid chosen in the combo box;
                ' that grid only decides where the output goes.
                Util.ReclassifyWithMask(MyArray, g_OSCfg.LUClippedFileName, g_OSCfg.LUReclassifiedFileName, Me, 1)

                bRet = Nm_Grid.Open(g_OSCfg.LUReclassifiedFileName, GridDataType.UnknownDataType)
                ' The new layer uses the colour scheme built from the table rows above.
                g_MapWin.Layers.Add(Nm_Grid, myNewColorScheme, "LU ARCls")
                g_OSCfg.LUGridFilled = False

                g_OSCfg.LUReclassified = True
                Me.Cursor = Cursors.Default
                Logger.Msg("Land Use reclassification successfully completed!", MsgBoxStyle.Information, "LU Reclassification")
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                Logger.Msg(ex.Message, MsgBoxStyle.Information, "Reclassification of Land Use")
            End Try
        End If

    End Sub

    Private Sub cmdSoilLookUpTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSoilLookUpTable.Click

        Dim pSoilCollection As ArrayList
        Dim pLUCollection As ArrayList
        Dim tblNewSoils As New DataTable
        Dim result As DialogResult
        Dim myDataSet As DataSet
        Dim ncount As Integer
        Dim strQuery As String
        Dim connStr As String

        Dim newdt As New Data.DataTable
        Dim nrow, nCol As Data.DataRow
        Dim i As Int32

        myDataSet = New DataSet
        ncount = 0
        strQuery = ""
        connStr = ""

        With OpenFileDialog1
            .Filter = "TextFile (*.txt)|*.txt|All files|*.*"
            .Title = "Open Reclassification File"
            .FileName = "reclass.txt"
        End With


        result = OpenFileDialog1.ShowDialog

        pLUCollection = New ArrayList
        pSoilCollection = New ArrayList

        If result = Windows.Forms.DialogResult.OK Then
            ' Rows of the text file are used as old value in column 0 and STMUID in column 1.
            tblNewSoils = Util.getTextFileValues(OpenFileDialog1.FileName.ToString)

            connStr = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & g_OSCfg.Swat2005ParamDbPath


            ' The STMUID to MUID map is rebuilt from scratch for each file loaded.
            If (g_htSTMUID_MUID.Count > 0) Then
                g_htSTMUID_MUID.Clear()
            End If

            For Each nrow In tblNewSoils.Rows
                ' Each STMUID is parsed as an integer and put straight into the query text.
                strQuery = "SELECT DISTINCT soilsus.STMUID, soilsus.MUID FROM(soilsus) WHERE soilsus.STMUID = " & Integer.Parse(nrow(1)) & ";"
                myDataSet = DBLayer.FetchData(connStr, strQuery)
                ncount = myDataSet.Tables(0).Rows.Count

                If ncount > 0 Then
                    ' Remove-then-Add lets a repeated STMUID in the file replace its entry instead
                    ' of making Add throw. Only the first returned row's MUID is kept.
                    If g_htSTMUID_MUID.Contains(Integer.Parse(nrow(1))) Then
                        g_htSTMUID_MUID.Remove(Integer.Parse(nrow(1)))
                    End If

                    g_htSTMUID_MUID.Add(Integer.Parse(nrow(1)), (myDataSet.Tables(0).Rows(0))("MUID"))

                Else
                    ' STMUIDs not found in the database are reported and left out of the map, but
                    ' they can still appear in the table built below.
                    Logger.Message("Please make sure that the specified recalssification STMUID available in the SWAT 2005 Parameter Database!  " & Trim(nrow(1).ToString()), "STMUID Not Available", MessageBoxButtons.OK, MessageBoxIcon.Information, Windows.Forms.DialogResult.OK)
                End If

            Next

            i = 0

            newdt.Columns.Clear()


            ' col1 to col3 are created fresh on each load, so the table gets new columns every
            ' time.
            col1 = New Data.DataColumn
            col2 = New Data.DataColumn
            col3 = New Data.DataColumn

            newdt.Columns.Add(col1)
            newdt.Columns.Add(col2)
            newdt.Columns.Add(col3)

            col1.ColumnName = "ID"
            col2.ColumnName = "Value"

            ' The third column's header follows the chosen option: the soil name or the STMUID.
            If optName.Checked Then
                col3.ColumnName = "Name"
            End If

            If optStmuid.Checked Then
                col3.ColumnName = "Stmuid"
            End If

            ' Joins the existing soil rows to the file on Value equal to column 0. An old value
            ' that matches several file rows produces several table rows.
            For Each nCol In tblOldSoil.Rows
                For Each nrow In tblNewSoils.Rows
                    If nCol("Value") = nrow(0) Then
                        newdt.Rows.Add(nCol("ID"), nCol("Value"), nrow(1))
                    End If
                Next
            Next

            For Each nCol In tblOldSoil.Rows
                pLUCollection.Add(nCol(1))
            Next

            For Each nrow In tblNewSoils.Rows
                pSoilCollection.Add(nrow(0))
            Next

            ' Old values that the file does not mention are still listed, with an empty ID and
            ' NoData as the new value.
            For i = 0 To pLUCollection.Count - 1
                If Not (pSoilCollection.Contains(pLUCollection(i))) Then
                    newdt.Rows.Add("", pLUCollection(i), "NoData")
                End If
            Next

            myDataSet.Clear()

            DataGridView2.DataSource = newdt
            DataGridView2.Refresh()
        End If

    End Sub


    ''' <summary>
    ''' Returns False and hides the form when no whole-watershed shape can be obtained, first from
    ''' Util and then from the subwatershed dialog.
    ''' </summary>
    Public Function LoadState() As Boolean
        Dim entry As Object
        cmbLUGrdShpFileName.Items.Clear()
        cmbSoilGridName.Items.Clear()
        cmbDEMGrid.Items.Clear()
        cmbStatsgo.Items.Clear()
        If (g_OSCfg.WholeWatershedShape Is Nothing) Then
            g_OSCfg.WholeWatershedShape = Util.WholeWatershedShape(Nothing)
            If (g_OSCfg.WholeWatershedShape Is Nothing) Then
                g_SubwatershedDefinition.ShowDialog()
            End If

            If (g_OSCfg.WholeWatershedShape Is Nothing) Then
                Logger.Msg("NoWholeWaterShedShape -> Can't do Reclassification", MsgBoxStyle.OkOnly, "LuSoilsSlope LoadState Problem")
                Me.Hide()
                Return False
            End If
        End If
        ' Grid layers go into the DEM list. Shapefiles go into htLUShapeFiles. Every other layer
        ' goes into both htLUGrid, keyed by layer name, and htSoilsGrid, keyed by file name.
        For lyrIndex As Integer = 0 To g_MapWin.Layers.NumLayers - 1

            If Not g_MapWin.Layers(lyrIndex) Is Nothing Then
                Dim dataLayer As MapWindow.Interfaces.Layer = g_MapWin.Layers(lyrIndex)
                If dataLayer.LayerType = MapWindow.Interfaces.eLayerType.Grid Then
                    cmbDEMGrid.Items.Add(dataLayer.Name)

                    ' Selects the layer whose file name equals the stored DEM path.
                    If g_OSCfg.DEMFolderPath = dataLayer.FileName Then
                        cmbDEMGrid.SelectedIndex = cmbDEMGrid.Items.Count - 1
                    End If
                End If
                If IO.Path.GetExtension(dataLayer.FileName) = ".shp" Then
                    ' Remove-then-Add refreshes entries left over from an earlier LoadState call
                    ' instead of throwing on a duplicate key.
                    If (htLUShapeFiles.Contains(dataLayer.Name)) Then
                        htLUShapeFiles.Remove(dataLayer.Name)
                    End If
                    htLUShapeFiles.Add(dataLayer.Name, dataLayer.FileName)

                    ' Only shapefiles with the exact, case-sensitive text statsgo in their path
                    ' are offered as soil shapefiles.
                    If dataLayer.FileName.Contains("statsgo") Then
                        If (htSoilsShapeFiles.Contains(dataLayer.Name)) Then
                            htSoilsShapeFiles.Remove(dataLayer.Name)
                        End If
                        htSoilsShapeFiles.Add(dataLayer.Name, dataLayer.FileName)
                    End If
                Else
                    If htLUGrid.Contains(dataLayer.Name) Then
                        htLUGrid.Remove(dataLayer.Name)
                    End If

                    htLUGrid.Add(dataLayer.Name, New clsGridStructure(dataLayer.Name, dataLayer.FileName, "L"))

                    If htSoilsGrid.Contains(dataLayer.FileName) Then
                        htSoilsGrid.Remove(dataLayer.FileName)
                    End If

                    htSoilsGrid.Add(dataLayer.FileName, New clsGridStructure(dataLayer.Name, dataLayer.FileName, "S"))
                End If
                dataLayer = Nothing
            End If
        Next

        For Each entry In htLUGrid.Keys
            cmbLUGrdShpFileName.Items.Add(htLUGrid(entry).gridName)
        Next

        For Each entry In htSoilsGrid.Keys
            cmbSoilGridName.Items.Add(htSoilsGrid(entry).gridName)
        Next

        For Each entry In htSoilsShapeFiles.Keys
            cmbStatsgo.Items.Add(entry)
        Next

        ' Restores the land-use selection that SaveState stored.
        With g_OSCfg
            cmbLUGrdShpFileName.SelectedItem = .LUGrdShapeName
        End With
        Return True
    End Function

    ''' <summary>
    ''' An empty selection leaves the stored name unchanged.
    ''' </summary>
    Private Sub SaveState()
        With g_OSCfg
            If Not cmbLUGrdShpFileName.SelectedItem Is Nothing Then
                .LUGrdShapeName = cmbLUGrdShpFileName.SelectedItem.ToString
            End If
        End With
    End Sub

    ''' <summary>
    ''' State is saved on every close. A user close is cancelled and the form hidden, so the same
    ''' instance and its tables can be shown again.
    ''' </summary>
    Private Sub frmLUSoilsSlope_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveState()
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub frmLUSoilsSlope_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        rbSingleSlope.Checked = True

        ' Multiple-slope mode offers between 2 and 5 slope classes.
        cmbClasses.Items.Add("2")
        cmbClasses.Items.Add("3")
        cmbClasses.Items.Add("4")
        cmbClasses.Items.Add("5")

        rbMultipleSlope.Checked = False
        gbSlope.Enabled = False
        ' Setting the button on, off and on again makes its CheckedChanged handler run even if it
        ' started checked.
        rbnStatsgo.Checked = True
        rbnStatsgo.Checked = False
        rbnStatsgo.Checked = True
    End Sub

    Private Sub rbMultipleSlope_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbMultipleSlope.CheckedChanged
        gbSlope.Enabled = True
    End Sub

    ''' <summary>
    ''' Going back to a single slope clears every multiple-slope input and empties the class grid,
    ''' including its columns.
    ''' </summary>
    Private Sub rbSingleSlope_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSingleSlope.CheckedChanged
        gbSlope.Enabled = False
        cmbCurentSlopeClass.Text = ""
        cmbClasses.Text = ""
        txtUpperLimit.Text = ""
        If DataGridView3.RowCount > 0 Then
            DataGridView3.Rows.Clear()
            DataGridView3.Columns.Clear()
            DataGridView3.Refresh()
        End If
    End Sub

End Class
