Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' "Watershed Water Quality Edit" on a project database of the test's own holding the wwq row:
''' values are locked until Edit Values; a value saved reads back changed, Cancel Edits brings
''' back what is saved.
''' </summary>
Public Class WwqEditTests
    Inherits WorkspaceTests

    ''' <summary>
    ''' Field initializers run first, so the workspace already exists here. Its config is then
    ''' replaced by one that names only the project database in its folder.
    ''' </summary>
    Public Sub New()
        Global.OpenSWAT.g_OSCfg = New Global.OpenSWAT.clsOpenSwatConfig With {.SwatProjectName = "Test.mdb", .SwatProjectFolder = Dir}
        ' An empty file is an empty database for the database stand-in.
        File.WriteAllBytes(Path.Combine(Dir, "Test.mdb"), {})
        Dim cn As String = Global.OpenSWAT.g_OSCfg.prjConnectionString
        ' createwwq makes the wwq table in the empty database, and the single row inserted next is
        ' what the form edits.
        Global.OpenSWAT.DBLayer.createwwq(cn)
        Using connection As New OleDbStandIn.OleDbConnection(cn)
            connection.Open()
            Call New OleDbStandIn.OleDbCommand("INSERT INTO wwq (Lao, Igropt, Ai0, Ai1, Ai2, Ai3, Ai4, Ai5, Ai6, Mumax, Rhoq, Tfact, K_l, K_n, K_p, Lambda0, Lambda1, Lambda2, P_n) " &
                                               "VALUES (2, 2, 50, 0.08, 0.015, 1.6, 2, 3.5, 1.07, 2, 2.5, 0.3, 0.75, 0.02, 0.025, 1, 0.03, 0.054, 0.5)", connection).ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' This reads the saved row afresh on every call, so the assertions see the database and not
    ''' the form.
    ''' </summary>
    Private Shared Function Wwq() As DataRow
        Return Global.OpenSWAT.DBLayer.FetchData(Global.OpenSWAT.g_OSCfg.prjConnectionString, "SELECT * FROM wwq").Tables(0).Rows(0)
    End Function

    <Fact>
    Public Sub SavedValuesReadBackAndCancelBringsBackTheSavedOnes()
        Dim handled As Boolean = False
        Ws.Plugin.ItemClicked("OpenSWAT_WwqEdit", handled)
        ' The form is found by name among the open forms rather than in Globals, and it is
        ' disposed in Finally so it does not outlast the test.
        Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.Name = "frmWwqEdit")
        Dim mumax As TextBox = UiDriver.Find(Of TextBox)(f, "txtMUMAX")
        Dim group As GroupBox = UiDriver.Find(Of GroupBox)(f, "grpWQ")
        Try
            Assert.Equal("2", mumax.Text)
            ' Igropt 2 shows as this entry of the combo.
            Assert.Equal("Limiting Nutrient", UiDriver.Find(Of ComboBox)(f, "cboIGROPT").Text)
            Assert.False(group.Enabled)

            UiDriver.Click(f, "Edit Values")
            mumax.Text = "2.4"
            ' Index 3 is expected to be saved as Lao 4, which is the index plus one.
            UiDriver.Find(Of ComboBox)(f, "cboLAO").SelectedIndex = 3
            UiDriver.Click(f, "Save Edits")
            Assert.Equal(2.4, CDbl(Wwq()("Mumax")))
            Assert.Equal(4, CInt(Wwq()("Lao")))
            ' Ai1 was not touched and is written back unchanged.
            Assert.Equal(0.08, CDbl(Wwq()("Ai1")))
            Assert.False(group.Enabled)

            UiDriver.Click(f, "Edit Values")
            mumax.Text = "9"
            UiDriver.Click(f, "Cancel Edits")
            ' Cancel reloads the saved 2.4, and the database keeps it.
            Assert.Equal("2.4", mumax.Text)
            Assert.Equal(2.4, CDbl(Wwq()("Mumax")))
        Finally
            f.Dispose()
        End Try
    End Sub
End Class
