Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Reclassify Landuse: ReclassGridSelect picks a grid layer, ReclassifyGrid maps each of its
''' values to a new code, and a GeoTIFF with the new codes is written where the user saves it.
''' </summary>
Public Class ReclassifyTests

    ' Each run sees only the values of its own grid, so a second run in the session works too.
    <Fact>
    Public Sub ReclassifiedGridsHoldTheNewCodes()
        Using ws As New GwlfeWorkspace
            ws.AddBasins()
            ws.AddLanduse()
            Dim smallFile As String = Path.Combine(ws.Root, "small.tif")
            ws.Host.AddLayer(WriteGrid(smallFile, 3, 2, 30, 15, 15, Function(c, r) If(c = 2 AndAlso r = 1, 7, 4)), "Small Grid")
            ws.Save()

            Dim layer As String = "Small Grid"
            Dim outFile As String = Path.Combine(ws.Root, "first.tif")
            Dim oldValues As New List(Of String)
            Using ui As New UiDriver(Sub(f)
                                         If f.GetType().Name = "ReclassGridSelect" Then
                                             UiDriver.Find(Of ListBox)(f, "GridLayersLstBx").SelectedItem = layer
                                             UiDriver.Click(f, "OK")
                                         ElseIf f.GetType().Name = "ReclassifyGrid" Then
                                             oldValues.Add(String.Join(",", Enumerable.Range(1, 6).Select(Function(i) UiDriver.Find(Of TextBox)(f, "OldLu" & i).Text)))
                                             If layer = "Small Grid" Then
                                                 UiDriver.Find(Of TextBox)(f, "NewLu2").Text = If(outFile.EndsWith("third.tif"), "", "1")
                                             Else
                                                 UiDriver.Find(Of TextBox)(f, "NewLu2").Text = "3"
                                                 UiDriver.Find(Of TextBox)(f, "NewLu5").Text = "8"
                                             End If
                                             UiDriver.Click(f, "OK")
                                         Else
                                             UiDriver.ChooseOrDismiss(f, "Save GeoTif grid", outFile)
                                         End If
                                     End Sub)
                Assert.True(ws.Host.ClickItem("GWLF_MenuReclassifyLu"))
                layer = "Landuse"
                outFile = Path.Combine(ws.Root, "second.tif")
                Assert.True(ws.Host.ClickItem("GWLF_MenuReclassifyLu"))
                ' A box left blank maps no value: the counts differ, which is told, and no grid is written.
                layer = "Small Grid"
                outFile = Path.Combine(ws.Root, "third.tif")
                Assert.True(ws.Host.ClickItem("GWLF_MenuReclassifyLu"))
                Assert.Equal("MessageBoxForm|Grid Value Number Mismatch", String.Join("|", ui.Seen.Last().Split("|"c).Take(2)))
                Assert.False(File.Exists(outFile))
            End Using
            Assert.Equal({"4,7,,,,", "1,2,4,5,9,", "4,7,,,,"}, oldValues.ToArray())

            Dim g As New MapWinGIS.Grid
            Assert.True(g.Open(Path.Combine(ws.Root, "first.tif")))
            Assert.Equal({4, 4, 4, 4, 4, 1}, Enumerable.Range(0, 6).Select(Function(i) CInt(g.Value(i Mod 3, i \ 3))).ToArray())
            Assert.True(g.Open(Path.Combine(ws.Root, "second.tif")))
            For r As Integer = 0 To 21
                For c As Integer = 0 To 51
                    Dim code As Integer = GwlfeWorkspace.LanduseCode(c, r)
                    Dim expected As Integer = If(code = 2, 3, If(code = 9, 8, code))
                    Assert.Equal(expected, CInt(g.Value(c, r)))
                Next
            Next
            g.Close()
        End Using
    End Sub

End Class
