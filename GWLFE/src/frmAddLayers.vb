''' <summary>
''' A modal dialog that collects file paths for the GIS layers and weather data a run needs, checks
''' them, and can save the whole set to a 24-line .src text file or load it back. Each browse button
''' fills a textbox and its path field, appends the pick to LoadPaths through AddLoadPath, sets
''' PathChangedFlag and calls ButtonUpdate, which enables OK only when the required layers and a
''' weather source are present. Every textbox TextChanged handler goes through CheckPathText, which
''' clears the path field when its box empties and marks the paths as changed, so any code that
''' fills or clears a textbox also sets the flag. The .src line numbers double as the CheckPathText
''' codes, so the two writers, the reader and those codes must keep one shared order.
''' </summary>
Public Class frmAddLayers
    ''' <summary>
    ''' Each path field mirrors one textbox: the browse handlers, btnOK_Click and Button1_Click
    ''' write it, and CheckPathText empties it when its textbox becomes empty.
    ''' </summary>
    Public DEMpath As String
    Public StreamPath As String
    Public BasinsPath As String
    Public SoilTestPPath As String
    Public SoilTotPPath As String
    Public GWNPath As String
    Public LuPath As String
    Public PhysPath As String
    Public SoilsPath As String
    Public AniDensPath As String
    Public SeptPath As String
    Public UAsPath As String
    Public CountiesPath As String
    Public TilePath As String
    Public RoadsPath As String
    Public UnpavedPath As String
    Public ExtractPath As String
    Public PtSrcPath As String
    ''' <summary>
    ''' After a new data table is created in BtnOpenPtSrcData_Click this holds a folder ending in a
    ''' separator, but btnOK_Click overwrites it with FullDbfFilePath, a full file path, when it
    ''' runs to its end.
    ''' </summary>
    Public PtSrcDbfPath As String
    Public PtSrcDbfDir As String
    ''' <summary>
    ''' True when the user asked to create a new point source data table instead of picking an
    ''' existing one; set again on each click of BtnOpenPtSrcData.
    ''' </summary>
    Public NewPtSrcDbf As Boolean = False
    Public WxStaPath As String
    ''' <summary>
    ''' Holds either a folder ending in a backslash, from picking any Sta*.csv file, or the full
    ''' path of a .wdm file, which is then also copied into WDMFile.
    ''' </summary>
    Public WxDirPath As String
    Public AFOsPath As String
    ''' <summary>
    ''' LoadPaths starts with indices 0 to 21 and grows in AddLoadPath. LoadCount is the next free
    ''' index.
    ''' </summary>
    Public LoadPaths(21) As String
    ''' <summary>
    ''' Next free index in LoadPaths, and so the count of picks recorded; Load does not reset it,
    ''' nor LoadPaths, so picks from earlier showings of this form instance stay in the list.
    ''' </summary>
    Public LoadCount As Short
    ''' <summary>
    ''' Set by every browse pick and by every CheckPathText call; cleared only after Button2_Click
    ''' saves or Button1_Click loads, and tested by btnOK_Click to decide whether to offer a save.
    ''' </summary>
    Public PathChangedFlag As Boolean
    ''' <summary>
    ''' Starts at 2, and Button1_Click sets it back to 2 while loading a .src file.
    ''' </summary>
    Public UrbLuCount As Integer = 2
    ''' <summary>
    ''' LayerCheck and LayerAlign mirror the two option checkboxes through their CheckedChanged
    ''' handlers; Load unchecks both boxes.
    ''' </summary>
    Public LayerCheck As Boolean
    Public LayerAlign As Boolean

    ''' <summary>
    ''' Setting the form's DialogResult closes a modally shown form with Cancel; no path field is
    ''' saved or cleared here.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Copies every textbox into its path field, shows a message for each rule the entries break,
    ''' offers to save changed paths to a .src file, and finally copies the data table path into
    ''' PtSrcDbfPath.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The textboxes are taken as the final values here, so text typed by hand, and not only
        ' browsed, reaches the path fields.
        BasinsPath = TxtbxBasins.Text
        SoilTestPPath = TxtbxSoilTestP.Text
        SoilTotPPath = TxtbxSoilTotalP.Text
        DEMpath = TxtbxDEM.Text
        GWNPath = TxtbxGWN.Text
        LuPath = TxtbxLanduse.Text
        PhysPath = TxtbxPhysProv.Text
        SoilsPath = TxtbxSoils.Text
        AniDensPath = TxtbxAnimalDensity.Text
        SeptPath = TxtbxSepticSystems.Text
        CountiesPath = TxtbxCounties.Text
        RoadsPath = TxtbxRoads.Text
        UnpavedPath = TxtbxUnpaved.Text
        StreamPath = TxtbxStreamPath.Text
        ExtractPath = TxtbxExtraction.Text
        PtSrcPath = TxtbxPointSource.Text
        ' The point source data path goes into the shared FullDbfFilePath rather than a field of
        ' this form; PtSrcDbfPath gets it only at the end.
        FullDbfFilePath = TxtbxPointSourceData.Text
        WxStaPath = TxtbxWxStations.Text
        WxDirPath = TxtbxWxDir.Text
        AFOsPath = TxtbxAFOs.Text
        UAsPath = TxtbxUAs.Text

        ' Each required layer is tested on its own, as in ButtonUpdate.
        If DEMpath = "" Or StreamPath = "" Or BasinsPath = "" Or LuPath = "" Or SoilsPath = "" Or WxDirPath = "" Then
            MsgBox("You must add all required GIS layer paths to the form.")
            ' Setting DialogResult to None keeps the modal form open after the click. The checks
            ' do not return, so each failing rule shows its own message and the save prompt below
            ' still runs.
            DialogResult = System.Windows.Forms.DialogResult.None
        End If
        ' A weather source is either a .wdm file, held in WDMFile once one is picked or loaded, or
        ' a weather stations shapefile. Load starts WDMFile as an empty string, so Length reads
        ' zero until one is chosen.
        If WDMFile.Length = 0 And WxStaPath = "" Then
            MsgBox("You must add the weather file layer path to the form.")
            DialogResult = System.Windows.Forms.DialogResult.None
        End If
        ' The point source layer and its data table must be given together or not at all: a layer
        ' without a table fails here, and a table without a layer fails in the next check.
        If PtSrcPath <> "" And FullDbfFilePath = "" Then
            MsgBox("A Point Source Data File must be selected.")
            DialogResult = System.Windows.Forms.DialogResult.None
        End If
        If FullDbfFilePath <> "" And PtSrcPath = "" Then
            MsgBox("A Point Source Data File must be selected.")
            DialogResult = System.Windows.Forms.DialogResult.None
        End If
        ' The save offer is made whether or not the checks above passed, and whether or not the
        ' form will close.
        If PathChangedFlag = True Then
            Dim MBAns As Integer
            Dim SaveChange As Boolean
            Dim SaveFname As String
            Dim SaveDir As String
            ' Any answer other than Yes skips the save and lets the method reach its last line.
            MBAns = MsgBox("Source paths have been changed. Do you want to save these changes?", MsgBoxStyle.YesNo, "Save Changes")
            If MBAns = MsgBoxResult.Yes Then
                SaveChange = True
            Else
                SaveChange = False
            End If
            If SaveChange = True Then
                Dim SaveName As String
                Try
                    SaveFileDialog1.Title = "Save source file"
                    SaveFileDialog1.Filter = "Source Files (*.src)|*.src"
                    ' Cancelling the save dialog leaves the method early, before PtSrcDbfPath is
                    ' set at the end, though the checks above have already run.
                    If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        SaveName = SaveFileDialog1.FileName
                    Else
                        Exit Sub
                    End If
                    'Check to see if the user pressed the Cancel button
                    If SaveName = "" Then
                        Exit Sub
                    Else
                        'Extract the directory
                        SaveFname = System.IO.Path.GetFileName(SaveName)
                        ' Removing the file name leaves the folder with its trailing separator,
                        ' e.g. C:\data\run.src gives C:\data\. If that folder does not exist,
                        ' nothing is written and no message is shown.
                        SaveDir = Replace(SaveName, SaveFname, "")
                        If System.IO.Directory.Exists(SaveDir) = True Then
                            'Open the .src file and save watershed paths
                            Dim Writer As New System.IO.StreamWriter(SaveName)
                            Writer.WriteLine(SoilTestPPath)
                            Writer.WriteLine(SoilTotPPath)
                            Writer.WriteLine(GWNPath) 'in AddLayers only
                            Writer.WriteLine(DEMpath)
                            Writer.WriteLine(LuPath)
                            Writer.WriteLine(PhysPath) 'in AddLayers only
                            Writer.WriteLine(SoilsPath) 'in AddLayers only
                            Writer.WriteLine(AniDensPath) 'in AddLayers only
                            Writer.WriteLine(SeptPath) 'in AddLayers only
                            Writer.WriteLine(CountiesPath) 'in AddLayers only
                            Writer.WriteLine(RoadsPath) 'in AddLayers only
                            Writer.WriteLine(UnpavedPath) 'in AddLayers only
                            Writer.WriteLine(StreamPath)
                            Writer.WriteLine(BasinsPath)
                            Writer.WriteLine(TilePath)
                            Writer.WriteLine(ExtractPath)
                            Writer.WriteLine(PtSrcPath)
                            Writer.WriteLine(WxStaPath)
                            Writer.WriteLine("")
                            Writer.WriteLine(FullDbfFilePath)
                            Writer.WriteLine(WxDirPath)
                            Writer.WriteLine(AFOsPath)
                            Writer.WriteLine(UAsPath)
                            Writer.WriteLine(0)

                            Writer.Close()
                        End If
                    End If
                Catch ex As Exception
                    'Notify user of any Exception thrown
                    MsgBox("Exception: " + ex.ToString, MsgBoxStyle.Exclamation, "File Write Error")
                    ' On a write error the method exits here, so PtSrcDbfPath keeps its earlier
                    ' value.
                    Exit Sub
                End Try
            End If
        End If
        ' Reached when no change was flagged, when the user declined to save, or after a save that
        ' threw nothing.
        PtSrcDbfPath = FullDbfFilePath
    End Sub

    ''' <summary>
    ''' Grid layers are accepted as picked: the file is not opened or checked, and only the dialog
    ''' filter limits the choice to .tif files or sta.adf.
    ''' </summary>
    Private Sub BtnOpenDEM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenDEM.Click
        Dim OpengridDEM As New MapWinGIS.Grid
        FdiagOpen.Filter = "Geo TIF Files (*.tif)|*.tif|Grid data files (sta.adf)|sta.adf" 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for DEM Grid"
        FdiagOpen.FileName = ""
        ' Clearing the box first fires TxtbxDEM_TextChanged when it held text, which empties
        ' DEMpath and sets PathChangedFlag even if the dialog is then cancelled.
        TxtbxDEM.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' This assignment fires the TextChanged handler too, so CheckPathText has already set
            ' PathChangedFlag before ButtonUpdate below looks at it.
            TxtbxDEM.Text = FdiagOpen.FileName
            DEMpath = TxtbxDEM.Text
            ' Each pick is appended, so choosing the same layer twice leaves both paths in
            ' LoadPaths.
            AddLoadPath(DEMpath)
            ButtonUpdate()
            PathChangedFlag = True
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Opens the picked file with MapWinGIS only to read its geometry type. A polyline file fills
    ''' the box and StreamPath; any other type is refused with a message and leaves both empty.
    ''' </summary>
    Private Sub BtnOpenStreams_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenStreams.Click
        Dim OpenshpStreams As New MapWinGIS.Shapefile
        FdiagOpen.Filter = OpenshpStreams.CdlgFilter 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for Streams Shapefile"
        FdiagOpen.FileName = ""
        TxtbxStreamPath.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' If Open fails, nothing is stored and no message appears, yet PathChangedFlag and
            ' ButtonUpdate below still run.
            If OpenshpStreams.Open(FdiagOpen.FileName) Then
                'Check shapefile type
                If OpenshpStreams.ShapefileType = MapWinGIS.ShpfileType.SHP_POLYLINE Then
                    'Extract filename to a string - Need the extracted name
                    TxtbxStreamPath.Text = FdiagOpen.FileName
                    StreamPath = TxtbxStreamPath.Text
                    AddLoadPath(StreamPath)
                Else
                    MsgBox("The Streams shapefile must be a polyline shapefile")
                End If
                ' The shapefile is closed straight after the type check; nothing from it is kept
                ' but the path.
                OpenshpStreams.Close()
            End If
            PathChangedFlag = True
            ButtonUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Same open-and-check pattern as the streams picker, but the file must hold polygons. Basins
    ''' is one of the six layers OK requires.
    ''' </summary>
    Private Sub BtnOpenBasins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenBasins.Click
        Dim OpenshpBasins As New MapWinGIS.Shapefile
        FdiagOpen.Filter = OpenshpBasins.CdlgFilter 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for Basins Shapefile"
        FdiagOpen.FileName = ""
        TxtbxBasins.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpenshpBasins.Open(FdiagOpen.FileName) Then
                'Check shapefile type
                If OpenshpBasins.ShapefileType = MapWinGIS.ShpfileType.SHP_POLYGON Then
                    'Extract filename to a string - Need the extracted name
                    TxtbxBasins.Text = FdiagOpen.FileName
                    BasinsPath = TxtbxBasins.Text
                    AddLoadPath(BasinsPath)
                Else
                    MsgBox("The Basins shapefile must be a polygon shapefile")
                End If
                OpenshpBasins.Close()
            End If
            PathChangedFlag = True
            ButtonUpdate()
        End If
    End Sub

    Private Sub BtnOpenRoads_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenRoads.Click
        Dim OpenshpRoads As New MapWinGIS.Shapefile
        FdiagOpen.Filter = OpenshpRoads.CdlgFilter 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for Roads Shapefile"
        FdiagOpen.FileName = ""
        TxtbxRoads.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpenshpRoads.Open(FdiagOpen.FileName) Then
                'Check shapefile type
                If OpenshpRoads.ShapefileType = MapWinGIS.ShpfileType.SHP_POLYLINE Then
                    'Extract filename to a string - Need the extracted name
                    TxtbxRoads.Text = FdiagOpen.FileName
                    RoadsPath = TxtbxRoads.Text
                    AddLoadPath(RoadsPath)
                Else
                    MsgBox("The Roads shapefile must be a polyline shapefile")
                End If
                OpenshpRoads.Close()
            End If
            PathChangedFlag = True
            ButtonUpdate()
        End If
    End Sub

    Private Sub BtnOpenUnpaved_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenUnpaved.Click
        Dim OpenshpUnpaved As New MapWinGIS.Shapefile
        FdiagOpen.Filter = OpenshpUnpaved.CdlgFilter 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for Unpaved Roads Shapefile"
        FdiagOpen.FileName = ""
        TxtbxUnpaved.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpenshpUnpaved.Open(FdiagOpen.FileName) Then
                'Check shapefile type
                If OpenshpUnpaved.ShapefileType = MapWinGIS.ShpfileType.SHP_POLYLINE Then
                    'Extract filename to a string - Need the extracted name
                    TxtbxUnpaved.Text = FdiagOpen.FileName
                    UnpavedPath = TxtbxUnpaved.Text
                    AddLoadPath(UnpavedPath)
                Else
                    MsgBox("The Unpaved Roads shapefile must be a polyline shapefile")
                End If
                OpenshpUnpaved.Close()
            End If
            PathChangedFlag = True
            ButtonUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Soil test P and soil total P are kept exclusive: both boxes are cleared, so through
    ''' CheckPathText both path fields empty and only the new pick remains.
    ''' </summary>
    Private Sub BtnOpenSoilTestP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenSoilTestP.Click
        Dim OpengridSoilP As New MapWinGIS.Grid
        FdiagOpen.Filter = "Geo TIF Files (*.tif)|*.tif|Grid data files (sta.adf)|sta.adf" 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for the Soil Test P Grid"
        FdiagOpen.FileName = ""
        TxtbxSoilTestP.Text = ""
        TxtbxSoilTotalP.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TxtbxSoilTestP.Text = FdiagOpen.FileName
            SoilTestPPath = TxtbxSoilTestP.Text
            AddLoadPath(SoilTestPPath)
            PathChangedFlag = True
            ButtonUpdate()
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the soil test P picker: clearing both boxes empties both P paths, and only the
    ''' total P pick is stored.
    ''' </summary>
    Private Sub BtnOpenSoilTotP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenSoilTotP.Click
        Dim OpengridSoilPt As New MapWinGIS.Grid
        FdiagOpen.Filter = "Geo TIF Files (*.tif)|*.tif|Grid data files (sta.adf)|sta.adf" 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for the Soil Total P Grid"
        FdiagOpen.FileName = ""
        TxtbxSoilTotalP.Text = ""
        TxtbxSoilTestP.Text = ""

        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TxtbxSoilTotalP.Text = FdiagOpen.FileName
            SoilTotPPath = TxtbxSoilTotalP.Text
            AddLoadPath(SoilTotPPath)
            PathChangedFlag = True
            ButtonUpdate()
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Optional groundwater N grid; like the other grid pickers it stores the path without opening
    ''' the file.
    ''' </summary>
    Private Sub BtnOpenGWN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenGWN.Click
        Dim OpengridGWN As New MapWinGIS.Grid
        FdiagOpen.Filter = "Geo TIF Files (*.tif)|*.tif|Grid data files (sta.adf)|sta.adf" 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for the Groundwater N Grid"
        FdiagOpen.FileName = ""
        TxtbxGWN.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TxtbxGWN.Text = FdiagOpen.FileName
            GWNPath = TxtbxGWN.Text
            AddLoadPath(GWNPath)
            PathChangedFlag = True
            ButtonUpdate()
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Land use is one of the six layers OK requires; its path is taken unopened, like the other
    ''' grids.
    ''' </summary>
    Private Sub BtnOpenLanduse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenLanduse.Click
        Dim OpengridLanduse As New MapWinGIS.Grid
        FdiagOpen.Filter = "Geo TIF Files (*.tif)|*.tif|Grid data files (sta.adf)|sta.adf" 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for the Landuse Grid"
        FdiagOpen.FileName = ""
        TxtbxLanduse.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TxtbxLanduse.Text = FdiagOpen.FileName
            LuPath = TxtbxLanduse.Text
            AddLoadPath(LuPath)
            PathChangedFlag = True
            ButtonUpdate()

        Else
            Exit Sub
        End If

    End Sub

    Private Sub BtnOpenPhysProv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenPhysProv.Click
        Dim OpenshpPhysProv As New MapWinGIS.Shapefile
        FdiagOpen.Filter = OpenshpPhysProv.CdlgFilter 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for Physiographic Provinces Shapefile"
        FdiagOpen.FileName = ""
        TxtbxPhysProv.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpenshpPhysProv.Open(FdiagOpen.FileName) Then
                'Check shapefile type
                If OpenshpPhysProv.ShapefileType = MapWinGIS.ShpfileType.SHP_POLYGON Then
                    'Extract filename to a string - Need the extracted name
                    TxtbxPhysProv.Text = FdiagOpen.FileName
                    PhysPath = TxtbxPhysProv.Text
                    AddLoadPath(PhysPath)
                Else
                    MsgBox("The Physiographic Provinces shapefile must be a polygon shapefile")
                End If
                OpenshpPhysProv.Close()
            End If
            PathChangedFlag = True
            ButtonUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Soils is a required layer for OK and must be a polygon shapefile.
    ''' </summary>
    Private Sub BtnOpenSoils_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenSoils.Click
        Dim OpenshpSoils As New MapWinGIS.Shapefile
        FdiagOpen.Filter = OpenshpSoils.CdlgFilter 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for Soils Shapefile"
        FdiagOpen.FileName = ""
        TxtbxSoils.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpenshpSoils.Open(FdiagOpen.FileName) Then
                'Check shapefile type
                If OpenshpSoils.ShapefileType = MapWinGIS.ShpfileType.SHP_POLYGON Then
                    'Extract filename to a string - Need the extracted name
                    TxtbxSoils.Text = FdiagOpen.FileName
                    SoilsPath = TxtbxSoils.Text
                    AddLoadPath(SoilsPath)
                Else
                    MsgBox("The Soils shapefile must be a polygon shapefile")
                End If
                OpenshpSoils.Close()
            End If
            PathChangedFlag = True
            ButtonUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Animal density must be a polygon shapefile; optional for OK.
    ''' </summary>
    Private Sub BtnOpenAnimalDensity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenAnimalDensity.Click
        Dim OpenshpAniDens As New MapWinGIS.Shapefile
        FdiagOpen.Filter = OpenshpAniDens.CdlgFilter 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for Animal Density Shapefile"
        FdiagOpen.FileName = ""
        TxtbxAnimalDensity.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpenshpAniDens.Open(FdiagOpen.FileName) Then
                'Check shapefile type
                If OpenshpAniDens.ShapefileType = MapWinGIS.ShpfileType.SHP_POLYGON Then
                    'Extract filename to a string - Need the extracted name
                    TxtbxAnimalDensity.Text = FdiagOpen.FileName
                    AniDensPath = TxtbxAnimalDensity.Text
                    AddLoadPath(AniDensPath)
                Else
                    MsgBox("The Animal Density shapefile must be a polygon shapefile")
                End If
                OpenshpAniDens.Close()
            End If
            PathChangedFlag = True
            ButtonUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Septic systems must be polygons. Unlike most pickers, PathChangedFlag and ButtonUpdate are
    ''' set and called only inside the branch where the file opened.
    ''' </summary>
    Private Sub BtnOpenSeptic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenSeptic.Click
        Dim OpenshpSeptic As New MapWinGIS.Shapefile
        FdiagOpen.Filter = OpenshpSeptic.CdlgFilter 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for Septic Systems Shapefile"
        FdiagOpen.FileName = ""
        TxtbxSepticSystems.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpenshpSeptic.Open(FdiagOpen.FileName) Then
                'Check shapefile type
                If OpenshpSeptic.ShapefileType = MapWinGIS.ShpfileType.SHP_POLYGON Then
                    'Extract filename to a string - Need the extracted name
                    TxtbxSepticSystems.Text = FdiagOpen.FileName
                    SeptPath = TxtbxSepticSystems.Text
                    AddLoadPath(SeptPath)
                Else
                    MsgBox("The Septic Systems shapefile must be a polygon shapefile")
                End If
                OpenshpSeptic.Close()
                PathChangedFlag = True
                ButtonUpdate()
            End If
        End If
    End Sub

    Private Sub BtnOpenCounties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenCounties.Click
        Dim OpenCounties As New MapWinGIS.Shapefile
        FdiagOpen.Filter = OpenCounties.CdlgFilter 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for Counties Shapefile"
        FdiagOpen.FileName = ""
        TxtbxCounties.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpenCounties.Open(FdiagOpen.FileName) Then
                'Check shapefile type
                If OpenCounties.ShapefileType = MapWinGIS.ShpfileType.SHP_POLYGON Then
                    'Extract filename to a string - Need the extracted name
                    TxtbxCounties.Text = FdiagOpen.FileName
                    CountiesPath = TxtbxCounties.Text
                    AddLoadPath(CountiesPath)
                Else
                    MsgBox("The Counties shapefile must be a polygon shapefile")
                End If
                OpenCounties.Close()
            End If
            PathChangedFlag = True
            ButtonUpdate()
        End If
    End Sub

    ''' <summary>
    ''' The water extraction layer is accepted only when its shapefile type is point.
    ''' </summary>
    Private Sub BtnOpenExtraction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenExtraction.Click
        Dim OpenshpExtraction As New MapWinGIS.Shapefile
        FdiagOpen.Filter = OpenshpExtraction.CdlgFilter 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for Water Extraction Shapefile"
        FdiagOpen.FileName = ""
        TxtbxExtraction.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpenshpExtraction.Open(FdiagOpen.FileName) Then
                'Check shapefile type
                If OpenshpExtraction.ShapefileType = MapWinGIS.ShpfileType.SHP_POINT Then
                    'Extract filename to a string - Need the extracted name
                    TxtbxExtraction.Text = FdiagOpen.FileName
                    ExtractPath = TxtbxExtraction.Text
                    AddLoadPath(ExtractPath)
                Else
                    MsgBox("The Water Extraction shapefile must be a polygon shapefile")
                End If
                OpenshpExtraction.Close()
            End If
            PathChangedFlag = True
            ButtonUpdate()
        End If
    End Sub

    ''' <summary>
    ''' The point source layer must be a point shapefile. A match also enables the data table
    ''' controls, since OK insists on a data table whenever this path is set.
    ''' </summary>
    Private Sub BtnOpenPointSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenPointSource.Click
        Dim OpengridPtSource As New MapWinGIS.Shapefile
        FdiagOpen.Filter = OpengridPtSource.CdlgFilter 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for Point Source Shapefile"
        FdiagOpen.FileName = ""
        TxtbxPointSource.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpengridPtSource.Open(FdiagOpen.FileName) Then
                'Check shapefile type
                If OpengridPtSource.ShapefileType = MapWinGIS.ShpfileType.SHP_POINT Then
                    'Extract filename to a string - Need the extracted name
                    TxtbxPointSource.Text = FdiagOpen.FileName
                    PtSrcPath = TxtbxPointSource.Text
                    AddLoadPath(PtSrcPath)
                    ' The path comes from an OK dialog result and so is normally non-empty, which
                    ' enables the data textbox, its browse button and its label.
                    If Len(PtSrcPath) > 0 Then
                        TxtbxPointSourceData.Enabled = True
                        BtnOpenPtSrcData.Enabled = True
                        Label17.Enabled = True
                    Else
                        TxtbxPointSourceData.Enabled = False
                        BtnOpenPtSrcData.Enabled = False
                        Label17.Enabled = False
                    End If
                Else
                    MsgBox("The Point Source must be a polygon shapefile")
                End If
                OpengridPtSource.Close()
            End If
            PathChangedFlag = True
            ButtonUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Weather stations must be a point shapefile; a stations path satisfies the weather rule in
    ''' ButtonUpdate and OK when no WDMFile is set.
    ''' </summary>
    Private Sub BtnOpenWxStaions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenWxStaions.Click
        Dim OpenshpWxStaions As New MapWinGIS.Shapefile
        FdiagOpen.Filter = OpenshpWxStaions.CdlgFilter 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for Weather Stations Shapefile"
        FdiagOpen.FileName = ""
        TxtbxWxStations.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpenshpWxStaions.Open(FdiagOpen.FileName) Then
                'Check shapefile type
                If OpenshpWxStaions.ShapefileType = MapWinGIS.ShpfileType.SHP_POINT Then
                    'Extract filename to a string - Need the extracted name
                    TxtbxWxStations.Text = FdiagOpen.FileName
                    WxStaPath = TxtbxWxStations.Text
                    AddLoadPath(WxStaPath)
                Else
                    MsgBox("The Weather Stations must be a polygon shapefile")
                End If
                OpenshpWxStaions.Close()
            End If
            PathChangedFlag = True
            ButtonUpdate()
        End If
    End Sub

    Private Sub BtnOpenAFOs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenAFOs.Click
        Dim OpenshpAFOs As New MapWinGIS.Shapefile
        FdiagOpen.Filter = OpenshpAFOs.CdlgFilter 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for AFOs Shapefile"
        FdiagOpen.FileName = ""
        TxtbxAFOs.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpenshpAFOs.Open(FdiagOpen.FileName) Then
                'Check shapefile type
                If OpenshpAFOs.ShapefileType = MapWinGIS.ShpfileType.SHP_POINT Then
                    'Extract filename to a string - Need the extracted name
                    TxtbxAFOs.Text = FdiagOpen.FileName
                    AFOsPath = TxtbxAFOs.Text
                    AddLoadPath(AFOsPath)
                Else
                    MsgBox("The AFOs must be a polygon shapefile")
                End If
                OpenshpAFOs.Close()
            End If
            PathChangedFlag = True
            ButtonUpdate()
        End If
    End Sub

    ''' <summary>
    ''' The weather source is either a .wdm file, kept whole, or any one Sta*.csv file, from which
    ''' only the containing folder is kept.
    ''' </summary>
    Private Sub BtnOpenWxDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenWxDir.Click
        FdiagOpen.Filter = "WDM Files (*.wdm)|*.wdm|Weather Files (Sta*.csv)|Sta*.csv" 'allow single
        FdiagOpen.Title = "Browse for Weather files"
        FdiagOpen.FileName = ""
        TxtbxWxDir.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim chosenFile As String = FdiagOpen.FileName
            ' The extension alone decides the branch, lower-cased so that .CSV matches as well;
            ' every other extension goes to the .wdm branch.
            If System.IO.Path.GetExtension(chosenFile).ToLower = ".csv" Then
                If Len(chosenFile) > 0 Then  ' Selected a csv grid file
                    Dim tPath As String = Replace(chosenFile, "sta", "*")   ' Remove the "sta1"/"sat2" from the selected file
                    Dim ExtSplit() As String = Split(tPath, "*")            ' Remove the file extension
                    ' Example: C:\wx\Sta1.csv gives C:\wx\ with a trailing backslash. WDMFile is
                    ' left as it was in this branch.
                    WxDirPath = System.IO.Path.GetDirectoryName(chosenFile) & "\"   ' The chosen file's own folder
                    TxtbxWxDir.Text = WxDirPath
                    TxtbxWxDir.Tag = WxDirPath
                    AddLoadPath(WxDirPath)
                End If
            Else
                WxDirPath = chosenFile
                TxtbxWxDir.Text = WxDirPath
                TxtbxWxDir.Tag = WxDirPath
                AddLoadPath(WxDirPath)
                ' Setting WDMFile lets ButtonUpdate and OK accept the weather source without a
                ' stations shapefile.
                WDMFile = WxDirPath
            End If
            PathChangedFlag = True
            ButtonUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Either creates an empty point source table with a fixed 38-field layout, or lets the user
    ''' pick an existing .dbf file; declining both questions leaves the box empty.
    ''' </summary>
    Private Sub BtnOpenPtSrcData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenPtSrcData.Click
        FdiagOpen.Filter = "Dbf Files (*.dbf)|*.dbf" 'allow single filter to be selected
        FdiagOpen.Title = "Browse for Point Source Dbf files"
        FdiagOpen.FileName = ""
        ' Clearing the box fires its TextChanged handler, which empties FullDbfFilePath and sets
        ' PathChangedFlag before either choice is made.
        TxtbxPointSourceData.Text = ""
        Dim NewMsgAns As Short
        Dim MsgAns As Short
        Dim SaveName As String
        Dim SaveFname As String
        NewMsgAns = MsgBox("Do you want to create a new Point Source data file?", MsgBoxStyle.YesNo, "New Point Source Data")
        If NewMsgAns = MsgBoxResult.Yes Then
            NewPtSrcDbf = True
        Else
            NewPtSrcDbf = False
        End If
        If NewPtSrcDbf = True Then
            SaveFileDialog2.Title = "Save Point Source Data File"
            SaveFileDialog2.Filter = "Dbf Files (PointData.dbf)|PointData.dbf"
            ' The default suggestion is PointData.dbf in the user's temp folder, and the filter
            ' only lists files with that name.
            SaveFileDialog2.FileName = System.IO.Path.GetTempPath() & "PointData.dbf"
            SaveFileDialog2.OverwritePrompt = True
            Dim Fld As MapWinGIS.Field
            Dim tbl As MapWinGIS.Table
            Dim InstallFields As Generic.List(Of MapWinGIS.Field)
            Dim FCnt As Integer
            Dim FldAdd As MapWinGIS.Field
            Dim OkayOrNot As Boolean
            If SaveFileDialog2.ShowDialog = Windows.Forms.DialogResult.OK Then
                SaveName = SaveFileDialog2.FileName
                'Extract the directory
                SaveFname = System.IO.Path.GetFileName(SaveName)
                ' PtSrcDbfPath gets the folder, e.g. C:\data\PointData.dbf gives C:\data\. The
                ' full name goes into the textbox, which btnOK_Click copies into FullDbfFilePath.
                PtSrcDbfPath = Replace(SaveName, SaveFname, "")
                TxtbxPointSourceData.Text = SaveName
                ' The overwrite prompt has already asked the user; deleting the old file lets
                ' CreateNew start from an empty table.
                If System.IO.File.Exists(SaveName) Then
                    System.IO.File.Delete(SaveName)
                End If
                ' Start a new point source file with fields and properly labeled headerfile
                Fld = New MapWinGIS.Field
                tbl = New MapWinGIS.Table
                InstallFields = New Generic.List(Of MapWinGIS.Field)
                FCnt = 0
                OkayOrNot = tbl.CreateNew(SaveName)
                Fld.Name = "Id"
                Fld.Type = MapWinGIS.FieldType.INTEGER_FIELD
                Fld.Width = 16
                Fld.Precision = 0
                InstallFields.Add(Fld)
                ' A fresh Field object is made before each Add so that every list entry is a
                ' separate field, not the same object changed again.
                Fld = New MapWinGIS.Field
                Fld.Name = "Jan_N"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "Feb_N"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "March_N"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "April_N"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "May_N"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "June_N"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "July_N"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "August_N"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "Sept_N"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "Oct_N"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "Nov_N"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "Dec_N"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                ' Second block of twelve, the P columns, in the same month order as the N block.
                Fld.Name = "Jan_P"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "Feb_P"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "March_P"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "April_P"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "May_P"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "June_P"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "July_P"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "August_P"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "Sept_P"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "Oct_P"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "Nov_P"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "Dec_P"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                ' Third block of twelve, the FL columns, again January to December.
                Fld.Name = "Jan_FL"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "Feb_FL"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "March_FL"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "April_FL"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "May_FL"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "June_FL"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "July_FL"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "August_FL"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "Sept_FL"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "Oct_FL"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "Nov_FL"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                Fld.Name = "Dec_FL"
                Fld.Type = MapWinGIS.FieldType.DOUBLE_FIELD
                Fld.Width = 16
                Fld.Precision = 2
                InstallFields.Add(Fld)
                Fld = New MapWinGIS.Field
                ' CSO is the only text field and holds a single character.
                Fld.Name = "CSO"
                Fld.Type = MapWinGIS.FieldType.STRING_FIELD
                Fld.Width = 1
                InstallFields.Add(Fld)
                ' FCnt gives each field its list position, so the column order matches the list
                ' built above, with Id at index 0 and CSO at index 37.
                For Each FldAdd In InstallFields
                    tbl.EditInsertField(FldAdd, FCnt)
                    FCnt = FCnt + 1
                Next
                ' StopEditingTable(True) keeps the inserted fields before the table is closed and
                ' released.
                tbl.StopEditingTable(True)
                tbl.Close()
                tbl = Nothing

            End If
        Else
            ' The existing-file branch reuses FdiagOpen with the .dbf filter and title set at the
            ' top of this method.
            MsgAns = MsgBox("Do you want to use an existing point source data file?", MsgBoxStyle.YesNo, "Existing Point Source Data")
            If MsgAns = MsgBoxResult.Yes Then
                'Display the Open File Dialog
                If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    'Extract filename to a string - Need the extracted name
                    FullDbfFilePath = FdiagOpen.FileName
                    If Len(FullDbfFilePath) > 0 Then
                        TxtbxPointSourceData.Text = FullDbfFilePath
                        TxtbxPointSourceData.Tag = FullDbfFilePath
                        AddLoadPath(FullDbfFilePath)
                    End If
                    ' This branch sets the flag and calls ButtonUpdate itself; the new-file branch
                    ' relies on its textbox change, which sets the flag through CheckPathText.
                    PathChangedFlag = True
                    ButtonUpdate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends a picked path at LoadCount, growing LoadPaths when its slots are used up.
    ''' </summary>
    Private Sub AddLoadPath(ByVal PickedPath As String)
        ' Example: with 22 slots (0 to 21) filled, LoadCount is 22, so the array is resized to 0
        ' to 22, the path lands at 22 and LoadCount becomes 23.
        If LoadCount > UBound(LoadPaths) Then ReDim Preserve LoadPaths(LoadCount)
        LoadPaths(LoadCount) = PickedPath
        LoadCount = LoadCount + 1
    End Sub

    ''' <summary>
    ''' Re-reads the six required paths and the stations path from their boxes, then enables OK only
    ''' when all six are non-empty and either WDMFile or the stations path is set.
    ''' </summary>
    Sub ButtonUpdate()
        BasinsPath = TxtbxBasins.Text
        DEMpath = TxtbxDEM.Text
        LuPath = TxtbxLanduse.Text
        SoilsPath = TxtbxSoils.Text
        StreamPath = TxtbxStreamPath.Text
        WxStaPath = TxtbxWxStations.Text
        WxDirPath = TxtbxWxDir.Text

        ' Example: all six set, WDMFile empty and no stations layer leaves OK disabled; picking a
        ' .wdm file or a stations shapefile then enables it.
        If DEMpath = "" Or StreamPath = "" Or BasinsPath = "" Or LuPath = "" Or SoilsPath = "" Or WxDirPath = "" Then
            btnOK.Enabled = False

        ElseIf WDMFile.Length = 0 And WxStaPath = "" Then
            btnOK.Enabled = False
        Else
            btnOK.Enabled = True
        End If
        ' The Save button is only ever enabled here, never disabled, so it stays on after a save
        ' or load clears the flag.
        If PathChangedFlag = True Then
            Button2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Resets every path field and the shared WDMFile and FullDbfFilePath, unchecks both options,
    ''' and disables OK and Save until a pick or a load turns them on.
    ''' </summary>
    Private Sub frmAddLayers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' UAsPath, LoadPaths and LoadCount are not reset here, and the textboxes are not cleared.
        BasinsPath = ""
        SoilTestPPath = ""
        SoilTotPPath = ""
        DEMpath = ""
        GWNPath = ""
        LuPath = ""
        PhysPath = ""
        SoilsPath = ""
        AniDensPath = ""
        SeptPath = ""
        CountiesPath = ""
        TilePath = ""
        RoadsPath = ""
        UnpavedPath = ""
        StreamPath = ""
        ExtractPath = ""
        PtSrcPath = ""
        FullDbfFilePath = ""
        WxStaPath = ""
        WxDirPath = ""
        AFOsPath = ""
        ' An empty string, so the Length checks in ButtonUpdate and btnOK_Click read zero instead
        ' of failing.
        WDMFile = ""
        CkBxCheckData.Checked = False
        CkBxDataAlign.Checked = False
        btnOK.Enabled = False
        PathChangedFlag = False
        Button2.Enabled = False
        BtnToolTip.Visible = False
    End Sub

    ''' <summary>
    ''' Writes the current path fields to a chosen .src file in the same 24-line order as
    ''' btnOK_Click, then clears PathChangedFlag; does nothing when no change is flagged.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'Check to see if there are any changes to save
        Dim SaveName As String
        If PathChangedFlag = True Then
            Try
                SaveFileDialog1.Title = "Save source file"
                SaveFileDialog1.Filter = "Source Files (*.src)|*.src"
                If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    SaveName = SaveFileDialog1.FileName
                Else
                    Exit Sub
                End If
                'Check if user pressed Cancel button
                If SaveName = "" Then
                    Exit Sub
                End If
                'Open the .src file and save watershed paths
                Dim Writer As New System.IO.StreamWriter(SaveName)
                Writer.WriteLine(SoilTestPPath)
                Writer.WriteLine(SoilTotPPath)
                Writer.WriteLine(GWNPath) 'in AddLayers only
                Writer.WriteLine(DEMpath)
                Writer.WriteLine(LuPath)
                Writer.WriteLine(PhysPath) 'in AddLayers only
                Writer.WriteLine(SoilsPath) 'in AddLayers only
                Writer.WriteLine(AniDensPath) 'in AddLayers only
                Writer.WriteLine(SeptPath) 'in AddLayers only
                Writer.WriteLine(CountiesPath) 'in AddLayers only
                Writer.WriteLine(RoadsPath) 'in AddLayers only
                Writer.WriteLine(UnpavedPath) 'in AddLayers only
                Writer.WriteLine(StreamPath)
                Writer.WriteLine(BasinsPath)
                Writer.WriteLine(TilePath)
                Writer.WriteLine(ExtractPath)
                Writer.WriteLine(PtSrcPath)
                Writer.WriteLine(WxStaPath)
                Writer.WriteLine("")
                Writer.WriteLine(FullDbfFilePath)
                Writer.WriteLine(WxDirPath)
                Writer.WriteLine(AFOsPath)
                Writer.WriteLine(UAsPath)
                Writer.WriteLine(0)
                Writer.Close()
                'Change the value of the PathChanged Flag
                PathChangedFlag = False
            Catch ex As Exception
                'Notify user of any Exception thrown
                MsgBox("Exception: " + ex.ToString, MsgBoxStyle.Exclamation, "File Write Error")
                ' On a write error the flag stays set, so the paths still count as unsaved.
                Exit Sub
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads the first 23 lines of a chosen .src file into textboxes and path fields by line
    ''' number, then refreshes the OK button and marks the paths as saved.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ReadName As String
        OpenFileDialog1.Title = "Open source file"
        OpenFileDialog1.Filter = "Source Files (*.src)|*.src"
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ReadName = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If
        ' The chosen name is already held in ReadName, so the dialog is disposed before the file
        ' is read.
        OpenFileDialog1.Dispose()
        'Check to see if user clicked Cancel button
        If ReadName = "" Then
            Exit Sub
        End If
        'Now open the file and set the textboxes to the file's values
        Dim Reader As New System.IO.StreamReader(ReadName)
        ' i is the 1-based line number and matches both the write order and the CheckPathText
        ' codes.
        Dim i As Short = 1
        Dim SourceString As String
        Dim PathString As String
        Do
            SourceString = Reader.ReadLine
            ' ReadLine returns Nothing past the end of the file, and VB's = treats Nothing as an
            ' empty string, so a short file leaves the remaining boxes and paths empty.
            If SourceString = "" Then
                SourceString = ""
                PathString = ""
            Else
                PathString = SourceString
            End If
            If i = 1 Then
                TxtbxSoilTestP.Text = SourceString
                SoilTestPPath = PathString
            End If
            If i = 2 Then
                TxtbxSoilTotalP.Text = SourceString
                SoilTotPPath = PathString
            End If
            If i = 3 Then
                TxtbxGWN.Text = SourceString
                GWNPath = PathString
            End If
            If i = 4 Then
                TxtbxDEM.Text = SourceString
                DEMpath = PathString
            End If
            If i = 5 Then
                TxtbxLanduse.Text = SourceString
                LuPath = PathString
            End If
            If i = 6 Then
                TxtbxPhysProv.Text = SourceString
                PhysPath = PathString
            End If
            If i = 7 Then
                TxtbxSoils.Text = SourceString
                SoilsPath = PathString
            End If
            If i = 8 Then
                TxtbxAnimalDensity.Text = SourceString
                AniDensPath = PathString
            End If
            If i = 9 Then
                TxtbxSepticSystems.Text = SourceString
                SeptPath = PathString
            End If
            If i = 10 Then
                TxtbxCounties.Text = SourceString
                CountiesPath = PathString
            End If
            If i = 11 Then
                TxtbxRoads.Text = SourceString
                RoadsPath = PathString
            End If
            If i = 12 Then
                TxtbxUnpaved.Text = SourceString
                UnpavedPath = PathString
            End If
            If i = 13 Then
                TxtbxStreamPath.Text = SourceString
                StreamPath = PathString
            End If
            If i = 14 Then
                TxtbxBasins.Text = SourceString
                BasinsPath = PathString
            End If
            If i = 15 Then
                TilePath = PathString
            End If
            If i = 16 Then
                TxtbxExtraction.Text = SourceString
                ExtractPath = PathString
            End If
            If i = 17 Then
                TxtbxPointSource.Text = SourceString
                PtSrcPath = PathString
            End If
            If i = 18 Then
                TxtbxWxStations.Text = SourceString
                WxStaPath = PathString
            End If
            If i = 20 Then
                TxtbxPointSourceData.Text = SourceString
                FullDbfFilePath = PathString
            End If
            If i = 21 Then
                TxtbxWxDir.Text = SourceString
                WxDirPath = PathString
                ' A path with an extension is taken as a .wdm file and also stored in WDMFile,
                ' e.g. C:\wx\data.wdm; a folder such as C:\wx\ has none and leaves WDMFile
                ' unchanged.
                If System.IO.Path.HasExtension(WxDirPath) = True Then
                    WDMFile = WxDirPath
                End If
            End If
            If i = 22 Then
                TxtbxAFOs.Text = SourceString
                AFOsPath = PathString
            End If
            If i = 23 Then
                TxtbxUAs.Text = SourceString
                UAsPath = PathString
            End If
            ' Set to 2 on every pass of the loop.
            UrbLuCount = 2
            ' Stopping at 24 reads exactly 23 lines, so the trailing 0 is never read.
            i = i + 1
        Loop Until i = 24
        Reader.Close()
        ' ButtonUpdate re-reads the required paths from the boxes just filled and enables Save,
        ' since the flag is still set at this point.
        ButtonUpdate()
        'Set the PathChanged Flag to False
        PathChangedFlag = False
        ' Filling the textboxes fired their TextChanged handlers, which set PathChangedFlag;
        ' clearing it just before this makes a freshly loaded file count as saved.
        ReadName = Nothing
        Reader = Nothing

    End Sub

    ''' <summary>
    ''' Codes match the .src line numbers: 1 to 18 and 20 to 23, with 19 unused. Only empty text
    ''' clears the matching path field; non-empty text is not copied in, so the field keeps what a
    ''' browse, load or OK last gave it. Every call sets PathChangedFlag.
    ''' </summary>
    Private Sub CheckPathText(ByVal TxtString As String, ByVal LnNo As Short)
        'If the textbox contains no path, clear the path variable
        If TxtString = "" Then
            If LnNo = 1 Then
                SoilTestPPath = ""
            End If
            If LnNo = 2 Then
                SoilTotPPath = ""
            End If
            If LnNo = 4 Then
                DEMpath = ""
            End If
            If LnNo = 3 Then
                GWNPath = ""
            End If
            If LnNo = 5 Then
                LuPath = ""
            End If
            If LnNo = 6 Then
                PhysPath = ""
            End If
            If LnNo = 7 Then
                SoilsPath = ""
            End If
            If LnNo = 8 Then
                AniDensPath = ""
            End If
            If LnNo = 9 Then
                SeptPath = ""
            End If
            If LnNo = 10 Then
                CountiesPath = ""
            End If
            If LnNo = 11 Then
                RoadsPath = ""
            End If
            If LnNo = 12 Then
                UnpavedPath = ""
            End If
            If LnNo = 13 Then
                StreamPath = ""
            End If
            If LnNo = 14 Then
                BasinsPath = ""
            End If
            If LnNo = 15 Then
                TilePath = ""
            End If
            If LnNo = 16 Then
                ExtractPath = ""
            End If
            If LnNo = 17 Then
                PtSrcPath = ""
            End If
            If LnNo = 18 Then
                WxStaPath = ""
            End If
            If LnNo = 20 Then
                FullDbfFilePath = ""
            End If
            If LnNo = 21 Then
                WxDirPath = ""
            End If
            If LnNo = 22 Then
                AFOsPath = ""
            End If
            If LnNo = 23 Then
                UAsPath = ""
            End If
        End If
        PathChangedFlag = True
    End Sub

    ''' <summary>
    ''' Each textbox handler passes its text and its .src line code; the codes must stay in step
    ''' with the write order in btnOK_Click and Button2_Click.
    ''' </summary>
    Private Sub TxtbxSoilTestP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxSoilTestP.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxSoilTestP.Text
        LineNo = 1
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxSoilTotalP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxSoilTotalP.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxSoilTotalP.Text
        LineNo = 2
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxGWN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxGWN.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxGWN.Text
        LineNo = 3
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxDEM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxDEM.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxDEM.Text
        LineNo = 4
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxLanduse_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxLanduse.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxLanduse.Text
        LineNo = 5
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxPhysProv_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxPhysProv.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxPhysProv.Text
        LineNo = 6
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxSoils_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxSoils.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxSoils.Text
        LineNo = 7
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxAnimalDensity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxAnimalDensity.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxAnimalDensity.Text
        LineNo = 8
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxSepticSystems_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxSepticSystems.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxSepticSystems.Text
        LineNo = 9
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxCounties_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxCounties.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxCounties.Text
        LineNo = 10
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxRoads_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxRoads.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxRoads.Text
        LineNo = 11
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxUnpaved_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxUnpaved.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxUnpaved.Text
        LineNo = 12
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxStreamPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxStreamPath.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxStreamPath.Text
        LineNo = 13
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxBasins_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxBasins.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxBasins.Text
        LineNo = 14
        Call CheckPathText(TextString, LineNo)
    End Sub

    ''' <summary>
    ''' Always passes empty text with code 15, so a call clears TilePath and marks the paths as
    ''' changed.
    ''' </summary>
    Private Sub TxtbxTileDrain_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim TextString As String
        Dim LineNo As Short
        TextString = ""
        LineNo = 15
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxExtraction_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxExtraction.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxExtraction.Text
        LineNo = 16
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxPointSource_TextChanged(sender As System.Object, e As System.EventArgs) Handles TxtbxPointSource.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxPointSource.Text
        LineNo = 17
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxPointSourceData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxPointSourceData.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxPointSourceData.Text
        LineNo = 20
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxWxStations_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxWxStations.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxWxStations.Text
        LineNo = 18
        Call CheckPathText(TextString, LineNo)
    End Sub

    ''' <summary>
    ''' Code 21 maps to WxDirPath; emptying this box does not clear WDMFile.
    ''' </summary>
    Private Sub TxtbxWxDir_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxWxDir.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxWxDir.Text
        LineNo = 21
        Call CheckPathText(TextString, LineNo)
    End Sub

    Private Sub TxtbxAFOs_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtbxAFOs.TextChanged
        Dim TextString As String
        Dim LineNo As Short
        TextString = TxtbxAFOs.Text
        LineNo = 22
        Call CheckPathText(TextString, LineNo)
    End Sub

    ''' <summary>
    ''' LayerCheck follows the checkbox state on every change.
    ''' </summary>
    Private Sub CkBxCheckData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CkBxCheckData.CheckedChanged
        If CkBxCheckData.Checked = True Then
            LayerCheck = True
        Else
            LayerCheck = False
        End If
    End Sub

    Private Sub CkBxDataAlign_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CkBxDataAlign.CheckedChanged
        If CkBxDataAlign.Checked = True Then
            LayerAlign = True
        Else
            LayerAlign = False
        End If
    End Sub

    ''' <summary>
    ''' Both file buttons share the one BtnToolTip control: hovering sets its text and shows it, and
    ''' leaving hides it again.
    ''' </summary>
    Private Sub Button1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.MouseHover

        BtnToolTip.Visible = True
        BtnToolTip.Text = "Browse to Source File"

    End Sub

    Private Sub Button1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.MouseLeave

        BtnToolTip.Visible = False

    End Sub

    Private Sub Button2_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.MouseHover

        BtnToolTip.Visible = True
        BtnToolTip.Text = "Save Source File"

    End Sub

    Private Sub Button2_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.MouseLeave

        BtnToolTip.Visible = False

    End Sub

    ''' <summary>
    ''' Urban areas must be polygons. As in the septic picker, PathChangedFlag and ButtonUpdate are
    ''' set and called only when the file opened.
    ''' </summary>
    Private Sub BtnOpenUAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenUAs.Click
        Dim OpenshpUrbanAreas As New MapWinGIS.Shapefile
        FdiagOpen.Filter = OpenshpUrbanAreas.CdlgFilter 'allow multiple filters to be selected
        FdiagOpen.Title = "Browse for Urban Areas Shapefile"
        FdiagOpen.FileName = ""
        TxtbxUAs.Text = ""
        If FdiagOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpenshpUrbanAreas.Open(FdiagOpen.FileName) Then
                'Check shapefile type
                If OpenshpUrbanAreas.ShapefileType = MapWinGIS.ShpfileType.SHP_POLYGON Then
                    'Extract filename to a string - Need the extracted name
                    TxtbxUAs.Text = FdiagOpen.FileName
                    UAsPath = TxtbxUAs.Text
                    AddLoadPath(UAsPath)
                Else
                    MsgBox("The Urban Areas shapefile must be a polygon shapefile")
                End If
                OpenshpUrbanAreas.Close()
                PathChangedFlag = True
                ButtonUpdate()
            End If
        End If
    End Sub

End Class
