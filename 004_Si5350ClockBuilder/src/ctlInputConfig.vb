' A user control that gathers a clock chip's input settings: crystal frequency and load
' capacitance, CLKIN frequency, VCXO pull range and spread spectrum. It shows one of three panels,
' picked by the mode of the chip type passed to SetChipOption. The mode-dependent members read
' chipType, which only SetChipOption assigns, and the helper dialogs exist only after Load has
' run. Frequencies are kept as RationalFraction fields. Edits are passed on to the host through
' the InputFreqChanged, CrystalInputEnabled, SpreadSpectrumChanged and PullRangeDisabled events,
' while the Set methods update the controls without raising InputFreqChanged.
Imports Si5351

Imports FrequencyPlanner.Si5350FindDividers

Public Class ctlInputConfig

    ''' <summary>
    ''' Its mode selects the panel: the A controls for Generator, B for VCXO, C for PLL.
    ''' </summary>
    Dim chipType As Si535xDef
    Dim xtalFreqA As New FrequencyPlanner.RationalFraction(27000000)
    Dim xtalFreqB As New FrequencyPlanner.RationalFraction(27000000)
    Dim xtalFreqC As New FrequencyPlanner.RationalFraction(27000000)
    ''' <summary>
    ''' xtalFreq is the crystal value that GetXtalFrequency reports, while the A, B and C fields
    ''' hold each panel's copy; all of them start at 27 MHz.
    ''' </summary>
    Dim xtalFreq As New FrequencyPlanner.RationalFraction(27000000)
    Dim clkinFreq As New FrequencyPlanner.RationalFraction(27000000)


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        With cbxCLA.Items()
            .Add("0 pf")
            .Add("6 pf")
            .Add("8 pf")
            .Add("10 pf")
        End With
        ' Index 3 selects "10 pf". LoadCap returns the index rather than picofarads, so the item
        ' order is part of the contract.
        cbxCLA.SelectedIndex = 3

        With cbxCLB.Items()
            .Add("0 pf")
            .Add("6 pf")
            .Add("8 pf")
            .Add("10 pf")
        End With
        cbxCLB.SelectedIndex = 3

        With cbxCLC.Items()
            .Add("0 pf")
            .Add("6 pf")
            .Add("8 pf")
            .Add("10 pf")
        End With
        cbxCLC.SelectedIndex = 3

        ' This item order is the index mapping that SetPullRange, GetKv and PullRangeVCXOParam
        ' rely on, with index 4 meaning disabled; the default index 1 is ±120 ppm.
        With CbxPullRange.Items()
            .Add("± " & 240 & "ppm")
            .Add("± " & 120 & "ppm")
            .Add("± " & 60 & "ppm")
            .Add("± " & 30 & "ppm")
            .Add("Disabled")
        End With
        CbxPullRange.SelectedIndex = 1

        pXtalOnly.Visible = False
        pXtalClkin.Visible = False

    End Sub

    ''' <summary>
    ''' These stay Nothing until Load runs, so SetClkinFrequency, SetXtalFrequency, the SSC
    ''' properties and the spread setters need Load first.
    ''' </summary>
    Dim frmSSC As frmConfigSSC
    Dim fGetFreq As frmAddFreqAdv
    Dim fGetXtalFreq As frmXtalFreqAdv

    ''' <summary>
    ''' Hides all three panels, then shows the one for the mode; a mode other than these three
    ''' leaves every panel hidden.
    ''' </summary>
    Public Sub SetChipOption(chipType As Si535xDef)
        Me.chipType = chipType
        pXtalOnly.Visible = False
        pXtalClkin.Visible = False
        pVcxo.Visible = False
        If chipType.mode = Si5350Mode.Generator Then
            pXtalOnly.Visible = True

        ElseIf chipType.mode = Si5350Mode.PLL Then
            pXtalClkin.Visible = True

        ElseIf chipType.mode = Si5350Mode.VCXO Then
            pVcxo.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Shows Hz as MHz with nine decimals in the current culture, e.g. 27000000 gives
    ''' "27.000000000".
    ''' </summary>
    Private Shared Function PrintFreq(ByVal freqHz As FrequencyPlanner.RationalFraction) As String
        Dim s As String
        s = (freqHz.ConvertToDouble / 1000000).ToString("F9")

        Return s
    End Function

    Private Shared Function PrintFreq(ByVal freqHz As Double) As String
        Dim s As String
        s = (freqHz / 1000000).ToString("F9")
        Return s
    End Function
    Private Sub ctlInputConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frmSSC = New frmConfigSSC
        fGetFreq = New frmAddFreqAdv
        fGetXtalFreq = New frmXtalFreqAdv

        ' Fills the text boxes from the 27 MHz defaults set at declaration.
        tbxClkinFreqC.Text = PrintFreq(clkinFreq)
        tbxXtalC.Text = PrintFreq(xtalFreqC)
        tbxXtalB.Text = PrintFreq(xtalFreqB)
        tbxXtalA.Text = PrintFreq(xtalFreqA)
    End Sub

    ''' <summary>
    ''' Both SSC properties read the dialog's current state, so they reflect the last change made
    ''' there.
    ''' </summary>
    Public ReadOnly Property SSCOption As Si5351.Si5351DUT.SpreadDirection
        Get
            Return frmSSC.SpreadDirection
        End Get
    End Property

    Public ReadOnly Property SSCAmount As Double
        Get
            Return frmSSC.SpreadAmount
        End Get
    End Property

    ''' <summary>
    ''' xtalFreq is zero when a PLL chip uses CLKIN only, as GetXtalFrequency decides.
    ''' </summary>
    Public Event InputFreqChanged(chipType As Si535xDef, xtalFreq As FrequencyPlanner.RationalFraction, clkinFreq As FrequencyPlanner.RationalFraction)

    Private Sub btnConfigClkin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigClkin.Click
        ' The dialog's list is refreshed before each showing, and only OK commits the new CLKIN
        ' value and raises the event.
        fGetFreq.SetFreqList()
        If fGetFreq.ShowDialog() = Windows.Forms.DialogResult.OK Then
            clkinFreq = fGetFreq.NewOutputFrequencyHz
            tbxClkinFreqC.Text = PrintFreq(clkinFreq)
            RaiseEvent InputFreqChanged(chipType, GetXtalFrequency(), ClkinFrequency)
        End If
    End Sub

    ''' <summary>
    ''' Also presets the dialog so it opens on this value; no event is raised.
    ''' </summary>
    Public Sub SetClkinFrequency(ByVal clkinFreq As FrequencyPlanner.RationalFraction)
        Me.clkinFreq = clkinFreq
        tbxClkinFreqC.Text = PrintFreq(Me.clkinFreq)
        fGetFreq.SetNewFrequencyHz(Me.clkinFreq)
    End Sub

    ''' <summary>
    ''' xtalFreq is always set, but only the panel copy and text box for the current mode are
    ''' updated; the dialog is preset as well.
    ''' </summary>
    Public Sub SetXtalFrequency(ByVal xtalFreq As FrequencyPlanner.RationalFraction)
        Me.xtalFreq = xtalFreq

        If chipType.mode = Si5350Mode.Generator Then
            xtalFreqA = xtalFreq
            tbxXtalA.Text = PrintFreq(xtalFreq)
        ElseIf chipType.mode = Si5350Mode.VCXO Then
            xtalFreqB = xtalFreq
            tbxXtalB.Text = PrintFreq(xtalFreq)
        ElseIf chipType.mode = Si5350Mode.PLL Then
            xtalFreqC = xtalFreq
            tbxXtalC.Text = PrintFreq(xtalFreq)
        End If
        fGetXtalFreq.SetNewFrequency(xtalFreq)
    End Sub

    ''' <summary>
    ''' The strings must match exactly: "120" without ".0" falls to Case Else and selects Disabled.
    ''' </summary>
    Public Sub SetPullRange(ByVal pullRange As String)
        Select Case pullRange
            Case "240.0"
                CbxPullRange.SelectedIndex = 0
            Case "120.0"
                CbxPullRange.SelectedIndex = 1
            Case "60.0"
                CbxPullRange.SelectedIndex = 2
            Case "30.0"
                CbxPullRange.SelectedIndex = 3
            Case Else
                CbxPullRange.SelectedIndex = 4
        End Select

    End Sub


    Public ReadOnly Property ClkinFrequency As FrequencyPlanner.RationalFraction
        Get
            Return clkinFreq
        End Get
    End Property

    ''' <summary>
    ''' The combo index goes straight out: 0 for 240 ppm through 3 for 30 ppm, 4 for disabled.
    ''' </summary>
    Public ReadOnly Property PullRangeVCXOParam As Byte
        Get
            Return CbxPullRange.SelectedIndex
        End Get
    End Property


    ''' <summary>
    ''' Every branch returns xtalFreq, not a panel copy, except a PLL chip with the crystal
    ''' unchecked, which gets a zero fraction to mark the crystal unused.
    ''' </summary>
    Public Function GetXtalFrequency() As FrequencyPlanner.RationalFraction
        If chipType.mode = Si5350Mode.Generator Then
            Return xtalFreq
        ElseIf chipType.mode = Si5350Mode.PLL Then
            If UseOnlyClkin Then
                Return New FrequencyPlanner.RationalFraction(0)
            End If
            Return xtalFreq
        ElseIf chipType.mode = Si5350Mode.VCXO Then
            Return xtalFreq
        End If
        Return xtalFreq
    End Function

    ''' <summary>
    ''' Maps the selected index to ppm and converts it, e.g. index 2 gives 60 and
    ''' ConvertPullRangeToKv(60). With no selection PullRangeValue stays 0, the same as Disabled.
    ''' </summary>
    Public Function GetKv() As Double
        Dim Kv As Double
        Dim PullRangeValue As Double
        If CbxPullRange.SelectedIndex = 0 Then
            PullRangeValue = 240 'for 240 ppm
        ElseIf CbxPullRange.SelectedIndex = 1 Then
            PullRangeValue = 120 'for 120 ppm
        ElseIf CbxPullRange.SelectedIndex = 2 Then
            PullRangeValue = 60 'for 60 ppm
        ElseIf CbxPullRange.SelectedIndex = 3 Then
            PullRangeValue = 30 'for 30 ppm
        ElseIf CbxPullRange.SelectedIndex = 4 Then
            PullRangeValue = 0 'for disabled ppm
        End If

        Kv = Si5351.Si5351DUT.ConvertPullRangeToKv(PullRangeValue)

        Return Kv
    End Function
    ''' <summary>
    ''' Returns the load capacitance index, 0 to 3 for 0, 6, 8 or 10 pF, from the panel of the
    ''' current mode. In any other mode no Return runs and the Byte result is 0.
    ''' </summary>
    Public Function LoadCap() As Byte
        If chipType.mode = Si5350Mode.Generator Then
            Return cbxCLA.SelectedIndex
        ElseIf chipType.mode = Si5350Mode.PLL Then
            Return cbxCLC.SelectedIndex
        ElseIf chipType.mode = Si5350Mode.VCXO Then
            Return cbxCLB.SelectedIndex
        End If
    End Function

    Public Event CrystalInputEnabled(ByVal enableCrystal As Boolean)

    ''' <summary>
    ''' Greys out the crystal group and tells listeners; UseOnlyClkin reads the same check box
    ''' inverted.
    ''' </summary>
    Private Sub cbxEnableXtal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxEnableXtal.CheckedChanged
        If cbxEnableXtal.Checked Then
            gbxCrystal.Enabled = True
            RaiseEvent CrystalInputEnabled(True)
        Else
            gbxCrystal.Enabled = False
            RaiseEvent CrystalInputEnabled(False)
        End If
    End Sub

    Public ReadOnly Property UseOnlyClkin As Boolean
        Get
            Return Not cbxEnableXtal.Checked
        End Get
    End Property

    Public ReadOnly Property CurrChipType As Si535xDef
        Get
            Return chipType
        End Get
    End Property

    ''' <summary>
    ''' Restores the controls from a saved plan. planA is applied first, then planB only in PLL
    ''' mode, so a planB there overrides what planA set. Setting cbxEnableXtal.Checked can raise
    ''' CrystalInputEnabled through its handler, but InputFreqChanged is not raised.
    ''' </summary>
    Public Sub SetInputParameters(ByVal config As FrequencyPlanner.Si5350Blocks)
        Dim freq As Double

        If config.planA IsNot Nothing Then
            freq = config.planA.fin.ConvertToDouble

            If chipType.mode = Si5350Mode.Generator Then
                If config.planA.useCrystal Then
                    cbxCLA.SelectedIndex = config.planA.loadCap
                    ' Only 25, 26 and 27 MHz rewrite the text box; any other crystal value leaves
                    ' the old text while the fields still take the new value.
                    If freq = 25000000 Then
                        tbxXtalA.Text = "25.000000"
                    ElseIf freq = 26000000 Then
                        tbxXtalA.Text = "26.000000"
                    ElseIf freq = 27000000 Then
                        tbxXtalA.Text = "27.000000"
                    End If
                    xtalFreqA = config.planA.fin
                    xtalFreq = config.planA.fin
                    ' Spread settings come only from a crystal-based planA; planB never supplies
                    ' them.
                    frmSSC.SetParameters(config.planA)
                End If

            ElseIf chipType.mode = Si5350Mode.PLL Then
                If config.planA.useCrystal Then
                    cbxEnableXtal.Checked = True
                    cbxCLC.SelectedIndex = config.planA.loadCap
                    If freq = 25000000 Then
                        tbxXtalC.Text = "25.000000"
                    ElseIf freq = 26000000 Then
                        tbxXtalC.Text = "26.000000"
                    ElseIf freq = 27000000 Then
                        tbxXtalC.Text = "27.000000"
                    End If
                    xtalFreqC = config.planA.fin
                    xtalFreq = config.planA.fin
                    frmSSC.SetParameters(config.planA)
                Else
                    cbxEnableXtal.Checked = False
                    ' A CLKIN-only plan unchecks the crystal, so GetXtalFrequency then returns
                    ' zero in PLL mode.
                    tbxClkinFreqC.Text = PrintFreq(freq)
                    clkinFreq = config.planA.fin
                End If
            End If
        End If

        If config.planB IsNot Nothing Then
            freq = config.planB.fin.ConvertToDouble
            ' The Generator branch is empty and VCXO has no branch, so planB affects only PLL
            ' mode.
            If chipType.mode = Si5350Mode.Generator Then

            ElseIf chipType.mode = Si5350Mode.PLL Then
                If config.planB.useCrystal Then
                    cbxEnableXtal.Checked = True
                    cbxCLC.SelectedIndex = config.planB.loadCap
                    If freq = 25000000 Then
                        tbxXtalC.Text = "25.000000"
                    ElseIf freq = 26000000 Then
                        tbxXtalC.Text = "26.000000"
                    ElseIf freq = 27000000 Then
                        tbxXtalC.Text = "27.000000"
                    End If
                    xtalFreqC = config.planB.fin
                    xtalFreq = config.planB.fin
                Else
                    clkinFreq = config.planB.fin
                    cbxEnableXtal.Checked = False
                    tbxClkinFreqC.Text = PrintFreq(freq)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies only the spread settings, and only from a crystal-based planA in Generator or PLL
    ''' mode.
    ''' </summary>
    Public Sub SetSpreadParameters(ByVal config As FrequencyPlanner.Si5350Blocks)
        If config.planA IsNot Nothing Then
            If chipType.mode = Si5350Mode.Generator Then
                If config.planA.useCrystal Then
                    frmSSC.SetParameters(config.planA)
                End If
            ElseIf chipType.mode = Si5350Mode.PLL Then
                If config.planA.useCrystal Then
                    frmSSC.SetParameters(config.planA)
                End If
            End If
        End If

    End Sub
    Public Event SpreadSpectrumChanged(ByVal enableSSC As Boolean)

    ''' <summary>
    ''' One handler serves all three panels, so all three state boxes are refreshed. The dialog
    ''' result is ignored and the event fires on every close, true unless the direction is Off.
    ''' </summary>
    Private Sub btnConfigSSC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigSSCGen.Click, btnConfigSSCPll.Click, btnConfigSSCVCXO.Click
        frmSSC.ShowDialog()
        tbxSSCStateGen.Text = frmSSC.SSCStateString
        tbxSSCStatePLL.Text = frmSSC.SSCStateString
        tbxSSCStateVCXO.Text = frmSSC.SSCStateString
        RaiseEvent SpreadSpectrumChanged(frmSSC.SpreadDirection <> Si5351.Si5351DUT.SpreadDirection.Off)
    End Sub

    Private Sub tbxSSCStateGen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbxSSCStatePLL.MouseDown, tbxSSCStateGen.MouseDown, tbxSSCStateVCXO.MouseDown
        ' Clicking a state box opens the same dialog; e is Nothing, which the handler never reads.
        btnConfigSSC_Click(sender, Nothing)

    End Sub

    Public Event PullRangeDisabled(disabled As Boolean)

    ''' <summary>
    ''' Also fires when code changes SelectedIndex, as the constructor and SetPullRange do; index 4
    ''' is Disabled.
    ''' </summary>
    Private Sub CbxPullRange_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CbxPullRange.SelectedIndexChanged
        If CbxPullRange.SelectedIndex = 4 Then
            RaiseEvent PullRangeDisabled(True)
        Else
            RaiseEvent PullRangeDisabled(False)
        End If
    End Sub


    ''' <summary>
    ''' One handler for all three buttons. It sets xtalFreq and all three text boxes but not
    ''' xtalFreqA, B or C, and only OK commits.
    ''' </summary>
    Private Sub btnConfigXtalA_Click(sender As System.Object, e As System.EventArgs) Handles btnConfigXtalA.Click, btnConfigXtalB.Click, btnConfigXtalC.Click
        If fGetXtalFreq.ShowDialog() = Windows.Forms.DialogResult.OK Then
            xtalFreq = fGetXtalFreq.NewOutputFrequencyHz
            tbxXtalA.Text = PrintFreq(xtalFreq)
            tbxXtalC.Text = PrintFreq(xtalFreq)
            tbxXtalB.Text = PrintFreq(xtalFreq)
            ' CLKIN is passed as zero here except in PLL mode, where the stored CLKIN frequency
            ' is passed, as the CLKIN button does.
            RaiseEvent InputFreqChanged(chipType, GetXtalFrequency(), If(chipType.mode = Si5350Mode.PLL, ClkinFrequency, New FrequencyPlanner.RationalFraction(0)))
        End If
    End Sub

End Class
