''' <summary>
''' Size picker for a reduction, as Form2 and Form3 are for the other fittings: each size button
''' gives the pair ("DN 110/75": the wide end, the narrow end), sets the widths, the legs and the
''' text factors for it, hides frm and draws the reduction; Odustani only closes.
''' </summary>
Public Class Form4

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click, Button2.Click, Button3.Click, Button4.Click, Button5.Click, Button6.Click, Button7.Click, Button8.Click, Button9.Click, Button10.Click
        frm.Enabled = True
        Dim ime As String = Mid(CType(sender, Button).Text, 4)
        Dim DnPr As Integer = Val(ime)
        Dim DnDr As Integer = Val(Mid(ime, InStr(ime, "/") + 1))
        ' The scale of each end is its diameter over 32, the legs four times that; the text
        ' factors are Form3's: 1.5 for 32, 1.08 for 50, 0.8 for 75, 0.6 from 110.
        kDNveci = DnPr / 32
        kDNmanji = DnDr / 32
        kDN = DnPr / DnDr
        kf1 = faktor_teksta(DnPr)
        kf2 = faktor_teksta(DnDr)
        udaljenost5 = 4 * kDNveci
        udaljenost6 = 4 * kDNmanji
        Dispose()
        frm.Hide()
        SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
        Redukcija(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
        SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
        Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
    End Sub

    Private Function faktor_teksta(ByVal DN As Integer) As Double
        If DN <= 32 Then Return 1.5
        If DN <= 50 Then Return 1.08
        If DN <= 75 Then Return 0.8
        Return 0.6
    End Function

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
        frm.Enabled = True
        Dispose()
    End Sub

    ''' <summary>
    ''' Centred under frm, as Form3.
    ''' </summary>
    Private Sub Form4_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Me.Location = New System.Drawing.Point((frm.Location.X) + (frm.Width / 2 - Me.Width / 2), frm.Location.Y + 75)
    End Sub
End Class
