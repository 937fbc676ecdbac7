Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProjectNew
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProjectNew))
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtOutGDB = New System.Windows.Forms.TextBox
        Me.lblOutGDB = New System.Windows.Forms.Label
        Me.cmdOk = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtOpenPath = New System.Windows.Forms.TextBox
        Me.cmdBrowseOpenPath = New System.Windows.Forms.Button
        Me.cmdOpenOutput = New System.Windows.Forms.Button
        Me.cmdSelectParamDatabase = New System.Windows.Forms.Button
        Me.txtSWATGDB = New System.Windows.Forms.TextBox
        Me.fraSWATGDB = New System.Windows.Forms.GroupBox
        Me.lblSWATGDB = New System.Windows.Forms.Label
        Me.fraOpenPath = New System.Windows.Forms.GroupBox
        Me.fraOutGDB = New System.Windows.Forms.GroupBox
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.fraSWATGDB.SuspendLayout()
        Me.fraOpenPath.SuspendLayout()
        Me.fraOutGDB.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(13, 266)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(97, 31)
        Me.cmdCancel.TabIndex = 25
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'txtOutGDB
        '
        Me.txtOutGDB.AcceptsReturn = True
        Me.txtOutGDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOutGDB.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutGDB.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOutGDB.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutGDB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOutGDB.Location = New System.Drawing.Point(27, 39)
        Me.txtOutGDB.Margin = New System.Windows.Forms.Padding(4)
        Me.txtOutGDB.MaxLength = 0
        Me.txtOutGDB.Name = "txtOutGDB"
        Me.txtOutGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOutGDB.Size = New System.Drawing.Size(533, 23)
        Me.txtOutGDB.TabIndex = 4
        Me.txtOutGDB.Text = "Output.mdb"
        '
        'lblOutGDB
        '
        Me.lblOutGDB.BackColor = System.Drawing.SystemColors.Control
        Me.lblOutGDB.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOutGDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutGDB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOutGDB.Location = New System.Drawing.Point(24, 20)
        Me.lblOutGDB.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOutGDB.Name = "lblOutGDB"
        Me.lblOutGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOutGDB.Size = New System.Drawing.Size(279, 21)
        Me.lblOutGDB.TabIndex = 13
        Me.lblOutGDB.Text = "Database Name (*.mdb)"
        '
        'cmdOk
        '
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdOk.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOk.Location = New System.Drawing.Point(118, 266)
        Me.cmdOk.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.Size = New System.Drawing.Size(97, 31)
        Me.cmdOk.TabIndex = 24
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = False
        '
        'txtOpenPath
        '
        Me.txtOpenPath.AcceptsReturn = True
        Me.txtOpenPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOpenPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtOpenPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOpenPath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOpenPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOpenPath.Location = New System.Drawing.Point(27, 20)
        Me.txtOpenPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtOpenPath.MaxLength = 0
        Me.txtOpenPath.Name = "txtOpenPath"
        Me.txtOpenPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOpenPath.Size = New System.Drawing.Size(533, 23)
        Me.txtOpenPath.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtOpenPath, "A directory in which you have write access to store intermediate and output files" & _
                ".")
        '
        'cmdBrowseOpenPath
        '
        Me.cmdBrowseOpenPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseOpenPath.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseOpenPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseOpenPath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseOpenPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseOpenPath.Image = My.Resources.Resources.open
        Me.cmdBrowseOpenPath.Location = New System.Drawing.Point(581, 20)
        Me.cmdBrowseOpenPath.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdBrowseOpenPath.Name = "cmdBrowseOpenPath"
        Me.cmdBrowseOpenPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseOpenPath.Size = New System.Drawing.Size(33, 27)
        Me.cmdBrowseOpenPath.TabIndex = 3
        Me.cmdBrowseOpenPath.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdBrowseOpenPath, "Open file")
        Me.cmdBrowseOpenPath.UseVisualStyleBackColor = False
        '
        'cmdOpenOutput
        '
        Me.cmdOpenOutput.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpenOutput.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpenOutput.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOpenOutput.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenOutput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpenOutput.Image = My.Resources.Resources.open
        Me.cmdOpenOutput.Location = New System.Drawing.Point(581, 39)
        Me.cmdOpenOutput.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOpenOutput.Name = "cmdOpenOutput"
        Me.cmdOpenOutput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpenOutput.Size = New System.Drawing.Size(33, 27)
        Me.cmdOpenOutput.TabIndex = 14
        Me.cmdOpenOutput.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdOpenOutput, "Open file")
        Me.cmdOpenOutput.UseVisualStyleBackColor = False
        '
        'cmdSelectParamDatabase
        '
        Me.cmdSelectParamDatabase.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectParamDatabase.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelectParamDatabase.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSelectParamDatabase.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectParamDatabase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelectParamDatabase.Image = My.Resources.Resources.open
        Me.cmdSelectParamDatabase.Location = New System.Drawing.Point(581, 37)
        Me.cmdSelectParamDatabase.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSelectParamDatabase.Name = "cmdSelectParamDatabase"
        Me.cmdSelectParamDatabase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSelectParamDatabase.Size = New System.Drawing.Size(33, 27)
        Me.cmdSelectParamDatabase.TabIndex = 17
        Me.cmdSelectParamDatabase.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdSelectParamDatabase, "Open file")
        Me.cmdSelectParamDatabase.UseVisualStyleBackColor = False
        '
        'txtSWATGDB
        '
        Me.txtSWATGDB.AcceptsReturn = True
        Me.txtSWATGDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSWATGDB.BackColor = System.Drawing.SystemColors.Window
        Me.txtSWATGDB.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSWATGDB.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSWATGDB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSWATGDB.Location = New System.Drawing.Point(27, 39)
        Me.txtSWATGDB.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSWATGDB.MaxLength = 0
        Me.txtSWATGDB.Name = "txtSWATGDB"
        Me.txtSWATGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSWATGDB.Size = New System.Drawing.Size(533, 23)
        Me.txtSWATGDB.TabIndex = 8
        '
        'fraSWATGDB
        '
        Me.fraSWATGDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraSWATGDB.BackColor = System.Drawing.SystemColors.Control
        Me.fraSWATGDB.Controls.Add(Me.cmdSelectParamDatabase)
        Me.fraSWATGDB.Controls.Add(Me.txtSWATGDB)
        Me.fraSWATGDB.Controls.Add(Me.lblSWATGDB)
        Me.fraSWATGDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSWATGDB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSWATGDB.Location = New System.Drawing.Point(13, 182)
        Me.fraSWATGDB.Margin = New System.Windows.Forms.Padding(4)
        Me.fraSWATGDB.Name = "fraSWATGDB"
        Me.fraSWATGDB.Padding = New System.Windows.Forms.Padding(4)
        Me.fraSWATGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSWATGDB.Size = New System.Drawing.Size(633, 80)
        Me.fraSWATGDB.TabIndex = 28
        Me.fraSWATGDB.TabStop = False
        Me.fraSWATGDB.Text = "SWAT Parameter Database"
        '
        'lblSWATGDB
        '
        Me.lblSWATGDB.BackColor = System.Drawing.SystemColors.Control
        Me.lblSWATGDB.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSWATGDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSWATGDB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSWATGDB.Location = New System.Drawing.Point(24, 20)
        Me.lblSWATGDB.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSWATGDB.Name = "lblSWATGDB"
        Me.lblSWATGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSWATGDB.Size = New System.Drawing.Size(279, 21)
        Me.lblSWATGDB.TabIndex = 16
        Me.lblSWATGDB.Text = "Database Name (*.mdb)"
        '
        'fraOpenPath
        '
        Me.fraOpenPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraOpenPath.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpenPath.Controls.Add(Me.cmdBrowseOpenPath)
        Me.fraOpenPath.Controls.Add(Me.txtOpenPath)
        Me.fraOpenPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpenPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpenPath.Location = New System.Drawing.Point(13, 6)
        Me.fraOpenPath.Margin = New System.Windows.Forms.Padding(4)
        Me.fraOpenPath.Name = "fraOpenPath"
        Me.fraOpenPath.Padding = New System.Windows.Forms.Padding(4)
        Me.fraOpenPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraOpenPath.Size = New System.Drawing.Size(633, 60)
        Me.fraOpenPath.TabIndex = 27
        Me.fraOpenPath.TabStop = False
        Me.fraOpenPath.Text = "Project Directory"
        '
        'fraOutGDB
        '
        Me.fraOutGDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraOutGDB.BackColor = System.Drawing.SystemColors.Control
        Me.fraOutGDB.Controls.Add(Me.cmdOpenOutput)
        Me.fraOutGDB.Controls.Add(Me.txtOutGDB)
        Me.fraOutGDB.Controls.Add(Me.lblOutGDB)
        Me.fraOutGDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOutGDB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOutGDB.Location = New System.Drawing.Point(13, 85)
        Me.fraOutGDB.Margin = New System.Windows.Forms.Padding(4)
        Me.fraOutGDB.Name = "fraOutGDB"
        Me.fraOutGDB.Padding = New System.Windows.Forms.Padding(4)
        Me.fraOutGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraOutGDB.Size = New System.Drawing.Size(633, 80)
        Me.fraOutGDB.TabIndex = 26
        Me.fraOutGDB.TabStop = False
        Me.fraOutGDB.Text = "SWAT Project Database"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmProjectNew
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(661, 308)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.fraSWATGDB)
        Me.Controls.Add(Me.fraOpenPath)
        Me.Controls.Add(Me.fraOutGDB)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProjectNew"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SWAT Project Setup"
        Me.fraSWATGDB.ResumeLayout(False)
        Me.fraSWATGDB.PerformLayout()
        Me.fraOpenPath.ResumeLayout(False)
        Me.fraOpenPath.PerformLayout()
        Me.fraOutGDB.ResumeLayout(False)
        Me.fraOutGDB.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtOutGDB As System.Windows.Forms.TextBox
    Public WithEvents lblOutGDB As System.Windows.Forms.Label
    Public WithEvents cmdOk As System.Windows.Forms.Button
    Public WithEvents cmdBrowseOpenPath As System.Windows.Forms.Button
    Public WithEvents txtOpenPath As System.Windows.Forms.TextBox
    Public WithEvents txtSWATGDB As System.Windows.Forms.TextBox
    Public WithEvents fraSWATGDB As System.Windows.Forms.GroupBox
    Public WithEvents lblSWATGDB As System.Windows.Forms.Label
    Public WithEvents fraOpenPath As System.Windows.Forms.GroupBox
    Public WithEvents fraOutGDB As System.Windows.Forms.GroupBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Public WithEvents cmdOpenOutput As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Public WithEvents cmdSelectParamDatabase As System.Windows.Forms.Button
End Class
