<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlGeneratorPll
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlGeneratorPll))
        Me.pMain = New System.Windows.Forms.Panel()
        Me.lblJitterWarn = New System.Windows.Forms.Label()
        Me.CtlOutClkAssign1 = New ctlOutClkAssign()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.llViewPlanDetails = New System.Windows.Forms.LinkLabel()
        Me.btnGetPlan = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblEnableSSC = New System.Windows.Forms.Label()
        Me.lblEnableChannel = New System.Windows.Forms.Label()
        Me.CtlChannel7 = New ctlChannelCOnly()
        Me.CtlChannel6 = New ctlChannelCOnly()
        Me.CtlChannel5 = New ctlChannelCOnly()
        Me.CtlChannel4 = New ctlChannelCOnly()
        Me.CtlChannel3 = New ctlChannelCOnly()
        Me.CtlChannel2 = New ctlChannelCOnly()
        Me.CtlChannel1 = New ctlChannelCOnly()
        Me.CtlChannel0 = New ctlChannelCOnly()
        Me.lblReference = New System.Windows.Forms.Label()
        Me.lblError = New System.Windows.Forms.Label()
        Me.lblPinName = New System.Windows.Forms.Label()
        Me.lblPin = New System.Windows.Forms.Label()
        Me.lblOutputFreq = New System.Windows.Forms.Label()
        Me.CtlInputConfig1 = New ctlInputConfig()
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
        Me.pMain.Controls.Add(Me.PictureBox1)
        Me.pMain.Controls.Add(Me.llViewPlanDetails)
        Me.pMain.Controls.Add(Me.btnGetPlan)
        Me.pMain.Controls.Add(Me.Panel1)
        Me.pMain.Controls.Add(Me.CtlInputConfig1)
        Me.pMain.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pMain.Location = New System.Drawing.Point(0, 0)
        Me.pMain.Name = "pMain"
        Me.pMain.Size = New System.Drawing.Size(1022, 664)
        Me.pMain.TabIndex = 0
        '
        'lblJitterWarn
        '
        Me.lblJitterWarn.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJitterWarn.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblJitterWarn.Location = New System.Drawing.Point(781, 431)
        Me.lblJitterWarn.Name = "lblJitterWarn"
        Me.lblJitterWarn.Size = New System.Drawing.Size(224, 123)
        Me.lblJitterWarn.TabIndex = 20
        Me.lblJitterWarn.Text = "Warning: Manual pin assignment may cause jitter to violate " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "datasheet specifications."
        '
        'CtlOutClkAssign1
        '
        Me.CtlOutClkAssign1.Location = New System.Drawing.Point(775, 313)
        Me.CtlOutClkAssign1.Name = "CtlOutClkAssign1"
        Me.CtlOutClkAssign1.Size = New System.Drawing.Size(230, 113)
        Me.CtlOutClkAssign1.TabIndex = 17
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(329, 18)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(440, 288)
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        '
        'llViewPlanDetails
        '
        Me.llViewPlanDetails.ActiveLinkColor = System.Drawing.Color.FromArgb(17, 86, 140)
        Me.llViewPlanDetails.AutoSize = True
        Me.llViewPlanDetails.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llViewPlanDetails.LinkColor = System.Drawing.Color.FromArgb(17, 86, 140)
        Me.llViewPlanDetails.Location = New System.Drawing.Point(824, 612)
        Me.llViewPlanDetails.Name = "llViewPlanDetails"
        Me.llViewPlanDetails.Size = New System.Drawing.Size(95, 13)
        Me.llViewPlanDetails.TabIndex = 14
        Me.llViewPlanDetails.TabStop = True
        Me.llViewPlanDetails.Text = "View Plan Details"
        Me.llViewPlanDetails.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnGetPlan
        '
        Me.btnGetPlan.AutoSize = True
        Me.btnGetPlan.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGetPlan.Location = New System.Drawing.Point(790, 573)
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
        Me.Panel1.Controls.Add(Me.lblEnableChannel)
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
        Me.Panel1.Controls.Add(Me.lblOutputFreq)
        Me.Panel1.Location = New System.Drawing.Point(40, 313)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(729, 320)
        Me.Panel1.TabIndex = 3
        '
        'lblEnableSSC
        '
        Me.lblEnableSSC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnableSSC.Location = New System.Drawing.Point(432, 8)
        Me.lblEnableSSC.Name = "lblEnableSSC"
        Me.lblEnableSSC.Size = New System.Drawing.Size(48, 32)
        Me.lblEnableSSC.TabIndex = 36
        Me.lblEnableSSC.Text = "Enable SSC"
        Me.lblEnableSSC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        'CtlChannel7
        '
        Me.CtlChannel7.Location = New System.Drawing.Point(8, 272)
        Me.CtlChannel7.Name = "CtlChannel7"
        Me.CtlChannel7.Size = New System.Drawing.Size(616, 32)
        Me.CtlChannel7.TabIndex = 35
        '
        'CtlChannel6
        '
        Me.CtlChannel6.Location = New System.Drawing.Point(8, 240)
        Me.CtlChannel6.Name = "CtlChannel6"
        Me.CtlChannel6.Size = New System.Drawing.Size(616, 32)
        Me.CtlChannel6.TabIndex = 34
        '
        'CtlChannel5
        '
        Me.CtlChannel5.Location = New System.Drawing.Point(8, 208)
        Me.CtlChannel5.Name = "CtlChannel5"
        Me.CtlChannel5.Size = New System.Drawing.Size(616, 32)
        Me.CtlChannel5.TabIndex = 33
        '
        'CtlChannel4
        '
        Me.CtlChannel4.Location = New System.Drawing.Point(8, 176)
        Me.CtlChannel4.Name = "CtlChannel4"
        Me.CtlChannel4.Size = New System.Drawing.Size(616, 32)
        Me.CtlChannel4.TabIndex = 32
        '
        'CtlChannel3
        '
        Me.CtlChannel3.Location = New System.Drawing.Point(8, 143)
        Me.CtlChannel3.Name = "CtlChannel3"
        Me.CtlChannel3.Size = New System.Drawing.Size(616, 32)
        Me.CtlChannel3.TabIndex = 31
        '
        'CtlChannel2
        '
        Me.CtlChannel2.Location = New System.Drawing.Point(8, 112)
        Me.CtlChannel2.Name = "CtlChannel2"
        Me.CtlChannel2.Size = New System.Drawing.Size(616, 32)
        Me.CtlChannel2.TabIndex = 30
        '
        'CtlChannel1
        '
        Me.CtlChannel1.Location = New System.Drawing.Point(8, 80)
        Me.CtlChannel1.Name = "CtlChannel1"
        Me.CtlChannel1.Size = New System.Drawing.Size(616, 32)
        Me.CtlChannel1.TabIndex = 29
        '
        'CtlChannel0
        '
        Me.CtlChannel0.Location = New System.Drawing.Point(8, 48)
        Me.CtlChannel0.Name = "CtlChannel0"
        Me.CtlChannel0.Size = New System.Drawing.Size(616, 32)
        Me.CtlChannel0.TabIndex = 28
        '
        'lblReference
        '
        Me.lblReference.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReference.Location = New System.Drawing.Point(296, 16)
        Me.lblReference.Name = "lblReference"
        Me.lblReference.Size = New System.Drawing.Size(88, 24)
        Me.lblReference.TabIndex = 10
        Me.lblReference.Text = "Reference"
        Me.lblReference.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblError
        '
        Me.lblError.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.Location = New System.Drawing.Point(504, 16)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(80, 24)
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
        Me.lblPin.Location = New System.Drawing.Point(600, 0)
        Me.lblPin.Name = "lblPin"
        Me.lblPin.Size = New System.Drawing.Size(32, 23)
        Me.lblPin.TabIndex = 14
        Me.lblPin.Text = "Pin"
        Me.lblPin.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblPin.Visible = False
        '
        'lblOutputFreq
        '
        Me.lblOutputFreq.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutputFreq.Location = New System.Drawing.Point(120, 16)
        Me.lblOutputFreq.Name = "lblOutputFreq"
        Me.lblOutputFreq.Size = New System.Drawing.Size(152, 24)
        Me.lblOutputFreq.TabIndex = 8
        Me.lblOutputFreq.Text = "Output Frequency (MHz)"
        Me.lblOutputFreq.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CtlInputConfig1
        '
        Me.CtlInputConfig1.Location = New System.Drawing.Point(24, -5)
        Me.CtlInputConfig1.Name = "CtlInputConfig1"
        Me.CtlInputConfig1.Size = New System.Drawing.Size(288, 312)
        Me.CtlInputConfig1.TabIndex = 9
        '
        'ctlGeneratorPll
        '
        Me.Controls.Add(Me.pMain)
        Me.Name = "ctlGeneratorPll"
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
    Friend WithEvents CtlInputConfig1 As ctlInputConfig
    Friend WithEvents CtlChannel0 As ctlChannelCOnly
    Friend WithEvents CtlChannel1 As ctlChannelCOnly
    Friend WithEvents CtlChannel2 As ctlChannelCOnly
    Friend WithEvents CtlChannel3 As ctlChannelCOnly
    Friend WithEvents CtlChannel4 As ctlChannelCOnly
    Friend WithEvents CtlChannel5 As ctlChannelCOnly
    Friend WithEvents CtlChannel6 As ctlChannelCOnly
    Friend WithEvents CtlChannel7 As ctlChannelCOnly
    Friend WithEvents llViewPlanDetails As System.Windows.Forms.LinkLabel
    Friend WithEvents lblEnableSSC As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents CtlOutClkAssign1 As ctlOutClkAssign
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblJitterWarn As System.Windows.Forms.Label
End Class
