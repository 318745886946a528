<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlOutClkAssign
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbOutClkAuto = New System.Windows.Forms.RadioButton()
        Me.rbOutClkMan = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox1.Controls.Add(Me.rbOutClkAuto)
        Me.GroupBox1.Controls.Add(Me.rbOutClkMan)
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(175, 73)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Output Clock Assignment"
        '
        'rbOutClkAuto
        '
        Me.rbOutClkAuto.AutoSize = True
        Me.rbOutClkAuto.Checked = True
        Me.rbOutClkAuto.Location = New System.Drawing.Point(7, 47)
        Me.rbOutClkAuto.Name = "rbOutClkAuto"
        Me.rbOutClkAuto.Size = New System.Drawing.Size(81, 19)
        Me.rbOutClkAuto.TabIndex = 1
        Me.rbOutClkAuto.TabStop = True
        Me.rbOutClkAuto.Text = "Automatic"
        Me.rbOutClkAuto.UseVisualStyleBackColor = True
        '
        'rbOutClkMan
        '
        Me.rbOutClkMan.AutoSize = True
        Me.rbOutClkMan.Location = New System.Drawing.Point(7, 20)
        Me.rbOutClkMan.Name = "rbOutClkMan"
        Me.rbOutClkMan.Size = New System.Drawing.Size(65, 19)
        Me.rbOutClkMan.TabIndex = 0
        Me.rbOutClkMan.Text = "Manual"
        Me.rbOutClkMan.UseVisualStyleBackColor = True
        '
        'ctlOutClkAssign
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "ctlOutClkAssign"
        Me.Size = New System.Drawing.Size(187, 88)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbOutClkAuto As System.Windows.Forms.RadioButton
    Friend WithEvents rbOutClkMan As System.Windows.Forms.RadioButton

End Class
