' Validates the project's data before a GWLF-E run and saves the paths the point-source step
' needs. CheckDataLayers first checks the weather source and the model executable. It then walks
' the map's layers by lowercase name and passes each recognised shapefile or grid to a checker.
' Every checker appends text to the shared PublicVariables.ErrorList and sets MajorErrs or
' MinorErrs. After the loop it adds an error for each required layer it never met, then shows
' FrmErrorLog under a heading chosen from the two flags, or a message box when the list is empty.
' ResetPointSourceData lets the user choose a new point-source table and writes the current paths
' to a small text file in TempPath.
Option Strict Off
Option Explicit On
Imports MapWinGIS

Partial Module GWLFUtilities
    ''' <summary>
    ''' Lets the user replace the point-source table, then writes a three-line settings file. The
    ''' file is written whether or not the path changed, as long as the point-source table it names
    ''' exists on disk.
    ''' </summary>
    Public Sub ResetPointSourceData()
        Dim MyForm As New ChangePtSrcData
        Dim FileFilterString As String
        Dim writer As System.IO.StreamWriter

        Dim SName As String = System.IO.Path.GetFileName(PublicVariables.ProjPath)
        ' The settings file takes the project file's name with its extension swapped, so
        ' "Basin.mwprj" gives "Basin.txt". This Replace compares case-sensitively, so a project
        ' named "Basin.MWPRJ" keeps its name unchanged.
        Dim TmpFname As String = Replace(SName, ".mwprj", ".txt")

        FileFilterString = "Point Sources"

        ' The form starts from the current point-source path and returns the user's choice through
        ' PtSrcDbfPath, which then replaces the global and FullDbfFilePath, the table the point
        ' source jobs read. A cancelled form returns its "Canceled" default, which keeps the
        ' current path.
        MyForm.OpenChangeForm(PublicVariables.PtSrcDbfPath)
        If MyForm.PtSrcDbfPath <> "Canceled" Then
            PublicVariables.PtSrcDbfPath = MyForm.PtSrcDbfPath
            PublicVariables.FullDbfFilePath = MyForm.PtSrcDbfPath
        End If
        ' When the chosen table does not exist, nothing is written and any earlier settings file
        ' stays as it was.
        If System.IO.File.Exists(PublicVariables.PtSrcDbfPath) = True Then
            ' StreamWriter with only a path overwrites an existing file rather than appending to
            ' it.
            writer = New System.IO.StreamWriter(PublicVariables.TempPath & TmpFname)
            ' The line order is weather directory, point-source table path, then urban land-use
            ' count. Anything reading this file depends on that order.
            writer.WriteLine(PublicVariables.WxDirPath)
            writer.WriteLine(PublicVariables.PtSrcDbfPath)
            writer.WriteLine(PublicVariables.UrbLuCount.ToString)
            writer.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs every data check and reports the combined result. Results collect in
    ''' PublicVariables.ErrorList and the MajorErrs and MinorErrs flags. These are not cleared here,
    ''' so anything already in them is shown together with this run's findings.
    ''' </summary>
    Public Sub CheckDataLayers()
        Dim BasinsOk As Integer
        Dim WxOk As Integer
        Dim StreamsOk As Integer
        Dim SoilsOk As Integer
        Dim LanduseOk As Integer
        Dim DEMOk As Integer
        Dim BasinShapefile As Shapefile
        Dim AnimalDensShapefile As Shapefile
        Dim SepticShapefile As Shapefile
        Dim UAShapefile As Shapefile
        Dim ExtractionShapefile As Shapefile
        Dim TileDrainShapefile As Shapefile
        Dim PhysicalShapefile As Shapefile
        Dim SoilsShapefile As Shapefile
        Dim PtSrcShapefile As Shapefile
        Dim StreamsShapefile As Shapefile
        Dim CountiesShapefile As Shapefile
        Dim WxShapefile As Shapefile
        Dim AFOsShapefile As Shapefile
        Dim que As Shapefile
        Dim GridQue As Grid
        Dim CntGrid As Grid
        Dim DEMGrid As Grid
        Dim GridHdr As GridHeader
        Dim LuGrid As Grid

        Dim i As Integer
        Dim NumPanes As Integer
        Dim msg As String
        Dim MyForm As FrmErrorLog

        PublicVariables.ErrCount = 0

        ' Each flag becomes 1 when a layer with the matching name is seen. Any flag still 0 after
        ' the layer loop adds a major error for that layer.
        BasinsOk = 0
        WxOk = 0
        StreamsOk = 0
        SoilsOk = 0
        LanduseOk = 0
        DEMOk = 0
        '*************
        'Checking external files actually exist
        If PublicVariables.WDMFile Is Nothing = False AndAlso PublicVariables.WDMFile.Length > 0 Then
            ' A non-empty WDM file path takes precedence: only its existence is checked, and the
            ' weather directory is ignored. The later requirement for a Weather layer is also
            ' skipped in this case.
            If System.IO.File.Exists(PublicVariables.WDMFile) = False Then
                PublicVariables.ErrorList.Add("Major Problem Encountered: The WDM file is not present or has been deleted.")
                PublicVariables.MajorErrs = True
            End If
        Else
            ' Without a WDM file, weather must come from a directory. A missing path, a missing
            ' directory and a directory with no station files are each major errors.
            If PublicVariables.WxDirPath.Length > 0 Then
                If System.IO.Directory.Exists(PublicVariables.WxDirPath) = False Then
                    PublicVariables.ErrorList.Add("Major Problem Encountered: The Weather directory is not present or has been deleted.")
                    PublicVariables.MajorErrs = True
                End If
                If System.IO.Directory.Exists(PublicVariables.WxDirPath) Then
                    Dim TempFiles As String()
                    ' Only files matching "sta*.csv", in any letter case, count as station data. A
                    ' directory holding only other files is reported as empty.
                    TempFiles = StationFiles(PublicVariables.WxDirPath)
                    ' An empty array means the directory exists but holds no station files. Only
                    ' that case is reported here, because a missing directory was reported just
                    ' above.
                    If TempFiles.GetLength(0) = 0 Then
                        PublicVariables.ErrorList.Add("Major Problem Encountered: The Weather directory is empty. No weather data files were found. GWLF-E will not run.")
                        PublicVariables.MajorErrs = True
                    End If
                End If
            Else
                PublicVariables.ErrorList.Add("Major Problem Encountered: No weather data has been specified.")
                PublicVariables.MajorErrs = True
            End If
        End If
        ' A missing model executable is only minor, so it alone never raises MajorErrs.
        If System.IO.File.Exists(PublicVariables.ModelPath & "GWLF-E.exe") = False Then
            PublicVariables.ErrorList.Add("Minor Problem Encountered: The GWLF-E model is not present or has been deleted.")
            PublicVariables.MinorErrs = True
        End If

        ' Each object is created once before the loop and reused for every layer of that name.
        ' Each matching layer is opened into it, checked, and closed again.
        BasinShapefile = New Shapefile
        WxShapefile = New Shapefile
        PtSrcShapefile = New Shapefile
        StreamsShapefile = New Shapefile
        CountiesShapefile = New Shapefile
        SepticShapefile = New Shapefile
        AnimalDensShapefile = New Shapefile
        SoilsShapefile = New Shapefile
        PhysicalShapefile = New Shapefile
        TileDrainShapefile = New Shapefile
        ExtractionShapefile = New Shapefile
        AFOsShapefile = New Shapefile
        UAShapefile = New Shapefile
        CntGrid = New Grid
        LuGrid = New Grid
        DEMGrid = New Grid
        GridHdr = New GridHeader

        NumPanes = PublicVariables.g_MapWin.StatusBar.NumPanels
        PublicVariables.g_MapWin.StatusBar.ShowProgressBar = True

        ' Every map layer is visited, and a name may match at most one of the checks below. A
        ' layer with an unrecognised name is skipped silently.
        For i = 0 To PublicVariables.g_MapWin.Layers.NumLayers - 1
            ' Progress is scaled to 0–100 over the layer count. With 4 layers the bar reads 25,
            ' 50, 75 and 100. ChkBasinIds moves the same bar while it checks basin areas.
            PublicVariables.g_MapWin.StatusBar.ProgressBarValue = CInt((i + 1) * 100 / PublicVariables.g_MapWin.Layers.NumLayers)
            ' Names are compared in lowercase, so "Basins" and "BASINS" both match. Extra spaces
            ' or another spelling do not match.
            If PublicVariables.g_MapWin.Layers.Item(i).Name.ToLower = "basins" Then
                PublicVariables.g_MapWin.StatusBar.Item(2).Text = "Checking Basins layer..."
                que = BasinShapefile
                ' The checker receives the shapefile opened from the layer's own file. It reads
                ' the sibling .dbf through that file name.
                que.Open(PublicVariables.g_MapWin.Layers.Item(i).FileName)
                ChkBasinIds(BasinShapefile)
                que.Close()
                que = Nothing
                BasinsOk = 1
            End If
            If PublicVariables.g_MapWin.Layers.Item(i).Name.ToLower = "weather" Then
                PublicVariables.g_MapWin.StatusBar.Item(2).Text = "Checking Weather layer..."
                que = WxShapefile
                que.Open(PublicVariables.g_MapWin.Layers.Item(i).FileName)
                ChkWxLayer(WxShapefile)
                que.Close()
                que = Nothing
                WxOk = 1
            End If
            ' Point Sources, Counties, Septic Systems and the other optional layers are checked
            ' when present. They set no flag, so their absence adds no error.
            If PublicVariables.g_MapWin.Layers.Item(i).Name.ToLower = "point sources" Then
                PublicVariables.g_MapWin.StatusBar.Item(2).Text = "Checking Point Source layer..."
                que = PtSrcShapefile
                que.Open(PublicVariables.g_MapWin.Layers.Item(i).FileName)
                ChkPtSrcLayer(PtSrcShapefile)
                que.Close()
                que = Nothing
            End If
            ' StreamsOk is set before the check runs. The layer counts as present even if its
            ' checker then reports problems.
            If PublicVariables.g_MapWin.Layers.Item(i).Name.ToLower = "streams" Then
                StreamsOk = 1
                PublicVariables.g_MapWin.StatusBar.Item(2).Text = "Checking Stream layer..."
                que = StreamsShapefile
                que.Open(PublicVariables.g_MapWin.Layers.Item(i).FileName)
                ChkStreamsLayer(StreamsShapefile)
                que.Close()
                que = Nothing
            End If
            If PublicVariables.g_MapWin.Layers.Item(i).Name.ToLower = "counties" Then
                PublicVariables.g_MapWin.StatusBar.Item(2).Text = "Checking Counties layer..."
                que = CountiesShapefile
                que.Open(PublicVariables.g_MapWin.Layers.Item(i).FileName)
                ChkCountiesLayer(CountiesShapefile)
                que.Close()
                que = Nothing
            End If
            If PublicVariables.g_MapWin.Layers.Item(i).Name.ToLower = "septic systems" Then
                PublicVariables.g_MapWin.StatusBar.Item(2).Text = "Checking Septic Systems layer..."
                que = SepticShapefile
                que.Open(PublicVariables.g_MapWin.Layers.Item(i).FileName)
                ChkSepticLayer(SepticShapefile)
                que.Close()
                que = Nothing
            End If
            If PublicVariables.g_MapWin.Layers.Item(i).Name.ToLower = "animal density" Then
                PublicVariables.g_MapWin.StatusBar.Item(2).Text = "Checking Animal Density layer..."
                que = AnimalDensShapefile
                que.Open(PublicVariables.g_MapWin.Layers.Item(i).FileName)
                ChkAnimalDensityLayer(AnimalDensShapefile)
                que.Close()
                que = Nothing
            End If
            If PublicVariables.g_MapWin.Layers.Item(i).Name.ToLower = "soils" Then
                SoilsOk = 1
                PublicVariables.g_MapWin.StatusBar.Item(2).Text = "Checking Soils layer..."
                que = SoilsShapefile
                que.Open(PublicVariables.g_MapWin.Layers.Item(i).FileName)
                ChkSoilsLayer(SoilsShapefile)
                que.Close()
                que = Nothing
            End If
            If PublicVariables.g_MapWin.Layers.Item(i).Name.ToLower = "physiographic provinces" Then
                PublicVariables.g_MapWin.StatusBar.Item(2).Text = "Checking Physiographic Provinces layer..."
                que = PhysicalShapefile
                que.Open(PublicVariables.g_MapWin.Layers.Item(i).FileName)
                ChkPhysProvLayer(PhysicalShapefile)
                que.Close()
                que = Nothing
            End If
            If PublicVariables.g_MapWin.Layers.Item(i).Name.ToLower = "tile drain" Then
                PublicVariables.g_MapWin.StatusBar.Item(2).Text = "Checking Tile Drain layer..."
                que = TileDrainShapefile
                que.Open(PublicVariables.g_MapWin.Layers.Item(i).FileName)
                ChkTileDrainLayer(TileDrainShapefile)
                que.Close()
                que = Nothing
            End If
            If PublicVariables.g_MapWin.Layers.Item(i).Name.ToLower = "water extraction" Then
                PublicVariables.g_MapWin.StatusBar.Item(2).Text = "Checking Water Withdrawal layer..."
                que = ExtractionShapefile
                que.Open(PublicVariables.g_MapWin.Layers.Item(i).FileName)
                ChkExtractionLayer(ExtractionShapefile)
                que.Close()
                que = Nothing
            End If
            If PublicVariables.g_MapWin.Layers.Item(i).Name.ToLower = "afos" Then
                PublicVariables.g_MapWin.StatusBar.Item(2).Text = "Checking AFOs layer..."
                que = AFOsShapefile
                que.Open(PublicVariables.g_MapWin.Layers.Item(i).FileName)
                ChkAFOsLayer(AFOsShapefile)
                que.Close()
                que = Nothing
            End If
            If PublicVariables.g_MapWin.Layers.Item(i).Name.ToLower = "urban areas" Then
                PublicVariables.g_MapWin.StatusBar.Item(2).Text = "Checking Urban Areas layer..."
                que = UAShapefile
                que.Open(PublicVariables.g_MapWin.Layers.Item(i).FileName)
                ChkUAsLayer(UAShapefile)
                que.Close()
                que = Nothing
            End If
            If PublicVariables.g_MapWin.Layers.Item(i).Name.ToLower = "landuse" Then
                PublicVariables.g_MapWin.StatusBar.Item(2).Text = "Checking Landuse layer..."
                GridQue = LuGrid
                ' The land-use grid is opened with its data type left unknown and its file type
                ' taken from the extension, then passed to ChkLanduseLayer.
                GridQue.Open(PublicVariables.g_MapWin.Layers.Item(i).FileName, GridDataType.UnknownDataType, True, GridFileType.UseExtension)
                ChkLanduseLayer(LuGrid)
                GridQue.Close()
                GridQue = Nothing
                LanduseOk = 1
            End If
            ' Only the DEM's presence is recorded. Its file is not opened or checked here.
            If PublicVariables.g_MapWin.Layers.Item(i).Name.ToLower = "dem" Then
                DEMOk = 1
            End If
        Next

        ' The status bar text is cleared only at the end of this method, after the message box or
        ' error log has been raised.
        PublicVariables.g_MapWin.StatusBar.ShowProgressBar = False

        ' The six presence checks below run after the whole loop. A layer is missing only if no
        ' layer of that name appeared anywhere in the view.
        If BasinsOk = 0 Then
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Basins layer was not loaded or has been removed from the view. GWLF-E will not run without this data layer.")
            PublicVariables.MajorErrs = True
        End If
        If StreamsOk = 0 Then
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Streams layer was not loaded or has been removed from the view. GWLF-E will not run without this data layer.")
            PublicVariables.MajorErrs = True
        End If
        If SoilsOk = 0 Then
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Soils layer was not loaded or has been removed from the view. GWLF-E will not run without this data layer.")
            PublicVariables.MajorErrs = True
        End If
        ' The Weather layer is required only when weather comes from the directory. With a WDM
        ' file set, a missing Weather layer is not an error.
        If PublicVariables.WDMFile Is Nothing = True OrElse PublicVariables.WDMFile.Length = 0 Then
            If WxOk = 0 Then
                PublicVariables.ErrorList.Add("Major Problem Encountered: The Weather layer was not loaded or has been removed from the view. GWLF-E will not run without this data layer.")
                PublicVariables.MajorErrs = True
            End If
        End If
        If LanduseOk = 0 Then
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Landuse layer was not loaded or has been removed from the view. GWLF-E will not run without this data layer.")
            PublicVariables.MajorErrs = True
        End If
        If DEMOk = 0 Then
            PublicVariables.ErrorList.Add("Major Problem Encountered: The DEM layer was not loaded or has been removed from the view. GWLF-E will not run without this data layer.")
            PublicVariables.MajorErrs = True
        End If

        ' The heading depends on both flags. When neither flag is set, msg stays empty, even if
        ' ErrorList has entries.
        msg = ""
        If PublicVariables.MinorErrs = True And PublicVariables.MajorErrs = False Then
            msg = "Minor Data Errors Found" & vbNewLine &
                "Minor problems will not prevent running the application, " & vbNewLine &
                "however, quality of results may vary." & vbNewLine &
                "--------------------------------------" & vbNewLine
        End If
        If PublicVariables.MinorErrs = False And PublicVariables.MajorErrs = True Then
            msg = "Major Data Errors Found" & vbNewLine &
                "Major problems will prevent running the application properly. " & vbNewLine &
                "These errors must be corrected before proceeding with analysis." & vbNewLine &
                "--------------------------------------" & vbNewLine
        End If
        If PublicVariables.MinorErrs = True And PublicVariables.MajorErrs = True Then
            msg = "Minor and Major Data Errors Found" & vbNewLine &
                "Both Minor and Major data errors were found. Major errors " & vbNewLine &
                "will prevent running the application properly." & vbNewLine &
                "These errors must be corrected before proceeding with analysis." & vbNewLine &
                "--------------------------------------" & vbNewLine
        End If
        ' The error log opens whenever the list is non-empty. FrmErrorLog receives TempPath and
        ' the heading; the list itself is read from PublicVariables.
        If PublicVariables.ErrorList.Count > 0 Then
            MyForm = New FrmErrorLog
            MyForm.LoadErrors(PublicVariables.TempPath, msg)
        Else
            MsgBox("No Errors were found.", MsgBoxStyle.Information, "No Errors Found")
        End If
        PublicVariables.g_MapWin.StatusBar.Item(2).Text = ""
    End Sub

    ''' <summary>
    ''' Checks basin IDs in the attribute table and basin areas in the geometry. Each empty ID is
    ''' filled in on disk. Each basin under 250 hectares is logged as a minor problem, listed by ID
    ''' and area.
    ''' </summary>
    Private Sub ChkBasinIds(ByVal BasinSf As Shapefile)
        Dim ID As Integer
        Dim ValErr As String
        Dim rds As Integer
        Dim i As Integer
        Dim BasinIDtable As Table
        Dim found As Boolean
        Dim ErrNum As Integer
        Dim rcs As Integer
        Dim StrFile As String
        Dim Aok As Boolean
        Dim MapUtils As Utils
        Dim mError() As String

        MapUtils = New Utils
        BasinIDtable = New Table
        found = False
        ' The attribute table is found by replacing ".shp" in the shapefile name, whatever its
        ' case.
        StrFile = Replace(BasinSf.Filename, ".shp", ".dbf", 1, -1, CompareMethod.Text)
        ' If the table cannot be opened, the whole ID check is skipped silently and only the area
        ' check below runs.
        Aok = BasinIDtable.Open(StrFile)
        If Aok = True Then
            ' The loop keeps going after a match, so the last field named "ID" in any case is the
            ' one used.
            For i = 0 To BasinIDtable.NumFields - 1
                If BasinIDtable.Field(i).Name.ToUpper = "ID" Then
                    ID = i
                    found = True
                End If
            Next i
            ' Without an ID field the method returns at once, so the area check below does not run
            ' for this layer.
            If found = False Then
                PublicVariables.ErrorList.Add("Major Problem Encountered: The Basins Layer does not contain an ID field. Without this field GWLF-E will not run.")
                PublicVariables.MajorErrs = True
                BasinIDtable.Close()
                Exit Sub
            End If
            For rcs = 0 To BasinIDtable.NumRows - 1
                ValErr = BasinIDtable.CellValue(ID, rcs)
                ' Each empty row adds the same message again, so three empty IDs give three
                ' identical entries.
                If Len(ValErr) = 0 Then
                    PublicVariables.ErrorList.Add("Major Problem Encountered: The Basins Layer contains one or more empty ID values. Without valid IDs GWLF-E will not run.")
                    PublicVariables.MajorErrs = True
                    ' The empty cell is set to its row index plus one and committed with
                    ' StopEditingTable(True). For example, an empty ID in row 4 becomes 5.
                    Aok = BasinIDtable.StartEditingTable()
                    BasinIDtable.EditCellValue(ID, rcs, rcs + 1)
                    Aok = BasinIDtable.StopEditingTable(True)
                End If
            Next rcs
            BasinIDtable.Close()
            BasinIDtable = Nothing
        End If

        ' ReDim takes an upper bound, so the array has NumShapes + 1 slots. Only the first ErrNum
        ' are filled; the rest stay Nothing and are skipped when listed.
        ReDim mError(BasinSf.NumShapes)
        ErrNum = 0
        ' The ID column is found again on the shapefile itself. If the shapefile has no ID field,
        ' ID keeps the index found in the table.
        For rds = 0 To BasinSf.NumFields - 1
            If BasinSf.Field(rds).Name.ToUpper = "ID" Then ID = rds
        Next rds

        For rcs = 0 To BasinSf.NumShapes - 1
            ' The shared Basin globals are overwritten for every shape. After the loop they hold
            ' the last basin's ID, polygon and areas.
            PublicVariables.BasinID = BasinSf.CellValue(ID, rcs)
            PublicVariables.BasinPoly = BasinSf.Shape(rcs)
            PublicVariables.g_MapWin.StatusBar.ProgressBarValue = CInt((rcs + 1) * 100 / BasinSf.NumShapes)
            ' Area is rounded to whole units before the hectare conversion divides by 10,000. For
            ' example, 2,000,000 gives 200 ha.
            PublicVariables.BasinArea = Math.Round(MapUtils.Area(PublicVariables.BasinPoly))
            PublicVariables.BasinAreaHa = PublicVariables.BasinArea / 10000.0#
            ' A 200 ha basin falls below the limit and is recorded as "Basin ID: 7 Area: 200".
            ' Exactly 250 ha is not flagged.
            If PublicVariables.BasinAreaHa < 250 Then
                mError(ErrNum) = "Basin ID: " & PublicVariables.BasinID & " Area: " & Math.Round(PublicVariables.BasinAreaHa).ToString
                ErrNum = ErrNum + 1
            End If
        Next rcs

        ' One header message is added first, then one line per small basin, so the log groups them
        ' under a single explanation.
        If ErrNum > 0 Then
            PublicVariables.ErrorList.Add("Minor Problem Encountered: Area of one or more basins is < 250 hectares (approx. 1 square mile). " & vbNewLine &
                    "Model results may not be reliable for basins this small due to spatial data " & vbNewLine &
                    "resolution.  Additionally, data processing may not run to completion due to programming " & vbNewLine &
                    "limitations. The basin IDs and their areas are listed below." & vbNewLine)
            PublicVariables.MinorErrs = True
            For i = 0 To mError.GetLength(0) - 1
                If mError(i) <> "" Then
                    PublicVariables.ErrorList.Add(mError(i))
                End If
            Next i
        End If
        ' The shapefile is closed here. The caller closes it again afterwards through its own
        ' reference.
        BasinSf.Close()
        BasinSf = Nothing
    End Sub

    ''' <summary>
    ''' Checks that the weather station table has at least two rows and holds STA_ID, BEGYEAR and
    ''' ENDYEAR fields. STA_ID must have no decimal places and every year value must have exactly
    ''' four characters.
    ''' </summary>
    Private Sub ChkWxLayer(ByVal WxSf As Shapefile)
        Dim STA_IDcol As Integer
        Dim BEGYEARcol As Integer
        Dim ENDYEARcol As Integer
        Dim rcs As Integer
        Dim cls As Integer
        Dim Aok As Boolean
        Dim MapUtils As Utils
        Dim FlDef As Field
        Dim WxTable As Table
        Dim BEG_Field As Field
        Dim END_Field As Field

        MapUtils = New Utils
        ' A value of -1 means the field has not been found. Any column still at -1 after the field
        ' loop adds a major error.
        STA_IDcol = -1
        BEGYEARcol = -1
        ENDYEARcol = -1
        rcs = -1
        cls = -1

        WxTable = New Table
        Dim StrFile As String = Replace(WxSf.Filename, ".shp", ".dbf", 1, -1, CompareMethod.Text)
        Aok = WxTable.Open(StrFile)
        ' A failed open only shows a message box. The checks below still run against the unopened
        ' table.
        If Aok = False Then MsgBox("Weather table could not be opened.")

        ' A table with zero or one row gets the same major error about having one station.
        If WxTable.NumRows < 2 Then
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Weather layer only has one weather station. Two or more stations are required. Without this field GWLF-E will not run.")
            PublicVariables.MajorErrs = True
        End If
        For i As Integer = 0 To WxTable.NumFields - 1
            'Check STA_ID values in wx station file
            If WxTable.Field(i).Name.ToUpper = "STA_ID" Then
                STA_IDcol = i
                FlDef = WxTable.Field(i)
                ' Precision is the field's count of decimal places, so a STA_ID field defined with
                ' 2 decimals gives a major error.
                If FlDef.Precision > 0 Then
                    PublicVariables.ErrorList.Add("Major Problem Encountered: The Weather layer field STA_ID has " & FlDef.Precision.ToString & " decimal places. It should have no decimal places.")
                    PublicVariables.MajorErrs = True
                End If
            End If
            'Check BEGYEAR values in wx station file
            If WxTable.Field(i).Name.ToUpper = "BEGYEAR" Then
                BEGYEARcol = i
                BEG_Field = WxTable.Field(i)
                For j As Integer = 0 To WxTable.NumRows - 1
                    ' The length is measured on the value's text form. "1990" passes, while "199"
                    ' or "19901" adds a minor error naming the zero-based record number.
                    If WxTable.CellValue(BEGYEARcol, j).ToString.Length > 4 Or WxTable.CellValue(BEGYEARcol, j).ToString.Length < 4 Then
                        PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for BEGYEAR in the Weather layer are either more or less than four digits at record " & j.ToString & ".")
                        PublicVariables.MinorErrs = True
                    End If
                    ' An empty value is both shorter than four and empty, so it adds the minor
                    ' entry above and this major one.
                    If WxTable.CellValue(BEGYEARcol, j).ToString.Length = 0 Then
                        PublicVariables.ErrorList.Add("Major Problem Encountered: A value for field BEGYEAR in the Weather layer are missing or incorrectly-formatted at record " & j.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                        PublicVariables.MajorErrs = True
                    End If
                Next j
            End If
            'Check ENDYEAR values in wx station file
            If WxTable.Field(i).Name.ToUpper = "ENDYEAR" Then
                ENDYEARcol = i
                END_Field = WxTable.Field(i)
                For j As Integer = 0 To WxTable.NumRows - 1
                    If WxTable.CellValue(ENDYEARcol, j).ToString.Length > 4 Or WxTable.CellValue(ENDYEARcol, j).ToString.Length < 4 Then
                        PublicVariables.ErrorList.Add("Minor Problem Encountered: A value for ENDYEAR in the Weather layer are either more or less than four digits at record " & j.ToString & ".")
                        PublicVariables.MinorErrs = True
                    End If
                    If WxTable.CellValue(ENDYEARcol, j).ToString.Length = 0 Then
                        PublicVariables.ErrorList.Add("Major Problem Encountered: A value for field ENDYEAR in the Weather layer are missing or incorrectly-formatted at record " & j.ToString & "; without a correctly-formatted value in this field GWLF-E will not run.")
                        PublicVariables.MajorErrs = True
                    End If
                Next j
            End If
        Next i

        ' The message speaks of an ID field, but it is the missing STA_ID column that triggers it.
        If STA_IDcol = -1 Then
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Weather Layer does not contain an ID field. Without this field GWLF-E will not run.")
            PublicVariables.MajorErrs = True
        End If
        If BEGYEARcol = -1 Then
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Weather Layer does not contain an BEGYEAR field. Without this field GWLF-E will not run.")
            PublicVariables.MajorErrs = True
        End If
        If ENDYEARcol = -1 Then
            PublicVariables.ErrorList.Add("Major Problem Encountered: The Weather Layer does not contain an ENDYEAR field. Without this field GWLF-E will not run.")
            PublicVariables.MajorErrs = True
        End If
        ' Only the table opened in this method is closed here. The caller closes the shapefile.
        WxTable.Close()
        WxTable = Nothing
    End Sub
End Module
