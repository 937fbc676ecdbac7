' Reads one point source's monthly flow, nitrogen and phosphorus values, lets them be edited, then
' saves them and marks the point on the map. EditPointSourceData reads the row for PointId from
' the fixed-layout table at FullDbfFilePath and turns the nitrogen and phosphorus amounts into
' concentrations. It passes these, with the flows and CSOFlag, to EditPtSrc.OpenDbfFile through
' the module arrays PtSrcFlow, PtSrcNitro and PtSrcPhos. If PtSrcEdited is True after that call,
' the arrays are written back to the table and the PTEDIT field of the point in PtDbfPath is set.
' The "point sources" layer is then recolored by that field.
Imports MapWindow.Interfaces
Imports MapWinGIS
Imports System.IO

Partial Module GWLFUtilities

    ''' <summary>
    ''' Edit point sources 
    ''' </summary>
    Private Sub EditPointSourceData(ByVal PointId As Integer, ByVal PtDbfPath As String)
        ' Column index of the combined sewer overflow flag. It is set only when the point source
        ' table exists, and is reused by the write-back code, which also runs only when that file
        ' exists.
        Dim CSOFlagCol As Integer

        ' Column indexes for the monthly flow, nitrogen and phosphorus fields. They are fixed
        ' positions assigned below, not looked up by field name.
        Dim FlowJanCol, FlowFebCol, FlowMarCol, FlowAprCol, FlowMayCol, FlowJunCol, FlowJulCol, FlowAugCol, FlowSepCol, FlowOctCol, FlowNovCol, FlowDecCol As Short
        Dim IDCol As Short
        Dim NitroJanCol, NitroFebCol, NitroMarCol, NitroAprCol, NitroMayCol, NitroJunCol, NitroJulCol, NitroAugCol, NitroSepCol, NitroOctCol, NitroNovCol, NitroDecCol As Short
        Dim PhosJanCol, PhosFebCol, PhosMarCol, PhosAprCol, PhosMayCol, PhosJunCol, PhosJulCol, PhosAugCol, PhosSepCol, PhosOctCol, PhosNovCol, PhosDecCol As Short
        ' Column indexes in the point attribute table at PtDbfPath. They are found by field name,
        ' and if a name is absent the index keeps its default of 0.
        Dim PtEditCol, PtIDCol As Integer
        ' Monthly totals: each month's flow times 3785411.784 times the days in that month. They
        ' are the divisors for the concentration step.
        Dim Jan, Feb, Mar, Apr, May, Jun, Jul, Aug, Sep, Oct, Nov, Dec As Double
        Dim JanFlow As Double
        Dim FebFlow As Double
        Dim MarFlow As Double
        Dim AprFlow As Double
        Dim MayFlow As Double
        Dim JunFlow As Double
        Dim JulFlow As Double
        Dim AugFlow As Double
        Dim SepFlow As Double
        Dim OctFlow As Double
        Dim NovFlow As Double
        Dim DecFlow As Double
        ' Helper whose OpenDbfFile receives the monthly arrays, PointId and CSOFlag after the
        ' table has been read.
        Dim EditPtSrcPtDbf As New EditPtSrc
        ' True once a table row with PointId has been read. It chooses between updating that row
        ' and appending a new one on save.
        Dim NewData As Boolean
        Dim JanNitro, FebNitro, MarNitro, AprNitro, MayNitro, JunNitro, JulNitro, AugNitro, SepNitro, OctNitro, NovNitro, DecNitro As Double
        Dim JanNitroConc, FebNitroConc, MarNitroConc, AprNitroConc, MayNitroConc, JunNitroConc, JulNitroConc, AugNitroConc, SepNitroConc, OctNitroConc, NovNitroConc, DecNitroConc As Double
        Dim JanPhos, FebPhos, MarPhos, AprPhos, MayPhos, JunPhos, JulPhos, AugPhos, SepPhos, OctPhos, NovPhos, DecPhos As Double
        Dim JanPhosConc, FebPhosConc, MarPhosConc, AprPhosConc, MayPhosConc, JunPhosConc, JulPhosConc, AugPhosConc, SepPhosConc, OctPhosConc, NovPhosConc, DecPhosConc As Double
        ' Value written to the PTEDIT field: 0 when ClearDataFlag is True, else 1. The color
        ' scheme at the end keys on these two values.
        Dim PointTool As Integer

        ' One table object is used twice: it is opened for reading, closed, and then reopened for
        ' writing.
        Dim GridPtSrc As New MapWinGIS.Table
        Dim Selected As Short
        Dim IDValue As Integer
        Dim Col As Integer
        Dim Row As Integer
        Dim PtIDValue As Integer

        ' Reset before the edit call, so that the save branch below runs only if PtSrcEdited is
        ' True after that call.
        PtSrcEdited = False

        ' Every monthly value starts at zero. If the file or the row is missing, the arrays then
        ' pass zeros, and each concentration stays 0 because its month total is not above 0.
        Jan = 0
        Feb = 0
        Mar = 0
        Apr = 0
        May = 0
        Jun = 0
        Jul = 0
        Aug = 0
        Sep = 0
        Oct = 0
        Nov = 0
        Dec = 0
        JanNitro = 0
        FebNitro = 0
        MarNitro = 0
        AprNitro = 0
        MayNitro = 0
        JunNitro = 0
        JulNitro = 0
        AugNitro = 0
        SepNitro = 0
        OctNitro = 0
        NovNitro = 0
        DecNitro = 0
        JanPhos = 0
        FebPhos = 0
        MarPhos = 0
        AprPhos = 0
        MayPhos = 0
        JunPhos = 0
        JulPhos = 0
        AugPhos = 0
        SepPhos = 0
        OctPhos = 0
        NovPhos = 0
        DecPhos = 0
        JanFlow = 0
        FebFlow = 0
        MarFlow = 0
        AprFlow = 0
        MayFlow = 0
        JunFlow = 0
        JulFlow = 0
        AugFlow = 0
        SepFlow = 0
        OctFlow = 0
        NovFlow = 0
        DecFlow = 0
        JanNitroConc = 0
        FebNitroConc = 0
        MarNitroConc = 0
        AprNitroConc = 0
        MayNitroConc = 0
        JunNitroConc = 0
        JulNitroConc = 0
        AugNitroConc = 0
        SepNitroConc = 0
        OctNitroConc = 0
        NovNitroConc = 0
        DecNitroConc = 0
        JanPhosConc = 0
        FebPhosConc = 0
        MarPhosConc = 0
        AprPhosConc = 0
        MayPhosConc = 0
        JunPhosConc = 0
        JulPhosConc = 0
        AugPhosConc = 0
        SepPhosConc = 0
        OctPhosConc = 0
        NovPhosConc = 0
        DecPhosConc = 0
        NewData = False

        ' The point source table path comes from the module-level FullDbfFilePath. The PtDbfPath
        ' parameter is used only for the point attribute table further down.
        PtSrcDbfPath = FullDbfFilePath

        'Open Vdt file and get point source values at selected point for all months
        If System.IO.File.Exists(PtSrcDbfPath) Then

            ' If the table fails to open, the routine leaves before any edit call, so nothing is
            ' shown or saved.
            If Not GridPtSrc.Open(PtSrcDbfPath) Then
                MsgBox("Error opening " & Path.GetFileName(PtSrcDbfPath) & " as table")
                Exit Sub
            End If

            ' Fixed layout: column 0 is the ID, 1–12 hold nitrogen for Jan–Dec, 13–24 phosphorus,
            ' 25–36 flow and 37 the CSO flag. The write-back code below assumes the same
            ' positions.
            IDCol = 0
            NitroJanCol = 1
            NitroFebCol = 2
            NitroMarCol = 3
            NitroAprCol = 4
            NitroMayCol = 5
            NitroJunCol = 6
            NitroJulCol = 7
            NitroAugCol = 8
            NitroSepCol = 9
            NitroOctCol = 10
            NitroNovCol = 11
            NitroDecCol = 12
            PhosJanCol = 13
            PhosFebCol = 14
            PhosMarCol = 15
            PhosAprCol = 16
            PhosMayCol = 17
            PhosJunCol = 18
            PhosJulCol = 19
            PhosAugCol = 20
            PhosSepCol = 21
            PhosOctCol = 22
            PhosNovCol = 23
            PhosDecCol = 24
            FlowJanCol = 25
            FlowFebCol = 26
            FlowMarCol = 27
            FlowAprCol = 28
            FlowMayCol = 29
            FlowJunCol = 30
            FlowJulCol = 31
            FlowAugCol = 32
            FlowSepCol = 33
            FlowOctCol = 34
            FlowNovCol = 35
            FlowDecCol = 36
            CSOFlagCol = 37

            ' Scans every row. If several rows carry PointId, each later match overwrites the
            ' values read from earlier ones, so the last one wins.
            For Selected = 0 To GridPtSrc.NumRows - 1

                ' CellValue is assigned to an Integer, so the stored ID is converted before being
                ' compared with PointId.
                IDValue = GridPtSrc.CellValue(IDCol, Selected)

                If IDValue = PointId Then
                    NewData = True
                    JanFlow = GridPtSrc.CellValue(FlowJanCol, Selected)
                    FebFlow = GridPtSrc.CellValue(FlowFebCol, Selected)
                    MarFlow = GridPtSrc.CellValue(FlowMarCol, Selected)
                    AprFlow = GridPtSrc.CellValue(FlowAprCol, Selected)
                    MayFlow = GridPtSrc.CellValue(FlowMayCol, Selected)
                    JunFlow = GridPtSrc.CellValue(FlowJunCol, Selected)
                    JulFlow = GridPtSrc.CellValue(FlowJulCol, Selected)
                    AugFlow = GridPtSrc.CellValue(FlowAugCol, Selected)
                    SepFlow = GridPtSrc.CellValue(FlowSepCol, Selected)
                    OctFlow = GridPtSrc.CellValue(FlowOctCol, Selected)
                    NovFlow = GridPtSrc.CellValue(FlowNovCol, Selected)
                    DecFlow = GridPtSrc.CellValue(FlowDecCol, Selected)

                    ' Uses fixed month lengths, with February always 28 days. Example: a January
                    ' flow of 1 gives Jan = 1 × 3785411.784 × 31 = 117347765.304.
                    Jan = JanFlow * 3785411.784 * 31
                    Feb = FebFlow * 3785411.784 * 28
                    Mar = MarFlow * 3785411.784 * 31
                    Apr = AprFlow * 3785411.784 * 30
                    May = MayFlow * 3785411.784 * 31
                    Jun = JunFlow * 3785411.784 * 30
                    Jul = JulFlow * 3785411.784 * 31
                    Aug = AugFlow * 3785411.784 * 31
                    Sep = SepFlow * 3785411.784 * 30
                    Oct = OctFlow * 3785411.784 * 31
                    Nov = NovFlow * 3785411.784 * 30
                    Dec = DecFlow * 3785411.784 * 31

                    'Nitrogen
                    JanNitro = GridPtSrc.CellValue(NitroJanCol, Selected)
                    FebNitro = GridPtSrc.CellValue(NitroFebCol, Selected)
                    MarNitro = GridPtSrc.CellValue(NitroMarCol, Selected)
                    AprNitro = GridPtSrc.CellValue(NitroAprCol, Selected)
                    MayNitro = GridPtSrc.CellValue(NitroMayCol, Selected)
                    JunNitro = GridPtSrc.CellValue(NitroJunCol, Selected)
                    JulNitro = GridPtSrc.CellValue(NitroJulCol, Selected)
                    AugNitro = GridPtSrc.CellValue(NitroAugCol, Selected)
                    SepNitro = GridPtSrc.CellValue(NitroSepCol, Selected)
                    OctNitro = GridPtSrc.CellValue(NitroOctCol, Selected)
                    NovNitro = GridPtSrc.CellValue(NitroNovCol, Selected)
                    DecNitro = GridPtSrc.CellValue(NitroDecCol, Selected)
                    'Phosphorus
                    JanPhos = GridPtSrc.CellValue(PhosJanCol, Selected)
                    FebPhos = GridPtSrc.CellValue(PhosFebCol, Selected)
                    MarPhos = GridPtSrc.CellValue(PhosMarCol, Selected)
                    AprPhos = GridPtSrc.CellValue(PhosAprCol, Selected)
                    MayPhos = GridPtSrc.CellValue(PhosMayCol, Selected)
                    JunPhos = GridPtSrc.CellValue(PhosJunCol, Selected)
                    JulPhos = GridPtSrc.CellValue(PhosJulCol, Selected)
                    AugPhos = GridPtSrc.CellValue(PhosAugCol, Selected)
                    SepPhos = GridPtSrc.CellValue(PhosSepCol, Selected)
                    OctPhos = GridPtSrc.CellValue(PhosOctCol, Selected)
                    NovPhos = GridPtSrc.CellValue(PhosNovCol, Selected)
                    DecPhos = GridPtSrc.CellValue(PhosDecCol, Selected)

                    ' CSOFlag is module-level, so the value read here is what reaches OpenDbfFile
                    ' and is written back on save.
                    CSOFlag = GridPtSrc.CellValue(CSOFlagCol, Selected)
                End If
            Next
            ' Closes the table before the edit call. It is reopened below only if there is
            ' something to save.
            GridPtSrc.Close()

        End If

        'Concentrations
        'Nitrogen
        If Jan > 0 Then JanNitroConc = JanNitro * (1000000 / Jan)
        If Feb > 0 Then FebNitroConc = FebNitro * (1000000 / Feb)
        If Mar > 0 Then MarNitroConc = MarNitro * (1000000 / Mar)
        If Apr > 0 Then AprNitroConc = AprNitro * (1000000 / Apr)
        If May > 0 Then MayNitroConc = MayNitro * (1000000 / May)
        If Jun > 0 Then JunNitroConc = JunNitro * (1000000 / Jun)
        If Jul > 0 Then JulNitroConc = JulNitro * (1000000 / Jul)
        If Aug > 0 Then AugNitroConc = AugNitro * (1000000 / Aug)
        If Sep > 0 Then SepNitroConc = SepNitro * (1000000 / Sep)
        If Oct > 0 Then OctNitroConc = OctNitro * (1000000 / Oct)
        If Nov > 0 Then NovNitroConc = NovNitro * (1000000 / Nov)
        If Dec > 0 Then DecNitroConc = DecNitro * (1000000 / Dec)
        'Phosphorus
        If Jan > 0 Then JanPhosConc = JanPhos * (1000000 / Jan)
        If Feb > 0 Then FebPhosConc = FebPhos * (1000000 / Feb)
        If Mar > 0 Then MarPhosConc = MarPhos * (1000000 / Mar)
        If Apr > 0 Then AprPhosConc = AprPhos * (1000000 / Apr)
        If May > 0 Then MayPhosConc = MayPhos * (1000000 / May)
        If Jun > 0 Then JunPhosConc = JunPhos * (1000000 / Jun)
        If Jul > 0 Then JulPhosConc = JulPhos * (1000000 / Jul)
        If Aug > 0 Then AugPhosConc = AugPhos * (1000000 / Aug)
        If Sep > 0 Then SepPhosConc = SepPhos * (1000000 / Sep)
        If Oct > 0 Then OctPhosConc = OctPhos * (1000000 / Oct)
        If Nov > 0 Then NovPhosConc = NovPhos * (1000000 / Nov)
        If Dec > 0 Then DecPhosConc = DecPhos * (1000000 / Dec)

        'Set the Point Source Data
        PtSrcFlow(1) = JanFlow
        PtSrcFlow(2) = FebFlow
        PtSrcFlow(3) = MarFlow
        PtSrcFlow(4) = AprFlow
        PtSrcFlow(5) = MayFlow
        PtSrcFlow(6) = JunFlow
        PtSrcFlow(7) = JulFlow
        PtSrcFlow(8) = AugFlow
        PtSrcFlow(9) = SepFlow
        PtSrcFlow(10) = OctFlow
        PtSrcFlow(11) = NovFlow
        PtSrcFlow(12) = DecFlow

        'N
        PtSrcNitro(1) = Format(JanNitroConc, "0.0##")
        PtSrcNitro(2) = Format(FebNitroConc, "0.0##")
        PtSrcNitro(3) = Format(MarNitroConc, "0.0##")
        PtSrcNitro(4) = Format(AprNitroConc, "0.0##")
        PtSrcNitro(5) = Format(MayNitroConc, "0.0##")
        PtSrcNitro(6) = Format(JunNitroConc, "0.0##")
        PtSrcNitro(7) = Format(JulNitroConc, "0.0##")
        PtSrcNitro(8) = Format(AugNitroConc, "0.0##")
        PtSrcNitro(9) = Format(SepNitroConc, "0.0##")
        PtSrcNitro(10) = Format(OctNitroConc, "0.0##")
        PtSrcNitro(11) = Format(NovNitroConc, "0.0##")
        PtSrcNitro(12) = Format(DecNitroConc, "0.0##")

        'P
        PtSrcPhos(1) = Format(JanPhosConc, "0.0##")
        PtSrcPhos(2) = Format(FebPhosConc, "0.0##")
        PtSrcPhos(3) = Format(MarPhosConc, "0.0##")
        PtSrcPhos(4) = Format(AprPhosConc, "0.0##")
        PtSrcPhos(5) = Format(MayPhosConc, "0.0##")
        PtSrcPhos(6) = Format(JunPhosConc, "0.0##")
        PtSrcPhos(7) = Format(JulPhosConc, "0.0##")
        PtSrcPhos(8) = Format(AugPhosConc, "0.0##")
        PtSrcPhos(9) = Format(SepPhosConc, "0.0##")
        PtSrcPhos(10) = Format(OctPhosConc, "0.0##")
        PtSrcPhos(11) = Format(NovPhosConc, "0.0##")
        PtSrcPhos(12) = Format(DecPhosConc, "0.0##")

        ' Receives the three arrays, PointId and CSOFlag. Everything after this reads PtSrcEdited,
        ' ClearDataFlag and the arrays as they stand once the call returns.
        Call EditPtSrcPtDbf.OpenDbfFile(PtSrcNitro, PtSrcPhos, PtSrcFlow, PointId, CSOFlag)

        ' ClearDataFlag is read only after OpenDbfFile returns, so its value at that point decides
        ' whether the point is marked 0 or 1.
        If ClearDataFlag = True Then
            PointTool = 0
        Else
            PointTool = 1
        End If

        ' Nothing is written, and the map is left alone, unless PtSrcEdited is True. If the point
        ' source file does not exist, only the point attribute table and the layer colors are
        ' updated.
        If PtSrcEdited = True Then 'there is data to be added
            If System.IO.File.Exists(PtSrcDbfPath) Then
                ' The file is reopened here because it was closed after reading.
                If Not GridPtSrc.Open(PtSrcDbfPath) Then
                    MsgBox("Error opening " & Path.GetFileName(PtSrcDbfPath) & " as table")
                    Exit Sub
                End If

                ' No row with PointId was found during reading, so a new row is appended at the
                ' end.
                If NewData = False Then
                    GridPtSrc.StartEditingTable()
                    ' Inserting at index NumRows puts the new row last. Once it is inserted,
                    ' NumRows - 1 addresses it, and every cell below writes to that index.
                    GridPtSrc.EditInsertRow(GridPtSrc.NumRows)

                    'PointID Col = 0
                    GridPtSrc.EditCellValue(0, GridPtSrc.NumRows - 1, PointId.ToString)
                    GridPtSrc.EditCellValue(1, GridPtSrc.NumRows - 1, PtSrcNitro(1).ToString)
                    GridPtSrc.EditCellValue(2, GridPtSrc.NumRows - 1, PtSrcNitro(2).ToString)
                    GridPtSrc.EditCellValue(3, GridPtSrc.NumRows - 1, PtSrcNitro(3).ToString)
                    GridPtSrc.EditCellValue(4, GridPtSrc.NumRows - 1, PtSrcNitro(4).ToString)
                    GridPtSrc.EditCellValue(5, GridPtSrc.NumRows - 1, PtSrcNitro(5).ToString)
                    GridPtSrc.EditCellValue(6, GridPtSrc.NumRows - 1, PtSrcNitro(6).ToString)
                    GridPtSrc.EditCellValue(7, GridPtSrc.NumRows - 1, PtSrcNitro(7).ToString)
                    GridPtSrc.EditCellValue(8, GridPtSrc.NumRows - 1, PtSrcNitro(8).ToString)
                    GridPtSrc.EditCellValue(9, GridPtSrc.NumRows - 1, PtSrcNitro(9).ToString)
                    GridPtSrc.EditCellValue(10, GridPtSrc.NumRows - 1, PtSrcNitro(10).ToString)
                    GridPtSrc.EditCellValue(11, GridPtSrc.NumRows - 1, PtSrcNitro(11).ToString)
                    GridPtSrc.EditCellValue(12, GridPtSrc.NumRows - 1, PtSrcNitro(12).ToString)

                    GridPtSrc.EditCellValue(13, GridPtSrc.NumRows - 1, PtSrcPhos(1).ToString)
                    GridPtSrc.EditCellValue(14, GridPtSrc.NumRows - 1, PtSrcPhos(2).ToString)
                    GridPtSrc.EditCellValue(15, GridPtSrc.NumRows - 1, PtSrcPhos(3).ToString)
                    GridPtSrc.EditCellValue(16, GridPtSrc.NumRows - 1, PtSrcPhos(4).ToString)
                    GridPtSrc.EditCellValue(17, GridPtSrc.NumRows - 1, PtSrcPhos(5).ToString)
                    GridPtSrc.EditCellValue(18, GridPtSrc.NumRows - 1, PtSrcPhos(6).ToString)
                    GridPtSrc.EditCellValue(19, GridPtSrc.NumRows - 1, PtSrcPhos(7).ToString)
                    GridPtSrc.EditCellValue(20, GridPtSrc.NumRows - 1, PtSrcPhos(8).ToString)
                    GridPtSrc.EditCellValue(21, GridPtSrc.NumRows - 1, PtSrcPhos(9).ToString)
                    GridPtSrc.EditCellValue(22, GridPtSrc.NumRows - 1, PtSrcPhos(10).ToString)
                    GridPtSrc.EditCellValue(23, GridPtSrc.NumRows - 1, PtSrcPhos(11).ToString)
                    GridPtSrc.EditCellValue(24, GridPtSrc.NumRows - 1, PtSrcPhos(12).ToString)
                    GridPtSrc.EditCellValue(25, GridPtSrc.NumRows - 1, PtSrcFlow(1).ToString)
                    GridPtSrc.EditCellValue(26, GridPtSrc.NumRows - 1, PtSrcFlow(2).ToString)
                    GridPtSrc.EditCellValue(27, GridPtSrc.NumRows - 1, PtSrcFlow(3).ToString)
                    GridPtSrc.EditCellValue(28, GridPtSrc.NumRows - 1, PtSrcFlow(4).ToString)
                    GridPtSrc.EditCellValue(29, GridPtSrc.NumRows - 1, PtSrcFlow(5).ToString)
                    GridPtSrc.EditCellValue(30, GridPtSrc.NumRows - 1, PtSrcFlow(6).ToString)
                    GridPtSrc.EditCellValue(31, GridPtSrc.NumRows - 1, PtSrcFlow(7).ToString)
                    GridPtSrc.EditCellValue(32, GridPtSrc.NumRows - 1, PtSrcFlow(8).ToString)
                    GridPtSrc.EditCellValue(33, GridPtSrc.NumRows - 1, PtSrcFlow(9).ToString)
                    GridPtSrc.EditCellValue(34, GridPtSrc.NumRows - 1, PtSrcFlow(10).ToString)
                    GridPtSrc.EditCellValue(35, GridPtSrc.NumRows - 1, PtSrcFlow(11).ToString)
                    GridPtSrc.EditCellValue(36, GridPtSrc.NumRows - 1, PtSrcFlow(12).ToString)
                    ' CSOFlagCol still holds 37 here, because the read block ran as well: both
                    ' blocks depend on the same file existing.
                    GridPtSrc.EditCellValue(CSOFlagCol, GridPtSrc.NumRows - 1, CSOFlag)

                    ' Closes the editing session opened for the appended row.
                    GridPtSrc.StopEditingTable()
                Else
                    'loop and edit data
                    For Selected = 0 To GridPtSrc.NumRows - 1

                        IDValue = GridPtSrc.CellValue(IDCol, Selected)

                        If IDValue = PointId Then
                            ' The ID cell itself is not rewritten: only columns 1–37 are changed.
                            GridPtSrc.StartEditingTable()

                            GridPtSrc.EditCellValue(1, Selected, PtSrcNitro(1).ToString)
                            GridPtSrc.EditCellValue(2, Selected, PtSrcNitro(2).ToString)
                            GridPtSrc.EditCellValue(3, Selected, PtSrcNitro(3).ToString)
                            GridPtSrc.EditCellValue(4, Selected, PtSrcNitro(4).ToString)
                            GridPtSrc.EditCellValue(5, Selected, PtSrcNitro(5).ToString)
                            GridPtSrc.EditCellValue(6, Selected, PtSrcNitro(6).ToString)
                            GridPtSrc.EditCellValue(7, Selected, PtSrcNitro(7).ToString)
                            GridPtSrc.EditCellValue(8, Selected, PtSrcNitro(8).ToString)
                            GridPtSrc.EditCellValue(9, Selected, PtSrcNitro(9).ToString)
                            GridPtSrc.EditCellValue(10, Selected, PtSrcNitro(10).ToString)
                            GridPtSrc.EditCellValue(11, Selected, PtSrcNitro(11).ToString)
                            GridPtSrc.EditCellValue(12, Selected, PtSrcNitro(12).ToString)

                            GridPtSrc.EditCellValue(13, Selected, PtSrcPhos(1).ToString)
                            GridPtSrc.EditCellValue(14, Selected, PtSrcPhos(2).ToString)
                            GridPtSrc.EditCellValue(15, Selected, PtSrcPhos(3).ToString)
                            GridPtSrc.EditCellValue(16, Selected, PtSrcPhos(4).ToString)
                            GridPtSrc.EditCellValue(17, Selected, PtSrcPhos(5).ToString)
                            GridPtSrc.EditCellValue(18, Selected, PtSrcPhos(6).ToString)
                            GridPtSrc.EditCellValue(19, Selected, PtSrcPhos(7).ToString)
                            GridPtSrc.EditCellValue(20, Selected, PtSrcPhos(8).ToString)
                            GridPtSrc.EditCellValue(21, Selected, PtSrcPhos(9).ToString)
                            GridPtSrc.EditCellValue(22, Selected, PtSrcPhos(10).ToString)
                            GridPtSrc.EditCellValue(23, Selected, PtSrcPhos(11).ToString)
                            GridPtSrc.EditCellValue(24, Selected, PtSrcPhos(12).ToString)
                            GridPtSrc.EditCellValue(25, Selected, PtSrcFlow(1).ToString)
                            GridPtSrc.EditCellValue(26, Selected, PtSrcFlow(2).ToString)
                            GridPtSrc.EditCellValue(27, Selected, PtSrcFlow(3).ToString)
                            GridPtSrc.EditCellValue(28, Selected, PtSrcFlow(4).ToString)
                            GridPtSrc.EditCellValue(29, Selected, PtSrcFlow(5).ToString)
                            GridPtSrc.EditCellValue(30, Selected, PtSrcFlow(6).ToString)
                            GridPtSrc.EditCellValue(31, Selected, PtSrcFlow(7).ToString)
                            GridPtSrc.EditCellValue(32, Selected, PtSrcFlow(8).ToString)
                            GridPtSrc.EditCellValue(33, Selected, PtSrcFlow(9).ToString)
                            GridPtSrc.EditCellValue(34, Selected, PtSrcFlow(10).ToString)
                            GridPtSrc.EditCellValue(35, Selected, PtSrcFlow(11).ToString)
                            GridPtSrc.EditCellValue(36, Selected, PtSrcFlow(12).ToString)
                            GridPtSrc.EditCellValue(CSOFlagCol, Selected, CSOFlag)

                            GridPtSrc.StopEditingTable()

                        End If
                    Next Selected
                End If

                ' Releases the point source table before the point attribute table is opened.
                GridPtSrc.Close()
            End If

            ' A separate table for the point attributes at PtDbfPath, whose PTEDIT field records
            ' the edit state.
            Dim GridPtSrcPt As New MapWinGIS.Table

            ' If this table fails to open, the routine exits after the point source data has
            ' already been saved, and the layer colors are not changed.
            If Not GridPtSrcPt.Open(PtDbfPath) Then
                MsgBox("Error opening " & Path.GetFileName(PtDbfPath) & " as table")
                Exit Sub
            End If
            ' Field names are matched case-insensitively. If a name occurs more than once, the
            ' last matching index is kept.
            For Col = 0 To GridPtSrcPt.NumFields - 1
                If GridPtSrcPt.Field(Col).Name.ToUpper() = "ID" Then
                    PtIDCol = Col
                End If
                If GridPtSrcPt.Field(Col).Name.ToUpper() = "PTEDIT" Then
                    PtEditCol = Col
                End If
            Next
            'Now we have ID Column

            For Row = 0 To GridPtSrcPt.NumRows - 1
                ' Every row whose ID equals PointId gets PointTool in its PTEDIT field, each
                ' inside its own editing session.
                PtIDValue = GridPtSrcPt.CellValue(PtIDCol, Row)

                If PtIDValue = PointId Then
                    GridPtSrcPt.StartEditingTable()
                    GridPtSrcPt.EditCellValue(PtEditCol, Row, PointTool)
                    GridPtSrcPt.StopEditingTable()
                End If
            Next

            ' Closes the attribute table before the map layer is recolored.
            GridPtSrcPt.Close()

            Dim ShapeLayer As Integer
            Dim pNewColorBreak As MapWinGIS.ShapefileColorBreak
            Dim pNewColorScheme As MapWinGIS.ShapefileColorScheme
            ' Checks every loaded map layer. Any layer whose name, lowercased, is "point sources"
            ' gets the same scheme.
            For ShapeLayer = 0 To g_MapWin.Layers.NumLayers - 1
                If g_MapWin.Layers.Item(ShapeLayer).Name.ToLower = "point sources" Then
                    pNewColorBreak = New MapWinGIS.ShapefileColorBreak
                    pNewColorScheme = New MapWinGIS.ShapefileColorScheme

                    ' Sets the layer's base color to red before the scheme is applied.
                    g_MapWin.Layers.Item(ShapeLayer).Color = Color.Red

                    ' The scheme keys on the PTEDIT index found in the PtDbfPath table, so the two
                    ' breaks below color the points by the 0 or 1 written above.
                    pNewColorScheme.FieldIndex = PtEditCol
                    ' The break for value 0, the value written when ClearDataFlag is True, draws
                    ' the point red.
                    pNewColorBreak.Caption = "Not Edited"
                    pNewColorBreak.StartValue = 0
                    pNewColorBreak.EndValue = 0
                    pNewColorBreak.StartColor = RGB(255, 0, 0)
                    pNewColorBreak.EndColor = RGB(255, 0, 0)
                    pNewColorScheme.Add(pNewColorBreak)

                    pNewColorBreak = New MapWinGIS.ShapefileColorBreak
                    ' The break for value 1, the value written for a normal edit, draws the point
                    ' green.
                    pNewColorBreak.Caption = "Edited"
                    pNewColorBreak.StartValue = 1
                    pNewColorBreak.EndValue = 1
                    pNewColorBreak.StartColor = RGB(0, 255, 0)
                    pNewColorBreak.EndColor = RGB(0, 255, 0)
                    pNewColorScheme.Add(pNewColorBreak)
                    ' Assigning the scheme replaces the layer's earlier coloring, so both breaks
                    ' are added before this line.
                    g_MapWin.Layers.Item(ShapeLayer).ColoringScheme = pNewColorScheme
                End If
            Next ShapeLayer

        End If
    End Sub

End Module
