''' <summary>
''' Edits the text-output settings held in shared fields. Load decodes int_Ispis_Teksta into
''' CheckBox2 and CheckBox3 and loads the text size. Button1 re-encodes them and closes. Shown
''' centers the dialog on the palette's screen and hides the control box, so Button1 is the way to
''' close it.
''' </summary>
Public Class F_elem1

    Private Sub F_elem1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        CheckBox1.Checked = True
        ' CheckBox1 is shown checked and locked, and it plays no part in the stored value.
        CheckBox1.Enabled = False
        If int_Ispis_Teksta = 0 Then
            CheckBox2.Checked = False
            CheckBox3.Checked = False
        End If

        If int_Ispis_Teksta = 1 Then
            CheckBox2.Checked = True
            CheckBox3.Checked = False
        End If
        If int_Ispis_Teksta = 2 Then
            CheckBox2.Checked = False
            CheckBox3.Checked = True
        End If
        If int_Ispis_Teksta = 3 Then
            CheckBox2.Checked = True
            CheckBox3.Checked = True
        End If
        ' A size of 0 is treated as unset and shown as 1.
        If dbl_Vel_Ispis_Teksta = 0 Then
            NumericUpDown1.Value = 1
        Else
            NumericUpDown1.Value = dbl_Vel_Ispis_Teksta
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' CheckBox2 adds 1 and CheckBox3 adds 2, so both checked gives 3. This matches the four
        ' cases that Load decodes.
        int_Ispis_Teksta = 0
        If CheckBox2.Checked = True Then int_Ispis_Teksta = int_Ispis_Teksta + 1
        If CheckBox3.Checked = True Then int_Ispis_Teksta = int_Ispis_Teksta + 2
        dbl_Vel_Ispis_Teksta = Convert.ToDouble(NumericUpDown1.Value)
        Me.Close()
    End Sub

    Private Sub F_elem1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' Centers the dialog on the screen that holds the palette.
        Dim myScreen As Screen = Screen.FromControl(myPalette)
        ' The screen is matched by comparing ToString text.
        For Each scrn As Screen In Screen.AllScreens
            If scrn.ToString = myScreen.ToString Then
                Me.StartPosition = FormStartPosition.Manual
                ' For a 1080-pixel-high working area and a 400-pixel form, 540 - 200 = 340. Adding
                ' WorkingArea.Location offsets the point onto that screen.
                Dim locY As Integer = ((scrn.WorkingArea.Height / 2) - (Me.Height / 2))
                Dim locX As Integer = ((scrn.WorkingArea.Width / 2) - (Me.Width / 2))
                Me.Location = scrn.WorkingArea.Location + New Point(locX, locY)
                Exit For
            End If
        Next

        Me.ControlBox = False
    End Sub

End Class
