<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddLayers
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtbxDEM As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents TxtbxGWN As System.Windows.Forms.TextBox
    Friend WithEvents TxtbxSoilTotalP As System.Windows.Forms.TextBox
    Friend WithEvents TxtbxSoilTestP As System.Windows.Forms.TextBox
    Friend WithEvents TxtbxBasins As System.Windows.Forms.TextBox
    Friend WithEvents TxtbxStreamPath As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtbxLanduse As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TxtbxCounties As System.Windows.Forms.TextBox
    Friend WithEvents TxtbxAnimalDensity As System.Windows.Forms.TextBox
    Friend WithEvents TxtbxSoils As System.Windows.Forms.TextBox
    Friend WithEvents TxtbxPhysProv As System.Windows.Forms.TextBox
    Friend WithEvents TxtbxSepticSystems As System.Windows.Forms.TextBox
    Friend WithEvents TxtbxUnpaved As System.Windows.Forms.TextBox
    Friend WithEvents TxtbxRoads As System.Windows.Forms.TextBox
    Friend WithEvents TxtbxWxStations As System.Windows.Forms.TextBox
    Friend WithEvents TxtbxPointSourceData As System.Windows.Forms.TextBox
    Friend WithEvents TxtbxPointSource As System.Windows.Forms.TextBox
    Friend WithEvents TxtbxExtraction As System.Windows.Forms.TextBox
    Friend WithEvents TxtbxWxDir As System.Windows.Forms.TextBox
    Friend WithEvents TxtbxAFOs As System.Windows.Forms.TextBox
    Friend WithEvents BtnOpenDEM As System.Windows.Forms.Button
    Friend WithEvents BtnOpenGWN As System.Windows.Forms.Button
    Friend WithEvents BtnOpenSoilTotP As System.Windows.Forms.Button
    Friend WithEvents BtnOpenSoilTestP As System.Windows.Forms.Button
    Friend WithEvents BtnOpenBasins As System.Windows.Forms.Button
    Friend WithEvents BtnOpenStreams As System.Windows.Forms.Button
    Friend WithEvents BtnOpenLanduse As System.Windows.Forms.Button
    Friend WithEvents BtnOpenSeptic As System.Windows.Forms.Button
    Friend WithEvents BtnOpenCounties As System.Windows.Forms.Button
    Friend WithEvents BtnOpenAnimalDensity As System.Windows.Forms.Button
    Friend WithEvents BtnOpenSoils As System.Windows.Forms.Button
    Friend WithEvents BtnOpenPhysProv As System.Windows.Forms.Button
    Friend WithEvents BtnOpenUnpaved As System.Windows.Forms.Button
    Friend WithEvents BtnOpenRoads As System.Windows.Forms.Button
    Friend WithEvents BtnOpenExtraction As System.Windows.Forms.Button
    Friend WithEvents BtnOpenWxStaions As System.Windows.Forms.Button
    Friend WithEvents BtnOpenPtSrcData As System.Windows.Forms.Button
    Friend WithEvents BtnOpenPointSource As System.Windows.Forms.Button
    Friend WithEvents BtnOpenWxDir As System.Windows.Forms.Button
    Friend WithEvents BtnOpenAFOs As System.Windows.Forms.Button
    Friend WithEvents FdiagOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents CkBxCheckData As System.Windows.Forms.CheckBox
    Friend WithEvents CkBxDataAlign As System.Windows.Forms.CheckBox
    Friend WithEvents BtnToolTip As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TxtbxUAs As System.Windows.Forms.TextBox
    Friend WithEvents BtnOpenUAs As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents FdiagDirOpen As System.Windows.Forms.FolderBrowserDialog

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddLayers))
        Me.BtnOpenDEM = New System.Windows.Forms.Button
        Me.BtnOpenGWN = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.TxtbxGWN = New System.Windows.Forms.TextBox
        Me.TxtbxSoilTotalP = New System.Windows.Forms.TextBox
        Me.TxtbxSoilTestP = New System.Windows.Forms.TextBox
        Me.TxtbxBasins = New System.Windows.Forms.TextBox
        Me.TxtbxStreamPath = New System.Windows.Forms.TextBox
        Me.TxtbxDEM = New System.Windows.Forms.TextBox
        Me.BtnOpenSoilTotP = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.BtnOpenSoilTestP = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.BtnOpenBasins = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.BtnOpenStreams = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.BtnOpenLanduse = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.TxtbxLanduse = New System.Windows.Forms.TextBox
        Me.BtnOpenSeptic = New System.Windows.Forms.Button
        Me.BtnOpenCounties = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.TxtbxCounties = New System.Windows.Forms.TextBox
        Me.TxtbxAnimalDensity = New System.Windows.Forms.TextBox
        Me.TxtbxSoils = New System.Windows.Forms.TextBox
        Me.TxtbxPhysProv = New System.Windows.Forms.TextBox
        Me.TxtbxSepticSystems = New System.Windows.Forms.TextBox
        Me.BtnOpenAnimalDensity = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.BtnOpenSoils = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.BtnOpenPhysProv = New System.Windows.Forms.Button
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.BtnOpenUnpaved = New System.Windows.Forms.Button
        Me.Label14 = New System.Windows.Forms.Label
        Me.TxtbxUnpaved = New System.Windows.Forms.TextBox
        Me.BtnOpenRoads = New System.Windows.Forms.Button
        Me.Label15 = New System.Windows.Forms.Label
        Me.TxtbxRoads = New System.Windows.Forms.TextBox
        Me.BtnOpenWxStaions = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.TxtbxWxStations = New System.Windows.Forms.TextBox
        Me.BtnOpenPtSrcData = New System.Windows.Forms.Button
        Me.Label17 = New System.Windows.Forms.Label
        Me.TxtbxPointSourceData = New System.Windows.Forms.TextBox
        Me.BtnOpenPointSource = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.TxtbxPointSource = New System.Windows.Forms.TextBox
        Me.BtnOpenExtraction = New System.Windows.Forms.Button
        Me.Label19 = New System.Windows.Forms.Label
        Me.TxtbxExtraction = New System.Windows.Forms.TextBox
        Me.TxtbxWxDir = New System.Windows.Forms.TextBox
        Me.BtnOpenWxDir = New System.Windows.Forms.Button
        Me.Label20 = New System.Windows.Forms.Label
        Me.TxtbxAFOs = New System.Windows.Forms.TextBox
        Me.BtnOpenAFOs = New System.Windows.Forms.Button
        Me.Label21 = New System.Windows.Forms.Label
        Me.FdiagOpen = New System.Windows.Forms.OpenFileDialog
        Me.FdiagDirOpen = New System.Windows.Forms.FolderBrowserDialog
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog
        Me.CkBxCheckData = New System.Windows.Forms.CheckBox
        Me.CkBxDataAlign = New System.Windows.Forms.CheckBox
        Me.BtnToolTip = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.TxtbxUAs = New System.Windows.Forms.TextBox
        Me.BtnOpenUAs = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'BtnOpenDEM
        '
        Me.BtnOpenDEM.Image = CType(resources.GetObject("BtnOpenDEM.Image"), System.Drawing.Image)
        Me.BtnOpenDEM.Location = New System.Drawing.Point(652, 100)
        Me.BtnOpenDEM.Name = "BtnOpenDEM"
        Me.BtnOpenDEM.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenDEM.TabIndex = 11
        '
        'BtnOpenGWN
        '
        Me.BtnOpenGWN.Image = CType(resources.GetObject("BtnOpenGWN.Image"), System.Drawing.Image)
        Me.BtnOpenGWN.Location = New System.Drawing.Point(652, 128)
        Me.BtnOpenGWN.Name = "BtnOpenGWN"
        Me.BtnOpenGWN.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenGWN.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 132)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(196, 16)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "*Groundwater N (Grid)"
        '
        'TxtbxGWN
        '
        Me.TxtbxGWN.BackColor = System.Drawing.Color.White
        Me.TxtbxGWN.Location = New System.Drawing.Point(212, 132)
        Me.TxtbxGWN.Name = "TxtbxGWN"
        Me.TxtbxGWN.ReadOnly = True
        Me.TxtbxGWN.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxGWN.TabIndex = 13
        Me.TxtbxGWN.TabStop = False
        '
        'TxtbxSoilTotalP
        '
        Me.TxtbxSoilTotalP.BackColor = System.Drawing.Color.White
        Me.TxtbxSoilTotalP.Location = New System.Drawing.Point(212, 76)
        Me.TxtbxSoilTotalP.Name = "TxtbxSoilTotalP"
        Me.TxtbxSoilTotalP.ReadOnly = True
        Me.TxtbxSoilTotalP.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxSoilTotalP.TabIndex = 7
        Me.TxtbxSoilTotalP.TabStop = False
        '
        'TxtbxSoilTestP
        '
        Me.TxtbxSoilTestP.BackColor = System.Drawing.Color.White
        Me.TxtbxSoilTestP.Location = New System.Drawing.Point(212, 48)
        Me.TxtbxSoilTestP.Name = "TxtbxSoilTestP"
        Me.TxtbxSoilTestP.ReadOnly = True
        Me.TxtbxSoilTestP.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxSoilTestP.TabIndex = 4
        Me.TxtbxSoilTestP.TabStop = False
        '
        'TxtbxBasins
        '
        Me.TxtbxBasins.BackColor = System.Drawing.Color.White
        Me.TxtbxBasins.Location = New System.Drawing.Point(212, 20)
        Me.TxtbxBasins.Name = "TxtbxBasins"
        Me.TxtbxBasins.ReadOnly = True
        Me.TxtbxBasins.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxBasins.TabIndex = 1
        Me.TxtbxBasins.TabStop = False
        '
        'TxtbxStreamPath
        '
        Me.TxtbxStreamPath.BackColor = System.Drawing.Color.White
        Me.TxtbxStreamPath.Location = New System.Drawing.Point(212, 386)
        Me.TxtbxStreamPath.Name = "TxtbxStreamPath"
        Me.TxtbxStreamPath.ReadOnly = True
        Me.TxtbxStreamPath.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxStreamPath.TabIndex = 40
        Me.TxtbxStreamPath.TabStop = False
        '
        'TxtbxDEM
        '
        Me.TxtbxDEM.BackColor = System.Drawing.Color.White
        Me.TxtbxDEM.Location = New System.Drawing.Point(212, 104)
        Me.TxtbxDEM.Name = "TxtbxDEM"
        Me.TxtbxDEM.ReadOnly = True
        Me.TxtbxDEM.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxDEM.TabIndex = 10
        Me.TxtbxDEM.TabStop = False
        '
        'BtnOpenSoilTotP
        '
        Me.BtnOpenSoilTotP.Image = CType(resources.GetObject("BtnOpenSoilTotP.Image"), System.Drawing.Image)
        Me.BtnOpenSoilTotP.Location = New System.Drawing.Point(652, 72)
        Me.BtnOpenSoilTotP.Name = "BtnOpenSoilTotP"
        Me.BtnOpenSoilTotP.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenSoilTotP.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 76)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(196, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "*Soil Total P (Grid)"
        '
        'BtnOpenSoilTestP
        '
        Me.BtnOpenSoilTestP.Image = CType(resources.GetObject("BtnOpenSoilTestP.Image"), System.Drawing.Image)
        Me.BtnOpenSoilTestP.Location = New System.Drawing.Point(652, 44)
        Me.BtnOpenSoilTestP.Name = "BtnOpenSoilTestP"
        Me.BtnOpenSoilTestP.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenSoilTestP.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(196, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "*Soil Test P (Grid)"
        '
        'BtnOpenBasins
        '
        Me.BtnOpenBasins.Image = CType(resources.GetObject("BtnOpenBasins.Image"), System.Drawing.Image)
        Me.BtnOpenBasins.Location = New System.Drawing.Point(652, 16)
        Me.BtnOpenBasins.Name = "BtnOpenBasins"
        Me.BtnOpenBasins.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenBasins.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Green
        Me.Label3.Location = New System.Drawing.Point(12, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(196, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Basins (Polygon)"
        '
        'BtnOpenStreams
        '
        Me.BtnOpenStreams.Image = CType(resources.GetObject("BtnOpenStreams.Image"), System.Drawing.Image)
        Me.BtnOpenStreams.Location = New System.Drawing.Point(652, 382)
        Me.BtnOpenStreams.Name = "BtnOpenStreams"
        Me.BtnOpenStreams.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenStreams.TabIndex = 41
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Green
        Me.Label2.Location = New System.Drawing.Point(12, 104)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(196, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "DEM (Grid)"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(12, 386)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(196, 16)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Streams (Line)"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCancel.Location = New System.Drawing.Point(391, 664)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(68, 24)
        Me.btnCancel.TabIndex = 68
        Me.btnCancel.Text = "Close"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(315, 664)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(68, 24)
        Me.btnOK.TabIndex = 67
        Me.btnOK.Text = "OK"
        '
        'BtnOpenLanduse
        '
        Me.BtnOpenLanduse.Image = CType(resources.GetObject("BtnOpenLanduse.Image"), System.Drawing.Image)
        Me.BtnOpenLanduse.Location = New System.Drawing.Point(652, 156)
        Me.BtnOpenLanduse.Name = "BtnOpenLanduse"
        Me.BtnOpenLanduse.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenLanduse.TabIndex = 17
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Green
        Me.Label7.Location = New System.Drawing.Point(12, 160)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(196, 16)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Landuse (Grid)"
        '
        'TxtbxLanduse
        '
        Me.TxtbxLanduse.BackColor = System.Drawing.Color.White
        Me.TxtbxLanduse.Location = New System.Drawing.Point(212, 160)
        Me.TxtbxLanduse.Name = "TxtbxLanduse"
        Me.TxtbxLanduse.ReadOnly = True
        Me.TxtbxLanduse.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxLanduse.TabIndex = 16
        Me.TxtbxLanduse.TabStop = False
        '
        'BtnOpenSeptic
        '
        Me.BtnOpenSeptic.Image = CType(resources.GetObject("BtnOpenSeptic.Image"), System.Drawing.Image)
        Me.BtnOpenSeptic.Location = New System.Drawing.Point(652, 268)
        Me.BtnOpenSeptic.Name = "BtnOpenSeptic"
        Me.BtnOpenSeptic.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenSeptic.TabIndex = 29
        '
        'BtnOpenCounties
        '
        Me.BtnOpenCounties.Image = CType(resources.GetObject("BtnOpenCounties.Image"), System.Drawing.Image)
        Me.BtnOpenCounties.Location = New System.Drawing.Point(652, 296)
        Me.BtnOpenCounties.Name = "BtnOpenCounties"
        Me.BtnOpenCounties.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenCounties.TabIndex = 32
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(12, 300)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(196, 16)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "*Counties (Polygon)"
        '
        'TxtbxCounties
        '
        Me.TxtbxCounties.BackColor = System.Drawing.Color.White
        Me.TxtbxCounties.Location = New System.Drawing.Point(212, 300)
        Me.TxtbxCounties.Name = "TxtbxCounties"
        Me.TxtbxCounties.ReadOnly = True
        Me.TxtbxCounties.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxCounties.TabIndex = 31
        Me.TxtbxCounties.TabStop = False
        '
        'TxtbxAnimalDensity
        '
        Me.TxtbxAnimalDensity.BackColor = System.Drawing.Color.White
        Me.TxtbxAnimalDensity.Location = New System.Drawing.Point(212, 244)
        Me.TxtbxAnimalDensity.Name = "TxtbxAnimalDensity"
        Me.TxtbxAnimalDensity.ReadOnly = True
        Me.TxtbxAnimalDensity.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxAnimalDensity.TabIndex = 25
        Me.TxtbxAnimalDensity.TabStop = False
        '
        'TxtbxSoils
        '
        Me.TxtbxSoils.BackColor = System.Drawing.Color.White
        Me.TxtbxSoils.Location = New System.Drawing.Point(212, 216)
        Me.TxtbxSoils.Name = "TxtbxSoils"
        Me.TxtbxSoils.ReadOnly = True
        Me.TxtbxSoils.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxSoils.TabIndex = 22
        Me.TxtbxSoils.TabStop = False
        '
        'TxtbxPhysProv
        '
        Me.TxtbxPhysProv.BackColor = System.Drawing.Color.White
        Me.TxtbxPhysProv.Location = New System.Drawing.Point(212, 188)
        Me.TxtbxPhysProv.Name = "TxtbxPhysProv"
        Me.TxtbxPhysProv.ReadOnly = True
        Me.TxtbxPhysProv.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxPhysProv.TabIndex = 19
        Me.TxtbxPhysProv.TabStop = False
        '
        'TxtbxSepticSystems
        '
        Me.TxtbxSepticSystems.BackColor = System.Drawing.Color.White
        Me.TxtbxSepticSystems.Location = New System.Drawing.Point(212, 272)
        Me.TxtbxSepticSystems.Name = "TxtbxSepticSystems"
        Me.TxtbxSepticSystems.ReadOnly = True
        Me.TxtbxSepticSystems.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxSepticSystems.TabIndex = 28
        Me.TxtbxSepticSystems.TabStop = False
        '
        'BtnOpenAnimalDensity
        '
        Me.BtnOpenAnimalDensity.Image = CType(resources.GetObject("BtnOpenAnimalDensity.Image"), System.Drawing.Image)
        Me.BtnOpenAnimalDensity.Location = New System.Drawing.Point(652, 240)
        Me.BtnOpenAnimalDensity.Name = "BtnOpenAnimalDensity"
        Me.BtnOpenAnimalDensity.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenAnimalDensity.TabIndex = 26
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 244)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(196, 16)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "*Animal Density (Polygon)"
        '
        'BtnOpenSoils
        '
        Me.BtnOpenSoils.Image = CType(resources.GetObject("BtnOpenSoils.Image"), System.Drawing.Image)
        Me.BtnOpenSoils.Location = New System.Drawing.Point(652, 212)
        Me.BtnOpenSoils.Name = "BtnOpenSoils"
        Me.BtnOpenSoils.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenSoils.TabIndex = 23
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Green
        Me.Label11.Location = New System.Drawing.Point(12, 216)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(196, 16)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Soils (Polygon)"
        '
        'BtnOpenPhysProv
        '
        Me.BtnOpenPhysProv.Image = CType(resources.GetObject("BtnOpenPhysProv.Image"), System.Drawing.Image)
        Me.BtnOpenPhysProv.Location = New System.Drawing.Point(652, 184)
        Me.BtnOpenPhysProv.Name = "BtnOpenPhysProv"
        Me.BtnOpenPhysProv.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenPhysProv.TabIndex = 20
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(12, 188)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(196, 16)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "*Physiographic Provinces  (Polygon)"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(12, 272)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(196, 16)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "*Septic Systems (Polygon)"
        '
        'BtnOpenUnpaved
        '
        Me.BtnOpenUnpaved.Image = CType(resources.GetObject("BtnOpenUnpaved.Image"), System.Drawing.Image)
        Me.BtnOpenUnpaved.Location = New System.Drawing.Point(652, 354)
        Me.BtnOpenUnpaved.Name = "BtnOpenUnpaved"
        Me.BtnOpenUnpaved.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenUnpaved.TabIndex = 38
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(12, 358)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(196, 16)
        Me.Label14.TabIndex = 36
        Me.Label14.Text = "*Unpaved Roads (Line)"
        '
        'TxtbxUnpaved
        '
        Me.TxtbxUnpaved.BackColor = System.Drawing.Color.White
        Me.TxtbxUnpaved.Location = New System.Drawing.Point(212, 358)
        Me.TxtbxUnpaved.Name = "TxtbxUnpaved"
        Me.TxtbxUnpaved.ReadOnly = True
        Me.TxtbxUnpaved.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxUnpaved.TabIndex = 37
        Me.TxtbxUnpaved.TabStop = False
        '
        'BtnOpenRoads
        '
        Me.BtnOpenRoads.Image = CType(resources.GetObject("BtnOpenRoads.Image"), System.Drawing.Image)
        Me.BtnOpenRoads.Location = New System.Drawing.Point(652, 326)
        Me.BtnOpenRoads.Name = "BtnOpenRoads"
        Me.BtnOpenRoads.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenRoads.TabIndex = 35
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(12, 330)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(196, 16)
        Me.Label15.TabIndex = 33
        Me.Label15.Text = "*Roads (Line)"
        '
        'TxtbxRoads
        '
        Me.TxtbxRoads.BackColor = System.Drawing.Color.White
        Me.TxtbxRoads.Location = New System.Drawing.Point(212, 330)
        Me.TxtbxRoads.Name = "TxtbxRoads"
        Me.TxtbxRoads.ReadOnly = True
        Me.TxtbxRoads.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxRoads.TabIndex = 34
        Me.TxtbxRoads.TabStop = False
        '
        'BtnOpenWxStaions
        '
        Me.BtnOpenWxStaions.Image = CType(resources.GetObject("BtnOpenWxStaions.Image"), System.Drawing.Image)
        Me.BtnOpenWxStaions.Location = New System.Drawing.Point(652, 494)
        Me.BtnOpenWxStaions.Name = "BtnOpenWxStaions"
        Me.BtnOpenWxStaions.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenWxStaions.TabIndex = 53
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Green
        Me.Label16.Location = New System.Drawing.Point(12, 498)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(196, 16)
        Me.Label16.TabIndex = 51
        Me.Label16.Text = "`Weather Stations (Point)"
        '
        'TxtbxWxStations
        '
        Me.TxtbxWxStations.BackColor = System.Drawing.Color.White
        Me.TxtbxWxStations.Location = New System.Drawing.Point(212, 498)
        Me.TxtbxWxStations.Name = "TxtbxWxStations"
        Me.TxtbxWxStations.ReadOnly = True
        Me.TxtbxWxStations.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxWxStations.TabIndex = 52
        Me.TxtbxWxStations.TabStop = False
        '
        'BtnOpenPtSrcData
        '
        Me.BtnOpenPtSrcData.Image = CType(resources.GetObject("BtnOpenPtSrcData.Image"), System.Drawing.Image)
        Me.BtnOpenPtSrcData.Location = New System.Drawing.Point(652, 466)
        Me.BtnOpenPtSrcData.Name = "BtnOpenPtSrcData"
        Me.BtnOpenPtSrcData.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenPtSrcData.TabIndex = 50
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(12, 470)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(196, 16)
        Me.Label17.TabIndex = 48
        Me.Label17.Text = "*^Point Source Data File (dBASE)"
        '
        'TxtbxPointSourceData
        '
        Me.TxtbxPointSourceData.BackColor = System.Drawing.Color.White
        Me.TxtbxPointSourceData.Location = New System.Drawing.Point(212, 470)
        Me.TxtbxPointSourceData.Name = "TxtbxPointSourceData"
        Me.TxtbxPointSourceData.ReadOnly = True
        Me.TxtbxPointSourceData.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxPointSourceData.TabIndex = 49
        Me.TxtbxPointSourceData.TabStop = False
        '
        'BtnOpenPointSource
        '
        Me.BtnOpenPointSource.Image = CType(resources.GetObject("BtnOpenPointSource.Image"), System.Drawing.Image)
        Me.BtnOpenPointSource.Location = New System.Drawing.Point(652, 438)
        Me.BtnOpenPointSource.Name = "BtnOpenPointSource"
        Me.BtnOpenPointSource.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenPointSource.TabIndex = 47
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(12, 442)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(196, 16)
        Me.Label18.TabIndex = 45
        Me.Label18.Text = "*Point Sources (Point)"
        '
        'TxtbxPointSource
        '
        Me.TxtbxPointSource.BackColor = System.Drawing.Color.White
        Me.TxtbxPointSource.Location = New System.Drawing.Point(212, 442)
        Me.TxtbxPointSource.Name = "TxtbxPointSource"
        Me.TxtbxPointSource.ReadOnly = True
        Me.TxtbxPointSource.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxPointSource.TabIndex = 46
        Me.TxtbxPointSource.TabStop = False
        '
        'BtnOpenExtraction
        '
        Me.BtnOpenExtraction.Image = CType(resources.GetObject("BtnOpenExtraction.Image"), System.Drawing.Image)
        Me.BtnOpenExtraction.Location = New System.Drawing.Point(652, 410)
        Me.BtnOpenExtraction.Name = "BtnOpenExtraction"
        Me.BtnOpenExtraction.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenExtraction.TabIndex = 44
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(12, 414)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(196, 16)
        Me.Label19.TabIndex = 42
        Me.Label19.Text = "*Water Extraction (Point)"
        '
        'TxtbxExtraction
        '
        Me.TxtbxExtraction.BackColor = System.Drawing.Color.White
        Me.TxtbxExtraction.Location = New System.Drawing.Point(212, 414)
        Me.TxtbxExtraction.Name = "TxtbxExtraction"
        Me.TxtbxExtraction.ReadOnly = True
        Me.TxtbxExtraction.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxExtraction.TabIndex = 43
        Me.TxtbxExtraction.TabStop = False
        '
        'TxtbxWxDir
        '
        Me.TxtbxWxDir.BackColor = System.Drawing.Color.White
        Me.TxtbxWxDir.Location = New System.Drawing.Point(212, 526)
        Me.TxtbxWxDir.Name = "TxtbxWxDir"
        Me.TxtbxWxDir.ReadOnly = True
        Me.TxtbxWxDir.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxWxDir.TabIndex = 55
        Me.TxtbxWxDir.TabStop = False
        '
        'BtnOpenWxDir
        '
        Me.BtnOpenWxDir.Image = CType(resources.GetObject("BtnOpenWxDir.Image"), System.Drawing.Image)
        Me.BtnOpenWxDir.Location = New System.Drawing.Point(652, 522)
        Me.BtnOpenWxDir.Name = "BtnOpenWxDir"
        Me.BtnOpenWxDir.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenWxDir.TabIndex = 56
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Green
        Me.Label20.Location = New System.Drawing.Point(12, 526)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(196, 16)
        Me.Label20.TabIndex = 54
        Me.Label20.Text = "Weather Directory/WDM File"
        '
        'TxtbxAFOs
        '
        Me.TxtbxAFOs.BackColor = System.Drawing.Color.White
        Me.TxtbxAFOs.Location = New System.Drawing.Point(212, 554)
        Me.TxtbxAFOs.Name = "TxtbxAFOs"
        Me.TxtbxAFOs.ReadOnly = True
        Me.TxtbxAFOs.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxAFOs.TabIndex = 58
        Me.TxtbxAFOs.TabStop = False
        '
        'BtnOpenAFOs
        '
        Me.BtnOpenAFOs.Image = CType(resources.GetObject("BtnOpenAFOs.Image"), System.Drawing.Image)
        Me.BtnOpenAFOs.Location = New System.Drawing.Point(652, 550)
        Me.BtnOpenAFOs.Name = "BtnOpenAFOs"
        Me.BtnOpenAFOs.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenAFOs.TabIndex = 59
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(12, 554)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(196, 16)
        Me.Label21.TabIndex = 57
        Me.Label21.Text = "*AFOs (Point)"
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(465, 664)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(24, 24)
        Me.Button1.TabIndex = 69
        '
        'Button2
        '
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(495, 664)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(24, 24)
        Me.Button2.TabIndex = 70
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'CkBxCheckData
        '
        Me.CkBxCheckData.AutoSize = True
        Me.CkBxCheckData.Location = New System.Drawing.Point(15, 671)
        Me.CkBxCheckData.Name = "CkBxCheckData"
        Me.CkBxCheckData.Size = New System.Drawing.Size(117, 17)
        Me.CkBxCheckData.TabIndex = 65
        Me.CkBxCheckData.Text = "Check Data Layers"
        Me.CkBxCheckData.UseVisualStyleBackColor = True
        '
        'CkBxDataAlign
        '
        Me.CkBxDataAlign.AutoSize = True
        Me.CkBxDataAlign.Location = New System.Drawing.Point(154, 671)
        Me.CkBxDataAlign.Name = "CkBxDataAlign"
        Me.CkBxDataAlign.Size = New System.Drawing.Size(135, 17)
        Me.CkBxDataAlign.TabIndex = 66
        Me.CkBxDataAlign.Text = "Check Layer Alignment"
        Me.CkBxDataAlign.UseVisualStyleBackColor = True
        '
        'BtnToolTip
        '
        Me.BtnToolTip.BackColor = System.Drawing.Color.Yellow
        Me.BtnToolTip.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BtnToolTip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnToolTip.Location = New System.Drawing.Point(525, 668)
        Me.BtnToolTip.Name = "BtnToolTip"
        Me.BtnToolTip.Size = New System.Drawing.Size(123, 16)
        Me.BtnToolTip.TabIndex = 71
        Me.BtnToolTip.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(12, 616)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(381, 13)
        Me.Label22.TabIndex = 63
        Me.Label22.Text = "* = Layer not required for analysis.  ` = Not required if using a WDM weather fil" & _
            "e."
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(12, 638)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(492, 13)
        Me.Label24.TabIndex = 64
        Me.Label24.Text = "^ = Valid Point Source layer required.  Data File required when a Point Source la" & _
            "yer has been identified."
        '
        'TxtbxUAs
        '
        Me.TxtbxUAs.BackColor = System.Drawing.Color.White
        Me.TxtbxUAs.Location = New System.Drawing.Point(212, 580)
        Me.TxtbxUAs.Name = "TxtbxUAs"
        Me.TxtbxUAs.ReadOnly = True
        Me.TxtbxUAs.Size = New System.Drawing.Size(434, 20)
        Me.TxtbxUAs.TabIndex = 61
        Me.TxtbxUAs.TabStop = False
        '
        'BtnOpenUAs
        '
        Me.BtnOpenUAs.Image = CType(resources.GetObject("BtnOpenUAs.Image"), System.Drawing.Image)
        Me.BtnOpenUAs.Location = New System.Drawing.Point(652, 576)
        Me.BtnOpenUAs.Name = "BtnOpenUAs"
        Me.BtnOpenUAs.Size = New System.Drawing.Size(24, 24)
        Me.BtnOpenUAs.TabIndex = 62
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 580)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(196, 16)
        Me.Label8.TabIndex = 60
        Me.Label8.Text = "*Urban Areas (Polygon)"
        '
        'frmAddLayers
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(686, 701)
        Me.Controls.Add(Me.TxtbxUAs)
        Me.Controls.Add(Me.BtnOpenUAs)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.BtnToolTip)
        Me.Controls.Add(Me.CkBxDataAlign)
        Me.Controls.Add(Me.CkBxCheckData)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TxtbxAFOs)
        Me.Controls.Add(Me.BtnOpenAFOs)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.BtnOpenWxStaions)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.TxtbxWxStations)
        Me.Controls.Add(Me.BtnOpenPtSrcData)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.TxtbxPointSourceData)
        Me.Controls.Add(Me.BtnOpenPointSource)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.TxtbxPointSource)
        Me.Controls.Add(Me.BtnOpenExtraction)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.TxtbxExtraction)
        Me.Controls.Add(Me.TxtbxWxDir)
        Me.Controls.Add(Me.BtnOpenWxDir)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.BtnOpenUnpaved)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.TxtbxUnpaved)
        Me.Controls.Add(Me.BtnOpenRoads)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.TxtbxRoads)
        Me.Controls.Add(Me.BtnOpenSeptic)
        Me.Controls.Add(Me.BtnOpenCounties)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TxtbxCounties)
        Me.Controls.Add(Me.TxtbxAnimalDensity)
        Me.Controls.Add(Me.TxtbxSoils)
        Me.Controls.Add(Me.TxtbxPhysProv)
        Me.Controls.Add(Me.TxtbxSepticSystems)
        Me.Controls.Add(Me.BtnOpenAnimalDensity)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.BtnOpenSoils)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.BtnOpenPhysProv)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.BtnOpenLanduse)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TxtbxLanduse)
        Me.Controls.Add(Me.BtnOpenDEM)
        Me.Controls.Add(Me.BtnOpenGWN)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TxtbxGWN)
        Me.Controls.Add(Me.TxtbxSoilTotalP)
        Me.Controls.Add(Me.TxtbxSoilTestP)
        Me.Controls.Add(Me.TxtbxBasins)
        Me.Controls.Add(Me.TxtbxStreamPath)
        Me.Controls.Add(Me.TxtbxDEM)
        Me.Controls.Add(Me.BtnOpenSoilTotP)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.BtnOpenSoilTestP)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.BtnOpenBasins)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.BtnOpenStreams)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAddLayers"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Load GIS Data Layers"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
