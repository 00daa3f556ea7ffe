Imports Gssoft.Gscad.ApplicationServices

''' <summary>
''' ISScijevO's pipe form (frm_c): the pipe size, then Crtaj draws the pipe from point to point
''' (RadioButton1) or, premium, makes pipes of lines the user selects (RadioButton2); Label1-3
''' show the material, type of sewer and producer the pipe gets (premium).
''' </summary>
Public Class Form_c

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Hide()
        SetFocus(Core.Application.MainWindow.Handle)
        If RadioButton2.Checked = True Then
            cijevi_od_linija(ComboBox1.Text)
        Else
            crtaj_cijev(ComboBox1.Text)
        End If
        SetFocus(Core.Application.MainWindow.Handle)
        Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Hide()
        SetFocus(Core.Application.MainWindow.Handle)
    End Sub

    ''' <summary>
    ''' Closing only hides it: frm_c is the one instance that ISScijevO shows again.
    ''' </summary>
    Private Sub Form_c_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Each showing: the current material, type and producer; DN 110 until a size is chosen.
    ''' </summary>
    Private Sub Form_c_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        If ComboBox1.SelectedIndex < 0 Then ComboBox1.SelectedItem = "DN 110"
        Label1.Text = "Materijal: " & Mat_kan
        Label2.Text = "Tip kanalizacije: " & Tip_kan
        Label3.Text = "Proizvođač: " & Pro_kan
    End Sub
End Class
