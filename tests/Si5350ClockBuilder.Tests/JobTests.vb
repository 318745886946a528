Imports System.IO
Imports FlexClockEVB
Imports FrequencyPlanner
Imports Si5351

''' <summary>
''' One test a job of 004, but the start and the NVM wizard: the real frmMain under Xvfb, its
''' controls set and its handlers run, with the simulated Si5351 board (stubs/SiUSBXp) behind it.
''' Dialogs are answered from a timer: the next answers a job needs are queued in _next.
''' </summary>
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' The only serial number the board list offers (SIUSBXP_SIM_SERIALS); BoardReg, SetBoardReg
    ''' and Flash open the board by it.
    ''' </summary>
    Private Const SN As String = "SIM5351"
    ''' <summary>
    ''' Calls Answer with each form it finds; tests read the texts of shown messages from its
    ''' Messages.
    ''' </summary>
    Private ReadOnly _ans As DialogAnswerer
    ''' <summary>
    ''' Answers for dialogs of the program's own assembly, one per dialog, taken in the order the
    ''' dialogs open. A dialog that opens while the queue is empty is left as it is.
    ''' </summary>
    Private ReadOnly _next As New Queue(Of Action(Of Form))
    ''' <summary>
    ''' Texts recorded by Answer: frmMsgBox messages and the plan details that frmViewPLLParams
    ''' showed.
    ''' </summary>
    Private ReadOnly _shown As New List(Of String)
    Private _main As frmMain
    ''' <summary>
    ''' The part ChooseChip picks in the chip dialog, both at start-up and when the chip type is
    ''' chosen again.
    ''' </summary>
    Private _part As ChipTypeOption
    Private _connect As Boolean
    ''' <summary>
    ''' The path typed into the next open or save file dialog; TempFile sets it.
    ''' </summary>
    Private _file As String
    ''' <summary>
    ''' True while a posted answer is waiting or running, so only one runs at a time.
    ''' </summary>
    Private _busy As Boolean
    ''' <summary>
    ''' An optional hook a test sets to inspect each frmMsgBox before OK closes it.
    ''' </summary>
    Private _details As Action(Of Form)

    ''' <summary>
    ''' The environment is set for every test because tests change the board type and other
    ''' SIUSBXP_SIM_ settings. With VERCHK_LATEST unset, SoftwareVersionChecker.CheckIfUpdateNeeded
    ''' returns False without reading any file.
    ''' </summary>
    Public Sub New()
        Environment.SetEnvironmentVariable("SIUSBXP_SIM_SERIALS", SN)
        Environment.SetEnvironmentVariable("SIUSBXP_SIM_EVBTYPE", CInt(EVBType.SI5351A_CUSTOMER).ToString())
        Environment.SetEnvironmentVariable(VerChk.SoftwareVersionChecker.SETTING, Nothing)
        ' Makes relative paths resolve from the test's output folder.
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        _ans = New DialogAnswerer(AddressOf Answer)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _ans.Dispose()
        If _main IsNot Nothing Then _main.Dispose()
    End Sub

    ''' <summary>
    ''' A frmMsgBox is answered at once: its text is recorded, the _details hook may act on it, and
    ''' OK closes it.
    ''' </summary>
    Private Sub Answer(f As Form)
        If TypeOf f Is frmMsgBox Then
            _shown.Add(CType(f, frmMsgBox).Message)
            If _details IsNot Nothing Then _details(f)
            Run(f, "btnOk_Click")
            Return
        End If
        ' The answer runs from the message loop, not inside the timer's tick, so that a message box it
        ' opens is closed by the next tick; one answer at a time.
        If _busy Then Return
        _busy = True
        ' BeginInvoke on the form posts AnswerNow to the message loop. _busy is cleared in
        ' Finally, so an exception in one answer does not block every later answer.
        f.BeginInvoke(New MethodInvoker(Sub()
                                            Try
                                                AnswerNow(f)
                                            Finally
                                                _busy = False
                                            End Try
                                        End Sub))
    End Sub

    Private Sub AnswerNow(f As Form)
        ' The form may have closed between the tick and the posted call.
        If Not f.Visible Then Return
        ' frmOpenDevice2 inherits frmOpenDevice, so it must be tested first; otherwise the chip
        ' dialog would be handled as the board dialog.
        If TypeOf f Is frmOpenDevice2 Then
            ChooseChip(_part, _connect)(f)
        ElseIf TypeOf f Is frmOpenDevice Then
            ' The plain board dialog is always answered with Connect.
            CType(Ctl(f, "rbConnect"), RadioButton).Checked = True
            Run(f, "btnOK_Click")
        ElseIf TypeOf f Is frmViewPLLParams Then
            ' Recorded so that tests can compare the details with the plan's ToString.
            _shown.Add(CType(Ctl(f, "rtbDetails"), RichTextBox).Text)
            Run(f, "btnOK_Click")
        ElseIf f.GetType().Assembly Is GetType(frmMain).Assembly Then
            If _next.Count > 0 Then _next.Dequeue()(f)
        Else
            ' File dialogs belong to the framework's assembly. The one whose inner form is f gets
            ' _file typed in and its Open/Save button pressed.
            For Each dlg As Object In {Ctl(_main, "OpenFileDialog1"), Ctl(_main, "SaveFileDialog1")}
                If Ctl(dlg, "form") Is f Then
                    Ctl(dlg, "fileNameComboBox").Text = _file
                    CType(Ctl(dlg, "openSaveButton"), Button).PerformClick()
                End If
            Next
        End If
    End Sub

    ''' <summary>Starts the program; its chip dialog is answered with this part, connected to the board or not.</summary>
    Private Function Start(part As ChipTypeOption, Optional connect As Boolean = True) As frmMain
        ' Stored before the form exists, because the chip dialog opens during start-up and
        ' AnswerNow reads these fields.
        _part = part
        _connect = connect
        _main = New frmMain()
        _main.Show()
        ' Start-up is done when the plan tab holds the part's plan control, or when a message has
        ' been shown instead, as for a refused chip.
        Pump(Function() Tab.Controls.Count > 0 OrElse _ans.Messages.Count > 0)
        Return _main
    End Function

    Private Sub EvbTab()
        ' Index 1 is the EVB page; tests select it before running jobs on its controls.
        CType(Ctl(_main, "TabControl1"), TabControl).SelectedIndex = 1
    End Sub

    Private Function Tab() As TabPage
        Return CType(Ctl(_main, "tabFreqPlan"), TabPage)
    End Function

    ''' <summary>The part's plan control (ctlGenerator, ctlGeneratorPll or ctlGeneratorVCXO).</summary>
    Private Function Gen() As UserControl
        ' The plan control is the first control on the frequency-plan tab, and Start waits for it
        ' to be there.
        Return CType(Tab.Controls(0), UserControl)
    End Function

    Private Function Input() As ctlInputConfig
        Return CType(Ctl(Gen, "CtlInputConfig1"), ctlInputConfig)
    End Function

    Private Function Plan() As Si5350Blocks
        Return CType(Ctl(Gen, "FrequencyPlan"), Si5350Blocks)
    End Function

    Private Function Dut() As Si5351DUT
        Return CType(Ctl(_main, "dut"), Si5351DUT)
    End Function

    Private Function Text(name As String) As String
        Return CType(Ctl(_main, name), Control).Text
    End Function

    ''' <summary>Queues the answer to the next dialog: run set on it, then its OK handler.</summary>
    Private Sub Then_(set_ As Action(Of Form))
        ' Then_ must be called before the Run that opens the dialog, because that handler blocks
        ' in the modal dialog until it closes. If OK is refused and the dialog stays visible, the
        ' next tick takes the next queued answer, so a retry is queued as a second Then_.
        _next.Enqueue(Sub(f)
                          set_(f)
                          Run(f, "btnOK_Click")
                      End Sub)
    End Sub

    Private Shared Function Nud(f As Form, name As String) As NumericUpDown
        Return CType(Ctl(f, name), NumericUpDown)
    End Function

    Private Shared Function Cbx(o As Object, name As String) As ComboBox
        Return CType(Ctl(o, name), ComboBox)
    End Function

    ''' <summary>Enters a frequency (MHz) on a channel row through its frequency dialog.</summary>
    Private Sub SetFreq(row As Integer, mhz As Decimal, Optional more As Action(Of Form) = Nothing)
        ' Each channel row is a control named CtlChannel followed by its row number.
        Then_(Sub(f)
                  Nud(f, "nudFreq").Value = mhz
                  If more IsNot Nothing Then more(f)
              End Sub)
        Run(Ctl(Gen, "CtlChannel" & row), "btnSetFreqA_Click")
    End Sub

    ''' <summary>One 100 MHz output on CLK0, then Create Frequency Plan (which applies it to dut's map).</summary>
    Private Sub MakePlan()
        ' Enters 100 MHz on row 0; btnGetPlan_Click then builds the plan from the rows.
        SetFreq(0, 100)
        Run(Gen, "btnGetPlan_Click")
    End Sub

    ''' <summary>
    ''' Reads a board register through its own connection at I2C address 0x60 (96), the address the
    ''' program shows after Connect.
    ''' </summary>
    Private Shared Function BoardReg(addr As Integer) As Byte
        Dim d As New FlexClock.FlexClockLowLevel
        d.Open(SN, &H60)
        d.SetAddress(addr)
        BoardReg = d.Read()
        d.Close()
    End Function

    Private Shared Sub SetBoardReg(addr As Integer, value As Byte)
        Dim d As New FlexClock.FlexClockLowLevel
        d.Open(SN, &H60)
        d.SetAddress(addr)
        d.Write(value)
        d.Close()
    End Sub

    Private Function TempFile(ext As String) As String
        ' The file is not created here; a test writes it itself when it needs content.
        _file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ext)
        Return _file
    End Function

    <Fact>
    Public Sub ChipOnABoardForAnotherPart_IsRefused()
        ' A Si5351B board paired with an A part: the program refuses this pair.
        Environment.SetEnvironmentVariable("SIUSBXP_SIM_EVBTYPE", CInt(EVBType.SI5351B_EVB).ToString())
        Start(ChipTypeOption.Si5351A_I2C_QFN)
        Assert.Equal("The connected EVB cannot run with the Si5351A-x-GM. Please connect a different EVB or device.", _ans.Messages.Single())
        Assert.Equal(0, Tab.Controls.Count)
        Assert.DoesNotContain("Si5351A", _main.Text)
    End Sub

    <Fact>
    Public Sub Connect_OpensTheBoard()
        ' Started without a board, so Connect opens the board dialog, which AnswerNow answers with
        ' Connect.
        Start(ChipTypeOption.Si5351A_I2C_QSOP, False)
        Run(_main, "mnuConnect_Click")
        Assert.Equal("Si5351 ClockBuilder Desktop - Si5351A-x-GU - EVB: " & SN & " - I2C: 0x60", _main.Text)
        Assert.Equal("CONNECTED", CType(Ctl(_main, "sbpConnection"), StatusBarPanel).Text)
        Assert.True(CType(Ctl(_main, "TbCtrl_EVB"), TabPage).Enabled)
        Assert.Equal(SN, Dut.SerialNumber)
    End Sub

    <Fact>
    Public Sub Disconnect_ClosesTheBoard()
        Start(ChipTypeOption.Si5351A_I2C_QFN)
        Run(_main, "mnuDisconnect_Click")
        Assert.Equal("Si5351 ClockBuilder Desktop - Si5351A-x-GM", _main.Text)
        Assert.Equal("disconnected", CType(Ctl(_main, "sbpConnection"), StatusBarPanel).Text)
        Assert.False(CType(Ctl(_main, "TbCtrl_EVB"), TabPage).Enabled)
        ' 96 is 0x60, the I2C address shown in the connected title.
        Assert.Equal(96, Ctl(_main, "_i2cAddress"))
    End Sub

    <Fact>
    Public Sub InputConfiguration_GoesIntoThePlan()
        Start(ChipTypeOption.Si5351B_I2C_QFN, False)
        ' The crystal dialog's first choice gives the 25 MHz input checked below.
        Then_(Sub(f) Cbx(f, "cbxXtalB").SelectedIndex = 0)
        Run(Input, "btnConfigXtalA_Click")
        ' Pull-range item 3 becomes the Kv for ±30 ppm on PLL B, and load item 1 becomes loadCap 1
        ' on PLL A.
        Cbx(Input, "CbxPullRange").SelectedIndex = 3
        Cbx(Input, "cbxCLB").SelectedIndex = 1
        ' a center spread of 2 % is refused and the dialog stays open; 0.5 % is taken
        Then_(Sub(f)
                  ' Direction item 2 is center spread; 2 % lies outside the accepted 0.1 % to 1.5
                  ' %.
                  Cbx(f, "cbxDirection").SelectedIndex = 2
                  Nud(f, "nudSpreadAmount").Value = 2
              End Sub)
        Then_(Sub(f) Nud(f, "nudSpreadAmount").Value = 0.5D)
        Run(Input, "btnConfigSSC_Click")
        Assert.Contains("Please enter a center spread value between 0.1% and 1.5%.", _ans.Messages)
        Assert.Equal("Center Spread ±0.5%", Text("tbxSSCStateVCXO", Input))
        ' CLK0 on the spread PLL A, CLK1 on the VCXO PLL B
        CType(Ctl(Ctl(Gen, "CtlChannel0"), "cbxUseSSC"), CheckBox).Checked = True
        SetFreq(1, 10)
        MakePlan()
        Dim p As Si5350Blocks = Plan()
        Assert.Equal(25000000.0, p.planA.fin.ConvertToDouble())
        Assert.Equal(1, p.planA.loadCap)
        Assert.Equal(Si5351DUT.SpreadDirection.Center, p.planA.sscDir)
        ' 0.5 % is kept as the fraction 0.005.
        Assert.Equal(0.005, p.planA.spreadAmount, 6)
        Assert.Equal(Si5351DUT.ConvertPullRangeToKv(30), p.planB.Kv)
    End Sub

    Private Shared Function Text(name As String, o As Object) As String
        Return CType(Ctl(o, name), Control).Text
    End Function

    <Fact>
    Public Sub OutputChannel_FeaturesAndManualAssignment()
        Start(ChipTypeOption.Si5351A_I2C_QFN, False)
        ' Manual output-clock assignment is switched on before CLK2 is set.
        CType(Ctl(Ctl(Gen, "CtlOutClkAssign1"), "rbOutClkMan"), RadioButton).Checked = True
        ' CLK2 as a fraction 33 1/3 MHz, 4 mA, high-Z when disabled, inverted, 2 ns offset
        Then_(Sub(f)
                  ' Input choice 1 takes the frequency as whole + num/den MHz: 33 + 1/3 gives
                  ' 33.333333333, shown with nine decimals.
                  Cbx(f, "cbxFreqInputChoice").SelectedIndex = 1
                  Nud(f, "nudRatioWhole").Value = 33
                  Nud(f, "nudRatioNum").Value = 1
                  Nud(f, "nudRatioDen").Value = 3
                  Cbx(f, "cbxDriveStrength").SelectedIndex = 1
                  Cbx(f, "cbxDriveState").SelectedIndex = 2
                  CType(Ctl(f, "cbxInvert"), CheckBox).Checked = True
                  Nud(f, "nudPhaseOffset").Value = 2
              End Sub)
        Run(Ctl(Gen, "CtlChannel2"), "btnSetFreqA_Click")
        Assert.Equal("  33.333333333", Text("tbxFreqA", Ctl(Gen, "CtlChannel2")))
        Run(Gen, "btnGetPlan_Click")
        Dim clk As Si5350OutputClock = Plan.GetCombinedClockList().GetChannelByNumber(2)
        ' The plan keeps the exact fraction, so the actual output is 100 000 000 / 3 Hz, checked
        ' to three decimals.
        Assert.Equal(100000000.0 / 3, clk.actualFout.ConvertToDouble(), 3)
        Assert.Equal(2.0, clk.phaseOffsetns, 3)
        Dim drv As Si5350OutputDriver = Plan.drivers.GetDriverByNumber(2)
        Assert.True(drv.invert)
        ' The chosen combobox indexes carry over as the driver's values: drive strength 1 and
        ' disable state 2.
        Assert.Equal(1, CInt(drv.driveStrength))
        Assert.Equal(2, CInt(drv.disableState))
        Assert.Equal("CLK2", Text("lblClkName", Ctl(Gen, "CtlChannel2")))
        ' The plan is written into dut's register map, where the driver's invert setting reads 1.
        Assert.Equal(1L, Dut.ReadSetting("drv2_invert"))
    End Sub

    <Theory>
    <InlineData(ChipTypeOption.Si5351A_I2C_MSOP)>
    <InlineData(ChipTypeOption.Si5351B_I2C_QSOP)>
    <InlineData(ChipTypeOption.Si5351C_I2C_QFN)>
    Public Sub CreatePlan_AppliesItToTheRegisterMap(part As ChipTypeOption)
        Start(part, False)
        ' The C part also gets CLKIN: CLK1 is set from CLKIN before the crystal is switched off
        ' again, so the plan's input then reads 50 MHz.
        If part = ChipTypeOption.Si5351C_I2C_QFN Then
            ' CLKIN 50 MHz with the crystal off
            Then_(Sub(f) Nud(f, "nudFreq").Value = 50)
            Run(Input, "btnConfigClkin_Click")
            ' a crystal chosen after CLKIN leaves the rows' CLKIN as it was: 1/5 of CLKIN is 10 MHz
            CType(Ctl(Input, "cbxEnableXtal"), CheckBox).Checked = True
            Then_(Sub(f) Cbx(f, "cbxXtalB").SelectedIndex = 0)
            Run(Input, "btnConfigXtalA_Click")
            Then_(Sub(f)
                      Cbx(f, "cbxFreqInputChoice").SelectedIndex = 3
                      Nud(f, "nudDenominator").Value = 5
                  End Sub)
            Run(Ctl(Gen, "CtlChannel1"), "btnSetFreqA_Click")
            Assert.Equal("  10.000000000", Text("tbxFreqA", Ctl(Gen, "CtlChannel1")))
            CType(Ctl(Input, "cbxEnableXtal"), CheckBox).Checked = False
        End If
        MakePlan()
        Dim p As Si5350Blocks = Plan()
        Dim clk As Si5350OutputClock = p.GetCombinedClockList().GetChannelByNumber(0)
        ' CLK0's actual frequency is checked to three decimals, and its ch0_pdn setting in dut's
        ' map reads 0.
        Assert.Equal(100000000.0, clk.actualFout.ConvertToDouble(), 3)
        Assert.Equal(0L, Dut.ReadSetting(BitField51.ch0_pdn))
        ' CLK0 must be on PLL A exactly when the plan has a PLL A.
        Assert.Equal(p.planA IsNot Nothing, clk.pllSource = Si5350OutputClock.PllLocation.PllA)
        Select Case part
            Case ChipTypeOption.Si5351B_I2C_QSOP ' the pull range (±120 ppm by default) reaches PLL B
                Assert.Equal(Si5351DUT.ConvertPullRangeToKv(120), p.planB.Kv)
                Assert.NotEqual(0L, Dut.ReadSetting(BitField51.fbb2_r))
            Case ChipTypeOption.Si5351C_I2C_QFN
                ' Whichever PLL exists takes its 50 MHz input from CLKIN, and that PLL's xoselb
                ' setting reads 1.
                Assert.Equal(50000000.0, If(p.planA, p.planB).fin.ConvertToDouble())
                Assert.Equal(1L, Dut.ReadSetting(If(p.planA Is Nothing, BitField51.pllb_xoselb, BitField51.plla_xoselb)))
            Case Else
                ' For the A part, made with no input changes, the xo_cl setting reads 3.
                Assert.Equal(3L, Dut.ReadSetting(BitField51.xo_cl))
        End Select
    End Sub

    <Fact>
    Public Sub ViewPlanDetails_ShowsThePlan()
        Start(ChipTypeOption.Si5351A_I2C_QFN, False)
        MakePlan()
        ' The link handler has its own argument types, so sender and arguments are passed as
        ' Nothing; AnswerNow records the text of the details dialog.
        Run(Gen, "llViewPlanDetails_LinkClicked", Nothing, Nothing)
        Assert.Equal(Plan.ToString(), _shown.Single())
        Assert.Contains("PLL A", _shown.Single())
    End Sub

    <Fact>
    Public Sub GetFrequencyPlan_FromTheTabAndFromAFile()
        Start(ChipTypeOption.Si5351A_I2C_QFN)
        MakePlan()
        Run(_main, "BtnViewGetFreqPlan_Click")
        Assert.Equal(Plan.ToString(), Text("txBxFreqPlanDescription"))
        ' A minimal profile: header lines marked with # and one register line.
        File.WriteAllText(TempFile(".txt"), "#BEGIN_PROFILE" & vbCrLf & "#Part number = Si5351A-x-GM" & vbCrLf &
                          "#XTAL (MHz) = 25.000000000" & vbCrLf & "#REGISTER_MAP" & vbCrLf & " 0,00h" & vbCrLf & "#END_PROFILE")
        CType(Ctl(_main, "rbGetFrmRegMapfile"), RadioButton).Checked = True
        Run(_main, "BtnViewGetFreqPlan_Click")
        ' The description shows the header lines with the # removed; carriage returns are dropped
        ' before comparing.
        Assert.Equal("Part number = Si5351A-x-GM" & vbLf & "XTAL (MHz) = 25.000000000" & vbLf, Text("txBxFreqPlanDescription").Replace(vbCr, ""))
        Assert.True(CType(Ctl(_main, "btnApplyToDevice"), Button).Enabled)
    End Sub

    <Fact>
    Public Sub ApplyToDevice_WritesThePlanToTheBoard()
        Start(ChipTypeOption.Si5351A_I2C_QFN)
        ' Registers 15 to 172 are set to 0x5A first, so a match with the map afterwards shows that
        ' the apply wrote them.
        For a As Integer = 15 To 172
            SetBoardReg(a, &H5A)
        Next
        MakePlan()
        Run(_main, "BtnViewGetFreqPlan_Click")
        Run(_main, "btnApplyToDevice_Click")
        Dim map As MCUInterfaceExpanded.RegisterMap = Dut.CurrentMap
        For Each a As Integer In {16, 26, 27, 28, 29, 30, 42, 43, 44, 45, 46, 183}
            Assert.Equal(map.GetRegister(a), BoardReg(a))
        Next
    End Sub

    <Fact>
    Public Sub UpdateStatus_ShowsRegister0Bits()
        Start(ChipTypeOption.Si5351A_I2C_QFN)
        ' 0xA8 is binary 10101000; the expected pattern below is its bits 7 down to 3.
        SetBoardReg(0, &HA8)
        Run(_main, "btnUpdatestat_Click")
        Dim on_ = {"rbSyscal", "rbLOL_B", "rbLOL_A", "rbLOSclkin", "rbLOSxtal"}.Select(Function(n) CType(Ctl(_main, n), RadioButton).Checked)
        Assert.Equal({True, False, True, False, True}, on_.ToArray())
    End Sub

    <Fact>
    Public Sub ReadVdd_ShowsTheBoardsSupply()
        Environment.SetEnvironmentVariable("SIUSBXP_SIM_EVBTYPE", CInt(EVBType.SI5351B_EVB).ToString())
        ' The board reports 2.5 V, and the text box shows it with two decimals.
        Environment.SetEnvironmentVariable("SIUSBXP_SIM_VDD", "2.5")
        Try
            Start(ChipTypeOption.Si5351B_I2C_QFN)
            EvbTab()
            Run(_main, "Btn_GetVDD_Click")
            Assert.Equal("2.50 V", Text("txtBx_VDDVoltage"))
            Assert.True(CType(Ctl(_main, "lbl_Voltage"), Label).Visible)
        Finally
            Environment.SetEnvironmentVariable("SIUSBXP_SIM_VDD", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub MeasurePower_ShowsVddAndTheOutputSupplies()
        ' The loop below expects VDDOA to VDDOD to carry the first four loads and VDD the last
        ' one.
        Environment.SetEnvironmentVariable("SIUSBXP_SIM_LOAD_MA", "4,8,12,16,20")
        Try
            Start(ChipTypeOption.Si5351A_I2C_QFN)
            Run(_main, "btnMeasPwr_Click")
            Dim m As String = Text("txtMeasure").Replace(vbCr, "")
            ' Splitting at the four output headers leaves five sections: VDD first, then VDDOA to
            ' VDDOD.
            Dim parts As String() = m.Split({"VDDOA" & vbLf, "VDDOB" & vbLf, "VDDOC" & vbLf, "VDDOD" & vbLf}, StringSplitOptions.None)
            Assert.Equal(5, parts.Length)
            ' every supply reads 3.30 V, its current is its load and the power is their product
            For i As Integer = 0 To 4
                ' In each section the voltage, current and power each follow "= " and are read as
                ' the first word after it.
                Dim v() As Double = parts(i).Split({"= "}, StringSplitOptions.None).Skip(1).Select(Function(x) CDbl(x.Split(" "c)(0))).ToArray()
                ' Section 0 (VDD) carries 20 mA and section i carries 4 × i mA. For example, VDDOB
                ' draws 8 mA at 3.3 V, so its power must lie within 1 of 26.4.
                Dim load As Integer = If(i = 0, 20, 4 * i)
                Assert.Equal(3.3, v(0))
                Assert.Equal(load, v(1), 0)
                Assert.InRange(v(2), 3.3 * v(1) - 1, 3.3 * v(1) + 1)
            Next
            Assert.Equal("3.30 V", Text("txtBx_VDDVoltage"))
        Finally
            Environment.SetEnvironmentVariable("SIUSBXP_SIM_LOAD_MA", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the board's flash by serial number and reads every stored register configuration, in
    ''' order.
    ''' </summary>
    Private Function Flash() As List(Of FlashLowLevel.RegisterConfiguration)
        Dim f As New FlashLowLevel
        f.Open(SN)
        Flash = Enumerable.Range(0, f.ReadRegConfigCount()).Select(Function(i) f.ReadRegConfig(i)).ToList()
        f.Close()
    End Function

    ''' <summary>Runs a flash job and waits for its closing message; that message says 100 % was reached.</summary>
    Private Sub FlashJob(handler As String)
        Run(_main, handler)
        ' A message starting with Connection also ends the wait, so a failed job stops here and
        ' the next assertion shows its text.
        Assert.True(Pump(Function() _ans.Messages.Any(Function(m) m.StartsWith("Flash Programming Complete") OrElse m.StartsWith("Connection"))))
        Assert.Equal("Flash Programming Complete. Reconnect Timing Toolstick to USB to load the Frequency Plan.", _ans.Messages.Last())
    End Sub

    <Fact>
    Public Sub SendToFlash_StoresThePlansRegisters()
        ' The ADYO part has a visible Send to Flash button on the EVB page.
        Start(ChipTypeOption.ADYO)
        EvbTab()
        Assert.True(CType(Ctl(_main, "btn_SendToFlash"), Button).Visible)
        MakePlan()
        Run(_main, "BtnViewGetFreqPlan_Click")
        FlashJob("btn_SendToFlash_Click")
        Dim entries = Flash()
        Dim map As MCUInterfaceExpanded.RegisterMap = Dut.CurrentMap
        ' The full-mask entry for register 26 holds the map's value.
        Dim e26 = entries.Single(Function(x) x.registerAddress = 26 AndAlso x.registerMask = &HFF)
        Assert.Equal(map.GetRegister(26), e26.registerValue)
        ' The list ends with a fixed entry, compared as address, mask and value.
        Assert.Equal(New Byte() {177, &HA0, &HA0}, {entries.Last().registerAddress, entries.Last().registerMask, entries.Last().registerValue})
    End Sub

    <Fact>
    Public Sub SendNvmToFlash_OnlyWhenThePartSaysSo()
        Start(ChipTypeOption.ADYO)
        SetBoardReg(42, &H37)
        ' Register 204 decides whether NVM contents may go to flash: 0 refuses the job, 1 allows
        ' it.
        SetBoardReg(204, 0)
        Run(_main, "btnNVMtoFlash_Click")
        ' The refusal may be recorded through either path, so the two lists together must hold
        ' exactly one message.
        Assert.Equal("The part is not programmed to send contents to flash", _ans.Messages.Concat(_shown).Single())
        SetBoardReg(204, 1)
        FlashJob("btnNVMtoFlash_Click")
        ' The 0x37 written to register 42 is now stored in flash.
        Assert.Equal(&H37, Flash().Single(Function(x) x.registerAddress = 42).registerValue)
    End Sub

    <Fact>
    Public Sub SaveRegisterMap_WritesTheFile()
        Start(ChipTypeOption.Si5351A_I2C_QFN, False)
        MakePlan()
        TempFile(".txt")
        Run(_main, "mnuSaveRegisters_Click")
        ' The file's lines end with CR LF.
        Dim lines As String() = File.ReadAllText(_file).Split({vbCrLf}, StringSplitOptions.None)
        Assert.Equal("#Do not modify the contents of this file.", lines(0))
        Assert.Contains("#Part number = Si5351A-x-GM", lines)
        Assert.Contains("# Output Frequency (MHz) = 100.000000000", lines)
        Dim regs = lines.SkipWhile(Function(l) l <> "#REGISTER_MAP").Skip(1).TakeWhile(Function(l) l <> "#END_PROFILE").ToArray()
        ' There are 233 register lines, one per address from 0 to 232, so regs(26) is register 26:
        ' a three-wide decimal address, then two hex digits and h.
        Assert.Equal(233, regs.Length)
        Assert.Equal(" 26," & Dut.CurrentMap.GetRegister(26).ToString("X2") & "h", regs(26))
        Assert.Equal("#END_PROFILE", lines.Last())
    End Sub

    <Fact>
    Public Sub SaveCHeader_WritesTheRegisters()
        Start(ChipTypeOption.Si5351A_I2C_QFN, False)
        MakePlan()
        TempFile(".h")
        Run(_main, "mnuSaveHeader_Click")
        Dim lines As String() = File.ReadAllLines(_file)
        Assert.Contains("//Part Number = Si5351A-x-GM", lines)
        Assert.Contains("//I2C address = 0x60", lines)
        ' The header holds exactly 100 register entries, one per line starting with {.
        Assert.Contains("#define NUM_REGS_MAX 100", lines)
        Assert.Equal(100, lines.Count(Function(l) l.StartsWith("{")))
        Assert.Contains("{ 26,0x" & Dut.CurrentMap.GetRegister(26).ToString("X2") & "},", lines)
        Assert.Equal("//End of file", lines.Last())
    End Sub

    <Theory>
    <InlineData(ChipTypeOption.Si5351A_I2C_MSOP)>
    <InlineData(ChipTypeOption.Si5351B_I2C_QFN)>
    <InlineData(ChipTypeOption.Si5351C_I2C_QSOP)>
    Public Sub OpenRegisterMap_BringsThePlanBack(part As ChipTypeOption)
        Start(part, False)
        ' a saved plan: 25 MHz crystal, 6 pF, ±30 ppm (B), CLKIN 50 MHz (C), 1.5 % down (A) or center (C)
        ' spread on CLK0, 100 and 10 MHz out
        Then_(Sub(f) Cbx(f, "cbxXtalB").SelectedIndex = 0)
        Run(Input, "btnConfigXtalA_Click")
        For Each c As String In {"cbxCLA", "cbxCLB", "cbxCLC"}
            Cbx(Input, c).SelectedIndex = 1
        Next
        Cbx(Input, "CbxPullRange").SelectedIndex = 3
        If part = ChipTypeOption.Si5351C_I2C_QSOP Then
            Then_(Sub(f) Nud(f, "nudFreq").Value = 50)
            Run(Input, "btnConfigClkin_Click")
            CType(Ctl(Input, "cbxEnableXtal"), CheckBox).Checked = True
        End If
        ' The combobox index is set from the enum's numeric value, so the direction list must
        ' follow the enum's order.
        Dim ssc As Si5351DUT.SpreadDirection = If(part = ChipTypeOption.Si5351C_I2C_QSOP, Si5351DUT.SpreadDirection.Center, Si5351DUT.SpreadDirection.Up)
        If part <> ChipTypeOption.Si5351B_I2C_QFN Then ' and a spread of 1.5 % on CLK0
            Then_(Sub(f)
                      Cbx(f, "cbxDirection").SelectedIndex = ssc
                      Nud(f, "nudSpreadAmount").Value = 1.5D
                  End Sub)
            Run(Input, "btnConfigSSC_Click")
            CType(Ctl(Ctl(Gen, "CtlChannel0"), "cbxUseSSC"), CheckBox).Checked = True
        End If
        SetFreq(1, 10)
        MakePlan()
        Dim saved As Si5350OutputClockList = Plan.GetCombinedClockList()
        ' The save and the later open both use this path.
        TempFile(".txt")
        Run(_main, "mnuSaveRegisters_Click")
        ' Choosing the chip type again gets the same part from ChooseChip before the file is
        ' opened, so the checks below see what the open brought back.
        Run(_main, "mnuSelectChipType_Click")
        Run(_main, "mnuOpenRegMap_Click")

        ' the clocks come back on their channels, and the rows show them
        Dim p As Si5350Blocks = Plan()
        Assert.Equal(2, saved.Count)
        For i As Integer = 0 To 1
            Dim n As Integer = saved.GetChannel(i).channelNumber
            Dim fout As Double = saved.GetChannel(i).actualFout.ConvertToDouble()
            Assert.Equal(fout, p.GetCombinedClockList().GetChannelByNumber(n).actualFout.ConvertToDouble(), 3)
            ' The row text must equal what ctlChannelAOnly.PrintFout makes of the saved frequency.
            Assert.Equal(ctlChannelAOnly.PrintFout(saved.GetChannel(i).actualFout), Text("tbxFreqA", Ctl(Gen, "CtlChannel" & n)))
            Assert.True(CType(Ctl(Ctl(Gen, "CtlChannel" & n), "cbxEnabled"), CheckBox).Checked)
        Next
        Select Case part
            Case ChipTypeOption.Si5351A_I2C_MSOP
                Assert.Equal(1, Cbx(Input, "cbxCLA").SelectedIndex)
            Case ChipTypeOption.Si5351B_I2C_QFN
                Assert.Equal(3, Cbx(Input, "CbxPullRange").SelectedIndex)
                Assert.Equal(Si5351DUT.ConvertPullRangeToKv(30), p.planB.Kv)
            Case Else ' CLK0 on the crystal, CLK1 on CLKIN
                Assert.Equal(1, Cbx(Input, "cbxCLC").SelectedIndex)
                Assert.Equal(50000000.0, Input.ClkinFrequency.ConvertToDouble())
                Assert.Equal(25000000.0, p.planA.fin.ConvertToDouble())
        End Select
        If part <> ChipTypeOption.Si5351B_I2C_QFN Then
            Assert.Equal(ssc, Input.SSCOption)
            Assert.Equal(0.015, Input.SSCAmount, 4)
        End If
        If part <> ChipTypeOption.Si5351C_I2C_QSOP Then Assert.Equal(25000000.0, Input.GetXtalFrequency().ConvertToDouble())
        Run(_main, "BtnViewGetFreqPlan_Click")
        Assert.Equal(p.ToString(), Text("txBxFreqPlanDescription"))
    End Sub

    <Fact>
    Public Sub FirmwareVersion_IsTheBoards()
        ' Set only for this test and cleared in Finally.
        Environment.SetEnvironmentVariable("SIUSBXP_SIM_FW", "1.23")
        Try
            Start(ChipTypeOption.Si5351A_I2C_QFN)
            Run(_main, "mnuFirmwareVersion_Click")
            Assert.Equal("MCU Firmware Version: 1.23", _ans.Messages.Single())
        Finally
            Environment.SetEnvironmentVariable("SIUSBXP_SIM_FW", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub About_ShowsTheRelease()
        Start(ChipTypeOption.Si5351A_I2C_QFN, False)
        Run(_main, "mnuAbout_Click")
        Assert.StartsWith("Si5351 ClockBuilder Desktop ", _ans.Messages.Single())
        ' The release line and the build-date line are joined with CR LF.
        Assert.Contains("ClockBuilder Desktop Software Release 6.5" & vbCrLf & "Build Date: " & Identifier.GLOBAL_BUILD_DATE, _ans.Messages.Single())
    End Sub

    ''' <summary>A stand-in for the program that the job starts: it copies its argument to a file.</summary>
    Private Function Recorder(name As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(dir)
        Dim exe As String = Path.Combine(dir, name)
        ' printf %s writes the argument with no newline, so the file's text is exactly the path
        ' that was passed.
        File.WriteAllText(exe, "#!/bin/sh" & vbLf & "printf %s ""$1"" > " & dir & "/arg" & vbLf)
        Process.Start("chmod", "+x " & exe).WaitForExit()
        Return dir
    End Function

    <Fact>
    Public Sub Help_HandsTheGuideToTheViewer()
        Dim dir As String = Recorder("viewer")
        ' The help job runs the program named by MONO_HELP_VIEWER and passes it the guide's path.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Path.Combine(dir, "viewer"))
        Start(ChipTypeOption.Si5351A_I2C_QFN, False)
        Run(_main, "mnuHelp_Click")
        Dim arg As String = Path.Combine(dir, "arg")
        Assert.True(Pump(Function() File.Exists(arg)))
        ' The recorded argument is the guide's path, and that file starts with %PDF.
        Assert.StartsWith("%PDF", File.ReadAllText(File.ReadAllText(arg)))
    End Sub

    ''' <summary>
    ''' Get Latest Version and Use ClockBuilder Web: the pages go to Process.Start, which needs a desktop's opener (xdg-open). The test
    ''' hides any opener (PATH empty), so the call fails here instead of reaching the network.
    ''' </summary>
    <Fact>
    Public Sub VendorPages_GoToProcessStart()
        Start(ChipTypeOption.Si5351A_I2C_QFN, False)
        Dim path_ As String = Environment.GetEnvironmentVariable("PATH")
        ' PATH is pointed at the temp folder, where no opener is found, and it is restored in
        ' Finally.
        Environment.SetEnvironmentVariable("PATH", Path.GetTempPath())
        Try
            ' Get Latest Version catches the failure and reports it in one message.
            Run(_main, "mnuGetLatest_Click")
            Assert.StartsWith("Cannot open the webpage: " & vbCrLf & "http://www.clockvendor.example/timing-software" & vbCrLf & "Error: ", _ans.Messages.Single())
            ' Go to Web lets the Win32Exception out, and reflection wraps it in
            ' TargetInvocationException.
            Dim ex As Exception = Assert.Throws(Of Reflection.TargetInvocationException)(Sub() Run(_main, "mnuGoToWeb_Click")).InnerException
            Assert.IsType(Of ComponentModel.Win32Exception)(ex)
            Assert.Contains("Process.Start", ex.StackTrace)
        Finally
            Environment.SetEnvironmentVariable("PATH", path_)
        End Try
    End Sub

    <Fact>
    Public Sub Exit_ClosesTheProgram()
        Start(ChipTypeOption.Si5351A_I2C_QFN, False)
        Run(_main, "mnuExit_Click")
        ' Exit may close the main form or only hide it.
        Assert.True(_main.IsDisposed OrElse Not _main.Visible)
    End Sub

    <Fact>
    Public Sub MessageBox_ShowsAndHidesTheDetails()
        Dim seen As New List(Of String)
        ' Set before Start so that it runs on the frmMsgBox raised below. It presses Details
        ' twice, noting the height and button text each time, then notes the title and the
        ' details.
        _details = Sub(f)
                       For i As Integer = 1 To 2
                           Run(f, "btnDetails_Click")
                           seen.Add(f.Height & " " & Ctl(f, "btnDetails").Text)
                       Next
                       seen.Add(f.Text & "|" & CType(f, frmMsgBox).Details)
                   End Sub
        Start(ChipTypeOption.Si5351A_I2C_QFN, False)
        ' a register-map file that is not one: Get Frequency Plan reports it with the details
        File.WriteAllText(TempFile(".txt"), "#Part number = Si5351A-x-GM")
        CType(Ctl(_main, "rbGetFrmRegMapfile"), RadioButton).Checked = True
        Run(_main, "BtnViewGetFreqPlan_Click")
        Assert.Equal("Cannot parse the register map file. Please check the format of the file and try again.", _shown.Single())
        ' The first press opens the details (height 392); the second closes them (height 199).
        Assert.Equal({"392 Hide Details", "199 Show Details"}, seen.Take(2).ToArray())
        ' The details carry the exception text from the failed parse.
        Assert.StartsWith("ClockBuilder Status|Object reference not set", seen(2))
    End Sub

    <Fact>
    Public Sub Mistake_FrequencyOutOfRangeOrNoChannel_IsRefused()
        Start(ChipTypeOption.Si5351A_I2C_QFN, False)
        Run(Gen, "btnGetPlan_Click")
        ' With no channel set, the plan is refused with one message.
        Assert.Equal("Please configure atleast one output channel before creating the frequency plan.", _ans.Messages.Single())
        Then_(Sub(f) Nud(f, "nudFreq").Value = 250)
        ' The out-of-range OK leaves the dialog open, so the second queued answer cancels it.
        _next.Enqueue(Sub(f) Run(f, "btnCancel_Click"))
        Run(Ctl(Gen, "CtlChannel0"), "btnSetFreqA_Click")
        Assert.Equal("The output frequency must be between 0.008MHz and 200MHz.", _ans.Messages.Last())
        ' Cancel leaves the channel disabled, and no PLL A plan exists.
        Assert.False(CType(Ctl(Ctl(Gen, "CtlChannel0"), "cbxEnabled"), CheckBox).Checked)
        Assert.Null(Plan.planA)
    End Sub
End Class
