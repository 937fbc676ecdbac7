Option Strict Off
Option Explicit On

''' <summary>
''' Globals shared by the plug-in, its forms and the GWLFUtilities routines. Read bare (through
''' Imports GWLFE.PublicVariables or the root namespace) and as PublicVariables.X.
''' Monthly arrays are read from index 1 to 12 and land-use arrays from index 1; index 0 is unused.
''' </summary>
Public Module PublicVariables

#Region "Host, menus and map tools"
    Public g_MapWin As MapWindow.Interfaces.IMapWin
    ' Names pushed as menus and buttons are added; Terminate pops them off again.
    Public AddedMenues As New Stack(Of String)
    Public AddedButtons As New Stack(Of String)
    Public InitMapState As String
    ' Registry "Base Directory" of the host install; ModelPath is built below it.
    Public lBasinsFolder As String
    Public PluginInitialized As Boolean = False
    Public VersionNo As String
    ' Name of the toolbar button or menu item whose tool mode is active.
    Public ToolItemName As String
    Public LayerHndl As Integer
    Public SelectLayerHndl As Integer
    Public ShpSelections As MapWindow.Interfaces.SelectInfo
    ' Shape indexes picked in the current layer.
    Public SelectedShapes As New List(Of Integer)
    Public DrawHandles As New List(Of Integer)
    Public CurrentSegmentHandle As Integer = -1
    ' Mouse positions in pixels: down, up, move, and the drag sizes worked out from them.
    Public x_md, y_md, x_mu, y_mu, x_mm, y_mm As Integer
    Public x_drag, y_drag, x_buff, y_buff As Integer
    ' Projected top-left corner of the last drag rectangle.
    Public x_mdf, y_mdf As Double
    Public FirstPtX As Double = -1
    Public FirstPtY As Double = -1
    Public LastEndX As Double = -1
    Public LastEndY As Double = -1
    ' Pixels on each side of a map click that still pick a shape.
    Public Buffer As Integer = 5
#End Region

#Region "Labels and reclassify"
    Public ActiveLayerFlds As New List(Of String)
    Public LabelCancel As Boolean
    Public LabelCount As Integer
    Public GridLayerName As String
    Public ReclassPath As String
    Public OldLanduse As New List(Of Double)
    Public NewLanduse As New List(Of Integer)
#End Region

#Region "Mode and layer flags"
    Public PtSrcEditFlag As Boolean
    Public ProcDataFlag As Boolean
    Public BasinAreaFlag As Boolean
    Public StrmLengthFlag As Boolean
    Public StopGWLFE As Boolean
    Public CancelProcess As Boolean
    Public SaveClipFiles As Boolean
    Public AggregFlag As Boolean
    Public PtSrcEdited As Boolean
    Public ClearDataFlag As Boolean
    Public NewPtDbf As Boolean
    Public SoilTestP As Boolean = True
    ' 1 when ProcessData found the optional layer, 0 when not.
    Public SoilPFlag, GWNFlag, SeptFlag, PhysFlag, CountyFlag, PointSrcFlag, AFOsFlag As Integer
    Public AnimalDensFlag, AnimalFlag, UnpavedFlag, ExtractFlag, TileDrainFlag As Integer
    ' 0 = slope length from the stream network, 1 = from flow accumulation.
    Public LSMethod As Integer
    Public CSOFlag As String = "N"
#End Region

#Region "Errors"
    Public ErrorList As New List(Of String)
    Public ErrCount As Integer
    Public MinorErrs As Boolean
    Public MajorErrs As Boolean
    Public MinMajErrs As Boolean
#End Region

#Region "Paths"
    Public ProjPath As String
    Public PrjDirPath As String
    Public DataFile As String
    Public ModelPath As String
    Public TempPath As String
    Public RunDirPath As String
    Public ClipPath As String
    Public CopyFilePath As String
    Public SaveDirPath As String
    Public WxDirPath As String
    Public WDMFile As String
    Public FullDbfFilePath As String
    Public PtSrcDbfPath As String
    Public LandCoverPath As String
    Public WxShpPath As String
    Public InputFileName As String
    Public RefDate As String
    ' Data layer paths chosen in frmAddLayers.
    Public DEMpath, StreamPath, BasinsPath, SoilTestPPath, SoilTotPPath, GWNPath, LuPath, PhysPath As String
    Public SoilsPath, AniDensPath, SeptPath, CountiesPath, TilePath, RoadsPath, UnpavedPath As String
    Public ExtractPath, PtSrcPath, WxStaPath, UAsPath, AFOsPath As String
    Public LoadPaths() As String
    Public LoadCount As Short
    Public UrbLuCount As Integer
#End Region

#Region "Run settings"
    Public WxBegYr, WxEndYr, WxYrs, RunYrs As Integer
    Public BegGrowMo, EndGrowMo As Integer
    Public BegManureMo1, EndManureMo1, BegManureMo2, EndManureMo2 As Integer
    Public NumSelections As Integer
    Public BasinAggId As Integer
    Public WDMStart As String
    Public WDMEnd As String
    ' Daily "T,P" weather lines with monthly headers.
    Public WxDataList As New List(Of String)
    Public WxIdList As New List(Of String)
    Public IrrigWater As Double
    Public DEMCellSize As Double
#End Region

#Region "Basin values"
    Public BasinID As String
    Public BasinPoly As MapWinGIS.Shape
    Public BasinExt As MapWinGIS.Extents
    Public PolyPt As MapWinGIS.Point
    Public BasinArea As Double
    Public BasinAreaHa As Double
    Public BasinAreaWHa As Double
    ' Basin centroid in decimal degrees (GetLatLong).
    Public BasinLat As Double
    Public BasinLong As Double

    ' Monthly values, index 1 to 12.
    Public PtSrcNitro(12) As Double
    Public PtSrcPhos(12) As Double
    Public PtSrcFlow(12) As Double
    Public SurfWithdrawal(12) As Double
    Public SubSurfWithdrawal(12) As Double
    Public CalMonth(12) As String
    Public DayHrs(12) As Double
    Public TransMonthLines(12) As String
    Public PtSrcNPFLines(12) As String
    ' 1 = recession coefficient, 2 = cool season, 3 = warm season.
    Public RecessCoefList(3) As Double

    ' Land-use rows, index 1 to 16 (10 rural, then 6 urban).
    Public landuse(16) As String
    Public LuArea(16) As Double
    Public KF(16) As Double
    Public LuSlope(16) As Double
    Public CN(10) As Double
    Public CFactor(10) As Double
    Public PFactor(10) As Double
    Public LS(10) As Double

    ' Numbered values per land-use code of the grid.
    Public TotStrmLength As Double
    Public StrmLen2, StrmLen3, StrmLen4, StrmLen5, StrmLen7, StrmLen10, StrmLen12, StrmLen13, StrmLen14 As Double
    Public StrmLen15, StrmLen16, StrmLen17, StrmLen18, StrmLen19, StrmLen20 As Double
    Public AvgAwc, AvgHyg, AvgKf, AvgSlope As Double
    Public Awc2, Awc3, Awc4, Awc5, Awc7, Awc10, Awc12, Awc13, Awc14, Awc15, Awc16, Awc17, Awc18, Awc19, Awc20 As Double
    Public Hyg2, Hyg3, Hyg4, Hyg5, Hyg7, Hyg10, Hyg12, Hyg13, Hyg14, Hyg15, Hyg16, Hyg17, Hyg18, Hyg19, Hyg20 As Double
    Public Kf2, Kf3, Kf4, Kf5, Kf7, Kf10, Kf11, Kf12, Kf13, Kf14, Kf15, Kf16, Kf17, Kf18, Kf19, Kf20 As Double
    Public LuSlp2, LuSlp3, LuSlp4, LuSlp5, LuSlp7, LuSlp10, LuSlp12, LuSlp13, LuSlp14, LuSlp15, LuSlp16 As Double
    Public LuSlp17, LuSlp18, LuSlp19, LuSlp20 As Double
    ' 1 when the land use is present in the basin.
    Public Lu1, Lu2, Lu3, Lu4, Lu5, Lu7, Lu10, Lu11, Lu12, Lu13, Lu14, Lu15, Lu16, Lu17, Lu18, Lu19, Lu20 As Integer
    Public LuArea1, LuArea2, LuArea3, LuArea4, LuArea5, LuArea7, LuArea8, LuArea9, LuArea10, LuArea11 As Double
    Public LuArea12, LuArea13, LuArea14, LuArea15, LuArea16, LuArea17, LuArea18, LuArea19, LuArea20 As Double
    Public CN1, CN2, CN3, CN4, CN5, CN7, CN10, CN11, CN12, CN13, CN14, CN15, CN16, CN21, CN22 As Double
    Public C1, C2, C3, C4, C5, C7, C10, C11, C12, C13, C14, C15, C16, C21, C22 As Double
    Public P1, P2, P3, P4, P5, P7, P10, P11, P12, P13, P14, P15, P16, P21, P22 As Double
    Public LS1, LS2, LS3, LS4, LS5, LS7, LS10, LS11, LS12, LS13, LS14, LS15, LS16 As Double
    Public AgLength, RurLength, UrbLength As Double
    Public RurArea, UrbArea, PctAg, RdAreaFactor As Double
    Public AgAreaSlpGt3, AgAreaSlp3to8 As Double
    Public UnpavedRdLen, UA_UnpavedRdLen As Double
    Public SewSeptic, SewPublic, SewOther As Double
    Public TotalDevLand, UADevLand As Double
    ' Urban area rows written to the run file.
    Public UADataList As New List(Of String)
#End Region

End Module
