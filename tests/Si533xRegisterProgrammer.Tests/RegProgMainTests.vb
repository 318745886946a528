Imports System.IO
Imports System.Reflection
Imports FlexClockEVB
Imports Si533xRegisterProgrammer
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One test a job of the Register Programmer: the real RegProgMain under Xvfb with the simulated
''' EVB (stubs/SiUSBXp) behind it. Dialogs and message boxes are answered from a timer.
''' </summary>
Public Class RegProgMainTests
    Implements IDisposable

    ''' <summary>
    ''' The serial number the shared constructor puts in SIUSBXP_SIM_SERIALS, so it is the only
    ''' board listed and the one that Reg, SetReg and Evb open.
    ''' </summary>
    Private Const SN As String = "SIM0001"
    ''' <summary>
    ''' Reaches private and Friend members as well as public ones, so the tests can read the form's
    ''' controls and call its handlers directly.
    ''' </summary>
    Private Const BF As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, so Answer still runs while a handler called
    ''' through Run is blocked in a modal dialog's message loop; every 50 ms it looks for forms to
    ''' answer.
    ''' </summary>
    Private ReadOnly _timer As New Timer With {.Interval = 50}
    ''' <summary>
    ''' Texts of the message boxes Answer has closed, in the order they appeared; tests call
    ''' Single() on it where a job should raise exactly one.
    ''' </summary>
    Private ReadOnly _messages As New List(Of String)
    Private _form As RegProgMain
    ''' <summary>
    ''' Chosen by Start: True answers the Select EVB dialog with Connect, False with Cancel.
    ''' </summary>
    Private _connect As Boolean
    ''' <summary>
    ''' The device list the Select EVB dialog offered, joined with commas.
    ''' </summary>
    Private _listed As String
    ''' <summary>
    ''' The path typed into the next file dialog; TempFile sets it.
    ''' </summary>
    Private _fileName As String

    ''' <summary>
    ''' Runs once for the class. The serial list, the firmware version and the current directory are
    ''' process-wide, which is also why the assembly turns off parallel tests.
    ''' </summary>
    Shared Sub New()
        Environment.SetEnvironmentVariable("SIUSBXP_SIM_SERIALS", SN)
        ' ReadMcuVersion expects exactly this version in its message.
        Environment.SetEnvironmentVariable("SIUSBXP_SIM_FW", "1.23")
        ' the help file is looked up in the current directory at load
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
    End Sub

    Public Sub New()
        ' Set again for every test because PowerMenu_OnlyForBoardsWhoseSupplyIsDriven changes the
        ' board type.
        Environment.SetEnvironmentVariable("SIUSBXP_SIM_EVBTYPE", CInt(EVBType.Customer).ToString())
        AddHandler _timer.Tick, AddressOf Answer
        _timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
        If _form IsNot Nothing Then _form.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the named property or field, searching the object's own type first and then each
    ''' base type in turn. Reflection does not return private members declared on a base type, so
    ''' this walk is needed to reach controls declared on a base form. Properties are tried before
    ''' fields, and WithEvents controls are exposed as properties of their own name. Throws
    ''' MissingMemberException when no type in the chain has the member.
    ''' </summary>
    Private Shared Function Ctl(o As Object, name As String) As Object
        Dim t As Type = o.GetType()
        Do Until t Is Nothing
            Dim p As PropertyInfo = t.GetProperty(name, BF)
            If p IsNot Nothing Then Return p.GetValue(o)
            Dim f As FieldInfo = t.GetField(name, BF)
            If f IsNot Nothing Then Return f.GetValue(o)
            t = t.BaseType
        Loop
        Throw New MissingMemberException(name)
    End Function

    ''' <summary>
    ''' Calls an event handler by name, with no sender and empty arguments, as if its control had
    ''' raised the event. An exception from the handler arrives wrapped in
    ''' TargetInvocationException. A private handler is found only on the object's own type.
    ''' </summary>
    Private Shared Sub Run(o As Object, handler As String)
        o.GetType().GetMethod(handler, BF).Invoke(o, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Keeps the message loop running in 10 ms steps until done returns True or 20 seconds pass. It
    ''' does not fail on timeout, so the caller's assertions report what was not reached.
    ''' </summary>
    Private Shared Sub Pump(done As Func(Of Boolean))
        Dim limit As Date = Now.AddSeconds(20)
        Do Until done() OrElse Now > limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' answers the Select EVB dialog, message boxes and file dialogs that a job opens
    Private Sub Answer(sender As Object, e As EventArgs)
        ' Iterates over a copy because closing a form changes Application.OpenForms during the
        ' loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            ' The main form and hidden forms are never answered; a hidden dialog can still be in
            ' OpenForms.
            If f Is _form OrElse Not f.Visible Then Continue For
            If TypeOf f Is frmOpenDevice Then
                ' Read before the button runs, so the test can check which devices were offered.
                _listed = String.Join(",", CType(Ctl(f, "cbxUSBDevices"), ComboBox).Items.Cast(Of Object))
                Run(f, If(_connect, "btnConnect_Click", "btnCancel_Click"))
            ElseIf f.GetType().Name = "MessageBoxForm" Then
                ' The message box form keeps its text in the non-public msgbox_text member.
                ' Closing it lets the blocked job carry on.
                _messages.Add(CStr(Ctl(f, "msgbox_text")))
                f.Close()
            Else
                ' A file dialog's window is matched to the form's OpenFileDialog or saveFile
                ' through the dialog's non-public form member. The path is then typed into the
                ' name box and the Open/Save button is pressed, as a user would do.
                For Each dlg As Object In {Ctl(_form, "OpenFileDialog"), Ctl(_form, "saveFile")}
                    If Ctl(dlg, "form") Is f Then
                        Ctl(dlg, "fileNameComboBox").Text = _fileName
                        Ctl(dlg, "openSaveButton").PerformClick()
                    End If
                Next
            End If
        Next
    End Sub

    ' shows the main form; its load timer opens the Select EVB dialog, answered with Connect or Cancel
    Private Function Start(Optional connect As Boolean = True) As RegProgMain
        ' Set before Show, because the load timer opens the Select EVB dialog soon afterwards and
        ' Answer reads this flag.
        _connect = connect
        _form = New RegProgMain()
        _form.Show()
        ' Returns once the form's LoadFormTimer member is Nothing, or after 20 seconds.
        Pump(Function() Ctl(_form, "LoadFormTimer") Is Nothing)
        Return _form
    End Function

    ''' <summary>
    ''' Tests compare only the end of this status text, using EndsWith.
    ''' </summary>
    Private Function Status() As String
        Return Ctl(_form, "sbpStatus").Text
    End Function

    ''' <summary>
    ''' The DataTable behind the batch grid; rows added to it are what the batch jobs read, write
    ''' and save.
    ''' </summary>
    Private Function Table() As DataTable
        Return CType(Ctl(_form, "_table"), DataTable)
    End Function

    ''' <summary>
    ''' Reads one register through its own connection at I2C address 0x70, the address the form uses
    ''' (asserted in SelectEvb_ListsTheBoardAndPowersIt). The result therefore does not depend on
    ''' the form's state.
    ''' </summary>
    Private Shared Function Reg(addr As Integer) As Byte
        Dim d As New FlexClock.FlexClockLowLevel
        d.Open(SN, &H70)
        d.SetAddress(addr)
        Reg = d.Read()
        d.Close()
    End Function

    ''' <summary>
    ''' Writes one register the same way Reg reads one; used to prepare the chip before Start. It
    ''' also leaves the chip's register pointer at addr, which the command-tab tests rely on.
    ''' </summary>
    Private Shared Sub SetReg(addr As Integer, value As Byte)
        Dim d As New FlexClock.FlexClockLowLevel
        d.Open(SN, &H70)
        d.SetAddress(addr)
        d.Write(value)
        d.Close()
    End Sub

    ''' <summary>
    ''' Opens the board object by the test serial number, to set or measure its supplies outside the
    ''' form.
    ''' </summary>
    Private Shared Function Evb() As Si5338CustEvb
        Evb = New Si5338CustEvb
        Evb.Open(SN, True)
    End Function

    ''' <summary>
    ''' Builds a unique path in the temp folder and makes it the answer to the next file dialog. The
    ''' file is created only when text is given, so a save test gets a path that does not exist yet.
    ''' </summary>
    Private Function TempFile(Optional text As String = Nothing) As String
        TempFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        If text IsNot Nothing Then File.WriteAllText(TempFile, text)
        _fileName = TempFile
    End Function

    <Fact>
    Public Sub SelectEvb_ListsTheBoardAndPowersIt()
        ' The supply starts at 2.5 V, so reading 3.3 V afterwards shows that selecting the board
        ' set VDD to 3.3 V, matching the checked 3.3 V menu item.
        Evb().SetSupply(Si5338CustEvb.PowerSupply.VDD, 2.5)
        Start()
        ' Only the one serial from SIUSBXP_SIM_SERIALS is listed, so the joined list has no comma.
        Assert.Equal(SN, _listed)
        Assert.Equal("Register Programmer  - " & SN, _form.Text)
        Assert.Equal(CByte(&H70), Ctl(_form, "I2C_SLAVE_ADDR"))
        Assert.True(Ctl(_form, "mnuPower").Enabled AndAlso Ctl(_form, "mnu3V3").Checked)
        Assert.Equal(3.3, Evb().MeasureVoltage(Si5338CustEvb.MeasVoltSignal.VDD), 1)
        Assert.EndsWith("EVB selected and I2C configured", Status())
    End Sub

    <Theory>
    <InlineData(EVBType.Field, True)>
    <InlineData(EVBType.Si5338_Connector, True)>
    <InlineData(EVBType.Performance, False)>
    Public Sub PowerMenu_OnlyForBoardsWhoseSupplyIsDriven(type As EVBType, enabled As Boolean)
        ' Overrides the Customer board type set by the constructor; the next test's constructor
        ' sets it back.
        Environment.SetEnvironmentVariable("SIUSBXP_SIM_EVBTYPE", CInt(type).ToString())
        Start()
        Assert.EndsWith("EVB selected and I2C configured", Status())
        ' Field and Si5338_Connector boards get an enabled power menu; a Performance board does
        ' not.
        Assert.Equal(enabled, Ctl(_form, "mnuPower").Enabled)
    End Sub

    <Fact>
    Public Sub NoEvbSelected_DeviceJobAlerts()
        ' Cancel leaves the form with no board, so the read job raises exactly one message box.
        Start(False)
        Run(_form, "btnReadSingle_Click")
        Assert.StartsWith("There is no EVB identifier assigned", _messages.Single())
        Assert.EndsWith("No EVB identifier assigned", Status())
    End Sub

    <Fact>
    Public Sub SingleWrite_HexAndDecimal()
        Start()
        Ctl(_form, "nudAddress").Value = 16
        Ctl(_form, "nudWriteData").Value = &HA5
        Run(_form, "btnWriteSingle_Click")
        Assert.Equal(&HA5, Reg(16))
        ' Writes 200 to the same register 16, so the second check shows that the decimal path
        ' overwrote the hex value 0xA5.
        Ctl(_form, "nudWriteDataDecimal").Value = 200
        Run(_form, "btnWriteDecimalSingle_Click")
        Assert.Equal(200, Reg(16))
        Assert.EndsWith("Write complete", Status())
    End Sub

    <Fact>
    Public Sub SingleRead()
        SetReg(20, &H5A)
        Start()
        Ctl(_form, "nudAddress").Value = 20
        Run(_form, "btnReadSingle_Click")
        ' 0x5A is 90 in decimal; the hex box appends an h.
        Assert.Equal("5Ah", Ctl(_form, "tbxReadDataHex").Text)
        Assert.Equal("90", Ctl(_form, "tbxReadDataDec").Text)
    End Sub

    <Fact>
    Public Sub BatchWrite()
        Start()
        ' Grid cells hold hex text without a prefix, so F is written as 0x0F.
        Table().Rows.Add("30", "3C")
        Table().Rows.Add("31", "F")
        Run(_form, "btnWrite_Click")
        Assert.Equal(&H3C, Reg(30))
        Assert.Equal(&HF, Reg(31))
        Assert.Equal("Success", Table().Rows(1)("status"))
        Assert.EndsWith("Write complete", Status())
    End Sub

    <Fact>
    Public Sub BatchRead_SkipsAnAddressOutOfRange()
        SetReg(40, &H7E)
        Start()
        ' Address 600 is above 511, so only this row is marked, and the read goes on to the next
        ' row.
        Table().Rows.Add("600", "0")
        Table().Rows.Add("40", "0")
        Run(_form, "btnRead_Click")
        Assert.Equal("Address is not 0 to 511", Table().Rows(0)("status"))
        Assert.Equal("7E", Table().Rows(1)("read value"))
        Assert.Equal("Success", Table().Rows(1)("status"))
        Assert.EndsWith("Read complete", Status())
    End Sub

    <Fact>
    Public Sub BatchWriteAndVerify()
        ' register 0 of the simulated chip is read-only, as a status register is
        Environment.SetEnvironmentVariable("SIUSBXP_SIM_READONLY", "0")
        Try
            Start()
            ' 0x12 written to register 50 reads back equal and is marked Success. 0x34 written to
            ' the read-only register 0 reads back 0, so that row is Invalid.
            Table().Rows.Add("50", "12")
            Table().Rows.Add("0", "34")
            Run(_form, "btnWV_Click")
            Assert.Equal(&H12, Reg(50))
            Assert.Equal("12", Table().Rows(0)("read value"))
            Assert.Equal("Success", Table().Rows(0)("status"))
            Assert.Equal("0", Table().Rows(1)("read value"))
            Assert.Equal("Invalid", Table().Rows(1)("status"))
        Finally
            ' Cleared so that later tests find every register writable again.
            Environment.SetEnvironmentVariable("SIUSBXP_SIM_READONLY", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub GridEditing_DefaultsBadCellsAndLocksReadColumns()
        Start(False)
        ' A new row starts with read value -1 and an empty status.
        Dim r As DataRow = Table().Rows.Add("5", "1")
        Assert.Equal("-1", r("read value"))
        Assert.Equal("", r("status"))
        ' A 0x prefix is not accepted in a cell, so the value is replaced with 0, as is the
        ' non-hex address abc below.
        r("write value") = "0x10"
        Assert.Equal("0", r("write value"))
        r("address") = "abc"
        Assert.Equal("0", r("address"))
        Ctl(_form, "tab").SelectedTab = Ctl(_form, "tabBatch")
        Dim grid As DataGrid = Ctl(_form, "dgMap")
        ' While column 2 (read values) is current the grid is read-only; column 1 (write values)
        ' is editable.
        grid.CurrentCell = New DataGridCell(0, 2)
        Assert.True(grid.ReadOnly)
        grid.CurrentCell = New DataGridCell(0, 1)
        Assert.False(grid.ReadOnly)
    End Sub

    <Fact>
    Public Sub CommandSetAddress_PointerStaysForTheNextOpen()
        SetReg(60, &H33)
        Start()
        Ctl(_form, "nudAddressOnCmdTab").Value = 60
        Run(_form, "btnSetAddress_Click")
        ' A new connection reads without setting an address and still gets register 60, so the
        ' pointer set by the form stays in the chip after the form's connection closes.
        Dim d As New FlexClock.FlexClockLowLevel
        d.Open(SN, &H70)
        Assert.Equal(&H33, d.Read())
        d.Close()
        Assert.EndsWith("Set Address completed", Status())
    End Sub

    <Fact>
    Public Sub CommandWrite_HexAndDecimal()
        ' SetReg leaves the chip's pointer at 61, and the command-tab write acts on that pointer
        ' without an address of its own.
        SetReg(61, 0)
        Start()
        Ctl(_form, "nudWriteSimpleHex").Value = &H44
        Run(_form, "btnWriteHex_Click")
        Assert.Equal(&H44, Reg(61))
        Ctl(_form, "nudWriteSimpleDec").Value = 77
        Run(_form, "btnWriteDecimal_Click")
        Assert.Equal(77, Reg(61))
        Assert.EndsWith("Write completed", Status())
    End Sub

    <Fact>
    Public Sub CommandRead()
        ' The same holds for reading: the pointer is at 62, and 0xC8 shows as 200 in decimal.
        SetReg(62, &HC8)
        Start()
        Run(_form, "btnReadSimple_Click")
        Assert.Equal("C8h", Ctl(_form, "tbxReadSimpleHex").Text)
        Assert.Equal("200", Ctl(_form, "tbxReadSimpleDec").Text)
    End Sub

    <Fact>
    Public Sub New_ClearsTheMap()
        Start(False)
        Table().Rows.Add("1", "2")
        Run(_form, "mnuNew_Click")
        Assert.Equal(0, Table().Rows.Count)
        Assert.EndsWith("Ready", Status())
    End Sub

    <Fact>
    Public Sub OpenFile_LoadsRowsOrRejectsABadLine()
        Start(False)
        ' Four register lines: the # line is skipped, a trailing # comment is ignored, and each
        ' value carries the h suffix.
        TempFile("# sample" & vbLf & "  6,08h" & vbLf & " 16,A5h" & vbLf & " 27,70h   # comment" & vbLf & "255,0h" & vbLf)
        Run(_form, "mnuOpen_Click")
        Assert.Equal(4, Table().Rows.Count)
        ' Row 1 keeps the address text with its leading space, stores the value without the h, and
        ' starts with read value -1.
        Assert.Equal({" 16", "A5", "-1"}, Table().Rows(1).ItemArray.Take(3).Select(Function(o) CStr(o)))
        Assert.Same(Ctl(_form, "tabBatch"), Ctl(_form, "tab").SelectedTab)
        Assert.EndsWith("File read", Status())
        ' Without the h the line is refused, with one message that names it.
        TempFile("16,A5" & vbLf)
        Run(_form, "mnuOpen_Click")
        Assert.Contains("The file is not formatted correctly! Line = 16,A5", _messages.Single())
    End Sub

    <Fact>
    Public Sub SaveReadData()
        SetReg(70, &HA)
        Start()
        Table().Rows.Add("70", "0")
        Run(_form, "btnRead_Click")
        Table().Rows.Add("71", "5") ' added after the read, so it has no read value to save
        Dim name As String = TempFile()
        Run(_form, "mnuSaveRead_Click")
        ' Only rows that have a read value are saved; 0x0A is written as two hex digits followed
        ' by h.
        Assert.Equal("70,0Ah" & Environment.NewLine, File.ReadAllText(name))
        Assert.EndsWith("File saved", Status())
    End Sub

    <Fact>
    Public Sub SaveWriteData()
        Start(False)
        Table().Rows.Add("  6", "8")
        Dim name As String = TempFile()
        Run(_form, "mnuSaveWrite_Click")
        ' The address text is kept as entered, spaces included, and the value 8 is padded to 08h.
        Assert.Equal("  6,08h" & Environment.NewLine, File.ReadAllText(name))
    End Sub

    <Fact>
    Public Sub Exit_ClosesTheWindow()
        Start(False)
        Run(_form, "mnuExit_Click")
        ' Pumps until the form is disposed, or for at most 20 seconds.
        Pump(Function() _form.IsDisposed)
        Assert.True(_form.IsDisposed)
    End Sub

    <Fact>
    Public Sub PowerSupply_SetsTheBoardVdd()
        Start()
        Run(_form, "mnu1V8_Click")
        Assert.True(Ctl(_form, "mnu1V8").Checked AndAlso Not Ctl(_form, "mnu3V3").Checked)
        Assert.Equal(1.8, Evb().MeasureVoltage(Si5338CustEvb.MeasVoltSignal.VDD), 1)
    End Sub

    <Fact>
    Public Sub Help_OpensTheUserGuide()
        Dim copy As String = TempFile()
        Dim viewer As String = copy & ".sh"
        ' A shell script that copies its first argument, the file handed to the help viewer, to
        ' the path in copy. MONO_HELP_VIEWER makes the form's help job run it.
        File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "cp ""$1"" " & copy & vbLf)
        Process.Start("chmod", "+x " & viewer).WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Start(False)
        Run(_form, "mnuHelpFile_Click")
        ' The script runs in its own process, so the test waits for the copy to appear.
        Pump(Function() File.Exists(copy))
        ' The copied user guide is a PDF, and PDF files begin with %PDF.
        Assert.StartsWith("%PDF", File.ReadAllText(copy))
    End Sub

    <Fact>
    Public Sub ReadMcuVersion()
        Start()
        Run(_form, "mnuFirmware_Click")
        ' The version comes from SIUSBXP_SIM_FW, set in the shared constructor.
        Assert.Equal("MCU Firmware Version: 1.23", _messages.Single())
    End Sub

    <Fact>
    Public Sub About()
        Start(False)
        Run(_form, "mnuAbout_Click")
        Assert.StartsWith("Register Programmer 1.0.0.0" & vbCrLf & "Copyright ", _messages.Single())
        ' The build date is compared with Identifier.GLOBAL_BUILD_DATE rather than with fixed
        ' text.
        Assert.EndsWith("Build Date: " & Identifier.GLOBAL_BUILD_DATE, _messages.Single())
    End Sub
End Class
