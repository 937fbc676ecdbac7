' Measures land cover inside an urban-area grid. It counts land-use grid cells whose centres fall
' on data cells of that grid, converts the counts to rounded areas, and shrinks nine non-developed
' categories to make room for unpaved-road area. The results go into shared public variables as
' seventeen "label,value" strings plus a developed-land total.
Option Strict Off
Option Explicit On
Imports System
Imports VB = Microsoft.VisualBasic
Imports atcWDM
Imports atcUtility
Imports atcData

Partial Module GWLFUtilities

    ''' <summary>
    ''' The urban-area grid is opened first, so a failed land-use open must close it before leaving.
    ''' Each land-use cell is mapped to the urban-area grid through projected coordinates, so the
    ''' two grids need not share extent or resolution.
    ''' </summary>
    Private Sub UAsGridAnalysis(ByVal LuGrPath As String, ByVal UAsGrPath As String)

        Dim result As Boolean
        Dim col As System.Int32
        Dim row As System.Int32
        Dim LCellSize As Double
        Dim LLand As Short
        Dim LuGrid As New MapWinGIS.Grid
        Dim LuGridHeader As MapWinGIS.GridHeader
        Dim NumRows As Integer
        Dim NumCols As Integer
        ' Slot 0 is never used. Slots 1 to 16 hold the per-category counts filled in the cell
        ' loop.
        Dim CellCount(16) As Integer
        Dim Hay, Crop, Forest, Wetland, Disturb, Turfgrass, OpenLand, BareRock, Sandy, LD, MD, HD, LDRes, MDRes, HDRes, Water, UnpRoads As Double
        Dim TotalPAs As Double
        Dim UAsGrid As New MapWinGIS.Grid
        Dim UAsGridHeader As MapWinGIS.GridHeader
        Dim UnAllGridNoDataVal As Double
        Dim UCol, URow As Integer
        Dim UGridVal As Double
        Dim X, Y As Double
        Dim Utils As New MapWinGIS.Utils
        Dim UAs As Double

        LuGridHeader = New MapWinGIS.GridHeader
        UAsGridHeader = New MapWinGIS.GridHeader

        result = UAsGrid.Open(UAsGrPath)
        If result = False Then
            MsgBox("Clipped UAs grid could not be opened")
            Exit Sub
        End If

        UAsGridHeader.CopyFrom(UAsGrid.Header)
        UnAllGridNoDataVal = UAsGridHeader.NodataValue

        For x = 1 To 16
            CellCount(x) = 0
        Next

        result = LuGrid.Open(LuGrPath)
        If result = False Then
            MsgBox("Clipped Landuse grid could not be opened")
            UAsGrid.Close()
            Exit Sub
        End If

        LuGridHeader.CopyFrom(LuGrid.Header)
        ' Cell area is taken as dX squared, so dY is ignored. With dX of 30, each cell is 900
        ' square units, and 100 cells give 90000 / 10000 = 9.
        LCellSize = LuGridHeader.dX
        NumRows = LuGridHeader.NumberRows
        NumCols = LuGridHeader.NumberCols

        For row = 0 To NumRows - 1
            For col = 0 To NumCols - 1
                LLand = LuGrid.Value(col, row)
                LuGrid.CellToProj(col, row, X, Y)
                UAsGrid.ProjToCell(X, Y, UCol, URow)
                UGridVal = UAsGrid.Value(UCol, URow)

                ' Only land-use cells that land on a non-nodata cell of the urban-area grid are
                ' counted.
                If UGridVal <> UnAllGridNoDataVal Then
                    ' Every code from 1 to 22 goes to exactly one slot, some slots take several
                    ' codes, and any other code is counted nowhere.
                    If LLand = 4 Then CellCount(1) += 1 'I've set landcovers 1-16 here
                    If LLand = 5 Or LLand = 6 Then CellCount(2) += 1
                    If LLand = 7 Or LLand = 8 Or LLand = 9 Then CellCount(3) += 1
                    If LLand = 10 Or LLand = 11 Then CellCount(4) += 1
                    If LLand = 12 Or LLand = 13 Or LLand = 15 Then CellCount(5) += 1
                    If LLand = 16 Then CellCount(6) += 1
                    If LLand = 21 Then CellCount(7) += 1
                    If LLand = 22 Then CellCount(8) += 1
                    If LLand = 14 Then CellCount(9) += 1
                    If LLand = 2 Then CellCount(10) += 1
                    If LLand = 20 Then CellCount(11) += 1
                    If LLand = 3 Then CellCount(12) += 1
                    If LLand = 17 Then CellCount(13) += 1
                    If LLand = 18 Then CellCount(14) += 1
                    If LLand = 19 Then CellCount(15) += 1
                    If LLand = 1 Then CellCount(16) += 1
                End If
            Next col
        Next row

        ' Both grids are closed here because nothing below reads them again.
        LuGrid.Close()
        UAsGrid.Close()

        Hay = Math.Round(CellCount(1) * (LCellSize ^ 2) / 10000)
        Crop = Math.Round(CellCount(2) * (LCellSize ^ 2) / 10000)
        Forest = Math.Round(CellCount(3) * (LCellSize ^ 2) / 10000)
        Wetland = Math.Round(CellCount(4) * (LCellSize ^ 2) / 10000)
        Disturb = Math.Round(CellCount(5) * (LCellSize ^ 2) / 10000)
        Turfgrass = Math.Round(CellCount(6) * (LCellSize ^ 2) / 10000)
        OpenLand = Math.Round(CellCount(7) * (LCellSize ^ 2) / 10000)
        BareRock = Math.Round(CellCount(8) * (LCellSize ^ 2) / 10000)
        Sandy = Math.Round(CellCount(9) * (LCellSize ^ 2) / 10000)
        ' The road area comes only from the stored road length times a fixed factor, scaled by
        ' 10000 and rounded. It does not depend on the grids.
        UnpRoads = Math.Round(PublicVariables.UA_UnpavedRdLen * 5.4864 / 10000)

        TotalPAs = (Hay + Crop + Forest + Wetland + Disturb + Turfgrass + OpenLand + BareRock + Sandy)
        ' Every one of the nine pervious totals is scaled by this factor. For example, totals of
        ' 200 and roads of 10 give 0.95, so Hay of 40 becomes 38.
        UAs = (1 - (UnpRoads / TotalPAs))
        ' With no pervious cells and no roads, the 0/0 division gives NaN. With roads but no
        ' pervious cells, it gives negative infinity. Both cases fall back to 1.0, which means no
        ' scaling.
        If UAs.ToString.ToLower = "nan" Then UAs = 1.0 'Case of 0/0
        If Double.IsInfinity(UAs) Then UAs = 1.0

        Hay = Math.Round(Hay * UAs)
        Crop = Math.Round(Crop * UAs)
        Forest = Math.Round(Forest * UAs)
        Wetland = Math.Round(Wetland * UAs)
        Disturb = Math.Round(Disturb * UAs)
        Turfgrass = Math.Round(Turfgrass * UAs)
        OpenLand = Math.Round(OpenLand * UAs)
        BareRock = Math.Round(BareRock * UAs)
        Sandy = Math.Round(Sandy * UAs)

        ' The developed and water categories are left unscaled. The six developed ones are summed
        ' into UADevLand just below.
        LD = Math.Round(CellCount(10) * (LCellSize ^ 2) / 10000)
        MD = Math.Round(CellCount(11) * (LCellSize ^ 2) / 10000)
        HD = Math.Round(CellCount(12) * (LCellSize ^ 2) / 10000)
        LDRes = Math.Round(CellCount(13) * (LCellSize ^ 2) / 10000)
        MDRes = Math.Round(CellCount(14) * (LCellSize ^ 2) / 10000)
        HDRes = Math.Round(CellCount(15) * (LCellSize ^ 2) / 10000)
        Water = Math.Round(CellCount(16) * (LCellSize ^ 2) / 10000)

        'Accumulate devloped acreage for runoff curve number
        PublicVariables.UADevLand = (LD + MD + HD + LDRes + MDRes + HDRes)

        ' Entries are appended in a fixed order and the list is never cleared here, so a second
        ' call adds another seventeen entries.
        PublicVariables.UADataList.Add("Hay," & Hay)
        PublicVariables.UADataList.Add("Cropland," & Crop)
        PublicVariables.UADataList.Add("Forest," & Forest)
        PublicVariables.UADataList.Add("Wetland," & Wetland)
        PublicVariables.UADataList.Add("Disturbed Land," & Disturb)
        PublicVariables.UADataList.Add("Turfgrass," & Turfgrass)
        PublicVariables.UADataList.Add("Open Land," & OpenLand)
        PublicVariables.UADataList.Add("Bare Rock," & BareRock)
        PublicVariables.UADataList.Add("Sandy Areas," & Sandy)
        PublicVariables.UADataList.Add("Unpaved Roads," & UnpRoads)
        PublicVariables.UADataList.Add("LD Mixed," & LD)
        PublicVariables.UADataList.Add("MD Mixed," & MD)
        PublicVariables.UADataList.Add("HD Mixed," & HD)
        PublicVariables.UADataList.Add("LD Residential," & LDRes)
        PublicVariables.UADataList.Add("MD Residential," & MDRes)
        PublicVariables.UADataList.Add("HD Residential," & HDRes)
        PublicVariables.UADataList.Add("Water," & Water)

    End Sub

    ''' <summary>
    ''' The body is empty, so calling this does nothing.
    ''' </summary>
    Private Sub OldCodeRepository()

    End Sub

End Module
