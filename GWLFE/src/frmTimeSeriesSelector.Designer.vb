<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTimeSeriesSelector
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTimeSeriesSelector))
        Me.gbxDates = New System.Windows.Forms.GroupBox
        Me.lblEnd = New System.Windows.Forms.Label
        Me.lblStart = New System.Windows.Forms.Label
        Me.lblDay = New System.Windows.Forms.Label
        Me.lblMonth = New System.Windows.Forms.Label
        Me.lblYear = New System.Windows.Forms.Label
        Me.atxEDay = New atcControls.atcText
        Me.atxSDay = New atcControls.atcText
        Me.atxSYear = New atcControls.atcText
        Me.atxEMonth = New atcControls.atcText
        Me.atxSMonth = New atcControls.atcText
        Me.atxEYear = New atcControls.atcText
        Me.lblPrecipStation = New System.Windows.Forms.Label
        Me.lblAirTemp = New System.Windows.Forms.Label
        Me.lstPrecip = New System.Windows.Forms.ListBox
        Me.lstAirTemp = New System.Windows.Forms.ListBox
        Me.gbxStatus = New System.Windows.Forms.GroupBox
        Me.txtProgress = New System.Windows.Forms.ProgressBar
        Me.txtStatus = New System.Windows.Forms.TextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.gbxDates.SuspendLayout()
        Me.gbxStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxDates
        '
        Me.gbxDates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxDates.Controls.Add(Me.lblEnd)
        Me.gbxDates.Controls.Add(Me.lblStart)
        Me.gbxDates.Controls.Add(Me.lblDay)
        Me.gbxDates.Controls.Add(Me.lblMonth)
        Me.gbxDates.Controls.Add(Me.lblYear)
        Me.gbxDates.Controls.Add(Me.atxEDay)
        Me.gbxDates.Controls.Add(Me.atxSDay)
        Me.gbxDates.Controls.Add(Me.atxSYear)
        Me.gbxDates.Controls.Add(Me.atxEMonth)
        Me.gbxDates.Controls.Add(Me.atxSMonth)
        Me.gbxDates.Controls.Add(Me.atxEYear)
        Me.gbxDates.Location = New System.Drawing.Point(23, 453)
        Me.gbxDates.Name = "gbxDates"
        Me.gbxDates.Size = New System.Drawing.Size(517, 91)
        Me.gbxDates.TabIndex = 28
        Me.gbxDates.TabStop = False
        Me.gbxDates.Text = "Simulation Dates"
        '
        'lblEnd
        '
        Me.lblEnd.AutoSize = True
        Me.lblEnd.Location = New System.Drawing.Point(87, 58)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(26, 13)
        Me.lblEnd.TabIndex = 37
        Me.lblEnd.Text = "End"
        '
        'lblStart
        '
        Me.lblStart.AutoSize = True
        Me.lblStart.Location = New System.Drawing.Point(83, 32)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(29, 13)
        Me.lblStart.TabIndex = 36
        Me.lblStart.Text = "Start"
        '
        'lblDay
        '
        Me.lblDay.AutoSize = True
        Me.lblDay.Location = New System.Drawing.Point(242, 14)
        Me.lblDay.Name = "lblDay"
        Me.lblDay.Size = New System.Drawing.Size(26, 13)
        Me.lblDay.TabIndex = 35
        Me.lblDay.Text = "Day"
        '
        'lblMonth
        '
        Me.lblMonth.AutoSize = True
        Me.lblMonth.Location = New System.Drawing.Point(193, 14)
        Me.lblMonth.Name = "lblMonth"
        Me.lblMonth.Size = New System.Drawing.Size(37, 13)
        Me.lblMonth.TabIndex = 34
        Me.lblMonth.Text = "Month"
        '
        'lblYear
        '
        Me.lblYear.AutoSize = True
        Me.lblYear.Location = New System.Drawing.Point(125, 14)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(29, 13)
        Me.lblYear.TabIndex = 33
        Me.lblYear.Text = "Year"
        '
        'atxEDay
        '
        Me.atxEDay.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.atxEDay.DataType = atcControls.atcText.ATCoDataType.ATCoInt
        Me.atxEDay.DefaultValue = ""
        Me.atxEDay.Enabled = False
        Me.atxEDay.HardMax = 31
        Me.atxEDay.HardMin = 1
        Me.atxEDay.InsideLimitsBackground = System.Drawing.Color.White
        Me.atxEDay.Location = New System.Drawing.Point(245, 58)
        Me.atxEDay.MaxWidth = 20
        Me.atxEDay.Name = "atxEDay"
        Me.atxEDay.NumericFormat = "0"
        Me.atxEDay.OutsideHardLimitBackground = System.Drawing.Color.Coral
        Me.atxEDay.OutsideSoftLimitBackground = System.Drawing.Color.Yellow
        Me.atxEDay.SelLength = 0
        Me.atxEDay.SelStart = 0
        Me.atxEDay.Size = New System.Drawing.Size(44, 21)
        Me.atxEDay.SoftMax = -999.0!
        Me.atxEDay.SoftMin = -999.0!
        Me.atxEDay.TabIndex = 32
        Me.atxEDay.ValueDouble = 31.0
        Me.atxEDay.ValueInteger = 31
        '
        'atxSDay
        '
        Me.atxSDay.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.atxSDay.DataType = atcControls.atcText.ATCoDataType.ATCoInt
        Me.atxSDay.DefaultValue = ""
        Me.atxSDay.Enabled = False
        Me.atxSDay.HardMax = 31
        Me.atxSDay.HardMin = 1.0!
        Me.atxSDay.InsideLimitsBackground = System.Drawing.Color.White
        Me.atxSDay.Location = New System.Drawing.Point(245, 32)
        Me.atxSDay.MaxWidth = 20
        Me.atxSDay.Name = "atxSDay"
        Me.atxSDay.NumericFormat = "0"
        Me.atxSDay.OutsideHardLimitBackground = System.Drawing.Color.Coral
        Me.atxSDay.OutsideSoftLimitBackground = System.Drawing.Color.Yellow
        Me.atxSDay.SelLength = 0
        Me.atxSDay.SelStart = 0
        Me.atxSDay.Size = New System.Drawing.Size(44, 21)
        Me.atxSDay.SoftMax = -999.0!
        Me.atxSDay.SoftMin = -999.0!
        Me.atxSDay.TabIndex = 31
        Me.atxSDay.ValueDouble = 1.0!
        Me.atxSDay.ValueInteger = 1
        '
        'atxSYear
        '
        Me.atxSYear.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.atxSYear.DataType = atcControls.atcText.ATCoDataType.ATCoInt
        Me.atxSYear.DefaultValue = ""
        Me.atxSYear.HardMax = 9999
        Me.atxSYear.HardMin = 0
        Me.atxSYear.InsideLimitsBackground = System.Drawing.Color.White
        Me.atxSYear.Location = New System.Drawing.Point(127, 32)
        Me.atxSYear.MaxWidth = 20
        Me.atxSYear.Name = "atxSYear"
        Me.atxSYear.NumericFormat = "0"
        Me.atxSYear.OutsideHardLimitBackground = System.Drawing.Color.Coral
        Me.atxSYear.OutsideSoftLimitBackground = System.Drawing.Color.Yellow
        Me.atxSYear.SelLength = 0
        Me.atxSYear.SelStart = 0
        Me.atxSYear.Size = New System.Drawing.Size(64, 21)
        Me.atxSYear.SoftMax = -999.0!
        Me.atxSYear.SoftMin = -999.0!
        Me.atxSYear.TabIndex = 30
        Me.atxSYear.ValueDouble = 2000.0!
        Me.atxSYear.ValueInteger = 2000
        '
        'atxEMonth
        '
        Me.atxEMonth.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.atxEMonth.DataType = atcControls.atcText.ATCoDataType.ATCoInt
        Me.atxEMonth.DefaultValue = ""
        Me.atxEMonth.Enabled = False
        Me.atxEMonth.HardMax = 12
        Me.atxEMonth.HardMin = 1
        Me.atxEMonth.InsideLimitsBackground = System.Drawing.Color.White
        Me.atxEMonth.Location = New System.Drawing.Point(196, 58)
        Me.atxEMonth.MaxWidth = 20
        Me.atxEMonth.Name = "atxEMonth"
        Me.atxEMonth.NumericFormat = "0"
        Me.atxEMonth.OutsideHardLimitBackground = System.Drawing.Color.Coral
        Me.atxEMonth.OutsideSoftLimitBackground = System.Drawing.Color.Yellow
        Me.atxEMonth.SelLength = 0
        Me.atxEMonth.SelStart = 0
        Me.atxEMonth.Size = New System.Drawing.Size(44, 21)
        Me.atxEMonth.SoftMax = -999.0!
        Me.atxEMonth.SoftMin = -999.0!
        Me.atxEMonth.TabIndex = 29
        Me.atxEMonth.ValueDouble = 12.0!
        Me.atxEMonth.ValueInteger = 12
        '
        'atxSMonth
        '
        Me.atxSMonth.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.atxSMonth.DataType = atcControls.atcText.ATCoDataType.ATCoInt
        Me.atxSMonth.DefaultValue = ""
        Me.atxSMonth.Enabled = False
        Me.atxSMonth.HardMax = 12
        Me.atxSMonth.HardMin = 1.0!
        Me.atxSMonth.InsideLimitsBackground = System.Drawing.Color.White
        Me.atxSMonth.Location = New System.Drawing.Point(196, 32)
        Me.atxSMonth.MaxWidth = 20
        Me.atxSMonth.Name = "atxSMonth"
        Me.atxSMonth.NumericFormat = "0"
        Me.atxSMonth.OutsideHardLimitBackground = System.Drawing.Color.Coral
        Me.atxSMonth.OutsideSoftLimitBackground = System.Drawing.Color.Yellow
        Me.atxSMonth.SelLength = 0
        Me.atxSMonth.SelStart = 0
        Me.atxSMonth.Size = New System.Drawing.Size(44, 21)
        Me.atxSMonth.SoftMax = -999.0!
        Me.atxSMonth.SoftMin = -999.0!
        Me.atxSMonth.TabIndex = 28
        Me.atxSMonth.ValueDouble = 1.0!
        Me.atxSMonth.ValueInteger = 1
        '
        'atxEYear
        '
        Me.atxEYear.Alignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.atxEYear.DataType = atcControls.atcText.ATCoDataType.ATCoInt
        Me.atxEYear.DefaultValue = ""
        Me.atxEYear.HardMax = 9999
        Me.atxEYear.HardMin = 0
        Me.atxEYear.InsideLimitsBackground = System.Drawing.Color.White
        Me.atxEYear.Location = New System.Drawing.Point(127, 58)
        Me.atxEYear.MaxWidth = 20
        Me.atxEYear.Name = "atxEYear"
        Me.atxEYear.NumericFormat = "0"
        Me.atxEYear.OutsideHardLimitBackground = System.Drawing.Color.Coral
        Me.atxEYear.OutsideSoftLimitBackground = System.Drawing.Color.Yellow
        Me.atxEYear.SelLength = 0
        Me.atxEYear.SelStart = 0
        Me.atxEYear.Size = New System.Drawing.Size(64, 21)
        Me.atxEYear.SoftMax = -999.0!
        Me.atxEYear.SoftMin = -999.0!
        Me.atxEYear.TabIndex = 27
        Me.atxEYear.ValueDouble = 2000.0!
        Me.atxEYear.ValueInteger = 2000
        '
        'lblPrecipStation
        '
        Me.lblPrecipStation.AutoSize = True
        Me.lblPrecipStation.Location = New System.Drawing.Point(29, 27)
        Me.lblPrecipStation.Name = "lblPrecipStation"
        Me.lblPrecipStation.Size = New System.Drawing.Size(40, 13)
        Me.lblPrecipStation.TabIndex = 31
        Me.lblPrecipStation.Text = "Precip:"
        '
        'lblAirTemp
        '
        Me.lblAirTemp.AutoSize = True
        Me.lblAirTemp.Location = New System.Drawing.Point(17, 186)
        Me.lblAirTemp.Name = "lblAirTemp"
        Me.lblAirTemp.Size = New System.Drawing.Size(52, 13)
        Me.lblAirTemp.TabIndex = 29
        Me.lblAirTemp.Text = "Air Temp:"
        '
        'lstPrecip
        '
        Me.lstPrecip.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstPrecip.FormattingEnabled = True
        Me.lstPrecip.Location = New System.Drawing.Point(75, 27)
        Me.lstPrecip.Name = "lstPrecip"
        Me.lstPrecip.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstPrecip.Size = New System.Drawing.Size(454, 121)
        Me.lstPrecip.TabIndex = 32
        '
        'lstAirTemp
        '
        Me.lstAirTemp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstAirTemp.FormattingEnabled = True
        Me.lstAirTemp.Location = New System.Drawing.Point(75, 186)
        Me.lstAirTemp.Name = "lstAirTemp"
        Me.lstAirTemp.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstAirTemp.Size = New System.Drawing.Size(454, 121)
        Me.lstAirTemp.TabIndex = 33
        '
        'gbxStatus
        '
        Me.gbxStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxStatus.Controls.Add(Me.txtProgress)
        Me.gbxStatus.Controls.Add(Me.txtStatus)
        Me.gbxStatus.Location = New System.Drawing.Point(23, 346)
        Me.gbxStatus.Name = "gbxStatus"
        Me.gbxStatus.Size = New System.Drawing.Size(517, 90)
        Me.gbxStatus.TabIndex = 34
        Me.gbxStatus.TabStop = False
        Me.gbxStatus.Text = "Status"
        '
        'txtProgress
        '
        Me.txtProgress.Location = New System.Drawing.Point(12, 71)
        Me.txtProgress.Name = "txtProgress"
        Me.txtProgress.Size = New System.Drawing.Size(488, 13)
        Me.txtProgress.TabIndex = 40
        '
        'txtStatus
        '
        Me.txtStatus.Location = New System.Drawing.Point(12, 28)
        Me.txtStatus.Multiline = True
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.Size = New System.Drawing.Size(488, 56)
        Me.txtStatus.TabIndex = 39
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(238, 559)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(71, 25)
        Me.cmdOK.TabIndex = 35
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmTimeSeriesSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(552, 596)
        Me.Controls.Add(Me.gbxStatus)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.gbxDates)
        Me.Controls.Add(Me.lstAirTemp)
        Me.Controls.Add(Me.lstPrecip)
        Me.Controls.Add(Me.lblPrecipStation)
        Me.Controls.Add(Me.lblAirTemp)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTimeSeriesSelector"
        Me.Text = "Time Series / Dates Selection"
        Me.gbxDates.ResumeLayout(False)
        Me.gbxDates.PerformLayout()
        Me.gbxStatus.ResumeLayout(False)
        Me.gbxStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbxDates As System.Windows.Forms.GroupBox
    Friend WithEvents lblEnd As System.Windows.Forms.Label
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents lblDay As System.Windows.Forms.Label
    Friend WithEvents lblMonth As System.Windows.Forms.Label
    Friend WithEvents lblYear As System.Windows.Forms.Label
    Friend WithEvents atxEDay As atcControls.atcText
    Friend WithEvents atxSDay As atcControls.atcText
    Friend WithEvents atxSYear As atcControls.atcText
    Friend WithEvents atxEMonth As atcControls.atcText
    Friend WithEvents atxSMonth As atcControls.atcText
    Friend WithEvents atxEYear As atcControls.atcText
    Friend WithEvents lblPrecipStation As System.Windows.Forms.Label
    Friend WithEvents lblAirTemp As System.Windows.Forms.Label
    Friend WithEvents lstPrecip As System.Windows.Forms.ListBox
    Friend WithEvents lstAirTemp As System.Windows.Forms.ListBox
    Friend WithEvents gbxStatus As System.Windows.Forms.GroupBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents txtProgress As System.Windows.Forms.ProgressBar
End Class
