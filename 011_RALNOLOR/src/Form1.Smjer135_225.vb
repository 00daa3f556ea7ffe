' Handles clicks on three direction pictures that place a fitting at 135, 180 or 225 degrees, each
' offset by the shared kut_zaokreta angle. Every handler computes rotacija in radians, picks the
' insertion point letter strTocka from five radio buttons and disables frm, then branches on
' strObjekat. The five sifon variants are drawn at once with fixed DN 50 arguments: the form
' hides, focus passes to the CAD main window, and a double Escape is queued to the active
' document. Every other recognised object name opens Form2, Form3 or Form4 modelessly and leaves
' this form shown, with rotacija and strTocka still holding the values just set.
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.Runtime
Imports Microsoft.VisualBasic.CompilerServices
Imports Newtonsoft.Json
Imports System.Data.OleDb
Imports System.Math
Imports GsImReader.Gy

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Direction button for 135 degrees. The handler returns nothing; its effects are the shared
    ''' fields it writes, the enabled state of frm, and whichever drawing routine or dialog
    ''' strObjekat selects.
    ''' </summary>
    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        ' The constant is 3π/4 in radians, and kut_zaokreta is added as a further offset in the
        ' same unit. With kut_zaokreta = 0 the result is 2.35619449; with 0.5 it is 2.85619449.
        rotacija = 2.35619449 + kut_zaokreta '135
        ' Default point letter, kept when none of the five radio buttons reports Checked.
        strTocka = "R"
        ' frm is switched off before dispatch, and only the sifon branches below turn it back on.
        ' For the dialog branches and for an unrecognised strObjekat, it is still disabled when
        ' this handler returns.
        frm.Enabled = False
        ' The five checks are independent Ifs, not ElseIf. If more than one button reported
        ' Checked, the last one tested would win, so RadioButton5 ("O") has the final say.
        If RadioButton1.Checked = True Then
            strTocka = "R"
        End If
        If RadioButton2.Checked = True Then
            strTocka = "M"
        End If
        If RadioButton3.Checked = True Then
            strTocka = "G"
        End If
        If RadioButton4.Checked = True Then
            strTocka = "B"
        End If
        If RadioButton5.Checked = True Then
            strTocka = "O"
        End If
        ' Each sifon branch follows one sequence: re-enable frm, hide this form, set kf1 to 1.08,
        ' hand focus to the CAD main window, draw, refocus, then cancel. Sifon receives the label
        ' "DN 50", 50 and 50 as its two numeric size arguments, the computed rotation, the point
        ' letter and the layer name held in strLejer.
        If strObjekat = "sifon" Then
            frm.Enabled = True
            Me.Hide()
            ' kf1 is assigned 1.08 immediately before every sifon draw call, so the routine always
            ' starts from that value whatever an earlier action left in it.
            kf1 = 1.08
            ' SetFocus is given the main window's handle, so keyboard focus leaves this form,
            ' which has just been hidden.
            SetFocus(Application.MainWindow.Handle)
            Sifon("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            ' Chr(27) is the Escape character. Two of them are sent to the active document's
            ' command line with activation requested, no inactive-document wrap-up and no echo,
            ' which cancels any command or prompt still pending after the draw call.
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' Same sequence with Sifon1. The strObjekat values tested here are all distinct, so at
        ' most one of these Ifs matches per click.
        If strObjekat = "sifon1" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)
            Sifon1("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' Sifon2 variant; the arguments are identical to the other sifon calls, and only the
        ' routine differs.
        If strObjekat = "sifon2" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)
            Sifon2("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' Sifon3 variant, with the same re-enable, hide, focus, draw and cancel order.
        If strObjekat = "sifon3" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)
            Sifon3("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' Sifon4 variant; it is the last branch that draws directly from this handler.
        If strObjekat = "sifon4" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)
            Sifon4("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' Non-sifon objects are not drawn here. A new Form2 opens as a modeless dialog, so the CAD
        ' window stays usable and this form is not hidden. Form2 serves the elbow names, kapa,
        ' rc1, vc, rc2 and revizija.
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
        ' Branch-type names open Form3 instead. This group includes the rbranche and dbranche
        ' forms, both brancheelbow names, rt, rg and rotb.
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
        ' reduction is the only name routed to Form4.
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
        ' revizija is tested last yet opens Form2 like the elbow group. Its position in the chain
        ' has no effect because no two names can match the same value.
        If strObjekat = "revizija" Then
            Application.ShowModelessDialog(New Form2)
        End If

    End Sub

    ''' <summary>
    ''' 180-degree button; identical to the 135-degree handler apart from the base angle.
    ''' </summary>
    Private Sub PictureBox5_Click(sender As Object, e As EventArgs) Handles PictureBox5.Click
        ' π radians plus the offset. For example, kut_zaokreta = -0.5 gives 2.64159265.
        rotacija = 3.14159265 + kut_zaokreta '180
        strTocka = "R"
        ' Disabled here as well, and re-enabled only when one of the sifon variants is drawn.
        frm.Enabled = False
        ' Same point-letter selection as the other handlers: "R" unless a later checked button
        ' overrides it, with RadioButton5 tested last.
        If RadioButton1.Checked = True Then
            strTocka = "R"
        End If
        If RadioButton2.Checked = True Then
            strTocka = "M"
        End If
        If RadioButton3.Checked = True Then
            strTocka = "G"
        End If
        If RadioButton4.Checked = True Then
            strTocka = "B"
        End If
        If RadioButton5.Checked = True Then
            strTocka = "O"
        End If
        ' The sifon is drawn at 180 degrees plus the offset. The DN 50 size arguments are fixed
        ' and do not depend on the direction picked.
        If strObjekat = "sifon" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)
            Sifon("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            ' Double Escape after the draw, as in the 135-degree handler, so the next command
            ' starts from an empty prompt.
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "sifon1" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)
            Sifon1("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "sifon2" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)
            Sifon2("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "sifon3" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)
            Sifon3("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "sifon4" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)
            Sifon4("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' From here on, every matching name opens a dialog. rotacija and strTocka keep this
        ' click's values while that dialog is open.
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
        ' Form3 group, unchanged from the 135-degree handler; only the rotation stored before the
        ' dialog opens differs.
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
        ' Form4 is opened only for reduction.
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
        ' Last check. A strObjekat that matches none of the names leaves rotacija and strTocka set
        ' and frm disabled, with nothing drawn or opened.
        If strObjekat = "revizija" Then
            Application.ShowModelessDialog(New Form2)
        End If

    End Sub

    ''' <summary>
    ''' 225-degree button, with the same dispatch as the other two.
    ''' </summary>
    Private Sub PictureBox6_Click(sender As Object, e As EventArgs) Handles PictureBox6.Click
        ' 5π/4 radians. With kut_zaokreta = 0.25 the rotation becomes 4.17699082. No wrapping into
        ' a fixed range happens here, so values above 2π can also be passed on.
        rotacija = 3.92699082 + kut_zaokreta '225
        strTocka = "R"
        ' Same disable step. From this handler too, only the sifon branches re-enable frm.
        frm.Enabled = False
        If RadioButton1.Checked = True Then
            strTocka = "R"
        End If
        If RadioButton2.Checked = True Then
            strTocka = "M"
        End If
        If RadioButton3.Checked = True Then
            strTocka = "G"
        End If
        If RadioButton4.Checked = True Then
            strTocka = "B"
        End If
        ' RadioButton5 is tested last, so "O" overrides any earlier letter if its button is
        ' checked.
        If RadioButton5.Checked = True Then
            strTocka = "O"
        End If
        ' The sifon sequence runs in the same order as in the other handlers. Hiding the form
        ' before drawing keeps it out of the drawing area while Sifon runs.
        If strObjekat = "sifon" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)
            Sifon("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            ' Two Escapes are queued to the active document after the draw call.
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "sifon1" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)
            Sifon1("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "sifon2" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)
            Sifon2("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "sifon3" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)
            Sifon3("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' Sifon4 at 225 degrees plus the offset, with the same fixed size arguments.
        If strObjekat = "sifon4" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Application.MainWindow.Handle)
            Sifon4("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' The dialog branches start here. Form2, Form3 and Form4 are each created fresh on every
        ' click, and this form stays visible.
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
        ' reduction again goes to Form4, the only branch that opens it.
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
        ' revizija opens Form2. This is the final test before the handler ends.
        If strObjekat = "revizija" Then
            Application.ShowModelessDialog(New Form2)
        End If
    End Sub
End Class
