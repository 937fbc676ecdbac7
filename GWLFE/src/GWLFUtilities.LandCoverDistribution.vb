' Builds a table of land cover area for each basin selected on the map, saves it to a table file
' and shows it in a grid dialog. The table starts with fourteen fixed rows, one per land use code
' plus a Total row. For each selected basin, the code clips the land use grid, and the unpaved
' road layer when there is one, to the basin polygon. It counts grid cells per code, converts the
' counts to area and appends one column per basin, then adds a Total column summed across basins.
' The saved table is reopened to fill the dialog, and the clip folder's .shp and .bgd files are
' deleted once the dialog closes. Module state shared with other routines includes SelectedShapes,
' ClipPath, BasinID, BasinPoly, the LuArea fields, UnpavedFlag and UnpavedRdLen.
Imports System
Imports System.Drawing
Imports System.IO
Imports System.Math
Imports System.Data
Imports System.Windows.Forms
Imports MapWinInterfaces

Partial Module GWLFUtilities

    ''' <summary>
    ''' Produces both the saved table and the dialog in one pass; every area figure reaches the
    ''' dialog only through the table file written first.
    ''' </summary>
    Public Sub LandCoverDistribution()
        Dim NewFile As New FrmErrorLog
        Dim BasinShapefile As New MapWinGIS.Shapefile
        Dim UnpavedShapeFile As New MapWinGIS.Shapefile
        Dim LandUseGrd As New MapWinGIS.Grid
        Dim ClipGrid As New MapWinGIS.Grid
        Dim LUGrdHead As New MapWinGIS.GridHeader
        Dim LandTable As New MapWinGIS.Table
        Dim BasinIDindx As Integer
        Dim luIndx As Integer
        Dim unpvdIndx As Integer
        Dim SelectedBsnCount As Short
        Dim LndFldCount As Integer
        Dim LUClipper As String
        Dim CellSize As Integer
        Dim LuRowCnt As Integer
        Dim LuColCnt As Integer
        Dim LuCode As Integer
        Dim LUCntr1, LUCntr2, LUCntr3, LUCntr4, LUCntr5, LUCntr7, LUCntr8, LUCntr9,
        LUCntr10, LUCntr11, LUCntr13, LUCntr16, LUCntr17 As Integer
        Dim TotLuArea As Double
        Dim TotLU1, TotLU2, TotLU3, TotLU4, TotLU5, TotLU7, TotLU8, TotLU9,
        TotLU10, TotLU11, TotLU13, TotLU16, TotLU17 As Double
        Dim basinlutot As Double

        ' The output path comes from the FrmErrorLog object: SaveLandDistFile is given TempPath,
        ' and its LandCovPath is then read back as the table location.
        NewFile.SaveLandDistFile(TempPath)
        LandCoverPath = NewFile.LandCovPath

        ' Any earlier table at the path is removed so CreateNew below starts from an empty file.
        If File.Exists(LandCoverPath) Then File.Delete(LandCoverPath)
        ''create the land use table
        'Create new Field object'
        Dim ColField As New MapWinGIS.Field
        ColField.Name = "Value"
        Dim ColField2 As New MapWinGIS.Field
        ColField2.Name = "Landuse"
        ' This one field object is reused for every basin column and the final Total column; only
        ' its Name changes before each insert.
        Dim ColField3 As New MapWinGIS.Field

        'Open Table'
        Dim NewTable As MapWinGIS.Table = LandTable
        ' NewTable is the same object as LandTable, and so are LuTable, FieldTable and ValueTable
        ' later, so each must be closed before the next Open on the same file.
        NewTable.CreateNew(LandCoverPath)

        NewTable.StartEditingTable()  'Start Edit Mode'
        NewTable.EditInsertField(ColField, 0)
        NewTable.EditInsertField(ColField2, 1)

        ' Row positions are fixed here and every later write depends on them: rows 0 to 12 hold
        ' codes 1-5, 7-11, 13, 16 and 17, and row 13 (code 18) is Total. Codes 6, 12, 14 and 15
        ' have no row.
        For indx = 0 To 13
            If indx = 0 Then
                NewTable.EditInsertRow(indx)
                NewTable.EditCellValue(0, indx, 1)
                NewTable.EditCellValue(1, indx, "Water Bodies")
            End If
            If indx = 1 Then
                NewTable.EditInsertRow(indx)
                NewTable.EditCellValue(0, indx, 2)
                NewTable.EditCellValue(1, indx, "Low Development")
            End If
            If indx = 2 Then
                NewTable.EditInsertRow(indx)
                NewTable.EditCellValue(0, indx, 3)
                NewTable.EditCellValue(1, indx, "High Development")
            End If
            If indx = 3 Then
                NewTable.EditInsertRow(indx)
                NewTable.EditCellValue(0, indx, 4)
                NewTable.EditCellValue(1, indx, "Hay/Pasture")
            End If
            If indx = 4 Then
                NewTable.EditInsertRow(indx)
                NewTable.EditCellValue(0, indx, 5)
                NewTable.EditCellValue(1, indx, "Row Crops")
            End If
            If indx = 5 Then
                NewTable.EditInsertRow(indx)
                NewTable.EditCellValue(0, indx, 7)
                NewTable.EditCellValue(1, indx, "Coniferous Forest")
            End If
            If indx = 6 Then
                NewTable.EditInsertRow(indx)
                NewTable.EditCellValue(0, indx, 8)
                NewTable.EditCellValue(1, indx, "Mixed Forest")
            End If
            If indx = 7 Then
                NewTable.EditInsertRow(indx)
                NewTable.EditCellValue(0, indx, 9)
                NewTable.EditCellValue(1, indx, "Deciduous Forest")
            End If
            If indx = 8 Then
                NewTable.EditInsertRow(indx)
                NewTable.EditCellValue(0, indx, 10)
                NewTable.EditCellValue(1, indx, "Woody Wetland")
            End If
            If indx = 9 Then
                NewTable.EditInsertRow(indx)
                NewTable.EditCellValue(0, indx, 11)
                NewTable.EditCellValue(1, indx, "Emergent Wetland")
            End If
            If indx = 10 Then
                NewTable.EditInsertRow(indx)
                NewTable.EditCellValue(0, indx, 13)
                NewTable.EditCellValue(1, indx, "Coal Mines")
            End If
            If indx = 11 Then
                NewTable.EditInsertRow(indx)
                NewTable.EditCellValue(0, indx, 16)
                NewTable.EditCellValue(1, indx, "Turf/Golf")
            End If
            If indx = 12 Then
                NewTable.EditInsertRow(indx)
                NewTable.EditCellValue(0, indx, 17)
                NewTable.EditCellValue(1, indx, "Unpaved Roads")
            End If
            If indx = 13 Then
                NewTable.EditInsertRow(indx)
                NewTable.EditCellValue(0, indx, 18)
                NewTable.EditCellValue(1, indx, "Total")
            End If

        Next

        NewTable.StopEditingTable()

        NewTable.Close()
        NewTable = Nothing

        ' Layers are matched by lowercase name, so if two layers share a name the later one wins.
        ' BasinIDindx stays 0 when no field is named ID. UnpavedFlag is set to 1 only when an
        ' "unpaved" layer exists, and this routine never sets it back to 0.
        For lyr = 0 To g_MapWin.Layers.NumLayers - 1
            If g_MapWin.Layers(lyr).Name.ToLower = "basins" Then
                BasinShapefile = g_MapWin.Layers(lyr).GetObject
                For fld = 0 To BasinShapefile.NumFields - 1
                    If BasinShapefile.Field(fld).Name.ToUpper = "ID" Then BasinIDindx = fld
                Next
            End If
            If g_MapWin.Layers(lyr).Name.ToLower = "landuse" Then
                LandUseGrd = g_MapWin.Layers(lyr).GetGridObject
                luIndx = lyr
            End If
            If g_MapWin.Layers(lyr).Name.ToLower = "unpaved" Then
                UnpavedShapeFile = g_MapWin.Layers(lyr).GetObject
                UnpavedFlag = 1
                unpvdIndx = lyr
            End If
        Next

        SelectedBsnCount = CShort(SelectedShapes.Count)
        ' Basin columns start at field 2 because fields 0 and 1 are Value and Landuse.
        LndFldCount = 2
        'Open Table'
        Dim LuTable As MapWinGIS.Table = LandTable
        LuTable.Open(LandCoverPath)

        ' With no selected basins this loop is skipped, and only a Total column of zeros is
        ' written.
        For i = 0 To SelectedBsnCount - 1
            ' Progress is the share of basins reached so far. For example, with 3 basins the first
            ' pass gives CInt(33.33) = 33 and the last gives 100.
            g_MapWin.StatusBar.ProgressBarValue = CInt(((i + 1) / SelectedBsnCount) * 100)
            ' The per-basin counters and areas are reset on every pass, but the TotLU sums are
            ' not, so they gather across all selected basins.
            LUCntr1 = 0
            LUCntr2 = 0
            LUCntr3 = 0
            LUCntr4 = 0
            LUCntr5 = 0
            LUCntr7 = 0
            LUCntr8 = 0
            LUCntr9 = 0
            LUCntr10 = 0
            LUCntr11 = 0
            LUCntr13 = 0
            LUCntr16 = 0
            LUCntr17 = 0
            LuArea1 = 0
            LuArea2 = 0
            LuArea3 = 0
            LuArea4 = 0
            LuArea5 = 0
            LuArea7 = 0
            LuArea8 = 0
            LuArea9 = 0
            LuArea10 = 0
            LuArea11 = 0
            LuArea13 = 0
            LuArea16 = 0
            LuArea17 = 0
            TotLuArea = 0
            UnpavedRdLen = 0
            Dim ShapeNum = CShort(SelectedShapes(i))
            BasinID = BasinShapefile.CellValue(BasinIDindx, ShapeNum)
            BasinPoly = BasinShapefile.Shape(ShapeNum)
            ' The unpaved clip is made before the grid clip and before UnpavedRdArea, which reads
            ' it.
            If UnpavedFlag = 1 Then
                ' Clip file names and the column name both use BasinID. Two selected basins with
                ' the same ID therefore share the same file names.
                ' UnpavedRdArea reads the clip under this name.
                Dim upflnm = ClipPath & "unpavedclip" & BasinID & ".shp"
                ClipShapeFiles(UnpavedShapeFile.Filename, upflnm, BasinPoly, unpvdIndx)
            End If
            ' Each basin gets its own grid clip file, named by its ID inside ClipPath.
            LUClipper = ClipPath & "luCov" & BasinID & ".bgd"
            ClipGridFiles(LandUseGrd.Filename, LUClipper, BasinPoly, luIndx)
            ' This call sits after the clips and after the reset of LuArea17 and UnpavedRdLen, and
            ' before the sum. UnpavedRdArea leaves the road area in LuArea11, which the grid count
            ' below reuses for Emergent Wetland, so the Unpaved Roads row takes it over first.
            If UnpavedFlag = 1 Then Call UnpavedRdArea() : LuArea17 = LuArea11
            ' ClipGrid is reused for every basin, which is why the grid is closed after counting
            ' and before the next basin opens it.
            Dim LUClpGrd As MapWinGIS.Grid = ClipGrid
            LUClpGrd.Open(LUClipper, MapWinGIS.GridDataType.UnknownDataType)

            LUGrdHead.CopyFrom(LUClpGrd.Header)
            ' CInt rounds the cell width to a whole number with banker's rounding, so 30.0 stays
            ' 30 but 12.5 becomes 12, and all areas are computed from that rounded size.
            CellSize = CInt(LUGrdHead.dX)
            LuRowCnt = LUGrdHead.NumberRows
            LuColCnt = LUGrdHead.NumberCols

            'find out how many cells are in each unit area
            'LUCntr1 = the number of grid cells evaluated that have a value of the landuse of the basin being evaluated
            For Rw = 0 To LuRowCnt - 1
                For Clm = 0 To LuColCnt - 1
                    ' Value takes the column first, then the row. Cells with any code not listed
                    ' below, including 17, add to no counter, so Unpaved Roads area comes only
                    ' from the road clip.
                    LuCode = LUClpGrd.Value(Clm, Rw)
                    If LuCode = 1 Then LUCntr1 = LUCntr1 + 1
                    If LuCode = 2 Then LUCntr2 = LUCntr2 + 1
                    If LuCode = 3 Then LUCntr3 = LUCntr3 + 1
                    If LuCode = 4 Then LUCntr4 = LUCntr4 + 1
                    If LuCode = 5 Then LUCntr5 = LUCntr5 + 1
                    If LuCode = 7 Then LUCntr7 = LUCntr7 + 1
                    If LuCode = 8 Then LUCntr8 = LUCntr8 + 1
                    If LuCode = 9 Then LUCntr9 = LUCntr9 + 1
                    If LuCode = 10 Then LUCntr10 = LUCntr10 + 1
                    If LuCode = 11 Then LUCntr11 = LUCntr11 + 1
                    If LuCode = 13 Then LUCntr13 = LUCntr13 + 1
                    If LuCode = 16 Then LUCntr16 = LUCntr16 + 1
                Next
            Next

            'Total landuse area in the current basin
            LuArea1 = Format(LUCntr1 * (CellSize ^ 2) / 10000, "0.0")
            ' Each area is count × cell size² / 10000, formatted to one decimal and converted back
            ' on assignment. For example, 250 cells of size 30 give 250 × 900 / 10000 = 22.5.
            LuArea2 = Format(LUCntr2 * (CellSize ^ 2) / 10000, "0.0")
            LuArea3 = Format(LUCntr3 * (CellSize ^ 2) / 10000, "0.0")
            LuArea4 = Format(LUCntr4 * (CellSize ^ 2) / 10000, "0.0")
            LuArea5 = Format(LUCntr5 * (CellSize ^ 2) / 10000, "0.0")
            LuArea7 = Format(LUCntr7 * (CellSize ^ 2) / 10000, "0.0")
            LuArea8 = Format(LUCntr8 * (CellSize ^ 2) / 10000, "0.0")
            LuArea9 = Format(LUCntr9 * (CellSize ^ 2) / 10000, "0.0")
            LuArea10 = Format(LUCntr10 * (CellSize ^ 2) / 10000, "0.0")
            LuArea11 = Format(LUCntr11 * (CellSize ^ 2) / 10000, "0.0")
            LuArea13 = Format(LUCntr13 * (CellSize ^ 2) / 10000, "0.0")
            LuArea16 = Format(LUCntr16 * (CellSize ^ 2) / 10000, "0.0")
            ' LuArea17 holds the road area set before the count, or 0 when there is no unpaved
            ' layer, so the basin total is the grid-class area plus the road area.
            TotLuArea = (LuArea1 + LuArea2 + LuArea3 + LuArea4 + LuArea5 + LuArea7 + LuArea8 + LuArea9 + LuArea10 + LuArea11 + LuArea13 + LuArea16 + LuArea17)
            ' Closing here releases the shared grid object before the next basin reopens it with
            ' another file.
            LUClpGrd.Close()

            'add the land use areas for the current basin to the total land use area
            TotLU1 = TotLU1 + LuArea1
            ' These running sums become the Total column after the loop, each one the sum of a
            ' class over all selected basins.
            TotLU2 = TotLU2 + LuArea2
            TotLU3 = TotLU3 + LuArea3
            TotLU4 = TotLU4 + LuArea4
            TotLU5 = TotLU5 + LuArea5
            TotLU7 = TotLU7 + LuArea7
            TotLU8 = TotLU8 + LuArea8
            TotLU9 = TotLU9 + LuArea9
            TotLU10 = TotLU10 + LuArea10
            TotLU11 = TotLU11 + LuArea11
            TotLU13 = TotLU13 + LuArea13
            TotLU16 = TotLU16 + LuArea16
            TotLU17 = TotLU17 + LuArea17
            LUClpGrd = Nothing
            ' The basin column is named from its ID. Two selected basins with the same ID get
            ' columns with the same name.
            ColField3.Name = "ID_" & BasinID

            'Add the above information to new columns'
            LuTable.StartEditingTable()  'Start Edit Mode'
            ' Each basin's field goes after the previous ones. The 14 values are written as
            ' strings into rows 0 to 13 in the same order the rows were created.
            LuTable.EditInsertField(ColField3, LndFldCount)
            LuTable.EditCellValue(LndFldCount, 0, LuArea1.ToString)
            LuTable.EditCellValue(LndFldCount, 1, LuArea2.ToString)
            LuTable.EditCellValue(LndFldCount, 2, LuArea3.ToString)
            LuTable.EditCellValue(LndFldCount, 3, LuArea4.ToString)
            LuTable.EditCellValue(LndFldCount, 4, LuArea5.ToString)
            LuTable.EditCellValue(LndFldCount, 5, LuArea7.ToString)
            LuTable.EditCellValue(LndFldCount, 6, LuArea8.ToString)
            LuTable.EditCellValue(LndFldCount, 7, LuArea9.ToString)
            LuTable.EditCellValue(LndFldCount, 8, LuArea10.ToString)
            LuTable.EditCellValue(LndFldCount, 9, LuArea11.ToString)
            LuTable.EditCellValue(LndFldCount, 10, LuArea13.ToString)
            LuTable.EditCellValue(LndFldCount, 11, LuArea16.ToString)
            LuTable.EditCellValue(LndFldCount, 12, LuArea17.ToString)
            ' Row 13 gets this basin's total, including the unpaved road area.
            LuTable.EditCellValue(LndFldCount, 13, TotLuArea.ToString)

            LuTable.StopEditingTable()

            LndFldCount = LndFldCount + 1
        Next
        ' basinlutot starts at 0, so after one addition it equals the grand total over all classes
        ' and basins. For example, class totals of 22.5 and 10.0 give 32.5.
        basinlutot = basinlutot + TotLU1 + TotLU2 + TotLU3 + TotLU4 + TotLU5 + TotLU7 + TotLU8 + TotLU9 + TotLU10 + TotLU11 + TotLU13 + TotLU16 + TotLU17
        ' The same field object is renamed and inserted once more as the last column, holding the
        ' cross-basin sums.
        ColField3.Name = "Total"

        ''Add the above information to new columns'
        LuTable.StartEditingTable()  'Start Edit Mode'
        LuTable.EditInsertField(ColField3, LndFldCount)
        LuTable.EditCellValue(LndFldCount, 0, TotLU1.ToString)
        LuTable.EditCellValue(LndFldCount, 1, TotLU2.ToString)
        LuTable.EditCellValue(LndFldCount, 2, TotLU3.ToString)
        LuTable.EditCellValue(LndFldCount, 3, TotLU4.ToString)
        LuTable.EditCellValue(LndFldCount, 4, TotLU5.ToString)
        LuTable.EditCellValue(LndFldCount, 5, TotLU7.ToString)
        LuTable.EditCellValue(LndFldCount, 6, TotLU8.ToString)
        LuTable.EditCellValue(LndFldCount, 7, TotLU9.ToString)
        LuTable.EditCellValue(LndFldCount, 8, TotLU10.ToString)
        LuTable.EditCellValue(LndFldCount, 9, TotLU11.ToString)
        LuTable.EditCellValue(LndFldCount, 10, TotLU13.ToString)
        LuTable.EditCellValue(LndFldCount, 11, TotLU16.ToString)
        LuTable.EditCellValue(LndFldCount, 12, TotLU17.ToString)
        LuTable.EditCellValue(LndFldCount, 13, basinlutot.ToString)
        LuTable.StopEditingTable()
        LuTable.Close()
        LuTable = Nothing
        ' Once the table is complete, the map selection, status text and progress bar are cleared
        ' before the results form opens.
        g_MapWin.View.ClearSelectedShapes()
        g_MapWin.StatusBar.Item(2).Text = ""
        g_MapWin.StatusBar.ShowProgressBar = False

        Call ResetButtonSettings()
        ClearBasins()

        ' The dialog's columns come from the saved table, not from the in-memory sums, so what is
        ' shown is what was written.
        Dim FormLU As New LandCover
        Dim NewStyle As New System.Windows.Forms.DataGridViewCellStyle
        NewStyle.BackColor = Color.Ivory
        NewStyle.Font = New Font("Verdana", 9, FontStyle.Italic)
        FormLU.DataGridView1.ColumnHeadersDefaultCellStyle = NewStyle
        FormLU.DataGridView1.ColumnHeadersVisible = True

        Dim FieldTable As MapWinGIS.Table = LandTable
        FieldTable.Open(LandCoverPath)

        'Add the Basin and Area Columns
        Dim indexNum As Integer
        ' The field count is 2 + number of basins + 1. For example, 3 basins give 6 columns:
        ' Value, Landuse, three ID columns and Total.
        indexNum = FieldTable.NumFields
        FormLU.DataGridView1.ColumnCount = indexNum
        FormLU.DataGridView1.Columns(0).Name = "Value"
        FormLU.DataGridView1.Columns(1).Name = "Landuse"

        For i = 2 To indexNum - 1
            FormLU.DataGridView1.Columns(i).Name = FieldTable.Field(i).Name
        Next

        FieldTable = Nothing
        ' One array per table row holds that row's cells. Elements 0 and 1 are the code and name,
        ' filled just below, and elements 2 onward come from the table.
        Dim LuString1(indexNum), LuString2(indexNum), LuString3(indexNum), LuString4(indexNum), LuString5(indexNum),
        LuString7(indexNum), LuString8(indexNum), LuString9(indexNum), LuString10(indexNum), LuString11(indexNum),
        LuString13(indexNum), LuString16(indexNum), LuString17(indexNum), LuString18(indexNum) As String

        LuString1(0) = "1" : LuString1(1) = "Water Bodies"
        LuString2(0) = "2" : LuString2(1) = "Low Development"
        LuString3(0) = "3" : LuString3(1) = "High Development"
        LuString4(0) = "4" : LuString4(1) = "Hay/Pasture"
        LuString5(0) = "5" : LuString5(1) = "Row Crops"
        LuString7(0) = "7" : LuString7(1) = "Coniferous Forest"
        LuString8(0) = "8" : LuString8(1) = "Mixed Forest"
        LuString9(0) = "9" : LuString9(1) = "Deciduous Forest"
        LuString10(0) = "10" : LuString10(1) = "Woody Wetland"
        LuString11(0) = "11" : LuString11(1) = "Emergent Wetland"
        LuString13(0) = "13" : LuString13(1) = "Coal Mines"
        LuString16(0) = "16" : LuString16(1) = "Turf/Golf"
        LuString17(0) = "17" : LuString17(1) = "Unpaved Roads"
        LuString18(0) = "18" : LuString18(1) = "Total"

        'Open Table'
        Dim ValueTable As MapWinGIS.Table = LandTable
        ValueTable.Open(LandCoverPath)

        ' Table row r is copied into the array for the land use at that row position, following
        ' the fixed row order set when the table was created; field f lands in element f so it
        ' lines up with grid column f.
        For r = 0 To ValueTable.NumRows - 1
            For f = 2 To indexNum - 1
                If r = 0 Then LuString1(f) = ValueTable.CellValue(f, r)
                If r = 1 Then LuString2(f) = ValueTable.CellValue(f, r)
                If r = 2 Then LuString3(f) = ValueTable.CellValue(f, r)
                If r = 3 Then LuString4(f) = ValueTable.CellValue(f, r)
                If r = 4 Then LuString5(f) = ValueTable.CellValue(f, r)
                If r = 5 Then LuString7(f) = ValueTable.CellValue(f, r)
                If r = 6 Then LuString8(f) = ValueTable.CellValue(f, r)
                If r = 7 Then LuString9(f) = ValueTable.CellValue(f, r)
                If r = 8 Then LuString10(f) = ValueTable.CellValue(f, r)
                If r = 9 Then LuString11(f) = ValueTable.CellValue(f, r)
                If r = 10 Then LuString13(f) = ValueTable.CellValue(f, r)
                If r = 11 Then LuString16(f) = ValueTable.CellValue(f, r)
                If r = 12 Then LuString17(f) = ValueTable.CellValue(f, r)
                If r = 13 Then LuString18(f) = ValueTable.CellValue(f, r)
            Next

        Next
        ValueTable.Close()
        ValueTable = Nothing
        ' The arrays are listed in the table's row order, so grid rows appear in the same order as
        ' the saved table.
        Dim rows As Object() = New Object(13) {LuString1, LuString2, LuString3, LuString4, LuString5,
        LuString7, LuString8, LuString9, LuString10, LuString11,
        LuString13, LuString16, LuString17, LuString18}

        ' Each string array becomes one grid row, with element i going to column i.
        For Each rowArray() As String In rows
            FormLU.DataGridView1.Rows.Add(rowArray)
        Next

        ' ShowDialog blocks, so the clip files below are deleted only after the user closes the
        ' results form.
        FormLU.ShowDialog()

        ''''Delete the shapefiles from the clip folder
        Dim Filedel As String
        ' Every .shp and .bgd file in ClipPath is collected, not just those made during this call.
        Dim Filestodel As String() = Directory.GetFiles(ClipPath, "*.shp")
        Dim ClipFiles As String() = Directory.GetFiles(ClipPath, "*.bgd")

        For i = 0 To Filestodel.GetLength(0) - 1
            Filedel = Filestodel(i)
            ' killShapefile is called once for each .shp path found above.
            killShapefile(Filedel)
        Next

        Dim GrdClpNm As String
        Dim rrnm As Integer

        For rrnm = 0 To ClipFiles.GetLength(0) - 1
            GrdClpNm = ClipFiles(rrnm)
            ' KillGridFile is called once for each .bgd grid clip path found above.
            KillGridFile(GrdClpNm)
        Next

    End Sub

End Module
