Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Runs at start-up and makes frmMain the form that the application runs as its main
        ''' window.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Si5350ClockBuilder.frmMain
        End Sub
    End Class
End Namespace
