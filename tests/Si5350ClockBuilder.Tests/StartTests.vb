Imports FlexClockEVB
Imports Si5351

''' <summary>
''' The start and the chip and EVB choice through frmMain and frmOpenDevice2, with
''' the simulated EVB (stubs/SiUSBXp) behind them.
''' </summary>
Public Class StartTests
    Private Const SN As String = "SIM5351"

    Public Sub New()
        ' xUnit creates a new instance for each test, so these settings are reset before every
        ' test; the simulated EVB reports SN as its serial, which the connected title check
        ' expects after "EVB: ".
        Environment.SetEnvironmentVariable("SIUSBXP_SIM_SERIALS", SN)
        ' Clears the version-check setting, so only the update test below points the checker at a
        ' version file.
        Environment.SetEnvironmentVariable(VerChk.SoftwareVersionChecker.SETTING, Nothing)
    End Sub

    <Theory>
    <InlineData(ChipTypeOption.Si5351A_I2C_QFN, EVBType.SI5351A_CUSTOMER, "ctlGenerator", True)>
    <InlineData(ChipTypeOption.Si5351A_I2C_MSOP, EVBType.Si535x10MSOP, "ctlGenerator", False)>
    <InlineData(ChipTypeOption.Si5351B_I2C_QSOP, EVBType.SI5351B_EVB, "ctlGeneratorVCXO", True)>
    <InlineData(ChipTypeOption.Si5351B_I2C_QFN, EVBType.SI5351B_EVB, "ctlGeneratorVCXO", False)>
    <InlineData(ChipTypeOption.Si5351C_I2C_QFN, EVBType.SI5351C_CUSTOMER, "ctlGeneratorPll", True)>
    <InlineData(ChipTypeOption.Si5351C_I2C_QSOP, EVBType.SI5351C_CUSTOMER, "ctlGeneratorPll", False)>
    Public Sub ChipChoice_ShowsThePartsPlanControl(part As ChipTypeOption, board As EVBType, control As String, connect As Boolean)
        ' The simulator gets the board type as its integer value, as an environment string.
        Environment.SetEnvironmentVariable("SIUSBXP_SIM_EVBTYPE", CInt(board).ToString())
        Dim pn As String = New Si535xDef(part).partNumber

        Using answerer As New DialogAnswerer(ChooseChip(part, connect)), main As frmMain = StartMain()
            ' A connected start adds the EVB serial and I2C address 0x60 to the title; a
            ' disconnected one ends at the part number.
            Assert.Equal("Si5351 ClockBuilder Desktop - " & pn & If(connect, " - EVB: " & SN & " - I2C: 0x60", ""), main.Text)
            Dim tab As TabPage = CType(Ctl(main, "tabFreqPlan"), TabPage)
            ' Single throws unless the plan tab holds exactly one control; its type name is the
            ' part's plan control.
            Assert.Equal(control, tab.Controls.Cast(Of Control).Single().GetType().Name)
            Assert.Equal(connect, CType(Ctl(main, "TbCtrl_EVB"), TabPage).Enabled)
            Assert.Empty(answerer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub UpdateCheck_NewVersionReachesTheDialog()
        Dim latest As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(latest, "6.7")
        ' The checker reads the latest version, "6.7", from this temporary file.
        Environment.SetEnvironmentVariable(VerChk.SoftwareVersionChecker.SETTING, latest)

        ' The dialog is answered once the update state has reached it (or after 10 s, so a
        ' failure cannot hang the start).
        Dim seen As String = ""
        Dim until As Date = Now.AddSeconds(10)
        Dim choose As Action(Of Form) = ChooseChip(ChipTypeOption.Si5351A_I2C_QFN, False)
        Using answerer As New DialogAnswerer(Sub(f)
                                                 seen = CType(Ctl(f, "lblVersion"), Label).Text
                                                 ' Each timer tick reads the label again; the chip is
                                                 ' chosen once the update state arrives or the
                                                 ' deadline passes, so StartMain still returns on
                                                 ' failure.
                                                 If seen.StartsWith("New Version") OrElse Now > until Then choose(f)
                                             End Sub), main As frmMain = StartMain()
            Assert.StartsWith("New Version: 6.7", seen)
            Assert.True(CType(Ctl(main, "frmEvb"), frmOpenDevice2).Vercheck)
            ' The update message box may come after the start, so Pump waits up to 20 s for it.
            Assert.True(Pump(Function() answerer.Messages.Any(Function(m) m.StartsWith("New software version is available!"))))
        End Using
        IO.File.Delete(latest)
    End Sub
End Class
