' Lets the user connect to one of the USB controllers found at load time, or run without one, and
' enter an I2C address. Load fills the combo box from the serial-number list. If none are found or
' the lookup throws, Load disables the connect option instead. OK records the chosen option, and
' callers then read DialogOptionResult, SerialNumber and I2CAddress. SerialNumber indexes ids with
' the combo's selected index, so the two stay in step only because the combo is filled from ids in
' the same order.
Imports MCUInterfaceExpanded.F32xMCUCommunication

Public Class frmOpenDevice
    '=====================================================================
    ' Constructors
    '=====================================================================
    Public Sub New()
        MyBase.New()

        'This call is required by the Win Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Serial numbers found at load. Nothing when no controllers were returned, and the order
    ''' matches the combo box items.
    ''' </summary>
    Private ids() As String
    ''' <summary>
    ''' Holds Connect (value 0) until OK assigns it. DoNothing is never assigned in this class.
    ''' </summary>
    Private doption As DialogOptionsType

    Public Enum DialogOptionsType
        Connect = 0
        Disconnect
        DoNothing
    End Enum

    Private Sub frmOpenDevice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ids = GetConnectedUSBXpressControllers(ConnectedControllerStringOption.SerialNumber)

            ' A Nothing result and an exception both lead to the same disconnect-only state.
            If ids Is Nothing Then
                lblInfo.Text = "There are no EVBs available. " & vbCrLf & vbCrLf & "If you want to use an EVB with the program, check the connections and power supplies and ensure the driver is installed before running the Programmer."
                cbxUSBDevices.Visible = False
                rbConnect.Enabled = False
                rbDisconnect.Checked = True

                nudI2CAddr.Visible = False
                lblAddr.Visible = False
            Else
                cbxUSBDevices.Items.Clear()
                For i As Integer = 0 To ids.Length - 1
                    cbxUSBDevices.Items.Add(ids(i))
                Next
                ' Selects the first controller so that SerialNumber has a valid index. An empty
                ' array would throw here and fall into the Catch branch.
                cbxUSBDevices.SelectedIndex = 0

                cbxUSBDevices.Visible = True
                rbConnect.Checked = True
                rbConnect.Enabled = True
                nudI2CAddr.Visible = True
                lblAddr.Visible = True
                lblInfo.Text = "At least one EVB is available to use with this program. You can connect to one of them, or run the program without one."
            End If
        Catch ex As Exception
            lblInfo.Text = "There are no EVBs available." & vbCrLf & ex.Message
            cbxUSBDevices.Visible = False
            rbConnect.Enabled = False
            rbDisconnect.Checked = True

            nudI2CAddr.Visible = False
            lblAddr.Visible = False
        End Try

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' On a modal form, setting DialogResult ends the dialog. Close is still called explicitly
        ' afterwards.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        If rbConnect.Checked Then
            doption = DialogOptionsType.Connect
        ElseIf rbDisconnect.Checked Then
            doption = DialogOptionsType.Disconnect
        End If

        Me.Close()
    End Sub

    Public ReadOnly Property DialogOptionResult() As DialogOptionsType
        Get
            Return doption
        End Get
    End Property

    Public ReadOnly Property SerialNumber() As String
        Get
            If rbConnect.Checked Then
                ' Example: with ids {"A","B"} and the second item selected, this returns "B".
                Return ids(cbxUSBDevices.SelectedIndex)
            ElseIf rbDisconnect.Checked Then
                Return ""
            Else
                Return "undefined"
            End If
        End Get
    End Property

    Public ReadOnly Property I2CAddress() As Integer
        Get
            ' Converts the up-down control's Decimal value and reads it even when the control is
            ' hidden.
            Return Convert.ToInt32(nudI2CAddr.Value)
        End Get
    End Property
End Class
