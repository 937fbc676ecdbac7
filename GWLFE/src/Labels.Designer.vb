<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Labels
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Labels))
        Me.FontColorLbl = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.MakeLabels = New System.Windows.Forms.Button
        Me.ColLightPink = New System.Windows.Forms.Button
        Me.ColHotPink = New System.Windows.Forms.Button
        Me.ColFuchsia = New System.Windows.Forms.Button
        Me.ColMediumVioletRed = New System.Windows.Forms.Button
        Me.ColPurple = New System.Windows.Forms.Button
        Me.ColIndigo = New System.Windows.Forms.Button
        Me.ColLightSteelBlue = New System.Windows.Forms.Button
        Me.ColCornflowerBlue = New System.Windows.Forms.Button
        Me.ColBlue = New System.Windows.Forms.Button
        Me.ColMediumBlue = New System.Windows.Forms.Button
        Me.ColNavy = New System.Windows.Forms.Button
        Me.ColMidnightBlue = New System.Windows.Forms.Button
        Me.ColLightCyan = New System.Windows.Forms.Button
        Me.ColCyan = New System.Windows.Forms.Button
        Me.ColPowderBlue = New System.Windows.Forms.Button
        Me.ColTurquoise = New System.Windows.Forms.Button
        Me.ColTeal = New System.Windows.Forms.Button
        Me.ColDarkSlateGray = New System.Windows.Forms.Button
        Me.ColHoneydew = New System.Windows.Forms.Button
        Me.ColPaleGreen = New System.Windows.Forms.Button
        Me.ColLime = New System.Windows.Forms.Button
        Me.ColYellowGreen = New System.Windows.Forms.Button
        Me.ColGreen = New System.Windows.Forms.Button
        Me.ColDarkGreen = New System.Windows.Forms.Button
        Me.ColLightYellow = New System.Windows.Forms.Button
        Me.ColLemonChiffon = New System.Windows.Forms.Button
        Me.ColYellow = New System.Windows.Forms.Button
        Me.ColDarkKhaki = New System.Windows.Forms.Button
        Me.ColOlive = New System.Windows.Forms.Button
        Me.ColDarkOliveGreen = New System.Windows.Forms.Button
        Me.ColMoccasin = New System.Windows.Forms.Button
        Me.ColGold = New System.Windows.Forms.Button
        Me.ColDarkOrange = New System.Windows.Forms.Button
        Me.ColChocolate = New System.Windows.Forms.Button
        Me.ColSienna = New System.Windows.Forms.Button
        Me.ColSaddleBrown = New System.Windows.Forms.Button
        Me.ColMistyRose = New System.Windows.Forms.Button
        Me.ColLightCoral = New System.Windows.Forms.Button
        Me.ColRed = New System.Windows.Forms.Button
        Me.ColFirebrick = New System.Windows.Forms.Button
        Me.ColDarkRed = New System.Windows.Forms.Button
        Me.ColMaroon = New System.Windows.Forms.Button
        Me.ColWhite = New System.Windows.Forms.Button
        Me.ColGainsboro = New System.Windows.Forms.Button
        Me.ColSilver = New System.Windows.Forms.Button
        Me.ColGray = New System.Windows.Forms.Button
        Me.ColDimGray = New System.Windows.Forms.Button
        Me.ColBlack = New System.Windows.Forms.Button
        Me.FontSizeCbBx = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.FontNamesLstBx = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.FontNameTxBx = New System.Windows.Forms.TextBox
        Me.FldNameCbBx = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'FontColorLbl
        '
        Me.FontColorLbl.AutoSize = True
        Me.FontColorLbl.BackColor = System.Drawing.Color.White
        Me.FontColorLbl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FontColorLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FontColorLbl.ForeColor = System.Drawing.Color.Black
        Me.FontColorLbl.Location = New System.Drawing.Point(105, 201)
        Me.FontColorLbl.Name = "FontColorLbl"
        Me.FontColorLbl.Size = New System.Drawing.Size(73, 18)
        Me.FontColorLbl.TabIndex = 113
        Me.FontColorLbl.Text = "Label Text"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 203)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 16)
        Me.Label3.TabIndex = 112
        Me.Label3.Text = "Font + Color"
        '
        'MakeLabels
        '
        Me.MakeLabels.Location = New System.Drawing.Point(57, 464)
        Me.MakeLabels.Name = "MakeLabels"
        Me.MakeLabels.Size = New System.Drawing.Size(146, 22)
        Me.MakeLabels.TabIndex = 111
        Me.MakeLabels.Text = "Create Labels"
        Me.MakeLabels.UseVisualStyleBackColor = True
        '
        'ColLightPink
        '
        Me.ColLightPink.BackColor = System.Drawing.Color.LightPink
        Me.ColLightPink.Location = New System.Drawing.Point(211, 431)
        Me.ColLightPink.Name = "ColLightPink"
        Me.ColLightPink.Size = New System.Drawing.Size(31, 22)
        Me.ColLightPink.TabIndex = 110
        Me.ColLightPink.UseVisualStyleBackColor = False
        '
        'ColHotPink
        '
        Me.ColHotPink.BackColor = System.Drawing.Color.HotPink
        Me.ColHotPink.Location = New System.Drawing.Point(172, 431)
        Me.ColHotPink.Name = "ColHotPink"
        Me.ColHotPink.Size = New System.Drawing.Size(31, 22)
        Me.ColHotPink.TabIndex = 109
        Me.ColHotPink.UseVisualStyleBackColor = False
        '
        'ColFuchsia
        '
        Me.ColFuchsia.BackColor = System.Drawing.Color.Fuchsia
        Me.ColFuchsia.Location = New System.Drawing.Point(134, 431)
        Me.ColFuchsia.Name = "ColFuchsia"
        Me.ColFuchsia.Size = New System.Drawing.Size(31, 22)
        Me.ColFuchsia.TabIndex = 108
        Me.ColFuchsia.UseVisualStyleBackColor = False
        '
        'ColMediumVioletRed
        '
        Me.ColMediumVioletRed.BackColor = System.Drawing.Color.MediumVioletRed
        Me.ColMediumVioletRed.Location = New System.Drawing.Point(95, 431)
        Me.ColMediumVioletRed.Name = "ColMediumVioletRed"
        Me.ColMediumVioletRed.Size = New System.Drawing.Size(31, 22)
        Me.ColMediumVioletRed.TabIndex = 107
        Me.ColMediumVioletRed.UseVisualStyleBackColor = False
        '
        'ColPurple
        '
        Me.ColPurple.BackColor = System.Drawing.Color.Purple
        Me.ColPurple.Location = New System.Drawing.Point(57, 431)
        Me.ColPurple.Name = "ColPurple"
        Me.ColPurple.Size = New System.Drawing.Size(31, 22)
        Me.ColPurple.TabIndex = 106
        Me.ColPurple.UseVisualStyleBackColor = False
        '
        'ColIndigo
        '
        Me.ColIndigo.BackColor = System.Drawing.Color.Indigo
        Me.ColIndigo.Location = New System.Drawing.Point(18, 431)
        Me.ColIndigo.Name = "ColIndigo"
        Me.ColIndigo.Size = New System.Drawing.Size(31, 22)
        Me.ColIndigo.TabIndex = 105
        Me.ColIndigo.UseVisualStyleBackColor = False
        '
        'ColLightSteelBlue
        '
        Me.ColLightSteelBlue.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ColLightSteelBlue.Location = New System.Drawing.Point(211, 403)
        Me.ColLightSteelBlue.Name = "ColLightSteelBlue"
        Me.ColLightSteelBlue.Size = New System.Drawing.Size(31, 22)
        Me.ColLightSteelBlue.TabIndex = 104
        Me.ColLightSteelBlue.UseVisualStyleBackColor = False
        '
        'ColCornflowerBlue
        '
        Me.ColCornflowerBlue.BackColor = System.Drawing.Color.CornflowerBlue
        Me.ColCornflowerBlue.Location = New System.Drawing.Point(172, 403)
        Me.ColCornflowerBlue.Name = "ColCornflowerBlue"
        Me.ColCornflowerBlue.Size = New System.Drawing.Size(31, 22)
        Me.ColCornflowerBlue.TabIndex = 103
        Me.ColCornflowerBlue.UseVisualStyleBackColor = False
        '
        'ColBlue
        '
        Me.ColBlue.BackColor = System.Drawing.Color.Blue
        Me.ColBlue.Location = New System.Drawing.Point(134, 403)
        Me.ColBlue.Name = "ColBlue"
        Me.ColBlue.Size = New System.Drawing.Size(31, 22)
        Me.ColBlue.TabIndex = 102
        Me.ColBlue.UseVisualStyleBackColor = False
        '
        'ColMediumBlue
        '
        Me.ColMediumBlue.BackColor = System.Drawing.Color.MediumBlue
        Me.ColMediumBlue.Location = New System.Drawing.Point(95, 403)
        Me.ColMediumBlue.Name = "ColMediumBlue"
        Me.ColMediumBlue.Size = New System.Drawing.Size(31, 22)
        Me.ColMediumBlue.TabIndex = 101
        Me.ColMediumBlue.UseVisualStyleBackColor = False
        '
        'ColNavy
        '
        Me.ColNavy.BackColor = System.Drawing.Color.Navy
        Me.ColNavy.Location = New System.Drawing.Point(57, 403)
        Me.ColNavy.Name = "ColNavy"
        Me.ColNavy.Size = New System.Drawing.Size(31, 22)
        Me.ColNavy.TabIndex = 100
        Me.ColNavy.UseVisualStyleBackColor = False
        '
        'ColMidnightBlue
        '
        Me.ColMidnightBlue.BackColor = System.Drawing.Color.MidnightBlue
        Me.ColMidnightBlue.Location = New System.Drawing.Point(18, 403)
        Me.ColMidnightBlue.Name = "ColMidnightBlue"
        Me.ColMidnightBlue.Size = New System.Drawing.Size(31, 22)
        Me.ColMidnightBlue.TabIndex = 99
        Me.ColMidnightBlue.UseVisualStyleBackColor = False
        '
        'ColLightCyan
        '
        Me.ColLightCyan.BackColor = System.Drawing.Color.LightCyan
        Me.ColLightCyan.Location = New System.Drawing.Point(211, 375)
        Me.ColLightCyan.Name = "ColLightCyan"
        Me.ColLightCyan.Size = New System.Drawing.Size(31, 22)
        Me.ColLightCyan.TabIndex = 98
        Me.ColLightCyan.UseVisualStyleBackColor = False
        '
        'ColCyan
        '
        Me.ColCyan.BackColor = System.Drawing.Color.Cyan
        Me.ColCyan.Location = New System.Drawing.Point(172, 375)
        Me.ColCyan.Name = "ColCyan"
        Me.ColCyan.Size = New System.Drawing.Size(31, 22)
        Me.ColCyan.TabIndex = 97
        Me.ColCyan.UseVisualStyleBackColor = False
        '
        'ColPowderBlue
        '
        Me.ColPowderBlue.BackColor = System.Drawing.Color.PowderBlue
        Me.ColPowderBlue.Location = New System.Drawing.Point(134, 375)
        Me.ColPowderBlue.Name = "ColPowderBlue"
        Me.ColPowderBlue.Size = New System.Drawing.Size(31, 22)
        Me.ColPowderBlue.TabIndex = 96
        Me.ColPowderBlue.UseVisualStyleBackColor = False
        '
        'ColTurquoise
        '
        Me.ColTurquoise.BackColor = System.Drawing.Color.Turquoise
        Me.ColTurquoise.Location = New System.Drawing.Point(95, 375)
        Me.ColTurquoise.Name = "ColTurquoise"
        Me.ColTurquoise.Size = New System.Drawing.Size(31, 22)
        Me.ColTurquoise.TabIndex = 95
        Me.ColTurquoise.UseVisualStyleBackColor = False
        '
        'ColTeal
        '
        Me.ColTeal.BackColor = System.Drawing.Color.Teal
        Me.ColTeal.Location = New System.Drawing.Point(57, 375)
        Me.ColTeal.Name = "ColTeal"
        Me.ColTeal.Size = New System.Drawing.Size(31, 22)
        Me.ColTeal.TabIndex = 94
        Me.ColTeal.UseVisualStyleBackColor = False
        '
        'ColDarkSlateGray
        '
        Me.ColDarkSlateGray.BackColor = System.Drawing.Color.DarkSlateGray
        Me.ColDarkSlateGray.Location = New System.Drawing.Point(18, 375)
        Me.ColDarkSlateGray.Name = "ColDarkSlateGray"
        Me.ColDarkSlateGray.Size = New System.Drawing.Size(31, 22)
        Me.ColDarkSlateGray.TabIndex = 93
        Me.ColDarkSlateGray.UseVisualStyleBackColor = False
        '
        'ColHoneydew
        '
        Me.ColHoneydew.BackColor = System.Drawing.Color.Honeydew
        Me.ColHoneydew.Location = New System.Drawing.Point(211, 347)
        Me.ColHoneydew.Name = "ColHoneydew"
        Me.ColHoneydew.Size = New System.Drawing.Size(31, 22)
        Me.ColHoneydew.TabIndex = 92
        Me.ColHoneydew.UseVisualStyleBackColor = False
        '
        'ColPaleGreen
        '
        Me.ColPaleGreen.BackColor = System.Drawing.Color.PaleGreen
        Me.ColPaleGreen.Location = New System.Drawing.Point(172, 347)
        Me.ColPaleGreen.Name = "ColPaleGreen"
        Me.ColPaleGreen.Size = New System.Drawing.Size(31, 22)
        Me.ColPaleGreen.TabIndex = 91
        Me.ColPaleGreen.UseVisualStyleBackColor = False
        '
        'ColLime
        '
        Me.ColLime.BackColor = System.Drawing.Color.Lime
        Me.ColLime.Location = New System.Drawing.Point(134, 347)
        Me.ColLime.Name = "ColLime"
        Me.ColLime.Size = New System.Drawing.Size(31, 22)
        Me.ColLime.TabIndex = 90
        Me.ColLime.UseVisualStyleBackColor = False
        '
        'ColYellowGreen
        '
        Me.ColYellowGreen.BackColor = System.Drawing.Color.YellowGreen
        Me.ColYellowGreen.Location = New System.Drawing.Point(95, 347)
        Me.ColYellowGreen.Name = "ColYellowGreen"
        Me.ColYellowGreen.Size = New System.Drawing.Size(31, 22)
        Me.ColYellowGreen.TabIndex = 89
        Me.ColYellowGreen.UseVisualStyleBackColor = False
        '
        'ColGreen
        '
        Me.ColGreen.BackColor = System.Drawing.Color.Green
        Me.ColGreen.Location = New System.Drawing.Point(57, 347)
        Me.ColGreen.Name = "ColGreen"
        Me.ColGreen.Size = New System.Drawing.Size(31, 22)
        Me.ColGreen.TabIndex = 88
        Me.ColGreen.UseVisualStyleBackColor = False
        '
        'ColDarkGreen
        '
        Me.ColDarkGreen.BackColor = System.Drawing.Color.DarkGreen
        Me.ColDarkGreen.Location = New System.Drawing.Point(18, 347)
        Me.ColDarkGreen.Name = "ColDarkGreen"
        Me.ColDarkGreen.Size = New System.Drawing.Size(31, 22)
        Me.ColDarkGreen.TabIndex = 87
        Me.ColDarkGreen.UseVisualStyleBackColor = False
        '
        'ColLightYellow
        '
        Me.ColLightYellow.BackColor = System.Drawing.Color.LightYellow
        Me.ColLightYellow.Location = New System.Drawing.Point(211, 319)
        Me.ColLightYellow.Name = "ColLightYellow"
        Me.ColLightYellow.Size = New System.Drawing.Size(31, 22)
        Me.ColLightYellow.TabIndex = 86
        Me.ColLightYellow.UseVisualStyleBackColor = False
        '
        'ColLemonChiffon
        '
        Me.ColLemonChiffon.BackColor = System.Drawing.Color.LemonChiffon
        Me.ColLemonChiffon.Location = New System.Drawing.Point(172, 319)
        Me.ColLemonChiffon.Name = "ColLemonChiffon"
        Me.ColLemonChiffon.Size = New System.Drawing.Size(31, 22)
        Me.ColLemonChiffon.TabIndex = 85
        Me.ColLemonChiffon.UseVisualStyleBackColor = False
        '
        'ColYellow
        '
        Me.ColYellow.BackColor = System.Drawing.Color.Yellow
        Me.ColYellow.Location = New System.Drawing.Point(134, 319)
        Me.ColYellow.Name = "ColYellow"
        Me.ColYellow.Size = New System.Drawing.Size(31, 22)
        Me.ColYellow.TabIndex = 84
        Me.ColYellow.UseVisualStyleBackColor = False
        '
        'ColDarkKhaki
        '
        Me.ColDarkKhaki.BackColor = System.Drawing.Color.DarkKhaki
        Me.ColDarkKhaki.Location = New System.Drawing.Point(95, 319)
        Me.ColDarkKhaki.Name = "ColDarkKhaki"
        Me.ColDarkKhaki.Size = New System.Drawing.Size(31, 22)
        Me.ColDarkKhaki.TabIndex = 83
        Me.ColDarkKhaki.UseVisualStyleBackColor = False
        '
        'ColOlive
        '
        Me.ColOlive.BackColor = System.Drawing.Color.Olive
        Me.ColOlive.Location = New System.Drawing.Point(57, 319)
        Me.ColOlive.Name = "ColOlive"
        Me.ColOlive.Size = New System.Drawing.Size(31, 22)
        Me.ColOlive.TabIndex = 82
        Me.ColOlive.UseVisualStyleBackColor = False
        '
        'ColDarkOliveGreen
        '
        Me.ColDarkOliveGreen.BackColor = System.Drawing.Color.DarkOliveGreen
        Me.ColDarkOliveGreen.Location = New System.Drawing.Point(18, 319)
        Me.ColDarkOliveGreen.Name = "ColDarkOliveGreen"
        Me.ColDarkOliveGreen.Size = New System.Drawing.Size(31, 22)
        Me.ColDarkOliveGreen.TabIndex = 81
        Me.ColDarkOliveGreen.UseVisualStyleBackColor = False
        '
        'ColMoccasin
        '
        Me.ColMoccasin.BackColor = System.Drawing.Color.Moccasin
        Me.ColMoccasin.Location = New System.Drawing.Point(211, 291)
        Me.ColMoccasin.Name = "ColMoccasin"
        Me.ColMoccasin.Size = New System.Drawing.Size(31, 22)
        Me.ColMoccasin.TabIndex = 80
        Me.ColMoccasin.UseVisualStyleBackColor = False
        '
        'ColGold
        '
        Me.ColGold.BackColor = System.Drawing.Color.Gold
        Me.ColGold.Location = New System.Drawing.Point(172, 291)
        Me.ColGold.Name = "ColGold"
        Me.ColGold.Size = New System.Drawing.Size(31, 22)
        Me.ColGold.TabIndex = 79
        Me.ColGold.UseVisualStyleBackColor = False
        '
        'ColDarkOrange
        '
        Me.ColDarkOrange.BackColor = System.Drawing.Color.DarkOrange
        Me.ColDarkOrange.Location = New System.Drawing.Point(134, 291)
        Me.ColDarkOrange.Name = "ColDarkOrange"
        Me.ColDarkOrange.Size = New System.Drawing.Size(31, 22)
        Me.ColDarkOrange.TabIndex = 78
        Me.ColDarkOrange.UseVisualStyleBackColor = False
        '
        'ColChocolate
        '
        Me.ColChocolate.BackColor = System.Drawing.Color.Chocolate
        Me.ColChocolate.Location = New System.Drawing.Point(95, 291)
        Me.ColChocolate.Name = "ColChocolate"
        Me.ColChocolate.Size = New System.Drawing.Size(31, 22)
        Me.ColChocolate.TabIndex = 77
        Me.ColChocolate.UseVisualStyleBackColor = False
        '
        'ColSienna
        '
        Me.ColSienna.BackColor = System.Drawing.Color.Sienna
        Me.ColSienna.Location = New System.Drawing.Point(57, 291)
        Me.ColSienna.Name = "ColSienna"
        Me.ColSienna.Size = New System.Drawing.Size(31, 22)
        Me.ColSienna.TabIndex = 76
        Me.ColSienna.UseVisualStyleBackColor = False
        '
        'ColSaddleBrown
        '
        Me.ColSaddleBrown.BackColor = System.Drawing.Color.SaddleBrown
        Me.ColSaddleBrown.Location = New System.Drawing.Point(18, 291)
        Me.ColSaddleBrown.Name = "ColSaddleBrown"
        Me.ColSaddleBrown.Size = New System.Drawing.Size(31, 22)
        Me.ColSaddleBrown.TabIndex = 75
        Me.ColSaddleBrown.UseVisualStyleBackColor = False
        '
        'ColMistyRose
        '
        Me.ColMistyRose.BackColor = System.Drawing.Color.MistyRose
        Me.ColMistyRose.Location = New System.Drawing.Point(211, 263)
        Me.ColMistyRose.Name = "ColMistyRose"
        Me.ColMistyRose.Size = New System.Drawing.Size(31, 22)
        Me.ColMistyRose.TabIndex = 74
        Me.ColMistyRose.UseVisualStyleBackColor = False
        '
        'ColLightCoral
        '
        Me.ColLightCoral.BackColor = System.Drawing.Color.LightCoral
        Me.ColLightCoral.Location = New System.Drawing.Point(172, 263)
        Me.ColLightCoral.Name = "ColLightCoral"
        Me.ColLightCoral.Size = New System.Drawing.Size(31, 22)
        Me.ColLightCoral.TabIndex = 73
        Me.ColLightCoral.UseVisualStyleBackColor = False
        '
        'ColRed
        '
        Me.ColRed.BackColor = System.Drawing.Color.Red
        Me.ColRed.Location = New System.Drawing.Point(134, 263)
        Me.ColRed.Name = "ColRed"
        Me.ColRed.Size = New System.Drawing.Size(31, 22)
        Me.ColRed.TabIndex = 72
        Me.ColRed.UseVisualStyleBackColor = False
        '
        'ColFirebrick
        '
        Me.ColFirebrick.BackColor = System.Drawing.Color.Firebrick
        Me.ColFirebrick.Location = New System.Drawing.Point(95, 263)
        Me.ColFirebrick.Name = "ColFirebrick"
        Me.ColFirebrick.Size = New System.Drawing.Size(31, 22)
        Me.ColFirebrick.TabIndex = 71
        Me.ColFirebrick.UseVisualStyleBackColor = False
        '
        'ColDarkRed
        '
        Me.ColDarkRed.BackColor = System.Drawing.Color.DarkRed
        Me.ColDarkRed.Location = New System.Drawing.Point(57, 263)
        Me.ColDarkRed.Name = "ColDarkRed"
        Me.ColDarkRed.Size = New System.Drawing.Size(31, 22)
        Me.ColDarkRed.TabIndex = 70
        Me.ColDarkRed.UseVisualStyleBackColor = False
        '
        'ColMaroon
        '
        Me.ColMaroon.BackColor = System.Drawing.Color.Maroon
        Me.ColMaroon.Location = New System.Drawing.Point(18, 263)
        Me.ColMaroon.Name = "ColMaroon"
        Me.ColMaroon.Size = New System.Drawing.Size(31, 22)
        Me.ColMaroon.TabIndex = 69
        Me.ColMaroon.UseVisualStyleBackColor = False
        '
        'ColWhite
        '
        Me.ColWhite.BackColor = System.Drawing.Color.White
        Me.ColWhite.Location = New System.Drawing.Point(211, 235)
        Me.ColWhite.Name = "ColWhite"
        Me.ColWhite.Size = New System.Drawing.Size(31, 22)
        Me.ColWhite.TabIndex = 68
        Me.ColWhite.UseVisualStyleBackColor = False
        '
        'ColGainsboro
        '
        Me.ColGainsboro.BackColor = System.Drawing.Color.Gainsboro
        Me.ColGainsboro.Location = New System.Drawing.Point(172, 235)
        Me.ColGainsboro.Name = "ColGainsboro"
        Me.ColGainsboro.Size = New System.Drawing.Size(31, 22)
        Me.ColGainsboro.TabIndex = 67
        Me.ColGainsboro.UseVisualStyleBackColor = False
        '
        'ColSilver
        '
        Me.ColSilver.BackColor = System.Drawing.Color.Silver
        Me.ColSilver.Location = New System.Drawing.Point(134, 235)
        Me.ColSilver.Name = "ColSilver"
        Me.ColSilver.Size = New System.Drawing.Size(31, 22)
        Me.ColSilver.TabIndex = 66
        Me.ColSilver.UseVisualStyleBackColor = False
        '
        'ColGray
        '
        Me.ColGray.BackColor = System.Drawing.Color.Gray
        Me.ColGray.Location = New System.Drawing.Point(95, 235)
        Me.ColGray.Name = "ColGray"
        Me.ColGray.Size = New System.Drawing.Size(31, 22)
        Me.ColGray.TabIndex = 65
        Me.ColGray.UseVisualStyleBackColor = False
        '
        'ColDimGray
        '
        Me.ColDimGray.BackColor = System.Drawing.Color.DimGray
        Me.ColDimGray.Location = New System.Drawing.Point(57, 235)
        Me.ColDimGray.Name = "ColDimGray"
        Me.ColDimGray.Size = New System.Drawing.Size(31, 22)
        Me.ColDimGray.TabIndex = 64
        Me.ColDimGray.UseVisualStyleBackColor = False
        '
        'ColBlack
        '
        Me.ColBlack.BackColor = System.Drawing.Color.Black
        Me.ColBlack.Location = New System.Drawing.Point(18, 235)
        Me.ColBlack.Name = "ColBlack"
        Me.ColBlack.Size = New System.Drawing.Size(31, 22)
        Me.ColBlack.TabIndex = 63
        Me.ColBlack.UseVisualStyleBackColor = False
        '
        'FontSizeCbBx
        '
        Me.FontSizeCbBx.FormattingEnabled = True
        Me.FontSizeCbBx.Location = New System.Drawing.Point(90, 170)
        Me.FontSizeCbBx.Name = "FontSizeCbBx"
        Me.FontSizeCbBx.Size = New System.Drawing.Size(59, 21)
        Me.FontSizeCbBx.TabIndex = 62
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(10, 170)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "Font Size"
        '
        'FontNamesLstBx
        '
        Me.FontNamesLstBx.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FontNamesLstBx.FormattingEnabled = True
        Me.FontNamesLstBx.Location = New System.Drawing.Point(57, 68)
        Me.FontNamesLstBx.Name = "FontNamesLstBx"
        Me.FontNamesLstBx.Size = New System.Drawing.Size(180, 82)
        Me.FontNamesLstBx.TabIndex = 60
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 16)
        Me.Label1.TabIndex = 59
        Me.Label1.Text = "Font"
        '
        'FontNameTxBx
        '
        Me.FontNameTxBx.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.FontNameTxBx.Location = New System.Drawing.Point(57, 39)
        Me.FontNameTxBx.Name = "FontNameTxBx"
        Me.FontNameTxBx.ReadOnly = True
        Me.FontNameTxBx.Size = New System.Drawing.Size(180, 20)
        Me.FontNameTxBx.TabIndex = 58
        '
        'FldNameCbBx
        '
        Me.FldNameCbBx.FormattingEnabled = True
        Me.FldNameCbBx.Location = New System.Drawing.Point(57, 12)
        Me.FldNameCbBx.Name = "FldNameCbBx"
        Me.FldNameCbBx.Size = New System.Drawing.Size(180, 21)
        Me.FldNameCbBx.TabIndex = 117
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(10, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 16)
        Me.Label5.TabIndex = 116
        Me.Label5.Text = "Field"
        '
        'Labels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(262, 500)
        Me.Controls.Add(Me.FldNameCbBx)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.FontColorLbl)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.MakeLabels)
        Me.Controls.Add(Me.ColLightPink)
        Me.Controls.Add(Me.ColHotPink)
        Me.Controls.Add(Me.ColFuchsia)
        Me.Controls.Add(Me.ColMediumVioletRed)
        Me.Controls.Add(Me.ColPurple)
        Me.Controls.Add(Me.ColIndigo)
        Me.Controls.Add(Me.ColLightSteelBlue)
        Me.Controls.Add(Me.ColCornflowerBlue)
        Me.Controls.Add(Me.ColBlue)
        Me.Controls.Add(Me.ColMediumBlue)
        Me.Controls.Add(Me.ColNavy)
        Me.Controls.Add(Me.ColMidnightBlue)
        Me.Controls.Add(Me.ColLightCyan)
        Me.Controls.Add(Me.ColCyan)
        Me.Controls.Add(Me.ColPowderBlue)
        Me.Controls.Add(Me.ColTurquoise)
        Me.Controls.Add(Me.ColTeal)
        Me.Controls.Add(Me.ColDarkSlateGray)
        Me.Controls.Add(Me.ColHoneydew)
        Me.Controls.Add(Me.ColPaleGreen)
        Me.Controls.Add(Me.ColLime)
        Me.Controls.Add(Me.ColYellowGreen)
        Me.Controls.Add(Me.ColGreen)
        Me.Controls.Add(Me.ColDarkGreen)
        Me.Controls.Add(Me.ColLightYellow)
        Me.Controls.Add(Me.ColLemonChiffon)
        Me.Controls.Add(Me.ColYellow)
        Me.Controls.Add(Me.ColDarkKhaki)
        Me.Controls.Add(Me.ColOlive)
        Me.Controls.Add(Me.ColDarkOliveGreen)
        Me.Controls.Add(Me.ColMoccasin)
        Me.Controls.Add(Me.ColGold)
        Me.Controls.Add(Me.ColDarkOrange)
        Me.Controls.Add(Me.ColChocolate)
        Me.Controls.Add(Me.ColSienna)
        Me.Controls.Add(Me.ColSaddleBrown)
        Me.Controls.Add(Me.ColMistyRose)
        Me.Controls.Add(Me.ColLightCoral)
        Me.Controls.Add(Me.ColRed)
        Me.Controls.Add(Me.ColFirebrick)
        Me.Controls.Add(Me.ColDarkRed)
        Me.Controls.Add(Me.ColMaroon)
        Me.Controls.Add(Me.ColWhite)
        Me.Controls.Add(Me.ColGainsboro)
        Me.Controls.Add(Me.ColSilver)
        Me.Controls.Add(Me.ColGray)
        Me.Controls.Add(Me.ColDimGray)
        Me.Controls.Add(Me.ColBlack)
        Me.Controls.Add(Me.FontSizeCbBx)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.FontNamesLstBx)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FontNameTxBx)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Labels"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Labels"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FontColorLbl As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MakeLabels As System.Windows.Forms.Button
    Friend WithEvents ColLightPink As System.Windows.Forms.Button
    Friend WithEvents ColHotPink As System.Windows.Forms.Button
    Friend WithEvents ColFuchsia As System.Windows.Forms.Button
    Friend WithEvents ColMediumVioletRed As System.Windows.Forms.Button
    Friend WithEvents ColPurple As System.Windows.Forms.Button
    Friend WithEvents ColIndigo As System.Windows.Forms.Button
    Friend WithEvents ColLightSteelBlue As System.Windows.Forms.Button
    Friend WithEvents ColCornflowerBlue As System.Windows.Forms.Button
    Friend WithEvents ColBlue As System.Windows.Forms.Button
    Friend WithEvents ColMediumBlue As System.Windows.Forms.Button
    Friend WithEvents ColNavy As System.Windows.Forms.Button
    Friend WithEvents ColMidnightBlue As System.Windows.Forms.Button
    Friend WithEvents ColLightCyan As System.Windows.Forms.Button
    Friend WithEvents ColCyan As System.Windows.Forms.Button
    Friend WithEvents ColPowderBlue As System.Windows.Forms.Button
    Friend WithEvents ColTurquoise As System.Windows.Forms.Button
    Friend WithEvents ColTeal As System.Windows.Forms.Button
    Friend WithEvents ColDarkSlateGray As System.Windows.Forms.Button
    Friend WithEvents ColHoneydew As System.Windows.Forms.Button
    Friend WithEvents ColPaleGreen As System.Windows.Forms.Button
    Friend WithEvents ColLime As System.Windows.Forms.Button
    Friend WithEvents ColYellowGreen As System.Windows.Forms.Button
    Friend WithEvents ColGreen As System.Windows.Forms.Button
    Friend WithEvents ColDarkGreen As System.Windows.Forms.Button
    Friend WithEvents ColLightYellow As System.Windows.Forms.Button
    Friend WithEvents ColLemonChiffon As System.Windows.Forms.Button
    Friend WithEvents ColYellow As System.Windows.Forms.Button
    Friend WithEvents ColDarkKhaki As System.Windows.Forms.Button
    Friend WithEvents ColOlive As System.Windows.Forms.Button
    Friend WithEvents ColDarkOliveGreen As System.Windows.Forms.Button
    Friend WithEvents ColMoccasin As System.Windows.Forms.Button
    Friend WithEvents ColGold As System.Windows.Forms.Button
    Friend WithEvents ColDarkOrange As System.Windows.Forms.Button
    Friend WithEvents ColChocolate As System.Windows.Forms.Button
    Friend WithEvents ColSienna As System.Windows.Forms.Button
    Friend WithEvents ColSaddleBrown As System.Windows.Forms.Button
    Friend WithEvents ColMistyRose As System.Windows.Forms.Button
    Friend WithEvents ColLightCoral As System.Windows.Forms.Button
    Friend WithEvents ColRed As System.Windows.Forms.Button
    Friend WithEvents ColFirebrick As System.Windows.Forms.Button
    Friend WithEvents ColDarkRed As System.Windows.Forms.Button
    Friend WithEvents ColMaroon As System.Windows.Forms.Button
    Friend WithEvents ColWhite As System.Windows.Forms.Button
    Friend WithEvents ColGainsboro As System.Windows.Forms.Button
    Friend WithEvents ColSilver As System.Windows.Forms.Button
    Friend WithEvents ColGray As System.Windows.Forms.Button
    Friend WithEvents ColDimGray As System.Windows.Forms.Button
    Friend WithEvents ColBlack As System.Windows.Forms.Button
    Friend WithEvents FontSizeCbBx As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FontNamesLstBx As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FontNameTxBx As System.Windows.Forms.TextBox
    Friend WithEvents FldNameCbBx As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
