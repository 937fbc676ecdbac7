<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUsrSoilEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUsrSoilEdit))
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtSOL_CBN = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtCLAY = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSOL_AWC = New System.Windows.Forms.TextBox
        Me.txtSOL_BD = New System.Windows.Forms.TextBox
        Me.txtHYDGRP = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtSNAM = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtNLAYERS = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtSILT = New System.Windows.Forms.TextBox
        Me.cboLayer = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtSOL_EC = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtSOL_K = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.txtUSLE_K = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtROCK = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtSOL_ALB = New System.Windows.Forms.TextBox
        Me.txtSAND = New System.Windows.Forms.TextBox
        Me.lstSoils = New System.Windows.Forms.ListBox
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.Label12 = New System.Windows.Forms.Label
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSOL_CRK = New System.Windows.Forms.TextBox
        Me.txtSOL_Z = New System.Windows.Forms.TextBox
        Me.txtTEXTURE = New System.Windows.Forms.TextBox
        Me.grpLayer = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtANION_EXCL = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtSOL_ZMX = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.grpComp = New System.Windows.Forms.GroupBox
        Me.grpLayer.SuspendLayout()
        Me.grpComp.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(136, 200)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(112, 16)
        Me.Label13.TabIndex = 37
        Me.Label13.Text = "USLE_K "
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(136, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 16)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "SOL_BD (g/ cm3)"
        '
        'txtSOL_CBN
        '
        Me.txtSOL_CBN.Location = New System.Drawing.Point(16, 120)
        Me.txtSOL_CBN.Name = "txtSOL_CBN"
        Me.txtSOL_CBN.Size = New System.Drawing.Size(112, 20)
        Me.txtSOL_CBN.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(256, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 16)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "CLAY (% wt.)"
        '
        'txtCLAY
        '
        Me.txtCLAY.Location = New System.Drawing.Point(256, 120)
        Me.txtCLAY.Name = "txtCLAY"
        Me.txtCLAY.Size = New System.Drawing.Size(112, 20)
        Me.txtCLAY.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(256, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 16)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "SOL_AWC (mm/mm)"
        '
        'txtSOL_AWC
        '
        Me.txtSOL_AWC.Location = New System.Drawing.Point(256, 72)
        Me.txtSOL_AWC.Name = "txtSOL_AWC"
        Me.txtSOL_AWC.Size = New System.Drawing.Size(112, 20)
        Me.txtSOL_AWC.TabIndex = 8
        '
        'txtSOL_BD
        '
        Me.txtSOL_BD.Location = New System.Drawing.Point(136, 72)
        Me.txtSOL_BD.Name = "txtSOL_BD"
        Me.txtSOL_BD.Size = New System.Drawing.Size(112, 20)
        Me.txtSOL_BD.TabIndex = 7
        '
        'txtHYDGRP
        '
        Me.txtHYDGRP.Location = New System.Drawing.Point(256, 40)
        Me.txtHYDGRP.Name = "txtHYDGRP"
        Me.txtHYDGRP.Size = New System.Drawing.Size(112, 20)
        Me.txtHYDGRP.TabIndex = 52
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(16, 24)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(112, 16)
        Me.Label23.TabIndex = 56
        Me.Label23.Text = "SNAM"
        '
        'txtSNAM
        '
        Me.txtSNAM.Location = New System.Drawing.Point(16, 40)
        Me.txtSNAM.Name = "txtSNAM"
        Me.txtSNAM.Size = New System.Drawing.Size(112, 20)
        Me.txtSNAM.TabIndex = 53
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(136, 24)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(120, 16)
        Me.Label24.TabIndex = 54
        Me.Label24.Text = "NLAYERS"
        '
        'txtNLAYERS
        '
        Me.txtNLAYERS.Location = New System.Drawing.Point(136, 40)
        Me.txtNLAYERS.Name = "txtNLAYERS"
        Me.txtNLAYERS.Size = New System.Drawing.Size(112, 20)
        Me.txtNLAYERS.TabIndex = 51
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(256, 24)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(112, 16)
        Me.Label25.TabIndex = 55
        Me.Label25.Text = "HYDGRP"
        '
        'txtSILT
        '
        Me.txtSILT.Location = New System.Drawing.Point(16, 168)
        Me.txtSILT.Name = "txtSILT"
        Me.txtSILT.Size = New System.Drawing.Size(112, 20)
        Me.txtSILT.TabIndex = 29
        '
        'cboLayer
        '
        Me.cboLayer.Location = New System.Drawing.Point(72, 20)
        Me.cboLayer.Name = "cboLayer"
        Me.cboLayer.Size = New System.Drawing.Size(88, 21)
        Me.cboLayer.TabIndex = 50
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 16)
        Me.Label8.TabIndex = 49
        Me.Label8.Text = "Soil Layer:"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(256, 200)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(112, 16)
        Me.Label14.TabIndex = 44
        Me.Label14.Text = "SOL_EC (dS/m)"
        '
        'txtSOL_EC
        '
        Me.txtSOL_EC.Location = New System.Drawing.Point(256, 216)
        Me.txtSOL_EC.Name = "txtSOL_EC"
        Me.txtSOL_EC.Size = New System.Drawing.Size(112, 20)
        Me.txtSOL_EC.TabIndex = 41
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(136, 104)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(112, 16)
        Me.Label15.TabIndex = 42
        Me.Label15.Text = "SOL_K (mm/hr)"
        '
        'txtSOL_K
        '
        Me.txtSOL_K.Location = New System.Drawing.Point(136, 120)
        Me.txtSOL_K.Name = "txtSOL_K"
        Me.txtSOL_K.Size = New System.Drawing.Size(112, 20)
        Me.txtSOL_K.TabIndex = 39
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(136, 152)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "SAND (% wt.)"
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(635, 364)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(80, 32)
        Me.cmdDelete.TabIndex = 61
        Me.cmdDelete.Text = "Delete"
        '
        'txtUSLE_K
        '
        Me.txtUSLE_K.Location = New System.Drawing.Point(136, 216)
        Me.txtUSLE_K.Name = "txtUSLE_K"
        Me.txtUSLE_K.Size = New System.Drawing.Size(112, 20)
        Me.txtUSLE_K.TabIndex = 32
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(256, 152)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 16)
        Me.Label10.TabIndex = 38
        Me.Label10.Text = "ROCK (% wt,)"
        '
        'txtROCK
        '
        Me.txtROCK.Location = New System.Drawing.Point(256, 168)
        Me.txtROCK.Name = "txtROCK"
        Me.txtROCK.Size = New System.Drawing.Size(112, 20)
        Me.txtROCK.TabIndex = 33
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(16, 200)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(104, 16)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "SOL_ALB (fraction)"
        '
        'txtSOL_ALB
        '
        Me.txtSOL_ALB.Location = New System.Drawing.Point(16, 216)
        Me.txtSOL_ALB.Name = "txtSOL_ALB"
        Me.txtSOL_ALB.Size = New System.Drawing.Size(112, 20)
        Me.txtSOL_ALB.TabIndex = 31
        '
        'txtSAND
        '
        Me.txtSAND.Location = New System.Drawing.Point(136, 168)
        Me.txtSAND.Name = "txtSAND"
        Me.txtSAND.Size = New System.Drawing.Size(112, 20)
        Me.txtSAND.TabIndex = 30
        '
        'lstSoils
        '
        Me.lstSoils.Location = New System.Drawing.Point(11, 12)
        Me.lstSoils.Name = "lstSoils"
        Me.lstSoils.Size = New System.Drawing.Size(216, 420)
        Me.lstSoils.TabIndex = 59
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(635, 244)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(80, 32)
        Me.cmdAdd.TabIndex = 60
        Me.cmdAdd.Text = "Add New"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(16, 152)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 16)
        Me.Label12.TabIndex = 34
        Me.Label12.Text = "SILT (% wt.)"
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(635, 404)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(80, 32)
        Me.cmdExit.TabIndex = 58
        Me.cmdExit.Text = "Exit"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(635, 284)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 32)
        Me.cmdCancel.TabIndex = 57
        Me.cmdCancel.Text = "Cancel Edits"
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(635, 324)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(80, 32)
        Me.cmdSave.TabIndex = 56
        Me.cmdSave.Text = "Save Edits"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 16)
        Me.Label1.TabIndex = 64
        Me.Label1.Text = "TEXTURE"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 16)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "SOL_Z (mm)"
        '
        'txtSOL_CRK
        '
        Me.txtSOL_CRK.Location = New System.Drawing.Point(256, 88)
        Me.txtSOL_CRK.Name = "txtSOL_CRK"
        Me.txtSOL_CRK.Size = New System.Drawing.Size(112, 20)
        Me.txtSOL_CRK.TabIndex = 61
        '
        'txtSOL_Z
        '
        Me.txtSOL_Z.Location = New System.Drawing.Point(16, 72)
        Me.txtSOL_Z.Name = "txtSOL_Z"
        Me.txtSOL_Z.Size = New System.Drawing.Size(112, 20)
        Me.txtSOL_Z.TabIndex = 6
        '
        'txtTEXTURE
        '
        Me.txtTEXTURE.Location = New System.Drawing.Point(16, 136)
        Me.txtTEXTURE.Name = "txtTEXTURE"
        Me.txtTEXTURE.Size = New System.Drawing.Size(232, 20)
        Me.txtTEXTURE.TabIndex = 63
        '
        'grpLayer
        '
        Me.grpLayer.Controls.Add(Me.cboLayer)
        Me.grpLayer.Controls.Add(Me.Label8)
        Me.grpLayer.Controls.Add(Me.Label14)
        Me.grpLayer.Controls.Add(Me.txtSOL_EC)
        Me.grpLayer.Controls.Add(Me.Label15)
        Me.grpLayer.Controls.Add(Me.txtSOL_K)
        Me.grpLayer.Controls.Add(Me.Label2)
        Me.grpLayer.Controls.Add(Me.txtUSLE_K)
        Me.grpLayer.Controls.Add(Me.Label10)
        Me.grpLayer.Controls.Add(Me.txtROCK)
        Me.grpLayer.Controls.Add(Me.Label11)
        Me.grpLayer.Controls.Add(Me.txtSOL_ALB)
        Me.grpLayer.Controls.Add(Me.txtSAND)
        Me.grpLayer.Controls.Add(Me.Label12)
        Me.grpLayer.Controls.Add(Me.txtSILT)
        Me.grpLayer.Controls.Add(Me.Label13)
        Me.grpLayer.Controls.Add(Me.Label5)
        Me.grpLayer.Controls.Add(Me.txtSOL_CBN)
        Me.grpLayer.Controls.Add(Me.Label7)
        Me.grpLayer.Controls.Add(Me.txtCLAY)
        Me.grpLayer.Controls.Add(Me.Label4)
        Me.grpLayer.Controls.Add(Me.txtSOL_AWC)
        Me.grpLayer.Controls.Add(Me.txtSOL_BD)
        Me.grpLayer.Controls.Add(Me.Label3)
        Me.grpLayer.Controls.Add(Me.txtSOL_Z)
        Me.grpLayer.Controls.Add(Me.Label6)
        Me.grpLayer.Location = New System.Drawing.Point(243, 188)
        Me.grpLayer.Name = "grpLayer"
        Me.grpLayer.Size = New System.Drawing.Size(384, 248)
        Me.grpLayer.TabIndex = 55
        Me.grpLayer.TabStop = False
        Me.grpLayer.Text = "Soil Layer Parameters"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 16)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "SOL_CBN (% wt.)"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(256, 72)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(112, 16)
        Me.Label20.TabIndex = 62
        Me.Label20.Text = "SOL_CRK (m3/m3)"
        '
        'txtANION_EXCL
        '
        Me.txtANION_EXCL.Location = New System.Drawing.Point(136, 88)
        Me.txtANION_EXCL.Name = "txtANION_EXCL"
        Me.txtANION_EXCL.Size = New System.Drawing.Size(112, 20)
        Me.txtANION_EXCL.TabIndex = 59
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(136, 72)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(128, 16)
        Me.Label21.TabIndex = 60
        Me.Label21.Text = "ANION_EXCL (fraction)"
        '
        'txtSOL_ZMX
        '
        Me.txtSOL_ZMX.Location = New System.Drawing.Point(16, 88)
        Me.txtSOL_ZMX.Name = "txtSOL_ZMX"
        Me.txtSOL_ZMX.Size = New System.Drawing.Size(112, 20)
        Me.txtSOL_ZMX.TabIndex = 57
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(16, 72)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(112, 16)
        Me.Label22.TabIndex = 58
        Me.Label22.Text = "SOL_ZMX (mm)"
        '
        'grpComp
        '
        Me.grpComp.Controls.Add(Me.txtTEXTURE)
        Me.grpComp.Controls.Add(Me.Label1)
        Me.grpComp.Controls.Add(Me.txtSOL_CRK)
        Me.grpComp.Controls.Add(Me.Label20)
        Me.grpComp.Controls.Add(Me.txtANION_EXCL)
        Me.grpComp.Controls.Add(Me.Label21)
        Me.grpComp.Controls.Add(Me.txtSOL_ZMX)
        Me.grpComp.Controls.Add(Me.Label22)
        Me.grpComp.Controls.Add(Me.txtHYDGRP)
        Me.grpComp.Controls.Add(Me.Label23)
        Me.grpComp.Controls.Add(Me.txtSNAM)
        Me.grpComp.Controls.Add(Me.Label24)
        Me.grpComp.Controls.Add(Me.txtNLAYERS)
        Me.grpComp.Controls.Add(Me.Label25)
        Me.grpComp.Location = New System.Drawing.Point(243, 12)
        Me.grpComp.Name = "grpComp"
        Me.grpComp.Size = New System.Drawing.Size(384, 168)
        Me.grpComp.TabIndex = 54
        Me.grpComp.TabStop = False
        Me.grpComp.Text = "Soil Component Parameters"
        '
        'frmUsrSoilEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(726, 444)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.lstSoils)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.grpLayer)
        Me.Controls.Add(Me.grpComp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUsrSoilEdit"
        Me.Text = "User Soils Edit"
        Me.grpLayer.ResumeLayout(False)
        Me.grpLayer.PerformLayout()
        Me.grpComp.ResumeLayout(False)
        Me.grpComp.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSOL_CBN As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtCLAY As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSOL_AWC As System.Windows.Forms.TextBox
    Friend WithEvents txtSOL_BD As System.Windows.Forms.TextBox
    Friend WithEvents txtHYDGRP As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtSNAM As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtNLAYERS As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtSILT As System.Windows.Forms.TextBox
    Friend WithEvents cboLayer As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtSOL_EC As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtSOL_K As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents txtUSLE_K As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtROCK As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtSOL_ALB As System.Windows.Forms.TextBox
    Friend WithEvents txtSAND As System.Windows.Forms.TextBox
    Friend WithEvents lstSoils As System.Windows.Forms.ListBox
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSOL_CRK As System.Windows.Forms.TextBox
    Friend WithEvents txtSOL_Z As System.Windows.Forms.TextBox
    Friend WithEvents txtTEXTURE As System.Windows.Forms.TextBox
    Friend WithEvents grpLayer As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtANION_EXCL As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtSOL_ZMX As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents grpComp As System.Windows.Forms.GroupBox
End Class
