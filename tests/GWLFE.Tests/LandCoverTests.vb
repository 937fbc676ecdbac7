Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Land Cover Distribution writes the hectares of each land-use class per selected basin (with
''' unpaved road area) to a .dbf and shows it in LandCover; Show Land Cover Distribution opens a
''' saved one again and refuses a file of another layout.
''' </summary>
Public Class LandCoverTests

    ''' <summary>
    ''' Each grid row becomes its first ColumnCount cell values joined by "|", the same form the
    ''' table rows are compared in below.
    ''' </summary>
    Private Shared Function GridRows(ByVal f As Form) As String()
        Dim grid As DataGridView = UiDriver.Find(Of DataGridView)(f, "DataGridView1")
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Take(grid.ColumnCount).Select(Function(c) Convert.ToString(c.Value)))).ToArray()
    End Function

    <Fact>
    Public Sub TableOfSelectedBasinsIsWrittenShownAndReopened()
        Using ws As New GwlfeWorkspace
            Dim basins As Integer = ws.AddBasins()
            ws.AddLanduse()
            ws.AddUnpavedRoads()
            ws.Save()
            Dim table As String = Path.Combine(ws.Root, "landcover.dbf")
            Dim shown As New List(Of String())
            Using ui As New UiDriver(Sub(f)
                                         If f.GetType().Name = "LandCover" Then
                                             shown.Add(GridRows(f))
                                             f.Close()
                                         Else
                                             ' Both the save and the open dialog get the same
                                             ' path, so Show reopens exactly the file Land Cover
                                             ' wrote.
                                             UiDriver.ChooseOrDismiss(f, "Save Land Cover Distribution|Open Land Cover Distribution", table)
                                         End If
                                     End Sub)
                ws.Host.Layers.CurrentLayer = basins
                ' Both basins are selected, which gives the table one column per basin, ID_1 and
                ' ID_2.
                ws.Host.PickShapes({0, 1})
                Assert.True(ws.Host.ClickItem("GWLF_MenuLandCover"))
                Assert.True(ws.Host.ClickItem("GWLF_MenuShowLandCover"))
            End Using

            Dim rows As List(Of String()) = GwlfeWorkspace.ReadTable(table)
            ' 14 rows: 12 land-use classes, then Unpaved Roads, then Total.
            Assert.Equal(14, rows.Count)
            ' Value, Landuse, ID_1, ID_2, Total.
            Assert.Equal({"1", "Water Bodies", "18", "0", "18"}, rows(0))
            ' The road hectare appears only under ID_2, so the basin 2 total below is 54 ha of
            ' land use plus 1 ha of road, giving 55.
            Assert.Equal({"17", "Unpaved Roads", "0", "1", "1"}, rows(12))
            Assert.Equal({"18", "Total", "36", "55", "91"}, rows(13))
            ' The land-use classes fill each basin: 36 ha and 54 ha.
            Assert.Equal(36.0, rows.Take(12).Sum(Function(r) Double.Parse(r(2))), 6)
            Assert.Equal(54.0, rows.Take(12).Sum(Function(r) Double.Parse(r(3))), 6)
            ' Forest takes columns 20-34, all in basin 2: 15 columns x 20 rows x 900 m2 = 27 ha.
            ' Water likewise gives 10 x 20 x 900 m2 = 18 ha in basin 1.
            Assert.Equal({"9", "Deciduous Forest", "0", "27", "27"}, rows(7))

            ' LandCover is shown twice, once after computing and once from the reopened file, and
            ' both grids must match.
            Assert.Equal(2, shown.Count)
            Assert.Equal("1|Water Bodies|18|0|18", shown(0)(0))
            Assert.Equal(shown(0), shown(1))
        End Using
    End Sub

    <Fact>
    Public Sub FileOfAnotherLayoutIsNotShown()
        Using ws As New GwlfeWorkspace
            ws.AddBasins()
            ws.Save()
            Dim other As String = Path.Combine(ws.Root, "other.dbf")
            ' The row count of 14 matches a land-cover table, but it has only the Value and
            ' Landuse columns, so the file is refused.
            WriteDbf(other, {"Value", "Landuse"}, Enumerable.Range(0, 14).Select(Function(r) New Object() {r.ToString, "Class " & r}).ToArray())
            Using ui As New UiDriver(Sub(f) UiDriver.ChooseOrDismiss(f, "Open Land Cover Distribution", other))
                Assert.True(ws.Host.ClickItem("GWLF_MenuShowLandCover"))
                ' The refusal message box is the last form seen, and no LandCover form is among
                ' the seen forms.
                Assert.Equal("MessageBoxForm|Not Land Cover File|This file does not appear to be a land cover file. Please check the file that was selected for correct data.", ui.Seen.Last())
                Assert.DoesNotContain(ui.Seen, Function(s) s.StartsWith("LandCover|"))
            End Using
        End Using
    End Sub

End Class
