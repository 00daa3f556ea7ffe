Imports Bricscad.ApplicationServices

Partial Public Class Paleta1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Storey edit, up and down: queued as the palette's other tools are, as ISSCADCOM2, 3 and 4.
    ''' </summary>
    Private Sub Button2_3_4_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click, Button3.Click, Button4.Click
        Dim naredba As String = "ISSCADCOM2 "
        If sender Is Button3 Then naredba = "ISSCADCOM3 "
        If sender Is Button4 Then naredba = "ISSCADCOM4 "
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        If acDoc Is Nothing Then Exit Sub
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        acDoc.SendStringToExecute(naredba, True, False, False)
    End Sub

End Class
