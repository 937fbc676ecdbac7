<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReclassifyGrid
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReclassifyGrid))
        Me.NewLu40 = New System.Windows.Forms.TextBox
        Me.NewLu39 = New System.Windows.Forms.TextBox
        Me.NewLu38 = New System.Windows.Forms.TextBox
        Me.NewLu37 = New System.Windows.Forms.TextBox
        Me.NewLu36 = New System.Windows.Forms.TextBox
        Me.NewLu35 = New System.Windows.Forms.TextBox
        Me.NewLu34 = New System.Windows.Forms.TextBox
        Me.NewLu33 = New System.Windows.Forms.TextBox
        Me.NewLu32 = New System.Windows.Forms.TextBox
        Me.NewLu31 = New System.Windows.Forms.TextBox
        Me.NewLu30 = New System.Windows.Forms.TextBox
        Me.NewLu29 = New System.Windows.Forms.TextBox
        Me.NewLu28 = New System.Windows.Forms.TextBox
        Me.OldLu21 = New System.Windows.Forms.TextBox
        Me.NewLu27 = New System.Windows.Forms.TextBox
        Me.NewLu26 = New System.Windows.Forms.TextBox
        Me.NewLu25 = New System.Windows.Forms.TextBox
        Me.NewLu24 = New System.Windows.Forms.TextBox
        Me.NewLu23 = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.NewLu22 = New System.Windows.Forms.TextBox
        Me.NewLu21 = New System.Windows.Forms.TextBox
        Me.OldLu37 = New System.Windows.Forms.TextBox
        Me.OldLu36 = New System.Windows.Forms.TextBox
        Me.OldLu35 = New System.Windows.Forms.TextBox
        Me.OldLu34 = New System.Windows.Forms.TextBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.OldLu40 = New System.Windows.Forms.TextBox
        Me.OldLu39 = New System.Windows.Forms.TextBox
        Me.OldLu38 = New System.Windows.Forms.TextBox
        Me.OldLu33 = New System.Windows.Forms.TextBox
        Me.OldLu32 = New System.Windows.Forms.TextBox
        Me.OldLu31 = New System.Windows.Forms.TextBox
        Me.OldLu30 = New System.Windows.Forms.TextBox
        Me.OldLu29 = New System.Windows.Forms.TextBox
        Me.OldLu28 = New System.Windows.Forms.TextBox
        Me.OldLu27 = New System.Windows.Forms.TextBox
        Me.OldLu26 = New System.Windows.Forms.TextBox
        Me.OldLu25 = New System.Windows.Forms.TextBox
        Me.OldLu24 = New System.Windows.Forms.TextBox
        Me.OldLu23 = New System.Windows.Forms.TextBox
        Me.OldLu22 = New System.Windows.Forms.TextBox
        Me.BtnOK = New System.Windows.Forms.Button
        Me.OldLu20 = New System.Windows.Forms.TextBox
        Me.OldLu19 = New System.Windows.Forms.TextBox
        Me.OldLu18 = New System.Windows.Forms.TextBox
        Me.OldLu17 = New System.Windows.Forms.TextBox
        Me.OldLu16 = New System.Windows.Forms.TextBox
        Me.OldLu15 = New System.Windows.Forms.TextBox
        Me.OldLu14 = New System.Windows.Forms.TextBox
        Me.OldLu13 = New System.Windows.Forms.TextBox
        Me.OldLu12 = New System.Windows.Forms.TextBox
        Me.OldLu11 = New System.Windows.Forms.TextBox
        Me.OldLu10 = New System.Windows.Forms.TextBox
        Me.OldLu9 = New System.Windows.Forms.TextBox
        Me.OldLu8 = New System.Windows.Forms.TextBox
        Me.OldLu7 = New System.Windows.Forms.TextBox
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.OldLu6 = New System.Windows.Forms.TextBox
        Me.OldLu5 = New System.Windows.Forms.TextBox
        Me.OldLu4 = New System.Windows.Forms.TextBox
        Me.OldLu3 = New System.Windows.Forms.TextBox
        Me.OldLu2 = New System.Windows.Forms.TextBox
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OldLu1 = New System.Windows.Forms.TextBox
        Me.NewLu17 = New System.Windows.Forms.TextBox
        Me.NewLu16 = New System.Windows.Forms.TextBox
        Me.NewLu15 = New System.Windows.Forms.TextBox
        Me.NewLu14 = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.NewLu20 = New System.Windows.Forms.TextBox
        Me.NewLu19 = New System.Windows.Forms.TextBox
        Me.NewLu18 = New System.Windows.Forms.TextBox
        Me.NewLu13 = New System.Windows.Forms.TextBox
        Me.NewLu12 = New System.Windows.Forms.TextBox
        Me.NewLu11 = New System.Windows.Forms.TextBox
        Me.NewLu10 = New System.Windows.Forms.TextBox
        Me.NewLu9 = New System.Windows.Forms.TextBox
        Me.NewLu8 = New System.Windows.Forms.TextBox
        Me.NewLu7 = New System.Windows.Forms.TextBox
        Me.NewLu6 = New System.Windows.Forms.TextBox
        Me.NewLu5 = New System.Windows.Forms.TextBox
        Me.NewLu4 = New System.Windows.Forms.TextBox
        Me.NewLu3 = New System.Windows.Forms.TextBox
        Me.NewLu2 = New System.Windows.Forms.TextBox
        Me.NewLu1 = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'NewLu40
        '
        Me.NewLu40.Location = New System.Drawing.Point(16, 513)
        Me.NewLu40.Name = "NewLu40"
        Me.NewLu40.Size = New System.Drawing.Size(64, 20)
        Me.NewLu40.TabIndex = 39
        '
        'NewLu39
        '
        Me.NewLu39.Location = New System.Drawing.Point(16, 487)
        Me.NewLu39.Name = "NewLu39"
        Me.NewLu39.Size = New System.Drawing.Size(64, 20)
        Me.NewLu39.TabIndex = 38
        '
        'NewLu38
        '
        Me.NewLu38.Location = New System.Drawing.Point(16, 461)
        Me.NewLu38.Name = "NewLu38"
        Me.NewLu38.Size = New System.Drawing.Size(64, 20)
        Me.NewLu38.TabIndex = 37
        '
        'NewLu37
        '
        Me.NewLu37.Location = New System.Drawing.Point(16, 435)
        Me.NewLu37.Name = "NewLu37"
        Me.NewLu37.Size = New System.Drawing.Size(64, 20)
        Me.NewLu37.TabIndex = 36
        '
        'NewLu36
        '
        Me.NewLu36.Location = New System.Drawing.Point(16, 409)
        Me.NewLu36.Name = "NewLu36"
        Me.NewLu36.Size = New System.Drawing.Size(64, 20)
        Me.NewLu36.TabIndex = 35
        '
        'NewLu35
        '
        Me.NewLu35.Location = New System.Drawing.Point(16, 383)
        Me.NewLu35.Name = "NewLu35"
        Me.NewLu35.Size = New System.Drawing.Size(64, 20)
        Me.NewLu35.TabIndex = 34
        '
        'NewLu34
        '
        Me.NewLu34.Location = New System.Drawing.Point(16, 357)
        Me.NewLu34.Name = "NewLu34"
        Me.NewLu34.Size = New System.Drawing.Size(64, 20)
        Me.NewLu34.TabIndex = 33
        '
        'NewLu33
        '
        Me.NewLu33.Location = New System.Drawing.Point(16, 331)
        Me.NewLu33.Name = "NewLu33"
        Me.NewLu33.Size = New System.Drawing.Size(64, 20)
        Me.NewLu33.TabIndex = 32
        '
        'NewLu32
        '
        Me.NewLu32.Location = New System.Drawing.Point(16, 305)
        Me.NewLu32.Name = "NewLu32"
        Me.NewLu32.Size = New System.Drawing.Size(64, 20)
        Me.NewLu32.TabIndex = 31
        '
        'NewLu31
        '
        Me.NewLu31.Location = New System.Drawing.Point(16, 279)
        Me.NewLu31.Name = "NewLu31"
        Me.NewLu31.Size = New System.Drawing.Size(64, 20)
        Me.NewLu31.TabIndex = 30
        '
        'NewLu30
        '
        Me.NewLu30.Location = New System.Drawing.Point(16, 253)
        Me.NewLu30.Name = "NewLu30"
        Me.NewLu30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NewLu30.Size = New System.Drawing.Size(64, 20)
        Me.NewLu30.TabIndex = 29
        '
        'NewLu29
        '
        Me.NewLu29.Location = New System.Drawing.Point(16, 227)
        Me.NewLu29.Name = "NewLu29"
        Me.NewLu29.Size = New System.Drawing.Size(64, 20)
        Me.NewLu29.TabIndex = 28
        '
        'NewLu28
        '
        Me.NewLu28.Location = New System.Drawing.Point(16, 201)
        Me.NewLu28.Name = "NewLu28"
        Me.NewLu28.Size = New System.Drawing.Size(64, 20)
        Me.NewLu28.TabIndex = 27
        '
        'OldLu21
        '
        Me.OldLu21.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu21.Location = New System.Drawing.Point(16, 19)
        Me.OldLu21.Name = "OldLu21"
        Me.OldLu21.ReadOnly = True
        Me.OldLu21.Size = New System.Drawing.Size(64, 20)
        Me.OldLu21.TabIndex = 0
        Me.OldLu21.TabStop = False
        '
        'NewLu27
        '
        Me.NewLu27.Location = New System.Drawing.Point(16, 175)
        Me.NewLu27.Name = "NewLu27"
        Me.NewLu27.Size = New System.Drawing.Size(64, 20)
        Me.NewLu27.TabIndex = 26
        '
        'NewLu26
        '
        Me.NewLu26.Location = New System.Drawing.Point(16, 149)
        Me.NewLu26.Name = "NewLu26"
        Me.NewLu26.Size = New System.Drawing.Size(64, 20)
        Me.NewLu26.TabIndex = 25
        '
        'NewLu25
        '
        Me.NewLu25.Location = New System.Drawing.Point(16, 123)
        Me.NewLu25.Name = "NewLu25"
        Me.NewLu25.Size = New System.Drawing.Size(64, 20)
        Me.NewLu25.TabIndex = 24
        '
        'NewLu24
        '
        Me.NewLu24.Location = New System.Drawing.Point(16, 97)
        Me.NewLu24.Name = "NewLu24"
        Me.NewLu24.Size = New System.Drawing.Size(64, 20)
        Me.NewLu24.TabIndex = 23
        '
        'NewLu23
        '
        Me.NewLu23.Location = New System.Drawing.Point(16, 71)
        Me.NewLu23.Name = "NewLu23"
        Me.NewLu23.Size = New System.Drawing.Size(64, 20)
        Me.NewLu23.TabIndex = 22
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.NewLu40)
        Me.GroupBox3.Controls.Add(Me.NewLu39)
        Me.GroupBox3.Controls.Add(Me.NewLu38)
        Me.GroupBox3.Controls.Add(Me.NewLu37)
        Me.GroupBox3.Controls.Add(Me.NewLu36)
        Me.GroupBox3.Controls.Add(Me.NewLu35)
        Me.GroupBox3.Controls.Add(Me.NewLu34)
        Me.GroupBox3.Controls.Add(Me.NewLu33)
        Me.GroupBox3.Controls.Add(Me.NewLu32)
        Me.GroupBox3.Controls.Add(Me.NewLu31)
        Me.GroupBox3.Controls.Add(Me.NewLu30)
        Me.GroupBox3.Controls.Add(Me.NewLu29)
        Me.GroupBox3.Controls.Add(Me.NewLu28)
        Me.GroupBox3.Controls.Add(Me.NewLu27)
        Me.GroupBox3.Controls.Add(Me.NewLu26)
        Me.GroupBox3.Controls.Add(Me.NewLu25)
        Me.GroupBox3.Controls.Add(Me.NewLu24)
        Me.GroupBox3.Controls.Add(Me.NewLu23)
        Me.GroupBox3.Controls.Add(Me.NewLu22)
        Me.GroupBox3.Controls.Add(Me.NewLu21)
        Me.GroupBox3.Location = New System.Drawing.Point(344, 10)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(98, 548)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "New Values"
        '
        'NewLu22
        '
        Me.NewLu22.Location = New System.Drawing.Point(16, 45)
        Me.NewLu22.Name = "NewLu22"
        Me.NewLu22.Size = New System.Drawing.Size(64, 20)
        Me.NewLu22.TabIndex = 21
        '
        'NewLu21
        '
        Me.NewLu21.Location = New System.Drawing.Point(16, 19)
        Me.NewLu21.Name = "NewLu21"
        Me.NewLu21.Size = New System.Drawing.Size(64, 20)
        Me.NewLu21.TabIndex = 20
        '
        'OldLu37
        '
        Me.OldLu37.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu37.Location = New System.Drawing.Point(16, 435)
        Me.OldLu37.Name = "OldLu37"
        Me.OldLu37.ReadOnly = True
        Me.OldLu37.Size = New System.Drawing.Size(64, 20)
        Me.OldLu37.TabIndex = 16
        Me.OldLu37.TabStop = False
        '
        'OldLu36
        '
        Me.OldLu36.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu36.Location = New System.Drawing.Point(16, 409)
        Me.OldLu36.Name = "OldLu36"
        Me.OldLu36.ReadOnly = True
        Me.OldLu36.Size = New System.Drawing.Size(64, 20)
        Me.OldLu36.TabIndex = 15
        Me.OldLu36.TabStop = False
        '
        'OldLu35
        '
        Me.OldLu35.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu35.Location = New System.Drawing.Point(16, 383)
        Me.OldLu35.Name = "OldLu35"
        Me.OldLu35.ReadOnly = True
        Me.OldLu35.Size = New System.Drawing.Size(64, 20)
        Me.OldLu35.TabIndex = 14
        Me.OldLu35.TabStop = False
        '
        'OldLu34
        '
        Me.OldLu34.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu34.Location = New System.Drawing.Point(16, 357)
        Me.OldLu34.Name = "OldLu34"
        Me.OldLu34.ReadOnly = True
        Me.OldLu34.Size = New System.Drawing.Size(64, 20)
        Me.OldLu34.TabIndex = 13
        Me.OldLu34.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.OldLu40)
        Me.GroupBox4.Controls.Add(Me.OldLu39)
        Me.GroupBox4.Controls.Add(Me.OldLu38)
        Me.GroupBox4.Controls.Add(Me.OldLu37)
        Me.GroupBox4.Controls.Add(Me.OldLu36)
        Me.GroupBox4.Controls.Add(Me.OldLu35)
        Me.GroupBox4.Controls.Add(Me.OldLu34)
        Me.GroupBox4.Controls.Add(Me.OldLu33)
        Me.GroupBox4.Controls.Add(Me.OldLu32)
        Me.GroupBox4.Controls.Add(Me.OldLu31)
        Me.GroupBox4.Controls.Add(Me.OldLu30)
        Me.GroupBox4.Controls.Add(Me.OldLu29)
        Me.GroupBox4.Controls.Add(Me.OldLu28)
        Me.GroupBox4.Controls.Add(Me.OldLu27)
        Me.GroupBox4.Controls.Add(Me.OldLu26)
        Me.GroupBox4.Controls.Add(Me.OldLu25)
        Me.GroupBox4.Controls.Add(Me.OldLu24)
        Me.GroupBox4.Controls.Add(Me.OldLu23)
        Me.GroupBox4.Controls.Add(Me.OldLu22)
        Me.GroupBox4.Controls.Add(Me.OldLu21)
        Me.GroupBox4.Location = New System.Drawing.Point(240, 10)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(98, 548)
        Me.GroupBox4.TabIndex = 10
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Old Values"
        '
        'OldLu40
        '
        Me.OldLu40.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu40.Location = New System.Drawing.Point(16, 513)
        Me.OldLu40.Name = "OldLu40"
        Me.OldLu40.ReadOnly = True
        Me.OldLu40.Size = New System.Drawing.Size(64, 20)
        Me.OldLu40.TabIndex = 19
        Me.OldLu40.TabStop = False
        '
        'OldLu39
        '
        Me.OldLu39.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu39.Location = New System.Drawing.Point(16, 487)
        Me.OldLu39.Name = "OldLu39"
        Me.OldLu39.ReadOnly = True
        Me.OldLu39.Size = New System.Drawing.Size(64, 20)
        Me.OldLu39.TabIndex = 18
        Me.OldLu39.TabStop = False
        '
        'OldLu38
        '
        Me.OldLu38.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu38.Location = New System.Drawing.Point(16, 461)
        Me.OldLu38.Name = "OldLu38"
        Me.OldLu38.ReadOnly = True
        Me.OldLu38.Size = New System.Drawing.Size(64, 20)
        Me.OldLu38.TabIndex = 17
        Me.OldLu38.TabStop = False
        '
        'OldLu33
        '
        Me.OldLu33.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu33.Location = New System.Drawing.Point(16, 331)
        Me.OldLu33.Name = "OldLu33"
        Me.OldLu33.ReadOnly = True
        Me.OldLu33.Size = New System.Drawing.Size(64, 20)
        Me.OldLu33.TabIndex = 12
        Me.OldLu33.TabStop = False
        '
        'OldLu32
        '
        Me.OldLu32.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu32.Location = New System.Drawing.Point(16, 305)
        Me.OldLu32.Name = "OldLu32"
        Me.OldLu32.ReadOnly = True
        Me.OldLu32.Size = New System.Drawing.Size(64, 20)
        Me.OldLu32.TabIndex = 11
        Me.OldLu32.TabStop = False
        '
        'OldLu31
        '
        Me.OldLu31.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu31.Location = New System.Drawing.Point(16, 279)
        Me.OldLu31.Name = "OldLu31"
        Me.OldLu31.ReadOnly = True
        Me.OldLu31.Size = New System.Drawing.Size(64, 20)
        Me.OldLu31.TabIndex = 10
        Me.OldLu31.TabStop = False
        '
        'OldLu30
        '
        Me.OldLu30.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu30.Location = New System.Drawing.Point(16, 253)
        Me.OldLu30.Name = "OldLu30"
        Me.OldLu30.ReadOnly = True
        Me.OldLu30.Size = New System.Drawing.Size(64, 20)
        Me.OldLu30.TabIndex = 9
        Me.OldLu30.TabStop = False
        '
        'OldLu29
        '
        Me.OldLu29.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu29.Location = New System.Drawing.Point(16, 227)
        Me.OldLu29.Name = "OldLu29"
        Me.OldLu29.ReadOnly = True
        Me.OldLu29.Size = New System.Drawing.Size(64, 20)
        Me.OldLu29.TabIndex = 8
        Me.OldLu29.TabStop = False
        '
        'OldLu28
        '
        Me.OldLu28.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu28.Location = New System.Drawing.Point(16, 201)
        Me.OldLu28.Name = "OldLu28"
        Me.OldLu28.ReadOnly = True
        Me.OldLu28.Size = New System.Drawing.Size(64, 20)
        Me.OldLu28.TabIndex = 7
        Me.OldLu28.TabStop = False
        '
        'OldLu27
        '
        Me.OldLu27.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu27.Location = New System.Drawing.Point(16, 175)
        Me.OldLu27.Name = "OldLu27"
        Me.OldLu27.ReadOnly = True
        Me.OldLu27.Size = New System.Drawing.Size(64, 20)
        Me.OldLu27.TabIndex = 6
        Me.OldLu27.TabStop = False
        '
        'OldLu26
        '
        Me.OldLu26.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu26.Location = New System.Drawing.Point(16, 149)
        Me.OldLu26.Name = "OldLu26"
        Me.OldLu26.ReadOnly = True
        Me.OldLu26.Size = New System.Drawing.Size(64, 20)
        Me.OldLu26.TabIndex = 5
        Me.OldLu26.TabStop = False
        '
        'OldLu25
        '
        Me.OldLu25.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu25.Location = New System.Drawing.Point(16, 123)
        Me.OldLu25.Name = "OldLu25"
        Me.OldLu25.ReadOnly = True
        Me.OldLu25.Size = New System.Drawing.Size(64, 20)
        Me.OldLu25.TabIndex = 4
        Me.OldLu25.TabStop = False
        '
        'OldLu24
        '
        Me.OldLu24.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu24.Location = New System.Drawing.Point(16, 97)
        Me.OldLu24.Name = "OldLu24"
        Me.OldLu24.ReadOnly = True
        Me.OldLu24.Size = New System.Drawing.Size(64, 20)
        Me.OldLu24.TabIndex = 3
        Me.OldLu24.TabStop = False
        '
        'OldLu23
        '
        Me.OldLu23.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu23.Location = New System.Drawing.Point(16, 71)
        Me.OldLu23.Name = "OldLu23"
        Me.OldLu23.ReadOnly = True
        Me.OldLu23.Size = New System.Drawing.Size(64, 20)
        Me.OldLu23.TabIndex = 2
        Me.OldLu23.TabStop = False
        '
        'OldLu22
        '
        Me.OldLu22.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu22.Location = New System.Drawing.Point(16, 45)
        Me.OldLu22.Name = "OldLu22"
        Me.OldLu22.ReadOnly = True
        Me.OldLu22.Size = New System.Drawing.Size(64, 20)
        Me.OldLu22.TabIndex = 1
        Me.OldLu22.TabStop = False
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(286, 564)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 9
        Me.BtnOK.TabStop = False
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'OldLu20
        '
        Me.OldLu20.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu20.Location = New System.Drawing.Point(16, 513)
        Me.OldLu20.Name = "OldLu20"
        Me.OldLu20.ReadOnly = True
        Me.OldLu20.Size = New System.Drawing.Size(64, 20)
        Me.OldLu20.TabIndex = 19
        Me.OldLu20.TabStop = False
        '
        'OldLu19
        '
        Me.OldLu19.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu19.Location = New System.Drawing.Point(16, 487)
        Me.OldLu19.Name = "OldLu19"
        Me.OldLu19.ReadOnly = True
        Me.OldLu19.Size = New System.Drawing.Size(64, 20)
        Me.OldLu19.TabIndex = 18
        Me.OldLu19.TabStop = False
        '
        'OldLu18
        '
        Me.OldLu18.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu18.Location = New System.Drawing.Point(16, 461)
        Me.OldLu18.Name = "OldLu18"
        Me.OldLu18.ReadOnly = True
        Me.OldLu18.Size = New System.Drawing.Size(64, 20)
        Me.OldLu18.TabIndex = 17
        Me.OldLu18.TabStop = False
        '
        'OldLu17
        '
        Me.OldLu17.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu17.Location = New System.Drawing.Point(16, 435)
        Me.OldLu17.Name = "OldLu17"
        Me.OldLu17.ReadOnly = True
        Me.OldLu17.Size = New System.Drawing.Size(64, 20)
        Me.OldLu17.TabIndex = 16
        Me.OldLu17.TabStop = False
        '
        'OldLu16
        '
        Me.OldLu16.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu16.Location = New System.Drawing.Point(16, 409)
        Me.OldLu16.Name = "OldLu16"
        Me.OldLu16.ReadOnly = True
        Me.OldLu16.Size = New System.Drawing.Size(64, 20)
        Me.OldLu16.TabIndex = 15
        Me.OldLu16.TabStop = False
        '
        'OldLu15
        '
        Me.OldLu15.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu15.Location = New System.Drawing.Point(16, 383)
        Me.OldLu15.Name = "OldLu15"
        Me.OldLu15.ReadOnly = True
        Me.OldLu15.Size = New System.Drawing.Size(64, 20)
        Me.OldLu15.TabIndex = 14
        Me.OldLu15.TabStop = False
        '
        'OldLu14
        '
        Me.OldLu14.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu14.Location = New System.Drawing.Point(16, 357)
        Me.OldLu14.Name = "OldLu14"
        Me.OldLu14.ReadOnly = True
        Me.OldLu14.Size = New System.Drawing.Size(64, 20)
        Me.OldLu14.TabIndex = 13
        Me.OldLu14.TabStop = False
        '
        'OldLu13
        '
        Me.OldLu13.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu13.Location = New System.Drawing.Point(16, 331)
        Me.OldLu13.Name = "OldLu13"
        Me.OldLu13.ReadOnly = True
        Me.OldLu13.Size = New System.Drawing.Size(64, 20)
        Me.OldLu13.TabIndex = 12
        Me.OldLu13.TabStop = False
        '
        'OldLu12
        '
        Me.OldLu12.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu12.Location = New System.Drawing.Point(16, 305)
        Me.OldLu12.Name = "OldLu12"
        Me.OldLu12.ReadOnly = True
        Me.OldLu12.Size = New System.Drawing.Size(64, 20)
        Me.OldLu12.TabIndex = 11
        Me.OldLu12.TabStop = False
        '
        'OldLu11
        '
        Me.OldLu11.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu11.Location = New System.Drawing.Point(16, 279)
        Me.OldLu11.Name = "OldLu11"
        Me.OldLu11.ReadOnly = True
        Me.OldLu11.Size = New System.Drawing.Size(64, 20)
        Me.OldLu11.TabIndex = 10
        Me.OldLu11.TabStop = False
        '
        'OldLu10
        '
        Me.OldLu10.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu10.Location = New System.Drawing.Point(16, 253)
        Me.OldLu10.Name = "OldLu10"
        Me.OldLu10.ReadOnly = True
        Me.OldLu10.Size = New System.Drawing.Size(64, 20)
        Me.OldLu10.TabIndex = 9
        Me.OldLu10.TabStop = False
        '
        'OldLu9
        '
        Me.OldLu9.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu9.Location = New System.Drawing.Point(16, 227)
        Me.OldLu9.Name = "OldLu9"
        Me.OldLu9.ReadOnly = True
        Me.OldLu9.Size = New System.Drawing.Size(64, 20)
        Me.OldLu9.TabIndex = 8
        Me.OldLu9.TabStop = False
        '
        'OldLu8
        '
        Me.OldLu8.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu8.Location = New System.Drawing.Point(16, 201)
        Me.OldLu8.Name = "OldLu8"
        Me.OldLu8.ReadOnly = True
        Me.OldLu8.Size = New System.Drawing.Size(64, 20)
        Me.OldLu8.TabIndex = 7
        Me.OldLu8.TabStop = False
        '
        'OldLu7
        '
        Me.OldLu7.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu7.Location = New System.Drawing.Point(16, 175)
        Me.OldLu7.Name = "OldLu7"
        Me.OldLu7.ReadOnly = True
        Me.OldLu7.Size = New System.Drawing.Size(64, 20)
        Me.OldLu7.TabIndex = 6
        Me.OldLu7.TabStop = False
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(367, 564)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 8
        Me.BtnCancel.TabStop = False
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'OldLu6
        '
        Me.OldLu6.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu6.Location = New System.Drawing.Point(16, 149)
        Me.OldLu6.Name = "OldLu6"
        Me.OldLu6.ReadOnly = True
        Me.OldLu6.Size = New System.Drawing.Size(64, 20)
        Me.OldLu6.TabIndex = 5
        Me.OldLu6.TabStop = False
        '
        'OldLu5
        '
        Me.OldLu5.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu5.Location = New System.Drawing.Point(16, 123)
        Me.OldLu5.Name = "OldLu5"
        Me.OldLu5.ReadOnly = True
        Me.OldLu5.Size = New System.Drawing.Size(64, 20)
        Me.OldLu5.TabIndex = 4
        Me.OldLu5.TabStop = False
        '
        'OldLu4
        '
        Me.OldLu4.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu4.Location = New System.Drawing.Point(16, 97)
        Me.OldLu4.Name = "OldLu4"
        Me.OldLu4.ReadOnly = True
        Me.OldLu4.Size = New System.Drawing.Size(64, 20)
        Me.OldLu4.TabIndex = 3
        Me.OldLu4.TabStop = False
        '
        'OldLu3
        '
        Me.OldLu3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu3.Location = New System.Drawing.Point(16, 71)
        Me.OldLu3.Name = "OldLu3"
        Me.OldLu3.ReadOnly = True
        Me.OldLu3.Size = New System.Drawing.Size(64, 20)
        Me.OldLu3.TabIndex = 2
        Me.OldLu3.TabStop = False
        '
        'OldLu2
        '
        Me.OldLu2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu2.Location = New System.Drawing.Point(16, 45)
        Me.OldLu2.Name = "OldLu2"
        Me.OldLu2.ReadOnly = True
        Me.OldLu2.Size = New System.Drawing.Size(64, 20)
        Me.OldLu2.TabIndex = 1
        Me.OldLu2.TabStop = False
        '
        'OldLu1
        '
        Me.OldLu1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OldLu1.Location = New System.Drawing.Point(16, 19)
        Me.OldLu1.Name = "OldLu1"
        Me.OldLu1.ReadOnly = True
        Me.OldLu1.Size = New System.Drawing.Size(64, 20)
        Me.OldLu1.TabIndex = 0
        Me.OldLu1.TabStop = False
        '
        'NewLu17
        '
        Me.NewLu17.Location = New System.Drawing.Point(16, 435)
        Me.NewLu17.Name = "NewLu17"
        Me.NewLu17.Size = New System.Drawing.Size(64, 20)
        Me.NewLu17.TabIndex = 16
        '
        'NewLu16
        '
        Me.NewLu16.Location = New System.Drawing.Point(16, 409)
        Me.NewLu16.Name = "NewLu16"
        Me.NewLu16.Size = New System.Drawing.Size(64, 20)
        Me.NewLu16.TabIndex = 15
        '
        'NewLu15
        '
        Me.NewLu15.Location = New System.Drawing.Point(16, 383)
        Me.NewLu15.Name = "NewLu15"
        Me.NewLu15.Size = New System.Drawing.Size(64, 20)
        Me.NewLu15.TabIndex = 14
        '
        'NewLu14
        '
        Me.NewLu14.Location = New System.Drawing.Point(16, 357)
        Me.NewLu14.Name = "NewLu14"
        Me.NewLu14.Size = New System.Drawing.Size(64, 20)
        Me.NewLu14.TabIndex = 13
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.NewLu20)
        Me.GroupBox2.Controls.Add(Me.NewLu19)
        Me.GroupBox2.Controls.Add(Me.NewLu18)
        Me.GroupBox2.Controls.Add(Me.NewLu17)
        Me.GroupBox2.Controls.Add(Me.NewLu16)
        Me.GroupBox2.Controls.Add(Me.NewLu15)
        Me.GroupBox2.Controls.Add(Me.NewLu14)
        Me.GroupBox2.Controls.Add(Me.NewLu13)
        Me.GroupBox2.Controls.Add(Me.NewLu12)
        Me.GroupBox2.Controls.Add(Me.NewLu11)
        Me.GroupBox2.Controls.Add(Me.NewLu10)
        Me.GroupBox2.Controls.Add(Me.NewLu9)
        Me.GroupBox2.Controls.Add(Me.NewLu8)
        Me.GroupBox2.Controls.Add(Me.NewLu7)
        Me.GroupBox2.Controls.Add(Me.NewLu6)
        Me.GroupBox2.Controls.Add(Me.NewLu5)
        Me.GroupBox2.Controls.Add(Me.NewLu4)
        Me.GroupBox2.Controls.Add(Me.NewLu3)
        Me.GroupBox2.Controls.Add(Me.NewLu2)
        Me.GroupBox2.Controls.Add(Me.NewLu1)
        Me.GroupBox2.Location = New System.Drawing.Point(117, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(98, 548)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "New Values"
        '
        'NewLu20
        '
        Me.NewLu20.Location = New System.Drawing.Point(16, 513)
        Me.NewLu20.Name = "NewLu20"
        Me.NewLu20.Size = New System.Drawing.Size(64, 20)
        Me.NewLu20.TabIndex = 19
        '
        'NewLu19
        '
        Me.NewLu19.Location = New System.Drawing.Point(16, 487)
        Me.NewLu19.Name = "NewLu19"
        Me.NewLu19.Size = New System.Drawing.Size(64, 20)
        Me.NewLu19.TabIndex = 18
        '
        'NewLu18
        '
        Me.NewLu18.Location = New System.Drawing.Point(16, 461)
        Me.NewLu18.Name = "NewLu18"
        Me.NewLu18.Size = New System.Drawing.Size(64, 20)
        Me.NewLu18.TabIndex = 17
        '
        'NewLu13
        '
        Me.NewLu13.Location = New System.Drawing.Point(16, 331)
        Me.NewLu13.Name = "NewLu13"
        Me.NewLu13.Size = New System.Drawing.Size(64, 20)
        Me.NewLu13.TabIndex = 12
        '
        'NewLu12
        '
        Me.NewLu12.Location = New System.Drawing.Point(16, 305)
        Me.NewLu12.Name = "NewLu12"
        Me.NewLu12.Size = New System.Drawing.Size(64, 20)
        Me.NewLu12.TabIndex = 11
        '
        'NewLu11
        '
        Me.NewLu11.Location = New System.Drawing.Point(16, 279)
        Me.NewLu11.Name = "NewLu11"
        Me.NewLu11.Size = New System.Drawing.Size(64, 20)
        Me.NewLu11.TabIndex = 10
        '
        'NewLu10
        '
        Me.NewLu10.Location = New System.Drawing.Point(16, 253)
        Me.NewLu10.Name = "NewLu10"
        Me.NewLu10.Size = New System.Drawing.Size(64, 20)
        Me.NewLu10.TabIndex = 9
        '
        'NewLu9
        '
        Me.NewLu9.Location = New System.Drawing.Point(16, 227)
        Me.NewLu9.Name = "NewLu9"
        Me.NewLu9.Size = New System.Drawing.Size(64, 20)
        Me.NewLu9.TabIndex = 8
        '
        'NewLu8
        '
        Me.NewLu8.Location = New System.Drawing.Point(16, 201)
        Me.NewLu8.Name = "NewLu8"
        Me.NewLu8.Size = New System.Drawing.Size(64, 20)
        Me.NewLu8.TabIndex = 7
        '
        'NewLu7
        '
        Me.NewLu7.Location = New System.Drawing.Point(16, 175)
        Me.NewLu7.Name = "NewLu7"
        Me.NewLu7.Size = New System.Drawing.Size(64, 20)
        Me.NewLu7.TabIndex = 6
        '
        'NewLu6
        '
        Me.NewLu6.Location = New System.Drawing.Point(16, 149)
        Me.NewLu6.Name = "NewLu6"
        Me.NewLu6.Size = New System.Drawing.Size(64, 20)
        Me.NewLu6.TabIndex = 5
        '
        'NewLu5
        '
        Me.NewLu5.Location = New System.Drawing.Point(16, 123)
        Me.NewLu5.Name = "NewLu5"
        Me.NewLu5.Size = New System.Drawing.Size(64, 20)
        Me.NewLu5.TabIndex = 4
        '
        'NewLu4
        '
        Me.NewLu4.Location = New System.Drawing.Point(16, 97)
        Me.NewLu4.Name = "NewLu4"
        Me.NewLu4.Size = New System.Drawing.Size(64, 20)
        Me.NewLu4.TabIndex = 3
        '
        'NewLu3
        '
        Me.NewLu3.Location = New System.Drawing.Point(16, 71)
        Me.NewLu3.Name = "NewLu3"
        Me.NewLu3.Size = New System.Drawing.Size(64, 20)
        Me.NewLu3.TabIndex = 2
        '
        'NewLu2
        '
        Me.NewLu2.Location = New System.Drawing.Point(16, 45)
        Me.NewLu2.Name = "NewLu2"
        Me.NewLu2.Size = New System.Drawing.Size(64, 20)
        Me.NewLu2.TabIndex = 1
        '
        'NewLu1
        '
        Me.NewLu1.Location = New System.Drawing.Point(16, 19)
        Me.NewLu1.Name = "NewLu1"
        Me.NewLu1.Size = New System.Drawing.Size(64, 20)
        Me.NewLu1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OldLu20)
        Me.GroupBox1.Controls.Add(Me.OldLu19)
        Me.GroupBox1.Controls.Add(Me.OldLu18)
        Me.GroupBox1.Controls.Add(Me.OldLu17)
        Me.GroupBox1.Controls.Add(Me.OldLu16)
        Me.GroupBox1.Controls.Add(Me.OldLu15)
        Me.GroupBox1.Controls.Add(Me.OldLu14)
        Me.GroupBox1.Controls.Add(Me.OldLu13)
        Me.GroupBox1.Controls.Add(Me.OldLu12)
        Me.GroupBox1.Controls.Add(Me.OldLu11)
        Me.GroupBox1.Controls.Add(Me.OldLu10)
        Me.GroupBox1.Controls.Add(Me.OldLu9)
        Me.GroupBox1.Controls.Add(Me.OldLu8)
        Me.GroupBox1.Controls.Add(Me.OldLu7)
        Me.GroupBox1.Controls.Add(Me.OldLu6)
        Me.GroupBox1.Controls.Add(Me.OldLu5)
        Me.GroupBox1.Controls.Add(Me.OldLu4)
        Me.GroupBox1.Controls.Add(Me.OldLu3)
        Me.GroupBox1.Controls.Add(Me.OldLu2)
        Me.GroupBox1.Controls.Add(Me.OldLu1)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(98, 548)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Old Values"
        '
        'ReclassifyGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(456, 596)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ReclassifyGrid"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Reclassify Grid"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NewLu40 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu39 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu38 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu37 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu36 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu35 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu34 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu33 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu32 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu31 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu30 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu29 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu28 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu21 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu27 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu26 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu25 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu24 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu23 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents NewLu22 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu21 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu37 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu36 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu35 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu34 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents OldLu40 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu39 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu38 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu33 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu32 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu31 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu30 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu29 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu28 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu27 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu26 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu25 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu24 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu23 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu22 As System.Windows.Forms.TextBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents OldLu20 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu19 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu18 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu17 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu16 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu15 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu14 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu13 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu12 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu11 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu10 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu9 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu8 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu7 As System.Windows.Forms.TextBox
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents OldLu6 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu5 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu4 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu3 As System.Windows.Forms.TextBox
    Friend WithEvents OldLu2 As System.Windows.Forms.TextBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OldLu1 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu17 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu16 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu15 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu14 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents NewLu20 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu19 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu18 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu13 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu12 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu11 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu10 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu9 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu8 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu7 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu6 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu5 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu4 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu3 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu2 As System.Windows.Forms.TextBox
    Friend WithEvents NewLu1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
