''' <summary>
''' Reports whether automatic or manual output clock assignment is selected through two radio
''' buttons, raising an event with the automatic state whenever either button's checked state
''' changes and exposing that state as a read-only property.
''' </summary>
Public Class ctlOutClkAssign

    Public Event OutClkAssignmentChanged(ByVal autoMode As Boolean)

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub rbOutClkChanged(sender As Object, e As EventArgs) Handles rbOutClkMan.CheckedChanged, rbOutClkAuto.CheckedChanged

        RaiseEvent OutClkAssignmentChanged(rbOutClkAuto.Checked)

    End Sub

    Public ReadOnly Property AutoOutputClkAssignmentEnabled() As Boolean

        Get
            Return rbOutClkAuto.Checked
        End Get

    End Property

End Class
