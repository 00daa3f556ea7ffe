''' <summary>
''' Size picker for one fitting. Each size button handler follows the same order. First it enables
''' frm and stores the spacing and scale values for that diameter pair in shared variables. Then it
''' calls the drawing routine named by strObjekat, passing the pair as text ("110/75") and as two
''' integers: DnPr is the larger run, DnDr the branch or smaller one. The button labels may follow
''' the pipe material; the text passed is the label's, the integers and measures stay the standard
''' pair's.
''' </summary>
Public Class Form3


    ''' <summary>
    ''' 32/32. The spacing and scale values for this pair are written to shared variables first,
    ''' then the fitting named by strObjekat is drawn.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' frm is enabled first in every size handler and in the cancel handler, so the caller's
        ' form is usable again however this dialog is left. This also holds when strObjekat
        ' matches no key and nothing is drawn.
        frm.Enabled = True
        ' udaljenost5 and udaljenost6 hold the same value for this pair, as for every equal pair.
        udaljenost5 = 8.9709
        ' udaljenost5 to udaljenost9 are literal table values for each pair and are not computed
        ' from DnPr or DnDr. Below 110 they do not scale with the diameter either. 8.9709 × 50 /
        ' 32 would be 14.017, while Button2_Click uses 11.1211 for 50/50. A new small pair
        ' therefore needs all five values entered by hand rather than derived from this row.
        udaljenost6 = 8.9709
        udaljenost7 = 15.465
        ' udaljenost8 (16.6337) is larger than udaljenost7 (15.465) here. That order holds for
        ' every equal pair and for the reduced pairs up to 125/110. From 160/110 onwards
        ' udaljenost7 is the larger one (36.6686 against 35.33), so neither value can be derived
        ' from the other by a fixed rule.
        udaljenost8 = 16.6337
        ' In every size button udaljenost9 is the smallest of the five distances. The 0.3918 given
        ' for 32/32 is the lowest value it receives anywhere in this class.
        udaljenost9 = 0.3918
        ' kfb1 is 1 while the larger diameter is at most 75 and 0 from 110 upwards. kfb2 has no
        ' such rule and is set per pair, so copy both from the table rather than deriving them.
        kfb1 = 1
        ' kfb2 follows the equal-pair value of the smaller diameter in every row but one: 2 when
        ' the smaller size is 32 or 50, 1 for 75, and 0 from 110 upwards. 110/75 is the single
        ' exception and uses 1.5, so the value still has to be copied per pair rather than looked
        ' up by the branch size.
        kfb2 = 2
        ' kf1 takes the factor of the larger diameter and kf2 that of the smaller one. Across all
        ' buttons the factor is 1.5 for 32, 1.08 for 50, 0.8 for 75 and 0.6 from 110 upwards. For
        ' an equal pair like this one both are the same.
        kf1 = 1.5
        ' kf2 is assigned even though it equals kf1. All of these are shared variables, so any one
        ' a handler skipped would keep whatever value an earlier button or other code left in it.
        kf2 = 1.5

        ' The three scale values follow from the diameter pair. kDNveci = DnPr / 32, kDNmanji =
        ' DnDr / 32, and kDN = DnPr / DnDr. For 32/32 all three are 1. A new size button must keep
        ' these relations, for example 110/32 = 3.4375 and 75/32 = 2.34375.
        kDNveci = 1
        ' In every button kDN equals kDNveci / kDNmanji. Here that is 1 / 1 = 1, and for 75/50 it
        ' is 2.34375 / 1.5625 = 1.5. When a pair is added, the three values have to agree in this
        ' way, because each is written as a separate literal.
        kDN = 1
        ' The three scale values are only written here, not read. Their order among themselves
        ' therefore does not matter, as long as all three are set before the drawing call below.
        kDNmanji = 1

        ' ime is the pair without the "DN " prefix of the button label; the buttons relabelled in
        ' Form3_Load pass their label's pair.
        Dim ime As String = "32/32"
        ' DnPr is the larger or run diameter and DnDr is the branch diameter. For an equal pair
        ' both are the same.
        Dim DnPr As Integer = 32
        ' In every size handler DnDr is at most DnPr, so kDN is never below 1. Equal pairs pass
        ' the same integer twice, and Button9_Click onwards pass the larger size first.
        Dim DnDr As Integer = 32
        ' strObjekat is tested against each key in turn with plain If blocks and no ElseIf, so
        ' every block whose key matches runs. The keys are compared whole, not as prefixes:
        ' "brancheelbow" and "brancheelbow_1" select different routines. If strObjekat matches
        ' none of the keys, nothing is drawn. In that case the dialog stays open and frm has
        ' already been enabled.
        If strObjekat = "rg" Then
            ' Dispose closes this dialog before anything is drawn, but the handler keeps running
            ' afterwards. From here on the code may only use locals and module-level values such
            ' as frm, rotacija, strTocka and strLejer. Touching this form's controls after Dispose
            ' can throw ObjectDisposedException.
            Dispose()
            ' frm is hidden as well as this dialog being closed, so neither window covers the
            ' drawing while the routine below runs.
            frm.Hide()
            ' Keyboard focus is handed to the GstarCAD main window before drawing. Without this,
            ' focus could stay with the now hidden forms, and input meant for the drawing would
            ' not reach it.
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' The drawing routine gets only the size text, the two diameters and the shared
            ' placement values. The spacing and scale values set at the top of this handler are
            ' not passed as arguments, so they must be assigned before this call and not after it.
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            ' Focus is set to the main window a second time after the drawing call, so the CAD
            ' window is the one left active whatever the call did to focus.
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' This queues two Escape characters on the command line of the active drawing. They
            ' run once the application is idle, after this handler has returned, and cancel
            ' whatever command or prompt is still pending. Escape is sent twice so that a nested
            ' prompt is cleared too. activate is True and the string is not echoed.
            ' MdiActiveDocument must be an open document at this point.
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        ' This block repeats the steps of the "rg" block in the same order; only the routine
        ' called differs. A change to the order must be made in every block of every handler.
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' "rotb" runs RotBranche90_1, and the "r" and "d" keys run the Reverse and Double
            ' routines, so the key text is not the routine name. These If chains are the only
            ' place in this class that ties each key to its routine.
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' rotacija, strTocka and strLejer are not assigned anywhere in this class. They reach
            ' the routine with whatever values they held when the size button was clicked,
            ' unchanged by this dialog.
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' Every drawing routine is called with the same six arguments in the same order: the
            ' size text, the larger diameter, the smaller diameter, then rotacija, strTocka and
            ' strLejer. A routine added to these chains has to accept them in that order as well.
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        ' This key is matched exactly, so it does not also trigger the "brancheelbow" block above.
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' Nothing in this handler catches exceptions. If the routine throws, the second
            ' SetFocus and the queued Escapes of this block are skipped. By then the dialog has
            ' already been disposed and frm is already hidden.
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' Each later If reads strObjekat again after the routine returns, so its value at that
            ' moment decides whether another block runs. None of these blocks changes it, so after
            ' the click it still holds the key that was drawn.
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' The Escapes are queued on whichever document is MdiActiveDocument once the drawing
            ' call has returned, not on a document captured before the call.
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        ' All shared spacing and scale values were written before the first key test. They
        ' therefore stay changed even when strObjekat matches no key and nothing is drawn.
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        ' Each size handler tests the same eleven keys in the same order. A new fitting type
        ' therefore needs its own block in all eighteen handlers, Button1_Click to Button18_Click,
        ' each with the same five steps.
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' 50/50. kDNveci and kDNmanji are 50 / 32 = 1.5625, and kDN is 1 because the pair is equal.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' 11.1211 is also the starting point for the reduced pairs whose smaller size is 50. Each
        ' adds (DnPr - DnDr) / 20, so 75/50 uses 11.1211 + 1.25 = 12.3711 and 110/50 uses 11.1211
        ' + 3 = 14.1211.
        udaljenost5 = 11.1211
        udaljenost6 = 11.1211
        udaljenost7 = 18.6019
        udaljenost8 = 20.2067
        ' udaljenost9 is 1.2769 here but 1.2543 for 75/75. Below 110 this value does not grow with
        ' the diameter, so it cannot be interpolated from the neighbouring rows.
        udaljenost9 = 1.2769
        ' kfb1 = 1 and kfb2 = 2, the same as for 32/32.
        kfb1 = 1
        kfb2 = 2
        ' 1.08 is the factor for diameter 50, used for both ends of this equal pair.
        kf1 = 1.08
        kf2 = 1.08
        ' Here frm is enabled after the shared values are set rather than before. Nothing between
        ' reads frm, so the order makes no difference.
        frm.Enabled = True

        ' 1.5625 is 25 / 16 and a Double holds it exactly. The same is true of every kDNveci and
        ' kDNmanji value in this class, since each is a multiple of 1/32. Only some kDN ratios of
        ' the reduced pairs, such as 22 / 15 or 1.28, are rounded.
        kDNveci = 1.5625
        ' kDN is 1 for every equal pair because it is DnPr / DnDr. It reaches the drawing routines
        ' only through the shared variable, never as one of the six arguments.
        kDN = 1
        kDNmanji = 1.5625

        ' Mid counts from 1, so start position 4 drops the three characters "DN " and returns the
        ' rest: "DN 50/50" gives "50/50". Every label set in Form3_Load keeps that exact prefix. A
        ' label written as "DN50/50" would give "0/50".
        Dim ime As String = Mid(Button2.Text, 4)
        ' Both integers are 50, so this handler keeps kDN at 1 and kDNveci equal to kDNmanji. A
        ' pair whose integers differ needs the reduced-pair pattern used from Button9_Click on.
        Dim DnPr As Integer = 50
        Dim DnDr As Integer = 50
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            Dispose()
            ' Nothing in this class shows frm again after this Hide. The cancel handler leaves frm
            ' visible, but after a matching size button frm stays hidden until other code shows
            ' it.
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' With Mat_kan "As" this call receives "56/56" together with 50 and 50 and the 50/50
            ' distances. With "SML" and with the default labels it receives "50/50".
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' 75/75. kDNveci and kDNmanji are 75 / 32 = 2.34375.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' 15.1114 is the base for 125/75, which uses 15.1114 + (125 - 75) / 20 = 17.6114. 110/75
        ' does not follow that relation: the offset would give 16.8614, but that row uses 16.1985.
        udaljenost5 = 15.1114
        udaljenost6 = 15.1114
        udaljenost7 = 23.6665
        udaljenost8 = 25.7709
        ' 1.2543 is smaller than the 1.2769 of 50/50, and the reduced pair 50/32 reuses the same
        ' 1.2543. Equal values in different rows are therefore not a sign of a copied entry.
        udaljenost9 = 1.2543
        ' frm is enabled in the middle of the value assignments. This is harmless, because none of
        ' them depends on it.
        frm.Enabled = True
        ' 0.8 is the factor for diameter 75.
        kf1 = 0.8
        kf2 = 0.8
        ' For 75/75, kfb2 is 1, not 2 as for the two smaller equal pairs.
        kfb1 = 1
        kfb2 = 1

        kDNveci = 2.34375
        kDN = 1
        kDNmanji = 2.34375

        ' ime is read from the label here, before any Dispose below. The label belongs to this
        ' form, and its controls are disposed together with the form.
        Dim ime As String = Mid(Button3.Text, 4)
        Dim DnPr As Integer = 75
        ' Under "As" the label reads "DN 70/70", so ime is "70/70" while both integers stay 75 and
        ' the distances are those of the 75/75 row.
        Dim DnDr As Integer = 75
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        ' The key tests do not depend on which button was clicked. The same key selects the same
        ' routine in every size handler; only ime, the two integers and the shared values differ
        ' between the handlers.
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' 110/110. kDNveci and kDNmanji are 110 / 32 = 3.4375.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        frm.Enabled = True
        ' For equal pairs from 110 upwards, all five distances scale with the diameter from this
        ' row. For example, 20.1017 × 160 / 110 = 29.2388 for 160/160 and 20.1017 × 250 / 110 =
        ' 45.6856 for 250/250. A further large equal pair can be checked against the same ratio.
        udaljenost5 = 20.1017
        udaljenost6 = 20.1017
        udaljenost7 = 31.9186
        udaljenost8 = 32.83
        ' udaljenost9 jumps from 1.2543 at 75/75 to 3.6262 here, almost threefold, while
        ' udaljenost5 grows by only about a third. The small-size rows share no common scale with
        ' the large ones.
        udaljenost9 = 3.6262
        ' From 110 upwards both kfb values are 0 for every equal pair.
        kfb1 = 0
        kfb2 = 0
        ' 0.6 is the factor for 110 and every larger diameter.
        kf1 = 0.6
        kf2 = 0.6

        kDNveci = 3.4375
        kDN = 1
        kDNmanji = 3.4375

        ' The text is read when the button is clicked, so it reflects the label set in Form3_Load.
        ' Under both "SML" and "As" Button4 reads "DN 100/100", so ime becomes "100/100" while
        ' DnPr and DnDr stay 110.
        Dim ime As String = Mid(Button4.Text, 4)
        Dim DnPr As Integer = 110
        Dim DnDr As Integer = 110
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            Dispose()
            ' frm.Enabled was set to True at the top of the handler. frm is therefore already
            ' enabled while hidden here, and is usable as soon as other code shows it again.
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' 125/125. kDNveci and kDNmanji are 125 / 32 = 3.90625. This button's label is not changed for
    ''' any material in Form3_Load.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        frm.Enabled = True
        ' udaljenost5 and udaljenost6 are equal for this pair.
        udaljenost5 = 22.8428
        udaljenost6 = 22.8428
        ' 36.2711 is the 110/110 value 31.9186 scaled by 125 / 110. udaljenost5 scales the same
        ' way: 20.1017 × 125 / 110 = 22.8428.
        udaljenost7 = 36.2711
        udaljenost8 = 37.3068
        ' 3.6262 × 125 / 110 gives 4.1207 against the 4.1208 stored here. The scaled values
        ' therefore agree with the table only to about the fourth decimal.
        udaljenost9 = 4.1208
        kfb1 = 0
        kfb2 = 0
        kf1 = 0.6
        kf2 = 0.6

        kDNveci = 3.90625
        kDN = 1
        kDNmanji = 3.90625

        ' The pair is a literal here rather than being cut from Button5.Text with Mid, so
        ' "125/125" is passed whatever the button shows. The two stay consistent only because
        ' Form3_Load never relabels Button5.
        Dim ime As String = "125/125"
        Dim DnPr As Integer = 125
        Dim DnDr As Integer = 125
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' For every Mat_kan value this call receives "125/125", 125 and 125. 125 is a size
            ' that none of the three label sets renames.
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' 160/160. kDNveci and kDNmanji are 160 / 32 = 5.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        frm.Enabled = True
        ' udaljenost5 and udaljenost6 are equal for this pair.
        udaljenost5 = 29.2388
        udaljenost6 = 29.2388
        ' 46.427 is 31.9186 × 160 / 110 rounded to four decimals. This is the same scaling from
        ' the 110/110 row that gives udaljenost5 and udaljenost6 here.
        udaljenost7 = 46.427
        udaljenost8 = 47.7572
        udaljenost9 = 5.2746
        kfb1 = 0
        kfb2 = 0
        kf1 = 0.6
        kf2 = 0.6

        kDNveci = 5
        kDN = 1
        kDNmanji = 5

        ' Under both "SML" and "As" the label is "DN 150/150", so ime is "150/150" while DnPr and
        ' DnDr stay 160.
        Dim ime As String = Mid(Button6.Text, 4)
        Dim DnPr As Integer = 160
        Dim DnDr As Integer = 160
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        ' Nothing here resets strObjekat after a drawing. If the dialog is opened again while
        ' strObjekat still holds the same value, the same key selects the same routine.
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' 200/200. kDNveci and kDNmanji are 200 / 32 = 6.25.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        frm.Enabled = True
        ' udaljenost5 and udaljenost6 are equal for this pair.
        udaljenost5 = 36.5485
        udaljenost6 = 36.5485
        ' 58.0338 is 31.9186 × 200 / 110, and udaljenost5 is 20.1017 × 200 / 110 = 36.5485. The
        ' whole row is the 110/110 row scaled by 200 / 110.
        udaljenost7 = 58.0338
        udaljenost8 = 59.6909
        ' 3.6262 × 200 / 110 gives 6.5931 against the 6.5932 stored here, a difference in the last
        ' place only.
        udaljenost9 = 6.5932
        kfb1 = 0
        kfb2 = 0
        kf1 = 0.6
        kf2 = 0.6

        ' 6.25 is 200 / 32. Like every multiple of 1/32 assigned in this class, it is stored
        ' exactly as a Double.
        kDNveci = 6.25
        kDN = 1
        kDNmanji = 6.25

        ' ime is a literal because Button7 is never relabelled. Button17, the other button with a
        ' 200 run, shows "DN 200/150" under either material, so 200 is not renamed in any label
        ' set.
        Dim ime As String = "200/200"
        Dim DnPr As Integer = 200
        Dim DnDr As Integer = 200
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' For every material this call receives "200/200", 200 and 200, with the distances of
            ' the 200/200 row.
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' 250/250, the largest equal pair. kDNveci and kDNmanji are 250 / 32 = 7.8125.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        frm.Enabled = True
        ' udaljenost5 and udaljenost6 are equal for this pair.
        udaljenost5 = 45.6856
        udaljenost6 = 45.6856
        ' 72.5422 is 31.9186 × 250 / 110. Every distance in this row is the 110/110 value scaled
        ' by 250 / 110.
        udaljenost7 = 72.5422
        udaljenost8 = 74.6136
        ' 3.6262 × 250 / 110 = 8.2414, one unit in the last place below the stored 8.2415.
        udaljenost9 = 8.2415
        kfb1 = 0
        kfb2 = 0
        kf1 = 0.6
        kf2 = 0.6

        ' 7.8125 is 250 / 32, the largest kDNveci of any button. As a multiple of 1/32 it is
        ' stored exactly.
        kDNveci = 7.8125
        kDN = 1
        kDNmanji = 7.8125

        ' Button8 keeps its designer label for every material, so the literal "250/250" cannot
        ' disagree with what the button shows.
        Dim ime As String = "250/250"
        Dim DnPr As Integer = 250
        Dim DnDr As Integer = 250
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' This is the largest size any button passes: DnPr and DnDr are both 250, with the
            ' distances of the largest equal row.
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub
    '*** Reducirane veličine ***
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' 50/32, the first reduced pair. From here on kDNveci and kDNmanji differ, and kDN is the
        ' ratio DnPr / DnDr instead of 1.
        frm.Enabled = True
        ' udaljenost5 and udaljenost6 are equal for this pair.
        udaljenost5 = 9.8709
        ' For most reduced pairs, udaljenost5 is the equal-pair value of the smaller size plus
        ' (DnPr - DnDr) / 20. Here that is 8.9709 + 18 / 20 = 9.8709. 110/75 does not follow this
        ' relation, and 200/160 and 250/200 differ from it in the fourth decimal, so copy each row
        ' as it stands.
        udaljenost6 = 9.8709
        udaljenost7 = 16.3275
        ' udaljenost8 here is also the 32/32 value plus 0.9 (16.6337 + 0.9 = 17.5337). That offset
        ' does not carry over to every reduced row, so udaljenost8 has to be copied per row as
        ' well.
        udaljenost8 = 17.5337
        ' For most runs, udaljenost9 falls as the branch grows: 5.3644 for 110/50, 5.0547 for
        ' 110/75, 3.6262 for 110/110. The 50 run is the exception, since 50/32 uses 1.2543, below
        ' the 1.2769 of 50/50.
        udaljenost9 = 1.2543
        ' kfb1 = 1 and kfb2 = 2, the same as for the equal pairs 32/32 and 50/50.
        kfb1 = 1
        kfb2 = 2
        ' kf1 = 1.08 is the factor for 50 and kf2 = 1.5 the factor for 32, so each end keeps the
        ' factor of its own diameter.
        kf1 = 1.08
        kf2 = 1.5

        ' kDNveci = 50 / 32 = 1.5625 and kDNmanji = 32 / 32 = 1.
        kDNveci = 1.5625
        ' kDN = 50 / 32 = 1.5625. This equals kDNveci only because the smaller size is the 32
        ' base.
        kDN = 1.5625
        kDNmanji = 1

        ' ime and the two diameters must match the button. DnPr is the larger value here.
        Dim ime As String = Mid(Button9.Text, 4)
        ' Under "As" the label is "DN 56/32", so ime is "56/32" while DnPr stays 50 and DnDr 32.
        Dim DnPr As Integer = 50
        ' 32 is the smallest diameter any button passes and the base of the kDNveci and kDNmanji
        ' scales. A size of 32 always gives a scale of exactly 1, as kDNmanji does here.
        Dim DnDr As Integer = 32
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' This is the first handler whose routine receives two different integers, the run 50
            ' before the branch 32. They match kDNveci 1.5625 and kDNmanji 1 in the shared values.
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' 75/50. kDNveci = 75 / 32 = 2.34375, kDNmanji = 50 / 32 = 1.5625, kDN = 75 / 50 = 1.5.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        frm.Enabled = True
        ' 12.3711 = 11.1211 + (75 - 50) / 20, the 50/50 value plus 1.25.
        udaljenost5 = 12.3711
        udaljenost6 = 12.3711
        udaljenost7 = 19.5519
        udaljenost8 = 21.4567
        ' 2.2269 is above both the 50/50 value (1.2769) and the 75/75 value (1.2543). udaljenost9
        ' of a reduced pair therefore does not lie between the two equal-pair values.
        udaljenost9 = 2.2269
        ' kfb1 = 1 because the larger size is still 75 or less.
        kfb1 = 1
        ' kfb2 = 2 matches the branch size 50, and kfb1 = 1 matches the run size 75.
        kfb2 = 2
        ' kf1 = 0.8 is the factor for 75 and kf2 = 1.08 the factor for 50.
        kf1 = 0.8
        kf2 = 1.08

        kDNveci = 2.34375
        ' 1.5 is 2.34375 / 1.5625 and is held exactly as a Double.
        kDN = 1.5
        kDNmanji = 1.5625

        ' Under "SML" the label is "DN 80/50" and under "As" "DN 70/56". In both cases the
        ' integers passed stay 75 and 50.
        Dim ime As String = Mid(Button10.Text, 4)
        Dim DnPr As Integer = 75
        Dim DnDr As Integer = 50
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' With "As" this call gets "70/56", 75 and 50, so both halves of the text differ from
            ' the integers.
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' 110/50. kDNveci = 110 / 32 = 3.4375, kDNmanji = 50 / 32 = 1.5625, kDN = 110 / 50 = 2.2.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        frm.Enabled = True
        ' 14.1211 = 11.1211 + (110 - 50) / 20 = 11.1211 + 3.
        udaljenost5 = 14.1211
        udaljenost6 = 14.1211
        udaljenost7 = 22.6894
        udaljenost8 = 23.2067
        ' 5.3644 is larger than udaljenost9 of 110/110 (3.6262) and even of 125/125 (4.1208). In a
        ' reduced row this value does not stay below the equal-pair value of the larger size.
        udaljenost9 = 5.3644
        ' kfb1 drops to 0 once the larger size reaches 110, while kfb2 stays at 2.
        kfb1 = 0
        kfb2 = 2
        ' kf1 = 0.6 is the factor for 110 and kf2 = 1.08 the factor for 50.
        kf1 = 0.6
        kf2 = 1.08

        kDNveci = 3.4375
        ' 2.2 = 3.4375 / 1.5625 = 110 / 50. Written as a decimal literal, it becomes the nearest
        ' Double to 2.2, not the exact value.
        kDN = 2.2
        kDNmanji = 1.5625

        ' The label is "DN 100/50" under "SML" and "DN 100/56" under "As". DnPr and DnDr stay 110
        ' and 50 for both.
        Dim ime As String = Mid(Button11.Text, 4)
        Dim DnPr As Integer = 110
        Dim DnDr As Integer = 50
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' The run 110 is more than twice the branch 50. At 2.2, this pair's kDN is the largest
            ' ratio any button writes to the shared values.
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' 110/75. kDNveci = 110 / 32 = 3.4375, kDNmanji = 75 / 32 = 2.34375, kDN = 110 / 75.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        frm.Enabled = True
        ' 16.1985 does not follow the (DnPr - DnDr) / 20 offset used by most reduced rows; 15.1114
        ' + 35 / 20 would be 16.8614. The row has to be copied as it stands.
        udaljenost5 = 16.1985
        udaljenost6 = 16.1985
        udaljenost7 = 26.1411
        udaljenost8 = 26.9394
        udaljenost9 = 5.0547
        kfb1 = 0
        ' kfb2 is 1.5 for this pair only. No other button uses that value.
        kfb2 = 1.5
        ' kf1 = 0.6 is the factor for 110 and kf2 = 0.8 the factor for 75.
        kf1 = 0.6
        kf2 = 0.8

        kDNveci = 3.4375
        ' VB "/" is floating-point division, so 22 / 15 gives 1.4666..., which is 110 / 75.
        ' Replacing it with integer division "\" would give 1 and draw the pair as if both sizes
        ' were equal.
        kDN = 22 / 15
        kDNmanji = 2.34375

        ' The label is "DN 100/80" under "SML" and "DN 100/70" under "As". The integers stay 110
        ' and 75 for both.
        Dim ime As String = Mid(Button12.Text, 4)
        Dim DnPr As Integer = 110
        Dim DnDr As Integer = 75
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            ' A matched key always disposes the dialog before drawing, so no second size can be
            ' picked from this instance. Drawing another size needs a new Form3.
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' This call is the only one made with kfb2 at 1.5. Every other button leaves kfb2 at
            ' 0, 1 or 2.
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' 125/75. kDNveci = 125 / 32 = 3.90625, kDNmanji = 75 / 32 = 2.34375, kDN = 125 / 75.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        frm.Enabled = True
        ' 17.6114 = 15.1114 + (125 - 75) / 20 = 15.1114 + 2.5, the 75/75 value plus the usual
        ' offset.
        udaljenost5 = 17.6114
        udaljenost6 = 17.6114
        udaljenost7 = 28.229
        ' udaljenost8 here is 25.7709 + 2.6628, not 25.7709 + 2.5. The offset that fits
        ' udaljenost5 for this pair does not fit udaljenost8.
        udaljenost8 = 28.4337
        udaljenost9 = 5.8168
        kfb1 = 0
        ' kfb2 is 1 here, as for 75/75, while 110/75 uses 1.5.
        kfb2 = 1
        kf1 = 0.6
        ' kf2 = 0.8 stays the factor of the 75 branch even though the run is 125. Each end keeps
        ' its own diameter's factor.
        kf2 = 0.8

        kDNveci = 3.90625
        ' 5 / 3 is 125 / 75 = 1.6666...; this must stay "/" and not "\", which would give 1.
        kDN = 5 / 3
        kDNmanji = 2.34375

        ' The label is "DN 125/80" under "SML" and "DN 125/70" under "As". The run 125 is never
        ' renamed, and the branch integer stays 75.
        Dim ime As String = Mid(Button13.Text, 4)
        Dim DnPr As Integer = 125
        Dim DnDr As Integer = 75
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' For this call kDN holds 5 / 3, which a Double stores rounded as 1.6666666666666667.
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' 125/110. kDNveci = 125 / 32 = 3.90625, kDNmanji = 110 / 32 = 3.4375, kDN = 125 / 110.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        frm.Enabled = True
        ' 20.8517 = 20.1017 + (125 - 110) / 20 = 20.1017 + 0.75, the smallest offset of any
        ' reduced pair.
        udaljenost5 = 20.8517
        udaljenost6 = 20.8517
        udaljenost7 = 33.3436
        udaljenost8 = 33.58
        ' 5.0512 is close to the 5.0547 of 110/75. Across rows udaljenost9 is not ordered by
        ' either diameter, so compare against the right button when editing.
        udaljenost9 = 5.0512
        ' Both ends are 110 or larger, so both kfb values are 0 and both kf values are 0.6, as for
        ' the large equal pairs.
        kfb1 = 0
        kfb2 = 0
        kf1 = 0.6
        kf2 = 0.6

        kDNveci = 3.90625
        ' 25 / 22 is 125 / 110 = 1.1363...; with "\" it would truncate to 1.
        kDN = 25 / 22
        kDNmanji = 3.4375

        ' "DN 125/100" is shown under both materials, so ime is "125/100" while DnPr is 125 and
        ' DnDr 110.
        Dim ime As String = Mid(Button14.Text, 4)
        Dim DnPr As Integer = 125
        Dim DnDr As Integer = 110
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' kDN is 25 / 22 ≈ 1.1364, the ratio closest to 1 among the reduced pairs. The two
            ' integers passed here differ by only 15.
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' 160/110. kDNveci = 160 / 32 = 5, kDNmanji = 110 / 32 = 3.4375, kDN = 160 / 110.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        frm.Enabled = True
        ' 22.6017 = 20.1017 + (160 - 110) / 20 = 20.1017 + 2.5.
        udaljenost5 = 22.6017
        udaljenost6 = 22.6017
        udaljenost7 = 36.6686
        ' 35.33 = 32.83 + 2.5, the 110/110 value plus the same offset as udaljenost5 in this row.
        udaljenost8 = 35.33
        ' 8.3762 is larger than udaljenost9 of every equal pair, including the 8.2415 of 250/250.
        ' Only 200/160 and 250/200 go higher.
        udaljenost9 = 8.3762
        kfb1 = 0
        kfb2 = 0
        kf1 = 0.6
        kf2 = 0.6

        kDNveci = 5
        ' 16 / 11 is 160 / 110 = 1.4545...; with "\" it would truncate to 1.
        kDN = 16 / 11
        kDNmanji = 3.4375

        ' "DN 150/100" is shown under both materials. ime is "150/100" while the integers 160 and
        ' 110 are passed.
        Dim ime As String = Mid(Button15.Text, 4)
        Dim DnPr As Integer = 160
        Dim DnDr As Integer = 110
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' kDN 16 / 11 arrives in the shared value as the rounded Double 1.4545454545454546.
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' 160/125. kDNveci = 160 / 32 = 5, kDNmanji = 125 / 32 = 3.90625, kDN = 160 / 125 = 1.28.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        frm.Enabled = True
        ' 24.5928 = 22.8428 + (160 - 125) / 20 = 22.8428 + 1.75.
        udaljenost5 = 24.5928
        udaljenost6 = 24.5928
        udaljenost7 = 39.5961
        udaljenost8 = 39.0568
        udaljenost9 = 7.4458
        kfb1 = 0
        kfb2 = 0
        kf1 = 0.6
        kf2 = 0.6

        kDNveci = 5
        ' 1.28 is written as a decimal, while the other non-integer reduced ratios are written as
        ' fractions. Both forms produce a Double, and 5 / 3.90625 = 1.28 confirms the value.
        kDN = 1.28
        kDNmanji = 3.90625

        ' "DN 150/125" is shown under both materials, so ime is "150/125" with the integers 160
        ' and 125.
        Dim ime As String = Mid(Button16.Text, 4)
        Dim DnPr As Integer = 160
        Dim DnDr As Integer = 125
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' This is the only reduced button whose branch is 125. It passes DnDr 125 with
            ' kDNmanji 3.90625 in the shared values.
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' 200/160. kDNveci = 200 / 32 = 6.25, kDNmanji = 160 / 32 = 5, kDN = 200 / 160.
    ''' </summary>
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        frm.Enabled = True
        ' For this pair udaljenost5 and udaljenost6 are not equal: 31.2389 and 31.2387 differ in
        ' the fourth decimal. One shared value cannot serve both here.
        udaljenost5 = 31.2389
        udaljenost6 = 31.2387
        ' 49.7526 is 0.0046 below 47.7572 + 2.0, so the /20 offset does not reproduce udaljenost8
        ' for this pair.
        udaljenost7 = 50.2271
        udaljenost8 = 49.7526
        udaljenost9 = 9.0754
        kfb1 = 0
        kfb2 = 0
        kf1 = 0.6
        kf2 = 0.6

        kDNveci = 6.25
        ' 5 / 4 is 200 / 160 = 1.25.
        kDN = 5 / 4
        kDNmanji = 5

        ' "DN 200/150" is shown under both materials, so ime is "200/150" with the integers 200
        ' and 160.
        Dim ime As String = Mid(Button17.Text, 4)
        Dim DnPr As Integer = 200
        Dim DnDr As Integer = 160
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' The kDN for this call is 1.25 = 6.25 / 5, which a Double holds exactly.
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' 250/200, the largest reduced pair. kDNveci = 250 / 32 = 7.8125, kDNmanji = 200 / 32 = 6.25,
    ''' kDN = 250 / 200. Its label stays the same for every material.
    ''' </summary>
    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        frm.Enabled = True
        ' 39.0487 is 0.0002 above 36.5485 + 2.5, and udaljenost6 below is 39.0484, so the two also
        ' differ from each other here.
        udaljenost5 = 39.0487
        udaljenost6 = 39.0484
        udaljenost7 = 62.7838
        ' 62.1909 = 59.6909 + 2.5, the 200/200 value plus the same offset that udaljenost5 nearly
        ' follows.
        udaljenost8 = 62.1909
        ' 11.3432 is the largest udaljenost9 assigned anywhere in this class.
        udaljenost9 = 11.3432
        kfb1 = 0
        kfb2 = 0
        kf1 = 0.6
        kf2 = 0.6

        kDNveci = 7.8125
        ' 5 / 4 is 250 / 200 = 1.25, the same ratio as 200/160, so both buttons give kDN the same
        ' value.
        kDN = 5 / 4
        kDNmanji = 6.25

        ' ime is a literal because Form3_Load never touches Button18. Its label and the text
        ' passed therefore stay the same for every material.
        Dim ime As String = "250/200"
        Dim DnPr As Integer = 250
        Dim DnDr As Integer = 200
        ' This dispatch and its step order are the same as in Button1_Click.
        If strObjekat = "rg" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ' This is the widest reduced pair by size. The integers 250 and 200 go with kDN 1.25,
            ' the same ratio as 200/160.
            Rg(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rotb" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            RotBranche90_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rt" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Rt(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "brancheelbow_1" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            BrancheElbow_1(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "branche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Branche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "rbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            ReverseBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche90" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche90(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
        If strObjekat = "dbranche45" Then
            Dispose()
            frm.Hide()
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            DoubleBranche45(ime, DnPr, DnDr, rotacija, strTocka, strLejer)
            SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
            Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(ChrW(27) + ChrW(27), True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Cancel. The form has no control box and no CancelButton, so this button and a matching size
    ''' button are the only ways the dialog closes. Unlike the size buttons, it neither hides frm
    ''' nor sends Escape to the command line. frm stays visible and becomes usable again.
    ''' </summary>
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        ' Focus goes to the CAD main window before the dialog is disposed, so it does not fall to
        ' frm.
        SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
        ' frm is enabled before Dispose, so the caller's form is usable even when the dialog is
        ' cancelled.
        frm.Enabled = True
        ' After Dispose this instance cannot be shown again; the dialog has to be opened as a new
        ' Form3.
        Dispose()
    End Sub

    ''' <summary>
    ''' Activated fires every time the dialog gets focus, not only the first time. The dialog
    ''' therefore snaps back under frm whenever the user returns to it, and any place the user
    ''' dragged it to is lost.
    ''' </summary>
    Private Sub Form3_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' The dialog is centred horizontally on frm and placed 75 pixels below frm's top edge.
        ' Example: frm at (100, 200), frm.Width 800 and Me.Width 600 give X = 100 + 400 - 300 =
        ' 200 and Y = 275, so the dialog lands at (200, 275). The halves are Double and are
        ' narrowed to Integer with round-half-to-even: with frm.Width 801, 100 + 400.5 - 300 =
        ' 200.5 becomes 200.
        Me.Location = New System.Drawing.Point((frm.Location.X) + (frm.Width / 2 - Me.Width / 2), frm.Location.Y + 75)
    End Sub

    ''' <summary>
    ''' The labels change with Mat_kan, and the handlers pass the label as ime; DnPr, DnDr and the
    ''' measures stay those of the standard pair. For example, with "SML" Button3 reads "DN 80/80"
    ''' and draws "80/80" at the measures of 75/75. Button1, Button5, Button7, Button8 and
    ''' Button18 keep their designer labels for every material.
    ''' </summary>
    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The default labels are set again here, so any Mat_kan value other than "SML" or "As"
        ' gets this set. Label changes must be matched in all three groups.
        Button2.Text = "DN 50/50"
        Button3.Text = "DN 75/75"
        Button4.Text = "DN 110/110"
        ' Button5 (125/125) is skipped in every group. 125 also appears unchanged in the reduced
        ' labels of all three sets.
        Button6.Text = "DN 160/160"

        ' Button9 to Button17 are relabelled, while Button18 (250/200) is left out of all three
        ' groups. That keeps its designer label matching the literal ime in Button18_Click.
        Button9.Text = "DN 50/32"
        Button10.Text = "DN 75/50"
        Button11.Text = "DN 110/50"
        Button12.Text = "DN 110/75"
        Button13.Text = "DN 125/75"
        Button14.Text = "DN 125/110"
        Button15.Text = "DN 160/110"
        Button16.Text = "DN 160/125"
        Button17.Text = "DN 200/160"

        ' The match is exact, so "sml" or a value with trailing spaces falls back to the default
        ' labels above.
        If Mat_kan = "SML" Then
            ' Under "SML" Button2 and Button9 keep their default text but are still assigned. The
            ' three groups therefore name the same thirteen buttons and differ only in the values.
            Button2.Text = "DN 50/50"
            ' Every label keeps the "DN " prefix, since the handlers drop exactly three characters
            ' with Mid(..., 4) to form ime.
            Button3.Text = "DN 80/80"
            Button4.Text = "DN 100/100"
            Button6.Text = "DN 150/150"

            Button9.Text = "DN 50/32"
            Button10.Text = "DN 80/50"
            Button11.Text = "DN 100/50"
            Button12.Text = "DN 100/80"
            Button13.Text = "DN 125/80"
            Button14.Text = "DN 125/100"
            Button15.Text = "DN 150/100"
            Button16.Text = "DN 150/125"
            Button17.Text = "DN 200/150"
        End If
        ' These are plain If blocks rather than ElseIf. Only one of them can match, because
        ' Mat_kan cannot equal both strings.
        If Mat_kan = "As" Then
            ' Under "As" Button2 reads "DN 56/56", so Button2_Click passes "56/56" with the
            ' integers 50 and 50 and the 50/50 distances.
            Button2.Text = "DN 56/56"
            Button3.Text = "DN 70/70"
            Button4.Text = "DN 100/100"
            Button6.Text = "DN 150/150"

            ' Under "As" Button9 becomes "DN 56/32", while Button9_Click still passes 50 and 32
            ' with kDN 1.5625.
            Button9.Text = "DN 56/32"
            Button10.Text = "DN 70/56"
            Button11.Text = "DN 100/56"
            Button12.Text = "DN 100/70"
            Button13.Text = "DN 125/70"
            ' The labels that differ between "SML" and "As" are exactly those containing a
            ' standard size of 50 or 75: Button2, Button3 and Button9 to Button13. The others read
            ' the same under both materials.
            Button14.Text = "DN 125/100"
            Button15.Text = "DN 150/100"
            Button16.Text = "DN 150/125"
            Button17.Text = "DN 200/150"
        End If
    End Sub

    ''' <summary>
    ''' On first display the form events run in the order Load, Activated, Shown. The placement
    ''' below therefore overrides the one just made in Form3_Activated, but only until the dialog is
    ''' next activated, when it is moved under frm again.
    ''' </summary>
    Private Sub Form3_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim para As String
        Dim scr As Screen

        ' "0" is the fallback when the registry value is missing. A screen's DeviceName is a
        ' device path, so "0" matches no screen, and the dialog then keeps the position set in
        ' Form3_Activated.
        para = "0"

        ' Registry.GetValue returns Nothing when either the key or the value name is absent. The
        ' test avoids assigning Nothing to para, which would make the comparison below run against
        ' an empty value.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", Nothing) IsNot Nothing Then
            ' The value is read a second time instead of being kept from the test above. It
            ' arrives as Object and is converted to String when assigned to para.
            para = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", Nothing)
        End If

        ' The loop stops at the first screen whose DeviceName equals the stored name exactly. It
        ' does nothing when the stored monitor is no longer connected.
        For Each scr In Screen.AllScreens
            ' DeviceName is already a String, so ToString returns the same text. The test is a
            ' whole-string equality with para.
            If scr.DeviceName.ToString() = para Then
                ' StartPosition is already Manual from the designer and is set after the form is
                ' shown, so it changes nothing here; the move comes from the Location assignment
                ' below.
                Me.StartPosition = FormStartPosition.Manual
                ' These are offsets that centre the dialog in the screen's working area. Example:
                ' a working area of 1920 x 1040 and a 600 x 300 dialog give iLeft = 960 - 300 =
                ' 660 and iTop = 520 - 150 = 370.
                Dim iTop As Integer = (scr.WorkingArea.Height / 2) - (Me.Height / 2)
                ' The halves are Double, and each difference is narrowed to Integer with
                ' round-half-to-even. For example, a width of 1920 and a 601-pixel dialog give 960
                ' - 300.5 = 659.5, which becomes 660.
                Dim iLeft As Integer = (scr.WorkingArea.Width / 2) - (Me.Width / 2)
                ' The offsets are added to the working area's origin, because Location is in
                ' virtual-desktop coordinates. For a second screen whose working area starts at
                ' (1920, 0), the example above puts the dialog at (2580, 370).
                Me.Location = scr.WorkingArea.Location + New Point(iLeft, iTop)
                ' Exit For leaves scr on the matched screen, so no later screen in the list can
                ' move the dialog again.
                Exit For
            End If

        Next

    End Sub
End Class
