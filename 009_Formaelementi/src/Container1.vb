Partial Public Class Container1
    Inherits System.Windows.Forms.UserControl

#Region "Container1_Events"

    ''' <summary>
    ''' Handles a click on the fitting list. The active material group is the button whose
    ''' UseVisualStyleBackColor is False. The focused fitting row within that group then decides
    ''' BROJ_LW1, which option buttons are enabled, the two preview pictures and the rows of
    ''' ListView2.
    ''' </summary>
    Private Sub ListView1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
        ' Any runtime error in this handler is skipped, and execution goes on with the next
        ' statement. For example, an image index past the end of an ImageList leaves that
        ' PictureBox showing its previous picture, while the rest of the branch still fills the
        ' size list.
        On Error Resume Next
        ' Only the selection count is tested here. Every branch below keys on FocusedItem.Index,
        ' so the focused row, not the selected one, decides which fitting is loaded.
        If ListView1.SelectedItems.Count > 0 Then

            ' The group checks are separate Ifs, not ElseIf. If more than one group button has
            ' UseVisualStyleBackColor False, every matching block runs in the order Button1,
            ' Button3, Button2, Button4, Button5, Button6. The last one that matches the focused
            ' index leaves its pictures, list and BROJ_LW1 in place.
            If Button1.UseVisualStyleBackColor = False Then

                ' Every branch in every group follows the same steps: set BROJ_LW1 to the index it
                ' tests, reset BROJ_LW2, set all five option buttons, call ispitaj_boju, load both
                ' pictures, refill ListView2 and preselect its first row. Button1 handles indices
                ' 0 to 4 only. A higher index matches no branch, so the previous pictures, list
                ' and BROJ_LW1 stay as they were.
                If ListView1.FocusedItem.Index = 0 Then
                    ' BROJ_LW1 always ends up equal to ListView1.FocusedItem.Index. BROJ_LW2 is
                    ' set back to 0 on every fitting change, at the same time as row 0 of the new
                    ' size list is selected.
                    BROJ_LW1 = 0
                    ' BROJ_LW2 is reset here because it could otherwise hold a row position from
                    ' the previous fitting's list, and that list may be longer than the new one.
                    ' For example, row 15 of a 16-size list has no row to match in this 13-size
                    ' list.
                    BROJ_LW2 = 0
                    ' All five option buttons are set in every branch, so no Enabled state from
                    ' the previously chosen fitting carries over. RadioButton6 is enabled only for
                    ' Button3 index 4, Button5 indices 8, 10 and 11, and Button6 indices 3 and 4.
                    ' RadioButton7 is enabled only for Button5 index 11.
                    RadioButton3.Enabled = True
                    ' RadioButton3, RadioButton4 and RadioButton5 are set True in every branch of
                    ' every group, so after any click that matches a branch those three are
                    ' enabled. Only RadioButton6 and RadioButton7 vary between fittings.
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    ' Setting Enabled to False on a radio button does not clear its Checked state.
                    ' A button checked while an earlier fitting was loaded can therefore stay
                    ' checked while it is greyed out here.
                    RadioButton6.Enabled = False
                    ' Every branch writes the five Enabled properties in the same order, 3 to 7. A
                    ' new branch must write all five, or the value left by the previously clicked
                    ' fitting stays in effect for that button.
                    RadioButton7.Enabled = False
                    ' In every branch this call comes after the option buttons have their Enabled
                    ' state for the new fitting and before the pictures and size list change.
                    Call ispitaj_boju()
                    ' Both pictures are picked by the same index as the fitting row. ImageList3
                    ' and ImageListZ therefore need an image at every index Button1 handles, 0 to
                    ' 4. A missing one is skipped under Resume Next.
                    PictureBox1.Image = ImageList3.Images(ListView1.FocusedItem.Index)
                    ' For example, with Button1 active and row 3 clicked, PictureBox1 shows
                    ' ImageList3.Images(3) and PictureBox2 shows ImageListZ.Images(3).
                    PictureBox2.Image = ImageListZ.Images(ListView1.FocusedItem.Index)

                    Dim xy As ListViewItem = New ListViewItem
                    ' The list is cleared first so it holds only this fitting's sizes. Adding
                    ' without clearing would append to the rows left from the last fitting.
                    ListView2.Items.Clear()
                    ' Indices 0 and 1 of this group get 13 sizes, DN 50 to DN 500.
                    xy = ListView2.Items.Add("DN 50")
                    xy = ListView2.Items.Add("DN 65")
                    xy = ListView2.Items.Add("DN 80")
                    ' Positions count from 0, so DN 90 is row 3 and DN 100 is row 4. Inserting a
                    ' size here would shift the position of every later row by one.
                    xy = ListView2.Items.Add("DN 90")
                    xy = ListView2.Items.Add("DN 100")
                    xy = ListView2.Items.Add("DN 125")
                    xy = ListView2.Items.Add("DN 150")
                    xy = ListView2.Items.Add("DN 200")
                    xy = ListView2.Items.Add("DN 250")
                    xy = ListView2.Items.Add("DN 300")
                    xy = ListView2.Items.Add("DN 350")
                    xy = ListView2.Items.Add("DN 400")
                    xy = ListView2.Items.Add("DN 500")
                    ' Focus is moved to ListView2 before the selection is set. A ListView with the
                    ' default HideSelection hides its selected rows while it lacks focus, so
                    ' focusing it lets the preselected row show as highlighted.
                    ListView2.Focus()
                    ' Row 0 exists only after the list has been filled, so the preselection comes
                    ' last. Setting Selected raises ListView2's selection-change events while the
                    ' new rows are already in place.
                    ListView2.Items(0).Selected = True

                End If

                ' This branch gives the same options and size list as index 0. Only BROJ_LW1 and
                ' the pictures differ.
                If ListView1.FocusedItem.Index = 1 Then
                    ' Worked example: with Button1 active and row 1 clicked, BROJ_LW1 becomes 1,
                    ' the pictures come from ImageList3(1) and ImageListZ(1), and ListView2 gets
                    ' 13 rows with DN 50 selected.
                    BROJ_LW1 = 1
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ' ispitaj_boju runs before ListView2 is cleared. While it runs, BROJ_LW2 is
                    ' already 0 but ListView2 still holds the previous fitting's sizes and
                    ' selection.
                    Call ispitaj_boju()
                    ' The index is read from FocusedItem again rather than written as the literal
                    ' 1. Inside this branch both are equal, because the If above has just tested
                    ' it.
                    PictureBox1.Image = ImageList3.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListZ.Images(ListView1.FocusedItem.Index)
                    Dim xy As ListViewItem = New ListViewItem

                    ' Clearing also empties ListView2's selected rows, so the single row selected
                    ' at the end of the branch is the only selected row.
                    ListView2.Items.Clear()
                    xy = ListView2.Items.Add("DN 50")
                    xy = ListView2.Items.Add("DN 65")
                    xy = ListView2.Items.Add("DN 80")
                    xy = ListView2.Items.Add("DN 90")
                    xy = ListView2.Items.Add("DN 100")
                    xy = ListView2.Items.Add("DN 125")
                    xy = ListView2.Items.Add("DN 150")
                    xy = ListView2.Items.Add("DN 200")
                    xy = ListView2.Items.Add("DN 250")
                    xy = ListView2.Items.Add("DN 300")
                    xy = ListView2.Items.Add("DN 350")
                    xy = ListView2.Items.Add("DN 400")
                    ' DN 500 is the last row, at position 12. The lists for indices 2 to 4
                    ' continue from here with DN 600, DN 700 and DN 800.
                    xy = ListView2.Items.Add("DN 500")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Indices 2, 3 and 4 of this group get 16 sizes. These are the 13 of indices 0 and
                ' 1 plus DN 600, DN 700 and DN 800.
                If ListView1.FocusedItem.Index = 2 Then
                    ' Worked example: with row 2 clicked, ListView2 gets 16 rows at positions 0 to
                    ' 15, with DN 800 at position 15 and DN 50 preselected.
                    BROJ_LW1 = 2
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList3.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListZ.Images(ListView1.FocusedItem.Index)
                    Dim xy As ListViewItem = New ListViewItem

                    ListView2.Items.Clear()
                    xy = ListView2.Items.Add("DN 50")
                    xy = ListView2.Items.Add("DN 65")
                    xy = ListView2.Items.Add("DN 80")
                    xy = ListView2.Items.Add("DN 90")
                    xy = ListView2.Items.Add("DN 100")
                    xy = ListView2.Items.Add("DN 125")
                    xy = ListView2.Items.Add("DN 150")
                    xy = ListView2.Items.Add("DN 200")
                    xy = ListView2.Items.Add("DN 250")
                    xy = ListView2.Items.Add("DN 300")
                    xy = ListView2.Items.Add("DN 350")
                    xy = ListView2.Items.Add("DN 400")
                    xy = ListView2.Items.Add("DN 500")
                    ' These three rows take positions 13, 14 and 15, which the 13-size lists of
                    ' indices 0 and 1 do not have.
                    xy = ListView2.Items.Add("DN 600")
                    xy = ListView2.Items.Add("DN 700")
                    xy = ListView2.Items.Add("DN 800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' This branch is identical to index 2 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 3 Then
                    ' BROJ_LW1 becomes 3, and ImageList3 and ImageListZ are read at position 3.
                    BROJ_LW1 = 3
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    ' With Button1 active, index 3 reads the fourth image of ImageList3. The
                    ' group's highest index, 4, needs five images.
                    PictureBox1.Image = ImageList3.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListZ.Images(ListView1.FocusedItem.Index)
                    Dim xy As ListViewItem = New ListViewItem

                    ListView2.Items.Clear()
                    xy = ListView2.Items.Add("DN 50")
                    xy = ListView2.Items.Add("DN 65")
                    xy = ListView2.Items.Add("DN 80")
                    xy = ListView2.Items.Add("DN 90")
                    xy = ListView2.Items.Add("DN 100")
                    xy = ListView2.Items.Add("DN 125")
                    xy = ListView2.Items.Add("DN 150")
                    xy = ListView2.Items.Add("DN 200")
                    xy = ListView2.Items.Add("DN 250")
                    xy = ListView2.Items.Add("DN 300")
                    xy = ListView2.Items.Add("DN 350")
                    xy = ListView2.Items.Add("DN 400")
                    xy = ListView2.Items.Add("DN 500")
                    xy = ListView2.Items.Add("DN 600")
                    xy = ListView2.Items.Add("DN 700")
                    xy = ListView2.Items.Add("DN 800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' This is the highest index Button1 handles. Its options and sizes match indices 2
                ' and 3.
                If ListView1.FocusedItem.Index = 4 Then
                    ' BROJ_LW1 becomes 4, and both picture lists are read at position 4. Clicking
                    ' row 5 or higher under Button1 changes nothing in this group, not even
                    ' BROJ_LW1.
                    BROJ_LW1 = 4
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList3.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListZ.Images(ListView1.FocusedItem.Index)

                    Dim xy As ListViewItem = New ListViewItem

                    ListView2.Items.Clear()
                    xy = ListView2.Items.Add("DN 50")
                    xy = ListView2.Items.Add("DN 65")
                    xy = ListView2.Items.Add("DN 80")
                    xy = ListView2.Items.Add("DN 90")
                    xy = ListView2.Items.Add("DN 100")
                    xy = ListView2.Items.Add("DN 125")
                    xy = ListView2.Items.Add("DN 150")
                    xy = ListView2.Items.Add("DN 200")
                    xy = ListView2.Items.Add("DN 250")
                    xy = ListView2.Items.Add("DN 300")
                    xy = ListView2.Items.Add("DN 350")
                    xy = ListView2.Items.Add("DN 400")
                    xy = ListView2.Items.Add("DN 500")
                    xy = ListView2.Items.Add("DN 600")
                    xy = ListView2.Items.Add("DN 700")
                    ' DN 800 closes this list at position 15, the same last row as indices 2 and
                    ' 3.
                    xy = ListView2.Items.Add("DN 800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
            End If
            ' Button3 group: indices 0 to 7, with pictures from ImageList2 and ImageListPK. Both
            ' lists need an image at each of those indices.
            If Button3.UseVisualStyleBackColor = False Then

                ' Index 0 under Button3 is a different fitting from index 0 under Button1, yet
                ' BROJ_LW1 is 0 for both. BROJ_LW1 alone does not tell the groups apart. The group
                ' is known only from which button has UseVisualStyleBackColor set to False.
                If ListView1.FocusedItem.Index = 0 Then
                    BROJ_LW1 = 0
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ' As in every branch, ispitaj_boju sees the option buttons already set for
                    ' this fitting, while ListView2 still shows the previous sizes.
                    Call ispitaj_boju()
                    ' The picture lists for this group are ImageList2 and ImageListPK, not the
                    ' ones Button1 uses.
                    PictureBox1.Image = ImageList2.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListPK.Images(ListView1.FocusedItem.Index)

                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    ' Every index in this group gets the same 14 sizes, DN 50 to DN 630. The
                    ' series differs from Button1's: it has 63, 75, 110, 160, 315, 355 and 630,
                    ' and it has no 65, 80, 100, 150, 300 or 350.
                    xyz = ListView2.Items.Add("DN 50")
                    ' DN 63 is row 1 here, while row 1 in Button1's lists is DN 65. The same
                    ' position names different sizes in different groups.
                    xyz = ListView2.Items.Add("DN 63")
                    xyz = ListView2.Items.Add("DN 75")
                    xyz = ListView2.Items.Add("DN 90")
                    xyz = ListView2.Items.Add("DN 110")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 160")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    ' DN 315 is row 9. In Button1's lists row 9 is DN 300.
                    xyz = ListView2.Items.Add("DN 315")
                    xyz = ListView2.Items.Add("DN 355")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    ' DN 630 is the last row, at position 13 of 14. No other group's list contains
                    ' it.
                    xyz = ListView2.Items.Add("DN 630")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' This branch is the same as index 0 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 1 Then
                    ' Worked example: with Button3 active and row 1 clicked, BROJ_LW1 is 1, the
                    ' pictures come from ImageList2(1) and ImageListPK(1), and DN 50 is
                    ' preselected.
                    BROJ_LW1 = 1
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList2.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListPK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem

                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 50")
                    xyz = ListView2.Items.Add("DN 63")
                    xyz = ListView2.Items.Add("DN 75")
                    xyz = ListView2.Items.Add("DN 90")
                    xyz = ListView2.Items.Add("DN 110")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 160")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 315")
                    xyz = ListView2.Items.Add("DN 355")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 630")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' This branch is the same as index 0 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 2 Then
                    ' BROJ_LW1 becomes 2. The option buttons match index 0: RadioButton6 and
                    ' RadioButton7 stay disabled.
                    BROJ_LW1 = 2
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ' The call comes after RadioButton6 has been set False for this fitting, which
                    ' may differ from its state under index 4.
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList2.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListPK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem

                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 50")
                    xyz = ListView2.Items.Add("DN 63")
                    xyz = ListView2.Items.Add("DN 75")
                    xyz = ListView2.Items.Add("DN 90")
                    xyz = ListView2.Items.Add("DN 110")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 160")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 315")
                    xyz = ListView2.Items.Add("DN 355")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 630")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' This branch is the same as index 0 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 3 Then
                    ' BROJ_LW1 becomes 3. ImageList2 and ImageListPK are read at position 3.
                    BROJ_LW1 = 3
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList2.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListPK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem

                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 50")
                    xyz = ListView2.Items.Add("DN 63")
                    xyz = ListView2.Items.Add("DN 75")
                    xyz = ListView2.Items.Add("DN 90")
                    xyz = ListView2.Items.Add("DN 110")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 160")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 315")
                    xyz = ListView2.Items.Add("DN 355")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 630")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' Index 4 is the only Button3 fitting that enables RadioButton6. The size list is
                ' the same as the rest of the group.
                If ListView1.FocusedItem.Index = 4 Then
                    ' Worked example: with Button3 active and row 4 clicked, RadioButton3 to
                    ' RadioButton6 are enabled and RadioButton7 is disabled, and the 14 sizes from
                    ' DN 50 to DN 630 are loaded.
                    BROJ_LW1 = 4
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    ' RadioButton6 is enabled here, unlike the other Button3 branches.
                    RadioButton6.Enabled = True
                    RadioButton7.Enabled = False
                    ' When ispitaj_boju runs here, RadioButton6 is enabled, unlike the call in any
                    ' other Button3 branch.
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList2.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListPK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem

                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 50")
                    xyz = ListView2.Items.Add("DN 63")
                    xyz = ListView2.Items.Add("DN 75")
                    xyz = ListView2.Items.Add("DN 90")
                    xyz = ListView2.Items.Add("DN 110")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 160")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 315")
                    xyz = ListView2.Items.Add("DN 355")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 630")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' This branch is the same as index 0 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 5 Then
                    ' BROJ_LW1 becomes 5. RadioButton6 goes back to disabled even if index 4 was
                    ' clicked just before.
                    BROJ_LW1 = 5
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ' As in the other branches, the call precedes the picture and list changes, so
                    ' any picture it reads is still the previous fitting's.
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList2.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListPK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem

                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 50")
                    xyz = ListView2.Items.Add("DN 63")
                    xyz = ListView2.Items.Add("DN 75")
                    xyz = ListView2.Items.Add("DN 90")
                    xyz = ListView2.Items.Add("DN 110")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 160")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 315")
                    xyz = ListView2.Items.Add("DN 355")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 630")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' This branch is the same as index 0 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 6 Then
                    ' BROJ_LW1 becomes 6. The pictures come from position 6 of ImageList2 and
                    ' ImageListPK.
                    BROJ_LW1 = 6
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList2.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListPK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem

                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 50")
                    xyz = ListView2.Items.Add("DN 63")
                    xyz = ListView2.Items.Add("DN 75")
                    xyz = ListView2.Items.Add("DN 90")
                    xyz = ListView2.Items.Add("DN 110")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 160")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 315")
                    xyz = ListView2.Items.Add("DN 355")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 630")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' This is the highest index Button3 handles. The same 14 sizes apply.
                If ListView1.FocusedItem.Index = 7 Then
                    ' BROJ_LW1 becomes 7. Clicking row 8 or higher under Button3 matches no
                    ' branch, so BROJ_LW1 keeps its previous value.
                    BROJ_LW1 = 7
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList2.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListPK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem

                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 50")
                    xyz = ListView2.Items.Add("DN 63")
                    xyz = ListView2.Items.Add("DN 75")
                    xyz = ListView2.Items.Add("DN 90")
                    xyz = ListView2.Items.Add("DN 110")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 160")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 315")
                    xyz = ListView2.Items.Add("DN 355")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 630")
                    ListView2.Focus()
                    ' The preselected row is DN 50, the same first row as every other Button3
                    ' fitting.
                    ListView2.Items(0).Selected = True

                End If

            End If
            ' Button2 group: indices 0 to 2, with pictures from ImageList5 and ImageListV. Its
            ' size lists start at DN 200, not DN 50 or DN 80.
            If Button2.UseVisualStyleBackColor = False Then

                ' Index 0 is the only Button2 fitting whose list goes past DN 800.
                If ListView1.FocusedItem.Index = 0 Then
                    BROJ_LW1 = 0
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    ' ImageList5 and ImageListV must each hold at least three images for indices 0
                    ' to 2.
                    PictureBox1.Image = ImageList5.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListV.Images(ListView1.FocusedItem.Index)

                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    ' Index 0 gets 16 sizes, DN 200 to DN 1800. DN 450 appears in this group and
                    ' in no other group's lists.
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 350")
                    xyz = ListView2.Items.Add("DN 400")
                    ' DN 450 is row 5 here. In Button1's longer lists, row 5 is DN 125.
                    xyz = ListView2.Items.Add("DN 450")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    xyz = ListView2.Items.Add("DN 1400")
                    xyz = ListView2.Items.Add("DN 1600")
                    ' DN 1800 is the last row, at position 15 of 16.
                    xyz = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Indices 1 and 2 stop at DN 800. They get 10 sizes, the first ten of index 0's
                ' list.
                If ListView1.FocusedItem.Index = 1 Then
                    ' Worked example: with Button2 active and row 1 clicked, BROJ_LW1 is 1, the
                    ' pictures come from ImageList5(1) and ImageListV(1), and 10 rows are loaded
                    ' with DN 200 preselected.
                    BROJ_LW1 = 1
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList5.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListV.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem

                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 350")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 450")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    ' DN 800 is the last row, at position 9. Rows 10 to 15 of index 0's list, DN
                    ' 900 to DN 1800, are not added for this fitting.
                    xyz = ListView2.Items.Add("DN 800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' This is the highest index Button2 handles. Its list matches index 1.
                If ListView1.FocusedItem.Index = 2 Then
                    ' BROJ_LW1 becomes 2. Clicking row 3 or higher under Button2 leaves the
                    ' previous fitting's pictures and list in place.
                    BROJ_LW1 = 2
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList5.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListV.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem

                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 350")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 450")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If


            End If

            ' Button4 group: indices 0 and 1 only.
            If Button4.UseVisualStyleBackColor = False Then


                ' Button4 handles only two fittings. A click on row 2 or higher matches nothing
                ' here, but rotiraj_boks below is still called.
                If ListView1.FocusedItem.Index = 0 Then
                    BROJ_LW1 = 0
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    ' The option buttons are set exactly as for most fittings, with RadioButton6
                    ' and RadioButton7 disabled.
                    Call ispitaj_boju()
                    ' Both picture boxes read the same list, ImageListH, at the same index, so
                    ' both show the same image.
                    PictureBox1.Image = ImageListH.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListH.Images(ListView1.FocusedItem.Index)

                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    ' These entries start with "NO" rather than "DN", so text read from ListView2
                    ' can carry either prefix. There are two rows, NO 80 and NO 100.
                    xyz = ListView2.Items.Add("NO 80")
                    ' NO 100 is row 1, the last row. This two-row list is the shortest one the
                    ' handler builds.
                    xyz = ListView2.Items.Add("NO 100")
                    ListView2.Focus()
                    ' The preselected row is NO 80, the only "NO" value that also appears in other
                    ' groups' "DN" lists under the other prefix.
                    ListView2.Items(0).Selected = True


                End If


                ' This branch is the same as index 0 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 1 Then
                    ' Worked example: with Button4 active and row 1 clicked, BROJ_LW1 is 1, both
                    ' pictures are ImageListH(1), and NO 80 is preselected.
                    BROJ_LW1 = 1
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    ' ImageListH must hold at least two images, for indices 0 and 1.
                    PictureBox1.Image = ImageListH.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListH.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem

                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("NO 80")
                    xyz = ListView2.Items.Add("NO 100")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
            End If

            ' Button5 group: indices 0 to 11, with pictures from ImageList1 and ImageListFP. Both
            ' lists need an image at each of those twelve indices.
            If Button5.UseVisualStyleBackColor = False Then

                ' Button5 has twelve fittings, more than any group except Button6's thirteen.
                If ListView1.FocusedItem.Index = 0 Then
                    BROJ_LW1 = 0
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    ' For example, row 2 under Button5 shows ImageList1.Images(2) in PictureBox1
                    ' and ImageListFP.Images(2) in PictureBox2.
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)

                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    ' Indices 0 to 6 get 18 sizes, DN 80 to DN 1800. The series goes from DN 300
                    ' straight to DN 400, with no 350 or 450.
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    ' DN 400 is row 7, directly after DN 300 at row 6.
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    xyz = ListView2.Items.Add("DN 1400")
                    xyz = ListView2.Items.Add("DN 1600")
                    ' DN 1800 is the last row, at position 17 of 18.
                    xyz = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' This branch is the same as index 0 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 1 Then
                    ' Worked example: with Button5 active and row 1 clicked, BROJ_LW1 is 1, 18
                    ' rows from DN 80 to DN 1800 are loaded, and DN 80 is preselected.
                    BROJ_LW1 = 1
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)

                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    xyz = ListView2.Items.Add("DN 1400")
                    xyz = ListView2.Items.Add("DN 1600")
                    xyz = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' This branch is the same as index 0 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 2 Then
                    ' BROJ_LW1 becomes 2. The pictures come from position 2 of ImageList1 and
                    ' ImageListFP.
                    BROJ_LW1 = 2
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)

                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    xyz = ListView2.Items.Add("DN 1400")
                    xyz = ListView2.Items.Add("DN 1600")
                    xyz = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True


                End If
                ' This branch is the same as index 0 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 3 Then
                    ' BROJ_LW1 becomes 3. The options are the same as index 0: RadioButton6 and
                    ' RadioButton7 are disabled.
                    BROJ_LW1 = 3
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)

                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    xyz = ListView2.Items.Add("DN 1400")
                    xyz = ListView2.Items.Add("DN 1600")
                    xyz = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' This branch is the same as index 0 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 4 Then
                    ' BROJ_LW1 becomes 4. The 18-size list is rebuilt in full even if the previous
                    ' fitting had the same list.
                    BROJ_LW1 = 4
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)

                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    xyz = ListView2.Items.Add("DN 1400")
                    xyz = ListView2.Items.Add("DN 1600")
                    xyz = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' This branch is the same as index 0 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 5 Then
                    ' BROJ_LW1 becomes 5. As in each branch, ListView2 is cleared and refilled
                    ' even when the sizes are unchanged.
                    BROJ_LW1 = 5
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)

                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    xyz = ListView2.Items.Add("DN 1400")
                    xyz = ListView2.Items.Add("DN 1600")
                    xyz = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' This branch is the same as index 0 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 6 Then
                    ' BROJ_LW1 becomes 6. This is the last Button5 index that gets the full
                    ' 18-size single list.
                    BROJ_LW1 = 6
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)

                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    xyz = ListView2.Items.Add("DN 1400")
                    xyz = ListView2.Items.Add("DN 1600")
                    xyz = ListView2.Items.Add("DN 1800")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Index 7 lists two-size combinations written as first x second. For example, DN
                ' 150x100 pairs DN 150 with DN 100.
                If ListView1.FocusedItem.Index = 7 Then
                    ' Worked example: with Button5 active and row 7 clicked, BROJ_LW1 is 7, 39
                    ' combination rows are loaded, and DN 80x50 is preselected.
                    BROJ_LW1 = 7
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)

                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    ' In this list the second size is always smaller than the first. Rows are
                    ' grouped by first size, ascending, and within a group by second size,
                    ' ascending. There are 39 rows, from DN 80x50 to DN 1600x1400.
                    xyz = ListView2.Items.Add("DN 80x50")
                    xyz = ListView2.Items.Add("DN 80x65")
                    ' DN 80 has two partners, 50 and 65. DN 100 has three, 50, 65 and 80, none
                    ' equal to itself.
                    xyz = ListView2.Items.Add("DN 100x50")
                    xyz = ListView2.Items.Add("DN 100x65")
                    xyz = ListView2.Items.Add("DN 100x80")
                    xyz = ListView2.Items.Add("DN 125x50")
                    xyz = ListView2.Items.Add("DN 125x80")
                    xyz = ListView2.Items.Add("DN 125x100")
                    xyz = ListView2.Items.Add("DN 150x80")
                    xyz = ListView2.Items.Add("DN 150x100")
                    xyz = ListView2.Items.Add("DN 150x125")
                    xyz = ListView2.Items.Add("DN 200x80")
                    xyz = ListView2.Items.Add("DN 200x100")
                    xyz = ListView2.Items.Add("DN 200x125")
                    xyz = ListView2.Items.Add("DN 200x150")
                    ' The DN 250 group starts at 125, not 80. Its partners are 125, 150 and 200.
                    xyz = ListView2.Items.Add("DN 250x125")
                    xyz = ListView2.Items.Add("DN 250x150")
                    xyz = ListView2.Items.Add("DN 250x200")
                    xyz = ListView2.Items.Add("DN 300x150")
                    xyz = ListView2.Items.Add("DN 300x200")
                    xyz = ListView2.Items.Add("DN 300x250")
                    xyz = ListView2.Items.Add("DN 400x200")
                    xyz = ListView2.Items.Add("DN 400x250")
                    xyz = ListView2.Items.Add("DN 400x300")
                    ' From DN 500 upward each first size has one or two partners. DN 500 and DN
                    ' 1200 have one each, 400 and 1000.
                    xyz = ListView2.Items.Add("DN 500x400")
                    xyz = ListView2.Items.Add("DN 600x400")
                    xyz = ListView2.Items.Add("DN 600x500")
                    xyz = ListView2.Items.Add("DN 700x500")
                    xyz = ListView2.Items.Add("DN 700x600")
                    xyz = ListView2.Items.Add("DN 800x600")
                    xyz = ListView2.Items.Add("DN 800x700")
                    xyz = ListView2.Items.Add("DN 900x700")
                    xyz = ListView2.Items.Add("DN 900x800")
                    xyz = ListView2.Items.Add("DN 1000x800")
                    xyz = ListView2.Items.Add("DN 1000x900")
                    ' DN 1200x1000 is row 35. The three rows added after it take positions 36, 37
                    ' and 38.
                    xyz = ListView2.Items.Add("DN 1200x1000")

                    ' The list continues past DN 1200x1000 with no DN 1200x... group beyond it.
                    ' The last three rows are 1400x1200, 1600x1200 and 1600x1400.
                    xyz = ListView2.Items.Add("DN 1400x1200")
                    xyz = ListView2.Items.Add("DN 1600x1200")
                    xyz = ListView2.Items.Add("DN 1600x1400")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' Index 8 enables RadioButton6. It gets 15 single sizes, DN 80 to DN 1200, which
                ' is index 0's list cut off after DN 1200.
                If ListView1.FocusedItem.Index = 8 Then
                    ' Worked example: with Button5 active and row 8 clicked, RadioButton6 is
                    ' enabled, 15 rows are loaded, DN 1200 is at position 14, and DN 80 is
                    ' preselected.
                    BROJ_LW1 = 8
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = True
                    RadioButton7.Enabled = False
                    ' This call sees RadioButton6 enabled, as under indices 10 and 11.
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)

                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' Index 9 has the same 15 sizes as index 8 but leaves RadioButton6 disabled.
                If ListView1.FocusedItem.Index = 9 Then
                    ' BROJ_LW1 becomes 9. RadioButton6 is set False, so going from index 8 to
                    ' index 9 disables it again.
                    BROJ_LW1 = 9
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)

                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    ' DN 1200 is the last row, at position 14.
                    xyz = ListView2.Items.Add("DN 1200")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' Index 10 enables RadioButton6 and lists 55 combinations. The second size never
                ' exceeds the first, and each first size also appears paired with itself, for
                ' example DN 150x150.
                If ListView1.FocusedItem.Index = 10 Then
                    ' Worked example: with Button5 active and row 10 clicked, RadioButton6 is
                    ' enabled, RadioButton7 is disabled, 55 rows are loaded, and DN 80x50 is
                    ' preselected.
                    BROJ_LW1 = 10
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = True
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)

                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    ' Rows appear in the order they are added, which is not strictly ascending. DN
                    ' 100x100 comes before DN 100x80, and DN 1200x1000 follows DN 1000x1000.
                    xyz = ListView2.Items.Add("DN 80x50")
                    ' The DN 80 group has two rows, 80x50 and 80x65, and no DN 80x80 row.
                    xyz = ListView2.Items.Add("DN 80x65")
                    xyz = ListView2.Items.Add("DN 100x50")
                    xyz = ListView2.Items.Add("DN 100x65")
                    xyz = ListView2.Items.Add("DN 100x100")
                    ' Because of the order of addition, DN 100x100 is row 4 and DN 100x80 is row
                    ' 5.
                    xyz = ListView2.Items.Add("DN 100x80")

                    xyz = ListView2.Items.Add("DN 125x50")
                    xyz = ListView2.Items.Add("DN 125x80")
                    xyz = ListView2.Items.Add("DN 125x100")
                    ' DN 125x125 closes the DN 125 group at row 9.
                    xyz = ListView2.Items.Add("DN 125x125")


                    xyz = ListView2.Items.Add("DN 150x80")
                    xyz = ListView2.Items.Add("DN 150x100")
                    xyz = ListView2.Items.Add("DN 150x125")
                    xyz = ListView2.Items.Add("DN 150x150")

                    xyz = ListView2.Items.Add("DN 200x80")
                    xyz = ListView2.Items.Add("DN 200x100")
                    xyz = ListView2.Items.Add("DN 200x125")
                    xyz = ListView2.Items.Add("DN 200x150")
                    xyz = ListView2.Items.Add("DN 200x200")

                    xyz = ListView2.Items.Add("DN 250x125")
                    xyz = ListView2.Items.Add("DN 250x150")
                    xyz = ListView2.Items.Add("DN 250x200")
                    xyz = ListView2.Items.Add("DN 250x250")

                    xyz = ListView2.Items.Add("DN 300x150")
                    xyz = ListView2.Items.Add("DN 300x200")
                    xyz = ListView2.Items.Add("DN 300x250")
                    xyz = ListView2.Items.Add("DN 300x300")

                    xyz = ListView2.Items.Add("DN 400x200")
                    xyz = ListView2.Items.Add("DN 400x250")
                    xyz = ListView2.Items.Add("DN 400x300")
                    xyz = ListView2.Items.Add("DN 400x400")

                    xyz = ListView2.Items.Add("DN 500x400")
                    ' The DN 500 group has only two rows, DN 500x400 and DN 500x500, at positions
                    ' 31 and 32.
                    xyz = ListView2.Items.Add("DN 500x500")

                    xyz = ListView2.Items.Add("DN 600x400")
                    xyz = ListView2.Items.Add("DN 600x500")
                    xyz = ListView2.Items.Add("DN 600x600")

                    xyz = ListView2.Items.Add("DN 700x500")
                    xyz = ListView2.Items.Add("DN 700x600")
                    xyz = ListView2.Items.Add("DN 700x700")

                    xyz = ListView2.Items.Add("DN 800x600")
                    xyz = ListView2.Items.Add("DN 800x700")
                    xyz = ListView2.Items.Add("DN 800x800")

                    xyz = ListView2.Items.Add("DN 900x700")
                    xyz = ListView2.Items.Add("DN 900x800")
                    xyz = ListView2.Items.Add("DN 900x900")

                    xyz = ListView2.Items.Add("DN 1000x800")
                    xyz = ListView2.Items.Add("DN 1000x900")
                    xyz = ListView2.Items.Add("DN 1000x1000")
                    ' DN 1200x1000 is row 48. DN 1200x1200 follows at row 49.
                    xyz = ListView2.Items.Add("DN 1200x1000")

                    xyz = ListView2.Items.Add("DN 1200x1200")
                    xyz = ListView2.Items.Add("DN 1400x1200")
                    xyz = ListView2.Items.Add("DN 1400x1400")

                    xyz = ListView2.Items.Add("DN 1600x1200")
                    xyz = ListView2.Items.Add("DN 1600x1400")
                    ' DN 1600x1600 is the last row, at position 54 of 55.
                    xyz = ListView2.Items.Add("DN 1600x1600")

                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' Index 11 is the only fitting in any group that enables RadioButton7. It is also
                ' one of the few that enable RadioButton6.
                If ListView1.FocusedItem.Index = 11 Then
                    ' Worked example: with Button5 active and row 11 clicked, all five option
                    ' buttons are enabled, 7 rows are loaded, and DN 80 is preselected.
                    BROJ_LW1 = 11
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = True
                    RadioButton7.Enabled = True
                    ' This is the only call to ispitaj_boju made while RadioButton7 is enabled.
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList1.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFP.Images(ListView1.FocusedItem.Index)

                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    ' Index 11 gets 7 sizes, DN 80 to DN 300.
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")

                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    ' DN 300 is the last row, at position 6 of 7.
                    xyz = ListView2.Items.Add("DN 300")


                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
            End If

            ' Button6 group: indices 0 to 12, with pictures from ImageList4 and ImageListFK. Both
            ' lists need an image at each of those thirteen indices.
            If Button6.UseVisualStyleBackColor = False Then

                ' Button6 is the largest group, with thirteen fittings at indices 0 to 12.
                If ListView1.FocusedItem.Index = 0 Then
                    BROJ_LW1 = 0
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    ' For example, row 0 under Button6 shows ImageList4.Images(0) and
                    ' ImageListFK.Images(0).
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    ' Index 0 stops at DN 500. It gets 9 sizes, DN 80 to DN 500.
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    ' DN 500 is the last row, at position 8 of 9.
                    xyz = ListView2.Items.Add("DN 500")

                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' Indices 1, 2 and 5 to 9 get 18 sizes, DN 80 to DN 1800. This is the same series
                ' as Button5 index 0.
                If ListView1.FocusedItem.Index = 1 Then
                    ' Worked example: with Button6 active and row 1 clicked, BROJ_LW1 is 1, 18
                    ' rows from DN 80 to DN 1800 are loaded, and DN 80 is preselected.
                    BROJ_LW1 = 1
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    xyz = ListView2.Items.Add("DN 1400")
                    xyz = ListView2.Items.Add("DN 1600")
                    xyz = ListView2.Items.Add("DN 1800")

                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' This branch is the same as index 1 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 2 Then
                    ' BROJ_LW1 becomes 2. The list is the same 18 sizes as index 1.
                    BROJ_LW1 = 2
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    xyz = ListView2.Items.Add("DN 1400")
                    xyz = ListView2.Items.Add("DN 1600")
                    xyz = ListView2.Items.Add("DN 1800")

                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Index 3 enables RadioButton6 and lists combinations written as first x second.
                ' The first size runs from DN 80 to DN 1600. The second size goes down to DN 40, a
                ' value that appears in no single-size list in this handler.
                If ListView1.FocusedItem.Index = 3 Then
                    ' Worked example: with Button6 active and row 3 clicked, RadioButton6 is
                    ' enabled, 106 combination rows are loaded, and DN 80x40 is preselected.
                    BROJ_LW1 = 3
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = True
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    ' Rows are grouped by first size. For example, DN 80x40, DN 80x50 and DN 80x80
                    ' are the three DN 80 rows.
                    xyz = ListView2.Items.Add("DN 80x40")
                    xyz = ListView2.Items.Add("DN 80x50")
                    ' DN 80x80 closes the DN 80 group. Each first size in this list ends its group
                    ' with itself as the second size, through DN 1600x1600.
                    xyz = ListView2.Items.Add("DN 80x80")

                    xyz = ListView2.Items.Add("DN 100x40")
                    xyz = ListView2.Items.Add("DN 100x50")
                    xyz = ListView2.Items.Add("DN 100x80")
                    xyz = ListView2.Items.Add("DN 100x100")


                    xyz = ListView2.Items.Add("DN 125x40")
                    xyz = ListView2.Items.Add("DN 125x50")
                    xyz = ListView2.Items.Add("DN 125x80")
                    xyz = ListView2.Items.Add("DN 125x100")
                    xyz = ListView2.Items.Add("DN 125x125")

                    ' The DN 150 group has 40, 80, 100 and 150 as partners, but no 50.
                    xyz = ListView2.Items.Add("DN 150x40")
                    xyz = ListView2.Items.Add("DN 150x80")
                    xyz = ListView2.Items.Add("DN 150x100")
                    xyz = ListView2.Items.Add("DN 150x150")
                    xyz = ListView2.Items.Add("DN 200x40")
                    xyz = ListView2.Items.Add("DN 200x50")
                    xyz = ListView2.Items.Add("DN 200x80")
                    xyz = ListView2.Items.Add("DN 200x100")
                    xyz = ListView2.Items.Add("DN 200x150")
                    xyz = ListView2.Items.Add("DN 200x200")
                    ' From DN 250 upward the smallest partner is 80, and from DN 700 upward it is
                    ' 100 or more.
                    xyz = ListView2.Items.Add("DN 250x80")
                    xyz = ListView2.Items.Add("DN 250x100")
                    xyz = ListView2.Items.Add("DN 250x150")
                    xyz = ListView2.Items.Add("DN 250x200")
                    xyz = ListView2.Items.Add("DN 250x250")
                    xyz = ListView2.Items.Add("DN 300x80")
                    xyz = ListView2.Items.Add("DN 300x100")
                    xyz = ListView2.Items.Add("DN 300x150")
                    xyz = ListView2.Items.Add("DN 300x200")
                    xyz = ListView2.Items.Add("DN 300x250")
                    xyz = ListView2.Items.Add("DN 300x300")
                    xyz = ListView2.Items.Add("DN 400x80")
                    xyz = ListView2.Items.Add("DN 400x100")
                    xyz = ListView2.Items.Add("DN 400x150")
                    xyz = ListView2.Items.Add("DN 400x200")
                    xyz = ListView2.Items.Add("DN 400x250")
                    xyz = ListView2.Items.Add("DN 400x300")
                    xyz = ListView2.Items.Add("DN 400x400")
                    xyz = ListView2.Items.Add("DN 500x80")
                    xyz = ListView2.Items.Add("DN 500x100")
                    xyz = ListView2.Items.Add("DN 500x150")
                    xyz = ListView2.Items.Add("DN 500x200")
                    xyz = ListView2.Items.Add("DN 500x250")
                    xyz = ListView2.Items.Add("DN 500x300")
                    xyz = ListView2.Items.Add("DN 500x400")
                    xyz = ListView2.Items.Add("DN 500x500")
                    ' The DN 600 group has eight rows and no 600x250, while DN 700 and DN 800 both
                    ' include 250.
                    xyz = ListView2.Items.Add("DN 600x80")
                    xyz = ListView2.Items.Add("DN 600x100")
                    xyz = ListView2.Items.Add("DN 600x150")
                    xyz = ListView2.Items.Add("DN 600x200")
                    xyz = ListView2.Items.Add("DN 600x300")
                    xyz = ListView2.Items.Add("DN 600x400")
                    xyz = ListView2.Items.Add("DN 600x500")
                    xyz = ListView2.Items.Add("DN 600x600")
                    xyz = ListView2.Items.Add("DN 700x100")
                    xyz = ListView2.Items.Add("DN 700x150")
                    xyz = ListView2.Items.Add("DN 700x200")
                    xyz = ListView2.Items.Add("DN 700x250")
                    xyz = ListView2.Items.Add("DN 700x300")
                    xyz = ListView2.Items.Add("DN 700x400")
                    xyz = ListView2.Items.Add("DN 700x500")
                    xyz = ListView2.Items.Add("DN 700x600")
                    xyz = ListView2.Items.Add("DN 700x700")
                    xyz = ListView2.Items.Add("DN 800x100")
                    xyz = ListView2.Items.Add("DN 800x150")
                    xyz = ListView2.Items.Add("DN 800x200")
                    xyz = ListView2.Items.Add("DN 800x250")
                    xyz = ListView2.Items.Add("DN 800x300")
                    xyz = ListView2.Items.Add("DN 800x400")
                    xyz = ListView2.Items.Add("DN 800x500")
                    xyz = ListView2.Items.Add("DN 800x600")
                    xyz = ListView2.Items.Add("DN 800x800")
                    xyz = ListView2.Items.Add("DN 900x100")
                    xyz = ListView2.Items.Add("DN 900x150")
                    xyz = ListView2.Items.Add("DN 900x200")
                    xyz = ListView2.Items.Add("DN 900x250")
                    xyz = ListView2.Items.Add("DN 900x300")
                    xyz = ListView2.Items.Add("DN 900x400")
                    xyz = ListView2.Items.Add("DN 900x500")
                    xyz = ListView2.Items.Add("DN 900x600")
                    xyz = ListView2.Items.Add("DN 900x900")
                    ' The DN 1000 group starts at 150 and has eight rows, with no 1000x500 or
                    ' 1000x900.
                    xyz = ListView2.Items.Add("DN 1000x150")
                    xyz = ListView2.Items.Add("DN 1000x200")
                    xyz = ListView2.Items.Add("DN 1000x250")
                    xyz = ListView2.Items.Add("DN 1000x300")
                    xyz = ListView2.Items.Add("DN 1000x400")
                    xyz = ListView2.Items.Add("DN 1000x600")
                    xyz = ListView2.Items.Add("DN 1000x800")
                    xyz = ListView2.Items.Add("DN 1000x1000")
                    xyz = ListView2.Items.Add("DN 1200x200")
                    xyz = ListView2.Items.Add("DN 1200x250")
                    xyz = ListView2.Items.Add("DN 1200x300")
                    xyz = ListView2.Items.Add("DN 1200x400")
                    xyz = ListView2.Items.Add("DN 1200x600")
                    xyz = ListView2.Items.Add("DN 1200x1000")
                    xyz = ListView2.Items.Add("DN 1200x1200")
                    ' DN 1400 has three partners: 400, 600 and 1400.
                    xyz = ListView2.Items.Add("DN 1400x400")
                    xyz = ListView2.Items.Add("DN 1400x600")
                    xyz = ListView2.Items.Add("DN 1400x1400")
                    xyz = ListView2.Items.Add("DN 1600x300")
                    xyz = ListView2.Items.Add("DN 1600x400")
                    xyz = ListView2.Items.Add("DN 1600x600")
                    xyz = ListView2.Items.Add("DN 1600x1000")
                    ' DN 1600x1600 is the last row, at position 105 of 106.
                    xyz = ListView2.Items.Add("DN 1600x1600")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' Index 4 enables RadioButton6 and lists 27 combinations, DN 80x80 to DN 400x400.
                ' The second size never exceeds the first.
                If ListView1.FocusedItem.Index = 4 Then
                    ' Worked example: with Button6 active and row 4 clicked, RadioButton6 is
                    ' enabled, 27 rows are loaded, and DN 80x80 is preselected.
                    BROJ_LW1 = 4
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = True
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()

                    ' The first row is DN 80x80, so that pair is what the automatic preselection
                    ' picks for this fitting.
                    xyz = ListView2.Items.Add("DN 80x80")
                    xyz = ListView2.Items.Add("DN 100x80")
                    xyz = ListView2.Items.Add("DN 100x100")
                    ' The DN 125 group holds only DN 125x125, at row 3.
                    xyz = ListView2.Items.Add("DN 125x125")
                    xyz = ListView2.Items.Add("DN 150x80")
                    xyz = ListView2.Items.Add("DN 150x100")
                    xyz = ListView2.Items.Add("DN 150x125")
                    xyz = ListView2.Items.Add("DN 150x150")
                    xyz = ListView2.Items.Add("DN 200x80")
                    xyz = ListView2.Items.Add("DN 200x100")
                    xyz = ListView2.Items.Add("DN 200x125")
                    xyz = ListView2.Items.Add("DN 200x150")
                    xyz = ListView2.Items.Add("DN 200x200")
                    xyz = ListView2.Items.Add("DN 250x80")
                    xyz = ListView2.Items.Add("DN 250x100")
                    xyz = ListView2.Items.Add("DN 250x150")
                    xyz = ListView2.Items.Add("DN 250x200")
                    xyz = ListView2.Items.Add("DN 250x250")
                    xyz = ListView2.Items.Add("DN 300x80")
                    xyz = ListView2.Items.Add("DN 300x100")
                    xyz = ListView2.Items.Add("DN 300x150")
                    xyz = ListView2.Items.Add("DN 300x200")
                    xyz = ListView2.Items.Add("DN 300x300")
                    xyz = ListView2.Items.Add("DN 400x150")
                    xyz = ListView2.Items.Add("DN 400x200")
                    xyz = ListView2.Items.Add("DN 400x300")
                    ' DN 400x400 is the last row, at position 26 of 27.
                    xyz = ListView2.Items.Add("DN 400x400")


                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' This branch is the same as index 1 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 5 Then
                    ' BROJ_LW1 becomes 5. RadioButton6 is set False, so moving from index 3 or 4
                    ' to index 5 disables it again.
                    BROJ_LW1 = 5
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    xyz = ListView2.Items.Add("DN 1400")
                    xyz = ListView2.Items.Add("DN 1600")
                    xyz = ListView2.Items.Add("DN 1800")

                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' This branch is the same as index 1 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 6 Then
                    ' BROJ_LW1 becomes 6. The pictures come from position 6 of ImageList4 and
                    ' ImageListFK.
                    BROJ_LW1 = 6
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    xyz = ListView2.Items.Add("DN 1400")
                    xyz = ListView2.Items.Add("DN 1600")
                    xyz = ListView2.Items.Add("DN 1800")

                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' This branch is the same as index 1 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 7 Then
                    ' BROJ_LW1 becomes 7. The 18-size list is rebuilt in full.
                    BROJ_LW1 = 7
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    xyz = ListView2.Items.Add("DN 1400")
                    xyz = ListView2.Items.Add("DN 1600")
                    xyz = ListView2.Items.Add("DN 1800")

                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' This branch is the same as index 1 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 8 Then
                    ' BROJ_LW1 becomes 8. Under Button5, index 8 enables RadioButton6, but under
                    ' Button6 index 8 leaves it disabled.
                    BROJ_LW1 = 8
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    xyz = ListView2.Items.Add("DN 1400")
                    xyz = ListView2.Items.Add("DN 1600")
                    xyz = ListView2.Items.Add("DN 1800")

                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
                ' This branch is the same as index 1 apart from BROJ_LW1 and the pictures.
                If ListView1.FocusedItem.Index = 9 Then
                    ' BROJ_LW1 becomes 9. This is the last Button6 index that gets the full
                    ' 18-size list.
                    BROJ_LW1 = 9
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    xyz = ListView2.Items.Add("DN 1400")
                    xyz = ListView2.Items.Add("DN 1600")
                    xyz = ListView2.Items.Add("DN 1800")

                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Index 10 lists 17 combinations in which the second size is always smaller. They
                ' run from DN 400x250 to DN 1800x1600, so the preselected row is DN 400x250.
                If ListView1.FocusedItem.Index = 10 Then
                    ' Worked example: with Button6 active and row 10 clicked, RadioButton6 and
                    ' RadioButton7 are disabled, 17 rows are loaded, and DN 400x250 is
                    ' preselected.
                    BROJ_LW1 = 10
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()

                    ' From DN 500 upward, each first size is paired with the one or two sizes just
                    ' below it. For example, DN 700 is paired with 500 and 600.
                    xyz = ListView2.Items.Add("DN 400x250")
                    xyz = ListView2.Items.Add("DN 400x300")
                    ' DN 500x400 is row 2. The DN 500 group has this one row.
                    xyz = ListView2.Items.Add("DN 500x400")
                    xyz = ListView2.Items.Add("DN 600x400")

                    xyz = ListView2.Items.Add("DN 600x500")
                    xyz = ListView2.Items.Add("DN 700x500")
                    xyz = ListView2.Items.Add("DN 700x600")
                    xyz = ListView2.Items.Add("DN 800x600")
                    xyz = ListView2.Items.Add("DN 800x700")
                    xyz = ListView2.Items.Add("DN 900x700")
                    xyz = ListView2.Items.Add("DN 900x800")
                    xyz = ListView2.Items.Add("DN 1000x800")
                    xyz = ListView2.Items.Add("DN 1000x900")
                    xyz = ListView2.Items.Add("DN 1200x1000")
                    xyz = ListView2.Items.Add("DN 1400x1200")
                    xyz = ListView2.Items.Add("DN 1600x1400")
                    ' DN 1800x1600 is the last row, at position 16. DN 1800 appears as a first
                    ' size in no other combination list.
                    xyz = ListView2.Items.Add("DN 1800x1600")
                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' Index 11 gets 15 sizes, DN 80 to DN 1200.
                If ListView1.FocusedItem.Index = 11 Then
                    ' Worked example: with Button6 active and row 11 clicked, BROJ_LW1 is 11, 15
                    ' rows are loaded, and DN 80 is preselected. This is the same list as Button5
                    ' indices 8 and 9.
                    BROJ_LW1 = 11
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    ' DN 1200 is the last row, at position 14.
                    xyz = ListView2.Items.Add("DN 1200")

                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If

                ' This is the highest index Button6 handles. It gets 17 sizes, DN 80 to DN 1600,
                ' which is the 18-size series without DN 1800.
                If ListView1.FocusedItem.Index = 12 Then
                    ' BROJ_LW1 becomes 12. A click on row 13 or higher under Button6 matches no
                    ' branch.
                    BROJ_LW1 = 12
                    BROJ_LW2 = 0
                    RadioButton3.Enabled = True
                    RadioButton4.Enabled = True
                    RadioButton5.Enabled = True
                    RadioButton6.Enabled = False
                    RadioButton7.Enabled = False
                    Call ispitaj_boju()
                    PictureBox1.Image = ImageList4.Images(ListView1.FocusedItem.Index)
                    PictureBox2.Image = ImageListFK.Images(ListView1.FocusedItem.Index)
                    Dim xyz As ListViewItem = New ListViewItem
                    ListView2.Items.Clear()
                    xyz = ListView2.Items.Add("DN 80")
                    xyz = ListView2.Items.Add("DN 100")
                    xyz = ListView2.Items.Add("DN 125")
                    xyz = ListView2.Items.Add("DN 150")
                    xyz = ListView2.Items.Add("DN 200")
                    xyz = ListView2.Items.Add("DN 250")
                    xyz = ListView2.Items.Add("DN 300")
                    xyz = ListView2.Items.Add("DN 400")
                    xyz = ListView2.Items.Add("DN 500")
                    xyz = ListView2.Items.Add("DN 600")
                    xyz = ListView2.Items.Add("DN 700")
                    xyz = ListView2.Items.Add("DN 800")
                    xyz = ListView2.Items.Add("DN 900")
                    xyz = ListView2.Items.Add("DN 1000")
                    xyz = ListView2.Items.Add("DN 1200")
                    xyz = ListView2.Items.Add("DN 1400")
                    ' DN 1600 is the last row, at position 16 of 17.
                    xyz = ListView2.Items.Add("DN 1600")


                    ListView2.Focus()
                    ListView2.Items(0).Selected = True

                End If
            End If

            ' This runs on every click that has a selection, even when no branch matched the
            ' focused index. It always comes after the pictures, option buttons and size list have
            ' been set.
            Call rotiraj_boks()
        End If
    End Sub
#End Region

#Region "Container1_Private_Subs"
#End Region

#Region "Container1_Private_Functions"
#End Region

End Class
