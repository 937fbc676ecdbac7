<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreProcessData
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreProcessData))
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.BtnOK = New System.Windows.Forms.Button
        Me.TxtbxRefDate = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RbtnNo = New System.Windows.Forms.RadioButton
        Me.RbtnYes = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ChkBxDecGrow = New System.Windows.Forms.CheckBox
        Me.ChkBxNovGrow = New System.Windows.Forms.CheckBox
        Me.ChkBxOctGrow = New System.Windows.Forms.CheckBox
        Me.ChkBxSepGrow = New System.Windows.Forms.CheckBox
        Me.ChkBxAugGrow = New System.Windows.Forms.CheckBox
        Me.ChkBxJulGrow = New System.Windows.Forms.CheckBox
        Me.ChkBxJunGrow = New System.Windows.Forms.CheckBox
        Me.ChkBxMayGrow = New System.Windows.Forms.CheckBox
        Me.ChkBxAprGrow = New System.Windows.Forms.CheckBox
        Me.ChkBxMarGrow = New System.Windows.Forms.CheckBox
        Me.ChkBxFebGrow = New System.Windows.Forms.CheckBox
        Me.ChkBxJanGrow = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ChkBxDecManure = New System.Windows.Forms.CheckBox
        Me.ChkBxNovManure = New System.Windows.Forms.CheckBox
        Me.ChkBxOctManure = New System.Windows.Forms.CheckBox
        Me.ChkBxSepManure = New System.Windows.Forms.CheckBox
        Me.ChkBxAugManure = New System.Windows.Forms.CheckBox
        Me.ChkBxJulManure = New System.Windows.Forms.CheckBox
        Me.ChkBxJunManure = New System.Windows.Forms.CheckBox
        Me.ChkBxMayManure = New System.Windows.Forms.CheckBox
        Me.ChkBxAprManure = New System.Windows.Forms.CheckBox
        Me.ChkBxMarManure = New System.Windows.Forms.CheckBox
        Me.ChkBxFebManure = New System.Windows.Forms.CheckBox
        Me.ChkBxJanManure = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.TextBoxIrrigWater = New System.Windows.Forms.TextBox
        Me.TrackBarIrrigWater = New System.Windows.Forms.TrackBar
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.AggNoRb = New System.Windows.Forms.RadioButton
        Me.AggYesRb = New System.Windows.Forms.RadioButton
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.LSFlow = New System.Windows.Forms.RadioButton
        Me.LSStream = New System.Windows.Forms.RadioButton
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.Label2 = New System.Windows.Forms.Label
        Me.IFN = New System.Windows.Forms.TextBox
        Me.ACD_CB = New System.Windows.Forms.CheckBox
        Me.WcsvGB = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.LstBxWxYears = New System.Windows.Forms.ListBox
        Me.WwdmGB = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.WDMEndTB = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.WDMStartTB = New System.Windows.Forms.TextBox
        Me.SelectWDMTys = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.TrackBarIrrigWater, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.WcsvGB.SuspendLayout()
        Me.WwdmGB.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.ForeColor = System.Drawing.Color.Red
        Me.BtnCancel.Location = New System.Drawing.Point(347, 518)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(67, 25)
        Me.BtnCancel.TabIndex = 12
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnOK.Location = New System.Drawing.Point(272, 518)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(69, 25)
        Me.BtnOK.TabIndex = 11
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'TxtbxRefDate
        '
        Me.TxtbxRefDate.Location = New System.Drawing.Point(170, 12)
        Me.TxtbxRefDate.Name = "TxtbxRefDate"
        Me.TxtbxRefDate.Size = New System.Drawing.Size(98, 20)
        Me.TxtbxRefDate.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(34, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(130, 17)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Reference Date (mmyyyy)"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbtnNo)
        Me.GroupBox1.Controls.Add(Me.RbtnYes)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(295, 43)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(119, 50)
        Me.GroupBox1.TabIndex = 37
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Save Clipped Layers"
        Me.GroupBox1.Visible = False
        '
        'RbtnNo
        '
        Me.RbtnNo.AutoSize = True
        Me.RbtnNo.Enabled = False
        Me.RbtnNo.Location = New System.Drawing.Point(67, 19)
        Me.RbtnNo.Name = "RbtnNo"
        Me.RbtnNo.Size = New System.Drawing.Size(39, 17)
        Me.RbtnNo.TabIndex = 1
        Me.RbtnNo.TabStop = True
        Me.RbtnNo.Text = "No"
        Me.RbtnNo.UseVisualStyleBackColor = True
        '
        'RbtnYes
        '
        Me.RbtnYes.AutoSize = True
        Me.RbtnYes.Enabled = False
        Me.RbtnYes.Location = New System.Drawing.Point(18, 19)
        Me.RbtnYes.Name = "RbtnYes"
        Me.RbtnYes.Size = New System.Drawing.Size(43, 17)
        Me.RbtnYes.TabIndex = 0
        Me.RbtnYes.TabStop = True
        Me.RbtnYes.Text = "Yes"
        Me.RbtnYes.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ChkBxDecGrow)
        Me.GroupBox2.Controls.Add(Me.ChkBxNovGrow)
        Me.GroupBox2.Controls.Add(Me.ChkBxOctGrow)
        Me.GroupBox2.Controls.Add(Me.ChkBxSepGrow)
        Me.GroupBox2.Controls.Add(Me.ChkBxAugGrow)
        Me.GroupBox2.Controls.Add(Me.ChkBxJulGrow)
        Me.GroupBox2.Controls.Add(Me.ChkBxJunGrow)
        Me.GroupBox2.Controls.Add(Me.ChkBxMayGrow)
        Me.GroupBox2.Controls.Add(Me.ChkBxAprGrow)
        Me.GroupBox2.Controls.Add(Me.ChkBxMarGrow)
        Me.GroupBox2.Controls.Add(Me.ChkBxFebGrow)
        Me.GroupBox2.Controls.Add(Me.ChkBxJanGrow)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(170, 99)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(119, 310)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Growing Season"
        '
        'ChkBxDecGrow
        '
        Me.ChkBxDecGrow.AutoSize = True
        Me.ChkBxDecGrow.Location = New System.Drawing.Point(21, 273)
        Me.ChkBxDecGrow.Name = "ChkBxDecGrow"
        Me.ChkBxDecGrow.Size = New System.Drawing.Size(75, 17)
        Me.ChkBxDecGrow.TabIndex = 11
        Me.ChkBxDecGrow.Text = "December"
        Me.ChkBxDecGrow.UseVisualStyleBackColor = True
        '
        'ChkBxNovGrow
        '
        Me.ChkBxNovGrow.AutoSize = True
        Me.ChkBxNovGrow.Location = New System.Drawing.Point(21, 250)
        Me.ChkBxNovGrow.Name = "ChkBxNovGrow"
        Me.ChkBxNovGrow.Size = New System.Drawing.Size(75, 17)
        Me.ChkBxNovGrow.TabIndex = 10
        Me.ChkBxNovGrow.Text = "November"
        Me.ChkBxNovGrow.UseVisualStyleBackColor = True
        '
        'ChkBxOctGrow
        '
        Me.ChkBxOctGrow.AutoSize = True
        Me.ChkBxOctGrow.Location = New System.Drawing.Point(21, 227)
        Me.ChkBxOctGrow.Name = "ChkBxOctGrow"
        Me.ChkBxOctGrow.Size = New System.Drawing.Size(64, 17)
        Me.ChkBxOctGrow.TabIndex = 9
        Me.ChkBxOctGrow.Text = "October"
        Me.ChkBxOctGrow.UseVisualStyleBackColor = True
        '
        'ChkBxSepGrow
        '
        Me.ChkBxSepGrow.AutoSize = True
        Me.ChkBxSepGrow.Location = New System.Drawing.Point(21, 204)
        Me.ChkBxSepGrow.Name = "ChkBxSepGrow"
        Me.ChkBxSepGrow.Size = New System.Drawing.Size(77, 17)
        Me.ChkBxSepGrow.TabIndex = 8
        Me.ChkBxSepGrow.Text = "September"
        Me.ChkBxSepGrow.UseVisualStyleBackColor = True
        '
        'ChkBxAugGrow
        '
        Me.ChkBxAugGrow.AutoSize = True
        Me.ChkBxAugGrow.Location = New System.Drawing.Point(21, 181)
        Me.ChkBxAugGrow.Name = "ChkBxAugGrow"
        Me.ChkBxAugGrow.Size = New System.Drawing.Size(59, 17)
        Me.ChkBxAugGrow.TabIndex = 7
        Me.ChkBxAugGrow.Text = "August"
        Me.ChkBxAugGrow.UseVisualStyleBackColor = True
        '
        'ChkBxJulGrow
        '
        Me.ChkBxJulGrow.AutoSize = True
        Me.ChkBxJulGrow.Location = New System.Drawing.Point(21, 158)
        Me.ChkBxJulGrow.Name = "ChkBxJulGrow"
        Me.ChkBxJulGrow.Size = New System.Drawing.Size(44, 17)
        Me.ChkBxJulGrow.TabIndex = 6
        Me.ChkBxJulGrow.Text = "July"
        Me.ChkBxJulGrow.UseVisualStyleBackColor = True
        '
        'ChkBxJunGrow
        '
        Me.ChkBxJunGrow.AutoSize = True
        Me.ChkBxJunGrow.Location = New System.Drawing.Point(21, 135)
        Me.ChkBxJunGrow.Name = "ChkBxJunGrow"
        Me.ChkBxJunGrow.Size = New System.Drawing.Size(49, 17)
        Me.ChkBxJunGrow.TabIndex = 5
        Me.ChkBxJunGrow.Text = "June"
        Me.ChkBxJunGrow.UseVisualStyleBackColor = True
        '
        'ChkBxMayGrow
        '
        Me.ChkBxMayGrow.AutoSize = True
        Me.ChkBxMayGrow.Location = New System.Drawing.Point(21, 112)
        Me.ChkBxMayGrow.Name = "ChkBxMayGrow"
        Me.ChkBxMayGrow.Size = New System.Drawing.Size(46, 17)
        Me.ChkBxMayGrow.TabIndex = 4
        Me.ChkBxMayGrow.Text = "May"
        Me.ChkBxMayGrow.UseVisualStyleBackColor = True
        '
        'ChkBxAprGrow
        '
        Me.ChkBxAprGrow.AutoSize = True
        Me.ChkBxAprGrow.Location = New System.Drawing.Point(21, 89)
        Me.ChkBxAprGrow.Name = "ChkBxAprGrow"
        Me.ChkBxAprGrow.Size = New System.Drawing.Size(46, 17)
        Me.ChkBxAprGrow.TabIndex = 3
        Me.ChkBxAprGrow.Text = "April"
        Me.ChkBxAprGrow.UseVisualStyleBackColor = True
        '
        'ChkBxMarGrow
        '
        Me.ChkBxMarGrow.AutoSize = True
        Me.ChkBxMarGrow.Location = New System.Drawing.Point(21, 66)
        Me.ChkBxMarGrow.Name = "ChkBxMarGrow"
        Me.ChkBxMarGrow.Size = New System.Drawing.Size(56, 17)
        Me.ChkBxMarGrow.TabIndex = 2
        Me.ChkBxMarGrow.Text = "March"
        Me.ChkBxMarGrow.UseVisualStyleBackColor = True
        '
        'ChkBxFebGrow
        '
        Me.ChkBxFebGrow.AutoSize = True
        Me.ChkBxFebGrow.Location = New System.Drawing.Point(21, 43)
        Me.ChkBxFebGrow.Name = "ChkBxFebGrow"
        Me.ChkBxFebGrow.Size = New System.Drawing.Size(67, 17)
        Me.ChkBxFebGrow.TabIndex = 1
        Me.ChkBxFebGrow.Text = "February"
        Me.ChkBxFebGrow.UseVisualStyleBackColor = True
        '
        'ChkBxJanGrow
        '
        Me.ChkBxJanGrow.AutoSize = True
        Me.ChkBxJanGrow.Location = New System.Drawing.Point(21, 20)
        Me.ChkBxJanGrow.Name = "ChkBxJanGrow"
        Me.ChkBxJanGrow.Size = New System.Drawing.Size(63, 17)
        Me.ChkBxJanGrow.TabIndex = 0
        Me.ChkBxJanGrow.Text = "January"
        Me.ChkBxJanGrow.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ChkBxDecManure)
        Me.GroupBox3.Controls.Add(Me.ChkBxNovManure)
        Me.GroupBox3.Controls.Add(Me.ChkBxOctManure)
        Me.GroupBox3.Controls.Add(Me.ChkBxSepManure)
        Me.GroupBox3.Controls.Add(Me.ChkBxAugManure)
        Me.GroupBox3.Controls.Add(Me.ChkBxJulManure)
        Me.GroupBox3.Controls.Add(Me.ChkBxJunManure)
        Me.GroupBox3.Controls.Add(Me.ChkBxMayManure)
        Me.GroupBox3.Controls.Add(Me.ChkBxAprManure)
        Me.GroupBox3.Controls.Add(Me.ChkBxMarManure)
        Me.GroupBox3.Controls.Add(Me.ChkBxFebManure)
        Me.GroupBox3.Controls.Add(Me.ChkBxJanManure)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(295, 99)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(119, 310)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Manure Months"
        '
        'ChkBxDecManure
        '
        Me.ChkBxDecManure.AutoSize = True
        Me.ChkBxDecManure.Location = New System.Drawing.Point(21, 273)
        Me.ChkBxDecManure.Name = "ChkBxDecManure"
        Me.ChkBxDecManure.Size = New System.Drawing.Size(75, 17)
        Me.ChkBxDecManure.TabIndex = 23
        Me.ChkBxDecManure.Text = "December"
        Me.ChkBxDecManure.UseVisualStyleBackColor = True
        '
        'ChkBxNovManure
        '
        Me.ChkBxNovManure.AutoSize = True
        Me.ChkBxNovManure.Location = New System.Drawing.Point(21, 250)
        Me.ChkBxNovManure.Name = "ChkBxNovManure"
        Me.ChkBxNovManure.Size = New System.Drawing.Size(75, 17)
        Me.ChkBxNovManure.TabIndex = 22
        Me.ChkBxNovManure.Text = "November"
        Me.ChkBxNovManure.UseVisualStyleBackColor = True
        '
        'ChkBxOctManure
        '
        Me.ChkBxOctManure.AutoSize = True
        Me.ChkBxOctManure.Location = New System.Drawing.Point(21, 227)
        Me.ChkBxOctManure.Name = "ChkBxOctManure"
        Me.ChkBxOctManure.Size = New System.Drawing.Size(64, 17)
        Me.ChkBxOctManure.TabIndex = 21
        Me.ChkBxOctManure.Text = "October"
        Me.ChkBxOctManure.UseVisualStyleBackColor = True
        '
        'ChkBxSepManure
        '
        Me.ChkBxSepManure.AutoSize = True
        Me.ChkBxSepManure.Location = New System.Drawing.Point(21, 204)
        Me.ChkBxSepManure.Name = "ChkBxSepManure"
        Me.ChkBxSepManure.Size = New System.Drawing.Size(77, 17)
        Me.ChkBxSepManure.TabIndex = 20
        Me.ChkBxSepManure.Text = "September"
        Me.ChkBxSepManure.UseVisualStyleBackColor = True
        '
        'ChkBxAugManure
        '
        Me.ChkBxAugManure.AutoSize = True
        Me.ChkBxAugManure.Location = New System.Drawing.Point(21, 181)
        Me.ChkBxAugManure.Name = "ChkBxAugManure"
        Me.ChkBxAugManure.Size = New System.Drawing.Size(59, 17)
        Me.ChkBxAugManure.TabIndex = 19
        Me.ChkBxAugManure.Text = "August"
        Me.ChkBxAugManure.UseVisualStyleBackColor = True
        '
        'ChkBxJulManure
        '
        Me.ChkBxJulManure.AutoSize = True
        Me.ChkBxJulManure.Location = New System.Drawing.Point(21, 158)
        Me.ChkBxJulManure.Name = "ChkBxJulManure"
        Me.ChkBxJulManure.Size = New System.Drawing.Size(44, 17)
        Me.ChkBxJulManure.TabIndex = 18
        Me.ChkBxJulManure.Text = "July"
        Me.ChkBxJulManure.UseVisualStyleBackColor = True
        '
        'ChkBxJunManure
        '
        Me.ChkBxJunManure.AutoSize = True
        Me.ChkBxJunManure.Location = New System.Drawing.Point(21, 135)
        Me.ChkBxJunManure.Name = "ChkBxJunManure"
        Me.ChkBxJunManure.Size = New System.Drawing.Size(49, 17)
        Me.ChkBxJunManure.TabIndex = 17
        Me.ChkBxJunManure.Text = "June"
        Me.ChkBxJunManure.UseVisualStyleBackColor = True
        '
        'ChkBxMayManure
        '
        Me.ChkBxMayManure.AutoSize = True
        Me.ChkBxMayManure.Location = New System.Drawing.Point(21, 112)
        Me.ChkBxMayManure.Name = "ChkBxMayManure"
        Me.ChkBxMayManure.Size = New System.Drawing.Size(46, 17)
        Me.ChkBxMayManure.TabIndex = 16
        Me.ChkBxMayManure.Text = "May"
        Me.ChkBxMayManure.UseVisualStyleBackColor = True
        '
        'ChkBxAprManure
        '
        Me.ChkBxAprManure.AutoSize = True
        Me.ChkBxAprManure.Location = New System.Drawing.Point(21, 89)
        Me.ChkBxAprManure.Name = "ChkBxAprManure"
        Me.ChkBxAprManure.Size = New System.Drawing.Size(46, 17)
        Me.ChkBxAprManure.TabIndex = 15
        Me.ChkBxAprManure.Text = "April"
        Me.ChkBxAprManure.UseVisualStyleBackColor = True
        '
        'ChkBxMarManure
        '
        Me.ChkBxMarManure.AutoSize = True
        Me.ChkBxMarManure.Location = New System.Drawing.Point(21, 66)
        Me.ChkBxMarManure.Name = "ChkBxMarManure"
        Me.ChkBxMarManure.Size = New System.Drawing.Size(56, 17)
        Me.ChkBxMarManure.TabIndex = 14
        Me.ChkBxMarManure.Text = "March"
        Me.ChkBxMarManure.UseVisualStyleBackColor = True
        '
        'ChkBxFebManure
        '
        Me.ChkBxFebManure.AutoSize = True
        Me.ChkBxFebManure.Location = New System.Drawing.Point(21, 43)
        Me.ChkBxFebManure.Name = "ChkBxFebManure"
        Me.ChkBxFebManure.Size = New System.Drawing.Size(67, 17)
        Me.ChkBxFebManure.TabIndex = 13
        Me.ChkBxFebManure.Text = "February"
        Me.ChkBxFebManure.UseVisualStyleBackColor = True
        '
        'ChkBxJanManure
        '
        Me.ChkBxJanManure.AutoSize = True
        Me.ChkBxJanManure.Location = New System.Drawing.Point(21, 20)
        Me.ChkBxJanManure.Name = "ChkBxJanManure"
        Me.ChkBxJanManure.Size = New System.Drawing.Size(63, 17)
        Me.ChkBxJanManure.TabIndex = 12
        Me.ChkBxJanManure.Text = "January"
        Me.ChkBxJanManure.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TextBoxIrrigWater)
        Me.GroupBox4.Controls.Add(Me.TrackBarIrrigWater)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(14, 425)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(400, 71)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Fraction of irrigation water estimated to return to surface/subsurface flow (0 - 1" & _
            ".0)"
        '
        'TextBoxIrrigWater
        '
        Me.TextBoxIrrigWater.Location = New System.Drawing.Point(348, 19)
        Me.TextBoxIrrigWater.Name = "TextBoxIrrigWater"
        Me.TextBoxIrrigWater.Size = New System.Drawing.Size(33, 20)
        Me.TextBoxIrrigWater.TabIndex = 44
        '
        'TrackBarIrrigWater
        '
        Me.TrackBarIrrigWater.Location = New System.Drawing.Point(18, 19)
        Me.TrackBarIrrigWater.Maximum = 100
        Me.TrackBarIrrigWater.Name = "TrackBarIrrigWater"
        Me.TrackBarIrrigWater.Size = New System.Drawing.Size(324, 45)
        Me.TrackBarIrrigWater.TabIndex = 43
        Me.TrackBarIrrigWater.TabStop = False
        Me.TrackBarIrrigWater.TickFrequency = 5
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.AggNoRb)
        Me.GroupBox5.Controls.Add(Me.AggYesRb)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(170, 43)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(119, 50)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Aggregate Basins"
        '
        'AggNoRb
        '
        Me.AggNoRb.AutoSize = True
        Me.AggNoRb.Location = New System.Drawing.Point(67, 19)
        Me.AggNoRb.Name = "AggNoRb"
        Me.AggNoRb.Size = New System.Drawing.Size(39, 17)
        Me.AggNoRb.TabIndex = 1
        Me.AggNoRb.TabStop = True
        Me.AggNoRb.Text = "No"
        Me.AggNoRb.UseVisualStyleBackColor = True
        '
        'AggYesRb
        '
        Me.AggYesRb.AutoSize = True
        Me.AggYesRb.Location = New System.Drawing.Point(18, 19)
        Me.AggYesRb.Name = "AggYesRb"
        Me.AggYesRb.Size = New System.Drawing.Size(43, 17)
        Me.AggYesRb.TabIndex = 0
        Me.AggYesRb.TabStop = True
        Me.AggYesRb.Text = "Yes"
        Me.AggYesRb.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.LSFlow)
        Me.GroupBox7.Controls.Add(Me.LSStream)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GroupBox7.Location = New System.Drawing.Point(14, 320)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(150, 89)
        Me.GroupBox7.TabIndex = 48
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "LS Method"
        '
        'LSFlow
        '
        Me.LSFlow.AutoSize = True
        Me.LSFlow.Location = New System.Drawing.Point(18, 53)
        Me.LSFlow.Name = "LSFlow"
        Me.LSFlow.Size = New System.Drawing.Size(114, 17)
        Me.LSFlow.TabIndex = 1
        Me.LSFlow.TabStop = True
        Me.LSFlow.Text = "Flow Accumulation"
        Me.LSFlow.UseVisualStyleBackColor = True
        '
        'LSStream
        '
        Me.LSStream.AutoSize = True
        Me.LSStream.Location = New System.Drawing.Point(18, 20)
        Me.LSStream.Name = "LSStream"
        Me.LSStream.Size = New System.Drawing.Size(96, 17)
        Me.LSStream.TabIndex = 0
        Me.LSStream.TabStop = True
        Me.LSStream.Text = "Stream Density"
        Me.LSStream.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(13, 524)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "GWLF-E File Name:"
        '
        'IFN
        '
        Me.IFN.Location = New System.Drawing.Point(120, 521)
        Me.IFN.Name = "IFN"
        Me.IFN.Size = New System.Drawing.Size(127, 20)
        Me.IFN.TabIndex = 9
        '
        'ACD_CB
        '
        Me.ACD_CB.AutoSize = True
        Me.ACD_CB.Location = New System.Drawing.Point(16, 547)
        Me.ACD_CB.Name = "ACD_CB"
        Me.ACD_CB.Size = New System.Drawing.Size(316, 17)
        Me.ACD_CB.TabIndex = 10
        Me.ACD_CB.Text = "Automatically create directory in 'Runfiles' for the GWLF-E file."
        Me.ACD_CB.UseVisualStyleBackColor = True
        '
        'WcsvGB
        '
        Me.WcsvGB.Controls.Add(Me.Label1)
        Me.WcsvGB.Controls.Add(Me.LstBxWxYears)
        Me.WcsvGB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.WcsvGB.Location = New System.Drawing.Point(16, 43)
        Me.WcsvGB.Name = "WcsvGB"
        Me.WcsvGB.Size = New System.Drawing.Size(148, 147)
        Me.WcsvGB.TabIndex = 2
        Me.WcsvGB.TabStop = False
        Me.WcsvGB.Text = "Weather Years (csv files)"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(28, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 17)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "Weather Years"
        '
        'LstBxWxYears
        '
        Me.LstBxWxYears.FormattingEnabled = True
        Me.LstBxWxYears.Location = New System.Drawing.Point(31, 39)
        Me.LstBxWxYears.Name = "LstBxWxYears"
        Me.LstBxWxYears.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.LstBxWxYears.Size = New System.Drawing.Size(90, 95)
        Me.LstBxWxYears.TabIndex = 40
        '
        'WwdmGB
        '
        Me.WwdmGB.Controls.Add(Me.Label5)
        Me.WwdmGB.Controls.Add(Me.WDMEndTB)
        Me.WwdmGB.Controls.Add(Me.Label4)
        Me.WwdmGB.Controls.Add(Me.WDMStartTB)
        Me.WwdmGB.Controls.Add(Me.SelectWDMTys)
        Me.WwdmGB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.WwdmGB.Location = New System.Drawing.Point(16, 196)
        Me.WwdmGB.Name = "WwdmGB"
        Me.WwdmGB.Size = New System.Drawing.Size(148, 118)
        Me.WwdmGB.TabIndex = 3
        Me.WwdmGB.TabStop = False
        Me.WwdmGB.Text = "Weather Years (wdm files)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "End Year:"
        '
        'WDMEndTB
        '
        Me.WDMEndTB.Location = New System.Drawing.Point(69, 85)
        Me.WDMEndTB.Name = "WDMEndTB"
        Me.WDMEndTB.ReadOnly = True
        Me.WDMEndTB.Size = New System.Drawing.Size(73, 20)
        Me.WDMEndTB.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Start Year:"
        '
        'WDMStartTB
        '
        Me.WDMStartTB.Location = New System.Drawing.Point(69, 59)
        Me.WDMStartTB.Name = "WDMStartTB"
        Me.WDMStartTB.ReadOnly = True
        Me.WDMStartTB.Size = New System.Drawing.Size(73, 20)
        Me.WDMStartTB.TabIndex = 2
        '
        'SelectWDMTys
        '
        Me.SelectWDMTys.Location = New System.Drawing.Point(14, 21)
        Me.SelectWDMTys.Name = "SelectWDMTys"
        Me.SelectWDMTys.Size = New System.Drawing.Size(115, 27)
        Me.SelectWDMTys.TabIndex = 0
        Me.SelectWDMTys.Text = "Select Years"
        Me.SelectWDMTys.UseVisualStyleBackColor = True
        '
        'frmPreProcessData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(433, 573)
        Me.Controls.Add(Me.WwdmGB)
        Me.Controls.Add(Me.ACD_CB)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.IFN)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxtbxRefDate)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.WcsvGB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPreProcessData"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GWLF Input Parameters"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.TrackBarIrrigWater, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.WcsvGB.ResumeLayout(False)
        Me.WwdmGB.ResumeLayout(False)
        Me.WwdmGB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents TxtbxRefDate As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RbtnYes As System.Windows.Forms.RadioButton
    Friend WithEvents RbtnNo As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxIrrigWater As System.Windows.Forms.TextBox
    Friend WithEvents TrackBarIrrigWater As System.Windows.Forms.TrackBar
    Friend WithEvents ChkBxDecGrow As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxNovGrow As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxOctGrow As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxSepGrow As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxAugGrow As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxJulGrow As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxJunGrow As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxMayGrow As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxAprGrow As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxMarGrow As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxFebGrow As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxJanGrow As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxDecManure As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxNovManure As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxOctManure As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxSepManure As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxAugManure As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxJulManure As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxJunManure As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxMayManure As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxAprManure As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxMarManure As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxFebManure As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxJanManure As System.Windows.Forms.CheckBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents AggNoRb As System.Windows.Forms.RadioButton
    Friend WithEvents AggYesRb As System.Windows.Forms.RadioButton
    Friend WithEvents SaveFileDialog2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents LSFlow As System.Windows.Forms.RadioButton
    Friend WithEvents LSStream As System.Windows.Forms.RadioButton
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents IFN As System.Windows.Forms.TextBox
    Friend WithEvents ACD_CB As System.Windows.Forms.CheckBox
    Friend WithEvents WcsvGB As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LstBxWxYears As System.Windows.Forms.ListBox
    Friend WithEvents WwdmGB As System.Windows.Forms.GroupBox
    Friend WithEvents SelectWDMTys As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents WDMEndTB As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents WDMStartTB As System.Windows.Forms.TextBox

End Class
