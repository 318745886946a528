Imports MCUInterfaceExpanded
Imports Si5351

''' <summary>
''' The NVM wizard: menu "Create NVM File and Custom Part Number (Si5351)..." on frmMain with
''' an Si5351A plan made on the plan tab, the wizard answered, and the file it saves.
''' </summary>
Public Class NVMWizardTests

    ''' <summary>
    ''' Starts the program with an Si5351A (QFN), plans CLK0 = 100 kHz (R divider 4, so the
    ''' FIX-type register 44 is set) with this phase offset and runs the wizard with I2C address
    ''' 0x62, saving to file, with CLK0 on a 0.5 % center spread if asked. Returns the program and
    ''' the messages shown.
    ''' </summary>
    Private Function RunWizard(phaseOffsetNs As Decimal, file As String, ByRef messages As List(Of String), Optional centerSpread As Boolean = False) As frmMain
        Dim answerer As DialogAnswerer = Nothing
        Dim choosePart As Action(Of Form) = Ui.ChooseChip(ChipTypeOption.Si5351A_I2C_QFN, False)
        Dim created As Boolean = False
        answerer = New DialogAnswerer(
            Sub(f As Form)
                If TypeOf f Is frmAddFreqAdv Then
                    CType(Ctl(f, "nudFreq"), NumericUpDown).Value = 0.1D
                    CType(Ctl(f, "nudPhaseOffset"), NumericUpDown).Value = phaseOffsetNs
                    Run(f, "btnOK_Click")
                ElseIf TypeOf f Is frmConfigSSC Then
                    CType(Ctl(f, "cbxDirection"), ComboBox).SelectedIndex = 2
                    CType(Ctl(f, "nudSpreadAmount"), NumericUpDown).Value = 0.5D
                    Run(f, "btnOK_Click")
                ElseIf TypeOf f Is Si5351NVMWizard._51NVMWizard Then
                    ' Clicked once, posted so that the dialogs it opens get this timer's ticks;
                    ' closed once a refusal has been shown.
                    If Not created Then
                        created = True
                        CType(Ctl(f, "nudI2CAddr"), NumericUpDown).Value = &H62
                        f.BeginInvoke(New MethodInvoker(Sub() CType(Ctl(f, "btnCreate"), Button).PerformClick()))
                    ElseIf answerer.Messages.Count > 0 Then
                        f.Close()
                    End If
                ElseIf f.GetType().Name = "DialogForm" Then
                    Dim save As Object = Ctl(f, "owner")
                    CType(Ctl(save, "fileNameComboBox"), ComboBox).Text = file
                    CType(Ctl(save, "openSaveButton"), Button).PerformClick()
                ElseIf TypeOf f Is frmOpenDevice2 Then
                    choosePart(f)
                Else
                    f.Close()
                End If
            End Sub)

        Dim main As frmMain = StartMain()
        Dim gen As Object = Ctl(main, "ctlGen")
        If centerSpread Then
            Run(Ctl(gen, "CtlInputConfig1"), "btnConfigSSC_Click")
            CType(Ctl(Ctl(gen, "CtlChannel0"), "cbxUseSSC"), CheckBox).Checked = True
        End If
        Run(Ctl(gen, "CtlChannel0"), "btnSetFreqA_Click")
        Run(gen, "btnGetPlan_Click")
        CType(Ctl(main, "mnuCreateNVM"), MenuItem).PerformClick()
        answerer.Dispose()
        messages = answerer.Messages
        Return main
    End Function

    <Fact>
    Public Sub Wizard_SavesPlanFixRegistersAndI2CAddress()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".nvm")
        Dim messages As List(Of String) = Nothing
        Using main As frmMain = RunWizard(0, file, messages)
            Assert.Empty(messages)
            Dim live As RegisterMap = CType(Ctl(main, "dut"), Si5351DUT).CurrentMap
            Dim saved As New RegisterMap(file, True)

            ' The plan's registers, as the program applied them.
            Assert.Contains(Enumerable.Range(15, 158), Function(a) live.GetRegister(a) <> 0)
            Assert.All(Enumerable.Range(15, 158), Sub(a) Assert.Equal(live.GetRegister(a), saved.GetRegister(a)))

            ' 191-202: address/value pairs of the first six non-zero FIX-type registers.
            Dim fixRegs As Byte() = CType(GetType(Si5351DUT).GetField("needFixRegs", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), Byte())
            Dim pairs As Byte() = fixRegs.Where(Function(a) live.GetRegister(a) <> 0).Take(6).SelectMany(Function(a) {a, live.GetRegister(a)}).ToArray()
            Assert.NotEmpty(pairs)
            Assert.Equal(pairs, Enumerable.Range(191, pairs.Length).Select(Function(a) saved.GetRegister(a)).ToArray())

            Dim nvm As New Si5351DUT(saved)
            nvm.Open()
            Assert.Equal(1, nvm.ReadSetting(BitField51.fixregs_en))
            Assert.Equal(&H62, nvm.GetCustomI2CAddress())
            ' Only the file got them; the program's map is left as it was.
            Assert.Equal(0, live.GetRegister(191))
        End Using
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub Wizard_RefusesPlanWithPhaseOffset()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".nvm")
        Dim messages As List(Of String) = Nothing
        Using main As frmMain = RunWizard(1, file, messages)
            Assert.Equal({"The NVM file cannot be created: an output has an initial phase offset. Set every phase offset to 0 ns and create the frequency plan again."}, messages)
            Assert.False(IO.File.Exists(file))
        End Using
    End Sub

    <Fact>
    Public Sub Wizard_SavesPlanWithCenterSpreadOnOnePll()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".nvm")
        Dim messages As List(Of String) = Nothing
        Using main As frmMain = RunWizard(0, file, messages, True)
            Assert.Equal(Si5351DUT.SpreadDirection.Center, CType(Ctl(Ctl(main, "ctlGen"), "FrequencyPlan"), FrequencyPlanner.Si5350Blocks).planA.sscDir)
            Assert.Empty(messages)
            Assert.True(IO.File.Exists(file))
        End Using
        IO.File.Delete(file)
    End Sub
End Class
