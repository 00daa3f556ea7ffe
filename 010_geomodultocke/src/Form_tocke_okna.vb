Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices

''' <summary>
''' Manholes and gullies (ESSoknaislivnici): Button1 writes the insertion points of the chosen
''' manhole and gully blocks to a point file.
''' </summary>
Public Class Form_tocke_okna

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        SaveFileDialog1.Filter = "TXT Files (*.txt*)|*.txt"
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        Me.Hide()
        SetFocus(Application.MainWindow.Handle)
        ispisi_tocke(SaveFileDialog1.FileName, New SelectionFilter(New TypedValue() {New TypedValue(0, "INSERT")}))
    End Sub
End Class
