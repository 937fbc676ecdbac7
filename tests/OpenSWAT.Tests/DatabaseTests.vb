Imports System.IO
Imports Xunit

''' <summary>The project database through OpenSWAT's own calls, on the database stand-in.</summary>
Public Class DatabaseTests

    <Fact>
    Public Sub SlopeTableIsCreatedFilledAndReadBackAndSubTablesDropAndCome()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "osdb" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Try
            ' CreateAccessDatabase writes prjDBConfig.txt into the folder; its trimmed text is the
            ' connection string every later call takes.
            Assert.True(Global.OpenSWAT.Setup.CreateAccessDatabase("Prj.mdb", dir))
            Dim cn As String = File.ReadAllText(Path.Combine(dir, "prjDBConfig.txt")).Trim()

            Global.OpenSWAT.DBLayer.createSlopeTable(cn)
            Global.OpenSWAT.DBLayer.AddSlope(cn, 1, 1, 11, "AGRL", 2, "PA001", 1, "0-5", 2.5, 1200.0)
            Global.OpenSWAT.DBLayer.AddSlope(cn, 2, 2, 41, "FRSD", 2, "PA001", 2, "5-9999", 7.5, 800.0)
            ' Grouping by LU_CODE gives one row per land use, so AGRL's single 1200 row comes back
            ' as its sum.
            Dim rows As DataTable = Global.OpenSWAT.DBLayer.FetchData(cn, "SELECT slope.LU_CODE, SUM(slope.AREA) AS A FROM(slope) GROUP BY slope.LU_CODE;").Tables(0)
            Assert.Equal(2, rows.Rows.Count)
            Assert.Equal(1200.0, CDbl(rows.Select("LU_CODE = 'AGRL'")(0)("A")))

            ' SubPcp is checked absent first so that create and drop each show a change.
            Assert.False(Global.OpenSWAT.DBLayer.IsTableExist("SubPcp", cn))
            Global.OpenSWAT.DBLayer.createSubPcpTable(cn)
            Assert.True(Global.OpenSWAT.DBLayer.IsTableExist("SubPcp", cn))
            Global.OpenSWAT.DBLayer.dropTable("SubPcp", cn)
            Assert.False(Global.OpenSWAT.DBLayer.IsTableExist("SubPcp", cn))
        Finally
            ' The recursive delete removes the database and config whether or not the asserts
            ' passed.
            Directory.Delete(dir, True)
        End Try
    End Sub
End Class
