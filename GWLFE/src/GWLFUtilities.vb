' Sets up and tears down the plugin's per-watershed state and its GIS layers in the MapWindow
' view. LoadLayers is the main path: it takes the file paths chosen in the add-layers dialog and
' adds each file that exists as a grid or shapefile at a fixed position. Unless only minor errors
' were flagged, it then colors the layers, records the weather and point-source paths, runs any
' checks the user selected and saves the project. The rectangle routines share DrawHandles,
' CurrentSegmentHandle and the FirstPt/LastEnd coordinates with the reset routines, which set
' those back to -1. SetItemButton and SetMenuItem start a map tool through ToolItemName, and
' ResetButtonSettings and ResetMenuSettings end it.
Imports MapWinGIS
Imports MapWinUtility
Imports MapWindow.Interfaces
Imports System.Windows.Forms
Imports System.IO
Imports atcData
Imports atcUtility


Partial Module GWLFUtilities

    ''' <summary>
    ''' Clears the module-level totals, per-land-use values and monthly arrays so that nothing from
    ''' a previous watershed carries into the next one; the arrays are filled from index 1, so index
    ''' 0 is left as it was.
    ''' </summary>
    Private Sub ReInitVariables()
        ' ReInitialize relevantPublicVariables for new Watershed
        TotStrmLength = 0
        StrmLen2 = 0
        StrmLen3 = 0
        StrmLen4 = 0
        StrmLen5 = 0
        StrmLen7 = 0
        StrmLen10 = 0
        StrmLen12 = 0
        StrmLen13 = 0
        StrmLen14 = 0
        StrmLen15 = 0
        StrmLen16 = 0
        StrmLen17 = 0
        StrmLen18 = 0
        StrmLen19 = 0
        StrmLen20 = 0
        AvgAwc = 0
        Awc2 = 0
        Awc3 = 0
        Awc4 = 0
        Awc5 = 0
        Awc7 = 0
        Awc10 = 0
        Awc12 = 0
        Awc13 = 0
        Awc14 = 0
        Awc15 = 0
        Awc16 = 0
        Awc17 = 0
        Awc18 = 0
        Awc19 = 0
        Awc20 = 0
        AvgHyg = 0
        Hyg2 = 0
        Hyg3 = 0
        Hyg4 = 0
        Hyg5 = 0
        Hyg7 = 0
        Hyg10 = 0
        Hyg12 = 0
        Hyg13 = 0
        Hyg14 = 0
        Hyg15 = 0
        Hyg16 = 0
        Hyg17 = 0
        Hyg18 = 0
        Hyg19 = 0
        Hyg20 = 0
        AvgKf = 0
        Kf2 = 0
        Kf3 = 0
        Kf4 = 0
        Kf5 = 0
        Kf7 = 0
        Kf10 = 0
        Kf12 = 0
        Kf13 = 0
        Kf14 = 0
        Kf15 = 0
        Kf16 = 0
        Kf11 = 0
        Kf17 = 0
        Kf18 = 0
        Kf19 = 0
        Kf20 = 0
        LuArea2 = 0
        LuArea3 = 0
        LuArea4 = 0
        LuArea5 = 0
        LuArea7 = 0
        LuArea10 = 0
        LuArea11 = 0
        LuArea12 = 0
        LuArea13 = 0
        LuArea14 = 0
        LuArea15 = 0
        LuArea16 = 0
        LuArea17 = 0
        LuArea18 = 0
        LuArea19 = 0
        LuArea20 = 0
        LuSlp2 = 0
        LuSlp3 = 0
        LuSlp4 = 0
        LuSlp5 = 0
        LuSlp7 = 0
        LuSlp10 = 0
        LuSlp12 = 0
        LuSlp13 = 0
        LuSlp14 = 0
        LuSlp15 = 0
        LuSlp16 = 0
        LuSlp17 = 0
        LuSlp18 = 0
        LuSlp19 = 0
        LuSlp20 = 0
        Lu1 = 0
        Lu2 = 0
        Lu3 = 0
        Lu4 = 0
        Lu5 = 0
        Lu7 = 0
        Lu10 = 0
        Lu11 = 0
        Lu12 = 0
        Lu13 = 0
        Lu14 = 0
        Lu15 = 0
        Lu16 = 0
        Lu17 = 0
        Lu18 = 0
        Lu19 = 0
        Lu20 = 0
        CN1 = 0
        CN2 = 0
        CN3 = 0
        CN4 = 0
        CN5 = 0
        CN7 = 0
        CN10 = 0
        CN12 = 0
        CN13 = 0
        CN14 = 0
        CN15 = 0
        CN16 = 0
        CN11 = 0
        CN21 = 0
        C1 = 0
        C2 = 0
        C3 = 0
        C4 = 0
        C5 = 0
        C7 = 0
        C10 = 0
        C11 = 0
        C12 = 0
        C13 = 0
        C14 = 0
        C15 = 0
        C16 = 0
        C21 = 0
        C22 = 0
        P1 = 0
        P2 = 0
        P3 = 0
        P4 = 0
        P5 = 0
        P7 = 0
        P10 = 0
        P11 = 0
        P12 = 0
        P13 = 0
        P14 = 0
        P15 = 0
        P16 = 0
        P21 = 0
        P22 = 0
        LS1 = 0
        LS2 = 0
        LS3 = 0
        LS4 = 0
        LS5 = 0
        LS7 = 0
        LS10 = 0
        LS11 = 0
        LS12 = 0
        LS13 = 0
        LS14 = 0
        LS15 = 0
        LS16 = 0
        AgLength = 0
        RurLength = 0
        UrbLength = 0
        AgAreaSlpGt3 = 0
        AgAreaSlp3to8 = 0
        SewSeptic = 0
        SewPublic = 0
        SewOther = 0
        UnpavedRdLen = 0
        RurArea = 0
        UrbArea = 0
        ' Reset to 1 rather than 0, unlike every other scalar in this routine.
        RdAreaFactor = 1
        Dim i As Integer
        ' Monthly arrays run from 1 to 12; CalendarMonth is invoked once for each month index as
        ' part of the reset.
        For i = 1 To 12
            PtSrcNitro(i) = 0
            PtSrcPhos(i) = 0
            PtSrcFlow(i) = 0
            SurfWithdrawal(i) = 0
            SubSurfWithdrawal(i) = 0
            CalendarMonth(i)
            DayHrs(i) = 0
        Next
        ' The land-use names are rewritten in fixed slots 1 to 16, and the loop below clears
        ' LuArea, KF and LuSlope over the same 1 to 16 range.
        landuse(1) = "Hay/Past"
        landuse(2) = "Cropland"
        landuse(3) = "Forest"
        landuse(4) = "Wetland"
        landuse(5) = "Disturbed"
        landuse(6) = "Turfgrass"
        landuse(7) = "Open_Land"
        landuse(8) = "Bare_Rock"
        landuse(9) = "Sandy_Areas"
        landuse(10) = "Unpaved_Road"
        landuse(11) = "Ld_Mixed"
        landuse(12) = "Md_Mixed"
        landuse(13) = "Hd_Mixed"
        landuse(14) = "Ld_Residential"
        landuse(15) = "Md_Residential"
        landuse(16) = "Hd_Residential"
        For i = 1 To 16
            LuArea(i) = 0
            KF(i) = 0
            LuSlope(i) = 0
        Next
        ' Only the first ten CN, CFactor and PFactor entries are cleared.
        For i = 1 To 10
            CN(i) = 0
            CFactor(i) = 0
            PFactor(i) = 0
        Next
        ' GetLength(0) is the length of the first dimension, so each one-dimensional list is
        ' cleared in full. All three arrays must already be allocated, because GetLength is called
        ' on them.
        Array.Clear(RecessCoefList, 0, RecessCoefList.GetLength(0))
        Array.Clear(TransMonthLines, 0, TransMonthLines.GetLength(0))
        Array.Clear(PtSrcNPFLines, 0, PtSrcNPFLines.GetLength(0))
    End Sub

    ''' <summary>
    ''' Make "Runfiles" "Temp" and "Temp/ClipGrids" folders
    ''' </summary>
    ''' <remarks></remarks>
    Sub MakeDirectories()
        Dim ProjName, ClipDir As String
        ' ModelPath is joined directly to the folder names, so it must end with a separator; for
        ' example "C:\Model\" gives "C:\Model\Runfiles".
        ProjName = System.IO.Path.GetFileName(ProjPath)
        RunDirPath = ModelPath & "Runfiles"
        If Not IO.Directory.Exists(RunDirPath) Then
            MkDir(RunDirPath)
        End If
        ' A trailing backslash is added after the existence check, so later code can append file
        ' names straight onto RunDirPath, TempPath and ClipPath.
        RunDirPath = RunDirPath & "\"
        TempPath = ModelPath & "Temp"
        If Not IO.Directory.Exists(TempPath) Then
            MkDir(TempPath)
        End If
        TempPath = TempPath & "\"
        ClipDir = ModelPath & "Temp\ClipGrids"
        If Not IO.Directory.Exists(ClipDir) Then
            MkDir(ClipDir)
        End If
        ClipPath = ClipDir & "\"
    End Sub

    ''' <summary>
    ''' Set/Toggle the toolbar for GWLFE plugin functions
    ''' </summary>
    ''' <remarks></remarks>
    Sub SetItemButton(ByVal ItemName As String)
        ' The name is kept in ToolItemName so that ResetButtonSettings can release the same
        ' toolbar button later.
        ToolItemName = ItemName
        g_MapWin.View.MapCursor = tkCursor.crsrCross 'Set to cross
        g_MapWin.View.CursorMode = tkCursorMode.cmNone 'Make sure your in no toolbar mode
        g_MapWin.Toolbar.ButtonItem(ToolItemName).Pressed = True
    End Sub

    ''' <summary>
    ''' Works like SetItemButton but presses no toolbar button, for tools started from a menu;
    ''' ResetMenuSettings is its counterpart.
    ''' </summary>
    Sub SetMenuItem(ByVal ItemName As String)
        ToolItemName = ItemName
        g_MapWin.View.MapCursor = tkCursor.crsrCross 'Set to cross
        g_MapWin.View.CursorMode = tkCursorMode.cmNone 'Make sure your in no toolbar mode
    End Sub

    ''' <summary>
    ''' ToolItemName must still hold the name set by SetItemButton, or the wrong button is released.
    ''' </summary>
    Sub ResetButtonSettings()
        g_MapWin.Toolbar.ButtonItem(ToolItemName).Pressed = False
        g_MapWin.View.MapCursor = tkCursor.crsrArrow
        g_MapWin.View.CursorMode = tkCursorMode.cmNone
        g_MapWin.Refresh()
        ' -1 marks that no rectangle corner and no current drawing exist; ClearDrawing skips
        ' handles equal to -1.
        FirstPtX = -1
        FirstPtY = -1
        LastEndX = -1
        LastEndY = -1
        CurrentSegmentHandle = -1
    End Sub

    Sub ResetMenuSettings()
        g_MapWin.View.MapCursor = tkCursor.crsrArrow
        g_MapWin.View.CursorMode = tkCursorMode.cmNone 'Make sure your in no toolbar mode
        g_MapWin.Refresh()
        FirstPtX = -1
        FirstPtY = -1
        LastEndX = -1
        LastEndY = -1
        CurrentSegmentHandle = -1
    End Sub

    'These variable store the screen buffers for a mouse
    ' drag operation. In this example, they are used 
    ' for zooming operations.
    Sub MouseDrag()
        ' Takes the absolute distance between the mouse-down and mouse-up positions on each axis
        ' and keeps half of it as a buffer. For example, x_md = 100 and x_mu = 40 give x_drag = 60
        ' and x_buff = 30. If the two positions are equal, neither branch runs and x_drag keeps
        ' its previous value.
        If (x_md < x_mu) Then x_drag = x_mu - x_md
        If (x_md > x_mu) Then x_drag = x_md - x_mu
        ' CInt rounds halves to even, so a drag of 5 gives 2.5, which becomes a buffer of 2.
        x_buff = CInt(x_drag / 2)
        If (y_md < y_mu) Then y_drag = y_mu - y_md
        If (y_md > y_mu) Then y_drag = y_md - y_mu
        y_buff = CInt(y_drag / 2)
    End Sub

    ''' <summary>
    ''' FirstPtX and FirstPtY must already hold the map coordinates of the mouse-down point; x_mm
    ''' and y_mm are the current pixel position.
    ''' </summary>
    Private Sub DrawSelectRectangle()
        ' This routine draws a rectangle with diagonal corners at the first point 
        ' where the mouse button went down and the current mouse location.
        ' a rectangle with sides paralell to the x and y axes is drawn
        Dim pntnums(4) As Integer
        ' Five points are used because the fifth repeats the first to close the outline. For
        ' example, a first point of (0,0) and an end point of (10,5) give (0,0), (10,0), (10,5),
        ' (0,5), (0,0).
        Dim xPts(4) As Double
        Dim yPts(4) As Double
        ' Translate current point under mouse to image coords
        g_MapWin.View.PixelToProj(x_mm, y_mm, LastEndX, LastEndY)
        '1st point 
        xPts(0) = FirstPtX
        yPts(0) = FirstPtY
        ' Draw from first point to last valid end point on screen.
        xPts(1) = LastEndX
        yPts(1) = FirstPtY
        ' Draw from last valid end point to last end point on screen.
        xPts(2) = LastEndX
        yPts(2) = LastEndY
        ' Draw from second end point to first point.
        xPts(3) = FirstPtX
        yPts(3) = LastEndY
        ' Draw from second end point to first point.
        xPts(4) = FirstPtX
        yPts(4) = FirstPtY

        ' A spatially referenced drawing takes its points in map units, which matches the
        ' PixelToProj output used above.
        CurrentSegmentHandle = g_MapWin.View.Draw.NewDrawing(tkDrawReferenceList.dlSpatiallyReferencedList)
        g_MapWin.View.Draw.DrawPolygon(xPts, yPts, Color.LightGray, False)
        ' The handle is recorded so that ClearDrawing can remove this rectangle later.
        DrawHandles.Add(CurrentSegmentHandle)
    End Sub
    ''' <summary>
    ''' Removes every recorded drawing and empties DrawHandles. If any ClearDrawing call fails, the
    ''' error handler jumps to CheckErrors, so drawings after the failing one stay on the map but
    ''' the list is still emptied.
    ''' </summary>
    Sub ClearDrawing()
        Dim n As Integer
        Dim Handle As Integer = Nothing
        Dim hasClearedDrawing As Boolean = True
        On Error GoTo CheckErrors
        For n = 0 To DrawHandles.Count - 1
            Handle = CInt(DrawHandles(n))
            If Not Handle = -1 Then
                g_MapWin.View.Draw.ClearDrawing(Handle)
            End If
        Next
        ' On the normal path, execution falls through the label and clears the already-empty list
        ' a second time.
        DrawHandles.Clear()
CheckErrors:
        DrawHandles.Clear()
    End Sub

    ''' <summary>
    ''' Does nothing unless the dialog returns OK. Each path is copied into a module variable that
    ''' later routines read, and each file that exists is added at its own fixed position from 0 to
    ''' 18.
    ''' </summary>
    Sub LoadLayers()
        Dim ErrMsg As String
        Dim CheckDL, CheckDLA As Boolean
        Dim frmAddLayer As New frmAddLayers
        Dim EObox As New FrmErrorLog
        If frmAddLayer.ShowDialog = DialogResult.OK Then
            LoadPaths = frmAddLayer.LoadPaths
            LoadCount = frmAddLayer.LoadCount
            CheckDL = frmAddLayer.LayerCheck
            CheckDLA = frmAddLayer.LayerAlign
            DEMpath = frmAddLayer.DEMpath
            StreamPath = frmAddLayer.StreamPath
            BasinsPath = frmAddLayer.BasinsPath
            SoilTestPPath = frmAddLayer.SoilTestPPath
            SoilTotPPath = frmAddLayer.SoilTotPPath
            GWNPath = frmAddLayer.GWNPath
            LuPath = frmAddLayer.LuPath
            PhysPath = frmAddLayer.PhysPath
            SoilsPath = frmAddLayer.SoilsPath
            AniDensPath = frmAddLayer.AniDensPath
            SeptPath = frmAddLayer.SeptPath
            CountiesPath = frmAddLayer.CountiesPath
            TilePath = frmAddLayer.TilePath
            RoadsPath = frmAddLayer.RoadsPath
            UnpavedPath = frmAddLayer.UnpavedPath
            ExtractPath = frmAddLayer.ExtractPath
            PtSrcPath = frmAddLayer.PtSrcPath
            PtSrcDbfPath = frmAddLayer.PtSrcDbfPath
            NewPtDbf = frmAddLayer.NewPtSrcDbf
            WxStaPath = frmAddLayer.WxStaPath
            WxDirPath = frmAddLayer.WxDirPath
            UAsPath = frmAddLayer.UAsPath
            ' An empty weather directory only triggers a notice; loading continues.
            If WxDirPath = "" Then
                MsgBox("Weather directory " & WxDirPath & " could not be found.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Weather Directory Not Found")
            End If
            AFOsPath = frmAddLayer.AFOsPath
            ' Replace ignores case and replaces every ".shp" in the path, e.g.
            ' "C:\gis\basins.shp" becomes "C:\gis\basins.dbf".
            Dim BasinDBF As String = Replace(BasinsPath, ".shp", ".dbf", 1, -1, CompareMethod.Text)
            AddOutputLoadFlds(BasinDBF)
            If System.IO.File.Exists(LuPath) Then
                AddGridLayers(LuPath, "Landuse", 0)
            End If
            If System.IO.File.Exists(DEMpath) Then
                AddGridLayers(DEMpath, "DEM", 1)
            End If
            'Check whether total or test soil P has been defined by the user for the watershed
            If System.IO.File.Exists(SoilTestPPath) Then
                SoilTestP = True
                AddGridLayers(SoilTestPPath, "Soil Test P", 2)
            End If
            If System.IO.File.Exists(SoilTotPPath) Then
                SoilTestP = False
                AddGridLayers(SoilTotPPath, "Soil Total P", 2)
            End If
            If System.IO.File.Exists(GWNPath) Then
                AddGridLayers(GWNPath, "GWN", 3)
            End If
            If System.IO.File.Exists(PhysPath) Then
                AddShapeFileLayer(PhysPath, "Physiographic Provinces", 4)
            End If
            If System.IO.File.Exists(SoilsPath) Then
                AddShapeFileLayer(SoilsPath, "Soils", 5)
            End If
            If System.IO.File.Exists(AniDensPath) Then
                AddShapeFileLayer(AniDensPath, "Animal Density", 6)
            End If
            If System.IO.File.Exists(SeptPath) Then
                AddShapeFileLayer(SeptPath, "Septic Systems", 7)
            End If
            If System.IO.File.Exists(CountiesPath) Then
                AddShapeFileLayer(CountiesPath, "Counties", 8)
            End If
            If System.IO.File.Exists(UAsPath) Then
                AddShapeFileLayer(UAsPath, "Urban Areas", 9)
            End If
            If System.IO.File.Exists(BasinsPath) Then 'Adding Basins shape layer
                AddShapeFileLayer(BasinsPath, "Basins", 10)
            End If
            If System.IO.File.Exists(StreamPath) Then  'Adding Streams shape layer
                AddShapeFileLayer(StreamPath, "Streams", 11)
            End If
            If System.IO.File.Exists(TilePath) Then
                AddShapeFileLayer(TilePath, "Tile Drain", 12)
            End If
            If System.IO.File.Exists(RoadsPath) Then  'Adding Roads shape layer
                AddShapeFileLayer(RoadsPath, "Roads", 13)
            End If
            If System.IO.File.Exists(UnpavedPath) Then
                AddShapeFileLayer(UnpavedPath, "Unpaved", 14)
            End If
            If System.IO.File.Exists(ExtractPath) Then
                AddShapeFileLayer(ExtractPath, "Water Extraction", 15)
            End If
            ' PointSrcFlag = 1 lets WriteWxPtSrcDbfPaths build the rows of a new point-source table.
            If System.IO.File.Exists(PtSrcPath) Then
                AddShapeFileLayer(PtSrcPath, "Point Sources", 16)
                PointSrcFlag = 1
            End If
            If System.IO.File.Exists(AFOsPath) Then
                AddShapeFileLayer(AFOsPath, "AFOs", 17)
            End If
            If System.IO.File.Exists(WxStaPath) Then
                AddShapeFileLayer(WxStaPath, "Weather", 18)
            End If
            ' Only the combination of minor errors with no major error takes this branch. Every
            ' other combination, including MajorErrs being True, falls to the Else branch, which
            ' colors, checks and saves.
            If MinorErrs = True And MajorErrs = False Then
                ErrMsg = "Minor Data Errors Found" & Chr(13) & Chr(10) & _
                "GWLF-E could not load data layers into the view. " & Chr(13) & Chr(10) & _
                "Make sure to use the add/remove layers buttons provided by the GWLF-E plugin and" & Chr(13) & Chr(10) & _
                "not the default add/remove layers buttons the Map Window provides." & Chr(13) & Chr(10) & _
                "Please close and reopen your MapWindow project and try to load layers again" & Chr(13) & Chr(10) & _
                "using the plugin add layers button." & Chr(13) & Chr(10) & _
               "--------------------------------------" & Chr(13) & Chr(10)
                ' The error log form is shown only when ErrCount is positive; otherwise this
                ' branch ends with no message.
                If ErrCount > 0 Then
                    EObox.LoadErrors(TempPath, ErrMsg)
                End If
            Else
                SetLayerColors()
                ' The weather and point-source paths are written after SetLayerColors and before
                ' any data checks.
                WriteWxPtSrcDbfPaths(WxDirPath, PtSrcDbfPath)
                g_MapWin.PreviewMap.Update(ePreviewUpdateExtents.CurrentMapView)
                If CheckDL = True Then
                    MsgBox("Check GIS data layers was selected. This may take several minutes.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Check Data Layers")
                    CheckDataLayers()
                End If
                If CheckDLA = True Then
                    MsgBox("Check GIS data layer alignment was selected. This may take several minutes.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Check Data Layer Alignment")
                    CheckLayerAlignment()
                End If
                ' The project is saved under its current file name after any optional checks have
                ' finished.
                g_MapWin.Project.Save(g_MapWin.Project.FileName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes any .mwsr and .mwleg files beside the shapefile and writes new ones with
    ''' WriteMwsrFiles. It then opens the shapefile only to confirm that it is readable before
    ''' adding it to the map by path. File.Delete does not raise an error when the file is absent.
    ''' </summary>
    Private Sub AddShapeFileLayer(ByVal SfPath As String, ByVal SfName As String, ByVal LPos As Integer)
        Dim MWSRpath, MWlegPath, ErrorMsg As String
        Dim Exists As Boolean
        Dim myShapefile As New Shapefile
        MWSRpath = Replace(SfPath, ".shp", ".mwsr", 1, -1, CompareMethod.Text)
        MWlegPath = Replace(SfPath, ".shp", ".mwleg", 1, -1, CompareMethod.Text)
        System.IO.File.Delete(MWSRpath)
        System.IO.File.Delete(MWlegPath)
        WriteMwsrFiles(SfPath, SfName)
        With myShapefile
            ' This local Shapefile object is used only as a readability check; Layers.Add opens
            ' the file again by its path.
            Exists = .Open(SfPath, Nothing)

        End With
        If Exists = False Then
            MsgBox(SfName & " " & "shapefile could not be opened")
        Else
            ' Any exception from adding the layer, making shapes visible or setting legends is
            ' caught and shown with its full text. The check object is closed after either
            ' outcome.
            Try
                g_MapWin.Layers.Add(SfPath, SfName)
                ShapesVisible()
                SetLegends(SfPath, SfName)
            Catch ex As Exception
                ErrorMsg = "Exception " & ex.ToString
                MsgBox(SfName & " " & "layer could not be added to the map." & Chr(13) & Chr(10) & ErrorMsg)
            End Try
            myShapefile.Close()
            myShapefile = Nothing
        End If
    End Sub

End Module
