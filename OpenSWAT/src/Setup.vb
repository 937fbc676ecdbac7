' Holds the setup helpers that create a project's Jet database, manage folders and small text
' files, and load user rasters into the map held in g_MapWin. CreateAccessDatabase builds the .mdb
' and then calls FindAndCreateFile to store its connection string in a config text file beside it.
' The land use and soil loaders each open a grid and clip it to g_OSCfg.WholeWatershedShape,
' writing the result to a new file whose path is saved in g_OSCfg. They then scan every cell to
' collect the distinct values and report coverage, and finally replace the named map layer with a
' unique-value coloured one. Both loaders read g_OSCfg.WholeWatershedShape and
' g_OSCfg.SubWatershedFileName, so those must be set before either is called.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO
Imports OleDbStandIn
Imports ADOX
Imports ADODB
Imports MapWinGIS

Module Setup

    ''' <summary>
    ''' Creates an empty Jet 4.0 database at DatabaseFullPath\DatabaseName through an ADOX catalog,
    ''' replacing any file of that name. It then writes the connection string into the matching
    ''' config file in the same folder. Returns True once the catalog is created, whatever
    ''' FindAndCreateFile reports, because that call's result is not checked.
    ''' </summary>
    Public Function CreateAccessDatabase(ByVal DatabaseName As String, ByVal DatabaseFullPath As String) As Boolean
        Dim strConnection As String
        Dim catalog As New ADOX.Catalog
        Try
            Dim DatabaseFileName As String = DatabaseFullPath + "\" + DatabaseName
            ' An existing file is deleted first so that Catalog.Create builds a fresh database
            ' instead of meeting a file that is already there; both branches then use the same
            ' connection string.
            If File.Exists(DatabaseFileName) Then
                File.Delete(DatabaseFileName)
                strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DatabaseFileName
                catalog.Create(strConnection)
                CreateAccessDatabase = True
            Else
                strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DatabaseFileName
                catalog.Create(strConnection)
                CreateAccessDatabase = True
            End If
            ' The name decides the config file: RasterStore.mdb gets rasterDBConfig.txt and any
            ' other name gets prjDBConfig.txt. Each config holds the Provider/Data Source string
            ' used to create it.
            If DatabaseName = "RasterStore.mdb" Then
                FindAndCreateFile(DatabaseFullPath, "rasterDBConfig.txt", strConnection)
            Else
                FindAndCreateFile(DatabaseFullPath, "prjDBConfig.txt", strConnection)
            End If
        Catch exc As Runtime.InteropServices.COMException
            ' Only COM errors from ADOX are caught and logged here. Other exceptions, for example
            ' from File.Delete on a locked file, leave the function and reach the caller.
            CreateAccessDatabase = False
            MapWinUtility.Logger.Message(exc.Message, "Create Access Database", MessageBoxButtons.OK, MessageBoxIcon.Information, DialogResult.OK)
        Finally
            catalog = Nothing
        End Try
    End Function

    ''' <summary>
    ''' The shapefile of the whole watershed: "C:\w\subs.Merge.shp" for "C:\w\subs.shp", which
    ''' Util.WholeWatershedShape writes only for more than one subbasin; a single subbasin is
    ''' itself the whole shape.
    ''' </summary>
    Private Function WholeShapeFileName() As String
        Dim lMergeFileName As String = IO.Path.ChangeExtension(g_OSCfg.SubWatershedFileName, "Merge.shp")
        If IO.File.Exists(lMergeFileName) Then Return lMergeFileName
        Return g_OSCfg.SubWatershedFileName
    End Function

    ''' <summary>
    ''' DirectoryInfo.Create also succeeds when the folder already exists, so True means the folder
    ''' is present afterwards. Any failure, such as a bad path or a denied access, gives False with
    ''' no message.
    ''' </summary>
    Public Function CreateFolder(ByVal strPath As String) As Boolean
        Dim dir As New System.IO.DirectoryInfo(strPath)
        Try
            dir.Create()
            CreateFolder = True
        Catch excep As Exception
            CreateFolder = False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the folder and everything inside it. A folder that does not exist throws
    ''' DirectoryNotFoundException, so this returns False in that case as well.
    ''' </summary>
    Public Function DeleteFolder(ByVal strPath As String) As Boolean
        Dim dir As New System.IO.DirectoryInfo(strPath)
        Try
            dir.Delete(True)
            DeleteFolder = True
        Catch excep As Exception
            DeleteFolder = False
        End Try
    End Function
    ''' <summary>
    ''' Lets the user pick any grid format MapWinGIS can read, renders it to an image and adds that
    ''' image as a layer, not the grid itself. When the dialog is cancelled the function returns the
    ''' Boolean default, False.
    ''' </summary>
    Public Function openGrid() As Boolean
        Dim g_Grid As Grid
        g_Grid = New Grid 'create a new MapWinGIS.Grid class
        Dim openFileDlg As New System.Windows.Forms.OpenFileDialog
        'Set our file dialog filter
        openFileDlg.Filter = g_Grid.CdlgFilter
        If openFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If g_Grid.Open(openFileDlg.FileName, GridDataType.UnknownDataType) Then
                Dim g_ColorScheme As New MapWinGIS.GridColorScheme
                ' The colour ramp covers the grid's own Minimum to Maximum, so every cell value
                ' falls inside the predefined scheme.
                g_ColorScheme.UsePredefined(g_Grid.Minimum, g_Grid.Maximum, MapWinGIS.PredefinedColorScheme.SummerMountains)

                Dim g_Utils As MapWinGIS.Utils
                g_Utils = New MapWinGIS.Utils

                Dim g_Image As MapWinGIS.Image
                ' GridToImage converts the grid through the colour scheme into an Image, and that
                ' Image is the object handed to the layer collection.
                g_Image = g_Utils.GridToImage(g_Grid, g_ColorScheme)

                g_MapWin.Layers.Add(g_Image, "My New Grid")

                openGrid = True
            Else
                MsgBox("An error occurred opening the grid. Please go stand in the corner." & vbCrLf & vbCrLf & g_Grid.ErrorMsg(g_Grid.LastErrorCode))
                openGrid = False
            End If
        Else
            'The user clicked Cancel, do nothing.
        End If
    End Function

    ''' <summary>
    ''' No dialog filter is set, so the user can pick any file, and Shapefile.Open decides whether
    ''' it is usable. A cancelled dialog returns the default False.
    ''' </summary>
    Public Function openShapefile() As Boolean
        Dim g_Shapefile As Shapefile
        g_Shapefile = New Shapefile 'create a new MapWinGIS.Shapefile class
        Dim openFileDlg As New System.Windows.Forms.OpenFileDialog

        If openFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If g_Shapefile.Open(openFileDlg.FileName) Then
                g_MapWin.Layers.Add(g_Shapefile, "My Shapefile")
                openShapefile = True
            Else
                MsgBox("An error occurred opening the grid. Please go stand in the corner.")
                openShapefile = False
            End If
        Else
            'The user clicked Cancel, do nothing.
        End If
    End Function

    ''' <summary>
    ''' File.CreateText overwrites an existing file, so the result holds textLine followed by one
    ''' empty line. Errors are shown in a message box and give False.
    ''' </summary>
    Public Function createTextFile(ByVal testFilePath As String, ByVal textLine As String) As Boolean
        Try
            Dim filewriter As StreamWriter = File.CreateText(testFilePath)
            filewriter.WriteLine(textLine)
            filewriter.WriteLine()
            filewriter.Close()
            createTextFile = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Create TextFile")
            createTextFile = False
        End Try

    End Function

    ''' <summary>
    ''' Ensures filePath holds a file named strFileName that contains strTextMsg and an empty line.
    ''' CreateAccessDatabase calls it to store a connection string. Errors, including a missing
    ''' folder from GetFiles, are shown and return False.
    ''' </summary>
    Public Function FindAndCreateFile(ByVal filePath As String, ByVal strFileName As String, ByVal strTextMsg As String) As Boolean
        Dim files As System.IO.FileInfo()
        Dim dir As System.IO.DirectoryInfo
        Dim fileItem As FileInfo
        Try
            dir = New DirectoryInfo(filePath)
            ' Create a FileInfo for every file in the base directory
            files = dir.GetFiles("*.txt")
            ' Loop through each file, deleting the old txt file.
            For Each fileItem In files
                ' Only a .txt file whose name equals strFileName exactly is removed; other text
                ' files in the folder are left alone.
                If fileItem.Name = strFileName Then
                    File.Delete(fileItem.FullName)
                End If
            Next
            Dim filewriter As StreamWriter = File.CreateText(filePath + "\" + strFileName)
            filewriter.WriteLine(strTextMsg)
            filewriter.WriteLine()
            filewriter.Close()
            FindAndCreateFile = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Create Text file")
            FindAndCreateFile = False
        End Try
    End Function

    Public Function HasBeenDelineated(ByVal demPath As String) As Boolean

    End Function

    ''' <summary>
    ''' Clips the land use grid to the whole watershed, reports how much of the watershed it covers,
    ''' shows it as the "LUAfterClip" layer and returns its distinct cell values, sorted. An open
    ''' failure returns an empty list, and an exception returns Nothing, so callers must handle
    ''' both.
    ''' </summary>
    Public Function openLUGridWithUniqueValueArrayList(ByVal grdFileName As String) As ArrayList
        Try
            Dim g_StudyAreaLUGrid As New Grid
            Dim g_LUGrid As MapWinGIS.Grid
            g_LUGrid = New MapWinGIS.Grid 'create a new MapWinGIS.Grid class
            Dim openFileDlg As System.Windows.Forms.OpenFileDialog
            Dim strCurrentPath As String
            Dim bResult As Boolean
            Dim bClipGridResult As Boolean
            Dim clipGrid As MapWinGIS.Grid
            g_LUGrid = New MapWinGIS.Grid
            clipGrid = New MapWinGIS.Grid
            Dim unique As New ArrayList
            openFileDlg = New System.Windows.Forms.OpenFileDialog
            'Set our file dialog filter
            Dim clipArea As Double = 0
            openFileDlg.Filter = g_LUGrid.CdlgFilter
            ' The clipped grid is written beside the source; for "C:\d\lu.tif" the output is
            ' "C:\d\luafterClipGrid.tif".
            strCurrentPath = System.IO.Path.GetDirectoryName(grdFileName)
            If g_LUGrid.Open(grdFileName, GridDataType.UnknownDataType) Then

                g_OSCfg.LUClippedFileName = strCurrentPath + "\" + IO.Path.GetFileNameWithoutExtension(grdFileName) + "afterClipGrid" + IO.Path.GetExtension(grdFileName)
                ' clipArea is the watershed polygon area in map units and is the denominator of
                ' the percentage shown later.
                clipArea = MapWinGeoProc.Utils.Area(g_OSCfg.WholeWatershedShape)
                bClipGridResult = MapWinGeoProc.SpatialOperations.ClipGridWithPolygon(grdFileName, g_OSCfg.WholeWatershedShape, g_OSCfg.LUClippedFileName, True)
                g_StudyAreaLUGrid.Open(g_OSCfg.LUClippedFileName, GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)

                ' The first clip passes True. When the clipped grid is under 1000 rows and under
                ' 1000 columns, it is closed and the clip is redone with False into the same file,
                ' which is then reopened. A 999 x 1200 grid therefore keeps the first result.
                If g_StudyAreaLUGrid.Header.NumberRows < 1000 And g_StudyAreaLUGrid.Header.NumberCols < 1000 Then
                    g_StudyAreaLUGrid.Close()
                    'clip landuse using the normal way
                    bClipGridResult = MapWinGeoProc.SpatialOperations.ClipGridWithPolygon(grdFileName, g_OSCfg.WholeWatershedShape, g_OSCfg.LUClippedFileName, False)
                    g_StudyAreaLUGrid.Open(g_OSCfg.LUClippedFileName, GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)
                End If

                Dim RowTravel As Integer = 0
                Dim additionalRows As Integer = 0
                Dim dataCells As Integer = 0
                ' These hold NumberRows - 1 and NumberCols - 1, the last cell index rather than
                ' the count, so the loops below run to them.
                Dim numOfRows As Integer = g_StudyAreaLUGrid.Header.NumberRows - 1
                Dim numOfCols As Integer = g_StudyAreaLUGrid.Header.NumberCols - 1
                Dim colTravel As Integer
                Dim xMin As Double = 0
                Dim yMin As Double = 0
                Dim x As Double
                Dim y As Double
                Dim numOfCells As Integer = 0
                ' The no-data test compares the text forms of the values, so a cell matches only
                ' when its ToString equals this string.
                Dim noData As String = g_StudyAreaLUGrid.Header.NodataValue.ToString()
                Dim cellValue As String = ""
                Dim shpf As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
                ' Only shape index 0 is tested below, so the file comes from WholeShapeFileName,
                ' which picks the merged watershed when it exists.
                shpf.Open(WholeShapeFileName())
                shpf.BeginPointInShapefile()
                ' Visits every cell, row by row, column by column; progress is reported once per
                ' row.
                For RowTravel = 0 To numOfRows
                    MapWinUtility.Logger.Progress("Computing Percentage of Overlap...", RowTravel, numOfRows)
                    For colTravel = 0 To numOfCols
                        numOfCells = numOfCells + 1
                        cellValue = g_StudyAreaLUGrid.Value(colTravel, RowTravel).ToString
                        ' Every value goes through CInt, so non-integer cells are rounded before
                        ' they are stored. Contains is a linear search, so the scan costs cells
                        ' times distinct values. The no-data value is collected too and is
                        ' filtered out when the colour breaks are built.
                        If (Not unique.Contains(CInt(cellValue))) Then
                            unique.Add(CInt(cellValue))
                        End If
                        ' A no-data cell counts toward the overlap only when its projected centre
                        ' lies inside the watershed shape. Every other cell counts as data.
                        ' No-data cells outside the watershed count as neither.
                        If cellValue = noData Then
                            g_StudyAreaLUGrid.CellToProj(colTravel, RowTravel, x, y)
                            If shpf.PointInShape(0, x, y) Then
                                additionalRows = additionalRows + 1
                            End If
                        Else
                            dataCells = dataCells + 1
                        End If

                    Next
                Next
                MapWinUtility.Logger.Progress(numOfRows, numOfRows)
                shpf.EndPointInShapefile()
                shpf.Close()
                shpf = Nothing
                ' Area equals cells times dX times dY. For example, 100 data cells plus 20 inside
                ' no-data cells with 30 x 30 cells give 120 * 900 = 108000. Against a clipArea of
                ' 120000 that shows 90 percent.
                MsgBox("The Landuse data have been successfully loaded and clipped to the watershed boundary." & vbCrLf & vbCrLf & _
                           "CLIP(Data)" & vbCrLf & _
                           "Overlap area (in map units): " & CStr((dataCells + additionalRows) * g_StudyAreaLUGrid.Header.dX * g_StudyAreaLUGrid.Header.dY) & _
                           vbCrLf & _
                           "Percentage of overlap: " & CStr(((dataCells + additionalRows) * g_StudyAreaLUGrid.Header.dX * g_StudyAreaLUGrid.Header.dY / clipArea) * 100) & _
                           vbCrLf & _
                           "No data area (in map units):" & _
                           CStr(additionalRows * g_StudyAreaLUGrid.Header.dX * g_StudyAreaLUGrid.Header.dY) & _
                           vbCrLf & vbCrLf & "Overlap of < 100% may result in some subbasins without any landuse data overlap.  This will result in a failure of the" & _
                           "data overlay process.  Please go back and ensure that all of your subbasins are covered by your landuse dataset" & _
                           "before proceeding." _
                           , MsgBoxStyle.Information, "Land Use Loading Info")
                ' Sorting gives the breaks and the returned list ascending order.
                unique.Sort()
                Dim uniqueValueHt As New Hashtable
                Dim uniqueValuecolorScheme As New MapWinGIS.GridColorScheme 'create a new grid color scheme
                Dim GCB As MapWinGIS.GridColorBreak
                Dim brkCol As UInteger = Util.getRandomColor(uniqueValueHt)
                ' Each distinct value except no-data gets its own break whose low and high are
                ' both that value, so each class is drawn in one flat colour. The same hashtable
                ' is passed to every getRandomColor call.
                For lyrIdx = 0 To unique.Count - 1
                    ' The no-data value is excluded here by comparing text forms, as in the cell
                    ' scan.
                    If Not (unique(lyrIdx).ToString = g_StudyAreaLUGrid.Header.NodataValue.ToString()) Then
                        GCB = New MapWinGIS.GridColorBreak
                        brkCol = Util.getRandomColor(uniqueValueHt)
                        GCB.Caption = unique(lyrIdx).ToString
                        GCB.HighColor = brkCol
                        GCB.LowColor = brkCol
                        GCB.LowValue = CInt(unique(lyrIdx).ToString)
                        GCB.HighValue = CInt(unique(lyrIdx).ToString)
                        uniqueValuecolorScheme.InsertBreak(GCB)
                    End If
                Next

                ' Removing an earlier "LUAfterClip" layer keeps repeated loads from stacking
                ' copies. Exit For stops the loop because removal shifts the layer indexes.
                For i = 0 To g_MapWin.Layers.NumLayers - 1
                    If Not g_MapWin.Layers(i) Is Nothing Then
                        If (IO.Path.GetFileNameWithoutExtension(g_MapWin.Layers(i).Name) = "LUAfterClip") Then
                            g_MapWin.Layers.Remove(g_MapWin.Layers(i).Handle)
                            Exit For
                        End If
                    End If
                Next
                g_MapWin.Layers.Add(g_StudyAreaLUGrid, uniqueValuecolorScheme, "LUAfterClip")
                g_MapWin.Refresh()
                ' The returned list includes the no-data value if any cell held it.
                Return unique
            Else
                MsgBox("An error occurred opening the grid." & vbCrLf & vbCrLf & g_LUGrid.ErrorMsg(g_LUGrid.LastErrorCode))
                ' The source grid could not be opened, so this returns the still-empty list after
                ' the message.
                Return unique
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Open Grid")
            ' Any exception ends here with a message, and the caller receives Nothing instead of a
            ' list.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Does for soils what the land use loader does: clip, measure coverage, colour the unique
    ''' values as "SoilAfterClip" and return them sorted. It also records the clipped path and sets
    ''' g_OSCfg.SoilGridFilled. There is no Try block, so exceptions reach the caller.
    ''' </summary>
    Public Function openSoilGridWithUniqueValueArrayList(ByVal grdFileName As String) As ArrayList
        Dim g_StudyAreaSoilGrid As New Grid
        Dim g_Grid As MapWinGIS.Grid
        g_Grid = New MapWinGIS.Grid 'create a new MapWinGIS.Grid class
        Dim unique As New ArrayList
        Dim openFileDlg As New System.Windows.Forms.OpenFileDialog
        'Set our file dialog filter
        Dim clipArea As Double = 0
        openFileDlg.Filter = g_Grid.CdlgFilter
        Dim lyrSoilIdx As Integer = -1
        Dim strCurrentPath As String = ""
        Dim bResult As Boolean = False
        strCurrentPath = System.IO.Path.GetDirectoryName(grdFileName)
        If g_Grid.Open(grdFileName, GridDataType.UnknownDataType) Then
            g_OSCfg.SoilClippedFileName = strCurrentPath + "\" + IO.Path.GetFileNameWithoutExtension(grdFileName) + "afterClipGrid" + IO.Path.GetExtension(grdFileName)
            ' Soils are clipped once, always with False, and the output is named like the land use
            ' output, with "afterClipGrid" before the extension.
            Dim bClipGridResult As Boolean = MapWinGeoProc.SpatialOperations.ClipGridWithPolygon(grdFileName, g_OSCfg.WholeWatershedShape, g_OSCfg.SoilClippedFileName, False)
            clipArea = MapWinGeoProc.Utils.Area(g_OSCfg.WholeWatershedShape)
            g_StudyAreaSoilGrid.Open(g_OSCfg.SoilClippedFileName, GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension)

            Dim RowTravel As Integer = 0
            Dim additionalRows As Integer = 0
            Dim dataCells As Integer = 0
            Dim numOfRows As Integer = g_StudyAreaSoilGrid.Header.NumberRows - 1
            Dim numOfCols As Integer = g_StudyAreaSoilGrid.Header.NumberCols - 1
            Dim colTravel As Integer
            Dim xMin As Double = 0
            Dim yMin As Double = 0
            Dim x As Double
            Dim y As Double
            Dim numOfCells As Integer = 0
            Dim noData As String = g_StudyAreaSoilGrid.Header.NodataValue.ToString()
            Dim cellValue As String = ""
            Dim shpf As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
            shpf.Open(WholeShapeFileName())
            shpf.BeginPointInShapefile()
            Dim g_ShapeFile As MapWinGIS.Shapefile = New MapWinGIS.Shapefile
            ' numOfRows and numOfCols are the last cell indexes.
            For RowTravel = 0 To numOfRows
                For colTravel = 0 To numOfCols
                    numOfCells = numOfCells + 1
                    MapWinUtility.Logger.Progress("Computing Percentage of Overlap...", numOfCells, numOfRows * numOfCols)
                    cellValue = g_StudyAreaSoilGrid.Value(colTravel, RowTravel).ToString
                    If (Not unique.Contains(CInt(cellValue))) Then
                        unique.Add(CInt(cellValue))
                    End If
                    ' Coverage uses the same rule as for land use: data cells plus no-data cells
                    ' whose centres fall inside shape 0 of the watershed.
                    If cellValue = noData Then
                        g_StudyAreaSoilGrid.CellToProj(colTravel, RowTravel, x, y)
                        If shpf.PointInShape(0, x, y) Then 'Checks that the no data cell is inside the shape
                            additionalRows = additionalRows + 1
                        End If
                    Else
                        dataCells = dataCells + 1
                    End If
                Next
            Next
            MapWinUtility.Logger.Progress(numOfRows * numOfCols, numOfRows * numOfCols)
            shpf.EndPointInShapefile()
            shpf.Close()
            shpf = Nothing
            MsgBox("The Soils data have been successfully loaded and clipped to the watershed boundary." & vbCrLf & vbCrLf & _
                   "CLIP(Data)" & vbCrLf & _
                   "Overlap area (in map units): " & CStr((dataCells + additionalRows) * g_StudyAreaSoilGrid.Header.dX * g_StudyAreaSoilGrid.Header.dY) & _
                   vbCrLf & _
                   "Percentage of overlap: " & CStr(((dataCells + additionalRows) * g_StudyAreaSoilGrid.Header.dX * g_StudyAreaSoilGrid.Header.dY / clipArea) * 100) & _
                   vbCrLf & _
                   "No data area (in map units):" & _
                   CStr(additionalRows * g_StudyAreaSoilGrid.Header.dX * g_StudyAreaSoilGrid.Header.dY) & _
                   vbCrLf & vbCrLf & "Overlap of < 100% may result in some subbasins without any soils data overlap.  This will result in a failure of the" & _
                   "data overlay process.  Please go back and ensure that all of your subbasins are covered by your soils dataset" & _
                   "before proceeding." _
                   , MsgBoxStyle.Information, "Soil Loading Info")
            unique.Sort()
            Dim uniqueValueHt As New Hashtable
            Dim uniqueValuecolorScheme As New MapWinGIS.GridColorScheme 'create a new grid color scheme
            Dim GCB As MapWinGIS.GridColorBreak
            Dim brkCol As UInteger = Util.getRandomColor(uniqueValueHt)
            For lyrIdx = 0 To unique.Count - 1
                ' Here the no-data test is numeric: the integer value is compared with the no-data
                ' value converted to Double.
                If Not (CInt(unique(lyrIdx).ToString) = CDbl(g_StudyAreaSoilGrid.Header.NodataValue.ToString)) Then
                    GCB = New MapWinGIS.GridColorBreak
                    brkCol = Util.getRandomColor(uniqueValueHt)
                    GCB.Caption = unique(lyrIdx).ToString
                    GCB.HighColor = brkCol
                    GCB.LowColor = brkCol
                    GCB.LowValue = CInt(unique(lyrIdx).ToString)
                    GCB.HighValue = CInt(unique(lyrIdx).ToString)
                    uniqueValuecolorScheme.InsertBreak(GCB)

                End If
            Next
            ' Replaces an earlier "SoilAfterClip" layer, leaving the loop at the first match
            ' because removal changes the layer indexes.
            For i = 0 To g_MapWin.Layers.NumLayers - 1
                If (IO.Path.GetFileNameWithoutExtension(g_MapWin.Layers(i).Name) = "SoilAfterClip") Then
                    g_MapWin.Layers.Remove(g_MapWin.Layers(i).Handle)
                    Exit For
                End If
            Next
            ' The flag is set just before the clipped soil grid becomes a map layer; the
            ' open-failure branch never sets it.
            g_OSCfg.SoilGridFilled = True
            g_MapWin.Layers.Add(g_StudyAreaSoilGrid, uniqueValuecolorScheme, "SoilAfterClip")
            g_MapWin.Refresh()
            Return unique
        Else
            ' An unreadable source grid is logged and gives an empty list;
            ' g_OSCfg.SoilClippedFileName and SoilGridFilled are not changed.
            MapWinUtility.Logger.Msg("An error occurred opening the grid." + vbCrLf + g_Grid.ErrorMsg(g_Grid.LastErrorCode))
            Return unique
        End If

    End Function

End Module
