Imports Bricscad.ApplicationServices
Imports Teigha.Runtime

''' <summary>
''' The start of the manhole data review: nothing else opens the dialog.
''' </summary>
Public Class TorviriaCommands
    <CommandMethod("Form_h2")> _
    Public Sub PokreniPregled()
        Application.ShowModalDialog(New Form_h2)
    End Sub
End Class
