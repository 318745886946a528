<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpenDevice
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cbxUSBDevices As System.Windows.Forms.ComboBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents rbDisconnect As System.Windows.Forms.RadioButton
    Friend WithEvents rbConnect As System.Windows.Forms.RadioButton
    Friend WithEvents gbxToDo As System.Windows.Forms.GroupBox
    Friend WithEvents nudI2CAddr As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAddr As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOpenDevice))
        Me.btnOK = New System.Windows.Forms.Button
        Me.cbxUSBDevices = New System.Windows.Forms.ComboBox
        Me.lblInfo = New System.Windows.Forms.Label
        Me.gbxToDo = New System.Windows.Forms.GroupBox
        Me.rbDisconnect = New System.Windows.Forms.RadioButton
        Me.rbConnect = New System.Windows.Forms.RadioButton
        Me.lblAddr = New System.Windows.Forms.Label
        Me.nudI2CAddr = New System.Windows.Forms.NumericUpDown
        Me.gbxToDo.SuspendLayout()
        CType(Me.nudI2CAddr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(232, 328)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'cbxUSBDevices
        '
        Me.cbxUSBDevices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxUSBDevices.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxUSBDevices.Location = New System.Drawing.Point(24, 120)
        Me.cbxUSBDevices.Name = "cbxUSBDevices"
        Me.cbxUSBDevices.Size = New System.Drawing.Size(200, 25)
        Me.cbxUSBDevices.TabIndex = 20
        '
        'lblInfo
        '
        Me.lblInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfo.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(24, 16)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(288, 104)
        Me.lblInfo.TabIndex = 21
        '
        'gbxToDo
        '
        Me.gbxToDo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxToDo.Controls.Add(Me.rbDisconnect)
        Me.gbxToDo.Controls.Add(Me.rbConnect)
        Me.gbxToDo.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxToDo.Location = New System.Drawing.Point(24, 224)
        Me.gbxToDo.Name = "gbxToDo"
        Me.gbxToDo.Size = New System.Drawing.Size(296, 88)
        Me.gbxToDo.TabIndex = 23
        Me.gbxToDo.TabStop = False
        Me.gbxToDo.Text = "What would you like to do?"
        '
        'rbDisconnect
        '
        Me.rbDisconnect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbDisconnect.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbDisconnect.Location = New System.Drawing.Point(8, 50)
        Me.rbDisconnect.Name = "rbDisconnect"
        Me.rbDisconnect.Size = New System.Drawing.Size(280, 24)
        Me.rbDisconnect.TabIndex = 1
        Me.rbDisconnect.Text = "Continue and do not connect to the EVB"
        '
        'rbConnect
        '
        Me.rbConnect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbConnect.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbConnect.Location = New System.Drawing.Point(8, 26)
        Me.rbConnect.Name = "rbConnect"
        Me.rbConnect.Size = New System.Drawing.Size(280, 24)
        Me.rbConnect.TabIndex = 0
        Me.rbConnect.Text = "Continue and connect to the EVB"
        '
        'lblAddr
        '
        Me.lblAddr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAddr.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddr.Location = New System.Drawing.Point(24, 152)
        Me.lblAddr.Name = "lblAddr"
        Me.lblAddr.Size = New System.Drawing.Size(236, 32)
        Me.lblAddr.TabIndex = 29
        Me.lblAddr.Text = "Enter the I2C address in hexadecimal"
        Me.lblAddr.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'nudI2CAddr
        '
        Me.nudI2CAddr.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudI2CAddr.Hexadecimal = True
        Me.nudI2CAddr.Location = New System.Drawing.Point(24, 184)
        Me.nudI2CAddr.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.nudI2CAddr.Name = "nudI2CAddr"
        Me.nudI2CAddr.TabIndex = 30
        Me.nudI2CAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudI2CAddr.Value = New Decimal(New Integer() {96, 0, 0, 0})
        '
        'frmOpenDevice
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.ClientSize = New System.Drawing.Size(336, 384)
        Me.ControlBox = False
        Me.Controls.Add(Me.nudI2CAddr)
        Me.Controls.Add(Me.lblAddr)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.gbxToDo)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.cbxUSBDevices)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(304, 392)
        Me.Name = "frmOpenDevice"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "EVB Connection"
        Me.gbxToDo.ResumeLayout(False)
        CType(Me.nudI2CAddr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
