Imports System
Imports System.IO
Imports MapWinGIS
Imports atcUtility
Imports MapWindow.Interfaces
Imports MapWinGeoProc.SpatialOperations
Imports MapWinGeoProc.DataManagement
Imports MapWinGeoProc.TerrainAnalysis
Imports atcControls

Partial Module GWLFUtilities
    Private Sub ClipGridFiles(ByVal GrToClipPath As String, ByVal GrClipPath As String, ByVal ClippingPoly As Shape, ByVal GrIdx As Int32)
        Dim ClipSuccess As Boolean = False
        Dim tmpGrString As String = GrToClipPath
        ' An .adf input starts from a sibling .tif of the same base name, numbered below like any
        ' other name that is already taken.
        If Path.GetExtension(GrToClipPath) = ".adf" Then tmpGrString = Path.ChangeExtension(GrToClipPath, ".tif")
        'First, convert the grid to a tif grid (so that the Clip function works) (and to conserve disk space???) 
        Dim p1 As Integer = 1
        ' For any other input tmpGrString starts as the input path, so this runs at least once. Each
        ' pass appends the counter to the previous name, e.g. dem.tif -> dem2.tif -> dem23.tif.
        Do Until Not File.Exists(tmpGrString)
            p1 = p1 + 1
            tmpGrString = Path.GetDirectoryName(tmpGrString) & "\" & Path.GetFileNameWithoutExtension(tmpGrString) & p1 & ".tif"
        Loop
        ChangeGridFormat(GrToClipPath, tmpGrString, MapWinGIS.GridFileType.GeoTiff, MapWinGIS.GridDataType.FloatDataType, 1)
        'Call the MapWinGeoProc.SpatialOperations.ClipGridWithPolygon function (tmpGrString gets clipped and becomes GrClipPath)
        Dim glayertype As MapWindow.Interfaces.eLayerType
        ' Only grid layers are clipped; the temporary TIF is deleted in every case.
        glayertype = g_MapWin.Layers.Item(GrIdx).LayerType
        Try
            If glayertype = eLayerType.Grid Then
                ClipSuccess = ClipGridWithPolygon(tmpGrString, ClippingPoly, GrClipPath, False)
                If Not ClipSuccess Then
                    MsgBox("The grid file " & GrToClipPath & " could not be clipped.", MsgBoxStyle.OkOnly)
                    ' StopGWLFE tells the caller to halt the run.
                    StopGWLFE = True
                End If
            End If
        Catch tempExcept As Exception
            Dim ErrStr As String = " Exception " & tempExcept.ToString
            MsgBox(ErrStr, MsgBoxStyle.Critical, "ClipGridFiles Exception")
            ' Exceptions are logged to ErrorList and counted rather than rethrown.
            ErrorList.Add("Major Error encountered: " & ErrStr)
            ErrCount = ErrCount + 1
            MinorErrs = True
        End Try
        'Now delete the temporary TIF grids that were created for clipping
        KillGridFile(tmpGrString)
        ClipSuccess = True
    End Sub
    Public Sub KillGridFile(ByVal gTempfile As String)
        If File.Exists(gTempfile) Then
            Try
                ' The base name is taken up to the last dot, e.g. C:\t\dem2.tif -> C:\t\dem2.
                ' Every sidecar with that base is removed, and errors are swallowed.
                Dim i As Integer = gTempfile.LastIndexOf(".")
                Dim tmpString As String = gTempfile.Substring(0, i)
                File.Delete(tmpString & ".bmp")
                File.Delete(tmpString & ".bpw")
                File.Delete(tmpString & ".prj")
                File.Delete(tmpString & ".mwleg")
                File.Delete(tmpString & ".tif")
                File.Delete(tmpString & ".bgd")
            Catch IOEx As Exception

            End Try
        End If
    End Sub
    Private Sub DeriveSlope(ByVal InDEMPath As String, ByVal OutSlopePath As String, ByVal SlpPcnt As Boolean)
        Dim gridslopeopr As Boolean
        Dim InDEMGrid As MapWinGIS.Grid = New MapWinGIS.GridClass
        Dim outSlopeGrid As MapWinGIS.Grid = New MapWinGIS.GridClass
        Dim slopeGridHdr As GridHeader = New GridHeaderClass
        'First check for the clipped grids
        If File.Exists(InDEMPath) Then
            ' If InDEMPath does not exist, no slope grid is produced and nothing is reported.
            gridslopeopr = InDEMGrid.Open(InDEMPath, MapWinGIS.GridDataType.FloatDataType, True, MapWinGIS.GridFileType.GeoTiff, Nothing)
            If Not gridslopeopr Then
                MsgBox("Clipped Slope grid could not be opened", MsgBoxStyle.OkOnly)
                StopGWLFE = True
                Exit Sub
            End If
            ' The header is copied so its GlobalCallback can be passed to Slope.
            slopeGridHdr.CopyFrom(InDEMGrid.Header)
            MapWinGeoProc.TerrainAnalysis.Slope(InDEMPath, OutSlopePath, True, slopeGridHdr.GlobalCallback)
            InDEMGrid.Close()
        End If
    End Sub
End Module
