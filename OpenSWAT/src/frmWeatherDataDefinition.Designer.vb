<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWeatherDataDefinition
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWeatherDataDefinition))
        Me.Label4 = New System.Windows.Forms.Label
        Me.optSolargages = New System.Windows.Forms.RadioButton
        Me.optSimSG = New System.Windows.Forms.RadioButton
        Me.txtWnd = New System.Windows.Forms.TextBox
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.cmdWind = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.optWindgages = New System.Windows.Forms.RadioButton
        Me.optSimWG = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.optRHGages = New System.Windows.Forms.RadioButton
        Me.optSimRHG = New System.Windows.Forms.RadioButton
        Me.txtSlr = New System.Windows.Forms.TextBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.cmSlr = New System.Windows.Forms.Button
        Me.PrgBar = New System.Windows.Forms.ProgressBar
        Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
        Me.cmdOK = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBar = New System.Windows.Forms.StatusBar
        Me.grpStatus = New System.Windows.Forms.GroupBox
        Me.txtRelH = New System.Windows.Forms.TextBox
        Me.cboTimeStep = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.optCustomDatabase = New System.Windows.Forms.RadioButton
        Me.optUSDatabase = New System.Windows.Forms.RadioButton
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.txtPcp = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.optRaingages = New System.Windows.Forms.RadioButton
        Me.optSimRG = New System.Windows.Forms.RadioButton
        Me.cmdRain = New System.Windows.Forms.Button
        Me.tbWeather = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.cmdUSD = New System.Windows.Forms.Button
        Me.cmdWSD = New System.Windows.Forms.Button
        Me.txtWeaStn = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.cmdTemp = New System.Windows.Forms.Button
        Me.txtTmp = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.optClimateStations = New System.Windows.Forms.RadioButton
        Me.optSimCS = New System.Windows.Forms.RadioButton
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.cmdRelHD = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.TabPage5.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpStatus.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.tbWeather.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(11, 84)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(117, 20)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Locations Table:"
        '
        'optSolargages
        '
        Me.optSolargages.Location = New System.Drawing.Point(11, 49)
        Me.optSolargages.Margin = New System.Windows.Forms.Padding(4)
        Me.optSolargages.Name = "optSolargages"
        Me.optSolargages.Size = New System.Drawing.Size(256, 30)
        Me.optSolargages.TabIndex = 11
        Me.optSolargages.Text = "Sloar Gages"
        '
        'optSimSG
        '
        Me.optSimSG.Checked = True
        Me.optSimSG.Location = New System.Drawing.Point(11, 20)
        Me.optSimSG.Margin = New System.Windows.Forms.Padding(4)
        Me.optSimSG.Name = "optSimSG"
        Me.optSimSG.Size = New System.Drawing.Size(256, 30)
        Me.optSimSG.TabIndex = 10
        Me.optSimSG.TabStop = True
        Me.optSimSG.Text = "Simulation"
        '
        'txtWnd
        '
        Me.txtWnd.Location = New System.Drawing.Point(128, 79)
        Me.txtWnd.Margin = New System.Windows.Forms.Padding(4)
        Me.txtWnd.Name = "txtWnd"
        Me.txtWnd.Size = New System.Drawing.Size(329, 22)
        Me.txtWnd.TabIndex = 8
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.cmdWind)
        Me.TabPage5.Controls.Add(Me.txtWnd)
        Me.TabPage5.Controls.Add(Me.Label5)
        Me.TabPage5.Controls.Add(Me.optWindgages)
        Me.TabPage5.Controls.Add(Me.optSimWG)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(777, 120)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Wind Speed Data"
        '
        'cmdWind
        '
        Me.cmdWind.Image = My.Resources.Resources.open
        Me.cmdWind.Location = New System.Drawing.Point(469, 79)
        Me.cmdWind.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdWind.Name = "cmdWind"
        Me.cmdWind.Size = New System.Drawing.Size(32, 30)
        Me.cmdWind.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(11, 84)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(117, 20)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Locations Table:"
        '
        'optWindgages
        '
        Me.optWindgages.Location = New System.Drawing.Point(11, 49)
        Me.optWindgages.Margin = New System.Windows.Forms.Padding(4)
        Me.optWindgages.Name = "optWindgages"
        Me.optWindgages.Size = New System.Drawing.Size(256, 30)
        Me.optWindgages.TabIndex = 6
        Me.optWindgages.Text = "Wind Gages"
        '
        'optSimWG
        '
        Me.optSimWG.Checked = True
        Me.optSimWG.Location = New System.Drawing.Point(11, 20)
        Me.optSimWG.Margin = New System.Windows.Forms.Padding(4)
        Me.optSimWG.Name = "optSimWG"
        Me.optSimWG.Size = New System.Drawing.Size(256, 30)
        Me.optSimWG.TabIndex = 5
        Me.optSimWG.TabStop = True
        Me.optSimWG.Text = "Simulation"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(11, 84)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(117, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Locations Table:"
        '
        'optRHGages
        '
        Me.optRHGages.Location = New System.Drawing.Point(11, 49)
        Me.optRHGages.Margin = New System.Windows.Forms.Padding(4)
        Me.optRHGages.Name = "optRHGages"
        Me.optRHGages.Size = New System.Drawing.Size(256, 30)
        Me.optRHGages.TabIndex = 1
        Me.optRHGages.Text = "Relative Humidity Gages"
        '
        'optSimRHG
        '
        Me.optSimRHG.Checked = True
        Me.optSimRHG.Location = New System.Drawing.Point(11, 20)
        Me.optSimRHG.Margin = New System.Windows.Forms.Padding(4)
        Me.optSimRHG.Name = "optSimRHG"
        Me.optSimRHG.Size = New System.Drawing.Size(256, 30)
        Me.optSimRHG.TabIndex = 0
        Me.optSimRHG.TabStop = True
        Me.optSimRHG.Text = "Simulation"
        '
        'txtSlr
        '
        Me.txtSlr.Location = New System.Drawing.Point(128, 79)
        Me.txtSlr.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSlr.Name = "txtSlr"
        Me.txtSlr.Size = New System.Drawing.Size(329, 22)
        Me.txtSlr.TabIndex = 13
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.cmSlr)
        Me.TabPage4.Controls.Add(Me.txtSlr)
        Me.TabPage4.Controls.Add(Me.Label4)
        Me.TabPage4.Controls.Add(Me.optSolargages)
        Me.TabPage4.Controls.Add(Me.optSimSG)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(777, 120)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Solar Radiation Data"
        '
        'cmSlr
        '
        Me.cmSlr.Image = My.Resources.Resources.open
        Me.cmSlr.Location = New System.Drawing.Point(469, 79)
        Me.cmSlr.Margin = New System.Windows.Forms.Padding(4)
        Me.cmSlr.Name = "cmSlr"
        Me.cmSlr.Size = New System.Drawing.Size(32, 30)
        Me.cmSlr.TabIndex = 14
        '
        'PrgBar
        '
        Me.PrgBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrgBar.Location = New System.Drawing.Point(8, 20)
        Me.PrgBar.Margin = New System.Windows.Forms.Padding(4)
        Me.PrgBar.Name = "PrgBar"
        Me.PrgBar.Size = New System.Drawing.Size(809, 39)
        Me.PrgBar.TabIndex = 0
        '
        'StatusBarPanel3
        '
        Me.StatusBarPanel3.Name = "StatusBarPanel3"
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.Name = "StatusBarPanel2"
        Me.StatusBarPanel2.Text = "Stop"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(126, 334)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(107, 39)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(11, 334)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(107, 39)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        '
        'StatusBar
        '
        Me.StatusBar.Location = New System.Drawing.Point(4, 63)
        Me.StatusBar.Margin = New System.Windows.Forms.Padding(4)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2, Me.StatusBarPanel3})
        Me.StatusBar.ShowPanels = True
        Me.StatusBar.Size = New System.Drawing.Size(817, 30)
        Me.StatusBar.TabIndex = 1
        Me.StatusBar.Text = "StatusBar1"
        '
        'grpStatus
        '
        Me.grpStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpStatus.Controls.Add(Me.StatusBar)
        Me.grpStatus.Controls.Add(Me.PrgBar)
        Me.grpStatus.Location = New System.Drawing.Point(11, 229)
        Me.grpStatus.Margin = New System.Windows.Forms.Padding(4)
        Me.grpStatus.Name = "grpStatus"
        Me.grpStatus.Padding = New System.Windows.Forms.Padding(4)
        Me.grpStatus.Size = New System.Drawing.Size(825, 97)
        Me.grpStatus.TabIndex = 5
        Me.grpStatus.TabStop = False
        Me.grpStatus.Text = "Status"
        '
        'txtRelH
        '
        Me.txtRelH.Location = New System.Drawing.Point(128, 79)
        Me.txtRelH.Margin = New System.Windows.Forms.Padding(4)
        Me.txtRelH.Name = "txtRelH"
        Me.txtRelH.Size = New System.Drawing.Size(329, 22)
        Me.txtRelH.TabIndex = 3
        '
        'cboTimeStep
        '
        Me.cboTimeStep.Items.AddRange(New Object() {"Daily", "Sub-Daily"})
        Me.cboTimeStep.Location = New System.Drawing.Point(272, 21)
        Me.cboTimeStep.Margin = New System.Windows.Forms.Padding(4)
        Me.cboTimeStep.Name = "cboTimeStep"
        Me.cboTimeStep.Size = New System.Drawing.Size(169, 24)
        Me.cboTimeStep.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(155, 26)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(133, 20)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Precip Timestep"
        '
        'optCustomDatabase
        '
        Me.optCustomDatabase.Location = New System.Drawing.Point(11, 49)
        Me.optCustomDatabase.Margin = New System.Windows.Forms.Padding(4)
        Me.optCustomDatabase.Name = "optCustomDatabase"
        Me.optCustomDatabase.Size = New System.Drawing.Size(256, 30)
        Me.optCustomDatabase.TabIndex = 6
        Me.optCustomDatabase.Text = "Custom Database"
        '
        'optUSDatabase
        '
        Me.optUSDatabase.Checked = True
        Me.optUSDatabase.Location = New System.Drawing.Point(11, 20)
        Me.optUSDatabase.Margin = New System.Windows.Forms.Padding(4)
        Me.optUSDatabase.Name = "optUSDatabase"
        Me.optUSDatabase.Size = New System.Drawing.Size(256, 30)
        Me.optUSDatabase.TabIndex = 5
        Me.optUSDatabase.TabStop = True
        Me.optUSDatabase.Text = "US Database"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cboTimeStep)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.txtPcp)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.optRaingages)
        Me.TabPage1.Controls.Add(Me.optSimRG)
        Me.TabPage1.Controls.Add(Me.cmdRain)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(777, 120)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Rainfall Data"
        '
        'txtPcp
        '
        Me.txtPcp.Location = New System.Drawing.Point(128, 79)
        Me.txtPcp.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPcp.Name = "txtPcp"
        Me.txtPcp.Size = New System.Drawing.Size(329, 22)
        Me.txtPcp.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(11, 84)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(117, 20)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Locations Table:"
        '
        'optRaingages
        '
        Me.optRaingages.Location = New System.Drawing.Point(11, 49)
        Me.optRaingages.Margin = New System.Windows.Forms.Padding(4)
        Me.optRaingages.Name = "optRaingages"
        Me.optRaingages.Size = New System.Drawing.Size(133, 30)
        Me.optRaingages.TabIndex = 6
        Me.optRaingages.Text = "Raingages"
        '
        'optSimRG
        '
        Me.optSimRG.Checked = True
        Me.optSimRG.Location = New System.Drawing.Point(11, 20)
        Me.optSimRG.Margin = New System.Windows.Forms.Padding(4)
        Me.optSimRG.Name = "optSimRG"
        Me.optSimRG.Size = New System.Drawing.Size(133, 30)
        Me.optSimRG.TabIndex = 5
        Me.optSimRG.TabStop = True
        Me.optSimRG.Text = "Simulation"
        '
        'cmdRain
        '
        Me.cmdRain.Image = My.Resources.Resources.open
        Me.cmdRain.Location = New System.Drawing.Point(469, 79)
        Me.cmdRain.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdRain.Name = "cmdRain"
        Me.cmdRain.Size = New System.Drawing.Size(32, 30)
        Me.cmdRain.TabIndex = 9
        '
        'tbWeather
        '
        Me.tbWeather.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbWeather.Controls.Add(Me.TabPage3)
        Me.tbWeather.Controls.Add(Me.TabPage1)
        Me.tbWeather.Controls.Add(Me.TabPage2)
        Me.tbWeather.Controls.Add(Me.TabPage6)
        Me.tbWeather.Controls.Add(Me.TabPage4)
        Me.tbWeather.Controls.Add(Me.TabPage5)
        Me.tbWeather.Location = New System.Drawing.Point(11, 15)
        Me.tbWeather.Margin = New System.Windows.Forms.Padding(4)
        Me.tbWeather.Multiline = True
        Me.tbWeather.Name = "tbWeather"
        Me.tbWeather.SelectedIndex = 0
        Me.tbWeather.Size = New System.Drawing.Size(830, 206)
        Me.tbWeather.TabIndex = 4
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.cmdUSD)
        Me.TabPage3.Controls.Add(Me.cmdWSD)
        Me.TabPage3.Controls.Add(Me.txtWeaStn)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.optCustomDatabase)
        Me.TabPage3.Controls.Add(Me.optUSDatabase)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(822, 177)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Weather Generator Data"
        '
        'cmdUSD
        '
        Me.cmdUSD.Image = CType(resources.GetObject("cmdUSD.Image"), System.Drawing.Image)
        Me.cmdUSD.Location = New System.Drawing.Point(133, 18)
        Me.cmdUSD.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdUSD.Name = "cmdUSD"
        Me.cmdUSD.Size = New System.Drawing.Size(32, 30)
        Me.cmdUSD.TabIndex = 10
        '
        'cmdWSD
        '
        Me.cmdWSD.Image = My.Resources.Resources.open
        Me.cmdWSD.Location = New System.Drawing.Point(469, 79)
        Me.cmdWSD.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdWSD.Name = "cmdWSD"
        Me.cmdWSD.Size = New System.Drawing.Size(32, 30)
        Me.cmdWSD.TabIndex = 9
        '
        'txtWeaStn
        '
        Me.txtWeaStn.Location = New System.Drawing.Point(128, 79)
        Me.txtWeaStn.Margin = New System.Windows.Forms.Padding(4)
        Me.txtWeaStn.Name = "txtWeaStn"
        Me.txtWeaStn.Size = New System.Drawing.Size(329, 22)
        Me.txtWeaStn.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(11, 84)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(117, 20)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Locations Table:"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cmdTemp)
        Me.TabPage2.Controls.Add(Me.txtTmp)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.optClimateStations)
        Me.TabPage2.Controls.Add(Me.optSimCS)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(777, 120)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Temperature Data"
        '
        'cmdTemp
        '
        Me.cmdTemp.Image = My.Resources.Resources.open
        Me.cmdTemp.Location = New System.Drawing.Point(469, 79)
        Me.cmdTemp.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdTemp.Name = "cmdTemp"
        Me.cmdTemp.Size = New System.Drawing.Size(32, 30)
        Me.cmdTemp.TabIndex = 14
        '
        'txtTmp
        '
        Me.txtTmp.Location = New System.Drawing.Point(128, 79)
        Me.txtTmp.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTmp.Name = "txtTmp"
        Me.txtTmp.Size = New System.Drawing.Size(329, 22)
        Me.txtTmp.TabIndex = 13
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(11, 84)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(117, 20)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Locations Table:"
        '
        'optClimateStations
        '
        Me.optClimateStations.Location = New System.Drawing.Point(11, 49)
        Me.optClimateStations.Margin = New System.Windows.Forms.Padding(4)
        Me.optClimateStations.Name = "optClimateStations"
        Me.optClimateStations.Size = New System.Drawing.Size(256, 30)
        Me.optClimateStations.TabIndex = 11
        Me.optClimateStations.Text = "Climate Stations"
        '
        'optSimCS
        '
        Me.optSimCS.Checked = True
        Me.optSimCS.Location = New System.Drawing.Point(11, 20)
        Me.optSimCS.Margin = New System.Windows.Forms.Padding(4)
        Me.optSimCS.Name = "optSimCS"
        Me.optSimCS.Size = New System.Drawing.Size(256, 30)
        Me.optSimCS.TabIndex = 10
        Me.optSimCS.TabStop = True
        Me.optSimCS.Text = "Simulation"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.cmdRelHD)
        Me.TabPage6.Controls.Add(Me.txtRelH)
        Me.TabPage6.Controls.Add(Me.Label1)
        Me.TabPage6.Controls.Add(Me.optRHGages)
        Me.TabPage6.Controls.Add(Me.optSimRHG)
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(777, 120)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Relative Humidity Data"
        '
        'cmdRelHD
        '
        Me.cmdRelHD.Image = My.Resources.Resources.open
        Me.cmdRelHD.Location = New System.Drawing.Point(469, 79)
        Me.cmdRelHD.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdRelHD.Name = "cmdRelHD"
        Me.cmdRelHD.Size = New System.Drawing.Size(32, 30)
        Me.cmdRelHD.TabIndex = 4
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmWeatherDataDefinition
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(849, 386)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.grpStatus)
        Me.Controls.Add(Me.tbWeather)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWeatherDataDefinition"
        Me.Text = "Weather Data Definition"
        Me.TopMost = True
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpStatus.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.tbWeather.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdWind As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents optSolargages As System.Windows.Forms.RadioButton
    Friend WithEvents optSimSG As System.Windows.Forms.RadioButton
    Friend WithEvents txtWnd As System.Windows.Forms.TextBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents optWindgages As System.Windows.Forms.RadioButton
    Friend WithEvents optSimWG As System.Windows.Forms.RadioButton
    Friend WithEvents cmSlr As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optRHGages As System.Windows.Forms.RadioButton
    Friend WithEvents optSimRHG As System.Windows.Forms.RadioButton
    Friend WithEvents txtSlr As System.Windows.Forms.TextBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents PrgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBar As System.Windows.Forms.StatusBar
    Friend WithEvents grpStatus As System.Windows.Forms.GroupBox
    Friend WithEvents txtRelH As System.Windows.Forms.TextBox
    Friend WithEvents cboTimeStep As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents optCustomDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents optUSDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents cmdRain As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents txtPcp As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents optRaingages As System.Windows.Forms.RadioButton
    Friend WithEvents optSimRG As System.Windows.Forms.RadioButton
    Friend WithEvents cmdUSD As System.Windows.Forms.Button
    Friend WithEvents cmdWSD As System.Windows.Forms.Button
    Friend WithEvents tbWeather As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents txtWeaStn As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cmdTemp As System.Windows.Forms.Button
    Friend WithEvents txtTmp As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents optClimateStations As System.Windows.Forms.RadioButton
    Friend WithEvents optSimCS As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents cmdRelHD As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
