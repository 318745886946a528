' Routes supply setup and voltage/current measurement to one of two evaluation-board driver
' objects, picked by the board type passed to Open. Open records the type and connection flag,
' creates the matching board object and drives core VDD to 3.3 V, so it must run before the other
' calls, which check _connected and _evbType first. _coreVDD is shared state: SetVDD stores it,
' ReapplyVDD reuses it, and unpowered output supplies are set to it. Output supplies and
' measurements only act on the Field and Customer types, which share _custEVB.
Imports FlexClockEVB

Public Class EVBControl

  Private _custEVB As Si5338CustEvb
  Private _fieldEVB As Si5338FieldEVB
  Private _evbType As EVBType

  Private _connected As Boolean
  ' the VDD supply nominally set at 1.5 Volts
  Private _coreVDD As Double

  ''' <summary>
  ''' New leaves every field at its default (False, 0, Nothing); the defaults below apply only if
  ''' Class_Initialize is called explicitly.
  ''' </summary>
  Public Sub New()
  End Sub

  ' the Class_Initialize - set some defaults for control signals
  Public Sub Class_Initialize()
    _coreVDD = 1.5
    _connected = False

  End Sub

  Public ReadOnly Property Connected() As Boolean
    Get
      Return _connected
    End Get
  End Property

  Public ReadOnly Property CurrEVBType() As EVBType
    Get
      Return _evbType
    End Get
  End Property

  Public ReadOnly Property CoreVDD() As Double
    Get
      Return _coreVDD
    End Get
  End Property

  ' open the EVB
  Public Sub Open(ByVal evbType As EVBType, ByVal sn As String)
    Try
      ' Set before opening so the SetVDD calls below see a connected board; otherwise SetVDD would
      ' skip the hardware.
      _connected = True
      _evbType = evbType

      ' Field and Customer both use the same Si5338CustEvb driver; only Si5338_Connector uses the
      ' other one.
      If evbType = EVBType.Field Or evbType = EVBType.Customer Then
        _custEVB = New Si5338CustEvb
        _custEVB.Open(sn, True)
        Me.SetVDD(3.3)
      ElseIf evbType = EVBType.Si5338_Connector Then
        _fieldEVB = New Si5338FieldEVB
        _fieldEVB.Open(sn, True)
        Me.SetVDD(3.3)
      Else
        ' Any other type creates no board object but stays marked connected, with core VDD
        ' recorded as 0.
        _coreVDD = 0
      End If

    Catch ex As Exception
      ' The inner message and stack trace are appended to the new message rather than kept as an
      ' inner exception.
      Throw New Exception("Cannot open the EVB control for " & evbType.ToString & " with serial number " & sn & ex.Message & ex.StackTrace)
    End Try

  End Sub

  ' set the unused supplies on the Customer EVB and Field Programmer Shield to the core VDD
  Private Sub DisableVDD0n(ByVal channel As Byte)
    Try
      ' Does nothing when not connected or for other board types.
      If _connected AndAlso (_evbType = EVBType.Field Or _evbType = EVBType.Customer) Then
        ' The channel byte is cast to the PowerSupply enum, so channel numbers must match that
        ' enum's values; EnableSupply gets the raw byte.
        _custEVB.SetSupply(CType(channel, Si5338CustEvb.PowerSupply), _coreVDD)
        _custEVB.EnableSupply(channel, True)
      End If
    Catch ex As Exception
      Throw New Exception("Cannot disable or set the VDDO supply for channel " & channel.ToString & " with voltage " & _coreVDD.ToString("f2") & ex.Message & ex.StackTrace)
    End Try
  End Sub

  ' enable and set the supplies on the Customer EVB and Field programmer Shield
  Private Sub SetVDDOnSupply(ByVal channel As Byte, ByVal voltage As Double)
    Try
      If _connected AndAlso (_evbType = EVBType.Field Or _evbType = EVBType.Customer) Then
        _custEVB.SetSupply(CType(channel, Si5338CustEvb.PowerSupply), voltage)
        _custEVB.EnableSupply(channel, True)
      End If
    Catch ex As Exception
      Throw New Exception("Cannot set the VDDO supply for channel " & channel.ToString & " with voltage " & voltage.ToString("f2") & ex.Message & ex.StackTrace)
    End Try
  End Sub

  ' returns a string with a text of EVB Supplies and Current
  Public Function MeasureEVBSupplies() As String

    ' Nothing assigned to a Double gives 0.
    Dim current As Double = Nothing
    Dim voltage As Double = Nothing

    Try
      ' When not connected, the function ends without a Return and yields Nothing.
      If _connected Then

        If _evbType = EVBType.Field Or _evbType = EVBType.Customer Then
          voltage = _custEVB.MeasureVoltage(Si5338CustEvb.MeasVoltSignal.VDD)
          current = _custEVB.MeasureCurrent(Si5338CustEvb.MeasCurrSignal.VDD)
          ' Volts times milliamps gives milliwatts, e.g. 3.30 V and 40 mA give "132 mW".
          Return "Voltage = " & voltage.ToString("f2") & " V" & vbCrLf & "Current = " & current.ToString("f0") & " mA" & vbCrLf & "  Power = " & (voltage * current).ToString("f0") & " mW" & vbCrLf
        Else
          Return ""
        End If
      End If

    Catch ex As Exception
      Throw New Exception("Cannot measure the EVB supplies " & ex.Message & ex.StackTrace)
    End Try
  End Function

  ' subtract the board current from the measured current
  Private Function SubtractBoardCurrent(ByVal vdd As Double, ByVal current As Double) As Double
    Dim board_current As Double = 0
    ' The threshold uses the measured voltage: 2.5 V with 10 mA falls in the middle branch and
    ' yields 8.75; 1.8 V with 0.5 mA yields -0.4, clamped to 0 below.
    If vdd > 3 Then
      board_current = current - 1.65
    ElseIf vdd > 2 Then
      board_current = current - 1.25
    Else
      board_current = current - 0.9
    End If

    If board_current < 0 Then
      board_current = 0
    End If

    Return board_current
  End Function

  Public Function MeasureVDDOs(ByVal channel As Byte) As String
    Dim voltage_current_power As String
    Dim voltage As String = ""
    Dim current As String = ""
    Dim power As String = ""
    Dim dblCurrent As Double
    Dim dblVoltage As Double
    Dim currSignal As Si5338CustEvb.MeasCurrSignal
    Dim voltSignal As Si5338CustEvb.MeasVoltSignal

    Try
      If _connected AndAlso (_evbType = EVBType.Field Or _evbType = EVBType.Customer) Then

        ' Only channels 0 to 3 select signals here.
        If channel = 0 Then
          voltSignal = Si5338CustEvb.MeasVoltSignal.VDDO0
          currSignal = Si5338CustEvb.MeasCurrSignal.VDDO0
        ElseIf channel = 1 Then
          voltSignal = Si5338CustEvb.MeasVoltSignal.VDDO1
          currSignal = Si5338CustEvb.MeasCurrSignal.VDDO1
        ElseIf channel = 2 Then
          voltSignal = Si5338CustEvb.MeasVoltSignal.VDDO2
          currSignal = Si5338CustEvb.MeasCurrSignal.VDDO2
        ElseIf channel = 3 Then
          voltSignal = Si5338CustEvb.MeasVoltSignal.VDDO3
          currSignal = Si5338CustEvb.MeasCurrSignal.VDDO3
        End If

        dblVoltage = _custEVB.MeasureVoltage(voltSignal)
        ' The averaged current is reduced by the board share chosen from the voltage just
        ' measured.
        dblCurrent = SubtractBoardCurrent(dblVoltage, _custEVB.MeasureCurrentAverage(currSignal))

        voltage &= "Voltage = " & dblVoltage.ToString("f2") & " V" & vbCrLf
        current &= "Current = " & dblCurrent.ToString("f0") & " mA" & vbCrLf
        power &= "  Power = " & (dblVoltage * dblCurrent).ToString("f0") & " mW" & vbCrLf
        voltage_current_power = voltage & current & power
      End If

    Catch ex As Exception
      Throw New Exception("Cannot measure the VDDO voltage and/or current " & ex.Message & ex.StackTrace)
    End Try

    ' Returns Nothing when not connected or for other board types.
    Return voltage_current_power
  End Function

  ' enable and set supplies according to the configuration
  Public Sub SetVDDOs(ByVal config() As FrequencyPlanner.OutputDriverComponents)
    Dim vddoSupply As Double
    Dim driverValues As FlexClock.OutputDriver.OutputDriverValues
    ' The array index is used directly as the supply channel number.
    For i As Integer = 0 To config.Length - 1
      If config(i).isPowered Then
        driverValues = FlexClock.OutputDriver.GetDriverValues(config(i).drvConfig)
        ' Any vddo code outside 0–3 keeps vddoSupply from the previous powered output, or 0 if
        ' none came before.
        If driverValues.vddo = 0 Then
          vddoSupply = 3.3
        ElseIf driverValues.vddo = 1 Then
          vddoSupply = 2.5
        ElseIf driverValues.vddo = 2 Then
          vddoSupply = 1.8
        ElseIf driverValues.vddo = 3 Then
          vddoSupply = 1.5
        End If
        SetVDDOnSupply(CByte(i), vddoSupply)
      Else
        ' Unpowered outputs are driven to the current core VDD.
        DisableVDD0n(CByte(i))
      End If
    Next
  End Sub

  ''' <summary>
  ''' Meant for after a core VDD change: moves only unpowered outputs to newVDD and leaves _coreVDD
  ''' unchanged.
  ''' </summary>
  Public Sub ChangeDisabledVDDOs(ByVal newVDD As Double, ByVal config() As FrequencyPlanner.OutputDriverComponents)
    For i As Integer = 0 To config.Length - 1
      If Not config(i).isPowered Then
        SetVDDOnSupply(CByte(i), newVDD)
      End If
    Next
  End Sub

  ' reapply the device supply with the stored voltage
  Public Sub ReapplyVDD()
    ' Uses the last stored value: 3.3 after Open for board types, 0 for other types.
    SetVDD(_coreVDD)
  End Sub

  ' set the device supply voltage
  Public Sub SetVDD(ByVal voltage As Double)
    Try
      If _connected Then
        ' Stored before the type check, so it is kept for any board type and even if the hardware
        ' call fails.
        _coreVDD = voltage
        If _evbType = EVBType.Field Or _evbType = EVBType.Customer Then
          ' Core VDD is enabled before being set, the reverse of the order used for output
          ' supplies.
          _custEVB.EnableSupply(Si5338CustEvb.PowerSupply.VDD, True)
          _custEVB.SetSupply(Si5338CustEvb.PowerSupply.VDD, _coreVDD)
        ElseIf _evbType = EVBType.Si5338_Connector Then
          _fieldEVB.EnableSupply(Si5338FieldEVB.PowerSupply.VDD, True)
          _fieldEVB.SetSupply(Si5338FieldEVB.PowerSupply.VDD, _coreVDD)
        End If
      End If
    Catch ex As Exception
      Throw New Exception("Cannot set the VDD supply. " & ex.Message & ex.StackTrace)
    End Try
  End Sub
End Class
