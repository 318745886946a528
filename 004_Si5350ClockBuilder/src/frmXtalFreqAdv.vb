' Lets the user choose a 25 or 27 MHz crystal and a ppm offset, shows the resulting frequency in
' MHz, and returns it in Hz as a RationalFraction. SetNewFrequency preloads the controls from a
' known frequency. Spinner or crystal changes recompute the shown result through GetAnswer, and OK
' stores that result for NewOutputFrequencyHz.
Imports FrequencyPlanner

Public Class frmXtalFreqAdv

#Region "Private members"

    ''' <summary>
    ''' Written by SetNewFrequency and again on OK, so after Cancel it keeps whatever
    ''' SetNewFrequency stored.
    ''' </summary>
    Private _newFrequencyHz As FrequencyPlanner.RationalFraction

    ''' <summary>
    ''' Nine decimals of MHz shows the frequency down to a thousandth of a hertz.
    ''' </summary>
    Private Const PRINT_DIGIT_COUNT As String = "F9"

#End Region

#Region "Methods"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        '' Add any initialization after the InitializeComponent() call.
        With cbxXtalB.Items
            .Add("25 MHz")
            .Add("27 MHz")
        End With

        ' 27 MHz is the default; setting the index also fires the recompute handler.
        cbxXtalB.SelectedIndex = 1

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim frac = GetAnswer()
        Dim dbl = frac.ConvertToDouble() / 1000000
        _newFrequencyHz = frac
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' If the frequency lies within 500 ppm of 25 or 27 MHz, that crystal is selected and the
    ''' spinner gets the signed offset; otherwise only the text and stored value change.
    ''' </summary>
    Public Sub SetNewFrequency(ByVal xtalFreq As FrequencyPlanner.RationalFraction)

        'Default to positive sign multiplier
        Dim plusMultiplier As Double
        plusMultiplier = 1

        'SUPPORT ADVANCED XTAL INPUT FREQUENCY ENTRY
        Dim mhz As Double
        mhz = (xtalFreq / 1000000D).ConvertToDouble()

        '25 MHz
        If xtalFreq >= New FrequencyPlanner.RationalFraction(24987500) And xtalFreq <= New FrequencyPlanner.RationalFraction(25012500) Then
            cbxXtalB.SelectedIndex = 0
            'Set value exactly
            If xtalFreq = New FrequencyPlanner.RationalFraction(25000000) Then
                'Set selected frequency as default
                _newFrequencyHz = xtalFreq
                tbxRatioAnswer.Text = (xtalFreq.ConvertToDouble / 1000000).ToString(PRINT_DIGIT_COUNT)
            Else
                If xtalFreq < New FrequencyPlanner.RationalFraction(25000000) Then
                    plusMultiplier = -1
                End If
                'Get absolute difference from current in MHz, save in RationalFraction
                Dim deltaHz As RationalFraction
                deltaHz = New RationalFraction(System.Math.Abs(xtalFreq.ConvertToDouble() - 25000000) / 1000000)
                'Get ratio by dividing by the nominal frequency in MHz
                Dim ratio As RationalFraction
                ' The MHz offset divided by 25, times 1,000,000, gives ppm: 25,000,250 Hz gives
                ' 0.00025 / 25 × 1,000,000 = 10.
                ratio = RationalFraction.divide(deltaHz, New RationalFraction(25))

                ' Setting the spinner fires the recompute handler; the sign restores direction, so
                ' 24,999,750 Hz gives -10.
                nudRatioNum.Value = CDec(CDbl(RationalFraction.multiply(ratio, New RationalFraction(1000000)).ConvertToDecimal()) * plusMultiplier)
            End If
        End If

        '27 MHz
        If xtalFreq >= New FrequencyPlanner.RationalFraction(26986500) And xtalFreq <= New FrequencyPlanner.RationalFraction(27013500) Then
            cbxXtalB.SelectedIndex = 1
            'Set value exactly
            If xtalFreq = New FrequencyPlanner.RationalFraction(27000000) Then
                'Set selected frequency as default
                _newFrequencyHz = xtalFreq
                tbxRatioAnswer.Text = (xtalFreq.ConvertToDouble / 1000000).ToString(PRINT_DIGIT_COUNT)
            Else
                If xtalFreq < New FrequencyPlanner.RationalFraction(27000000) Then
                    plusMultiplier = -1
                End If
                'Get absolute difference from current in MHz, save in RationalFraction
                Dim deltaHz As RationalFraction
                deltaHz = New RationalFraction(System.Math.Abs(xtalFreq.ConvertToDouble() - 27000000) / 1000000)
                'Get ratio by dividing by the nominal frequency in MHz
                Dim ratio As RationalFraction
                ratio = RationalFraction.divide(deltaHz, New RationalFraction(27))

                nudRatioNum.Value = CDec(CDbl(RationalFraction.multiply(ratio, New RationalFraction(1000000)).ConvertToDecimal()) * plusMultiplier)
            End If
        End If

        ' Runs last so the box shows the given frequency rather than the value the handler rebuilt
        ' from the spinner.
        tbxRatioAnswer.Text = (xtalFreq.ConvertToDouble / 1000000).ToString(PRINT_DIGIT_COUNT)

        _newFrequencyHz = xtalFreq
    End Sub
    Public ReadOnly Property NewOutputFrequencyHz() As FrequencyPlanner.RationalFraction
        Get
            Return _newFrequencyHz
        End Get
    End Property

    ''' <summary>
    ''' Index 0 selects 25 MHz and 1 selects 27 MHz.
    ''' </summary>
    Public Sub SetXTALFreqSelection(ByVal index As Byte)
        cbxXtalB.SelectedIndex = index
    End Sub

    Public Sub SetFreqList()
        Me.Size = New Size(592, 384)
    End Sub

    Private Sub frmAddFreq_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()
    End Sub

    ''' <summary>
    ''' Computes crystal × (1 ± ppm / 1,000,000) exactly: 27 MHz with a spinner of 20 adds
    ''' 27,000,000 × 20 / 1,000,000 = 540 Hz, giving 27,000,540 Hz.
    ''' </summary>
    Private Function GetAnswer() As FrequencyPlanner.RationalFraction

        Dim freqHz As FrequencyPlanner.RationalFraction
        Dim ans As RationalFraction, myMHz As RationalFraction
        Dim myOperator As FrequencyPlanner.RationalFraction
        Dim mult As Integer, xtalMHz As RationalFraction

        'XTAL frequency as rational number
        If cbxXtalB.SelectedIndex = 0 Then
            ' Values are in hertz; any index but 0 takes 27 MHz.
            xtalMHz = New FrequencyPlanner.RationalFraction(25000000)            '25 MHz
        Else
            xtalMHz = New FrequencyPlanner.RationalFraction(27000000)            '27 MHz
        End If

        'One million Hz rational number
        myMHz = New RationalFraction(1000000)
        ' CInt rounds the magnitude to a whole number; the sign is applied below by choosing add
        ' or subtract.
        mult = CInt(System.Math.Abs(nudRatioNum.Value))

        myOperator = RationalFraction.divide(New RationalFraction(CLng(mult)), myMHz)

        freqHz = RationalFraction.multiply(xtalMHz, myOperator)

        'Apply addition if the multiplier is positive
        If nudRatioNum.Value >= 0 Then
            ans = RationalFraction.add(freqHz, xtalMHz)
        Else
            'Else, subtract to create difference
            ans = RationalFraction.subtract(xtalMHz, freqHz)
        End If

        Return ans
    End Function

    ''' <summary>
    ''' The clamp keeps GetAnswer within ±500 ppm; assigning Value re-raises ValueChanged, which
    ''' then passes the clamp.
    ''' </summary>
    Private Sub nudRatioNum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudRatioNum.Leave, nudRatioNum.ValueChanged, cbxXtalB.SelectedIndexChanged
        'Force correct value if exceeding min/max value
        If nudRatioNum.Value < -500 Then
            nudRatioNum.Value = -500
        End If

        If nudRatioNum.Value > 500 Then
            nudRatioNum.Value = 500
        End If

        ' GetAnswer returns hertz, shown here in MHz.
        tbxRatioAnswer.Text = (GetAnswer().ConvertToDouble() / 1000000).ToString(PRINT_DIGIT_COUNT)

    End Sub


#End Region

End Class
