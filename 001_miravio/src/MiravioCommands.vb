Imports Bricscad.ApplicationServices
Imports Teigha.Runtime

''' <summary>
''' The start of the selection filter: nothing else opens the dialog.
''' </summary>
Public Class MiravioCommands
    <CommandMethod("FormFilter")> _
    Public Sub ShowFormFilter()
        Using f As New FormFilter
            Application.ShowModalDialog(f)
        End Using
    End Sub
End Class
