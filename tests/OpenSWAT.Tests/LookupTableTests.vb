Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The LULC lookup table: a table of the parameter database or the user's reclass.txt names the
''' land-use codes of the clipped grid in the land use step's table; codes it lacks are NoData.
''' </summary>
Public Class LookupTableTests

    ' The land use step's table after the lookup with the option given, as "code name" rows.
    Private Shared Function LookUp(ByVal ws As WatershedWorkspace, ByVal f As Form, ByVal optionName As String, Optional ByVal file As String = Nothing) As String()
        ws.Click(f, "cmdLookUpTable")
        Dim lookupForm As Form = WatershedWorkspace.GlobalForm("g_PrjLULCLookupTable")
        Assert.True(lookupForm.Visible)
        UiDriver.Find(Of RadioButton)(lookupForm, optionName).Checked = True
        ws.Act(Sub() UiDriver.Click(lookupForm, "OK"), file)
        Assert.False(lookupForm.Visible)
        Return Names(f)
    End Function

    Private Shared Function Names(ByVal f As Form) As String()
        Dim rows As New List(Of String)
        For Each row As DataGridViewRow In UiDriver.Find(Of DataGridView)(f, "DataGridView1").Rows
            If Not row.IsNewRow Then rows.Add(CStr(row.Cells("ID").Value) & " " & CStr(row.Cells("Name").Value))
        Next
        Return rows.ToArray()
    End Function

    <Fact>
    Public Sub LookupNamesTheClippedCodesFromTheTableOrFileAndTheRestNoData()
        Using ws As New WatershedWorkspace
            ws.Cfg.SubWatershedFileName = Path.Combine(ws.Root, "subbasins.shp")
            Dim handled As Boolean = False
            ws.Act(Sub() ws.Plugin.ItemClicked("OpenSWAT_LuSoilSlope", handled))
            Dim f As Form = WatershedWorkspace.GlobalForm("g_PrjLuSoilSlope")
            ws.Choose(f, "cmbLUGrdShpFileName", "lu")
            ws.Click(f, "cmdLoadData")

            ' The border's 11 is clipped away; the USGS table knows 41 only.
            Assert.Equal({"41 FRSD", "71 NoData", "82 NoData"}, LookUp(ws, f, "optLULCUSGS"))
            Assert.Equal({"41 FRSD", "71 RNGE", "82 AGRR"}, LookUp(ws, f, "optNLCD2001"))
            Dim reclass As String = Path.Combine(ws.Root, "lu-reclass.txt")
            File.WriteAllLines(reclass, {"Value,Landuse", "82,CORN", "41,FRSE"})
            Assert.Equal({"82 CORN", "41 FRSE", "71 NoData"}, LookUp(ws, f, "optUserTable", reclass))

            ' A cancelled file choice leaves the names and the lookup form as they were.
            ws.Click(f, "cmdLookUpTable")
            Dim lookupForm As Form = WatershedWorkspace.GlobalForm("g_PrjLULCLookupTable")
            ws.Act(Sub() UiDriver.Click(lookupForm, "OK"))
            Assert.True(lookupForm.Visible)
            Assert.Equal({"82 CORN", "41 FRSE", "71 NoData"}, Names(f))
        End Using
    End Sub

End Class
