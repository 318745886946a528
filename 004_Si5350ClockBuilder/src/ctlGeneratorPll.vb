''' <summary>
''' A user control that collects eight output channels and the input settings, runs a divider solver
''' to build a frequency plan, and writes the solver's answers back into the channels. When the plan
''' button is clicked, the channel settings are read through OutputClocks, checked, and handed to
''' Si5350FindDividers. The solver's planA and planB then get load capacitance, fraction truncation
''' and spread spectrum applied before the control stores them in freqPlan and raises
''' PushedApplyButton. Events from the input configuration and the clock assignment controls are
''' passed on to all eight channels. InitializeChipType should run before a plan is requested,
''' because it gives each channel its index and creates the first freqPlan.
''' </summary>
Public Class ctlGeneratorPll
    ''' <summary>
    ''' Created once in the constructor and reused. Each plan attempt resets it, and SetDetails
    ''' fills it from a successful plan or from SetFrequencyPlan.
    ''' </summary>
    Private fViewPllParams As frmViewPLLParams

    ' Create event declarations
    Public Event PushedApplyButton()
    ''' <summary>
    ''' Raised from llSaveToRegMap_LinkClicked.
    ''' </summary>
    Public Event SaveToRegMap()

    '' Copy frequency plan here
    Private freqPlan As FrequencyPlanner.Si5350Blocks
    ''' <summary>
    ''' Applied to the header labels in pMain_Paint when the screen is not at 96 DPI.
    ''' </summary>
    Private tFont As New System.Drawing.Font("Segoe UI", 7, FontStyle.Regular)

    ''' <summary>
    ''' The details dialog is built here so that btnGetPlan_Click and llViewPlanDetails_LinkClicked
    ''' can use it without a null check.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        fViewPllParams = New frmViewPLLParams
    End Sub

    ''' <summary>
    ''' The channel index given here is the position each channel takes in the OutputClocks and
    ''' OutputDrivers lists.
    ''' </summary>
    Public Sub InitializeChipType(ByVal chipType As Si5351.Si535xDef)
        CtlChannel0.InitializeChannel(chipType, 0)
        CtlChannel1.InitializeChannel(chipType, 1)
        CtlChannel2.InitializeChannel(chipType, 2)
        CtlChannel3.InitializeChannel(chipType, 3)
        CtlChannel4.InitializeChannel(chipType, 4)
        CtlChannel5.InitializeChannel(chipType, 5)
        CtlChannel6.InitializeChannel(chipType, 6)
        CtlChannel7.InitializeChannel(chipType, 7)

        CtlInputConfig1.SetChipOption(chipType)

        freqPlan = New FrequencyPlanner.Si5350Blocks

        lblJitterWarn.Text = ""
        ' Calls the handler directly with the radio button's current state, so the channels and
        ' the jitter warning match the mode even though no change event fired.
        CtlOutClkAssign1_OutClkAssignmentChanged(CtlOutClkAssign1.rbOutClkAuto.Checked)

    End Sub

    ''' <summary>
    ''' Builds a new list on every read, in channel order 0 to 7. Callers treat list index k as
    ''' channel k.
    ''' </summary>
    Public ReadOnly Property OutputClocks() As FrequencyPlanner.Si5350OutputClockList
        Get
            Dim clkList As New FrequencyPlanner.Si5350OutputClockList


            clkList.AddChannel(CtlChannel0.OutputClock)
            clkList.AddChannel(CtlChannel1.OutputClock)
            clkList.AddChannel(CtlChannel2.OutputClock)
            clkList.AddChannel(CtlChannel3.OutputClock)
            clkList.AddChannel(CtlChannel4.OutputClock)
            clkList.AddChannel(CtlChannel5.OutputClock)
            clkList.AddChannel(CtlChannel6.OutputClock)
            clkList.AddChannel(CtlChannel7.OutputClock)

            Return clkList
        End Get
    End Property

    ''' <summary>
    ''' Read by btnGetPlan_Click after solving, so the stored drivers are the channel settings at
    ''' that moment, not solver output.
    ''' </summary>
    Public ReadOnly Property OutputDrivers() As FrequencyPlanner.Si5350OutputDriverList
        Get
            Dim driverList As New FrequencyPlanner.Si5350OutputDriverList

            driverList.AddChannel(CtlChannel0.OutputDriver)
            driverList.AddChannel(CtlChannel1.OutputDriver)
            driverList.AddChannel(CtlChannel2.OutputDriver)
            driverList.AddChannel(CtlChannel3.OutputDriver)
            driverList.AddChannel(CtlChannel4.OutputDriver)
            driverList.AddChannel(CtlChannel5.OutputDriver)
            driverList.AddChannel(CtlChannel6.OutputDriver)
            driverList.AddChannel(CtlChannel7.OutputDriver)

            Return driverList
        End Get
    End Property


    ''' <summary>
    ''' Validates the channels, chooses a solver entry point from the spread spectrum, input and
    ''' assignment settings, post-processes the plans, then updates the channels, the dialog and
    ''' freqPlan. Each early exit leaves the channels unchanged and raises no event.
    ''' </summary>
    Private Sub btnGetPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetPlan.Click

        fViewPllParams.ResetForm()

        ' Reset Frequency plan
        freqPlan = New FrequencyPlanner.Si5350Blocks

        Dim clkList As New FrequencyPlanner.Si5350OutputClockList

        Dim clkEnable As Byte = 0
        Dim clkin As Byte = 0
        Dim xtal As Byte = 0
        Dim allEnabled As Boolean = False
        clkList = OutputClocks

        ' Test to see if anything is configured
        allEnabled = False
        ' The flag becomes True as soon as at least one channel is enabled, despite its name.
        For k = 0 To clkList.Count - 1
            If clkList.GetChannel(k).isEnabled Then
                allEnabled = True
            End If
        Next
        If allEnabled = False Then
            frmMain.MakeMsgBox("Please configure atleast one output channel before creating the frequency plan.")
            Exit Sub
        End If

        ' Test for invalid frequency as output from each enabled channel
        For k = 0 To clkList.Count - 1
            ' Only enabled channels need a nonzero frequency. The message numbers entries from 1,
            ' so channel 0 is reported as entry 1.
            If clkList.GetChannel(k).fout.ConvertToDouble = 0 And clkList.GetChannel(k).isEnabled Then
                frmMain.MakeMsgBox("Please enter a valid frequency into entry number " & (k + 1).ToString & " of the Output Frequency table before making a frequency plan.")
                Exit Sub

            End If
        Next

        ' Get the output clock enable bytes
        For k = 0 To clkList.Count - 1
            ' Sets bit k for each enabled channel. For example, enabled channels 0 and 2 give 1 +
            ' 4 = 5. Eight channels fit in one byte, so the highest value is 255.
            If clkList.GetChannel(k).isEnabled Then
                ' set bit k high
                clkEnable = CByte(clkEnable + 2 ^ k)
            End If
        Next

        ' Get the clock input and crystal reference bytes
        clkin = CType(CtlChannel0.isClkin * 2 ^ 0 + CtlChannel1.isClkin * 2 ^ 1 + CtlChannel2.isClkin * 2 ^ 2 + CtlChannel3.isClkin * 2 ^ 3 + CtlChannel4.isClkin * 2 ^ 4 + CtlChannel5.isClkin * 2 ^ 5 + CtlChannel6.isClkin * 2 ^ 6 + CtlChannel7.isClkin * 2 ^ 7, Byte)
        xtal = CType(CtlChannel0.isXO * 2 ^ 0 + CtlChannel1.isXO * 2 ^ 1 + CtlChannel2.isXO * 2 ^ 2 + CtlChannel3.isXO * 2 ^ 3 + CtlChannel4.isXO * 2 ^ 4 + CtlChannel5.isXO * 2 ^ 5 + CtlChannel6.isXO * 2 ^ 6 + CtlChannel7.isXO * 2 ^ 7, Byte)

        ' NOTE THIS CAN ONLY BE TRUE IF IT IS AN IP/SPI PART
        FrequencyPlanner.MultiSynthTruncation.FRACTION_MAX = FrequencyPlanner.MultiSynthTruncation.SI5350_MAX

        ' Create the solver
        Dim findDividers As FrequencyPlanner.Si5350FindDividers
        ' The solver is given whether the crystal may be used (Not UseOnlyClkin), both input
        ' frequencies, a fresh read of OutputClocks and whether the package is the 10-pin MSOP (the solver's use10MSOP). OutputClocks
        ' builds a new list on each read, so this is a separate list from the one checked above.
        findDividers = New FrequencyPlanner.Si5350FindDividers(Not CtlInputConfig1.UseOnlyClkin, CtlInputConfig1.GetXtalFrequency, CtlInputConfig1.ClkinFrequency, OutputClocks, CtlInputConfig1.CurrChipType.pkg = Si5351.Si535xDef.Package.MSOP10)

        ' With spread spectrum on, only the PLL-choices solver paths are used. The other branches
        ' below apply only when spread spectrum is off.
        If CtlInputConfig1.SSCOption = Si5351.Si5351DUT.SpreadDirection.Off Then

            ' No Spread Spectrum
            If CtlInputConfig1.UseOnlyClkin Then
                ' Check if the user is manually assigning output clocks
                If CtlOutClkAssign1.AutoOutputClkAssignmentEnabled Then

                    ' Get answer
                    findDividers.GetAnswer()
                Else
                    ' The manual-mode solver can throw. Its message is shown and the click ends,
                    ' with freqPlan left as the empty blocks created above.
                    Try
                        findDividers.GetAnswerManualMode()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        Exit Sub
                    End Try

                End If
            Else
                ' Using the crystal (maybe both)
                If (clkEnable Xor (clkin = 0 Or clkEnable) Xor (xtal = 0)) Then
                    ' Choose PLL... you only want to use one output 

                    ' Set to choose between the two plls in the solver
                    findDividers.Si5350SetEitherPLLLocation()

                    ' Tell the solver to use the Xtal
                    If (clkEnable Xor xtal) = 0 Then
                        ' Runs only when xtal equals clkEnable bit for bit. With enabled 0b101 and
                        ' xtal 0b101 the Xor is 0, so the crystal is used. With xtal 0b001 the Xor
                        ' is 0b100, so this call is skipped.
                        findDividers.Si5350useXtal()
                    End If
                    If CtlOutClkAssign1.AutoOutputClkAssignmentEnabled = True Then

                        ' Get answer
                        findDividers.GetAnswer()
                    Else
                        Try
                            findDividers.GetAnswerManualMode()
                        Catch ex As Exception
                            MsgBox(ex.Message)
                            Exit Sub
                        End Try
                    End If
                Else
                    ' double check.... if you can only use one output at all, you know you have a locked plan
                    If CtlOutClkAssign1.AutoOutputClkAssignmentEnabled = True Then
                        ' Reached when the bit-pattern test above fails, so the solver picks PLLs
                        ' per output rather than being steered to one.
                        findDividers.GetAnswerWithPLLChoices()
                    Else
                        Try
                            findDividers.GetAnswerWithPLLChoicesManualMode()
                        Catch ex As Exception
                            MsgBox(ex.Message)
                            Exit Sub
                        End Try
                    End If
                End If
            End If
        Else
            ' The spread spectrum path uses the same automatic-or-manual choice as the crystal
            ' path, again catching manual-mode exceptions.
            If CtlOutClkAssign1.AutoOutputClkAssignmentEnabled = True Then
                findDividers.GetAnswerWithPLLChoices()
            Else
                Try
                    findDividers.GetAnswerWithPLLChoicesManualMode()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
            End If
        End If

        ' The solver found neither plan, so nothing is stored and no event is raised.
        If (IsNothing(findDividers.device.planA) And IsNothing(findDividers.device.planB)) Then
            MsgBox("Sorry. The ClockBuilder could not create a plan for the given configuration. Please contact Contoso Tech Support for more information.", MsgBoxStyle.Exclamation, "ClockBuilder Status")
            Exit Sub
        End If

        ' Load capacitance, truncation and spread spectrum settings are applied to planA. planB
        ' below gets only load capacitance and truncation.
        If findDividers.device.planA IsNot Nothing Then

            ' Add cap info
            findDividers.device.planA.loadCap = CtlInputConfig1.LoadCap

            ' Truncate fraction, if necessary
            If FrequencyPlanner.PlanTruncation.IsTruncationNeeded(False, findDividers.device.planA) Then
                ' Run returns a plan that replaces the solver's planA, so everything read later,
                ' including GetCombinedClockList, sees the truncated values.
                findDividers.device.planA = FrequencyPlanner.PlanTruncation.Run(False, findDividers.device.planA)
            End If

            ' Add spread spectrum information
            If Not CtlInputConfig1.SSCOption = Si5351.Si5351DUT.SpreadDirection.Off Then
                findDividers.device.planA.sscDir = CtlInputConfig1.SSCOption
                findDividers.device.planA.spreadAmount = CtlInputConfig1.SSCAmount
            End If

        End If

        ' planB gets the same load capacitance and truncation handling as planA, but no spread
        ' spectrum fields are set on it.
        If findDividers.device.planB IsNot Nothing Then

            ' Add cap info
            findDividers.device.planB.loadCap = CtlInputConfig1.LoadCap

            ' Truncate fraction, if necessary
            If FrequencyPlanner.PlanTruncation.IsTruncationNeeded(False, findDividers.device.planB) Then
                findDividers.device.planB = FrequencyPlanner.PlanTruncation.Run(False, findDividers.device.planB)
            End If
        End If

        ' Update channel output information
        clkList = findDividers.device.GetCombinedClockList

        ' Every channel receives the combined list from both plans.
        CtlChannel0.SetAnswers(clkList)
        CtlChannel1.SetAnswers(clkList)
        CtlChannel2.SetAnswers(clkList)
        CtlChannel3.SetAnswers(clkList)
        CtlChannel4.SetAnswers(clkList)
        CtlChannel5.SetAnswers(clkList)
        CtlChannel6.SetAnswers(clkList)
        CtlChannel7.SetAnswers(clkList)

        ' Store the resulting plan
        freqPlan.planA = findDividers.device.planA
        freqPlan.planB = findDividers.device.planB
        ' OutputDrivers builds a new list from the channels' current driver settings.
        freqPlan.drivers = OutputDrivers
        ' Refreshes the dialog that ResetForm cleared at the start of the click.
        fViewPllParams.SetDetails(freqPlan)

        ' tell the EVB control module to use these settings
        RaiseEvent PushedApplyButton()


    End Sub

    ''' <summary>
    ''' Returns whatever freqPlan holds: Nothing before initialization, empty blocks after a failed
    ''' attempt, or the last stored or loaded plan.
    ''' </summary>
    Public ReadOnly Property FrequencyPlan() As FrequencyPlanner.Si5350Blocks
        Get
            Return freqPlan
        End Get
    End Property

    ''' <summary>
    ''' Passes the crystal enable state on to every channel, so all eight reference selectors agree.
    ''' </summary>
    Private Sub CtlInputConfig1_CrystalInputChanged(ByVal enableCrystal As Boolean) Handles CtlInputConfig1.CrystalInputEnabled
        CtlChannel0.SetReferenceControl(enableCrystal)
        CtlChannel1.SetReferenceControl(enableCrystal)
        CtlChannel2.SetReferenceControl(enableCrystal)
        CtlChannel3.SetReferenceControl(enableCrystal)

        CtlChannel4.SetReferenceControl(enableCrystal)
        CtlChannel5.SetReferenceControl(enableCrystal)
        CtlChannel6.SetReferenceControl(enableCrystal)
        CtlChannel7.SetReferenceControl(enableCrystal)

    End Sub

    ''' <summary>
    ''' Shows the plan and keeps it as the plan returned by FrequencyPlan.
    ''' </summary>
    Public Sub SetFrequencyPlan(ByVal freqPlan As FrequencyPlanner.Si5350Blocks)

        Me.freqPlan = freqPlan
        ' Updates the input settings from the plan before the channels are refreshed. Unlike
        ' btnGetPlan_Click, this path raises no event.
        CtlInputConfig1.SetInputParameters(freqPlan)

        fViewPllParams.SetDetails(freqPlan)

        ' Update channel output information
        Dim clkList As FrequencyPlanner.Si5350OutputClockList = freqPlan.GetCombinedClockList

        ' Each channel takes its answers from the plan's combined clock list and driver list, not
        ' from the solver.
        CtlChannel0.UpdateChannel(clkList, freqPlan.drivers)
        CtlChannel1.UpdateChannel(clkList, freqPlan.drivers)
        CtlChannel2.UpdateChannel(clkList, freqPlan.drivers)
        CtlChannel3.UpdateChannel(clkList, freqPlan.drivers)
        CtlChannel4.UpdateChannel(clkList, freqPlan.drivers)
        CtlChannel5.UpdateChannel(clkList, freqPlan.drivers)
        CtlChannel6.UpdateChannel(clkList, freqPlan.drivers)
        CtlChannel7.UpdateChannel(clkList, freqPlan.drivers)
    End Sub

    ''' <summary>
    ''' Every channel gets the same chip type and both input frequencies, so per-channel checks use
    ''' identical references.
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

    ''' <summary>
    ''' Passes the spread spectrum state on to every channel.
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

    Private Sub llViewPlanDetails_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llViewPlanDetails.LinkClicked
        ' Opens the dialog modally. It shows the details from the last SetDetails call, or a reset
        ' form if the last attempt failed after ResetForm.
        fViewPllParams.ShowDialog()
    End Sub

    ''' <summary>
    ''' The only place SaveToRegMap is raised.
    ''' </summary>
    Private Sub llSaveToRegMap_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        RaiseEvent SaveToRegMap()
    End Sub

    ''' <summary>
    ''' Clears the warning first, then sets it again only in manual mode, so switching back to
    ''' automatic removes it.
    ''' </summary>
    Private Sub CtlOutClkAssign1_OutClkAssignmentChanged(ByVal autoMode As Boolean) Handles CtlOutClkAssign1.OutClkAssignmentChanged
        lblJitterWarn.Text = ""
        If autoMode = False Then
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

    Private Sub pMain_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pMain.Paint
        ' Catch controls that may not be captured by the parent form's function.
        Dim DPI As Integer
        ' DpiX is a Single and is converted to Integer here. At 125% scaling it reads 120, which
        ' is not 96, so the labels switch to the 7-point font. This check runs on every paint, and
        ' nothing here restores the original fonts afterwards.
        DPI = e.Graphics.DpiX
        ' DPI basically represents the scale of the screen (via OS).  Using smaller fonts for anything but 96 (100% scale) screens.
        If DPI <> 96 Then
            lblPinName.Font = tFont
            lblEnableChannel.Font = tFont
            lblEnableSSC.Font = tFont
            lblError.Font = tFont
            lblOutputFreq.Font = tFont
            lblPin.Font = tFont
            lblReference.Font = tFont
        End If

    End Sub


End Class
