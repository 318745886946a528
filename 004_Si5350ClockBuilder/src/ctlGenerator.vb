''' <summary>
''' Collects requested output clocks from a table of channel controls, runs a divider search on
''' them, and writes the solved frequencies back into the channels. The table shows three or eight
''' channel controls depending on the chip package. Settings from CtlInputConfig1 decide which
''' solver method runs and are copied into the plan: package, crystal frequency, spread option and
''' amount, and load capacitance. The result is kept in freqPlan, exposed through FrequencyPlan, and
''' passed to the PLL details dialog. Input, spread and assignment-mode changes are forwarded to
''' each channel control. freqPlan starts as Nothing, so InitializeChipType or SetFrequencyPlan must
''' run before btnGetPlan_Click.
''' </summary>
Public Class ctlGenerator
    Dim fViewPllParams As frmViewPLLParams
    Dim freqPlan As FrequencyPlanner.Si5350Blocks
    Dim newFontKW As New Drawing.Font("Segoe UI", 7, FontStyle.Regular)

    Public Sub New()
        InitializeComponent()
        ' One dialog instance is reused for every plan; btnGetPlan_Click resets it and the details
        ' link shows it modally.
        fViewPllParams = New frmViewPLLParams
    End Sub

    ''' <summary>
    ''' Must run before a plan is requested, because it creates the freqPlan object that
    ''' btnGetPlan_Click writes into.
    ''' </summary>
    Public Sub InitializeChipType(ByVal chipType As Si5351.Si535xDef)
        CtlChannel0.InitializeChannel(chipType, 0)
        CtlChannel1.InitializeChannel(chipType, 1)
        CtlChannel2.InitializeChannel(chipType, 2)
        ' With MSOP10, channels 3 to 7 are hidden and not initialized, and the table height drops
        ' from 320 to 152 so that only three rows show.
        If chipType.pkg = Si5351.Si535xDef.Package.MSOP10 Then
            CtlChannel3.Visible = False
            CtlChannel4.Visible = False
            CtlChannel5.Visible = False
            CtlChannel6.Visible = False
            CtlChannel7.Visible = False
            pbxMSOP.Visible = True
            pbxQFN.Visible = False
            pChannelTable.Size = New System.Drawing.Size(680, 152)
        Else
            CtlChannel3.InitializeChannel(chipType, 3)
            CtlChannel4.InitializeChannel(chipType, 4)
            CtlChannel5.InitializeChannel(chipType, 5)
            CtlChannel6.InitializeChannel(chipType, 6)
            CtlChannel7.InitializeChannel(chipType, 7)
            pChannelTable.Size = New System.Drawing.Size(680, 320)
            pbxMSOP.Visible = False
            pbxQFN.Visible = True
        End If

        CtlInputConfig1.SetChipOption(chipType)
        ' Replaces any earlier plan, so FrequencyPlan returns an empty plan until the next solve.
        freqPlan = New FrequencyPlanner.Si5350Blocks
        Me.lblJitterWarn.Text = ""
        ' Calls the handler directly so that the warning label and each channel's assignment mode
        ' match the current radio button without waiting for a change event.
        Me.CtlOutClkAssign1_OutClkAssignmentChanged(CtlOutClkAssign1.rbOutClkAuto.Checked)
    End Sub

    ''' <summary>
    ''' Builds a new list on each read, in channel order 0, 1, 2, then 3 to 7 only for packages
    ''' other than MSOP10, so list index n is channel n.
    ''' </summary>
    Public ReadOnly Property OutputClocks() As FrequencyPlanner.Si5350OutputClockList
        Get
            Dim returnList As New FrequencyPlanner.Si5350OutputClockList
            returnList.AddChannel(CtlChannel0.OutputClock)
            returnList.AddChannel(CtlChannel1.OutputClock)
            returnList.AddChannel(CtlChannel2.OutputClock)
            If CtlInputConfig1.CurrChipType.pkg <> Si5351.Si535xDef.Package.MSOP10 Then
                returnList.AddChannel(CtlChannel3.OutputClock)
                returnList.AddChannel(CtlChannel4.OutputClock)
                returnList.AddChannel(CtlChannel5.OutputClock)
                returnList.AddChannel(CtlChannel6.OutputClock)
                returnList.AddChannel(CtlChannel7.OutputClock)
            End If
            Return returnList
        End Get
    End Property

    Public ReadOnly Property OutputDrivers() As FrequencyPlanner.Si5350OutputDriverList
        Get
            Dim returnList As New FrequencyPlanner.Si5350OutputDriverList
            returnList.AddChannel(CtlChannel0.OutputDriver)
            returnList.AddChannel(CtlChannel1.OutputDriver)
            returnList.AddChannel(CtlChannel2.OutputDriver)
            If CtlInputConfig1.CurrChipType.pkg <> Si5351.Si535xDef.Package.MSOP10 Then
                returnList.AddChannel(CtlChannel3.OutputDriver)
                returnList.AddChannel(CtlChannel4.OutputDriver)
                returnList.AddChannel(CtlChannel5.OutputDriver)
                returnList.AddChannel(CtlChannel6.OutputDriver)
                returnList.AddChannel(CtlChannel7.OutputDriver)
            End If
            Return returnList
        End Get
    End Property

    Private Sub btnGetPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetPlan.Click
        ' Clears the previous plan details before validation, so an aborted attempt leaves the
        ' dialog empty rather than stale.
        fViewPllParams.ResetForm()

        Dim totalNonZeroClockRequested As Integer
        Dim outputClockList As FrequencyPlanner.Si5350OutputClockList = OutputClocks
        Dim anyChannelEnabled As Boolean = False

        For n As Integer = 0 To outputClockList.Count - 1
            If outputClockList.GetChannel(n).isEnabled Then anyChannelEnabled = True
        Next n

        If Not anyChannelEnabled Then
            frmMain.MakeMsgBox("Please configure atleast one output channel before creating the frequency plan.")
            Exit Sub
        End If

        For n As Integer = 0 To outputClockList.Count - 1
            ' An enabled channel whose frequency converts to 0 stops the plan. The message is
            ' 1-based: if index 2 fails, it names entry number 3.
            If (outputClockList.GetChannel(n).fout.ConvertToDouble = 0) And outputClockList.GetChannel(n).isEnabled Then
                frmMain.MakeMsgBox("Please enter a valid frequency into entry number " & (n + 1).ToString & " of the Output Frequency table before making a frequency plan.")
                Exit Sub
            End If
        Next n

        Dim factorization As FrequencyPlanner.Si5350FindDividers

        ' The last constructor argument is True only when the package value is 0. The property is
        ' read again here, so the solver gets its own copy of the channel list.
        If CtlInputConfig1.CurrChipType.pkg = 0 Then
            factorization = New FrequencyPlanner.Si5350FindDividers(True, CtlInputConfig1.GetXtalFrequency, OutputClocks, True)
        Else
            factorization = New FrequencyPlanner.Si5350FindDividers(True, CtlInputConfig1.GetXtalFrequency, OutputClocks, False)
        End If

        ' Sets a value on the type rather than on this solver, so it applies to every later
        ' truncation as well.
        FrequencyPlanner.MultiSynthTruncation.FRACTION_MAX = FrequencyPlanner.MultiSynthTruncation.SI5350_MAX

        ' SSCOption 0 uses the plain solvers, and any other value uses the PLL-choice solvers.
        ' Only the manual-assignment calls are wrapped: their exception message is shown and the
        ' click ends, while exceptions from the automatic calls propagate.
        If CtlInputConfig1.SSCOption = 0 Then
            If CtlOutClkAssign1.AutoOutputClkAssignmentEnabled Then
                factorization.GetAnswer()
            Else
                Try
                    factorization.GetAnswerManualMode()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End If
        Else
            If CtlOutClkAssign1.AutoOutputClkAssignmentEnabled Then
                factorization.GetAnswerWithPLLChoices()
            Else
                Try
                    factorization.GetAnswerWithPLLChoicesManualMode()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End If
        End If

        ' The click stops only when both plans are missing; one plan is enough to continue.
        If IsNothing(factorization.device.planA) And IsNothing(factorization.device.planB) Then
            MsgBox("Sorry. The ClockBuilder could not create a plan for the given configuration. Please contact BradeFen Tech Support for more information.", MsgBoxStyle.Exclamation, "ClockBuilder Status")
            Exit Sub
        End If

        totalNonZeroClockRequested = 0

        For n As Integer = 0 To outputClockList.Count - 1
            If outputClockList.GetChannel(n).isEnabled Then
                totalNonZeroClockRequested = totalNonZeroClockRequested + 1
            End If
        Next n

        ' When fewer clocks come back than channels are enabled, the user is warned but the
        ' partial plan is still applied. For example, with 4 channels enabled and 3 solved, the
        ' warning appears and 3 results are written.
        If Not factorization.device.GetCombinedClockList().Count = totalNonZeroClockRequested Then
            MsgBox("Sorry. The ClockBuilder could not create a plan for all the frequencies in the given configuration. Please contact BradeFen Tech Support for more information.", MsgBoxStyle.Exclamation, "ClockBuilder Status")
        End If

        ' Load capacitance and spread settings go only to planA. Truncation returns a replacement
        ' plan, so the spread fields are written after it onto the object that is kept.
        If Not IsNothing(factorization.device.planA) Then
            factorization.device.planA.loadCap = CtlInputConfig1.LoadCap
            If FrequencyPlanner.PlanTruncation.IsTruncationNeeded(False, factorization.device.planA) Then
                factorization.device.planA = FrequencyPlanner.PlanTruncation.Run(False, factorization.device.planA)
            End If

            If Not CtlInputConfig1.SSCOption = 0 Then
                factorization.device.planA.sscDir = CtlInputConfig1.SSCOption
                factorization.device.planA.spreadAmount = CtlInputConfig1.SSCAmount
            End If
        End If

        ' planB only receives truncation, without load capacitance or spread values.
        If Not IsNothing(factorization.device.planB) Then
            If FrequencyPlanner.PlanTruncation.IsTruncationNeeded(False, factorization.device.planB) Then
                factorization.device.planB = FrequencyPlanner.PlanTruncation.Run(False, factorization.device.planB)
            End If
        End If

        Dim resultClockList As FrequencyPlanner.Si5350OutputClockList = factorization.device.GetCombinedClockList

        ' All eight channels receive the result, including those hidden for MSOP10.
        CtlChannel0.SetAnswers(resultClockList)
        CtlChannel1.SetAnswers(resultClockList)
        CtlChannel2.SetAnswers(resultClockList)
        CtlChannel3.SetAnswers(resultClockList)
        CtlChannel4.SetAnswers(resultClockList)
        CtlChannel5.SetAnswers(resultClockList)
        CtlChannel6.SetAnswers(resultClockList)
        CtlChannel7.SetAnswers(resultClockList)

        freqPlan.planA = factorization.device.planA
        freqPlan.planB = factorization.device.planB
        ' Drivers are read fresh from the channel controls at this point, not taken from the
        ' solver.
        freqPlan.drivers = OutputDrivers

        ' Lets pending window messages, such as repaints from SetAnswers, run before listeners
        ' react to the event.
        Application.DoEvents()
        ' The event is raised after freqPlan is updated, so handlers that read FrequencyPlan see
        ' the new plan. The details dialog is filled afterwards.
        RaiseEvent PushedApplyButton()
        fViewPllParams.SetDetails(freqPlan)
    End Sub

    Public ReadOnly Property FrequencyPlan As FrequencyPlanner.Si5350Blocks
        Get
            Return freqPlan
        End Get
    End Property

    ''' <summary>
    ''' Loads a saved plan into the controls and keeps it as the plan returned by FrequencyPlan.
    ''' With no planA, spread counts as disabled.
    ''' </summary>
    Public Sub SetFrequencyPlan(ByVal freqPlan As FrequencyPlanner.Si5350Blocks)
        Dim isSpreadEnabled As Boolean

        ' Me is required because the parameter has the same name as the field and hides it inside
        ' this method.
        Me.freqPlan = freqPlan
        ' Input settings are restored first, then the dialog and channels are filled from the same
        ' object.
        CtlInputConfig1.SetInputParameters(freqPlan)

        ' isSpreadEnabled stays False unless planA exists and its sscDir is nonzero.
        If Not IsNothing(freqPlan.planA) Then
            isSpreadEnabled = Not freqPlan.planA.sscDir = 0
        End If

        fViewPllParams.SetDetails(freqPlan)

        ' Channels are updated from the combined clock list of both plans, using the saved drivers
        ' rather than the current channel settings.
        Dim outputClockList As FrequencyPlanner.Si5350OutputClockList = freqPlan.GetCombinedClockList

        CtlChannel0.UpdateChannel(isSpreadEnabled, outputClockList, freqPlan.drivers)
        CtlChannel1.UpdateChannel(isSpreadEnabled, outputClockList, freqPlan.drivers)
        CtlChannel2.UpdateChannel(isSpreadEnabled, outputClockList, freqPlan.drivers)
        CtlChannel3.UpdateChannel(isSpreadEnabled, outputClockList, freqPlan.drivers)
        CtlChannel4.UpdateChannel(isSpreadEnabled, outputClockList, freqPlan.drivers)
        CtlChannel5.UpdateChannel(isSpreadEnabled, outputClockList, freqPlan.drivers)
        CtlChannel6.UpdateChannel(isSpreadEnabled, outputClockList, freqPlan.drivers)
        CtlChannel7.UpdateChannel(isSpreadEnabled, outputClockList, freqPlan.drivers)
    End Sub

    ''' <summary>
    ''' The spread change goes to all eight channels, visible or not.
    ''' </summary>
    Private Sub CtlInputConfig1_SpreadSpectrumChanged(ByVal enableSSC As Boolean) Handles CtlInputConfig1.SpreadSpectrumChanged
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
    ''' Each channel receives the same chip type and both rational input frequencies, so it can work
    ''' from them.
    ''' </summary>
    Private Sub CtlInputConfig1_InputFreqChanged(ByVal chipType As Si5351.Si535xDef, ByVal xtalFreq As FrequencyPlanner.RationalFraction, ByVal clkinFreq As FrequencyPlanner.RationalFraction) Handles CtlInputConfig1.InputFreqChanged
        CtlChannel0.SetInputFreq(chipType, xtalFreq, clkinFreq)
        CtlChannel1.SetInputFreq(chipType, xtalFreq, clkinFreq)
        CtlChannel2.SetInputFreq(chipType, xtalFreq, clkinFreq)
        CtlChannel3.SetInputFreq(chipType, xtalFreq, clkinFreq)
        CtlChannel4.SetInputFreq(chipType, xtalFreq, clkinFreq)
        CtlChannel5.SetInputFreq(chipType, xtalFreq, clkinFreq)
        CtlChannel6.SetInputFreq(chipType, xtalFreq, clkinFreq)
        CtlChannel7.SetInputFreq(chipType, xtalFreq, clkinFreq)
    End Sub

    Private Sub llViewPlanDetails_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llViewPlanDetails.LinkClicked
        fViewPllParams.ShowDialog()
    End Sub

    Private Sub llSaveToRegMap_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        RaiseEvent SaveToRegMap()
    End Sub

    ''' <summary>
    ''' The label is cleared first, so switching back to automatic removes the warning; only manual
    ''' mode shows it.
    ''' </summary>
    Private Sub CtlOutClkAssign1_OutClkAssignmentChanged(ByVal autoMode As Boolean) Handles CtlOutClkAssign1.OutClkAssignmentChanged
        lblJitterWarn.Text = ""
        If Not autoMode Then
            lblJitterWarn.Text = "Warning: Jitter may exceed datasheet specifications if output clocks are manually assigned. Contact BradeFen for more information."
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

    Private Sub CtlInputConfig1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlInputConfig1.Load

    End Sub

    ''' <summary>
    ''' DpiX is a floating-point value stored as an Integer. At any setting other than 96, such as
    ''' 120, the header labels switch to the shared 7-point font on every paint. The previous font
    ''' is never restored at 96.
    ''' </summary>
    Private Sub pMain_Paint(sender As Object, e As PaintEventArgs) Handles pMain.Paint
        Dim dpi As Integer = e.Graphics.DpiX
        If dpi <> 96 Then
            lblPinName.Font = newFontKW
            lblEnableChannel.Font = newFontKW
            lblEnableSSC.Font = newFontKW
            lblError.Font = newFontKW
            lblOutputFreq.Font = newFontKW
            lblPin.Font = newFontKW
            lblReference.Font = newFontKW
        End If

    End Sub

    Private Sub lblJitterWarn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblJitterWarn.Click

    End Sub

    Private Sub CtlChannel0_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtlChannel0.Load

    End Sub

    Private Sub CtlOutClkAssign1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CtlOutClkAssign1.Load

    End Sub

    Public Event PushedApplyButton()
    Public Event SaveToRegMap()
End Class
