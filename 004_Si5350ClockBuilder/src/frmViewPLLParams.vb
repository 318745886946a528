''' <summary>
''' Dialog showing a Si5350Blocks plan as text: SetDetails fills the rich text box from the plan's
''' ToString, ResetForm clears it, and OK closes with an OK result.
''' </summary>
Public Class frmViewPLLParams


    Public Sub SetDetails(ByVal plan As FrequencyPlanner.Si5350Blocks)
        rtbDetails.Text = plan.ToString()
    End Sub
    Public Sub ResetForm()
        rtbDetails.Text = ""
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmViewPLLParams_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()
    End Sub
End Class
