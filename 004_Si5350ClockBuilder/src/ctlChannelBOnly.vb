''' <summary>
''' Holds one output-clock row of the planner: the chosen output frequency, the PLL that feeds it
''' and its driver settings, edited through a dialog that the row keeps for its whole life. Callers
''' set up the row with InitializeChannel and the setters, and read OutputClock and OutputDriver to
''' build a plan. SetAnswers shows a solved plan, and UpdateChannel shows one read back from the
''' registers. Nearly every setter and radio or checkbox handler first calls ResetAnswers, so a
''' shown result never outlives a change to its inputs.
''' </summary>
Public Class ctlChannelBOnly

    ''' <summary>
    ''' Zero until a frequency is accepted from the dialog or loaded by UpdateChannel.
    ''' </summary>
    Private fout As FrequencyPlanner.RationalFraction
    Private channelNumber As Byte
    Private indexNumber As Byte
    ''' <summary>
    ''' A single dialog is reused, so driver, phase and frequency settings persist between openings.
    ''' </summary>
    Private fGetFreq As frmAddFreqAdv
    Private useXtalToo As Boolean
    ''' <summary>
    ''' When true, ResetAnswers leaves channelNumber at 0 because the final channel comes from the
    ''' solver.
    ''' </summary>
    Private autoChannelNumMode As Boolean

    Public Sub New()
        InitializeComponent()
        fGetFreq = New frmAddFreqAdv
    End Sub

    Public Sub InitializeChannel(ByVal chipType As Si5351.Si535xDef, ByVal indexNumber As Byte)

        ' Cleared before ResetAnswers so that channelNumber is set to indexNumber before it is
        ' passed to the dialog below.
        autoChannelNumMode = False
        Me.indexNumber = indexNumber

        ResetAnswers()
        fout = New FrequencyPlanner.RationalFraction(0)
        fGetFreq.SetInputFrequencies(Me.channelNumber, chipType, New FrequencyPlanner.RationalFraction(0), New FrequencyPlanner.RationalFraction(27000000))
        fGetFreq.SetOutputClkAssignmentMode(False)
        gbxRef.Enabled = True
    End Sub

    Public Sub SetChannelName()

        ' Maps each channel to the pin label shown beside it. For example, channel 5 shows "2".
        ' Values above 7 leave the label unchanged.
        Select Case Me.channelNumber
            Case 0
                lblPinNumber.Text = "1"
            Case 1
                lblPinNumber.Text = "3"
            Case 2
                lblPinNumber.Text = "6"
            Case 3
                lblPinNumber.Text = "5"
            Case 4
                lblPinNumber.Text = "7"
            Case 5
                lblPinNumber.Text = "2"
            Case 6
                lblPinNumber.Text = "4"
            Case 7
                lblPinNumber.Text = "8"
        End Select

        lblClkName.Text = "CLK" & Me.channelNumber.ToString
    End Sub

    Public Sub SetReferenceControl(ByVal enableControl As Boolean)
        Me.ResetAnswers()
        Me.useXtalToo = enableControl
        ' Enabling clears the SSC choice. Disabling forces the VCXO button on and greys the
        ' reference group, so PLLSource can no longer read the radio buttons.
        If enableControl Then
            Me.cbxUseSSC.Checked = False
            Me.gbxRef.Enabled = True
        Else
            Me.rbVCXO.Checked = True
            Me.gbxRef.Enabled = False
        End If
    End Sub

    Public ReadOnly Property OutputFrequency() As FrequencyPlanner.RationalFraction
        Get
            Return Me.fout
        End Get
    End Property

    Public ReadOnly Property ChannelEnabled() As Boolean
        Get
            Return cbxEnabled.Checked
        End Get
    End Property

    Public ReadOnly Property PLLSource() As FrequencyPlanner.Si5350OutputClock.PllLocation

        Get
            ' The SSC checkbox takes precedence over the radio buttons whenever it is enabled, and
            ' checked means PLL A.
            Dim source As FrequencyPlanner.Si5350OutputClock.PllLocation
            If cbxUseSSC.Enabled Then
                If (cbxUseSSC.Checked) Then
                    source = FrequencyPlanner.Si5350OutputClock.PllLocation.PllA
                Else
                    source = FrequencyPlanner.Si5350OutputClock.PllLocation.PllB
                End If
            ElseIf (gbxRef.Enabled) Then
                If rbVCXO.Checked Then
                    source = FrequencyPlanner.Si5350OutputClock.PllLocation.PllB
                ElseIf rbXtal.Checked Then
                    source = FrequencyPlanner.Si5350OutputClock.PllLocation.PllA
                End If
            Else
                ' With neither control enabled, -1 is returned, which is outside the named PLL
                ' locations.
                Return CType(-1, FrequencyPlanner.Si5350OutputClock.PllLocation)
            End If

            Return source
        End Get
    End Property

    Public ReadOnly Property OutputClock() As FrequencyPlanner.Si5350OutputClock
        Get
            ' Built from the row's current state each time it is read, so PLLSource reflects the
            ' controls at the moment of the call.
            Dim c As New FrequencyPlanner.Si5350OutputClock

            c.channelNumber = Me.channelNumber
            c.fout = Me.OutputFrequency
            c.isEnabled = Me.ChannelEnabled
            c.isIDChannel = (Me.channelNumber <> 6) And (Me.channelNumber <> 7)
            c.phaseOffsetns = fGetFreq.InitialPhaseOffset_ns()
            c.pllSource = Me.PLLSource
            Return c
        End Get
    End Property

    Public ReadOnly Property OutputDriver() As FrequencyPlanner.Si5350OutputDriver
        Get
            Dim drv As New FrequencyPlanner.Si5350OutputDriver
            drv.disableState = fGetFreq.DriverDisableState
            ' A disabled row is reported as powered down rather than omitted.
            drv.powerDown = (cbxEnabled.Checked = False)
            drv.invert = fGetFreq.DriverInvert
            drv.channelNumber = Me.channelNumber
            drv.driveStrength = fGetFreq.DriveStrength()

            Return drv
        End Get
    End Property

    Private Sub btnSetFreqA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetFreqA.Click
        Me.ResetAnswers()
        Dim status As DialogResult = fGetFreq.ShowDialog()
        If status = DialogResult.OK Then
            ' For channels 6 and 7, a result below 75000 Hz is rejected with a message, and the
            ' previous frequency and enable state are kept.
            If ((Me.channelNumber = 6) Or (Me.channelNumber = 7)) AndAlso (fGetFreq.NewOutputFrequencyHz.ConvertToDouble < 75000) Then
                MsgBox("The output frequency on channel " & Me.channelNumber.ToString & " cannot be less than 75kHz.", MsgBoxStyle.Information, "ClockBuilder Desktop")
            Else
                Me.cbxEnabled.Checked = True
                Me.fout = fGetFreq.NewOutputFrequencyHz
                Me.tbxFreqA.Text = ctlChannelAOnly.PrintFout(Me.fout)
            End If
        End If
    End Sub

    Public Sub SetAnswers(ByVal outputClocks As FrequencyPlanner.Si5350OutputClockList)
        Me.ResetAnswers()
        ' Exits after the reset when the row is off or has no matching result, which leaves the
        ' name and error cleared.
        If Not Me.ChannelEnabled Then Exit Sub

        If outputClocks Is Nothing Then Exit Sub
        ' Looked up by the row's original position, because in auto mode the solver can move it to
        ' a different channel number.
        Dim out As FrequencyPlanner.Si5350OutputClock = outputClocks.GetChannelByOriginalLocation(Me.indexNumber)
        If out Is Nothing Then Exit Sub

        Me.channelNumber = CByte(out.channelNumber)
        SetChannelName()
        Me.lblClkName.Visible = True
        Me.pbxCheck.Visible = True
        ' The solver's error is shown to three decimals.
        Me.lblError.Text = out.error.ToString("f3")

    End Sub

    ''' <summary>
    ''' Fills the row from a plan read back from the registers. Those clocks and drivers are
    ''' numbered by channel 0 to 7, so the row takes the ones with its own index.
    ''' </summary>
    Public Sub UpdateChannel(ByVal outputClocks As FrequencyPlanner.Si5350OutputClockList, ByVal drivers As FrequencyPlanner.Si5350OutputDriverList)
        Dim clk As FrequencyPlanner.Si5350OutputClock = Nothing
        Dim drv As FrequencyPlanner.Si5350OutputDriver = Nothing
        ' Unlike SetAnswers, this looks up by channel number, because read-back clocks have no
        ' original position.
        If outputClocks IsNot Nothing Then clk = outputClocks.GetChannelByNumber(indexNumber)
        If drivers IsNot Nothing Then drv = drivers.GetDriverByNumber(indexNumber)

        ' Setting a radio button fires its handler, which calls ResetAnswers, so ResetAnswers also
        ' runs again explicitly below.
        If clk IsNot Nothing AndAlso clk.pllSource = FrequencyPlanner.Si5350OutputClock.PllLocation.PLLA Then
            rbXtal.Checked = True
        ElseIf clk IsNot Nothing Then
            rbVCXO.Checked = True
        End If
        ' The row counts as enabled only when both the clock and its driver exist and the driver
        ' is not powered down.
        cbxEnabled.Checked = clk IsNot Nothing AndAlso drv IsNot Nothing AndAlso Not drv.powerDown
        ResetAnswers()
        If clk Is Nothing OrElse drv Is Nothing Then Exit Sub

        fout = clk.actualFout
        tbxFreqA.Text = ctlChannelAOnly.PrintFout(fout)
        fGetFreq.SetParameters(drv)
        fGetFreq.DriveStrength = drv.driveStrength
        fGetFreq.InitialPhaseOffset_ns = clk.phaseOffsetns
        ' Forced back to the row index even in auto mode, because ResetAnswers may have zeroed it.
        channelNumber = indexNumber
        SetChannelName()
        If cbxEnabled.Checked Then
            pbxCheck.Visible = True
            lblError.Text = clk.error.ToString("f3")
        End If
    End Sub

    Public Sub SetInputFreq(ByVal chipType As Si5351.Si535xDef, ByVal xtalFreq As FrequencyPlanner.RationalFraction, ByVal VCXO As FrequencyPlanner.RationalFraction)
        ResetAnswers()
        ' Passes channelNumber as left by ResetAnswers: the row index in manual mode, or 0 in auto
        ' mode.
        fGetFreq.SetInputFrequencies(Me.channelNumber, chipType, xtalFreq, VCXO)
    End Sub

    Public Sub SetOutputClockAssignmentMode(ByVal autoMode As Boolean)
        ' The mode is stored before ResetAnswers, so in auto mode the dialog receives channel 0.
        Me.autoChannelNumMode = autoMode
        Me.ResetAnswers()
        fGetFreq.SetChannelNumber(Me.channelNumber)
        fGetFreq.SetOutputClkAssignmentMode(autoMode)
    End Sub

    Public Sub setPullRangeEnabledOrDisabled(ByVal pullRangeDisabled As Boolean)
        Me.ResetAnswers()
        ' Disabling the group sends PLLSource to its -1 branch unless SSC is enabled.
        If pullRangeDisabled Then
            Me.gbxRef.Enabled = False
        Else
            Me.gbxRef.Enabled = True
        End If
    End Sub

    Private Sub tbxFreqA_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbxFreqA.MouseDown
        ' Clicking the frequency box opens the same dialog as the button.
        btnSetFreqA_Click(Nothing, Nothing)
    End Sub

    Public Sub EnableSSC(ByVal enable As Boolean)
        Me.cbxUseSSC.Enabled = enable
        Me.ResetAnswers()
        ' While SSC is enabled, the reference group is greyed and PLLSource reads only the
        ' checkbox.
        If enable Then
            Me.gbxRef.Enabled = False
        Else
            Me.gbxRef.Enabled = True
            Me.cbxUseSSC.Checked = False
        End If
    End Sub

    Private Sub cbxUseSSC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxUseSSC.CheckedChanged
        Me.ResetAnswers()
        ' Mirrors the SSC choice onto the radio buttons when they are usable. Checked selects
        ' Xtal, matching PLL A in PLLSource.
        If Me.gbxRef.Enabled Then
            If Me.cbxUseSSC.Checked Then
                Me.rbXtal.Checked = True
            Else
                Me.rbVCXO.Checked = True
            End If
        End If
    End Sub

    Private Sub ctlChannelBOnly_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts with SSC disabled, so PLLSource follows the reference group until EnableSSC(True)
        ' is called.
        Me.cbxUseSSC.Enabled = False
    End Sub

    Private Sub ctlChannelBOnly_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' The dialog is owned by this row and is released with it.
        fGetFreq.Dispose()
    End Sub

    Private Sub ResetAnswers()

        lblError.Text = ""
        pbxCheck.Visible = False

        ' In auto mode the channel is unknown until SetAnswers supplies it. Otherwise the channel
        ' is fixed to the row index and relabelled.
        If Me.autoChannelNumMode Then
            lblClkName.Text = "not set"
            channelNumber = 0
        Else
            Me.channelNumber = Me.indexNumber
            SetChannelName()
        End If

    End Sub

    Private Sub rbVCXO_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbVCXO.CheckedChanged
        ResetAnswers()
    End Sub

    Private Sub rbXtal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbXtal.CheckedChanged
        ResetAnswers()
    End Sub

End Class
