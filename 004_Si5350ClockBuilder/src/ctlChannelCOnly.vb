''' <summary>
''' A user control for one output-clock row. It holds the row's output frequency and its reference
''' choice (crystal or CLKIN, or SSC when allowed), and it owns a dialog that collects the
''' frequency, driver and phase settings. OutputClock and OutputDriver package this state for the
''' planner, and SetAnswers and UpdateChannel write results back into the row. Almost every change
''' calls ResetAnswers, which clears the shown result and sets channelNumber again from the row
''' index or from auto mode. InitializeChannel must run first so that indexNumber is set before
''' anything reads it.
''' </summary>
Public Class ctlChannelCOnly
    ''' <summary>
    ''' Output frequency in Hz, set by the dialog or from a read-back plan. InitializeChannel sets
    ''' it to zero.
    ''' </summary>
    Private fout As FrequencyPlanner.RationalFraction
    ''' <summary>
    ''' Channel shown on the labels. In manual mode it equals indexNumber. In auto mode it stays 0
    ''' until SetAnswers takes the planner's number.
    ''' </summary>
    Private channelNumber As Byte
    Private fGetFreq As frmAddFreqAdv
    ''' <summary>
    ''' Records whether the reference group may be enabled, so EnableSSC(False) can turn it back on.
    ''' </summary>
    Private useXtalToo As Boolean
    ''' <summary>
    ''' The row's fixed position, used as the key when looking up this row's clock in results.
    ''' </summary>
    Private indexNumber As Integer
    Private autoChannelNumMode As Boolean

    Public Sub New()
        InitializeComponent()
        ' The dialog is created once and reused, so its settings persist between openings. The
        ' Disposed handler disposes it.
        fGetFreq = New frmAddFreqAdv
    End Sub

    Public Sub SetChannelName()
        ' sets the label that identifies the channel and updates the pin number label
        Select Case channelNumber
            Case 0 : lblPinNumber.Text = "1"
            Case 1 : lblPinNumber.Text = "3"
            Case 2 : lblPinNumber.Text = "6"
            Case 3 : lblPinNumber.Text = "5"
            Case 4 : lblPinNumber.Text = "7"
            Case 5 : lblPinNumber.Text = "2"
            Case 6 : lblPinNumber.Text = "4"
            Case 7 : lblPinNumber.Text = "8"
        End Select
        lblClkName.Text = "CLK" + channelNumber.ToString()
    End Sub
    Public Sub InitializeChannel(ByVal chipType As Si5351.Si535xDef, ByVal indexNumber As Byte)
        Me.indexNumber = indexNumber
        ' Auto mode is cleared before ResetAnswers, so channelNumber comes from the index before
        ' the dialog receives it.
        autoChannelNumMode = False
        ResetAnswers()
        fout = New FrequencyPlanner.RationalFraction(0)
        ' The starting inputs are a crystal of 0 Hz and a CLKIN of 27000000 Hz.
        fGetFreq.SetInputFrequencies(channelNumber, chipType, New FrequencyPlanner.RationalFraction(0), New FrequencyPlanner.RationalFraction(27000000))
        gbxRef.Enabled = False
        useXtalToo = False
        fGetFreq.SetOutputClkAssignmentMode(False)
    End Sub
    Public ReadOnly Property OutputFrequency() As FrequencyPlanner.RationalFraction
        Get
            Return fout
        End Get
    End Property
    Public ReadOnly Property ChannelEnabled() As Boolean
        Get
            Return cbxEnabled.Checked
        End Get
    End Property
    Public ReadOnly Property isClkin() As Integer
        Get
            ' Returns 1 only when the channel is enabled and CLKIN is selected, otherwise 0. isXO
            ' follows the same rule for the crystal.
            If cbxEnabled.Checked Then
                If rbClkin.Checked Then Return 1
            Else
                Return 0
            End If
            Return 0
        End Get
    End Property
    Public ReadOnly Property isXO() As Integer
        Get
            If cbxEnabled.Checked Then
                If rbXtal.Checked Then Return 1
            Else
                Return 0
            End If
            Return 0
        End Get
    End Property
    Public Sub SetReferenceControl(ByVal enableControl As Boolean)
        ResetAnswers()
        useXtalToo = enableControl
        ' Turning the crystal option on unchecks SSC, and turning it off forces CLKIN and locks
        ' the choice.
        If enableControl = True Then
            cbxUseSSC.Checked = False       ' can't have a crystal when using a SSC source
            gbxRef.Enabled = True
        Else
            rbClkin.Checked = True
            gbxRef.Enabled = False
        End If
    End Sub
    Public ReadOnly Property PLLSource() As FrequencyPlanner.Si5350OutputClock.PllLocation
        Get
            ' An enabled SSC box takes precedence: checked gives PLLA, unchecked gives PLLB. Next
            ' comes the reference group, where crystal gives PLLA and CLKIN gives PLLB. With
            ' neither enabled the result is -1, which is none of the named locations.
            If cbxUseSSC.Enabled Then
                If cbxUseSSC.Checked Then
                    PLLSource = FrequencyPlanner.Si5350OutputClock.PllLocation.PLLA
                Else
                    PLLSource = FrequencyPlanner.Si5350OutputClock.PllLocation.PLLB
                End If
            ElseIf gbxRef.Enabled Then
                If rbClkin.Checked Then
                    PLLSource = FrequencyPlanner.Si5350OutputClock.PllLocation.PLLB
                ElseIf rbXtal.Checked Then
                    PLLSource = FrequencyPlanner.Si5350OutputClock.PllLocation.PLLA
                End If
            Else
                PLLSource = -1
            End If
        End Get
    End Property
    Public ReadOnly Property OutputClock() As FrequencyPlanner.Si5350OutputClock
        Get
            Dim oc As New FrequencyPlanner.Si5350OutputClock
            oc.channelNumber = channelNumber
            oc.fout = OutputFrequency
            oc.isEnabled = ChannelEnabled
            ' Only channels 0 to 5 are marked this way.
            oc.isIDChannel = ((channelNumber <> 6) And (channelNumber <> 7))
            oc.phaseOffsetns = fGetFreq.InitialPhaseOffset_ns
            oc.pllSource = PLLSource
            Return oc
        End Get
    End Property
    Public ReadOnly Property OutputDriver() As FrequencyPlanner.Si5350OutputDriver
        Get
            Dim od As New FrequencyPlanner.Si5350OutputDriver
            od.disableState = fGetFreq.DriverDisableState
            ' The driver is powered down whenever the row's enable box is unchecked.
            od.powerDown = Not cbxEnabled.Checked
            od.invert = fGetFreq.DriverInvert
            od.channelNumber = channelNumber
            od.driveStrength = fGetFreq.DriveStrength
            Return od
        End Get
    End Property
    Private Sub btnSetFreqA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetFreqA.Click
        ' The result is cleared before the dialog opens, so it is cleared even if the user
        ' cancels.
        ResetAnswers()
        If fGetFreq.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If channelNumber = 6 Or channelNumber = 7 Then
                ' Channels 6 and 7 reject anything below 75000 Hz. For example, 50 kHz shows the
                ' message, and the frequency and enable box stay unchanged.
                If fGetFreq.NewOutputFrequencyHz.ConvertToDouble() < 75000 Then
                    MsgBox("The output frequency on channel " + channelNumber.ToString() + " cannot be less than 75kHz.", MsgBoxStyle.Information, "ClockBuilder Desktop")
                    Exit Sub
                End If
            End If
            ' An accepted frequency also enables the channel.
            cbxEnabled.Checked = True
            fout = fGetFreq.NewOutputFrequencyHz
            tbxFreqA.Text = ctlChannelAOnly.PrintFout(fout)
        End If
    End Sub
    Public Sub SetAnswers(ByVal outputClocks As FrequencyPlanner.Si5350OutputClockList)
        ResetAnswers()
        ' A disabled row keeps the cleared result and shows nothing.
        If ChannelEnabled = False Then Exit Sub
        If outputClocks IsNot Nothing Then
            ' The clock is found by the row's original position, then its assigned channel number
            ' is taken. In auto mode this replaces "not set" with the planner's choice.
            Dim clk As FrequencyPlanner.Si5350OutputClock = outputClocks.GetChannelByOriginalLocation(CByte(indexNumber))
            If clk IsNot Nothing Then
                channelNumber = CByte(clk.channelNumber)
                SetChannelName()
                lblClkName.Visible = True
                pbxCheck.Visible = True
                lblError.Text = clk.error.ToString("f3")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the row from a plan read back from the registers. Those clocks and drivers are
    ''' numbered by channel 0 to 7, so the row takes the ones with its own index.
    ''' </summary>
    Public Sub UpdateChannel(ByVal outputClocks As FrequencyPlanner.Si5350OutputClockList, ByVal drivers As FrequencyPlanner.Si5350OutputDriverList)
        Dim clk As FrequencyPlanner.Si5350OutputClock = Nothing
        Dim drv As FrequencyPlanner.Si5350OutputDriver = Nothing
        If outputClocks IsNot Nothing Then clk = outputClocks.GetChannelByNumber(indexNumber)
        If drivers IsNot Nothing Then drv = drivers.GetDriverByNumber(indexNumber)

        ' A PLLA clock selects crystal and any other clock selects CLKIN. A missing clock leaves
        ' the radio buttons alone.
        If clk IsNot Nothing AndAlso clk.pllSource = FrequencyPlanner.Si5350OutputClock.PllLocation.PLLA Then
            rbXtal.Checked = True
        ElseIf clk IsNot Nothing Then
            rbClkin.Checked = True
        End If
        ' The row is enabled only when both the clock and the driver exist and the driver is not
        ' powered down.
        cbxEnabled.Checked = clk IsNot Nothing AndAlso drv IsNot Nothing AndAlso Not drv.powerDown
        ' Clears the shown result before it is filled again below.
        ResetAnswers()
        If clk Is Nothing OrElse drv Is Nothing Then Exit Sub

        fout = clk.actualFout
        tbxFreqA.Text = ctlChannelAOnly.PrintFout(fout)
        fGetFreq.SetParameters(drv)
        fGetFreq.DriveStrength = drv.driveStrength
        fGetFreq.InitialPhaseOffset_ns = clk.phaseOffsetns
        ' The row's channel is forced to its index, matching the numbering of read-back clocks.
        channelNumber = indexNumber
        SetChannelName()
        If cbxEnabled.Checked Then
            pbxCheck.Visible = True
            lblError.Text = clk.error.ToString("f3")
        End If
    End Sub

    Public Sub SetInputFreq(ByVal chipType As Si5351.Si535xDef, ByVal xtalFreq As FrequencyPlanner.RationalFraction, ByVal clkinFreq As FrequencyPlanner.RationalFraction)
        ResetAnswers()
        fGetFreq.SetInputFrequencies(channelNumber, chipType, xtalFreq, clkinFreq)
    End Sub
    Private Sub tbxFreqA_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbxFreqA.MouseDown
        ' Clicking the frequency box opens the same dialog as the button.
        btnSetFreqA_Click(Nothing, Nothing)
    End Sub
    Public Sub EnableSSC(ByVal enable As Boolean)
        ' Enabling SSC locks the reference group. Disabling it unchecks SSC and unlocks the group
        ' only if useXtalToo was set.
        cbxUseSSC.Enabled = enable
        ResetAnswers()
        If enable = True Then
            gbxRef.Enabled = False
        Else
            If useXtalToo Then gbxRef.Enabled = True
            cbxUseSSC.Checked = False
        End If
    End Sub
    Public Sub SetOutputClockAssignmentMode(ByVal autoMode As Boolean)
        autoChannelNumMode = autoMode
        ResetAnswers()
        ' This follows ResetAnswers, so in auto mode the dialog is given channel 0.
        fGetFreq.SetChannelNumber(channelNumber)
        fGetFreq.SetOutputClkAssignmentMode(autoMode)
    End Sub
    Private Sub cbxUseSSC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxUseSSC.CheckedChanged
        ResetAnswers()
        ' This only acts while the reference group is enabled: SSC checked selects the crystal and
        ' unchecked selects CLKIN.
        If gbxRef.Enabled Then
            If cbxUseSSC.Checked Then
                rbXtal.Checked = True
            Else
                rbClkin.Checked = True
            End If
        End If
    End Sub
    Private Sub ctlChannelCOnly_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SSC starts unavailable until EnableSSC(True) is called.
        cbxUseSSC.Enabled = False
    End Sub
    Private Sub ctlChannelCOnly_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' The control owns the dialog, so the dialog goes when the control does.
        fGetFreq.Dispose()
    End Sub
    Private Sub ResetAnswers()
        lblError.Text = ""
        pbxCheck.Visible = False
        ' Auto mode shows "not set" and channel 0 until SetAnswers assigns a channel. Manual mode
        ' takes the channel from the index and refreshes both labels.
        If autoChannelNumMode Then
            lblClkName.Text = "not set"
            channelNumber = 0
        Else
            channelNumber = CByte(indexNumber)
            SetChannelName()
        End If
    End Sub
    Private Sub rbClkin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbClkin.CheckedChanged
        ' Any reference change makes the shown result stale.
        ResetAnswers()
    End Sub

    Private Sub rbXtal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbXtal.CheckedChanged
        ResetAnswers()
    End Sub
End Class
