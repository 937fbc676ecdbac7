Imports System.IO
Imports Xunit

''' <summary>
''' View GWLF-E Output: the loads of the basins' *-ID_sum.dat files go into the basins table, the
''' layer is shown under the load's name, and Default Legend names it Basins again.
''' </summary>
Public Class OutputTests

    Private Shared Function SumFile(ByVal folder As String, ByVal basinId As Integer, ByVal sed As String, ByVal n As String, ByVal p As String) As String
        Dim file As String = Path.Combine(folder, "run-" & basinId & "_sum.dat")
        Dim lines As New List(Of String)
        For i As Integer = 1 To 26
            lines.Add("line " & i)
        Next
        lines.Add("Total,0," & sed & ",0," & n & ",0," & p)
        lines.Add("end")
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    Private Shared Function BasinsColumn(ByVal ws As GwlfeWorkspace, ByVal column As Integer) As String()
        Return GwlfeWorkspace.ReadTable(Path.Combine(ws.Root, "watersheds.dbf")).Select(Function(r) r(column)).ToArray()
    End Function

    ' The Basins layer's file has a name of its own.
    <Fact>
    Public Sub LoadsGoIntoBasinsTableAndLegend()
        Using ws As New GwlfeWorkspace
            ws.AddBasins(loadFields:=True, fileName:="watersheds")
            ws.Save()
            ' Basin 1 has 36 ha, basin 2 54 ha.
            Dim files() As String = {SumFile(ws.Root, 1, "12.5", "360", "18"), SumFile(ws.Root, 2, "27", "270", "54")}
            Dim picked() As String = {files(0)}
            Using ui As New UiDriver(Sub(f) UiDriver.ChooseOrDismiss(f, "Select GWLF-E Output Files", picked))
                ' One file is not enough to compare basins.
                Assert.True(ws.Host.ClickItem("GWLF_MenuSediment"))
                Assert.Equal("MessageBoxForm|Only One Output File Available|There is only one output file available. For displaying output results properly, more than one output file is required.", ui.Seen.Last())
                Assert.Equal({"0.5", "0.5"}, BasinsColumn(ws, 2))

                picked = files
                Assert.True(ws.Host.ClickItem("GWLF_MenuSediment"))
                Assert.Equal({"12.5", "27"}, BasinsColumn(ws, 2))
                Assert.Equal({"Tot Sed (Metric Tons)"}, LayerNames(ws.Host))

                Assert.True(ws.Host.ClickItem("GWLF_MenuTotPHa"))
                ' Only the load shown is kept: 18 kg / 36 ha and 54 kg / 54 ha.
                Assert.Equal({"0.5", "1"}, BasinsColumn(ws, 7))
                Assert.Equal({"0", "0"}, BasinsColumn(ws, 2))
                Assert.Equal({"Tot p (Kg/ha)"}, LayerNames(ws.Host))
            End Using

            Assert.True(ws.Host.ClickItem("GWLF_MenuDefault"))
            Assert.Equal({"Basins"}, LayerNames(ws.Host))
        End Using
    End Sub

End Class
