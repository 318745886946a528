' Main window of a clock-generator configuration tool: the user picks a chip variant and an
' evaluation board, edits a frequency plan in one of three editor controls, and sends the
' resulting register map to the device, to a file, to a C header or to the board's flash. Load
' opens the shared DUT object, starts an update check on a background worker and leaves chip
' selection to a one-shot timer tick. RunChipSelect must run before the plan handlers, since they
' dispatch on _chipType.mode (2, 1 or 0) to the editor control it built for that mode. Connection
' state lives in _goConnected, _serialNumber and _i2cAddress, which only RunConnectionSetup
' assigns. Flash programming runs on a second background worker whose progress comes back through
' UpdateProgress and ProgressChanged.
Imports FrequencyPlanner
Imports Si5351

Public Class frmMain

#Region "main menu definitions"
    ' main menu definitions
    Private ctlGen As ctlGenerator
    ''' <summary>
    ''' Editors for the three chip modes: mode 2 uses ctlGen, mode 1 ctlGenPll and mode 0
    ''' ctlGenVCXO. RunChipSelect creates one per selection, and every handler picks its editor from
    ''' _chipType.mode.
    ''' </summary>
    Private ctlGenPll As ctlGeneratorPll
    Private ctlGenVCXO As ctlGeneratorVCXO
    ''' <summary>
    ''' _goConnected gates the apply, flash and firmware actions, and _i2cAddress is also written
    ''' into the generated C header.
    ''' </summary>
    Private _goConnected As Boolean
    Private _serialNumber As String
    Private _i2cAddress As Integer

    ''' <summary>
    ''' Joined to the working directory by plain string concatenation when Help is clicked, so the
    ''' name carries its own leading backslash.
    ''' </summary>
    Public Const HELP_FILE As String = "\ClockBuilder_SoftwareUserGuide.pdf"

    Private STR_CONNECTED As String = "CONNECTED"
    Private STR_DISCONNECTED As String = "EVB disconnected"
    Private MAIN_TITLE As String = "Si5351 ClockBuilder Desktop"
    ''' <summary>
    ''' Chip variant from the open-device dialog; its mode, letter, pkg and opt fields decide which
    ''' editor is built, which boards are accepted and which buttons are shown.
    ''' </summary>
    Private _chipType As Si5351.Si535xDef
    ''' <summary>
    ''' Board type found by IsValidEVB; ReadVDD and ReadPower skip measuring when it is the SI5351C
    ''' customer board.
    ''' </summary>
    Private _evbType As FlexClockEVB.EVBType
    Private RUN_TIME_DIR As String
    Private TITLE As String
    ''' <summary>
    ''' Flash writer for the board, created in RunChipSelect's mode-2 branch; the flash worker
    ''' writes through its ApplyValues.
    ''' </summary>
    Dim TimestickConfig As FlexClockEVB.TimestickFlashConfig
    ''' <summary>
    ''' Holds the map the flash worker last sent; btnApplyToDevice_Click and mnuOpenRegMap_Click
    ''' declare locals of the same name and leave this field alone.
    ''' </summary>
    Private regMapFromMapFile As MCUInterfaceExpanded.RegisterMap
    ''' <summary>
    ''' Shared device object: the helper applies editor plans through it, and the file writers, the
    ''' NVM wizard and the status read take their register map, serial number or address from it.
    ''' </summary>
    Private dut As Si5351.Si5351DUT
    ''' <summary>
    ''' Each flash request puts a new worker in this WithEvents field, so the DoWork,
    ''' ProgressChanged and RunWorkerCompleted handlers attach to whichever worker is current.
    ''' </summary>
    Private WithEvents SendConfigToFlashWorker As System.ComponentModel.BackgroundWorker
    Private swCheck As VerChk.SoftwareVersionChecker
    ''' <summary>
    ''' Results of the update check, written on the worker thread and read in the completion
    ''' handler; "New Version: Unknown" is the text that marks a check with no usable answer.
    ''' </summary>
    Private CheckUpdatesnewV As String = ""
    Private CheckUpdatesdownload As Boolean = False
    Private WithEvents CheckForUpdatesWorker As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Chip-select dialog kept for the form's lifetime, so each RunChipSelect reopens the same
    ''' instance and the update worker can report into it.
    ''' </summary>
    Private frmEvb As frmOpenDevice2

    Public Delegate Sub SetValCallBack(value As Integer)
#End Region

#Region "main menu handlers"
    ' main menu handlers
    Private Sub CheckForUpdatesWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles CheckForUpdatesWorker.DoWork
        ' Runs on the worker thread; both results are reset first so a failed check leaves nothing
        ' from an earlier run.
        swCheck = New VerChk.SoftwareVersionChecker("Si5351 ClockBuilder Desktop", True, "6.5")
        CheckUpdatesnewV = ""
        CheckUpdatesdownload = False

        Try
            ' Three outcomes: a newer version stores its number; no update with an empty version
            ' number, or any exception, stores the unknown text; no update with a known version
            ' leaves the text empty and the flag False.
            If swCheck.CheckIfUpdateNeeded() Then
                CheckUpdatesnewV = "New Version: " & swCheck.NewVersionNumber
                CheckUpdatesdownload = True
            Else : If swCheck.NewVersionNumber = "" Then
                    CheckUpdatesdownload = True
                    CheckUpdatesnewV = "New Version: Unknown"
                End If
            End If

        Catch ex As Exception
            CheckUpdatesdownload = True
            CheckUpdatesnewV = "New Version: Unknown"
        End Try
    End Sub

    Private Sub TestWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles CheckForUpdatesWorker.RunWorkerCompleted
        ' Runs on the UI thread after DoWork. frmEvb exists here because OnLoad creates it before
        ' starting the worker. The message appears when the check found a newer version, because
        ' the unknown text is excluded.
        frmEvb.VersionChecked(CheckUpdatesnewV, CheckUpdatesdownload)
        If CheckUpdatesdownload = True And CheckUpdatesnewV <> "New Version: Unknown" Then
            MsgBox("New software version is available! Please download the latest version at http://www.clockvendor.example")
        End If

    End Sub
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)

        RUN_TIME_DIR = System.IO.Directory.GetCurrentDirectory()

        ' Opened without board details before any dialog, so every handler has an object to use;
        ' RunConnectionSetup reopens it later with or without a board.
        dut = New Si5351.Si5351DUT
        dut.Open()

        TITLE = "Clock Builder"

        ' Created before the update worker starts because the worker's completion handler reports
        ' into this dialog.
        frmEvb = New frmOpenDevice2
        frmEvb.Vercheck = False

        CheckForUpdatesWorker = New System.ComponentModel.BackgroundWorker
        CheckForUpdatesWorker.RunWorkerAsync()

        ' Chip selection waits for the first tick so its dialog opens after the main form has
        ' finished loading.
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopping and dropping the timer makes this a one-shot; setting the WithEvents field to
        ' Nothing also unhooks this handler, so later selections come from the menu.
        Timer1.Stop()
        Timer1 = Nothing
        RunChipSelect()
    End Sub


    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuSelectChipType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectChipType.Click
        RunChipSelect()
    End Sub
    ''' <summary>
    ''' Rebuilds the frequency-plan tab for a newly chosen chip: clears the old editor, shows the
    ''' modal dialog, checks the board when the user chose Connect, sets up the connection, then
    ''' creates and wires the editor for the chip's mode. If the board check fails it returns with
    ''' the tab empty and the connection unchanged.
    ''' </summary>
    Private Sub RunChipSelect()
        ' by default
        TabControl1.Visible = True
        tabFreqPlan.Controls.Clear()
        ResetEVBForm()
        ctlGen = Nothing
        ctlGenPll = Nothing

        frmEvb.ShowDialog()

        ' get the values
        _chipType = frmEvb.SelectedChipType
        ' Back to the first tab with the preview cleared, so the apply and flash buttons, which
        ' refuse an empty preview, cannot act on the previous chip's plan.
        TabControl1.SelectedIndex = 0
        txBxFreqPlanDescription.Text = ""

        ' Check the EVB Type if connection is open
        Dim evbCheck As Boolean
        ' Only a Connect choice is checked against the board; any other dialog result runs offline
        ' with the board tab disabled.
        If frmEvb.DialogOptionResult = frmOpenDevice2.DialogOptionsType.Connect Then

            evbCheck = IsValidEVB(frmEvb.SerialNumber)
            If evbCheck = True Then
                ' Enable the EVB tab
                TbCtrl_EVB.Enabled = True
            Else : Return
            End If
        Else
            TbCtrl_EVB.Enabled = False
        End If

        ' The Boolean from the dialog result picks connect or disconnect; the disconnect branch
        ' ignores the address and serial number.
        RunConnectionSetup(frmEvb.DialogOptionResult = frmOpenDevice2.DialogOptionsType.Connect, CByte(frmEvb.I2CAddress), frmEvb.SerialNumber)

        grpBx_Voltage.Visible = True
        btn_SendToFlash.Visible = False

        ' TimestickConfig, which the flash worker writes through, is created only in this branch.
        If frmEvb.SelectedChipType.mode = 2 Then
            ' Si5351 VCO device
            ctlGen = New ctlGenerator
            TimestickConfig = New FlexClockEVB.TimestickFlashConfig(dut.SerialNumber)
            ctlGen.InitializeChipType(_chipType)
            tabFreqPlan.Controls.Add(ctlGen)
            ' by default
            ResetEVBForm()

            ' ctlGen
            ctlGen.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left
            ctlGen.Location = New System.Drawing.Point(0, 0)
            ctlGen.Name = "ctlGen"
            ' Apply and save events from all three editors go to the same two handlers, which use
            ' _chipType.mode to find the sending control.
            AddHandler ctlGen.PushedApplyButton, AddressOf ApplyFrequencyPlan
            AddHandler ctlGen.SaveToRegMap, AddressOf SaveRegMap
            AddHandler TimestickConfig.UpdateWriteProgress, AddressOf UpdateProgress
            ctlGen.Visible = True

            ' ADYO parts replace the voltage readout with the two flash buttons.
            If _chipType.opt = Si5351.ChipTypeOption.ADYO Then
                grpBx_Voltage.Visible = False
                btn_SendToFlash.Visible = True

                btnNVMtoFlash.Visible = True
            End If

        ElseIf frmEvb.SelectedChipType.mode = 1 Then
            ' Si5351 PLL device
            ctlGenPll = New ctlGeneratorPll
            ctlGenPll.InitializeChipType(_chipType)
            tabFreqPlan.Controls.Add(ctlGenPll)

            ' ctlGenPll
            ctlGenPll.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left
            ctlGenPll.Location = New System.Drawing.Point(0, 0)
            ctlGenPll.Name = "ctlGenPll"
            AddHandler ctlGenPll.PushedApplyButton, AddressOf ApplyFrequencyPlan
            AddHandler ctlGenPll.SaveToRegMap, AddressOf SaveRegMap
            ctlGenPll.Visible = True
        ElseIf frmEvb.SelectedChipType.mode = 0 Then
            ' Si5351 VCXO device
            ctlGenVCXO = New ctlGeneratorVCXO
            ctlGenVCXO.InitializeChipType(_chipType)
            tabFreqPlan.Controls.Add(ctlGenVCXO)

            ' ctlGenVCXO
            ctlGenVCXO.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left
            ctlGenVCXO.Location = New System.Drawing.Point(0, 0)
            ctlGenVCXO.Name = "ctlGenPll"

            AddHandler ctlGenVCXO.PushedApplyButton, AddressOf ApplyFrequencyPlan
            AddHandler ctlGenVCXO.SaveToRegMap, AddressOf SaveRegMap
            ctlGenVCXO.Visible = True
        End If

        TabControl1.Visible = True

    End Sub

    Private Sub ResetEVBForm()
        lbl_Voltage.Visible = False
        txtBx_VDDVoltage.Text = ""

    End Sub

    ''' <summary>
    ''' Returns True when the connected board suits _chipType; otherwise it shows a message box and
    ''' returns False. Letter B or C needs the SI5351B or SI5351C customer board; letter A with pkg
    ''' 0, 1 or 2 needs the MSOP10 or SI5351A customer board; letter A with any other pkg passes
    ''' with no check.
    ''' </summary>
    Private Function IsValidEVB(serialNumber As String) As Boolean
        ' Overwritten before the query so a failed query cannot leave the previous board's type in
        ' place for ReadVDD and ReadPower.
        _evbType = 99

        Try
            ' Any exception while talking to the board is reported as a connection problem and
            ' rejects the board.
            _evbType = FlexClockEVB.Identifier.QueryEVBType(serialNumber)
        Catch ex As Exception
            MsgBox("The software cannot communicate to the EVB. Please check the connections and driver and try again.", MsgBoxStyle.Information, "ClockBuilder Desktop")
            Return False
        End Try

        ' B and C parts need the SI5351B or SI5351C boards; A parts, in any package, the MSOP10 or
        ' SI5351A customer boards.
        If _chipType.letter <> "A"c Then
            If _evbType <> FlexClockEVB.EVBType.SI5351B_EVB And _evbType <> FlexClockEVB.EVBType.SI5351C_CUSTOMER Then
                MsgBox("The connected EVB cannot run with the " + _chipType.partNumber + ". Please connect a different EVB or device.", MsgBoxStyle.Information, "ClockBuilder Desktop")
                Return False
            End If
        ElseIf _chipType.pkg = 2 Or _chipType.pkg = 0 Then
            If _evbType <> FlexClockEVB.EVBType.Si535x10MSOP And _evbType <> FlexClockEVB.EVBType.SI5351A_CUSTOMER Then
                MsgBox("The connected EVB cannot run with the " + _chipType.partNumber + ". Please connect a different EVB or device.", MsgBoxStyle.Information, "ClockBuilder Desktop")
                Return False
            End If
        ElseIf _chipType.pkg = 1 Then
            If _evbType <> FlexClockEVB.EVBType.SI5351A_CUSTOMER And _evbType <> FlexClockEVB.EVBType.Si535x10MSOP Then
                MsgBox("The connected EVB cannot run with the " + _chipType.partNumber + ". Please connect a different EVB or device.", MsgBoxStyle.Information, "ClockBuilder Desktop")
                Return False
            End If
        End If

        Return True

    End Function

#End Region

#Region "connect and disconnect"
    ''' <summary>
    ''' Switches the title, status text, board tab and the DUT's open mode together, so they always
    ''' describe the same connection.
    ''' </summary>
    Private Sub RunConnectionSetup(enableConnection As Boolean, i2cAddress As Byte, serialNumber As String)
        If (enableConnection) Then
            _serialNumber = serialNumber
            _i2cAddress = i2cAddress
            _goConnected = True
            ' The address is shown as upper-case hex padded to two digits: 96 gives "60", 5 gives
            ' "05".
            Text = MAIN_TITLE + " - " + _chipType.partNumber + " - EVB: " + _serialNumber + " - I2C: 0x" + _i2cAddress.ToString("X").PadLeft(2, "0"c)
            sbpConnection.Text = STR_CONNECTED
            dut.Open(False, _serialNumber, CByte(_i2cAddress))
            TbCtrl_EVB.Enabled = True
        Else
            _serialNumber = ""
            ' Offline default address 96 (0x60); mnuSaveHeader_Click writes this value into the
            ' header when no board is connected.
            _i2cAddress = 96
            _goConnected = False
            Me.Text = MAIN_TITLE + " - " + _chipType.partNumber
            sbpConnection.Text = "disconnected"
            dut.Open()
            TbCtrl_EVB.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Applies the active editor's plan to the DUT through the helper; a chip mode outside 0 to 2
    ''' applies nothing. Errors go to the detailed message box instead of back to the editor's
    ''' event.
    ''' </summary>
    Private Sub ApplyFrequencyPlan()
        Try
            Dim si5351DUTHelper As New Si5351.Si5351DUTHelper(dut)

            If _chipType.mode = 2 Then
                si5351DUTHelper.ApplyConfiguration(_chipType, ctlGen.FrequencyPlan)
            ElseIf _chipType.mode = 1 Then
                si5351DUTHelper.ApplyConfiguration(_chipType, ctlGenPll.FrequencyPlan)
            ElseIf _chipType.mode = 0 Then
                si5351DUTHelper.ApplyConfiguration(_chipType, ctlGenVCXO.FrequencyPlan)
            End If
        Catch ex As Exception
            MakeMsgBox("Cannot update the register values.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the register map and plan to a text or .nvm file. The active editor must have plan A
    ''' or plan B, or it stops before the file dialog. The writer takes its registers from the DUT's
    ''' current map and the plan from the editor.
    ''' </summary>
    Private Sub SaveRegMap()

        If _chipType.mode = 2 Then
            If ctlGen.FrequencyPlan.planA Is Nothing AndAlso ctlGen.FrequencyPlan.planB Is Nothing Then
                MakeMsgBox("Please configure atleast one output channel before creating the frequency plan and saving the register map.")
                Exit Sub
            End If
        ElseIf _chipType.mode = 0 Then
            If ctlGenVCXO.FrequencyPlan.planA Is Nothing AndAlso ctlGenVCXO.FrequencyPlan.planB Is Nothing Then
                MakeMsgBox("Please configure atleast one output channel before creating the frequency plan and saving the register map.")
                Exit Sub
            End If
        ElseIf _chipType.mode = 1 Then
            If ctlGenPll.FrequencyPlan.planA Is Nothing AndAlso ctlGenPll.FrequencyPlan.planB Is Nothing Then
                MakeMsgBox("Please configure atleast one output channel before creating the frequency plan and saving the register map.")
                Exit Sub
            End If
        End If

        SaveFileDialog1.Filter = "Text files (*.txt)|*.txt|Register Map files (*.nvm)|*.nvm|All files (*.*)|*.*"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            Try
                Dim customWrite As New FlexClock.FileWriter(CType(dut, MCUInterfaceExpanded.DUTBase).CurrentMap)

                If _chipType.mode = 2 Then
                    customWrite.WriteCustomerFile(SaveFileDialog1.FileName, ctlGen.FrequencyPlan, _chipType, True)
                ElseIf _chipType.mode = 0 Then
                    customWrite.WriteCustomerFile(SaveFileDialog1.FileName, ctlGenVCXO.FrequencyPlan, _chipType, True)
                ElseIf _chipType.mode = 1 Then
                    customWrite.WriteCustomerFile(SaveFileDialog1.FileName, ctlGenPll.FrequencyPlan, _chipType, True)
                End If

            Catch ex As Exception
                MakeMsgBox("Unable to save the register map and frequency plan configuration to the text file. ", ex)
            End Try
        End If

    End Sub

    Private Sub mnuConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConnect.Click
        ' Reconnect-only dialog, separate from the chip-select one and shadowing the field;
        ' _chipType is unchanged, so IsValidEVB checks the new board against the chip already
        ' chosen.
        Dim frmEvb As New frmOpenDevice
        frmEvb.ShowDialog()
        Dim evbCheck As Boolean

        If frmEvb.DialogOptionResult = frmOpenDevice.DialogOptionsType.Connect Then
            evbCheck = IsValidEVB(frmEvb.SerialNumber)
            If evbCheck = False Then Return
        End If

        RunConnectionSetup(frmEvb.DialogOptionResult = frmOpenDevice.DialogOptionsType.Connect, CByte(frmEvb.I2CAddress), frmEvb.SerialNumber)

    End Sub

    Private Sub mnuDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDisconnect.Click
        ' The disconnect branch ignores these arguments and sets its own offline address.
        RunConnectionSetup(False, 0, "")
        sbpConnection.Text = "disconnected"
    End Sub

    ' make a generic message box so we can change the way messages are displayed
    Public Shared Sub MakeMsgBox(ByVal msg As String, ByVal ex As Exception)
        ' Detailed variant showing the exception message and stack trace behind a details view;
        ' the overload below is a plain information box. Both are Shared, so no form instance is
        ' needed to call them.
        Dim msgBox As New frmMsgBox()
        msgBox.UseDetailsFeature = True
        msgBox.FormTitle = "ClockBuilder Status"
        msgBox.Message = msg
        msgBox.Details = ex.Message + ControlChars.NewLine + ex.StackTrace
        msgBox.ShowDialog()
    End Sub

    Public Shared Sub MakeMsgBox(ByVal msg As String)
        MsgBox(msg, MsgBoxStyle.Information, "ClockBuilder Status")
    End Sub

#End Region


#Region "Main Menu"
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click

        Dim aboutForm As New frmMsgBox
        Dim edition As String = Reflection.Assembly.GetAssembly(aboutForm.GetType).GetName.Version.ToString

        MsgBox("Si5351 ClockBuilder Desktop " + vbNewLine + _
               "Copyright " + DateAndTime.Now.Year.ToString + " Northwind Timing" + vbNewLine + _
        "ClockBuilder Desktop Software Release 6.5" + vbNewLine + "Build Date: " + FlexClockEVB.Identifier.GLOBAL_BUILD_DATE, MsgBoxStyle.Information, "About")

    End Sub

#End Region

    Private Sub RadioButton5_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbGetFrmFreqPlanTab.CheckedChanged
        ' Changing the source clears the preview, and apply and flash refuse an empty preview, so
        ' the user must press View again for the new source.
        txBxFreqPlanDescription.Text = ""
        If BtnViewGetFreqPlan.Enabled = False Then BtnViewGetFreqPlan.Enabled = True
    End Sub

    Private Sub RadioButton6_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbGetFrmRegMapfile.CheckedChanged
        txBxFreqPlanDescription.Text = ""
        If BtnViewGetFreqPlan.Enabled = False Then BtnViewGetFreqPlan.Enabled = True
    End Sub

    ''' <summary>
    ''' Fills the preview from the active editor's plan or from the header lines of a chosen
    ''' register map file. The file branch leaves its path in OpenFileDialog1.FileName, which the
    ''' apply and flash paths read later.
    ''' </summary>
    Private Sub BtnViewGetFreqPlan_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnViewGetFreqPlan.Click
        txBxFreqPlanDescription.Text = ""
        If rbGetFrmFreqPlanTab.Checked Then
            If _chipType.mode = 2 Then
                ' Either plan being present is enough to show the plan; with both missing the hint
                ' is shown instead.
                If Not (ctlGen.FrequencyPlan.planA Is Nothing) Or Not (ctlGen.FrequencyPlan.planB Is Nothing) Then
                    txBxFreqPlanDescription.Text = ctlGen.FrequencyPlan.ToString()
                Else
                    MakeMsgBox("No Valid Frequency Plan available to view." + System.Environment.NewLine +
                            "Please create a frequency plan from the Frequency Plan tab")
                End If
            ElseIf _chipType.mode = 1 Then
                If Not (ctlGenPll.FrequencyPlan.planA Is Nothing) Or Not (ctlGenPll.FrequencyPlan.planB Is Nothing) Then
                    txBxFreqPlanDescription.Text = ctlGenPll.FrequencyPlan.ToString()
                Else
                    MakeMsgBox("No Valid Frequency Plan available to view." + System.Environment.NewLine +
                            "Please create a frequency plan from the Frequency Plan tab")
                End If
            ElseIf _chipType.mode = 0 Then
                If Not (ctlGenVCXO.FrequencyPlan.planA Is Nothing) Or Not (ctlGenVCXO.FrequencyPlan.planB Is Nothing) Then
                    txBxFreqPlanDescription.Text = ctlGenVCXO.FrequencyPlan.ToString()
                Else
                    MakeMsgBox("No Valid Frequency Plan available to view." + System.Environment.NewLine +
                            "Please create a frequency plan from the Frequency Plan tab")
                End If
            End If
        ElseIf rbGetFrmRegMapfile.Checked Then
            OpenFileDialog1.Filter = "Text files (*.txt)|*.txt|Register Map files (*.nvm)|*.nvm|All files (*.*)|*.*"
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim fileReader As New FlexClock.FileReader
                Try
                    ' Each entry in the parsed header list becomes one line of the preview.
                    Dim headerEntries As ArrayList = fileReader.ParseNVMProfileHeader(OpenFileDialog1.FileName)
                    For i = 0 To headerEntries.Count - 1
                        txBxFreqPlanDescription.AppendText(headerEntries.Item(i) + System.Environment.NewLine)
                    Next
                Catch ex As Exception
                    MakeMsgBox("Cannot parse the register map file. Please check the format of the file and try again.", ex)
                End Try
            End If
        End If
        ' Enabled even when nothing was shown; the empty-preview checks in the click handlers
        ' cover that case.
        btnApplyToDevice.Enabled = True
        btn_SendToFlash.Enabled = True
    End Sub

    ''' <summary>
    ''' Sends the chosen source to the board when connected, then refreshes power, VDD and status
    ''' whether or not a write took place.
    ''' </summary>
    Private Sub btnApplyToDevice_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnApplyToDevice.Click

        If txBxFreqPlanDescription.Text.Length = 0 Then
            MakeMsgBox("Please enter a frequency plan from the Frequency Plan tab or from a register map text file before applying it to the device.")
            Exit Sub
        End If

        If rbGetFrmFreqPlanTab.Checked Then

            If _goConnected Then
                Try
                    btnApplyToDevice.Enabled = False
                    ' With no argument the DUT writes its own current register map; the editor is
                    ' not read here.
                    dut.FastWriteAllRegisters()
                    btnApplyToDevice.Enabled = True
                Catch ex As Exception
                    MakeMsgBox("Cannot send the register values to the clock device.", ex)
                    Exit Sub
                End Try

            End If

        ElseIf rbGetFrmRegMapfile.Checked Then
            Dim regMapFromMapFile As MCUInterfaceExpanded.RegisterMap
            ' Reads whatever file OpenFileDialog1 last returned, from View or from Open Register
            ' Map; the file is parsed even when offline.
            regMapFromMapFile = MCUInterfaceExpanded.DUTBase.GenericReadRegisterMapTextFile(OpenFileDialog1.FileName)
            If _goConnected Then
                Try
                    btnApplyToDevice.Enabled = False
                    dut.FastWriteAllRegisters(regMapFromMapFile)
                    btnApplyToDevice.Enabled = True
                Catch ex As Exception
                    MakeMsgBox("Cannot read the registers from the reigster map file to update the device's register map. Please check the EVB connection and try again.", ex)
                    Exit Sub
                End Try

            End If
        End If

        ' The measurements run synchronously on the UI thread, and each reports its own failure,
        ' so an offline click ends with their error text.
        btnApplyToDevice.Enabled = False
        btnMeasPwr.Enabled = False
        ReadPower()
        ReadVDD()
        btnApplyToDevice.Enabled = True
        btnMeasPwr.Enabled = True
        UpdateStatus()
    End Sub

    Private Sub btnUpdatestat_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpdatestat.Click
        UpdateStatus()

    End Sub

    ''' <summary>
    ''' Reads register 0 over a separate low-level connection and copies its top five flag bits into
    ''' the status radio buttons.
    ''' </summary>
    Private Sub UpdateStatus()
        Dim f As Byte
        Dim g0 As Byte
        Dim g1 As Byte
        Dim g2 As Byte
        Dim g3 As Byte
        Dim g4 As Byte

        Try
            Dim lowLevel As New FlexClock.FlexClockLowLevel
            lowLevel.Open(dut.SerialNumber, dut.SlaveAddress)       'Not sure what the controlAddress should be
            lowLevel.SetAddress(0)
            f = lowLevel.Read()
            lowLevel.Close()
        Catch ex As Exception
            MakeMsgBox("Cannot read the status bits from register 0. Ensure the EVB is connected.", ex)
            Exit Sub
        End Try
        ' Masks: 128 drives rbSyscal, 64 rbLOL_B, 32 rbLOL_A, 16 rbLOSclkin and 8 rbLOSxtal; the
        ' low three bits are ignored. For f = 160 (128 + 32), rbSyscal and rbLOL_A end checked and
        ' the other three cleared.
        g0 = f And 128
        g1 = f And 64
        g2 = f And 32
        g3 = f And 16
        g4 = f And 8

        If g0 = 0 Then
            rbSyscal.Checked = False
        Else : rbSyscal.Checked = True

        End If
        If g1 = 0 Then
            rbLOL_B.Checked = False
        Else : rbLOL_B.Checked = True
        End If
        If g2 = 0 Then
            rbLOL_A.Checked = False
        Else : rbLOL_A.Checked = True
        End If
        If g4 = 0 Then
            rbLOSxtal.Checked = False
        Else : rbLOSxtal.Checked = True
        End If
        If g3 = 0 Then
            rbLOSclkin.Checked = False
        Else : rbLOSclkin.Checked = True
        End If

    End Sub

    Private Sub mnuFirmwareVersion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFirmwareVersion.Click
        ' Offline, the MCU is not queried and the user is pointed at the connect step instead.
        If _goConnected Then
            Try
                Dim firmwareVersion As String = FlexClockEVB.Identifier.QueryMCUVersion(dut.SerialNumber)
                MsgBox("MCU Firmware Version: " + firmwareVersion, MsgBoxStyle.Information, TITLE)
            Catch ex As Exception
                MakeMsgBox("Cannot get the MCU version from the device." + ControlChars.NewLine + ex.Message)
            End Try
        Else
            AlertInvalidUSBIdentifier()
        End If


    End Sub

    Private Sub AlertInvalidUSBIdentifier()
        MakeMsgBox("There is no EVB identifier assigned so the program cannot connect. Please try again by clicking Help -> Read EVB Firmware.")
    End Sub

    Private Sub Btn_GetVDD_Click(sender As Object, e As EventArgs) Handles Btn_GetVDD.Click

        ReadVDD()

    End Sub

    ''' <summary>
    ''' Measures the supply through the customer-board interface and shows two decimals, so 3.2987
    ''' becomes "3.30 V". On the SI5351C customer board it returns at once.
    ''' </summary>
    Private Sub ReadVDD()
        If _evbType = FlexClockEVB.EVBType.SI5351C_CUSTOMER Then
            Exit Sub
        End If

        Dim custEvb As FlexClockEVB.Si5351CustEvb
        Dim vdd As Double
        Dim sigVDD As FlexClockEVB.Si5351CustEvb.MeasVoltSignal = 4

        custEvb = New FlexClockEVB.Si5351CustEvb()

        Try
            custEvb.Open(dut.SerialNumber, True)
            vdd = custEvb.MeasureVoltage(sigVDD)
            txtBx_VDDVoltage.Text = vdd.ToString("f2") + " V"

            ' Only VCXO chips (mode 0) use the low-voltage warning: 2.50 V shows lbl_Voltage, and
            ' 2.9 V or more hides it.
            If _chipType.mode = 0 Then
                If vdd < 2.9 Then
                    lbl_Voltage.Visible = True
                Else : lbl_Voltage.Visible = False
                End If
            End If
        Catch ex As Exception
            MakeMsgBox("Voltage is not available. Please check if EVB is connected")
        End Try

    End Sub

    ''' <summary>
    ''' Reopens the DUT, reads every register and requires the store-to-flash setting to equal 1
    ''' before programming; any other value stops with a message. Offline clicks do nothing.
    ''' </summary>
    Private Sub btnNVMtoFlash_Click(sender As Object, e As EventArgs) Handles btnNVMtoFlash.Click
        If _goConnected Then
            Try
                dut.Open(True, _serialNumber, CByte(_i2cAddress))
                dut.ReadAllRegisters()
                Dim nvmToFlashVal As Long
                nvmToFlashVal = dut.ReadSetting(BitField51.REG_STORE_NVM_TO_FLASH)

                If nvmToFlashVal <> 1 Then
                    MakeMsgBox("The part is not programmed to send contents to flash")
                    Exit Sub
                End If

                ' The worker starts before the progress UI is reset, but ProgressChanged is
                ' delivered through the UI message loop, so these assignments finish before any
                ' progress is shown.
                SendConfigToFlashWorker = New System.ComponentModel.BackgroundWorker
                SendConfigToFlashWorker.WorkerReportsProgress = True
                SendConfigToFlashWorker.RunWorkerAsync()
                progBr_sendToFlash.Visible = True
                lblProgress.Text = "0% Flash Programming Completed"
                lblProgress.Visible = True
                progBr_sendToFlash.Minimum = 0
                progBr_sendToFlash.Value = 0

            Catch ex As Exception
                MakeMsgBox("Error sending the NVM contents to flash", ex)
            End Try
        End If
    End Sub

    Private Sub btn_SendToFlash_Click(sender As Object, e As EventArgs) Handles btn_SendToFlash.Click
        ' Start worker thread to send the current register map + frequency plan tab cntents to flash
        If txBxFreqPlanDescription.Text.Length = 0 Then
            MakeMsgBox("Please enter a frequency plan from the Frequency Plan tab or from a register map text file before sending it to the MCU Flash.")
            Exit Sub
        Else
            ' The preview only proves a source was viewed; the worker takes its map from the radio
            ' buttons, not from the preview text.
            SendConfigToFlashWorker = New System.ComponentModel.BackgroundWorker
            SendConfigToFlashWorker.WorkerReportsProgress = True
            SendConfigToFlashWorker.RunWorkerAsync()
            progBr_sendToFlash.Visible = True
            lblProgress.Text = "0% Flash Programming Completed"
            lblProgress.Visible = True
            progBr_sendToFlash.Minimum = 0
            progBr_sendToFlash.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' Uses the same radio buttons as the apply button: the file branch parses
    ''' OpenFileDialog1.FileName again, and the other two send the DUT's current map. ApplyValues
    ''' raises UpdateWriteProgress during the write, which UpdateProgress turns into ReportProgress.
    ''' Offline, nothing is written and the bar stays at 0.
    ''' </summary>
    Private Sub SendConfigToFlashWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles SendConfigToFlashWorker.DoWork

        ' Send Frequency plan from the selected source to the EVB
        If rbGetFrmFreqPlanTab.Checked Then

            If _goConnected Then
                Try
                    regMapFromMapFile = CType(dut, MCUInterfaceExpanded.DUTBase).CurrentMap
                    TimestickConfig.ApplyValues(regMapFromMapFile, True)

                Catch ex As Exception
                    MakeMsgBox("Cannot send the register values to the clock device.", ex)
                End Try
            End If
        ElseIf rbGetFrmRegMapfile.Checked Then
            If _goConnected Then
                Try
                    regMapFromMapFile = MCUInterfaceExpanded.DUTBase.GenericReadRegisterMapTextFile(OpenFileDialog1.FileName)
                    TimestickConfig.ApplyValues(regMapFromMapFile, True)

                Catch ex As Exception
                    MakeMsgBox("Cannot read the registers from the reigster map file to update the device's register map. Please check the EVB connection and try again.", ex)
                End Try
            End If
        Else
            If _goConnected Then
                Try
                    regMapFromMapFile = CType(dut, MCUInterfaceExpanded.DUTBase).CurrentMap
                    TimestickConfig.ApplyValues(regMapFromMapFile, True)

                Catch ex As Exception
                    MakeMsgBox("Cannot send the register values to the clock device.", ex)
                End Try
            End If
        End If


    End Sub

    ''' <summary>
    ''' Success is judged by the bar alone: a run that never reported the bar's Maximum, including
    ''' an offline or failed one, gets the interruption message.
    ''' </summary>
    Private Sub SendConfigToFlashWorker_Completed() Handles SendConfigToFlashWorker.RunWorkerCompleted
        ' Update the status message when Si5317 is reset and the time stick is disconnected
        If progBr_sendToFlash.Value <> progBr_sendToFlash.Maximum Then
            MakeMsgBox("Connection Interrupted. Check the connection and try to program the Flash again.")
        Else
            MakeMsgBox("Flash Programming Complete. Reconnect Timing Toolstick to USB to load the Frequency Plan.")
        End If
        lblProgress.Visible = False
        progBr_sendToFlash.Visible = False
    End Sub

    ''' <summary>
    ''' Turns the writer's counts into a percent. / is floating division, and assigning to Integer
    ''' rounds half to even: 3 of 8 gives 37.5 and then 38, and 299 of 300 gives 100. total must be
    ''' nonzero.
    ''' </summary>
    Private Sub UpdateProgress(total As Integer, current As Integer)

        Dim progressPercent As Integer = 0

        progressPercent = (current / total) * 100


        ' Update the user interface
        Me.SendConfigToFlashWorker.ReportProgress(progressPercent)

    End Sub

    Private Sub ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles SendConfigToFlashWorker.ProgressChanged
        ' Update the progress bar when connected to time stick
        progBr_sendToFlash.Value = e.ProgressPercentage
        lblProgress.Text = e.ProgressPercentage.ToString + "% Flash Programming Completed"
    End Sub

    Private Sub SetVal(value As Integer)

    End Sub

    Private Sub mnuHelp_Click(sender As Object, e As EventArgs) Handles mnuHelp.Click
        ' The path uses the working directory at click time, not RUN_TIME_DIR from load.
        Dim runTimeDir As String = System.IO.Directory.GetCurrentDirectory()
        Dim helpFile As String = runTimeDir + HELP_FILE
        Help.ShowHelp(Me, helpFile)
    End Sub

    Private Sub mnuGetLatest_Click(sender As Object, e As EventArgs) Handles mnuGetLatest.Click
        Try
            ' Opens the page with the system's default handler; a failure is shown with the
            ' address and the error text.
            System.Diagnostics.Process.Start("http://www.clockvendor.example/timing-software")
        Catch ex As Exception
            MakeMsgBox("Cannot open the webpage: " + ControlChars.NewLine +
                       "http://www.clockvendor.example/timing-software" + ControlChars.NewLine +
                       "Error: " + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Both menu items open the same wizard with the active editor's plan; a mode outside 0 to 2
    ''' passes an empty Si5350Blocks. The wizard is initialized, configured and then shown, in that
    ''' order.
    ''' </summary>
    Private Sub mnuCreateNVM_Click(sender As Object, e As EventArgs) Handles mnuCreateNVM.Click, mnuSaveNVM.Click
        Try

            Dim nvmWizard As New Si5351NVMWizard._51NVMWizard
            Dim Si5350block As New Si5350Blocks
            If _chipType.mode = 1 Then
                Si5350block = ctlGenPll.FrequencyPlan
            ElseIf _chipType.mode = 0 Then
                Si5350block = ctlGenVCXO.FrequencyPlan
            ElseIf _chipType.mode = 2 Then
                Si5350block = ctlGen.FrequencyPlan
            End If

            nvmWizard.Initialize()
            nvmWizard.SetConfig(_chipType, dut, Si5350block)
            nvmWizard.ShowDialog()
        Catch ex As Exception
            MakeMsgBox("The wizard cannot be completed!", ex)
        End Try
    End Sub

    Private Sub mnuSaveRegisters_Click(sender As Object, e As EventArgs) Handles mnuSaveRegisters.Click
        SaveRegMap()
    End Sub

    Private Sub mnuGoToWeb_Click(sender As Object, e As EventArgs) Handles mnuGoToWeb.Click
        Dim sInfo As New ProcessStartInfo("http://www.clockvendor.example/clockbuilder")
        Process.Start(sInfo)
    End Sub

    Private Sub btnMeasPwr_Click(sender As Object, e As EventArgs) Handles btnMeasPwr.Click

        ReadVDD()
        ReadPower()

    End Sub

    ''' <summary>
    ''' Fills txtMeasure with voltage, current and power for VDD and the four VDDO rails. Power is
    ''' volts times milliamps, shown in mW: 3.30 V at 24 mA gives "79 mW". Any failure, including
    ''' one rethrown by MeasureVDDOs, replaces the text with the unavailable message.
    ''' </summary>
    Private Sub ReadPower()
        Dim custEvb As FlexClockEVB.Si5351CustEvb
        Dim sigAmps As FlexClockEVB.Si5351CustEvb.MeasCurrSignal = 4
        Dim sigVDD As FlexClockEVB.Si5351CustEvb.MeasVoltSignal = 4

        Dim Result As String = ""

        txtMeasure.Text = "Measurement in progress..."

        If _evbType = FlexClockEVB.EVBType.SI5351C_CUSTOMER Then
            Exit Sub
        End If

        custEvb = New FlexClockEVB.Si5351CustEvb()


        Try
            custEvb.Open(dut.SerialNumber, True)

            ' Read in Voltage
            Dim vddVolts As Double
            Dim vddCurrent As Double
            vddVolts = custEvb.MeasureVoltage(sigVDD)
            ' VDD current is a single MeasureCurrent read, while MeasureVDDOs uses
            ' MeasureCurrentAverage.
            vddCurrent = custEvb.MeasureCurrent(sigAmps)

            Result = Result & "VDD" & vbNewLine & "Voltage = " & vddVolts.ToString("f2") & " V" & vbNewLine

            Result = Result & "Current = " & vddCurrent.ToString("f0") & " mA" & vbNewLine
            Result = Result & "  Power = " & (vddVolts * vddCurrent).ToString("f0") & " mW" & vbNewLine

            Result = Result & "VDDOA" & vbNewLine & MeasureVDDOs(0, custEvb)
            Result = Result & "VDDOB" & vbNewLine & MeasureVDDOs(1, custEvb)
            Result = Result & "VDDOC" & vbNewLine & MeasureVDDOs(2, custEvb)
            Result = Result & "VDDOD" & vbNewLine & MeasureVDDOs(3, custEvb)

            txtMeasure.Text = Result

        Catch ex As Exception
            txtMeasure.Text = "Measurement is not available. Please check if EVB is connected"

        End Try

    End Sub
    ''' <summary>
    ''' Returns the voltage, current and power lines for one output rail; channels 0 to 3 select
    ''' VDDOA to VDDOD, and any other channel leaves both signals at their enum defaults. Errors are
    ''' rethrown with their message and stack trace for ReadPower's catch.
    ''' </summary>
    Private Function MeasureVDDOs(channel As Byte, custEVB As FlexClockEVB.Si5351CustEvb) As String
        Dim r As String = ""
        Try
            Dim electric As String = ""
            Dim amp As String = ""
            Dim power As String = ""

            Dim sigAmps As FlexClockEVB.Si5351CustEvb.MeasCurrSignal
            Dim sigVolts As FlexClockEVB.Si5351CustEvb.MeasVoltSignal
            Dim Ampvalue As Double
            Dim vddVolts As Double

            ' Start with 0 and increment
            If channel = 0 Then

                sigVolts = FlexClockEVB.Si5351CustEvb.MeasVoltSignal.VDDOA

                sigAmps = FlexClockEVB.Si5351CustEvb.MeasCurrSignal.VDDOA
            ElseIf channel = 1 Then

                sigVolts = FlexClockEVB.Si5351CustEvb.MeasVoltSignal.VDDOB
                sigAmps = FlexClockEVB.Si5351CustEvb.MeasCurrSignal.VDDOB
            ElseIf channel = 2 Then
                sigVolts = FlexClockEVB.Si5351CustEvb.MeasVoltSignal.VDDOC

                sigAmps = FlexClockEVB.Si5351CustEvb.MeasCurrSignal.VDDOC
            ElseIf channel = 3 Then
                sigVolts = FlexClockEVB.Si5351CustEvb.MeasVoltSignal.VDDOD

                sigAmps = FlexClockEVB.Si5351CustEvb.MeasCurrSignal.VDDOD
            End If

            vddVolts = custEVB.MeasureVoltage(sigVolts)

            Ampvalue = custEVB.MeasureCurrentAverage(sigAmps)
            Dim pr As Double = vddVolts * Ampvalue
            electric = electric & "Voltage = " & vddVolts.ToString("f2") & " V" & vbNewLine
            amp = amp & "Current = " & Ampvalue.ToString("f0") & " mA" & vbNewLine
            power = power & "  Power = " & pr.ToString("f0") & " mW" & vbNewLine
            r = electric & amp & power

        Catch ex As Exception
            Throw New Exception("Cannot measure the VDDO voltage and/or current " + ex.Message + ex.StackTrace)
        End Try
        Return r
    End Function

    ''' <summary>
    ''' Writes a C header for the active plan after the same at-least-one-plan check as SaveRegMap,
    ''' offering register_map.h as the default name. The header receives _i2cAddress, so an offline
    ''' session writes 96.
    ''' </summary>
    Private Sub mnuSaveHeader_Click(sender As Object, e As EventArgs) Handles mnuSaveHeader.Click

        If _chipType.mode = 2 Then
            If ctlGen.FrequencyPlan.planA Is Nothing AndAlso ctlGen.FrequencyPlan.planB Is Nothing Then
                MakeMsgBox("Please configure atleast one output channel before creating the frequency plan and saving the file.")
                Exit Sub
            End If
        ElseIf _chipType.mode = 0 Then
            If ctlGenVCXO.FrequencyPlan.planA Is Nothing AndAlso ctlGenVCXO.FrequencyPlan.planB Is Nothing Then
                MakeMsgBox("Please configure atleast one output channel before creating the frequency plan and saving the file.")
                Exit Sub
            End If
        ElseIf _chipType.mode = 1 Then
            If ctlGenPll.FrequencyPlan.planA Is Nothing AndAlso ctlGenPll.FrequencyPlan.planB Is Nothing Then
                MakeMsgBox("Please configure atleast one output channel before creating the frequency plan and saving the file.")
                Exit Sub
            End If
        End If

        SaveFileDialog1.FileName = "register_map.h"
        SaveFileDialog1.Title = "Save C code header file"
        SaveFileDialog1.Filter = "h files (*.h)|*.h|All files (*.*)|*.*"

        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            Try
                ' Si5325 and Si5328 are reffered as 53xx are Si5342 is reffered as 53xy. Si5350 is reffered as 53xz
                Dim customWrite As New FlexClock.NewFileWriter(SaveFileDialog1.FileName, CType(dut, MCUInterfaceExpanded.DUTBase).CurrentMap)

                If _chipType.mode = 2 Then
                    customWrite.Write5351JumpStartHeaderFile(ctlGen.FrequencyPlan, _chipType, _i2cAddress)
                ElseIf _chipType.mode = 0 Then
                    customWrite.Write5351JumpStartHeaderFile(ctlGenVCXO.FrequencyPlan, _chipType, _i2cAddress)
                ElseIf _chipType.mode = 1 Then
                    customWrite.Write5351JumpStartHeaderFile(ctlGenPll.FrequencyPlan, _chipType, _i2cAddress)
                End If

            Catch ex As Exception
                MakeMsgBox("Unable to save the register map and frequency plan configuration to the C-header file. ", ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads a register map file into the session. It checks that the file's part number matches
    ''' _chipType, copies the crystal and CLKIN frequencies (and the VCXO pull range) into the
    ''' editor, loads the registers into the board or the DUT, then reads the plan back into the
    ''' editor.
    ''' </summary>
    Private Sub mnuOpenRegMap_Click(sender As Object, e As EventArgs) Handles mnuOpenRegMap.Click
        OpenFileDialog1.Filter = "Text files (*.txt)|*.txt|Register Map files (*.nvm)|*.nvm|All files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim partNum As String = New String("")
            Dim partNums As String()
            Try
                partNums = MCUInterfaceExpanded.DUTBase.GenericRegisterMapPartNumber(OpenFileDialog1.FileName)
                If partNums IsNot Nothing Then
                    ' The parts are joined with hyphens, so {"X","Y","Z"} gives "X-Y-Z", to
                    ' compare with ToRegMapFileString; a Nothing result stops with a message.
                    partNum = partNum + partNums(0)
                    For i = 1 To partNums.Length - 1
                        partNum = partNum + "-" + partNums(i)
                    Next
                Else
                    MakeMsgBox("Could not find part number in the register map file. Check the file")
                    Exit Sub
                End If

            Catch ex As Exception
                MakeMsgBox("Error opening the register map file", ex)
                Exit Sub
            End Try

            ' Check if the part type selected and the part in the regmap file is the same
            If _chipType.ToRegMapFileString <> partNum Then
                MakeMsgBox("The device type selected and the device in the register map do not match. Please select the appropriate device and then open the register map")
                Exit Sub
            End If

            Dim xtalFreq As Double
            Dim clkinFreq As Double
            Dim xtalArray As String()
            Dim clkArray As String()
            Dim rFreq As FrequencyPlanner.RationalFraction

            ' Get the xtal and clkin frequency from the register map file and assign it to the frequency plan tab.
            Try
                ' Nothing from either call means the file lacks that input, and the editor's
                ' setting for it is left alone; element 1 holds the frequency in MHz.
                xtalArray = MCUInterfaceExpanded.DUTBase.UseXTAL(OpenFileDialog1.FileName)
                clkArray = MCUInterfaceExpanded.DUTBase.UseCLKIN(OpenFileDialog1.FileName)
            Catch ex As Exception
                MakeMsgBox("Could not extract the input frequency data from the file.", ex)
                Exit Sub
            End Try

            ' Set the Xtal and the Clkin frequency in the GUI
            If xtalArray IsNot Nothing Then
                ' Convert MHz to Hz
                xtalFreq = Convert.ToDouble(xtalArray(1), System.Globalization.CultureInfo.InvariantCulture)
                ' Parsed with the invariant culture, so a period is the decimal point in any
                ' locale; "25.0" becomes 25000000 Hz.
                rFreq = New FrequencyPlanner.RationalFraction(xtalFreq * 1E+06)
                If _chipType.mode = 2 Then
                    ctlGen.CtlInputConfig1.SetXtalFrequency(rFreq)
                ElseIf _chipType.mode = 0 Then
                    ctlGenVCXO.CtlInputConfig1.SetXtalFrequency(rFreq)
                ElseIf _chipType.mode = 1 Then
                    ' A PLL-mode file names the crystal only when a plan runs on it.
                    ctlGenPll.CtlInputConfig1.cbxEnableXtal.Checked = True
                    ctlGenPll.CtlInputConfig1.SetXtalFrequency(rFreq)
                End If
            End If

            If clkArray IsNot Nothing Then
                ' Convert MHz to Hz
                clkinFreq = Convert.ToDouble(clkArray(1), System.Globalization.CultureInfo.InvariantCulture)
                rFreq = New FrequencyPlanner.RationalFraction(clkinFreq * 1E+06)
                If _chipType.mode = 2 Then
                    ctlGen.CtlInputConfig1.SetClkinFrequency(rFreq)
                ElseIf _chipType.mode = 0 Then
                    ctlGenVCXO.CtlInputConfig1.SetClkinFrequency(rFreq)
                ElseIf _chipType.mode = 1 Then
                    ctlGenPll.CtlInputConfig1.SetClkinFrequency(rFreq)
                End If
            End If

            ' Only VCXO parts have a pull range to pass on.
            If _chipType.mode = 0 Then
                Dim pullRangeArray As String
                pullRangeArray = MCUInterfaceExpanded.DUTBase.GenericRegisterMapPullRange(OpenFileDialog1.FileName)
                ctlGenVCXO.CtlInputConfig1.SetPullRange(pullRangeArray)
            End If

            ' If the EVB is connected write the register map to the EVB
            ' Also get the presets again to populate the frequency plan
            Try
                ' When connected, the file's map is written straight to the board; offline, the
                ' DUT loads the file itself. The read-back below depends on this step.
                If dut.Connected Then
                    Dim regMapFromMapFile As MCUInterfaceExpanded.RegisterMap
                    regMapFromMapFile = MCUInterfaceExpanded.DUTBase.GenericReadRegisterMapTextFile(OpenFileDialog1.FileName)
                    dut.FastWriteAllRegisters(regMapFromMapFile)
                Else
                    dut.ReadRegisterMapFile(OpenFileDialog1.FileName)
                End If
            Catch ex As Exception
                MakeMsgBox("Could not read the registers from the file.", ex)
                Exit Sub
            End Try

            ' Now try to get the frequency plan so it is loaded into the GUI.

            Dim si5350block As New Si5350Blocks
            Dim si5350OutClock As New Si5350OutputClockList
            Dim si5351Helper As New Si5351.Si5351DUTHelper(dut)

            ' Reads the plan back using the input frequencies set above, so those must be set
            ' first; for VCXO parts the Kv from the input panel is copied onto plan B. Any
            ' exception is discarded, leaving the registers loaded without a new plan in the
            ' editor.
            Try
                If _chipType.mode = 2 Then
                    si5350block = si5351Helper.ReadConfiguration(Si5350FindDividers.Si5350Mode.Generator, ctlGen.CtlInputConfig1.GetXtalFrequency(), ctlGen.CtlInputConfig1.ClkinFrequency)
                    ctlGen.SetFrequencyPlan(si5350block)
                ElseIf _chipType.mode = 0 Then
                    si5350block = si5351Helper.ReadConfiguration(Si5350FindDividers.Si5350Mode.VCXO, ctlGenVCXO.CtlInputConfig1.GetXtalFrequency(), ctlGenVCXO.CtlInputConfig1.ClkinFrequency)
                    si5350block.planB.Kv = ctlGenVCXO.CtlInputConfig1.GetKv
                    ctlGenVCXO.SetFrequencyPlan(si5350block)
                ElseIf _chipType.mode = 1 Then
                    si5350block = si5351Helper.ReadConfiguration(Si5350FindDividers.Si5350Mode.PLL, ctlGenPll.CtlInputConfig1.GetXtalFrequency(), ctlGenPll.CtlInputConfig1.ClkinFrequency)
                    ctlGenPll.SetFrequencyPlan(si5350block)
                End If

            Catch ex As Exception

            End Try

        End If
    End Sub
End Class
