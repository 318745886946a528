' Dialog that lists connected USBXpress controllers by serial number and takes an I2C address,
' which the caller reads through the two properties once the dialog closes. On load it fills the
' list, or hides the picker and shows an error when no controller is found or enumeration throws.
' Connect and Cancel only set DialogResult and close.
Imports MCUInterfaceExpanded

Public Class frmOpenDevice

    Private ids() As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub frmOpenDevice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Every time the dialog loads, the address field is reset to 112.
            nudI2CAddr.Value = 112

            tbxErrorMsg.Visible = False
            tbxErrorMsg.Text = ""

            ids = F32xMCUCommunication.GetConnectedUSBXpressControllers(F32xMCUCommunication.ConnectedControllerStringOption.SerialNumber)
            ' A null result means no controller was found. The form resizes to show the error box
            ' and Connect is disabled.
            If ids Is Nothing Then
                Me.Height = 320
                lblInfo.Text = "There are no EVBs available."
                btnConnect.Enabled = False
                tbxErrorMsg.Visible = True
                cbxUSBDevices.Visible = False
                lblAddr.Visible = False
                nudI2CAddr.Visible = False
                tbxErrorMsg.Text = "Check the connections and power supplies. Ensure the driver is installed."
            Else
                Me.Height = 224
                cbxUSBDevices.Items.Clear()
                For i As Integer = 0 To ids.Length - 1
                    cbxUSBDevices.Items.Add(ids(i))
                Next

                ' The first controller is preselected so SerialNumber has a valid index. An empty
                ' array makes this line throw, and the handler below reports it.
                cbxUSBDevices.SelectedIndex = 0

                cbxUSBDevices.Visible = True
                lblAddr.Visible = True
                nudI2CAddr.Visible = True
                lblInfo.Text = "Pick one connected EVB to use with this program."
            End If
        Catch ex As Exception
            Me.Height = 328
            lblInfo.Text = "There are no EVBs available."
            cbxUSBDevices.Visible = False
            btnConnect.Enabled = False
            tbxErrorMsg.Visible = True
            lblAddr.Visible = False
            nudI2CAddr.Visible = False
            ' The error box shows both the message and the stack trace.
            tbxErrorMsg.Text = ex.Message + ex.StackTrace
        End Try
    End Sub

    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public ReadOnly Property I2CAddress() As Integer
        Get
            Return CInt(nudI2CAddr.Value)
        End Get
    End Property

    Public ReadOnly Property SerialNumber() As String
        Get
            ' The list items were added in the same order as ids, so the selected position maps to
            ' the same serial number. This is only meaningful when the list was filled, which is
            ' the only case where Connect stays enabled.
            Return ids(cbxUSBDevices.SelectedIndex)
        End Get
    End Property

End Class
