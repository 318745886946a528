''' <summary>
''' Edits spread-spectrum clocking settings: a direction picked from a combo box and an amount
''' entered as a percentage. Callers load a frequency plan's values with SetParameters, show the
''' dialog, and after OK read SpreadDirection, SpreadAmount (as a fraction) and SSCStateString.
''' Changing the direction resets the amount to 1 and relabels its allowed range.
''' IsSpreadAmountValid enforces that range both while editing and before OK closes the dialog.
''' </summary>
Public Class frmConfigSSC

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' OK is refused while the amount is out of range for the chosen direction, and the
        ' validator has already shown the message.
        If IsSpreadAmountValid() = False Then
            Return
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        With cbxDirection.Items
            ' Item order matters because the selected index is cast straight to the
            ' SpreadDirection enum, so these positions must match its numeric values.
            .Add("Disabled")
            .Add("Down Spread")
            .Add("Center Spread")
        End With
        cbxDirection.SelectedIndex = 0
    End Sub

    Sub SetParameters(ByVal plan As FrequencyPlanner.Si5350FreqPlan)
        With plan

            If plan IsNot Nothing Then
                'Set the SSC parameters:
                cbxDirection.SelectedIndex = CInt(plan.sscDir)
                ' The plan holds a fraction and the control a percentage, so 0.015 becomes 1.5.
                nudSpreadAmount.Value = CDec(plan.spreadAmount * 100)
            End If

        End With
    End Sub

    Public ReadOnly Property SpreadDirection() As Si5351.Si5351DUT.SpreadDirection
        Get
            Return CType(cbxDirection.SelectedIndex, Si5351.Si5351DUT.SpreadDirection)
        End Get
    End Property

    Public ReadOnly Property SpreadAmount() As Double
        Get
            ' Converts the percentage back to a fraction, so 1.5 becomes 0.015.
            Return CDbl(nudSpreadAmount.Value) / 100
        End Get
    End Property

    Public ReadOnly Property SSCStateString() As String
        Get
            If SpreadDirection = Si5351.Si5351DUT.SpreadDirection.Off Then
                Return "Disabled"
            ElseIf SpreadDirection = Si5351.Si5351DUT.SpreadDirection.Up Then
                Return "Down Spread -" & nudSpreadAmount.Value.ToString("f1") & "%"
            ElseIf SpreadDirection = Si5351.Si5351DUT.SpreadDirection.Center Then
                Return "Center Spread ±" & nudSpreadAmount.Value.ToString("f1") & "%"
            Else : Return "Undefined"
            End If
        End Get
    End Property

    Private Sub cbxDirection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDirection.SelectedIndexChanged
        ' Each direction change starts from 1%, which lies inside both enabled ranges.
        nudSpreadAmount.Value = 1
        If SpreadDirection = Si5351.Si5351DUT.SpreadDirection.Off Then
            nudSpreadAmount.Enabled = False
            lblAmount.Text = "Percentage"
        ElseIf SpreadDirection = Si5351.Si5351DUT.SpreadDirection.Up Then
            nudSpreadAmount.Enabled = True
            lblAmount.Text = "Percentage (-0.1% to -2.5%)"
        ElseIf SpreadDirection = Si5351.Si5351DUT.SpreadDirection.Center Then
            nudSpreadAmount.Enabled = True
            lblAmount.Text = "Percentage (±0.1 to ±1.5%)"
        End If
    End Sub

    Private Sub nudSpreadAmount_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSpreadAmount.Leave, nudSpreadAmount.ValueChanged
        ' Runs on each change and on leaving the control so an out-of-range value is reported at
        ' once, and the result is ignored here.
        IsSpreadAmountValid()
    End Sub

    Private Function IsSpreadAmountValid() As Boolean
        If SpreadDirection = Si5351.Si5351DUT.SpreadDirection.Off Then
            Return True
        ElseIf SpreadDirection = Si5351.Si5351DUT.SpreadDirection.Up Then
            ' The bounds are inclusive, so 2.5 passes while 2.6 or 0.05 fails.
            If CDbl(nudSpreadAmount.Value) > 2.5 Or CDbl(nudSpreadAmount.Value) < 0.1 Then
                MsgBox("Please enter a down spread value between 0.1% and 2.5%.", MsgBoxStyle.Information, "ClockBuilder Desktop")
                Return False
            End If
        ElseIf SpreadDirection = Si5351.Si5351DUT.SpreadDirection.Center Then
            If CDbl(nudSpreadAmount.Value) > 1.5 Or CDbl(nudSpreadAmount.Value) < 0.1 Then
                MsgBox("Please enter a center spread value between 0.1% and 1.5%.", MsgBoxStyle.Information, "ClockBuilder Desktop")
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub frmConfigSSC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()
    End Sub

End Class
