''' <summary>
''' The chip and EVB selection dialog: frmOpenDevice's board choice with the Si5351 part to plan
''' for and the state of the update check. frmMain keeps one instance and shows it for every
''' selection, so closing only hides it. The Si5350 pin-controlled parts are not offered here;
''' they go to "Use ClockBuilder Web (Si5350)".
''' </summary>
Public Class frmOpenDevice2
    Inherits frmOpenDevice

    Private Shared ReadOnly PARTS() As Si5351.ChipTypeOption = {
        Si5351.ChipTypeOption.Si5351A_I2C_MSOP, Si5351.ChipTypeOption.Si5351A_I2C_QFN,
        Si5351.ChipTypeOption.Si5351A_I2C_QSOP, Si5351.ChipTypeOption.Si5351B_I2C_QFN,
        Si5351.ChipTypeOption.Si5351B_I2C_QSOP, Si5351.ChipTypeOption.Si5351C_I2C_QFN,
        Si5351.ChipTypeOption.Si5351C_I2C_QSOP, Si5351.ChipTypeOption.ADYO}

    Friend WithEvents cbxPart As New ComboBox
    Friend WithEvents lblPart As New Label
    Friend WithEvents lblVersion As New Label
    Private _vercheck As Boolean

    Public Sub New()
        MyBase.New()
        ' The part list and the update state go below the board choice; OK is anchored to the
        ' bottom and moves down with the taller form.
        Me.ClientSize = New Size(Me.ClientSize.Width, Me.ClientSize.Height + 112)
        Me.MinimumSize = New Size(Me.MinimumSize.Width, Me.MinimumSize.Height + 112)
        Me.Text = "Select Si5351 Device and EVB"
        lblPart.SetBounds(24, 320, 288, 20)
        lblPart.Text = "Select the Si5351 device"
        cbxPart.SetBounds(24, 342, 288, 25)
        cbxPart.DropDownStyle = ComboBoxStyle.DropDownList
        For Each opt As Si5351.ChipTypeOption In PARTS
            cbxPart.Items.Add(New Si5351.Si535xDef(opt).partNumber)
        Next
        cbxPart.SelectedIndex = 0
        lblVersion.SetBounds(24, 376, 288, 56)
        Me.Controls.AddRange(New Control() {lblPart, cbxPart, lblVersion})
        Vercheck = False
    End Sub

    ''' <summary>The part chosen in the list; the first part until another is chosen.</summary>
    Public ReadOnly Property SelectedChipType() As Si5351.Si535xDef
        Get
            Return New Si5351.Si535xDef(PARTS(Math.Max(cbxPart.SelectedIndex, 0)))
        End Get
    End Property

    ''' <summary>True once the update check has reported; until then the dialog says it is checking.</summary>
    Public Property Vercheck() As Boolean
        Get
            Return _vercheck
        End Get
        Set(value As Boolean)
            _vercheck = value
            If Not value Then lblVersion.Text = "Checking for updates..."
        End Set
    End Property

    ''' <summary>Shows the result of the update check; download adds where to get the new version.</summary>
    Public Sub VersionChecked(newVersionText As String, download As Boolean)
        _vercheck = True
        lblVersion.Text = newVersionText
        If download Then lblVersion.Text &= vbCrLf & "Download it from Help -> Get Latest Version."
    End Sub
End Class
