' Handles palette clicks that pick a pipe fitting (a revision piece or a 45° branch) and switch
' between a plan preview and a vertical preview. Each handler writes the chosen block names into
' IME_OBJEKTA_3D and IME_OBJEKTA_3D_2 and resets ROTACIJA_OBJEKTA_3D and kut_3D. It turns the
' NumericUpDown4 angle into radians in KUT_H and KUT_V, and refreshes PictureBox1 from a .dwg
' thumbnail and PictureBox2 from a .png image. The fitting buttons mark the current choice with a
' highlight, and the CheckBox1 and CheckBox2 handlers read that mark back through
' UseVisualStyleBackColor. This means a fitting button must be clicked before toggling a checkbox
' for the names to change. Most handlers end by handing focus back to the main application window.
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Bricscad.Windows
Imports Teigha
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports System.Data.OleDb
Imports System.Drawing.Color
Imports BW = Bricscad.Windows
Imports System.Management

Partial Public Class Paleta1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Selects the revision fitting ("Revizija"): it sets the insertion angles, makes the revision
    ''' button the only highlighted one, loads both previews, fills the profile list and, in
    ''' vertical mode, swaps PictureBox2 to the "V1_" variant.
    ''' </summary>
    Private Sub Button36_Click(sender As Object, e As EventArgs) Handles Button36.Click

        ' KUT_H and KUT_V are in radians, because 57.2957795 is the number of degrees in one
        ' radian. For example, 45 gives 45 / 57.2957795 ≈ 0.7854 for both. A value of 0 gives 0,
        ' the same result the division would give.
        If mypalleteWD.NumericUpDown4.Value = 0 Then  'ZA OTVORI PALETU I "C"
            KUT_H = 0
            KUT_V = 0

        Else
            KUT_H = mypalleteWD.NumericUpDown4.Value / 57.2957795
            KUT_V = mypalleteWD.NumericUpDown4.Value / 57.2957795

        End If

        mypalleteWD.Button46.Text = "Ubaci objekt"

        ' The revision fitting shows RadioButton10 to RadioButton12 and hides 13 and 14, and this
        ' is set before provjera_rb_a is called.
        RadioButton10.Visible = True
        RadioButton11.Visible = True
        RadioButton12.Visible = True
        RadioButton13.Visible = False
        RadioButton14.Visible = False
        Call provjera_rb_a()
        ' Highlighting this button and resetting every other fitting button to the visual-style
        ' background leaves this one as the button the CheckBox handlers find through
        ' UseVisualStyleBackColor = False.
        mypalleteWD.Button36.BackColor = Drawing.Color.LightSkyBlue
        mypalleteWD.Button34.UseVisualStyleBackColor = True
        mypalleteWD.Button35.UseVisualStyleBackColor = True
        mypalleteWD.Button39.UseVisualStyleBackColor = True
        mypalleteWD.Button41.UseVisualStyleBackColor = True
        mypalleteWD.Button40.UseVisualStyleBackColor = True
        mypalleteWD.Button44.UseVisualStyleBackColor = True
        mypalleteWD.Button45.UseVisualStyleBackColor = True
        mypalleteWD.Button42.UseVisualStyleBackColor = True
        mypalleteWD.Button43.UseVisualStyleBackColor = True

        mypalleteWD.Button48.UseVisualStyleBackColor = True
        mypalleteWD.Button49.UseVisualStyleBackColor = True
        mypalleteWD.Button50.UseVisualStyleBackColor = True

        ' kut_3D is zeroed here, so every preview rotation below comes down to minus the
        ' NumericUpDown4 value.
        IME_OBJEKTA_3D = "Revizija"
        ROTACIJA_OBJEKTA_3D = 0
        kut_3D = 0

        'PICTUREBOX 1

        Dim fileName As String = Putanja_Glavnog_Foldera & "3D_Blokovi\Picturebox1\" & IME_OBJEKTA_3D & ".dwg"
        ' The plan thumbnail is read from the drawing "3D_Blokovi\Picturebox1\Revizija.dwg" under
        ' Putanja_Glavnog_Foldera, so a block name needs a matching .dwg in that folder.
        Dim image As Drawing.Image = ThumbnailReader.GetBitmap(fileName)
        ' The list is cleared and sized to 100×100, so index 0 always holds the single current
        ' preview that PictureBox1 and the rotation call read.
        mypalleteWD.ImageList1.Images.Clear()
        mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
        If mypalleteWD.ImageList1.Images.Count = 0 Then
            mypalleteWD.ImageList1.Images.Add(image)
        Else
            mypalleteWD.ImageList1.Images.Item(0) = image
        End If
        mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images.Item(0)
        ' The rotation is in degrees: with kut_3D at 0 and NumericUpDown4 at 30, the image is
        ' rotated by 0 − 30 = −30.
        rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)

        'PICTUREBOX 2
        If mypalleteWD.CheckBox1.Checked = True Then

            ' In plan mode PictureBox2 shows the .png under "3D_Blokovi\Slike\" with the same name
            ' as the plan block.
            Dim image2 As Drawing.Image = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D & ".png")
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(image2)
            Else
                mypalleteWD.ImageList2.Images.Item(0) = image2
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images.Item(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            ' image2 is disposed only after it has been handed to ImageList2, and PictureBox2
            ' shows the list's item, not image2 itself.
            image2.Dispose()

        End If

        ' The profile list is filled for the key "LUK".
        Call ISPUNI_LISTVIEW_SA_PROFILIMA("LUK")

        ' iscrtavanje vertikalne putanje
        If mypalleteWD.CheckBox2.Checked = True Then

            ' In vertical mode PictureBox1 is rotated by a fixed 270 whatever NumericUpDown4
            ' holds. PictureBox2 is made visible to show the vertical variant.
            rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), 270) ' s lijeve strane (1)
            mypalleteWD.PictureBox2.Visible = True

            ' IME_OBJEKTA_3D_2 carries the vertical-view block, while IME_OBJEKTA_3D stays
            ' "Revizija" for the main drawing.
            IME_OBJEKTA_3D_2 = "V1_Revizija"
            ROTACIJA_OBJEKTA_3D = 0
            kut_3D = 0

            Dim image3 As Drawing.Image = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D_2 & ".png")
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(image3)
            Else
                mypalleteWD.ImageList2.Images.Item(0) = image3
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images.Item(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            image3.Dispose()
        End If
        '*****************************************************************************************************

        SetFocus(Application.MainWindow.Handle)
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Switches to plan mode: it forces CheckBox1 on and CheckBox2 off so the two act as an
    ''' exclusive pair, then reloads both previews for the highlighted fitting and recomputes KUT_H
    ''' and KUT_V.
    ''' </summary>
    Private Sub CheckBox1_Click(sender As Object, e As EventArgs) Handles CheckBox1.Click

        mypalleteWD.CheckBox1.Checked = True
        mypalleteWD.CheckBox2.Checked = False

        If mypalleteWD.CheckBox1.Checked = True Then
            ' The tests below are independent Ifs, so if more than one button were unhighlighted,
            ' the last match in this order wins, ending with Button50 ("Cijev"). If none matches,
            ' IME_OBJEKTA_3D keeps whatever name it already had.
            If mypalleteWD.Button34.UseVisualStyleBackColor = False Then ' luk korisnik
                IME_OBJEKTA_3D = "Luk_451"
            End If

            If mypalleteWD.Button36.UseVisualStyleBackColor = False Then ' revizija
                IME_OBJEKTA_3D = "Revizija"
            End If

            If mypalleteWD.Button35.UseVisualStyleBackColor = False Then ' racva
                IME_OBJEKTA_3D = "Racva_451"
            End If

            If mypalleteWD.Button41.UseVisualStyleBackColor = False Then  'R
                IME_OBJEKTA_3D = "Redukcija"
            End If


            If mypalleteWD.Button39.UseVisualStyleBackColor = False Then
                IME_OBJEKTA_3D = "Luk_901"
            End If

            If mypalleteWD.Button40.UseVisualStyleBackColor = False Then
                IME_OBJEKTA_3D = "Racva_901"
            End If


            If mypalleteWD.Button42.UseVisualStyleBackColor = False Then ' DLUK
                IME_OBJEKTA_3D = "DLuk_451"

            End If

            If mypalleteWD.Button43.UseVisualStyleBackColor = False Then 'RLUK45
                IME_OBJEKTA_3D = "R_Luk_451"

            End If

            If mypalleteWD.Button44.UseVisualStyleBackColor = False Then ' DRACVA45
                IME_OBJEKTA_3D = "DRacva_45"

            End If

            If mypalleteWD.Button45.UseVisualStyleBackColor = False Then ' DRACVA90
                IME_OBJEKTA_3D = "DRacva_90"

            End If

            If mypalleteWD.Button48.UseVisualStyleBackColor = False Then ' SIFON
                IME_OBJEKTA_3D = "Sifon_1"

            End If

            If mypalleteWD.Button49.UseVisualStyleBackColor = False Then ' SPOJNICA
                IME_OBJEKTA_3D = "Spojnica"

            End If

            If mypalleteWD.Button50.UseVisualStyleBackColor = False Then 'cIJEV
                IME_OBJEKTA_3D = "Cijev"

            End If

            ' Zeroing the rotation state means KUT_H and KUT_V below depend only on
            ' NumericUpDown4.
            ROTACIJA_OBJEKTA_3D = 0
            kut_3D = 0


            'PICTUREBOX 1

            Dim fileName As String = Putanja_Glavnog_Foldera & "3D_Blokovi\Picturebox1\" & IME_OBJEKTA_3D & ".dwg"
            Dim image As Drawing.Image = ThumbnailReader.GetBitmap(fileName)
            mypalleteWD.ImageList1.Images.Clear()
            mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList1.Images.Count = 0 Then
                mypalleteWD.ImageList1.Images.Add(image)
            Else
                mypalleteWD.ImageList1.Images.Item(0) = image
            End If
            mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images.Item(0)
            ' This is the same plan thumbnail path as in the fitting buttons, rotated by kut_3D −
            ' NumericUpDown4.
            rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)

            ' The angle is wrapped by a single step of 360 only: 400 becomes 40, but 800 becomes
            ' 440.
            If kut_3D > 360 Then
                kut_3D -= 360
            End If

            If kut_3D < -360 Then
                kut_3D += 360
            End If

            ' kut_3D is negated before the spinner value is added. With kut_3D = 0 and
            ' NumericUpDown4 = 90, KUT_H = (0 + 90) / 57.2957795 ≈ 1.5708 rad.
            Dim kut_3D_VR As Double = kut_3D * -1
            KUT_H = (kut_3D_VR + mypalleteWD.NumericUpDown4.Value) / 57.2957795


            'PICTUREBOX 2
            Dim image2 As Drawing.Image = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D & ".png")

            ' In plan mode the second preview uses the same block name as the first, only from the
            ' .png folder.
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(image2)
            Else
                mypalleteWD.ImageList2.Images.Item(0) = image2
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images.Item(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            image2.Dispose()


            If kut_3D > 360 Then
                kut_3D -= 360
            End If

            If kut_3D < -360 Then
                kut_3D += 360
            End If

            kut_3D_VR = kut_3D * -1
            ' KUT_V repeats the KUT_H calculation. Nothing changes kut_3D between the two, so in
            ' this handler both come out equal.
            KUT_V = (kut_3D_VR + mypalleteWD.NumericUpDown4.Value) / 57.2957795

        End If

        SetFocus(Application.MainWindow.Handle)
    End Sub


    Private Sub CheckBox2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox2.CheckedChanged

    End Sub

    ''' <summary>
    ''' Switches to vertical mode unless the siphon (Button48) is the highlighted fitting. For the
    ''' siphon the checkboxes are pushed back to plan mode, no names or angles change, and focus is
    ''' not returned.
    ''' </summary>
    Private Sub CheckBox2_Click(sender As Object, e As EventArgs) Handles CheckBox2.Click

        If mypalleteWD.Button48.UseVisualStyleBackColor = False Then ' siphon
            mypalleteWD.CheckBox1.Checked = True
            mypalleteWD.CheckBox2.Checked = False

        ElseIf mypalleteWD.Button48.UseVisualStyleBackColor = True Then ' siphon

            ' Vertical mode is kept exclusive with plan mode, the same way CheckBox1_Click does
            ' it.
            mypalleteWD.CheckBox2.Checked = True
            mypalleteWD.CheckBox1.Checked = False

            ROTACIJA_OBJEKTA_3D = 0
            kut_3D = 0

            ' ugao is the PictureBox1 rotation for vertical mode. It stays 0 when no fitting
            ' button is highlighted, and the block names then keep their previous values.
            Dim ugao As Double = 0

            If mypalleteWD.CheckBox2.Checked = True Then

                mypalleteWD.PictureBox2.Visible = True

                ' Each fitting gets a main block name and a "V1_" vertical block name, and the
                ' PictureBox1 angle is 270. Only the connector and the pipe below use angle 0 and
                ' the same name for both views.
                If mypalleteWD.Button34.UseVisualStyleBackColor = False Then ' luk korisnik
                    IME_OBJEKTA_3D_2 = "V1_Luk_451"
                    IME_OBJEKTA_3D = "Luk_451" ' glavni iscrtava
                    ugao = 270
                End If

                If mypalleteWD.Button36.UseVisualStyleBackColor = False Then ' revizija
                    IME_OBJEKTA_3D_2 = "V1_Revizija"
                    IME_OBJEKTA_3D = "Revizija"
                    ugao = 270
                End If


                If mypalleteWD.Button35.UseVisualStyleBackColor = False Then ' racva - 270
                    IME_OBJEKTA_3D = "Racva_451"
                    IME_OBJEKTA_3D_2 = "V1_Racva_45"
                    ugao = 270
                End If

                If mypalleteWD.Button41.UseVisualStyleBackColor = False Then  'Redukcija
                    IME_OBJEKTA_3D = "Redukcija"
                    IME_OBJEKTA_3D_2 = "V1_Redukcija"
                    ugao = 270
                End If

                If mypalleteWD.Button39.UseVisualStyleBackColor = False Then ' luk - 90
                    IME_OBJEKTA_3D_2 = "V1_Luk_901"
                    IME_OBJEKTA_3D = "Luk_901"
                    ugao = 270
                End If

                If mypalleteWD.Button40.UseVisualStyleBackColor = False Then ' racva - 90
                    IME_OBJEKTA_3D = "Racva_901"
                    IME_OBJEKTA_3D_2 = "V1_Racva_901"
                    ugao = 270
                End If

                If mypalleteWD.Button42.UseVisualStyleBackColor = False Then ' DLuk -
                    IME_OBJEKTA_3D_2 = "V1_DLuk_451"
                    IME_OBJEKTA_3D = "DLuk_451"
                    ugao = 270
                End If

                If mypalleteWD.Button43.UseVisualStyleBackColor = False Then 'rluk 45
                    IME_OBJEKTA_3D_2 = "V1_R_Luk_451"
                    IME_OBJEKTA_3D = "R_Luk_451"
                    ugao = 270
                End If

                If mypalleteWD.Button44.UseVisualStyleBackColor = False Then ' drakca 45 (308)
                    IME_OBJEKTA_3D = "DRacva_45"
                    IME_OBJEKTA_3D_2 = "V1_DRacva_45"
                    ugao = 270
                End If

                If mypalleteWD.Button45.UseVisualStyleBackColor = False Then 'drackva 90 (326)
                    IME_OBJEKTA_3D = "DRacva_90"
                    IME_OBJEKTA_3D_2 = "V1_DRacva_90"
                    ugao = 270
                End If

                ' The connector ("Spojnica") has no separate vertical block, so both names are the
                ' same and PictureBox1 is not turned.
                If mypalleteWD.Button49.UseVisualStyleBackColor = False Then ' spojnica
                    IME_OBJEKTA_3D = "Spojnica"
                    IME_OBJEKTA_3D_2 = "Spojnica"
                    ugao = 0
                End If

                If mypalleteWD.Button50.UseVisualStyleBackColor = False Then ' cijev
                    IME_OBJEKTA_3D = "Cijev"
                    IME_OBJEKTA_3D_2 = "Cijev"
                    ugao = 0
                End If


                'PICTUREBOX 1

                Dim fileName As String = Putanja_Glavnog_Foldera & "3D_Blokovi\Picturebox1\" & IME_OBJEKTA_3D & ".dwg"
                Dim image As Drawing.Image = ThumbnailReader.GetBitmap(fileName)
                mypalleteWD.ImageList1.Images.Clear()
                mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
                If mypalleteWD.ImageList1.Images.Count = 0 Then
                    mypalleteWD.ImageList1.Images.Add(image)
                Else
                    mypalleteWD.ImageList1.Images.Item(0) = image
                End If
                mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images.Item(0)
                ' Unlike plan mode, PictureBox1 here is turned by ugao (270 or 0) and ignores
                ' NumericUpDown4.
                rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), ugao)

                'PICTUREBOX 2

                Dim image2 As Drawing.Image = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D_2 & ".png")
                mypalleteWD.ImageList2.Images.Clear()
                mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
                If mypalleteWD.ImageList2.Images.Count = 0 Then
                    mypalleteWD.ImageList2.Images.Add(image2)
                Else
                    mypalleteWD.ImageList2.Images.Item(0) = image2
                End If
                mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images.Item(0)
                ' PictureBox2 still follows the spinner: with NumericUpDown4 = 15 the vertical
                ' preview is rotated by −15.
                rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
                image2.Dispose()

                If kut_3D > 360 Then
                    kut_3D -= 360
                End If

                If kut_3D < -360 Then
                    kut_3D += 360
                End If


                Dim kut_3D_VR As Double = kut_3D * -1
                ' Only KUT_V is recalculated in this handler. KUT_H keeps the value set by
                ' whichever handler last wrote it.
                KUT_V = (kut_3D_VR + mypalleteWD.NumericUpDown4.Value) / 57.2957795


            End If
            SetFocus(Application.MainWindow.Handle)

        End If

    End Sub

    ''' <summary>
    ''' Selects the 45° branch fitting ("Racva_451") with the same sequence as the revision button.
    ''' It differs in showing RadioButton13, filling the profile list for "RACVA" and using
    ''' "V1_Racva_45" as the vertical block.
    ''' </summary>
    Private Sub Button35_Click(sender As System.Object, e As System.EventArgs) Handles Button35.Click

        ' Same degree-to-radian conversion as the revision button: 90 gives ≈ 1.5708 for both
        ' KUT_H and KUT_V.
        If mypalleteWD.NumericUpDown4.Value = 0 Then  'ZA OTVORI PALETU I "C"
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
        ' The branch fitting also shows RadioButton13, which the revision fitting hides, before
        ' provjera_rb_a is called.
        RadioButton13.Visible = True
        RadioButton14.Visible = False
        Call provjera_rb_a()
        ' This button becomes the only one with UseVisualStyleBackColor False, so CheckBox1_Click
        ' and CheckBox2_Click map it to "Racva_451".
        mypalleteWD.Button35.BackColor = Drawing.Color.LightSkyBlue
        mypalleteWD.Button34.UseVisualStyleBackColor = True
        mypalleteWD.Button36.UseVisualStyleBackColor = True
        mypalleteWD.Button39.UseVisualStyleBackColor = True
        mypalleteWD.Button41.UseVisualStyleBackColor = True
        mypalleteWD.Button40.UseVisualStyleBackColor = True
        mypalleteWD.Button44.UseVisualStyleBackColor = True
        mypalleteWD.Button45.UseVisualStyleBackColor = True
        mypalleteWD.Button42.UseVisualStyleBackColor = True
        mypalleteWD.Button43.UseVisualStyleBackColor = True

        mypalleteWD.Button48.UseVisualStyleBackColor = True
        mypalleteWD.Button49.UseVisualStyleBackColor = True
        mypalleteWD.Button50.UseVisualStyleBackColor = True

        ' The plan block and its thumbnail are "Racva_451". The vertical block set further down
        ' uses the different name "V1_Racva_45", matching the pair chosen in CheckBox2_Click.
        IME_OBJEKTA_3D = "Racva_451"
        ROTACIJA_OBJEKTA_3D = 0
        kut_3D = 0


        'PICTUREBOX 1

        Dim fileName As String = Putanja_Glavnog_Foldera & "3D_Blokovi\Picturebox1\" & IME_OBJEKTA_3D & ".dwg"
        Dim image As Drawing.Image = ThumbnailReader.GetBitmap(fileName)
        mypalleteWD.ImageList1.Images.Clear()
        mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
        If mypalleteWD.ImageList1.Images.Count = 0 Then
            mypalleteWD.ImageList1.Images.Add(image)
        Else
            mypalleteWD.ImageList1.Images.Item(0) = image
        End If
        mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images.Item(0)
        rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)


        'PICTUREBOX 2
        If mypalleteWD.CheckBox1.Checked = True Then

            ' The second preview is only loaded in plan mode, and from the .png folder.
            Dim image2 As Drawing.Image = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D & ".png")
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(image2)
            Else
                mypalleteWD.ImageList2.Images.Item(0) = image2
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images.Item(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            image2.Dispose()

        End If

        ' The profile list is filled for the key "RACVA" instead of "LUK".
        Call ISPUNI_LISTVIEW_SA_PROFILIMA("RACVA")

        ' iscrtavanje vertikalne putanje

        If mypalleteWD.CheckBox2.Checked = True Then

            ' In vertical mode PictureBox1 is turned by a fixed 270, the same as the revision
            ' button and CheckBox2_Click do for this fitting.
            rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), 270) ' s lijeve strane (1)
            mypalleteWD.PictureBox2.Visible = True

            ' Only the vertical-view name is replaced, and IME_OBJEKTA_3D stays "Racva_451".
            IME_OBJEKTA_3D_2 = "V1_Racva_45"
            ROTACIJA_OBJEKTA_3D = 0
            kut_3D = 0

            Dim image3 As Drawing.Image = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D_2 & ".png")
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(image3)
            Else
                mypalleteWD.ImageList2.Images.Item(0) = image3
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images.Item(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            image3.Dispose()
        End If

        ' Focus is handed back to the main application window as the last step, after all previews
        ' and lists are updated.
        SetFocus(Application.MainWindow.Handle)
    End Sub

End Class
