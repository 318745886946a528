<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlInputConfig
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlInputConfig))
        Me.pXtalClkin = New System.Windows.Forms.Panel()
        Me.gbxSSCPll = New System.Windows.Forms.GroupBox()
        Me.tbxSSCStatePLL = New System.Windows.Forms.TextBox()
        Me.btnConfigSSCPll = New System.Windows.Forms.Button()
        Me.lblSSCStatePLL = New System.Windows.Forms.Label()
        Me.cbxEnableXtal = New System.Windows.Forms.CheckBox()
        Me.gbxCrystal = New System.Windows.Forms.GroupBox()
        Me.tbxXtalC = New System.Windows.Forms.TextBox()
        Me.btnConfigXtalC = New System.Windows.Forms.Button()
        Me.lblXTALC = New System.Windows.Forms.Label()
        Me.cbxCLC = New System.Windows.Forms.ComboBox()
        Me.lblCLC = New System.Windows.Forms.Label()
        Me.lblCLKinPLL = New System.Windows.Forms.Label()
        Me.btnConfigClkin = New System.Windows.Forms.Button()
        Me.tbxClkinFreqC = New System.Windows.Forms.TextBox()
        Me.btnConfigSSCGen = New System.Windows.Forms.Button()
        Me.cbxCLA = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbxSSCStateGen = New System.Windows.Forms.TextBox()
        Me.pXtalOnly = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnConfigXtalA = New System.Windows.Forms.Button()
        Me.tbxXtalA = New System.Windows.Forms.TextBox()
        Me.gbxSSCXtal = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pVcxo = New System.Windows.Forms.Panel()
        Me.GrpBxVCXO = New System.Windows.Forms.GroupBox()
        Me.lblVCXO = New System.Windows.Forms.Label()
        Me.CbxPullRange = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnConfigXtalB = New System.Windows.Forms.Button()
        Me.tbxXtalB = New System.Windows.Forms.TextBox()
        Me.cbxCLB = New System.Windows.Forms.ComboBox()
        Me.lblCLVCXO = New System.Windows.Forms.Label()
        Me.lblXTALB = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblSSCstateVCXO = New System.Windows.Forms.Label()
        Me.btnConfigSSCVCXO = New System.Windows.Forms.Button()
        Me.tbxSSCStateVCXO = New System.Windows.Forms.TextBox()
        Me.pXtalClkin.SuspendLayout()
        Me.gbxSSCPll.SuspendLayout()
        Me.gbxCrystal.SuspendLayout()
        Me.pXtalOnly.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbxSSCXtal.SuspendLayout()
        Me.pVcxo.SuspendLayout()
        Me.GrpBxVCXO.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'pXtalClkin
        '
        Me.pXtalClkin.Controls.Add(Me.gbxSSCPll)
        Me.pXtalClkin.Controls.Add(Me.cbxEnableXtal)
        Me.pXtalClkin.Controls.Add(Me.gbxCrystal)
        Me.pXtalClkin.Controls.Add(Me.lblCLKinPLL)
        Me.pXtalClkin.Controls.Add(Me.btnConfigClkin)
        Me.pXtalClkin.Controls.Add(Me.tbxClkinFreqC)
        Me.pXtalClkin.Location = New System.Drawing.Point(0, 0)
        Me.pXtalClkin.Name = "pXtalClkin"
        Me.pXtalClkin.Size = New System.Drawing.Size(288, 349)
        Me.pXtalClkin.TabIndex = 6
        '
        'gbxSSCPll
        '
        Me.gbxSSCPll.Controls.Add(Me.tbxSSCStatePLL)
        Me.gbxSSCPll.Controls.Add(Me.btnConfigSSCPll)
        Me.gbxSSCPll.Controls.Add(Me.lblSSCStatePLL)
        Me.gbxSSCPll.Location = New System.Drawing.Point(16, 216)
        Me.gbxSSCPll.Name = "gbxSSCPll"
        Me.gbxSSCPll.Size = New System.Drawing.Size(256, 85)
        Me.gbxSSCPll.TabIndex = 34
        Me.gbxSSCPll.TabStop = False
        '
        'tbxSSCStatePLL
        '
        Me.tbxSSCStatePLL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxSSCStatePLL.Location = New System.Drawing.Point(24, 39)
        Me.tbxSSCStatePLL.Name = "tbxSSCStatePLL"
        Me.tbxSSCStatePLL.ReadOnly = True
        Me.tbxSSCStatePLL.Size = New System.Drawing.Size(144, 23)
        Me.tbxSSCStatePLL.TabIndex = 6
        Me.tbxSSCStatePLL.Text = "Disabled"
        Me.tbxSSCStatePLL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnConfigSSCPll
        '
        Me.btnConfigSSCPll.BackColor = System.Drawing.Color.White
        Me.btnConfigSSCPll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConfigSSCPll.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigSSCPll.Image = CType(resources.GetObject("btnConfigSSCPll.Image"), System.Drawing.Image)
        Me.btnConfigSSCPll.Location = New System.Drawing.Point(168, 39)
        Me.btnConfigSSCPll.Name = "btnConfigSSCPll"
        Me.btnConfigSSCPll.Size = New System.Drawing.Size(23, 22)
        Me.btnConfigSSCPll.TabIndex = 27
        Me.btnConfigSSCPll.UseVisualStyleBackColor = False
        '
        'lblSSCStatePLL
        '
        Me.lblSSCStatePLL.AutoSize = True
        Me.lblSSCStatePLL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSSCStatePLL.Location = New System.Drawing.Point(22, 14)
        Me.lblSSCStatePLL.Name = "lblSSCStatePLL"
        Me.lblSSCStatePLL.Size = New System.Drawing.Size(178, 15)
        Me.lblSSCStatePLL.TabIndex = 28
        Me.lblSSCStatePLL.Text = "Spread Spectrum Clocking (SSC)"
        Me.lblSSCStatePLL.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cbxEnableXtal
        '
        Me.cbxEnableXtal.AutoSize = True
        Me.cbxEnableXtal.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxEnableXtal.Location = New System.Drawing.Point(40, 61)
        Me.cbxEnableXtal.Name = "cbxEnableXtal"
        Me.cbxEnableXtal.Size = New System.Drawing.Size(131, 19)
        Me.cbxEnableXtal.TabIndex = 32
        Me.cbxEnableXtal.Text = "Enable Crystal Input"
        '
        'gbxCrystal
        '
        Me.gbxCrystal.Controls.Add(Me.tbxXtalC)
        Me.gbxCrystal.Controls.Add(Me.btnConfigXtalC)
        Me.gbxCrystal.Controls.Add(Me.lblXTALC)
        Me.gbxCrystal.Controls.Add(Me.cbxCLC)
        Me.gbxCrystal.Controls.Add(Me.lblCLC)
        Me.gbxCrystal.Enabled = False
        Me.gbxCrystal.Location = New System.Drawing.Point(16, 80)
        Me.gbxCrystal.Name = "gbxCrystal"
        Me.gbxCrystal.Size = New System.Drawing.Size(256, 136)
        Me.gbxCrystal.TabIndex = 33
        Me.gbxCrystal.TabStop = False
        '
        'tbxXtalC
        '
        Me.tbxXtalC.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxXtalC.Location = New System.Drawing.Point(24, 41)
        Me.tbxXtalC.Name = "tbxXtalC"
        Me.tbxXtalC.ReadOnly = True
        Me.tbxXtalC.Size = New System.Drawing.Size(144, 22)
        Me.tbxXtalC.TabIndex = 32
        Me.tbxXtalC.Text = "27.000000000"
        Me.tbxXtalC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnConfigXtalC
        '
        Me.btnConfigXtalC.BackColor = System.Drawing.Color.White
        Me.btnConfigXtalC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConfigXtalC.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigXtalC.Image = CType(resources.GetObject("btnConfigXtalC.Image"), System.Drawing.Image)
        Me.btnConfigXtalC.Location = New System.Drawing.Point(168, 40)
        Me.btnConfigXtalC.Name = "btnConfigXtalC"
        Me.btnConfigXtalC.Size = New System.Drawing.Size(23, 22)
        Me.btnConfigXtalC.TabIndex = 31
        Me.btnConfigXtalC.UseVisualStyleBackColor = False
        '
        'lblXTALC
        '
        Me.lblXTALC.AutoSize = True
        Me.lblXTALC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblXTALC.Location = New System.Drawing.Point(24, 16)
        Me.lblXTALC.Name = "lblXTALC"
        Me.lblXTALC.Size = New System.Drawing.Size(137, 15)
        Me.lblXTALC.TabIndex = 10
        Me.lblXTALC.Text = "Crystal Frequency (MHz)"
        Me.lblXTALC.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cbxCLC
        '
        Me.cbxCLC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCLC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxCLC.Location = New System.Drawing.Point(24, 96)
        Me.cbxCLC.Name = "cbxCLC"
        Me.cbxCLC.Size = New System.Drawing.Size(144, 23)
        Me.cbxCLC.TabIndex = 14
        '
        'lblCLC
        '
        Me.lblCLC.AutoSize = True
        Me.lblCLC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCLC.Location = New System.Drawing.Point(24, 72)
        Me.lblCLC.Name = "lblCLC"
        Me.lblCLC.Size = New System.Drawing.Size(169, 15)
        Me.lblCLC.TabIndex = 12
        Me.lblCLC.Text = "Internal Load Capacitance (CL)"
        Me.lblCLC.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblCLKinPLL
        '
        Me.lblCLKinPLL.AutoSize = True
        Me.lblCLKinPLL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCLKinPLL.Location = New System.Drawing.Point(40, 6)
        Me.lblCLKinPLL.Name = "lblCLKinPLL"
        Me.lblCLKinPLL.Size = New System.Drawing.Size(134, 15)
        Me.lblCLKinPLL.TabIndex = 31
        Me.lblCLKinPLL.Text = "CLKIN Frequency (MHz)"
        Me.lblCLKinPLL.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'btnConfigClkin
        '
        Me.btnConfigClkin.BackColor = System.Drawing.Color.White
        Me.btnConfigClkin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConfigClkin.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigClkin.Image = CType(resources.GetObject("btnConfigClkin.Image"), System.Drawing.Image)
        Me.btnConfigClkin.Location = New System.Drawing.Point(184, 30)
        Me.btnConfigClkin.Name = "btnConfigClkin"
        Me.btnConfigClkin.Size = New System.Drawing.Size(23, 22)
        Me.btnConfigClkin.TabIndex = 30
        Me.btnConfigClkin.UseVisualStyleBackColor = False
        '
        'tbxClkinFreqC
        '
        Me.tbxClkinFreqC.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxClkinFreqC.Location = New System.Drawing.Point(40, 30)
        Me.tbxClkinFreqC.Name = "tbxClkinFreqC"
        Me.tbxClkinFreqC.ReadOnly = True
        Me.tbxClkinFreqC.Size = New System.Drawing.Size(144, 22)
        Me.tbxClkinFreqC.TabIndex = 29
        Me.tbxClkinFreqC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnConfigSSCGen
        '
        Me.btnConfigSSCGen.BackColor = System.Drawing.Color.White
        Me.btnConfigSSCGen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConfigSSCGen.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigSSCGen.Image = CType(resources.GetObject("btnConfigSSCGen.Image"), System.Drawing.Image)
        Me.btnConfigSSCGen.Location = New System.Drawing.Point(168, 40)
        Me.btnConfigSSCGen.Name = "btnConfigSSCGen"
        Me.btnConfigSSCGen.Size = New System.Drawing.Size(23, 22)
        Me.btnConfigSSCGen.TabIndex = 27
        Me.btnConfigSSCGen.UseVisualStyleBackColor = False
        '
        'cbxCLA
        '
        Me.cbxCLA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCLA.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxCLA.ItemHeight = 15
        Me.cbxCLA.Location = New System.Drawing.Point(24, 104)
        Me.cbxCLA.Name = "cbxCLA"
        Me.cbxCLA.Size = New System.Drawing.Size(136, 23)
        Me.cbxCLA.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(22, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(169, 15)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Internal Load Capacitance (CL)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(24, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(137, 15)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Crystal Frequency (MHz)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tbxSSCStateGen
        '
        Me.tbxSSCStateGen.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxSSCStateGen.Location = New System.Drawing.Point(24, 40)
        Me.tbxSSCStateGen.Name = "tbxSSCStateGen"
        Me.tbxSSCStateGen.ReadOnly = True
        Me.tbxSSCStateGen.Size = New System.Drawing.Size(144, 23)
        Me.tbxSSCStateGen.TabIndex = 6
        Me.tbxSSCStateGen.Text = "Disabled"
        Me.tbxSSCStateGen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pXtalOnly
        '
        Me.pXtalOnly.Controls.Add(Me.GroupBox1)
        Me.pXtalOnly.Controls.Add(Me.gbxSSCXtal)
        Me.pXtalOnly.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pXtalOnly.Location = New System.Drawing.Point(0, 24)
        Me.pXtalOnly.Name = "pXtalOnly"
        Me.pXtalOnly.Size = New System.Drawing.Size(288, 240)
        Me.pXtalOnly.TabIndex = 29
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnConfigXtalA)
        Me.GroupBox1.Controls.Add(Me.tbxXtalA)
        Me.GroupBox1.Controls.Add(Me.cbxCLA)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(256, 144)
        Me.GroupBox1.TabIndex = 30
        Me.GroupBox1.TabStop = False
        '
        'btnConfigXtalA
        '
        Me.btnConfigXtalA.BackColor = System.Drawing.Color.White
        Me.btnConfigXtalA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConfigXtalA.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigXtalA.Image = CType(resources.GetObject("btnConfigXtalA.Image"), System.Drawing.Image)
        Me.btnConfigXtalA.Location = New System.Drawing.Point(166, 48)
        Me.btnConfigXtalA.Name = "btnConfigXtalA"
        Me.btnConfigXtalA.Size = New System.Drawing.Size(23, 22)
        Me.btnConfigXtalA.TabIndex = 28
        Me.btnConfigXtalA.UseVisualStyleBackColor = False
        '
        'tbxXtalA
        '
        Me.tbxXtalA.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxXtalA.Location = New System.Drawing.Point(24, 48)
        Me.tbxXtalA.Name = "tbxXtalA"
        Me.tbxXtalA.ReadOnly = True
        Me.tbxXtalA.Size = New System.Drawing.Size(144, 22)
        Me.tbxXtalA.TabIndex = 29
        Me.tbxXtalA.Text = "27.000000000"
        Me.tbxXtalA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'gbxSSCXtal
        '
        Me.gbxSSCXtal.Controls.Add(Me.Label1)
        Me.gbxSSCXtal.Controls.Add(Me.btnConfigSSCGen)
        Me.gbxSSCXtal.Controls.Add(Me.tbxSSCStateGen)
        Me.gbxSSCXtal.Location = New System.Drawing.Point(16, 144)
        Me.gbxSSCXtal.Name = "gbxSSCXtal"
        Me.gbxSSCXtal.Size = New System.Drawing.Size(256, 80)
        Me.gbxSSCXtal.TabIndex = 29
        Me.gbxSSCXtal.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(178, 15)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Spread Spectrum Clocking (SSC)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'pVcxo
        '
        Me.pVcxo.Controls.Add(Me.GrpBxVCXO)
        Me.pVcxo.Controls.Add(Me.GroupBox2)
        Me.pVcxo.Controls.Add(Me.GroupBox3)
        Me.pVcxo.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pVcxo.Location = New System.Drawing.Point(0, 0)
        Me.pVcxo.Name = "pVcxo"
        Me.pVcxo.Size = New System.Drawing.Size(272, 352)
        Me.pVcxo.TabIndex = 30
        '
        'GrpBxVCXO
        '
        Me.GrpBxVCXO.Controls.Add(Me.lblVCXO)
        Me.GrpBxVCXO.Controls.Add(Me.CbxPullRange)
        Me.GrpBxVCXO.Location = New System.Drawing.Point(16, 216)
        Me.GrpBxVCXO.Name = "GrpBxVCXO"
        Me.GrpBxVCXO.Size = New System.Drawing.Size(256, 72)
        Me.GrpBxVCXO.TabIndex = 31
        Me.GrpBxVCXO.TabStop = False
        '
        'lblVCXO
        '
        Me.lblVCXO.AutoSize = True
        Me.lblVCXO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVCXO.Location = New System.Drawing.Point(24, 16)
        Me.lblVCXO.Name = "lblVCXO"
        Me.lblVCXO.Size = New System.Drawing.Size(97, 15)
        Me.lblVCXO.TabIndex = 31
        Me.lblVCXO.Text = "VCXO Pull Range"
        Me.lblVCXO.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CbxPullRange
        '
        Me.CbxPullRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbxPullRange.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbxPullRange.ItemHeight = 15
        Me.CbxPullRange.Location = New System.Drawing.Point(24, 40)
        Me.CbxPullRange.Name = "CbxPullRange"
        Me.CbxPullRange.Size = New System.Drawing.Size(136, 23)
        Me.CbxPullRange.TabIndex = 16
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnConfigXtalB)
        Me.GroupBox2.Controls.Add(Me.tbxXtalB)
        Me.GroupBox2.Controls.Add(Me.cbxCLB)
        Me.GroupBox2.Controls.Add(Me.lblCLVCXO)
        Me.GroupBox2.Controls.Add(Me.lblXTALB)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(256, 136)
        Me.GroupBox2.TabIndex = 30
        Me.GroupBox2.TabStop = False
        '
        'btnConfigXtalB
        '
        Me.btnConfigXtalB.BackColor = System.Drawing.Color.White
        Me.btnConfigXtalB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConfigXtalB.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigXtalB.Image = CType(resources.GetObject("btnConfigXtalB.Image"), System.Drawing.Image)
        Me.btnConfigXtalB.Location = New System.Drawing.Point(166, 40)
        Me.btnConfigXtalB.Name = "btnConfigXtalB"
        Me.btnConfigXtalB.Size = New System.Drawing.Size(23, 22)
        Me.btnConfigXtalB.TabIndex = 28
        Me.btnConfigXtalB.UseVisualStyleBackColor = False
        '
        'tbxXtalB
        '
        Me.tbxXtalB.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxXtalB.Location = New System.Drawing.Point(24, 40)
        Me.tbxXtalB.Name = "tbxXtalB"
        Me.tbxXtalB.ReadOnly = True
        Me.tbxXtalB.Size = New System.Drawing.Size(144, 22)
        Me.tbxXtalB.TabIndex = 29
        Me.tbxXtalB.Text = "27.000000000"
        Me.tbxXtalB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbxCLB
        '
        Me.cbxCLB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCLB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxCLB.ItemHeight = 15
        Me.cbxCLB.Location = New System.Drawing.Point(24, 96)
        Me.cbxCLB.Name = "cbxCLB"
        Me.cbxCLB.Size = New System.Drawing.Size(136, 23)
        Me.cbxCLB.TabIndex = 14
        '
        'lblCLVCXO
        '
        Me.lblCLVCXO.AutoSize = True
        Me.lblCLVCXO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCLVCXO.Location = New System.Drawing.Point(22, 75)
        Me.lblCLVCXO.Name = "lblCLVCXO"
        Me.lblCLVCXO.Size = New System.Drawing.Size(169, 15)
        Me.lblCLVCXO.TabIndex = 12
        Me.lblCLVCXO.Text = "Internal Load Capacitance (CL)"
        Me.lblCLVCXO.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblXTALB
        '
        Me.lblXTALB.AutoSize = True
        Me.lblXTALB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblXTALB.Location = New System.Drawing.Point(24, 20)
        Me.lblXTALB.Name = "lblXTALB"
        Me.lblXTALB.Size = New System.Drawing.Size(137, 15)
        Me.lblXTALB.TabIndex = 10
        Me.lblXTALB.Text = "Crystal Frequency (MHz)"
        Me.lblXTALB.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblSSCstateVCXO)
        Me.GroupBox3.Controls.Add(Me.btnConfigSSCVCXO)
        Me.GroupBox3.Controls.Add(Me.tbxSSCStateVCXO)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 136)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(256, 80)
        Me.GroupBox3.TabIndex = 29
        Me.GroupBox3.TabStop = False
        '
        'lblSSCstateVCXO
        '
        Me.lblSSCstateVCXO.AutoSize = True
        Me.lblSSCstateVCXO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSSCstateVCXO.Location = New System.Drawing.Point(22, 16)
        Me.lblSSCstateVCXO.Name = "lblSSCstateVCXO"
        Me.lblSSCstateVCXO.Size = New System.Drawing.Size(178, 15)
        Me.lblSSCstateVCXO.TabIndex = 29
        Me.lblSSCstateVCXO.Text = "Spread Spectrum Clocking (SSC)"
        Me.lblSSCstateVCXO.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'btnConfigSSCVCXO
        '
        Me.btnConfigSSCVCXO.BackColor = System.Drawing.Color.White
        Me.btnConfigSSCVCXO.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConfigSSCVCXO.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfigSSCVCXO.Image = CType(resources.GetObject("btnConfigSSCVCXO.Image"), System.Drawing.Image)
        Me.btnConfigSSCVCXO.Location = New System.Drawing.Point(168, 40)
        Me.btnConfigSSCVCXO.Name = "btnConfigSSCVCXO"
        Me.btnConfigSSCVCXO.Size = New System.Drawing.Size(23, 22)
        Me.btnConfigSSCVCXO.TabIndex = 27
        Me.btnConfigSSCVCXO.UseVisualStyleBackColor = False
        '
        'tbxSSCStateVCXO
        '
        Me.tbxSSCStateVCXO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxSSCStateVCXO.Location = New System.Drawing.Point(24, 40)
        Me.tbxSSCStateVCXO.Name = "tbxSSCStateVCXO"
        Me.tbxSSCStateVCXO.ReadOnly = True
        Me.tbxSSCStateVCXO.Size = New System.Drawing.Size(144, 23)
        Me.tbxSSCStateVCXO.TabIndex = 6
        Me.tbxSSCStateVCXO.Text = "Disabled"
        Me.tbxSSCStateVCXO.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ctlInputConfig
        '
        Me.Controls.Add(Me.pXtalClkin)
        Me.Controls.Add(Me.pVcxo)
        Me.Controls.Add(Me.pXtalOnly)
        Me.Name = "ctlInputConfig"
        Me.Size = New System.Drawing.Size(297, 360)
        Me.pXtalClkin.ResumeLayout(False)
        Me.pXtalClkin.PerformLayout()
        Me.gbxSSCPll.ResumeLayout(False)
        Me.gbxSSCPll.PerformLayout()
        Me.gbxCrystal.ResumeLayout(False)
        Me.gbxCrystal.PerformLayout()
        Me.pXtalOnly.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbxSSCXtal.ResumeLayout(False)
        Me.gbxSSCXtal.PerformLayout()
        Me.pVcxo.ResumeLayout(False)
        Me.GrpBxVCXO.ResumeLayout(False)
        Me.GrpBxVCXO.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pXtalClkin As System.Windows.Forms.Panel
    Friend WithEvents btnConfigClkin As System.Windows.Forms.Button
    Friend WithEvents tbxClkinFreqC As System.Windows.Forms.TextBox
    Friend WithEvents cbxCLC As System.Windows.Forms.ComboBox
    Friend WithEvents cbxEnableXtal As System.Windows.Forms.CheckBox
    Friend WithEvents gbxCrystal As System.Windows.Forms.GroupBox
    Friend WithEvents btnConfigSSCPll As System.Windows.Forms.Button
    Friend WithEvents tbxSSCStatePLL As System.Windows.Forms.TextBox
    Friend WithEvents btnConfigSSCGen As System.Windows.Forms.Button
    Friend WithEvents cbxCLA As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbxSSCStateGen As System.Windows.Forms.TextBox
    Friend WithEvents gbxSSCPll As System.Windows.Forms.GroupBox
    Friend WithEvents pXtalOnly As System.Windows.Forms.Panel
    Friend WithEvents gbxSSCXtal As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnConfigXtalA As System.Windows.Forms.Button
    Friend WithEvents tbxXtalA As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnConfigXtalC As System.Windows.Forms.Button
    Friend WithEvents tbxXtalC As System.Windows.Forms.TextBox
    Friend WithEvents tbxXtalB As System.Windows.Forms.TextBox
    Friend WithEvents btnConfigXtalB As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents pVcxo As System.Windows.Forms.Panel
    Friend WithEvents GrpBxVCXO As System.Windows.Forms.GroupBox
    Friend WithEvents lblVCXO As System.Windows.Forms.Label
    Friend WithEvents CbxPullRange As System.Windows.Forms.ComboBox
    Friend WithEvents lblSSCStatePLL As System.Windows.Forms.Label
    Friend WithEvents lblXTALC As System.Windows.Forms.Label
    Friend WithEvents lblCLC As System.Windows.Forms.Label
    Friend WithEvents lblCLKinPLL As System.Windows.Forms.Label
    Friend WithEvents cbxCLB As System.Windows.Forms.ComboBox
    Friend WithEvents lblCLVCXO As System.Windows.Forms.Label
    Friend WithEvents lblXTALB As System.Windows.Forms.Label
    Friend WithEvents lblSSCstateVCXO As System.Windows.Forms.Label
    Friend WithEvents btnConfigSSCVCXO As System.Windows.Forms.Button
    Friend WithEvents tbxSSCStateVCXO As System.Windows.Forms.TextBox

End Class
