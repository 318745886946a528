<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlChannelCOnly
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlChannelCOnly))
        Me.cbxEnabled = New System.Windows.Forms.CheckBox()
        Me.tbxFreqA = New System.Windows.Forms.TextBox()
        Me.btnSetFreqA = New System.Windows.Forms.Button()
        Me.lblPinNumber = New System.Windows.Forms.Label()
        Me.lblClkName = New System.Windows.Forms.Label()
        Me.lblError = New System.Windows.Forms.Label()
        Me.rbXtal = New System.Windows.Forms.RadioButton()
        Me.rbClkin = New System.Windows.Forms.RadioButton()
        Me.gbxRef = New System.Windows.Forms.GroupBox()
        Me.pbxCheck = New System.Windows.Forms.PictureBox()
        Me.cbxUseSSC = New System.Windows.Forms.CheckBox()
        Me.gbxRef.SuspendLayout()
        CType(Me.pbxCheck, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.tbxFreqA.BackColor = System.Drawing.Color.White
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
        Me.lblPinNumber.Location = New System.Drawing.Point(624, 3)
        Me.lblPinNumber.Name = "lblPinNumber"
        Me.lblPinNumber.Size = New System.Drawing.Size(24, 23)
        Me.lblPinNumber.TabIndex = 9
        Me.lblPinNumber.Text = "1"
        Me.lblPinNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblClkName
        '
        Me.lblClkName.AutoSize = True
        Me.lblClkName.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClkName.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblClkName.Location = New System.Drawing.Point(0, 3)
        Me.lblClkName.Name = "lblClkName"
        Me.lblClkName.Size = New System.Drawing.Size(34, 15)
        Me.lblClkName.TabIndex = 10
        Me.lblClkName.Text = "CLK0"
        Me.lblClkName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblError
        '
        Me.lblError.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.Location = New System.Drawing.Point(488, 3)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(80, 23)
        Me.lblError.TabIndex = 16
        Me.lblError.Text = "0.0"
        Me.lblError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rbXtal
        '
        Me.rbXtal.AutoSize = True
        Me.rbXtal.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbXtal.Location = New System.Drawing.Point(8, 10)
        Me.rbXtal.Name = "rbXtal"
        Me.rbXtal.Size = New System.Drawing.Size(61, 19)
        Me.rbXtal.TabIndex = 21
        Me.rbXtal.Text = "Crystal"
        '
        'rbClkin
        '
        Me.rbClkin.AutoSize = True
        Me.rbClkin.Checked = True
        Me.rbClkin.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbClkin.Location = New System.Drawing.Point(81, 10)
        Me.rbClkin.Name = "rbClkin"
        Me.rbClkin.Size = New System.Drawing.Size(52, 19)
        Me.rbClkin.TabIndex = 22
        Me.rbClkin.TabStop = True
        Me.rbClkin.Text = "Clkin"
        '
        'gbxRef
        '
        Me.gbxRef.Controls.Add(Me.rbXtal)
        Me.gbxRef.Controls.Add(Me.rbClkin)
        Me.gbxRef.Enabled = False
        Me.gbxRef.Location = New System.Drawing.Point(288, -5)
        Me.gbxRef.Name = "gbxRef"
        Me.gbxRef.Size = New System.Drawing.Size(146, 37)
        Me.gbxRef.TabIndex = 23
        Me.gbxRef.TabStop = False
        '
        'pbxCheck
        '
        Me.pbxCheck.Image = CType(resources.GetObject("pbxCheck.Image"), System.Drawing.Image)
        Me.pbxCheck.Location = New System.Drawing.Point(568, 0)
        Me.pbxCheck.Name = "pbxCheck"
        Me.pbxCheck.Size = New System.Drawing.Size(32, 24)
        Me.pbxCheck.TabIndex = 27
        Me.pbxCheck.TabStop = False
        Me.pbxCheck.Visible = False
        '
        'cbxUseSSC
        '
        Me.cbxUseSSC.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxUseSSC.Location = New System.Drawing.Point(440, 4)
        Me.cbxUseSSC.Name = "cbxUseSSC"
        Me.cbxUseSSC.Size = New System.Drawing.Size(32, 24)
        Me.cbxUseSSC.TabIndex = 28
        '
        'ctlChannelCOnly
        '
        Me.Controls.Add(Me.cbxUseSSC)
        Me.Controls.Add(Me.pbxCheck)
        Me.Controls.Add(Me.gbxRef)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.lblClkName)
        Me.Controls.Add(Me.lblPinNumber)
        Me.Controls.Add(Me.btnSetFreqA)
        Me.Controls.Add(Me.tbxFreqA)
        Me.Controls.Add(Me.cbxEnabled)
        Me.Name = "ctlChannelCOnly"
        Me.Size = New System.Drawing.Size(648, 32)
        Me.gbxRef.ResumeLayout(False)
        Me.gbxRef.PerformLayout()
        CType(Me.pbxCheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPinNumber As System.Windows.Forms.Label
    Friend WithEvents lblClkName As System.Windows.Forms.Label
    Friend WithEvents tbxFreqA As System.Windows.Forms.TextBox
    Friend WithEvents btnSetFreqA As System.Windows.Forms.Button
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents rbXtal As System.Windows.Forms.RadioButton
    Friend WithEvents rbClkin As System.Windows.Forms.RadioButton
    Friend WithEvents gbxRef As System.Windows.Forms.GroupBox
    Friend WithEvents cbxEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents pbxCheck As System.Windows.Forms.PictureBox
    Friend WithEvents cbxUseSSC As System.Windows.Forms.CheckBox

End Class
