<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddFreqAdv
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddFreqAdv))
        Me.nudFreq = New System.Windows.Forms.NumericUpDown()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbxFreqInputChoice = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PanelRatioOnly = New System.Windows.Forms.Panel()
        Me.nudRatioWhole = New System.Windows.Forms.NumericUpDown()
        Me.tbxRatioAnswer = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.nudRatioNum = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.nudRatioDen = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.PanelFreqOnly = New System.Windows.Forms.Panel()
        Me.PanelMultiply = New System.Windows.Forms.Panel()
        Me.btnMultiplyUpdate = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.nudMultiplyFreq = New System.Windows.Forms.NumericUpDown()
        Me.lblMulitply = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.nudMultiplyNum = New System.Windows.Forms.NumericUpDown()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.nudMultiplyDen = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.nudPhaseOffset = New System.Windows.Forms.NumericUpDown()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cbxInvert = New System.Windows.Forms.CheckBox()
        Me.cbxDriveState = New System.Windows.Forms.ComboBox()
        Me.gbxFeatures = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbxDriveStrength = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PanelFreqAndRatio = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.tbxSource = New System.Windows.Forms.TextBox()
        Me.tbxAnswer = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.nudNumerator = New System.Windows.Forms.NumericUpDown()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.nudDenominator = New System.Windows.Forms.NumericUpDown()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.lblNote = New System.Windows.Forms.Label()
        CType(Me.nudFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelRatioOnly.SuspendLayout()
        CType(Me.nudRatioWhole, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRatioNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRatioDen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelFreqOnly.SuspendLayout()
        Me.PanelMultiply.SuspendLayout()
        CType(Me.nudMultiplyFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMultiplyNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMultiplyDen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPhaseOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxFeatures.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PanelFreqAndRatio.SuspendLayout()
        CType(Me.nudNumerator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDenominator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'nudFreq
        '
        Me.nudFreq.DecimalPlaces = 9
        Me.nudFreq.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudFreq.Location = New System.Drawing.Point(24, 48)
        Me.nudFreq.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudFreq.Name = "nudFreq"
        Me.nudFreq.Size = New System.Drawing.Size(144, 25)
        Me.nudFreq.TabIndex = 6
        Me.nudFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudFreq.Value = New Decimal(New Integer() {27, 0, 0, 0})
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(476, 445)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 23)
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(388, 445)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 23)
        Me.btnOK.TabIndex = 20
        Me.btnOK.Text = "OK"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(184, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 16)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "______________________________"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbxFreqInputChoice
        '
        Me.cbxFreqInputChoice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxFreqInputChoice.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxFreqInputChoice.Location = New System.Drawing.Point(16, 24)
        Me.cbxFreqInputChoice.Name = "cbxFreqInputChoice"
        Me.cbxFreqInputChoice.Size = New System.Drawing.Size(376, 25)
        Me.cbxFreqInputChoice.TabIndex = 24
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(144, 64)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 24)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "X"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(344, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 8)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "="
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(16, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(304, 23)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "Enter the frequency value using the ratio"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(16, 16)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(304, 23)
        Me.Label18.TabIndex = 34
        Me.Label18.Text = "Example: 27MHz x 1001/1000"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(24, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(304, 32)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Enter the frequency as a floating point number"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(168, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 23)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "MHz"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PanelRatioOnly
        '
        Me.PanelRatioOnly.Controls.Add(Me.nudRatioWhole)
        Me.PanelRatioOnly.Controls.Add(Me.tbxRatioAnswer)
        Me.PanelRatioOnly.Controls.Add(Me.Label8)
        Me.PanelRatioOnly.Controls.Add(Me.nudRatioNum)
        Me.PanelRatioOnly.Controls.Add(Me.Label9)
        Me.PanelRatioOnly.Controls.Add(Me.nudRatioDen)
        Me.PanelRatioOnly.Controls.Add(Me.Label10)
        Me.PanelRatioOnly.Controls.Add(Me.Label16)
        Me.PanelRatioOnly.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelRatioOnly.Location = New System.Drawing.Point(16, 64)
        Me.PanelRatioOnly.Name = "PanelRatioOnly"
        Me.PanelRatioOnly.Size = New System.Drawing.Size(504, 144)
        Me.PanelRatioOnly.TabIndex = 29
        '
        'nudRatioWhole
        '
        Me.nudRatioWhole.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudRatioWhole.Location = New System.Drawing.Point(8, 80)
        Me.nudRatioWhole.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudRatioWhole.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudRatioWhole.Name = "nudRatioWhole"
        Me.nudRatioWhole.Size = New System.Drawing.Size(144, 25)
        Me.nudRatioWhole.TabIndex = 38
        Me.nudRatioWhole.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudRatioWhole.Value = New Decimal(New Integer() {27, 0, 0, 0})
        '
        'tbxRatioAnswer
        '
        Me.tbxRatioAnswer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbxRatioAnswer.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxRatioAnswer.Location = New System.Drawing.Point(352, 80)
        Me.tbxRatioAnswer.Name = "tbxRatioAnswer"
        Me.tbxRatioAnswer.ReadOnly = True
        Me.tbxRatioAnswer.Size = New System.Drawing.Size(128, 25)
        Me.tbxRatioAnswer.TabIndex = 37
        Me.tbxRatioAnswer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(328, 88)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 8)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "="
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudRatioNum
        '
        Me.nudRatioNum.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudRatioNum.Location = New System.Drawing.Point(168, 64)
        Me.nudRatioNum.Maximum = New Decimal(New Integer() {1073741823, 0, 0, 0})
        Me.nudRatioNum.Name = "nudRatioNum"
        Me.nudRatioNum.Size = New System.Drawing.Size(144, 25)
        Me.nudRatioNum.TabIndex = 32
        Me.nudRatioNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(168, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(184, 21)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "______________________________"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudRatioDen
        '
        Me.nudRatioDen.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudRatioDen.Location = New System.Drawing.Point(168, 104)
        Me.nudRatioDen.Maximum = New Decimal(New Integer() {1073741823, 0, 0, 0})
        Me.nudRatioDen.Minimum = New Decimal(New Integer() {10, 0, 0, 65536})
        Me.nudRatioDen.Name = "nudRatioDen"
        Me.nudRatioDen.Size = New System.Drawing.Size(144, 25)
        Me.nudRatioDen.TabIndex = 33
        Me.nudRatioDen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudRatioDen.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(8, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(384, 23)
        Me.Label10.TabIndex = 35
        Me.Label10.Text = "Enter frequency as a fraction for higher precision"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(8, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(272, 23)
        Me.Label16.TabIndex = 39
        Me.Label16.Text = "Example: 33+1/3MHz = 33.333MHz"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PanelFreqOnly
        '
        Me.PanelFreqOnly.Controls.Add(Me.Label3)
        Me.PanelFreqOnly.Controls.Add(Me.Label4)
        Me.PanelFreqOnly.Controls.Add(Me.nudFreq)
        Me.PanelFreqOnly.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelFreqOnly.Location = New System.Drawing.Point(16, 80)
        Me.PanelFreqOnly.Name = "PanelFreqOnly"
        Me.PanelFreqOnly.Size = New System.Drawing.Size(360, 100)
        Me.PanelFreqOnly.TabIndex = 30
        '
        'PanelMultiply
        '
        Me.PanelMultiply.Controls.Add(Me.btnMultiplyUpdate)
        Me.PanelMultiply.Controls.Add(Me.Label14)
        Me.PanelMultiply.Controls.Add(Me.nudMultiplyFreq)
        Me.PanelMultiply.Controls.Add(Me.lblMulitply)
        Me.PanelMultiply.Controls.Add(Me.Label11)
        Me.PanelMultiply.Controls.Add(Me.nudMultiplyNum)
        Me.PanelMultiply.Controls.Add(Me.Label12)
        Me.PanelMultiply.Controls.Add(Me.nudMultiplyDen)
        Me.PanelMultiply.Controls.Add(Me.Label13)
        Me.PanelMultiply.Controls.Add(Me.Label17)
        Me.PanelMultiply.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelMultiply.Location = New System.Drawing.Point(16, 64)
        Me.PanelMultiply.Name = "PanelMultiply"
        Me.PanelMultiply.Size = New System.Drawing.Size(504, 144)
        Me.PanelMultiply.TabIndex = 33
        '
        'btnMultiplyUpdate
        '
        Me.btnMultiplyUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMultiplyUpdate.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMultiplyUpdate.Location = New System.Drawing.Point(368, 96)
        Me.btnMultiplyUpdate.Name = "btnMultiplyUpdate"
        Me.btnMultiplyUpdate.Size = New System.Drawing.Size(128, 23)
        Me.btnMultiplyUpdate.TabIndex = 40
        Me.btnMultiplyUpdate.Text = "Update Frequency"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(152, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(16, 16)
        Me.Label14.TabIndex = 39
        Me.Label14.Text = "X"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudMultiplyFreq
        '
        Me.nudMultiplyFreq.DecimalPlaces = 9
        Me.nudMultiplyFreq.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudMultiplyFreq.Location = New System.Drawing.Point(8, 64)
        Me.nudMultiplyFreq.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudMultiplyFreq.Minimum = New Decimal(New Integer() {8, 0, 0, 196608})
        Me.nudMultiplyFreq.Name = "nudMultiplyFreq"
        Me.nudMultiplyFreq.Size = New System.Drawing.Size(136, 25)
        Me.nudMultiplyFreq.TabIndex = 38
        Me.nudMultiplyFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudMultiplyFreq.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'lblMulitply
        '
        Me.lblMulitply.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMulitply.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMulitply.Location = New System.Drawing.Point(368, 67)
        Me.lblMulitply.Name = "lblMulitply"
        Me.lblMulitply.ReadOnly = True
        Me.lblMulitply.Size = New System.Drawing.Size(128, 25)
        Me.lblMulitply.TabIndex = 37
        Me.lblMulitply.Text = "5.000000000"
        Me.lblMulitply.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(344, 72)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 16)
        Me.Label11.TabIndex = 36
        Me.Label11.Text = "="
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudMultiplyNum
        '
        Me.nudMultiplyNum.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudMultiplyNum.Location = New System.Drawing.Point(176, 48)
        Me.nudMultiplyNum.Maximum = New Decimal(New Integer() {1073741823, 0, 0, 0})
        Me.nudMultiplyNum.Name = "nudMultiplyNum"
        Me.nudMultiplyNum.Size = New System.Drawing.Size(144, 25)
        Me.nudMultiplyNum.TabIndex = 32
        Me.nudMultiplyNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudMultiplyNum.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(168, 64)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(184, 16)
        Me.Label12.TabIndex = 34
        Me.Label12.Text = "__________________________________"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudMultiplyDen
        '
        Me.nudMultiplyDen.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudMultiplyDen.Location = New System.Drawing.Point(176, 87)
        Me.nudMultiplyDen.Maximum = New Decimal(New Integer() {1073741823, 0, 0, 0})
        Me.nudMultiplyDen.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudMultiplyDen.Name = "nudMultiplyDen"
        Me.nudMultiplyDen.Size = New System.Drawing.Size(144, 25)
        Me.nudMultiplyDen.TabIndex = 33
        Me.nudMultiplyDen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudMultiplyDen.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(472, 23)
        Me.Label13.TabIndex = 35
        Me.Label13.Text = "Enter frequency as a frequency multiplied by a ratio for more precision"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(8, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(392, 23)
        Me.Label17.TabIndex = 41
        Me.Label17.Text = "Example: 27MHz x 1001/1000"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(16, 216)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(424, 16)
        Me.Label15.TabIndex = 34
        Me.Label15.Text = "Note: Frequencies are stored as fractions and shown as floating point numbers."
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(184, 32)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(144, 23)
        Me.Label19.TabIndex = 39
        Me.Label19.Text = "Initial Phase Offset (ns)"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'nudPhaseOffset
        '
        Me.nudPhaseOffset.DecimalPlaces = 1
        Me.nudPhaseOffset.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudPhaseOffset.Location = New System.Drawing.Point(184, 56)
        Me.nudPhaseOffset.Maximum = New Decimal(New Integer() {45, 0, 0, 0})
        Me.nudPhaseOffset.Minimum = New Decimal(New Integer() {45, 0, 0, -2147483648})
        Me.nudPhaseOffset.Name = "nudPhaseOffset"
        Me.nudPhaseOffset.Size = New System.Drawing.Size(120, 25)
        Me.nudPhaseOffset.TabIndex = 38
        Me.nudPhaseOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(32, 96)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(100, 23)
        Me.Label20.TabIndex = 37
        Me.Label20.Text = "Disable State"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cbxInvert
        '
        Me.cbxInvert.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxInvert.Location = New System.Drawing.Point(32, 56)
        Me.cbxInvert.Name = "cbxInvert"
        Me.cbxInvert.Size = New System.Drawing.Size(104, 24)
        Me.cbxInvert.TabIndex = 36
        Me.cbxInvert.Text = "Invert Output"
        '
        'cbxDriveState
        '
        Me.cbxDriveState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxDriveState.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxDriveState.Location = New System.Drawing.Point(32, 120)
        Me.cbxDriveState.Name = "cbxDriveState"
        Me.cbxDriveState.Size = New System.Drawing.Size(120, 25)
        Me.cbxDriveState.TabIndex = 35
        '
        'gbxFeatures
        '
        Me.gbxFeatures.Controls.Add(Me.Label2)
        Me.gbxFeatures.Controls.Add(Me.cbxDriveStrength)
        Me.gbxFeatures.Controls.Add(Me.nudPhaseOffset)
        Me.gbxFeatures.Controls.Add(Me.cbxInvert)
        Me.gbxFeatures.Controls.Add(Me.Label19)
        Me.gbxFeatures.Controls.Add(Me.Label20)
        Me.gbxFeatures.Controls.Add(Me.cbxDriveState)
        Me.gbxFeatures.Location = New System.Drawing.Point(16, 264)
        Me.gbxFeatures.Name = "gbxFeatures"
        Me.gbxFeatures.Size = New System.Drawing.Size(360, 168)
        Me.gbxFeatures.TabIndex = 40
        Me.gbxFeatures.TabStop = False
        Me.gbxFeatures.Text = "Optionally configure other output clock features."
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(184, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 23)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "Drive Strength"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cbxDriveStrength
        '
        Me.cbxDriveStrength.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxDriveStrength.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxDriveStrength.Location = New System.Drawing.Point(184, 120)
        Me.cbxDriveStrength.Name = "cbxDriveStrength"
        Me.cbxDriveStrength.Size = New System.Drawing.Size(160, 25)
        Me.cbxDriveStrength.TabIndex = 40
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PanelFreqAndRatio)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.cbxFreqInputChoice)
        Me.GroupBox2.Controls.Add(Me.PanelFreqOnly)
        Me.GroupBox2.Controls.Add(Me.PanelRatioOnly)
        Me.GroupBox2.Controls.Add(Me.PanelMultiply)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(544, 240)
        Me.GroupBox2.TabIndex = 41
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "How do you want to enter the frequency? Pick an option."
        '
        'PanelFreqAndRatio
        '
        Me.PanelFreqAndRatio.Controls.Add(Me.Label21)
        Me.PanelFreqAndRatio.Controls.Add(Me.tbxSource)
        Me.PanelFreqAndRatio.Controls.Add(Me.tbxAnswer)
        Me.PanelFreqAndRatio.Controls.Add(Me.Label22)
        Me.PanelFreqAndRatio.Controls.Add(Me.nudNumerator)
        Me.PanelFreqAndRatio.Controls.Add(Me.Label23)
        Me.PanelFreqAndRatio.Controls.Add(Me.nudDenominator)
        Me.PanelFreqAndRatio.Controls.Add(Me.Label24)
        Me.PanelFreqAndRatio.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelFreqAndRatio.Location = New System.Drawing.Point(16, 64)
        Me.PanelFreqAndRatio.Name = "PanelFreqAndRatio"
        Me.PanelFreqAndRatio.Size = New System.Drawing.Size(504, 144)
        Me.PanelFreqAndRatio.TabIndex = 43
        Me.PanelFreqAndRatio.Visible = False
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(144, 64)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(24, 24)
        Me.Label21.TabIndex = 33
        Me.Label21.Text = "X"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbxSource
        '
        Me.tbxSource.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbxSource.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxSource.Location = New System.Drawing.Point(8, 62)
        Me.tbxSource.Name = "tbxSource"
        Me.tbxSource.ReadOnly = True
        Me.tbxSource.Size = New System.Drawing.Size(128, 23)
        Me.tbxSource.TabIndex = 32
        Me.tbxSource.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbxAnswer
        '
        Me.tbxAnswer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbxAnswer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxAnswer.Location = New System.Drawing.Point(368, 64)
        Me.tbxAnswer.Name = "tbxAnswer"
        Me.tbxAnswer.ReadOnly = True
        Me.tbxAnswer.Size = New System.Drawing.Size(128, 23)
        Me.tbxAnswer.TabIndex = 31
        Me.tbxAnswer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(344, 72)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(24, 8)
        Me.Label22.TabIndex = 30
        Me.Label22.Text = "="
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudNumerator
        '
        Me.nudNumerator.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudNumerator.Location = New System.Drawing.Point(184, 48)
        Me.nudNumerator.Maximum = New Decimal(New Integer() {1073741823, 0, 0, 0})
        Me.nudNumerator.Name = "nudNumerator"
        Me.nudNumerator.Size = New System.Drawing.Size(144, 23)
        Me.nudNumerator.TabIndex = 21
        Me.nudNumerator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudNumerator.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(184, 72)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(184, 8)
        Me.Label23.TabIndex = 23
        Me.Label23.Text = "----------------------------"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudDenominator
        '
        Me.nudDenominator.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudDenominator.Location = New System.Drawing.Point(184, 84)
        Me.nudDenominator.Maximum = New Decimal(New Integer() {1073741823, 0, 0, 0})
        Me.nudDenominator.Minimum = New Decimal(New Integer() {10, 0, 0, 65536})
        Me.nudDenominator.Name = "nudDenominator"
        Me.nudDenominator.Size = New System.Drawing.Size(144, 23)
        Me.nudDenominator.TabIndex = 22
        Me.nudDenominator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudDenominator.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(16, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(464, 23)
        Me.Label24.TabIndex = 29
        Me.Label24.Text = "Enter the frequency value using the ratio"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblNote
        '
        Me.lblNote.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.Location = New System.Drawing.Point(384, 312)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(168, 32)
        Me.lblNote.TabIndex = 42
        Me.lblNote.Text = "Note: Phase offset is not available on CLK 6 or 7."
        '
        'frmAddFreqAdv
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 18)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(576, 482)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.gbxFeatures)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblNote)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(300, 216)
        Me.Name = "frmAddFreqAdv"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configure the output channel"
        CType(Me.nudFreq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelRatioOnly.ResumeLayout(False)
        Me.PanelRatioOnly.PerformLayout()
        CType(Me.nudRatioWhole, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRatioNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRatioDen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelFreqOnly.ResumeLayout(False)
        Me.PanelMultiply.ResumeLayout(False)
        Me.PanelMultiply.PerformLayout()
        CType(Me.nudMultiplyFreq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMultiplyNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMultiplyDen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPhaseOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxFeatures.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.PanelFreqAndRatio.ResumeLayout(False)
        Me.PanelFreqAndRatio.PerformLayout()
        CType(Me.nudNumerator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDenominator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents nudFreq As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbxFreqInputChoice As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PanelRatioOnly As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents PanelFreqOnly As System.Windows.Forms.Panel
    Friend WithEvents nudRatioNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudRatioDen As System.Windows.Forms.NumericUpDown
    Friend WithEvents tbxRatioAnswer As System.Windows.Forms.TextBox
    Friend WithEvents nudRatioWhole As System.Windows.Forms.NumericUpDown
    Friend WithEvents PanelMultiply As System.Windows.Forms.Panel
    Friend WithEvents nudMultiplyFreq As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMulitply As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents nudMultiplyNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents nudMultiplyDen As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btnMultiplyUpdate As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents nudPhaseOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cbxInvert As System.Windows.Forms.CheckBox
    Friend WithEvents cbxDriveState As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents gbxFeatures As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbxDriveStrength As System.Windows.Forms.ComboBox
    Friend WithEvents PanelFreqAndRatio As System.Windows.Forms.Panel
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents tbxSource As System.Windows.Forms.TextBox
    Friend WithEvents tbxAnswer As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents nudNumerator As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents nudDenominator As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents lblNote As System.Windows.Forms.Label
End Class
