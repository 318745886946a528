<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlGeneratorVCXO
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlGeneratorVCXO))
        Me.pMain = New System.Windows.Forms.Panel()
        Me.lblJitterWarn = New System.Windows.Forms.Label()
        Me.CtlOutClkAssign1 = New Si5350ClockBuilder.ctlOutClkAssign()
        Me.llViewPlanDetails = New System.Windows.Forms.LinkLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnGetPlan = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblEnableSSC = New System.Windows.Forms.Label()
        Me.CtlChannel7 = New Si5350ClockBuilder.ctlChannelBOnly()
        Me.CtlChannel6 = New Si5350ClockBuilder.ctlChannelBOnly()
        Me.CtlChannel5 = New Si5350ClockBuilder.ctlChannelBOnly()
        Me.CtlChannel4 = New Si5350ClockBuilder.ctlChannelBOnly()
        Me.CtlChannel3 = New Si5350ClockBuilder.ctlChannelBOnly()
        Me.CtlChannel2 = New Si5350ClockBuilder.ctlChannelBOnly()
        Me.CtlChannel1 = New Si5350ClockBuilder.ctlChannelBOnly()
        Me.CtlChannel0 = New Si5350ClockBuilder.ctlChannelBOnly()
        Me.lblReference = New System.Windows.Forms.Label()
        Me.lblError = New System.Windows.Forms.Label()
        Me.lblPinName = New System.Windows.Forms.Label()
        Me.lblPin = New System.Windows.Forms.Label()
        Me.lblEnableChannel = New System.Windows.Forms.Label()
        Me.lblOutputFreq = New System.Windows.Forms.Label()
        Me.CtlInputConfig1 = New Si5350ClockBuilder.ctlInputConfig()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pMain.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pMain
        '
        Me.pMain.Controls.Add(Me.lblJitterWarn)
        Me.pMain.Controls.Add(Me.CtlOutClkAssign1)
        Me.pMain.Controls.Add(Me.llViewPlanDetails)
        Me.pMain.Controls.Add(Me.PictureBox1)
        Me.pMain.Controls.Add(Me.btnGetPlan)
        Me.pMain.Controls.Add(Me.Panel1)
        Me.pMain.Controls.Add(Me.CtlInputConfig1)
        Me.pMain.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pMain.Location = New System.Drawing.Point(24, 0)
        Me.pMain.Name = "pMain"
        Me.pMain.Size = New System.Drawing.Size(989, 663)
        Me.pMain.TabIndex = 0
        '
        'lblJitterWarn
        '
        Me.lblJitterWarn.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJitterWarn.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblJitterWarn.Location = New System.Drawing.Point(722, 433)
        Me.lblJitterWarn.Name = "lblJitterWarn"
        Me.lblJitterWarn.Size = New System.Drawing.Size(243, 128)
        Me.lblJitterWarn.TabIndex = 19
        Me.lblJitterWarn.Text = "Warning: Jitter may exceed datasheet specifications if output clocks" & vbCrLf & "are manually assigned. Contact Contoso for more information."
        '
        'CtlOutClkAssign1
        '
        Me.CtlOutClkAssign1.Location = New System.Drawing.Point(715, 320)
        Me.CtlOutClkAssign1.Name = "CtlOutClkAssign1"
        Me.CtlOutClkAssign1.Size = New System.Drawing.Size(230, 113)
        Me.CtlOutClkAssign1.TabIndex = 18
        '
        'llViewPlanDetails
        '
        Me.llViewPlanDetails.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(17, Byte), Integer), CType(CType(86, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.llViewPlanDetails.AutoSize = True
        Me.llViewPlanDetails.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llViewPlanDetails.LinkColor = System.Drawing.Color.FromArgb(CType(CType(17, Byte), Integer), CType(CType(86, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.llViewPlanDetails.Location = New System.Drawing.Point(754, 617)
        Me.llViewPlanDetails.Name = "llViewPlanDetails"
        Me.llViewPlanDetails.Size = New System.Drawing.Size(95, 13)
        Me.llViewPlanDetails.TabIndex = 12
        Me.llViewPlanDetails.TabStop = True
        Me.llViewPlanDetails.Text = "View Plan Details"
        Me.llViewPlanDetails.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(303, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(408, 280)
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'btnGetPlan
        '
        Me.btnGetPlan.AutoSize = True
        Me.btnGetPlan.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGetPlan.Location = New System.Drawing.Point(722, 581)
        Me.btnGetPlan.Name = "btnGetPlan"
        Me.btnGetPlan.Size = New System.Drawing.Size(168, 27)
        Me.btnGetPlan.TabIndex = 7
        Me.btnGetPlan.Text = "Create Frequency Plan"
        Me.ToolTip1.SetToolTip(Me.btnGetPlan, "Calculates register settings. To apply to EVB use the EVB control tab.")
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblEnableSSC)
        Me.Panel1.Controls.Add(Me.CtlChannel7)
        Me.Panel1.Controls.Add(Me.CtlChannel6)
        Me.Panel1.Controls.Add(Me.CtlChannel5)
        Me.Panel1.Controls.Add(Me.CtlChannel4)
        Me.Panel1.Controls.Add(Me.CtlChannel3)
        Me.Panel1.Controls.Add(Me.CtlChannel2)
        Me.Panel1.Controls.Add(Me.CtlChannel1)
        Me.Panel1.Controls.Add(Me.CtlChannel0)
        Me.Panel1.Controls.Add(Me.lblReference)
        Me.Panel1.Controls.Add(Me.lblError)
        Me.Panel1.Controls.Add(Me.lblPinName)
        Me.Panel1.Controls.Add(Me.lblPin)
        Me.Panel1.Controls.Add(Me.lblEnableChannel)
        Me.Panel1.Controls.Add(Me.lblOutputFreq)
        Me.Panel1.Location = New System.Drawing.Point(39, 320)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(672, 320)
        Me.Panel1.TabIndex = 3
        '
        'lblEnableSSC
        '
        Me.lblEnableSSC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnableSSC.Location = New System.Drawing.Point(424, 8)
        Me.lblEnableSSC.Name = "lblEnableSSC"
        Me.lblEnableSSC.Size = New System.Drawing.Size(48, 32)
        Me.lblEnableSSC.TabIndex = 35
        Me.lblEnableSSC.Text = "Enable SSC"
        Me.lblEnableSSC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CtlChannel7
        '
        Me.CtlChannel7.Location = New System.Drawing.Point(8, 272)
        Me.CtlChannel7.Name = "CtlChannel7"
        Me.CtlChannel7.Size = New System.Drawing.Size(616, 32)
        Me.CtlChannel7.TabIndex = 34
        '
        'CtlChannel6
        '
        Me.CtlChannel6.Location = New System.Drawing.Point(8, 240)
        Me.CtlChannel6.Name = "CtlChannel6"
        Me.CtlChannel6.Size = New System.Drawing.Size(616, 32)
        Me.CtlChannel6.TabIndex = 33
        '
        'CtlChannel5
        '
        Me.CtlChannel5.Location = New System.Drawing.Point(8, 208)
        Me.CtlChannel5.Name = "CtlChannel5"
        Me.CtlChannel5.Size = New System.Drawing.Size(616, 32)
        Me.CtlChannel5.TabIndex = 32
        '
        'CtlChannel4
        '
        Me.CtlChannel4.Location = New System.Drawing.Point(8, 176)
        Me.CtlChannel4.Name = "CtlChannel4"
        Me.CtlChannel4.Size = New System.Drawing.Size(616, 32)
        Me.CtlChannel4.TabIndex = 31
        '
        'CtlChannel3
        '
        Me.CtlChannel3.Location = New System.Drawing.Point(8, 143)
        Me.CtlChannel3.Name = "CtlChannel3"
        Me.CtlChannel3.Size = New System.Drawing.Size(616, 32)
        Me.CtlChannel3.TabIndex = 30
        '
        'CtlChannel2
        '
        Me.CtlChannel2.Location = New System.Drawing.Point(8, 112)
        Me.CtlChannel2.Name = "CtlChannel2"
        Me.CtlChannel2.Size = New System.Drawing.Size(616, 32)
        Me.CtlChannel2.TabIndex = 29
        '
        'CtlChannel1
        '
        Me.CtlChannel1.Location = New System.Drawing.Point(8, 80)
        Me.CtlChannel1.Name = "CtlChannel1"
        Me.CtlChannel1.Size = New System.Drawing.Size(616, 32)
        Me.CtlChannel1.TabIndex = 28
        '
        'CtlChannel0
        '
        Me.CtlChannel0.Location = New System.Drawing.Point(8, 48)
        Me.CtlChannel0.Name = "CtlChannel0"
        Me.CtlChannel0.Size = New System.Drawing.Size(616, 32)
        Me.CtlChannel0.TabIndex = 27
        '
        'lblReference
        '
        Me.lblReference.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReference.Location = New System.Drawing.Point(296, 8)
        Me.lblReference.Name = "lblReference"
        Me.lblReference.Size = New System.Drawing.Size(122, 32)
        Me.lblReference.TabIndex = 10
        Me.lblReference.Text = "Reference"
        Me.lblReference.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblError
        '
        Me.lblError.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.Location = New System.Drawing.Point(504, 8)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(82, 32)
        Me.lblError.TabIndex = 26
        Me.lblError.Text = "Error (ppm)"
        Me.lblError.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblPinName
        '
        Me.lblPinName.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPinName.Location = New System.Drawing.Point(10, 0)
        Me.lblPinName.Name = "lblPinName"
        Me.lblPinName.Size = New System.Drawing.Size(40, 40)
        Me.lblPinName.TabIndex = 15
        Me.lblPinName.Text = "Pin Name"
        Me.lblPinName.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblPin
        '
        Me.lblPin.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPin.Location = New System.Drawing.Point(592, 16)
        Me.lblPin.Name = "lblPin"
        Me.lblPin.Size = New System.Drawing.Size(49, 23)
        Me.lblPin.TabIndex = 14
        Me.lblPin.Text = "Pin"
        Me.lblPin.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblPin.Visible = False
        '
        'lblEnableChannel
        '
        Me.lblEnableChannel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnableChannel.Location = New System.Drawing.Point(56, 8)
        Me.lblEnableChannel.Name = "lblEnableChannel"
        Me.lblEnableChannel.Size = New System.Drawing.Size(56, 32)
        Me.lblEnableChannel.TabIndex = 13
        Me.lblEnableChannel.Text = "Enable Channel"
        Me.lblEnableChannel.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblOutputFreq
        '
        Me.lblOutputFreq.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutputFreq.Location = New System.Drawing.Point(120, 8)
        Me.lblOutputFreq.Name = "lblOutputFreq"
        Me.lblOutputFreq.Size = New System.Drawing.Size(170, 32)
        Me.lblOutputFreq.TabIndex = 8
        Me.lblOutputFreq.Text = "Output Frequency (MHz)"
        Me.lblOutputFreq.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CtlInputConfig1
        '
        Me.CtlInputConfig1.Location = New System.Drawing.Point(24, 0)
        Me.CtlInputConfig1.Name = "CtlInputConfig1"
        Me.CtlInputConfig1.Size = New System.Drawing.Size(273, 360)
        Me.CtlInputConfig1.TabIndex = 13
        '
        'ctlGeneratorVCXO
        '
        Me.Controls.Add(Me.pMain)
        Me.Name = "ctlGeneratorVCXO"
        Me.Size = New System.Drawing.Size(992, 643)
        Me.pMain.ResumeLayout(False)
        Me.pMain.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pMain As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblPinName As System.Windows.Forms.Label
    Friend WithEvents lblPin As System.Windows.Forms.Label
    Friend WithEvents lblEnableChannel As System.Windows.Forms.Label
    Friend WithEvents lblReference As System.Windows.Forms.Label
    Friend WithEvents lblOutputFreq As System.Windows.Forms.Label
    Friend WithEvents btnGetPlan As System.Windows.Forms.Button
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents llViewPlanDetails As System.Windows.Forms.LinkLabel
    Friend WithEvents CtlChannel1 As Si5350ClockBuilder.ctlChannelBOnly
    Friend WithEvents CtlChannel0 As Si5350ClockBuilder.ctlChannelBOnly
    Friend WithEvents CtlChannel2 As Si5350ClockBuilder.ctlChannelBOnly
    Friend WithEvents CtlChannel3 As Si5350ClockBuilder.ctlChannelBOnly
    Friend WithEvents CtlChannel4 As Si5350ClockBuilder.ctlChannelBOnly
    Friend WithEvents CtlChannel5 As Si5350ClockBuilder.ctlChannelBOnly
    Friend WithEvents CtlChannel6 As Si5350ClockBuilder.ctlChannelBOnly
    Friend WithEvents CtlChannel7 As Si5350ClockBuilder.ctlChannelBOnly
    Friend WithEvents CtlInputConfig1 As Si5350ClockBuilder.ctlInputConfig
    Friend WithEvents lblEnableSSC As System.Windows.Forms.Label
    Friend WithEvents CtlOutClkAssign1 As Si5350ClockBuilder.ctlOutClkAssign
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblJitterWarn As System.Windows.Forms.Label
End Class
