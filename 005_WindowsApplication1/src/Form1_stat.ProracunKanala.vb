Partial Public Class Form1_stat

    ''' <summary>
    ''' Statics of a whole channel: hides the form and, with the document locked, draws one sheet
    ''' per pipe section of channel NumericUpDown13 (izracun_statike), the trench dug
    ''' NumericUpDown14 metres below the manholes' inverts.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Hide()
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim acDoc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Using Locker As Bricscad.ApplicationServices.DocumentLock = acDoc.LockDocument()
            izracun_statike("TELVILIO_KANAL_" & NumericUpDown13.Value.ToString, NumericUpDown14.Value, 0, NumericUpDown13.Value.ToString)
        End Using
    End Sub

End Class
