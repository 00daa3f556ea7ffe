''' <summary>
''' The coefficients of DIN 1986 (tip_proracuna_1 = 0) or of HRN EN 12056 at the palette's
''' NumericUpDown2 (100, 70 or 50), as the ISScad component keeps them for PROVJERI_koeficijente.
''' </summary>
Public Class Form_din

    ''' <summary>The component's name of the set: din, HRN100, HRN70 or HRN50.</summary>
    Private naziv As String

    Private Sub Form_din_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If tip_proracuna_1 = 0 Then
            naziv = "din"
            Text = "Koeficijenti DIN 1986"
        Else
            naziv = "HRN" & mypalleteWD.NumericUpDown2.Value
            Text = "Koeficijenti HRN EN 12056 (" & mypalleteWD.NumericUpDown2.Value & ")"
        End If
        Dim vrijednosti() As String = ocitaj_koeficijente(naziv)
        For i = 0 To 14
            DataGridView1.Rows.Add(i + 1, vrijednosti(i))
        Next
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        upisi_koeficijente(naziv, DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) Convert.ToString(r.Cells(1).Value)))
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
