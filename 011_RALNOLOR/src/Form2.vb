Imports Application = Gssoft.Gscad.ApplicationServices.Core.Application
''' <summary>
''' Size-picker dialog shown over the form held in frm. Each of Button1 to Button8 stands for one
''' nominal size: its handler writes that size's numbers into shared variables (decRazlika,
''' sirinaDN, kf, udaljenost1 to udaljenost4), re-enables frm, then disposes the dialog, hides frm
''' and calls the drawing routine named by the shared strObjekat. Every drawing routine receives the
''' size label plus the shared rotacija, strTocka and strLejer. Button9 leaves without drawing, and
''' the Load, Shown and Activated handlers set captions and placement.
''' </summary>
Public Class Form2
    ''' <summary>
    ''' Smallest size. The label passed on is the literal "DN 32", not Button1's caption, so editing
    ''' the caption in the designer does not change what the drawing routines receive. Here
    ''' decRazlika is 2.5 and sirinaDN is 1.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim dimm As String = "DN 32"
        ' frm is re-enabled before any branch is tested. If strObjekat matches none of the names
        ' below, the handler ends here: frm is enabled again, the dialog is neither disposed nor
        ' hidden, and nothing is drawn.
        frm.Enabled = True
        decRazlika = 2.5
        kf = 0.6
        sirinaDN = 1
        ' For this size the pairs are equal (udaljenost1 = udaljenost2, udaljenost3 =
        ' udaljenost4), and udaljenost3 is about 1.96 times udaljenost1 (15.671 / 8.0083). These
        ' values are not passed as arguments, so a routine that needs them must read the shared
        ' variables, which is why they are assigned before any call.
        udaljenost1 = 8.0083
        udaljenost2 = 8.0083
        udaljenost3 = 15.671
        udaljenost4 = 15.671
        ' The branches are separate If blocks, not ElseIf. Because the compared literals are all
        ' distinct, only the branch matching strObjekat runs, as long as the drawing call leaves
        ' strObjekat unchanged.
        If strObjekat = "elbow45" Then
            ' Dispose comes before Hide and before drawing. The handler still runs to its end,
            ' because every later step uses only the local dimm and shared variables and never
            ' touches this form's controls.
            Me.Dispose()
            frm.Hide()
            ' Only the elbow45 branch is wrapped in Try, and it catches only Gscad runtime
            ' exceptions. In every other branch such an exception leaves the click handler
            ' uncaught, after the dialog has already been disposed and frm hidden.
            Try
                ' The host's main window handle is passed to SetFocus both before and after the
                ' drawing call, bracketing the routine that works in the drawing.
                SetFocus(Application.MainWindow.Handle)
                Elbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
                SetFocus(Application.MainWindow.Handle)
                ' Chr(27) is the Escape character. Queuing it twice to the active document, with
                ' activate True and echo False, cancels any command or prompt still pending once
                ' the drawing routine returns, without echoing on the command line.
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            Catch ex As Gssoft.Gscad.Runtime.Exception
                ' Only the exception text is shown. The Escape characters are still sent
                ' afterwards, so the command line is cleared whether Elbow45 succeeded or failed.
                ' This handler never shows frm again.
                MsgBox(ex.Message)
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            End Try
        End If
        If strObjekat = "relbow45" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ' ReverseElbow45 gets exactly the same five arguments as Elbow45, and only the routine
            ' called differs. It is not inside a Try, unlike the elbow45 branch above.
            ReverseElbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "elbow90" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Elbow90(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "relbow90" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ReverseElbow90(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' The key "vc" dispatches to a routine of the same lower-case name, while "rc1" and "rc2"
        ' below map to Spustanje and Dizanje. The key text and the routine name do not always
        ' match, so check both when adding a fitting.
        If strObjekat = "vc" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            vc(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "rc1" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Spustanje(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "rc2" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Dizanje(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "dxelbow45" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            DxElbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "dxelbow451" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            DxElbow45_1(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "revizija" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Revizija(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "kapa" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Kapa(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Unlike Button1, the label here comes from Button2's caption. Form2_Load sets that caption to
    ''' "DN 50", or to "DN 56" when Mat_kan is "As". The numbers below stay the same whichever
    ''' material set the caption.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The caption is copied into dimm before any branch calls Me.Dispose, so the label is
        ' captured while the control still exists. Each later step uses this string, not the
        ' button.
        Dim dimm As String = Button2.Text
        ' sirinaDN differs from decRazlika only for the first three sizes (1 vs 2.5, 1.5625 vs
        ' 2.8125, 2.34375 vs 3.125). From Button4 on, it is simply assigned decRazlika.
        decRazlika = 2.8125
        sirinaDN = 1.5625
        kf = 0.6
        ' The pairs are still equal for this size. Their ratio, 18.6286 / 9.5431 ≈ 1.952, is
        ' slightly smaller than Button1's 1.957.
        udaljenost1 = 9.5431
        udaljenost2 = 9.5431
        udaljenost3 = 18.6286
        udaljenost4 = 18.6286
        ' The order of these assignments does not matter, because nothing reads them until the
        ' branch's drawing call.
        frm.Enabled = True
        If strObjekat = "elbow45" Then
            Me.Dispose()
            frm.Hide()
            Try
                SetFocus(Application.MainWindow.Handle)
                Elbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
                SetFocus(Application.MainWindow.Handle)
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            Catch ex As Gssoft.Gscad.Runtime.Exception
                MsgBox(ex.Message)
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            End Try
        End If
        If strObjekat = "relbow45" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ReverseElbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' Every drawing routine takes the same five arguments in the same order. Only decRazlika
        ' among the size numbers is passed directly, while sirinaDN, kf and the udaljenost values
        ' travel through the shared variables set above.
        If strObjekat = "elbow90" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Elbow90(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "relbow90" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ReverseElbow90(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "vc" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            vc(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' The key "rc1" calls Spustanje, not a routine named after the key.
        If strObjekat = "rc1" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Spustanje(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "rc2" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Dizanje(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "dxelbow45" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            DxElbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' "dxelbow451" is a separate key from "dxelbow45" and calls DxElbow45_1. Both must stay
        ' distinct literals, or two branches would run for one choice.
        If strObjekat = "dxelbow451" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            DxElbow45_1(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "revizija" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Revizija(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "kapa" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Kapa(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' The caption read below is "DN 75" by default, "DN 80" for Mat_kan "SML" and "DN 70" for
    ''' "As". decRazlika, sirinaDN and the udaljenost values are identical for all three labels.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim dimm As String = Button3.Text
        decRazlika = 3.125
        sirinaDN = 2.34375
        kf = 0.6
        ' The pairs are still equal here. udaljenost3 / udaljenost1 = 22.0857 / 11.3448 ≈ 1.947,
        ' continuing to shrink from Button1's 1.957 towards about 1.941 for the larger sizes.
        udaljenost1 = 11.3448
        udaljenost2 = 11.3448
        udaljenost3 = 22.0857
        udaljenost4 = 22.0857
        frm.Enabled = True
        If strObjekat = "elbow45" Then
            Me.Dispose()
            frm.Hide()
            Try
                SetFocus(Application.MainWindow.Handle)
                ' If Elbow45 throws, the remaining If blocks are still evaluated after the Catch.
                ' They do not match, because strObjekat is still "elbow45".
                Elbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
                SetFocus(Application.MainWindow.Handle)
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            Catch ex As Gssoft.Gscad.Runtime.Exception
                MsgBox(ex.Message)
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            End Try
        End If
        If strObjekat = "relbow45" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ReverseElbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "elbow90" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Elbow90(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "relbow90" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ReverseElbow90(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "vc" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            vc(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "rc1" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ' The handler waits for Spustanje to return before focusing the main window again and
            ' sending the Escapes.
            Spustanje(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "rc2" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Dizanje(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "dxelbow45" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            DxElbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "dxelbow451" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            DxElbow45_1(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "revizija" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Revizija(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "kapa" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Kapa(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' From this size on, sirinaDN equals decRazlika, and the udaljenost values follow fixed
    ''' multiples of decRazlika.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim dimm As String = Button4.Text
        decRazlika = 3.4375
        sirinaDN = decRazlika
        kf = 0.6
        ' From here on, udaljenost1 and udaljenost2 differ in the fourth decimal (13.5281 vs
        ' 13.5278), as do udaljenost3 and udaljenost4, so the pairs are not interchangeable.
        ' Worked check: 3.4375 × 3.9354 ≈ 13.528 and 3.4375 × 7.638 ≈ 26.256. The same two factors
        ' reproduce the values of Buttons 5 to 8, whereas for the first three sizes the first
        ' factor is lower (8.0083 / 2.5 ≈ 3.20).
        udaljenost1 = 13.5281
        udaljenost2 = 13.5278
        udaljenost3 = 26.2563
        udaljenost4 = 26.2561
        frm.Enabled = True
        If strObjekat = "elbow45" Then
            Me.Dispose()
            frm.Hide()
            Try
                SetFocus(Application.MainWindow.Handle)
                Elbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
                SetFocus(Application.MainWindow.Handle)
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            Catch ex As Gssoft.Gscad.Runtime.Exception
                MsgBox(ex.Message)
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            End Try
        End If
        If strObjekat = "relbow45" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ReverseElbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "elbow90" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Elbow90(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "relbow90" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ReverseElbow90(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "vc" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            vc(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "rc1" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Spustanje(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "rc2" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Dizanje(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' This branch and the "dxelbow451" branch below pass identical arguments, so only the
        ' routine chosen differs.
        If strObjekat = "dxelbow45" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            DxElbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "dxelbow451" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            DxElbow45_1(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "revizija" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Revizija(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "kapa" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Kapa(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' The label is again a literal, "DN 125", so Button5's caption plays no part in what is drawn.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim dimm As String = "DN 125"
        ' 3.90625 is 1.25 × Button3's 3.125. Applying the factors above gives 3.90625 × 3.9354 ≈
        ' 15.373, matching udaljenost1.
        decRazlika = 3.90625
        sirinaDN = decRazlika
        kf = 0.6
        udaljenost1 = 15.3728
        udaljenost2 = 15.3725
        udaljenost3 = 29.8366
        udaljenost4 = 29.8365
        frm.Enabled = True
        If strObjekat = "elbow45" Then
            Me.Dispose()
            frm.Hide()
            Try

                SetFocus(Application.MainWindow.Handle)
                ' As with the other sizes, only this Elbow45 call is guarded. A Gscad exception
                ' shows its message, and the Escape pair is sent again from the Catch.
                Elbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
                SetFocus(Application.MainWindow.Handle)
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            Catch ex As Gssoft.Gscad.Runtime.Exception
                MsgBox(ex.Message)
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            End Try

        End If
        If strObjekat = "relbow45" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ReverseElbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "elbow90" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Elbow90(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "relbow90" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ReverseElbow90(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "vc" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            vc(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "rc1" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Spustanje(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "rc2" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Dizanje(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "dxelbow45" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            DxElbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "dxelbow451" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            DxElbow45_1(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "revizija" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Revizija(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "kapa" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Kapa(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' The caption read below is "DN 160" by default, and "DN 150" when Mat_kan is "SML" or "As".
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim dimm As String = Button6.Text
        decRazlika = 5
        sirinaDN = decRazlika
        kf = 0.6
        ' With decRazlika 5, the multiples give 5 × 3.9354 ≈ 19.677 and 5 × 7.638 ≈ 38.19,
        ' matching udaljenost1 and udaljenost3.
        udaljenost1 = 19.6772
        udaljenost2 = 19.6768
        udaljenost3 = 38.1909
        udaljenost4 = 38.1907
        frm.Enabled = True
        If strObjekat = "elbow45" Then
            Me.Dispose()
            frm.Hide()
            Try
                SetFocus(Application.MainWindow.Handle)
                Elbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
                SetFocus(Application.MainWindow.Handle)
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            Catch ex As Gssoft.Gscad.Runtime.Exception
                MsgBox(ex.Message)
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            End Try
        End If
        If strObjekat = "relbow45" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ReverseElbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "elbow90" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Elbow90(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "relbow90" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ReverseElbow90(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "vc" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            vc(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "rc1" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Spustanje(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "rc2" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Dizanje(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "dxelbow45" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            DxElbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "dxelbow451" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            DxElbow45_1(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "revizija" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Revizija(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' "kapa" is the last key tested. If strObjekat is none of the eleven keys, the handler has
        ' only updated the shared numbers and re-enabled frm, and the dialog stays on screen.
        If strObjekat = "kapa" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Kapa(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' The label is the literal "DN 200", independent of Button7's caption.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim dimm As String = "DN 200"
        ' 6.25 is 1.25 × Button6's 5. This gives udaljenost1 ≈ 6.25 × 3.9354 ≈ 24.596.
        decRazlika = 6.25
        sirinaDN = decRazlika
        kf = 0.6
        udaljenost1 = 24.5965
        udaljenost2 = 24.596
        udaljenost3 = 47.7386
        udaljenost4 = 47.7384
        frm.Enabled = True
        If strObjekat = "elbow45" Then
            Me.Dispose()
            frm.Hide()
            Try
                SetFocus(Application.MainWindow.Handle)
                Elbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
                SetFocus(Application.MainWindow.Handle)
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            Catch ex As Gssoft.Gscad.Runtime.Exception
                MsgBox(ex.Message)
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            End Try
        End If
        If strObjekat = "relbow45" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ReverseElbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "elbow90" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Elbow90(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "relbow90" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ReverseElbow90(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "vc" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            vc(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "rc1" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Spustanje(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "rc2" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Dizanje(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "dxelbow45" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            DxElbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "dxelbow451" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            DxElbow45_1(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' "revizija" dispatches to Revizija, with the same arguments and the same close, focus and
        ' Escape sequence as the other branches.
        If strObjekat = "revizija" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Revizija(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "kapa" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Kapa(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Largest size. The label is the literal "DN 250".
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim dimm As String = "DN 250"
        ' 7.8125 is 1.25 × Button7's 6.25. Checking the multiples: 7.8125 × 3.9354 ≈ 30.745 and
        ' 7.8125 × 7.638 ≈ 59.672, matching udaljenost1 and udaljenost3.
        decRazlika = 7.8125
        sirinaDN = decRazlika
        kf = 0.6
        udaljenost1 = 30.7456
        udaljenost2 = 30.745
        udaljenost3 = 59.6733
        udaljenost4 = 59.673
        frm.Enabled = True
        If strObjekat = "elbow45" Then
            Me.Dispose()
            frm.Hide()
            Try
                SetFocus(Application.MainWindow.Handle)
                Elbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
                SetFocus(Application.MainWindow.Handle)
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            Catch ex As Gssoft.Gscad.Runtime.Exception
                MsgBox(ex.Message)
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            End Try
        End If
        If strObjekat = "relbow45" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ReverseElbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "elbow90" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Elbow90(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "relbow90" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            ReverseElbow90(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        ' The routine vc is called with the label captured at the top of the handler, here "DN
        ' 250".
        If strObjekat = "vc" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            vc(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "rc1" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Spustanje(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "rc2" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Dizanje(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "dxelbow45" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            DxElbow45(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "dxelbow451" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            DxElbow45_1(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "revizija" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Revizija(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
        If strObjekat = "kapa" Then
            Me.Dispose()
            frm.Hide()
            SetFocus(Application.MainWindow.Handle)
            Kapa(dimm, decRazlika, rotacija, strTocka, strLejer)
            SetFocus(Application.MainWindow.Handle)
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Cancel path. It hands focus to the host's main window, re-enables frm and disposes the
    ''' dialog without drawing or sending Escapes. frm is not hidden, and strObjekat and the shared
    ''' size numbers are left exactly as they were.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        SetFocus(Application.MainWindow.Handle)
        frm.Enabled = True
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Runs on every activation, so each time the dialog regains focus it is re-centred
    ''' horizontally over frm, 100 pixels below frm's top edge. Example: frm at X 200 with width 800
    ''' and this form 300 wide gives X = 200 + 400 − 150 = 450. The "/" divisions produce Doubles
    ''' that are converted to Integer for the Point.
    ''' </summary>
    Private Sub Form2_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        Me.Location = New Point(frm.Location.X + frm.Width / 2 - Me.Width / 2, frm.Location.Y + 100)
    End Sub

    ''' <summary>
    ''' Sets the captions that Button2, Button3, Button4 and Button6 later pass on as their labels.
    ''' Buttons 1, 5, 7 and 8 are left alone here because their handlers use literal labels.
    ''' </summary>
    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' These are the defaults, kept when Mat_kan is neither "SML" nor "As".
        Button2.Text = "DN 50"
        Button3.Text = "DN 75"
        Button4.Text = "DN 110"
        Button6.Text = "DN 160"
        ' The material checks run after the defaults and overwrite all four captions. With "SML",
        ' Button2 keeps "DN 50" while the other three change.
        If Mat_kan = "SML" Then
            Button2.Text = "DN 50"
            Button3.Text = "DN 80"
            Button4.Text = "DN 100"
            Button6.Text = "DN 150"
        End If
        ' "As" is the only material that changes Button2, to "DN 56". Button4 and Button6 read the
        ' same as under "SML".
        If Mat_kan = "As" Then
            Button2.Text = "DN 56"
            Button3.Text = "DN 70"
            Button4.Text = "DN 100"
            Button6.Text = "DN 150"
        End If
    End Sub

    ''' <summary>
    ''' On first display, moves the dialog to the centre of the screen named in a per-user registry
    ''' value, if such a screen is attached. In WinForms, Activated fires before Shown, so this
    ''' placement wins at first display, and later activations re-centre over frm.
    ''' </summary>
    Private Sub Form2_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Dim scr As Screen
        ' Default used when the registry value is absent. The dialog is moved only if some
        ' screen's DeviceName equals this string exactly.
        Dim screenName As String = "0"
        ' The value is read once to test for presence and once more to use it. A missing value
        ' returns Nothing, leaving screenName at its default.
        If Not My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", Nothing) Is Nothing Then
            screenName = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", Nothing)
        End If
        ' The first screen whose DeviceName matches is used, and Exit For stops the search. With
        ' no match, the dialog keeps the position it already has.
        For Each scr In Screen.AllScreens
            If scr.DeviceName.ToString = screenName Then
                ' The form is already visible, so it is the Location assignment below that
                ' actually moves it. Setting StartPosition only records manual placement.
                Me.StartPosition = FormStartPosition.Manual
                ' Offsets are relative to the screen's working area, which excludes the taskbar.
                ' Example: a 1920×1040 working area at (1920, 0) and a 400×300 form give centerX
                ' 760 and centerY 370, so Location becomes (2680, 370).
                Dim centerY As Integer = (scr.WorkingArea.Height / 2) - (Me.Height / 2)
                Dim centerX As Integer = (scr.WorkingArea.Width / 2) - (Me.Width / 2)
                Me.Location = scr.WorkingArea.Location + New Point(centerX, centerY)
                Exit For
            End If
        Next
    End Sub


End Class
