<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWwqEdit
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWwqEdit))
        Me.Label59 = New System.Windows.Forms.Label
        Me.txtMUMAX = New System.Windows.Forms.TextBox
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.txtAI6 = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.txtAI4 = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.txtAI5 = New System.Windows.Forms.TextBox
        Me.txtAI3 = New System.Windows.Forms.TextBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.txtAI2 = New System.Windows.Forms.TextBox
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.txtAI1 = New System.Windows.Forms.TextBox
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.cboIGROPT = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtAI0 = New System.Windows.Forms.TextBox
        Me.cboLAO = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtLAMBDA2 = New System.Windows.Forms.TextBox
        Me.Label51 = New System.Windows.Forms.Label
        Me.txtP_N = New System.Windows.Forms.TextBox
        Me.Label52 = New System.Windows.Forms.Label
        Me.txtLAMBDA1 = New System.Windows.Forms.TextBox
        Me.txtLAMBDA0 = New System.Windows.Forms.TextBox
        Me.grpWQ = New System.Windows.Forms.GroupBox
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.txtK_P = New System.Windows.Forms.TextBox
        Me.Label56 = New System.Windows.Forms.Label
        Me.txtK_L = New System.Windows.Forms.TextBox
        Me.Label57 = New System.Windows.Forms.Label
        Me.txtK_N = New System.Windows.Forms.TextBox
        Me.Label58 = New System.Windows.Forms.Label
        Me.txtTFACT = New System.Windows.Forms.TextBox
        Me.txtRHOQ = New System.Windows.Forms.TextBox
        Me.grpWQ.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(16, 120)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(100, 16)
        Me.Label59.TabIndex = 114
        Me.Label59.Text = "MUMAX"
        '
        'txtMUMAX
        '
        Me.txtMUMAX.Location = New System.Drawing.Point(16, 136)
        Me.txtMUMAX.Name = "txtMUMAX"
        Me.txtMUMAX.Size = New System.Drawing.Size(112, 20)
        Me.txtMUMAX.TabIndex = 109
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(376, 120)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(100, 16)
        Me.Label60.TabIndex = 117
        Me.Label60.Text = "K_L"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(136, 72)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(100, 16)
        Me.Label31.TabIndex = 106
        Me.Label31.Text = "AI3"
        '
        'txtAI6
        '
        Me.txtAI6.Location = New System.Drawing.Point(496, 88)
        Me.txtAI6.Name = "txtAI6"
        Me.txtAI6.Size = New System.Drawing.Size(112, 20)
        Me.txtAI6.TabIndex = 102
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(256, 72)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(120, 16)
        Me.Label32.TabIndex = 108
        Me.Label32.Text = "AI4"
        '
        'txtAI4
        '
        Me.txtAI4.Location = New System.Drawing.Point(256, 88)
        Me.txtAI4.Name = "txtAI4"
        Me.txtAI4.Size = New System.Drawing.Size(112, 20)
        Me.txtAI4.TabIndex = 103
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(376, 72)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(100, 16)
        Me.Label33.TabIndex = 105
        Me.Label33.Text = "AI5"
        '
        'txtAI5
        '
        Me.txtAI5.Location = New System.Drawing.Point(376, 88)
        Me.txtAI5.Name = "txtAI5"
        Me.txtAI5.Size = New System.Drawing.Size(112, 20)
        Me.txtAI5.TabIndex = 101
        '
        'txtAI3
        '
        Me.txtAI3.Location = New System.Drawing.Point(136, 88)
        Me.txtAI3.Name = "txtAI3"
        Me.txtAI3.Size = New System.Drawing.Size(112, 20)
        Me.txtAI3.TabIndex = 100
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(16, 72)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(100, 16)
        Me.Label44.TabIndex = 104
        Me.Label44.Text = "AI2"
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(308, 236)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(88, 32)
        Me.cmdExit.TabIndex = 33
        Me.cmdExit.Text = "Exit"
        '
        'cmdCancel
        '
        Me.cmdCancel.Enabled = False
        Me.cmdCancel.Location = New System.Drawing.Point(116, 236)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(88, 32)
        Me.cmdCancel.TabIndex = 32
        Me.cmdCancel.Text = "Cancel Edits"
        '
        'cmdSave
        '
        Me.cmdSave.Enabled = False
        Me.cmdSave.Location = New System.Drawing.Point(212, 236)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(88, 32)
        Me.cmdSave.TabIndex = 31
        Me.cmdSave.Text = "Save Edits"
        '
        'cmdEdit
        '
        Me.cmdEdit.Location = New System.Drawing.Point(20, 236)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(88, 32)
        Me.cmdEdit.TabIndex = 30
        Me.cmdEdit.Text = "Edit Values"
        '
        'txtAI2
        '
        Me.txtAI2.Location = New System.Drawing.Point(16, 88)
        Me.txtAI2.Name = "txtAI2"
        Me.txtAI2.Size = New System.Drawing.Size(112, 20)
        Me.txtAI2.TabIndex = 99
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(496, 72)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(112, 16)
        Me.Label45.TabIndex = 107
        Me.Label45.Text = "AI6"
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(496, 24)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(100, 16)
        Me.Label47.TabIndex = 98
        Me.Label47.Text = "AI1"
        '
        'txtAI1
        '
        Me.txtAI1.Location = New System.Drawing.Point(496, 40)
        Me.txtAI1.Name = "txtAI1"
        Me.txtAI1.Size = New System.Drawing.Size(112, 20)
        Me.txtAI1.TabIndex = 93
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(256, 24)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(104, 16)
        Me.Label48.TabIndex = 95
        Me.Label48.Text = "IGROPT"
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(16, 24)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(100, 16)
        Me.Label49.TabIndex = 94
        Me.Label49.Text = "LAO"
        '
        'cboIGROPT
        '
        Me.cboIGROPT.Items.AddRange(New Object() {"Multiplicative", "Limiting Nutrient", "Harmonic Mean"})
        Me.cboIGROPT.Location = New System.Drawing.Point(256, 40)
        Me.cboIGROPT.Name = "cboIGROPT"
        Me.cboIGROPT.Size = New System.Drawing.Size(112, 21)
        Me.cboIGROPT.TabIndex = 132
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(376, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 131
        Me.Label1.Text = "AI0"
        '
        'txtAI0
        '
        Me.txtAI0.Location = New System.Drawing.Point(376, 40)
        Me.txtAI0.Name = "txtAI0"
        Me.txtAI0.Size = New System.Drawing.Size(112, 20)
        Me.txtAI0.TabIndex = 130
        '
        'cboLAO
        '
        Me.cboLAO.Items.AddRange(New Object() {"One day/Steady temp.", "One day user value", "Hourly/Steady temp.", "Hourly/Single value"})
        Me.cboLAO.Location = New System.Drawing.Point(16, 40)
        Me.cboLAO.Name = "cboLAO"
        Me.cboLAO.Size = New System.Drawing.Size(232, 21)
        Me.cboLAO.TabIndex = 129
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(136, 168)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 16)
        Me.Label18.TabIndex = 126
        Me.Label18.Text = "LAMBDA0"
        '
        'txtLAMBDA2
        '
        Me.txtLAMBDA2.Location = New System.Drawing.Point(376, 184)
        Me.txtLAMBDA2.Name = "txtLAMBDA2"
        Me.txtLAMBDA2.Size = New System.Drawing.Size(112, 20)
        Me.txtLAMBDA2.TabIndex = 123
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(496, 168)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(100, 16)
        Me.Label51.TabIndex = 128
        Me.Label51.Text = "P_N"
        '
        'txtP_N
        '
        Me.txtP_N.Location = New System.Drawing.Point(496, 184)
        Me.txtP_N.Name = "txtP_N"
        Me.txtP_N.Size = New System.Drawing.Size(112, 20)
        Me.txtP_N.TabIndex = 124
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(256, 168)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(104, 16)
        Me.Label52.TabIndex = 125
        Me.Label52.Text = "LAMBDA1"
        '
        'txtLAMBDA1
        '
        Me.txtLAMBDA1.Location = New System.Drawing.Point(256, 184)
        Me.txtLAMBDA1.Name = "txtLAMBDA1"
        Me.txtLAMBDA1.Size = New System.Drawing.Size(112, 20)
        Me.txtLAMBDA1.TabIndex = 122
        '
        'txtLAMBDA0
        '
        Me.txtLAMBDA0.Location = New System.Drawing.Point(136, 184)
        Me.txtLAMBDA0.Name = "txtLAMBDA0"
        Me.txtLAMBDA0.Size = New System.Drawing.Size(112, 20)
        Me.txtLAMBDA0.TabIndex = 121
        '
        'grpWQ
        '
        Me.grpWQ.Controls.Add(Me.cboIGROPT)
        Me.grpWQ.Controls.Add(Me.Label1)
        Me.grpWQ.Controls.Add(Me.txtAI0)
        Me.grpWQ.Controls.Add(Me.cboLAO)
        Me.grpWQ.Controls.Add(Me.Label18)
        Me.grpWQ.Controls.Add(Me.txtLAMBDA2)
        Me.grpWQ.Controls.Add(Me.Label51)
        Me.grpWQ.Controls.Add(Me.txtP_N)
        Me.grpWQ.Controls.Add(Me.Label52)
        Me.grpWQ.Controls.Add(Me.txtLAMBDA1)
        Me.grpWQ.Controls.Add(Me.txtLAMBDA0)
        Me.grpWQ.Controls.Add(Me.Label53)
        Me.grpWQ.Controls.Add(Me.Label54)
        Me.grpWQ.Controls.Add(Me.txtK_P)
        Me.grpWQ.Controls.Add(Me.Label56)
        Me.grpWQ.Controls.Add(Me.txtK_L)
        Me.grpWQ.Controls.Add(Me.Label57)
        Me.grpWQ.Controls.Add(Me.txtK_N)
        Me.grpWQ.Controls.Add(Me.Label58)
        Me.grpWQ.Controls.Add(Me.txtTFACT)
        Me.grpWQ.Controls.Add(Me.txtRHOQ)
        Me.grpWQ.Controls.Add(Me.Label59)
        Me.grpWQ.Controls.Add(Me.txtMUMAX)
        Me.grpWQ.Controls.Add(Me.Label60)
        Me.grpWQ.Controls.Add(Me.Label31)
        Me.grpWQ.Controls.Add(Me.txtAI6)
        Me.grpWQ.Controls.Add(Me.Label32)
        Me.grpWQ.Controls.Add(Me.txtAI4)
        Me.grpWQ.Controls.Add(Me.Label33)
        Me.grpWQ.Controls.Add(Me.txtAI5)
        Me.grpWQ.Controls.Add(Me.txtAI3)
        Me.grpWQ.Controls.Add(Me.Label44)
        Me.grpWQ.Controls.Add(Me.txtAI2)
        Me.grpWQ.Controls.Add(Me.Label45)
        Me.grpWQ.Controls.Add(Me.Label47)
        Me.grpWQ.Controls.Add(Me.txtAI1)
        Me.grpWQ.Controls.Add(Me.Label48)
        Me.grpWQ.Controls.Add(Me.Label49)
        Me.grpWQ.Enabled = False
        Me.grpWQ.Location = New System.Drawing.Point(12, 12)
        Me.grpWQ.Name = "grpWQ"
        Me.grpWQ.Size = New System.Drawing.Size(648, 216)
        Me.grpWQ.TabIndex = 29
        Me.grpWQ.TabStop = False
        Me.grpWQ.Text = "Watershed Water Quality Data"
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(376, 168)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(100, 16)
        Me.Label53.TabIndex = 127
        Me.Label53.Text = "LAMBDA2"
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(16, 168)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(100, 16)
        Me.Label54.TabIndex = 120
        Me.Label54.Text = "K_P"
        '
        'txtK_P
        '
        Me.txtK_P.Location = New System.Drawing.Point(16, 184)
        Me.txtK_P.Name = "txtK_P"
        Me.txtK_P.Size = New System.Drawing.Size(112, 20)
        Me.txtK_P.TabIndex = 119
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(136, 120)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(100, 16)
        Me.Label56.TabIndex = 116
        Me.Label56.Text = "RHOQ"
        '
        'txtK_L
        '
        Me.txtK_L.Location = New System.Drawing.Point(376, 136)
        Me.txtK_L.Name = "txtK_L"
        Me.txtK_L.Size = New System.Drawing.Size(112, 20)
        Me.txtK_L.TabIndex = 112
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(496, 120)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(100, 16)
        Me.Label57.TabIndex = 118
        Me.Label57.Text = "K_N"
        '
        'txtK_N
        '
        Me.txtK_N.Location = New System.Drawing.Point(496, 136)
        Me.txtK_N.Name = "txtK_N"
        Me.txtK_N.Size = New System.Drawing.Size(112, 20)
        Me.txtK_N.TabIndex = 113
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(256, 120)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(104, 16)
        Me.Label58.TabIndex = 115
        Me.Label58.Text = "TFACT"
        '
        'txtTFACT
        '
        Me.txtTFACT.Location = New System.Drawing.Point(256, 136)
        Me.txtTFACT.Name = "txtTFACT"
        Me.txtTFACT.Size = New System.Drawing.Size(112, 20)
        Me.txtTFACT.TabIndex = 111
        '
        'txtRHOQ
        '
        Me.txtRHOQ.Location = New System.Drawing.Point(136, 136)
        Me.txtRHOQ.Name = "txtRHOQ"
        Me.txtRHOQ.Size = New System.Drawing.Size(112, 20)
        Me.txtRHOQ.TabIndex = 110
        '
        'frmWwqEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(671, 279)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.grpWQ)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmWwqEdit"
        Me.Text = "Edit Watershed Water Quality Parameters"
        Me.grpWQ.ResumeLayout(False)
        Me.grpWQ.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents txtMUMAX As System.Windows.Forms.TextBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtAI6 As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtAI4 As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtAI5 As System.Windows.Forms.TextBox
    Friend WithEvents txtAI3 As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents txtAI2 As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents txtAI1 As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents cboIGROPT As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAI0 As System.Windows.Forms.TextBox
    Friend WithEvents cboLAO As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtLAMBDA2 As System.Windows.Forms.TextBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents txtP_N As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents txtLAMBDA1 As System.Windows.Forms.TextBox
    Friend WithEvents txtLAMBDA0 As System.Windows.Forms.TextBox
    Friend WithEvents grpWQ As System.Windows.Forms.GroupBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents txtK_P As System.Windows.Forms.TextBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents txtK_L As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents txtK_N As System.Windows.Forms.TextBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents txtTFACT As System.Windows.Forms.TextBox
    Friend WithEvents txtRHOQ As System.Windows.Forms.TextBox
End Class
