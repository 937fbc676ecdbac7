Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports GW = GWLFE.PublicVariables

''' <summary>
''' Point-source editing (a map click in Edit Point Sources mode opens EditPtSrc on that source's
''' row of the point-source table; Save writes the row and PTEDIT) and Reset Point Source Data
''' File.
''' </summary>
Public Class PointSourceTests

    ' Loads (kg a month) from a concentration (mg/L) and a flow (MGD) over a month of that many days.
    Private Shared Function Load(ByVal conc As Double, ByVal mgd As Double, ByVal days As Integer) As Double
        ' Milligrams per litre times million gallons a day times 3,785,411.784 litres per million
        ' gallons gives milligrams a day; dividing by 10^6 gives kilograms. For example, 2 mg/L at
        ' 0.5 MGD over 31 days gives about 117.348 kg.
        Return conc * mgd * 3785411.784 * days / 1000000
    End Function

    Private Shared Function Num(ByVal text As String) As Double
        ' Invariant culture, so the table's decimal points parse the same on every locale.
        Return Double.Parse(text, Globalization.CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub ClickOnPointSourceEditsItsRowAndMarksItEdited()
        Using ws As New GwlfeWorkspace
            ' The returned layer handle is used below to make the basins layer current.
            Dim basins As Integer = ws.AddBasins()
            ws.AddPointSources()
            ws.Save()
            ' One entry is added each time EditPtSrc opens; the assertion expects exactly one.
            Dim shown As New List(Of String)
            Using ui As New UiDriver(Sub(f)
                                         If f.GetType().Name = "EditPtSrc" Then
                                             ' Records the caption and the January N and discharge
                                             ' boxes as the form fills them from the table, before
                                             ' any edit.
                                             shown.Add(f.Text & "|" & UiDriver.Find(Of TextBox)(f, "TextJanN").Text & "|" & UiDriver.Find(Of TextBox)(f, "TextJanDischarge").Text)
                                             ' An empty box is refused and the form stays open.
                                             UiDriver.Find(Of TextBox)(f, "TextJanN").Text = ""
                                             ' This Save, with an empty box, causes the Invalid
                                             ' Entry message asserted below, and the form remains
                                             ' open for the next steps.
                                             UiDriver.Click(f, "Save")
                                             UiDriver.Find(Of TextBox)(f, "TextJanN").Text = "2"
                                             ' After Set N, February's load is also computed from
                                             ' 2 mg/L (see the 28-day check below), so the button
                                             ' carries the January concentration to other months.
                                             UiDriver.Click(f, "Set N")
                                             UiDriver.Click(f, "Save")
                                         Else
                                             ' Message boxes and any other forms are dismissed so
                                             ' that the map click returns.
                                             UiDriver.Dismiss(f)
                                         End If
                                     End Sub)
                ' A basin picked before does not decide which source is edited.
                ws.Host.Layers.CurrentLayer = basins
                ws.Host.PickShapes({0})
                Assert.True(ws.Host.ClickItem("GWLF_EditPtSources"))
                Dim px As Drawing.Point = ws.Pixel(900, 400)
                ' The map point 900,400 is source 12, as the caption asserted below shows; the
                ' picked basin does not change that.
                ws.Host.ClickMap(px.X, px.Y)
                ' Point 12: 62 kg N in January at 0.5 MGD is 1.057 mg/L.
                Assert.Equal({"Editing Point Source Id 12|1.057|0.5"}, shown.ToArray())
                Assert.Contains("MessageBoxForm|Invalid Entry|Please enter a numeric value in every concentration and discharge box.", ui.Seen)
            End Using

            Dim rows As List(Of String()) = GwlfeWorkspace.ReadTable(ws.PointTablePath)
            ' Still two rows: source 12's row is updated in place, not appended.
            Assert.Equal(2, rows.Count)
            Assert.Equal("12", rows(1)(0))
            ' 2 mg/L at 0.5 MGD over 31 days is about 117.348 kg.
            Assert.Equal(Load(2, 0.5, 31), Num(rows(1)(1)), 3)
            ' February has 28 days: 2 × 0.5 × 3,785,411.784 × 28 / 10^6 ≈ 105.992 kg.
            Assert.Equal(Load(2, 0.5, 28), Num(rows(1)(2)), 3)
            ' Column 25 holds January's discharge, which stays 0.5 MGD.
            Assert.Equal(0.5, Num(rows(1)(25)), 6)
            ' Row 0 is not edited, so its January value stays as written.
            Assert.Equal("310", rows(0)(1))
            Dim points As List(Of String()) = GwlfeWorkspace.ReadTable(Path.Combine(ws.Root, "ptsrc.dbf"))
            ' Column 1 of ptsrc.dbf is the edited flag: source 11 keeps its 1, source 12 becomes 1
            ' and source 13 stays 0.
            Assert.Equal({"1", "1", "0"}, points.Select(Function(r) r(1)).ToArray())
        End Using
    End Sub

    ' A click beside every source edits nothing; a source missing from the table gets a new row;
    ' a source whose values are cleared is written as not edited.
    <Fact>
    Public Sub MissingRowIsAppendedAndClearedSourceIsMarkedNotEdited()
        Using ws As New GwlfeWorkspace
            ws.AddBasins()
            ws.AddPointSources()
            ws.Save()
            Using ui As New UiDriver(Sub(f)
                                         ' The handler is keyed on the caption because each click
                                         ' opens a different source, or none.
                                         If f.Text = "Editing Point Source Id 13" Then
                                             UiDriver.Find(Of TextBox)(f, "TextJanN").Text = "1"
                                             UiDriver.Find(Of TextBox)(f, "TextJanDischarge").Text = "2"
                                             ' With Set N and Set Flow, the January values reach
                                             ' later months; the December discharge (column 36) is
                                             ' checked to be 2 below.
                                             UiDriver.Click(f, "Set N")
                                             UiDriver.Click(f, "Set Flow")
                                             UiDriver.Click(f, "Save")
                                         ElseIf f.Text = "Editing Point Source Id 11" Then
                                             ' Clear empties the values; saving then writes zero
                                             ' loads and marks the source as not edited.
                                             UiDriver.Click(f, "Clear")
                                             UiDriver.Click(f, "Save")
                                         Else
                                             UiDriver.Dismiss(f)
                                         End If
                                     End Sub)
                ' The first click falls beside every source and gives the refusal message seen
                ' first; the other two open sources 13 and 11.
                For Each xy As Integer() In {({600, 300}), ({1300, 100}), ({200, 200})}
                    ' The edit mode is chosen again before each click, so every click starts from
                    ' the same state.
                    Assert.True(ws.Host.ClickItem("GWLF_EditPtSources"))
                    Dim pt As Drawing.Point = ws.Pixel(xy(0), xy(1))
                    ws.Host.ClickMap(pt.X, pt.Y)
                Next
                Assert.Equal("MessageBoxForm|No Shapes Selected|Could not select point in Point Sources .", ui.Seen(0))
                ' Three forms in all: the refusal message and one EditPtSrc for each source that
                ' was hit.
                Assert.Equal(3, ui.Seen.Count)
            End Using

            Dim rows As List(Of String()) = GwlfeWorkspace.ReadTable(ws.PointTablePath)
            ' Source 13 was not in the table, so its new row is appended after 11 and 12.
            Assert.Equal({"11", "12", "13"}, rows.Select(Function(r) r(0)).ToArray())
            ' 1 mg/L at 2 MGD over 31 days is about 234.695 kg.
            Assert.Equal(Load(1, 2, 31), Num(rows(2)(1)), 3)
            Assert.Equal(2.0, Num(rows(2)(36)), 6)
            ' Source 11's January load reads 0 after Clear and Save.
            Assert.Equal(0.0, Num(rows(0)(1)), 6)
            Dim points As List(Of String()) = GwlfeWorkspace.ReadTable(Path.Combine(ws.Root, "ptsrc.dbf"))
            ' The flags become: 11 cleared to 0, 12 untouched at 0, 13 set to 1.
            Assert.Equal({"0", "0", "1"}, points.Select(Function(r) r(1)).ToArray())
        End Using
    End Sub

    ' The chosen table is written to the project's settings text file; a later cancel keeps it,
    ' and Edit Point Sources then edits that table.
    <Fact>
    Public Sub ResetPointSourceDataKeepsChosenFileWhenCancelled()
        Using ws As New GwlfeWorkspace
            ws.AddBasins()
            ws.AddPointSources()
            ws.Save()
            Dim chosen As String = Path.Combine(ws.Root, "newsources.dbf")
            ' A copy of the point-source table, so edits made to it can be told apart from the
            ' original, which keeps 62 for source 12.
            File.Copy(ws.PointTablePath, chosen)
            Dim shownPaths As New List(Of String)
            ' Switches how ChangePtSrcData is answered between the two menu clicks.
            Dim cancel As Boolean = False
            Using ui As New UiDriver(Sub(f)
                                         If f.GetType().Name = "ChangePtSrcData" Then
                                             ' Records the path box as the form opens; the second
                                             ' opening shows the path stored by the first.
                                             shownPaths.Add(UiDriver.Find(Of TextBox)(f, "TxtbxPointSourceData").Text)
                                             ' Closing the form stands for cancelling; Change
                                             ' accepts, and the file dialog answers with chosen.
                                             If cancel Then f.Close() Else UiDriver.Click(f, "Change")
                                         ElseIf f.GetType().Name = "EditPtSrc" Then
                                             UiDriver.Find(Of TextBox)(f, "TextJanN").Text = "2"
                                             UiDriver.Click(f, "Set N")
                                             UiDriver.Click(f, "Save")
                                         Else
                                             ' The file dialog with this title gets the chosen
                                             ' path; any other form is dismissed.
                                             UiDriver.ChooseOrDismiss(f, "Browse for Point Source Dbf files", chosen)
                                         End If
                                     End Sub)
                Assert.True(ws.Host.ClickItem("GWLF_MenuResetPtSrcData"))
                cancel = True
                ' Opened again and closed; the assertions below show that this cancel leaves the
                ' chosen table in use.
                Assert.True(ws.Host.ClickItem("GWLF_MenuResetPtSrcData"))
                Assert.True(ws.Host.ClickItem("GWLF_EditPtSources"))
                Dim px As Drawing.Point = ws.Pixel(900, 400)
                ' Source 12 is edited now in the chosen table, not in the original.
                ws.Host.ClickMap(px.X, px.Y)
            End Using
            Assert.Equal({"", chosen}, shownPaths.ToArray())
            Assert.Equal(Load(2, 0.5, 31), Num(GwlfeWorkspace.ReadTable(chosen)(1)(1)), 3)
            Assert.Equal("62", GwlfeWorkspace.ReadTable(ws.PointTablePath)(1)(1))
            ' The shared point-source path still holds the chosen table after the cancel.
            Assert.Equal(chosen, GW.PtSrcDbfPath)
            Dim settings As String = Path.Combine(ws.Root, "base", "Models", "GWLF-E", "Temp", "test.txt")
            ' The settings file holds three lines: an empty one, the chosen path and "6".
            Assert.Equal({"", chosen, "6"}, File.ReadAllLines(settings))
        End Using
    End Sub

End Class
