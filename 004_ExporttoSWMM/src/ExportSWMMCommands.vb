Imports Bricscad.ApplicationServices
Imports Teigha.Runtime

''' <summary>
''' The start of the SWMM export: nothing else opens the dialog.
''' </summary>
Public Class ExportSWMMCommands
    <CommandMethod("Form_EX_SWMM")> _
    Public Sub PokreniIzvoz()
        Using f As New Form_EX_SWMM
            Application.ShowModalDialog(f)
        End Using
    End Sub
End Class

Public Module ExportSWMMModule
    Public Declare Auto Function SetFocus Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
End Module
