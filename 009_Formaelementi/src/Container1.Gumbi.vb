' Runs a palette panel for BricsCAD. Its tool buttons cancel any running command and queue a named
' command in the active document. Hovering over a tool button shows a hint in Label7. The rotation
' spinner redraws a preview picture: an image list is chosen by which of Button1–Button6 is drawn
' without its visual-style background, the image at index BROJ_LW1 is taken from that list, and
' RotateImageByAngle rotates it. The shared alat_int flag links the container's MouseMove, which
' arms the flag and clears the hint, to each tool button's MouseMove, which writes its hint once
' and disarms the flag.
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Bricscad.EditorInput

Partial Public Class Container1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Button1 to Button6 act as category selectors. Whichever one has UseVisualStyleBackColor set
    ''' to False decides which image list feeds the preview.
    ''' </summary>
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' The six image lists are all read at the same BROJ_LW1 index, so each list must hold at least
    ''' that many images.
    ''' </summary>
    Friend WithEvents ImageListFK As System.Windows.Forms.ImageList
    Friend WithEvents ImageListFP As System.Windows.Forms.ImageList
    Friend WithEvents ImageListH As System.Windows.Forms.ImageList
    Friend WithEvents ImageListPK As System.Windows.Forms.ImageList
    Friend WithEvents ImageListV As System.Windows.Forms.ImageList
    Friend WithEvents ImageListZ As System.Windows.Forms.ImageList
    ''' <summary>
    ''' NumericUpDown2 holds the preview rotation. The handlers treat 360 and -360 as 0 and negate
    ''' the value before rotating.
    ''' </summary>
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' The hint label is written only while it is visible.
    ''' </summary>
    Friend WithEvents Label7 As System.Windows.Forms.Label

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' The two Escape characters end any active command or prompt before "Vodubaci" is queued. The
    ''' trailing space acts as Enter so the command runs. The flags activate the document, do not
    ''' wrap up an inactive document, and do not echo the string.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button9.Click
        SetFocus(Application.MainWindow.Handle)
        Dim myDoc As Document = Application.DocumentManager.MdiActiveDocument
        myDoc.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        myDoc.SendStringToExecute("Vodubaci ", True, False, False)
    End Sub

    ''' <summary>
    ''' The checks run from Button1 to Button6 and each match overwrites slika, so if several
    ''' buttons are flagged, the last one wins (Button6 picks ImageListFK). If none is flagged,
    ''' slika stays Nothing when it reaches RotateImageByAngle.
    ''' </summary>
    Private Sub NumericUpDown2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown2.ValueChanged
        Dim slika

        If Button1.UseVisualStyleBackColor = False Then
            slika = ImageListZ.Images.Item(BROJ_LW1)
        End If
        If Button2.UseVisualStyleBackColor = False Then
            slika = ImageListV.Images.Item(BROJ_LW1)
        End If
        If Button3.UseVisualStyleBackColor = False Then
            slika = ImageListPK.Images.Item(BROJ_LW1)
        End If
        If Button4.UseVisualStyleBackColor = False Then
            slika = ImageListH.Images.Item(BROJ_LW1)
        End If
        If Button5.UseVisualStyleBackColor = False Then
            slika = ImageListFP.Images.Item(BROJ_LW1)
        End If
        If Button6.UseVisualStyleBackColor = False Then
            slika = ImageListFK.Images.Item(BROJ_LW1)
        End If

        ' The Decimal value is converted to Integer, so fractional angles are rounded. A full turn
        ' of ±360 becomes 0 so the unrotated image is shown. The sign is flipped, so 90 is passed
        ' as -90.
        Dim ugao_rot As Integer
        ugao_rot = NumericUpDown2.Value

        If NumericUpDown2.Value = 360 Then ugao_rot = 0
        If NumericUpDown2.Value = -360 Then ugao_rot = 0
        PictureBox2.Image = RotateImageByAngle(slika, -ugao_rot)
    End Sub

    ''' <summary>
    ''' Does the same work as the ValueChanged handler, but first returns focus to the main window,
    ''' so the preview can be redrawn on demand.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        SetFocus(Application.MainWindow.Handle)
        Dim slika

        If Button1.UseVisualStyleBackColor = False Then
            slika = ImageListZ.Images.Item(BROJ_LW1)
        End If
        If Button2.UseVisualStyleBackColor = False Then
            slika = ImageListV.Images.Item(BROJ_LW1)
        End If
        If Button3.UseVisualStyleBackColor = False Then
            slika = ImageListPK.Images.Item(BROJ_LW1)
        End If
        If Button4.UseVisualStyleBackColor = False Then
            slika = ImageListH.Images.Item(BROJ_LW1)
        End If
        If Button5.UseVisualStyleBackColor = False Then
            slika = ImageListFP.Images.Item(BROJ_LW1)
        End If
        If Button6.UseVisualStyleBackColor = False Then
            slika = ImageListFK.Images.Item(BROJ_LW1)
        End If
        Dim ugao_rot As Integer
        ugao_rot = NumericUpDown2.Value

        If NumericUpDown2.Value = 360 Then ugao_rot = 0
        If NumericUpDown2.Value = -360 Then ugao_rot = 0
        PictureBox2.Image = RotateImageByAngle(slika, -ugao_rot)
    End Sub

    ''' <summary>
    ''' Chooses the image the same way, but passes the negated value straight through as Single.
    ''' There is no integer rounding and no ±360 mapping, so 45.5 gives -45.5 and 360 gives -360.
    ''' </summary>
    Sub rotiraj_boks()
        Dim slika

        If Button1.UseVisualStyleBackColor = False Then
            slika = ImageListZ.Images.Item(BROJ_LW1)
        End If
        If Button2.UseVisualStyleBackColor = False Then
            slika = ImageListV.Images.Item(BROJ_LW1)
        End If
        If Button3.UseVisualStyleBackColor = False Then
            slika = ImageListPK.Images.Item(BROJ_LW1)
        End If
        If Button4.UseVisualStyleBackColor = False Then
            slika = ImageListH.Images.Item(BROJ_LW1)
        End If
        If Button5.UseVisualStyleBackColor = False Then
            slika = ImageListFP.Images.Item(BROJ_LW1)
        End If
        If Button6.UseVisualStyleBackColor = False Then
            slika = ImageListFK.Images.Item(BROJ_LW1)
        End If
        PictureBox2.Image = RotateImageByAngle(slika, Convert.ToSingle(0 - NumericUpDown2.Value))
    End Sub
    ''' <summary>
    ''' If the checked option among RadioButton4 to RadioButton8 has been disabled, the selection
    ''' falls back to RadioButton3. RadioButton3 itself is not tested.
    ''' </summary>
    Sub ispitaj_boju()
        If RadioButton4.Checked = True And RadioButton4.Enabled = False Then RadioButton3.Checked = True
        If RadioButton5.Checked = True And RadioButton5.Enabled = False Then RadioButton3.Checked = True
        If RadioButton6.Checked = True And RadioButton6.Enabled = False Then RadioButton3.Checked = True
        If RadioButton7.Checked = True And RadioButton7.Enabled = False Then RadioButton3.Checked = True
        If RadioButton8.Checked = True And RadioButton8.Enabled = False Then RadioButton3.Checked = True

    End Sub

    ''' <summary>
    ''' Follows the Button9 pattern: double Escape, then "Vodtekstpost" with a trailing space to
    ''' submit it.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button13.Click
        SetFocus(Application.MainWindow.Handle)
        Dim myDoc As Document = Application.DocumentManager.MdiActiveDocument
        myDoc.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        myDoc.SendStringToExecute("Vodtekstpost ", True, False, False)
    End Sub

    ''' <summary>
    ''' Follows the same cancel-then-queue pattern for "Vodtekst1".
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button8.Click
        SetFocus(Application.MainWindow.Handle)
        Dim myDoc As Document = Application.DocumentManager.MdiActiveDocument
        myDoc.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        myDoc.SendStringToExecute("Vodtekst1 ", True, False, False)
    End Sub

    ''' <summary>
    ''' Follows the same cancel-then-queue pattern for "Vodtekst2".
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.Click
        SetFocus(Application.MainWindow.Handle)
        Dim myDoc As Document = Application.DocumentManager.MdiActiveDocument
        myDoc.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        myDoc.SendStringToExecute("Vodtekst2 ", True, False, False)
    End Sub

    ''' <summary>
    ''' Follows the same cancel-then-queue pattern for "Vodblok".
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button11.Click
        SetFocus(Application.MainWindow.Handle)
        Dim myDoc As Document = Application.DocumentManager.MdiActiveDocument
        myDoc.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        myDoc.SendStringToExecute("Vodblok ", True, False, False)
    End Sub

    ''' <summary>
    ''' Follows the same cancel-then-queue pattern for "Vodzbroj".
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button12.Click
        SetFocus(Application.MainWindow.Handle)
        Dim myDoc As Document = Application.DocumentManager.MdiActiveDocument
        myDoc.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        myDoc.SendStringToExecute("Vodzbroj ", True, False, False)
    End Sub

    Private Sub Button14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button14.Click
        ' Any exception in this handler is skipped and the next statement runs. For example, a
        ' call on a missing active document will not stop the handler.
        On Error Resume Next
        SetFocus(Application.MainWindow.Handle)
        Dim myDoc As Document = Application.DocumentManager.MdiActiveDocument
        myDoc.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        myDoc.SendStringToExecute("OTVORI_TELVILIO ", True, False, False)
    End Sub

    Private Sub Container1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        SetFocus(Application.MainWindow.Handle)
    End Sub

    ''' <summary>
    ''' Moving over the container's own surface arms alat_int and blanks the hint. The next tool
    ''' button the pointer reaches can then write its text.
    ''' </summary>
    Private Sub Container1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        alat_int = 1
        Label7.Text = ""
    End Sub

    ''' <summary>
    ''' Writes the hint only when armed, then disarms, so repeated MouseMove events over the same
    ''' button don't rewrite Label7 until the pointer passes back over the container.
    ''' </summary>
    Private Sub Button14_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button14.MouseMove
        If alat_int = 1 Then
            If Label7.Visible = True Then
                Label7.Text = "Alat: Aktiviraj ESScad"
                alat_int = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same arm-and-disarm hint logic as the other buttons, here for the counting tool.
    ''' </summary>
    Private Sub Button12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button12.MouseMove
        If alat_int = 1 Then
            If Label7.Visible = True Then
                Label7.Text = "Alat: Brojac objekata"
                alat_int = 0
            End If
        End If
    End Sub

    Private Sub Button11_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button11.MouseMove
        If alat_int = 1 Then
            If Label7.Visible = True Then
                Label7.Text = "Alat: Izradi element cvorista"
                alat_int = 0
            End If
        End If
    End Sub

    Private Sub Button10_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button10.MouseMove
        If alat_int = 1 Then
            If Label7.Visible = True Then
                Label7.Text = "Alat: Ispisi podatke elementa cvorista (opcija 2)"
                alat_int = 0
            End If
        End If
    End Sub

    Private Sub Button8_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button8.MouseMove
        If alat_int = 1 Then
            If Label7.Visible = True Then
                Label7.Text = "Alat: Ispisi podatke elementa cvorista (opcija 1)"
                alat_int = 0
            End If
        End If
    End Sub

    Private Sub Button13_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button13.MouseMove
        If alat_int = 1 Then
            If Label7.Visible = True Then
                Label7.Text = "Alat: Postavke ispisa teksta"
                alat_int = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same hint logic for the insert-element button.
    ''' </summary>
    Private Sub Button9_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button9.MouseMove
        If alat_int = 1 Then
            If Label7.Visible = True Then
                Label7.Text = "Alat: Ubaci element na crtez"
                alat_int = 0
            End If
        End If
    End Sub

    Private Sub Container1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

    End Sub

    ''' <summary>
    ''' Each radio button change only hands focus back to the main window. The choice itself is read
    ''' elsewhere.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton3.CheckedChanged
        SetFocus(Application.MainWindow.Handle)
    End Sub
    Private Sub RadioButton4_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton4.CheckedChanged
        SetFocus(Application.MainWindow.Handle)
    End Sub
    Private Sub RadioButton5_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton5.CheckedChanged
        SetFocus(Application.MainWindow.Handle)
    End Sub
    Private Sub RadioButton6_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton6.CheckedChanged
        SetFocus(Application.MainWindow.Handle)
    End Sub
    Private Sub RadioButton7_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton7.CheckedChanged
        SetFocus(Application.MainWindow.Handle)
    End Sub
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton1.CheckedChanged
        SetFocus(Application.MainWindow.Handle)
    End Sub
    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton2.CheckedChanged
        SetFocus(Application.MainWindow.Handle)
    End Sub
    Private Sub RadioButton8_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton8.CheckedChanged
        SetFocus(Application.MainWindow.Handle)
    End Sub

End Class
