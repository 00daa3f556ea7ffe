Public Partial Class Container1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Only a mouse double-click on ListView1 reaches this handler, because MouseDoubleClick is
    ''' not raised by the keyboard. The handler picks the chosen material from whichever button
    ''' is not drawn in visual-style colours. From the focused fitting it then sets BROJ_LW1 and
    ''' BROJ_LW2, the radio button states, both preview pictures and the size list, and it
    ''' selects the first size.
    ''' </summary>
    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        ' Any exception in this handler is swallowed, and execution carries on with the next
        ' statement, so nothing is ever reported. A failing line leaves the rest of its branch
        ' running. For example, if an image index is past the end of an ImageList, that
        ' PictureBox keeps its old image while the size list still changes. The panel can
        ' therefore end up half updated.
        On Error Resume Next
        'provjera da li je nesto obojeno
        If ListView1.SelectedItems.Count > 0 Then

            ' Each material button counts as chosen when its UseVisualStyleBackColor is False.
            ' The six checks are separate If blocks, not ElseIf, and they run in the order
            ' Button1, Button3, Button2, Button4, Button5, Button6. If more than one flag is
            ' False, every matching block runs in turn. The last one to match decides the
            ' pictures, the size list, BROJ_LW1 and the radio states, and ispitaj_boju() is
            ' called once per matching block.
            If Button1.UseVisualStyleBackColor = False Then

                ' Button1 material has five fittings, 0 to 4, with pictures from ImageList3
                ' and ImageListZ. A focused index above 4 matches no branch in this block.
                ' Fittings 0 and 1 list 13 sizes, DN 50 to DN 500. Fittings 2 to 4 add DN 600,
                ' 700 and 800, which gives 16. RadioButton6 and RadioButton7 stay disabled for
                ' every fitting of this material.
                If ListView1.FocusedItem.Index = 0 Then
                    ' BROJ_LW1 takes the focused ListView1 position, so it stays equal to the
                    ' image index used just below. BROJ_LW2 goes back to 0, the same position
                    ' that is selected in ListView2 at the end of the branch. Both are set
                    ' before ispitaj_boju() runs.
                    BROJ_LW1 = 0
                    ' ListView2_SelectedIndexChanged in the group file also writes BROJ_LW2, from
                    ' the first selected index. Setting Items(0).Selected at the end of the branch
                    ' therefore writes 0 a second time. Writing it here as well matters because
                    ' ispitaj_boju runs before ListView2 has any new selection.
                    BROJ_LW2 = 0
                    ' In every branch RadioButton3 to RadioButton5 are enabled. RadioButton6
                    ' is enabled only for Button3 fitting 4, Button5 fittings 8, 10 and 11,
                    ' and Button6 fittings 3 and 4. RadioButton7 is enabled only for Button5
                    ' fitting 11. Only Enabled is written here and Checked is left as it was,
                    ' so a button that becomes disabled can stay checked.
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ' This call comes after BROJ_LW1, BROJ_LW2 and the radio Enabled states
                    ' are set. It comes before the pictures change and before ListView2 is
                    ' cleared. Anything it reads from ListView2 is therefore still the
                    ' previous fitting's list, while the two counters already hold the new
                    ' values. Keep this order in every branch.
                    ispitaj_boju()
                    ' Both pictures use the same ListView1 position as their index. So
                    ' ImageList3 and ImageListZ must each hold one image per fitting, in
                    ' ListView1's order. For example, fitting 3 shows image 3 of both lists.
                    ' Inserting a row into ListView1 without inserting images at the same
                    ' place shifts every later picture.
                    PictureBox1.Image = ImageList3.Images(ListView1.FocusedItem.Index)
                    ' For Button1's first entry in grupe, "EV zasun", this reads image 0 of
                    ' ImageListZ, the same position that PictureBox1 reads from ImageList3 on the
                    ' line above.
                    PictureBox2.Image = ImageListZ.Images(ListView1.FocusedItem.Index)
                    ' Each strl… variable is declared inside its own If block, so its scope
                    ' ends at End If. That is why names such as strl1, strl2 and strla are
                    ' declared again in later branches without a clash.
                    Dim strl1 As New ListViewItem
                    ' Items.Add appends to the list. Without this Clear, the previous
                    ' fitting's sizes would stay at the top, and Items(0) below would select
                    ' an old size instead of the first new one.
                    ListView2.Items.Clear() 'TATA
                    ' Position in ListView2 is what identifies a size here, so the order of
                    ' these Add calls is the order of the list. In this list of 13 entries, DN
                    ' 50 is at position 0, DN 100 at 4 and DN 500 at 12. If anything reads a
                    ' size by its position, inserting a size in the middle shifts every later
                    ' position by one.
                    strl1 = ListView2.Items.Add("DN 50")
                    ' DN 65 sits at position 1 in this list. Button3's list has DN 63 at that
                    ' position, so a stored position means a different size depending on the
                    ' active material.
                    strl1 = ListView2.Items.Add("DN 65")
                    strl1 = ListView2.Items.Add("DN 80")
                    ' DN 90 is at position 3 in both this list and Button3's list. The two series
                    ' agree at positions 0, 3, 5, 7, 8, 11 and 12, and differ at positions 1, 2,
                    ' 4, 6, 9 and 10.
                    strl1 = ListView2.Items.Add("DN 90")
                    strl1 = ListView2.Items.Add("DN 100")
                    strl1 = ListView2.Items.Add("DN 125")
                    strl1 = ListView2.Items.Add("DN 150")
                    strl1 = ListView2.Items.Add("DN 200")
                    ' DN 250 is at position 8. Every Button1 and Button3 list that reaches this
                    ' far puts DN 250 here.
                    strl1 = ListView2.Items.Add("DN 250")
                    strl1 = ListView2.Items.Add("DN 300")
                    strl1 = ListView2.Items.Add("DN 350")
                    strl1 = ListView2.Items.Add("DN 400")
                    ' DN 500 is the last entry for fittings 0 and 1, at position 12. The series
                    ' steps from DN 400 straight to DN 500. Only Button2's first fitting lists DN
                    ' 450 between them.
                    strl1 = ListView2.Items.Add("DN 500")
                    ' With HideSelection at its default, a ListView that lacks focus does not
                    ' show its selection. Focusing first lets the first size show as
                    ' highlighted. It also means the arrow keys then move through the sizes
                    ' rather than the fittings.
                    ListView2.Focus()
                    ' Setting Selected raises ListView2's selection-change events, so any
                    ' handlers attached to them run here against the freshly filled list. The
                    ' smallest branch adds two sizes, so Items(0) always exists in the shown
                    ' branches. A branch that added no sizes would throw here, and the error
                    ' would be skipped silently.
                    ListView2.Items(0).Selected = True
                End If

                ' Fitting 1 uses the same 13-size list and the same radio states as fitting 0.
                ' Only the two pictures differ, taken from position 1 of each ImageList.
                If ListView1.FocusedItem.Index = 1 Then
                    ' Grupa_Click fills ListView1 with the five Button1 names from grupe. Position
                    ' 1 is "EVO zasun", and positions 0 to 4 each reach a branch of this block.
                    BROJ_LW1 = 1
                    ' As in fitting 0, this reset comes before ispitaj_boju. The Items(0)
                    ' selection at the end of the branch then writes the same 0 through
                    ' ListView2_SelectedIndexChanged.
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    ' RadioButton6 and RadioButton7 are written with False in every Button1
                    ' branch. So switching to any Button1 fitting disables them, even after a
                    ' Button5 "TT komad" enabled both.
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This takes image 1 of ImageList3. If the list held only one image, the On
                    ' Error Resume Next above would skip the assignment and leave fitting 0's
                    ' picture.
                    PictureBox1.Image = ImageList3.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListZ.Images(ListView1.FocusedItem.Index)
                    Dim strl2 As New ListViewItem
                    ' This removes whatever list ListView2 showed, which may belong to another
                    ' material. Until the Add calls below run, ListView2 has no items.
                    ListView2.Items.Clear() 'TATA
                    ' These are the same 13 entries, in the same order, as fitting 0. For example,
                    ' position 9 is DN 300 under either fitting.
                    strl2 = ListView2.Items.Add("DN 50")
                    strl2 = ListView2.Items.Add("DN 65")
                    strl2 = ListView2.Items.Add("DN 80")
                    strl2 = ListView2.Items.Add("DN 90")
                    strl2 = ListView2.Items.Add("DN 100")
                    strl2 = ListView2.Items.Add("DN 125")
                    strl2 = ListView2.Items.Add("DN 150")
                    strl2 = ListView2.Items.Add("DN 200")
                    strl2 = ListView2.Items.Add("DN 250")
                    strl2 = ListView2.Items.Add("DN 300")
                    strl2 = ListView2.Items.Add("DN 350")
                    strl2 = ListView2.Items.Add("DN 400")
                    ' DN 500 again ends the list at position 12. Fittings 0 and 1 are the only
                    ' Button1 fittings without positions 13 to 15.
                    strl2 = ListView2.Items.Add("DN 500")
                    ListView2.Focus()
                    ' Clear removed every earlier selection, so after this line only item 0 is
                    ' selected. ListView2_SelectedIndexChanged then reads index 0.
                    ListView2.Items(0).Selected = True

                End If

                ' From fitting 2 on, this material's list runs to DN 800. That gives 16
                ' entries, from position 0 (DN 50) to position 15 (DN 800).
                If ListView1.FocusedItem.Index = 2 Then
                    ' Position 2 of Button1's list in grupe is "Okrugli zasun". From here to
                    ' fitting 4, every Button1 branch uses the 16-size series.
                    BROJ_LW1 = 2
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' ImageList3 needs images 0 to 4 for Button1's five entries. This line reads
                    ' image 2.
                    PictureBox1.Image = ImageList3.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListZ.Images(ListView1.FocusedItem.Index)
                    Dim strl3 As New ListViewItem
                    ' Clearing first keeps the positions of the new list starting at 0. Otherwise
                    ' the 16 entries would follow the previous list's items.
                    ListView2.Items.Clear() 'TATA
                    ' Positions 0 to 12 repeat the 13 entries of fittings 0 and 1. A position
                    ' chosen there names the same size here.
                    strl3 = ListView2.Items.Add("DN 50")
                    strl3 = ListView2.Items.Add("DN 65")
                    strl3 = ListView2.Items.Add("DN 80")
                    strl3 = ListView2.Items.Add("DN 90")
                    strl3 = ListView2.Items.Add("DN 100")
                    strl3 = ListView2.Items.Add("DN 125")
                    strl3 = ListView2.Items.Add("DN 150")
                    strl3 = ListView2.Items.Add("DN 200")
                    strl3 = ListView2.Items.Add("DN 250")
                    strl3 = ListView2.Items.Add("DN 300")
                    strl3 = ListView2.Items.Add("DN 350")
                    strl3 = ListView2.Items.Add("DN 400")
                    strl3 = ListView2.Items.Add("DN 500")
                    ' DN 600 is at position 13. That position exists only for Button1 fittings 2,
                    ' 3 and 4.
                    strl3 = ListView2.Items.Add("DN 600")
                    strl3 = ListView2.Items.Add("DN 700")
                    ' DN 800 is at position 15. It is the largest size Button1 lists.
                    strl3 = ListView2.Items.Add("DN 800")
                    ListView2.Focus()
                    ' For a 16-entry list the selection still lands on position 0, DN 50, not on
                    ' any size kept from the previous fitting.
                    ListView2.Items(0).Selected = True
                End If

                ' Fitting 3 repeats fitting 2's 16 sizes. Only BROJ_LW1 and the picture index
                ' change.
                If ListView1.FocusedItem.Index = 3 Then
                    ' Position 3 of Button1's names in grupe is "Ovalni zasun". Only BROJ_LW1 and
                    ' the picture index separate this branch from fitting 2's.
                    BROJ_LW1 = 3
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 3 of ImageList3. The next line reads image 3 of ImageListZ.
                    PictureBox1.Image = ImageList3.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListZ.Images(ListView1.FocusedItem.Index)
                    Dim strl4 As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strl4 = ListView2.Items.Add("DN 50")
                    strl4 = ListView2.Items.Add("DN 65")
                    strl4 = ListView2.Items.Add("DN 80")
                    strl4 = ListView2.Items.Add("DN 90")
                    strl4 = ListView2.Items.Add("DN 100")
                    strl4 = ListView2.Items.Add("DN 125")
                    strl4 = ListView2.Items.Add("DN 150")
                    strl4 = ListView2.Items.Add("DN 200")
                    strl4 = ListView2.Items.Add("DN 250")
                    strl4 = ListView2.Items.Add("DN 300")
                    strl4 = ListView2.Items.Add("DN 350")
                    strl4 = ListView2.Items.Add("DN 400")
                    strl4 = ListView2.Items.Add("DN 500")
                    strl4 = ListView2.Items.Add("DN 600")
                    strl4 = ListView2.Items.Add("DN 700")
                    ' DN 800 again closes the list at position 15.
                    strl4 = ListView2.Items.Add("DN 800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True
                End If

                ' Fitting 4 is the last fitting of this material and repeats the same 16
                ' sizes. After it, the Button3 check runs regardless of what happened here.
                If ListView1.FocusedItem.Index = 4 Then
                    ' "Plosnati zasun" is the fifth and last Button1 name in grupe. After
                    ' Grupa_Click, ListView1 holds no position above 4 for this material.
                    BROJ_LW1 = 4
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 4 of ImageList3. It is the highest index any Button1 branch
                    ' uses.
                    PictureBox1.Image = ImageList3.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListZ.Images(ListView1.FocusedItem.Index)
                    Dim strl5 As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strl5 = ListView2.Items.Add("DN 50")
                    strl5 = ListView2.Items.Add("DN 65")
                    strl5 = ListView2.Items.Add("DN 80")
                    strl5 = ListView2.Items.Add("DN 90")
                    strl5 = ListView2.Items.Add("DN 100")
                    strl5 = ListView2.Items.Add("DN 125")
                    strl5 = ListView2.Items.Add("DN 150")
                    strl5 = ListView2.Items.Add("DN 200")
                    strl5 = ListView2.Items.Add("DN 250")
                    strl5 = ListView2.Items.Add("DN 300")
                    strl5 = ListView2.Items.Add("DN 350")
                    strl5 = ListView2.Items.Add("DN 400")
                    strl5 = ListView2.Items.Add("DN 500")
                    strl5 = ListView2.Items.Add("DN 600")
                    strl5 = ListView2.Items.Add("DN 700")
                    strl5 = ListView2.Items.Add("DN 800")
                    ListView2.Focus()
                    ' This branch is the last one for Button1. The Button3 check that follows does
                    ' nothing unless Button3's flag is also False, which Grupa_Click never leaves
                    ' together with Button1's.
                    ListView2.Items(0).Selected = True
                End If
            End If

            ' Button3 material has eight fittings, 0 to 7, with pictures from ImageList2 and
            ' ImageListPK. This block is checked before Button2. All eight fittings share one
            ' list of 14 sizes from DN 50 to DN 630. That series differs from Button1's: it
            ' has 63, 75, 110, 160, 315 and 355 instead of 65, 80, 100, 150, 300 and 350.
            If Button3.UseVisualStyleBackColor = False Then

                ' Grupa_Click sets UseVisualStyleBackColor to False on the clicked button only, so
                ' after a group click just one material block has work to do. With Button3 active,
                ' ListView1 holds its eight names, and position 0 is "Elektrospojnica".
                If ListView1.FocusedItem.Index = 0 Then
                    ' BROJ_LW1 gets 0 here just as under Button1's first fitting. BROJ_LW1 alone
                    ' therefore does not tell the materials apart; the button whose flag is False
                    ' does.
                    BROJ_LW1 = 0
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This material draws from ImageList2 and ImageListPK, not from Button1's
                    ' ImageList3 and ImageListZ. Image 0 of each list belongs to
                    ' "Elektrospojnica".
                    PictureBox1.Image = ImageList2.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListPK.Images(ListView1.FocusedItem.Index)
                    Dim strl6 As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    ' In this series DN 50 is at position 0, DN 110 at position 4 and DN 630
                    ' at position 13. So the same position gives a different size than under
                    ' Button1, where position 4 is DN 100.
                    strl6 = ListView2.Items.Add("DN 50")
                    ' DN 63 is at position 1, where Button1 has DN 65. DN 75 follows at position
                    ' 2, where Button1 has DN 80.
                    strl6 = ListView2.Items.Add("DN 63")
                    strl6 = ListView2.Items.Add("DN 75")
                    strl6 = ListView2.Items.Add("DN 90")
                    strl6 = ListView2.Items.Add("DN 110")
                    strl6 = ListView2.Items.Add("DN 125")
                    strl6 = ListView2.Items.Add("DN 160")
                    strl6 = ListView2.Items.Add("DN 200")
                    strl6 = ListView2.Items.Add("DN 250")
                    ' DN 315 is at position 9, where Button1 has DN 300. DN 355 at position 10
                    ' likewise faces Button1's DN 350.
                    strl6 = ListView2.Items.Add("DN 315")
                    strl6 = ListView2.Items.Add("DN 355")
                    strl6 = ListView2.Items.Add("DN 400")
                    strl6 = ListView2.Items.Add("DN 500")
                    ' DN 630 at position 13 is this material's largest size. Under Button1's
                    ' longer lists, position 13 is DN 600.
                    strl6 = ListView2.Items.Add("DN 630")
                    ListView2.Focus()
                    ' With 14 entries, the highest valid position here is 13.
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 1 of this material repeats fitting 0's 14 sizes and radio states.
                If ListView1.FocusedItem.Index = 1 Then
                    ' Position 1 of the Button3 names in grupe is "PE Luk 45".
                    BROJ_LW1 = 1
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 1 of ImageList2. PictureBox2 reads image 1 of ImageListPK
                    ' on the next line.
                    PictureBox1.Image = ImageList2.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListPK.Images(ListView1.FocusedItem.Index)
                    Dim strl7 As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strl7 = ListView2.Items.Add("DN 50")
                    strl7 = ListView2.Items.Add("DN 63")
                    strl7 = ListView2.Items.Add("DN 75")
                    strl7 = ListView2.Items.Add("DN 90")
                    strl7 = ListView2.Items.Add("DN 110")
                    strl7 = ListView2.Items.Add("DN 125")
                    strl7 = ListView2.Items.Add("DN 160")
                    strl7 = ListView2.Items.Add("DN 200")
                    strl7 = ListView2.Items.Add("DN 250")
                    strl7 = ListView2.Items.Add("DN 315")
                    strl7 = ListView2.Items.Add("DN 355")
                    strl7 = ListView2.Items.Add("DN 400")
                    strl7 = ListView2.Items.Add("DN 500")
                    strl7 = ListView2.Items.Add("DN 630")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 2 repeats the same 14 sizes. Only the picture index and BROJ_LW1
                ' change.
                If ListView1.FocusedItem.Index = 2 Then
                    ' Position 2 is "PE Luk 90", listed in grupe right after "PE Luk 45".
                    BROJ_LW1 = 2
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' ImageList2 needs images 0 to 7, one per Button3 name. This line reads image
                    ' 2.
                    PictureBox1.Image = ImageList2.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListPK.Images(ListView1.FocusedItem.Index)
                    Dim strl8 As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strl8 = ListView2.Items.Add("DN 50")
                    strl8 = ListView2.Items.Add("DN 63")
                    strl8 = ListView2.Items.Add("DN 75")
                    strl8 = ListView2.Items.Add("DN 90")
                    strl8 = ListView2.Items.Add("DN 110")
                    strl8 = ListView2.Items.Add("DN 125")
                    strl8 = ListView2.Items.Add("DN 160")
                    strl8 = ListView2.Items.Add("DN 200")
                    strl8 = ListView2.Items.Add("DN 250")
                    strl8 = ListView2.Items.Add("DN 315")
                    strl8 = ListView2.Items.Add("DN 355")
                    strl8 = ListView2.Items.Add("DN 400")
                    strl8 = ListView2.Items.Add("DN 500")
                    strl8 = ListView2.Items.Add("DN 630")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 3 repeats the same 14 sizes.
                If ListView1.FocusedItem.Index = 3 Then
                    ' Position 3 is "PE Redukcija". It still gets the single-size list, unlike
                    ' Button5's "FFR komad", which lists size pairs.
                    BROJ_LW1 = 3
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 3 of ImageList2 and, on the next line, image 3 of
                    ' ImageListPK.
                    PictureBox1.Image = ImageList2.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListPK.Images(ListView1.FocusedItem.Index)
                    Dim strl9 As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strl9 = ListView2.Items.Add("DN 50")
                    strl9 = ListView2.Items.Add("DN 63")
                    strl9 = ListView2.Items.Add("DN 75")
                    strl9 = ListView2.Items.Add("DN 90")
                    strl9 = ListView2.Items.Add("DN 110")
                    strl9 = ListView2.Items.Add("DN 125")
                    strl9 = ListView2.Items.Add("DN 160")
                    strl9 = ListView2.Items.Add("DN 200")
                    strl9 = ListView2.Items.Add("DN 250")
                    strl9 = ListView2.Items.Add("DN 315")
                    strl9 = ListView2.Items.Add("DN 355")
                    strl9 = ListView2.Items.Add("DN 400")
                    strl9 = ListView2.Items.Add("DN 500")
                    strl9 = ListView2.Items.Add("DN 630")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 4 is the only fitting of this material that enables RadioButton6.
                ' Its size list is the same as that of its neighbours.
                If ListView1.FocusedItem.Index = 4 Then
                    ' Position 4 is "PE T komad", the fitting of this material that enables
                    ' RadioButton6 a few lines below.
                    BROJ_LW1 = 4
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    ' This is the one line where this material differs from the pattern:
                    ' RadioButton6 is enabled for this fitting only.
                    RadioButton6.Enabled = True
                    ' RadioButton7 stays disabled here. Among all branches, only Button5's "TT
                    ' komad" enables it.
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 4 of ImageList2.
                    PictureBox1.Image = ImageList2.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListPK.Images(ListView1.FocusedItem.Index)
                    Dim strla As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strla = ListView2.Items.Add("DN 50")
                    strla = ListView2.Items.Add("DN 63")
                    strla = ListView2.Items.Add("DN 75")
                    strla = ListView2.Items.Add("DN 90")
                    strla = ListView2.Items.Add("DN 110")
                    strla = ListView2.Items.Add("DN 125")
                    strla = ListView2.Items.Add("DN 160")
                    strla = ListView2.Items.Add("DN 200")
                    strla = ListView2.Items.Add("DN 250")
                    strla = ListView2.Items.Add("DN 315")
                    strla = ListView2.Items.Add("DN 355")
                    strla = ListView2.Items.Add("DN 400")
                    strla = ListView2.Items.Add("DN 500")
                    strla = ListView2.Items.Add("DN 630")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 5 goes back to RadioButton6 disabled, with the same 14 sizes.
                If ListView1.FocusedItem.Index = 5 Then
                    ' Position 5 is "PE Tuljak". Coming from "PE T komad", RadioButton6 turns
                    ' disabled again here.
                    BROJ_LW1 = 5
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 5 of ImageList2 and ImageListPK.
                    PictureBox1.Image = ImageList2.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListPK.Images(ListView1.FocusedItem.Index)
                    Dim strlb As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strlb = ListView2.Items.Add("DN 50")
                    strlb = ListView2.Items.Add("DN 63")
                    strlb = ListView2.Items.Add("DN 75")
                    strlb = ListView2.Items.Add("DN 90")
                    strlb = ListView2.Items.Add("DN 110")
                    strlb = ListView2.Items.Add("DN 125")
                    strlb = ListView2.Items.Add("DN 160")
                    strlb = ListView2.Items.Add("DN 200")
                    strlb = ListView2.Items.Add("DN 250")
                    strlb = ListView2.Items.Add("DN 315")
                    strlb = ListView2.Items.Add("DN 355")
                    strlb = ListView2.Items.Add("DN 400")
                    strlb = ListView2.Items.Add("DN 500")
                    strlb = ListView2.Items.Add("DN 630")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 6 uses the same 14 sizes, with RadioButton6 and RadioButton7
                ' disabled.
                If ListView1.FocusedItem.Index = 6 Then
                    ' Position 6 is "PE Tuljak s prirubnicom".
                    BROJ_LW1 = 6
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 6 of ImageList2.
                    PictureBox1.Image = ImageList2.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListPK.Images(ListView1.FocusedItem.Index)
                    Dim strlc As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strlc = ListView2.Items.Add("DN 50")
                    strlc = ListView2.Items.Add("DN 63")
                    strlc = ListView2.Items.Add("DN 75")
                    strlc = ListView2.Items.Add("DN 90")
                    strlc = ListView2.Items.Add("DN 110")
                    strlc = ListView2.Items.Add("DN 125")
                    strlc = ListView2.Items.Add("DN 160")
                    strlc = ListView2.Items.Add("DN 200")
                    strlc = ListView2.Items.Add("DN 250")
                    strlc = ListView2.Items.Add("DN 315")
                    strlc = ListView2.Items.Add("DN 355")
                    strlc = ListView2.Items.Add("DN 400")
                    strlc = ListView2.Items.Add("DN 500")
                    strlc = ListView2.Items.Add("DN 630")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 7 is the last fitting of this material. A higher focused index
                ' matches nothing here and falls through to the Button2 check.
                If ListView1.FocusedItem.Index = 7 Then
                    ' "Prirubnica" is the eighth and last Button3 name in grupe. After Grupa_Click
                    ' no ListView1 position above 7 exists for this material.
                    BROJ_LW1 = 7
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 7 of ImageList2, the highest index used for this material.
                    PictureBox1.Image = ImageList2.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListPK.Images(ListView1.FocusedItem.Index)
                    Dim strld As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strld = ListView2.Items.Add("DN 50")
                    strld = ListView2.Items.Add("DN 63")
                    strld = ListView2.Items.Add("DN 75")
                    strld = ListView2.Items.Add("DN 90")
                    strld = ListView2.Items.Add("DN 110")
                    strld = ListView2.Items.Add("DN 125")
                    strld = ListView2.Items.Add("DN 160")
                    strld = ListView2.Items.Add("DN 200")
                    strld = ListView2.Items.Add("DN 250")
                    strld = ListView2.Items.Add("DN 315")
                    strld = ListView2.Items.Add("DN 355")
                    strld = ListView2.Items.Add("DN 400")
                    strld = ListView2.Items.Add("DN 500")
                    strld = ListView2.Items.Add("DN 630")
                    ListView2.Focus()
                    ' The selection lands on DN 50 at position 0.
                    ListView2.Items(0).Selected = True

                End If

            End If

            ' Button2 is checked after Button3, so if both flags were False, the lists and
            ' pictures set here would replace those set for Button3. This material has three
            ' fittings, 0 to 2, with pictures from ImageList5 and ImageListV. Fitting 0 lists
            ' 16 sizes from DN 200 to DN 1800, including DN 450, which no other material
            ' lists.
            If Button2.UseVisualStyleBackColor = False Then

                ' With Button2 active, ListView1 holds three names from grupe: "Leptirasti
                ' zatvarac", "Nepovratni ventil" and "Povratni ventil". Position 0 is the first of
                ' these.
                If ListView1.FocusedItem.Index = 0 Then
                    ' Under Button2, BROJ_LW1 only ever takes 0, 1 or 2.
                    BROJ_LW1 = 0
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' Button2 draws from ImageList5 and ImageListV. Image 0 of each belongs to
                    ' "Leptirasti zatvarac".
                    PictureBox1.Image = ImageList5.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListV.Images(ListView1.FocusedItem.Index)
                    Dim stre As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    ' This list starts at DN 200, not DN 50, so position 0 here is DN 200. The
                    ' selection at the end of the branch picks DN 200 first.
                    stre = ListView2.Items.Add("DN 200")
                    ' DN 250 is at position 1. Every Button2 list starts with the same pair, DN
                    ' 200 and DN 250.
                    stre = ListView2.Items.Add("DN 250")
                    stre = ListView2.Items.Add("DN 300")
                    stre = ListView2.Items.Add("DN 350")
                    stre = ListView2.Items.Add("DN 400")
                    ' DN 450 is at position 5. Because of it, DN 500 sits at position 6 here, but
                    ' at position 12 in Button1's lists.
                    stre = ListView2.Items.Add("DN 450")
                    stre = ListView2.Items.Add("DN 500")
                    stre = ListView2.Items.Add("DN 600")
                    stre = ListView2.Items.Add("DN 700")
                    stre = ListView2.Items.Add("DN 800")
                    stre = ListView2.Items.Add("DN 900")
                    ' DN 1000 is at position 11. After it the series steps by 200 through DN 1200,
                    ' 1400 and 1600.
                    stre = ListView2.Items.Add("DN 1000")
                    stre = ListView2.Items.Add("DN 1200")
                    stre = ListView2.Items.Add("DN 1400")
                    stre = ListView2.Items.Add("DN 1600")
                    ' DN 1800 is at position 15, the top of this list. Button5 and Button6 lists
                    ' also reach DN 1800, but at position 17.
                    stre = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 1 lists only the first 10 sizes of fitting 0's list, DN 200 to DN
                ' 800. Positions 0 to 9 give the same sizes as in fitting 0, and position 10
                ' and above do not exist here.
                If ListView1.FocusedItem.Index = 1 Then
                    ' Position 1 of the Button2 names is "Nepovratni ventil".
                    BROJ_LW1 = 1
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 1 of ImageList5. PictureBox2 reads image 1 of ImageListV on
                    ' the next line.
                    PictureBox1.Image = ImageList5.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListV.Images(ListView1.FocusedItem.Index)
                    Dim strle As New ListViewItem

                    ' Clearing is needed here even when the previous fitting was Button2 fitting
                    ' 0. That list had 16 entries and this one has 10.
                    ListView2.Items.Clear() 'TATA 
                    ' Positions 0 to 9 repeat the first ten entries of fitting 0, from DN 200 to
                    ' DN 800.
                    strle = ListView2.Items.Add("DN 200")
                    strle = ListView2.Items.Add("DN 250")
                    strle = ListView2.Items.Add("DN 300")
                    strle = ListView2.Items.Add("DN 350")
                    strle = ListView2.Items.Add("DN 400")
                    strle = ListView2.Items.Add("DN 450")
                    strle = ListView2.Items.Add("DN 500")
                    strle = ListView2.Items.Add("DN 600")
                    strle = ListView2.Items.Add("DN 700")
                    ' DN 800 at position 9 is the last entry. Positions 10 to 15, valid under
                    ' fitting 0, have no item here.
                    strle = ListView2.Items.Add("DN 800")

                    ListView2.Focus()
                    ' The selection again lands on DN 200, the smallest size Button2 lists.
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 2 lists the same 10 sizes as fitting 1, DN 200 to DN 800.
                If ListView1.FocusedItem.Index = 2 Then
                    ' "Povratni ventil" is the third and last Button2 name. After Grupa_Click no
                    ' ListView1 position above 2 exists for this material.
                    BROJ_LW1 = 2
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 2 of ImageList5, the highest index Button2 uses.
                    PictureBox1.Image = ImageList5.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListV.Images(ListView1.FocusedItem.Index)
                    Dim strlf As New ListViewItem

                    ListView2.Items.Clear() 'TATA 
                    strlf = ListView2.Items.Add("DN 200")
                    strlf = ListView2.Items.Add("DN 250")
                    strlf = ListView2.Items.Add("DN 300")
                    strlf = ListView2.Items.Add("DN 350")
                    strlf = ListView2.Items.Add("DN 400")
                    strlf = ListView2.Items.Add("DN 450")
                    strlf = ListView2.Items.Add("DN 500")
                    strlf = ListView2.Items.Add("DN 600")
                    strlf = ListView2.Items.Add("DN 700")
                    ' The list again ends with DN 800 at position 9.
                    strlf = ListView2.Items.Add("DN 800")

                    ListView2.Focus()
                    ' The selection lands on DN 200.
                    ListView2.Items(0).Selected = True

                End If
            End If

            ' Button4 material has two fittings, 0 and 1. Both picture boxes take their image
            ' from ImageListH at the same index, so they show the same image. A focused index
            ' above 1 matches no branch.
            If Button4.UseVisualStyleBackColor = False Then

                ' With Button4 active, ListView1 holds the two names "Nadzemni hidrant" and
                ' "Podzemni hidrant". Position 0 is the first.
                If ListView1.FocusedItem.Index = 0 Then
                    BROJ_LW1 = 0
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' Both picture boxes read from ImageListH. It therefore needs just two images,
                    ' one per Button4 name.
                    PictureBox1.Image = ImageListH.Images(ListView1.FocusedItem.Index)
                    ' This is the same image as PictureBox1's, read from the same list at the same
                    ' index.
                    PictureBox2.Image = ImageListH.Images(ListView1.FocusedItem.Index)
                    Dim strlg As New ListViewItem
                    ListView2.Items.Clear() 'TATA 
                    ' These labels start with "NO", not "DN". Any code that reads the size
                    ' from the item text has to accept both prefixes. With only two entries,
                    ' positions 0 and 1 are NO 80 and NO 100.
                    strlg = ListView2.Items.Add("NO 80")
                    ' NO 100 sits at position 1, the highest valid position for Button4.
                    strlg = ListView2.Items.Add("NO 100")

                    ListView2.Focus()
                    ' The selection lands on NO 80.
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 1 has the same two sizes and the same single-list pictures as
                ' fitting 0.
                If ListView1.FocusedItem.Index = 1 Then
                    ' Position 1 is "Podzemni hidrant", the last Button4 name in grupe.
                    BROJ_LW1 = 1
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 1 of ImageListH. The next line reads it again for
                    ' PictureBox2.
                    PictureBox1.Image = ImageListH.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListH.Images(ListView1.FocusedItem.Index)
                    Dim strlh As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    ' The same two labels as fitting 0, with NO 80 at position 0.
                    strlh = ListView2.Items.Add("NO 80")
                    strlh = ListView2.Items.Add("NO 100")

                    ListView2.Focus()
                    ' The selection lands on NO 80.
                    ListView2.Items(0).Selected = True

                End If
            End If

            ' Button5 material has twelve fittings, 0 to 11, with pictures from ImageList1 and
            ' ImageListFP. Fittings 0 to 6 share one list of 18 sizes, DN 80 to DN 1800, which
            ' steps from DN 300 straight to DN 400 and from DN 1000 to DN 1200. Fittings 7 and
            ' 10 list size pairs. Fittings 8, 9 and 11 use shorter single-size lists.
            If Button5.UseVisualStyleBackColor = False Then

                ' With Button5 active, ListView1 holds twelve names. Position 0 is "ALK".
                ' Button6's list also starts with "ALK", but that entry gets a different size list
                ' and different pictures.
                If ListView1.FocusedItem.Index = 0 Then
                    ' BROJ_LW1 runs from 0 to 11 under Button5. Values 0 to 6 share the 18-size
                    ' list below.
                    BROJ_LW1 = 0
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' Button5 draws from ImageList1 and ImageListFP. Image 0 of each belongs to
                    ' this "ALK".
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)
                    Dim strli As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    ' In this 18-entry list DN 80 is at position 0, DN 400 at 7, DN 1000 at 13
                    ' and DN 1800 at 17.
                    strli = ListView2.Items.Add("DN 80")
                    ' DN 100 is at position 1, while DN 80 is at position 0. Under Button1, DN 80
                    ' is at position 2.
                    strli = ListView2.Items.Add("DN 100")
                    strli = ListView2.Items.Add("DN 125")
                    strli = ListView2.Items.Add("DN 150")
                    strli = ListView2.Items.Add("DN 200")
                    strli = ListView2.Items.Add("DN 250")
                    strli = ListView2.Items.Add("DN 300")
                    ' DN 400 is at position 7, right after DN 300 at position 6. The series has no
                    ' DN 350.
                    strli = ListView2.Items.Add("DN 400")
                    strli = ListView2.Items.Add("DN 500")
                    strli = ListView2.Items.Add("DN 600")
                    strli = ListView2.Items.Add("DN 700")
                    strli = ListView2.Items.Add("DN 800")
                    strli = ListView2.Items.Add("DN 900")
                    strli = ListView2.Items.Add("DN 1000")
                    ' DN 1200 is at position 14, the last position that Button5's 15-size lists
                    ' for fittings 8 and 9 share with this one.
                    strli = ListView2.Items.Add("DN 1200")
                    strli = ListView2.Items.Add("DN 1400")
                    strli = ListView2.Items.Add("DN 1600")
                    ' DN 1800 is at position 17, the last of the 18.
                    strli = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ' The selection lands on DN 80, Button5's smallest single size.
                    ListView2.Items(0).Selected = True
                End If

                ' Fitting 1 repeats fitting 0's 18 sizes and radio states.
                If ListView1.FocusedItem.Index = 1 Then
                    ' Position 1 of the Button5 names in grupe is "F komad".
                    BROJ_LW1 = 1
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 1 of ImageList1.
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)
                    Dim strlj As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strlj = ListView2.Items.Add("DN 80")
                    strlj = ListView2.Items.Add("DN 100")
                    strlj = ListView2.Items.Add("DN 125")
                    strlj = ListView2.Items.Add("DN 150")
                    strlj = ListView2.Items.Add("DN 200")
                    strlj = ListView2.Items.Add("DN 250")
                    strlj = ListView2.Items.Add("DN 300")
                    strlj = ListView2.Items.Add("DN 400")
                    strlj = ListView2.Items.Add("DN 500")
                    strlj = ListView2.Items.Add("DN 600")
                    strlj = ListView2.Items.Add("DN 700")
                    strlj = ListView2.Items.Add("DN 800")
                    strlj = ListView2.Items.Add("DN 900")
                    strlj = ListView2.Items.Add("DN 1000")
                    strlj = ListView2.Items.Add("DN 1200")
                    strlj = ListView2.Items.Add("DN 1400")
                    strlj = ListView2.Items.Add("DN 1600")
                    strlj = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ' The selection lands on DN 80.
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 2 repeats the same 18 sizes.
                If ListView1.FocusedItem.Index = 2 Then
                    ' Position 2 is "FF komad".
                    BROJ_LW1 = 2
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 2 of ImageList1 and, on the next line, of ImageListFP.
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)
                    Dim strlk As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strlk = ListView2.Items.Add("DN 80")
                    strlk = ListView2.Items.Add("DN 100")
                    strlk = ListView2.Items.Add("DN 125")
                    strlk = ListView2.Items.Add("DN 150")
                    strlk = ListView2.Items.Add("DN 200")
                    strlk = ListView2.Items.Add("DN 250")
                    strlk = ListView2.Items.Add("DN 300")
                    strlk = ListView2.Items.Add("DN 400")
                    strlk = ListView2.Items.Add("DN 500")
                    strlk = ListView2.Items.Add("DN 600")
                    strlk = ListView2.Items.Add("DN 700")
                    strlk = ListView2.Items.Add("DN 800")
                    strlk = ListView2.Items.Add("DN 900")
                    strlk = ListView2.Items.Add("DN 1000")
                    strlk = ListView2.Items.Add("DN 1200")
                    strlk = ListView2.Items.Add("DN 1400")
                    strlk = ListView2.Items.Add("DN 1600")
                    strlk = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 3 repeats the same 18 sizes.
                If ListView1.FocusedItem.Index = 3 Then
                    ' Position 3 is "FFK 11 komad", the first of four "FFK" names at positions 3
                    ' to 6.
                    BROJ_LW1 = 3
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 3 of ImageList1.
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)
                    Dim strll As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strll = ListView2.Items.Add("DN 80")
                    strll = ListView2.Items.Add("DN 100")
                    strll = ListView2.Items.Add("DN 125")
                    strll = ListView2.Items.Add("DN 150")
                    strll = ListView2.Items.Add("DN 200")
                    strll = ListView2.Items.Add("DN 250")
                    strll = ListView2.Items.Add("DN 300")
                    strll = ListView2.Items.Add("DN 400")
                    strll = ListView2.Items.Add("DN 500")
                    strll = ListView2.Items.Add("DN 600")
                    strll = ListView2.Items.Add("DN 700")
                    strll = ListView2.Items.Add("DN 800")
                    strll = ListView2.Items.Add("DN 900")
                    strll = ListView2.Items.Add("DN 1000")
                    strll = ListView2.Items.Add("DN 1200")
                    strll = ListView2.Items.Add("DN 1400")
                    strll = ListView2.Items.Add("DN 1600")
                    strll = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 4 repeats the same 18 sizes.
                If ListView1.FocusedItem.Index = 4 Then
                    ' Position 4 is "FFK 22 komad".
                    BROJ_LW1 = 4
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 4 of ImageList1.
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)
                    Dim strlm As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strlm = ListView2.Items.Add("DN 80")
                    strlm = ListView2.Items.Add("DN 100")
                    strlm = ListView2.Items.Add("DN 125")
                    strlm = ListView2.Items.Add("DN 150")
                    strlm = ListView2.Items.Add("DN 200")
                    strlm = ListView2.Items.Add("DN 250")
                    strlm = ListView2.Items.Add("DN 300")
                    strlm = ListView2.Items.Add("DN 400")
                    strlm = ListView2.Items.Add("DN 500")
                    strlm = ListView2.Items.Add("DN 600")
                    strlm = ListView2.Items.Add("DN 700")
                    strlm = ListView2.Items.Add("DN 800")
                    strlm = ListView2.Items.Add("DN 900")
                    strlm = ListView2.Items.Add("DN 1000")
                    strlm = ListView2.Items.Add("DN 1200")
                    strlm = ListView2.Items.Add("DN 1400")
                    strlm = ListView2.Items.Add("DN 1600")
                    strlm = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 5 repeats the same 18 sizes.
                If ListView1.FocusedItem.Index = 5 Then
                    ' Position 5 is "FFK 30 komad".
                    BROJ_LW1 = 5
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 5 of ImageList1.
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)
                    Dim strln As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strln = ListView2.Items.Add("DN 80")
                    strln = ListView2.Items.Add("DN 100")
                    strln = ListView2.Items.Add("DN 125")
                    strln = ListView2.Items.Add("DN 150")
                    strln = ListView2.Items.Add("DN 200")
                    strln = ListView2.Items.Add("DN 250")
                    strln = ListView2.Items.Add("DN 300")
                    strln = ListView2.Items.Add("DN 400")
                    strln = ListView2.Items.Add("DN 500")
                    strln = ListView2.Items.Add("DN 600")
                    strln = ListView2.Items.Add("DN 700")
                    strln = ListView2.Items.Add("DN 800")
                    strln = ListView2.Items.Add("DN 900")
                    strln = ListView2.Items.Add("DN 1000")
                    strln = ListView2.Items.Add("DN 1200")
                    strln = ListView2.Items.Add("DN 1400")
                    strln = ListView2.Items.Add("DN 1600")
                    strln = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 6 repeats the same 18 sizes. Its strla is a different variable from
                ' the strla in the Button3 block, because each is scoped to its own If.
                If ListView1.FocusedItem.Index = 6 Then
                    ' Position 6 is "FFK 45 komad", the last Button5 fitting with the 18-size
                    ' list.
                    BROJ_LW1 = 6
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 6 of ImageList1.
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)
                    Dim strla As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strla = ListView2.Items.Add("DN 80")
                    strla = ListView2.Items.Add("DN 100")
                    strla = ListView2.Items.Add("DN 125")
                    strla = ListView2.Items.Add("DN 150")
                    strla = ListView2.Items.Add("DN 200")
                    strla = ListView2.Items.Add("DN 250")
                    strla = ListView2.Items.Add("DN 300")
                    strla = ListView2.Items.Add("DN 400")
                    strla = ListView2.Items.Add("DN 500")
                    strla = ListView2.Items.Add("DN 600")
                    strla = ListView2.Items.Add("DN 700")
                    strla = ListView2.Items.Add("DN 800")
                    strla = ListView2.Items.Add("DN 900")
                    strla = ListView2.Items.Add("DN 1000")
                    strla = ListView2.Items.Add("DN 1200")
                    strla = ListView2.Items.Add("DN 1400")
                    strla = ListView2.Items.Add("DN 1600")
                    strla = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 7 lists size pairs instead of single sizes, and it keeps
                ' RadioButton6 disabled.
                If ListView1.FocusedItem.Index = 7 Then
                    ' Position 7 is "FFR komad", the first Button5 fitting whose list holds size
                    ' pairs.
                    BROJ_LW1 = 7
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 7 of ImageList1.
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)
                    Dim strlo As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    ' Each entry names two sizes joined by "x", with the larger one first, for
                    ' example DN 80x50. This list has 39 entries, from DN 80x50 at position 0
                    ' to DN 1600x1400 at position 38. No pair here has two equal sizes.
                    strlo = ListView2.Items.Add("DN 80x50")
                    ' DN 80x65 is at position 1. DN 100x50 follows at position 2, so each first
                    ' size takes as many positions as it has pairs.
                    strlo = ListView2.Items.Add("DN 80x65")
                    strlo = ListView2.Items.Add("DN 100x50")
                    strlo = ListView2.Items.Add("DN 100x65")
                    strlo = ListView2.Items.Add("DN 100x80")
                    strlo = ListView2.Items.Add("DN 125x50")
                    strlo = ListView2.Items.Add("DN 125x80")
                    ' DN 125x100 is at position 7. The 125 group has no DN 125x65, so it holds
                    ' three pairs, not four.
                    strlo = ListView2.Items.Add("DN 125x100")
                    strlo = ListView2.Items.Add("DN 150x80")
                    strlo = ListView2.Items.Add("DN 150x100")
                    strlo = ListView2.Items.Add("DN 150x125")
                    strlo = ListView2.Items.Add("DN 200x80")
                    strlo = ListView2.Items.Add("DN 200x100")
                    strlo = ListView2.Items.Add("DN 200x125")
                    strlo = ListView2.Items.Add("DN 200x150")
                    strlo = ListView2.Items.Add("DN 250x125")
                    strlo = ListView2.Items.Add("DN 250x150")
                    strlo = ListView2.Items.Add("DN 250x200")
                    strlo = ListView2.Items.Add("DN 300x150")
                    strlo = ListView2.Items.Add("DN 300x200")
                    strlo = ListView2.Items.Add("DN 300x250")
                    strlo = ListView2.Items.Add("DN 400x200")
                    strlo = ListView2.Items.Add("DN 400x250")
                    strlo = ListView2.Items.Add("DN 400x300")
                    ' DN 500x400 is at position 24. It is the only pair here whose first size is
                    ' DN 500.
                    strlo = ListView2.Items.Add("DN 500x400")
                    strlo = ListView2.Items.Add("DN 600x400")
                    strlo = ListView2.Items.Add("DN 600x500")
                    strlo = ListView2.Items.Add("DN 700x500")
                    strlo = ListView2.Items.Add("DN 700x600")
                    strlo = ListView2.Items.Add("DN 800x600")
                    strlo = ListView2.Items.Add("DN 800x700")
                    strlo = ListView2.Items.Add("DN 900x700")
                    strlo = ListView2.Items.Add("DN 900x800")
                    strlo = ListView2.Items.Add("DN 1000x800")
                    strlo = ListView2.Items.Add("DN 1000x900")
                    strlo = ListView2.Items.Add("DN 1200x1000")
                    strlo = ListView2.Items.Add("DN 1400x1200")
                    strlo = ListView2.Items.Add("DN 1600x1200")
                    ' DN 1600x1400 closes the list at position 38. Fitting 10 holds these same 39
                    ' pairs plus 16 equal-size pairs.
                    strlo = ListView2.Items.Add("DN 1600x1400")
                    ListView2.Focus()
                    ' The selection lands on DN 80x50.
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 8 enables RadioButton6 and lists 15 sizes from DN 80 to DN 1200.
                ' Positions 0 to 14 match positions 0 to 14 of fittings 0 to 6.
                If ListView1.FocusedItem.Index = 8 Then
                    ' Position 8 is "N komad". Coming from fittings 0 to 7, it is the first
                    ' Button5 branch that enables RadioButton6.
                    BROJ_LW1 = 8
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = True
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 8 of ImageList1.
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)
                    Dim strlp As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strlp = ListView2.Items.Add("DN 80")
                    strlp = ListView2.Items.Add("DN 100")
                    strlp = ListView2.Items.Add("DN 125")
                    strlp = ListView2.Items.Add("DN 150")
                    strlp = ListView2.Items.Add("DN 200")
                    strlp = ListView2.Items.Add("DN 250")
                    strlp = ListView2.Items.Add("DN 300")
                    strlp = ListView2.Items.Add("DN 400")
                    strlp = ListView2.Items.Add("DN 500")
                    strlp = ListView2.Items.Add("DN 600")
                    strlp = ListView2.Items.Add("DN 700")
                    strlp = ListView2.Items.Add("DN 800")
                    strlp = ListView2.Items.Add("DN 900")
                    strlp = ListView2.Items.Add("DN 1000")
                    ' DN 1200 ends the list at position 14. Positions 15 to 17, valid for fittings
                    ' 0 to 6, have no item here.
                    strlp = ListView2.Items.Add("DN 1200")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 9 has the same 15 sizes as fitting 8, but RadioButton6 stays
                ' disabled.
                If ListView1.FocusedItem.Index = 9 Then
                    ' Position 9 is "Q komad".
                    BROJ_LW1 = 9
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 9 of ImageList1.
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)
                    Dim strlr As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strlr = ListView2.Items.Add("DN 80")
                    strlr = ListView2.Items.Add("DN 100")
                    strlr = ListView2.Items.Add("DN 125")
                    strlr = ListView2.Items.Add("DN 150")
                    strlr = ListView2.Items.Add("DN 200")
                    strlr = ListView2.Items.Add("DN 250")
                    strlr = ListView2.Items.Add("DN 300")
                    strlr = ListView2.Items.Add("DN 400")
                    strlr = ListView2.Items.Add("DN 500")
                    strlr = ListView2.Items.Add("DN 600")
                    strlr = ListView2.Items.Add("DN 700")
                    strlr = ListView2.Items.Add("DN 800")
                    strlr = ListView2.Items.Add("DN 900")
                    strlr = ListView2.Items.Add("DN 1000")
                    strlr = ListView2.Items.Add("DN 1200")
                    ListView2.Focus()
                    ' The selection lands on DN 80.
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 10 enables RadioButton6 and lists 55 pairs. For most first sizes,
                ' the list also includes the pair with two equal sizes, such as DN 100x100 or
                ' DN 1600x1600.
                If ListView1.FocusedItem.Index = 10 Then
                    ' Position 10 is "T komad". Its list holds all 39 pairs of "FFR komad" plus 16
                    ' equal-size pairs, 55 in all.
                    BROJ_LW1 = 10
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = True
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 10 of ImageList1.
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)
                    Dim strls As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    ' The order here is taken exactly as written, not sorted numerically. For
                    ' example, DN 100x100 is at position 4 and DN 100x80 at position 5.
                    ' Position, not size value, identifies each entry.
                    strls = ListView2.Items.Add("DN 80x50")
                    strls = ListView2.Items.Add("DN 80x65")
                    strls = ListView2.Items.Add("DN 100x50")
                    strls = ListView2.Items.Add("DN 100x65")
                    ' DN 100x100 comes before DN 100x80. So a position taken from fitting 7's list
                    ' names a different pair here: position 4 is DN 100x80 there and DN 100x100
                    ' here.
                    strls = ListView2.Items.Add("DN 100x100")
                    strls = ListView2.Items.Add("DN 100x80")
                    strls = ListView2.Items.Add("DN 125x50")
                    strls = ListView2.Items.Add("DN 125x80")
                    strls = ListView2.Items.Add("DN 125x100")
                    ' DN 125x125 is at position 9. From DN 100 to DN 1600, each first size ends
                    ' its group with its equal pair, except DN 100, whose equal pair comes before
                    ' DN 100x80.
                    strls = ListView2.Items.Add("DN 125x125")
                    strls = ListView2.Items.Add("DN 150x80")
                    strls = ListView2.Items.Add("DN 150x100")
                    strls = ListView2.Items.Add("DN 150x125")
                    strls = ListView2.Items.Add("DN 150x150")
                    strls = ListView2.Items.Add("DN 200x80")
                    strls = ListView2.Items.Add("DN 200x100")
                    strls = ListView2.Items.Add("DN 200x125")
                    strls = ListView2.Items.Add("DN 200x150")
                    strls = ListView2.Items.Add("DN 200x200")
                    strls = ListView2.Items.Add("DN 250x125")
                    strls = ListView2.Items.Add("DN 250x150")
                    strls = ListView2.Items.Add("DN 250x200")
                    strls = ListView2.Items.Add("DN 250x250")
                    strls = ListView2.Items.Add("DN 300x150")
                    strls = ListView2.Items.Add("DN 300x200")
                    strls = ListView2.Items.Add("DN 300x250")
                    strls = ListView2.Items.Add("DN 300x300")
                    strls = ListView2.Items.Add("DN 400x200")
                    strls = ListView2.Items.Add("DN 400x250")
                    strls = ListView2.Items.Add("DN 400x300")
                    strls = ListView2.Items.Add("DN 400x400")
                    strls = ListView2.Items.Add("DN 500x400")
                    ' DN 500x500 is at position 32, straight after DN 500x400.
                    strls = ListView2.Items.Add("DN 500x500")
                    strls = ListView2.Items.Add("DN 600x400")
                    strls = ListView2.Items.Add("DN 600x500")
                    strls = ListView2.Items.Add("DN 600x600")
                    strls = ListView2.Items.Add("DN 700x500")
                    strls = ListView2.Items.Add("DN 700x600")
                    strls = ListView2.Items.Add("DN 700x700")
                    strls = ListView2.Items.Add("DN 800x600")
                    strls = ListView2.Items.Add("DN 800x700")
                    strls = ListView2.Items.Add("DN 800x800")
                    strls = ListView2.Items.Add("DN 900x700")
                    strls = ListView2.Items.Add("DN 900x800")
                    strls = ListView2.Items.Add("DN 900x900")
                    strls = ListView2.Items.Add("DN 1000x800")
                    strls = ListView2.Items.Add("DN 1000x900")
                    strls = ListView2.Items.Add("DN 1000x1000")
                    strls = ListView2.Items.Add("DN 1200x1000")
                    strls = ListView2.Items.Add("DN 1200x1200")
                    strls = ListView2.Items.Add("DN 1400x1200")
                    strls = ListView2.Items.Add("DN 1400x1400")
                    strls = ListView2.Items.Add("DN 1600x1200")
                    strls = ListView2.Items.Add("DN 1600x1400")
                    ' DN 1600x1600 closes the list at position 54.
                    strls = ListView2.Items.Add("DN 1600x1600")
                    ListView2.Focus()
                    ' The selection lands on DN 80x50, the same first entry as fitting 7.
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 11 is the only branch in the whole handler that enables both
                ' RadioButton6 and RadioButton7. It lists 7 sizes, DN 80 to DN 300, at
                ' positions 0 to 6.
                If ListView1.FocusedItem.Index = 11 Then
                    ' Position 11 is "TT komad", the last Button5 name in grupe. After Grupa_Click
                    ' no higher position exists for this material.
                    BROJ_LW1 = 11
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    ' With RadioButton6 already enabled by the line above, this branch leaves all
                    ' five radio buttons, RadioButton3 to RadioButton7, enabled.
                    RadioButton6.Enabled = True
                    RadioButton7.Enabled = True
                    ispitaj_boju()
                    ' This reads image 11 of ImageList1, the highest index Button5 uses.
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)
                    Dim strlt As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strlt = ListView2.Items.Add("DN 80")
                    strlt = ListView2.Items.Add("DN 100")
                    strlt = ListView2.Items.Add("DN 125")
                    strlt = ListView2.Items.Add("DN 150")
                    strlt = ListView2.Items.Add("DN 200")
                    strlt = ListView2.Items.Add("DN 250")
                    ' DN 300 ends the list at position 6. It has the shortest size list of any
                    ' Button5 fitting.
                    strlt = ListView2.Items.Add("DN 300")
                    ListView2.Focus()
                    ' The selection lands on DN 80.
                    ListView2.Items(0).Selected = True

                End If
            End If



            ' Button6 is the last material block. If its flag is False together with another
            ' one, its pictures, sizes and radio states are what remain. It has thirteen
            ' fittings, 0 to 12, with pictures from ImageList4 and ImageListFK.
            If Button6.UseVisualStyleBackColor = False Then

                ' With Button6 active, ListView1 holds thirteen names, the most of any group.
                ' Position 0 is "ALK".
                If ListView1.FocusedItem.Index = 0 Then
                    ' BROJ_LW1 runs from 0 to 12 under Button6, one step further than under any
                    ' other material.
                    BROJ_LW1 = 0
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' Button6 draws from ImageList4 and ImageListFK. Image 0 here belongs to this
                    ' material's "ALK", not to Button5's.
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim strlu As New ListViewItem
                    ' As in the other branches, clearing before the Add calls keeps DN 80 at
                    ' position 0.
                    ListView2.Items.Clear()
                    ' Fitting 0 lists 9 sizes, from DN 80 at position 0 to DN 500 at position
                    ' 8.
                    strlu = ListView2.Items.Add("DN 80")
                    ' DN 100 is at position 1. Positions 0 to 8 match the first nine entries of
                    ' Button5's 18-size list.
                    strlu = ListView2.Items.Add("DN 100")
                    strlu = ListView2.Items.Add("DN 125")
                    strlu = ListView2.Items.Add("DN 150")
                    strlu = ListView2.Items.Add("DN 200")
                    strlu = ListView2.Items.Add("DN 250")
                    strlu = ListView2.Items.Add("DN 300")
                    strlu = ListView2.Items.Add("DN 400")
                    ' DN 500 is at position 8. Button5's "ALK" goes on to DN 1800, while this
                    ' "ALK" stops here.
                    strlu = ListView2.Items.Add("DN 500")
                    ListView2.Focus()
                    ' The selection lands on DN 80.
                    ListView2.Items(0).Selected = True

                End If

                ' Fittings 1 and 2 list 18 sizes, DN 80 to DN 1800, in the same order as
                ' Button5's straight fittings.
                If ListView1.FocusedItem.Index = 1 Then
                    ' Position 1 of the Button6 names is "Cijev".
                    BROJ_LW1 = 1
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 1 of ImageList4.
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim strlv As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strlv = ListView2.Items.Add("DN 80")
                    strlv = ListView2.Items.Add("DN 100")
                    strlv = ListView2.Items.Add("DN 125")
                    strlv = ListView2.Items.Add("DN 150")
                    strlv = ListView2.Items.Add("DN 200")
                    strlv = ListView2.Items.Add("DN 250")
                    strlv = ListView2.Items.Add("DN 300")
                    strlv = ListView2.Items.Add("DN 400")
                    strlv = ListView2.Items.Add("DN 500")
                    strlv = ListView2.Items.Add("DN 600")
                    strlv = ListView2.Items.Add("DN 700")
                    strlv = ListView2.Items.Add("DN 800")
                    strlv = ListView2.Items.Add("DN 900")
                    strlv = ListView2.Items.Add("DN 1000")
                    strlv = ListView2.Items.Add("DN 1200")
                    strlv = ListView2.Items.Add("DN 1400")
                    strlv = ListView2.Items.Add("DN 1600")
                    ' DN 1800 is at position 17, as in Button5's 18-size list.
                    strlv = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 2 repeats fitting 1's 18 sizes and radio states.
                If ListView1.FocusedItem.Index = 2 Then
                    ' Position 2 is "E komad".
                    BROJ_LW1 = 2
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 2 of ImageList4 and, on the next line, of ImageListFK.
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim strlx As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strlx = ListView2.Items.Add("DN 80")
                    strlx = ListView2.Items.Add("DN 100")
                    strlx = ListView2.Items.Add("DN 125")
                    strlx = ListView2.Items.Add("DN 150")
                    strlx = ListView2.Items.Add("DN 200")
                    strlx = ListView2.Items.Add("DN 250")
                    strlx = ListView2.Items.Add("DN 300")
                    strlx = ListView2.Items.Add("DN 400")
                    strlx = ListView2.Items.Add("DN 500")
                    strlx = ListView2.Items.Add("DN 600")
                    strlx = ListView2.Items.Add("DN 700")
                    strlx = ListView2.Items.Add("DN 800")
                    strlx = ListView2.Items.Add("DN 900")
                    strlx = ListView2.Items.Add("DN 1000")
                    strlx = ListView2.Items.Add("DN 1200")
                    strlx = ListView2.Items.Add("DN 1400")
                    strlx = ListView2.Items.Add("DN 1600")
                    strlx = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ' The selection lands on DN 80.
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 3 enables RadioButton6 and lists 106 pairs, with the larger size
                ' first. DN 80x40 is at position 0 and DN 1600x1600 is at position 105.
                If ListView1.FocusedItem.Index = 3 Then
                    ' Position 3 is "MMA komad". It has the longest size list in the handler.
                    BROJ_LW1 = 3
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = True
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 3 of ImageList4.
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim strly As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    ' The Add order sets the positions: the first line is position 0, and each
                    ' later line is one more.
                    strly = ListView2.Items.Add("DN 80x40")
                    ' DN 80x50 is at position 1. This list has DN 80x80 at position 2, while
                    ' Button5's "T komad" has no DN 80x80.
                    strly = ListView2.Items.Add("DN 80x50")
                    strly = ListView2.Items.Add("DN 80x80")
                    strly = ListView2.Items.Add("DN 100x40")
                    strly = ListView2.Items.Add("DN 100x50")
                    strly = ListView2.Items.Add("DN 100x80")
                    ' DN 100x100 is at position 6. Here each equal pair comes last in its group,
                    ' unlike Button5's "T komad", where DN 100x100 comes before DN 100x80.
                    strly = ListView2.Items.Add("DN 100x100")
                    strly = ListView2.Items.Add("DN 125x40")
                    strly = ListView2.Items.Add("DN 125x50")
                    strly = ListView2.Items.Add("DN 125x80")
                    strly = ListView2.Items.Add("DN 125x100")
                    strly = ListView2.Items.Add("DN 125x125")
                    strly = ListView2.Items.Add("DN 150x40")
                    strly = ListView2.Items.Add("DN 150x80")
                    strly = ListView2.Items.Add("DN 150x100")
                    strly = ListView2.Items.Add("DN 150x150")
                    strly = ListView2.Items.Add("DN 200x40")
                    strly = ListView2.Items.Add("DN 200x50")
                    strly = ListView2.Items.Add("DN 200x80")
                    strly = ListView2.Items.Add("DN 200x100")
                    strly = ListView2.Items.Add("DN 200x150")
                    ' DN 200x200 is at position 21. The 200 group holds six pairs, from DN 200x40
                    ' to DN 200x200.
                    strly = ListView2.Items.Add("DN 200x200")
                    strly = ListView2.Items.Add("DN 250x80")
                    strly = ListView2.Items.Add("DN 250x100")
                    strly = ListView2.Items.Add("DN 250x150")
                    strly = ListView2.Items.Add("DN 250x200")
                    strly = ListView2.Items.Add("DN 250x250")
                    strly = ListView2.Items.Add("DN 300x80")
                    strly = ListView2.Items.Add("DN 300x100")
                    strly = ListView2.Items.Add("DN 300x150")
                    strly = ListView2.Items.Add("DN 300x200")
                    strly = ListView2.Items.Add("DN 300x250")
                    strly = ListView2.Items.Add("DN 300x300")
                    strly = ListView2.Items.Add("DN 400x80")
                    strly = ListView2.Items.Add("DN 400x100")
                    strly = ListView2.Items.Add("DN 400x150")
                    strly = ListView2.Items.Add("DN 400x200")
                    strly = ListView2.Items.Add("DN 400x250")
                    strly = ListView2.Items.Add("DN 400x300")
                    strly = ListView2.Items.Add("DN 400x400")
                    strly = ListView2.Items.Add("DN 500x80")
                    strly = ListView2.Items.Add("DN 500x100")
                    strly = ListView2.Items.Add("DN 500x150")
                    strly = ListView2.Items.Add("DN 500x200")
                    strly = ListView2.Items.Add("DN 500x250")
                    strly = ListView2.Items.Add("DN 500x300")
                    strly = ListView2.Items.Add("DN 500x400")
                    ' DN 500x500 is at position 47. The 500 group holds eight pairs, from DN
                    ' 500x80 up.
                    strly = ListView2.Items.Add("DN 500x500")
                    strly = ListView2.Items.Add("DN 600x80")
                    strly = ListView2.Items.Add("DN 600x100")
                    strly = ListView2.Items.Add("DN 600x150")
                    strly = ListView2.Items.Add("DN 600x200")
                    strly = ListView2.Items.Add("DN 600x300")
                    strly = ListView2.Items.Add("DN 600x400")
                    strly = ListView2.Items.Add("DN 600x500")
                    strly = ListView2.Items.Add("DN 600x600")
                    strly = ListView2.Items.Add("DN 700x100")
                    strly = ListView2.Items.Add("DN 700x150")
                    strly = ListView2.Items.Add("DN 700x200")
                    strly = ListView2.Items.Add("DN 700x250")
                    strly = ListView2.Items.Add("DN 700x300")
                    strly = ListView2.Items.Add("DN 700x400")
                    strly = ListView2.Items.Add("DN 700x500")
                    strly = ListView2.Items.Add("DN 700x600")
                    strly = ListView2.Items.Add("DN 700x700")
                    strly = ListView2.Items.Add("DN 800x100")
                    strly = ListView2.Items.Add("DN 800x150")
                    strly = ListView2.Items.Add("DN 800x200")
                    strly = ListView2.Items.Add("DN 800x250")
                    strly = ListView2.Items.Add("DN 800x300")
                    strly = ListView2.Items.Add("DN 800x400")
                    strly = ListView2.Items.Add("DN 800x500")
                    strly = ListView2.Items.Add("DN 800x600")
                    ' DN 800x800 follows DN 800x600 directly at position 75, with no DN 800x700.
                    ' Button5's pair lists include DN 800x700.
                    strly = ListView2.Items.Add("DN 800x800")
                    strly = ListView2.Items.Add("DN 900x100")
                    strly = ListView2.Items.Add("DN 900x150")
                    strly = ListView2.Items.Add("DN 900x200")
                    strly = ListView2.Items.Add("DN 900x250")
                    strly = ListView2.Items.Add("DN 900x300")
                    strly = ListView2.Items.Add("DN 900x400")
                    strly = ListView2.Items.Add("DN 900x500")
                    strly = ListView2.Items.Add("DN 900x600")
                    strly = ListView2.Items.Add("DN 900x900")
                    strly = ListView2.Items.Add("DN 1000x150")
                    strly = ListView2.Items.Add("DN 1000x200")
                    strly = ListView2.Items.Add("DN 1000x250")
                    strly = ListView2.Items.Add("DN 1000x300")
                    strly = ListView2.Items.Add("DN 1000x400")
                    strly = ListView2.Items.Add("DN 1000x600")
                    strly = ListView2.Items.Add("DN 1000x800")
                    ' DN 1000x1000 is at position 90.
                    strly = ListView2.Items.Add("DN 1000x1000")
                    strly = ListView2.Items.Add("DN 1200x200")
                    strly = ListView2.Items.Add("DN 1200x250")
                    strly = ListView2.Items.Add("DN 1200x300")
                    strly = ListView2.Items.Add("DN 1200x400")
                    strly = ListView2.Items.Add("DN 1200x600")
                    strly = ListView2.Items.Add("DN 1200x1000")
                    strly = ListView2.Items.Add("DN 1200x1200")
                    strly = ListView2.Items.Add("DN 1400x400")
                    strly = ListView2.Items.Add("DN 1400x600")
                    strly = ListView2.Items.Add("DN 1400x1400")
                    strly = ListView2.Items.Add("DN 1600x300")
                    strly = ListView2.Items.Add("DN 1600x400")
                    strly = ListView2.Items.Add("DN 1600x600")
                    strly = ListView2.Items.Add("DN 1600x1000")
                    ' DN 1600x1600 closes the list at position 105.
                    strly = ListView2.Items.Add("DN 1600x1600")
                    ListView2.Focus()
                    ' Even with 106 entries, the selection lands on DN 80x40, the only place a
                    ' second size of 40 appears in the handler.
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 4 also enables RadioButton6. Its 27 pairs run from DN 80x80 at
                ' position 0 to DN 400x400 at position 26.
                If ListView1.FocusedItem.Index = 4 Then
                    ' Position 4 is "MMB komad", the second Button6 fitting that enables
                    ' RadioButton6.
                    BROJ_LW1 = 4
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = True
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 4 of ImageList4.
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim strlz As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strlz = ListView2.Items.Add("DN 80x80")
                    strlz = ListView2.Items.Add("DN 100x80")
                    strlz = ListView2.Items.Add("DN 100x100")
                    ' DN 125x125 is at position 3 and is the only pair with first size DN 125.
                    ' This list has no DN 125x80 or DN 125x100.
                    strlz = ListView2.Items.Add("DN 125x125")
                    strlz = ListView2.Items.Add("DN 150x80")
                    strlz = ListView2.Items.Add("DN 150x100")
                    strlz = ListView2.Items.Add("DN 150x125")
                    strlz = ListView2.Items.Add("DN 150x150")
                    strlz = ListView2.Items.Add("DN 200x80")
                    strlz = ListView2.Items.Add("DN 200x100")
                    strlz = ListView2.Items.Add("DN 200x125")
                    strlz = ListView2.Items.Add("DN 200x150")
                    ' DN 200x200 is at position 12. The 200 group runs from position 8 to 12.
                    strlz = ListView2.Items.Add("DN 200x200")
                    strlz = ListView2.Items.Add("DN 250x80")
                    strlz = ListView2.Items.Add("DN 250x100")
                    strlz = ListView2.Items.Add("DN 250x150")
                    strlz = ListView2.Items.Add("DN 250x200")
                    strlz = ListView2.Items.Add("DN 250x250")
                    strlz = ListView2.Items.Add("DN 300x80")
                    strlz = ListView2.Items.Add("DN 300x100")
                    strlz = ListView2.Items.Add("DN 300x150")
                    strlz = ListView2.Items.Add("DN 300x200")
                    strlz = ListView2.Items.Add("DN 300x300")
                    strlz = ListView2.Items.Add("DN 400x150")
                    strlz = ListView2.Items.Add("DN 400x200")
                    strlz = ListView2.Items.Add("DN 400x300")
                    ' DN 400x400 closes the list at position 26. Nothing larger than DN 400
                    ' appears in this fitting's list.
                    strlz = ListView2.Items.Add("DN 400x400")
                    ListView2.Focus()
                    ' The selection lands on DN 80x80. This is the only pair list in the handler
                    ' that starts with two equal sizes.
                    ListView2.Items(0).Selected = True

                End If

                ' Fittings 5 to 9 all use the 18-size list DN 80 to DN 1800, with RadioButton6
                ' and RadioButton7 disabled.
                If ListView1.FocusedItem.Index = 5 Then
                    ' Position 5 is "MMK 11 komad", the first of four "MMK" names at positions 5
                    ' to 8.
                    BROJ_LW1 = 5
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 5 of ImageList4.
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim strl0 As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strl0 = ListView2.Items.Add("DN 80")
                    strl0 = ListView2.Items.Add("DN 100")
                    strl0 = ListView2.Items.Add("DN 125")
                    strl0 = ListView2.Items.Add("DN 150")
                    strl0 = ListView2.Items.Add("DN 200")
                    strl0 = ListView2.Items.Add("DN 250")
                    strl0 = ListView2.Items.Add("DN 300")
                    strl0 = ListView2.Items.Add("DN 400")
                    strl0 = ListView2.Items.Add("DN 500")
                    strl0 = ListView2.Items.Add("DN 600")
                    strl0 = ListView2.Items.Add("DN 700")
                    strl0 = ListView2.Items.Add("DN 800")
                    strl0 = ListView2.Items.Add("DN 900")
                    strl0 = ListView2.Items.Add("DN 1000")
                    strl0 = ListView2.Items.Add("DN 1200")
                    strl0 = ListView2.Items.Add("DN 1400")
                    strl0 = ListView2.Items.Add("DN 1600")
                    strl0 = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ' The selection lands on DN 80.
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 6 repeats fitting 5's 18 sizes.
                If ListView1.FocusedItem.Index = 6 Then
                    ' Position 6 is "MMK 22 komad".
                    BROJ_LW1 = 6
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 6 of ImageList4.
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim strl1 As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strl1 = ListView2.Items.Add("DN 80")
                    strl1 = ListView2.Items.Add("DN 100")
                    strl1 = ListView2.Items.Add("DN 125")
                    strl1 = ListView2.Items.Add("DN 150")
                    strl1 = ListView2.Items.Add("DN 200")
                    strl1 = ListView2.Items.Add("DN 250")
                    strl1 = ListView2.Items.Add("DN 300")
                    strl1 = ListView2.Items.Add("DN 400")
                    strl1 = ListView2.Items.Add("DN 500")
                    strl1 = ListView2.Items.Add("DN 600")
                    strl1 = ListView2.Items.Add("DN 700")
                    strl1 = ListView2.Items.Add("DN 800")
                    strl1 = ListView2.Items.Add("DN 900")
                    strl1 = ListView2.Items.Add("DN 1000")
                    strl1 = ListView2.Items.Add("DN 1200")
                    strl1 = ListView2.Items.Add("DN 1400")
                    strl1 = ListView2.Items.Add("DN 1600")
                    strl1 = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 7 repeats the same 18 sizes.
                If ListView1.FocusedItem.Index = 7 Then
                    ' Position 7 is "MMK 30 komad".
                    BROJ_LW1 = 7
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 7 of ImageList4.
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim strl2 As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strl2 = ListView2.Items.Add("DN 80")
                    strl2 = ListView2.Items.Add("DN 100")
                    strl2 = ListView2.Items.Add("DN 125")
                    strl2 = ListView2.Items.Add("DN 150")
                    strl2 = ListView2.Items.Add("DN 200")
                    strl2 = ListView2.Items.Add("DN 250")
                    strl2 = ListView2.Items.Add("DN 300")
                    strl2 = ListView2.Items.Add("DN 400")
                    strl2 = ListView2.Items.Add("DN 500")
                    strl2 = ListView2.Items.Add("DN 600")
                    strl2 = ListView2.Items.Add("DN 700")
                    strl2 = ListView2.Items.Add("DN 800")
                    strl2 = ListView2.Items.Add("DN 900")
                    strl2 = ListView2.Items.Add("DN 1000")
                    strl2 = ListView2.Items.Add("DN 1200")
                    strl2 = ListView2.Items.Add("DN 1400")
                    strl2 = ListView2.Items.Add("DN 1600")
                    strl2 = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 8 repeats the same 18 sizes.
                If ListView1.FocusedItem.Index = 8 Then
                    ' Position 8 is "MMK 45 komad".
                    BROJ_LW1 = 8
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 8 of ImageList4.
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim strl3 As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strl3 = ListView2.Items.Add("DN 80")
                    strl3 = ListView2.Items.Add("DN 100")
                    strl3 = ListView2.Items.Add("DN 125")
                    strl3 = ListView2.Items.Add("DN 150")
                    strl3 = ListView2.Items.Add("DN 200")
                    strl3 = ListView2.Items.Add("DN 250")
                    strl3 = ListView2.Items.Add("DN 300")
                    strl3 = ListView2.Items.Add("DN 400")
                    strl3 = ListView2.Items.Add("DN 500")
                    strl3 = ListView2.Items.Add("DN 600")
                    strl3 = ListView2.Items.Add("DN 700")
                    strl3 = ListView2.Items.Add("DN 800")
                    strl3 = ListView2.Items.Add("DN 900")
                    strl3 = ListView2.Items.Add("DN 1000")
                    strl3 = ListView2.Items.Add("DN 1200")
                    strl3 = ListView2.Items.Add("DN 1400")
                    strl3 = ListView2.Items.Add("DN 1600")
                    strl3 = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 9 repeats the same 18 sizes.
                If ListView1.FocusedItem.Index = 9 Then
                    ' Position 9 is "MMQ komad".
                    BROJ_LW1 = 9
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 9 of ImageList4.
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim strl4 As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strl4 = ListView2.Items.Add("DN 80")
                    strl4 = ListView2.Items.Add("DN 100")
                    strl4 = ListView2.Items.Add("DN 125")
                    strl4 = ListView2.Items.Add("DN 150")
                    strl4 = ListView2.Items.Add("DN 200")
                    strl4 = ListView2.Items.Add("DN 250")
                    strl4 = ListView2.Items.Add("DN 300")
                    strl4 = ListView2.Items.Add("DN 400")
                    strl4 = ListView2.Items.Add("DN 500")
                    strl4 = ListView2.Items.Add("DN 600")
                    strl4 = ListView2.Items.Add("DN 700")
                    strl4 = ListView2.Items.Add("DN 800")
                    strl4 = ListView2.Items.Add("DN 900")
                    strl4 = ListView2.Items.Add("DN 1000")
                    strl4 = ListView2.Items.Add("DN 1200")
                    strl4 = ListView2.Items.Add("DN 1400")
                    strl4 = ListView2.Items.Add("DN 1600")
                    strl4 = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 10 lists 17 pairs but keeps RadioButton6 disabled, unlike the pair
                ' lists of fittings 3 and 4 of this material. The first entry, DN 400x250, is
                ' what gets selected.
                If ListView1.FocusedItem.Index = 10 Then
                    ' Position 10 is "MMR komad".
                    BROJ_LW1 = 10
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 10 of ImageList4.
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim strl5 As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    ' This pair list starts at DN 400x250 and ends at DN 1800x1600, which sits
                    ' at position 16.
                    strl5 = ListView2.Items.Add("DN 400x250")
                    ' Positions 0 to 14 repeat positions 22 to 36 of Button5's "FFR komad" list.
                    ' Position 0 here, DN 400x250, is position 22 there.
                    strl5 = ListView2.Items.Add("DN 400x300")
                    strl5 = ListView2.Items.Add("DN 500x400")
                    strl5 = ListView2.Items.Add("DN 600x400")
                    strl5 = ListView2.Items.Add("DN 600x500")
                    strl5 = ListView2.Items.Add("DN 700x500")
                    strl5 = ListView2.Items.Add("DN 700x600")
                    strl5 = ListView2.Items.Add("DN 800x600")
                    strl5 = ListView2.Items.Add("DN 800x700")
                    strl5 = ListView2.Items.Add("DN 900x700")
                    strl5 = ListView2.Items.Add("DN 900x800")
                    strl5 = ListView2.Items.Add("DN 1000x800")
                    strl5 = ListView2.Items.Add("DN 1000x900")
                    strl5 = ListView2.Items.Add("DN 1200x1000")
                    strl5 = ListView2.Items.Add("DN 1400x1200")
                    ' DN 1600x1400 is at position 15. This list has no DN 1600x1200, which
                    ' Button5's "FFR komad" lists just before DN 1600x1400.
                    strl5 = ListView2.Items.Add("DN 1600x1400")
                    ' DN 1800x1600 is the only pair in the handler whose first size is DN 1800.
                    strl5 = ListView2.Items.Add("DN 1800x1600")
                    ListView2.Focus()
                    ' The selection lands on DN 400x250, the largest first entry of any list in
                    ' the handler.
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 11 lists 15 sizes, DN 80 to DN 1200, matching Button5 fittings 8 and
                ' 9 position for position.
                If ListView1.FocusedItem.Index = 11 Then
                    ' Position 11 is "U komad".
                    BROJ_LW1 = 11
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 11 of ImageList4.
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim strl6 As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strl6 = ListView2.Items.Add("DN 80")
                    strl6 = ListView2.Items.Add("DN 100")
                    strl6 = ListView2.Items.Add("DN 125")
                    strl6 = ListView2.Items.Add("DN 150")
                    strl6 = ListView2.Items.Add("DN 200")
                    strl6 = ListView2.Items.Add("DN 250")
                    strl6 = ListView2.Items.Add("DN 300")
                    strl6 = ListView2.Items.Add("DN 400")
                    strl6 = ListView2.Items.Add("DN 500")
                    strl6 = ListView2.Items.Add("DN 600")
                    strl6 = ListView2.Items.Add("DN 700")
                    strl6 = ListView2.Items.Add("DN 800")
                    strl6 = ListView2.Items.Add("DN 900")
                    strl6 = ListView2.Items.Add("DN 1000")
                    ' DN 1200 ends the list at position 14.
                    strl6 = ListView2.Items.Add("DN 1200")
                    ListView2.Focus()
                    ' The selection lands on DN 80.
                    ListView2.Items(0).Selected = True

                End If

                ' Fitting 12 lists 17 sizes, DN 80 to DN 1600. It is the highest fitting index
                ' handled anywhere in this handler. A focused index of 13 or more matches no
                ' branch for any material.
                If ListView1.FocusedItem.Index = 12 Then
                    ' Position 12 is "UEM komad", the thirteenth and last Button6 name in grupe.
                    BROJ_LW1 = 12
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ispitaj_boju()
                    ' This reads image 12 of ImageList4, the highest image index read anywhere in
                    ' the handler.
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim strl7 As New ListViewItem
                    ListView2.Items.Clear() 'TATA
                    strl7 = ListView2.Items.Add("DN 80")
                    strl7 = ListView2.Items.Add("DN 100")
                    strl7 = ListView2.Items.Add("DN 125")
                    strl7 = ListView2.Items.Add("DN 150")
                    strl7 = ListView2.Items.Add("DN 200")
                    strl7 = ListView2.Items.Add("DN 250")
                    strl7 = ListView2.Items.Add("DN 300")
                    strl7 = ListView2.Items.Add("DN 400")
                    strl7 = ListView2.Items.Add("DN 500")
                    strl7 = ListView2.Items.Add("DN 600")
                    strl7 = ListView2.Items.Add("DN 700")
                    strl7 = ListView2.Items.Add("DN 800")
                    strl7 = ListView2.Items.Add("DN 900")
                    strl7 = ListView2.Items.Add("DN 1000")
                    strl7 = ListView2.Items.Add("DN 1200")
                    strl7 = ListView2.Items.Add("DN 1400")
                    ' DN 1600 ends the list at position 16. It has one entry fewer than fittings
                    ' 1, 2 and 5 to 9, which go on to DN 1800.
                    strl7 = ListView2.Items.Add("DN 1600")
                    ListView2.Focus()
                    ' The selection lands on DN 80, the first entry of this 17-entry list.
                    ListView2.Items(0).Selected = True

                End If

            End If
            ' This runs once after all the material blocks, whenever ListView1 has a
            ' selection. It also runs when no branch matched the focused index, for example
            ' fitting 2 while Button4 is the chosen material. In that case the pictures, the
            ' size list, BROJ_LW1 and the radio states still belong to the fitting shown
            ' before.
            rotiraj_boks()
        End If
    End Sub

End Class
