<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProjectCopy
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProjectCopy))
		Me.txtSourceGDB = New System.Windows.Forms.TextBox
		Me.fraSourceGDB = New System.Windows.Forms.GroupBox
		Me.cmdBrowseSourceGDB = New System.Windows.Forms.Button
		Me.lblSourceGDB = New System.Windows.Forms.Label
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdCopy = New System.Windows.Forms.Button
		Me.lblDestinationGDB = New System.Windows.Forms.Label
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdBrowseDestinationGDB = New System.Windows.Forms.Button
		Me.txtDestinationGDB = New System.Windows.Forms.TextBox
		Me.fraDestinationGDB = New System.Windows.Forms.GroupBox
		Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
		Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
		Me.fraSourceGDB.SuspendLayout()
		Me.fraDestinationGDB.SuspendLayout()
		Me.SuspendLayout()
		'
		'txtSourceGDB
		'
		Me.txtSourceGDB.AcceptsReturn = True
		Me.txtSourceGDB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.txtSourceGDB.BackColor = System.Drawing.SystemColors.Window
		Me.txtSourceGDB.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSourceGDB.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSourceGDB.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSourceGDB.Location = New System.Drawing.Point(11, 39)
		Me.txtSourceGDB.Margin = New System.Windows.Forms.Padding(4)
		Me.txtSourceGDB.MaxLength = 0
		Me.txtSourceGDB.Name = "txtSourceGDB"
		Me.txtSourceGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSourceGDB.Size = New System.Drawing.Size(479, 23)
		Me.txtSourceGDB.TabIndex = 4
		'
		'fraSourceGDB
		'
		Me.fraSourceGDB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.fraSourceGDB.BackColor = System.Drawing.SystemColors.Control
		Me.fraSourceGDB.Controls.Add(Me.txtSourceGDB)
		Me.fraSourceGDB.Controls.Add(Me.cmdBrowseSourceGDB)
		Me.fraSourceGDB.Controls.Add(Me.lblSourceGDB)
		Me.fraSourceGDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSourceGDB.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSourceGDB.Location = New System.Drawing.Point(13, 13)
		Me.fraSourceGDB.Margin = New System.Windows.Forms.Padding(4)
		Me.fraSourceGDB.Name = "fraSourceGDB"
		Me.fraSourceGDB.Padding = New System.Windows.Forms.Padding(4)
		Me.fraSourceGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSourceGDB.Size = New System.Drawing.Size(565, 80)
		Me.fraSourceGDB.TabIndex = 9
		Me.fraSourceGDB.TabStop = False
		Me.fraSourceGDB.Text = "Source Project to Copy"
		'
		'cmdBrowseSourceGDB
		'
		Me.cmdBrowseSourceGDB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdBrowseSourceGDB.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBrowseSourceGDB.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBrowseSourceGDB.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBrowseSourceGDB.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBrowseSourceGDB.Image = My.Resources.Resources.open
		Me.cmdBrowseSourceGDB.Location = New System.Drawing.Point(511, 39)
		Me.cmdBrowseSourceGDB.Margin = New System.Windows.Forms.Padding(4)
		Me.cmdBrowseSourceGDB.Name = "cmdBrowseSourceGDB"
		Me.cmdBrowseSourceGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBrowseSourceGDB.Size = New System.Drawing.Size(33, 27)
		Me.cmdBrowseSourceGDB.TabIndex = 3
		Me.cmdBrowseSourceGDB.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me.cmdBrowseSourceGDB, "Open file")
		Me.cmdBrowseSourceGDB.UseVisualStyleBackColor = False
		'
		'lblSourceGDB
		'
		Me.lblSourceGDB.BackColor = System.Drawing.SystemColors.Control
		Me.lblSourceGDB.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSourceGDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSourceGDB.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSourceGDB.Location = New System.Drawing.Point(11, 20)
		Me.lblSourceGDB.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.lblSourceGDB.Name = "lblSourceGDB"
		Me.lblSourceGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSourceGDB.Size = New System.Drawing.Size(279, 21)
		Me.lblSourceGDB.TabIndex = 5
		Me.lblSourceGDB.Text = "Personal Geodatabase Name(*.mdb)"
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(13, 189)
		Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(108, 31)
		Me.cmdCancel.TabIndex = 8
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdCopy
		'
		Me.cmdCopy.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCopy.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCopy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCopy.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCopy.Location = New System.Drawing.Point(129, 189)
		Me.cmdCopy.Margin = New System.Windows.Forms.Padding(4)
		Me.cmdCopy.Name = "cmdCopy"
		Me.cmdCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCopy.Size = New System.Drawing.Size(108, 31)
		Me.cmdCopy.TabIndex = 7
		Me.cmdCopy.Text = "OK"
		Me.cmdCopy.UseVisualStyleBackColor = False
		'
		'lblDestinationGDB
		'
		Me.lblDestinationGDB.BackColor = System.Drawing.SystemColors.Control
		Me.lblDestinationGDB.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDestinationGDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDestinationGDB.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDestinationGDB.Location = New System.Drawing.Point(11, 20)
		Me.lblDestinationGDB.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.lblDestinationGDB.Name = "lblDestinationGDB"
		Me.lblDestinationGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDestinationGDB.Size = New System.Drawing.Size(279, 21)
		Me.lblDestinationGDB.TabIndex = 9
		Me.lblDestinationGDB.Text = "Destination Folder"
		'
		'cmdBrowseDestinationGDB
		'
		Me.cmdBrowseDestinationGDB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdBrowseDestinationGDB.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBrowseDestinationGDB.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBrowseDestinationGDB.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBrowseDestinationGDB.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBrowseDestinationGDB.Image = My.Resources.Resources.open
		Me.cmdBrowseDestinationGDB.Location = New System.Drawing.Point(511, 39)
		Me.cmdBrowseDestinationGDB.Margin = New System.Windows.Forms.Padding(4)
		Me.cmdBrowseDestinationGDB.Name = "cmdBrowseDestinationGDB"
		Me.cmdBrowseDestinationGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBrowseDestinationGDB.Size = New System.Drawing.Size(33, 27)
		Me.cmdBrowseDestinationGDB.TabIndex = 8
		Me.cmdBrowseDestinationGDB.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me.cmdBrowseDestinationGDB, "Open file")
		Me.cmdBrowseDestinationGDB.UseVisualStyleBackColor = False
		'
		'txtDestinationGDB
		'
		Me.txtDestinationGDB.AcceptsReturn = True
		Me.txtDestinationGDB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.txtDestinationGDB.BackColor = System.Drawing.SystemColors.Window
		Me.txtDestinationGDB.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDestinationGDB.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDestinationGDB.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDestinationGDB.Location = New System.Drawing.Point(11, 39)
		Me.txtDestinationGDB.Margin = New System.Windows.Forms.Padding(4)
		Me.txtDestinationGDB.MaxLength = 0
		Me.txtDestinationGDB.Name = "txtDestinationGDB"
		Me.txtDestinationGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDestinationGDB.Size = New System.Drawing.Size(479, 23)
		Me.txtDestinationGDB.TabIndex = 7
		'
		'fraDestinationGDB
		'
		Me.fraDestinationGDB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.fraDestinationGDB.BackColor = System.Drawing.SystemColors.Control
		Me.fraDestinationGDB.Controls.Add(Me.cmdBrowseDestinationGDB)
		Me.fraDestinationGDB.Controls.Add(Me.txtDestinationGDB)
		Me.fraDestinationGDB.Controls.Add(Me.lblDestinationGDB)
		Me.fraDestinationGDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraDestinationGDB.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraDestinationGDB.Location = New System.Drawing.Point(13, 101)
		Me.fraDestinationGDB.Margin = New System.Windows.Forms.Padding(4)
		Me.fraDestinationGDB.Name = "fraDestinationGDB"
		Me.fraDestinationGDB.Padding = New System.Windows.Forms.Padding(4)
		Me.fraDestinationGDB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraDestinationGDB.Size = New System.Drawing.Size(565, 80)
		Me.fraDestinationGDB.TabIndex = 10
		Me.fraDestinationGDB.TabStop = False
		Me.fraDestinationGDB.Text = "Save New SWAT Project As..."
		'
		'OpenFileDialog1
		'
		Me.OpenFileDialog1.FileName = "OpenFileDialog1"
		'
		'frmProjectCopy
		'
		Me.AcceptButton = Me.cmdCopy
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(596, 231)
		Me.Controls.Add(Me.fraSourceGDB)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdCopy)
		Me.Controls.Add(Me.fraDestinationGDB)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmProjectCopy"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Copy Project"
		Me.TopMost = True
		Me.fraSourceGDB.ResumeLayout(False)
		Me.fraSourceGDB.PerformLayout()
		Me.fraDestinationGDB.ResumeLayout(False)
		Me.fraDestinationGDB.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents txtSourceGDB As System.Windows.Forms.TextBox
	Public WithEvents fraSourceGDB As System.Windows.Forms.GroupBox
	Public WithEvents cmdBrowseSourceGDB As System.Windows.Forms.Button
	Public WithEvents lblSourceGDB As System.Windows.Forms.Label
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdCopy As System.Windows.Forms.Button
	Public WithEvents lblDestinationGDB As System.Windows.Forms.Label
	Public WithEvents cmdBrowseDestinationGDB As System.Windows.Forms.Button
	Public WithEvents txtDestinationGDB As System.Windows.Forms.TextBox
	Public WithEvents fraDestinationGDB As System.Windows.Forms.GroupBox
	Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
	Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
#End Region 
End Class
