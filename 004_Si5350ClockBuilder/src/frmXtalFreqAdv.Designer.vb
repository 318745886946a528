<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmXtalFreqAdv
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

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents PanelRatioOnly As System.Windows.Forms.Panel
    Friend WithEvents nudRatioNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents tbxRatioAnswer As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cbxXtalB As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblXTALB As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmXtalFreqAdv))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.PanelRatioOnly = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblXTALB = New System.Windows.Forms.Label
        Me.tbxRatioAnswer = New System.Windows.Forms.TextBox
        Me.cbxXtalB = New System.Windows.Forms.ComboBox
        Me.nudRatioNum = New System.Windows.Forms.NumericUpDown
        Me.Label15 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.PanelRatioOnly.SuspendLayout()
        CType(Me.nudRatioNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(469, 293)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 23)
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(381, 293)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 23)
        Me.btnOK.TabIndex = 20
        Me.btnOK.Text = "OK"
        '
        'PanelRatioOnly
        '
        Me.PanelRatioOnly.Controls.Add(Me.Label3)
        Me.PanelRatioOnly.Controls.Add(Me.Label2)
        Me.PanelRatioOnly.Controls.Add(Me.lblXTALB)
        Me.PanelRatioOnly.Controls.Add(Me.tbxRatioAnswer)
        Me.PanelRatioOnly.Controls.Add(Me.cbxXtalB)
        Me.PanelRatioOnly.Controls.Add(Me.nudRatioNum)
        Me.PanelRatioOnly.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelRatioOnly.Location = New System.Drawing.Point(13, 23)
        Me.PanelRatioOnly.Name = "PanelRatioOnly"
        Me.PanelRatioOnly.Size = New System.Drawing.Size(504, 141)
        Me.PanelRatioOnly.TabIndex = 29
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(348, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 23)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "Result (MHz)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(158, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(182, 43)
        Me.Label2.TabIndex = 44
        Me.Label2.Text = "Crystal Tolerance Compensation (+/-500ppm) [optional]"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblXTALB
        '
        Me.lblXTALB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblXTALB.Location = New System.Drawing.Point(3, 31)
        Me.lblXTALB.Name = "lblXTALB"
        Me.lblXTALB.Size = New System.Drawing.Size(136, 23)
        Me.lblXTALB.TabIndex = 43
        Me.lblXTALB.Text = "Crystal Frequency"
        Me.lblXTALB.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tbxRatioAnswer
        '
        Me.tbxRatioAnswer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbxRatioAnswer.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbxRatioAnswer.Location = New System.Drawing.Point(351, 56)
        Me.tbxRatioAnswer.Name = "tbxRatioAnswer"
        Me.tbxRatioAnswer.ReadOnly = True
        Me.tbxRatioAnswer.Size = New System.Drawing.Size(128, 25)
        Me.tbxRatioAnswer.TabIndex = 37
        Me.tbxRatioAnswer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbxXtalB
        '
        Me.cbxXtalB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxXtalB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxXtalB.ItemHeight = 15
        Me.cbxXtalB.Location = New System.Drawing.Point(3, 57)
        Me.cbxXtalB.Name = "cbxXtalB"
        Me.cbxXtalB.Size = New System.Drawing.Size(136, 23)
        Me.cbxXtalB.TabIndex = 42
        '
        'nudRatioNum
        '
        Me.nudRatioNum.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudRatioNum.Location = New System.Drawing.Point(161, 57)
        Me.nudRatioNum.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.nudRatioNum.Minimum = New Decimal(New Integer() {500, 0, 0, -2147483648})
        Me.nudRatioNum.Name = "nudRatioNum"
        Me.nudRatioNum.Size = New System.Drawing.Size(166, 25)
        Me.nudRatioNum.TabIndex = 32
        Me.nudRatioNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(13, 172)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(424, 16)
        Me.Label15.TabIndex = 34
        Me.Label15.Text = "Note: Frequencies are stored as fractions and shown as floating point numbers."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.PanelRatioOnly)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(536, 197)
        Me.GroupBox2.TabIndex = 41
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select crystal frequency"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(29, 231)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(503, 15)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "The Si5351 can compensate for crystal frequency error (due to CL mismatch, crysta" & _
            "l parameter"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(29, 246)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(484, 15)
        Me.Label4.TabIndex = 43
        Me.Label4.Text = "variation, PCB layout). To use this optional feature, enter the desired crystal c" & _
            "ompensation "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(29, 261)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(111, 15)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "offset above (ppm)."
        '
        'frmXtalFreqAdv
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 18)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(569, 330)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(300, 216)
        Me.Name = "frmXtalFreqAdv"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configure the crystal input"
        Me.PanelRatioOnly.ResumeLayout(False)
        Me.PanelRatioOnly.PerformLayout()
        CType(Me.nudRatioNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
