Namespace Si5351NVMWizard

    ''' <summary>
    ''' Saves a frequency plan and its register map for factory programming (NVM). The plan must
    ''' pass the NVM rules; the map then gets the FIX registers and, for an I2C part, the custom
    ''' I2C address, or for a pin-controlled part its pin-out.
    ''' </summary>
    Public Class _51NVMWizard

        Private _chipType As Si5351.Si535xDef
        Private _plan As FrequencyPlanner.Si5350Blocks
        ''' <summary>
        ''' An offline device over a copy of the program's register map. The NVM preparation writes
        ''' only this copy, so the program's map and the chip stay as they are.
        ''' </summary>
        Private _nvmDut As Si5351.Si5351DUT

        Public Sub Initialize()
            _chipType = Nothing
            _plan = Nothing
            _nvmDut = Nothing
            lblPartNumber.Text = "Part number:"
            nudI2CAddr.Value = 96
            SaveFileDialog1.FileName = ""
        End Sub

        Public Sub SetConfig(ByVal chipType As Si5351.Si535xDef, ByVal dut As Si5351.Si5351DUT, ByVal plan As FrequencyPlanner.Si5350Blocks)
            _chipType = chipType
            _plan = plan
            _nvmDut = New Si5351.Si5351DUT(dut.CurrentMap)
            _nvmDut.Open()
            lblPartNumber.Text = "Part number: " + chipType.partNumber
            ' Only an I2C part has an address to choose.
            lblAddr.Visible = chipType.useI2C
            nudI2CAddr.Visible = chipType.useI2C
            If chipType.useI2C Then nudI2CAddr.Value = _nvmDut.GetCustomI2CAddress()
        End Sub

        Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click
            If Not CheckNVMRules() Then Return
            If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return

            Try
                If _chipType.useI2C Then
                    _nvmDut.SetCustomI2CAddress(CInt(nudI2CAddr.Value))
                Else
                    _nvmDut.SetSi5351PinOutNoXML(_chipType)
                End If
                _nvmDut.SetFixRegs()

                Dim nvmWrite As New FlexClock.FileWriter(_nvmDut)
                nvmWrite.WriteCustomerFile(SaveFileDialog1.FileName, _plan, _chipType, True)
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Catch ex As Exception
                frmMain.MakeMsgBox("Unable to save the NVM file.", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Shows the first rule the plan breaks and returns False; True when the plan fits in NVM.
        ''' </summary>
        Private Function CheckNVMRules() As Boolean
            Dim msg As String = ""

            If _plan Is Nothing OrElse (_plan.planA Is Nothing AndAlso _plan.planB Is Nothing) Then
                msg = "Please configure atleast one output channel and create the frequency plan before creating the NVM file."
            ElseIf Not _plan.CheckPhaseOffsetNVMRule() Then
                msg = "The NVM file cannot be created: an output has an initial phase offset. Set every phase offset to 0 ns and create the frequency plan again."
            ElseIf Not _plan.CheckSSCCenterSpreadNVMRule() Then
                msg = "The NVM file cannot be created: PLL A and PLL B cannot both use center spread in NVM. Use down spread or disable spread spectrum on one of them and create the frequency plan again."
            ElseIf Not _plan.CheckFSforClocks3to6() Then
                msg = "The NVM file cannot be created: only clocks 0 to 2 can use an FS frequency in NVM."
            ElseIf Not _nvmDut.IsThereEnoughNVMSpace() Then
                msg = "The NVM file cannot be created: the frequency plan needs more than six FIX registers, so there is not enough NVM space."
            End If

            If msg = "" Then Return True
            frmMain.MakeMsgBox(msg)
            Return False
        End Function

    End Class

End Namespace
