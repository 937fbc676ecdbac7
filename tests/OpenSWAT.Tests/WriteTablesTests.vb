Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms
Imports OpenSWAT
Imports Xunit

''' <summary>
''' Write Input Tables (frmWriteTables) on a project in UTM zone 18N near Harrisburg: subbasin 1
''' (1 km x 1 km) drains into subbasin 2 east of it through a stream along their middle (the second
''' piece drawn against the flow); the DEM of 50 m cells falls 2 m per 100 m eastwards. The tables of
''' the earlier steps (hrus, SubWgn, SubPcp, pcp1.pcp) are made with their own routines.
''' </summary>
Public Class WriteTablesTests
    Inherits WorkspaceTests

    ''' <summary>
    ''' Origin of subbasin 1 in UTM 18N metres; the sub table is expected to place it between
    ''' latitudes 40.21 and 40.23.
    ''' </summary>
    Private Const X0 As Double = 340000
    Private Const Y0 As Double = 4453000
    Private ReadOnly Connection As String

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder, project
    ''' database and earlier-step tables.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Dir, "Scenarios", "Default", "TxtInOut"))
        Dim cfg As clsOpenSwatConfig = g_OSCfg
        ' The parameter and US soils databases are the ones in a Databases folder beside the
        ' plug-in assembly.
        Dim databases As String = Path.Combine(Path.GetDirectoryName(GetType(PlugIn).Assembly.Location), "Databases")
        cfg.SwatProjectName = "Test.mdb"
        cfg.SwatProjectFolder = Dir
        cfg.Swat2005ParamDbPath = Path.Combine(databases, "SWAT2005.mdb")
        cfg.US_SoilsDatabasePath = Path.Combine(databases, "SWAT_US_Soils.mdb")
        cfg.SubWatershedFileName = Path.Combine(Dir, "subs.shp")
        cfg.SubWatershedIdFieldName = "SUBBASIN"
        cfg.SubWatershedIdFieldIndex = 0
        cfg.StreamFileName = Path.Combine(Dir, "streams.shp")
        cfg.DEMFolderPath = Path.Combine(Dir, "dem.tif")

        WriteShapes(cfg.SubWatershedFileName, "SUBBASIN:N", {Box(X0, Y0, X0 + 1000, Y0 + 1000), Box(X0 + 1000, Y0, X0 + 2000, Y0 + 1000)}, "1", "2")
        File.WriteAllText(Path.Combine(Dir, "subs.prj"), "+proj=utm +zone=18 +datum=WGS84 +units=m +no_defs")
        ' Each piece runs 975 m at mid-height. The second goes from x0+1975 west to x0+1000, so
        ' its first vertex is the downstream end.
        WriteShapes(cfg.StreamFileName, "ID:N", {Line(X0 + 25, Y0 + 500, X0 + 1000, Y0 + 500), Line(X0 + 1975, Y0 + 500, X0 + 1000, Y0 + 500)}, "1", "2")
        ' 40 x 20 cells of 50 m cover both subbasins, each holding the elevation at its centre,
        ' 300 - 0.02 x (25 + 50c). Column 0 is 299.5, column 20 is 279.5 and column 39 is 260.5.
        WriteGrid(cfg.DEMFolderPath, 40, 20, 50, X0 + 25, Y0 + 25, Function(c, r) 300 - 0.02 * (25 + 50 * c), MapWinGIS.GridDataType.FloatDataType)

        Connection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(Dir, "Test.mdb")
        CType(New ADOX.Catalog().Create(Connection), ADODB.Connection).Close()
        ' Only hrus, SubWgn and SubPcp exist before Write, and the first test checks that a failed
        ' run adds nothing beside them.
        DBLayer.createHRUsTable(Connection)
        ' The first soil as the soil grid's STMUID of map unit PA001.
        DBLayer.AddHRUs(Connection, 1.0, 100.0, "AGRR", 60.0, "42001", 60.0, "0-9999", 60.0, 2.0, "AGRR/PA001", 1.0)
        ' Subbasin 1 gets two HRUs and subbasin 2 gets one. The second test expects HRU_FR 0.6,
        ' 0.4 and 1 from the 60, 40 and 100 given here.
        DBLayer.AddHRUs(Connection, 1.0, 100.0, "FRSD", 40.0, "PA002", 40.0, "0-9999", 40.0, 2.0, "FRSD/PA002", 2.0)
        DBLayer.AddHRUs(Connection, 2.0, 100.0, "PAST", 100.0, "DUFFIELD", 100.0, "0-9999", 100.0, 2.0, "PAST/DUFFIELD", 3.0)
        DBLayer.createSubWgnTable(Connection)
        ' This weather generator station for subbasin 1 is expected back in the first row of the
        ' wgn table.
        DBLayer.AddSubWgn(Connection, 1, 55000.0, 2, "PASTATECOLLEGE", 1)
        DBLayer.AddSubWgn(Connection, 2, 1000.0, 1, "PAHARRISBURG", 2)
        DBLayer.createSubPcpTable(Connection)
        DBLayer.AddSubPcp(Connection, 1, 100.0, 1, "pcpa", 1)
        DBLayer.AddSubPcp(Connection, 2, 100.0, 2, "pcpb", 2)
        ' Two gauge columns run from day 1 of 2001 to day 365 of 2002. cio is expected to take IYR
        ' 2001, NBYR 2, IDAF 1 and IDAL 365 from these first and last lines.
        File.WriteAllLines(Path.Combine(Dir, "Scenarios", "Default", "TxtInOut", "pcp1.pcp"), {"Precipitation Input File", "Lati   40.2140.21", "Long   -76.8-76.8", "Elev     100  100  ", "2001001000.0001.5", "2002365002.0000.0"})
    End Sub

    ''' <summary>
    ''' db is a whole connection string. The rows are returned from a DataTable that outlives the
    ''' connection.
    ''' </summary>
    Private Function Rows(ByVal sql As String, Optional ByVal db As String = Nothing) As DataRowCollection
        Dim table As New DataTable
        Using cn As New OleDbStandIn.OleDbConnection(If(db, Connection))
            Dim da As New OleDbStandIn.OleDbDataAdapter(sql, cn)
            da.Fill(table)
        End Using
        Return table.Rows
    End Function

    ''' <summary>Opens Write Input Tables, ticks the boxes named and clicks Write; returns the windows seen.</summary>
    Private Function WriteTables(ByVal ParamArray boxes() As String) As List(Of String)
        Dim handled As Boolean
        Ws.Plugin.ItemClicked("OpenSWAT_WriteTables", handled)
        Dim f As Form = g_WriteTables
        ' Clearing first leaves only the boxes named ticked, whatever the form kept from an
        ' earlier call; the first test calls this twice.
        UiDriver.Click(f, "Clear All Selections")
        For Each box As String In boxes
            UiDriver.Find(Of CheckBox)(f, box).Checked = True
        Next
        ' Unlike Act, only message boxes are answered here; other windows are left alone and only
        ' recorded in Seen.
        Using ui As New UiDriver(Sub(w) If UiDriver.MessageText(w) <> "" Then UiDriver.Dismiss(w))
            UiDriver.Click(f, "Write")
            Return ui.Seen
        End Using
    End Function

    Private Function TableNames() As List(Of String)
        Using cn As New OleDbStandIn.OleDbConnection(Connection)
            cn.Open()
            Return cn.GetOleDbSchemaTable(OleDbStandIn.OleDbSchemaGuid.Tables, Nothing).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("TABLE_NAME"))).ToList()
        End Using
    End Function

    <Fact>
    Public Sub WritesTheWatershedTablesAndNothingWhenTheIdFieldIsMissing()
        Dim watershedBoxes() As String = {"chkWriteConfig", "chkMainChannelData", "chkMasterWatershedFile", "chkPondData", "chkStreamWaterQualityData",
                                          "chkSubbasinGeneralData", "chkWatershedGeneralData", "chkWatershedWaterQualityData", "chkWaterUseData", "chkWeatherGenerator"}
        ' subs.shp has no GRIDCODE field, so populating the subwatershed properties must fail.
        g_OSCfg.SubWatershedIdFieldName = "GRIDCODE"
        Dim seen As List(Of String) = WriteTables(watershedBoxes)
        Assert.Contains(seen, Function(s) s.Contains("|Problem Populating Subwatershed Properties|") AndAlso s.Contains("has no id field 'GRIDCODE'"))
        ' Ordinal order puts upper case first. No table beyond the constructor's three exists, so
        ' the failed run wrote nothing.
        Assert.Equal({"SubPcp", "SubWgn", "hrus"}, TableNames().OrderBy(Function(n) n, StringComparer.Ordinal).ToArray())

        g_OSCfg.SubWatershedIdFieldName = "SUBBASIN"
        seen = WriteTables(watershedBoxes)
        Assert.Contains(seen, Function(s) s.EndsWith("|Writing Tables Complete"))
        ' None of the watershed boxes writes the per-HRU table.
        Assert.DoesNotContain("hru", TableNames())

        Dim subs As DataRowCollection = Rows("SELECT * FROM sub ORDER BY SUBBASIN")
        Assert.Equal(2, subs.Count)
        For i As Integer = 0 To 1
            ' Each 1 km x 1 km box is 1 km², and CH_S1 of 0.02 is the DEM's fall of 2 m per 100 m.
            Assert.Equal(1.0, CDbl(subs(i)("SUB_KM")), 6)
            Assert.InRange(CDbl(subs(i)("SUB_LAT")), 40.21, 40.23)
            ' This is the mean DEM elevation. Subbasin 1's column centres from 25 to 975 m average
            ' 500 m, giving 300 - 0.02 x 500 = 290; subbasin 2 gives 270.
            Assert.Equal(290.0 - 20 * i, CDbl(subs(i)("SUB_ELEV")), 3)
            Assert.Equal(0.02, CDbl(subs(i)("CH_S1")), 4)
            Assert.Equal(0.975, CDbl(subs(i)("CH_L1")), 4)
            ' IRGAGE is the SubPcp order, and HRUTOT is the count of hrus rows per subbasin.
            Assert.Equal(i + 1, CInt(subs(i)("IRGAGE")))
            Assert.Equal(2 - i, CInt(subs(i)("HRUTOT")))
        Next
        Dim rte As DataRowCollection = Rows("SELECT * FROM rte ORDER BY SUBBASIN")
        Assert.Equal(0.975, CDbl(rte(1)("CH_L2")), 4)
        ' Over 975 m the drops match the cells holding each piece's ends: 299.5 - 279.5 = 20 for
        ' reach 1 and 279.5 - 260.5 = 19 for reach 2.
        Assert.Equal(20 / 975, CDbl(rte(0)("CH_S2")), 4)
        Assert.Equal(19 / 975, CDbl(rte(1)("CH_S2")), 4)
        ' Reach 2 drains both subbasins.
        Assert.Equal(1.29 * 2 ^ 0.6, CDbl(rte(1)("CH_W2")), 4)
        ' Subbasins 1 and 2 go to hydrographs 1 and 2. Hydrograph 1 is routed through reach 1 into
        ' 3, added to 2 as 4, and 4 is routed through reach 2 into 5.
        Assert.Equal({"subbasin       1     1     1", "          000010000.sub",
                      "subbasin       1     2     2", "          000020000.sub",
                      "route          2     3     1     1", "          000010000.rte000010000.swq",
                      "add            5     4     2     3",
                      "route          2     5     2     4", "          000020000.rte000020000.swq",
                      "finish         0"}, File.ReadAllLines(Path.Combine(Dir, "Scenarios", "Default", "TxtInOut", "fig.fig")))

        Dim wgn As DataRowCollection = Rows("SELECT * FROM wgn ORDER BY SUBBASIN")
        ' The stations come from SubWgn, and their values, such as TMPMX1 and WLATITUDE, come from
        ' each station's own record.
        Assert.Equal("PASTATECOLLEGE", wgn(0)("STATION"))
        Assert.Equal(1.7, CDbl(wgn(0)("TMPMX1")), 4)
        Assert.Equal(40.217, CDbl(wgn(1)("WLATITUDE")), 3)
        Dim cio As DataRow = Rows("SELECT * FROM cio")(0)
        Assert.Equal({2001, 2, 1, 365, 1, 2}, {CInt(cio("IYR")), CInt(cio("NBYR")), CInt(cio("IDAF")), CInt(cio("IDAL")), CInt(cio("PCPSIM")), CInt(cio("NRTOT"))})
        Assert.Equal(2, Rows("SELECT * FROM swq").Count)
        Assert.Equal(0.95, CDbl(Rows("SELECT ESCO FROM bsn")(0)("ESCO")), 4)

        Dim crop As DataRowCollection = Rows("SELECT * FROM crop ORDER BY ICNUM")
        ' This reads the parameter database's crop table through the same helper, with its own
        ' connection string.
        Dim paramCrop As DataRowCollection = Rows("SELECT * FROM crop ORDER BY ICNUM", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & g_OSCfg.Swat2005ParamDbPath)
        Assert.Equal(8, crop.Count)
        ' Rows are paired by ICNUM order, and every parameter column is compared by name as
        ' invariant text, so the project's crop table must be a full copy of the 8 rows.
        For i As Integer = 0 To paramCrop.Count - 1
            For Each col As DataColumn In paramCrop(i).Table.Columns
                Assert.Equal(Convert.ToString(paramCrop(i)(col), CultureInfo.InvariantCulture), Convert.ToString(crop(i)(col.ColumnName), CultureInfo.InvariantCulture))
            Next
        Next
    End Sub

    <Fact>
    Public Sub WriteAllWritesATableRowPerHruWithItsSoilAndCrop()
        Dim seen As List(Of String) = WriteTables("chkWriteAll")
        Assert.Contains(seen, Function(s) s.EndsWith("|Writing Tables Complete"))

        Dim hru As DataRowCollection = Rows("SELECT * FROM hru ORDER BY SUBBASIN, HRU")
        ' OV_N follows the land use: 0.14 for AGRR, 0.1 for FRSD and 0.15 for PAST.
        Assert.Equal({"1/1/AGRR/0.6/0.14", "1/2/FRSD/0.4/0.1", "2/1/PAST/1/0.15"},
                     hru.Cast(Of DataRow).Select(Function(r) String.Format(CultureInfo.InvariantCulture, "{0}/{1}/{2}/{3}/{4}", r("SUBBASIN"), r("HRU"), r("LANDUSE"), r("HRU_FR"), r("OV_N"))).ToArray())
        Assert.Equal(0.02, CDbl(hru(0)("HRU_SLP")), 4)
        ' gw and chm each hold one row per HRU, three in all.
        Assert.Equal(3, Rows("SELECT * FROM gw").Count)
        Assert.Equal(3, Rows("SELECT * FROM chm").Count)
        ' Land cover (crop number) and the curve number of its soil's hydrologic group (all B).
        Dim mgt1 As DataRowCollection = Rows("SELECT * FROM mgt1 ORDER BY SUBBASIN, HRU")
        Assert.Equal({"2/78", "5/66", "3/69"}, mgt1.Cast(Of DataRow).Select(Function(r) r("PLANT_ID") & "/" & r("CN2")).ToArray())
        ' The annual row crop is planted, then harvested and killed; the forest and pasture planted.
        Dim mgt2 As DataRowCollection = Rows("SELECT * FROM mgt2 ORDER BY SUBBASIN, HRU, HUSC")
        ' Only the AGRR HRU has a second operation, 5, after 1 in HUSC order.
        Assert.Equal({"1/1/1", "1/1/5", "1/2/1", "2/1/1"}, mgt2.Cast(Of DataRow).Select(Function(r) r("SUBBASIN") & "/" & r("HRU") & "/" & r("MGT_OP")).ToArray())
        ' Statsgo soils by map unit, the user soil by name.
        Dim sol As DataRowCollection = Rows("SELECT * FROM sol ORDER BY SUBBASIN, HRU")
        ' STMUID 42001 resolves to HAZLETON through its map unit, PA002 to BERKS, and DUFFIELD by
        ' name. SOL_Z2 is each soil's second-layer depth.
        Assert.Equal({"HAZLETON/3/890", "BERKS/3/510", "DUFFIELD/2/1520"}, sol.Cast(Of DataRow).Select(Function(r) r("SNAM") & "/" & r("NLAYERS") & "/" & r("SOL_Z2")).ToArray())
    End Sub

End Class
