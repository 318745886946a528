' Lets a user pick an evaluation board and then read and write device bytes over I2C, either one
' value at a time or as a batch of address/value rows held in a DataTable bound to a grid. Load
' builds the ProgrammerMap, binds its table to the grid, creates the low-level device and EVB
' control objects, and starts a timer that opens the board-selection dialog once. A successful
' selection sets MCU_ID, the I2C address and _validMcuId, and every device or power action checks
' that flag first and only shows an alert without it. Single-value handlers open _device with the
' id and address, act, and close it in Finally. Batch handlers reapply VDD through _evb and pass
' _device and _table to _formMap, then refresh the grid.
Option Strict On

Imports MCUInterfaceExpanded
Imports FlexClockEVB

Public Class RegProgMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    Private Const TITLE As String = "Register Programmer "
    ''' <summary>
    ''' Starts with a backslash because mnuHelpFile_Click concatenates it straight onto
    ''' _runtimeDirectory with no separator.
    ''' </summary>
    Private Const HELP_FILE As String = "\ClockBuilder_SoftwareUserGuide.pdf"
    ''' <summary>
    ''' Empty until a board is chosen, and reset to empty whenever selection is cancelled or the
    ''' board type cannot be queried; every _device.Open and firmware query uses it.
    ''' </summary>
    Private MCU_ID As String = ""
    ''' <summary>
    ''' Set from the selection dialog and widened with CInt for each _device.Open; also handed to
    ''' _formMap so batch operations use the same address.
    ''' </summary>
    Dim I2C_SLAVE_ADDR As Byte
    ''' <summary>
    ''' Defaults to False, so every device action only shows the alert until mnuSelectUSB_Click
    ''' succeeds.
    ''' </summary>
    Dim _validMcuId As Boolean
    'Program stuff
    Private _device As FlexClock.FlexClockLowLevel
    Private _currDeviceNum As Integer
    ''' <summary>
    ''' Holds the batch register table; its Read, Write, WriteAndVerify, OpenFile and SaveFile
    ''' receive _table, and each caller then reloads _table from Map.
    ''' </summary>
    Private _formMap As ProgrammerMap
    ''' <summary>
    ''' Captured once at load, so the help path follows the working directory at startup rather than
    ''' wherever file dialogs leave it later.
    ''' </summary>
    Private _runtimeDirectory As String

    ''' <summary>
    ''' The grid's data source; RowChanged is attached to this table object in Load.
    ''' </summary>
    Private _table As DataTable

    ' This is the EVB control object that 
    ' handles setting the power supply, communicating
    ' with the device and other EVB operations
    Private _evb As EVBControl

#End Region

#Region "Event Handlers"

    'Form methods
    Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = TITLE
        ' Read before any dialog runs, so it reflects the directory the program was started in.
        _runtimeDirectory = System.IO.Directory.GetCurrentDirectory
        ' create the FormMap of the information
        _formMap = New ProgrammerMap
        _evb = New EVBControl

        ' The grid and the RowChanged handler are both bound to this same table object taken from
        ' the map.
        _table = _formMap.Map
        ' assign the datatable to the datagrid
        dgMap.DataSource = _table
        ' create a handler for the rowchanged event
        AddHandler _table.RowChanged, AddressOf RowChanged


        ' Created once and reused; each single-value operation opens and closes it around its own
        ' transfer.
        _device = New FlexClock.FlexClockLowLevel
        ' set the filter for opening files
        OpenFileDialog.Filter = "Text files (*.txt)|*.txt|" & _
            "Register Map files (*.nvm)|*.nvm|" & _
            "All files (*.*)|*.*"

        ' Initialize the timer which automatically brings up the Select EVB dialog
        LoadFormTimer.Interval = 100
        ' The 100 ms timer lets Load finish and the form appear before the selection dialog is
        ' shown.
        LoadFormTimer.Start()

    End Sub

    Private Sub LoadFormTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles LoadFormTimer.Tick
        ' Stop the timer
        LoadFormTimer.Stop()
        ' Stopped and released so the selection dialog comes up only once at startup.
        LoadFormTimer = Nothing

        ' bring up the select EVB dialog
        mnuSelectUSB_Click(sender, e)
    End Sub


    ''' <summary>
    ''' Only the listed buttons are toggled; btnWriteSingle and btnReadSingle are not among them and
    ''' stay enabled during transfers.
    ''' </summary>
    Private Sub EnableControls(ByVal enable As Boolean)

        'Enable/disable buttons
        btnRead.Enabled = enable
        btnWrite.Enabled = enable
        btnWV.Enabled = enable

        btnReadSimple.Enabled = enable
        btnWriteHex.Enabled = enable
        btnWriteDecimal.Enabled = enable
        btnSetAddress.Enabled = enable
    End Sub
    Private Sub WriteStatusMessage(ByVal msg As String)
        ' Prefixes the local long time, e.g. "10:15:30 AM - Read completed", with the format
        ' depending on the culture.
        sbpStatus.Text = Now.ToLongTimeString & " - " & msg
    End Sub
    Private Sub MakeMsgBox(ByVal msg As String)
        MsgBox(msg, MsgBoxStyle.Exclamation, TITLE)
    End Sub
    Public Sub AlertInvalidUSBIdentifier()
        ' if there is no mcu id, offer to set it
        MakeMsgBox("There is no EVB identifier assigned so the program cannot " + _
                            "connect. Please try again by clicking " + _
                            "Options -> Select EVB.")
        WriteStatusMessage("No EVB identifier assigned")

    End Sub

    'Button methods
    Private Sub btnReadSimple_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReadSimple.Click

        ' Without a chosen board there is no id to open, so the user is sent back to the selection
        ' menu.
        If _validMcuId = False Then
            AlertInvalidUSBIdentifier()
            Exit Sub
        End If

        EnableControls(False)

        Try
            ' No register address is set here; the result is whatever the device returns for a
            ' bare read after opening.
            _device.Open(MCU_ID, CInt(I2C_SLAVE_ADDR))
            Dim result As Byte
            result = _device.Read()
            ' Hex gives uppercase digits with no leading zero, so 10 shows as "Ah" and 255 as
            ' "FFh", while the decimal box shows "10" and "255".
            tbxReadSimpleHex.Text = Hex(result) & "h"
            tbxReadSimpleDec.Text = result.ToString()
            WriteStatusMessage("Read completed")
        Catch x As CommunicationException
            x.Log()
            WriteStatusMessage("Read Failed")
            MakeMsgBox(x.Message)
        Finally
            ' Closing in Finally keeps the device from staying open after a failed read.
            _device.Close()

        End Try

        ' Sits after the Try, so it runs on success and after a caught CommunicationException.
        EnableControls(True)

    End Sub

    Private Sub btnWriteDecimal_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnWriteDecimal.Click

        Write(False)
    End Sub

    Private Sub btnWriteHex_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnWriteHex.Click

        Write(True)

    End Sub

    ''' <summary>
    ''' Shared by both write buttons; the flag only chooses which up-down control supplies the byte.
    ''' </summary>
    Private Sub Write(ByVal writeInHex As Boolean)

        If _validMcuId = False Then
            AlertInvalidUSBIdentifier()
            Exit Sub
        End If

        EnableControls(False)

        'Read in the appropriate number
        Dim number As Byte
        If writeInHex Then
            ' Convert.ToByte rounds a fractional Decimal and throws OverflowException outside 0 to
            ' 255, so the up-down control's range decides what can be sent.
            number = Convert.ToByte(nudWriteSimpleHex.Value)
        Else
            number = Convert.ToByte(nudWriteSimpleDec.Value)
        End If

        Try
            _device.Open(MCU_ID, CInt(I2C_SLAVE_ADDR))
            _device.Write(number)
            _device.Close()
            WriteStatusMessage("Write completed")
        Catch x As CommunicationException
            x.Log()
            WriteStatusMessage("Write Failed")
            MakeMsgBox(x.Message)
        Finally
            _device.Close()
        End Try

        EnableControls(True)

    End Sub

    Private Sub btnSetAddress_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnSetAddress.Click

        If _validMcuId = False Then
            AlertInvalidUSBIdentifier()
            Exit Sub
        End If

        EnableControls(False)

        Try
            _device.Open(MCU_ID, CInt(I2C_SLAVE_ADDR))
            ' Uses the command tab's own address control, separate from nudAddress used by the
            ' single-register handlers.
            _device.SetAddress(Convert.ToInt32(nudAddressOnCmdTab.Value))
            WriteStatusMessage("Set Address completed")
        Catch x As CommunicationException
            x.Log()
            WriteStatusMessage("Set Address Failed")
            MakeMsgBox(x.Message)
        Finally
            _device.Close()
        End Try

        EnableControls(True)

    End Sub

    Private Sub btnWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWrite.Click

        ' Batch operations need the board's supply set as well as a valid id.
        If _validMcuId Then

            ' First, make sure the power supply is correct
            Try
                ' A failure here is reported, but the batch write below still runs.
                _evb.ReapplyVDD()
            Catch ex As Exception
                MakeMsgBox("Cannot set the VDD power supply. " & vbCrLf & ex.Message)
                WriteStatusMessage("Error setting the VDD power supply.")
            End Try


            Try
                EnableControls(False)
                ' The form does not open _device itself here; the map was given the MCU id and I2C
                ' address in mnuSelectUSB_Click.
                _formMap.Write(_device, _table)
                ' This may not be necessary // _table is probably already a reference to the table in the FormMap.
                _table = _formMap.Map
                WriteStatusMessage("Write complete")
            Catch ex As CommunicationException
                ex.Log()
                WriteStatusMessage("Error writing to the device")
                MakeMsgBox("Error writing to the device. " + vbCrLf + ex.Message)
            Finally
                ' Refreshing in Finally shows any values or status the map wrote into the table,
                ' even after a failed transfer.
                EnableControls(True)
                dgMap.Refresh()
            End Try
        Else
            AlertInvalidUSBIdentifier()

        End If

    End Sub

    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click

        If _validMcuId Then

            ' Make sure the power supply is correct
            Try
                _evb.ReapplyVDD()
            Catch ex As Exception
                MakeMsgBox("Cannot set the VDD power supply. " & vbCrLf & ex.Message)
                WriteStatusMessage("Error setting the VDD power supply.")
            End Try

            Try
                EnableControls(False)
                ' Read results are placed into _table by the map, which is why the grid is
                ' refreshed afterwards.
                _formMap.Read(_device, _table)
                _table = _formMap.Map
                WriteStatusMessage("Read complete")
            Catch ex As CommunicationException
                ex.Log()

                MakeMsgBox("Error reading from the device. " + vbCrLf + ex.Message)
                WriteStatusMessage("Error reading from device")

            Finally
                EnableControls(True)
                dgMap.Refresh()
            End Try


        Else
            AlertInvalidUSBIdentifier()
        End If

    End Sub

    Private Sub btnWV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWV.Click

        If _validMcuId Then

            ' Make sure the power supply is correct
            Try
                _evb.ReapplyVDD()
            Catch ex As Exception
                MakeMsgBox("Cannot set the VDD power supply. " & vbCrLf & ex.Message)
                WriteStatusMessage("Error setting the VDD power supply.")
            End Try

            Try
                EnableControls(False)
                ' Same power and error handling as the separate write and read buttons, with one
                ' map call doing both directions.
                _formMap.WriteAndVerify(_device, _table)
                _table = _formMap.Map
                WriteStatusMessage("Write and verify complete")
            Catch ex As CommunicationException
                ex.Log()
                MakeMsgBox("Error wrting/reading from the device. " + vbCrLf + ex.Message)
                WriteStatusMessage("Error writing/reading from the device")
            Finally
                EnableControls(True)
                dgMap.Refresh()
            End Try

        Else
            AlertInvalidUSBIdentifier()
        End If

    End Sub

    'DataGrid methods
    Private Sub dgMap_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgMap.CurrentCellChanged

        ' The whole grid becomes read-only while the current cell is in zero-based column 2 or 3
        ' and editable in any other column, so moving to column 1 re-enables editing.
        dgMap.ReadOnly = ((dgMap.CurrentCell.ColumnNumber = 3) Or (dgMap.CurrentCell.ColumnNumber = 2))

    End Sub

    ''' <summary>
    ''' Validates edited rows and initialises new ones; it runs for every row change on _table,
    ''' including those made by the map.
    ''' </summary>
    Private Sub RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        Dim val As Integer
        If e.Action = DataRowAction.Change Then
            'if change in address, check its value
            Try
                ' CInt throws InvalidCastException for DBNull or non-numeric text such as "abc",
                ' which resets the address to 0; convertible text passes and is left as typed.
                val = CInt(e.Row.Item("address"))
            Catch InvalidCast As InvalidCastException
                e.Row.Item("address") = 0                   'put in default value
            End Try

            'if the value is not a hex number, put in default value
            Try
                ' HexNumber accepts digits without a prefix, so "FF" and "0a" pass, while "0x10",
                ' "100" (256, too large for a byte) and empty text fall back to "0".
                Byte.Parse(CType(e.Row.Item("write value"), String), System.Globalization.NumberStyles.HexNumber)

            Catch ex As Exception
                e.Row.Item("write value") = "0"                 'put in default value
            End Try

        ElseIf e.Action = DataRowAction.Add Then 'new row added
            ' A new row gets -1 as its read value and an empty status, so it starts with no value
            ' read from the device.
            e.Row.Item("read value") = -1                           'Yickity-yak, bad hack!
            e.Row.Item("status") = ""
        End If
    End Sub

    Private Sub btnWriteSingle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteSingle.Click
        ' Both single-write buttons share nudAddress and differ only in which control supplies the
        ' data byte.
        WriteSingle(Convert.ToInt32(nudAddress.Value), Convert.ToByte(nudWriteData.Value))
    End Sub

    Private Sub btnWriteDecimalSingle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteDecimalSingle.Click
        WriteSingle(Convert.ToInt32(nudAddress.Value), Convert.ToByte(nudWriteDataDecimal.Value))
    End Sub

    ''' <summary>
    ''' Opens, sets the register address, writes one byte and closes, all within one Try so Finally
    ''' always closes and re-enables.
    ''' </summary>
    Private Sub WriteSingle(ByVal address As Integer, ByVal value As Byte)
        If _validMcuId Then
            Try
                EnableControls(False)
                _device.Open(MCU_ID, CInt(I2C_SLAVE_ADDR))
                _device.SetAddress(address)
                _device.Write(value)
                WriteStatusMessage("Write complete")
            Catch x As CommunicationException
                x.Log()
                WriteStatusMessage("Write failed")
                MakeMsgBox("Write failed. Details: " & x.Message)
            Finally
                _device.Close()
                EnableControls(True)
            End Try
        Else
            AlertInvalidUSBIdentifier()
        End If
    End Sub

    Private Sub btnReadSingle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadSingle.Click
        If _validMcuId Then
            Try
                EnableControls(False)
                _device.Open(MCU_ID, CInt(I2C_SLAVE_ADDR))
                ' The address is set before the read so the byte comes from the register chosen in
                ' nudAddress.
                _device.SetAddress(Convert.ToInt32(nudAddress.Value))

                Dim data As Byte = _device.Read()

                tbxReadDataDec.Text = data.ToString
                ' Same formatting as the simple read, e.g. 171 shows as "171" and "ABh".
                tbxReadDataHex.Text = Hex(data) & "h"

                WriteStatusMessage("Read complete")
            Catch x As CommunicationException
                x.Log()
                WriteStatusMessage("Read failed")
                MakeMsgBox("Read failed. Details: " & x.Message)
            Finally
                _device.Close()
                EnableControls(True)
            End Try
        Else
            AlertInvalidUSBIdentifier()
        End If
    End Sub

    'Menu methods


    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        ' set the filter for opening files
        OpenFileDialog.Filter = "Text files (*.txt)|*.txt|" & _
            "Register Map files (*.nvm)|*.nvm|" & _
            "All files (*.*)|*.*"
        ' The filter is reassigned each time, matching the one set in Load.
        If OpenFileDialog.ShowDialog = DialogResult.OK Then
            Try
                ' Only IOException is caught here; the map fills _table, then _table is reloaded
                ' from Map.
                _formMap.OpenFile(OpenFileDialog.FileName, _table)
                _table = _formMap.Map
                WriteStatusMessage("File read")
                ' Switches to the batch tab so the loaded rows are visible.
                tab.SelectedTab = tabBatch
            Catch x As System.IO.IOException
                MakeMsgBox("Error reading from the file: " & OpenFileDialog.FileName & vbCrLf & _
                                    x.Message)
                WriteStatusMessage("Error reading from file")
            End Try
        Else
            ' Set directly, so this message has no time prefix, unlike those from
            ' WriteStatusMessage.
            sbpStatus.Text = "File read cancelled"
        End If
    End Sub

    Private Sub mnuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNew.Click
        ' The map is cleared before the bound table, so both the map's state and the grid rows are
        ' emptied.
        _formMap.Clear()
        _table.Clear()
        WriteStatusMessage("Ready")
    End Sub

    Private Sub mnuSaveRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveRead.Click
        saveFile.Filter = "Text files (*.txt)|*.txt|" & _
            "Register Map files (*.nvm)|*.nvm|" & _
            "All files (*.*)|*.*"
        If saveFile.ShowDialog = DialogResult.OK Then
            Try
                ' True is passed from the save-read handler and False from save-write; that flag
                ' is the only difference between the two handlers.
                _formMap.SaveFile(saveFile.FileName, True, _table)
                _table = _formMap.Map
                WriteStatusMessage("File saved")
            Catch x As System.IO.IOException
                MakeMsgBox("Error saving the file: " & saveFile.FileName & vbCrLf & _
                                    x.Message)
                WriteStatusMessage("Error saving file")
            End Try
        Else
            WriteStatusMessage("File save cancelled")
        End If
    End Sub

    Private Sub mnuSaveWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveWrite.Click
        saveFile.Filter = "Text files (*.txt)|*.txt|" & _
            "Register Map files (*.nvm)|*.nvm|" & _
            "All files (*.*)|*.*"
        If saveFile.ShowDialog = DialogResult.OK Then
            Try
                _formMap.SaveFile(saveFile.FileName, False, _table)
                _table = _formMap.Map
                WriteStatusMessage("File saved")
            Catch x As System.IO.IOException
                MakeMsgBox("Error saving the file: " & saveFile.FileName & vbCrLf & _
                                    x.Message)
                WriteStatusMessage("Error saving file")
            End Try
        Else
            WriteStatusMessage("File save cancelled")
        End If
    End Sub


    ''' <summary>
    ''' Called by the startup timer and by the menu; a cancelled or failed selection always leaves
    ''' _validMcuId False.
    ''' </summary>
    Private Sub mnuSelectUSB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectUSBDevice.Click

        Dim EVBSelect As New frmOpenDevice

        If EVBSelect.ShowDialog() = DialogResult.OK Then

            ' The id and flag are set before the board type is queried and are rolled back in the
            ' Catch if the query or open fails.
            MCU_ID = EVBSelect.SerialNumber
            _validMcuId = True
            Me.Text = TITLE + " - " + EVBSelect.SerialNumber
            _formMap.SetMCUID(MCU_ID)

            I2C_SLAVE_ADDR = CType(EVBSelect.I2CAddress, Byte)
            _formMap.SetI2CAddr(I2C_SLAVE_ADDR)

            Try
                ' Any exception from the type query or from opening the EVB control lands in the
                ' Catch below.
                Dim evbtype As EVBType = Identifier.QueryEVBType(MCU_ID)
                _evb.Open(evbtype, MCU_ID)
                ' After a successful open, the menu shows 3.3 V, and power control is offered only
                ' for the boards whose supply EVBControl drives.
                mnu3V3.Checked = True
                mnuPower.Enabled = (evbtype = EVBType.Customer) Or _
                                   (evbtype = EVBType.Field) Or _
                                   (evbtype = EVBType.Si5338_Connector)

                WriteStatusMessage("EVB selected and I2C configured")

            Catch ex As Exception
                ' Undoes the selection so later actions show the alert instead of using an
                ' unverified board.
                MCU_ID = ""
                Me.Text = TITLE
                _validMcuId = False
                MakeMsgBox("Cannot verify the EVB type. " + _
                            "Connect a valid Any Rate Clock EVB and try again. " + _
                            ex.Message)
                WriteStatusMessage("No EVB selected")
            End Try

        Else

            ' A cancelled dialog clears the id and title just like a failed selection.
            MCU_ID = ""
            Me.Text = TITLE
            _validMcuId = False
            WriteStatusMessage("No EVB selected")

        End If

    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        ' This shameless line just grabs one of the classes that has this version #.
        Dim disposableEVB As New Si533xRegisterProgrammer.frmOpenDevice
        ' Grab the version of this dynamically
        Dim currentVersion As String = Reflection.Assembly.GetAssembly(disposableEVB.GetType()).GetName().Version.ToString()

        MsgBox(TITLE & _
               currentVersion & _
               vbCrLf & "Copyright " & Now.Year.ToString() & " Example Devices Corp." + _
               vbCrLf & "ClockBuilder Desktop Software Release 6.5" + _
               vbCrLf & "Build Date: " & FlexClockEVB.Identifier.GLOBAL_BUILD_DATE, _
               MsgBoxStyle.Information, "About")
    End Sub

    Private Sub mnuHelpFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpFile.Click
        ' The path is the startup directory plus HELP_FILE, e.g. "C:\App" and the file name joined
        ' by its leading backslash.
        Help.ShowHelp(Me, _runtimeDirectory & HELP_FILE)

    End Sub

    Private Sub mnuFirmware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFirmware.Click
        If _validMcuId Then

            Try
                ' The query uses only the id, so no I2C address is needed.
                Dim mcuFirmwareVersion As String = FlexClockEVB.Identifier.QueryMCUVersion(MCU_ID)
                MsgBox("MCU Firmware Version: " + mcuFirmwareVersion, MsgBoxStyle.Information, TITLE)
            Catch ex As Exception
                MakeMsgBox("Cannot get the MCU version from the device." + vbCrLf + ex.Message)
            End Try


        Else
            AlertInvalidUSBIdentifier()
        End If
    End Sub

    Private Sub mnu0V_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu0V.Click
        SetVDD(0.0)
    End Sub

    Private Sub mnu1V8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu1V8.Click
        SetVDD(1.8)
    End Sub

    Private Sub mnu2V5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu2V5.Click
        SetVDD(2.5)
    End Sub

    Private Sub mnu3V3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu3V3.Click
        SetVDD(3.3)
    End Sub

    Private Sub SetVDD(ByVal v As Double)

        If _validMcuId Then
            ' Exact Double comparison works because the only callers pass these same literals; any
            ' other value would leave the check marks unchanged but still be sent to _evb.
            Select Case v
                Case 0.0
                    ' Each case checks exactly one voltage item and clears the other three.
                    mnu3V3.Checked = False
                    mnu2V5.Checked = False
                    mnu1V8.Checked = False
                    mnu0V.Checked = True
                Case 1.8
                    mnu3V3.Checked = False
                    mnu2V5.Checked = False
                    mnu1V8.Checked = True
                    mnu0V.Checked = False
                Case 2.5
                    mnu3V3.Checked = False
                    mnu2V5.Checked = True
                    mnu1V8.Checked = False
                    mnu0V.Checked = False
                Case 3.3
                    mnu3V3.Checked = True
                    mnu2V5.Checked = False
                    mnu1V8.Checked = False
                    mnu0V.Checked = False
            End Select

            ' Now go ahead and set the voltage for real, and catch any exceptions so they do
            ' not propagate up to the main form and crash the program 
            Try
                ' Failures are shown in a message box only; the status bar is not updated.
                _evb.SetVDD(v)
            Catch ex As Exception
                MakeMsgBox("Cannot set the EVB VDD power supply. " + _
                            "Check that the EVB is connected to the PC.")


            End Try
        Else
            AlertInvalidUSBIdentifier()
        End If


    End Sub


#End Region

End Class
