' Gathers the settings of eight channel controls, an input configuration control and an
' output-clock assignment control, and turns them into a frequency plan. InitializeChipType has to
' run first, since it sets up every channel, creates the empty plan holder and brings the
' assignment mode into line with the controls. When the plan button is clicked, the enabled
' outputs are checked and one of four divider searches runs. The plans it returns are then
' post-processed, and the combined clocks are pushed back into the channels before
' PushedApplyButton is raised. SetFrequencyPlan goes the other way and loads a stored plan into
' the controls, while input and assignment events are passed on to all eight channels.
Imports FrequencyPlanner
Imports BradeFen_Timing_Control_Panel
Imports Utility
Partial Public Class ctlGeneratorVCXO

    ''' <summary>
    ''' One details dialog is reused for every plan: ResetForm clears it at the start of each plan
    ''' run, SetDetails fills it, and the details link shows it modally.
    ''' </summary>
    Dim fViewPllParams As New frmViewPLLParams
    Dim freqPlan As FrequencyPlanner.Si5350Blocks
    Dim chipType As Si5351.Si535xDef
    ''' <summary>
    ''' Smaller font that pMain_Paint puts on the header labels when the display is not at 96 DPI.
    ''' </summary>
    Dim fontMetric As New Font("Segoe UI", 7, FontStyle.Regular)


    ''' <summary>
    ''' Must run before btnGetPlan_Click or SetFrequencyPlan: it gives each channel its index, 0 to
    ''' 7, and the chip definition, and it creates freqPlan so that FrequencyPlan is not Nothing
    ''' before any plan exists.
    ''' </summary>
    Public Sub InitializeChipType(chipType As Si5351.Si535xDef)
        Me.chipType = chipType

        CtlChannel0.InitializeChannel(chipType, 0)
        CtlChannel1.InitializeChannel(chipType, 1)
        CtlChannel2.InitializeChannel(chipType, 2)
        CtlChannel3.InitializeChannel(chipType, 3)
        CtlChannel4.InitializeChannel(chipType, 4)
        CtlChannel5.InitializeChannel(chipType, 5)
        CtlChannel6.InitializeChannel(chipType, 6)
        CtlChannel7.InitializeChannel(chipType, 7)

        CtlInputConfig1.SetChipOption(chipType)

        freqPlan = New Si5350Blocks

        lblJitterWarn.Text = ""
        ' Calls the assignment handler directly so that the jitter warning and every channel match
        ' the radio button's current state without waiting for a change event.
        CtlOutClkAssign1_OutClkAssignmentChanged(Me.CtlOutClkAssign1.rbOutClkAuto.Checked)

    End Sub

    ''' <summary>
    ''' Builds a new list on every read, in channel order 0 to 7, from each channel's current
    ''' settings; btnGetPlan_Click reads it twice, once to validate and once to feed the divider
    ''' search.
    ''' </summary>
    Public ReadOnly Property OutputClocks As Si5350OutputClockList
        Get
            Dim rval As New Si5350OutputClockList

            rval.AddChannel(CtlChannel0.OutputClock)
            rval.AddChannel(CtlChannel1.OutputClock)
            rval.AddChannel(CtlChannel2.OutputClock)
            rval.AddChannel(CtlChannel3.OutputClock)
            rval.AddChannel(CtlChannel4.OutputClock)
            rval.AddChannel(CtlChannel5.OutputClock)
            rval.AddChannel(CtlChannel6.OutputClock)
            rval.AddChannel(CtlChannel7.OutputClock)

            Return rval
        End Get

    End Property

    ''' <summary>
    ''' Like OutputClocks, this is a fresh list on every read; it is stored in freqPlan.drivers
    ''' after planning so that SetFrequencyPlan can pass driver settings back to the channels.
    ''' </summary>
    Public ReadOnly Property OutputDrivers As Si5350OutputDriverList
        Get
            Dim rval As New Si5350OutputDriverList

            rval.AddChannel(CtlChannel0.OutputDriver)
            rval.AddChannel(CtlChannel1.OutputDriver)
            rval.AddChannel(CtlChannel2.OutputDriver)
            rval.AddChannel(CtlChannel3.OutputDriver)
            rval.AddChannel(CtlChannel4.OutputDriver)
            rval.AddChannel(CtlChannel5.OutputDriver)
            rval.AddChannel(CtlChannel6.OutputDriver)
            rval.AddChannel(CtlChannel7.OutputDriver)

            Return rval
        End Get

    End Property

    ''' <summary>
    ''' Read from the input configuration on each plan run; a nonzero value selects the PLL-choice
    ''' search and is copied onto planB.
    ''' </summary>
    Dim Kv As Double

    Private Sub btnGetPlan_Click(sender As System.Object, e As System.EventArgs) Handles btnGetPlan.Click
        Dim combinedClocks As Si5350OutputClockList

        fViewPllParams.ResetForm()

        Dim clockList As Si5350OutputClockList = OutputClocks

        Dim anyEnabled As Boolean = False
        ' Stops before any search if no channel is enabled.
        For i As Integer = 0 To clockList.Count - 1
            If clockList.GetChannel(i).isEnabled = True Then
                anyEnabled = True
            End If
        Next

        If Not anyEnabled Then
            frmMain.MakeMsgBox("Please configure atleast one output channel before creating the frequency plan.")
            Exit Sub

        End If

        ' Only enabled channels need a frequency; for example, if index 2 is enabled at 0 the
        ' message names entry 3. And evaluates both sides, so ConvertToDouble also runs for
        ' disabled channels.
        For i As Integer = 0 To clockList.Count - 1
            If clockList.GetChannel(i).fout.ConvertToDouble = 0 And clockList.GetChannel(i).isEnabled = True Then
                frmMain.MakeMsgBox("Please enter a valid frequency into entry number " & (i + 1).ToString & " of the Output Frequency table before making a frequency plan.")
                Exit Sub
            End If
        Next

        Kv = Me.CtlInputConfig1.GetKv

        ' Shared value set before the search is built, so any code that reads it during planning
        ' sees the Si5350 maximum.
        MultiSynthTruncation.FRACTION_MAX = MultiSynthTruncation.SI5350_MAX


        ' calculate the frequency plan
        Dim answers As New Si5350FindDividers(True,
                                              Me.CtlInputConfig1.GetXtalFrequency,
                                              Me.OutputClocks, False)

        ' With spread spectrum off and Kv equal to 0, the plain search runs; with spread spectrum
        ' on, or with a nonzero Kv, the PLL-choice search runs. Each has an auto and a manual
        ' variant, chosen by the assignment control.
        If Me.CtlInputConfig1.SSCOption = Si5351.Si5351DUT.SpreadDirection.Off Then


            If Kv = 0 Then
                If Me.CtlOutClkAssign1.AutoOutputClkAssignmentEnabled() Then
                    answers.GetAnswer()
                Else
                    ' Only the manual variants are wrapped: their exception message is shown and
                    ' the run ends with freqPlan and the channels left as they were. Exceptions
                    ' from the auto searches are not caught here.
                    Try
                        answers.GetAnswerManualMode()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        Exit Sub
                    End Try
                End If
            Else
                If Me.CtlOutClkAssign1.AutoOutputClkAssignmentEnabled() Then
                    answers.GetAnswerWithPLLChoices()
                Else
                    Try
                        answers.GetAnswerWithPLLChoicesManualMode()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        Exit Sub
                    End Try
                End If

            End If
        Else
            If Me.CtlOutClkAssign1.AutoOutputClkAssignmentEnabled() Then
                answers.GetAnswerWithPLLChoices()
            Else
                Try
                    answers.GetAnswerWithPLLChoicesManualMode()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try

            End If
        End If


        ' Either plan alone is enough to go on; the run is abandoned only when both are Nothing.
        If IsNothing(answers.device.planA) And IsNothing(answers.device.planB) Then
            MsgBox("Sorry. The ClockBuilder could not create a plan for the given configuration. Please contact Contoso Tech Support for more information.", MsgBoxStyle.Exclamation, "ClockBuilder Status")
            Exit Sub
        End If

        ' planA receives the load capacitance and is truncated if needed; it carries the spread
        ' direction and amount only when spread spectrum is on.
        If answers.device.planA IsNot Nothing Then
            answers.device.planA.loadCap = CtlInputConfig1.LoadCap

            ' The plan returned by Run replaces the one stored on the device.
            If PlanTruncation.IsTruncationNeeded(False, answers.device.planA) Then
                answers.device.planA = PlanTruncation.Run(False, answers.device.planA)
            End If

            If Me.CtlInputConfig1.SSCOption <> Si5351.Si5351DUT.SpreadDirection.Off Then
                answers.device.planA.sscDir = Me.CtlInputConfig1.SSCOption
                answers.device.planA.spreadAmount = Me.CtlInputConfig1.SSCAmount
            End If

        End If
        ' planB gets the load capacitance and truncation like planA, but takes Kv instead of the
        ' spread settings.
        If answers.device.planB IsNot Nothing Then
            answers.device.planB.loadCap = CtlInputConfig1.LoadCap

            If PlanTruncation.IsTruncationNeeded(False, answers.device.planB) Then
                answers.device.planB = PlanTruncation.Run(False, answers.device.planB)
            End If

            answers.device.planB.Kv = Kv
        End If

        ' Every channel is given the same combined list built from both plans.
        combinedClocks = answers.device.GetCombinedClockList
        CtlChannel0.SetAnswers(combinedClocks)
        CtlChannel1.SetAnswers(combinedClocks)
        CtlChannel2.SetAnswers(combinedClocks)
        CtlChannel3.SetAnswers(combinedClocks)
        CtlChannel4.SetAnswers(combinedClocks)
        CtlChannel5.SetAnswers(combinedClocks)
        CtlChannel6.SetAnswers(combinedClocks)
        CtlChannel7.SetAnswers(combinedClocks)

        ' freqPlan changes only after every check above has passed, so a run that exits early
        ' keeps the previous plan.
        freqPlan.planA = answers.device.planA
        freqPlan.planB = answers.device.planB


        freqPlan.drivers = OutputDrivers


        Me.fViewPllParams.SetDetails(freqPlan)


        ' Lets pending window messages be processed before listeners of PushedApplyButton run.
        Application.DoEvents()
        RaiseEvent PushedApplyButton()

    End Sub

    Public ReadOnly Property FrequencyPlan As FrequencyPlanner.Si5350Blocks
        Get
            Return freqPlan
        End Get
    End Property

    ''' <summary>
    ''' Stores the caller's object as the current plan and then drives the controls from it: input
    ''' parameters first, then the details dialog, then each channel from the combined clocks and
    ''' the stored drivers. Unlike btnGetPlan_Click, it runs no search.
    ''' </summary>
    Public Sub SetFrequencyPlan(freqPlan As FrequencyPlanner.Si5350Blocks)

        ' Set input page parameters
        Me.freqPlan = freqPlan
        Me.CtlInputConfig1.SetInputParameters(freqPlan)

        Dim sscEn As Boolean
        If freqPlan.planA IsNot Nothing Then
            sscEn = freqPlan.planA.sscDir <> Si5351.Si5351DUT.SpreadDirection.Off
        End If


        fViewPllParams.SetDetails(freqPlan)

        ' first get all the output clocks
        Dim clocks As Si5350OutputClockList = freqPlan.GetCombinedClockList

        CtlChannel0.UpdateChannel(clocks, freqPlan.drivers)
        CtlChannel1.UpdateChannel(clocks, freqPlan.drivers)
        CtlChannel2.UpdateChannel(clocks, freqPlan.drivers)
        CtlChannel3.UpdateChannel(clocks, freqPlan.drivers)
        CtlChannel4.UpdateChannel(clocks, freqPlan.drivers)
        CtlChannel5.UpdateChannel(clocks, freqPlan.drivers)
        CtlChannel6.UpdateChannel(clocks, freqPlan.drivers)
        CtlChannel7.UpdateChannel(clocks, freqPlan.drivers)

    End Sub


    Public Event PushedApplyButton()
    Public Event SaveToRegMap()

    ''' <summary>
    ''' Passes the input control's spread-spectrum toggle on to all eight channels.
    ''' </summary>
    Private Sub CtlInputConfig1_SpreadSpectrumChanged(enableSSC As Boolean) Handles CtlInputConfig1.SpreadSpectrumChanged
        CtlChannel0.EnableSSC(enableSSC)
        CtlChannel1.EnableSSC(enableSSC)
        CtlChannel2.EnableSSC(enableSSC)
        CtlChannel3.EnableSSC(enableSSC)
        CtlChannel4.EnableSSC(enableSSC)
        CtlChannel5.EnableSSC(enableSSC)
        CtlChannel6.EnableSSC(enableSSC)
        CtlChannel7.EnableSSC(enableSSC)

    End Sub


    ''' <summary>
    ''' Each channel receives the chip type and both the crystal and clock-in frequencies.
    ''' </summary>
    Private Sub CtlInputConfig1_InputFreqChanged(chipType As Si5351.Si535xDef, xtalFreq As RationalFraction, clkinFreq As RationalFraction) Handles CtlInputConfig1.InputFreqChanged
        CtlChannel0.SetInputFreq(chipType, xtalFreq, clkinFreq)
        CtlChannel1.SetInputFreq(chipType, xtalFreq, clkinFreq)
        CtlChannel2.SetInputFreq(chipType, xtalFreq, clkinFreq)
        CtlChannel3.SetInputFreq(chipType, xtalFreq, clkinFreq)
        CtlChannel4.SetInputFreq(chipType, xtalFreq, clkinFreq)
        CtlChannel5.SetInputFreq(chipType, xtalFreq, clkinFreq)
        CtlChannel6.SetInputFreq(chipType, xtalFreq, clkinFreq)
        CtlChannel7.SetInputFreq(chipType, xtalFreq, clkinFreq)

    End Sub

    ''' <summary>
    ''' The flag goes to every channel unchanged, with the same meaning as the event argument.
    ''' </summary>
    Private Sub CtlInputConfig1_PullRangeDisabled(pullRangeDisabled As Boolean) Handles CtlInputConfig1.PullRangeDisabled

        CtlChannel0.setPullRangeEnabledOrDisabled(pullRangeDisabled)
        CtlChannel1.setPullRangeEnabledOrDisabled(pullRangeDisabled)
        CtlChannel2.setPullRangeEnabledOrDisabled(pullRangeDisabled)
        CtlChannel3.setPullRangeEnabledOrDisabled(pullRangeDisabled)
        CtlChannel4.setPullRangeEnabledOrDisabled(pullRangeDisabled)
        CtlChannel5.setPullRangeEnabledOrDisabled(pullRangeDisabled)
        CtlChannel6.setPullRangeEnabledOrDisabled(pullRangeDisabled)
        CtlChannel7.setPullRangeEnabledOrDisabled(pullRangeDisabled)

    End Sub

    Private Sub llViewPlanDetails_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llViewPlanDetails.LinkClicked
        fViewPllParams.ShowDialog()

    End Sub

    Private Sub llSaveToRegMap_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        RaiseEvent SaveToRegMap()
    End Sub

    ''' <summary>
    ''' The warning is cleared first each time, so switching back to auto mode removes it.
    ''' </summary>
    Private Sub CtlOutClkAssign1_OutClkAssignmentChanged(autoMode As Boolean) Handles CtlOutClkAssign1.OutClkAssignmentChanged

        lblJitterWarn.Text = ""
        If Not autoMode Then
            lblJitterWarn.Text = "Warning: Jitter may exceed datasheet specifications if output clocks are manually assigned. Contact Contoso for more information."

        End If

        CtlChannel0.SetOutputClockAssignmentMode(autoMode)
        CtlChannel1.SetOutputClockAssignmentMode(autoMode)
        CtlChannel2.SetOutputClockAssignmentMode(autoMode)
        CtlChannel3.SetOutputClockAssignmentMode(autoMode)
        CtlChannel4.SetOutputClockAssignmentMode(autoMode)
        CtlChannel5.SetOutputClockAssignmentMode(autoMode)
        CtlChannel6.SetOutputClockAssignmentMode(autoMode)
        CtlChannel7.SetOutputClockAssignmentMode(autoMode)

    End Sub

    Private Sub CtlOutClkAssign1_Load(sender As System.Object, e As System.EventArgs) Handles CtlOutClkAssign1.Load

    End Sub

    ''' <summary>
    ''' For example, at 120 DPI the rounded value is not 96, so the seven header labels switch to
    ''' the 7-point font; at exactly 96 they keep their designer fonts. Nothing here sets them back.
    ''' </summary>
    Private Sub pMain_Paint(sender As Object, e As PaintEventArgs) Handles pMain.Paint
        Dim iPixelsPerInch As Integer
        iPixelsPerInch = Math.Round(e.Graphics.DpiX)

        If iPixelsPerInch <> 96 Then
            lblPinName.Font = fontMetric
            lblEnableChannel.Font = fontMetric
            lblEnableSSC.Font = fontMetric
            lblError.Font = fontMetric
            lblOutputFreq.Font = fontMetric
            lblPin.Font = fontMetric
            lblReference.Font = fontMetric
        End If

    End Sub

End Class
