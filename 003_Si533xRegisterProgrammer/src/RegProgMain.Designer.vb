<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegProgMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(RegProgMain))
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuSelectUSBDevice = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuNew = New System.Windows.Forms.MenuItem
        Me.mnuOpen = New System.Windows.Forms.MenuItem
        Me.mnuSaveRead = New System.Windows.Forms.MenuItem
        Me.mnuSaveWrite = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuPower = New System.Windows.Forms.MenuItem
        Me.mnu0V = New System.Windows.Forms.MenuItem
        Me.mnu1V8 = New System.Windows.Forms.MenuItem
        Me.mnu2V5 = New System.Windows.Forms.MenuItem
        Me.mnu3V3 = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpFile = New System.Windows.Forms.MenuItem
        Me.mnuFirmware = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.status_bar = New System.Windows.Forms.StatusBar
        Me.sbpStatus = New System.Windows.Forms.StatusBarPanel
        Me.tab = New System.Windows.Forms.TabControl
        Me.tbSingle = New System.Windows.Forms.TabPage
        Me.Label10 = New System.Windows.Forms.Label
        Me.btnWriteDecimalSingle = New System.Windows.Forms.Button
        Me.Label0 = New System.Windows.Forms.Label
        Me.nudWriteDataDecimal = New System.Windows.Forms.NumericUpDown
        Me.tbxReadDataDec = New System.Windows.Forms.TextBox
        Me.tbxReadDataHex = New System.Windows.Forms.TextBox
        Me.btnReadSingle = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.nudAddress = New System.Windows.Forms.NumericUpDown
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnWriteSingle = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.nudWriteData = New System.Windows.Forms.NumericUpDown
        Me.tabBatch = New System.Windows.Forms.TabPage
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnWV = New System.Windows.Forms.Button
        Me.btnRead = New System.Windows.Forms.Button
        Me.btnWrite = New System.Windows.Forms.Button
        Me.dgMap = New System.Windows.Forms.DataGrid
        Me.tabSimple = New System.Windows.Forms.TabPage
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnSetAddress = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.nudAddressOnCmdTab = New System.Windows.Forms.NumericUpDown
        Me.btnWriteDecimal = New System.Windows.Forms.Button
        Me.btnWriteHex = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.nudWriteSimpleDec = New System.Windows.Forms.NumericUpDown
        Me.tbxReadSimpleDec = New System.Windows.Forms.TextBox
        Me.tbxReadSimpleHex = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnReadSimple = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.nudWriteSimpleHex = New System.Windows.Forms.NumericUpDown
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.LoadFormTimer = New System.Windows.Forms.Timer(Me.components)
        Me.saveFile = New System.Windows.Forms.SaveFileDialog
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab.SuspendLayout()
        Me.tbSingle.SuspendLayout()
        CType(Me.nudWriteDataDecimal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWriteData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBatch.SuspendLayout()
        CType(Me.dgMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSimple.SuspendLayout()
        CType(Me.nudAddressOnCmdTab, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWriteSimpleDec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWriteSimpleHex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuPower, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSelectUSBDevice, Me.MenuItem3, Me.mnuNew, Me.mnuOpen, Me.mnuSaveRead, Me.mnuSaveWrite, Me.MenuItem2, Me.mnuExit})
        Me.mnuFile.Text = "Options"
        '
        'mnuSelectUSBDevice
        '
        Me.mnuSelectUSBDevice.Index = 0
        Me.mnuSelectUSBDevice.Text = "Select EVB..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'mnuNew
        '
        Me.mnuNew.Index = 2
        Me.mnuNew.Text = "New"
        '
        'mnuOpen
        '
        Me.mnuOpen.Index = 3
        Me.mnuOpen.Text = "Open File..."
        '
        'mnuSaveRead
        '
        Me.mnuSaveRead.Index = 4
        Me.mnuSaveRead.Text = "Save Read Data..."
        '
        'mnuSaveWrite
        '
        Me.mnuSaveWrite.Index = 5
        Me.mnuSaveWrite.Text = "Save Write Data..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 6
        Me.MenuItem2.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 7
        Me.mnuExit.Text = "Exit"
        '
        'mnuPower
        '
        Me.mnuPower.Index = 1
        Me.mnuPower.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu0V, Me.mnu1V8, Me.mnu2V5, Me.mnu3V3})
        Me.mnuPower.Text = "Power Supply Control"
        '
        'mnu0V
        '
        Me.mnu0V.Index = 0
        Me.mnu0V.RadioCheck = True
        Me.mnu0V.Text = "VDD = 0.0V"
        Me.mnu0V.Visible = False
        '
        'mnu1V8
        '
        Me.mnu1V8.Index = 1
        Me.mnu1V8.RadioCheck = True
        Me.mnu1V8.Text = "VDD = 1.8V"
        '
        'mnu2V5
        '
        Me.mnu2V5.Index = 2
        Me.mnu2V5.RadioCheck = True
        Me.mnu2V5.Text = "VDD = 2.5V"
        '
        'mnu3V3
        '
        Me.mnu3V3.Checked = True
        Me.mnu3V3.Index = 3
        Me.mnu3V3.RadioCheck = True
        Me.mnu3V3.Text = "VDD = 3.3V"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 2
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpFile, Me.mnuFirmware, Me.mnuAbout})
        Me.mnuHelp.Text = "Help"
        '
        'mnuHelpFile
        '
        Me.mnuHelpFile.Index = 0
        Me.mnuHelpFile.Text = "Help..."
        '
        'mnuFirmware
        '
        Me.mnuFirmware.Index = 1
        Me.mnuFirmware.Text = "Read MCU Version..."
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "About..."
        '
        'status_bar
        '
        Me.status_bar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.status_bar.Location = New System.Drawing.Point(0, 337)
        Me.status_bar.Name = "status_bar"
        Me.status_bar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpStatus})
        Me.status_bar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.status_bar.ShowPanels = True
        Me.status_bar.Size = New System.Drawing.Size(640, 24)
        Me.status_bar.TabIndex = 0
        '
        'sbpStatus
        '
        Me.sbpStatus.Width = 575
        '
        'tab
        '
        Me.tab.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tab.Controls.Add(Me.tbSingle)
        Me.tab.Controls.Add(Me.tabBatch)
        Me.tab.Controls.Add(Me.tabSimple)
        Me.tab.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab.Location = New System.Drawing.Point(8, 8)
        Me.tab.Name = "tab"
        Me.tab.SelectedIndex = 0
        Me.tab.Size = New System.Drawing.Size(616, 320)
        Me.tab.TabIndex = 9
        '
        'tbSingle
        '
        Me.tbSingle.Controls.Add(Me.Label10)
        Me.tbSingle.Controls.Add(Me.btnWriteDecimalSingle)
        Me.tbSingle.Controls.Add(Me.Label0)
        Me.tbSingle.Controls.Add(Me.nudWriteDataDecimal)
        Me.tbSingle.Controls.Add(Me.tbxReadDataDec)
        Me.tbSingle.Controls.Add(Me.tbxReadDataHex)
        Me.tbSingle.Controls.Add(Me.btnReadSingle)
        Me.tbSingle.Controls.Add(Me.Label11)
        Me.tbSingle.Controls.Add(Me.nudAddress)
        Me.tbSingle.Controls.Add(Me.Label7)
        Me.tbSingle.Controls.Add(Me.btnWriteSingle)
        Me.tbSingle.Controls.Add(Me.Label8)
        Me.tbSingle.Controls.Add(Me.nudWriteData)
        Me.tbSingle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbSingle.Location = New System.Drawing.Point(4, 25)
        Me.tbSingle.Name = "tbSingle"
        Me.tbSingle.Size = New System.Drawing.Size(608, 291)
        Me.tbSingle.TabIndex = 2
        Me.tbSingle.Text = "Single"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(288, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 16)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "Write Data"
        '
        'btnWriteDecimalSingle
        '
        Me.btnWriteDecimalSingle.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnWriteDecimalSingle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWriteDecimalSingle.Location = New System.Drawing.Point(416, 104)
        Me.btnWriteDecimalSingle.Name = "btnWriteDecimalSingle"
        Me.btnWriteDecimalSingle.Size = New System.Drawing.Size(104, 32)
        Me.btnWriteDecimalSingle.TabIndex = 26
        Me.btnWriteDecimalSingle.Text = "Write Decimal"
        '
        'Label0
        '
        Me.Label0.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label0.Location = New System.Drawing.Point(248, 108)
        Me.Label0.Name = "Label0"
        Me.Label0.Size = New System.Drawing.Size(56, 16)
        Me.Label0.TabIndex = 25
        Me.Label0.Text = "decimal"
        '
        'nudWriteDataDecimal
        '
        Me.nudWriteDataDecimal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudWriteDataDecimal.Location = New System.Drawing.Point(304, 104)
        Me.nudWriteDataDecimal.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudWriteDataDecimal.Name = "nudWriteDataDecimal"
        Me.nudWriteDataDecimal.Size = New System.Drawing.Size(64, 23)
        Me.nudWriteDataDecimal.TabIndex = 24
        Me.nudWriteDataDecimal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbxReadDataDec
        '
        Me.tbxReadDataDec.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxReadDataDec.Location = New System.Drawing.Point(304, 208)
        Me.tbxReadDataDec.Name = "tbxReadDataDec"
        Me.tbxReadDataDec.ReadOnly = True
        Me.tbxReadDataDec.Size = New System.Drawing.Size(56, 23)
        Me.tbxReadDataDec.TabIndex = 23
        Me.tbxReadDataDec.Text = ""
        Me.tbxReadDataDec.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbxReadDataHex
        '
        Me.tbxReadDataHex.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxReadDataHex.Location = New System.Drawing.Point(304, 176)
        Me.tbxReadDataHex.Name = "tbxReadDataHex"
        Me.tbxReadDataHex.ReadOnly = True
        Me.tbxReadDataHex.Size = New System.Drawing.Size(56, 23)
        Me.tbxReadDataHex.TabIndex = 22
        Me.tbxReadDataHex.Text = ""
        Me.tbxReadDataHex.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnReadSingle
        '
        Me.btnReadSingle.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnReadSingle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReadSingle.Location = New System.Drawing.Point(416, 184)
        Me.btnReadSingle.Name = "btnReadSingle"
        Me.btnReadSingle.Size = New System.Drawing.Size(88, 32)
        Me.btnReadSingle.TabIndex = 21
        Me.btnReadSingle.Text = "Read"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(48, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 40)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Address (decimal)"
        '
        'nudAddress
        '
        Me.nudAddress.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudAddress.Location = New System.Drawing.Point(112, 88)
        Me.nudAddress.Maximum = New Decimal(New Integer() {511, 0, 0, 0})
        Me.nudAddress.Name = "nudAddress"
        Me.nudAddress.Size = New System.Drawing.Size(72, 23)
        Me.nudAddress.TabIndex = 19
        Me.nudAddress.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(256, 184)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 32)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Read Data"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnWriteSingle
        '
        Me.btnWriteSingle.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnWriteSingle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWriteSingle.Location = New System.Drawing.Point(416, 56)
        Me.btnWriteSingle.Name = "btnWriteSingle"
        Me.btnWriteSingle.Size = New System.Drawing.Size(104, 32)
        Me.btnWriteSingle.TabIndex = 17
        Me.btnWriteSingle.Text = "Write Hex"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(264, 68)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 16)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "hex"
        '
        'nudWriteData
        '
        Me.nudWriteData.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudWriteData.Hexadecimal = True
        Me.nudWriteData.Location = New System.Drawing.Point(304, 64)
        Me.nudWriteData.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudWriteData.Name = "nudWriteData"
        Me.nudWriteData.Size = New System.Drawing.Size(64, 23)
        Me.nudWriteData.TabIndex = 12
        Me.nudWriteData.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tabBatch
        '
        Me.tabBatch.Controls.Add(Me.Label6)
        Me.tabBatch.Controls.Add(Me.btnWV)
        Me.tabBatch.Controls.Add(Me.btnRead)
        Me.tabBatch.Controls.Add(Me.btnWrite)
        Me.tabBatch.Controls.Add(Me.dgMap)
        Me.tabBatch.Location = New System.Drawing.Point(4, 25)
        Me.tabBatch.Name = "tabBatch"
        Me.tabBatch.Size = New System.Drawing.Size(608, 291)
        Me.tabBatch.TabIndex = 1
        Me.tabBatch.Text = "Batch"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(16, 269)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(440, 16)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Address column is decimal. Write and read columns are in hex."
        '
        'btnWV
        '
        Me.btnWV.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWV.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWV.Location = New System.Drawing.Point(512, 232)
        Me.btnWV.Name = "btnWV"
        Me.btnWV.Size = New System.Drawing.Size(75, 40)
        Me.btnWV.TabIndex = 3
        Me.btnWV.Text = "Write and Verify"
        '
        'btnRead
        '
        Me.btnRead.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRead.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRead.Location = New System.Drawing.Point(512, 192)
        Me.btnRead.Name = "btnRead"
        Me.btnRead.Size = New System.Drawing.Size(75, 32)
        Me.btnRead.TabIndex = 2
        Me.btnRead.Text = "Read"
        '
        'btnWrite
        '
        Me.btnWrite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWrite.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWrite.Location = New System.Drawing.Point(512, 152)
        Me.btnWrite.Name = "btnWrite"
        Me.btnWrite.Size = New System.Drawing.Size(75, 32)
        Me.btnWrite.TabIndex = 1
        Me.btnWrite.Text = "Write"
        '
        'dgMap
        '
        Me.dgMap.AllowSorting = False
        Me.dgMap.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgMap.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.dgMap.CaptionVisible = False
        Me.dgMap.DataMember = ""
        Me.dgMap.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgMap.HeaderFont = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgMap.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgMap.Location = New System.Drawing.Point(16, 16)
        Me.dgMap.Name = "dgMap"
        Me.dgMap.PreferredColumnWidth = 82
        Me.dgMap.RowHeaderWidth = 15
        Me.dgMap.Size = New System.Drawing.Size(481, 253)
        Me.dgMap.TabIndex = 0
        '
        'tabSimple
        '
        Me.tabSimple.Controls.Add(Me.Label2)
        Me.tabSimple.Controls.Add(Me.btnSetAddress)
        Me.tabSimple.Controls.Add(Me.Label1)
        Me.tabSimple.Controls.Add(Me.nudAddressOnCmdTab)
        Me.tabSimple.Controls.Add(Me.btnWriteDecimal)
        Me.tabSimple.Controls.Add(Me.btnWriteHex)
        Me.tabSimple.Controls.Add(Me.Label9)
        Me.tabSimple.Controls.Add(Me.Label5)
        Me.tabSimple.Controls.Add(Me.nudWriteSimpleDec)
        Me.tabSimple.Controls.Add(Me.tbxReadSimpleDec)
        Me.tabSimple.Controls.Add(Me.tbxReadSimpleHex)
        Me.tabSimple.Controls.Add(Me.Label4)
        Me.tabSimple.Controls.Add(Me.btnReadSimple)
        Me.tabSimple.Controls.Add(Me.Label3)
        Me.tabSimple.Controls.Add(Me.nudWriteSimpleHex)
        Me.tabSimple.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabSimple.Location = New System.Drawing.Point(4, 25)
        Me.tabSimple.Name = "tabSimple"
        Me.tabSimple.Size = New System.Drawing.Size(608, 291)
        Me.tabSimple.TabIndex = 0
        Me.tabSimple.Text = "Command Level"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 264)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(320, 16)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "The set address function is not an I2C transaction."
        '
        'btnSetAddress
        '
        Me.btnSetAddress.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnSetAddress.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSetAddress.Location = New System.Drawing.Point(40, 128)
        Me.btnSetAddress.Name = "btnSetAddress"
        Me.btnSetAddress.Size = New System.Drawing.Size(104, 32)
        Me.btnSetAddress.TabIndex = 21
        Me.btnSetAddress.Text = "Set Address"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(40, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 32)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Register Address (decimal)"
        '
        'nudAddressOnCmdTab
        '
        Me.nudAddressOnCmdTab.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudAddressOnCmdTab.Location = New System.Drawing.Point(40, 96)
        Me.nudAddressOnCmdTab.Maximum = New Decimal(New Integer() {511, 0, 0, 0})
        Me.nudAddressOnCmdTab.Name = "nudAddressOnCmdTab"
        Me.nudAddressOnCmdTab.Size = New System.Drawing.Size(72, 23)
        Me.nudAddressOnCmdTab.TabIndex = 19
        Me.nudAddressOnCmdTab.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnWriteDecimal
        '
        Me.btnWriteDecimal.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnWriteDecimal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWriteDecimal.Location = New System.Drawing.Point(296, 128)
        Me.btnWriteDecimal.Name = "btnWriteDecimal"
        Me.btnWriteDecimal.Size = New System.Drawing.Size(104, 32)
        Me.btnWriteDecimal.TabIndex = 18
        Me.btnWriteDecimal.Text = "Write Decimal"
        '
        'btnWriteHex
        '
        Me.btnWriteHex.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnWriteHex.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWriteHex.Location = New System.Drawing.Point(192, 128)
        Me.btnWriteHex.Name = "btnWriteHex"
        Me.btnWriteHex.Size = New System.Drawing.Size(88, 32)
        Me.btnWriteHex.TabIndex = 17
        Me.btnWriteHex.Text = "Write Hex"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(296, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 16)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "decimal"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(208, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "hex"
        '
        'nudWriteSimpleDec
        '
        Me.nudWriteSimpleDec.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudWriteSimpleDec.Location = New System.Drawing.Point(296, 96)
        Me.nudWriteSimpleDec.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudWriteSimpleDec.Name = "nudWriteSimpleDec"
        Me.nudWriteSimpleDec.Size = New System.Drawing.Size(72, 23)
        Me.nudWriteSimpleDec.TabIndex = 14
        Me.nudWriteSimpleDec.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbxReadSimpleDec
        '
        Me.tbxReadSimpleDec.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxReadSimpleDec.Location = New System.Drawing.Point(504, 96)
        Me.tbxReadSimpleDec.Name = "tbxReadSimpleDec"
        Me.tbxReadSimpleDec.ReadOnly = True
        Me.tbxReadSimpleDec.Size = New System.Drawing.Size(48, 23)
        Me.tbxReadSimpleDec.TabIndex = 13
        Me.tbxReadSimpleDec.Text = ""
        Me.tbxReadSimpleDec.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbxReadSimpleHex
        '
        Me.tbxReadSimpleHex.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxReadSimpleHex.Location = New System.Drawing.Point(448, 96)
        Me.tbxReadSimpleHex.Name = "tbxReadSimpleHex"
        Me.tbxReadSimpleHex.ReadOnly = True
        Me.tbxReadSimpleHex.Size = New System.Drawing.Size(48, 23)
        Me.tbxReadSimpleHex.TabIndex = 12
        Me.tbxReadSimpleHex.Text = ""
        Me.tbxReadSimpleHex.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(464, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 16)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Read Data"
        '
        'btnReadSimple
        '
        Me.btnReadSimple.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnReadSimple.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReadSimple.Location = New System.Drawing.Point(456, 128)
        Me.btnReadSimple.Name = "btnReadSimple"
        Me.btnReadSimple.Size = New System.Drawing.Size(88, 32)
        Me.btnReadSimple.TabIndex = 10
        Me.btnReadSimple.Text = "Read"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(240, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Write Data"
        '
        'nudWriteSimpleHex
        '
        Me.nudWriteSimpleHex.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudWriteSimpleHex.Hexadecimal = True
        Me.nudWriteSimpleHex.Location = New System.Drawing.Point(208, 96)
        Me.nudWriteSimpleHex.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudWriteSimpleHex.Name = "nudWriteSimpleHex"
        Me.nudWriteSimpleHex.Size = New System.Drawing.Size(72, 23)
        Me.nudWriteSimpleHex.TabIndex = 3
        Me.nudWriteSimpleHex.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "txt"
        Me.OpenFileDialog.Filter = "Text Files (*.txt)|*.txt|CSV Files (*.csv)|*.csv|All Files (*.*)|*.*"
        Me.OpenFileDialog.Title = "Open a register map file"
        '
        'RegProgMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(640, 361)
        Me.Controls.Add(Me.tab)
        Me.Controls.Add(Me.status_bar)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu
        Me.Name = "RegProgMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab.ResumeLayout(False)
        Me.tbSingle.ResumeLayout(False)
        CType(Me.nudWriteDataDecimal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWriteData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBatch.ResumeLayout(False)
        CType(Me.dgMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSimple.ResumeLayout(False)
        CType(Me.nudAddressOnCmdTab, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWriteSimpleDec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWriteSimpleHex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents status_bar As System.Windows.Forms.StatusBar
    Friend WithEvents gbxComMode As System.Windows.Forms.GroupBox
    Friend WithEvents tab As System.Windows.Forms.TabControl
    Friend WithEvents tabBatch As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents sbpStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents dgMap As System.Windows.Forms.DataGrid
    Friend WithEvents btnWrite As System.Windows.Forms.Button
    Friend WithEvents btnRead As System.Windows.Forms.Button
    Friend WithEvents btnWV As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuSaveRead As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveWrite As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpFile As System.Windows.Forms.MenuItem
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents tbxReadDataDec As System.Windows.Forms.TextBox
    Friend WithEvents tbxReadDataHex As System.Windows.Forms.TextBox
    Friend WithEvents btnReadSingle As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents nudAddress As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnWriteSingle As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents nudWriteData As System.Windows.Forms.NumericUpDown
    Friend WithEvents tbSingle As System.Windows.Forms.TabPage
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents LoadFormTimer As System.Windows.Forms.Timer
    Friend WithEvents mnuSelectUSBDevice As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFirmware As System.Windows.Forms.MenuItem
    Friend WithEvents Label0 As System.Windows.Forms.Label
    Friend WithEvents btnWriteDecimalSingle As System.Windows.Forms.Button
    Friend WithEvents nudWriteDataDecimal As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents tabSimple As System.Windows.Forms.TabPage
    Friend WithEvents tbxReadSimpleHex As System.Windows.Forms.TextBox
    Friend WithEvents tbxReadSimpleDec As System.Windows.Forms.TextBox
    Friend WithEvents btnReadSimple As System.Windows.Forms.Button
    Friend WithEvents nudWriteSimpleDec As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnWriteDecimal As System.Windows.Forms.Button
    Friend WithEvents btnWriteHex As System.Windows.Forms.Button
    Friend WithEvents nudWriteSimpleHex As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSetAddress As System.Windows.Forms.Button
    Friend WithEvents nudAddressOnCmdTab As System.Windows.Forms.NumericUpDown
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents saveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuPower As System.Windows.Forms.MenuItem
    Friend WithEvents mnu0V As System.Windows.Forms.MenuItem
    Friend WithEvents mnu2V5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu3V3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu1V8 As System.Windows.Forms.MenuItem

End Class
