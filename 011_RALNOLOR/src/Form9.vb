Imports Gssoft.Gscad.ApplicationServices

''' <summary>
''' MELREMEXMaterijalO's form (premium): the material, type of sewer and producer (Mat_kan,
''' Tip_kan, Pro_kan) that the fittings and pipes drawn next get.
''' </summary>
Public Class Form9

    Private Sub Form9_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ComboBox1.Text = Mat_kan
        ComboBox2.Text = Tip_kan
        ComboBox3.Text = Pro_kan
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Mat_kan = ComboBox1.Text
        Tip_kan = ComboBox2.Text
        Pro_kan = ComboBox3.Text
        Me.Close()
        SetFocus(Core.Application.MainWindow.Handle)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
        SetFocus(Core.Application.MainWindow.Handle)
    End Sub
End Class
