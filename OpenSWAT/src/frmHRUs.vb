Imports System.Windows.Forms

''' <summary>
''' HRU definition step, run after the land use / soil / slope overlay. From the overlay's slope
''' table it builds the project tables hrus (the HRUs kept, with the areas the overlay gave them) and
''' dahrus (the same HRUs with the area of the dropped combinations given to the rest of their
''' subbasin), then writes HRULandUseSoilSlopeReport.txt.
''' Globals holds the one shared instance; a user close only hides it, as the other step forms do.
''' </summary>
Public Class frmHRUs
    Inherits System.Windows.Forms.Form

    Friend WithEvents grpOption As System.Windows.Forms.GroupBox
    Friend WithEvents optDominant As System.Windows.Forms.RadioButton
    Friend WithEvents optMultiple As System.Windows.Forms.RadioButton
    Friend WithEvents grpThresholds As System.Windows.Forms.GroupBox
    Friend WithEvents lblLandUse As System.Windows.Forms.Label
    Friend WithEvents lblSoil As System.Windows.Forms.Label
    Friend WithEvents lblSlope As System.Windows.Forms.Label
    Friend WithEvents nudLandUse As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSoil As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSlope As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.grpOption = New System.Windows.Forms.GroupBox()
        Me.optDominant = New System.Windows.Forms.RadioButton()
        Me.optMultiple = New System.Windows.Forms.RadioButton()
        Me.grpThresholds = New System.Windows.Forms.GroupBox()
        Me.lblLandUse = New System.Windows.Forms.Label()
        Me.lblSoil = New System.Windows.Forms.Label()
        Me.lblSlope = New System.Windows.Forms.Label()
        Me.nudLandUse = New System.Windows.Forms.NumericUpDown()
        Me.nudSoil = New System.Windows.Forms.NumericUpDown()
        Me.nudSlope = New System.Windows.Forms.NumericUpDown()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        '
        'grpOption
        '
        Me.grpOption.Location = New System.Drawing.Point(12, 9)
        Me.grpOption.Name = "grpOption"
        Me.grpOption.Size = New System.Drawing.Size(376, 72)
        Me.grpOption.Text = "HRU Definition"
        Me.grpOption.Controls.Add(Me.optDominant)
        Me.grpOption.Controls.Add(Me.optMultiple)
        Me.optDominant.Location = New System.Drawing.Point(12, 20)
        Me.optDominant.Name = "optDominant"
        Me.optDominant.Size = New System.Drawing.Size(356, 20)
        Me.optDominant.Text = "Dominant Land Use, Soil, Slope (one HRU per subbasin)"
        Me.optMultiple.Checked = True
        Me.optMultiple.Location = New System.Drawing.Point(12, 44)
        Me.optMultiple.Name = "optMultiple"
        Me.optMultiple.Size = New System.Drawing.Size(356, 20)
        Me.optMultiple.Text = "Multiple HRUs"
        '
        'grpThresholds: the percentages under which a class is dropped
        '
        Me.grpThresholds.Location = New System.Drawing.Point(12, 90)
        Me.grpThresholds.Name = "grpThresholds"
        Me.grpThresholds.Size = New System.Drawing.Size(376, 116)
        Me.grpThresholds.Text = "Thresholds [%]"
        Me.grpThresholds.Controls.Add(Me.lblLandUse)
        Me.grpThresholds.Controls.Add(Me.nudLandUse)
        Me.grpThresholds.Controls.Add(Me.lblSoil)
        Me.grpThresholds.Controls.Add(Me.nudSoil)
        Me.grpThresholds.Controls.Add(Me.lblSlope)
        Me.grpThresholds.Controls.Add(Me.nudSlope)
        Me.lblLandUse.Location = New System.Drawing.Point(12, 24)
        Me.lblLandUse.Size = New System.Drawing.Size(270, 20)
        Me.lblLandUse.Text = "Land use percentage over subbasin area"
        Me.lblSoil.Location = New System.Drawing.Point(12, 54)
        Me.lblSoil.Size = New System.Drawing.Size(270, 20)
        Me.lblSoil.Text = "Soil class percentage over land use area"
        Me.lblSlope.Location = New System.Drawing.Point(12, 84)
        Me.lblSlope.Size = New System.Drawing.Size(270, 20)
        Me.lblSlope.Text = "Slope class percentage over soil area"
        Me.nudLandUse.Location = New System.Drawing.Point(296, 22)
        Me.nudLandUse.Name = "nudLandUse"
        Me.nudLandUse.Size = New System.Drawing.Size(64, 20)
        Me.nudLandUse.Value = 20
        Me.nudSoil.Location = New System.Drawing.Point(296, 52)
        Me.nudSoil.Name = "nudSoil"
        Me.nudSoil.Size = New System.Drawing.Size(64, 20)
        Me.nudSoil.Value = 10
        Me.nudSlope.Location = New System.Drawing.Point(296, 82)
        Me.nudSlope.Name = "nudSlope"
        Me.nudSlope.Size = New System.Drawing.Size(64, 20)
        Me.nudSlope.Value = 20
        '
        'cmdOK, cmdCancel
        '
        Me.cmdOK.Location = New System.Drawing.Point(228, 216)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 32)
        Me.cmdOK.Text = "OK"
        Me.cmdCancel.Location = New System.Drawing.Point(316, 216)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 32)
        Me.cmdCancel.Text = "Cancel"
        '
        'frmHRUs
        '
        Me.ClientSize = New System.Drawing.Size(400, 260)
        Me.Controls.Add(Me.grpOption)
        Me.Controls.Add(Me.grpThresholds)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Name = "frmHRUs"
        Me.Text = "HRU Definition"
    End Sub

    Private Sub frmHRUs_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ' The thresholds only apply to multiple HRUs.
    Private Sub optMultiple_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMultiple.CheckedChanged
        grpThresholds.Enabled = optMultiple.Checked
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' A single HRU per subbasin is the dominant land use, then its dominant soil, then that soil's
    ''' dominant slope class: the same rules with every threshold at 100 %.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim lUTH As Integer = 100
        Dim soTH As Integer = 100
        Dim slTH As Integer = 100
        If optMultiple.Checked Then
            lUTH = CInt(nudLandUse.Value)
            soTH = CInt(nudSoil.Value)
            slTH = CInt(nudSlope.Value)
        End If
        If Not DBLayer.IsTableExist("slope", g_OSCfg.prjConnectionString) Then
            MsgBox("There is no land use / soil / slope overlay in this project yet." & vbCrLf & _
                   "Run the overlay of the Land Use / Soil / Slope Definition first.", MsgBoxStyle.Exclamation, "HRU Definition")
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        DefineHRUs(lUTH, soTH, slTH)
        Dim rpt As New clsHRULandUseSoilSlopeReport
        rpt.generateHRUReport(lUTH, soTH, slTH)
        Me.Cursor = Cursors.Default
        g_OSCfg.HruDefKey = True
        MsgBox("HRU definition successfully completed!", MsgBoxStyle.Information, "HRU Definition")
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Rebuilds hrus and dahrus from the slope table. In each subbasin a land use under lUTH % of
    ''' the subbasin is dropped, then within each land use kept a soil under soTH % of the land use,
    ''' then within each soil kept a slope class under slTH % of the soil. The largest class of each
    ''' group is always kept, so every subbasin keeps at least one HRU. In dahrus the kept classes of
    ''' a group share out the group's whole area in proportion to their own, so each subbasin keeps
    ''' its total. HRU_ID counts the HRUs over the watershed from 1.
    ''' </summary>
    Private Sub DefineHRUs(ByVal lUTH As Integer, ByVal soTH As Integer, ByVal slTH As Integer)
        Dim conStr As String = g_OSCfg.prjConnectionString
        If DBLayer.IsTableExist("hrus", conStr) Then DBLayer.dropTable("hrus", conStr)
        If DBLayer.IsTableExist("dahrus", conStr) Then DBLayer.dropTable("dahrus", conStr)
        DBLayer.createHRUsTable(conStr)
        DBLayer.createDistAreaHRUsTable(conStr)

        ' One row per combination, its mean slope weighted by area.
        Dim rows As DataTable = DBLayer.FetchData(conStr, _
            "SELECT slope.SUBBASIN, slope.LU_CODE, slope.SOIL_CODE, slope.SLOPE_CODE, SUM(slope.AREA) AS HRUArea, " & _
            "SUM(slope.MEAN_SLOPE * slope.AREA) AS SlopeArea FROM(slope) " & _
            "GROUP BY slope.SUBBASIN, slope.LU_CODE, slope.SOIL_CODE, slope.SLOPE_CODE " & _
            "ORDER BY slope.SUBBASIN, slope.LU_CODE, slope.SOIL_CODE, slope.SLOPE_CODE;").Tables(0)

        Dim hruID As Integer = 0
        For Each subbasin As Double In rows.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("SUBBASIN"))).Distinct
            Dim subRows As DataRow() = rows.Select("SUBBASIN = " & subbasin.ToString(Globalization.CultureInfo.InvariantCulture))
            Dim arSub As Double = AreaOf(subRows)
            Dim keptLU As List(Of String) = KeptClasses(subRows, "LU_CODE", lUTH)
            Dim arKeptLU As Double = AreaOf(subRows.Where(Function(r) keptLU.Contains(r("LU_CODE"))))
            For Each lu As String In keptLU
                Dim luRows As DataRow() = subRows.Where(Function(r) r("LU_CODE") = lu).ToArray
                Dim arLU As Double = AreaOf(luRows)
                Dim daArLU As Double = arLU * arSub / arKeptLU
                Dim keptSoil As List(Of String) = KeptClasses(luRows, "SOIL_CODE", soTH)
                Dim arKeptSoil As Double = AreaOf(luRows.Where(Function(r) keptSoil.Contains(r("SOIL_CODE"))))
                For Each soil As String In keptSoil
                    Dim soilRows As DataRow() = luRows.Where(Function(r) r("SOIL_CODE") = soil).ToArray
                    Dim arSo As Double = AreaOf(soilRows)
                    Dim daArSo As Double = arSo * daArLU / arKeptSoil
                    Dim keptSlope As List(Of String) = KeptClasses(soilRows, "SLOPE_CODE", slTH)
                    Dim arKeptSlope As Double = AreaOf(soilRows.Where(Function(r) keptSlope.Contains(r("SLOPE_CODE"))))
                    For Each slp As String In keptSlope
                        Dim hruRow As DataRow = soilRows.First(Function(r) r("SLOPE_CODE") = slp)
                        Dim arSlp As Double = CDbl(hruRow("HRUArea"))
                        Dim meanSlope As Double = CDbl(hruRow("SlopeArea")) / arSlp
                        Dim uniqueComb As String = lu & "/" & soil & "/" & slp
                        hruID += 1
                        DBLayer.AddHRUs(conStr, subbasin, arSub, lu, arLU, soil, arSo, slp, arSlp, meanSlope, uniqueComb, hruID)
                        DBLayer.AddDistAreaHRUs(conStr, subbasin, arSub, lu, daArLU, soil, daArSo, slp, arSlp * daArSo / arKeptSlope, meanSlope, uniqueComb, hruID)
                    Next
                Next
            Next
        Next
    End Sub

    Private Shared Function AreaOf(ByVal aRows As IEnumerable(Of DataRow)) As Double
        Return aRows.Sum(Function(r) CDbl(r("HRUArea")))
    End Function

    ''' <summary>
    ''' The classes of the column whose area is at least aThreshold % of the rows' area, in the
    ''' rows' order; the largest class when none is.
    ''' </summary>
    Private Shared Function KeptClasses(ByVal aRows As DataRow(), ByVal aColumn As String, ByVal aThreshold As Integer) As List(Of String)
        Dim total As Double = AreaOf(aRows)
        Dim areas = aRows.GroupBy(Function(r) CStr(r(aColumn))).Select(Function(g) New With {.Name = g.Key, .Area = AreaOf(g)}).ToList
        Dim kept As List(Of String) = areas.Where(Function(a) a.Area * 100 >= aThreshold * total).Select(Function(a) a.Name).ToList
        If kept.Count = 0 Then kept.Add(areas.OrderByDescending(Function(a) a.Area).First.Name)
        Return kept
    End Function
End Class
