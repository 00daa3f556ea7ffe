Imports Bricscad.ApplicationServices
Imports Teigha.Runtime

''' <summary>
''' The start of the pipe statics dialog: nothing else opens it.
''' </summary>
Public Class WindowsApplication1Commands
    <CommandMethod("Form1_stat")> _
    Public Sub PokreniStatiku()
        Using f As New Form1_stat
            Application.ShowModalDialog(f)
        End Using
    End Sub
End Class
