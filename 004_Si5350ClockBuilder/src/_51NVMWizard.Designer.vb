Namespace Si5351NVMWizard

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class _51NVMWizard
        Inherits System.Windows.Forms.Form

        'Form overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub
        Friend WithEvents lblPartNumber As System.Windows.Forms.Label
        Friend WithEvents lblAddr As System.Windows.Forms.Label
        Friend WithEvents nudI2CAddr As System.Windows.Forms.NumericUpDown
        Friend WithEvents btnCreate As System.Windows.Forms.Button
        Friend WithEvents btnCancel As System.Windows.Forms.Button
        Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.lblPartNumber = New System.Windows.Forms.Label
            Me.lblAddr = New System.Windows.Forms.Label
            Me.nudI2CAddr = New System.Windows.Forms.NumericUpDown
            Me.btnCreate = New System.Windows.Forms.Button
            Me.btnCancel = New System.Windows.Forms.Button
            Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
            CType(Me.nudI2CAddr, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'lblPartNumber
            '
            Me.lblPartNumber.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblPartNumber.Location = New System.Drawing.Point(24, 16)
            Me.lblPartNumber.Name = "lblPartNumber"
            Me.lblPartNumber.Size = New System.Drawing.Size(296, 23)
            Me.lblPartNumber.TabIndex = 0
            Me.lblPartNumber.Text = "Part number:"
            '
            'lblAddr
            '
            Me.lblAddr.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblAddr.Location = New System.Drawing.Point(24, 56)
            Me.lblAddr.Name = "lblAddr"
            Me.lblAddr.Size = New System.Drawing.Size(200, 23)
            Me.lblAddr.TabIndex = 1
            Me.lblAddr.Text = "Custom I2C address (hex)"
            '
            'nudI2CAddr
            '
            Me.nudI2CAddr.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.nudI2CAddr.Hexadecimal = True
            Me.nudI2CAddr.Location = New System.Drawing.Point(232, 54)
            Me.nudI2CAddr.Maximum = New Decimal(New Integer() {111, 0, 0, 0})
            Me.nudI2CAddr.Minimum = New Decimal(New Integer() {96, 0, 0, 0})
            Me.nudI2CAddr.Name = "nudI2CAddr"
            Me.nudI2CAddr.Size = New System.Drawing.Size(88, 25)
            Me.nudI2CAddr.TabIndex = 2
            Me.nudI2CAddr.Value = New Decimal(New Integer() {96, 0, 0, 0})
            '
            'btnCreate
            '
            Me.btnCreate.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.btnCreate.Location = New System.Drawing.Point(104, 104)
            Me.btnCreate.Name = "btnCreate"
            Me.btnCreate.Size = New System.Drawing.Size(136, 27)
            Me.btnCreate.TabIndex = 3
            Me.btnCreate.Text = "Create NVM File..."
            '
            'btnCancel
            '
            Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.btnCancel.Location = New System.Drawing.Point(248, 104)
            Me.btnCancel.Name = "btnCancel"
            Me.btnCancel.Size = New System.Drawing.Size(72, 27)
            Me.btnCancel.TabIndex = 4
            Me.btnCancel.Text = "Cancel"
            '
            'SaveFileDialog1
            '
            Me.SaveFileDialog1.DefaultExt = "nvm"
            Me.SaveFileDialog1.Filter = "Register Map files (*.nvm)|*.nvm|Text files (*.txt)|*.txt|All files (*.*)|*.*"
            '
            '_51NVMWizard
            '
            Me.AcceptButton = Me.btnCreate
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
            Me.CancelButton = Me.btnCancel
            Me.ClientSize = New System.Drawing.Size(344, 147)
            Me.Controls.Add(Me.btnCancel)
            Me.Controls.Add(Me.btnCreate)
            Me.Controls.Add(Me.nudI2CAddr)
            Me.Controls.Add(Me.lblAddr)
            Me.Controls.Add(Me.lblPartNumber)
            Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "_51NVMWizard"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "NVM File and Custom Part Number"
            CType(Me.nudI2CAddr, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

        End Sub

    End Class

End Namespace
