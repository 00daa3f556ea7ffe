' Handles the two direction buttons for 270° and 315°, plus a routine that reads a rotation offset
' from a picked line. Each button click adds a fixed base angle in radians to the shared offset
' kut_zaokreta and stores the sum in rotacija. It then picks an insertion-point code from the
' radio buttons. Depending on strObjekat, it either draws a siphon straight into the active
' drawing or opens Form2, Form3 or Form4. stari_select derives kut_zaokreta from one selected line
' and updates the group caption and preview image, so when it has run before a click, that line's
' offset is added to the base angle. The state passes through class-level fields shared across
' Form1: rotacija, kut_zaokreta, strTocka, strObjekat and strLejer.
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.EditorInput


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Click handler for the 270° direction. The If blocks are separate rather than ElseIf, but
    ''' strObjekat can equal only one literal, so at most one branch runs. An unrecognised value
    ''' leaves rotacija and strTocka set and frm disabled, and does nothing else.
    ''' </summary>
    Private Sub PictureBox7_Click(sender As Object, e As EventArgs) Handles PictureBox7.Click
        ' 4.71238898 is 3π/2 radians, which is 270°. With kut_zaokreta at 0.1745 (10°), rotacija
        ' becomes about 4.8869.
        rotacija = 4.71238898 + kut_zaokreta
        ' R is the default so strTocka has a value even when no radio button is checked. The tests
        ' below overwrite it, and if more than one were checked, the later test would win.
        strTocka = "R"
        ' frm is disabled here and re-enabled only in the siphon branches; the dialog branches
        ' leave it disabled.
        frm.Enabled = False
        If RadioButton1.Checked = True Then strTocka = "R"
        If RadioButton2.Checked = True Then strTocka = "M"
        If RadioButton3.Checked = True Then strTocka = "G"
        If RadioButton4.Checked = True Then strTocka = "B"
        If RadioButton5.Checked = True Then strTocka = "O"

        ' Siphon types are drawn immediately with the fixed label DN 50 and both sizes 50. The
        ' form is hidden first so it does not sit over the drawing while Sifon runs.
        If strObjekat = "sifon" Then
            frm.Enabled = True
            Me.Hide()
            ' kf1 is a shared field set to 1.08 just before each siphon call, replacing whatever
            ' value it held before this draw.
            kf1 = 1.08
            ' The main window handle is passed to SetFocus before and after drawing, so editor
            ' interaction is directed at the drawing window rather than this form.
            SetFocus(Core.Application.MainWindow.Handle)
            Sifon("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Core.Application.MainWindow.Handle)
            ' Two Escape characters (ChrW(27)) are queued to the active document to cancel any
            ' command still pending after the draw. The flags activate the document and suppress
            ' echo.
            Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) & ChrW(27), True, False, False)
        End If

        ' Sifon1 through Sifon4 repeat the same sequence with the same arguments; only the drawing
        ' routine called differs.
        If strObjekat = "sifon1" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Core.Application.MainWindow.Handle)
            Sifon1("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Core.Application.MainWindow.Handle)
            Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) & ChrW(27), True, False, False)
        End If

        If strObjekat = "sifon2" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Core.Application.MainWindow.Handle)
            Sifon2("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Core.Application.MainWindow.Handle)
            Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) & ChrW(27), True, False, False)
        End If

        If strObjekat = "sifon3" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Core.Application.MainWindow.Handle)
            Sifon3("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Core.Application.MainWindow.Handle)
            Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) & ChrW(27), True, False, False)
        End If

        If strObjekat = "sifon4" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Core.Application.MainWindow.Handle)
            Sifon4("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Core.Application.MainWindow.Handle)
            Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) & ChrW(27), True, False, False)
        End If

        ' Elbow, cap, connector and revision types are not drawn here. A new modeless Form2 is
        ' opened instead, and this form is not hidden.
        If strObjekat = "dxelbow45" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "dxelbow451" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "kapa" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "elbow45" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "relbow45" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "elbow90" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "relbow90" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "rc1" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "vc" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "rc2" Then
            Application.ShowModelessDialog(New Form2())
        End If

        ' Branch types, including the branch-elbow, rt, rg and rotb variants, open Form3.
        If strObjekat = "branche45" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "rbranche45" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "branche90" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "rbranche90" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "dbranche90" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "dbranche45" Then
            Application.ShowModelessDialog(New Form3())
        End If

        ' The reduction is the only type that opens Form4.
        If strObjekat = "reduction" Then
            Application.ShowModelessDialog(New Form4())
        End If

        If strObjekat = "brancheelbow" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "brancheelbow_1" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "rt" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "rg" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "rotb" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "revizija" Then
            Application.ShowModelessDialog(New Form2())
        End If
    End Sub

    ''' <summary>
    ''' Same dispatch as the 270° handler, with base 5.49778714, which is 7π/4 radians or 315°. With
    ''' kut_zaokreta at 0.1745, rotacija is about 5.6723.
    ''' </summary>
    Private Sub PictureBox8_Click(sender As Object, e As EventArgs) Handles PictureBox8.Click
        rotacija = 5.49778714 + kut_zaokreta
        strTocka = "R"
        frm.Enabled = False
        If RadioButton1.Checked = True Then strTocka = "R"
        If RadioButton2.Checked = True Then strTocka = "M"
        If RadioButton3.Checked = True Then strTocka = "G"
        If RadioButton4.Checked = True Then strTocka = "B"
        If RadioButton5.Checked = True Then strTocka = "O"

        ' The siphon branches match the 270° handler exactly apart from the value of rotacija
        ' passed in.
        If strObjekat = "sifon" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Core.Application.MainWindow.Handle)
            Sifon("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Core.Application.MainWindow.Handle)
            Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) & ChrW(27), True, False, False)
        End If

        If strObjekat = "sifon1" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Core.Application.MainWindow.Handle)
            Sifon1("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Core.Application.MainWindow.Handle)
            Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) & ChrW(27), True, False, False)
        End If

        If strObjekat = "sifon2" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Core.Application.MainWindow.Handle)
            Sifon2("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Core.Application.MainWindow.Handle)
            Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) & ChrW(27), True, False, False)
        End If

        If strObjekat = "sifon3" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Core.Application.MainWindow.Handle)
            Sifon3("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Core.Application.MainWindow.Handle)
            Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) & ChrW(27), True, False, False)
        End If

        If strObjekat = "sifon4" Then
            frm.Enabled = True
            Me.Hide()
            kf1 = 1.08
            SetFocus(Core.Application.MainWindow.Handle)
            Sifon4("DN 50", 50, 50, rotacija, strTocka, strLejer)
            SetFocus(Core.Application.MainWindow.Handle)
            Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) & ChrW(27), True, False, False)
        End If

        ' The dialog branches open the same form per type as in the 270° handler.
        If strObjekat = "dxelbow45" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "dxelbow451" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "kapa" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "elbow45" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "relbow45" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "elbow90" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "relbow90" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "rc1" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "vc" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "rc2" Then
            Application.ShowModelessDialog(New Form2())
        End If

        If strObjekat = "branche45" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "rbranche45" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "branche90" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "rbranche90" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "dbranche90" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "dbranche45" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "reduction" Then
            Application.ShowModelessDialog(New Form4())
        End If

        If strObjekat = "brancheelbow" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "brancheelbow_1" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "rt" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "rg" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "rotb" Then
            Application.ShowModelessDialog(New Form3())
        End If

        If strObjekat = "revizija" Then
            Application.ShowModelessDialog(New Form2())
        End If
    End Sub
    ''' <summary>
    ''' Hides the form and asks for a selection limited to line entities. From exactly one line it
    ''' derives the rotation offset, the caption text and a preview image, then shows the form
    ''' again.
    ''' </summary>
    Sub stari_select()
        Me.Hide()

        ' The loop repeats only when the selection holds a count other than one and the user
        ' confirms the message with OK.
        Do
            Dim acDoc As Document = Core.Application.DocumentManager.MdiActiveDocument

            Dim acCurDb As Database = acDoc.Database

            Dim acSSPrompt As PromptSelectionResult

            Dim sfType(0) As TypedValue

            ' DxfCode.Start with "Line" filters by entity type name, so polylines and other
            ' objects cannot be selected.
            sfType.SetValue(New TypedValue(DxfCode.Start, "Line"), 0)

            Dim sfilter As SelectionFilter = New SelectionFilter(sfType)

            ' The transaction is used only to open the entity for reading. It is disposed at the
            ' end of each pass without a commit, which loses nothing because nothing is written.
            Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
                acSSPrompt = acDoc.Editor.GetSelection(sfilter)

                If acSSPrompt.Status = PromptStatus.OK Then
                    ' If the prompt status is OK, objects were selected
                    Dim acSSet As SelectionSet = acSSPrompt.Value

                    ' Selected objects
                    If acSSet.Count <> 1 Then
                        ' Confirming with OK prompts for a new selection; Cancel restores the form
                        ' and leaves the routine.
                        If MsgBox("Oznacite samo jednu liniju!", MsgBoxStyle.OkCancel, "MELREMEX poruka:") = MsgBoxResult.Ok Then
                            ' Continue Do leaves the Using block, which disposes this transaction
                            ' before the next prompt.
                            Continue Do
                        Else
                            Me.Show()
                            Exit Sub
                        End If
                    End If
                    Dim acIdArr As ObjectIdCollection = New ObjectIdCollection()

                    acIdArr = New ObjectIdCollection(acSSet.GetObjectIds())

                    For Each acObjID As ObjectId In acIdArr

                        Dim acEnt As Entity = acTrans.GetObject(acObjID, OpenMode.ForRead)

                        ' The filter already limits the set to lines; this check guards the
                        ' assignment to a Line variable.
                        If TypeOf (acEnt) Is Line Then

                            Dim acPline As Line = acEnt

                            ' uzimanje x, y lokacije na line objektu
                            Dim stX As Double = acPline.StartPoint.X, stY As Double = acPline.StartPoint.Y
                            ' Only X and Y are kept, so the angle is measured in plan and the
                            ' line's Z coordinates do not affect it.
                            Dim STARTTAČKA As Point2d = New Point2d(stX, stY)
                            ' uzimanje x, y lokacije na line objektu
                            Dim enX As Double = acPline.EndPoint.X, ENY As Double = acPline.EndPoint.Y
                            Dim ENDtačka = New Point2d(enX, ENY)

                            ' This is the angle of the start-to-end vector, counterclockwise from
                            ' the X axis, in the range 0 up to 2π. Drawing the same line in the
                            ' opposite direction changes it by π.
                            Dim kutt As Double = STARTTAČKA.GetVectorTo(ENDtačka).Angle

                            ' Reset to 0 so that a line lying exactly on a multiple of 45° gives
                            ' no offset, because none of the strict inequalities below matches it.
                            kut_zaokreta = 0

                            ' These eight tests reduce kutt to its remainder inside the 45° sector
                            ' it falls in, giving an offset from 0 up to π/4. For example, a line
                            ' at 100° has kutt ≈ 1.7453, which lies between π/2 and 3π/4, so
                            ' kut_zaokreta = 1.7453 − 1.5708 ≈ 0.1745.
                            If kutt > 0 And kutt < Math.PI / 4 Then kut_zaokreta = kutt
                            If kutt > Math.PI / 4 And kutt < Math.PI / 2 Then kut_zaokreta = kutt - Math.PI / 4
                            If kutt > Math.PI / 2 And kutt < 3 * Math.PI / 4 Then kut_zaokreta = kutt - Math.PI / 2
                            If kutt > 3 * Math.PI / 4 And kutt < Math.PI Then kut_zaokreta = kutt - 3 * Math.PI / 4
                            If kutt > Math.PI And kutt < 5 * Math.PI / 4 Then kut_zaokreta = kutt - Math.PI
                            If kutt > 5 * Math.PI / 4 And kutt < 3 * Math.PI / 2 Then kut_zaokreta = kutt - 5 * Math.PI / 4
                            If kutt > 3 * Math.PI / 2 And kutt < 7 * Math.PI / 4 Then kut_zaokreta = kutt - 3 * Math.PI / 2
                            ' The last test has no upper bound because the vector angle stays
                            ' below 2π.
                            If kutt > 7 * Math.PI / 4 Then kut_zaokreta = kutt - 7 * Math.PI / 4

                            ' 57.2957795 converts radians to degrees; the 0.1745 example becomes
                            ' 10.0 and is shown as 10.
                            kut_stupnjevi = Math.Round(Math.Round((kut_zaokreta * 57.2957795), 0))
                            GroupBox2.Text = "Kut zaokreta: " & kut_stupnjevi

                            ' A preview image from ImageList2 is chosen by strObjekat. The indices
                            ' do not follow the order listed here: the double elbows use 16 and 17
                            ' and the double branches 20 and 21. kapa uses index 27, so the list
                            ' must hold at least 28 images.
                            If strObjekat = "elbow45" Then rotacija_bokseva(ImageList2.Images.Item(0))
                            If strObjekat = "relbow45" Then rotacija_bokseva(ImageList2.Images.Item(1))
                            If strObjekat = "elbow90" Then rotacija_bokseva(ImageList2.Images.Item(2))
                            If strObjekat = "relbow90" Then rotacija_bokseva(ImageList2.Images.Item(3))

                            If strObjekat = "branche45" Then rotacija_bokseva(ImageList2.Images.Item(4))
                            If strObjekat = "rbranche45" Then rotacija_bokseva(ImageList2.Images.Item(5))
                            If strObjekat = "branche90" Then rotacija_bokseva(ImageList2.Images.Item(6))
                            If strObjekat = "rbranche90" Then rotacija_bokseva(ImageList2.Images.Item(7))

                            If strObjekat = "rc1" Then rotacija_bokseva(ImageList2.Images.Item(8))
                            If strObjekat = "rc2" Then rotacija_bokseva(ImageList2.Images.Item(9))

                            If strObjekat = "sifon" Then rotacija_bokseva(ImageList2.Images.Item(10))
                            If strObjekat = "sifon1" Then rotacija_bokseva(ImageList2.Images.Item(11))
                            If strObjekat = "sifon2" Then rotacija_bokseva(ImageList2.Images.Item(12))
                            If strObjekat = "sifon3" Then rotacija_bokseva(ImageList2.Images.Item(13))
                            If strObjekat = "sifon4" Then rotacija_bokseva(ImageList2.Images.Item(14))
                            If strObjekat = "reduction" Then rotacija_bokseva(ImageList2.Images.Item(15))


                            If strObjekat = "dbranche45" Then rotacija_bokseva(ImageList2.Images.Item(20))
                            If strObjekat = "dbranche90" Then rotacija_bokseva(ImageList2.Images.Item(21))

                            If strObjekat = "dxelbow45" Then rotacija_bokseva(ImageList2.Images.Item(16))
                            If strObjekat = "dxelbow451" Then rotacija_bokseva(ImageList2.Images.Item(17))
                            If strObjekat = "brancheelbow" Then rotacija_bokseva(ImageList2.Images.Item(18))

                            If strObjekat = "brancheelbow_1" Then rotacija_bokseva(ImageList2.Images.Item(19))

                            If strObjekat = "rotb" Then rotacija_bokseva(ImageList2.Images.Item(22))

                            ' vc and kapa go through rotacija_bokseva1 instead of
                            ' rotacija_bokseva.
                            If strObjekat = "vc" Then rotacija_bokseva1(ImageList2.Images.Item(24))

                            If strObjekat = "rt" Then rotacija_bokseva(ImageList2.Images.Item(25))
                            If strObjekat = "rg" Then rotacija_bokseva(ImageList2.Images.Item(26))

                            If strObjekat = "revizija" Then rotacija_bokseva(ImageList2.Images.Item(23))

                            If strObjekat = "kapa" Then rotacija_bokseva1(ImageList2.Images.Item(27))

                        End If
                    Next

                End If
                ' Reached after a pass with a single line, or when the selection status is not OK
                ' (for example a cancelled prompt), and ends the loop.
                Exit Do
            End Using

        Loop

        ' Every path out of the routine shows the form again; the Cancel branch does so itself
        ' before exiting.
        Me.Show()
    End Sub

End Class
