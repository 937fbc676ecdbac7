Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Add Labels puts one label per shape of the current layer, from the field chosen in the Labels
''' dialog; Clear Labels takes them off polygon and line layers again.
''' </summary>
Public Class LabelsTests

    <Fact>
    Public Sub LabelsAppearOnBasinsAndClear()
        Using ws As New GwlfeWorkspace
            Dim basins As Integer = ws.AddBasins()
            Dim streams As Integer = ws.AddStreams()
            ws.Save()
            ' The handler picks NAME when the field list offers it (the basins) and otherwise
            ' STRMID (the streams), so one handler serves both clicks.
            Using ui As New UiDriver(Sub(f)
                                         If f.GetType().Name = "Labels" Then
                                             Dim fields As ComboBox = UiDriver.Find(Of ComboBox)(f, "FldNameCbBx")
                                             fields.SelectedItem = If(fields.Items.Contains("NAME"), "NAME", "STRMID")
                                             ' The red colour chosen here is what the first basin
                                             ' label is checked against below.
                                             UiDriver.Find(Of Button)(f, "ColRed").PerformClick()
                                             UiDriver.Click(f, "Create Labels")
                                         Else
                                             UiDriver.Dismiss(f)
                                         End If
                                     End Sub)
                ' Add Labels works on the current layer, so the current layer is set before each
                ' click.
                ws.Host.Layers.CurrentLayer = basins
                Assert.True(ws.Host.ClickItem("GWLF_AddLabels"))
                ws.Host.Layers.CurrentLayer = streams
                Assert.True(ws.Host.ClickItem("GWLF_AddLabels"))
            End Using
            Dim labels As List(Of MapWindowHost.LabelRecord) = ws.Host.LayerLabels(basins)
            ' Each label sits at the centre of its basin box: Box(0,0,600,600) gives 300,300 and
            ' Box(600,0,1500,600) gives 1050,300.
            Assert.Equal({"Upper|300|300", "Lower|1050|300"}, labels.Select(Function(l) l.Text & "|" & l.X & "|" & l.Y).ToArray())
            Assert.Equal(Color.Red.ToArgb(), labels(0).Color.ToArgb())

            Assert.Equal(2, ws.Host.LayerLabels(streams).Count)

            ' One click, with the streams still current, empties the labels of both layers.
            Assert.True(ws.Host.ClickItem("GWLF_ClearLabels"))
            Assert.Empty(ws.Host.LayerLabels(basins))
            Assert.Empty(ws.Host.LayerLabels(streams))
        End Using
    End Sub

End Class
