<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLULCLookupTable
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLULCLookupTable))
        Me.optUserTable = New System.Windows.Forms.RadioButton
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.optNLCD2001 = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.optNLCD1992 = New System.Windows.Forms.RadioButton
        Me.optLULCUSGS = New System.Windows.Forms.RadioButton
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'optUserTable
        '
        Me.optUserTable.AutoSize = True
        Me.optUserTable.Checked = True
        Me.optUserTable.Location = New System.Drawing.Point(13, 111)
        Me.optUserTable.Name = "optUserTable"
        Me.optUserTable.Size = New System.Drawing.Size(77, 17)
        Me.optUserTable.TabIndex = 3
        Me.optUserTable.TabStop = True
        Me.optUserTable.Text = "User Table"
        Me.optUserTable.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(184, 109)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 23)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(184, 75)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 23)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'optNLCD2001
        '
        Me.optNLCD2001.AutoSize = True
        Me.optNLCD2001.Location = New System.Drawing.Point(13, 81)
        Me.optNLCD2001.Name = "optNLCD2001"
        Me.optNLCD2001.Size = New System.Drawing.Size(111, 17)
        Me.optNLCD2001.TabIndex = 2
        Me.optNLCD2001.TabStop = True
        Me.optNLCD2001.Text = "NLCD 2001 Table"
        Me.optNLCD2001.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optUserTable)
        Me.GroupBox1.Controls.Add(Me.optNLCD2001)
        Me.GroupBox1.Controls.Add(Me.optNLCD1992)
        Me.GroupBox1.Controls.Add(Me.optLULCUSGS)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(164, 142)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        '
        'optNLCD1992
        '
        Me.optNLCD1992.AutoSize = True
        Me.optNLCD1992.Location = New System.Drawing.Point(13, 51)
        Me.optNLCD1992.Name = "optNLCD1992"
        Me.optNLCD1992.Size = New System.Drawing.Size(111, 17)
        Me.optNLCD1992.TabIndex = 1
        Me.optNLCD1992.TabStop = True
        Me.optNLCD1992.Text = "NLCD 1992 Table"
        Me.optNLCD1992.UseVisualStyleBackColor = True
        '
        'optLULCUSGS
        '
        Me.optLULCUSGS.AutoSize = True
        Me.optLULCUSGS.Location = New System.Drawing.Point(13, 21)
        Me.optLULCUSGS.Name = "optLULCUSGS"
        Me.optLULCUSGS.Size = New System.Drawing.Size(115, 17)
        Me.optLULCUSGS.TabIndex = 0
        Me.optLULCUSGS.TabStop = True
        Me.optLULCUSGS.Text = "LULC USGS Table"
        Me.optLULCUSGS.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmLULCLookupTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(263, 150)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLULCLookupTable"
        Me.Text = "LULC Lookup Table"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents optUserTable As System.Windows.Forms.RadioButton
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents optNLCD2001 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optNLCD1992 As System.Windows.Forms.RadioButton
    Friend WithEvents optLULCUSGS As System.Windows.Forms.RadioButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
