Imports Gssoft.Gscad.ApplicationServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A fitting-type button: its Tag names the fitting (strObjekat), and the eight direction
    ''' boxes show its preview (ImageList2's image of that name).
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click, Button2.Click, Button3.Click, Button4.Click, Button5.Click, Button6.Click, Button7.Click, Button8.Click, Button9.Click, Button10.Click,
            Button11.Click, Button12.Click, Button13.Click, Button14.Click, Button15.Click, Button16.Click, Button17.Click, Button18.Click, Button19.Click, Button20.Click,
            Button21.Click, Button22.Click, Button24.Click, Button25.Click, Button26.Click, Button28.Click
        strObjekat = CType(sender, Button).Tag
        If strObjekat = "vc" Or strObjekat = "kapa" Then
            Call rotacija_bokseva1(ImageList2.Images(strObjekat))
        Else
            Call rotacija_bokseva(ImageList2.Images(strObjekat))
        End If
        SetFocus(Application.MainWindow.Handle)
    End Sub

    ''' <summary>
    ''' Closing the palette only hides it, as a palette does: frm is the one instance that
    ''' ISSobjektO shows again.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Takes the extra angle from a line of the drawing.
    ''' </summary>
    Private Sub Button30_Click(sender As Object, e As EventArgs) Handles Button30.Click
        stari_select()
    End Sub

    ''' <summary>
    ''' The 0° direction, as PictureBox2..8 are 45°..315°: the siphons are drawn at once, the
    ''' other fittings open their size dialog.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        rotacija = 0 + kut_zaokreta
        strTocka = "R"
        frm.Enabled = False
        If RadioButton1.Checked = True Then strTocka = "R"
        If RadioButton2.Checked = True Then strTocka = "M"
        If RadioButton3.Checked = True Then strTocka = "G"
        If RadioButton4.Checked = True Then strTocka = "B"
        If RadioButton5.Checked = True Then strTocka = "O"
        Select Case strObjekat
            Case "sifon", "sifon1", "sifon2", "sifon3", "sifon4"
                frm.Enabled = True
                Me.Hide()
                kf1 = 1.08
                SetFocus(Application.MainWindow.Handle)
                If strObjekat = "sifon" Then Call Sifon("DN 50", 50, 50, rotacija, strTocka, strLejer)
                If strObjekat = "sifon1" Then Call Sifon1("DN 50", 50, 50, rotacija, strTocka, strLejer)
                If strObjekat = "sifon2" Then Call Sifon2("DN 50", 50, 50, rotacija, strTocka, strLejer)
                If strObjekat = "sifon3" Then Call Sifon3("DN 50", 50, 50, rotacija, strTocka, strLejer)
                If strObjekat = "sifon4" Then Call Sifon4("DN 50", 50, 50, rotacija, strTocka, strLejer)
                SetFocus(Application.MainWindow.Handle)
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            Case "elbow45", "relbow45", "elbow90", "relbow90", "vc", "rc1", "rc2", "dxelbow45", "dxelbow451", "revizija", "kapa"
                Application.ShowModelessDialog(New Form2)
            Case "branche45", "rbranche45", "branche90", "rbranche90", "dbranche90", "dbranche45", "brancheelbow", "brancheelbow_1", "rt", "rg", "rotb"
                Application.ShowModelessDialog(New Form3)
            Case "reduction"
                Application.ShowModelessDialog(New Form4)
        End Select
    End Sub

    ''' <summary>
    ''' The hint of a direction box: its direction with the extra angle.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove, PictureBox2.MouseMove, PictureBox3.MouseMove, PictureBox4.MouseMove,
            PictureBox5.MouseMove, PictureBox6.MouseMove, PictureBox7.MouseMove, PictureBox8.MouseMove
        Label1.Text = "Smjer ubacivanja: " & (CInt(CType(sender, PictureBox).Tag) + kut_stupnjevi) & "°"
    End Sub
End Class
