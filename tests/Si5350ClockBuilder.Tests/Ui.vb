Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared helpers for the 004 tests: start frmMain as the program does, reach its private
''' controls and handlers, pump the message loop, and answer the dialogs a job opens.
''' </summary>
Public Module Ui
    Private Const BF As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>The value of a field or property of o (private ones and those of its base types included).</summary>
    Public Function Ctl(o As Object, name As String) As Object
        Dim t As Type = o.GetType()
        Do Until t Is Nothing
            Dim f As FieldInfo = t.GetField(name, BF Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(o)
            Dim p As PropertyInfo = t.GetProperty(name, BF Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(o)
            t = t.BaseType
        Loop
        Throw New MissingMemberException(o.GetType().Name, name)
    End Function

    ''' <summary>Calls a method of o by name (a private handler gets (Nothing, EventArgs.Empty) when no arguments are given).</summary>
    Public Function Run(o As Object, name As String, ParamArray args() As Object) As Object
        Dim t As Type = o.GetType()
        Do Until t Is Nothing
            Dim m As MethodInfo = t.GetMethod(name, BF Or BindingFlags.DeclaredOnly)
            If m IsNot Nothing Then
                If args.Length = 0 AndAlso m.GetParameters().Length = 2 Then args = {Nothing, EventArgs.Empty}
                Return m.Invoke(o, args)
            End If
            t = t.BaseType
        Loop
        Throw New MissingMethodException(o.GetType().Name, name)
    End Function

    ''' <summary>Runs the message loop until done() or the time is up; returns done().</summary>
    Public Function Pump(done As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
        Dim limit As Date = Now.AddSeconds(seconds)
        Do Until done() OrElse Now > limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return done()
    End Function

    ''' <summary>
    ''' Creates and shows frmMain, so its OnLoad runs as at the program's start, and waits until
    ''' the chip dialog has been answered and the title names the chosen part.
    ''' </summary>
    Public Function StartMain() As frmMain
        Dim main As New frmMain()
        main.Show()
        Pump(Function() main.Text.StartsWith("Si5351 ClockBuilder Desktop - "))
        Return main
    End Function

    ''' <summary>
    ''' A handler for DialogAnswerer that answers frmOpenDevice2 with this part, connected to the
    ''' first EVB listed or not, at the dialog's I2C address.
    ''' </summary>
    Public Function ChooseChip(part As Si5351.ChipTypeOption, connect As Boolean) As Action(Of Form)
        Return Sub(f As Form)
                   If Not TypeOf f Is frmOpenDevice2 Then Return
                   CType(Ctl(f, "cbxPart"), ComboBox).SelectedItem = New Si5351.Si535xDef(part).partNumber
                   CType(Ctl(f, If(connect, "rbConnect", "rbDisconnect")), RadioButton).Checked = True
                   Run(f, "btnOK_Click")
               End Sub
    End Function
End Module

''' <summary>
''' Answers the dialogs that the program opens over frmMain, from a timer as the user would
''' (create it before StartMain, since the chip dialog opens on its own after the start):
''' message boxes are closed and their texts kept in Messages; any other visible form goes to
''' Handler (which answers it, e.g. by running its OK handler).
''' </summary>
Public NotInheritable Class DialogAnswerer
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public Handler As Action(Of Form)
    Private ReadOnly _timer As New Timer With {.Interval = 50}

    Public Sub New(Optional handler As Action(Of Form) = Nothing)
        Me.Handler = handler
        AddHandler _timer.Tick, AddressOf Answer
        _timer.Start()
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If TypeOf f Is frmMain OrElse Not f.Visible Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(Ctl(f, "msgbox_text")))
                f.Close()
            ElseIf Handler IsNot Nothing Then
                Handler(f)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
    End Sub
End Class
