' Lets the user pick a fitting block for placement, previews it, and starts the placement command.
' Each picker button (Button43, 44, 45, 48, 49) follows the same path. It converts NumericUpDown4
' from degrees to radians into the shared KUT_H and KUT_V, sets which of RadioButton10–14 show,
' and highlights itself while resetting its sibling buttons. It then stores the block name in
' IME_OBJEKTA_3D, zeroes the rotation state, previews the block, and refills the profile list.
' Button46 only cancels the active command and queues ISSCADCOM41, so the shared state set by the
' last picker is still in place when that command starts.
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Bricscad.EditorInput
Imports Teigha.Geometry
Imports Newtonsoft.Json

Partial Public Class Paleta1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Declared WithEvents so the Handles clause on ListView2_SelectedIndexChanged can attach to
    ''' this list's selection events.
    ''' </summary>
    Friend WithEvents ListView2 As System.Windows.Forms.ListView

    ''' <summary>
    ''' Selects block R_Luk_451. Only RadioButton10–12 are offered, and the profile list is filled
    ''' from the RACVA category.
    ''' </summary>
    Private Sub Button43_Click(sender As Object, e As EventArgs) Handles Button43.Click

        ' Both angles get the same value. A spinner value of 0 gives 0, which is the result the
        ' division below would also give.
        If mypalleteWD.NumericUpDown4.Value = 0 Then
            KUT_H = 0
            KUT_V = 0
        Else
            ' 57.2957795 is the number of degrees in one radian, so this turns the spinner's
            ' degrees into radians; for example, 45 / 57.2957795 ≈ 0.7854 and 90 gives ≈ 1.5708.
            KUT_H = mypalleteWD.NumericUpDown4.Value / 57.2957795
            KUT_V = mypalleteWD.NumericUpDown4.Value / 57.2957795

        End If

        ' Button46 is the shared action button, and its caption follows the picked kind: every
        ' picker here sets "Ubaci objekt" except Button49, which sets "Crtaj spojnicu".
        mypalleteWD.Button46.Text = "Ubaci objekt"
        RadioButton10.Visible = True
        RadioButton11.Visible = True
        RadioButton12.Visible = True
        RadioButton13.Visible = False
        RadioButton14.Visible = False
        ' provjera_rb_a runs only after this fitting's radio button visibility has been set, so it
        ' runs against the current set of options.
        provjera_rb_a()
        ' Only the clicked button gets the LightSkyBlue highlight. Setting UseVisualStyleBackColor
        ' on every sibling returns each one to the default look, so exactly one picker appears
        ' selected.
        mypalleteWD.Button43.BackColor = Color.LightSkyBlue
        mypalleteWD.Button34.UseVisualStyleBackColor = True
        mypalleteWD.Button36.UseVisualStyleBackColor = True
        mypalleteWD.Button39.UseVisualStyleBackColor = True
        mypalleteWD.Button41.UseVisualStyleBackColor = True
        mypalleteWD.Button35.UseVisualStyleBackColor = True
        mypalleteWD.Button44.UseVisualStyleBackColor = True
        mypalleteWD.Button45.UseVisualStyleBackColor = True
        mypalleteWD.Button40.UseVisualStyleBackColor = True
        mypalleteWD.Button42.UseVisualStyleBackColor = True
        mypalleteWD.Button48.UseVisualStyleBackColor = True
        mypalleteWD.Button49.UseVisualStyleBackColor = True
        mypalleteWD.Button50.UseVisualStyleBackColor = True
        ' The block name chosen here also builds the file paths below. ROTACIJA_OBJEKTA_3D and
        ' kut_3D restart at 0 for every new pick.
        IME_OBJEKTA_3D = "R_Luk_451"
        ROTACIJA_OBJEKTA_3D = 0
        kut_3D = 0
        Dim putanja As String
        ' The DWG of the same name under 3D_Blokovi\Picturebox1 supplies the thumbnail, and
        ' Putanja_Glavnog_Foldera must end with a path separator for this concatenation to form a
        ' valid path.
        putanja = Putanja_Glavnog_Foldera & "3D_Blokovi\Picturebox1\" & IME_OBJEKTA_3D & ".dwg"
        Dim bmp As Image = ThumbnailReader.GetBitmap(putanja)
        ' The list is emptied first, so the Add below places the thumbnail at index 0. That index
        ' is the entry PictureBox1 shows and the one passed to the rotation routine.
        mypalleteWD.ImageList1.Images.Clear()
        mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
        If mypalleteWD.ImageList1.Images.Count = 0 Then
            mypalleteWD.ImageList1.Images.Add(bmp)
        Else
            mypalleteWD.ImageList1.Images(0) = bmp
        End If

        mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images(0)
        ' Because kut_3D was just set to 0, the angle passed is the negated spinner value; for
        ' example, a spinner at 30 gives 0 − 30 = −30.
        rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), (kut_3D - mypalleteWD.NumericUpDown4.Value))

        ' When CheckBox1 is checked, a PNG picture with the same block name from 3D_Blokovi\Slike
        ' is shown in PictureBox2, rotated by the same angle as the thumbnail.
        If mypalleteWD.CheckBox1.Checked = True Then
            Dim img As Image
            img = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D & ".png")
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(img)
            Else
                mypalleteWD.ImageList2.Images(0) = img
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), (kut_3D - mypalleteWD.NumericUpDown4.Value))
            ' The loaded image is disposed after it has been added to ImageList2 and PictureBox2
            ' has been given the list's entry.
            img.Dispose()
        End If
        '<<< BITNE VARIJABLE *********************************
        ISPUNI_LISTVIEW_SA_PROFILIMA("RACVA")
        ' After the profile list is filled, a checked CheckBox2 switches to the V1_ variant.
        ' PictureBox1 is rotated again with a fixed 270, PictureBox2 is made visible, and it is
        ' refilled with the V1_ picture, replacing any CheckBox1 picture.
        If mypalleteWD.CheckBox2.Checked = True Then
            rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), 270)
            mypalleteWD.PictureBox2.Visible = True
            ' The second view's name is the first name with the prefix V1_, and its PNG is loaded
            ' from the same Slike folder.
            IME_OBJEKTA_3D_2 = "V1_R_Luk_451"
            ROTACIJA_OBJEKTA_3D = 0
            kut_3D = 0
            Dim img2 As Image
            img2 = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D_2 & ".png")
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(img2)
            Else
                mypalleteWD.ImageList2.Images(0) = img2
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            ' kut_3D was reset to 0 again above, so PictureBox2 is rotated by the negated spinner
            ' value, the same as in the CheckBox1 branch.
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), (kut_3D - mypalleteWD.NumericUpDown4.Value))
            img2.Dispose()
        End If
        ' Each handler ends by giving focus to the application's main window handle rather than
        ' leaving it on the palette.
        SetFocus(Application.MainWindow.Handle)
    End Sub

    ''' <summary>
    ''' Selects block DRacva_45. This is the same sequence as Button43, but all five radio buttons,
    ''' RadioButton10–14, are shown, and the CheckBox2 variant is V1_DRacva_45.
    ''' </summary>
    Private Sub Button44_Click(sender As Object, e As EventArgs) Handles Button44.Click

        If mypalleteWD.NumericUpDown4.Value = 0 Then
            KUT_H = 0
            KUT_V = 0

        Else
            KUT_H = mypalleteWD.NumericUpDown4.Value / 57.2957795
            KUT_V = mypalleteWD.NumericUpDown4.Value / 57.2957795

        End If

        mypalleteWD.Button46.Text = "Ubaci objekt"

        RadioButton10.Visible = True
        RadioButton11.Visible = True
        RadioButton12.Visible = True
        RadioButton13.Visible = True
        RadioButton14.Visible = True
        provjera_rb_a()

        mypalleteWD.Button44.BackColor = Color.LightSkyBlue
        mypalleteWD.Button34.UseVisualStyleBackColor = True
        mypalleteWD.Button36.UseVisualStyleBackColor = True
        mypalleteWD.Button39.UseVisualStyleBackColor = True
        mypalleteWD.Button41.UseVisualStyleBackColor = True
        mypalleteWD.Button40.UseVisualStyleBackColor = True
        mypalleteWD.Button35.UseVisualStyleBackColor = True
        mypalleteWD.Button45.UseVisualStyleBackColor = True
        mypalleteWD.Button42.UseVisualStyleBackColor = True
        mypalleteWD.Button43.UseVisualStyleBackColor = True
        mypalleteWD.Button48.UseVisualStyleBackColor = True
        mypalleteWD.Button49.UseVisualStyleBackColor = True
        mypalleteWD.Button50.UseVisualStyleBackColor = True

        IME_OBJEKTA_3D = "DRacva_45"
        ROTACIJA_OBJEKTA_3D = 0
        kut_3D = 0
        Dim putanja As String
        putanja = Putanja_Glavnog_Foldera & "3D_Blokovi\Picturebox1\" & IME_OBJEKTA_3D & ".dwg"
        Dim bmp As Image = ThumbnailReader.GetBitmap(putanja)
        mypalleteWD.ImageList1.Images.Clear()
        mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
        If mypalleteWD.ImageList1.Images.Count = 0 Then
            mypalleteWD.ImageList1.Images.Add(bmp)
        Else
            mypalleteWD.ImageList1.Images(0) = bmp
        End If

        mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images(0)
        ' The preview angle again depends only on the spinner because kut_3D is 0 at this point;
        ' for example, a spinner at 90 passes −90.
        rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), (kut_3D - mypalleteWD.NumericUpDown4.Value))

        If mypalleteWD.CheckBox1.Checked = True Then
            Dim img As Image
            img = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D & ".png")
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(img)
            Else
                mypalleteWD.ImageList2.Images(0) = img
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), (kut_3D - mypalleteWD.NumericUpDown4.Value))
            img.Dispose()
        End If
        '<<< BITNE VARIJABLE *********************************
        ISPUNI_LISTVIEW_SA_PROFILIMA("RACVA")
        If mypalleteWD.CheckBox2.Checked = True Then
            rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), 270)
            mypalleteWD.PictureBox2.Visible = True
            ' This variant name is used only when CheckBox2 is checked, and its picture replaces
            ' whatever the CheckBox1 branch put into ImageList2.
            IME_OBJEKTA_3D_2 = "V1_DRacva_45"
            ROTACIJA_OBJEKTA_3D = 0
            kut_3D = 0
            Dim img2 As Image
            img2 = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D_2 & ".png")
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(img2)
            Else
                mypalleteWD.ImageList2.Images(0) = img2
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), (kut_3D - mypalleteWD.NumericUpDown4.Value))
            img2.Dispose()
        End If
        SetFocus(Application.MainWindow.Handle)

    End Sub

    ''' <summary>
    ''' Selects block DRacva_90. It has the same radio buttons as Button44 and the same RACVA
    ''' profile list, and it differs only in the block names, DRacva_90 and V1_DRacva_90.
    ''' </summary>
    Private Sub Button45_Click(sender As Object, e As EventArgs) Handles Button45.Click

        If mypalleteWD.NumericUpDown4.Value = 0 Then
            KUT_H = 0
            KUT_V = 0

        Else
            KUT_H = mypalleteWD.NumericUpDown4.Value / 57.2957795
            KUT_V = mypalleteWD.NumericUpDown4.Value / 57.2957795

        End If
        mypalleteWD.Button46.Text = "Ubaci objekt"

        RadioButton10.Visible = True
        RadioButton11.Visible = True
        RadioButton12.Visible = True
        RadioButton13.Visible = True
        RadioButton14.Visible = True
        provjera_rb_a()

        mypalleteWD.Button45.BackColor = Color.LightSkyBlue
        mypalleteWD.Button34.UseVisualStyleBackColor = True
        mypalleteWD.Button36.UseVisualStyleBackColor = True
        mypalleteWD.Button39.UseVisualStyleBackColor = True
        mypalleteWD.Button41.UseVisualStyleBackColor = True
        mypalleteWD.Button40.UseVisualStyleBackColor = True
        mypalleteWD.Button35.UseVisualStyleBackColor = True
        mypalleteWD.Button44.UseVisualStyleBackColor = True
        mypalleteWD.Button42.UseVisualStyleBackColor = True
        mypalleteWD.Button43.UseVisualStyleBackColor = True
        mypalleteWD.Button48.UseVisualStyleBackColor = True
        mypalleteWD.Button49.UseVisualStyleBackColor = True
        mypalleteWD.Button50.UseVisualStyleBackColor = True

        IME_OBJEKTA_3D = "DRacva_90"
        ROTACIJA_OBJEKTA_3D = 0
        kut_3D = 0
        Dim putanja As String
        putanja = Putanja_Glavnog_Foldera & "3D_Blokovi\Picturebox1\" & IME_OBJEKTA_3D & ".dwg"
        Dim bmp As Image = ThumbnailReader.GetBitmap(putanja)
        mypalleteWD.ImageList1.Images.Clear()
        mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
        If mypalleteWD.ImageList1.Images.Count = 0 Then
            mypalleteWD.ImageList1.Images.Add(bmp)
        Else
            mypalleteWD.ImageList1.Images(0) = bmp
        End If

        mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images(0)
        rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), (kut_3D - mypalleteWD.NumericUpDown4.Value))

        If mypalleteWD.CheckBox1.Checked = True Then
            Dim img As Image
            img = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D & ".png")
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(img)
            Else
                mypalleteWD.ImageList2.Images(0) = img
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), (kut_3D - mypalleteWD.NumericUpDown4.Value))
            img.Dispose()
        End If
        '<<< BITNE VARIJABLE *********************************
        ISPUNI_LISTVIEW_SA_PROFILIMA("RACVA")
        If mypalleteWD.CheckBox2.Checked = True Then
            rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), 270)
            mypalleteWD.PictureBox2.Visible = True
            ' If V1_DRacva_90.png is missing from the Slike folder, the outcome depends on
            ' UcitajSliku, because the result is disposed afterwards without any check.
            IME_OBJEKTA_3D_2 = "V1_DRacva_90"
            ROTACIJA_OBJEKTA_3D = 0
            kut_3D = 0
            Dim img2 As Image
            img2 = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D_2 & ".png")
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(img2)
            Else
                mypalleteWD.ImageList2.Images(0) = img2
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), (kut_3D - mypalleteWD.NumericUpDown4.Value))
            img2.Dispose()
        End If

        SetFocus(Application.MainWindow.Handle)
    End Sub

    ''' <summary>
    ''' Keeps the selected row highlighted: every row's first cell is reset to the system window
    ''' colour, then the selected row's first cell is coloured orange.
    ''' </summary>
    Private Sub ListView2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView2.SelectedIndexChanged
        ' SelectedIndexChanged also fires when the selection is cleared, and with On Error Resume
        ' Next any error in that case or in the loop moves on to the next statement instead of
        ' stopping the handler.
        On Error Resume Next
        Dim i, a As Integer
        For i = 0 To ListView2.Items.Count - 1
            ListView2.Items(i).SubItems(0).BackColor = SystemColors.Window
        Next i
        ' Only the first selected item is used. With several rows selected, just that one gets the
        ' orange colour.
        a = ListView2.SelectedItems(0).Index()
        ListView2.Items(a).SubItems(0).BackColor = Color.Orange
        SetFocus(Application.MainWindow.Handle)
    End Sub

    ''' <summary>
    ''' Starts placement of whatever the last picker prepared. Focus goes to the main window first,
    ''' and nothing happens if no drawing is active.
    ''' </summary>
    Private Sub Button46_Click(sender As Object, e As EventArgs) Handles Button46.Click
        SetFocus(Application.MainWindow.Handle)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        If doc Is Nothing Then Exit Sub
        ' The two escape characters cancel any command still running, so the command queued next
        ' starts from the command prompt.
        doc.SendStringToExecute(ChrW(27) & ChrW(27), True, False, False)
        ' The trailing space acts as Enter and submits the command name, and the last argument
        ' False keeps the command from being echoed.
        doc.SendStringToExecute("ISSCADCOM41 ", True, False, False)
    End Sub

    ''' <summary>
    ''' Selects block Sifon_1. Only RadioButton10 and 11 are shown, and the profile list is filled
    ''' from the SIFON category instead of RACVA.
    ''' </summary>
    Private Sub Button48_Click(sender As Object, e As EventArgs) Handles Button48.Click

        If mypalleteWD.NumericUpDown4.Value = 0 Then
            KUT_H = 0
            KUT_V = 0

        Else
            KUT_H = mypalleteWD.NumericUpDown4.Value / 57.2957795
            KUT_V = mypalleteWD.NumericUpDown4.Value / 57.2957795

        End If
        mypalleteWD.Button46.Text = "Ubaci objekt"

        RadioButton10.Visible = True
        RadioButton11.Visible = True
        RadioButton12.Visible = False
        RadioButton13.Visible = False
        RadioButton14.Visible = False
        provjera_rb_a()

        mypalleteWD.Button48.BackColor = Color.LightSkyBlue
        mypalleteWD.Button36.UseVisualStyleBackColor = True
        mypalleteWD.Button35.UseVisualStyleBackColor = True
        mypalleteWD.Button39.UseVisualStyleBackColor = True
        mypalleteWD.Button41.UseVisualStyleBackColor = True
        mypalleteWD.Button40.UseVisualStyleBackColor = True
        mypalleteWD.Button44.UseVisualStyleBackColor = True
        mypalleteWD.Button45.UseVisualStyleBackColor = True
        mypalleteWD.Button42.UseVisualStyleBackColor = True
        mypalleteWD.Button43.UseVisualStyleBackColor = True
        mypalleteWD.Button34.UseVisualStyleBackColor = True
        mypalleteWD.Button49.UseVisualStyleBackColor = True
        mypalleteWD.Button50.UseVisualStyleBackColor = True
        '<<< BITNE VARIJABLE *********************************
        mypalleteWD.CheckBox1.Checked = True
        ' The checkbox states are forced before the preview: CheckBox1 is set on, so the PNG
        ' branch below always runs, and CheckBox2 is set off. As a result, this handler has no V1_
        ' variant step.
        mypalleteWD.CheckBox2.Checked = False
        IME_OBJEKTA_3D = "Sifon_1"
        ROTACIJA_OBJEKTA_3D = 0
        kut_3D = 0
        Dim putanja As String
        putanja = Putanja_Glavnog_Foldera & "3D_Blokovi\Picturebox1\" & IME_OBJEKTA_3D & ".dwg"
        Dim bmp As Image = ThumbnailReader.GetBitmap(putanja)
        mypalleteWD.ImageList1.Images.Clear()
        mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
        If mypalleteWD.ImageList1.Images.Count = 0 Then
            mypalleteWD.ImageList1.Images.Add(bmp)
        Else
            mypalleteWD.ImageList1.Images(0) = bmp
        End If

        mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images(0)
        rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), (kut_3D - mypalleteWD.NumericUpDown4.Value))


        ' This condition is always true here, because CheckBox1 was set just above, so PictureBox2
        ' always shows Sifon_1.png after this button.
        If mypalleteWD.CheckBox1.Checked = True Then
            Dim img As Image
            img = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D & ".png")
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(img)
            Else
                mypalleteWD.ImageList2.Images(0) = img
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), (kut_3D - mypalleteWD.NumericUpDown4.Value))
            img.Dispose()
        End If
        '<<< BITNE VARIJABLE *********************************
        ISPUNI_LISTVIEW_SA_PROFILIMA("SIFON")
        ' The SIFON list has already been filled at this point, so the profile choice matches the
        ' trap block.
        SetFocus(Application.MainWindow.Handle)
    End Sub

    ''' <summary>
    ''' Selects block Spojnica. Every radio button is hidden, the action button reads "Crtaj
    ''' spojnicu", and the profile list comes from the LUK category.
    ''' </summary>
    Private Sub Button49_Click(sender As Object, e As EventArgs) Handles Button49.Click

        If mypalleteWD.NumericUpDown4.Value = 0 Then
            KUT_H = 0
            KUT_V = 0
        Else
            KUT_H = mypalleteWD.NumericUpDown4.Value / 57.2957795
            KUT_V = mypalleteWD.NumericUpDown4.Value / 57.2957795
        End If

        ' Only this picker changes the action button caption away from "Ubaci objekt". The other
        ' pickers set it back when they are clicked.
        mypalleteWD.Button46.Text = "Crtaj spojnicu"
        ' All five of RadioButton10–14 are hidden before provjera_rb_a runs, so the coupling has
        ' no options to choose from.
        RadioButton10.Visible = False
        RadioButton11.Visible = False
        RadioButton12.Visible = False
        RadioButton13.Visible = False
        RadioButton14.Visible = False
        provjera_rb_a()

        mypalleteWD.Button49.BackColor = Color.LightSkyBlue
        mypalleteWD.Button36.UseVisualStyleBackColor = True
        mypalleteWD.Button35.UseVisualStyleBackColor = True
        mypalleteWD.Button39.UseVisualStyleBackColor = True
        mypalleteWD.Button41.UseVisualStyleBackColor = True
        mypalleteWD.Button40.UseVisualStyleBackColor = True
        mypalleteWD.Button44.UseVisualStyleBackColor = True
        mypalleteWD.Button45.UseVisualStyleBackColor = True
        mypalleteWD.Button42.UseVisualStyleBackColor = True
        mypalleteWD.Button43.UseVisualStyleBackColor = True
        mypalleteWD.Button34.UseVisualStyleBackColor = True
        mypalleteWD.Button48.UseVisualStyleBackColor = True
        mypalleteWD.Button50.UseVisualStyleBackColor = True
        '<<< BITNE VARIJABLE *********************************
        IME_OBJEKTA_3D = "Spojnica"
        ' The vertical view names the coupling as CheckBox2_Click does, not as the last fitting.
        If mypalleteWD.CheckBox2.Checked = True Then IME_OBJEKTA_3D_2 = "Spojnica"
        ' This handler does not touch the checkbox states. CheckBox1 decides whether PictureBox2
        ' gets Spojnica.png, and unlike the others there is no V1_ picture step for CheckBox2.
        ROTACIJA_OBJEKTA_3D = 0
        kut_3D = 0
        Dim putanja As String
        putanja = Putanja_Glavnog_Foldera & "3D_Blokovi\Picturebox1\" & IME_OBJEKTA_3D & ".dwg"
        Dim bmp As Image = ThumbnailReader.GetBitmap(putanja)
        mypalleteWD.ImageList1.Images.Clear()
        mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
        If mypalleteWD.ImageList1.Images.Count = 0 Then
            mypalleteWD.ImageList1.Images.Add(bmp)
        Else
            mypalleteWD.ImageList1.Images(0) = bmp
        End If
        mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images(0)
        rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), (kut_3D - mypalleteWD.NumericUpDown4.Value))

        ' With CheckBox1 unchecked, PictureBox2 is not updated and keeps whatever image was last
        ' shown there.
        If mypalleteWD.CheckBox1.Checked = True Then
            Dim img As Image
            img = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D & ".png")
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(img)
            Else
                mypalleteWD.ImageList2.Images(0) = img
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), (kut_3D - mypalleteWD.NumericUpDown4.Value))
            img.Dispose()
        End If
        ' The coupling uses the LUK profile category, a different list from the RACVA and SIFON
        ' ones filled by the other pickers.
        ISPUNI_LISTVIEW_SA_PROFILIMA("LUK")
        ' Focus returns to the main window, so Button46 then starts ISSCADCOM41 with
        ' IME_OBJEKTA_3D set to Spojnica.
        SetFocus(Application.MainWindow.Handle)
    End Sub

End Class
