Imports Bricscad.ApplicationServices
Imports Teigha.Runtime

''' <summary>
''' The start of the point conversion: nothing else opens the dialog.
''' </summary>
Public Class VelroRaCommands
    <CommandMethod("frm_Ins_Pnt")> _
    Public Sub PokreniKonverziju()
        Using f As New frm_Ins_Pnt
            Application.ShowModalDialog(f)
        End Using
    End Sub
End Class

Public Module VelroRaModule
    Public Declare Auto Function SetFocus Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
End Module
