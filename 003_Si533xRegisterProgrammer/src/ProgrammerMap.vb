' Keeps a four-column register table (address, write value, read value, status) and moves it
' between a device and text files. Write, Read and WriteAndVerify each open the device with the
' stored MCU id and I2C address, so SetMCUID and SetI2CAddr must be called first. Each row is
' handled on its own: bad input is recorded in that row's status and the loop goes on, while a
' communication error closes the device and is rethrown. OpenFile fills a table from
' "address,valueh" lines and SaveFile writes that same format back.
Imports System.IO
Imports System.Text.RegularExpressions
Imports MCUInterfaceExpanded
Public Class ProgrammerMap
    ''' <summary>
    ''' Holds the table most recently handled. Each completed operation replaces it with the
    ''' caller's table reference, so Map can return the caller's own table rather than the one built
    ''' in New.
    ''' </summary>
    Private _map As New DataTable("map")
    Private MCU_ID as String
    Private I2C_SLAVE_ADDR as Byte

    Public Const ADDR_COL_NAME As String = "address"
    Public Const WRITE_COL_NAME As String = "write value"
    Public Const READ_COL_NAME As String = "read value"
    Public Const STAT_COL_NAME As String = "status"

    ''' <summary>
    ''' The columns are added without a type, so they hold strings (or DBNull). That is why the
    ''' methods below convert cells with CInt, CStr and Byte.Parse.
    ''' </summary>
    Sub New()
        _map.Columns.Add(ADDR_COL_NAME)
        _map.Columns.Add(WRITE_COL_NAME)
        _map.Columns.Add(READ_COL_NAME)
        _map.Columns.Add(STAT_COL_NAME)
    End Sub

    Public Sub SetMCUID(ByVal id as String)
        MCU_ID = id
    End Sub

    Public Sub SetI2CAddr(ByVal addr as byte)
        I2C_SLAVE_ADDR = addr
    End Sub

    ''' <summary>
    ''' After any operation _map refers to the caller's table, so this empties that table.
    ''' </summary>
    Public Sub Clear()
        _map.Rows.Clear()
    End Sub

    'write the contents of the datatable
    Public Sub Write(ByRef device as FlexClock.FlexClockLowLevel, ByVal table As DataTable)
        Dim addr As Integer
        Dim write_value As Byte

        ' If opening fails, only the first row's status records it (an empty table records
        ' nothing). The device is then closed and the exception propagates before any row is
        ' touched.
        Try
          device.Open(MCU_ID, I2C_SLAVE_ADDR)
        Catch e as CommunicationException
            If(table.Rows.Count > 0) then
                table.Rows(0)(STAT_COL_NAME) = "Communication problem"
            end if
            device.Close()
            Throw e
        End Try

        Dim i As Integer
        For i = 0 To table.Rows.Count - 1
            Try
                addr = CInt(table.Rows(i)(ADDR_COL_NAME))
                ' Out-of-range rows never reach the device. For example, 512 gets this status and
                ' the loop moves on to the next row.
                If addr > 511 Or addr < 0 Then
                    table.Rows(i)(STAT_COL_NAME) = "Address is not 0 to 511"
                    Continue For
                End If

                ' The hex text parses to a byte, so "1F" gives 31; "100" throws OverflowException,
                ' "G1" throws FormatException and an empty cell throws InvalidCastException, and all
                ' are recorded in the row status while the loop goes on.
                write_value = Byte.Parse(CStr(table.Rows(i)(WRITE_COL_NAME)), Globalization.NumberStyles.HexNumber)

                ' The address is set before every write, so each row targets its own register
                ' whatever the previous row did.
                device.SetAddress(addr)
                device.Write(write_value)

                table.Rows(i)(STAT_COL_NAME) = "Success"
            Catch fE As System.FormatException
                table.Rows(i)(STAT_COL_NAME) = "Invalid write value"
            Catch device_exception as CommunicationException
                table.Rows(i)(STAT_COL_NAME) = "Communication problem"
                device.Close()
                Throw device_exception
            Catch of_exception As System.OverflowException
                table.Rows(i)(STAT_COL_NAME) = "Address or write value overflow"
            Catch icE As System.InvalidCastException
                table.Rows(i)(STAT_COL_NAME) = "Invalid address or write value"
            Catch aroE As System.ArgumentOutOfRangeException
                table.Rows(i)(STAT_COL_NAME) = "Invalid data format"
            End Try
        Next

        ' Reached only when every row was attempted.
        _map = table
        device.Close()
    End Sub

    'read the contents of the data given table into the the datatable
    Public Sub Read(ByRef device As FlexClock.FlexClockLowLevel, ByVal table As DataTable)
        Dim addr As Integer

        Try
            device.Open(MCU_ID, I2C_SLAVE_ADDR)
        catch e as CommunicationException
            If(table.Rows.Count > 0) then
                table.Rows(0)(STAT_COL_NAME) = "Communication problem"
            end if
            device.Close()
            Throw e
        End Try

        Dim i As Integer
        For i = 0 To table.Rows.Count - 1
            Try
                ' CInt accepts decimal text such as "23". Text such as "abc" raises
                ' InvalidCastException and a number too large for Integer raises
                ' OverflowException, and both are recorded below.
                addr = CInt(table.Rows(i)(ADDR_COL_NAME))
                If addr > 511 Or addr < 0 Then
                    table.Rows(i)(STAT_COL_NAME) = "Address is not 0 to 511"
                    Continue For
                End If

                device.SetAddress(addr)
                ' Hex gives uppercase digits without padding, so a read of 5 is stored as "5" and
                ' 171 as "AB". SaveFile pads these back to two digits.
                table.Rows(i)(READ_COL_NAME) = Hex(device.Read())
                table.Rows(i)(STAT_COL_NAME) = "Success"
            Catch io_exception as CommunicationException
                table.Rows(i)(STAT_COL_NAME) = "Communication problem"
                device.Close()
                Throw io_exception
            Catch of_exception as System.OverflowException
                table.Rows(i)(STAT_COL_NAME) = "Address value overflow"
            Catch icE as System.InvalidCastException
                table.Rows(i)(STAT_COL_NAME) = "Invalid address"
            Catch aroE As System.ArgumentOutOfRangeException
                table.Rows(i)(STAT_COL_NAME) = "Invalid data format"
            End Try
        Next

        _map = table
        device.Close()
    End Sub

    'write the values in the given table and read the results
    Public Sub WriteAndVerify(ByRef device as FlexClock.FlexClockLowLevel, ByVal table As DataTable)
        Dim addr As Integer
        Dim temp As Byte
        Dim write_val As Byte

        Try
          device.Open(MCU_ID, I2C_SLAVE_ADDR)
        Catch e as CommunicationException
            If(table.Rows.Count > 0) then
                table.Rows(0)(STAT_COL_NAME) = "Communication problem"
            end if
            device.Close()
            Throw e
        End Try

        Dim i As Integer
        For i = 0 To table.Rows.Count - 1
            Try
                addr = CInt(table.Rows(i)(ADDR_COL_NAME))
                If addr > 511 Or addr < 0 Then
                    table.Rows(i)(STAT_COL_NAME) = "Address is not 0 to 511"
                    Continue For
                End If

                write_val = Byte.Parse(CStr(table.Rows(i)(WRITE_COL_NAME)), Globalization.NumberStyles.HexNumber)

                device.SetAddress(addr)
                ' The value is written and read back at the same address. Writing 1F and reading
                ' 1E marks the row "Invalid" rather than raising an exception.
                device.Write(write_val)
                temp = device.Read()
                table.Rows(i)(READ_COL_NAME) = Hex(temp)

                If(write_val <> temp) then
                    table.Rows(i)(STAT_COL_NAME) = "Invalid"
                Else
                    table.Rows(i)(STAT_COL_NAME) = "Success"
                End If
            Catch fE As System.FormatException
                table.Rows(i)(STAT_COL_NAME) = "Invalid write value"
            Catch io_exception As CommunicationException
                table.Rows(i)(STAT_COL_NAME) = "Communication problem"
                device.Close()
                Throw io_exception
            Catch of_exception As System.OverflowException
                table.Rows(i)(STAT_COL_NAME) = "Address or write value overflow"
            Catch icE As System.InvalidCastException
                table.Rows(i)(STAT_COL_NAME) = "Invalid address or write value"
            Catch aroE As System.ArgumentOutOfRangeException
                table.Rows(i)(STAT_COL_NAME) = "Invalid data format"
            End Try
        Next

        _map = table
        device.Close()
    End Sub

    'fill the given datatable from the given file
    Public Sub OpenFile(ByVal fileName As String, ByVal table As DataTable)
        ' Missing files are reported before the table is cleared, so the existing rows survive
        ' that case.
        If Not System.IO.File.Exists(fileName) Then
            Throw New System.IO.IOException("The file " & fileName & " does not exist")
        End If

        Dim input As String
        Dim line As String
        Dim sr As StreamReader
        Dim v As String
        Dim data() As String
        Dim value As Byte

        ' in the text file, the first column is the register address
        ' and the second column is its value
        table.Rows.Clear()
        ' One array of four values, one per column, is reused for every line. Rows.Add takes its
        ' values into a new row.
        Dim temp(3) As Object

        Try
            sr = New StreamReader(fileName)
            Do
                input = sr.ReadLine
                If input Is Nothing Then
                    Exit Do
                End If

                ' Strip off comments
                line = Regex.Split(input, "#")(0)
                If line.Length = 0 Then
                    Continue Do
                End If

                data = Regex.Split(line, ",")
                ' Each remaining line needs exactly one comma. A blank line made only of spaces
                ' has none, so it fails here.
                If data.Length <> 2 Then
                    Throw New IOException("The file is not formatted correctly! Line = " & input)
                End If

                ' strip off the h (hex) because we've appended a 'h' to the value
                v = data(1).Substring(0, data(1).IndexOf("h"))
                value = Byte.Parse(v, Globalization.NumberStyles.HexNumber)

                ' The address text is stored as written. The value is normalised through Hex, so
                ' "0Fh" is stored as "F". The read column gets -1 to mark it as not yet read.
                temp(0) = data(0)
                temp(1) = Hex(value)
                temp(2) = -1
                temp(3) = ""

                table.Rows.Add(temp)
            Loop
        Catch io_exception As IOException
            Throw io_exception
        Catch e As Exception
            Throw New IOException("The file is not formatted correctly! Line = " & input)
        Finally
            _map = table
            If sr IsNot Nothing Then
                sr.Close()
            End If
        End Try
    End Sub

    ' save the datatable to the given file
    Public Sub SaveFile(ByVal fileName As String, ByVal saveRead As Boolean, ByVal table As DataTable)
        Dim sw As StreamWriter

        Try
            sw = New StreamWriter(fileName)
            Dim i As Integer
            For i = 0 To table.Rows.Count - 1
                ' Rows with no address are left out of the file.
                If Convert.IsDBNull(table.Rows(i)(ADDR_COL_NAME)) Then
                    Continue For
                End If

                If saveRead Then
                    ' Rows never read are skipped. These have either an empty cell or the -1
                    ' placed there by OpenFile.
                    If Convert.IsDBNull(table.Rows(i)(READ_COL_NAME)) OrElse CStr(table.Rows(i)(READ_COL_NAME)) = "-1" Then
                        Continue For
                    End If
                    ' For example, address 23 with a read value of "5" is written as "23,05h".
                    sw.WriteLine(CStr(table.Rows(i)(ADDR_COL_NAME)) & "," & _
                                CStr(table.Rows(i)(READ_COL_NAME)).ToUpper.PadLeft(2, "0"c) & "h")
                Else
                    If Convert.IsDBNull(table.Rows(i)(WRITE_COL_NAME)) Then
                        Continue For
                    End If
                    sw.WriteLine(CStr(table.Rows(i)(ADDR_COL_NAME)) & "," & _
                                CStr(table.Rows(i)(WRITE_COL_NAME)).ToUpper.PadLeft(2, "0"c) & "h")
                End If
            Next
        Catch ioE As System.IO.IOException
            Throw ioE
        Finally
            _map = table
            If (sw IsNot Nothing) Then
                sw.Close()
            End If
        End Try
    End Sub

    Public ReadOnly Property Map() As DataTable
        Get
            ' Returns the stored reference itself, so changes made through it affect the same
            ' table the operations used.
            Return _map
        End Get
    End Property

End Class
