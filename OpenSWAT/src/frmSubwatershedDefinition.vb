Imports System.Windows.Forms

''' <summary>
''' Picks the subbasin and stream shapefiles and the subbasin id field that the later steps read.
''' The lists hold the map's polygon and line shapefile layers; OK stores their full file paths
''' and the id field in g_OSCfg and builds the whole watershed shape from the subbasins, which the
''' land use and soil steps clip to.
''' Globals holds the one shared instance; a user close only hides it, as the other step forms do.
''' </summary>
Public Class frmSubwatershedDefinition
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblSubbasins As System.Windows.Forms.Label
    Friend WithEvents cmbSubbasins As System.Windows.Forms.ComboBox
    Friend WithEvents lblIdField As System.Windows.Forms.Label
    Friend WithEvents cmbIdField As System.Windows.Forms.ComboBox
    Friend WithEvents lblStreams As System.Windows.Forms.Label
    Friend WithEvents cmbStreams As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button

    ' The file names of the layers listed in cmbSubbasins and cmbStreams, in list order.
    Private pSubbasinFiles As New List(Of String)
    Private pStreamFiles As New List(Of String)

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblSubbasins = New System.Windows.Forms.Label
        Me.cmbSubbasins = New System.Windows.Forms.ComboBox
        Me.lblIdField = New System.Windows.Forms.Label
        Me.cmbIdField = New System.Windows.Forms.ComboBox
        Me.lblStreams = New System.Windows.Forms.Label
        Me.cmbStreams = New System.Windows.Forms.ComboBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.lblSubbasins.AutoSize = True
        Me.lblSubbasins.Location = New System.Drawing.Point(12, 15)
        Me.lblSubbasins.Name = "lblSubbasins"
        Me.lblSubbasins.Text = "Subbasin shapefile:"
        Me.cmbSubbasins.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubbasins.Location = New System.Drawing.Point(140, 12)
        Me.cmbSubbasins.Name = "cmbSubbasins"
        Me.cmbSubbasins.Size = New System.Drawing.Size(248, 21)
        Me.lblIdField.AutoSize = True
        Me.lblIdField.Location = New System.Drawing.Point(12, 47)
        Me.lblIdField.Name = "lblIdField"
        Me.lblIdField.Text = "Subbasin id field:"
        Me.cmbIdField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIdField.Location = New System.Drawing.Point(140, 44)
        Me.cmbIdField.Name = "cmbIdField"
        Me.cmbIdField.Size = New System.Drawing.Size(248, 21)
        Me.lblStreams.AutoSize = True
        Me.lblStreams.Location = New System.Drawing.Point(12, 79)
        Me.lblStreams.Name = "lblStreams"
        Me.lblStreams.Text = "Stream shapefile:"
        Me.cmbStreams.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStreams.Location = New System.Drawing.Point(140, 76)
        Me.cmbStreams.Name = "cmbStreams"
        Me.cmbStreams.Size = New System.Drawing.Size(248, 21)
        Me.cmdOK.Location = New System.Drawing.Point(232, 116)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.Text = "OK"
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(313, 116)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.Text = "Cancel"
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(400, 151)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblSubbasins, Me.cmbSubbasins, Me.lblIdField, Me.cmbIdField, Me.lblStreams, Me.cmbStreams, Me.cmdOK, Me.cmdCancel})
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSubwatershedDefinition"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Subwatershed Definition"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Each showing lists the shapefile layers then on the map, the configured ones selected
    ''' (else the first of each list).
    ''' </summary>
    Private Sub frmSubwatershedDefinition_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Me.Visible Then Exit Sub
        cmbSubbasins.Items.Clear()
        cmbIdField.Items.Clear()
        cmbStreams.Items.Clear()
        pSubbasinFiles.Clear()
        pStreamFiles.Clear()
        For i As Integer = 0 To g_MapWin.Layers.NumLayers - 1
            Dim lyr As MapWindow.Interfaces.Layer = g_MapWin.Layers(i)
            If lyr Is Nothing Then Continue For
            If lyr.LayerType = MapWindow.Interfaces.eLayerType.PolygonShapefile Then
                cmbSubbasins.Items.Add(lyr.Name)
                pSubbasinFiles.Add(lyr.FileName)
            ElseIf lyr.LayerType = MapWindow.Interfaces.eLayerType.LineShapefile Then
                cmbStreams.Items.Add(lyr.Name)
                pStreamFiles.Add(lyr.FileName)
            End If
        Next
        If cmbSubbasins.Items.Count > 0 Then cmbSubbasins.SelectedIndex = Math.Max(0, pSubbasinFiles.IndexOf(g_OSCfg.SubWatershedFileName))
        If cmbStreams.Items.Count > 0 Then cmbStreams.SelectedIndex = Math.Max(0, pStreamFiles.IndexOf(g_OSCfg.StreamFileName))
    End Sub

    ''' <summary>
    ''' Lists the fields of the chosen subbasin shapefile, the configured id field selected (else the
    ''' first field).
    ''' </summary>
    Private Sub cmbSubbasins_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSubbasins.SelectedIndexChanged
        cmbIdField.Items.Clear()
        If cmbSubbasins.SelectedIndex < 0 Then Exit Sub
        Dim sf As New MapWinGIS.Shapefile
        If Not sf.Open(pSubbasinFiles(cmbSubbasins.SelectedIndex)) Then
            MapWinUtility.Logger.Msg("Unable to open " & pSubbasinFiles(cmbSubbasins.SelectedIndex) & vbCrLf & sf.ErrorMsg(sf.LastErrorCode), MsgBoxStyle.OkOnly, "Subwatershed Definition")
            Exit Sub
        End If
        For i As Integer = 0 To sf.NumFields - 1
            cmbIdField.Items.Add(sf.Field(i).Name)
        Next
        sf.Close()
        If cmbIdField.Items.Count > 0 Then cmbIdField.SelectedIndex = Math.Max(0, cmbIdField.Items.IndexOf(g_OSCfg.SubWatershedIdFieldName))
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If cmbSubbasins.SelectedIndex < 0 OrElse cmbIdField.SelectedIndex < 0 Then
            MapWinUtility.Logger.Msg("Choose the subbasin shapefile and its subbasin id field.", MsgBoxStyle.OkOnly, "Subwatershed Definition")
            Exit Sub
        End If
        With g_OSCfg
            .SubWatershedFileName = pSubbasinFiles(cmbSubbasins.SelectedIndex)
            .SubWatershedIdFieldIndex = cmbIdField.SelectedIndex
            .SubWatershedIdFieldName = cmbIdField.SelectedItem.ToString
            If cmbStreams.SelectedIndex < 0 Then
                .StreamFileName = ""
            Else
                .StreamFileName = pStreamFiles(cmbStreams.SelectedIndex)
            End If
            ' The whole watershed is the union of these subbasins; Util tells the user when they
            ' do not make one shape, and the shape then stays Nothing.
            .WholeWatershedShape = Util.WholeWatershedShape(Nothing)
            .WatershedDelineationKey = .WholeWatershedShape IsNot Nothing
        End With
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Shown as a dialog, the form is closed as a dialog (which keeps it); cancelling that close
    ''' would leave Mono's other windows disabled.
    ''' </summary>
    Private Sub frmSubwatershedDefinition_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing AndAlso Not Me.Modal Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
