Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Subwatershed definition: the dialog picks the subbasin shapefile, its id field and the stream
''' shapefile among the map's layers, and merges the subbasins into the whole watershed shape that
''' the land use and soil steps clip to; that step asks for it when it is missing.
''' </summary>
Public Class SubwatershedTests

    ' Picks the subbasins' SUBID field and clicks OK; lists what the dialog offered.
    Private Shared Function PickSubbasins(ByVal offered As List(Of String)) As Action(Of Form)
        Return Sub(f)
                   For Each name As String In {"cmbSubbasins", "cmbIdField", "cmbStreams"}
                       offered.Add(String.Join(",", UiDriver.Find(Of ComboBox)(f, name).Items.Cast(Of Object)()))
                   Next
                   UiDriver.Find(Of ComboBox)(f, "cmbIdField").SelectedItem = "SUBID"
                   UiDriver.Click(f, "OK")
               End Sub
    End Function

    <Fact>
    Public Sub DefinitionSetsTheSubbasinsIdFieldAndStreamsAndMergesTheSubbasins()
        Using ws As New WatershedWorkspace
            Dim offered As New List(Of String)
            Dim handled As Boolean = False
            Dim seen As List(Of String) = ws.Act(Sub() ws.Plugin.ItemClicked("OpenSWAT_SubwatershedDefinition", handled), answer:=PickSubbasins(offered))

            Assert.Equal({"frmSubwatershedDefinition|Subwatershed Definition|"}, seen.ToArray())
            ' Polygon layers, the first one's fields, line layers.
            Assert.Equal({"Subbasins", "NAME,SUBID", "Streams"}, offered.ToArray())
            Assert.Equal(Path.Combine(ws.Root, "subbasins.shp"), CStr(ws.Cfg.SubWatershedFileName))
            Assert.Equal("SUBID", CStr(ws.Cfg.SubWatershedIdFieldName))
            Assert.Equal(1, CInt(ws.Cfg.SubWatershedIdFieldIndex))
            Assert.Equal(Path.Combine(ws.Root, "streams.shp"), CStr(ws.Cfg.StreamFileName))
            Assert.True(CBool(ws.Cfg.WatershedDelineationKey))
            Dim whole As MapWinGIS.Shape = ws.Cfg.WholeWatershedShape
            Assert.Equal(2400, MapWinGeoProc.Utils.Area(whole), 6)
            Dim merged As New MapWinGIS.Shapefile
            Assert.True(merged.Open(Path.Combine(ws.Root, "subbasins.Merge.shp")))
            Assert.Equal(1, merged.NumShapes)
            merged.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LandUseSoilSlopeStepAsksForTheSubbasinsAndOpensOnlyOnceTheyAreDefined()
        Using ws As New WatershedWorkspace
            Dim luss As Form = WatershedWorkspace.GlobalForm("g_PrjLuSoilSlope")
            Dim handled As Boolean = False
            ' Cancelled: no watershed shape, so the step does not open.
            Dim seen As List(Of String) = ws.Act(Sub() ws.Plugin.ItemClicked("OpenSWAT_LuSoilSlope", handled), answer:=Sub(f) UiDriver.Click(f, "Cancel"))
            Assert.Equal(3, seen.Count)
            Assert.Contains("SubwatershedFile '' not found", seen(0))
            Assert.StartsWith("frmSubwatershedDefinition|", seen(1))
            Assert.Contains("NoWholeWaterShedShape", seen(2))
            Assert.False(luss.Visible)

            Dim offered As New List(Of String)
            seen = ws.Act(Sub() ws.Plugin.ItemClicked("OpenSWAT_LuSoilSlope", handled), answer:=PickSubbasins(offered))
            Assert.Equal(2, seen.Count)
            Assert.True(luss.Visible)
            Assert.Equal(Path.Combine(ws.Root, "subbasins.shp"), CStr(ws.Cfg.SubWatershedFileName))
            ' The step lists the map's grids for land use, soil and the DEM.
            Assert.Equal({"lu", "soil", "dem"}, UiDriver.Find(Of ComboBox)(luss, "cmbDEMGrid").Items.Cast(Of String)().ToArray())
        End Using
    End Sub

End Class
