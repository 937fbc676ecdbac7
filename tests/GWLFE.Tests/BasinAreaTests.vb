Imports Xunit

''' <summary>
''' Calculate Basin Area and Calculate Stream Length: after the menu item, the basin selected gives
''' its area, or the length of the streams clipped to it, in a message.
''' </summary>
Public Class BasinAreaTests

    <Fact>
    Public Sub SelectedBasinGivesAreaAndStreamLength()
        Using ws As New GwlfeWorkspace
            Dim basins As Integer = ws.AddBasins()
            ws.AddStreams()
            ws.Save()
            Using ui As New UiDriver(AddressOf UiDriver.Dismiss)
                Assert.True(ws.Host.ClickItem("GWLF_MenuBasinArea"))
                ws.Host.Layers.CurrentLayer = basins
                ws.Host.PickShapes({1})
                Assert.True(ws.Host.ClickItem("GWLF_MenuStreamLength"))
                ws.Host.Layers.CurrentLayer = basins
                ws.Host.PickShapes({1})
                ' 54 ha; streams of 800 m and 500 m in basin 2.
                Assert.Equal({"MessageBoxForm|Select Basins Layer|Select the Basins layer to obtain basin area.",
                              "MessageBoxForm|Basin Area|The selected basin area is: 54 Hectares," & vbCr & "133.4 Acres," & vbCr & "0.5 Square Km," & vbCr & "0.2 Square Miles.",
                              "MessageBoxForm|Select Basins Layer|Select the Basins layer to obtain stream length in that basin.",
                              "MessageBoxForm|Stream Length|Depending on the size of the basin, calculating stream length may take a few minutes.",
                              "MessageBoxForm|Total Stream Length|Total stream length: 1.3 Km," & vbCr & "0.8 Miles,"}, ui.Seen.ToArray())
            End Using
        End Using
    End Sub

End Class
