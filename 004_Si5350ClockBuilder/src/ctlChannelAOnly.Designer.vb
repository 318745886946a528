<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlChannelAOnly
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

    Friend WithEvents lblPinNumber As System.Windows.Forms.Label
    Friend WithEvents lblClkName As System.Windows.Forms.Label
    Friend WithEvents tbxFreqA As System.Windows.Forms.TextBox
    Friend WithEvents btnSetFreqA As System.Windows.Forms.Button
    Friend WithEvents cbxUseSSC As System.Windows.Forms.CheckBox
    Friend WithEvents lblError As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlChannelAOnly))
        Me.cbxEnabled = New System.Windows.Forms.CheckBox()
        Me.tbxFreqA = New System.Windows.Forms.TextBox()
        Me.btnSetFreqA = New System.Windows.Forms.Button()
        Me.lblPinNumber = New System.Windows.Forms.Label()
        Me.lblClkName = New System.Windows.Forms.Label()
        Me.lblError = New System.Windows.Forms.Label()
        Me.cbxUseSSC = New System.Windows.Forms.CheckBox()
        Me.pbxCheck = New System.Windows.Forms.PictureBox()
        Me.gbxRef = New System.Windows.Forms.GroupBox()
        Me.rbXtal = New System.Windows.Forms.RadioButton()
        Me.rbClkin = New System.Windows.Forms.RadioButton()
        CType(Me.pbxCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxRef.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbxEnabled
        '
        Me.cbxEnabled.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxEnabled.Location = New System.Drawing.Point(64, 4)
        Me.cbxEnabled.Name = "cbxEnabled"
        Me.cbxEnabled.Size = New System.Drawing.Size(32, 24)
        Me.cbxEnabled.TabIndex = 1
        '
        'tbxFreqA
        '
        Me.tbxFreqA.BackColor = System.Drawing.SystemColors.Window
        Me.tbxFreqA.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxFreqA.Location = New System.Drawing.Point(112, 4)
        Me.tbxFreqA.Name = "tbxFreqA"
        Me.tbxFreqA.ReadOnly = True
        Me.tbxFreqA.Size = New System.Drawing.Size(136, 22)
        Me.tbxFreqA.TabIndex = 5
        '
        'btnSetFreqA
        '
        Me.btnSetFreqA.BackColor = System.Drawing.Color.White
        Me.btnSetFreqA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSetFreqA.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSetFreqA.Image = CType(resources.GetObject("btnSetFreqA.Image"), System.Drawing.Image)
        Me.btnSetFreqA.Location = New System.Drawing.Point(248, 4)
        Me.btnSetFreqA.Name = "btnSetFreqA"
        Me.btnSetFreqA.Size = New System.Drawing.Size(23, 22)
        Me.btnSetFreqA.TabIndex = 6
        Me.btnSetFreqA.UseVisualStyleBackColor = False
        '
        'lblPinNumber
        '
        Me.lblPinNumber.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPinNumber.Location = New System.Drawing.Point(624, 0)
        Me.lblPinNumber.Name = "lblPinNumber"
        Me.lblPinNumber.Size = New System.Drawing.Size(24, 23)
        Me.lblPinNumber.TabIndex = 9
        Me.lblPinNumber.Text = "1"
        Me.lblPinNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPinNumber.Visible = False
        '
        'lblClkName
        '
        Me.lblClkName.AutoSize = True
        Me.lblClkName.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClkName.Location = New System.Drawing.Point(0, 3)
        Me.lblClkName.Name = "lblClkName"
        Me.lblClkName.Size = New System.Drawing.Size(34, 15)
        Me.lblClkName.TabIndex = 10
        Me.lblClkName.Text = "CLK0"
        Me.lblClkName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblError
        '
        Me.lblError.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.Location = New System.Drawing.Point(480, 3)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(96, 23)
        Me.lblError.TabIndex = 16
        Me.lblError.Text = "0.0"
        Me.lblError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbxUseSSC
        '
        Me.cbxUseSSC.Enabled = False
        Me.cbxUseSSC.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxUseSSC.Location = New System.Drawing.Point(432, 4)
        Me.cbxUseSSC.Name = "cbxUseSSC"
        Me.cbxUseSSC.Size = New System.Drawing.Size(32, 24)
        Me.cbxUseSSC.TabIndex = 17
        '
        'pbxCheck
        '
        Me.pbxCheck.Image = CType(resources.GetObject("pbxCheck.Image"), System.Drawing.Image)
        Me.pbxCheck.Location = New System.Drawing.Point(568, 0)
        Me.pbxCheck.Name = "pbxCheck"
        Me.pbxCheck.Size = New System.Drawing.Size(32, 24)
        Me.pbxCheck.TabIndex = 26
        Me.pbxCheck.TabStop = False
        Me.pbxCheck.Visible = False
        '
        'gbxRef
        '
        Me.gbxRef.Controls.Add(Me.rbXtal)
        Me.gbxRef.Enabled = False
        Me.gbxRef.Location = New System.Drawing.Point(288, -5)
        Me.gbxRef.Name = "gbxRef"
        Me.gbxRef.Size = New System.Drawing.Size(99, 37)
        Me.gbxRef.TabIndex = 27
        Me.gbxRef.TabStop = False
        '
        'rbXtal
        '
        Me.rbXtal.AutoSize = True
        Me.rbXtal.Checked = True
        Me.rbXtal.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbXtal.Location = New System.Drawing.Point(8, 9)
        Me.rbXtal.Name = "rbXtal"
        Me.rbXtal.Size = New System.Drawing.Size(61, 19)
        Me.rbXtal.TabIndex = 21
        Me.rbXtal.TabStop = True
        Me.rbXtal.Text = "Crystal"
        '
        'rbClkin
        '
        Me.rbClkin.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbClkin.Location = New System.Drawing.Point(592, 8)
        Me.rbClkin.Name = "rbClkin"
        Me.rbClkin.Size = New System.Drawing.Size(32, 16)
        Me.rbClkin.TabIndex = 22
        Me.rbClkin.Text = "Clkin"
        Me.rbClkin.Visible = False
        '
        'ctlChannelAOnly
        '
        Me.Controls.Add(Me.gbxRef)
        Me.Controls.Add(Me.pbxCheck)
        Me.Controls.Add(Me.cbxUseSSC)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.lblPinNumber)
        Me.Controls.Add(Me.btnSetFreqA)
        Me.Controls.Add(Me.tbxFreqA)
        Me.Controls.Add(Me.cbxEnabled)
        Me.Controls.Add(Me.lblClkName)
        Me.Controls.Add(Me.rbClkin)
        Me.Name = "ctlChannelAOnly"
        Me.Size = New System.Drawing.Size(648, 32)
        CType(Me.pbxCheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxRef.ResumeLayout(False)
        Me.gbxRef.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbxEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents pbxCheck As System.Windows.Forms.PictureBox
    Friend WithEvents gbxRef As System.Windows.Forms.GroupBox
    Friend WithEvents rbClkin As System.Windows.Forms.RadioButton
    Friend WithEvents rbXtal As System.Windows.Forms.RadioButton

End Class
