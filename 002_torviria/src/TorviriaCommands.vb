Imports Bricscad.ApplicationServices
Imports Teigha.Runtime

''' <summary>
''' The start of the manhole data review: nothing else opens the dialog.
''' </summary>
Public Class TorviriaCommands
    <CommandMethod("Form_h2")> _
    Public Sub PokreniPregled()
        Using f As New Form_h2
            Application.ShowModalDialog(f)
        End Using
    End Sub
End Class
