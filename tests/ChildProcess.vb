' A test's child process: opens a program's form and clicks one of its buttons, for the forms
' whose buttons end the whole process with End.
Module ChildProcess
    Sub Main(ByVal args As String())
        Dim form As Form = Nothing
        Select Case args(0)
            Case "CPactiveX" : form = New CP_activeX.Form1
        End Select
        AddHandler form.Shown, Sub() CType(form.Controls(args(1)), Button).PerformClick()
        Application.Run(form)
    End Sub
End Module
