''' <summary>
''' Shows a titled message dialog with an optional details pane that the user can expand or
''' collapse. The properties write straight through to the form caption and two rich text boxes.
''' UseDetailsFeature also stores its flag so that Load can apply it again to the button and the
''' details box. The details button flips a private flag and switches the form between two fixed
''' heights.
''' </summary>
Public Class frmMsgBox
    '--- Class Constants
    Const SHORT_FORM = 199
    Const LONG_FORM = 392

    '--- Members
    Dim _showDetails As Boolean = False
    Dim _useDetails As Boolean = True

    '=====================================================================
    ' Constructors
    '=====================================================================
    Public Sub New()
        MyBase.New()

        'This call is required by the Win Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub


    Public Property FormTitle() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal Value As String)
            Me.Text = Value
        End Set
    End Property

    Public Property Message() As String
        Get
            Return Me.rtbMsg.Text
        End Get
        Set(ByVal Value As String)
            Me.rtbMsg.Text = Value
        End Set
    End Property

    Public Property Details() As String
        Get
            Return Me.rtbDetails.Text
        End Get
        Set(ByVal Value As String)
            Me.rtbDetails.Text = Value
        End Set
    End Property

    Public Property UseDetailsFeature() As Boolean
        Get
            ' Returns the button's current visibility rather than the stored _useDetails flag.
            Return Me.btnDetails.Visible()
        End Get
        Set(ByVal Value As Boolean)
            _useDetails = Value
            Me.btnDetails.Visible = Value
            Me.rtbDetails.Visible() = Value
        End Set
    End Property

    Private Sub frmMsgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        ' Applies the stored flag again on load, so a value set before the form is shown still
        ' takes effect.
        Me.btnDetails.Visible = _useDetails
        Me.rtbDetails.Visible() = _useDetails
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Hides the form and then sets DialogResult, which ends a modal ShowDialog call with OK.
        Me.Visible = False
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetails.Click
        _showDetails = Not _showDetails

        If (_showDetails) Then
            Me.btnDetails.Text = "Hide Details"
            Me.Height = LONG_FORM
        Else
            Me.btnDetails.Text = "Show Details"
            Me.Height = SHORT_FORM
        End If
    End Sub

End Class
