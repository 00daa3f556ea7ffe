' Click handlers that choose which named 3D block is inserted next and refresh its previews and
' profile list. Each handler runs the same steps. It converts the NumericUpDown4 angle into KUT_H
' and KUT_V, sets which radio options are visible, highlights its own button and resets the
' others, then stores the block name in IME_OBJEKTA_3D. The DWG thumbnail always goes through
' ImageList1 into PictureBox1. A PNG preview goes through ImageList2 into PictureBox2 when
' CheckBox1 is checked, and a "V1_" image replaces it when CheckBox2 is checked. The fields
' IME_OBJEKTA_3D, IME_OBJEKTA_3D_2, ROTACIJA_OBJEKTA_3D, kut_3D, KUT_H and KUT_V are shared state
' written here, and focus goes back to the BricsCAD main window at the end.
Imports Teigha.DatabaseServices
Imports Teigha.BoundaryRepresentation
Imports Teigha.Geometry
Imports Teigha.GraphicsInterface

Partial Public Class Paleta1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Selects the block "Redukcija", fills the profile list with the "REDUKCIJA" category and
    ''' offers RadioButton10 to RadioButton12.
    ''' </summary>
    Private Sub Button41_Click(sender As Object, e As EventArgs) Handles Button41.Click
        Dim PUTANJA_OBJEKTA_PICTUREBOX1 As String
        Dim Image2 As Image
        Dim Image3 As Image
        ' The spinner holds degrees, and dividing by 57.2957795 (degrees per radian) turns them
        ' into radians, so 90 becomes about 1.5708. Both KUT_H and KUT_V get the same value. A
        ' zero entry skips the division and assigns Nothing instead.
        If mypalleteWD.NumericUpDown4.Value <> 0 Then
            KUT_H = (mypalleteWD.NumericUpDown4.Value) / (57.2957795)
            KUT_V = (mypalleteWD.NumericUpDown4.Value) / (57.2957795)
        Else
            KUT_H = Nothing
            KUT_V = Nothing
        End If
        mypalleteWD.Button46.Text = "Ubaci objekt"
        ' RadioButton10 to 12 are shown and 13 and 14 hidden before provjera_rb_a is called, so
        ' that call runs with this part's set of options already in place.
        RadioButton10.Visible = True
        RadioButton11.Visible = True
        RadioButton12.Visible = True
        RadioButton13.Visible = False
        RadioButton14.Visible = False
        provjera_rb_a()

        ' Assigning BackColor marks this button as the current choice among the part buttons.
        mypalleteWD.Button41.BackColor = Color.LightSkyBlue

        ' The twelve other buttons of the 13-button group (34, 35, 36, 39, 40, 41, 42, 43, 44, 45,
        ' 48, 49, 50) go back to visual-style drawing, which hides any highlight left on them.
        ' Exactly one button of the group stays highlighted. A new part button must be added to
        ' this reset list in every handler.
        mypalleteWD.Button34.UseVisualStyleBackColor = True
        mypalleteWD.Button35.UseVisualStyleBackColor = True
        mypalleteWD.Button39.UseVisualStyleBackColor = True
        mypalleteWD.Button36.UseVisualStyleBackColor = True
        mypalleteWD.Button40.UseVisualStyleBackColor = True
        mypalleteWD.Button44.UseVisualStyleBackColor = True
        mypalleteWD.Button45.UseVisualStyleBackColor = True
        mypalleteWD.Button42.UseVisualStyleBackColor = True
        mypalleteWD.Button43.UseVisualStyleBackColor = True
        mypalleteWD.Button48.UseVisualStyleBackColor = True
        mypalleteWD.Button49.UseVisualStyleBackColor = True
        mypalleteWD.Button50.UseVisualStyleBackColor = True

        ' The block name drives every path below. The rotation fields are reset so no angle from
        ' the previously chosen part carries over. For this name the thumbnail path is
        ' Putanja_Glavnog_Foldera followed by 3D_Blokovi\Picturebox1\Redukcija.dwg.
        IME_OBJEKTA_3D = "Redukcija"
        ROTACIJA_OBJEKTA_3D = Nothing
        kut_3D = Nothing
        PUTANJA_OBJEKTA_PICTUREBOX1 = Putanja_Glavnog_Foldera + "3D_Blokovi\Picturebox1\" + IME_OBJEKTA_3D + ".dwg"

        ' citanje .dwg
        Dim thumbnail As Image = ThumbnailReader.GetBitmap(PUTANJA_OBJEKTA_PICTUREBOX1)
        '
        ' Add an icon to our list
        '
        mypalleteWD.ImageList1.Images.Clear()
        ' Clear has just emptied the list, so the Count test always takes the Add branch and the
        ' thumbnail ends up at index 0, which the next lines read. Previews come out of the list
        ' at 100 by 100 pixels.
        mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
        If mypalleteWD.ImageList1.Images.Count = 0 Then
            mypalleteWD.ImageList1.Images.Add(thumbnail)
        Else
            mypalleteWD.ImageList1.Images(0) = thumbnail
        End If

        ' PictureBox1 is given the image read back from the list, at list size, not the raw
        ' thumbnail.
        mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images(0)
        ' The angle passed is kut_3D minus the spinner value. kut_3D was reset just above, so if
        ' it is numeric (Nothing gives 0), a spinner value of 30 passes -30.
        rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)



        ' With CheckBox1 checked, a PNG of the same block name is loaded from 3D_Blokovi\Slike and
        ' shown in PictureBox2. It is rotated by the same kut_3D-minus-spinner angle as the
        ' thumbnail.
        If mypalleteWD.CheckBox1.Checked = True Then
            Image2 = UcitajSliku(Putanja_Glavnog_Foldera + "3D_Blokovi\Slike\" + IME_OBJEKTA_3D + ".png")
            '
            ' Add an icon to our list
            '
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(Image2)
            Else
                mypalleteWD.ImageList2.Images(0) = Image2
            End If

            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            ' Image2 is disposed only after the list has taken it in. PictureBox2 shows the list's
            ' image read back at index 0, not Image2 itself.
            Image2.Dispose()

        End If
        ' The profile list is refilled by category string, not by block name. Other handlers in
        ' this file pass "LUK" and "RACVA".
        ISPUNI_LISTVIEW_SA_PROFILIMA("REDUKCIJA")
        '----------------------------------------------------------------------------------------------------VIEW 1
        If mypalleteWD.CheckBox2.Checked = True Then
            ' In this branch PictureBox1's image is passed a fixed 270 instead of the
            ' spinner-based angle used above.
            rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), 270)
            mypalleteWD.PictureBox2.Visible = True

            ' The "V1_" prefix picks a second image for the same part. It goes into
            ' IME_OBJEKTA_3D_2, and IME_OBJEKTA_3D keeps the block name.
            IME_OBJEKTA_3D_2 = "V1_Redukcija"
            ROTACIJA_OBJEKTA_3D = Nothing
            kut_3D = Nothing

            ' Loading this image clears ImageList2 again. If both CheckBox1 and CheckBox2 are
            ' checked, PictureBox2 ends up on the V1 image and the CheckBox1 preview is replaced.
            Image3 = UcitajSliku(Putanja_Glavnog_Foldera + "3D_Blokovi\Slike\" + IME_OBJEKTA_3D_2 + ".png")
            '
            ' Add an icon to our list
            '
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(Image3)
            Else
                mypalleteWD.ImageList2.Images(0) = Image3
            End If

            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            ' kut_3D was reset again just above, so this angle is computed the same way as in the
            ' CheckBox1 branch.
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            Image3.Dispose()

        End If

        ' Handing focus to the BricsCAD main window sends the next keystrokes or picks to the
        ' drawing rather than the palette.
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)

    End Sub

    ''' <summary>
    ''' Selects the block "Luk_901" with profile category "LUK" and offers RadioButton10 to
    ''' RadioButton12. It runs the same sequence as Button41_Click.
    ''' </summary>
    Private Sub Button39_Click(sender As Object, e As EventArgs) Handles Button39.Click
        Dim PUTANJA_OBJEKTA_PICTUREBOX1 As String
        Dim Image2 As Image
        Dim Image3 As Image
        ' Same degree-to-radian conversion: a spinner value of 45 gives about 0.7854 for both
        ' KUT_H and KUT_V.
        If mypalleteWD.NumericUpDown4.Value <> 0 Then
            KUT_H = (mypalleteWD.NumericUpDown4.Value) / (57.2957795)
            KUT_V = (mypalleteWD.NumericUpDown4.Value) / (57.2957795)
        Else
            KUT_H = Nothing
            KUT_V = Nothing
        End If
        mypalleteWD.Button46.Text = "Ubaci objekt"
        RadioButton10.Visible = True
        RadioButton11.Visible = True
        RadioButton12.Visible = True
        RadioButton13.Visible = False
        RadioButton14.Visible = False
        provjera_rb_a()

        ' Highlights this button. The reset list below covers the same group of twelve others,
        ' with Button41 in place of this one.
        mypalleteWD.Button39.BackColor = Color.LightSkyBlue

        mypalleteWD.Button36.UseVisualStyleBackColor = True
        mypalleteWD.Button35.UseVisualStyleBackColor = True
        mypalleteWD.Button34.UseVisualStyleBackColor = True
        mypalleteWD.Button41.UseVisualStyleBackColor = True
        mypalleteWD.Button40.UseVisualStyleBackColor = True
        mypalleteWD.Button44.UseVisualStyleBackColor = True
        mypalleteWD.Button45.UseVisualStyleBackColor = True
        mypalleteWD.Button42.UseVisualStyleBackColor = True
        mypalleteWD.Button43.UseVisualStyleBackColor = True
        mypalleteWD.Button48.UseVisualStyleBackColor = True
        mypalleteWD.Button49.UseVisualStyleBackColor = True
        mypalleteWD.Button50.UseVisualStyleBackColor = True

        ' Sets the block name used for Picturebox1\Luk_901.dwg, Slike\Luk_901.png and, under
        ' CheckBox2, Slike\V1_Luk_901.png.
        IME_OBJEKTA_3D = "Luk_901"
        ROTACIJA_OBJEKTA_3D = Nothing
        kut_3D = Nothing
        PUTANJA_OBJEKTA_PICTUREBOX1 = Putanja_Glavnog_Foldera + "3D_Blokovi\Picturebox1\" + IME_OBJEKTA_3D + ".dwg"

        ' citanje .dwg
        Dim thumbnail As Image = ThumbnailReader.GetBitmap(PUTANJA_OBJEKTA_PICTUREBOX1)
        '
        ' Add an icon to our list
        '
        mypalleteWD.ImageList1.Images.Clear()
        mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
        ' The list was just cleared, so the Add branch runs and index 0 holds the thumbnail.
        If mypalleteWD.ImageList1.Images.Count = 0 Then
            mypalleteWD.ImageList1.Images.Add(thumbnail)
        Else
            mypalleteWD.ImageList1.Images(0) = thumbnail
        End If

        mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images(0)
        rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)



        If mypalleteWD.CheckBox1.Checked = True Then
            ' The PNG preview only loads when CheckBox1 is checked, so PictureBox2 can still show
            ' an earlier part's image when the box is off.
            Image2 = UcitajSliku(Putanja_Glavnog_Foldera + "3D_Blokovi\Slike\" + IME_OBJEKTA_3D + ".png")
            '
            ' Add an icon to our list
            '
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(Image2)
            Else
                mypalleteWD.ImageList2.Images(0) = Image2
            End If

            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            Image2.Dispose()

        End If
        ' Button42_Click passes the same "LUK" category, so both handlers fill the same profile
        ' list and differ only in the block they load.
        ISPUNI_LISTVIEW_SA_PROFILIMA("LUK")
        '----------------------------------------------------------------------------------------------------VIEW 1
        If mypalleteWD.CheckBox2.Checked = True Then
            ' Same fixed 270 for PictureBox1 as in the other handlers when CheckBox2 is checked.
            rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), 270)
            mypalleteWD.PictureBox2.Visible = True

            ' The view image name is the block name with "V1_" in front.
            IME_OBJEKTA_3D_2 = "V1_Luk_901"
            ROTACIJA_OBJEKTA_3D = Nothing
            kut_3D = Nothing

            Image3 = UcitajSliku(Putanja_Glavnog_Foldera + "3D_Blokovi\Slike\" + IME_OBJEKTA_3D_2 + ".png")
            '
            ' Add an icon to our list
            '
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(Image3)
            Else
                mypalleteWD.ImageList2.Images(0) = Image3
            End If

            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            ' Image3 is released after ImageList2 and PictureBox2 already hold the list's image.
            Image3.Dispose()

        End If

        ' Returns input focus to the CAD window after the palette click.
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)

    End Sub

    Private Sub GroupBox4_Enter(sender As Object, e As EventArgs) Handles GroupBox4.Enter

    End Sub

    ''' <summary>
    ''' Selects the block "Racva_901" with profile category "RACVA". It is the only handler in this
    ''' file that also shows RadioButton13.
    ''' </summary>
    Private Sub Button40_Click(sender As Object, e As EventArgs) Handles Button40.Click
        Dim PUTANJA_OBJEKTA_PICTUREBOX1 As String
        Dim Image2 As Image
        Dim Image3 As Image
        If mypalleteWD.NumericUpDown4.Value <> 0 Then
            KUT_H = (mypalleteWD.NumericUpDown4.Value) / (57.2957795)
            KUT_V = (mypalleteWD.NumericUpDown4.Value) / (57.2957795)
        Else
            KUT_H = Nothing
            KUT_V = Nothing
        End If
        mypalleteWD.Button46.Text = "Ubaci objekt"
        RadioButton10.Visible = True
        RadioButton11.Visible = True
        RadioButton12.Visible = True
        ' Four options are visible here, not three, so provjera_rb_a, which runs next, sees
        ' RadioButton13 as well.
        RadioButton13.Visible = True
        RadioButton14.Visible = False
        provjera_rb_a()

        ' Highlights this button. Its reset list is the group of twelve others, with Button40 left
        ' out.
        mypalleteWD.Button40.BackColor = Color.LightSkyBlue

        mypalleteWD.Button34.UseVisualStyleBackColor = True
        mypalleteWD.Button36.UseVisualStyleBackColor = True
        mypalleteWD.Button39.UseVisualStyleBackColor = True
        mypalleteWD.Button41.UseVisualStyleBackColor = True
        mypalleteWD.Button35.UseVisualStyleBackColor = True
        mypalleteWD.Button44.UseVisualStyleBackColor = True
        mypalleteWD.Button45.UseVisualStyleBackColor = True
        mypalleteWD.Button42.UseVisualStyleBackColor = True
        mypalleteWD.Button43.UseVisualStyleBackColor = True
        mypalleteWD.Button48.UseVisualStyleBackColor = True
        mypalleteWD.Button49.UseVisualStyleBackColor = True
        mypalleteWD.Button50.UseVisualStyleBackColor = True


        ' Sets the block name used to build the DWG and PNG paths for Racva_901.
        IME_OBJEKTA_3D = "Racva_901"
        ROTACIJA_OBJEKTA_3D = Nothing
        kut_3D = Nothing
        PUTANJA_OBJEKTA_PICTUREBOX1 = Putanja_Glavnog_Foldera + "3D_Blokovi\Picturebox1\" + IME_OBJEKTA_3D + ".dwg"

        ' citanje .dwg
        Dim thumbnail As Image = ThumbnailReader.GetBitmap(PUTANJA_OBJEKTA_PICTUREBOX1)
        '
        ' Add an icon to our list
        '
        mypalleteWD.ImageList1.Images.Clear()
        mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
        ' The list is empty after Clear, so the thumbnail is added at index 0.
        If mypalleteWD.ImageList1.Images.Count = 0 Then
            mypalleteWD.ImageList1.Images.Add(thumbnail)
        Else
            mypalleteWD.ImageList1.Images(0) = thumbnail
        End If

        mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images(0)
        ' Uses the freshly reset kut_3D minus the spinner value, as in the other handlers.
        rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)

        If mypalleteWD.CheckBox1.Checked = True Then
            ' The PNG path uses the block name, giving 3D_Blokovi\Slike\Racva_901.png under
            ' Putanja_Glavnog_Foldera.
            Image2 = UcitajSliku(Putanja_Glavnog_Foldera + "3D_Blokovi\Slike\" + IME_OBJEKTA_3D + ".png")
            '
            ' Add an icon to our list
            '
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(Image2)
            Else
                mypalleteWD.ImageList2.Images(0) = Image2
            End If

            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            Image2.Dispose()

        End If
        ' The "RACVA" category is used only by this handler in this file.
        ISPUNI_LISTVIEW_SA_PROFILIMA("RACVA")
        '----------------------------------------------------------------------------------------------------VIEW 1
        If mypalleteWD.CheckBox2.Checked = True Then
            rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), 270)
            mypalleteWD.PictureBox2.Visible = True

            ' "V1_Racva_901" names the CheckBox2 image, which takes ImageList2's index 0 over any
            ' CheckBox1 preview.
            IME_OBJEKTA_3D_2 = "V1_Racva_901"
            ROTACIJA_OBJEKTA_3D = Nothing
            kut_3D = Nothing

            Image3 = UcitajSliku(Putanja_Glavnog_Foldera + "3D_Blokovi\Slike\" + IME_OBJEKTA_3D_2 + ".png")
            '
            ' Add an icon to our list
            '
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(Image3)
            Else
                mypalleteWD.ImageList2.Images(0) = Image3
            End If

            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            Image3.Dispose()

        End If
        ' Gives focus back to the main window once the previews and profile list are refreshed.
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)

    End Sub
    ''' <summary>
    ''' Selects the block "DLuk_451" with profile category "LUK" and offers RadioButton10 to
    ''' RadioButton12, following the same sequence as the other handlers.
    ''' </summary>
    Private Sub Button42_Click(sender As Object, e As EventArgs) Handles Button42.Click
        Dim PUTANJA_OBJEKTA_PICTUREBOX1 As String
        Dim Image2 As Image
        Dim Image3 As Image
        ' The spinner angle in degrees is converted to radians for KUT_H and KUT_V, or both are
        ' assigned Nothing when it is zero.
        If mypalleteWD.NumericUpDown4.Value <> 0 Then
            KUT_H = (mypalleteWD.NumericUpDown4.Value) / (57.2957795)
            KUT_V = (mypalleteWD.NumericUpDown4.Value) / (57.2957795)
        Else
            KUT_H = Nothing
            KUT_V = Nothing
        End If
        mypalleteWD.Button46.Text = "Ubaci objekt"
        RadioButton10.Visible = True
        RadioButton11.Visible = True
        RadioButton12.Visible = True
        RadioButton13.Visible = False
        RadioButton14.Visible = False
        provjera_rb_a()

        ' Highlights this button. Button40 appears in this reset list, and Button42 is left out.
        mypalleteWD.Button42.BackColor = Color.LightSkyBlue

        mypalleteWD.Button34.UseVisualStyleBackColor = True
        mypalleteWD.Button36.UseVisualStyleBackColor = True
        mypalleteWD.Button39.UseVisualStyleBackColor = True
        mypalleteWD.Button41.UseVisualStyleBackColor = True
        mypalleteWD.Button35.UseVisualStyleBackColor = True
        mypalleteWD.Button44.UseVisualStyleBackColor = True
        mypalleteWD.Button45.UseVisualStyleBackColor = True

        mypalleteWD.Button40.UseVisualStyleBackColor = True
        mypalleteWD.Button43.UseVisualStyleBackColor = True
        mypalleteWD.Button48.UseVisualStyleBackColor = True
        mypalleteWD.Button49.UseVisualStyleBackColor = True
        mypalleteWD.Button50.UseVisualStyleBackColor = True

        ' Sets the block name used for the DWG thumbnail and the PNG previews of DLuk_451.
        IME_OBJEKTA_3D = "DLuk_451"
        ROTACIJA_OBJEKTA_3D = Nothing
        kut_3D = Nothing
        PUTANJA_OBJEKTA_PICTUREBOX1 = Putanja_Glavnog_Foldera + "3D_Blokovi\Picturebox1\" + IME_OBJEKTA_3D + ".dwg"

        ' citanje .dwg
        Dim thumbnail As Image = ThumbnailReader.GetBitmap(PUTANJA_OBJEKTA_PICTUREBOX1)
        '
        ' Add an icon to our list
        '
        mypalleteWD.ImageList1.Images.Clear()
        mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
        ' Clear leaves the list empty, so the Add branch places the thumbnail at index 0.
        If mypalleteWD.ImageList1.Images.Count = 0 Then
            mypalleteWD.ImageList1.Images.Add(thumbnail)
        Else
            mypalleteWD.ImageList1.Images(0) = thumbnail
        End If

        mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images(0)
        rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)



        If mypalleteWD.CheckBox1.Checked = True Then
            ' The PNG preview is loaded only when CheckBox1 is checked and is rotated like the
            ' thumbnail.
            Image2 = UcitajSliku(Putanja_Glavnog_Foldera + "3D_Blokovi\Slike\" + IME_OBJEKTA_3D + ".png")
            '
            ' Add an icon to our list
            '
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(Image2)
            Else
                mypalleteWD.ImageList2.Images(0) = Image2
            End If

            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            Image2.Dispose()

        End If
        ' Shares "LUK" with Button39_Click, so the profile list is the same for both blocks.
        ISPUNI_LISTVIEW_SA_PROFILIMA("LUK")
        '----------------------------------------------------------------------------------------------------VIEW 1
        If mypalleteWD.CheckBox2.Checked = True Then
            rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), 270)
            mypalleteWD.PictureBox2.Visible = True

            ' The view image for this block is "V1_DLuk_451".
            IME_OBJEKTA_3D_2 = "V1_DLuk_451"
            ROTACIJA_OBJEKTA_3D = Nothing
            kut_3D = Nothing

            Image3 = UcitajSliku(Putanja_Glavnog_Foldera + "3D_Blokovi\Slike\" + IME_OBJEKTA_3D_2 + ".png")
            '
            ' Add an icon to our list
            '
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(Image3)
            Else
                mypalleteWD.ImageList2.Images(0) = Image3
            End If

            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            ' Image3 is disposed after the list has taken it, so PictureBox2 keeps showing the
            ' list's image.
            Image3.Dispose()

        End If

        ' Returns input focus to the BricsCAD main window.
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)

    End Sub


End Class
