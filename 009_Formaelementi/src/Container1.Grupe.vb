Imports Bricscad.ApplicationServices

Partial Public Class Container1

    ''' <summary>
    ''' The fittings of each group button, in the order of the group's images and named exactly as
    ''' ubaci compares them.
    ''' </summary>
    Private Shared ReadOnly grupe As New Dictionary(Of String, String()) From {
        {"Button1", {"EV zasun", "EVO zasun", "Okrugli zasun", "Ovalni zasun", "Plosnati zasun"}},
        {"Button2", {"Leptirasti zatvarac", "Nepovratni ventil", "Povratni ventil"}},
        {"Button3", {"Elektrospojnica", "PE Luk 45", "PE Luk 90", "PE Redukcija", "PE T komad", "PE Tuljak", "PE Tuljak s prirubnicom", "Prirubnica"}},
        {"Button4", {"Nadzemni hidrant", "Podzemni hidrant"}},
        {"Button5", {"ALK", "F komad", "FF komad", "FFK 11 komad", "FFK 22 komad", "FFK 30 komad", "FFK 45 komad", "FFR komad", "N komad", "Q komad", "T komad", "TT komad"}},
        {"Button6", {"ALK", "Cijev", "E komad", "MMA komad", "MMB komad", "MMK 11 komad", "MMK 22 komad", "MMK 30 komad", "MMK 45 komad", "MMQ komad", "MMR komad", "U komad", "UEM komad"}}}

    ''' <summary>
    ''' A group button makes its group the active one, the button whose UseVisualStyleBackColor is
    ''' False (the others get True back), and fills ListView1 with the group's fittings.
    ''' </summary>
    Private Sub Grupa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click, Button2.Click, Button3.Click, Button4.Click, Button5.Click, Button6.Click
        SetFocus(Application.MainWindow.Handle)
        For Each gumb As Button In {Button1, Button2, Button3, Button4, Button5, Button6}
            gumb.UseVisualStyleBackColor = gumb IsNot sender
        Next
        ListView1.Items.Clear()
        For Each naziv As String In grupe(CType(sender, Button).Name)
            ListView1.Items.Add(naziv)
        Next
    End Sub

    ''' <summary>The profile chosen in ListView2 is the one that ubaci stores.</summary>
    Private Sub ListView2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        If ListView2.SelectedIndices.Count > 0 Then BROJ_LW2 = ListView2.SelectedIndices(0)
    End Sub

End Class
