Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Runs at start-up and makes RegProgMain the form that the application runs as its main
        ''' window.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Si533xRegisterProgrammer.RegProgMain
        End Sub
    End Class
End Namespace
