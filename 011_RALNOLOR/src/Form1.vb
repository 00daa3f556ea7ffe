' Handles three buttons on a form that places objects in the drawing, all keyed on the shared
' string strObjekat. The two picture-box handlers build a placement angle in radians (a 45° or 90°
' base plus the extra rotation kept in kut_zaokreta) and read an insertion-point code from the
' radio buttons into strTocka. For the five sifon entries they hide this form, call the matching
' Sifon routine with a fixed "DN 50" size, then cancel any pending command. For every other entry
' they open Form2, Form3 or Form4 as a modeless dialog. The Button23 handler clears the extra
' rotation and passes the entry's picture from ImageList2 to rotacija_bokseva or
' rotacija_bokseva1.
Imports System
Imports Newtonsoft.Json
Imports System.Security.AccessControl
Imports System.Security.Cryptography
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.Colors
Imports Gssoft.Gscad.EditorInput
Imports System.Data.SqlClient
Imports Gssoft.Gscad
Imports Gsc = Gssoft.Gscad
Imports System.Management

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        ' 0.78539816 is π/4 radians (45°), and kut_zaokreta is added as-is, so it must also be in
        ' radians. For example, kut_zaokreta = 0.5 gives rotacija = 1.28539816.
        rotacija = 0.78539816 + kut_zaokreta
        ' This default is what remains if none of the five radio buttons is checked.
        strTocka = "R"
        ' frm is disabled before the branches run, and only the sifon branches turn it back on.
        ' For the dialog branches, and for any unmatched strObjekat, it is still disabled when
        ' this handler returns.
        frm.Enabled = False
        ' Each check overwrites strTocka, so if more than one button were checked, the last in
        ' this order would win (O over B, G, M and R).
        If RadioButton1.Checked = True Then strTocka = "R"
        If RadioButton2.Checked = True Then strTocka = "M"
        If RadioButton3.Checked = True Then strTocka = "G"
        If RadioButton4.Checked = True Then strTocka = "B"
        If RadioButton5.Checked = True Then strTocka = "O"
        ' The five sifon blocks run the same sequence and differ only in the routine they call.
        ' Each If is tested separately, but strObjekat holds a single value, so at most one block
        ' runs.
        If strObjekat = "sifon" Then
            frm.Enabled = True
            ' The form is hidden before the drawing call and is not shown again in this handler.
            Me.Hide()
            ' kf1 is shared state and is set to 1.08 right before every sifon call, so it still
            ' holds 1.08 after the call returns.
            kf1 = 1.08
            ' Focus moves to the application's main window both before and after the drawing call,
            ' so keyboard input goes to the drawing and not to the hidden form.
            SetFocus(Application.MainWindow.Handle)

            ' The size text "DN 50" and both numeric 50 arguments are fixed, so this button always
            ' uses that size. Only the angle, point code and layer vary, taken from rotacija,
            ' strTocka and strLejer.
            Call Sifon("DN 50", 50, 50, rotacija, strTocka, strLejer)

            SetFocus(Application.MainWindow.Handle)

            ' Queues two Escape characters (Chr(27)) on the active document's command line to
            ' cancel any command still pending. True activates the document; the two False
            ' arguments skip wrapping up an inactive document and skip echoing the string.
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "sifon1" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)

            Call Sifon1("DN 50", 50, 50, rotacija, strTocka, strLejer)

            SetFocus(Application.MainWindow.Handle)

            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "sifon2" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)

            Call Sifon2("DN 50", 50, 50, rotacija, strTocka, strLejer)

            SetFocus(Application.MainWindow.Handle)

            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "sifon3" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)

            Call Sifon3("DN 50", 50, 50, rotacija, strTocka, strLejer)

            SetFocus(Application.MainWindow.Handle)

            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "sifon4" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)

            Call Sifon4("DN 50", 50, 50, rotacija, strTocka, strLejer)

            SetFocus(Application.MainWindow.Handle)

            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' Non-sifon entries draw nothing here; they open a dialog and this form stays visible.
        ' Because the dialog is modeless, the handler returns at once, and rotacija and strTocka
        ' remain in shared state.
        If strObjekat = "dxelbow45" Then
            Application.ShowModelessDialog(New Form2)
        End If
        If strObjekat = "dxelbow451" Then
            Application.ShowModelessDialog(New Form2)
        End If
        If strObjekat = "kapa" Then
            Application.ShowModelessDialog(New Form2)
        End If

        If strObjekat = "elbow45" Then
            Application.ShowModelessDialog(New Form2)
        End If
        If strObjekat = "relbow45" Then
            Application.ShowModelessDialog(New Form2)
        End If
        If strObjekat = "elbow90" Then
            Application.ShowModelessDialog(New Form2)
        End If
        If strObjekat = "relbow90" Then
            Application.ShowModelessDialog(New Form2)
        End If
        If strObjekat = "rc1" Then
            Application.ShowModelessDialog(New Form2)
        End If
        If strObjekat = "vc" Then
            Application.ShowModelessDialog(New Form2)
        End If
        If strObjekat = "rc2" Then
            Application.ShowModelessDialog(New Form2)
        End If
        'BRANCHE
        If strObjekat = "branche45" Then
            ' Branch entries, including brancheelbow, rt, rg and rotb further down, open Form3.
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "rbranche45" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "branche90" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "rbranche90" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "dbranche90" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "dbranche45" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "reduction" Then
            ' reduction is the only entry that opens Form4.
            Application.ShowModelessDialog(New Form4)
        End If

        If strObjekat = "brancheelbow" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "brancheelbow_1" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "rt" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "rg" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "rotb" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "revizija" Then
            ' revizija opens Form2, the same dialog the elbow entries use.
            Application.ShowModelessDialog(New Form2)
        End If
    End Sub


    ''' <summary>
    ''' Resets the extra rotation: kut_zaokreta and kut_stupnjevi both go to 0 and the group box
    ''' caption shows 0°. The picture for the current strObjekat is then passed on, and an unmatched
    ''' value gets only the reset.
    ''' </summary>
    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        kut_zaokreta = 0
        kut_stupnjevi = 0
        GroupBox2.Text = "Kut zaokreta: 0°"
        ' The ImageList2 indices are not in the order of these checks. For example, "rc2" selects
        ' 9, "dxelbow45" selects 16, "dbranche45" selects 20 and "kapa" selects 27. Inserting an
        ' image into the list shifts these indices, so this mapping must change with it.
        If strObjekat = "elbow45" Then
            Call rotacija_bokseva(ImageList2.Images(0))
        End If
        If strObjekat = "relbow45" Then

            Call rotacija_bokseva(ImageList2.Images(1))
        End If
        If strObjekat = "elbow90" Then
            Call rotacija_bokseva(ImageList2.Images(2))
        End If
        If strObjekat = "relbow90" Then
            Call rotacija_bokseva(ImageList2.Images(3))
        End If
        If strObjekat = "branche45" Then
            Call rotacija_bokseva(ImageList2.Images(4))
        End If
        If strObjekat = "rbranche45" Then
            Call rotacija_bokseva(ImageList2.Images(5))
        End If
        If strObjekat = "branche90" Then
            Call rotacija_bokseva(ImageList2.Images(6))
        End If
        If strObjekat = "rbranche90" Then
            Call rotacija_bokseva(ImageList2.Images(7))
        End If
        If strObjekat = "rc1" Then
            Call rotacija_bokseva(ImageList2.Images(8))
        End If
        If strObjekat = "rc2" Then
            Call rotacija_bokseva(ImageList2.Images(9))
        End If

        ' sifon through sifon4 map to the consecutive indices 10 to 14.
        If strObjekat = "sifon" Then
            Call rotacija_bokseva(ImageList2.Images(10))
        End If
        If strObjekat = "sifon1" Then
            Call rotacija_bokseva(ImageList2.Images(11))
        End If
        If strObjekat = "sifon2" Then
            Call rotacija_bokseva(ImageList2.Images(12))
        End If
        If strObjekat = "sifon3" Then
            Call rotacija_bokseva(ImageList2.Images(13))
        End If
        If strObjekat = "sifon4" Then
            Call rotacija_bokseva(ImageList2.Images(14))
        End If

        If strObjekat = "reduction" Then
            Call rotacija_bokseva(ImageList2.Images(15))
        End If

        ' The dbranche entries use 20 and 21, which come after the dxelbow images (16, 17) and the
        ' brancheelbow images (18, 19) checked below.
        If strObjekat = "dbranche45" Then
            Call rotacija_bokseva(ImageList2.Images(20))
        End If
        If strObjekat = "dbranche90" Then
            Call rotacija_bokseva(ImageList2.Images(21))
        End If

        If strObjekat = "dxelbow45" Then
            Call rotacija_bokseva(ImageList2.Images(16))
        End If
        If strObjekat = "dxelbow451" Then
            Call rotacija_bokseva(ImageList2.Images(17))
        End If
        'brancheelbow
        If strObjekat = "brancheelbow" Then
            Call rotacija_bokseva(ImageList2.Images(18))
        End If
        'brancheelbow_1
        If strObjekat = "brancheelbow_1" Then
            Call rotacija_bokseva(ImageList2.Images(19))
        End If

        'rotb
        If strObjekat = "rotb" Then
            Call rotacija_bokseva(ImageList2.Images(22))
        End If
        If strObjekat = "vc" Then
            ' vc and kapa are the only entries sent to rotacija_bokseva1 instead of
            ' rotacija_bokseva.
            Call rotacija_bokseva1(ImageList2.Images(24))
        End If
        If strObjekat = "rt" Then
            Call rotacija_bokseva(ImageList2.Images(25))
        End If
        If strObjekat = "rg" Then
            Call rotacija_bokseva(ImageList2.Images(26))
        End If
        ' revizija uses index 23, which sits between rotb (22) and vc (24).
        If strObjekat = "revizija" Then
            Call rotacija_bokseva(ImageList2.Images(23))
        End If
        'kapa
        If strObjekat = "kapa" Then
            Call rotacija_bokseva1(ImageList2.Images(27))
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the PictureBox2 handler but with a 90° base angle. A change to the branches in
    ''' one handler has to be made in the other as well.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        ' 1.57079633 is π/2 radians (90°), double the PictureBox2 base. For example, kut_zaokreta
        ' = 0.5 gives rotacija = 2.07079633.
        rotacija = 1.57079633 + kut_zaokreta
        strTocka = "R"
        ' As in the 45° handler, frm is turned back on only in the sifon branches.
        frm.Enabled = False

        If RadioButton1.Checked = True Then strTocka = "R"
        If RadioButton2.Checked = True Then strTocka = "M"
        If RadioButton3.Checked = True Then strTocka = "G"
        If RadioButton4.Checked = True Then strTocka = "B"
        If RadioButton5.Checked = True Then strTocka = "O"
        ' These sifon calls match the 45° handler except for the angle in rotacija.
        If strObjekat = "sifon" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)

            Call Sifon("DN 50", 50, 50, rotacija, strTocka, strLejer)

            SetFocus(Application.MainWindow.Handle)

            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "sifon1" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)

            Call Sifon1("DN 50", 50, 50, rotacija, strTocka, strLejer)

            SetFocus(Application.MainWindow.Handle)

            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "sifon2" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)

            Call Sifon2("DN 50", 50, 50, rotacija, strTocka, strLejer)

            SetFocus(Application.MainWindow.Handle)

            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "sifon3" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)

            Call Sifon3("DN 50", 50, 50, rotacija, strTocka, strLejer)

            SetFocus(Application.MainWindow.Handle)

            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "sifon4" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)

            Call Sifon4("DN 50", 50, 50, rotacija, strTocka, strLejer)

            SetFocus(Application.MainWindow.Handle)

            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' The dialogs are created with no arguments, so the 90° angle reaches them only through
        ' the shared rotacija value.
        If strObjekat = "dxelbow45" Then
            Application.ShowModelessDialog(New Form2)
        End If
        If strObjekat = "dxelbow451" Then
            Application.ShowModelessDialog(New Form2)
        End If
        If strObjekat = "kapa" Then
            Application.ShowModelessDialog(New Form2)
        End If

        If strObjekat = "elbow45" Then
            Application.ShowModelessDialog(New Form2)
        End If
        If strObjekat = "relbow45" Then
            Application.ShowModelessDialog(New Form2)
        End If
        If strObjekat = "elbow90" Then
            Application.ShowModelessDialog(New Form2)
        End If
        If strObjekat = "relbow90" Then
            Application.ShowModelessDialog(New Form2)
        End If
        If strObjekat = "rc1" Then
            Application.ShowModelessDialog(New Form2)
        End If
        If strObjekat = "vc" Then
            Application.ShowModelessDialog(New Form2)
        End If
        If strObjekat = "rc2" Then
            Application.ShowModelessDialog(New Form2)
        End If
        'BRANCHE
        If strObjekat = "branche45" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "rbranche45" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "branche90" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "rbranche90" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "dbranche90" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "dbranche45" Then
            Application.ShowModelessDialog(New Form3)
        End If
        ' As in the 45° handler, only reduction opens Form4.
        If strObjekat = "reduction" Then
            Application.ShowModelessDialog(New Form4)
        End If

        If strObjekat = "brancheelbow" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "brancheelbow_1" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "rt" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "rg" Then
            Application.ShowModelessDialog(New Form3)
        End If
        If strObjekat = "rotb" Then
            Application.ShowModelessDialog(New Form3)
        End If
        ' An unmatched strObjekat falls through every check and leaves only the angle, point code
        ' and disabled frm set.
        If strObjekat = "revizija" Then
            Application.ShowModelessDialog(New Form2)
        End If
    End Sub
End Class
