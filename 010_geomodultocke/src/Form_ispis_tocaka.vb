Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices

''' <summary>
''' Terrain points. Listing (ESSispisterena, Label1 and Button4): the chosen point blocks go to a
''' point file. Input (ESSupisterena, Button5, Button7 and Button8): Button5 reads a point file,
''' Button7 draws its points as point blocks, Button8 closes.
''' </summary>
Public Class Form_ispis_tocaka
    Private tocke As New List(Of String())

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        SaveFileDialog1.Filter = "TXT Files (*.txt*)|*.txt"
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        Me.Hide()
        SetFocus(Application.MainWindow.Handle)
        ispisi_tocke(SaveFileDialog1.FileName, New SelectionFilter(New TypedValue() {New TypedValue(0, "INSERT"), New TypedValue(2, "TOCKA")}))
    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "TXT Files (*.txt*)|*.txt"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then tocke = ucitaj_tocke(OpenFileDialog1.FileName)
    End Sub

    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        Me.Hide()
        SetFocus(Application.MainWindow.Handle)
        ucrtaj_tocke(tocke)
    End Sub

    Private Sub Button8_Click(sender As System.Object, e As System.EventArgs) Handles Button8.Click
        Me.Close()
    End Sub
End Class
