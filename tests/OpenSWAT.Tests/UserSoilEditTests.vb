Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' "User Soils Edit" on a parameter database of the test's own with two user soils: a soil edited
''' and saved reads back changed, Cancel Edits brings back what is saved, a new soil is added and a
''' deleted one is gone.
''' </summary>
Public Class UserSoilEditTests
    Inherits WorkspaceTests

    ''' <summary>
    ''' Built from the base class's Dir when the test object is constructed.
    ''' </summary>
    Private ReadOnly ParamDb As String = Path.Combine(Dir, "SWAT2005.mdb")

    Public Sub New()
        ' An empty file is an empty database for the database stand-in.
        File.WriteAllBytes(ParamDb, {})
        ' Twelve names for each of layers 1 to 10 give 120 DOUBLE columns that default to 0, in
        ' the order SOL_Z1 … SOL_EC1, then SOL_Z2 and on to SOL_EC10.
        Dim layerColumns As IEnumerable(Of String) = From layer In Enumerable.Range(1, 10), name In {"SOL_Z", "SOL_BD", "SOL_AWC", "SOL_K", "SOL_CBN", "CLAY", "SILT", "SAND", "ROCK", "SOL_ALB", "USLE_K", "SOL_EC"} Select name & layer & " DOUBLE DEFAULT 0"
        Exec("CREATE TABLE usersoil (OBJECTID INTEGER PRIMARY KEY AUTOINCREMENT, SNAM VARCHAR(30), NLAYERS INT, HYDGRP VARCHAR(1), SOL_ZMX REAL, ANION_EXCL REAL, SOL_CRK REAL, TEXTURE VARCHAR(80), " & String.Join(", ", layerColumns) & ")")
        ' Both soils have two layers, with only depth and bulk density set, so every other layer
        ' value stays at its default of 0.
        Exec("INSERT INTO usersoil (SNAM, NLAYERS, HYDGRP, SOL_Z1, SOL_BD1, SOL_Z2, SOL_BD2) VALUES ('MURRILL', 2, 'B', 250, 1.4, 1650, 1.5), ('DUFFIELD', 2, 'B', 330, 1.35, 1520, 1.45)")
        ' The edit form opens the parameter database named in the config, so this database is the
        ' one it edits.
        Ws.Cfg.Swat2005ParamDbPath = ParamDb
    End Sub

    Private Sub Exec(ByVal sql As String)
        Using cn As New OleDbStandIn.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ParamDb)
            cn.Open()
            Call New OleDbStandIn.OleDbCommand(sql, cn).ExecuteNonQuery()
        End Using
    End Sub

    Private Function Soil(ByVal name As String) As DataRow
        ' The table is read again on every call, so the checks see what the form saved rather than
        ' what its boxes show. FirstOrDefault gives Nothing when no row has the name, and the
        ' delete check relies on that.
        Dim rows As DataTable = Global.OpenSWAT.DBLayer.FetchData("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ParamDb, "SELECT * FROM usersoil ORDER BY SNAM").Tables(0)
        Return rows.Select("SNAM = '" & name & "'").FirstOrDefault
    End Function

    <Fact>
    Public Sub SoilsAreEditedAddedAndDeleted()
        Dim handled As Boolean = False
        Ws.Plugin.ItemClicked("OpenSWAT_UsrSoilEdit", handled)
        Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.Name = "frmUsrSoilEdit")
        Dim text As Func(Of String, TextBox) = Function(name) UiDriver.Find(Of TextBox)(f, name)
        Dim soils As ListBox = UiDriver.Find(Of ListBox)(f, "lstSoils")
        Dim layer As ComboBox = UiDriver.Find(Of ComboBox)(f, "cboLayer")
        Try
            ' Alphabetical order is expected, with DUFFIELD first even though it was inserted
            ' second.
            Assert.Equal({"DUFFIELD", "MURRILL"}, soils.Items.Cast(Of String).ToArray)

            ' MURRILL: its group and, after a change of layer, its second layer's bulk density.
            soils.SelectedItem = "MURRILL"
            Assert.Equal("1.4", text("txtSOL_BD").Text)
            text("txtHYDGRP").Text = "C"
            ' Index 1 is the second layer, so the same txtSOL_BD box now shows SOL_BD2 (1.5) in
            ' place of SOL_BD1 (1.4).
            layer.SelectedIndex = 1
            Assert.Equal("1.5", text("txtSOL_BD").Text)
            text("txtSOL_BD").Text = "1.62"
            UiDriver.Click(f, "Save Edits")
            Assert.Equal("C", Soil("MURRILL")("HYDGRP"))
            Assert.Equal(1.62, CDbl(Soil("MURRILL")("SOL_BD2")))
            ' SOL_BD1 staying at 1.4 shows that an edit goes only to the layer shown.
            Assert.Equal(1.4, CDbl(Soil("MURRILL")("SOL_BD1")))
            Assert.Equal("MURRILL", soils.SelectedItem)

            text("txtSNAM").Text = "OTHER"
            ' Cancel Edits after a save brings back the saved name, MURRILL, not "OTHER".
            UiDriver.Click(f, "Cancel Edits")
            Assert.Equal("MURRILL", text("txtSNAM").Text)

            UiDriver.Click(f, "Add New")
            text("txtSNAM").Text = "NEWSOIL"
            text("txtNLAYERS").Text = "1"
            text("txtSOL_Z").Text = "400"
            UiDriver.Click(f, "Save Edits")
            ' A one-layer soil with depth 400 stores SOL_Z1 = 400, and SOL_Z2 keeps its default of
            ' 0.
            Assert.Equal(400.0, CDbl(Soil("NEWSOIL")("SOL_Z1")))
            Assert.Equal(0.0, CDbl(Soil("NEWSOIL")("SOL_Z2")))
            Assert.Equal({"DUFFIELD", "MURRILL", "NEWSOIL"}, soils.Items.Cast(Of String).ToArray)

            soils.SelectedItem = "DUFFIELD"
            ' The handler clicks Yes on any message box, which accepts the delete confirmation.
            Using ui As New UiDriver(Sub(w) If UiDriver.MessageText(w) <> "" Then UiDriver.Click(w, "Yes"))
                UiDriver.Click(f, "Delete")
                Assert.Contains(ui.Seen, Function(s) s.EndsWith("Delete the soil DUFFIELD?"))
            End Using
            Assert.Null(Soil("DUFFIELD"))
            Assert.Equal({"MURRILL", "NEWSOIL"}, soils.Items.Cast(Of String).ToArray)
        Finally
            ' Disposing in Finally closes the form even when an assert fails.
            f.Dispose()
        End Try
    End Sub
End Class
