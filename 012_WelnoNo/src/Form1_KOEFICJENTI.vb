''' <summary>
''' The K and Q coefficients of the Saming method, as the ISScad component keeps them for
''' PROVJERI_koeficijente.
''' </summary>
Public Class Form1_KOEFICJENTI

    Private Sub Form1_KOEFICJENTI_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim k() As String = ocitaj_koeficijente("saming_K")
        Dim q() As String = ocitaj_koeficijente("saming_Q")
        For i = 0 To 14
            DataGridView1.Rows.Add(i + 1, k(i), q(i))
        Next
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        upisi_koeficijente("saming_K", DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) Convert.ToString(r.Cells(1).Value)))
        upisi_koeficijente("saming_Q", DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) Convert.ToString(r.Cells(2).Value)))
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
