<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class EditPtSrc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditPtSrc))
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelDec = New System.Windows.Forms.Label()
        Me.TextDecDischarge = New System.Windows.Forms.TextBox()
        Me.TextDecP = New System.Windows.Forms.TextBox()
        Me.TextDecN = New System.Windows.Forms.TextBox()
        Me.LabelNov = New System.Windows.Forms.Label()
        Me.TextNovDischarge = New System.Windows.Forms.TextBox()
        Me.TextNovP = New System.Windows.Forms.TextBox()
        Me.TextNovN = New System.Windows.Forms.TextBox()
        Me.LabelOct = New System.Windows.Forms.Label()
        Me.TextOctDischarge = New System.Windows.Forms.TextBox()
        Me.TextOctP = New System.Windows.Forms.TextBox()
        Me.TextOctN = New System.Windows.Forms.TextBox()
        Me.LabelSep = New System.Windows.Forms.Label()
        Me.TextSepDischarge = New System.Windows.Forms.TextBox()
        Me.TextSepP = New System.Windows.Forms.TextBox()
        Me.TextSepN = New System.Windows.Forms.TextBox()
        Me.LabelAug = New System.Windows.Forms.Label()
        Me.TextAugDischarge = New System.Windows.Forms.TextBox()
        Me.TextAugP = New System.Windows.Forms.TextBox()
        Me.TextAugN = New System.Windows.Forms.TextBox()
        Me.LabelJul = New System.Windows.Forms.Label()
        Me.TextJulDischarge = New System.Windows.Forms.TextBox()
        Me.TextJulP = New System.Windows.Forms.TextBox()
        Me.TextJulN = New System.Windows.Forms.TextBox()
        Me.LabelJun = New System.Windows.Forms.Label()
        Me.TextJunDischarge = New System.Windows.Forms.TextBox()
        Me.TextJunP = New System.Windows.Forms.TextBox()
        Me.TextJunN = New System.Windows.Forms.TextBox()
        Me.LabelMay = New System.Windows.Forms.Label()
        Me.TextMayDischarge = New System.Windows.Forms.TextBox()
        Me.TextMayP = New System.Windows.Forms.TextBox()
        Me.TextMayN = New System.Windows.Forms.TextBox()
        Me.LabelApr = New System.Windows.Forms.Label()
        Me.TextAprDischarge = New System.Windows.Forms.TextBox()
        Me.TextAprP = New System.Windows.Forms.TextBox()
        Me.TextAprN = New System.Windows.Forms.TextBox()
        Me.LabelMar = New System.Windows.Forms.Label()
        Me.TextMarDischarge = New System.Windows.Forms.TextBox()
        Me.TextMarP = New System.Windows.Forms.TextBox()
        Me.TextMarN = New System.Windows.Forms.TextBox()
        Me.LabelFeb = New System.Windows.Forms.Label()
        Me.TextFebDischarge = New System.Windows.Forms.TextBox()
        Me.TextFebP = New System.Windows.Forms.TextBox()
        Me.TextFebN = New System.Windows.Forms.TextBox()
        Me.LabelJan = New System.Windows.Forms.Label()
        Me.TextJanDischarge = New System.Windows.Forms.TextBox()
        Me.TextJanP = New System.Windows.Forms.TextBox()
        Me.TextJanN = New System.Windows.Forms.TextBox()
        Me.CkBxCSO = New System.Windows.Forms.CheckBox()
        Me.BtnClear = New System.Windows.Forms.Button()
        Me.SetN = New System.Windows.Forms.Button()
        Me.SetP = New System.Windows.Forms.Button()
        Me.SetFlow = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(265, 422)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(79, 21)
        Me.BtnCancel.TabIndex = 109
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnSave
        '
        Me.BtnSave.Location = New System.Drawing.Point(91, 421)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(79, 21)
        Me.BtnSave.TabIndex = 107
        Me.BtnSave.Text = "Save"
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(300, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 103
        Me.Label3.Text = "Flow (MGD)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(175, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(114, 13)
        Me.Label2.TabIndex = 102
        Me.Label2.Text = "Phosphorus (mg/L)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(62, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 13)
        Me.Label1.TabIndex = 101
        Me.Label1.Text = "Nitrogen (mg/L)"
        '
        'LabelDec
        '
        Me.LabelDec.AutoSize = True
        Me.LabelDec.Location = New System.Drawing.Point(25, 329)
        Me.LabelDec.Name = "LabelDec"
        Me.LabelDec.Size = New System.Drawing.Size(27, 13)
        Me.LabelDec.TabIndex = 100
        Me.LabelDec.Text = "Dec"
        '
        'TextDecDischarge
        '
        Me.TextDecDischarge.Location = New System.Drawing.Point(287, 326)
        Me.TextDecDischarge.Name = "TextDecDischarge"
        Me.TextDecDischarge.Size = New System.Drawing.Size(105, 20)
        Me.TextDecDischarge.TabIndex = 99
        '
        'TextDecP
        '
        Me.TextDecP.Location = New System.Drawing.Point(176, 326)
        Me.TextDecP.Name = "TextDecP"
        Me.TextDecP.Size = New System.Drawing.Size(105, 20)
        Me.TextDecP.TabIndex = 98
        '
        'TextDecN
        '
        Me.TextDecN.Location = New System.Drawing.Point(65, 326)
        Me.TextDecN.Name = "TextDecN"
        Me.TextDecN.Size = New System.Drawing.Size(105, 20)
        Me.TextDecN.TabIndex = 97
        '
        'LabelNov
        '
        Me.LabelNov.AutoSize = True
        Me.LabelNov.Location = New System.Drawing.Point(25, 303)
        Me.LabelNov.Name = "LabelNov"
        Me.LabelNov.Size = New System.Drawing.Size(27, 13)
        Me.LabelNov.TabIndex = 96
        Me.LabelNov.Text = "Nov"
        '
        'TextNovDischarge
        '
        Me.TextNovDischarge.Location = New System.Drawing.Point(287, 300)
        Me.TextNovDischarge.Name = "TextNovDischarge"
        Me.TextNovDischarge.Size = New System.Drawing.Size(105, 20)
        Me.TextNovDischarge.TabIndex = 95
        '
        'TextNovP
        '
        Me.TextNovP.Location = New System.Drawing.Point(176, 300)
        Me.TextNovP.Name = "TextNovP"
        Me.TextNovP.Size = New System.Drawing.Size(105, 20)
        Me.TextNovP.TabIndex = 94
        '
        'TextNovN
        '
        Me.TextNovN.Location = New System.Drawing.Point(65, 300)
        Me.TextNovN.Name = "TextNovN"
        Me.TextNovN.Size = New System.Drawing.Size(105, 20)
        Me.TextNovN.TabIndex = 93
        '
        'LabelOct
        '
        Me.LabelOct.AutoSize = True
        Me.LabelOct.Location = New System.Drawing.Point(25, 277)
        Me.LabelOct.Name = "LabelOct"
        Me.LabelOct.Size = New System.Drawing.Size(24, 13)
        Me.LabelOct.TabIndex = 92
        Me.LabelOct.Text = "Oct"
        '
        'TextOctDischarge
        '
        Me.TextOctDischarge.Location = New System.Drawing.Point(287, 274)
        Me.TextOctDischarge.Name = "TextOctDischarge"
        Me.TextOctDischarge.Size = New System.Drawing.Size(105, 20)
        Me.TextOctDischarge.TabIndex = 91
        '
        'TextOctP
        '
        Me.TextOctP.Location = New System.Drawing.Point(176, 274)
        Me.TextOctP.Name = "TextOctP"
        Me.TextOctP.Size = New System.Drawing.Size(105, 20)
        Me.TextOctP.TabIndex = 90
        '
        'TextOctN
        '
        Me.TextOctN.Location = New System.Drawing.Point(65, 274)
        Me.TextOctN.Name = "TextOctN"
        Me.TextOctN.Size = New System.Drawing.Size(105, 20)
        Me.TextOctN.TabIndex = 89
        '
        'LabelSep
        '
        Me.LabelSep.AutoSize = True
        Me.LabelSep.Location = New System.Drawing.Point(25, 251)
        Me.LabelSep.Name = "LabelSep"
        Me.LabelSep.Size = New System.Drawing.Size(26, 13)
        Me.LabelSep.TabIndex = 88
        Me.LabelSep.Text = "Sep"
        '
        'TextSepDischarge
        '
        Me.TextSepDischarge.Location = New System.Drawing.Point(287, 248)
        Me.TextSepDischarge.Name = "TextSepDischarge"
        Me.TextSepDischarge.Size = New System.Drawing.Size(105, 20)
        Me.TextSepDischarge.TabIndex = 87
        '
        'TextSepP
        '
        Me.TextSepP.Location = New System.Drawing.Point(176, 248)
        Me.TextSepP.Name = "TextSepP"
        Me.TextSepP.Size = New System.Drawing.Size(105, 20)
        Me.TextSepP.TabIndex = 86
        '
        'TextSepN
        '
        Me.TextSepN.Location = New System.Drawing.Point(65, 248)
        Me.TextSepN.Name = "TextSepN"
        Me.TextSepN.Size = New System.Drawing.Size(105, 20)
        Me.TextSepN.TabIndex = 85
        '
        'LabelAug
        '
        Me.LabelAug.AutoSize = True
        Me.LabelAug.Location = New System.Drawing.Point(25, 225)
        Me.LabelAug.Name = "LabelAug"
        Me.LabelAug.Size = New System.Drawing.Size(26, 13)
        Me.LabelAug.TabIndex = 84
        Me.LabelAug.Text = "Aug"
        '
        'TextAugDischarge
        '
        Me.TextAugDischarge.Location = New System.Drawing.Point(287, 222)
        Me.TextAugDischarge.Name = "TextAugDischarge"
        Me.TextAugDischarge.Size = New System.Drawing.Size(105, 20)
        Me.TextAugDischarge.TabIndex = 83
        '
        'TextAugP
        '
        Me.TextAugP.Location = New System.Drawing.Point(176, 222)
        Me.TextAugP.Name = "TextAugP"
        Me.TextAugP.Size = New System.Drawing.Size(105, 20)
        Me.TextAugP.TabIndex = 82
        '
        'TextAugN
        '
        Me.TextAugN.Location = New System.Drawing.Point(65, 222)
        Me.TextAugN.Name = "TextAugN"
        Me.TextAugN.Size = New System.Drawing.Size(105, 20)
        Me.TextAugN.TabIndex = 81
        '
        'LabelJul
        '
        Me.LabelJul.AutoSize = True
        Me.LabelJul.Location = New System.Drawing.Point(25, 199)
        Me.LabelJul.Name = "LabelJul"
        Me.LabelJul.Size = New System.Drawing.Size(20, 13)
        Me.LabelJul.TabIndex = 80
        Me.LabelJul.Text = "Jul"
        '
        'TextJulDischarge
        '
        Me.TextJulDischarge.Location = New System.Drawing.Point(287, 196)
        Me.TextJulDischarge.Name = "TextJulDischarge"
        Me.TextJulDischarge.Size = New System.Drawing.Size(105, 20)
        Me.TextJulDischarge.TabIndex = 79
        '
        'TextJulP
        '
        Me.TextJulP.Location = New System.Drawing.Point(176, 196)
        Me.TextJulP.Name = "TextJulP"
        Me.TextJulP.Size = New System.Drawing.Size(105, 20)
        Me.TextJulP.TabIndex = 78
        '
        'TextJulN
        '
        Me.TextJulN.Location = New System.Drawing.Point(65, 196)
        Me.TextJulN.Name = "TextJulN"
        Me.TextJulN.Size = New System.Drawing.Size(105, 20)
        Me.TextJulN.TabIndex = 77
        '
        'LabelJun
        '
        Me.LabelJun.AutoSize = True
        Me.LabelJun.Location = New System.Drawing.Point(25, 173)
        Me.LabelJun.Name = "LabelJun"
        Me.LabelJun.Size = New System.Drawing.Size(24, 13)
        Me.LabelJun.TabIndex = 76
        Me.LabelJun.Text = "Jun"
        '
        'TextJunDischarge
        '
        Me.TextJunDischarge.Location = New System.Drawing.Point(287, 170)
        Me.TextJunDischarge.Name = "TextJunDischarge"
        Me.TextJunDischarge.Size = New System.Drawing.Size(105, 20)
        Me.TextJunDischarge.TabIndex = 75
        '
        'TextJunP
        '
        Me.TextJunP.Location = New System.Drawing.Point(176, 170)
        Me.TextJunP.Name = "TextJunP"
        Me.TextJunP.Size = New System.Drawing.Size(105, 20)
        Me.TextJunP.TabIndex = 74
        '
        'TextJunN
        '
        Me.TextJunN.Location = New System.Drawing.Point(65, 170)
        Me.TextJunN.Name = "TextJunN"
        Me.TextJunN.Size = New System.Drawing.Size(105, 20)
        Me.TextJunN.TabIndex = 73
        '
        'LabelMay
        '
        Me.LabelMay.AutoSize = True
        Me.LabelMay.Location = New System.Drawing.Point(25, 147)
        Me.LabelMay.Name = "LabelMay"
        Me.LabelMay.Size = New System.Drawing.Size(27, 13)
        Me.LabelMay.TabIndex = 72
        Me.LabelMay.Text = "May"
        '
        'TextMayDischarge
        '
        Me.TextMayDischarge.Location = New System.Drawing.Point(287, 144)
        Me.TextMayDischarge.Name = "TextMayDischarge"
        Me.TextMayDischarge.Size = New System.Drawing.Size(105, 20)
        Me.TextMayDischarge.TabIndex = 71
        '
        'TextMayP
        '
        Me.TextMayP.Location = New System.Drawing.Point(176, 144)
        Me.TextMayP.Name = "TextMayP"
        Me.TextMayP.Size = New System.Drawing.Size(105, 20)
        Me.TextMayP.TabIndex = 70
        '
        'TextMayN
        '
        Me.TextMayN.Location = New System.Drawing.Point(65, 144)
        Me.TextMayN.Name = "TextMayN"
        Me.TextMayN.Size = New System.Drawing.Size(105, 20)
        Me.TextMayN.TabIndex = 69
        '
        'LabelApr
        '
        Me.LabelApr.AutoSize = True
        Me.LabelApr.Location = New System.Drawing.Point(25, 121)
        Me.LabelApr.Name = "LabelApr"
        Me.LabelApr.Size = New System.Drawing.Size(23, 13)
        Me.LabelApr.TabIndex = 68
        Me.LabelApr.Text = "Apr"
        '
        'TextAprDischarge
        '
        Me.TextAprDischarge.Location = New System.Drawing.Point(287, 118)
        Me.TextAprDischarge.Name = "TextAprDischarge"
        Me.TextAprDischarge.Size = New System.Drawing.Size(105, 20)
        Me.TextAprDischarge.TabIndex = 67
        '
        'TextAprP
        '
        Me.TextAprP.Location = New System.Drawing.Point(176, 118)
        Me.TextAprP.Name = "TextAprP"
        Me.TextAprP.Size = New System.Drawing.Size(105, 20)
        Me.TextAprP.TabIndex = 66
        '
        'TextAprN
        '
        Me.TextAprN.Location = New System.Drawing.Point(65, 118)
        Me.TextAprN.Name = "TextAprN"
        Me.TextAprN.Size = New System.Drawing.Size(105, 20)
        Me.TextAprN.TabIndex = 65
        '
        'LabelMar
        '
        Me.LabelMar.AutoSize = True
        Me.LabelMar.Location = New System.Drawing.Point(25, 95)
        Me.LabelMar.Name = "LabelMar"
        Me.LabelMar.Size = New System.Drawing.Size(25, 13)
        Me.LabelMar.TabIndex = 64
        Me.LabelMar.Text = "Mar"
        '
        'TextMarDischarge
        '
        Me.TextMarDischarge.Location = New System.Drawing.Point(287, 92)
        Me.TextMarDischarge.Name = "TextMarDischarge"
        Me.TextMarDischarge.Size = New System.Drawing.Size(105, 20)
        Me.TextMarDischarge.TabIndex = 63
        '
        'TextMarP
        '
        Me.TextMarP.Location = New System.Drawing.Point(176, 92)
        Me.TextMarP.Name = "TextMarP"
        Me.TextMarP.Size = New System.Drawing.Size(105, 20)
        Me.TextMarP.TabIndex = 62
        '
        'TextMarN
        '
        Me.TextMarN.Location = New System.Drawing.Point(65, 92)
        Me.TextMarN.Name = "TextMarN"
        Me.TextMarN.Size = New System.Drawing.Size(105, 20)
        Me.TextMarN.TabIndex = 61
        '
        'LabelFeb
        '
        Me.LabelFeb.AutoSize = True
        Me.LabelFeb.Location = New System.Drawing.Point(25, 69)
        Me.LabelFeb.Name = "LabelFeb"
        Me.LabelFeb.Size = New System.Drawing.Size(25, 13)
        Me.LabelFeb.TabIndex = 60
        Me.LabelFeb.Text = "Feb"
        '
        'TextFebDischarge
        '
        Me.TextFebDischarge.Location = New System.Drawing.Point(287, 66)
        Me.TextFebDischarge.Name = "TextFebDischarge"
        Me.TextFebDischarge.Size = New System.Drawing.Size(105, 20)
        Me.TextFebDischarge.TabIndex = 59
        '
        'TextFebP
        '
        Me.TextFebP.Location = New System.Drawing.Point(176, 66)
        Me.TextFebP.Name = "TextFebP"
        Me.TextFebP.Size = New System.Drawing.Size(105, 20)
        Me.TextFebP.TabIndex = 58
        '
        'TextFebN
        '
        Me.TextFebN.Location = New System.Drawing.Point(65, 66)
        Me.TextFebN.Name = "TextFebN"
        Me.TextFebN.Size = New System.Drawing.Size(105, 20)
        Me.TextFebN.TabIndex = 57
        '
        'LabelJan
        '
        Me.LabelJan.AutoSize = True
        Me.LabelJan.Location = New System.Drawing.Point(25, 43)
        Me.LabelJan.Name = "LabelJan"
        Me.LabelJan.Size = New System.Drawing.Size(24, 13)
        Me.LabelJan.TabIndex = 56
        Me.LabelJan.Text = "Jan"
        '
        'TextJanDischarge
        '
        Me.TextJanDischarge.Location = New System.Drawing.Point(287, 40)
        Me.TextJanDischarge.Name = "TextJanDischarge"
        Me.TextJanDischarge.Size = New System.Drawing.Size(105, 20)
        Me.TextJanDischarge.TabIndex = 55
        '
        'TextJanP
        '
        Me.TextJanP.Location = New System.Drawing.Point(176, 40)
        Me.TextJanP.Name = "TextJanP"
        Me.TextJanP.Size = New System.Drawing.Size(105, 20)
        Me.TextJanP.TabIndex = 54
        '
        'TextJanN
        '
        Me.TextJanN.Location = New System.Drawing.Point(65, 40)
        Me.TextJanN.Name = "TextJanN"
        Me.TextJanN.Size = New System.Drawing.Size(105, 20)
        Me.TextJanN.TabIndex = 53
        '
        'CkBxCSO
        '
        Me.CkBxCSO.AutoSize = True
        Me.CkBxCSO.Enabled = False
        Me.CkBxCSO.Location = New System.Drawing.Point(7, 398)
        Me.CkBxCSO.Name = "CkBxCSO"
        Me.CkBxCSO.Size = New System.Drawing.Size(252, 17)
        Me.CkBxCSO.TabIndex = 106
        Me.CkBxCSO.TabStop = False
        Me.CkBxCSO.Text = "This point source is a combined sewer overflow."
        Me.CkBxCSO.UseVisualStyleBackColor = True
        Me.CkBxCSO.Visible = False
        '
        'BtnClear
        '
        Me.BtnClear.Location = New System.Drawing.Point(178, 421)
        Me.BtnClear.Name = "BtnClear"
        Me.BtnClear.Size = New System.Drawing.Size(81, 21)
        Me.BtnClear.TabIndex = 108
        Me.BtnClear.Text = "Clear"
        Me.BtnClear.UseVisualStyleBackColor = True
        '
        'SetN
        '
        Me.SetN.Location = New System.Drawing.Point(65, 368)
        Me.SetN.Name = "SetN"
        Me.SetN.Size = New System.Drawing.Size(105, 24)
        Me.SetN.TabIndex = 104
        Me.SetN.Text = "Set N"
        Me.SetN.UseVisualStyleBackColor = True
        '
        'SetP
        '
        Me.SetP.Location = New System.Drawing.Point(176, 368)
        Me.SetP.Name = "SetP"
        Me.SetP.Size = New System.Drawing.Size(105, 24)
        Me.SetP.TabIndex = 105
        Me.SetP.Text = "Set P"
        Me.SetP.UseVisualStyleBackColor = True
        '
        'SetFlow
        '
        Me.SetFlow.Location = New System.Drawing.Point(287, 368)
        Me.SetFlow.Name = "SetFlow"
        Me.SetFlow.Size = New System.Drawing.Size(105, 24)
        Me.SetFlow.TabIndex = 106
        Me.SetFlow.Text = "Set Flow"
        Me.SetFlow.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(62, 352)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(298, 13)
        Me.Label4.TabIndex = 110
        Me.Label4.Text = """Set"" buttons will set all months equal to the entry for January."
        '
        'EditPtSrc
        '
        Me.AcceptButton = Me.BtnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(416, 455)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.SetFlow)
        Me.Controls.Add(Me.SetP)
        Me.Controls.Add(Me.SetN)
        Me.Controls.Add(Me.BtnClear)
        Me.Controls.Add(Me.CkBxCSO)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnSave)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LabelDec)
        Me.Controls.Add(Me.TextDecDischarge)
        Me.Controls.Add(Me.TextDecP)
        Me.Controls.Add(Me.TextDecN)
        Me.Controls.Add(Me.LabelNov)
        Me.Controls.Add(Me.TextNovDischarge)
        Me.Controls.Add(Me.TextNovP)
        Me.Controls.Add(Me.TextNovN)
        Me.Controls.Add(Me.LabelOct)
        Me.Controls.Add(Me.TextOctDischarge)
        Me.Controls.Add(Me.TextOctP)
        Me.Controls.Add(Me.TextOctN)
        Me.Controls.Add(Me.LabelSep)
        Me.Controls.Add(Me.TextSepDischarge)
        Me.Controls.Add(Me.TextSepP)
        Me.Controls.Add(Me.TextSepN)
        Me.Controls.Add(Me.LabelAug)
        Me.Controls.Add(Me.TextAugDischarge)
        Me.Controls.Add(Me.TextAugP)
        Me.Controls.Add(Me.TextAugN)
        Me.Controls.Add(Me.LabelJul)
        Me.Controls.Add(Me.TextJulDischarge)
        Me.Controls.Add(Me.TextJulP)
        Me.Controls.Add(Me.TextJulN)
        Me.Controls.Add(Me.LabelJun)
        Me.Controls.Add(Me.TextJunDischarge)
        Me.Controls.Add(Me.TextJunP)
        Me.Controls.Add(Me.TextJunN)
        Me.Controls.Add(Me.LabelMay)
        Me.Controls.Add(Me.TextMayDischarge)
        Me.Controls.Add(Me.TextMayP)
        Me.Controls.Add(Me.TextMayN)
        Me.Controls.Add(Me.LabelApr)
        Me.Controls.Add(Me.TextAprDischarge)
        Me.Controls.Add(Me.TextAprP)
        Me.Controls.Add(Me.TextAprN)
        Me.Controls.Add(Me.LabelMar)
        Me.Controls.Add(Me.TextMarDischarge)
        Me.Controls.Add(Me.TextMarP)
        Me.Controls.Add(Me.TextMarN)
        Me.Controls.Add(Me.LabelFeb)
        Me.Controls.Add(Me.TextFebDischarge)
        Me.Controls.Add(Me.TextFebP)
        Me.Controls.Add(Me.TextFebN)
        Me.Controls.Add(Me.LabelJan)
        Me.Controls.Add(Me.TextJanDischarge)
        Me.Controls.Add(Me.TextJanP)
        Me.Controls.Add(Me.TextJanN)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EditPtSrc"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "EditPtSrc"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelDec As System.Windows.Forms.Label
    Friend WithEvents TextDecDischarge As System.Windows.Forms.TextBox
    Friend WithEvents TextDecP As System.Windows.Forms.TextBox
    Friend WithEvents TextDecN As System.Windows.Forms.TextBox
    Friend WithEvents LabelNov As System.Windows.Forms.Label
    Friend WithEvents TextNovDischarge As System.Windows.Forms.TextBox
    Friend WithEvents TextNovP As System.Windows.Forms.TextBox
    Friend WithEvents TextNovN As System.Windows.Forms.TextBox
    Friend WithEvents LabelOct As System.Windows.Forms.Label
    Friend WithEvents TextOctDischarge As System.Windows.Forms.TextBox
    Friend WithEvents TextOctP As System.Windows.Forms.TextBox
    Friend WithEvents TextOctN As System.Windows.Forms.TextBox
    Friend WithEvents LabelSep As System.Windows.Forms.Label
    Friend WithEvents TextSepDischarge As System.Windows.Forms.TextBox
    Friend WithEvents TextSepP As System.Windows.Forms.TextBox
    Friend WithEvents TextSepN As System.Windows.Forms.TextBox
    Friend WithEvents LabelAug As System.Windows.Forms.Label
    Friend WithEvents TextAugDischarge As System.Windows.Forms.TextBox
    Friend WithEvents TextAugP As System.Windows.Forms.TextBox
    Friend WithEvents TextAugN As System.Windows.Forms.TextBox
    Friend WithEvents LabelJul As System.Windows.Forms.Label
    Friend WithEvents TextJulDischarge As System.Windows.Forms.TextBox
    Friend WithEvents TextJulP As System.Windows.Forms.TextBox
    Friend WithEvents TextJulN As System.Windows.Forms.TextBox
    Friend WithEvents LabelJun As System.Windows.Forms.Label
    Friend WithEvents TextJunDischarge As System.Windows.Forms.TextBox
    Friend WithEvents TextJunP As System.Windows.Forms.TextBox
    Friend WithEvents TextJunN As System.Windows.Forms.TextBox
    Friend WithEvents LabelMay As System.Windows.Forms.Label
    Friend WithEvents TextMayDischarge As System.Windows.Forms.TextBox
    Friend WithEvents TextMayP As System.Windows.Forms.TextBox
    Friend WithEvents TextMayN As System.Windows.Forms.TextBox
    Friend WithEvents LabelApr As System.Windows.Forms.Label
    Friend WithEvents TextAprDischarge As System.Windows.Forms.TextBox
    Friend WithEvents TextAprP As System.Windows.Forms.TextBox
    Friend WithEvents TextAprN As System.Windows.Forms.TextBox
    Friend WithEvents LabelMar As System.Windows.Forms.Label
    Friend WithEvents TextMarDischarge As System.Windows.Forms.TextBox
    Friend WithEvents TextMarP As System.Windows.Forms.TextBox
    Friend WithEvents TextMarN As System.Windows.Forms.TextBox
    Friend WithEvents LabelFeb As System.Windows.Forms.Label
    Friend WithEvents TextFebDischarge As System.Windows.Forms.TextBox
    Friend WithEvents TextFebP As System.Windows.Forms.TextBox
    Friend WithEvents TextFebN As System.Windows.Forms.TextBox
    Friend WithEvents LabelJan As System.Windows.Forms.Label
    Friend WithEvents TextJanDischarge As System.Windows.Forms.TextBox
    Friend WithEvents TextJanP As System.Windows.Forms.TextBox
    Friend WithEvents TextJanN As System.Windows.Forms.TextBox
    Friend WithEvents CkBxCSO As System.Windows.Forms.CheckBox
    Friend WithEvents BtnClear As System.Windows.Forms.Button
    Friend WithEvents SetN As System.Windows.Forms.Button
    Friend WithEvents SetP As System.Windows.Forms.Button
    Friend WithEvents SetFlow As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
