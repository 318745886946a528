<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuSelectChipType = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.mnuConnect = New System.Windows.Forms.MenuItem()
        Me.mnuDisconnect = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnuSaveHeader = New System.Windows.Forms.MenuItem()
        Me.mnuOpenRegMap = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnuSaveNVM = New System.Windows.Forms.MenuItem()
        Me.mnuSaveRegisters = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuCreateNVM = New System.Windows.Forms.MenuItem()
        Me.mnuGoToWeb = New System.Windows.Forms.MenuItem()
        Me.mnuHelpMain = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.mnuFirmwareVersion = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuGetLatest = New System.Windows.Forms.MenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.sbpConnection = New System.Windows.Forms.StatusBarPanel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabFreqPlan = New System.Windows.Forms.TabPage()
        Me.TbCtrl_EVB = New System.Windows.Forms.TabPage()
        Me.btnNVMtoFlash = New System.Windows.Forms.Button()
        Me.btnMeasPwr = New System.Windows.Forms.Button()
        Me.lblCurrentMeas = New System.Windows.Forms.Label()
        Me.txtMeasure = New System.Windows.Forms.TextBox()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBr_sendToFlash = New System.Windows.Forms.ProgressBar()
        Me.btn_SendToFlash = New System.Windows.Forms.Button()
        Me.grpBx_Voltage = New System.Windows.Forms.GroupBox()
        Me.lbl_Voltage = New System.Windows.Forms.Label()
        Me.txtBx_VDDVoltage = New System.Windows.Forms.TextBox()
        Me.Btn_GetVDD = New System.Windows.Forms.Button()
        Me.GrpBxFreqPlanSelect = New System.Windows.Forms.GroupBox()
        Me.rbGetFrmRegMapfile = New System.Windows.Forms.RadioButton()
        Me.BtnViewGetFreqPlan = New System.Windows.Forms.Button()
        Me.rbGetFrmFreqPlanTab = New System.Windows.Forms.RadioButton()
        Me.btnApplyToDevice = New System.Windows.Forms.Button()
        Me.txBxFreqPlanDescription = New System.Windows.Forms.RichTextBox()
        Me.lblFreqPlanDescription = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbLOSclkin = New System.Windows.Forms.RadioButton()
        Me.btnUpdatestat = New System.Windows.Forms.Button()
        Me.rbSyscal = New System.Windows.Forms.RadioButton()
        Me.rbLOSxtal = New System.Windows.Forms.RadioButton()
        Me.rbLOL_B = New System.Windows.Forms.RadioButton()
        Me.rbLOL_A = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.sbpConnection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TbCtrl_EVB.SuspendLayout()
        Me.grpBx_Voltage.SuspendLayout()
        Me.GrpBxFreqPlanSelect.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.mnuHelpMain})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSelectChipType, Me.MenuItem6, Me.mnuConnect, Me.mnuDisconnect, Me.MenuItem5, Me.mnuSaveHeader, Me.mnuOpenRegMap, Me.MenuItem4, Me.mnuSaveNVM, Me.mnuSaveRegisters, Me.MenuItem3, Me.mnuExit})
        Me.MenuItem1.Text = "Options"
        '
        'mnuSelectChipType
        '
        Me.mnuSelectChipType.Index = 0
        Me.mnuSelectChipType.Text = "Select Si5351 Device and EVB..."
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.Text = "-"
        '
        'mnuConnect
        '
        Me.mnuConnect.Index = 2
        Me.mnuConnect.Text = "Connect..."
        '
        'mnuDisconnect
        '
        Me.mnuDisconnect.Index = 3
        Me.mnuDisconnect.Text = "Disconnect"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 4
        Me.MenuItem5.Text = "-"
        '
        'mnuSaveHeader
        '
        Me.mnuSaveHeader.Index = 5
        Me.mnuSaveHeader.Text = "Save C-Code Header file"
        '
        'mnuOpenRegMap
        '
        Me.mnuOpenRegMap.Index = 6
        Me.mnuOpenRegMap.Text = "Open Register Map"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 7
        Me.MenuItem4.Text = "-"
        '
        'mnuSaveNVM
        '
        Me.mnuSaveNVM.Index = 8
        Me.mnuSaveNVM.Text = "Save device registers for factory programming..."
        '
        'mnuSaveRegisters
        '
        Me.mnuSaveRegisters.Index = 9
        Me.mnuSaveRegisters.Text = "Save device registers (not for factory programming)"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 10
        Me.MenuItem3.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 11
        Me.mnuExit.Text = "Exit"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCreateNVM, Me.mnuGoToWeb})
        Me.MenuItem2.Text = "Create Custom Clock..."
        '
        'mnuCreateNVM
        '
        Me.mnuCreateNVM.Index = 0
        Me.mnuCreateNVM.Text = "Create NVM File and Custom Part Number (Si5351)..."
        '
        'mnuGoToWeb
        '
        Me.mnuGoToWeb.Index = 1
        Me.mnuGoToWeb.Text = "Use ClockBuilder Web (Si5350)"
        '
        'mnuHelpMain
        '
        Me.mnuHelpMain.Index = 2
        Me.mnuHelpMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAbout, Me.mnuFirmwareVersion, Me.mnuHelp, Me.mnuGetLatest})
        Me.mnuHelpMain.Text = "Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 0
        Me.mnuAbout.Text = "About..."
        '
        'mnuFirmwareVersion
        '
        Me.mnuFirmwareVersion.Index = 1
        Me.mnuFirmwareVersion.Text = "Read EVB Firmware Version"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 2
        Me.mnuHelp.Text = "Help..."
        '
        'mnuGetLatest
        '
        Me.mnuGetLatest.Index = 3
        Me.mnuGetLatest.Text = "Get Latest Version"
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'StatusBar1
        '
        Me.StatusBar1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar1.Location = New System.Drawing.Point(0, 699)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpConnection})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(1037, 22)
        Me.StatusBar1.TabIndex = 0
        Me.StatusBar1.Text = "StatusBar1"
        '
        'sbpConnection
        '
        Me.sbpConnection.Name = "sbpConnection"
        Me.sbpConnection.Text = "disconnected"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tabFreqPlan)
        Me.TabControl1.Controls.Add(Me.TbCtrl_EVB)
        Me.TabControl1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1029, 685)
        Me.TabControl1.TabIndex = 1
        '
        'tabFreqPlan
        '
        Me.tabFreqPlan.AutoScroll = True
        Me.tabFreqPlan.Location = New System.Drawing.Point(4, 26)
        Me.tabFreqPlan.Name = "tabFreqPlan"
        Me.tabFreqPlan.Size = New System.Drawing.Size(1021, 655)
        Me.tabFreqPlan.TabIndex = 0
        Me.tabFreqPlan.Text = "Frequency Plan"
        '
        'TbCtrl_EVB
        '
        Me.TbCtrl_EVB.BackColor = System.Drawing.SystemColors.Control
        Me.TbCtrl_EVB.Controls.Add(Me.btnNVMtoFlash)
        Me.TbCtrl_EVB.Controls.Add(Me.btnMeasPwr)
        Me.TbCtrl_EVB.Controls.Add(Me.lblCurrentMeas)
        Me.TbCtrl_EVB.Controls.Add(Me.txtMeasure)
        Me.TbCtrl_EVB.Controls.Add(Me.lblProgress)
        Me.TbCtrl_EVB.Controls.Add(Me.progBr_sendToFlash)
        Me.TbCtrl_EVB.Controls.Add(Me.btn_SendToFlash)
        Me.TbCtrl_EVB.Controls.Add(Me.grpBx_Voltage)
        Me.TbCtrl_EVB.Controls.Add(Me.GrpBxFreqPlanSelect)
        Me.TbCtrl_EVB.Controls.Add(Me.btnApplyToDevice)
        Me.TbCtrl_EVB.Controls.Add(Me.txBxFreqPlanDescription)
        Me.TbCtrl_EVB.Controls.Add(Me.lblFreqPlanDescription)
        Me.TbCtrl_EVB.Controls.Add(Me.GroupBox2)
        Me.TbCtrl_EVB.Location = New System.Drawing.Point(4, 26)
        Me.TbCtrl_EVB.Name = "TbCtrl_EVB"
        Me.TbCtrl_EVB.Size = New System.Drawing.Size(1021, 655)
        Me.TbCtrl_EVB.TabIndex = 1
        Me.TbCtrl_EVB.Text = "EVB Control"
        '
        'btnNVMtoFlash
        '
        Me.btnNVMtoFlash.AutoSize = True
        Me.btnNVMtoFlash.Location = New System.Drawing.Point(539, 528)
        Me.btnNVMtoFlash.Name = "btnNVMtoFlash"
        Me.btnNVMtoFlash.Size = New System.Drawing.Size(130, 48)
        Me.btnNVMtoFlash.TabIndex = 22
        Me.btnNVMtoFlash.Text = "Send NVM to Flash"
        Me.btnNVMtoFlash.Visible = False
        '
        'btnMeasPwr
        '
        Me.btnMeasPwr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMeasPwr.Location = New System.Drawing.Point(867, 528)
        Me.btnMeasPwr.Name = "btnMeasPwr"
        Me.btnMeasPwr.Size = New System.Drawing.Size(108, 48)
        Me.btnMeasPwr.TabIndex = 21
        Me.btnMeasPwr.Text = "Measure Power"
        Me.ToolTip1.SetToolTip(Me.btnMeasPwr, "Measures EVB voltages and currents")
        Me.btnMeasPwr.UseVisualStyleBackColor = True
        '
        'lblCurrentMeas
        '
        Me.lblCurrentMeas.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCurrentMeas.AutoSize = True
        Me.lblCurrentMeas.Location = New System.Drawing.Point(742, 48)
        Me.lblCurrentMeas.Name = "lblCurrentMeas"
        Me.lblCurrentMeas.Size = New System.Drawing.Size(133, 17)
        Me.lblCurrentMeas.TabIndex = 20
        Me.lblCurrentMeas.Text = "Measurement Results"
        '
        'txtMeasure
        '
        Me.txtMeasure.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMeasure.Location = New System.Drawing.Point(742, 72)
        Me.txtMeasure.Multiline = True
        Me.txtMeasure.Name = "txtMeasure"
        Me.txtMeasure.Size = New System.Drawing.Size(231, 416)
        Me.txtMeasure.TabIndex = 19
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(352, 600)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(211, 17)
        Me.lblProgress.TabIndex = 18
        Me.lblProgress.Text = "0% Flash Programming Completed"
        Me.lblProgress.Visible = False
        '
        'progBr_sendToFlash
        '
        Me.progBr_sendToFlash.Location = New System.Drawing.Point(352, 632)
        Me.progBr_sendToFlash.Name = "progBr_sendToFlash"
        Me.progBr_sendToFlash.Size = New System.Drawing.Size(384, 16)
        Me.progBr_sendToFlash.TabIndex = 17
        Me.progBr_sendToFlash.Visible = False
        '
        'btn_SendToFlash
        '
        Me.btn_SendToFlash.AutoSize = True
        Me.btn_SendToFlash.Enabled = False
        Me.btn_SendToFlash.Location = New System.Drawing.Point(379, 528)
        Me.btn_SendToFlash.Name = "btn_SendToFlash"
        Me.btn_SendToFlash.Size = New System.Drawing.Size(120, 48)
        Me.btn_SendToFlash.TabIndex = 15
        Me.btn_SendToFlash.Text = "Send To Flash"
        Me.btn_SendToFlash.Visible = False
        '
        'grpBx_Voltage
        '
        Me.grpBx_Voltage.Controls.Add(Me.lbl_Voltage)
        Me.grpBx_Voltage.Controls.Add(Me.txtBx_VDDVoltage)
        Me.grpBx_Voltage.Controls.Add(Me.Btn_GetVDD)
        Me.grpBx_Voltage.Location = New System.Drawing.Point(24, 424)
        Me.grpBx_Voltage.Name = "grpBx_Voltage"
        Me.grpBx_Voltage.Size = New System.Drawing.Size(297, 140)
        Me.grpBx_Voltage.TabIndex = 14
        Me.grpBx_Voltage.TabStop = False
        Me.grpBx_Voltage.Text = "Voltage"
        '
        'lbl_Voltage
        '
        Me.lbl_Voltage.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Voltage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbl_Voltage.Location = New System.Drawing.Point(16, 73)
        Me.lbl_Voltage.Name = "lbl_Voltage"
        Me.lbl_Voltage.Size = New System.Drawing.Size(232, 50)
        Me.lbl_Voltage.TabIndex = 15
        Me.lbl_Voltage.Text = "Run Si5351B device at 3.3V for best results. Please switch the VDD jumper on the " & _
    "EVB."
        Me.lbl_Voltage.Visible = False
        '
        'txtBx_VDDVoltage
        '
        Me.txtBx_VDDVoltage.BackColor = System.Drawing.SystemColors.Menu
        Me.txtBx_VDDVoltage.Location = New System.Drawing.Point(32, 32)
        Me.txtBx_VDDVoltage.Name = "txtBx_VDDVoltage"
        Me.txtBx_VDDVoltage.Size = New System.Drawing.Size(100, 25)
        Me.txtBx_VDDVoltage.TabIndex = 14
        Me.txtBx_VDDVoltage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Btn_GetVDD
        '
        Me.Btn_GetVDD.AutoSize = True
        Me.Btn_GetVDD.Location = New System.Drawing.Point(144, 32)
        Me.Btn_GetVDD.Name = "Btn_GetVDD"
        Me.Btn_GetVDD.Size = New System.Drawing.Size(78, 27)
        Me.Btn_GetVDD.TabIndex = 13
        Me.Btn_GetVDD.Text = "Read VDD"
        '
        'GrpBxFreqPlanSelect
        '
        Me.GrpBxFreqPlanSelect.Controls.Add(Me.rbGetFrmRegMapfile)
        Me.GrpBxFreqPlanSelect.Controls.Add(Me.BtnViewGetFreqPlan)
        Me.GrpBxFreqPlanSelect.Controls.Add(Me.rbGetFrmFreqPlanTab)
        Me.GrpBxFreqPlanSelect.Location = New System.Drawing.Point(24, 64)
        Me.GrpBxFreqPlanSelect.Name = "GrpBxFreqPlanSelect"
        Me.GrpBxFreqPlanSelect.Size = New System.Drawing.Size(297, 144)
        Me.GrpBxFreqPlanSelect.TabIndex = 12
        Me.GrpBxFreqPlanSelect.TabStop = False
        Me.GrpBxFreqPlanSelect.Text = "Get Frequency Plan"
        '
        'rbGetFrmRegMapfile
        '
        Me.rbGetFrmRegMapfile.AutoSize = True
        Me.rbGetFrmRegMapfile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbGetFrmRegMapfile.Location = New System.Drawing.Point(24, 53)
        Me.rbGetFrmRegMapfile.Name = "rbGetFrmRegMapfile"
        Me.rbGetFrmRegMapfile.Size = New System.Drawing.Size(196, 22)
        Me.rbGetFrmRegMapfile.TabIndex = 11
        Me.rbGetFrmRegMapfile.Text = "From Register Map Text File"
        '
        'BtnViewGetFreqPlan
        '
        Me.BtnViewGetFreqPlan.AutoSize = True
        Me.BtnViewGetFreqPlan.Enabled = False
        Me.BtnViewGetFreqPlan.Location = New System.Drawing.Point(40, 96)
        Me.BtnViewGetFreqPlan.Name = "BtnViewGetFreqPlan"
        Me.BtnViewGetFreqPlan.Size = New System.Drawing.Size(152, 27)
        Me.BtnViewGetFreqPlan.TabIndex = 10
        Me.BtnViewGetFreqPlan.Text = "Get Frequency Plan"
        Me.ToolTip1.SetToolTip(Me.BtnViewGetFreqPlan, "Get frequency plan from source specified above in preparation to load that plan in" & _
        "to the EVB")
        '
        'rbGetFrmFreqPlanTab
        '
        Me.rbGetFrmFreqPlanTab.AutoSize = True
        Me.rbGetFrmFreqPlanTab.Checked = True
        Me.rbGetFrmFreqPlanTab.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbGetFrmFreqPlanTab.Location = New System.Drawing.Point(24, 24)
        Me.rbGetFrmFreqPlanTab.Name = "rbGetFrmFreqPlanTab"
        Me.rbGetFrmFreqPlanTab.Size = New System.Drawing.Size(179, 22)
        Me.rbGetFrmFreqPlanTab.TabIndex = 4
        Me.rbGetFrmFreqPlanTab.TabStop = True
        Me.rbGetFrmFreqPlanTab.Text = "From Frequency Plan Tab"
        '
        'btnApplyToDevice
        '
        Me.btnApplyToDevice.AutoSize = True
        Me.btnApplyToDevice.Enabled = False
        Me.btnApplyToDevice.Location = New System.Drawing.Point(707, 528)
        Me.btnApplyToDevice.Name = "btnApplyToDevice"
        Me.btnApplyToDevice.Size = New System.Drawing.Size(120, 48)
        Me.btnApplyToDevice.TabIndex = 11
        Me.btnApplyToDevice.Text = "Apply To Device"
        Me.ToolTip1.SetToolTip(Me.btnApplyToDevice, "Writes loaded frequency plan to EVB. This operation may take some time.")
        '
        'txBxFreqPlanDescription
        '
        Me.txBxFreqPlanDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txBxFreqPlanDescription.Location = New System.Drawing.Point(368, 72)
        Me.txBxFreqPlanDescription.Name = "txBxFreqPlanDescription"
        Me.txBxFreqPlanDescription.Size = New System.Drawing.Size(344, 416)
        Me.txBxFreqPlanDescription.TabIndex = 6
        Me.txBxFreqPlanDescription.Text = ""
        '
        'lblFreqPlanDescription
        '
        Me.lblFreqPlanDescription.Location = New System.Drawing.Point(368, 48)
        Me.lblFreqPlanDescription.Name = "lblFreqPlanDescription"
        Me.lblFreqPlanDescription.Size = New System.Drawing.Size(208, 23)
        Me.lblFreqPlanDescription.TabIndex = 5
        Me.lblFreqPlanDescription.Text = "Frequency Plan Description"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbLOSclkin)
        Me.GroupBox2.Controls.Add(Me.btnUpdatestat)
        Me.GroupBox2.Controls.Add(Me.rbSyscal)
        Me.GroupBox2.Controls.Add(Me.rbLOSxtal)
        Me.GroupBox2.Controls.Add(Me.rbLOL_B)
        Me.GroupBox2.Controls.Add(Me.rbLOL_A)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 224)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(297, 192)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Status Register"
        '
        'rbLOSclkin
        '
        Me.rbLOSclkin.AutoCheck = False
        Me.rbLOSclkin.AutoSize = True
        Me.rbLOSclkin.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLOSclkin.Location = New System.Drawing.Point(32, 48)
        Me.rbLOSclkin.Name = "rbLOSclkin"
        Me.rbLOSclkin.Size = New System.Drawing.Size(94, 22)
        Me.rbLOSclkin.TabIndex = 5
        Me.rbLOSclkin.Text = "CLKIN LOS"
        '
        'btnUpdatestat
        '
        Me.btnUpdatestat.AutoSize = True
        Me.btnUpdatestat.Location = New System.Drawing.Point(72, 152)
        Me.btnUpdatestat.Name = "btnUpdatestat"
        Me.btnUpdatestat.Size = New System.Drawing.Size(112, 27)
        Me.btnUpdatestat.TabIndex = 4
        Me.btnUpdatestat.Text = "Update Status"
        '
        'rbSyscal
        '
        Me.rbSyscal.AutoCheck = False
        Me.rbSyscal.AutoSize = True
        Me.rbSyscal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbSyscal.Location = New System.Drawing.Point(32, 120)
        Me.rbSyscal.Name = "rbSyscal"
        Me.rbSyscal.Size = New System.Drawing.Size(80, 22)
        Me.rbSyscal.TabIndex = 3
        Me.rbSyscal.Text = "SYS_CAL"
        '
        'rbLOSxtal
        '
        Me.rbLOSxtal.AutoCheck = False
        Me.rbLOSxtal.AutoSize = True
        Me.rbLOSxtal.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLOSxtal.Location = New System.Drawing.Point(32, 24)
        Me.rbLOSxtal.Name = "rbLOSxtal"
        Me.rbLOSxtal.Size = New System.Drawing.Size(88, 22)
        Me.rbLOSxtal.TabIndex = 2
        Me.rbLOSxtal.Text = "XTAL LOS"
        '
        'rbLOL_B
        '
        Me.rbLOL_B.AutoCheck = False
        Me.rbLOL_B.AutoSize = True
        Me.rbLOL_B.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLOL_B.Location = New System.Drawing.Point(32, 96)
        Me.rbLOL_B.Name = "rbLOL_B"
        Me.rbLOL_B.Size = New System.Drawing.Size(66, 22)
        Me.rbLOL_B.TabIndex = 1
        Me.rbLOL_B.Text = "LOL_B"
        '
        'rbLOL_A
        '
        Me.rbLOL_A.AutoCheck = False
        Me.rbLOL_A.AutoSize = True
        Me.rbLOL_A.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbLOL_A.Location = New System.Drawing.Point(32, 72)
        Me.rbLOL_A.Name = "rbLOL_A"
        Me.rbLOL_A.Size = New System.Drawing.Size(67, 22)
        Me.rbLOL_A.TabIndex = 0
        Me.rbLOL_A.Text = "LOL_A"
        '
        'frmMain
        '
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1037, 721)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.Text = "ClockBuilder Desktop - Si5351"
        CType(Me.sbpConnection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TbCtrl_EVB.ResumeLayout(False)
        Me.TbCtrl_EVB.PerformLayout()
        Me.grpBx_Voltage.ResumeLayout(False)
        Me.grpBx_Voltage.PerformLayout()
        Me.GrpBxFreqPlanSelect.ResumeLayout(False)
        Me.GrpBxFreqPlanSelect.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents mnuSelectChipType As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuDisconnect As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConnect As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents sbpConnection As System.Windows.Forms.StatusBarPanel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuHelpMain As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents tabFreqPlan As System.Windows.Forms.TabPage
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TbCtrl_EVB As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblFreqPlanDescription As System.Windows.Forms.Label
    Friend WithEvents txBxFreqPlanDescription As System.Windows.Forms.RichTextBox
    Friend WithEvents GrpBxFreqPlanSelect As System.Windows.Forms.GroupBox
    Friend WithEvents BtnViewGetFreqPlan As System.Windows.Forms.Button
    Friend WithEvents rbGetFrmRegMapfile As System.Windows.Forms.RadioButton
    Friend WithEvents rbGetFrmFreqPlanTab As System.Windows.Forms.RadioButton
    Friend WithEvents btnApplyToDevice As System.Windows.Forms.Button
    Friend WithEvents btnUpdatestat As System.Windows.Forms.Button
    Friend WithEvents rbSyscal As System.Windows.Forms.RadioButton
    Friend WithEvents rbLOL_B As System.Windows.Forms.RadioButton
    Friend WithEvents rbLOL_A As System.Windows.Forms.RadioButton
    Friend WithEvents rbLOSxtal As System.Windows.Forms.RadioButton
    Friend WithEvents rbLOSclkin As System.Windows.Forms.RadioButton
    Friend WithEvents mnuFirmwareVersion As System.Windows.Forms.MenuItem
    Friend WithEvents Btn_GetVDD As System.Windows.Forms.Button
    Friend WithEvents grpBx_Voltage As System.Windows.Forms.GroupBox
    Friend WithEvents txtBx_VDDVoltage As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Voltage As System.Windows.Forms.Label
    Friend WithEvents btn_SendToFlash As System.Windows.Forms.Button
    Friend WithEvents progBr_sendToFlash As System.Windows.Forms.ProgressBar
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGetLatest As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreateNVM As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveRegisters As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveNVM As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGoToWeb As System.Windows.Forms.MenuItem
    Friend WithEvents btnMeasPwr As System.Windows.Forms.Button
    Friend WithEvents lblCurrentMeas As System.Windows.Forms.Label
    Friend WithEvents txtMeasure As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents mnuSaveHeader As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenRegMap As System.Windows.Forms.MenuItem
    Friend WithEvents btnNVMtoFlash As System.Windows.Forms.Button
    Friend WithEvents lblProgress As System.Windows.Forms.Label

End Class
