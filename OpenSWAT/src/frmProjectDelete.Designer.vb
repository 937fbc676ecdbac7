<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProjectDelete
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProjectDelete))
        Me.fraPrjDir = New System.Windows.Forms.GroupBox
        Me.txtPrjDir = New System.Windows.Forms.TextBox
        Me.cmdBrowsePrjDir = New System.Windows.Forms.Button
        Me.lblHelp = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSWATGDB = New System.Windows.Forms.TextBox
        Me.cmdOk = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdBrowseSwatGDB = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.fraSWATGDB = New System.Windows.Forms.GroupBox
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.fraPrjDir.SuspendLayout()
        Me.fraSWATGDB.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraPrjDir
        '
        Me.fraPrjDir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraPrjDir.BackColor = System.Drawing.SystemColors.Control
        Me.fraPrjDir.Controls.Add(Me.txtPrjDir)
        Me.fraPrjDir.Controls.Add(Me.cmdBrowsePrjDir)
        Me.fraPrjDir.Controls.Add(Me.lblHelp)
        Me.fraPrjDir.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPrjDir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPrjDir.Location = New System.Drawing.Point(13, 6)
        Me.fraPrjDir.Margin = New System.Windows.Forms.Padding(4)
        Me.fraPrjDir.Name = "fraPrjDir"
        Me.fraPrjDir.Padding = New System.Windows.Forms.Padding(4)
        Me.fraPrjDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPrjDir.Size = New System.Drawing.Size(619, 98)
        Me.fraPrjDir.TabIndex = 15
        Me.fraPrjDir.TabStop = False
        Me.fraPrjDir.Text = "Project Directory"
        '
        'txtPrjDir
        '
        Me.txtPrjDir.AcceptsReturn = True
        Me.txtPrjDir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPrjDir.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrjDir.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPrjDir.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrjDir.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPrjDir.Location = New System.Drawing.Point(12, 54)
        Me.txtPrjDir.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPrjDir.MaxLength = 0
        Me.txtPrjDir.Name = "txtPrjDir"
        Me.txtPrjDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrjDir.Size = New System.Drawing.Size(532, 22)
        Me.txtPrjDir.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtPrjDir, "A directory in which you have write access to store intermediate and output files" & _
                ".")
        '
        'cmdBrowsePrjDir
        '
        Me.cmdBrowsePrjDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowsePrjDir.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowsePrjDir.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowsePrjDir.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowsePrjDir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowsePrjDir.Image = My.Resources.Resources.open
        Me.cmdBrowsePrjDir.Location = New System.Drawing.Point(565, 54)
        Me.cmdBrowsePrjDir.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdBrowsePrjDir.Name = "cmdBrowsePrjDir"
        Me.cmdBrowsePrjDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowsePrjDir.Size = New System.Drawing.Size(33, 27)
        Me.cmdBrowsePrjDir.TabIndex = 3
        Me.cmdBrowsePrjDir.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdBrowsePrjDir, "Open file")
        Me.cmdBrowsePrjDir.UseVisualStyleBackColor = False
        '
        'lblHelp
        '
        Me.lblHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lblHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelp.Location = New System.Drawing.Point(8, 20)
        Me.lblHelp.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHelp.Size = New System.Drawing.Size(217, 31)
        Me.lblHelp.TabIndex = 15
        Me.lblHelp.Text = "Please specify project folder"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(21, 20)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(279, 21)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Personal Geodatabase Name(*.mdb)"
        '
        'txtSWATGDB
        '
        Me.txtSWATGDB.AcceptsReturn = True
        Me.txtSWATGDB.BackColor = System.Drawing.SystemColors.Window
        Me.txtSWATGDB.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSWATGDB.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSWATGDB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSWATGDB.Location = New System.Drawing.Point(21, 49)
        Me.txtSWATGDB.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSWATGDB.MaxLength = 0
        Me.txtSWATGDB.Name = "txtSWATGDB"
        Me.txtSWATGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSWATGDB.Size = New System.Drawing.Size(373, 23)
        Me.txtSWATGDB.TabIndex = 11
        '
        'cmdOk
        '
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOk.Location = New System.Drawing.Point(118, 112)
        Me.cmdOk.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.Size = New System.Drawing.Size(97, 31)
        Me.cmdOk.TabIndex = 19
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = False
        '
        'cmdBrowseSwatGDB
        '
        Me.cmdBrowseSwatGDB.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseSwatGDB.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseSwatGDB.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseSwatGDB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseSwatGDB.Image = CType(resources.GetObject("cmdBrowseSwatGDB.Image"), System.Drawing.Image)
        Me.cmdBrowseSwatGDB.Location = New System.Drawing.Point(416, 49)
        Me.cmdBrowseSwatGDB.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdBrowseSwatGDB.Name = "cmdBrowseSwatGDB"
        Me.cmdBrowseSwatGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseSwatGDB.Size = New System.Drawing.Size(33, 25)
        Me.cmdBrowseSwatGDB.TabIndex = 10
        Me.cmdBrowseSwatGDB.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdBrowseSwatGDB, "Open file")
        Me.cmdBrowseSwatGDB.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(13, 112)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(97, 31)
        Me.cmdCancel.TabIndex = 18
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'fraSWATGDB
        '
        Me.fraSWATGDB.BackColor = System.Drawing.SystemColors.Control
        Me.fraSWATGDB.Controls.Add(Me.txtSWATGDB)
        Me.fraSWATGDB.Controls.Add(Me.cmdBrowseSwatGDB)
        Me.fraSWATGDB.Controls.Add(Me.Label2)
        Me.fraSWATGDB.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSWATGDB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSWATGDB.Location = New System.Drawing.Point(79, 559)
        Me.fraSWATGDB.Margin = New System.Windows.Forms.Padding(4)
        Me.fraSWATGDB.Name = "fraSWATGDB"
        Me.fraSWATGDB.Padding = New System.Windows.Forms.Padding(4)
        Me.fraSWATGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSWATGDB.Size = New System.Drawing.Size(471, 90)
        Me.fraSWATGDB.TabIndex = 17
        Me.fraSWATGDB.TabStop = False
        Me.fraSWATGDB.Text = "SWAT Parameter Geodatabase"
        '
        'frmProjectDelete
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(645, 158)
        Me.Controls.Add(Me.fraPrjDir)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.fraSWATGDB)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProjectDelete"
        Me.ShowInTaskbar = False
        Me.Text = "Delete Project"
        Me.TopMost = True
        Me.fraPrjDir.ResumeLayout(False)
        Me.fraPrjDir.PerformLayout()
        Me.fraSWATGDB.ResumeLayout(False)
        Me.fraSWATGDB.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraPrjDir As System.Windows.Forms.GroupBox
    Public WithEvents txtPrjDir As System.Windows.Forms.TextBox
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdBrowsePrjDir As System.Windows.Forms.Button
    Public WithEvents lblHelp As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtSWATGDB As System.Windows.Forms.TextBox
    Public WithEvents cmdBrowseSwatGDB As System.Windows.Forms.Button
    Public WithEvents cmdOk As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents fraSWATGDB As System.Windows.Forms.GroupBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
End Class
