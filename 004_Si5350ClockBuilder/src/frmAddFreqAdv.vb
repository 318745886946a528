''' <summary>
''' Dialog for entering one frequency, either a CLKIN input frequency or a clock output frequency,
''' kept as a RationalFraction in Hz so that fractional ratios stay exact. The caller first calls
''' SetFreqList for input mode, or SetInputFrequencies (and for outputs SetOutputClkAssignmentMode)
''' to fill the choice list and record the XTAL and CLKIN sources. The combo box index then picks
''' which entry panel is shown and how GetAnswer turns its controls into Hz, while the change
''' handlers show a live preview in MHz. OK checks the range for the mode and stores the value only
''' when it passes; the caller reads NewOutputFrequencyHz and the driver properties after the dialog
''' closes with OK.
''' </summary>
Public Class frmAddFreqAdv
    'The frequency the user requests the output to be... will be the new frequency
    Private _newFrequencyHz As FrequencyPlanner.RationalFraction
    ''' <summary>
    ''' A value of zero Hz here, or in _xtalFreqHz, means that source is absent; the selection
    ''' handler and GetAnswer test for that to decide which source a ratio multiplies.
    ''' </summary>
    Private _clkinFreqHz As FrequencyPlanner.RationalFraction
    Private _xtalFreqHz As FrequencyPlanner.RationalFraction
    ''' <summary>
    ''' True after SetFreqList and False after SetInputFrequencies; btnOK_Click uses it to choose
    ''' the 10–100 MHz input check or the output limits.
    ''' </summary>
    Private _forInputFreq As Boolean
    Private _channelNumber As Byte
    ''' <summary>
    ''' Combined with _channelNumber: in manual assignment, channels 6 and 7 get a 150 MHz ceiling
    ''' and no phase offset.
    ''' </summary>
    Private _autoOutClkAssignment As Boolean

    ''' <summary>
    ''' Chooses which one of the four entry panels SetPanelVisible shows.
    ''' </summary>
    Private Enum InputType
        FreqOnly
        RatioOnly
        FreqAndRatio
        RatioMultiply
    End Enum


    Private Const START_INDEX As Byte = 4
    Private Const INPUT_FREQ_INDEX As Byte = 3
    ''' <summary>
    ''' Positions in cbxFreqInputChoice, which both setup methods fill in the same order for their
    ''' first three entries; index 3 exists only when SetInputFrequencies adds a ratio option.
    ''' </summary>
    Private Const JUST_FREQ_INDEX As Byte = 0
    Private Const JUST_RATIO_INDEX As Byte = 1
    Private Const RATIO_MULTIPLY_INDEX As Byte = 2

    ''' <summary>
    ''' Nine decimal places, so MHz previews show down to the millihertz.
    ''' </summary>
    Private Const PRINT_DIGIT_COUNT As String = "F9"

    ''' <summary>
    ''' Output limits in MHz, compared against the value after it is converted from Hz.
    ''' </summary>
    Private Const MIN_OUT As Double = 0.008
    Private Const MAX_OUT As Double = 200

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        With cbxDriveState.Items
            .Add("Low")
            .Add("High")
            .Add("High Z")
        End With
        ' Starts on "Low", the first entry; DriverDisableState maps this index directly to the
        ' byte value.
        cbxDriveState.SelectedIndex = 0

        With cbxDriveStrength.Items
            .Add("00: 2mA")
            .Add("01: 4mA")
            .Add("10: 6mA(85Ω)")
            .Add("11: 8mA(50Ω),default")
        End With
        ' Index 3 is the 8 mA entry, and DriveStrength returns the index, so 0–3 match the two-bit
        ' codes in the item text.
        cbxDriveStrength.SelectedIndex = 3

    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim newFreq As FrequencyPlanner.RationalFraction

        ' Plain frequency entry is in MHz, so 12.5 becomes 12,500,000 Hz; every other choice is
        ' built by GetAnswer.
        If (cbxFreqInputChoice.SelectedIndex = JUST_FREQ_INDEX) Then
            newFreq = New FrequencyPlanner.RationalFraction(nudFreq.Value * (1000000))
        Else
            newFreq = GetAnswer()
        End If

        Dim freq_mhz = newFreq.ConvertToDouble() / (1000000)

        If (_forInputFreq) Then
            ' Input mode accepts only 10 to 100 MHz inclusive, so 9.999 is rejected and 10.0
            ' passes.
            If ((freq_mhz < 10.0) Or (freq_mhz > 100.0)) Then
                MsgBox("The CLKIN frequency must be between 10 and 100MHz.", MsgBoxStyle.Information, "ClockBuilder Desktop")
                Exit Sub
            End If
        Else
            Dim check As Double = MAX_OUT
            ' Channels 6 and 7 in manual assignment have a lower ceiling: 160 MHz on channel 7 is
            ' rejected here, but with automatic assignment it passes against 200.
            If (Not _autoOutClkAssignment And ((_channelNumber = 6) Or (_channelNumber = 7))) Then check = 150.0
            If ((MIN_OUT > freq_mhz) Or (freq_mhz > check)) Then
                Dim fmt As String = "The output frequency must be between {0}MHz and {1}MHz."
                MsgBox(String.Format(fmt, MIN_OUT, check), MsgBoxStyle.Information, "ClockBuilder Desktop")
                Exit Sub
            End If
        End If

        ' The result is stored only after validation, so a rejected entry leaves the earlier value
        ' and the dialog stays open.
        _newFrequencyHz = newFreq
        Me.DialogResult = Global.System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Global.System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public ReadOnly Property NewOutputFrequencyHz() As FrequencyPlanner.RationalFraction
        Get
            NewOutputFrequencyHz = _newFrequencyHz
        End Get
    End Property

    ''' <summary>
    ''' Shows the value in nudFreq in MHz; the converted decimal must lie within that control's
    ''' Minimum and Maximum, or setting Value throws.
    ''' </summary>
    Public Sub SetNewFrequencyHz(ByVal freq As FrequencyPlanner.RationalFraction)
        _newFrequencyHz = freq
        nudFreq.Value = (freq / 1000000).ConvertToDecimal
    End Sub

    ''' <summary>
    ''' Sets up output mode. The fourth entry depends on the chip mode: VCXO and Generator get an
    ''' XTAL ratio at index 3. PLL gets a CLKIN ratio at index 3, plus an XTAL ratio at index 4 only
    ''' when xtalFreq is nonzero.
    ''' </summary>
    Public Sub SetInputFrequencies(ByVal channelNumber As Byte, ByVal chipType As Si5351.Si535xDef, ByVal xtalFreq As FrequencyPlanner.RationalFraction, ByVal clkinFreq As FrequencyPlanner.RationalFraction)
        _forInputFreq = False
        lblNote.Visible = True
        gbxFeatures.Visible = True

        cbxFreqInputChoice.Items.Clear()
        cbxFreqInputChoice.Items.Add("Enter frequency")
        cbxFreqInputChoice.Items.Add("Enter frequency as a fraction")
        cbxFreqInputChoice.Items.Add("Enter frequency and clock multiplication ratio")
        ' Setting the index raises SelectedIndexChanged, so the plain frequency panel is shown
        ' before the extra entries are added.
        cbxFreqInputChoice.SelectedIndex = 0

        _xtalFreqHz = xtalFreq
        _clkinFreqHz = clkinFreq
        _channelNumber = channelNumber

        If (chipType.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.VCXO) Or
           (chipType.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.Generator) Then
            cbxFreqInputChoice.Items.Add("Enter clock multiplication ratio in relation to XTAL")
        ElseIf (chipType.mode = FrequencyPlanner.Si5350FindDividers.Si5350Mode.PLL) Then
            cbxFreqInputChoice.Items.Add("Enter clock multiplication ratio in relation to CLKIN")
            If (xtalFreq.ConvertToDouble() <> 0.0) Then
                cbxFreqInputChoice.Items.Add("Enter clock multiplication ratio in relation to XTAL")
            End If
        End If

    End Sub

    Public Sub SetChannelNumber(ByVal channelNumber As Byte)
        _channelNumber = channelNumber
    End Sub

    ''' <summary>
    ''' Reads _channelNumber, so SetChannelNumber or SetInputFrequencies has to run first for the
    ''' channel 6/7 rule to apply.
    ''' </summary>
    Public Sub SetOutputClkAssignmentMode(ByVal autoMode As Boolean)
        _autoOutClkAssignment = autoMode

        lblNote.Visible = True
        Label19.Visible = True
        nudPhaseOffset.Visible = True

        If (Not autoMode And ((_channelNumber = 6) Or (_channelNumber = 7))) Then
            lblNote.Visible = False
            nudPhaseOffset.Visible = False
            ' Zeroing the hidden control makes InitialPhaseOffset_ns report 0 for these channels
            ' rather than an older value.
            nudPhaseOffset.Value = 0
            Label19.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Sets up input mode. It hides the output driver features, shrinks the form and offers only
    ''' the three entries that do not use a reference source, so indices 3 and 4 cannot be chosen.
    ''' </summary>
    Public Sub SetFreqList()
        _forInputFreq = True
        gbxFeatures.Visible = False
        lblNote.Visible = False

        Me.Size = New Size(592, 384)
        cbxFreqInputChoice.Items.Clear()
        cbxFreqInputChoice.Items.Add("Enter frequency")
        cbxFreqInputChoice.Items.Add("Enter frequency as a fraction")
        cbxFreqInputChoice.Items.Add("Enter frequency and clock multiplication ratio")

        cbxFreqInputChoice.SelectedIndex = 0

    End Sub

    Private Sub frmAddFreq_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'show dialog at form that started it
        Me.CenterToParent()
        ' Selects as many characters as the value has when printed with nine decimals, so typing
        ' replaces the number shown.
        nudFreq.Select(0, nudFreq.Value.ToString(PRINT_DIGIT_COUNT).Length())
        nudFreq.Focus()
    End Sub

    Private Sub cbxFreqInputChoice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxFreqInputChoice.SelectedIndexChanged

        If (cbxFreqInputChoice.SelectedIndex = JUST_FREQ_INDEX) Then
            SetPanelVisible(InputType.FreqOnly)
        ElseIf (cbxFreqInputChoice.SelectedIndex = INPUT_FREQ_INDEX) Then
            SetPanelVisible(InputType.FreqAndRatio)
            ' Shows the same source that GetAnswer uses at this index: CLKIN when XTAL is zero,
            ' XTAL when CLKIN is zero, and CLKIN when both are set.
            If (_xtalFreqHz.ConvertToDouble() = 0.0) Then tbxSource.Text = (_clkinFreqHz.ConvertToDouble() / 1000000).ToString(PRINT_DIGIT_COUNT)
            If (_clkinFreqHz.ConvertToDouble() = 0.0) Then tbxSource.Text = (_xtalFreqHz.ConvertToDouble() / 1000000).ToString(PRINT_DIGIT_COUNT)
            If ((_xtalFreqHz.ConvertToDouble <> 0.0) And (_clkinFreqHz.ConvertToDouble() <> 0.0)) Then tbxSource.Text = (_clkinFreqHz.ConvertToDouble() / 1000000).ToString(PRINT_DIGIT_COUNT)
        ElseIf (cbxFreqInputChoice.SelectedIndex = JUST_RATIO_INDEX) Then
            SetPanelVisible(InputType.RatioOnly)
        ElseIf (cbxFreqInputChoice.SelectedIndex = RATIO_MULTIPLY_INDEX) Then
            SetPanelVisible(InputType.RatioMultiply)
        Else
            ' Every index above 3 falls here and uses the XTAL frequency, matching the final
            ' branch of GetAnswer.
            SetPanelVisible(InputType.FreqAndRatio)
            tbxSource.Text = (_xtalFreqHz.ConvertToDouble() / 1000000).ToString(PRINT_DIGIT_COUNT)
        End If

    End Sub

    Private Sub nudNumerator_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudNumerator.ValueChanged, nudNumerator.Leave
        ' A zero denominator shows "NAN" and skips GetAnswer, so the ratio is never divided by
        ' zero for the preview; the same guard is repeated in the handlers below.
        If (nudDenominator.Value = 0) Then
            tbxAnswer.Text = "NAN"
        Else
            tbxAnswer.Text = (GetAnswer().ConvertToDouble() / 1000000).ToString(PRINT_DIGIT_COUNT)
        End If
    End Sub
    Private Sub nudDenominator_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudDenominator.ValueChanged, nudDenominator.Leave
        If (nudDenominator.Value = 0) Then
            tbxAnswer.Text = "NAN"
        Else
            tbxAnswer.Text = (GetAnswer().ConvertToDouble() / 1000000).ToString(PRINT_DIGIT_COUNT)
        End If
    End Sub

    ''' <summary>
    ''' Turns the current panel's inputs into Hz for the selected index. With no selection it
    ''' returns a default-constructed fraction.
    ''' </summary>
    Private Function GetAnswer() As FrequencyPlanner.RationalFraction
        If (cbxFreqInputChoice.SelectedIndex = -1) Then Return New FrequencyPlanner.RationalFraction()

        If (cbxFreqInputChoice.SelectedIndex = INPUT_FREQ_INDEX) Then
            ' Ratio times source: numerator 32 and denominator 5 on a 25 MHz CLKIN give 25,000,000
            ' × 32/5 = 160,000,000 Hz.
            Dim ratio As FrequencyPlanner.RationalFraction = FrequencyPlanner.RationalFraction.divide(New FrequencyPlanner.RationalFraction(nudNumerator.Value), New FrequencyPlanner.RationalFraction(nudDenominator.Value))
            If (_xtalFreqHz.ConvertToDouble() = 0.0) Then Return FrequencyPlanner.RationalFraction.multiply(_clkinFreqHz, ratio) 'Forcing clkin
            If (_clkinFreqHz.ConvertToDouble() = 0.0) Then Return FrequencyPlanner.RationalFraction.multiply(_xtalFreqHz, ratio) 'Forcing xtal
            If ((_xtalFreqHz.ConvertToDouble() <> 0.0) And (_clkinFreqHz.ConvertToDouble() <> 0.0)) Then Return FrequencyPlanner.RationalFraction.multiply(_clkinFreqHz, ratio) 'Just assume clkin?
        ElseIf (cbxFreqInputChoice.SelectedIndex = JUST_RATIO_INDEX) Then
            ' A zero numerator means no fractional part, so only the whole MHz count is used and
            ' the denominator is never read.
            If (nudRatioNum.Value = 0) Then
                Return New FrequencyPlanner.RationalFraction(nudRatioWhole.Value * 1000000) 'Force just whole number
            Else
                'radio buttons...we'll always do this one.
                Dim ratio As FrequencyPlanner.RationalFraction = FrequencyPlanner.RationalFraction.divide(New FrequencyPlanner.RationalFraction(nudRatioNum.Value), New FrequencyPlanner.RationalFraction(nudRatioDen.Value))
                ' Whole part plus fraction, in MHz, then scaled to Hz: 25 + 1/4 gives 25.25 ×
                ' 1,000,000 = 25,250,000 Hz.
                Dim val As FrequencyPlanner.RationalFraction = FrequencyPlanner.RationalFraction.add(ratio, New FrequencyPlanner.RationalFraction(nudRatioWhole.Value))
                Return FrequencyPlanner.RationalFraction.multiply(New FrequencyPlanner.RationalFraction(1000000), val)

            End If

        ElseIf (cbxFreqInputChoice.SelectedIndex = RATIO_MULTIPLY_INDEX) Then
            'base * (num/den)
            Return FrequencyPlanner.RationalFraction.multiply(New FrequencyPlanner.RationalFraction(nudMultiplyFreq.Value * 1000000),
                                                    FrequencyPlanner.RationalFraction.divide(New FrequencyPlanner.RationalFraction(nudMultiplyNum.Value),
                                                                                   New FrequencyPlanner.RationalFraction(nudMultiplyDen.Value)))

        Else
            ' Reached for index 4 and for index 3 in PLL mode is excluded above, so the ratio
            ' multiplies the stored XTAL frequency.
            Dim ratio As FrequencyPlanner.RationalFraction = FrequencyPlanner.RationalFraction.divide(New FrequencyPlanner.RationalFraction(nudNumerator.Value), New FrequencyPlanner.RationalFraction(nudDenominator.Value))
            Return FrequencyPlanner.RationalFraction.multiply(_xtalFreqHz, ratio)
        End If

    End Function

    ''' <summary>
    ''' Exactly one of the four panels is visible after each call, so the controls that GetAnswer
    ''' reads are the ones on screen.
    ''' </summary>
    Private Sub SetPanelVisible(ByVal panel As InputType)
        If (panel = InputType.FreqOnly) Then
            PanelFreqAndRatio.Visible = False
            PanelFreqOnly.Visible = True
            PanelRatioOnly.Visible = False
            PanelMultiply.Visible = False
        ElseIf (panel = InputType.RatioOnly) Then
            PanelFreqAndRatio.Visible = False
            PanelFreqOnly.Visible = False
            PanelRatioOnly.Visible = True
            PanelMultiply.Visible = False
        ElseIf (panel = InputType.FreqAndRatio) Then
            PanelFreqAndRatio.Visible = True
            PanelFreqOnly.Visible = False
            PanelRatioOnly.Visible = False
            PanelMultiply.Visible = False
        ElseIf (panel = InputType.RatioMultiply) Then
            PanelFreqAndRatio.Visible = False
            PanelFreqOnly.Visible = False
            PanelRatioOnly.Visible = False
            PanelMultiply.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the fraction preview when the whole-number part changes or loses focus, with the
    ''' same zero-denominator guard as the other ratio fields.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudRatioWhole.Leave, nudRatioWhole.ValueChanged
        If (nudRatioDen.Value = 0) Then
            tbxRatioAnswer.Text = "NAN"
        Else
            tbxRatioAnswer.Text = (GetAnswer().ConvertToDouble() / 1000000).ToString(PRINT_DIGIT_COUNT)
        End If
    End Sub

    Private Sub nudRatioNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudRatioNum.Leave, nudRatioNum.ValueChanged
        If (nudRatioDen.Value = 0) Then
            tbxRatioAnswer.Text = "NAN"
        Else
            tbxRatioAnswer.Text = (GetAnswer().ConvertToDouble() / 1000000).ToString(PRINT_DIGIT_COUNT)
        End If
    End Sub

    Private Sub nudRatioDen_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudRatioDen.Leave, nudRatioDen.ValueChanged
        If (nudRatioDen.Value = 0) Then
            tbxRatioAnswer.Text = "NAN"
        Else
            tbxRatioAnswer.Text = (GetAnswer().ConvertToDouble() / 1000000).ToString(PRINT_DIGIT_COUNT)
        End If
    End Sub

    ''' <summary>
    ''' One handler covers all three multiply inputs and shows base MHz × num/den, for example 25 ×
    ''' 32/5 = 160.000000000.
    ''' </summary>
    Private Sub nudMultiplyFreq_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudMultiplyFreq.ValueChanged, nudMultiplyNum.ValueChanged, nudMultiplyDen.ValueChanged
        lblMulitply.Text = (GetAnswer().ConvertToDouble() / 1000000).ToString(PRINT_DIGIT_COUNT)
    End Sub

    ''' <summary>
    ''' Recomputes the multiply preview on demand by calling the shared change handler.
    ''' </summary>
    Private Sub btnMultiplyUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMultiplyUpdate.Click
        nudMultiplyFreq_ValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' The driver's disableState is used directly as a combo index: 0 Low, 1 High, 2 High Z.
    ''' </summary>
    Public Sub SetParameters(ByVal drv As FrequencyPlanner.Si5350OutputDriver)
        cbxDriveState.SelectedIndex = drv.disableState
        cbxInvert.Checked = drv.invert

    End Sub

    Public Property DriverInvert() As Boolean
        Get
            Return cbxInvert.Checked
        End Get
        Set(ByVal value As Boolean)
            cbxInvert.Checked = value
        End Set
    End Property

    Public Property DriverDisableState() As Byte
        Get
            Return cbxDriveState.SelectedIndex
        End Get
        Set(ByVal value As Byte)
            ' Values past the last item are ignored and the current selection is kept.
            If (value < cbxDriveState.Items.Count) Then cbxDriveState.SelectedIndex = value
        End Set
    End Property

    Public Property InitialPhaseOffset_ns() As Double
        Get
            Return nudPhaseOffset.Value
        End Get
        Set(ByVal value As Double)
            ' Offsets outside ±45 ns are ignored and the control keeps its current value; the
            ' boundaries themselves are accepted.
            If ((value > 45.0) Or (value < -45.0)) Then Exit Property
            nudPhaseOffset.Value = value
        End Set
    End Property

    Public Property DriveStrength() As Byte
        Get
            Return cbxDriveStrength.SelectedIndex
        End Get
        Set(ByVal value As Byte)
            ' Expects 0–3. The setter has no range check, unlike DriverDisableState.
            cbxDriveStrength.SelectedIndex = value
        End Set
    End Property

    Private Sub nudDenominator_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub nudNumerator_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
