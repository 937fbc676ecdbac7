Public Class frmUsrSoilEdit

    ' The user soil table (usersoil) of the parameter database: the component columns, then twelve
    ' columns per layer, named with the layer number (SOL_Z1 ... SOL_EC10). Each shows in the text
    ' box "txt" & its name (without the number for a layer column).
    Private ReadOnly pComponentColumns() As String = {"SNAM", "NLAYERS", "HYDGRP", "SOL_ZMX", "ANION_EXCL", "SOL_CRK", "TEXTURE"}
    Private ReadOnly pLayerColumns() As String = {"SOL_Z", "SOL_BD", "SOL_AWC", "SOL_K", "SOL_CBN", "CLAY", "SILT", "SAND", "ROCK", "SOL_ALB", "USLE_K", "SOL_EC"}
    Private Const pLayerCount As Integer = 10
    ' The soils as read; the one shown (after Add New a row not yet in the table), which holds the
    ' edits until Save Edits; the layer its layer fields show; set while fields are being filled.
    Private pSoils As DataTable
    Private pSoil As DataRow
    Private pLayer As Integer = 1
    Private pShowing As Boolean = False

    Private Function Connection() As String
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & g_OSCfg.Swat2005ParamDbPath
    End Function

    Private Function Field(ByVal aName As String) As Control
        Return Me.Controls.Find("txt" & aName, True)(0)
    End Function

    Private Sub frmUsrSoilEdit_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then LoadSoils("")
    End Sub

    ''' <summary>
    ''' Reads the user soils of the project's parameter database into lstSoils and selects the one
    ''' named aName, else the first.
    ''' </summary>
    Private Sub LoadSoils(ByVal aName As String)
        If cboLayer.Items.Count = 0 Then
            For lLayer As Integer = 1 To pLayerCount
                cboLayer.Items.Add(CStr(lLayer))
            Next
        End If
        pSoil = Nothing
        lstSoils.Items.Clear()
        If Not IO.File.Exists(g_OSCfg.Swat2005ParamDbPath) Then
            MapWinUtility.Logger.Msg("Please create a SWAT project first ('New Project'): the user soils are kept in its parameter database.", MsgBoxStyle.Exclamation, "User Soils Edit")
            Exit Sub
        End If
        Dim lData As DataSet = DBLayer.FetchData(Connection(), "SELECT * FROM usersoil ORDER BY SNAM")
        If lData.Tables.Count = 0 Then Exit Sub
        pSoils = lData.Tables(0)
        ' Rows read count as unchanged, so RejectChanges drops only the edits made here.
        pSoils.AcceptChanges()
        For Each lRow As DataRow In pSoils.Rows
            lstSoils.Items.Add(CStr(lRow("SNAM")))
        Next
        If lstSoils.Items.Count > 0 Then lstSoils.SelectedIndex = Math.Max(lstSoils.Items.IndexOf(aName), 0)
    End Sub

    Private Sub lstSoils_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSoils.SelectedIndexChanged
        If lstSoils.SelectedIndex < 0 Then Exit Sub
        ' Edits not saved are dropped when another soil is chosen.
        If pSoil IsNot Nothing AndAlso pSoil.RowState <> DataRowState.Detached Then pSoil.RejectChanges()
        pSoil = pSoils.Rows(lstSoils.SelectedIndex)
        ShowSoil()
    End Sub

    Private Sub ShowSoil()
        pShowing = True
        For Each lColumn As String In pComponentColumns
            Field(lColumn).Text = pSoil(lColumn).ToString
        Next
        pLayer = 1
        cboLayer.SelectedIndex = 0
        ShowLayer()
        pShowing = False
    End Sub

    Private Sub ShowLayer()
        For Each lColumn As String In pLayerColumns
            Field(lColumn).Text = pSoil(lColumn & pLayer).ToString
        Next
    End Sub

    ''' <summary>
    ''' Keeps the shown fields (the component and the shown layer) in the soil's row. A blank number
    ''' is 0, as in the unused layers.
    ''' </summary>
    Private Sub StoreFields()
        For Each lColumn As String In pComponentColumns
            StoreField(lColumn, Field(lColumn).Text)
        Next
        For Each lColumn As String In pLayerColumns
            StoreField(lColumn & pLayer, Field(lColumn).Text)
        Next
    End Sub

    Private Sub StoreField(ByVal aColumn As String, ByVal aText As String)
        If pSoils.Columns(aColumn).DataType Is GetType(String) Then
            pSoil(aColumn) = aText.Trim
        ElseIf aText.Trim.Length = 0 Then
            pSoil(aColumn) = 0
        Else
            pSoil(aColumn) = CDbl(aText)
        End If
    End Sub

    Private Sub cboLayer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLayer.SelectedIndexChanged
        If pShowing OrElse pSoil Is Nothing Then Exit Sub
        Try
            StoreFields()
        Catch ex As Exception
            MapWinUtility.Logger.Msg("A value of layer " & pLayer & " was not kept:" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "User Soils Edit")
        End Try
        pLayer = cboLayer.SelectedIndex + 1
        ShowLayer()
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        If pSoils Is Nothing Then Exit Sub
        If pSoil IsNot Nothing AndAlso pSoil.RowState <> DataRowState.Detached Then pSoil.RejectChanges()
        lstSoils.ClearSelected()
        pSoil = pSoils.NewRow()
        ' Numbers start at 0, as in the unused layers of the table.
        For Each lColumn As DataColumn In pSoils.Columns
            If lColumn.DataType IsNot GetType(String) AndAlso lColumn.ColumnName <> "OBJECTID" Then pSoil(lColumn) = 0
        Next
        ShowSoil()
    End Sub

    ''' <summary>
    ''' Writes the soil shown into usersoil: a new row after Add New, else over its own row.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If pSoil Is Nothing Then Exit Sub
        Try
            StoreFields()
            Dim lColumns As New List(Of String)(pComponentColumns)
            For lLayer As Integer = 1 To pLayerCount
                For Each lColumn As String In pLayerColumns
                    lColumns.Add(lColumn & lLayer)
                Next
            Next
            Dim lValues As List(Of Object) = lColumns.Select(Function(c) pSoil(c)).ToList
            If pSoil.RowState = DataRowState.Detached Then
                Execute("INSERT INTO usersoil (" & String.Join(", ", lColumns) & ") VALUES (" & String.Join(", ", lColumns.Select(Function(c) "?")) & ")", lValues)
            Else
                lValues.Add(pSoil("OBJECTID"))
                Execute("UPDATE usersoil SET " & String.Join(", ", lColumns.Select(Function(c) c & " = ?")) & " WHERE OBJECTID = ?", lValues)
            End If
        Catch ex As Exception
            MapWinUtility.Logger.Msg("The soil was not saved:" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "User Soils Edit")
            Exit Sub
        End Try
        LoadSoils(CStr(pSoil("SNAM")))
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If pSoil Is Nothing Then Exit Sub
        ' A new soil not yet saved is only dropped.
        If pSoil.RowState <> DataRowState.Detached Then
            If MapWinUtility.Logger.Msg("Delete the soil " & pSoil("SNAM", DataRowVersion.Original) & "?", MsgBoxStyle.YesNo, "User Soils Edit") <> MsgBoxResult.Yes Then Exit Sub
            Execute("DELETE FROM usersoil WHERE OBJECTID = ?", New List(Of Object) From {pSoil("OBJECTID")})
        End If
        LoadSoils("")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        LoadSoils(CStr(lstSoils.SelectedItem))
    End Sub

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Hide()
    End Sub

    ' Runs one statement on the parameter database with its positional ? values.
    Private Sub Execute(ByVal aSql As String, ByVal aValues As List(Of Object))
        Dim lConnection As New OleDbStandIn.OleDbConnection(Connection())
        Try
            Dim lCommand As New OleDbStandIn.OleDbCommand(aSql, lConnection)
            For lIndex As Integer = 0 To aValues.Count - 1
                lCommand.Parameters.AddWithValue("@p" & lIndex, aValues(lIndex))
            Next
            lConnection.Open()
            lCommand.ExecuteNonQuery()
        Finally
            lConnection.Close()
        End Try
    End Sub

    Private Sub frmUsrSoilEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only user closes are cancelled, so application exit and shutdown still close the form.
        If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
