' Overlays the reclassified land use, soil and slope grids with the subbasin polygons to build
' HRUs, adds the result to the map, writes a text summary and stores one row per HRU in the
' project database. OverlayAndReport first refuses to run until all three reclassification flags
' in g_OSCfg are set. It then picks each input path from built-in defaults, then from loaded map
' layers, then from configured file names, with later sources winning. The slot order of fnames
' fixes the order of each HRU's Ids, which the report and database steps read by position. An
' empty string is returned after a full run; otherwise the return holds the list of missing
' reclassifications.
Imports System.Text

Module Overlay
    Public Function OverlayAndReport(Optional cBack As MapWinGIS.ICallback = Nothing) As String

        Dim response As String
        ' All three flags must be true; each false flag adds its own tab-indented line, so with
        ' only soil missing the message is the header plus one soil line.
        If Not (g_OSCfg.LUReclassified AndAlso g_OSCfg.SoilReclassified AndAlso g_OSCfg.SlopeReclassified) Then
            response = "Overlay cannot process until all reclassifications are complete."
            If Not g_OSCfg.LUReclassified Then
                response &= vbCrLf & vbTab & "LandUse reclassfication needed."
            End If
            If Not g_OSCfg.SoilReclassified Then
                response &= vbCrLf & vbTab & "Soil reclassfication or specifications needed."
            End If
            If Not g_OSCfg.SlopeReclassified Then
                response &= vbCrLf & vbTab & "Slope reclassfication needed."
            End If
            Return response

        End If
        ' Each entry is a path followed by pipe-separated options, where Tag names the input and
        ' IdField and IdName give a field index and name for shapefile inputs. Slots are fixed as
        ' 0 land use, 1 soil, 2 slope class and 3 subbasin.
        Dim fnames() As String = New String() {"landuse\reclassifiedLU.bgd|Tag=LandUse",
                                               "soil\reclassifiedSoil.bgd|Tag=Soil",
                                               "dem\slopeReclass.bgd|Tag=SlopeReclass",
                                               "dem\staw.shp|IdField=0|IdName=PolygonID|Tag=SubBasin"}
        ' Default unclassified slope grid: a DEM folder path of C:\p\dem gives C:\p\slopedem. A
        ' loaded layer named slope replaces it in the loop below.
        Dim gridToReport As String = System.IO.Path.GetDirectoryName(g_OSCfg.DEMFolderPath) & "\slope" & System.IO.Path.GetFileName(g_OSCfg.DEMFolderPath)

        ' Map layers are matched by file name without extension and override the defaults. A layer
        ' named like the configured subwatershed file fills slot 3, but the configuration block
        ' below can override it again.
        For lyrIndex As Integer = 0 To g_MapWin.Layers.NumLayers - 1

            Dim layerName As String = System.IO.Path.GetFileNameWithoutExtension(g_MapWin.Layers(lyrIndex).FileName)
            If layerName = "reclassifiedLU" Then
                fnames(0) = g_MapWin.Layers(lyrIndex).FileName & "|Tag=LandUse"

            ElseIf layerName = "reclassifiedSoil" Then
                fnames(1) = g_MapWin.Layers(lyrIndex).FileName & "|Tag=Soil"

            ElseIf layerName = "slopeReclass" Then  'Different programs output the reclass to different names
                fnames(2) = g_MapWin.Layers(lyrIndex).FileName & "|Tag=SlopeReclass"
            ElseIf layerName = "slope" Then
                gridToReport = g_MapWin.Layers(lyrIndex).FileName 'assume unclassified is in DEM folder
            ElseIf layerName = System.IO.Path.GetFileNameWithoutExtension(g_OSCfg.SubWatershedFileName) Then
                fnames(3) = g_MapWin.Layers(lyrIndex).FileName & "|IdField=0|IdName=PolygonID|Tag=SubBasin"
            End If
        Next

        ' Configured names win over map layers. For soil, only a name containing shp replaces slot
        ' 1, using field index 2 as the id; any other soil name leaves the layer or default choice
        ' in place.
        If g_OSCfg.SoilReclassifiedFileName.Length > 0 Then
            If g_OSCfg.SoilReclassifiedFileName.ToLower.Contains("shp") Then
                fnames(1) = g_OSCfg.SoilReclassifiedFileName & "|Tag=Soil|IdField=2|Idname=MUID"
            End If
        End If

        If g_OSCfg.LUReclassifiedFileName.Length > 0 Then
            If g_OSCfg.LUReclassifiedFileName.ToLower.Contains("shp") Then
                fnames(0) = g_OSCfg.LUReclassifiedFileName & "|Tag=LandUse|IdField=?|Idname=?"
            Else
                fnames(0) = g_OSCfg.LUReclassifiedFileName & "|Tag=LandUse"
            End If
        End If
        ' A negative configured id field index falls back to field 0 named PolygonID, the same as
        ' the default entry.
        If g_OSCfg.SubWatershedFileName.Length > 0 Then
            If g_OSCfg.SubWatershedIdFieldIndex >= 0 Then
                fnames(3) = g_OSCfg.SubWatershedFileName & "|IdField=" & g_OSCfg.SubWatershedIdFieldIndex & "|IdName=" & g_OSCfg.SubWatershedIdFieldName & "|Tag=SubBasin"
            Else
                fnames(3) = g_OSCfg.SubWatershedFileName & "|IdField=0|IdName=PolygonID|Tag=SubBasin"
            End If



        End If

        '----------------------------------------------------
        'Perform Overlay
        Dim HruTable As D4EMDataManager.clsHruTable = D4EMDataManager.clsOverlayReclassify.Overlay(System.IO.Path.GetDirectoryName(g_OSCfg.DEMFolderPath) & "\overlayOutput.bgd", gridToReport, False, fnames)

        ' The two lists are filled in the same pass, so position n pairs an id with its code when
        ' passed to Reclassify for the LandUse tag.
        Dim lnewValues As New List(Of String)
        Dim lnewCodes As New List(Of String)
        For Each luData As clsLUStructure In htLUDataset.Values
            lnewValues.Add(luData.g_LUId)
            lnewCodes.Add(luData.g_LUCode)
        Next
        HruTable.Reclassify("LandUse", lnewValues, lnewCodes)
        MapWinUtility.Logger.Dbg({"CountOfHrusAfterReclassify LandUse = " & HruTable.Count})
        Dim randColor As UInteger = 0
        Dim ht As New Hashtable
        Dim colorScheme As New MapWinGIS.GridColorScheme
        ' One break per HRU, with low and high both set to the index i, so a grid cell value of i
        ' is drawn in that HRU's colour and captioned with its key. The same ht table is passed to
        ' getRandomColor on every call.
        For i = 0 To HruTable.Count - 1
            Dim oBrk As New MapWinGIS.GridColorBreak
            randColor = Util.getRandomColor(ht)
            oBrk.Caption = HruTable.Item(i).Key
            oBrk.HighColor = randColor
            oBrk.LowColor = randColor
            oBrk.LowValue = i
            oBrk.HighValue = i
            colorScheme.InsertBreak(oBrk)
        Next
        MapWinUtility.Logger.Dbg({"Created HRU Grid Color Scheme"})

        Dim oGrd As MapWinGIS.Grid = New MapWinGIS.Grid()

        ' Reopens the grid the overlay wrote, using the same path built from the DEM folder's
        ' parent.
        oGrd.Open(System.IO.Path.GetDirectoryName(g_OSCfg.DEMFolderPath) & "\overlayOutput.bgd", MapWinGIS.GridDataType.UnknownDataType, True, MapWinGIS.GridFileType.UseExtension, Nothing)
        MapWinUtility.Logger.Dbg({"Opened Output HRU Grid"})
        g_MapWin.Layers.Add(oGrd, colorScheme, "Full HRUs")
        MapWinUtility.Logger.Dbg({"Added Output HRU Grid to map"})
        Dim sbReportSummary As New StringBuilder
        sbReportSummary.AppendLine("Overlay Summary")
        sbReportSummary.AppendLine()
        sbReportSummary.Append("Tags:")
        For Each sTag As String In HruTable.Tags
            sbReportSummary.Append(vbTab & sTag.PadRight(12))
        Next
        sbReportSummary.AppendLine()
        sbReportSummary.AppendLine()
        sbReportSummary.AppendLine("HRU Value".PadRight(20) & vbTab & "HRU Id".PadLeft(8) & vbTab & "Count".PadLeft(8) & vbTab & "SubbasinID" & vbTab & " MeanSlope")
        For Each Hru As D4EMDataManager.clsHru In HruTable
            With Hru
                ' Column widths match the header: key 20 left-aligned, handle and count 8, and
                ' subbasin and mean slope 10, right-aligned.
                sbReportSummary.AppendLine(.Key.PadRight(20) & vbTab & .Handle.ToString.PadLeft(8) & vbTab & .CellCount.ToString.PadLeft(8) & vbTab & .Ids.Item(3).ToString.PadLeft(10) & vbTab & .SlopeMean.ToString.PadLeft(10))
            End With
        Next

        ' The report goes beside the subbasin input: the path is cut at the first pipe, so
        ' dem\staw.shp|IdField=0|... yields dem\OverlayOutputReport.txt.
        System.IO.File.WriteAllText(System.IO.Path.GetDirectoryName(fnames(3).Substring(0, fnames(3).IndexOf("|"))) & "\OverlayOutputReport.txt", sbReportSummary.ToString)

        ' The slope table is created before any AddSlope call in the loop below.
        createSlopeTable(g_OSCfg.prjConnectionString())
        For Each Hru As D4EMDataManager.clsHru In HruTable
            ' Each HRU has its own Try, so a parse failure prints the message and moves on to the
            ' next HRU without writing a database row.
            Try
                With Hru

                    Dim sSwatSubId As String = .Ids(3)
                    Dim dSwatSubId As Double = -1
                    ' A Missing subbasin becomes -1, which fails the greater-than-zero test below.
                    If sSwatSubId <> "Missing" Then dSwatSubId = CDbl(sSwatSubId)

                    Dim sLUID As String = .Ids.Item(0)
                    Dim dLUGroupID As Double = -1
                    ' Compares the land use id with each g_LUCode. If several entries share a
                    ' code, the last one enumerated wins, and no match leaves -1.
                    If sLUID <> "NoData" AndAlso sLUID <> "Missing" Then
                        For Each luData As clsLUStructure In htLUDataset.Values
                            If sLUID = luData.g_LUCode Then
                                dLUGroupID = luData.g_LUId
                            End If
                        Next
                    End If

                    ' Ids follow fnames: Ids(1) is the soil and Ids(2) the slope class.
                    Dim sSoilID As String = .Ids(1)
                    Dim dSoilGroupID As Double = -1
                    If sSoilID <> "Missing" Then
                        ' A non-numeric soil ID (NoData, or a STATSGO MUID) gets number -1
                        ' here. A non-numeric slope class instead throws and skips the HRU.
                        If IsNumeric(sSoilID) Then
                            dSoilGroupID = CDbl(sSoilID)
                        Else
                            dSoilGroupID = -1
                        End If
                    End If

                    Dim sSlpRngID As String = .Ids(2)
                    Dim dSlpRngGroupID As Double = -1
                    If sSlpRngID <> "Missing" Then dSlpRngGroupID = CDbl(sSlpRngID)

                    ' Only HRUs in a subbasin numbered above zero are stored; a subbasin of 0 or
                    ' Missing only prints the key.
                    If dSwatSubId > 0 Then
                        AddSlope(g_OSCfg.prjConnectionString(), .Handle, Double.Parse(.Ids.Item(3)), dLUGroupID, sLUID, dSoilGroupID, sSoilID, dSlpRngGroupID, sSlpRngID, .SlopeMean, .Area)

                    Else
                        Debug.Print("Skip " & .Key)
                    End If
                End With
            Catch ex As Exception
                Debug.Print(ex.Message)

            End Try

        Next
        ' Runs after the loop, once every storable HRU row has been added.
        Dim rpt As New clsLUSoSLRpt
        rpt.createLandUseSoilSlopeReport()
        Return ""
    End Function
End Module
