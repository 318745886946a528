' A user control for one output row of the clock planner. It collects the row's target frequency,
' enable state, PLL choice and driver settings, and reports them as an output clock and an output
' driver. A frmAddFreqAdv dialog, created with the control and disposed with it, holds the
' frequency entry, phase offset and driver options. The row has a fixed index and a channel
' number. ResetAnswers clears shown results and re-derives the channel number, and most public
' calls run it first. SetAnswers then shows the planner's assigned channel and error, while
' UpdateChannel reloads the row from a plan read back from registers.
Option Explicit On
Option Strict On

Public Class ctlChannelAOnly

    Private fout As FrequencyPlanner.RationalFraction
    Private channelNumber As Byte
    Private indexNumber As Byte

    Private fGetFreq As frmAddFreqAdv

    Private autoChannelNumMode As Boolean   'Controls whether the output clocks are assigned to a channel automatically or manually.

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' One dialog lives for the control's lifetime, so its phase offset and driver settings
        ' persist between openings and are read back by PhaseOffset and OutputDriver.
        fGetFreq = New frmAddFreqAdv
    End Sub
    Public Sub InitializeChannel(ByVal chiptype As Si5351.Si535xDef, ByVal indexNumber As Byte)
        ' Manual mode must be set before ResetAnswers, so channelNumber becomes indexNumber before
        ' it is passed to SetInputFrequencies below.
        autoChannelNumMode = False
        Me.indexNumber = indexNumber
        ResetAnswers()
        fout = New FrequencyPlanner.RationalFraction(0)

        ' Defaults to a 27 MHz first input and a zero second input, in the same order SetInputFreq
        ' passes its crystal and clock-in frequencies.
        fGetFreq.SetInputFrequencies(channelNumber, chiptype, New FrequencyPlanner.RationalFraction(27000000), New FrequencyPlanner.RationalFraction(0))
        fGetFreq.SetOutputClkAssignmentMode(False)  'Assign each clock to a channel that is the same as the output clock number
    End Sub
    Private Sub SetChannelName()
        ' Maps channels 0 to 7 to pin labels. Any other value leaves the pin label unchanged.
        Select Case channelNumber
            Case 0
                Me.lblPinNumber.Text = "1"
            Case 1
                Me.lblPinNumber.Text = "3"
            Case 2
                Me.lblPinNumber.Text = "6"
            Case 3
                Me.lblPinNumber.Text = "5"
            Case 4
                Me.lblPinNumber.Text = "7"
            Case 5
                Me.lblPinNumber.Text = "2"
            Case 6
                Me.lblPinNumber.Text = "4"
            Case 7
                Me.lblPinNumber.Text = "8"
        End Select

        Me.lblClkName.Text = "CLK" & channelNumber.ToString
    End Sub

    Public ReadOnly Property OutputFrequency() As FrequencyPlanner.RationalFraction
        Get
            Return fout
        End Get
    End Property

    Public ReadOnly Property PhaseOffset() As Double
        Get
            Return fGetFreq.InitialPhaseOffset_ns
        End Get
    End Property

    Public ReadOnly Property ChannelEnabled() As Boolean
        Get
            Return cbxEnabled.Checked
        End Get
    End Property
    Public ReadOnly Property OutputClock() As FrequencyPlanner.Si5350OutputClock
        Get
            Dim clk As New FrequencyPlanner.Si5350OutputClock()

            ' The clock is keyed by the row's fixed index, while isIDChannel uses the assigned
            ' channel number. In automatic mode these can differ.
            clk.channelNumber = indexNumber
            clk.fout = OutputFrequency
            clk.isEnabled = ChannelEnabled
            clk.isIDChannel = (channelNumber <> 6) And (channelNumber <> 7)
            clk.phaseOffsetns = PhaseOffset
            clk.pllSource = PLLSource

            Return clk
        End Get
    End Property

    Public Sub EnableSSC(ByVal enable As Boolean)
        Me.cbxUseSSC.Enabled = enable
        ResetAnswers()
    End Sub
    Public ReadOnly Property PLLSource() As FrequencyPlanner.Si5350OutputClock.PllLocation
        Get
            ' When SSC is available, checked selects PLL A and unchecked selects PLL B. When it is
            ' unavailable, -1 is cast to the enum instead.
            If cbxUseSSC.Enabled Then
                If cbxUseSSC.Checked Then
                    Return FrequencyPlanner.Si5350OutputClock.PllLocation.PllA
                Else
                    Return FrequencyPlanner.Si5350OutputClock.PllLocation.PllB
                End If
            Else
                Return CType(-1, FrequencyPlanner.Si5350OutputClock.PllLocation)
            End If

        End Get
    End Property

    Public ReadOnly Property OutputDriver() As FrequencyPlanner.Si5350OutputDriver
        Get
            Dim driver As New FrequencyPlanner.Si5350OutputDriver()

            driver.powerDown = Not cbxEnabled.Checked
            ' A powered-down driver returns with only powerDown set, and its other fields keep
            ' their defaults.
            If Not driver.powerDown Then
                driver.disableState = CType(fGetFreq.DriverDisableState, FrequencyPlanner.Si5350OutputDriver.OutputDisableState)
                driver.invert = fGetFreq.DriverInvert
                driver.channelNumber = channelNumber

                driver.driveStrength = fGetFreq.DriveStrength
            End If

            Return driver
        End Get
    End Property


    Private Sub btnSetFreqA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetFreqA.Click
        ' Results are cleared even if the dialog is cancelled. Cancelling keeps the previous fout.
        ResetAnswers()

        If fGetFreq.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Frequencies below 75000 Hz on channels 6 and 7 are refused with a message, and fout
            ' is left as it was.
            If ((channelNumber = 6) Or (channelNumber = 7)) AndAlso fGetFreq.NewOutputFrequencyHz.ConvertToDouble < 75000 Then
                MsgBox("The output frequency on channel " & channelNumber.ToString & " cannot be less than 75kHz.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "ClockBuilder Desktop")
            Else
                Me.cbxEnabled.Checked = True
                fout = fGetFreq.NewOutputFrequencyHz

                Me.tbxFreqA.Text = PrintFout(fout)
            End If
        End If
    End Sub


    Public Shared Function PrintFout(ByVal fout As FrequencyPlanner.RationalFraction) As String
        Dim tmp As String

        ' Converts Hz to MHz with nine decimals, padded on the left to 14 characters. For example,
        ' 27000000 gives "27.000000000", which is 12 characters, so two leading spaces are added.
        tmp = (fout.ConvertToDouble() / 1000000).ToString("F9").PadLeft(14, " "c)

        Return tmp
    End Function

    Private Sub ctlChannelAOnly_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        fGetFreq.Dispose()
    End Sub

    Private Sub ResetAnswers()
        Me.lblError.Text = ""
        Me.pbxCheck.Visible = False

        ' In automatic mode the channel is unknown until the planner assigns one, so it is 0 with
        ' the label "not set". In manual mode it equals the row index.
        If autoChannelNumMode Then
            Me.lblClkName.Text = "not set"
            channelNumber = 0
        Else
            channelNumber = indexNumber
            SetChannelName()
        End If

    End Sub

    Public Sub SetAnswers(ByVal outputClocks As FrequencyPlanner.Si5350OutputClockList)
        ResetAnswers()

        If outputClocks Is Nothing Then Exit Sub
        If Not ChannelEnabled Then Exit Sub

        Dim ocb As FrequencyPlanner.Si5350OutputClock

        ' The planner may move the clock to another channel, so it is found by its original
        ' location, the index. The label then shows the channel it was given.
        ocb = outputClocks.GetChannelByOriginalLocation(indexNumber)
        If ocb IsNot Nothing Then
            channelNumber = CByte(ocb.channelNumber)
            SetChannelName()
            lblClkName.Visible = True
            pbxCheck.Visible = True
            lblError.Text = ocb.error.ToString("f3")

        End If
    End Sub
    ''' <summary>
    ''' Fills the row from a plan read back from the registers. Those clocks and drivers are
    ''' numbered by channel 0 to 7, so the row takes the ones with its own index.
    ''' </summary>
    Public Sub UpdateChannel(ByVal isSpreadEnabled As Boolean, ByVal outputClocks As FrequencyPlanner.Si5350OutputClockList, ByVal drivers As FrequencyPlanner.Si5350OutputDriverList)
        Dim clk As FrequencyPlanner.Si5350OutputClock = Nothing
        Dim drv As FrequencyPlanner.Si5350OutputDriver = Nothing
        If outputClocks IsNot Nothing Then clk = outputClocks.GetChannelByNumber(indexNumber)
        If drivers IsNot Nothing Then drv = drivers.GetDriverByNumber(indexNumber)

        cbxUseSSC.Enabled = isSpreadEnabled
        ' Checking the box here fires cbxUseSSC_CheckedChanged, which runs ResetAnswers again
        ' before the explicit call below.
        If clk IsNot Nothing Then cbxUseSSC.Checked = (clk.pllSource = FrequencyPlanner.Si5350OutputClock.PllLocation.PLLA)
        cbxEnabled.Checked = clk IsNot Nothing AndAlso drv IsNot Nothing AndAlso Not drv.powerDown
        ResetAnswers()
        ' If either the clock or the driver is missing, the row stays cleared and disabled, and
        ' fout keeps its old value.
        If clk Is Nothing OrElse drv Is Nothing Then Exit Sub

        fout = clk.actualFout
        tbxFreqA.Text = ctlChannelAOnly.PrintFout(fout)
        fGetFreq.SetParameters(drv)
        fGetFreq.DriveStrength = drv.driveStrength
        fGetFreq.InitialPhaseOffset_ns = clk.phaseOffsetns
        ' Overrides ResetAnswers, which sets 0 in automatic mode. Read-back plans are numbered by
        ' index.
        channelNumber = indexNumber
        SetChannelName()
        If cbxEnabled.Checked Then
            pbxCheck.Visible = True
            lblError.Text = clk.error.ToString("f3")
        End If
    End Sub

    Public Sub SetInputFreq(ByVal chipType As Si5351.Si535xDef, ByVal xtalFreq As FrequencyPlanner.RationalFraction, ByVal clkinFreq As FrequencyPlanner.RationalFraction)
        fGetFreq.SetInputFrequencies(channelNumber, chipType, xtalFreq, clkinFreq)
        ResetAnswers()
    End Sub
    Public Sub SetOutputClockAssignmentMode(ByVal autoMode As Boolean)
        autoChannelNumMode = autoMode
        ' Runs before SetChannelNumber so the dialog receives the re-derived number: 0 in
        ' automatic mode, the index in manual mode.
        ResetAnswers()

        fGetFreq.SetChannelNumber(channelNumber)
        fGetFreq.SetOutputClkAssignmentMode(autoMode)
    End Sub

    Private Sub tbxFreqA_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbxFreqA.MouseDown
        ' Clicking the text box opens the same dialog. The handler never reads its event
        ' arguments, so passing Nothing has no effect.
        btnSetFreqA_Click(sender, Nothing)
    End Sub

    Private Sub cbxUseSSC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxUseSSC.CheckedChanged
        ResetAnswers()
    End Sub

    Private Sub ctlChannelAOnly_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Reads the horizontal DPI from a temporary Graphics object, which is released immediately
        ' after the read.
        Dim g As Graphics = Me.CreateGraphics
        Dim dpi As Integer

        dpi = CInt(g.DpiX)
        g.Dispose()

        If dpi = 96 Then
        Else

        End If
    End Sub
End Class
