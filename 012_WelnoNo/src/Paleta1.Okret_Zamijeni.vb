' Lets the user pick a 3D block in a BricsCAD palette, switch it to another variant and turn it in
' 45-degree steps. Each handler updates shared variables and then rebuilds the previews. The
' variables are the block names IME_OBJEKTA_3D and IME_OBJEKTA_3D_2, the running angle kut_3D, and
' the radian angles KUT_H and KUT_V. PictureBox1 shows a thumbnail read from a .dwg under
' Putanja_Glavnog_Foldera, and PictureBox2 shows a .png; both are turned through
' rotacija_PICTUREBOX1/2. Button34 seeds the names and zeroes the angles that the rotate and swap
' buttons later read and change. Most handlers end by handing focus back to the BricsCAD main
' window.
Imports BCAD = Bricscad.ApplicationServices.Application
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.BoundaryRepresentation
Imports Teigha.Geometry
Imports Teigha.Runtime
Imports Teigha.Colors


Partial Public Class Paleta1
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Button34 As System.Windows.Forms.Button
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents Button36 As System.Windows.Forms.Button
    ''' <summary>
    ''' Shown on its own when CheckBox3 is checked, in place of GroupBox1 to GroupBox3 and the two
    ''' labels.
    ''' </summary>
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The Sifon cycle and Button34_Click set these radio buttons' visibility on this instance,
    ''' while most other controls are reached through mypalleteWD.
    ''' </summary>
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents Button43 As System.Windows.Forms.Button
    Friend WithEvents Button42 As System.Windows.Forms.Button
    Friend WithEvents Button41 As System.Windows.Forms.Button
    Friend WithEvents Button40 As System.Windows.Forms.Button
    Friend WithEvents Button39 As System.Windows.Forms.Button
    Friend WithEvents Button45 As System.Windows.Forms.Button
    Friend WithEvents Button44 As System.Windows.Forms.Button
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button46 As System.Windows.Forms.Button
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Each list holds a single 100x100 image at index 0. That image is what PictureBox1 or
    ''' PictureBox2 displays and what the rotation helpers receive.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Degree offset that is subtracted from every preview angle and added into KUT_H and KUT_V
    ''' before the radian conversion.
    ''' </summary>
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Button49 and Button50 act as a lock. While either one has UseVisualStyleBackColor set to
    ''' False, Button37 and Button38 do nothing but return focus.
    ''' </summary>
    Friend WithEvents Button50 As System.Windows.Forms.Button
    Friend WithEvents Button49 As System.Windows.Forms.Button
    Friend WithEvents Button48 As System.Windows.Forms.Button

    ''' <summary>
    ''' Switches between two layouts. Checked shows only GroupBox4; unchecked shows GroupBox1 to
    ''' GroupBox3 with Label7 and Label8 and hides GroupBox4. The two branches set the same six
    ''' controls to opposite values.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = False
            mypalleteWD.GroupBox3.Visible = False
            mypalleteWD.GroupBox4.Visible = True
            mypalleteWD.Label7.Visible = False
            mypalleteWD.Label8.Visible = False
        Else
            mypalleteWD.GroupBox1.Visible = True
            mypalleteWD.GroupBox2.Visible = True
            mypalleteWD.GroupBox3.Visible = True
            mypalleteWD.GroupBox4.Visible = False
            mypalleteWD.Label7.Visible = True
            mypalleteWD.Label8.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' Turns the selection 45 degrees in the negative direction. CheckBox1 drives the main object
    ''' and writes KUT_H; CheckBox2 drives the second object and writes KUT_V. Both share kut_3D, so
    ''' with both checked one click moves kut_3D by 90 degrees.
    ''' </summary>
    Private Sub Button37_Click(sender As System.Object, e As System.EventArgs) Handles Button37.Click
        If mypalleteWD.Button49.UseVisualStyleBackColor = True And mypalleteWD.Button50.UseVisualStyleBackColor = True Then
            'ODREDI SMIJER ROTACIJE && ROTIRAJ OBJEKTE (u kofiguraciji prikaza)
            If mypalleteWD.CheckBox1.Checked = True Then
                ' The previews get kut_3D minus the offset before the wrap below runs, so they
                ' receive the unwrapped value. Example: kut_3D 0 with offset 10 becomes -45, and
                ' the previews are turned by -55.
                kut_3D = kut_3D - 45
                rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
                rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
                ' A single 45-degree step can leave the -360 to 360 range, and these checks bring
                ' it back. 360 itself is kept, 405 becomes 45 and -405 becomes -45.
                If kut_3D > 360 Then
                    kut_3D = kut_3D - 360
                End If
                If kut_3D < -360 Then
                    kut_3D = kut_3D + 360
                End If

                ' KUT_H is the negated kut_3D plus the offset, divided by 57.2957795 degrees per
                ' radian. Example: kut_3D -45 with offset 10 gives (45 + 10) / 57.2957795, about
                ' 0.96 radians.
                Dim temp_kut_H As Double = kut_3D * (-1)
                KUT_H = (temp_kut_H + mypalleteWD.NumericUpDown4.Value) / 57.2957795
            End If
            ' Second object: only PictureBox2 is turned, and the result goes to KUT_V with the
            ' same negation, offset and conversion.
            If mypalleteWD.CheckBox2.Checked = True Then
                kut_3D = kut_3D - 45
                rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
                If kut_3D > 360 Then
                    kut_3D = kut_3D - 360
                End If
                If kut_3D < -360 Then
                    kut_3D = kut_3D + 360
                End If

                Dim temp_kut_V As Double = kut_3D * (-1)
                KUT_V = (temp_kut_V + mypalleteWD.NumericUpDown4.Value) / 57.2957795
            End If
        End If

        ' Runs whether or not the lock above let the rotation happen.
        SetFocus(BCAD.MainWindow.Handle)
    End Sub

    ''' <summary>
    ''' Mirror of Button37_Click with +45 degree steps; the lock, wrap and conversion are the same.
    ''' Example: kut_3D 0 with offset 0 becomes 45, and KUT_H = -45 / 57.2957795, about -0.785.
    ''' </summary>
    Private Sub Button38_Click(sender As System.Object, e As System.EventArgs) Handles Button38.Click
        If mypalleteWD.Button49.UseVisualStyleBackColor = True And mypalleteWD.Button50.UseVisualStyleBackColor = True Then
            'ODREDI SMIJER ROTACIJE && ROTIRAJ OBJEKTE (u kofiguraciji prikaza)
            If mypalleteWD.CheckBox1.Checked = True Then
                kut_3D = kut_3D + 45
                rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
                rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
                ' From 360 a click gives 405. The previews are drawn with 405 minus the offset,
                ' and only then does this wrap bring kut_3D to 45.
                If kut_3D > 360 Then
                    kut_3D = kut_3D - 360
                End If
                If kut_3D < -360 Then
                    kut_3D = kut_3D + 360
                End If

                Dim temp_kut_H As Double = kut_3D * (-1)
                KUT_H = (temp_kut_H + mypalleteWD.NumericUpDown4.Value) / 57.2957795
            End If
            If mypalleteWD.CheckBox2.Checked = True Then
                kut_3D = kut_3D + 45
                rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
                If kut_3D > 360 Then
                    kut_3D = kut_3D - 360
                End If
                If kut_3D < -360 Then
                    kut_3D = kut_3D + 360
                End If

                Dim temp_kut_V As Double = kut_3D * (-1)
                KUT_V = (temp_kut_V + mypalleteWD.NumericUpDown4.Value) / 57.2957795
            End If
        End If

        SetFocus(BCAD.MainWindow.Handle)
    End Sub

    ''' <summary>
    ''' Switches the current block to another variant by rewriting the last character of its name,
    ''' then reloads and re-turns the previews. Sifon blocks cycle through five variants, and other
    ''' names toggle between suffix 1 and 2. With CheckBox2 checked, the second object's name is
    ''' toggled, and the main preview is chosen from whichever type button is marked.
    ''' </summary>
    Private Sub Button47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button47.Click

        ' The Sifon cycle runs only when CheckBox1 is checked. With it unchecked, a Sifon name
        ' skips this block and only the CheckBox2 part below can run.
        If IME_OBJEKTA_3D = "Sifon_1" Or IME_OBJEKTA_3D = "Sifon_2" Or IME_OBJEKTA_3D = "Sifon_3" Or IME_OBJEKTA_3D = "Sifon_4" Or IME_OBJEKTA_3D = "Sifon_5" Then
            If mypalleteWD.CheckBox1.Checked = True Then
                ' temp holds the old suffix, so only one of the separate If blocks below matches
                ' even though each one rewrites the name. Sifon_5 wraps back to Sifon_1.
                Dim temp As String = Microsoft.VisualBasic.Right(IME_OBJEKTA_3D, 1)
                If temp = "1" Then
                    Dim temp_1 As String = Microsoft.VisualBasic.Left(IME_OBJEKTA_3D, IME_OBJEKTA_3D.Length - 1)
                    IME_OBJEKTA_3D = temp_1 & "2"
                    ' The number of visible radio buttons follows the new suffix. It is three for
                    ' _2 to _4, four for _5 and two for _1, and provjera_rb_a runs after each
                    ' change.
                    RadioButton10.Visible = True
                    RadioButton11.Visible = True
                    RadioButton12.Visible = True
                    RadioButton13.Visible = False
                    RadioButton14.Visible = False
                    provjera_rb_a()
                End If

                If temp = "2" Then
                    Dim temp_1 As String = Microsoft.VisualBasic.Left(IME_OBJEKTA_3D, IME_OBJEKTA_3D.Length - 1)
                    IME_OBJEKTA_3D = temp_1 & "3"
                    RadioButton10.Visible = True
                    RadioButton11.Visible = True
                    RadioButton12.Visible = True
                    RadioButton13.Visible = False
                    RadioButton14.Visible = False
                    provjera_rb_a()
                End If
                If temp = "3" Then
                    Dim temp_1 As String = Microsoft.VisualBasic.Left(IME_OBJEKTA_3D, IME_OBJEKTA_3D.Length - 1)
                    IME_OBJEKTA_3D = temp_1 & "4"
                    RadioButton10.Visible = True
                    RadioButton11.Visible = True
                    RadioButton12.Visible = True
                    RadioButton13.Visible = False
                    RadioButton14.Visible = False
                    provjera_rb_a()
                End If
                If temp = "4" Then
                    Dim temp_1 As String = Microsoft.VisualBasic.Left(IME_OBJEKTA_3D, IME_OBJEKTA_3D.Length - 1)
                    IME_OBJEKTA_3D = temp_1 & "5"
                    RadioButton10.Visible = True
                    RadioButton11.Visible = True
                    RadioButton12.Visible = True
                    RadioButton13.Visible = True
                    RadioButton14.Visible = False
                    provjera_rb_a()
                End If
                If temp = "5" Then
                    Dim temp_1 As String = Microsoft.VisualBasic.Left(IME_OBJEKTA_3D, IME_OBJEKTA_3D.Length - 1)
                    IME_OBJEKTA_3D = temp_1 & "1"
                    RadioButton10.Visible = True
                    RadioButton11.Visible = True
                    RadioButton12.Visible = False
                    RadioButton13.Visible = False
                    RadioButton14.Visible = False
                    provjera_rb_a()
                End If
                Dim PUTANJA_OBJEKTA_PICTUREBOX1 As String = Putanja_Glavnog_Foldera & "3D_Blokovi\Picturebox1\" & IME_OBJEKTA_3D & ".dwg"
                Dim thumbnailImage As Image = ThumbnailReader.GetBitmap(PUTANJA_OBJEKTA_PICTUREBOX1)
                ' After Clear, Count is 0, so the Add branch runs and the new thumbnail lands at
                ' index 0, where PictureBox1 and the rotation read it.
                mypalleteWD.ImageList1.Images.Clear()
                mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
                If mypalleteWD.ImageList1.Images.Count = 0 Then
                    mypalleteWD.ImageList1.Images.Add(thumbnailImage)
                Else
                    mypalleteWD.ImageList1.Images(0) = thumbnailImage
                End If
                mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images(0)
                rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
                ' This repeats the outer CheckBox1 test and is true here. It loads the .png with
                ' the same name into PictureBox2.
                If mypalleteWD.CheckBox1.Checked = True Then
                    Dim target_png As Image = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D & ".png")
                    mypalleteWD.ImageList2.Images.Clear()
                    mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
                    If mypalleteWD.ImageList2.Images.Count = 0 Then
                        mypalleteWD.ImageList2.Images.Add(target_png)
                    Else
                        mypalleteWD.ImageList2.Images(0) = target_png
                    End If
                    mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
                    rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
                    ' target_png is disposed only after it has been added to ImageList2 and the
                    ' preview has been set.
                    target_png.Dispose()
                End If
                ' Returning here skips the generic toggle, the CheckBox2 part and the final
                ' SetFocus call.
                Exit Sub
            End If

        End If
        ' Generic two-variant toggle: suffix 1 becomes 2 and 2 becomes 1, e.g. Luk_901 to Luk_902.
        ' Since temp keeps the old suffix, the second If does not undo the first. Names ending in
        ' any other character keep their name, but both previews are still reloaded.
        If mypalleteWD.CheckBox1.Checked = True Then
            Dim temp As String = Microsoft.VisualBasic.Right(IME_OBJEKTA_3D, 1)
            If temp = "1" Then
                Dim temp_1 As String = Microsoft.VisualBasic.Left(IME_OBJEKTA_3D, IME_OBJEKTA_3D.Length - 1)
                IME_OBJEKTA_3D = temp_1 & "2"
            End If
            If temp = "2" Then
                Dim temp_1 As String = Microsoft.VisualBasic.Left(IME_OBJEKTA_3D, IME_OBJEKTA_3D.Length - 1)
                IME_OBJEKTA_3D = temp_1 & "1"

            End If
            Dim PUTANJA_OBJEKTA_PICTUREBOX1 As String = Putanja_Glavnog_Foldera & "3D_Blokovi\Picturebox1\" & IME_OBJEKTA_3D & ".dwg"
            Dim thumbnailImage As Image = ThumbnailReader.GetBitmap(PUTANJA_OBJEKTA_PICTUREBOX1)
            mypalleteWD.ImageList1.Images.Clear()
            mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList1.Images.Count = 0 Then
                mypalleteWD.ImageList1.Images.Add(thumbnailImage)
            Else
                mypalleteWD.ImageList1.Images(0) = thumbnailImage
            End If
            mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images(0)
            rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            Dim target_png As Image = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D & ".png")
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(target_png)
            Else
                mypalleteWD.ImageList2.Images(0) = target_png
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            target_png.Dispose()

        End If

        ' Second object: IME_OBJEKTA_3D_2 is toggled the same way, and its .png is shown in
        ' PictureBox2, turned by kut_3D minus the offset.
        If mypalleteWD.CheckBox2.Checked = True Then

            Dim tempX As String = Microsoft.VisualBasic.Right(IME_OBJEKTA_3D_2, 1)
            If tempX = "1" Then
                Dim tempY As String = Microsoft.VisualBasic.Left(IME_OBJEKTA_3D_2, IME_OBJEKTA_3D_2.Length - 1)
                IME_OBJEKTA_3D_2 = tempY & "2"
            End If
            If tempX = "2" Then
                Dim tempY As String = Microsoft.VisualBasic.Left(IME_OBJEKTA_3D_2, IME_OBJEKTA_3D_2.Length - 1)
                IME_OBJEKTA_3D_2 = tempY & "1"
            End If
            Dim target_png As Image = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D_2 & ".png")
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(target_png)
            Else
                mypalleteWD.ImageList2.Images(0) = target_png
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            target_png.Dispose()

            ' Fixed preview angle for the main object. It stays 0 when no type button is marked,
            ' and in that case PictureBox1 is left untouched.
            Dim kut_slike_1 As Double = 0
            Dim kut_slike_2 As Double = 0

            ' A type button counts as selected when its UseVisualStyleBackColor is False. For
            ' Button39 to Button43, the V1 name ending in 1 maps to the main block ending in 1 at
            ' 270 degrees, and any other name maps to the block ending in 2 at 0 degrees. Button34
            ' keeps Luk_451 in both cases, at 270 or 315 degrees. Example: V1_Racva_902 with
            ' Button40 marked gives Racva_902 at 0 degrees.
            If mypalleteWD.Button34.UseVisualStyleBackColor = False Then
                If IME_OBJEKTA_3D_2 = "V1_Luk_451" Then
                    IME_OBJEKTA_3D = "Luk_451"
                    kut_slike_1 = 270
                Else
                    IME_OBJEKTA_3D = "Luk_451"
                    kut_slike_1 = 315
                End If
            End If


            If mypalleteWD.Button39.UseVisualStyleBackColor = False Then
                If IME_OBJEKTA_3D_2 = "V1_Luk_901" Then
                    IME_OBJEKTA_3D = "Luk_901"
                    kut_slike_1 = 270
                Else
                    IME_OBJEKTA_3D = "Luk_902"
                    kut_slike_1 = 0
                End If
            End If

            If mypalleteWD.Button40.UseVisualStyleBackColor = False Then
                If IME_OBJEKTA_3D_2 = "V1_Racva_901" Then
                    IME_OBJEKTA_3D = "Racva_901"
                    kut_slike_1 = 270
                Else
                    IME_OBJEKTA_3D = "Racva_902"
                    kut_slike_1 = 0
                End If
            End If

            If mypalleteWD.Button42.UseVisualStyleBackColor = False Then
                If IME_OBJEKTA_3D_2 = "V1_DLuk_451" Then
                    IME_OBJEKTA_3D = "DLuk_451"
                    kut_slike_1 = 270
                Else
                    IME_OBJEKTA_3D = "DLuk_452"
                    kut_slike_1 = 0
                End If
            End If

            If mypalleteWD.Button43.UseVisualStyleBackColor = False Then
                If IME_OBJEKTA_3D_2 = "V1_R_Luk_451" Then
                    IME_OBJEKTA_3D = "R_Luk_451"
                    kut_slike_1 = 270
                Else
                    IME_OBJEKTA_3D = "R_Luk_452"
                    kut_slike_1 = 0
                End If
            End If


            ' The main preview is reloaded only when a type button is marked. This overwrites any
            ' name the CheckBox1 part set earlier. The angle is kut_slike_1 minus the offset, e.g.
            ' 270 - 15 = 255 for a V1 name ending in 1 with offset 15.
            If mypalleteWD.Button34.UseVisualStyleBackColor = False Or mypalleteWD.Button39.UseVisualStyleBackColor = False Or mypalleteWD.Button40.UseVisualStyleBackColor = False Or mypalleteWD.Button42.UseVisualStyleBackColor = False Or mypalleteWD.Button43.UseVisualStyleBackColor = False Then
                Dim PUTANJA_OBJEKTA_PICTUREBOX1 As String = Putanja_Glavnog_Foldera & "3D_Blokovi\Picturebox1\" & IME_OBJEKTA_3D & ".dwg"
                Dim thumbnailImage As Image = ThumbnailReader.GetBitmap(PUTANJA_OBJEKTA_PICTUREBOX1)
                mypalleteWD.ImageList1.Images.Clear()
                mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
                If mypalleteWD.ImageList1.Images.Count = 0 Then
                    mypalleteWD.ImageList1.Images.Add(thumbnailImage)
                Else
                    mypalleteWD.ImageList1.Images(0) = thumbnailImage
                End If
                mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images(0)
                rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), kut_slike_1 - mypalleteWD.NumericUpDown4.Value)
            End If
        End If
        SetFocus(BCAD.MainWindow.Handle)
    End Sub

    ''' <summary>
    ''' Makes Luk_451 the current block. It resets the angles and the button marks, rebuilds both
    ''' previews and fills the list view with the LUK profiles. Button47, Button37 and Button38
    ''' later build on the names and angles set here.
    ''' </summary>
    Private Sub Button34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button34.Click
        ' Both radian angles start at the offset alone, e.g. 90 gives 90 / 57.2957795, about
        ' 1.571.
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
        RadioButton13.Visible = False
        RadioButton14.Visible = False
        provjera_rb_a()
        ' Every other type button, and Button48 to Button50, goes back to the visual-style color.
        ' This also lifts the Button49/Button50 lock in the rotate handlers.
        mypalleteWD.Button34.BackColor = System.Drawing.Color.LightSkyBlue
        mypalleteWD.Button36.UseVisualStyleBackColor = True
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

        ' Name, rotation and kut_3D are reset, so later rotate clicks start from 0 degrees and the
        ' swap starts from suffix 1.
        IME_OBJEKTA_3D = "Luk_451"
        ROTACIJA_OBJEKTA_3D = 0
        kut_3D = 0
        Dim PUTANJA_OBJEKTA_PICTUREBOX1 As String = Putanja_Glavnog_Foldera & "3D_Blokovi\Picturebox1\" & IME_OBJEKTA_3D & ".dwg"
        Dim thumbnailImage As Image = ThumbnailReader.GetBitmap(PUTANJA_OBJEKTA_PICTUREBOX1)
        mypalleteWD.ImageList1.Images.Clear()
        mypalleteWD.ImageList1.ImageSize = New Size(100, 100)
        If mypalleteWD.ImageList1.Images.Count = 0 Then
            mypalleteWD.ImageList1.Images.Add(thumbnailImage)
        Else
            mypalleteWD.ImageList1.Images(0) = thumbnailImage
        End If
        mypalleteWD.PictureBox1.Image = mypalleteWD.ImageList1.Images(0)
        ' With kut_3D at 0, the preview is turned by the negated offset only.
        rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
        If mypalleteWD.CheckBox1.Checked = True Then        '--------------- || GLAVNI OBJEKT 
            Dim target_png As Image = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D & ".png")
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(target_png)
            Else
                mypalleteWD.ImageList2.Images(0) = target_png
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            target_png.Dispose()
        End If
        ' Fills the profile list for the LUK family whichever checkboxes are set.
        ISPUNI_LISTVIEW_SA_PROFILIMA("LUK")
        ' PictureBox1 is turned to a fixed 270 degrees, the angle Button47_Click uses for
        ' V1_Luk_451, though here the offset is not subtracted. PictureBox2 then switches to the
        ' V1_Luk_451 image, replacing any main-object image loaded above.
        If mypalleteWD.CheckBox2.Checked = True Then
            rotacija_PICTUREBOX1(mypalleteWD.ImageList1.Images(0), 270)
            mypalleteWD.PictureBox2.Visible = True
            IME_OBJEKTA_3D_2 = "V1_Luk_451"
            ROTACIJA_OBJEKTA_3D = 0
            kut_3D = 0
            Dim target_png As Image = UcitajSliku(Putanja_Glavnog_Foldera & "3D_Blokovi\Slike\" & IME_OBJEKTA_3D_2 & ".png")
            mypalleteWD.ImageList2.Images.Clear()
            mypalleteWD.ImageList2.ImageSize = New Size(100, 100)
            If mypalleteWD.ImageList2.Images.Count = 0 Then
                mypalleteWD.ImageList2.Images.Add(target_png)
            Else
                mypalleteWD.ImageList2.Images(0) = target_png
            End If
            mypalleteWD.PictureBox2.Image = mypalleteWD.ImageList2.Images(0)
            rotacija_PICTUREBOX2(mypalleteWD.ImageList2.Images(0), kut_3D - mypalleteWD.NumericUpDown4.Value)
            target_png.Dispose()
        End If

        SetFocus(BCAD.MainWindow.Handle)
    End Sub

End Class
