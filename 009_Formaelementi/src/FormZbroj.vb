''' <summary>
''' The result of the object counter (Vodzbroj): specifikacija_cvor fills DataGridView1 with one row
''' for each name, profile and pressure and the count of such symbols, then shows the form modally.
''' </summary>
Public Class FormZbroj

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class
