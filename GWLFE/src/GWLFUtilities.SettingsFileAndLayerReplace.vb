' Writes the model's settings text file and, when point sources are enabled, builds a fresh
' point-source DBF with one zeroed row per shape in the point-source shapefile. It also lets the
' user swap a map layer for a new file and put the replacement back at the same legend position.
' Both routines read and set shared values in PublicVariables (paths and flags) and drive the
' g_MapWin map through its layer collection and status bar. In ReplaceGISLayers the order is
' fixed: pick in the dialog, remove, re-add, reposition, refresh visibility, then offer optional
' data checks.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Math
Imports MapWinUtility


Partial Module GWLFUtilities

    ''' <summary>
    ''' Writes the settings file first and then, when enabled, builds the point-source table. Every
    ''' path and flag it uses comes from PublicVariables rather than from the two arguments. A
    ''' missing weather directory only shows a message; the point-source step still runs.
    ''' </summary>
    Private Sub WriteWxPtSrcDbfPaths(ByVal WxDir As String, ByVal DbfPath As String)
        Dim PT_ID As Integer
        Dim ShpFid As Integer
        Dim pField As MapWinGIS.Field
        Dim pTable As MapWinGIS.Table
        Dim JanField As MapWinGIS.Field
        Dim FebField As MapWinGIS.Field
        Dim MarField As MapWinGIS.Field
        Dim AprField As MapWinGIS.Field
        Dim MayField As MapWinGIS.Field
        Dim JunField As MapWinGIS.Field
        Dim JulField As MapWinGIS.Field
        Dim AugField As MapWinGIS.Field
        Dim SepField As MapWinGIS.Field
        Dim OctField As MapWinGIS.Field
        Dim NovField As MapWinGIS.Field
        Dim DecField As MapWinGIS.Field
        Dim JanPtField As MapWinGIS.Field
        Dim FebPtField As MapWinGIS.Field
        Dim MarPtField As MapWinGIS.Field
        Dim AprPtField As MapWinGIS.Field
        Dim MayPtField As MapWinGIS.Field
        Dim JunPtField As MapWinGIS.Field
        Dim JulPtField As MapWinGIS.Field
        Dim AugPtField As MapWinGIS.Field
        Dim SepPtField As MapWinGIS.Field
        Dim OctPtField As MapWinGIS.Field
        Dim NovPtField As MapWinGIS.Field
        Dim DecPtField As MapWinGIS.Field
        Dim FilterField As MapWinGIS.Field
        Dim JanFlowField As MapWinGIS.Field
        Dim FebFlowField As MapWinGIS.Field
        Dim MarFlucField As MapWinGIS.Field
        Dim AprFlowField As MapWinGIS.Field
        Dim MayFlowField As MapWinGIS.Field
        Dim JunFlowField As MapWinGIS.Field
        Dim JulFlowField As MapWinGIS.Field
        Dim AugFlowField As MapWinGIS.Field
        Dim SepFlowField As MapWinGIS.Field
        Dim OctFlowField As MapWinGIS.Field
        Dim NovFlowField As MapWinGIS.Field
        Dim DecFlowField As MapWinGIS.Field
        Dim CSOField As MapWinGIS.Field
        Dim strLine As String
        Dim PtSrc As New MapWinGIS.Table
        Dim strDataProjNameOnly As String
        Dim strDBFtextFileName As String
        Dim PtSrcShp As New MapWinGIS.Shapefile
        Dim nRowsAdded As Integer
        Dim pptRowAdd As Integer
        ' One Field object per output column: an ID, three blocks of twelve monthly columns, and a
        ' CSO flag, 38 in all.
        pField = New MapWinGIS.Field
        JanField = New MapWinGIS.Field
        FebField = New MapWinGIS.Field
        MarField = New MapWinGIS.Field
        AprField = New MapWinGIS.Field
        MayField = New MapWinGIS.Field
        JunField = New MapWinGIS.Field
        JulField = New MapWinGIS.Field
        AugField = New MapWinGIS.Field
        SepField = New MapWinGIS.Field
        OctField = New MapWinGIS.Field
        NovField = New MapWinGIS.Field
        DecField = New MapWinGIS.Field
        JanPtField = New MapWinGIS.Field
        FebPtField = New MapWinGIS.Field
        MarPtField = New MapWinGIS.Field
        AprPtField = New MapWinGIS.Field
        MayPtField = New MapWinGIS.Field
        JunPtField = New MapWinGIS.Field
        JulPtField = New MapWinGIS.Field
        AugPtField = New MapWinGIS.Field
        SepPtField = New MapWinGIS.Field
        OctPtField = New MapWinGIS.Field
        NovPtField = New MapWinGIS.Field
        DecPtField = New MapWinGIS.Field
        JanFlowField = New MapWinGIS.Field
        FebFlowField = New MapWinGIS.Field
        MarFlucField = New MapWinGIS.Field
        AprFlowField = New MapWinGIS.Field
        MayFlowField = New MapWinGIS.Field
        JunFlowField = New MapWinGIS.Field
        JulFlowField = New MapWinGIS.Field
        AugFlowField = New MapWinGIS.Field
        SepFlowField = New MapWinGIS.Field
        OctFlowField = New MapWinGIS.Field
        NovFlowField = New MapWinGIS.Field
        DecFlowField = New MapWinGIS.Field
        FilterField = New MapWinGIS.Field
        strDataProjNameOnly = Path.GetFileName(PublicVariables.ProjPath)
        strDBFtextFileName = Replace(strDataProjNameOnly, ".mwprj", ".txt")
        ' Names follow a month-plus-suffix scheme (_N, _P, _FL). Their order must match the insert
        ' positions 0 to 37 used below, because rows are later filled by column index, not by
        ' name.
        pField.Name = "ID"
        JanField.Name = "JAN_N"
        FebField.Name = "FEB_N"
        MarField.Name = "MAR_N"
        AprField.Name = "APR_N"
        MayField.Name = "MAY_N"
        JunField.Name = "JUN_N"
        JulField.Name = "JUL_N"
        AugField.Name = "AUG_N"
        SepField.Name = "SEP_N"
        OctField.Name = "OCT_N"
        NovField.Name = "NOV_N"
        DecField.Name = "DEC_N"
        JanPtField.Name = "JAN_P"
        FebPtField.Name = "FEB_P"
        MarPtField.Name = "MAR_P"
        AprPtField.Name = "APR_P"
        MayPtField.Name = "MAY_P"
        JunPtField.Name = "JUN_P"
        JulPtField.Name = "JUL_P"
        AugPtField.Name = "AUG_P"
        SepPtField.Name = "SEP_P"
        OctPtField.Name = "OCT_P"
        NovPtField.Name = "NOV_P"
        DecPtField.Name = "DEC_P"
        JanFlowField.Name = "JAN_FL"
        FebFlowField.Name = "FEB_FL"
        MarFlucField.Name = "MAR_FL"
        AprFlowField.Name = "APR_FL"
        MayFlowField.Name = "MAY_FL"
        JunFlowField.Name = "JUN_FL"
        JulFlowField.Name = "JUL_FL"
        AugFlowField.Name = "AUG_FL"
        SepFlowField.Name = "SEP_FL"
        OctFlowField.Name = "OCT_FL"
        NovFlowField.Name = "NOV_FL"
        DecFlowField.Name = "DEC_FL"
        FilterField.Name = "CSO"
        ' Deleting first means the append-mode writer always starts from an empty file, so each
        ' call fully rewrites the settings rather than adding to them.
        If File.Exists(PublicVariables.DataFile) Then File.Delete(PublicVariables.DataFile)
        Dim writer As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(PublicVariables.DataFile, True)

        'includes path as the directory containing the weather db file (not the wdm itself) 2014-0527
        writer.WriteLine("[WeatherFiles] = " & PublicVariables.WxDirPath)
        ' Each setting is one "[Key] = value" line; numeric values go through ToString, so they
        ' use the current culture's number format.
        writer.WriteLine("[PointSourceDataDBFFile] = " & PublicVariables.FullDbfFilePath)
        writer.WriteLine("[UrbanLuCount] = " & PublicVariables.UrbLuCount.ToString)
        writer.WriteLine("[SoilTestP] = " & PublicVariables.SoilTestP.ToString)
        writer.Close()
        ' A weather path with a file extension is taken as the WDM file itself. Only an
        ' extension-less path is checked as a directory, and a missing directory only produces a
        ' message.
        If Path.HasExtension(PublicVariables.WxDirPath) Then
            PublicVariables.WDMFile = PublicVariables.WxDirPath
        ElseIf Not Directory.Exists(PublicVariables.WxDirPath) Then
            MsgBox("Weather directory " & PublicVariables.WxDirPath & " could not be found.", vbOKOnly Or vbInformation, "Weather Directory Not Found")
        End If


        'If DBF file does not yet exist, create it and add the points
        If PublicVariables.PointSrcFlag = 1 And File.Exists(PublicVariables.PtSrcPath) Then
            ' First open only reads the shape count, which sizes the ID array and later gives the
            ' number of table rows.
            With PtSrcShp  'using shapefile object due to MWgis bug
                .Open(PublicVariables.PtSrcPath)
                nRowsAdded = .NumShapes
                .Close()
            End With

            ' VB array bounds are upper bounds, so with 3 shapes this array holds indexes 0 to 3;
            ' only 0 to 2 are filled and used.
            Dim pt_src_IDarr(nRowsAdded) As Integer
            With PtSrcShp
                .Open(PublicVariables.PtSrcPath)
                Try
                ' The field name is matched case-insensitively, so "id" or "Id" also counts. With
                ' no such field every ID stays 0. If several fields match, the last one's values
                ' overwrite the earlier ones.
                For ShpFid = 0 To .NumFields - 1
                    If .Field(ShpFid).Name.ToUpper = "ID" Then
                        For pptRowAdd = 0 To .NumShapes - 1
                            PT_ID = ShpFid
                            pt_src_IDarr(pptRowAdd) = .CellValue(PT_ID, pptRowAdd)
                        Next pptRowAdd
                    End If
                Next ShpFid
                Finally
                ' Placed in Finally so the shapefile is closed even if a cell value cannot be
                ' converted to Integer.
                .Close()
                End Try
            End With
            ' Only a rebuild request touches the DBF. Deleting it first discards any monthly
            ' values previously saved in it.
            If PublicVariables.NewPtDbf Then
                If File.Exists(PublicVariables.PtSrcDbfPath) Then File.Delete(PublicVariables.PtSrcDbfPath)
                With PtSrc
                    Dim fExists As Boolean
                    ' CreateNew's result decides whether to go on. On failure the user is told and
                    ' the sub ends with no table written.
                    fExists = .CreateNew(PublicVariables.PtSrcDbfPath)
                    If Not fExists Then
                        MsgBox("Error opening " & Path.GetFileName(PublicVariables.PtSrcDbfPath) & " as table")
                        Exit Sub
                    End If
                    .StartEditingTable()
                    ' Insert positions must stay 0 to 37 in this order, since EditCellValue below
                    ' addresses columns by these numbers.
                    .EditInsertField(pField, 0)
                    .EditInsertField(JanField, 1)
                    .EditInsertField(FebField, 2)
                    .EditInsertField(MarField, 3)
                    .EditInsertField(AprField, 4)
                    .EditInsertField(MayField, 5)
                    .EditInsertField(JunField, 6)
                    .EditInsertField(JulField, 7)
                    .EditInsertField(AugField, 8)
                    .EditInsertField(SepField, 9)
                    .EditInsertField(OctField, 10)
                    .EditInsertField(NovField, 11)
                    .EditInsertField(DecField, 12)
                    .EditInsertField(JanPtField, 13)
                    .EditInsertField(FebPtField, 14)
                    .EditInsertField(MarPtField, 15)
                    .EditInsertField(AprPtField, 16)
                    .EditInsertField(MayPtField, 17)
                    .EditInsertField(JunPtField, 18)
                    .EditInsertField(JulPtField, 19)
                    .EditInsertField(AugPtField, 20)
                    .EditInsertField(SepPtField, 21)
                    .EditInsertField(OctPtField, 22)
                    .EditInsertField(NovPtField, 23)
                    .EditInsertField(DecPtField, 24)
                    .EditInsertField(JanFlowField, 25)
                    .EditInsertField(FebFlowField, 26)
                    .EditInsertField(MarFlucField, 27)
                    .EditInsertField(AprFlowField, 28)
                    .EditInsertField(MayFlowField, 29)
                    .EditInsertField(JunFlowField, 30)
                    .EditInsertField(JulFlowField, 31)
                    .EditInsertField(AugFlowField, 32)
                    .EditInsertField(SepFlowField, 33)
                    .EditInsertField(OctFlowField, 34)
                    .EditInsertField(NovFlowField, 35)
                    .EditInsertField(DecFlowField, 36)
                    .EditInsertField(FilterField, 37)
                    ' Row i takes the ID of shape i, so with shapes carrying IDs 5, 9, 12 the
                    ' table gets three rows in that same order.
                    For addedRows = 0 To nRowsAdded - 1 'add rows to datasource and add values to ID field 
                        .EditInsertRow(addedRows)
                        ' The ID is written as text, while the 36 monthly columns get numeric
                        ' zeros.
                        .EditCellValue(0, addedRows, pt_src_IDarr(addedRows).ToString)
                        .EditCellValue(1, addedRows, 0.0) ' for new points, value in the DBF should be zero
                        .EditCellValue(2, addedRows, 0.0) ' until user enters data in the grids
                        .EditCellValue(3, addedRows, 0.0)
                        .EditCellValue(4, addedRows, 0.0)
                        .EditCellValue(5, addedRows, 0.0)
                        .EditCellValue(6, addedRows, 0.0)
                        .EditCellValue(7, addedRows, 0.0)
                        .EditCellValue(8, addedRows, 0.0)
                        .EditCellValue(9, addedRows, 0.0)
                        .EditCellValue(10, addedRows, 0.0)
                        .EditCellValue(11, addedRows, 0.0)
                        .EditCellValue(12, addedRows, 0.0)
                        .EditCellValue(13, addedRows, 0.0)
                        .EditCellValue(14, addedRows, 0.0)
                        .EditCellValue(15, addedRows, 0.0)
                        .EditCellValue(16, addedRows, 0.0)
                        .EditCellValue(17, addedRows, 0.0)
                        .EditCellValue(18, addedRows, 0.0)
                        .EditCellValue(19, addedRows, 0.0)
                        .EditCellValue(20, addedRows, 0.0)
                        .EditCellValue(21, addedRows, 0.0)
                        .EditCellValue(22, addedRows, 0.0)
                        .EditCellValue(23, addedRows, 0.0)
                        .EditCellValue(24, addedRows, 0.0)
                        .EditCellValue(25, addedRows, 0.0)
                        .EditCellValue(26, addedRows, 0.0)
                        .EditCellValue(27, addedRows, 0.0)
                        .EditCellValue(28, addedRows, 0.0)
                        .EditCellValue(29, addedRows, 0.0)
                        .EditCellValue(30, addedRows, 0.0)
                        .EditCellValue(31, addedRows, 0.0)
                        .EditCellValue(32, addedRows, 0.0)
                        .EditCellValue(33, addedRows, 0.0)
                        .EditCellValue(34, addedRows, 0.0)
                        .EditCellValue(35, addedRows, 0.0)
                        .EditCellValue(36, addedRows, 0.0)
                        ' New points start with the CSO column set to "N".
                        .EditCellValue(37, addedRows, "N")
                    Next
                    ' Passing True to StopEditingTable saves the inserted fields and rows to disk
                    ' before the table is closed.
                    .StopEditingTable(True)
                    .Close()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a loaded layer and a new source file, then removes the old layer and
    ''' loads the new one under the same name. It ends by offering format and alignment checks.
    ''' </summary>
    Public Sub ReplaceGISLayers()
        Dim CheckNewLayers As Integer
        Dim LayerInGrpPosition As Integer
        Dim p As Integer

        Dim replaceLayerForm As New FrmReplaceLayer
        ' The list is rebuilt from the map's current layer names, so the dialog only offers layers
        ' that are loaded now.
        replaceLayerForm.MapLayersLstBx.Items.Clear()
        For p = 0 To g_MapWin.Layers.NumLayers - 1
            replaceLayerForm.MapLayersLstBx.Items.Add(g_MapWin.Layers(p).Name)
        Next
        Dim CheckAlign As Integer
        replaceLayerForm.ShowDialog()

        Dim strSelectedLayerName As String = replaceLayerForm.SelectedLayerName
        Dim strSelectedLayerPath As String = replaceLayerForm.SelectedLayerPath
        ' The dialog reports "None" when no layer or no file was chosen; either case ends the sub
        ' without touching the map.
        If strSelectedLayerName = "None" Then
            Exit Sub
        ElseIf strSelectedLayerPath = "None" Then
            Exit Sub
        Else
            g_MapWin.StatusBar.ShowProgressBar = True
            ' Only the first layer whose name matches is replaced.
            For IndexforNumlayers = 0 To g_MapWin.Layers.NumLayers - 1
                If g_MapWin.Layers(IndexforNumlayers).Name = strSelectedLayerName Then
                    g_MapWin.StatusBar(2).Text = "Replacing " & strSelectedLayerName
                    ' The legend position has to be read before Remove, because the layer object
                    ' is gone afterwards.
                    LayerInGrpPosition = g_MapWin.Layers(IndexforNumlayers).GroupPosition ' stores position of layer in legend/group
                    g_MapWin.Layers.Remove(g_MapWin.Layers(IndexforNumlayers).Handle)
                    ' These five names are loaded as grids. Any other name is loaded as a
                    ' shapefile, and layer colours are then reapplied.
                    If strSelectedLayerName = "Landuse" Or strSelectedLayerName = "DEM" Or strSelectedLayerName = "GWN" Or strSelectedLayerName = "Soil Total P" Or strSelectedLayerName = "Soil Test P" Then
                        AddGridLayers(strSelectedLayerPath, strSelectedLayerName, IndexforNumlayers)
                    Else
                        AddShapeFileLayer(strSelectedLayerPath, strSelectedLayerName, IndexforNumlayers)
                        SetLayerColors()
                    End If
                    ' Leaving here is needed. The loop's upper bound was fixed before Remove
                    ' shrank the layer list, so going on could index past the last layer.
                    Exit For
                End If
            Next
            'Place replaced layer in same place in list
            g_MapWin.StatusBar(2).Text = "Repositioning " & strSelectedLayerName & " in map legend"
            ' The replacement is found by name again. If no layer matched earlier, the stored
            ' position is still 0 and the found layer moves to the top position.
            For replaceLayer = 0 To g_MapWin.Layers.NumLayers - 1
                If g_MapWin.Layers(replaceLayer).Name = strSelectedLayerName Then
                    ' Moves the layer into group 0 at the saved position, so the legend order
                    ' looks as it did before the swap.
                    g_MapWin.Layers(replaceLayer).MoveTo(LayerInGrpPosition, 0)
                    Exit For
                End If
            Next
            ' Visibility is recomputed for grids and shapes after the new layer is in place.
            GridsVisible()
            ShapesVisible()
            g_MapWin.StatusBar(2).Text = ""
            g_MapWin.StatusBar.ShowProgressBar = False

            ' Both checks are optional and run one after the other, each only if the user answers
            ' Yes.
            CheckNewLayers = MsgBox("It is strongly suggested that new data layers be checked for correct formatting. Check GIS layers? (This may take several minutes)", vbYesNo, "Check GIS layers")
            If CheckNewLayers = vbYes Then CheckDataLayers()
            CheckAlign = MsgBox("Check layer alignment? (This may take several minutes)", vbYesNo, "Check Layer Alignment")
            If CheckAlign = vbYes Then CheckLayerAlignment()

        End If
    End Sub

End Module
