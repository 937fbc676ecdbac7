' Builds the land-use lookup shown in the project's land-use grid by pairing each grid code in
' g_tblOldLU with a land-use name. The names come from the USGS, NLCD 1992 or NLCD 2001 table in
' the SWAT parameter database, or from a user text file. Codes with no matching name are listed as
' "NoData". The result is bound to g_PrjLuSoilSlope's DataGridView1, and the form then hides
' rather than closes.
Imports Microsoft
Public Class frmLULCLookupTable

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' This stays empty if the query returns no table. Every
        ' grid code below then becomes NoData.
        Dim l_tblUSGSLU As New DataTable
        Dim l_strConn As String
        Dim l_strSQL As String
        Dim l_dsLU As DataSet = New DataSet
        ' Each database option queries the Jet file at g_OSCfg.Swat2005ParamDbPath through this
        ' connection.
        l_strConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & g_OSCfg.Swat2005ParamDbPath

        ' Each database branch reads VALUE_ (the code) and LANDUSE (the name). LUGridFilled is set
        ' only when a table actually comes back.
        If optLULCUSGS.Checked = True Then
            l_strSQL = "SELECT usgs.VALUE_, usgs.LANDUSE FROM usgs;"
            l_dsLU = DBLayer.FetchData(l_strConn, l_strSQL)
            If l_dsLU.Tables.Count > 0 Then
                l_tblUSGSLU = l_dsLU.Tables(0)
                g_OSCfg.LUGridFilled = True
            End If
        ElseIf optNLCD1992.Checked Then
            l_strSQL = "SELECT nlcd_lu.VALUE_, nlcd_lu.LANDUSE FROM nlcd_lu;"
            l_dsLU = DBLayer.FetchData(l_strConn, l_strSQL)
            If l_dsLU.Tables.Count > 0 Then
                l_tblUSGSLU = l_dsLU.Tables(0)
                g_OSCfg.LUGridFilled = True
            End If
        ElseIf optNLCD2001.Checked Then
            l_strSQL = "SELECT nlcd2001_lu.VALUE_, nlcd2001_lu.LANDUSE FROM nlcd2001_lu;"
            l_dsLU = DBLayer.FetchData(l_strConn, l_strSQL)
            If l_dsLU.Tables.Count > 0 Then
                l_tblUSGSLU = l_dsLU.Tables(0)
                g_OSCfg.LUGridFilled = True
            End If
        ElseIf optUserTable.Checked = True Then
            With OpenFileDialog1
                .Filter = "TextFile (*.txt)|*.txt|All files|*.*"
                .Title = "Open Reclassification File"
                .FileName = "reclass.txt"

            End With

            ' If the file dialog is cancelled, the sub exits before the grid or LUGridFilled is
            ' touched.
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                l_tblUSGSLU = getTextFileValues(OpenFileDialog1.FileName.ToString())
                g_OSCfg.LUGridFilled = True
            Else
                Exit Sub
            End If


        End If

        Dim i As Integer = 0

        Dim l_dtbLU As DataTable
        l_dtbLU = New DataTable
        ' New DataColumns default to the String type, so codes and names are stored in the grid as
        ' text.
        Dim Column As DataColumn = New DataColumn, Column1 As DataColumn = New DataColumn
        l_dtbLU.Columns.Add(Column)
        l_dtbLU.Columns.Add(Column1)
        Column.ColumnName = "ID"
        Column1.ColumnName = "Name"

        Dim listNames As ArrayList = New ArrayList
        Dim listNames1 As ArrayList = New ArrayList

        Dim l_drUFrom, l_drTo As DataRow

        'Populates the temporary array list with landuse names

        For Each l_drUFrom In l_tblUSGSLU.Rows
            ' Holds the distinct codes (column 0) of the chosen lookup table.
            If Not (listNames.Contains(l_drUFrom.Item(0))) Then
                listNames.Add(l_drUFrom.Item(0))
            End If
        Next

        ' Holds the distinct codes found in column 1 of g_tblOldLU.
        For Each l_drUFrom In g_tblOldLU.Rows
            If Not listNames1.Contains(l_drUFrom.Item(1)) Then
                listNames1.Add(l_drUFrom.Item(1))
            End If
        Next


        ' Each lookup row adds at most one grid row, because Exit For stops at the first old row
        ' whose code equals the lookup code as text.
        For Each l_drUFrom In l_tblUSGSLU.Rows
            For Each l_drTo In g_tblOldLU.Rows
                If CStr(l_drUFrom.Item(0)) = l_drTo.Item(1) Then
                    l_dtbLU.Rows.Add(l_drTo.Item(1), l_drUFrom.Item(1))
                    Exit For
                End If
            Next
        Next


        ' ArrayList.Contains uses Equals, so a boxed Integer 21 never equals a Double 21. Each
        ' branch converts the old code so it can match the type the lookup codes are held in. For
        ' example, NLCD code "21" becomes 21.0 through CDbl.
        If optLULCUSGS.Checked = True Then
            For i = 0 To listNames1.Count - 1
                If Not (listNames.Contains(CInt(listNames1.Item(i)))) Then
                    l_dtbLU.Rows.Add(listNames1.Item(i), "NoData")
                End If
            Next
        ElseIf optUserTable.Checked Then
            For i = 0 To listNames1.Count - 1
                If Not (listNames.Contains(listNames1.Item(i))) Then
                    l_dtbLU.Rows.Add(listNames1.Item(i), "NoData")
                End If
            Next
        Else
            For i = 0 To listNames1.Count - 1
                If Not (listNames.Contains(CDbl(listNames1.Item(i)))) Then
                    l_dtbLU.Rows.Add(listNames1.Item(i), "NoData")
                End If
            Next
        End If

        ' This replaces whatever table the grid was bound to before.
        g_PrjLuSoilSlope.DataGridView1.DataSource = l_dtbLU
        g_PrjLuSoilSlope.DataGridView1.Refresh()

        ' Hiding keeps this instance and its chosen option for the next lookup.
        Me.Hide()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel leaves the grid and LUGridFilled unchanged.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' A user close only hides the form, as Cancel does: Globals keeps its one instance, which
    ''' frmLUSoilsSlope shows again for the next lookup.
    ''' </summary>
    Private Sub frmLULCLookupTable_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close is intercepted; other close reasons, such as application shutdown,
        ' still close the form.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
