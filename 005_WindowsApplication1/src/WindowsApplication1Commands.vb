Imports Bricscad.ApplicationServices
Imports Teigha.Runtime

''' <summary>
''' The start of the pipe statics dialog: nothing else opens it.
''' </summary>
Public Class WindowsApplication1Commands
    <CommandMethod("Form1_stat")> _
    Public Sub PokreniStatiku()
        Application.ShowModalDialog(New Form1_stat)
    End Sub
End Class
