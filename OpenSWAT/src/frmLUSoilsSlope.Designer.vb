Partial Class frmLUSoilsSlope
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLUSoilsSlope))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tpSlope = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cmdOpenDEMGrid = New System.Windows.Forms.Button
        Me.cmbDEMGrid = New System.Windows.Forms.ComboBox
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.cmdReclassifySlope = New System.Windows.Forms.Button
        Me.gbSlope = New System.Windows.Forms.GroupBox
        Me.txtUpperLimit = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.DataGridView3 = New System.Windows.Forms.DataGridView
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.cmbCurentSlopeClass = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.cmbClasses = New System.Windows.Forms.ComboBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.rbMultipleSlope = New System.Windows.Forms.RadioButton
        Me.rbSingleSlope = New System.Windows.Forms.RadioButton
        Me.tpLandUse = New System.Windows.Forms.TabPage
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.cmdLUReclassify = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cmdLoadData = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdLookUpTable = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdOpenFile = New System.Windows.Forms.Button
        Me.cmbLUGrdShpFileName = New System.Windows.Forms.ComboBox
        Me.tpSoil = New System.Windows.Forms.TabPage
        Me.rbnGrid = New System.Windows.Forms.RadioButton
        Me.rbnStatsgo = New System.Windows.Forms.RadioButton
        Me.grpStatsgo = New System.Windows.Forms.GroupBox
        Me.cmdOpenStatsgo = New System.Windows.Forms.Button
        Me.cmbStatsgo = New System.Windows.Forms.ComboBox
        Me.grpReclassify = New System.Windows.Forms.GroupBox
        Me.cmdSoilReclassify = New System.Windows.Forms.Button
        Me.DataGridView2 = New System.Windows.Forms.DataGridView
        Me.grpGrid = New System.Windows.Forms.GroupBox
        Me.grpSelectSoilGrd = New System.Windows.Forms.GroupBox
        Me.cmdOpenSoilGrid = New System.Windows.Forms.Button
        Me.cmbSoilGridName = New System.Windows.Forms.ComboBox
        Me.lblSoilPath = New System.Windows.Forms.Label
        Me.grpLoadSoilClassTable = New System.Windows.Forms.GroupBox
        Me.cmdLoadSoilData = New System.Windows.Forms.Button
        Me.grpOptions = New System.Windows.Forms.GroupBox
        Me.optS5id = New System.Windows.Forms.RadioButton
        Me.optStmuidSeqn = New System.Windows.Forms.RadioButton
        Me.optStmuid = New System.Windows.Forms.RadioButton
        Me.optStmuidName = New System.Windows.Forms.RadioButton
        Me.optName = New System.Windows.Forms.RadioButton
        Me.grpLookupTable = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdSoilLookUpTable = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmdOverlay = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Button5 = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.tpSlope.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.gbSlope.SuspendLayout()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.tpLandUse.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tpSoil.SuspendLayout()
        Me.grpStatsgo.SuspendLayout()
        Me.grpReclassify.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpGrid.SuspendLayout()
        Me.grpSelectSoilGrd.SuspendLayout()
        Me.grpLoadSoilClassTable.SuspendLayout()
        Me.grpOptions.SuspendLayout()
        Me.grpLookupTable.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpLandUse)
        Me.TabControl1.Controls.Add(Me.tpSoil)
        Me.TabControl1.Controls.Add(Me.tpSlope)
        Me.TabControl1.Location = New System.Drawing.Point(16, 15)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(485, 655)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 12
        '
        'tpSlope
        '
        Me.tpSlope.Controls.Add(Me.GroupBox2)
        Me.tpSlope.Controls.Add(Me.GroupBox11)
        Me.tpSlope.Controls.Add(Me.gbSlope)
        Me.tpSlope.Controls.Add(Me.GroupBox8)
        Me.tpSlope.Location = New System.Drawing.Point(4, 25)
        Me.tpSlope.Margin = New System.Windows.Forms.Padding(4)
        Me.tpSlope.Name = "tpSlope"
        Me.tpSlope.Padding = New System.Windows.Forms.Padding(4)
        Me.tpSlope.Size = New System.Drawing.Size(477, 626)
        Me.tpSlope.TabIndex = 2
        Me.tpSlope.Text = "Slope"
        Me.tpSlope.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdOpenDEMGrid)
        Me.GroupBox2.Controls.Add(Me.cmbDEMGrid)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(15, 4)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(436, 64)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select the DEM Grid (Step 0)"
        '
        'cmdOpenDEMGrid
        '
        Me.cmdOpenDEMGrid.Image = My.Resources.Resources.open
        Me.cmdOpenDEMGrid.Location = New System.Drawing.Point(395, 25)
        Me.cmdOpenDEMGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOpenDEMGrid.Name = "cmdOpenDEMGrid"
        Me.cmdOpenDEMGrid.Size = New System.Drawing.Size(33, 27)
        Me.cmdOpenDEMGrid.TabIndex = 3
        Me.cmdOpenDEMGrid.UseVisualStyleBackColor = True
        '
        'cmbDEMGrid
        '
        Me.cmbDEMGrid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDEMGrid.FormattingEnabled = True
        Me.cmbDEMGrid.Location = New System.Drawing.Point(15, 25)
        Me.cmbDEMGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDEMGrid.Name = "cmbDEMGrid"
        Me.cmbDEMGrid.Size = New System.Drawing.Size(371, 25)
        Me.cmbDEMGrid.TabIndex = 2
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.cmdReclassifySlope)
        Me.GroupBox11.Location = New System.Drawing.Point(16, 537)
        Me.GroupBox11.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox11.Size = New System.Drawing.Size(435, 58)
        Me.GroupBox11.TabIndex = 10
        Me.GroupBox11.TabStop = False
        '
        'cmdReclassifySlope
        '
        Me.cmdReclassifySlope.Location = New System.Drawing.Point(141, 15)
        Me.cmdReclassifySlope.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdReclassifySlope.Name = "cmdReclassifySlope"
        Me.cmdReclassifySlope.Size = New System.Drawing.Size(175, 36)
        Me.cmdReclassifySlope.TabIndex = 9
        Me.cmdReclassifySlope.Text = "Reclassify"
        Me.cmdReclassifySlope.UseVisualStyleBackColor = True
        '
        'gbSlope
        '
        Me.gbSlope.Controls.Add(Me.txtUpperLimit)
        Me.gbSlope.Controls.Add(Me.Label15)
        Me.gbSlope.Controls.Add(Me.DataGridView3)
        Me.gbSlope.Controls.Add(Me.cmdAdd)
        Me.gbSlope.Controls.Add(Me.Label14)
        Me.gbSlope.Controls.Add(Me.Label13)
        Me.gbSlope.Controls.Add(Me.cmbCurentSlopeClass)
        Me.gbSlope.Controls.Add(Me.Label12)
        Me.gbSlope.Controls.Add(Me.cmbClasses)
        Me.gbSlope.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSlope.Location = New System.Drawing.Point(16, 171)
        Me.gbSlope.Margin = New System.Windows.Forms.Padding(4)
        Me.gbSlope.Name = "gbSlope"
        Me.gbSlope.Padding = New System.Windows.Forms.Padding(4)
        Me.gbSlope.Size = New System.Drawing.Size(436, 358)
        Me.gbSlope.TabIndex = 1
        Me.gbSlope.TabStop = False
        Me.gbSlope.Text = "Slope Classes (Step 2)"
        '
        'txtUpperLimit
        '
        Me.txtUpperLimit.Location = New System.Drawing.Point(207, 116)
        Me.txtUpperLimit.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUpperLimit.Name = "txtUpperLimit"
        Me.txtUpperLimit.Size = New System.Drawing.Size(153, 23)
        Me.txtUpperLimit.TabIndex = 9
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(19, 149)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(214, 17)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "SWAT Slope Classification Table"
        '
        'DataGridView3
        '
        Me.DataGridView3.AllowUserToAddRows = False
        Me.DataGridView3.AllowUserToDeleteRows = False
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView3.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView3.Location = New System.Drawing.Point(12, 170)
        Me.DataGridView3.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.RowTemplate.Height = 24
        Me.DataGridView3.Size = New System.Drawing.Size(407, 180)
        Me.DataGridView3.TabIndex = 7
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(369, 114)
        Me.cmdAdd.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(53, 26)
        Me.cmdAdd.TabIndex = 6
        Me.cmdAdd.Text = "Add"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(203, 92)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(144, 17)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "Class Upper Limit (%)"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(9, 92)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(133, 17)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Current Slope Class"
        '
        'cmbCurentSlopeClass
        '
        Me.cmbCurentSlopeClass.FormattingEnabled = True
        Me.cmbCurentSlopeClass.Location = New System.Drawing.Point(9, 116)
        Me.cmbCurentSlopeClass.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbCurentSlopeClass.Name = "cmbCurentSlopeClass"
        Me.cmbCurentSlopeClass.Size = New System.Drawing.Size(153, 25)
        Me.cmbCurentSlopeClass.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(12, 32)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(167, 17)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Number of Slope Classes"
        '
        'cmbClasses
        '
        Me.cmbClasses.FormattingEnabled = True
        Me.cmbClasses.Location = New System.Drawing.Point(13, 55)
        Me.cmbClasses.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbClasses.Name = "cmbClasses"
        Me.cmbClasses.Size = New System.Drawing.Size(153, 25)
        Me.cmbClasses.TabIndex = 0
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label11)
        Me.GroupBox8.Controls.Add(Me.Label10)
        Me.GroupBox8.Controls.Add(Me.Label9)
        Me.GroupBox8.Controls.Add(Me.Label8)
        Me.GroupBox8.Controls.Add(Me.rbMultipleSlope)
        Me.GroupBox8.Controls.Add(Me.rbSingleSlope)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(15, 76)
        Me.GroupBox8.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox8.Size = New System.Drawing.Size(436, 87)
        Me.GroupBox8.TabIndex = 0
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Slope Discretization (Step 1)"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(283, 53)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(143, 17)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Max: 6.3    Median: .7"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(283, 25)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(137, 17)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Min: 0.00   Mean:  .9"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(177, 49)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 17)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Slope Stats :"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(175, 27)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(81, 17)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Watershed "
        '
        'rbMultipleSlope
        '
        Me.rbMultipleSlope.AutoSize = True
        Me.rbMultipleSlope.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbMultipleSlope.Location = New System.Drawing.Point(20, 52)
        Me.rbMultipleSlope.Margin = New System.Windows.Forms.Padding(4)
        Me.rbMultipleSlope.Name = "rbMultipleSlope"
        Me.rbMultipleSlope.Size = New System.Drawing.Size(114, 21)
        Me.rbMultipleSlope.TabIndex = 1
        Me.rbMultipleSlope.TabStop = True
        Me.rbMultipleSlope.Text = "Multiple Slope"
        Me.rbMultipleSlope.UseVisualStyleBackColor = True
        '
        'rbSingleSlope
        '
        Me.rbSingleSlope.AutoSize = True
        Me.rbSingleSlope.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSingleSlope.Location = New System.Drawing.Point(20, 23)
        Me.rbSingleSlope.Margin = New System.Windows.Forms.Padding(4)
        Me.rbSingleSlope.Name = "rbSingleSlope"
        Me.rbSingleSlope.Size = New System.Drawing.Size(105, 21)
        Me.rbSingleSlope.TabIndex = 0
        Me.rbSingleSlope.TabStop = True
        Me.rbSingleSlope.Text = "Single Slope"
        Me.rbSingleSlope.UseVisualStyleBackColor = True
        '
        'tpLandUse
        '
        Me.tpLandUse.Controls.Add(Me.GroupBox9)
        Me.tpLandUse.Controls.Add(Me.GroupBox3)
        Me.tpLandUse.Controls.Add(Me.Label2)
        Me.tpLandUse.Controls.Add(Me.DataGridView1)
        Me.tpLandUse.Controls.Add(Me.GroupBox4)
        Me.tpLandUse.Controls.Add(Me.GroupBox1)
        Me.tpLandUse.Location = New System.Drawing.Point(4, 25)
        Me.tpLandUse.Margin = New System.Windows.Forms.Padding(4)
        Me.tpLandUse.Name = "tpLandUse"
        Me.tpLandUse.Size = New System.Drawing.Size(477, 626)
        Me.tpLandUse.TabIndex = 1
        Me.tpLandUse.Text = "Land Use Data"
        Me.tpLandUse.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.cmdLUReclassify)
        Me.GroupBox9.Location = New System.Drawing.Point(16, 537)
        Me.GroupBox9.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox9.Size = New System.Drawing.Size(452, 58)
        Me.GroupBox9.TabIndex = 7
        Me.GroupBox9.TabStop = False
        '
        'cmdLUReclassify
        '
        Me.cmdLUReclassify.Location = New System.Drawing.Point(141, 15)
        Me.cmdLUReclassify.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdLUReclassify.Name = "cmdLUReclassify"
        Me.cmdLUReclassify.Size = New System.Drawing.Size(175, 36)
        Me.cmdLUReclassify.TabIndex = 5
        Me.cmdLUReclassify.Text = "Reclassify"
        Me.cmdLUReclassify.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmdLoadData)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(17, 95)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(451, 76)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Load the unique grid values into LU Classification table (Step 2)"
        '
        'cmdLoadData
        '
        Me.cmdLoadData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadData.Location = New System.Drawing.Point(13, 28)
        Me.cmdLoadData.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdLoadData.Name = "cmdLoadData"
        Me.cmdLoadData.Size = New System.Drawing.Size(139, 27)
        Me.cmdLoadData.TabIndex = 4
        Me.cmdLoadData.Text = "Load the Table"
        Me.cmdLoadData.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(15, 262)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(243, 17)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "SWAT Land Use Classification Table "
        '
        'DataGridView1
        '
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle25.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle25.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle25.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle25.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle25.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle25
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle26.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle26.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle26.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle26.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle26.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle26
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView1.Location = New System.Drawing.Point(16, 284)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle27.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle27.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle27.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle27.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle27
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.Size = New System.Drawing.Size(452, 245)
        Me.DataGridView1.TabIndex = 3
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.cmdLookUpTable)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(16, 174)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(452, 78)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "(Step 3)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(160, 29)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(284, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Table Grid Values ----> Land Cover Classes"
        '
        'cmdLookUpTable
        '
        Me.cmdLookUpTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLookUpTable.Location = New System.Drawing.Point(15, 23)
        Me.cmdLookUpTable.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdLookUpTable.Name = "cmdLookUpTable"
        Me.cmdLookUpTable.Size = New System.Drawing.Size(139, 28)
        Me.cmdLookUpTable.TabIndex = 0
        Me.cmdLookUpTable.Text = "Look Up Table"
        Me.cmdLookUpTable.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdOpenFile)
        Me.GroupBox1.Controls.Add(Me.cmbLUGrdShpFileName)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(16, 21)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(452, 71)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select the Land Use Grid (Step 1)"
        '
        'cmdOpenFile
        '
        Me.cmdOpenFile.Image = My.Resources.Resources.open
        Me.cmdOpenFile.Location = New System.Drawing.Point(395, 25)
        Me.cmdOpenFile.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOpenFile.Name = "cmdOpenFile"
        Me.cmdOpenFile.Size = New System.Drawing.Size(33, 27)
        Me.cmdOpenFile.TabIndex = 3
        Me.cmdOpenFile.UseVisualStyleBackColor = True
        '
        'cmbLUGrdShpFileName
        '
        Me.cmbLUGrdShpFileName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLUGrdShpFileName.FormattingEnabled = True
        Me.cmbLUGrdShpFileName.Location = New System.Drawing.Point(15, 25)
        Me.cmbLUGrdShpFileName.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbLUGrdShpFileName.Name = "cmbLUGrdShpFileName"
        Me.cmbLUGrdShpFileName.Size = New System.Drawing.Size(371, 25)
        Me.cmbLUGrdShpFileName.TabIndex = 2
        '
        'tpSoil
        '
        Me.tpSoil.Controls.Add(Me.rbnGrid)
        Me.tpSoil.Controls.Add(Me.rbnStatsgo)
        Me.tpSoil.Controls.Add(Me.grpStatsgo)
        Me.tpSoil.Controls.Add(Me.grpReclassify)
        Me.tpSoil.Controls.Add(Me.DataGridView2)
        Me.tpSoil.Controls.Add(Me.grpGrid)
        Me.tpSoil.Location = New System.Drawing.Point(4, 25)
        Me.tpSoil.Margin = New System.Windows.Forms.Padding(4)
        Me.tpSoil.Name = "tpSoil"
        Me.tpSoil.Size = New System.Drawing.Size(477, 626)
        Me.tpSoil.TabIndex = 0
        Me.tpSoil.Text = "Soil Data"
        Me.tpSoil.UseVisualStyleBackColor = True
        '
        'rbnGrid
        '
        Me.rbnGrid.AutoSize = True
        Me.rbnGrid.Checked = True
        Me.rbnGrid.Location = New System.Drawing.Point(200, 16)
        Me.rbnGrid.Name = "rbnGrid"
        Me.rbnGrid.Size = New System.Drawing.Size(109, 21)
        Me.rbnGrid.TabIndex = 4
        Me.rbnGrid.TabStop = True
        Me.rbnGrid.Text = "Use Soil Grid"
        Me.rbnGrid.UseVisualStyleBackColor = True
        '
        'rbnStatsgo
        '
        Me.rbnStatsgo.AutoSize = True
        Me.rbnStatsgo.Location = New System.Drawing.Point(9, 16)
        Me.rbnStatsgo.Name = "rbnStatsgo"
        Me.rbnStatsgo.Size = New System.Drawing.Size(185, 21)
        Me.rbnStatsgo.TabIndex = 6
        Me.rbnStatsgo.Text = "Use STATSGO Shapefile"
        Me.rbnStatsgo.UseVisualStyleBackColor = True
        '
        'grpStatsgo
        '
        Me.grpStatsgo.Controls.Add(Me.cmdOpenStatsgo)
        Me.grpStatsgo.Controls.Add(Me.cmbStatsgo)
        Me.grpStatsgo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpStatsgo.Location = New System.Drawing.Point(9, 44)
        Me.grpStatsgo.Margin = New System.Windows.Forms.Padding(4)
        Me.grpStatsgo.Name = "grpStatsgo"
        Me.grpStatsgo.Padding = New System.Windows.Forms.Padding(4)
        Me.grpStatsgo.Size = New System.Drawing.Size(451, 60)
        Me.grpStatsgo.TabIndex = 14
        Me.grpStatsgo.TabStop = False
        Me.grpStatsgo.Text = "Input STATSGO Soil Shapefile"
        '
        'cmdOpenStatsgo
        '
        Me.cmdOpenStatsgo.Image = My.Resources.Resources.open
        Me.cmdOpenStatsgo.Location = New System.Drawing.Point(402, 23)
        Me.cmdOpenStatsgo.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOpenStatsgo.Name = "cmdOpenStatsgo"
        Me.cmdOpenStatsgo.Size = New System.Drawing.Size(33, 27)
        Me.cmdOpenStatsgo.TabIndex = 5
        Me.cmdOpenStatsgo.UseVisualStyleBackColor = True
        '
        'cmbStatsgo
        '
        Me.cmbStatsgo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatsgo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbStatsgo.FormattingEnabled = True
        Me.cmbStatsgo.Location = New System.Drawing.Point(23, 23)
        Me.cmbStatsgo.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbStatsgo.Name = "cmbStatsgo"
        Me.cmbStatsgo.Size = New System.Drawing.Size(370, 25)
        Me.cmbStatsgo.TabIndex = 4
        '
        'grpReclassify
        '
        Me.grpReclassify.Controls.Add(Me.cmdSoilReclassify)
        Me.grpReclassify.Location = New System.Drawing.Point(16, 549)
        Me.grpReclassify.Margin = New System.Windows.Forms.Padding(4)
        Me.grpReclassify.Name = "grpReclassify"
        Me.grpReclassify.Padding = New System.Windows.Forms.Padding(4)
        Me.grpReclassify.Size = New System.Drawing.Size(435, 58)
        Me.grpReclassify.TabIndex = 13
        Me.grpReclassify.TabStop = False
        '
        'cmdSoilReclassify
        '
        Me.cmdSoilReclassify.Location = New System.Drawing.Point(141, 15)
        Me.cmdSoilReclassify.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSoilReclassify.Name = "cmdSoilReclassify"
        Me.cmdSoilReclassify.Size = New System.Drawing.Size(175, 36)
        Me.cmdSoilReclassify.TabIndex = 4
        Me.cmdSoilReclassify.Text = "Reclassify"
        '
        'DataGridView2
        '
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle28.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle28.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle28.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle28.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle28.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle28
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView2.DefaultCellStyle = DataGridViewCellStyle21
        Me.DataGridView2.Location = New System.Drawing.Point(16, 451)
        Me.DataGridView2.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView2.Name = "DataGridView2"
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle22.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView2.RowHeadersDefaultCellStyle = DataGridViewCellStyle22
        Me.DataGridView2.RowTemplate.Height = 24
        Me.DataGridView2.Size = New System.Drawing.Size(436, 97)
        Me.DataGridView2.TabIndex = 11
        '
        'grpGrid
        '
        Me.grpGrid.Controls.Add(Me.grpSelectSoilGrd)
        Me.grpGrid.Controls.Add(Me.grpLoadSoilClassTable)
        Me.grpGrid.Controls.Add(Me.grpOptions)
        Me.grpGrid.Controls.Add(Me.grpLookupTable)
        Me.grpGrid.Controls.Add(Me.Label7)
        Me.grpGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpGrid.Location = New System.Drawing.Point(9, 112)
        Me.grpGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.grpGrid.Name = "grpGrid"
        Me.grpGrid.Padding = New System.Windows.Forms.Padding(4)
        Me.grpGrid.Size = New System.Drawing.Size(451, 510)
        Me.grpGrid.TabIndex = 16
        Me.grpGrid.TabStop = False
        Me.grpGrid.Text = "Input Grid Data"
        '
        'grpSelectSoilGrd
        '
        Me.grpSelectSoilGrd.Controls.Add(Me.cmdOpenSoilGrid)
        Me.grpSelectSoilGrd.Controls.Add(Me.cmbSoilGridName)
        Me.grpSelectSoilGrd.Controls.Add(Me.lblSoilPath)
        Me.grpSelectSoilGrd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpSelectSoilGrd.Location = New System.Drawing.Point(7, 23)
        Me.grpSelectSoilGrd.Margin = New System.Windows.Forms.Padding(4)
        Me.grpSelectSoilGrd.Name = "grpSelectSoilGrd"
        Me.grpSelectSoilGrd.Padding = New System.Windows.Forms.Padding(4)
        Me.grpSelectSoilGrd.Size = New System.Drawing.Size(436, 71)
        Me.grpSelectSoilGrd.TabIndex = 7
        Me.grpSelectSoilGrd.TabStop = False
        Me.grpSelectSoilGrd.Text = "Select the Soil Grid (Step 1)"
        '
        'cmdOpenSoilGrid
        '
        Me.cmdOpenSoilGrid.Image = My.Resources.Resources.open
        Me.cmdOpenSoilGrid.Location = New System.Drawing.Point(395, 26)
        Me.cmdOpenSoilGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOpenSoilGrid.Name = "cmdOpenSoilGrid"
        Me.cmdOpenSoilGrid.Size = New System.Drawing.Size(33, 27)
        Me.cmdOpenSoilGrid.TabIndex = 3
        Me.cmdOpenSoilGrid.UseVisualStyleBackColor = True
        '
        'cmbSoilGridName
        '
        Me.cmbSoilGridName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSoilGridName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSoilGridName.FormattingEnabled = True
        Me.cmbSoilGridName.Location = New System.Drawing.Point(16, 25)
        Me.cmbSoilGridName.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSoilGridName.Name = "cmbSoilGridName"
        Me.cmbSoilGridName.Size = New System.Drawing.Size(370, 25)
        Me.cmbSoilGridName.TabIndex = 2
        '
        'lblSoilPath
        '
        Me.lblSoilPath.AutoSize = True
        Me.lblSoilPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSoilPath.Location = New System.Drawing.Point(63, 23)
        Me.lblSoilPath.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSoilPath.Name = "lblSoilPath"
        Me.lblSoilPath.Size = New System.Drawing.Size(77, 17)
        Me.lblSoilPath.TabIndex = 1
        Me.lblSoilPath.Text = "no location"
        '
        'grpLoadSoilClassTable
        '
        Me.grpLoadSoilClassTable.Controls.Add(Me.cmdLoadSoilData)
        Me.grpLoadSoilClassTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpLoadSoilClassTable.Location = New System.Drawing.Point(7, 99)
        Me.grpLoadSoilClassTable.Margin = New System.Windows.Forms.Padding(4)
        Me.grpLoadSoilClassTable.Name = "grpLoadSoilClassTable"
        Me.grpLoadSoilClassTable.Padding = New System.Windows.Forms.Padding(4)
        Me.grpLoadSoilClassTable.Size = New System.Drawing.Size(436, 60)
        Me.grpLoadSoilClassTable.TabIndex = 8
        Me.grpLoadSoilClassTable.TabStop = False
        Me.grpLoadSoilClassTable.Text = "Load the unique grid values into Soil Classification Table (Step 2)"
        '
        'cmdLoadSoilData
        '
        Me.cmdLoadSoilData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadSoilData.Location = New System.Drawing.Point(16, 23)
        Me.cmdLoadSoilData.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdLoadSoilData.Name = "cmdLoadSoilData"
        Me.cmdLoadSoilData.Size = New System.Drawing.Size(139, 27)
        Me.cmdLoadSoilData.TabIndex = 3
        Me.cmdLoadSoilData.Text = "Load the Table"
        Me.cmdLoadSoilData.UseVisualStyleBackColor = True
        '
        'grpOptions
        '
        Me.grpOptions.Controls.Add(Me.optS5id)
        Me.grpOptions.Controls.Add(Me.optStmuidSeqn)
        Me.grpOptions.Controls.Add(Me.optStmuid)
        Me.grpOptions.Controls.Add(Me.optStmuidName)
        Me.grpOptions.Controls.Add(Me.optName)
        Me.grpOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpOptions.Location = New System.Drawing.Point(7, 166)
        Me.grpOptions.Margin = New System.Windows.Forms.Padding(4)
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.Padding = New System.Windows.Forms.Padding(4)
        Me.grpOptions.Size = New System.Drawing.Size(436, 82)
        Me.grpOptions.TabIndex = 9
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Options (Step 3)"
        '
        'optS5id
        '
        Me.optS5id.AutoSize = True
        Me.optS5id.Enabled = False
        Me.optS5id.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optS5id.Location = New System.Drawing.Point(292, 23)
        Me.optS5id.Margin = New System.Windows.Forms.Padding(4)
        Me.optS5id.Name = "optS5id"
        Me.optS5id.Size = New System.Drawing.Size(54, 21)
        Me.optS5id.TabIndex = 4
        Me.optS5id.TabStop = True
        Me.optS5id.Text = "S5id"
        Me.optS5id.UseVisualStyleBackColor = True
        '
        'optStmuidSeqn
        '
        Me.optStmuidSeqn.AutoSize = True
        Me.optStmuidSeqn.Enabled = False
        Me.optStmuidSeqn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStmuidSeqn.Location = New System.Drawing.Point(149, 54)
        Me.optStmuidSeqn.Margin = New System.Windows.Forms.Padding(4)
        Me.optStmuidSeqn.Name = "optStmuidSeqn"
        Me.optStmuidSeqn.Size = New System.Drawing.Size(110, 21)
        Me.optStmuidSeqn.TabIndex = 3
        Me.optStmuidSeqn.TabStop = True
        Me.optStmuidSeqn.Text = "Stmuid+Seqn"
        Me.optStmuidSeqn.UseVisualStyleBackColor = True
        '
        'optStmuid
        '
        Me.optStmuid.AutoSize = True
        Me.optStmuid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStmuid.Location = New System.Drawing.Point(16, 52)
        Me.optStmuid.Margin = New System.Windows.Forms.Padding(4)
        Me.optStmuid.Name = "optStmuid"
        Me.optStmuid.Size = New System.Drawing.Size(69, 21)
        Me.optStmuid.TabIndex = 2
        Me.optStmuid.TabStop = True
        Me.optStmuid.Text = "Stmuid"
        Me.optStmuid.UseVisualStyleBackColor = True
        '
        'optStmuidName
        '
        Me.optStmuidName.AutoSize = True
        Me.optStmuidName.Enabled = False
        Me.optStmuidName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStmuidName.Location = New System.Drawing.Point(149, 23)
        Me.optStmuidName.Margin = New System.Windows.Forms.Padding(4)
        Me.optStmuidName.Name = "optStmuidName"
        Me.optStmuidName.Size = New System.Drawing.Size(114, 21)
        Me.optStmuidName.TabIndex = 1
        Me.optStmuidName.TabStop = True
        Me.optStmuidName.Text = "Stmuid+Name"
        Me.optStmuidName.UseVisualStyleBackColor = True
        '
        'optName
        '
        Me.optName.AutoSize = True
        Me.optName.Enabled = False
        Me.optName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optName.Location = New System.Drawing.Point(16, 23)
        Me.optName.Margin = New System.Windows.Forms.Padding(4)
        Me.optName.Name = "optName"
        Me.optName.Size = New System.Drawing.Size(63, 21)
        Me.optName.TabIndex = 0
        Me.optName.TabStop = True
        Me.optName.Text = "Name"
        Me.optName.UseVisualStyleBackColor = True
        '
        'grpLookupTable
        '
        Me.grpLookupTable.Controls.Add(Me.Label6)
        Me.grpLookupTable.Controls.Add(Me.cmdSoilLookUpTable)
        Me.grpLookupTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpLookupTable.Location = New System.Drawing.Point(8, 252)
        Me.grpLookupTable.Margin = New System.Windows.Forms.Padding(4)
        Me.grpLookupTable.Name = "grpLookupTable"
        Me.grpLookupTable.Padding = New System.Windows.Forms.Padding(4)
        Me.grpLookupTable.Size = New System.Drawing.Size(436, 63)
        Me.grpLookupTable.TabIndex = 10
        Me.grpLookupTable.TabStop = False
        Me.grpLookupTable.Text = "(Step 4)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(171, 28)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(247, 17)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Table Grid Values ---> Soils Attributes"
        '
        'cmdSoilLookUpTable
        '
        Me.cmdSoilLookUpTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSoilLookUpTable.Location = New System.Drawing.Point(15, 22)
        Me.cmdSoilLookUpTable.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSoilLookUpTable.Name = "cmdSoilLookUpTable"
        Me.cmdSoilLookUpTable.Size = New System.Drawing.Size(144, 28)
        Me.cmdSoilLookUpTable.TabIndex = 0
        Me.cmdSoilLookUpTable.Text = "LookUp Table"
        Me.cmdSoilLookUpTable.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(11, 318)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(201, 17)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "SWAT Soil Classification Table"
        '
        'cmdOverlay
        '
        Me.cmdOverlay.Location = New System.Drawing.Point(179, 677)
        Me.cmdOverlay.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOverlay.Name = "cmdOverlay"
        Me.cmdOverlay.Size = New System.Drawing.Size(175, 36)
        Me.cmdOverlay.TabIndex = 13
        Me.cmdOverlay.Text = "Overlay"
        Me.cmdOverlay.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(115, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(212, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Table Grid Values ----> Land Cover  Classes"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(11, 19)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(104, 23)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "Look Up Table"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(11, 18)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(226, 25)
        Me.ComboBox1.TabIndex = 1
        Me.ComboBox1.Text = "???"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(262, 16)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(33, 23)
        Me.Button3.TabIndex = 0
        Me.Button3.Text = "OK"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(49, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "no location"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(49, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "no location"
        '
        'Button4
        '
        Me.Button4.Image = My.Resources.Resources.open
        Me.Button4.Location = New System.Drawing.Point(6, 19)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(33, 23)
        Me.Button4.TabIndex = 0
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.open
        Me.Button1.Location = New System.Drawing.Point(6, 19)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(33, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(70, 12)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(131, 29)
        Me.Button5.TabIndex = 5
        Me.Button5.Text = "Reclassify"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'frmLUSoilsSlope
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(516, 720)
        Me.Controls.Add(Me.cmdOverlay)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmLUSoilsSlope"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Landuse/Soil/Slope Definition"
        Me.TabControl1.ResumeLayout(False)
        Me.tpSlope.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.gbSlope.ResumeLayout(False)
        Me.gbSlope.PerformLayout()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.tpLandUse.ResumeLayout(False)
        Me.tpLandUse.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.tpSoil.ResumeLayout(False)
        Me.tpSoil.PerformLayout()
        Me.grpStatsgo.ResumeLayout(False)
        Me.grpReclassify.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpGrid.ResumeLayout(False)
        Me.grpGrid.PerformLayout()
        Me.grpSelectSoilGrd.ResumeLayout(False)
        Me.grpSelectSoilGrd.PerformLayout()
        Me.grpLoadSoilClassTable.ResumeLayout(False)
        Me.grpOptions.ResumeLayout(False)
        Me.grpOptions.PerformLayout()
        Me.grpLookupTable.ResumeLayout(False)
        Me.grpLookupTable.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
