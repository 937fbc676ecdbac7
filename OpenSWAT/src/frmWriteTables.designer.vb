<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWriteTables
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWriteTables))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkMasterWatershedFile = New System.Windows.Forms.CheckBox
        Me.chkWatershedWaterQualityData = New System.Windows.Forms.CheckBox
        Me.chkWatershedGeneralData = New System.Windows.Forms.CheckBox
        Me.chkStreamWaterQualityData = New System.Windows.Forms.CheckBox
        Me.chkPondData = New System.Windows.Forms.CheckBox
        Me.chkSoil = New System.Windows.Forms.CheckBox
        Me.chkSoilChemicalData = New System.Windows.Forms.CheckBox
        Me.chkManagementData = New System.Windows.Forms.CheckBox
        Me.chkWaterUseData = New System.Windows.Forms.CheckBox
        Me.chkMainChannelData = New System.Windows.Forms.CheckBox
        Me.chkGroundWaterData = New System.Windows.Forms.CheckBox
        Me.chkSubbasinGeneralData = New System.Windows.Forms.CheckBox
        Me.chkHRUGeneralData = New System.Windows.Forms.CheckBox
        Me.chkWeatherGenerator = New System.Windows.Forms.CheckBox
        Me.chkWriteAll = New System.Windows.Forms.CheckBox
        Me.cmdWriteTables = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdClear = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblInstructions = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.grpProgress = New System.Windows.Forms.GroupBox
        Me.lblProgress = New System.Windows.Forms.Label
        Me.chkWriteConfig = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpProgress.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkMasterWatershedFile)
        Me.GroupBox1.Controls.Add(Me.chkWatershedWaterQualityData)
        Me.GroupBox1.Controls.Add(Me.chkWatershedGeneralData)
        Me.GroupBox1.Controls.Add(Me.chkStreamWaterQualityData)
        Me.GroupBox1.Controls.Add(Me.chkPondData)
        Me.GroupBox1.Controls.Add(Me.chkSoil)
        Me.GroupBox1.Controls.Add(Me.chkSoilChemicalData)
        Me.GroupBox1.Controls.Add(Me.chkManagementData)
        Me.GroupBox1.Controls.Add(Me.chkWaterUseData)
        Me.GroupBox1.Controls.Add(Me.chkMainChannelData)
        Me.GroupBox1.Controls.Add(Me.chkGroundWaterData)
        Me.GroupBox1.Controls.Add(Me.chkSubbasinGeneralData)
        Me.GroupBox1.Controls.Add(Me.chkHRUGeneralData)
        Me.GroupBox1.Controls.Add(Me.chkWeatherGenerator)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 159)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(479, 229)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tables :"
        '
        'chkMasterWatershedFile
        '
        Me.chkMasterWatershedFile.AutoSize = True
        Me.chkMasterWatershedFile.Location = New System.Drawing.Point(249, 194)
        Me.chkMasterWatershedFile.Margin = New System.Windows.Forms.Padding(4)
        Me.chkMasterWatershedFile.Name = "chkMasterWatershedFile"
        Me.chkMasterWatershedFile.Size = New System.Drawing.Size(203, 21)
        Me.chkMasterWatershedFile.TabIndex = 2
        Me.chkMasterWatershedFile.Text = "Master Watershed Data File"
        Me.chkMasterWatershedFile.UseVisualStyleBackColor = True
        '
        'chkWatershedWaterQualityData
        '
        Me.chkWatershedWaterQualityData.AutoSize = True
        Me.chkWatershedWaterQualityData.Location = New System.Drawing.Point(20, 194)
        Me.chkWatershedWaterQualityData.Margin = New System.Windows.Forms.Padding(4)
        Me.chkWatershedWaterQualityData.Name = "chkWatershedWaterQualityData"
        Me.chkWatershedWaterQualityData.Size = New System.Drawing.Size(220, 21)
        Me.chkWatershedWaterQualityData.TabIndex = 3
        Me.chkWatershedWaterQualityData.Text = "Watershed Water Quality Data"
        Me.chkWatershedWaterQualityData.UseVisualStyleBackColor = True
        '
        'chkWatershedGeneralData
        '
        Me.chkWatershedGeneralData.AutoSize = True
        Me.chkWatershedGeneralData.Location = New System.Drawing.Point(249, 166)
        Me.chkWatershedGeneralData.Margin = New System.Windows.Forms.Padding(4)
        Me.chkWatershedGeneralData.Name = "chkWatershedGeneralData"
        Me.chkWatershedGeneralData.Size = New System.Drawing.Size(185, 21)
        Me.chkWatershedGeneralData.TabIndex = 4
        Me.chkWatershedGeneralData.Text = "Watershed General Data"
        Me.chkWatershedGeneralData.UseVisualStyleBackColor = True
        '
        'chkStreamWaterQualityData
        '
        Me.chkStreamWaterQualityData.AutoSize = True
        Me.chkStreamWaterQualityData.Location = New System.Drawing.Point(20, 166)
        Me.chkStreamWaterQualityData.Margin = New System.Windows.Forms.Padding(4)
        Me.chkStreamWaterQualityData.Name = "chkStreamWaterQualityData"
        Me.chkStreamWaterQualityData.Size = New System.Drawing.Size(196, 21)
        Me.chkStreamWaterQualityData.TabIndex = 5
        Me.chkStreamWaterQualityData.Text = "Stream Water Quality Data"
        Me.chkStreamWaterQualityData.UseVisualStyleBackColor = True
        '
        'chkPondData
        '
        Me.chkPondData.AutoSize = True
        Me.chkPondData.Location = New System.Drawing.Point(249, 138)
        Me.chkPondData.Margin = New System.Windows.Forms.Padding(4)
        Me.chkPondData.Name = "chkPondData"
        Me.chkPondData.Size = New System.Drawing.Size(94, 21)
        Me.chkPondData.TabIndex = 6
        Me.chkPondData.Text = "Pond Data"
        Me.chkPondData.UseVisualStyleBackColor = True
        '
        'chkSoil
        '
        Me.chkSoil.AutoSize = True
        Me.chkSoil.Location = New System.Drawing.Point(20, 25)
        Me.chkSoil.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSoil.Name = "chkSoil"
        Me.chkSoil.Size = New System.Drawing.Size(50, 21)
        Me.chkSoil.TabIndex = 9
        Me.chkSoil.Text = "Soil"
        Me.chkSoil.UseVisualStyleBackColor = True
        '
        'chkSoilChemicalData
        '
        Me.chkSoilChemicalData.AutoSize = True
        Me.chkSoilChemicalData.Location = New System.Drawing.Point(20, 138)
        Me.chkSoilChemicalData.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSoilChemicalData.Name = "chkSoilChemicalData"
        Me.chkSoilChemicalData.Size = New System.Drawing.Size(145, 21)
        Me.chkSoilChemicalData.TabIndex = 8
        Me.chkSoilChemicalData.Text = "Soil Chemical Data"
        Me.chkSoilChemicalData.UseVisualStyleBackColor = True
        '
        'chkManagementData
        '
        Me.chkManagementData.AutoSize = True
        Me.chkManagementData.Location = New System.Drawing.Point(249, 110)
        Me.chkManagementData.Margin = New System.Windows.Forms.Padding(4)
        Me.chkManagementData.Name = "chkManagementData"
        Me.chkManagementData.Size = New System.Drawing.Size(143, 21)
        Me.chkManagementData.TabIndex = 7
        Me.chkManagementData.Text = "Management Data"
        Me.chkManagementData.UseVisualStyleBackColor = True
        '
        'chkWaterUseData
        '
        Me.chkWaterUseData.AutoSize = True
        Me.chkWaterUseData.Location = New System.Drawing.Point(20, 110)
        Me.chkWaterUseData.Margin = New System.Windows.Forms.Padding(4)
        Me.chkWaterUseData.Name = "chkWaterUseData"
        Me.chkWaterUseData.Size = New System.Drawing.Size(128, 21)
        Me.chkWaterUseData.TabIndex = 6
        Me.chkWaterUseData.Text = "Water Use Data"
        Me.chkWaterUseData.UseVisualStyleBackColor = True
        '
        'chkMainChannelData
        '
        Me.chkMainChannelData.AutoSize = True
        Me.chkMainChannelData.Location = New System.Drawing.Point(20, 81)
        Me.chkMainChannelData.Margin = New System.Windows.Forms.Padding(4)
        Me.chkMainChannelData.Name = "chkMainChannelData"
        Me.chkMainChannelData.Size = New System.Drawing.Size(147, 21)
        Me.chkMainChannelData.TabIndex = 5
        Me.chkMainChannelData.Text = "Main Channel Data"
        Me.chkMainChannelData.UseVisualStyleBackColor = True
        '
        'chkGroundWaterData
        '
        Me.chkGroundWaterData.AutoSize = True
        Me.chkGroundWaterData.Location = New System.Drawing.Point(249, 81)
        Me.chkGroundWaterData.Margin = New System.Windows.Forms.Padding(4)
        Me.chkGroundWaterData.Name = "chkGroundWaterData"
        Me.chkGroundWaterData.Size = New System.Drawing.Size(151, 21)
        Me.chkGroundWaterData.TabIndex = 4
        Me.chkGroundWaterData.Text = "Ground Water Data"
        Me.chkGroundWaterData.UseVisualStyleBackColor = True
        '
        'chkSubbasinGeneralData
        '
        Me.chkSubbasinGeneralData.AutoSize = True
        Me.chkSubbasinGeneralData.Location = New System.Drawing.Point(20, 53)
        Me.chkSubbasinGeneralData.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSubbasinGeneralData.Name = "chkSubbasinGeneralData"
        Me.chkSubbasinGeneralData.Size = New System.Drawing.Size(175, 21)
        Me.chkSubbasinGeneralData.TabIndex = 3
        Me.chkSubbasinGeneralData.Text = "Subbasin General Data"
        Me.chkSubbasinGeneralData.UseVisualStyleBackColor = True
        '
        'chkHRUGeneralData
        '
        Me.chkHRUGeneralData.AutoSize = True
        Me.chkHRUGeneralData.Location = New System.Drawing.Point(249, 53)
        Me.chkHRUGeneralData.Margin = New System.Windows.Forms.Padding(4)
        Me.chkHRUGeneralData.Name = "chkHRUGeneralData"
        Me.chkHRUGeneralData.Size = New System.Drawing.Size(146, 21)
        Me.chkHRUGeneralData.TabIndex = 2
        Me.chkHRUGeneralData.Text = "HRU General Data"
        Me.chkHRUGeneralData.UseVisualStyleBackColor = True
        '
        'chkWeatherGenerator
        '
        Me.chkWeatherGenerator.AutoSize = True
        Me.chkWeatherGenerator.Location = New System.Drawing.Point(249, 25)
        Me.chkWeatherGenerator.Margin = New System.Windows.Forms.Padding(4)
        Me.chkWeatherGenerator.Name = "chkWeatherGenerator"
        Me.chkWeatherGenerator.Size = New System.Drawing.Size(150, 21)
        Me.chkWeatherGenerator.TabIndex = 1
        Me.chkWeatherGenerator.Text = "Weather Generator"
        Me.chkWeatherGenerator.UseVisualStyleBackColor = True
        '
        'chkWriteAll
        '
        Me.chkWriteAll.AutoSize = True
        Me.chkWriteAll.Location = New System.Drawing.Point(36, 94)
        Me.chkWriteAll.Margin = New System.Windows.Forms.Padding(4)
        Me.chkWriteAll.Name = "chkWriteAll"
        Me.chkWriteAll.Size = New System.Drawing.Size(150, 21)
        Me.chkWriteAll.TabIndex = 0
        Me.chkWriteAll.Text = "Write All the Tables"
        Me.chkWriteAll.UseVisualStyleBackColor = True
        '
        'cmdWriteTables
        '
        Me.cmdWriteTables.Location = New System.Drawing.Point(109, 452)
        Me.cmdWriteTables.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdWriteTables.Name = "cmdWriteTables"
        Me.cmdWriteTables.Size = New System.Drawing.Size(77, 33)
        Me.cmdWriteTables.TabIndex = 2
        Me.cmdWriteTables.Text = "Write"
        Me.cmdWriteTables.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(16, 452)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(77, 33)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(332, 86)
        Me.cmdClear.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(161, 33)
        Me.cmdClear.TabIndex = 4
        Me.cmdClear.Text = "Clear All Selections"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(279, 14)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 17)
        Me.Label1.TabIndex = 5
        '
        'lblInstructions
        '
        Me.lblInstructions.AutoSize = True
        Me.lblInstructions.Location = New System.Drawing.Point(8, 20)
        Me.lblInstructions.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(116, 17)
        Me.lblInstructions.TabIndex = 6
        Me.lblInstructions.Text = "Form Instructions"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblInstructions)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 14)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(479, 54)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        '
        'grpProgress
        '
        Me.grpProgress.Controls.Add(Me.lblProgress)
        Me.grpProgress.Location = New System.Drawing.Point(16, 395)
        Me.grpProgress.Margin = New System.Windows.Forms.Padding(4)
        Me.grpProgress.Name = "grpProgress"
        Me.grpProgress.Padding = New System.Windows.Forms.Padding(4)
        Me.grpProgress.Size = New System.Drawing.Size(479, 49)
        Me.grpProgress.TabIndex = 8
        Me.grpProgress.TabStop = False
        Me.grpProgress.Text = "Progress :"
        Me.grpProgress.Visible = False
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(15, 23)
        Me.lblProgress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(65, 17)
        Me.lblProgress.TabIndex = 0
        Me.lblProgress.Text = "Progress"
        '
        'chkWriteConfig
        '
        Me.chkWriteConfig.AutoSize = True
        Me.chkWriteConfig.Checked = True
        Me.chkWriteConfig.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWriteConfig.Location = New System.Drawing.Point(36, 130)
        Me.chkWriteConfig.Margin = New System.Windows.Forms.Padding(4)
        Me.chkWriteConfig.Name = "chkWriteConfig"
        Me.chkWriteConfig.Size = New System.Drawing.Size(144, 21)
        Me.chkWriteConfig.TabIndex = 9
        Me.chkWriteConfig.Text = "Write Config Table"
        Me.chkWriteConfig.UseVisualStyleBackColor = True
        '
        'frmWriteTables
        '
        Me.AcceptButton = Me.cmdWriteTables
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(509, 508)
        Me.Controls.Add(Me.chkWriteConfig)
        Me.Controls.Add(Me.grpProgress)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdWriteTables)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkWriteAll)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWriteTables"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Write Tables"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpProgress.ResumeLayout(False)
        Me.grpProgress.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSoil As System.Windows.Forms.CheckBox
    Friend WithEvents chkSoilChemicalData As System.Windows.Forms.CheckBox
    Friend WithEvents chkManagementData As System.Windows.Forms.CheckBox
    Friend WithEvents chkWaterUseData As System.Windows.Forms.CheckBox
    Friend WithEvents chkMainChannelData As System.Windows.Forms.CheckBox
    Friend WithEvents chkGroundWaterData As System.Windows.Forms.CheckBox
    Friend WithEvents chkSubbasinGeneralData As System.Windows.Forms.CheckBox
    Friend WithEvents chkHRUGeneralData As System.Windows.Forms.CheckBox
    Friend WithEvents chkWeatherGenerator As System.Windows.Forms.CheckBox
    Friend WithEvents chkWriteAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkMasterWatershedFile As System.Windows.Forms.CheckBox
    Friend WithEvents chkWatershedWaterQualityData As System.Windows.Forms.CheckBox
    Friend WithEvents chkWatershedGeneralData As System.Windows.Forms.CheckBox
    Friend WithEvents chkStreamWaterQualityData As System.Windows.Forms.CheckBox
    Friend WithEvents chkPondData As System.Windows.Forms.CheckBox
    Friend WithEvents cmdWriteTables As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents grpProgress As System.Windows.Forms.GroupBox
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents chkWriteConfig As System.Windows.Forms.CheckBox
End Class
