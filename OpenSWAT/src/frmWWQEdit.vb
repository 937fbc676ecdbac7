Public Class frmWwqEdit

    ' The number columns of the project's wwq table (DBLayer.createwwq); each shows in the text box
    ' "txt" & its name in capitals. Lao and Igropt show in their combo boxes as codes 1, 2, ...
    Private ReadOnly pNumberColumns() As String = {"Ai0", "Ai1", "Ai2", "Ai3", "Ai4", "Ai5", "Ai6", "Mumax", "Rhoq", "Tfact", "K_l", "K_n", "K_p", "Lambda0", "Lambda1", "Lambda2", "P_n"}
    ' The OBJECTID of the row shown.
    Private pObjectId As Object

    ''' <summary>
    ''' Each time the form is shown it reads the project's wwq row (written with the input tables)
    ''' and shows it locked until "Edit Values".
    ''' </summary>
    Private Sub frmWwqEdit_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then ShowWwq()
    End Sub

    Private Sub ShowWwq()
        grpWQ.Enabled = False
        cmdSave.Enabled = False
        cmdCancel.Enabled = False
        cmdEdit.Enabled = False
        Dim lRows As DataSet = Nothing
        If IO.File.Exists(g_OSCfg.SwatProjectFolder & "\" & g_OSCfg.SwatProjectName) AndAlso DBLayer.IsTableExist("wwq", g_OSCfg.prjConnectionString) Then
            lRows = DBLayer.FetchData(g_OSCfg.prjConnectionString, "SELECT * FROM wwq ORDER BY OBJECTID")
        End If
        If lRows Is Nothing OrElse lRows.Tables.Count = 0 OrElse lRows.Tables(0).Rows.Count = 0 Then
            MapWinUtility.Logger.Msg("The project has no watershed water quality data yet: write the input tables first.", MsgBoxStyle.Information, "Watershed Water Quality")
            Exit Sub
        End If
        Dim lRow As DataRow = lRows.Tables(0).Rows(0)
        pObjectId = lRow("OBJECTID")
        cboLAO.SelectedIndex = CodeIndex(cboLAO, CInt(lRow("Lao")))
        cboIGROPT.SelectedIndex = CodeIndex(cboIGROPT, CInt(lRow("Igropt")))
        For Each lColumn As String In pNumberColumns
            grpWQ.Controls("txt" & lColumn.ToUpper).Text = CStr(lRow(lColumn))
        Next
        cmdEdit.Enabled = True
    End Sub

    ' A code outside the combo box's list shows as no choice.
    Private Function CodeIndex(ByVal aCombo As ComboBox, ByVal aCode As Integer) As Integer
        If aCode < 1 OrElse aCode > aCombo.Items.Count Then Return -1
        Return aCode - 1
    End Function

    Private Sub cmdEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        grpWQ.Enabled = True
        cmdSave.Enabled = True
        cmdCancel.Enabled = True
        cmdEdit.Enabled = False
    End Sub

    ''' <summary>
    ''' Writes the shown values back into the wwq row, then shows it again as saved.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim lConnection As New OleDbStandIn.OleDbConnection(g_OSCfg.prjConnectionString)
        Try
            Dim lCommand As New OleDbStandIn.OleDbCommand("UPDATE wwq SET Lao = ?, Igropt = ?, " & String.Join(", ", pNumberColumns.Select(Function(c) c & " = ?")) & " WHERE OBJECTID = ?", lConnection)
            ' Positional parameters: the combo codes, the number columns in order, then the key.
            lCommand.Parameters.AddWithValue("@Lao", cboLAO.SelectedIndex + 1)
            lCommand.Parameters.AddWithValue("@Igropt", cboIGROPT.SelectedIndex + 1)
            For Each lColumn As String In pNumberColumns
                lCommand.Parameters.AddWithValue("@" & lColumn, CDbl(grpWQ.Controls("txt" & lColumn.ToUpper).Text))
            Next
            lCommand.Parameters.AddWithValue("@OBJECTID", pObjectId)
            lConnection.Open()
            lCommand.ExecuteNonQuery()
        Catch ex As Exception
            MapWinUtility.Logger.Msg("The values were not saved:" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Watershed Water Quality")
            Exit Sub
        Finally
            lConnection.Close()
        End Try
        ShowWwq()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ShowWwq()
    End Sub

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Hide()
    End Sub

    Private Sub frmWwqEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Keep the form alive for reuse; other close reasons still close it.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
