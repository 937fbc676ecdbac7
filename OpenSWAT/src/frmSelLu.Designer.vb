<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelLu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelLu))
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.lstCrops = New System.Windows.Forms.ListBox()
        Me.cmdOkOp = New System.Windows.Forms.Button()
        Me.cmdCancelOp = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl1
        '
        Me.lbl1.Location = New System.Drawing.Point(12, 12)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(160, 16)
        Me.lbl1.TabIndex = 126
        Me.lbl1.Text = "Select Sub-Landuse"
        '
        'lstCrops
        '
        Me.lstCrops.Location = New System.Drawing.Point(12, 28)
        Me.lstCrops.Name = "lstCrops"
        Me.lstCrops.Size = New System.Drawing.Size(232, 160)
        Me.lstCrops.TabIndex = 125
        '
        'cmdOkOp
        '
        Me.cmdOkOp.Enabled = False
        Me.cmdOkOp.Location = New System.Drawing.Point(132, 196)
        Me.cmdOkOp.Name = "cmdOkOp"
        Me.cmdOkOp.Size = New System.Drawing.Size(112, 32)
        Me.cmdOkOp.TabIndex = 124
        Me.cmdOkOp.Text = "OK"
        '
        'cmdCancelOp
        '
        Me.cmdCancelOp.Location = New System.Drawing.Point(12, 196)
        Me.cmdCancelOp.Name = "cmdCancelOp"
        Me.cmdCancelOp.Size = New System.Drawing.Size(112, 32)
        Me.cmdCancelOp.TabIndex = 123
        Me.cmdCancelOp.Text = "Cancel"
        '
        'frmSelLu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(255, 236)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.lstCrops)
        Me.Controls.Add(Me.cmdOkOp)
        Me.Controls.Add(Me.cmdCancelOp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelLu"
        Me.Text = "Sub-Landuse"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lstCrops As System.Windows.Forms.ListBox
    Friend WithEvents cmdOkOp As System.Windows.Forms.Button
    Friend WithEvents cmdCancelOp As System.Windows.Forms.Button
End Class
