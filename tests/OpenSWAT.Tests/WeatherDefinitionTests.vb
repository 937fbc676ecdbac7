Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Weather data definition from OpenSWAT's menu on the two subbasins (centroids (15, 20) and
''' (45, 20), in degrees here): weather generator stations from Statwgn, rain gauges and climate
''' stations from the user's location tables, and the pcp1.pcp / tmp1.tmp files.
''' </summary>
Public Class WeatherDefinitionTests

    ''' <summary>A station's daily values from 1 January 2005.</summary>
    Private Shared Sub WriteDaily(ByVal file As String, ByVal fields As String(), ByVal ParamArray values As Double()())
        ' Each inner array is one day, dated 1 January 2005 plus its index, so the third array of
        ' A.dbf, {5.0}, falls on 2005-01-03 and appears as day 003 in pcp1.pcp. WriteDbf types
        ' DATE from that first date and types the other fields as doubles.
        WriteDbf(file, {"DATE"}.Concat(fields).ToArray(), values.Select(Function(v, d) {CObj(New DateTime(2005, 1, 1).AddDays(d))}.Concat(v.Cast(Of Object)()).ToArray()).ToArray())
    End Sub

    <Fact>
    Public Sub EachSubbasinGetsItsNearestStationsAndThePcpAndTmpFilesHoldTheirDays()
        Using ws As New WatershedWorkspace
            ws.Cfg.SubWatershedFileName = Path.Combine(ws.Root, "subbasins.shp")
            ws.Cfg.US_SoilsDatabasePath = Path.Combine(ws.Root, "SWAT_US_Soils.mdb")
            ' The projection is geographic WGS 84, so the subbasins' coordinates are longitude and
            ' latitude, and their centroids (15, 20) and (45, 20) are in degrees.
            File.WriteAllText(Path.Combine(ws.Root, "subbasins.prj"), "GEOGCS[""GCS_WGS_1984"",DATUM[""D_WGS_1984"",SPHEROID[""WGS_1984"",6378137.0,298.257223563]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]]")
            Directory.CreateDirectory(Path.Combine(ws.ProjectFolder, "Scenarios", "Default", "TxtInOut"))
            For Each d As String In {"Weather", "pcp", "tmp"}
                Directory.CreateDirectory(Path.Combine(ws.Root, d))
            Next
            ' W1 (latitude 21, longitude 14) lies next to subbasin 1 and W2 (19, 46) lies next to
            ' subbasin 2, while W3 is far from both. The rows run out of name order, so MinRec
            ' shows which record was taken.
            WriteDbf(Path.Combine(ws.Root, "Weather", "Statwgn.dbf"), {"STATION", "WLATITUDE", "WLONGITUDE", "WELEV"},
                     New Object() {"W3", 60.0, 100.0, 5.0}, New Object() {"W2", 19.0, 46.0, 20.0}, New Object() {"W1", 21.0, 14.0, 10.0})
            ' The rain gauges' table has a name of more than 8 characters: it is renamed to 6.
            Dim location As String() = {"NAME", "XPR", "YPR", "ELEVATION"}
            ' XPR and YPR are x and y. B is 5 from subbasin 1's centroid, against about 35.4 for
            ' A. A is about 7.1 from subbasin 2's centroid, against 35 for B. C is never nearest.
            WriteDbf(Path.Combine(ws.Root, "pcp", "raingauges.dbf"), location,
                     New Object() {"A", 50.0, 25.0, 210.0}, New Object() {"B", 10.0, 20.0, 120.0}, New Object() {"C", 100.0, 100.0, 300.0})
            WriteDaily(Path.Combine(ws.Root, "pcp", "A.dbf"), {"PCP"}, {0.0}, {12.3}, {5.0})
            WriteDaily(Path.Combine(ws.Root, "pcp", "B.dbf"), {"PCP"}, {1.5}, {0.0}, {20.2})
            ' T2 and T1 are each 1 from a centroid. T3 has no daily file and is never nearest.
            WriteDbf(Path.Combine(ws.Root, "tmp", "tstat.dbf"), location,
                     New Object() {"T1", 44.0, 20.0, 200.0}, New Object() {"T2", 16.0, 20.0, 100.0}, New Object() {"T3", 80.0, 80.0, 0.0})
            WriteDaily(Path.Combine(ws.Root, "tmp", "T1.dbf"), {"MAX", "MIN"}, {25.1, 3.4}, {22.0, -1.0})
            WriteDaily(Path.Combine(ws.Root, "tmp", "T2.dbf"), {"MAX", "MIN"}, {10.0, -2.5}, {-4.0, -12.5})

            Dim handled As Boolean
            ws.Plugin.ItemClicked("OpenSWAT_WeatherData", handled)
            Dim f As Form = WatershedWorkspace.GlobalForm("g_PrjWeatherDataDefinition")
            Dim seen As New List(Of String)
            ' With no file and no answer given, Act closes any new window that is not a message
            ' box.
            seen.AddRange(ws.Click(f, "cmdUSD"))
            seen.AddRange(ws.Click(f, "cmdRain", Path.Combine(ws.Root, "pcp", "raingauges.dbf")))
            seen.AddRange(ws.Click(f, "cmdTemp", Path.Combine(ws.Root, "tmp", "tstat.dbf")))
            ' The text box holds the renamed copy in the same folder, not the file that was
            ' chosen.
            Assert.Equal(Path.Combine(ws.Root, "pcp", "rainga.dbf"), UiDriver.Find(Of TextBox)(f, "txtPcp").Text)
            seen.AddRange(ws.Click(f, "cmdOK"))
            ' Across the whole run exactly one message box appears, and it is the completion
            ' notice.
            Assert.Equal({"MessageBoxForm|Weather data definition|Weather data definition successfully completed!"}, seen.Where(Function(s) s.StartsWith("MessageBoxForm")).ToArray())
            Assert.True(CBool(ws.Cfg.WeatherStationKey))
            Assert.False(f.Visible)

            ' Subbasin, station, its row in the table, its order.
            Dim assigned = Function(table As String) ws.Rows("SELECT Subbasin, Station, MinRec, OrderID FROM " & table & " ORDER BY Subbasin").Select(Function(r) String.Join("|", r)).ToArray()
            ' MinRec is the record's 1-based position, so W1 is the third row of Statwgn.dbf and
            ' W2 the second.
            Assert.Equal({"1|W1|3|1", "2|W2|2|2"}, assigned("SubWgn"))
            ' B, the second record, takes column 1 of pcp1.pcp and A takes column 2, as OrderID
            ' gives.
            Assert.Equal({"1|B|2|1", "2|A|1|2"}, assigned("SubPcp"))
            Assert.Equal({"1|T2|2|1", "2|T1|1|2"}, assigned("SubTmp"))

            Dim txtInOut As String = Path.Combine(ws.ProjectFolder, "Scenarios", "Default", "TxtInOut")
            Dim pcp As String() = File.ReadAllLines(Path.Combine(txtInOut, "pcp1.pcp"))
            Assert.Equal("Precipitation Input File pcp.pcp     " & Now.ToString("MM/dd/yyyy") & "   - OpenSWAT Interface", pcp(0))
            ' Each station takes a 5-character column in OrderID order, B then A: latitude from
            ' YPR, longitude from XPR, then elevation. Each day line is the year, the day of year
            ' in 3 digits, then one one-decimal value per station; day 2, for example, is B 0.0
            ' then A 12.3.
            Assert.Equal({"Lati   20.0025.00", "Long   10.0050.00", "Elev     120  210  ",
                          "2005001001.5000.0", "2005002000.0012.3", "2005003020.2005.0"}, pcp.Skip(1).ToArray())
            Dim tmp As String() = File.ReadAllLines(Path.Combine(txtInOut, "tmp1.tmp"))
            Assert.Equal({"Lati   20.000000020.0000000", "Long   16.000000044.0000000",
                          "2005001010.0-02.5025.1003.4", "2005002-04.0-12.5022.0-01.0"}, {tmp(1), tmp(2), tmp(4), tmp(5)})
        End Using
    End Sub
End Class
