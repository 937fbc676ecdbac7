Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' A double click on a row of the land-use table (frmLUSoilsSlope's DataGridView1) opens the
''' sub-land-use list: the crops of the parameter database until the project has its own crop
''' table; Cancel leaves the row's name, OK puts the chosen land use there.
''' </summary>
Public Class SelLuTests
    Inherits WorkspaceTests

    Public Sub New()
        Global.OpenSWAT.g_OSCfg = New Global.OpenSWAT.clsOpenSwatConfig With {.SwatProjectName = "Test.mdb", .SwatProjectFolder = Dir, .Swat2005ParamDbPath = Path.Combine(Dir, "SWAT2005.mdb")}
        CropTable(Path.Combine(Dir, "SWAT2005.mdb"), "('FRSD', 'Forest-Deciduous'), ('AGRL', 'Agricultural Land-Generic')")
    End Sub

    ' A new database (an empty file for the database stand-in) with a crop table of these rows.
    Private Shared Sub CropTable(ByVal db As String, ByVal rows As String)
        File.WriteAllBytes(db, {})
        Using cn As New OleDbStandIn.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & db)
            cn.Open()
            Call New OleDbStandIn.OleDbCommand("CREATE TABLE crop (OBJECTID INTEGER PRIMARY KEY AUTOINCREMENT, CPNM VARCHAR(4), CROPNAME VARCHAR(30))", cn).ExecuteNonQuery()
            Call New OleDbStandIn.OleDbCommand("INSERT INTO crop (CPNM, CROPNAME) VALUES " & rows, cn).ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Double-clicks the row; the list gets the choice (Cancel when Nothing). Returns the list shown.</summary>
    Private Shared Function DoubleClick(ByVal grid As DataGridView, ByVal row As Integer, ByVal choice As String) As String()
        Dim shown As String() = Nothing
        Using ui As New UiDriver(Sub(f)
                                     If f.Name <> "frmSelLu" Then Return
                                     Dim list As ListBox = UiDriver.Find(Of ListBox)(f, "lstCrops")
                                     shown = list.Items.Cast(Of String).ToArray
                                     If choice Is Nothing Then
                                         UiDriver.Click(f, "Cancel")
                                     Else
                                         list.SelectedItem = choice
                                         UiDriver.Click(f, "OK")
                                     End If
                                 End Sub)
            GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(1, row)})
        End Using
        Return shown
    End Function

    <Fact>
    Public Sub TheChosenLandUseBecomesTheRowsName()
        Dim luss As Form = Global.OpenSWAT.g_PrjLuSoilSlope
        Dim grid As DataGridView = UiDriver.Find(Of DataGridView)(luss, "DataGridView1")
        ' The land-use table as the lookup table leaves it.
        Dim names As New DataTable
        names.Columns.Add("ID")
        names.Columns.Add("Name")
        names.Rows.Add("11", "URMD")
        names.Rows.Add("41", "NoData")
        luss.Show()
        Dim enabled As Boolean = luss.Enabled
        Try
            grid.DataSource = names
            Assert.Equal({"AGRL - Agricultural Land-Generic", "FRSD - Forest-Deciduous"}, DoubleClick(grid, 1, Nothing))
            Assert.Equal("NoData", names.Rows(1)("Name"))

            CropTable(Path.Combine(Dir, "Test.mdb"), "('FRSD', 'Forest-Deciduous'), ('PAST', 'Pasture')")
            Assert.Equal({"FRSD - Forest-Deciduous", "PAST - Pasture"}, DoubleClick(grid, 1, "PAST - Pasture"))
            Assert.Equal("PAST", grid.Rows(1).Cells("Name").Value)
            Assert.Equal("PAST", names.Rows(1)("Name"))
            Assert.Equal("URMD", names.Rows(0)("Name"))
            ' The dialog gone, the land use step takes clicks as before.
            Assert.Equal(enabled, luss.Enabled)
        Finally
            grid.DataSource = Nothing
            luss.Hide()
        End Try
    End Sub
End Class
