' Computes a static check for a pipe laid in a trench from the values on this form, then draws the
' inputs and results as a sheet in model space of the active BricsCAD drawing. Button2_Click hides
' the form, asks for the sheet's upper-left corner, and inside one document lock and one
' transaction runs a two-pass loop. The first pass fills the Kratko* locals and the second fills
' the Dugo* locals; these locals are the only link between the calculation and the drawing code
' that follows. The drawing code builds a frame, a list of inputs and a results table out of four
' blocks, all from Line and DBText entities. Nothing reaches the drawing until Trans.Commit, so
' leaving at the point prompt adds nothing.
Imports System.Math
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

Partial Public Class Form1_stat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the form's controls afresh on each pass of the loop, but both passes run before any
    ''' drawing starts, so the table always shows results from one consistent set of inputs. The
    ''' results are held only in the local strings and Doubles declared below; nothing is stored on
    ''' the form.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The form is hidden before the point prompt so it does not cover the drawing while the
        ' user picks the corner. Nothing in this method shows it again, including the early exit
        ' on ESC.
        Me.Hide()

        ' From here to the end of the method, a statement that throws is skipped and execution
        ' continues with the next one. A failed conversion, lookup or entity call therefore leaves
        ' its target at its earlier value, often the default given in its Dim, and the command
        ' keeps running. Double arithmetic that divides by zero does not throw at all; it yields
        ' Infinity or NaN, and that value flows on into the printed numbers.
        On Error Resume Next
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)

        ' Each result is kept twice. The *Txt string, already rounded to two decimals, is what
        ' gets printed. The matching Double holds the same rounded value and is used for the
        ' pass/fail comparisons. A string that is never assigned stays empty and prints as a bare
        ' label such as "Pvc = ".
        Dim dvKratkoTxt As String = ""
        Dim dvDugoTxt As String = ""
        Dim deltaKratkoTxt As String = ""
        Dim deltaKratko As Double
        Dim deltaDugoTxt As String = ""
        Dim deltaDugo As Double
        Dim etaMatKratkoTxt As String = ""
        Dim etaMinKratko As Double
        Dim etaMatDugoTxt As String = ""
        Dim etaMinDugo As Double
        Dim pvcKratkoTxt As String = ""
        Dim pvcDugoTxt As String = ""
        Dim qvKratkoTxt As String = ""
        Dim qvDugoTxt As String = ""
        Dim sigmaDnoKratkoTxt As String = ""
        Dim sigmaDnoKratko As Double
        Dim sigmaDnoDugoTxt As String = ""
        Dim sigmaDnoDugo As Double
        Dim etaDnoKratkoTxt As String = ""
        Dim etaDnoKratko As Double
        Dim etaDnoDugoTxt As String = ""
        Dim etaDnoDugo As Double
        Dim etaStranaKratkoTxt As String = ""
        Dim etaStranaKratko As Double
        Dim etaStranaDugoTxt As String = ""
        Dim etaStranaDugo As Double
        Dim etaVrhKratkoTxt As String = ""
        Dim etaVrhKratko As Double
        Dim etaVrhDugoTxt As String = ""
        Dim etaVrhDugo As Double
        Dim sigmaStranaKratkoTxt As String = ""
        Dim sigmaStranaKratko As Double
        Dim sigmaStranaDugoTxt As String = ""
        Dim sigmaStranaDugo As Double
        Dim sigmaVrhKratkoTxt As String = ""
        Dim sigmaVrhKratko As Double
        Dim sigmaVrhDugoTxt As String = ""
        Dim sigmaVrhDugo As Double
        Dim sigmaDopKratkoTxt As String = ""
        Dim sigmaDopKratko As Double
        Dim sigmaDopDugoTxt As String = ""
        Dim sigmaDopDugo As Double
        ' Ends up True when snTOdeblinaStjenke returned 0 for the chosen Sn, material and DN. That
        ' case takes the stiffness-from-Sn branch, is labelled KORUGIRANA CIJEV on the sheet,
        ' leaves the Pvc values empty, and suppresses every stress and safety-factor row of the
        ' table.
        Dim provjerar As Boolean
        ' Holds the value returned by snTOdeblinaStjenke. The code treats 0 as "nothing returned"
        ' and keeps the default O_de1 of 5. Any other value replaces O_de1 and is then used as a
        ' thickness in millimetres, being divided by 1000 or by 10 in every formula.
        Dim mladebl As Double

        Dim bt As BlockTable
        Dim db As Database
        ' The active document supplies both the editor used for the point prompt and the database
        ' that receives every entity. The lock is taken on this same document.
        Dim acadApp As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        db = acadApp.Database
        Dim line1 As Line
        ' The document lock and the transaction both span the whole calculation and all the
        ' drawing. The transaction owns each entity created below until Commit at the end.
        Using Locker As Bricscad.ApplicationServices.DocumentLock = acadApp.LockDocument()
            Using Trans As Transaction = db.TransactionManager.StartTransaction()
                ' The block table is opened only to find model space. Model space is opened for
                ' write once, and every Line and DBText below is appended to it.
                bt = Trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                Dim btr As BlockTableRecord = Trans.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                Dim PPO1 As New Bricscad.EditorInput.PromptPointOptions("")
                PPO1.Message = vbLf & "Oznacite gornju lijevu tocku tablice (ili pritisnite ESC za izlaz): "
                ' The prompt has no base point, so the pick is taken as an absolute point in the
                ' current coordinate system.
                Dim PPR1 As Bricscad.EditorInput.PromptPointResult = acadApp.Editor.GetPoint(PPO1)
                ' Any status other than OK, such as ESC, leaves the Sub here. The Using blocks
                ' then dispose the transaction without Commit, so nothing is added to the drawing,
                ' and the form stays hidden.
                If PPR1.Status <> Bricscad.EditorInput.PromptStatus.OK Then Exit Sub
                Dim PtS1 As Point3d = PPR1.Value
                ' The picked point is flattened to Z = 0 and becomes uled1, the origin from which
                ' the position of every frame line, text and table cell below is offset.
                Dim uled1 As Point3d = New Point3d(PtS1.X, PtS1.Y, 0)

                ' Two passes over the same inputs. ex1 = 0 produces the values printed under
                ' Kratkotrajno and ex1 = 1 those under Dugotrajno. Between the passes only mmvr
                ' and mmvar change, plus faktorSr in the corrugated branch; everything else is
                ' recomputed identically.
                For ex1 As Integer = 0 To 1
                    ' ComboBox2's text, printed on the sheet as the DN, is converted implicitly to
                    ' Double. It is divided by 1000 below, so a DN of 200 gives Dcij = 0.2. Text
                    ' that does not convert is skipped under On Error and leaves prov at 0.
                    Dim prov As Double = ComboBox2.Text
                    Dim O_de1 As Double = 5
                    ' Sn from NumericUpDown1, the material text and the DN text go into
                    ' snTOdeblinaStjenke together with 5. A non-zero result overrides O_de1. A
                    ' result of 0 keeps O_de1 at 5, so even the corrugated branch uses a 5 mm
                    ' thickness in every term that divides O_de1.
                    mladebl = snTOdeblinaStjenke(NumericUpDown1.Value, ComboBox1.Text, ComboBox2.Text, 5)
                    If Not mladebl = 0 Then O_de1 = mladebl
                    ' The numeric inputs match the printed input list as follows: De1 is B, S1 is
                    ' Ht, bet1 is β, rov_gor1 is the value printed in kN/m3, vis_rova1 and
                    ' jed_utez1 are the groundwater height and the internal pressure in bar, pov1
                    ' and h_nasip1 are d1 and Ep1, and bok1 and Ep2_1 are d2 and Ep2.
                    Dim De1 As Double = NumericUpDown2.Value
                    Dim S1 As Double = NumericUpDown3.Value
                    Dim bet1 As Double = NumericUpDown4.Value
                    Dim rov_gor1 As Double = NumericUpDown6.Value
                    ' NumericUpDown5 is reduced to an index: 60, 90, 120 and 180 give 0 to 3. Any
                    ' other value leaves index 0, the same as 60. This index picks one entry in
                    ' each of the four-way coefficient tables below: R_gore, Rx, the moment, W and
                    ' normal-force coefficients, and fcl, fcd, fWW2, fWW31, fW1 and fW21.
                    Dim rov_dno1 As Double = 0
                    If NumericUpDown5.Value = 60 Then rov_dno1 = 0
                    If NumericUpDown5.Value = 90 Then rov_dno1 = 1
                    If NumericUpDown5.Value = 120 Then rov_dno1 = 2
                    If NumericUpDown5.Value = 180 Then rov_dno1 = 3
                    Dim vis_rova1 As Double = NumericUpDown7.Value
                    Dim jed_utez1 As Double = NumericUpDown8.Value
                    Dim pov1 As Double = NumericUpDown9.Value
                    Dim h_nasip1 As Double = NumericUpDown10.Value
                    Dim bok1 As Double = NumericUpDown11.Value
                    Dim Ep2_1 As Double = NumericUpDown12.Value
                    ' The material text must match exactly. A name other than HDPE, PVC or PEHD
                    ' falls through to index 0 and is computed with the HDPE constants (mmvr,
                    ' mmvar, ngore1), while the sheet still prints the typed name.
                    Dim tip_cij1 As Double = 0
                    If ComboBox1.Text = "HDPE" Then tip_cij1 = 0
                    If ComboBox1.Text = "PVC" Then tip_cij1 = 1
                    If ComboBox1.Text = "PEHD" Then tip_cij1 = 2
                    ' The compaction method from ComboBox3 becomes index 0 to 3. Its only use is
                    ' to pick what fraction of moduo goes into ngorbok, so index 3 gives ngorbok =
                    ' 0 and the fixed Ad1 = 1.
                    Dim zatrp1 As Double = 0
                    If ComboBox3.Text = "Zatrpavanje zbijanjem u visini rova" Then zatrp1 = 0
                    If ComboBox3.Text = "Zatrpavanje zbijanjem samo u visini rova" Then zatrp1 = 1
                    If ComboBox3.Text = "Zatrpavanje s naknadnim zbijanjem" Then zatrp1 = 2
                    If ComboBox3.Text = "Rov s drvenom konstrukcijom" Then zatrp1 = 3
                    ' The backfill soil from ComboBox4, printed as "Vrsta tla za zatrpavanje",
                    ' becomes index 0 to 3. It picks moduo and koefbok and is also the soil row
                    ' passed to ct_get_modulus for mQ and mP.
                    Dim tlo_nasip1 As Double = 0
                    If ComboBox4.Text = "Nevezano tlo" Then tlo_nasip1 = 0
                    If ComboBox4.Text = "Slabo vezano tlo" Then tlo_nasip1 = 1
                    If ComboBox4.Text = "Mješovito vezano tlo" Then tlo_nasip1 = 2
                    If ComboBox4.Text = "Vezano tlo" Then tlo_nasip1 = 3
                    ' The ComboBox5 percentage, printed as "Stupanj zbijenosti zatrpavanja",
                    ' becomes 0 to 5. It only chooses which key, P85 to P100, is used for mQ and
                    ' mP.
                    Dim tlo_bok_nasip1 As Double = 0
                    If ComboBox5.Text = "85 %" Then tlo_bok_nasip1 = 0
                    If ComboBox5.Text = "90 %" Then tlo_bok_nasip1 = 1
                    If ComboBox5.Text = "92 %" Then tlo_bok_nasip1 = 2
                    If ComboBox5.Text = "95 %" Then tlo_bok_nasip1 = 3
                    If ComboBox5.Text = "97 %" Then tlo_bok_nasip1 = 4
                    If ComboBox5.Text = "100 %" Then tlo_bok_nasip1 = 5
                    ' ComboBox6, printed as the soil for side filling, and ComboBox7, its
                    ' compaction, together choose the row and key for mV. ComboBox6 alone chooses
                    ' the row for mVO.
                    Dim tip_nasip1 As Double = 0
                    If ComboBox6.Text = "Nevezano tlo" Then tip_nasip1 = 0
                    If ComboBox6.Text = "Slabo vezano tlo" Then tip_nasip1 = 1
                    If ComboBox6.Text = "Mješovito vezano tlo" Then tip_nasip1 = 2
                    If ComboBox6.Text = "Vezano tlo" Then tip_nasip1 = 3
                    Dim vk1 As Double = 0
                    If ComboBox7.Text = "85 %" Then vk1 = 0
                    If ComboBox7.Text = "90 %" Then vk1 = 1
                    If ComboBox7.Text = "92 %" Then vk1 = 2
                    If ComboBox7.Text = "95 %" Then vk1 = 3
                    If ComboBox7.Text = "97 %" Then vk1 = 4
                    If ComboBox7.Text = "100 %" Then vk1 = 5
                    ' The vehicle weight from ComboBox8, printed with "t", becomes index 0 to 3.
                    ' It picks ksi, h, c_h and msafety1. An unmatched text behaves like "12".
                    Dim De_tip1 As Double = 0
                    If ComboBox8.Text = "12" Then De_tip1 = 0
                    If ComboBox8.Text = "26" Then De_tip1 = 1
                    If ComboBox8.Text = "39" Then De_tip1 = 2
                    If ComboBox8.Text = "60" Then De_tip1 = 3
                    ' CheckBox3 checked gives Btip1 = 0, printed as "Redovan promet vozila", and
                    ' the smaller msafety1 row. Unchecked gives 1, printed as "Nepravilan promet
                    ' vozila", and the larger row, e.g. 1.85 instead of 1.5 for index 0.
                    Dim Btip1 As Double = 0
                    If CheckBox3.Checked = True Then Btip1 = 0 Else Btip1 = 1
                    ' A checked box removes a load group. CheckBox1 zeroes the groundwater height
                    ' and internal pressure, CheckBox2 zeroes the concentrated vehicle load
                    ' zsigma11, and CheckBox4 drops the surface layers from Hk. The same boxes
                    ' hide the matching rows in the printed input list, so the rows printed always
                    ' match the terms used.
                    Dim provjeree2 As Boolean = True
                    If CheckBox1.Checked = True Then provjeree2 = True Else provjeree2 = False
                    Dim provjeree4 As Boolean = True
                    If CheckBox2.Checked = True Then provjeree4 = True Else provjeree4 = False
                    Dim provjeree3 As Boolean = True
                    If CheckBox4.Checked = True Then provjeree3 = True Else provjeree3 = False
                    provjerar = True
                    ' Set to the same value on both passes, because mladebl comes from the same
                    ' inputs each time. Code after the loop relies on it to decide whether the
                    ' stress and safety blocks are drawn.
                    If mladebl = 0 Then provjerar = True Else provjerar = False
                    Dim mvrmovement As Double = 1

                    ' Sn values 4, 8, 12 and 16 become 0 to 3. This index is used only for the
                    ' corrugated stiffness; any other Sn value is treated like 4.
                    Dim provjeraar As Double = 0
                    If NumericUpDown1.Value = 4 Then provjeraar = 0
                    If NumericUpDown1.Value = 8 Then provjeraar = 1
                    If NumericUpDown1.Value = 12 Then provjeraar = 2
                    If NumericUpDown1.Value = 16 Then provjeraar = 3
                    ' True on the first pass and False on the second. Each choice of mmvr, mmvar
                    ' and faktorSr branches on it, and this is what makes the Kratkotrajno and
                    ' Dugotrajno columns differ.
                    Dim provjerar1 As Object = True
                    If ex1 = 0 Then provjerar1 = True
                    If ex1 = 1 Then provjerar1 = False
                    ' Material constant per pass: 1000, 3200 or 1250 for HDPE, PVC or PEHD on the
                    ' first pass, and 150, 1850 or 300 on the second. It is used only in the
                    ' solid-wall stiffness krutost = mmvr / 12 · (t / R)³, so the corrugated
                    ' branch ignores it.
                    Dim mmvr As Double = 1000
                    If provjerar1 = True Then
                        If tip_cij1 = 0 Then
                            mmvr = 1000
                        End If
                        If tip_cij1 = 1 Then
                            mmvr = 3200
                        End If
                        If tip_cij1 = 2 Then
                            mmvr = 1250
                        End If
                    Else
                        If tip_cij1 = 0 Then
                            mmvr = 150
                        End If
                        If tip_cij1 = 1 Then
                            mmvr = 1850
                        End If
                        If tip_cij1 = 2 Then
                            mmvr = 300
                        End If
                    End If
                    ' Second material constant per pass: 30, 50 or 35, then 14.4, 25 or 20. It is
                    ' printed as the σ limit in the Čvrstoća materijala row, is the limit the
                    ' largest section stress is compared with, and is the numerator of every η.
                    ' For HDPE the limit drops from 30 to 14.4 between passes.
                    Dim mmvar As Double = 30
                    If provjerar1 = True Then
                        If tip_cij1 = 0 Then
                            mmvar = 30
                        End If
                        If tip_cij1 = 1 Then
                            mmvar = 50
                        End If
                        If tip_cij1 = 2 Then
                            mmvar = 35
                        End If
                    Else
                        If tip_cij1 = 0 Then
                            mmvar = 14.4
                        End If
                        If tip_cij1 = 1 Then
                            mmvar = 25
                        End If
                        If tip_cij1 = 2 Then
                            mmvar = 20
                        End If
                    End If
                    ' Picked by the backfill soil index: 35, 30, 25 or 20. It is used twice:
                    ' scaled by the compaction method into ngorbok, and as the threshold that the
                    ' slope angle bet1 must reach before Dn drops below 1.
                    Dim moduo As Double = 35
                    If tlo_nasip1 = 0 Then moduo = 35
                    If tlo_nasip1 = 1 Then moduo = 30
                    If tlo_nasip1 = 2 Then moduo = 25
                    If tlo_nasip1 = 3 Then moduo = 20
                    ' koefnasipa is fixed at 0.5 and appears only inside the Ad1 exponent. koefbok
                    ' falls from 0.4 to 0.1 as the soil index rises, and it drives Beta1, lambda1
                    ' and zsigma1.
                    Dim koefnasipa As Double = 0.5
                    Dim koefbok As Double = 0.4
                    If tlo_nasip1 = 0 Then
                        koefbok = 0.4
                    End If
                    If tlo_nasip1 = 1 Then
                        koefbok = 0.3
                    End If
                    If tlo_nasip1 = 2 Then
                        koefbok = 0.2
                    End If
                    If tlo_nasip1 = 3 Then
                        koefbok = 0.1
                    End If
                    ' Keeps part of moduo according to the compaction method: all of it, two
                    ' thirds, one third or none. With moduo 30 that gives 30, 20, 10 or 0. The
                    ' value goes through ct_radians and Tan in Ad1, and 0 routes Ad1 to the fixed
                    ' value 1.
                    Dim ngorbok As Double = moduo * 1
                    If zatrp1 = 0 Then ngorbok = moduo * 1
                    If zatrp1 = 1 Then ngorbok = moduo * 2 / 3
                    If zatrp1 = 2 Then ngorbok = moduo * 1 / 3
                    If zatrp1 = 3 Then ngorbok = moduo * 0
                    ' mQ and mP always receive the same value, fetched by ct_get_modulus for the
                    ' backfill soil row under the ComboBox5 key. mV uses the ComboBox6 soil row
                    ' under the ComboBox7 key. Unmatched texts default to index 0, so a lookup
                    ' with key P85 still happens; the defaults of 1 remain only if the call itself
                    ' fails.
                    Dim mQ As Double = 1
                    Dim mP As Double = 1
                    Dim mV As Double = 1
                    If tlo_bok_nasip1 = 0 Then
                        mQ = ct_get_modulus(CInt(tlo_nasip1), "P85")
                        mP = ct_get_modulus(CInt(tlo_nasip1), "P85")
                    End If
                    If tlo_bok_nasip1 = 1 Then
                        mQ = ct_get_modulus(CInt(tlo_nasip1), "P90")
                        mP = ct_get_modulus(CInt(tlo_nasip1), "P90")
                    End If
                    If tlo_bok_nasip1 = 2 Then
                        mQ = ct_get_modulus(CInt(tlo_nasip1), "P92")
                        mP = ct_get_modulus(CInt(tlo_nasip1), "P92")
                    End If
                    If tlo_bok_nasip1 = 3 Then
                        mQ = ct_get_modulus(CInt(tlo_nasip1), "P95")
                        mP = ct_get_modulus(CInt(tlo_nasip1), "P95")
                    End If
                    If tlo_bok_nasip1 = 4 Then
                        mQ = ct_get_modulus(CInt(tlo_nasip1), "P97")
                        mP = ct_get_modulus(CInt(tlo_nasip1), "P97")
                    End If
                    If tlo_bok_nasip1 = 5 Then
                        mQ = ct_get_modulus(CInt(tlo_nasip1), "P100")
                        mP = ct_get_modulus(CInt(tlo_nasip1), "P100")
                    End If
                    If vk1 = 0 Then
                        mV = ct_get_modulus(CInt(tip_nasip1), "P85")
                    End If
                    If vk1 = 1 Then
                        mV = ct_get_modulus(CInt(tip_nasip1), "P90")
                    End If
                    If vk1 = 2 Then
                        mV = ct_get_modulus(CInt(tip_nasip1), "P92")
                    End If
                    If vk1 = 3 Then
                        mV = ct_get_modulus(CInt(tip_nasip1), "P95")
                    End If
                    If vk1 = 4 Then
                        mV = ct_get_modulus(CInt(tip_nasip1), "P97")
                    End If
                    If vk1 = 5 Then
                        mV = ct_get_modulus(CInt(tip_nasip1), "P100")
                    End If
                    ' Always the P100 entry for the ComboBox6 soil, whatever compaction was
                    ' chosen. It appears only in Beta, where it divides mQ.
                    Dim mVO As Double = ct_get_modulus(CInt(tip_nasip1), "P100")
                    ' With CheckBox4 checked, both layer thicknesses become 0, and Hk reduces to
                    ' the crown depth S1.
                    Dim rdb As Double = pov1
                    Dim hvk As Double = bok1
                    If provjeree3 = True Then
                        rdb = 0
                        hvk = 0
                    End If
                    ' Adds a cover term to the crown depth S1: the surface and second layers are
                    ' weighted by thickness times the cube root of their Ep and scaled by 0.9 /
                    ' mQ^(1/3). For example, mQ = 8, d1 = 0.1, Ep1 = 27, d2 = 0.2 and Ep2 = 8 give
                    ' 0.45 · (0.3 + 0.4) = 0.315, so Hk = S1 + 0.315. Hk divides Gor and enters
                    ' Mxy, so Hk = 0 makes those terms non-finite.
                    Dim Hk As Double = S1 + 0.9 / mQ ^ (1 / 3) * (rdb * h_nasip1 ^ (1 / 3) + hvk * Ep2_1 ^ (1 / 3))
                    ' Vehicle classes 12 and 26 give ksi = 1, and 39 and 60 give ksi = 2. ksi
                    ' weights the second and third terms of Gor.
                    Dim ksi As Double = 1
                    If De_tip1 = 0 Then
                        ksi = 1
                    End If
                    If De_tip1 = 1 Then
                        ksi = 1
                    End If
                    If De_tip1 = 2 Then
                        ksi = 2
                    End If
                    If De_tip1 = 3 Then
                        ksi = 2
                    End If
                    ' angle stays at 2 for every class, while h is 3 for the two lighter vehicle
                    ' classes and 1.5 for the two heavier ones. Both go through ct_sqr into Gor.
                    Dim angle As Double = 2
                    Dim h As Double = 0
                    If De_tip1 = 0 Then
                        h = 3
                    End If
                    If De_tip1 = 1 Then
                        h = 3
                    End If
                    If De_tip1 = 2 Then
                        h = 1.5
                    End If
                    If De_tip1 = 3 Then
                        h = 1.5
                    End If
                    ' 6.283185307179586 is 2π. The bracket adds three (…)^-2.5 terms built through
                    ' ct_sqr: one from angle and Hk, one from h and Hk, and one from all three,
                    ' the last two weighted by ksi. The sum is multiplied by 3·Hk⁵ / 2π. Gor
                    ' enters only Mxy, where it is divided again by ct_sqr(Hk).
                    Dim Gor As Double = 3 * Hk ^ 5 / 6.283185307179586 * ((ct_sqr(angle) + ct_sqr(Hk)) ^ (-2.5) + ksi * (ct_sqr(h) + ct_sqr(Hk)) ^ (-2.5) + ksi * (ct_sqr(angle) + ct_sqr(h) + ct_sqr(Hk)) ^ (-2.5))
                    Dim Dcij As Double
                    Dim Rsr1 As Double
                    Dim faktorSr As Double
                    Dim krutost As Double
                    ' Two ways to get the stiffness krutost and the radius Rsr1. The corrugated
                    ' case takes stiffness from the Sn class and uses half of Dcij as the radius.
                    ' The solid-wall case derives stiffness from mmvr and the wall thickness over
                    ' a radius reduced by that thickness.
                    If provjerar = True Then
                        Dcij = prov / 1000
                        Rsr1 = Dcij / 2
                        faktorSr = 1
                        If provjerar1 = True Then
                            faktorSr = 1
                        Else
                            faktorSr = 0.24
                        End If
                        ' The Sn classes 4, 8, 12 and 16 give 0.032, 0.064, 0.096 and 0.128, i.e.
                        ' Sn / 125. faktorSr is 1 on the first pass and 0.24 on the second. So Sn
                        ' 8 gives 0.064 for Kratkotrajno and 0.064 · 0.24 = 0.01536 for
                        ' Dugotrajno.
                        krutost = 0.032 * faktorSr
                        If provjeraar = 0 Then
                            krutost = 0.032 * faktorSr
                        End If
                        If provjeraar = 1 Then
                            krutost = 0.064 * faktorSr
                        End If
                        If provjeraar = 2 Then
                            krutost = 0.096 * faktorSr
                        End If
                        If provjeraar = 3 Then
                            krutost = 0.128 * faktorSr
                        End If
                    Else
                        ' For DN 200 and O_de1 = 5 this gives Dcij = 0.2 and Rsr1 = (0.2 − 0.005)
                        ' / 2 = 0.0975. The stiffness for HDPE on the first pass is then 1000 / 12
                        ' · (0.005 / 0.0975)³ = 83.33 · 0.0001349 ≈ 0.01124, and on the second
                        ' pass 150 / 12 times the same cube ≈ 0.00169.
                        Dcij = prov / 1000
                        Rsr1 = (Dcij - O_de1 / 1000) / 2
                        krutost = mmvr / 12 * (O_de1 / 1000 / Rsr1) ^ 3
                    End If
                    ' My2, My10 and My18 are the three sums under the square roots in Mxy, built
                    ' from Hk and Dcij through ct_sqr. My10 and My18 also appear as reciprocals,
                    ' so their values must be non-zero for Mxy to stay finite.
                    Dim My2 As Double = 4 * ct_sqr(Hk) + ct_sqr(Dcij) + 1
                    Dim My10 As Double = 4 * ct_sqr(Hk) + 1
                    Dim My18 As Double = 4 * ct_sqr(Hk) + ct_sqr(Dcij)
                    ' 3.141592653589793 is π. The arcsine and reciprocal terms depend only on Hk
                    ' and Dcij, and Gor / ct_sqr(Hk) adds the vehicle-geometry part. The result is
                    ' used only in zsigma11 = c_h · Mxy · msafety1. An Asin argument outside −1 to
                    ' 1 makes Mxy NaN instead of raising an error.
                    Dim Mxy As Double = 1 / Dcij - 2 / (3.141592653589793 * Dcij) * (Asin(2 * Hk * ct_sqrt(My2 / (My10 * My18))) - 2 * Hk * Dcij / ct_sqrt(My2) * (1 / My10 + 1 / My18)) + Gor / ct_sqr(Hk)
                    Dim Ad1 As Double
                    ' The quotient has the form (1 − ct_exp(−x)) / x, with x =
                    ' 2·(S1/De1)·koefnasipa·Tan(ct_radians(ngorbok)). Routing ngorbok = 0 to the
                    ' fixed value 1 avoids evaluating it with a zero denominator.
                    If ngorbok = 0 Then
                        Ad1 = 1
                    Else
                        Ad1 = (1 - ct_exp(-2 * (S1 / De1) * koefnasipa * Tan(ct_radians(ngorbok)))) / (2 * (S1 / De1) * koefnasipa * Tan(ct_radians(ngorbok)))
                    End If
                    Dim Dn As Double
                    ' Below the moduo threshold the slope has no effect. From the threshold on, Dn
                    ' falls linearly with bet1 towards Ad1, reaching Ad1 at 90. With moduo 30,
                    ' bet1 = 60 and Ad1 = 0.7, Dn = 1 − 0.3 / 90 · 60 = 0.8. Dn scales both
                    ' zsigma1 and rsigma11.
                    If bet1 < moduo Then
                        Dn = 1
                    Else
                        Dn = 1 - (1 - Ad1) / 90 * bet1
                    End If
                    Dim Ad As Double = ct_exp(-2 * (S1 / De1) * koefnasipa * Tan(ct_radians(ngorbok)))
                    Dim D As Double
                    If bet1 < moduo Then
                        D = 1
                    Else
                        D = 1 - bet1 / 90 * (1 - Ad)
                    End If
                    ' Depends on the trench-to-pipe ratio De1/Dcij and on mP/mV. Numerator and
                    ' denominator become equal when mP = mV, so ksi_Gor is then 1 for any ratio.
                    ' When the ratio is 1, that is De1 equals Dcij, ksi_Gor reduces to mV / mP.
                    Dim ksi_Gor As Double = (1.662 + 0.639 * (De1 / Dcij - 1)) / (De1 / Dcij - 1 + (1.662 - 0.361 * (De1 / Dcij - 1)) * (mP / mV))
                    ' e_bok compares pipe stiffness with 0.6 · ksi_Gor · mP. For example, krutost
                    ' 0.01124, mP 6 and ksi_Gor 1 give C_prorac4 = 3.6 and e_bok ≈ 0.00312. e_bok
                    ' sets X, which in turn drives RX5, nova and zeta.
                    Dim C_prorac4 As Double = 0.6 * ksi_Gor * mP
                    Dim e_bok As Double = krutost / C_prorac4
                    ' Equal to 10 · O_de1, e.g. 50 for a 5 mm wall. Every normal force is divided
                    ' by it before being added to the bending part of a section stress.
                    Dim sigma_ekv_sr As Double = 100 * (O_de1 / 10)
                    Dim R_gore As Double = 1
                    ' R_gore falls from 0.1026 to 0.0833 as the rov_dno1 index rises from 0 to 3.
                    ' It is used only as the numerator of X.
                    If rov_dno1 = 0 Then
                        R_gore = 0.1026
                    End If
                    If rov_dno1 = 1 Then
                        R_gore = 0.0956
                    End If
                    If rov_dno1 = 2 Then
                        R_gore = 0.0891
                    End If
                    If rov_dno1 = 3 Then
                        R_gore = 0.0833
                    End If
                    Dim x_s As Double = -0.0658
                    ' x_s is negative, so the denominator is e_bok + 0.0658. Continuing the
                    ' example, 0.1026 / (0.00312 + 0.0658) ≈ 1.489. A stiffer pipe has a larger
                    ' e_bok and gives a smaller X.
                    Dim X As Double = R_gore / (e_bok - x_s)
                    Dim ngore1 As Double = 9.5
                    ' Picked by material, 9.5, 13.6 or 9, and used only as a factor in the
                    ' W11/W1/W21 moment terms and in the fWW normal-force terms. In all of them it
                    ' is multiplied by the wall thickness in metres.
                    If tip_cij1 = 0 Then
                        ngore1 = 9.5
                    End If
                    If tip_cij1 = 1 Then
                        ngore1 = 13.6
                    End If
                    If tip_cij1 = 2 Then
                        ngore1 = 9
                    End If
                    ' Constant 10. It multiplies the radius terms in pbijd and appears in the W2,
                    ' W3 and W31 moments and in the fW1, fW2 and fW21 normal forces.
                    Dim fi_s As Double = 10
                    Dim Rx As Double = 1
                    ' Rx runs from −0.1053 to −0.0833 across the four indexes. It is combined with
                    ' 0.064·X in RX5.
                    If rov_dno1 = 0 Then
                        Rx = -0.1053
                    End If
                    If rov_dno1 = 1 Then
                        Rx = -0.0966
                    End If
                    If rov_dno1 = 2 Then
                        Rx = -0.0893
                    End If
                    If rov_dno1 = 3 Then
                        Rx = -0.0833
                    End If
                    Dim C_prorac5 As Double = 0.064
                    ' The absolute value keeps RX5 non-negative even if 0.064·X exceeds |Rx|. With
                    ' X ≈ 1.489 at index 0, |−0.1053 + 0.0953| ≈ 0.0100. RX5 divides nova and
                    ' scales deltaV, so a small RX5 gives a large nova and a small deflection.
                    Dim RX5 As Double = Abs(Rx + C_prorac5 * X)
                    Dim Cprorac11 As Double = 1
                    ' Cprorac11 is 1, so nova = krutost / (RX5 · mP). With the running example,
                    ' 0.01124 / (0.0100 · 6) ≈ 0.187. In p, nova weighs Beta against lambda1.
                    Dim nova As Double = krutost * Cprorac11 / (RX5 * mP)
                    ' With Cprorac11 = 1 the 0.25 subtraction leaves 0.75. Writing r = S1/Dcij and
                    ' q = mQ/mVO, Beta = 1 + r / (3.5 + 2.93·q + r·(0.62 + 2.13·q)). For positive
                    ' inputs Beta exceeds 1 and grows with the cover-to-diameter ratio r.
                    Dim Beta As Double = 1 + S1 / Dcij / (3.5 / Cprorac11 + 2.2 * mQ / (mVO * (Cprorac11 - 0.25)) + S1 / Dcij * (0.62 / Cprorac11 + 1.6 * mQ / (mVO * (Cprorac11 - 0.25))))
                    ' For koefbok 0.4, Beta1 = 0.6 / 0.75 = 0.8 and lambda1 = 1.6 / 3.4 ≈ 0.471.
                    ' For koefbok 0.1 they are 1.2 and 0.129. lambda1 stays below 1 for every
                    ' koefbok in the table, so 1 − lambda1 in p is never zero.
                    Dim Beta1 As Double = (1 - koefbok) * Cprorac11 / (Cprorac11 - 0.25)
                    Dim lambda1 As Double = 4 * koefbok / (3 + koefbok)
                    ' A weighted blend: with Beta = 1 it collapses to p = 1, and for very large
                    ' nova it tends to Beta. Both Hd1 and koefZ are built from p, so p sets how
                    ' the vertical load is shared between the pipe and the side fill.
                    Dim p As Double = (Beta * nova + (Beta - 1) * lambda1 * Beta1 / (1 - lambda1)) / (nova + (Beta - 1) * Beta1 / (1 - lambda1))
                    ' When De1/Dcij exceeds 4, Hd1 = p. Otherwise it is interpolated linearly in
                    ' the ratio: at ratio 1 it gives (p − 1)/3 + (4 − p)/3 = 1, and at ratio 4 it
                    ' gives p, so the two branches meet. With p = 1.2 and ratio 2, Hd1 = 0.133 +
                    ' 0.933 = 1.067.
                    Dim omjerBD As Double = De1 / Dcij
                    Dim Hd1 As Double
                    If omjerBD > 4 Then
                        Hd1 = p
                    Else
                        Hd1 = (p - 1) / 3 * (De1 / Dcij) + (4 - p) / 3
                    End If
                    ' koefZ = (4 − p)/3 is the interpolation constant also used in Hd1 above.
                    ' zsigma1 is the horizontal pressure and rsigma11 the vertical one; both are
                    ' proportional to rov_gor1 · S1 · Dn. rsigma11 is what the table prints as qv.
                    Dim koefZ As Double = (4 - p) / 3
                    Dim zsigma1 As Double = koefZ * koefbok * Dn * rov_gor1 * S1
                    Dim rsigma11 As Double = Hd1 * Dn * S1 * rov_gor1
                    Dim c_h As Double = 20
                    ' Vehicle classes 12, 26, 39 and 60 give c_h 20, 65, 65 and 100. This is the
                    ' only place where vehicle weight scales the load itself; ksi and h only shape
                    ' Gor.
                    If De_tip1 = 0 Then
                        c_h = 20
                    End If
                    If De_tip1 = 1 Then
                        c_h = 65
                    End If
                    If De_tip1 = 2 Then
                        c_h = 65
                    End If
                    If De_tip1 = 3 Then
                        c_h = 100
                    End If
                    Dim msafety1 As Double = 1.5
                    ' msafety1 is 1.5, 1.4, 1.4 or 1.2 by vehicle class when CheckBox3 is checked,
                    ' and 1.85, 1.75, 1.75 or 1.5 when it is not. It multiplies the vehicle
                    ' pressure directly.
                    If Btip1 = 0 Then
                        If De_tip1 = 0 Then
                            msafety1 = 1.5
                        End If
                        If De_tip1 = 1 Then
                            msafety1 = 1.4
                        End If
                        If De_tip1 = 2 Then
                            msafety1 = 1.4
                        End If
                        If De_tip1 = 3 Then
                            msafety1 = 1.2
                        End If
                    Else
                        If De_tip1 = 0 Then
                            msafety1 = 1.85
                        End If
                        If De_tip1 = 1 Then
                            msafety1 = 1.75
                        End If
                        If De_tip1 = 2 Then
                            msafety1 = 1.75
                        End If
                        If De_tip1 = 3 Then
                            msafety1 = 1.5
                        End If
                    End If
                    ' With CheckBox2 checked the vehicle pressure is dropped entirely; this is the
                    ' value printed as Pvc. Even when it is dropped, the Pvc cell is still drawn
                    ' for solid-wall pipes and shows 0.
                    Dim zsigma11 As Double = c_h * Mxy * msafety1
                    If provjeree4 = True Then
                        zsigma11 = 0
                    End If
                    ' rsigma1, the soil part plus the vehicle part, is the total vertical pressure
                    ' used by all later moments, normal forces and the deflection. zeta scales the
                    ' soil-only difference between vertical and horizontal pressure by X, and is
                    ' used only in the wsigma, fwsigmak and fWW21 terms.
                    Dim rsigma1 As Double = zsigma11 + rsigma11
                    Dim zeta As Double = X * (rsigma11 - zsigma1)
                    ' The result is in metres; the table multiplies it by 1000 and prints it under
                    ' [mm]. nuh is that change as a percentage of 2·Rsr1. For example, RX5 0.01,
                    ' rsigma1 − zsigma1 = 30, Rsr1 0.0975 and krutost 0.01124 give deltaV ≈
                    ' 0.00521 m, so ∆Dv = 5.21 and δv ≈ 0.5205 / 0.195 ≈ 2.67.
                    Dim deltaV As Double = RX5 * (rsigma1 - zsigma1) * 2 * Rsr1 / (krutost * 1000)
                    Dim nuh As Double = deltaV * 100 / (2 * Rsr1)
                    Dim C_prorac13 As Double = 2 * ct_sqrt(krutost * C_prorac4) / (rsigma1 / 1000)
                    Dim C_prorac12 As Double = Rsr1 / (O_de1 / 1000)
                    Dim fi As Double = ct_get_alphad(e_bok, C_prorac12)
                    ' Fixed at 2 and copied into etaMatKratko/etaMatDugo. It is printed in the
                    ' "Faktor sigurnosti materijala" row and is the minimum that the smallest η of
                    ' each column must reach.
                    Dim S2 As Double = 2
                    ' Rsr12 is half of Dcij, and Rd is that value less one wall thickness. For DN
                    ' 200 and 5 mm they are 0.1 and 0.095. zknsigma takes Log(Rsr12 / Rd) and
                    ' divides by their squared difference, so it stays finite only while 0 < O_de1
                    ' < 500·Dcij.
                    Dim Rsr12 As Double = Dcij / 2
                    Dim Rd As Double = (Dcij - 2 * O_de1 / 1000) / 2
                    Dim r_hbijd As Double = vis_rova1
                    Dim r_wbijd As Double = jed_utez1
                    ' CheckBox1 checked zeroes both the groundwater height and the internal
                    ' pressure. pbijd then keeps only the radius term 10 · Rsr12, and pbijt
                    ' becomes 0.
                    If provjeree2 = True Then
                        r_hbijd = 0
                        r_wbijd = 0
                    End If
                    ' The outer pressure for the ring terms is fi_s times the groundwater height
                    ' plus half of Dcij; for a 2 m height and DN 200 that is 10 · 2.1 = 21.
                    Dim pbijd As Double = fi_s * (r_hbijd + Rsr12)
                    Dim delta_vgorned As Double = fi * krutost / (pbijd / 1000)
                    Dim tsigmaw As Double = 1 / (1 / C_prorac13 + 1 / delta_vgorned)
                    ' Correction factors for the two faces of the wall, 1 ± t/(3R). For t = 0.005
                    ' and Rsr1 = 0.0975 they are 1.0171 and 0.9829. The section stresses below
                    ' pick one of them according to the sign of the moment.
                    Dim RDa11 As Double = 1 + 1 / 3 * (O_de1 / 1000 / Rsr1)
                    Dim RDa21 As Double = 1 - 1 / 3 * (O_de1 / 1000 / Rsr1)
                    ' 1 bar is 100 kN/m2, so the internal pressure from NumericUpDown8 is
                    ' converted to the same unit as the soil pressures.
                    Dim pbijt As Double = r_wbijd * 100
                    ' Built from the wall thickness converted from mm by dividing by 10: for 5 mm,
                    ' 100 · 0.25 / 6 ≈ 4.167. It divides every bending term of the section
                    ' stresses, so stress grows with the inverse square of the thickness.
                    Dim four As Double = 100 * ct_sqr(O_de1 / 10) / 6
                    Dim sigmal1 As Double = 0
                    Dim msigmak1 As Double = 0
                    Dim msigmad1 As Double = 0
                    ' Three tables indexed by rov_dno1 give moments from the total vertical
                    ' pressure, each as coefficient · rsigma1 · Rsr1². sigmal1 feeds the Vrh sum,
                    ' msigmad1, which is negative, feeds the Strana sum, and msigmak1 feeds the
                    ' Dno sum. At index 3 the three coefficients are 0.25, −0.25 and 0.25.
                    If rov_dno1 = 0 Then
                        sigmal1 = 0.286 * rsigma1 * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 1 Then
                        sigmal1 = 0.274 * rsigma1 * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 2 Then
                        sigmal1 = 0.261 * rsigma1 * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 3 Then
                        sigmal1 = 0.25 * rsigma1 * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 0 Then
                        msigmad1 = -0.293 * rsigma1 * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 1 Then
                        msigmad1 = -0.279 * rsigma1 * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 2 Then
                        msigmad1 = -0.265 * rsigma1 * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 3 Then
                        msigmad1 = -0.25 * rsigma1 * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 0 Then
                        msigmak1 = 0.377 * rsigma1 * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 1 Then
                        msigmak1 = 0.314 * rsigma1 * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 2 Then
                        msigmak1 = 0.275 * rsigma1 * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 3 Then
                        msigmak1 = 0.25 * rsigma1 * ct_sqr(Rsr1)
                    End If
                    ' The horizontal-pressure and zeta moments use fixed coefficients with no
                    ' table: ±0.25 for zsigma1, and −0.181, 0.208 and −0.181 for zeta. Their L, D
                    ' and K suffixes go into the Vrh, Strana and Dno sums respectively.
                    Dim zsigmaL As Double = -0.25 * zsigma1 * ct_sqr(Rsr1)
                    Dim zsigmaD As Double = 0.25 * zsigma1 * ct_sqr(Rsr1)
                    Dim zsigmak11 As Double = -0.25 * zsigma1 * ct_sqr(Rsr1)
                    Dim wsigmaL As Double = -0.181 * zeta * ct_sqr(Rsr1)
                    Dim wsigmaD As Double = 0.208 * zeta * ct_sqr(Rsr1)
                    Dim wsigmaK As Double = -0.181 * zeta * ct_sqr(Rsr1)
                    Dim W11 As Double = 0
                    Dim W1 As Double = 0
                    Dim W21 As Double = 0
                    Dim W2 As Double = 0
                    Dim W3 As Double = 0
                    Dim W31 As Double = 0
                    ' The W11, W1 and W21 moments scale with ngore1 times the wall thickness in
                    ' metres times Rsr1². W2, W3 and W31 scale with fi_s times Rsr1³. In the sums,
                    ' W11 and W2 go to Vrh, W1 and W3 to Strana, and W21 and W31 to Dno. Any index
                    ' outside 0 to 3 would leave all six at 0, but rov_dno1 is always one of those
                    ' four.
                    If rov_dno1 = 0 Then
                        W11 = 0.459 * ngore1 * (O_de1 / 1000) * ct_sqr(Rsr1)
                        W1 = -0.529 * ngore1 * (O_de1 / 1000) * ct_sqr(Rsr1)
                        W21 = 0.84 * ngore1 * (O_de1 / 1000) * ct_sqr(Rsr1)
                        W2 = 0.229 * fi_s * Rsr1 ^ 3
                        W3 = -0.264 * fi_s * Rsr1 ^ 3
                        W31 = 0.42 * fi_s * Rsr1 ^ 3
                    End If
                    If rov_dno1 = 1 Then
                        W11 = 0.419 * ngore1 * (O_de1 / 1000) * ct_sqr(Rsr1)
                        W1 = -0.485 * ngore1 * (O_de1 / 1000) * ct_sqr(Rsr1)
                        W21 = 0.642 * ngore1 * (O_de1 / 1000) * ct_sqr(Rsr1)
                        W2 = 0.21 * fi_s * Rsr1 ^ 3
                        W3 = -0.243 * fi_s * Rsr1 ^ 3
                        W31 = 0.321 * fi_s * Rsr1 ^ 3
                    End If
                    If rov_dno1 = 2 Then
                        W11 = 0.381 * ngore1 * (O_de1 / 1000) * ct_sqr(Rsr1)
                        W1 = -0.44 * ngore1 * (O_de1 / 1000) * ct_sqr(Rsr1)
                        W21 = 0.52 * ngore1 * (O_de1 / 1000) * ct_sqr(Rsr1)
                        W2 = 0.19 * fi_s * Rsr1 ^ 3
                        W3 = -0.22 * fi_s * Rsr1 ^ 3
                        W31 = 0.26 * fi_s * Rsr1 ^ 3
                    End If
                    If rov_dno1 = 3 Then
                        W11 = 0.345 * ngore1 * (O_de1 / 1000) * ct_sqr(Rsr1)
                        W1 = -0.393 * ngore1 * (O_de1 / 1000) * ct_sqr(Rsr1)
                        W21 = 0.411 * ngore1 * (O_de1 / 1000) * ct_sqr(Rsr1)
                        W2 = 0.172 * fi_s * Rsr1 ^ 3
                        W3 = -0.196 * fi_s * Rsr1 ^ 3
                        W31 = 0.22 * fi_s * Rsr1 ^ 3
                    End If
                    ' Added unchanged to all three section moments. It vanishes when pbijt equals
                    ' pbijd. It has the sign of pbijt − pbijd, since the bracket depends only on
                    ' the geometry; with CheckBox1 checked it becomes −10·Rsr12 times that
                    ' bracket.
                    Dim zknsigma As Double = (pbijt - pbijd) * Rd * Rsr12 * (0.5 - Rd * Rsr12 / (ct_sqr(Rsr12) - ct_sqr(Rd)) * Log(Rsr12 / Rd))
                    ' The final moment at each of the three printed positions, Vrh, Strana and
                    ' Dno. The sign of each moment decides which wall-face factor, RDa11 or RDa21,
                    ' is used in the stress below.
                    Dim rsigmaVrh As Double = sigmal1 + zsigmaL + wsigmaL + W11 + W2 + zknsigma
                    Dim rsigmaStrana As Double = msigmad1 + zsigmaD + wsigmaD + W1 + W3 + zknsigma
                    Dim rsigmaDno As Double = msigmak1 + zsigmak11 + wsigmaK + W21 + W31 + zknsigma
                    Dim fcl As Double = 0
                    ' fcl and its twin fcd take 0.08, 0.053, 0.027 or 0 times rsigma1 · Rsr1, so a
                    ' rov_dno1 index of 3 removes this vertical-pressure term from the Vrh and Dno
                    ' normal forces.
                    If rov_dno1 = 0 Then
                        fcl = 0.08 * rsigma1 * Rsr1
                    End If
                    If rov_dno1 = 1 Then
                        fcl = 0.053 * rsigma1 * Rsr1
                    End If
                    If rov_dno1 = 2 Then
                        fcl = 0.027 * rsigma1 * Rsr1
                    End If
                    If rov_dno1 = 3 Then
                        fcl = 0
                    End If
                    ' The normal force at Strana is driven by the vertical pressure rsigma1,
                    ' while at Vrh and Dno it is driven by the horizontal pressure zsigma1
                    ' (fzsigmad, fzsigmak), the vertical one adding only fcl, fcd.
                    Dim fzsigmal As Double = -1 * rsigma1 * Rsr1
                    ' Same table as fcl. fcl goes into the Vrh normal force and fcd into the Dno
                    ' one, so each can be changed separately.
                    Dim fcd As Double = 0
                    If rov_dno1 = 0 Then
                        fcd = 0.08 * rsigma1 * Rsr1
                    End If
                    If rov_dno1 = 1 Then
                        fcd = 0.053 * rsigma1 * Rsr1
                    End If
                    If rov_dno1 = 2 Then
                        fcd = 0.027 * rsigma1 * Rsr1
                    End If
                    If rov_dno1 = 3 Then
                        fcd = 0
                    End If
                    Dim fzsigmad As Double = -1 * zsigma1 * Rsr1
                    ' fwsigmal and fWW11 are fixed at 0, so the Strana normal force gets no zeta
                    ' or ngore1-based term at all. In contrast, Vrh and Dno each receive
                    ' −0.577·zeta·Rsr1, through fwsigmak and fWW21 respectively.
                    Dim fwsigmal As Double = 0
                    Dim fzsigmak As Double = -1 * zsigma1 * Rsr1
                    Dim fwsigmak As Double = -0.577 * zeta * Rsr1
                    Dim fWW11 As Double = 0
                    Dim fWW21 As Double = -0.577 * zeta * Rsr1
                    Dim fWW2 As Double = 0
                    ' fWW2, for Vrh, and fWW31, for Dno, use the same four coefficients (0.417
                    ' down to 0.167), times ngore1, the wall thickness in metres and Rsr1. Strana
                    ' instead gets the fixed −1.571 factor in fWW3.
                    If rov_dno1 = 0 Then
                        fWW2 = 0.417 * ngore1 * (O_de1 / 1000) * Rsr1
                    End If
                    If rov_dno1 = 1 Then
                        fWW2 = 0.333 * ngore1 * (O_de1 / 1000) * Rsr1
                    End If
                    If rov_dno1 = 2 Then
                        fWW2 = 0.25 * ngore1 * (O_de1 / 1000) * Rsr1
                    End If
                    If rov_dno1 = 3 Then
                        fWW2 = 0.167 * ngore1 * (O_de1 / 1000) * Rsr1
                    End If
                    Dim fWW3 As Double = -1.571 * ngore1 * (O_de1 / 1000) * Rsr1
                    Dim fWW31 As Double = 0
                    If rov_dno1 = 0 Then
                        fWW31 = 0.417 * ngore1 * (O_de1 / 1000) * Rsr1
                    End If
                    If rov_dno1 = 1 Then
                        fWW31 = 0.333 * ngore1 * (O_de1 / 1000) * Rsr1
                    End If
                    If rov_dno1 = 2 Then
                        fWW31 = 0.25 * ngore1 * (O_de1 / 1000) * Rsr1
                    End If
                    If rov_dno1 = 3 Then
                        fWW31 = 0.167 * ngore1 * (O_de1 / 1000) * Rsr1
                    End If
                    Dim fW1 As Double = 0
                    ' The fi_s·Rsr1² normal-force terms: fW1 for Vrh falls from 0.708 to 0.583
                    ' across the indexes, fW21 for Dno rises from 1.292 to 1.417, and fW2 for
                    ' Strana stays at 0.215.
                    If rov_dno1 = 0 Then
                        fW1 = 0.708 * fi_s * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 1 Then
                        fW1 = 0.667 * fi_s * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 2 Then
                        fW1 = 0.625 * fi_s * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 3 Then
                        fW1 = 0.583 * fi_s * ct_sqr(Rsr1)
                    End If
                    Dim fW2 As Double = 0.215 * fi_s * ct_sqr(Rsr1)
                    Dim fW21 As Double = 0
                    If rov_dno1 = 0 Then
                        fW21 = 1.292 * fi_s * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 1 Then
                        fW21 = 1.333 * fi_s * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 2 Then
                        fW21 = 1.375 * fi_s * ct_sqr(Rsr1)
                    End If
                    If rov_dno1 = 3 Then
                        fW21 = 1.417 * fi_s * ct_sqr(Rsr1)
                    End If
                    ' Added to all three normal forces alike. Internal pressure acts on Rd and
                    ' outer pressure on Rsr12, so with CheckBox1 checked the result is −10 ·
                    ' Rsr12².
                    Dim fzknsigma As Double = pbijt * Rd - pbijd * Rsr12
                    ' The normal force at each position, combined below with the matching moment
                    ' to give the printed section stress.
                    Dim mfsigmaVrh As Double = fcl + fzsigmad + fwsigmak + fWW2 + fW1 + fzknsigma
                    Dim mfsigmaStrana As Double = fzsigmal + fwsigmal + fWW11 + fWW3 + fW2 + fzknsigma
                    Dim mfsigmaDno As Double = fcd + fzsigmak + fWW21 + fWW31 + fW21 + fzknsigma
                    Dim deqsigmaVrh As Double = 0
                    ' Each printed stress is 10·(N / sigma_ekv_sr + |M|·100·RDa / four). RDa11 is
                    ' used when M is zero or positive and RDa21 when M is negative, because the
                    ' else branch subtracts a negative moment. For example, N = 5, sigma_ekv_sr =
                    ' 50, M = 0.02, RDa11 = 1.0171 and four = 4.167 give 10·(0.1 + 0.4882) ≈ 5.88.
                    If rsigmaVrh >= 0 Then
                        deqsigmaVrh = 10 * (mfsigmaVrh / sigma_ekv_sr + rsigmaVrh * 100 * RDa11 / four)
                    Else
                        deqsigmaVrh = 10 * (mfsigmaVrh / sigma_ekv_sr - rsigmaVrh * 100 * RDa21 / four)
                    End If
                    Dim deqsigmaStrana As Double = 0
                    If rsigmaStrana >= 0 Then
                        deqsigmaStrana = 10 * (mfsigmaStrana / sigma_ekv_sr + rsigmaStrana * 100 * RDa11 / four)
                    Else
                        deqsigmaStrana = 10 * (mfsigmaStrana / sigma_ekv_sr - rsigmaStrana * 100 * RDa21 / four)
                    End If
                    Dim deqsigmaDno As Double = 0
                    If rsigmaDno >= 0 Then
                        deqsigmaDno = 10 * (mfsigmaDno / sigma_ekv_sr + rsigmaDno * 100 * RDa11 / four)
                    Else
                        deqsigmaDno = 10 * (mfsigmaDno / sigma_ekv_sr - rsigmaDno * 100 * RDa21 / four)
                    End If
                    Dim msigmaVrh As Double = 0
                    If rsigmaVrh >= 0 Then
                        msigmaVrh = 10 * (mfsigmaVrh / sigma_ekv_sr - rsigmaVrh * 100 * RDa21 / four)
                    Else
                        msigmaVrh = 10 * (mfsigmaVrh / sigma_ekv_sr + rsigmaVrh * 100 * RDa11 / four)
                    End If
                    Dim msigmaStrana As Double = 0
                    If rsigmaStrana >= 0 Then
                        msigmaStrana = 10 * (mfsigmaStrana / sigma_ekv_sr - rsigmaStrana * 100 * RDa21 / four)
                    Else
                        msigmaStrana = 10 * (mfsigmaStrana / sigma_ekv_sr + rsigmaStrana * 100 * RDa11 / four)
                    End If
                    Dim msigmaDno As Double = 0
                    If rsigmaDno >= 0 Then
                        msigmaDno = 10 * (mfsigmaDno / sigma_ekv_sr - rsigmaDno * 100 * RDa21 / four)
                    Else
                        msigmaDno = 10 * (mfsigmaDno / sigma_ekv_sr + rsigmaDno * 100 * RDa11 / four)
                    End If
                    ' Each safety factor is the material limit divided by the section stress. The
                    ' example 5.88 against a limit of 30 gives η ≈ 5.10. A negative stress would
                    ' give a negative η, which then fails the ≥ 2 check below.
                    Dim eta_vrh As Double = mmvar / deqsigmaVrh
                    Dim eta_strana As Double = mmvar / deqsigmaStrana
                    Dim eta_dno As Double = mmvar / deqsigmaDno
                    Dim eta_vrhM As Double = Abs(mmvar / msigmaVrh)
                    Dim eta_stranaM As Double = Abs(mmvar / msigmaStrana)
                    Dim eta_dnoM As Double = Abs(mmvar / msigmaDno)
                    ' Pass 0 writes only the Kratko* locals and pass 1 only the Dugo* locals, so
                    ' the second pass never overwrites the first. In the corrugated case the Pvc,
                    ' σ and η locals keep their empty strings and 0 values, matching the rows that
                    ' are not drawn for that case.
                    If ex1 = 0 Then
                        ' Every stored value is rounded to two decimals here. The later checks
                        ' compare these rounded numbers, so a deflection of 4.996 is stored as 5
                        ' and is judged "≥ 5%".
                        qvKratkoTxt = CStr(Round(rsigma11, 2))
                        If Not provjerar Then
                            pvcKratkoTxt = CStr(Round(zsigma11, 2))
                        End If
                        ' deltaV is in metres, and multiplying by 1000 gives the value printed
                        ' under [mm]. δv is stored both as text and as the Double that the 5%
                        ' check reads.
                        dvKratkoTxt = CStr(Round(deltaV * 1000, 2))
                        deltaKratkoTxt = CStr(Round(nuh, 2))
                        deltaKratko = Round(nuh, 2)
                        If Not provjerar Then
                            sigmaVrhKratkoTxt = CStr(Round(deqsigmaVrh, 2))
                            sigmaStranaKratkoTxt = CStr(Round(deqsigmaStrana, 2))
                            sigmaDnoKratkoTxt = CStr(Round(deqsigmaDno, 2))
                            sigmaVrhKratko = Round(deqsigmaVrh, 2)
                            sigmaStranaKratko = Round(deqsigmaStrana, 2)
                            sigmaDnoKratko = Round(deqsigmaDno, 2)
                            ' The limit shown in the σ row of Čvrstoća materijala is the pass's
                            ' mmvar, so the two columns show different limits for the same
                            ' material.
                            sigmaDopKratkoTxt = CStr(Round(mmvar, 2))
                            sigmaDopKratko = Round(mmvar, 2)
                            etaVrhKratkoTxt = CStr(Round(eta_vrh, 2))
                            etaStranaKratkoTxt = CStr(Round(eta_strana, 2))
                            etaDnoKratkoTxt = CStr(Round(eta_dno, 2))
                            etaVrhKratko = Round(eta_vrh, 2)
                            etaStranaKratko = Round(eta_strana, 2)
                            etaDnoKratko = Round(eta_dno, 2)
                            etaMatKratkoTxt = CStr(Round(S2, 2))
                            etaMinKratko = Round(S2, 2)
                        End If
                    Else
                        qvDugoTxt = CStr(Round(rsigma11, 2))
                        If Not provjerar Then
                            pvcDugoTxt = CStr(Round(zsigma11, 2))
                        End If
                        ' Same storage as the first pass, filling the Dugotrajno column. The only
                        ' inputs that changed are mmvr and mmvar, or faktorSr in the corrugated
                        ' case.
                        dvDugoTxt = CStr(Round(deltaV * 1000, 2))
                        deltaDugoTxt = CStr(Round(nuh, 2))
                        deltaDugo = Round(nuh, 2)
                        If Not provjerar Then
                            sigmaVrhDugoTxt = CStr(Round(deqsigmaVrh, 2))
                            sigmaStranaDugoTxt = CStr(Round(deqsigmaStrana, 2))
                            sigmaDnoDugoTxt = CStr(Round(deqsigmaDno, 2))
                            sigmaVrhDugo = Round(deqsigmaVrh, 2)
                            sigmaStranaDugo = Round(deqsigmaStrana, 2)
                            sigmaDnoDugo = Round(deqsigmaDno, 2)
                            sigmaDopDugoTxt = CStr(Round(mmvar, 2))
                            sigmaDopDugo = Round(mmvar, 2)
                            etaVrhDugoTxt = CStr(Round(eta_vrh, 2))
                            etaStranaDugoTxt = CStr(Round(eta_strana, 2))
                            etaDnoDugoTxt = CStr(Round(eta_dno, 2))
                            etaVrhDugo = Round(eta_vrh, 2)
                            etaStranaDugo = Round(eta_strana, 2)
                            etaDnoDugo = Round(eta_dno, 2)
                            etaMatDugoTxt = CStr(Round(S2, 2))
                            etaMinDugo = Round(S2, 2)
                        End If
                    End If
                Next ex1

                ' okvir stranice
                Dim l1 As Point3d = PolarPoint(uled1, 0, 29.7)
                ' Outer frame, 29.7 along angle 0 and 21 along angle 4.71238898, which is 3π/2
                ' radians. These are the only two directions PolarPoint is given anywhere in this
                ' method. The four lines close the rectangle uled1, l1, l2, r1, which matches the
                ' A4 label printed in the footer.
                line1 = New Line(uled1, l1)
                ' SetDatabaseDefaults gives each new entity the drawing's current layer, linetype
                ' and other defaults before it is appended. line1 is then reassigned for the next
                ' line, since the previous one already belongs to model space and the transaction.
                line1.SetDatabaseDefaults(db)
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                Dim r1 As Point3d = PolarPoint(uled1, 4.71238898, 21)
                line1 = New Line(uled1, r1)
                line1.SetDatabaseDefaults(db)
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                Dim l2 As Point3d = PolarPoint(r1, 0, 29.7)
                line1 = New Line(l2, r1)
                line1.SetDatabaseDefaults(db)
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                line1 = New Line(l2, l1)
                line1.SetDatabaseDefaults(db)
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                ' The inner frame is inset 0.5 across and 2.5 down, and is 28.7 by 18, so its
                ' bottom edge uled17 lies 20.5 below the picked point. The footer texts use that
                ' edge as their baseline.
                Dim uled15 As Point3d = New Point3d(uled1.X + 0.5, uled1.Y - 2.5, 0)
                Dim uled16 As Point3d = PolarPoint(uled15, 0, 28.7)
                line1 = New Line(uled15, uled16)
                line1.SetDatabaseDefaults(db)
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                Dim uled17 As Point3d = PolarPoint(uled15, 4.71238898, 18)
                line1 = New Line(uled15, uled17)
                line1.SetDatabaseDefaults(db)
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                Dim uled18 As Point3d = PolarPoint(uled17, 0, 28.7)
                line1 = New Line(uled18, uled17)
                line1.SetDatabaseDefaults(db)
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                line1 = New Line(uled18, uled16)
                line1.SetDatabaseDefaults(db)
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)

                ' Footer texts sit with their bottom on the inner frame edge: the title centred at
                ' 14.25 along it, the page number right-aligned at 28 and the format label
                ' left-aligned at 1. None of these modes is left-baseline, so AlignmentPoint
                ' rather than Position places each text, and the same holds for every DBText
                ' below.
                Dim uled19 As Point3d = PolarPoint(uled17, 0, 14.25)
                Dim pom42 As New DBText()
                pom42.SetDatabaseDefaults(db)
                pom42.HorizontalMode = TextHorizontalMode.TextCenter
                pom42.VerticalMode = TextVerticalMode.TextBottom
                pom42.AlignmentPoint = uled19
                pom42.Height = 0.2
                pom42.WidthFactor = 0.8
                pom42.TextString = "ElneVo - Statički proračun cijevi"
                btr.AppendEntity(pom42)
                Trans.AddNewlyCreatedDBObject(pom42, True)
                Dim uled20 As Point3d = PolarPoint(uled17, 0, 28)
                Dim pom43 As New DBText()
                pom43.SetDatabaseDefaults(db)
                pom43.HorizontalMode = TextHorizontalMode.TextRight
                pom43.VerticalMode = TextVerticalMode.TextBottom
                pom43.AlignmentPoint = uled20
                pom43.Height = 0.2
                pom43.WidthFactor = 0.8
                pom43.TextString = "Stranica 1 / 1"
                btr.AppendEntity(pom43)
                Trans.AddNewlyCreatedDBObject(pom43, True)
                Dim uled21 As Point3d = PolarPoint(uled17, 0, 1)
                Dim pom44 As New DBText()
                pom44.SetDatabaseDefaults(db)
                pom44.HorizontalMode = TextHorizontalMode.TextLeft
                pom44.VerticalMode = TextVerticalMode.TextBottom
                pom44.AlignmentPoint = uled21
                pom44.Height = 0.2
                pom44.WidthFactor = 0.8
                pom44.TextString = "Format A4"
                btr.AppendEntity(pom44)
                Trans.AddNewlyCreatedDBObject(pom44, True)

                ' ulazni podaci
                Dim uled3 As Point3d = New Point3d(uled1.X + 2, uled1.Y - 3.85, 0)
                ' Headings use ColorIndex 1, which is also used for every "Nije u redu". Input
                ' rows and table values use 50, table headers 4, and "U redu" 111.
                Dim aul6 As New DBText()
                aul6.SetDatabaseDefaults(db)
                aul6.HorizontalMode = TextHorizontalMode.TextLeft
                aul6.VerticalMode = TextVerticalMode.TextVerticalMid
                aul6.AlignmentPoint = uled3
                aul6.Height = 0.3
                aul6.WidthFactor = 0.8
                aul6.TextString = "ULAZNI PODACI ZA STATIČKI PRORAČUN CIJEVI"
                aul6.ColorIndex = 1
                btr.AppendEntity(aul6)
                Trans.AddNewlyCreatedDBObject(aul6, True)

                ' Input rows start 5 below the picked point and each following row is built 0.8
                ' below the previous one. Inserting a row means re-chaining the points after it.
                Dim uled2 As Point3d = New Point3d(uled1.X + 2, uled1.Y - 5, 0)
                Dim aul As New DBText()
                aul.SetDatabaseDefaults(db)
                aul.HorizontalMode = TextHorizontalMode.TextLeft
                aul.VerticalMode = TextVerticalMode.TextVerticalMid
                aul.AlignmentPoint = uled2
                aul.Height = 0.3
                aul.WidthFactor = 0.8
                aul.TextString = "Materijal cijevi : " & ComboBox1.Text
                ' Keyed on the same mladebl as provjerar, as left by the last pass of the loop, so
                ' the "KORUGIRANA CIJEV" suffix appears exactly when the stress and safety blocks
                ' are left out.
                If mladebl = 0 Then
                    aul.TextString = "Materijal cijevi : " & ComboBox1.Text & " - KORUGIRANA CIJEV"
                Else
                    aul.TextString = "Materijal cijevi : " & ComboBox1.Text
                End If
                aul.ColorIndex = 50
                btr.AppendEntity(aul)
                Trans.AddNewlyCreatedDBObject(aul, True)

                Dim uled7 As Point3d = New Point3d(uled2.X, uled2.Y - 0.8, 0)
                Dim aul3 As New DBText()
                aul3.SetDatabaseDefaults(db)
                aul3.HorizontalMode = TextHorizontalMode.TextLeft
                aul3.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3.AlignmentPoint = uled7
                aul3.Height = 0.3
                aul3.WidthFactor = 0.8
                aul3.TextString = "Promjer cijevi : DN " & ComboBox2.Text
                aul3.ColorIndex = 50
                btr.AppendEntity(aul3)
                Trans.AddNewlyCreatedDBObject(aul3, True)

                Dim uled8 As Point3d = New Point3d(uled7.X, uled7.Y - 0.8, 0)
                Dim aul31 As New DBText()
                aul31.SetDatabaseDefaults(db)
                aul31.HorizontalMode = TextHorizontalMode.TextLeft
                aul31.VerticalMode = TextVerticalMode.TextVerticalMid
                aul31.AlignmentPoint = uled8
                aul31.Height = 0.3
                aul31.WidthFactor = 0.8
                ' Sn, B, Ht, β and the soil value are printed straight from their NumericUpDown
                ' controls, not from the computed locals, so they show the unrounded control
                ' values.
                aul31.TextString = "Obodna krutost cijevi [Sn] : " & NumericUpDown1.Value.ToString & " kN/m2"
                aul31.ColorIndex = 50
                btr.AppendEntity(aul31)
                Trans.AddNewlyCreatedDBObject(aul31, True)

                Dim uled9 As Point3d = New Point3d(uled8.X, uled8.Y - 0.8, 0)
                Dim aul32 As New DBText()
                aul32.SetDatabaseDefaults(db)
                aul32.HorizontalMode = TextHorizontalMode.TextLeft
                aul32.VerticalMode = TextVerticalMode.TextVerticalMid
                aul32.AlignmentPoint = uled9
                aul32.Height = 0.3
                aul32.WidthFactor = 0.8
                aul32.TextString = "Širina rova na visini tjemena cijevi : B= " & NumericUpDown2.Value.ToString & " m"
                aul32.ColorIndex = 50
                btr.AppendEntity(aul32)
                Trans.AddNewlyCreatedDBObject(aul32, True)

                Dim uled10 As Point3d = New Point3d(uled9.X, uled9.Y - 0.8, 0)
                Dim aul33 As New DBText()
                aul33.SetDatabaseDefaults(db)
                aul33.HorizontalMode = TextHorizontalMode.TextLeft
                aul33.VerticalMode = TextVerticalMode.TextVerticalMid
                aul33.AlignmentPoint = uled10
                aul33.Height = 0.3
                aul33.WidthFactor = 0.8
                aul33.TextString = "Dubina do tjemena cijevi : Ht= " & NumericUpDown3.Value.ToString & " m"
                aul33.ColorIndex = 50
                btr.AppendEntity(aul33)
                Trans.AddNewlyCreatedDBObject(aul33, True)

                Dim uled11 As Point3d = New Point3d(uled10.X, uled10.Y - 0.8, 0)
                Dim aul34 As New DBText()
                aul34.SetDatabaseDefaults(db)
                aul34.HorizontalMode = TextHorizontalMode.TextLeft
                aul34.VerticalMode = TextVerticalMode.TextVerticalMid
                aul34.AlignmentPoint = uled11
                aul34.Height = 0.3
                aul34.WidthFactor = 0.8
                aul34.TextString = "Kut pokosa : β= " & NumericUpDown4.Value.ToString & " °"
                aul34.ColorIndex = 50
                btr.AppendEntity(aul34)
                Trans.AddNewlyCreatedDBObject(aul34, True)

                Dim uled12 As Point3d = New Point3d(uled11.X, uled11.Y - 0.8, 0)
                Dim aul35 As New DBText()
                aul35.SetDatabaseDefaults(db)
                aul35.HorizontalMode = TextHorizontalMode.TextLeft
                aul35.VerticalMode = TextVerticalMode.TextVerticalMid
                aul35.AlignmentPoint = uled12
                aul35.Height = 0.3
                aul35.WidthFactor = 0.8
                aul35.TextString = "Gustoća tla : " & NumericUpDown6.Value.ToString & " kN/m3"
                aul35.ColorIndex = 50
                btr.AppendEntity(aul35)
                Trans.AddNewlyCreatedDBObject(aul35, True)

                Dim uled13 As Point3d = New Point3d(uled12.X, uled12.Y - 0.8, 0)
                Dim aul36 As New DBText()
                aul36.SetDatabaseDefaults(db)
                aul36.HorizontalMode = TextHorizontalMode.TextLeft
                aul36.VerticalMode = TextVerticalMode.TextVerticalMid
                aul36.AlignmentPoint = uled13
                aul36.Height = 0.3
                aul36.WidthFactor = 0.8
                ' The combo texts are printed verbatim, even when a text matched none of the
                ' options the calculation recognises and so fell back to index 0.
                aul36.TextString = "Vrsta zatrpavanja : " & ComboBox3.Text
                aul36.ColorIndex = 50
                btr.AppendEntity(aul36)
                Trans.AddNewlyCreatedDBObject(aul36, True)

                Dim uled14 As Point3d = New Point3d(uled13.X, uled13.Y - 0.8, 0)
                Dim aul37 As New DBText()
                aul37.SetDatabaseDefaults(db)
                aul37.HorizontalMode = TextHorizontalMode.TextLeft
                aul37.VerticalMode = TextVerticalMode.TextVerticalMid
                aul37.AlignmentPoint = uled14
                aul37.Height = 0.3
                aul37.WidthFactor = 0.8
                aul37.TextString = "Vrsta tla za zatrpavanje : " & ComboBox4.Text
                aul37.ColorIndex = 50
                btr.AppendEntity(aul37)
                Trans.AddNewlyCreatedDBObject(aul37, True)

                Dim uled5 As Point3d = New Point3d(uled14.X, uled14.Y - 0.8, 0)
                Dim aul13 As New DBText()
                aul13.SetDatabaseDefaults(db)
                aul13.HorizontalMode = TextHorizontalMode.TextLeft
                aul13.VerticalMode = TextVerticalMode.TextVerticalMid
                aul13.AlignmentPoint = uled5
                aul13.Height = 0.3
                aul13.WidthFactor = 0.8
                aul13.TextString = "Stupanj zbijenosti zatrpavanja : " & ComboBox5.Text
                aul13.ColorIndex = 50
                btr.AppendEntity(aul13)
                Trans.AddNewlyCreatedDBObject(aul13, True)

                Dim uled6 As Point3d = New Point3d(uled5.X, uled5.Y - 0.8, 0)
                Dim aul14 As New DBText()
                aul14.SetDatabaseDefaults(db)
                aul14.HorizontalMode = TextHorizontalMode.TextLeft
                aul14.VerticalMode = TextVerticalMode.TextVerticalMid
                aul14.AlignmentPoint = uled6
                aul14.Height = 0.3
                aul14.WidthFactor = 0.8
                aul14.TextString = "Vrsta tla za bočno nasipavanje : " & ComboBox6.Text
                aul14.ColorIndex = 50
                btr.AppendEntity(aul14)
                Trans.AddNewlyCreatedDBObject(aul14, True)

                Dim uled4 As Point3d = New Point3d(uled6.X, uled6.Y - 0.8, 0)
                Dim aul15 As New DBText()
                aul15.SetDatabaseDefaults(db)
                aul15.HorizontalMode = TextHorizontalMode.TextLeft
                aul15.VerticalMode = TextVerticalMode.TextVerticalMid
                aul15.AlignmentPoint = uled4
                aul15.Height = 0.3
                aul15.WidthFactor = 0.8
                aul15.TextString = "Stupanj zbijenosti bočnog nasipavanja : " & ComboBox7.Text
                aul15.ColorIndex = 50
                btr.AppendEntity(aul15)
                Trans.AddNewlyCreatedDBObject(aul15, True)

                ' Running offset for the optional rows. Each printed row adds 0.8, so when a group
                ' is skipped the later rows move up and the list has no gaps. With all three boxes
                ' cleared, six rows follow at 0.8 to 4.8 below uled4, whose own offset is 13.8
                ' below the picked point.
                Dim suma As Double = 0
                ' The same checkbox that zeroes the groundwater height and internal pressure in
                ' the calculation decides whether these two rows appear, so the printed inputs
                ' match the terms used.
                If CheckBox1.Checked = False Then
                    Dim uled73 As Point3d = New Point3d(uled4.X, uled4.Y - 0.8 - suma, 0)
                    Dim aul15pp As New DBText()
                    aul15pp.SetDatabaseDefaults(db)
                    aul15pp.HorizontalMode = TextHorizontalMode.TextLeft
                    aul15pp.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul15pp.AlignmentPoint = uled73
                    aul15pp.Height = 0.3
                    aul15pp.WidthFactor = 0.8
                    aul15pp.TextString = "Visina podzemne vode : " & NumericUpDown7.Value.ToString & " m"
                    aul15pp.ColorIndex = 50
                    btr.AppendEntity(aul15pp)
                    Trans.AddNewlyCreatedDBObject(aul15pp, True)
                    suma = suma + 0.8

                    Dim uled72 As Point3d = New Point3d(uled4.X, uled4.Y - 0.8 - suma, 0)
                    Dim aul15p As New DBText()
                    aul15p.SetDatabaseDefaults(db)
                    aul15p.HorizontalMode = TextHorizontalMode.TextLeft
                    aul15p.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul15p.AlignmentPoint = uled72
                    aul15p.Height = 0.3
                    aul15p.WidthFactor = 0.8
                    aul15p.TextString = "Unutarnji tlak cijevi : " & NumericUpDown8.Value.ToString & " bara"
                    aul15p.ColorIndex = 50
                    btr.AppendEntity(aul15p)
                    Trans.AddNewlyCreatedDBObject(aul15p, True)
                    suma = suma + 0.8
                End If
                ' Vehicle rows appear only when CheckBox2 is cleared, i.e. when zsigma11 was
                ' actually added to the vertical pressure.
                If CheckBox2.Checked = False Then
                    Dim uled71 As Point3d = New Point3d(uled4.X, uled4.Y - 0.8 - suma, 0)
                    Dim aul15pr As New DBText()
                    aul15pr.SetDatabaseDefaults(db)
                    aul15pr.HorizontalMode = TextHorizontalMode.TextLeft
                    aul15pr.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul15pr.AlignmentPoint = uled71
                    aul15pr.Height = 0.3
                    aul15pr.WidthFactor = 0.8
                    aul15pr.TextString = "Težina vozila : " & ComboBox8.Text & " t"
                    aul15pr.ColorIndex = 50
                    btr.AppendEntity(aul15pr)
                    Trans.AddNewlyCreatedDBObject(aul15pr, True)
                    suma = suma + 0.8

                    Dim uled70 As Point3d = New Point3d(uled4.X, uled4.Y - 0.8 - suma, 0)
                    Dim aul15pl As New DBText()
                    aul15pl.SetDatabaseDefaults(db)
                    aul15pl.HorizontalMode = TextHorizontalMode.TextLeft
                    aul15pl.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul15pl.AlignmentPoint = uled70
                    aul15pl.Height = 0.3
                    aul15pl.WidthFactor = 0.8
                    ' Prints the traffic kind tied to Btip1: checked means the smaller msafety1
                    ' row was used, cleared the larger one.
                    If CheckBox3.Checked = True Then
                        aul15pl.TextString = "Redovan promet vozila"
                    Else
                        aul15pl.TextString = "Nepravilan promet vozila"
                    End If
                    aul15pl.ColorIndex = 50
                    btr.AppendEntity(aul15pl)
                    Trans.AddNewlyCreatedDBObject(aul15pl, True)
                    suma = suma + 0.8
                End If
                ' Layer rows appear only when CheckBox4 is cleared, i.e. when d1/Ep1 and d2/Ep2
                ' entered Hk.
                If CheckBox4.Checked = False Then
                    Dim uled67 As Point3d = New Point3d(uled4.X, uled4.Y - 0.8 - suma, 0)
                    Dim aul15pr As New DBText()
                    aul15pr.SetDatabaseDefaults(db)
                    aul15pr.HorizontalMode = TextHorizontalMode.TextLeft
                    aul15pr.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul15pr.AlignmentPoint = uled67
                    aul15pr.Height = 0.3
                    aul15pr.WidthFactor = 0.8
                    aul15pr.TextString = "Debljina završnog sloja d1= " & NumericUpDown9.Value.ToString & " m, Ep1= " & NumericUpDown10.Value.ToString & " MPa"
                    aul15pr.ColorIndex = 50
                    btr.AppendEntity(aul15pr)
                    Trans.AddNewlyCreatedDBObject(aul15pr, True)
                    suma = suma + 0.8

                    Dim uled66 As Point3d = New Point3d(uled4.X, uled4.Y - 0.8 - suma, 0)
                    Dim aul15pl As New DBText()
                    aul15pl.SetDatabaseDefaults(db)
                    aul15pl.HorizontalMode = TextHorizontalMode.TextLeft
                    aul15pl.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul15pl.AlignmentPoint = uled66
                    aul15pl.Height = 0.3
                    aul15pl.WidthFactor = 0.8
                    aul15pl.TextString = "Debljina sloja ispod završnog sloja d2= " & NumericUpDown11.Value.ToString & " m, Ep2= " & NumericUpDown12.Value.ToString & " MPa"
                    aul15pl.ColorIndex = 50
                    btr.AppendEntity(aul15pl)
                    Trans.AddNewlyCreatedDBObject(aul15pl, True)
                    suma = suma + 0.8
                End If

                ' tablica rezultata
                Dim uled23 As Point3d = New Point3d(uled1.X + 14.85, uled1.Y - 3.5, 0)
                ' Vertical divider at 14.85 across, from 3.5 to 20 below the picked point,
                ' separating the input list from the results table. Its lower end stays above the
                ' inner frame edge at 20.5.
                Dim uled24 As Point3d = New Point3d(uled1.X + 14.85, uled1.Y - 20, 0)
                line1 = New Line(uled23, uled24)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                ' The table spans from 15.35 to 28.7 across. Its title is centred at 22.025, the
                ' midpoint of those two edges.
                Dim uled25 As Point3d = New Point3d(uled1.X + 15.35, uled1.Y - 3.5, 0)
                Dim uled28 As Point3d = New Point3d(uled1.X + 28.7, uled1.Y - 3.5, 0)
                line1 = New Line(uled25, uled28)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)

                Dim uled2c As Point3d = New Point3d(uled1.X + 22.025, uled1.Y - 3.85, 0)
                Dim aul2a As New DBText()
                aul2a.SetDatabaseDefaults(db)
                aul2a.HorizontalMode = TextHorizontalMode.TextCenter
                aul2a.VerticalMode = TextVerticalMode.TextVerticalMid
                aul2a.AlignmentPoint = uled2c
                aul2a.Height = 0.3
                aul2a.WidthFactor = 0.8
                aul2a.TextString = "STATIČKI PRORAČUN CIJEVI"
                aul2a.ColorIndex = 1
                btr.AppendEntity(aul2a)
                Trans.AddNewlyCreatedDBObject(aul2a, True)

                ' The title row is 0.7 tall and is closed by the line from ult11 to den. The
                ' header row below it is another 0.7, ending at ult and den11, i.e. 4.9 below the
                ' picked point.
                Dim ult11 As Point3d = PolarPoint(uled25, 4.71238898, 0.7)
                Dim den As Point3d = PolarPoint(uled28, 4.71238898, 0.7)
                line1 = New Line(uled25, uled28)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                line1 = New Line(uled25, ult11)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                line1 = New Line(uled28, den)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                line1 = New Line(ult11, den)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)

                Dim ult As Point3d = PolarPoint(ult11, 4.71238898, 0.7)
                Dim den11 As Point3d = PolarPoint(den, 4.71238898, 0.7)
                line1 = New Line(ult11, ult)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                line1 = New Line(den, den11)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                line1 = New Line(ult, den11)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)

                ' Column separators at 5, 8 and 11 from ult11 fall at 20.35, 23.35 and 26.35
                ' across, and they span only the header row. The column text centres 17.85, 21.85,
                ' 24.85 and 27.525 lie midway between the table edges and these separators.
                Dim ult1 As Point3d = PolarPoint(ult11, 0, 5)
                Dim ult41 As Point3d = PolarPoint(ult1, 4.71238898, 0.7)
                Dim ult2 As Point3d = PolarPoint(ult11, 0, 8)
                Dim ult5 As Point3d = PolarPoint(ult2, 4.71238898, 0.7)
                line1 = New Line(ult1, ult41)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                line1 = New Line(ult2, ult5)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)

                Dim ult21v As Point3d = PolarPoint(ult11, 0, 11)
                Dim ult51 As Point3d = PolarPoint(ult21v, 4.71238898, 0.7)
                line1 = New Line(ult21v, ult51)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)

                ' A two-line header in one 0.7 row: the first line hangs from 4.3 (TextTop) and
                ' the second stands on 4.8 (TextBottom), both inside the row that spans 4.2 to
                ' 4.9.
                Dim uled27 As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 4.3, 0)
                Dim aul28 As New DBText()
                aul28.SetDatabaseDefaults(db)
                aul28.HorizontalMode = TextHorizontalMode.TextCenter
                aul28.VerticalMode = TextVerticalMode.TextTop
                aul28.AlignmentPoint = uled27
                aul28.Height = 0.2
                aul28.WidthFactor = 0.8
                aul28.TextString = "Vertikalno opterećenje"
                aul28.ColorIndex = 4
                btr.AppendEntity(aul28)
                Trans.AddNewlyCreatedDBObject(aul28, True)
                Dim uled2e As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 4.8, 0)
                Dim aul2e As New DBText()
                aul2e.SetDatabaseDefaults(db)
                aul2e.HorizontalMode = TextHorizontalMode.TextCenter
                aul2e.VerticalMode = TextVerticalMode.TextBottom
                aul2e.AlignmentPoint = uled2e
                aul2e.Height = 0.2
                aul2e.WidthFactor = 0.8
                aul2e.TextString = "uzrokovano opterećenjem tla"
                aul2e.ColorIndex = 4
                btr.AppendEntity(aul2e)
                Trans.AddNewlyCreatedDBObject(aul2e, True)

                Dim uled3b As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 4.55, 0)
                Dim aul3b As New DBText()
                aul3b.SetDatabaseDefaults(db)
                aul3b.HorizontalMode = TextHorizontalMode.TextCenter
                aul3b.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3b.AlignmentPoint = uled3b
                aul3b.Height = 0.2
                aul3b.WidthFactor = 0.8
                aul3b.TextString = "Kratkotrajno"
                aul3b.ColorIndex = 4
                btr.AppendEntity(aul3b)
                Trans.AddNewlyCreatedDBObject(aul3b, True)

                Dim uled3c As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 4.55, 0)
                Dim aul3c As New DBText()
                aul3c.SetDatabaseDefaults(db)
                aul3c.HorizontalMode = TextHorizontalMode.TextCenter
                aul3c.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3c.AlignmentPoint = uled3c
                aul3c.Height = 0.2
                aul3c.WidthFactor = 0.8
                aul3c.TextString = "Dugotrajno"
                aul3c.ColorIndex = 4
                btr.AppendEntity(aul3c)
                Trans.AddNewlyCreatedDBObject(aul3c, True)

                Dim uled3d As Point3d = New Point3d(uled1.X + 27.525, uled1.Y - 4.55, 0)
                Dim aul3d As New DBText()
                aul3d.SetDatabaseDefaults(db)
                aul3d.HorizontalMode = TextHorizontalMode.TextCenter
                aul3d.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3d.AlignmentPoint = uled3d
                aul3d.Height = 0.2
                aul3d.WidthFactor = 0.8
                aul3d.TextString = "Mj. jedinica"
                aul3d.ColorIndex = 4
                btr.AppendEntity(aul3d)
                Trans.AddNewlyCreatedDBObject(aul3d, True)

                ' The body of the first block is 1.4 tall: two rows centred at 5.25 and 5.95, the
                ' midpoints of 4.9 to 5.6 and 5.6 to 6.3. For corrugated pipes the second row's
                ' cells are left blank but the frame is still drawn.
                Dim uled31 As Point3d = PolarPoint(ult, 4.71238898, 1.4)
                Dim uled32 As Point3d = PolarPoint(den11, 4.71238898, 1.4)
                line1 = New Line(uled31, ult)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                line1 = New Line(den11, uled32)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                line1 = New Line(uled31, uled32)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)

                Dim uled2b As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 5.25, 0)
                Dim aul2b As New DBText()
                aul2b.SetDatabaseDefaults(db)
                aul2b.HorizontalMode = TextHorizontalMode.TextCenter
                aul2b.VerticalMode = TextVerticalMode.TextVerticalMid
                aul2b.AlignmentPoint = uled2b
                aul2b.Height = 0.2
                aul2b.WidthFactor = 0.8
                aul2b.TextString = "Opterećenje tla"
                aul2b.ColorIndex = 50
                btr.AppendEntity(aul2b)
                Trans.AddNewlyCreatedDBObject(aul2b, True)

                If provjerar = False Then
                    Dim uled11xxxadiumelje2 As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 5.95, 0)
                    Dim aul11xxxadiumelje2 As New DBText()
                    aul11xxxadiumelje2.SetDatabaseDefaults(db)
                    aul11xxxadiumelje2.HorizontalMode = TextHorizontalMode.TextCenter
                    aul11xxxadiumelje2.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul11xxxadiumelje2.AlignmentPoint = uled11xxxadiumelje2
                    aul11xxxadiumelje2.Height = 0.2
                    aul11xxxadiumelje2.WidthFactor = 0.8
                    aul11xxxadiumelje2.TextString = "Koncentrirano opterećenje"
                    aul11xxxadiumelje2.ColorIndex = 50
                    btr.AppendEntity(aul11xxxadiumelje2)
                    Trans.AddNewlyCreatedDBObject(aul11xxxadiumelje2, True)
                End If

                Dim uled3a As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 5.25, 0)
                Dim aul3a As New DBText()
                aul3a.SetDatabaseDefaults(db)
                aul3a.HorizontalMode = TextHorizontalMode.TextCenter
                aul3a.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3a.AlignmentPoint = uled3a
                aul3a.Height = 0.2
                aul3a.WidthFactor = 0.8
                ' Shows the first-pass vertical soil pressure; the Dugotrajno cell uses the
                ' second-pass value, which can differ because p depends on the pass's stiffness.
                aul3a.TextString = "qv = " & qvKratkoTxt
                aul3a.ColorIndex = 50
                btr.AppendEntity(aul3a)
                Trans.AddNewlyCreatedDBObject(aul3a, True)
                If provjerar = False Then
                    Dim uled11xxxadiumelje As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 5.95, 0)
                    Dim aul11xxxadiumelje As New DBText()
                    aul11xxxadiumelje.SetDatabaseDefaults(db)
                    aul11xxxadiumelje.HorizontalMode = TextHorizontalMode.TextCenter
                    aul11xxxadiumelje.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul11xxxadiumelje.AlignmentPoint = uled11xxxadiumelje
                    aul11xxxadiumelje.Height = 0.2
                    aul11xxxadiumelje.WidthFactor = 0.8
                    aul11xxxadiumelje.TextString = "Pvc = " & pvcKratkoTxt
                    aul11xxxadiumelje.ColorIndex = 50
                    btr.AppendEntity(aul11xxxadiumelje)
                    Trans.AddNewlyCreatedDBObject(aul11xxxadiumelje, True)
                End If

                Dim uled3e As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 5.25, 0)
                Dim aul3e As New DBText()
                aul3e.SetDatabaseDefaults(db)
                aul3e.HorizontalMode = TextHorizontalMode.TextCenter
                aul3e.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3e.AlignmentPoint = uled3e
                aul3e.Height = 0.2
                aul3e.WidthFactor = 0.8
                aul3e.TextString = "qv = " & qvDugoTxt
                aul3e.ColorIndex = 50
                btr.AppendEntity(aul3e)
                Trans.AddNewlyCreatedDBObject(aul3e, True)

                If provjerar = False Then
                    Dim uled11xxxadiumelje4 As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 5.95, 0)
                    Dim aul11xxxadiumelje4 As New DBText()
                    aul11xxxadiumelje4.SetDatabaseDefaults(db)
                    aul11xxxadiumelje4.HorizontalMode = TextHorizontalMode.TextCenter
                    aul11xxxadiumelje4.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul11xxxadiumelje4.AlignmentPoint = uled11xxxadiumelje4
                    aul11xxxadiumelje4.Height = 0.2
                    aul11xxxadiumelje4.WidthFactor = 0.8
                    aul11xxxadiumelje4.TextString = "Pvc = " & pvcDugoTxt
                    aul11xxxadiumelje4.ColorIndex = 50
                    btr.AppendEntity(aul11xxxadiumelje4)
                    Trans.AddNewlyCreatedDBObject(aul11xxxadiumelje4, True)
                End If

                Dim uled3f As Point3d = New Point3d(uled1.X + 27.525, uled1.Y - 5.25, 0)
                Dim aul3f As New DBText()
                aul3f.SetDatabaseDefaults(db)
                aul3f.HorizontalMode = TextHorizontalMode.TextCenter
                aul3f.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3f.AlignmentPoint = uled3f
                aul3f.Height = 0.2
                aul3f.WidthFactor = 0.8
                aul3f.TextString = "[kN/m2]"
                aul3f.ColorIndex = 50
                btr.AppendEntity(aul3f)
                Trans.AddNewlyCreatedDBObject(aul3f, True)

                If provjerar = False Then
                    Dim uled11xxxadiumelje6 As Point3d = New Point3d(uled1.X + 27.525, uled1.Y - 5.95, 0)
                    Dim aul11xxxadiumelje6 As New DBText()
                    aul11xxxadiumelje6.SetDatabaseDefaults(db)
                    aul11xxxadiumelje6.HorizontalMode = TextHorizontalMode.TextCenter
                    aul11xxxadiumelje6.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul11xxxadiumelje6.AlignmentPoint = uled11xxxadiumelje6
                    aul11xxxadiumelje6.Height = 0.2
                    aul11xxxadiumelje6.WidthFactor = 0.8
                    aul11xxxadiumelje6.TextString = "[kN/m2]"
                    aul11xxxadiumelje6.ColorIndex = 50
                    btr.AppendEntity(aul11xxxadiumelje6)
                    Trans.AddNewlyCreatedDBObject(aul11xxxadiumelje6, True)
                End If

                ' The next block starts 0.1 below the previous one, i.e. 6.4 below the picked
                ' point. Its header runs to 7.1 and its 2.8-tall body holds four rows centred at
                ' 7.45, 8.15, 8.85 and 9.55.
                Dim uled33 As Point3d = PolarPoint(uled31, 4.71238898, 0.1)
                Dim uled34 As Point3d = PolarPoint(uled32, 4.71238898, 0.1)
                line1 = New Line(uled33, uled34)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                Dim ult3 As Point3d = PolarPoint(uled33, 4.71238898, 0.7)
                Dim den3 As Point3d = PolarPoint(uled34, 4.71238898, 0.7)
                line1 = New Line(uled33, ult3)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                line1 = New Line(uled34, den3)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                line1 = New Line(ult3, den3)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)

                Dim uled2d As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 6.75, 0)
                Dim aul2d As New DBText()
                aul2d.SetDatabaseDefaults(db)
                aul2d.HorizontalMode = TextHorizontalMode.TextCenter
                aul2d.VerticalMode = TextVerticalMode.TextVerticalMid
                aul2d.AlignmentPoint = uled2d
                aul2d.Height = 0.2
                aul2d.WidthFactor = 0.8
                aul2d.TextString = "Vertikalna deformacija"
                aul2d.ColorIndex = 4
                btr.AppendEntity(aul2d)
                Trans.AddNewlyCreatedDBObject(aul2d, True)

                Dim uled3g As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 6.75, 0)
                Dim aul3g As New DBText()
                aul3g.SetDatabaseDefaults(db)
                aul3g.HorizontalMode = TextHorizontalMode.TextCenter
                aul3g.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3g.AlignmentPoint = uled3g
                aul3g.Height = 0.2
                aul3g.WidthFactor = 0.8
                aul3g.TextString = "Kratkotrajno"
                aul3g.ColorIndex = 4
                btr.AppendEntity(aul3g)
                Trans.AddNewlyCreatedDBObject(aul3g, True)

                Dim uled3h As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 6.75, 0)
                Dim aul3h As New DBText()
                aul3h.SetDatabaseDefaults(db)
                aul3h.HorizontalMode = TextHorizontalMode.TextCenter
                aul3h.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3h.AlignmentPoint = uled3h
                aul3h.Height = 0.2
                aul3h.WidthFactor = 0.8
                aul3h.TextString = "Dugotrajno"
                aul3h.ColorIndex = 4
                btr.AppendEntity(aul3h)
                Trans.AddNewlyCreatedDBObject(aul3h, True)

                Dim uled3i As Point3d = New Point3d(uled1.X + 27.525, uled1.Y - 6.75, 0)
                Dim aul3i As New DBText()
                aul3i.SetDatabaseDefaults(db)
                aul3i.HorizontalMode = TextHorizontalMode.TextCenter
                aul3i.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3i.AlignmentPoint = uled3i
                aul3i.Height = 0.2
                aul3i.WidthFactor = 0.8
                aul3i.TextString = "Mj. jedinica"
                aul3i.ColorIndex = 4
                btr.AppendEntity(aul3i)
                Trans.AddNewlyCreatedDBObject(aul3i, True)

                Dim uled35 As Point3d = PolarPoint(ult3, 4.71238898, 2.8)
                Dim uled39 As Point3d = PolarPoint(den3, 4.71238898, 2.8)
                line1 = New Line(uled35, ult3)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                line1 = New Line(uled39, den3)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                line1 = New Line(uled35, uled39)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)

                ' Same separator offsets (5, 8 and 11) as in the first block, again covering only
                ' this block's header row.
                Dim ult10 As Point3d = PolarPoint(uled33, 0, 5)
                Dim ult40 As Point3d = PolarPoint(ult10, 4.71238898, 0.7)
                Dim ult6 As Point3d = PolarPoint(uled33, 0, 8)
                Dim ult7 As Point3d = PolarPoint(ult6, 4.71238898, 0.7)
                line1 = New Line(ult10, ult40)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)
                line1 = New Line(ult6, ult7)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)

                Dim ult1vz As Point3d = PolarPoint(uled33, 0, 11)
                Dim ult4z As Point3d = PolarPoint(ult1vz, 4.71238898, 0.7)
                line1 = New Line(ult1vz, ult4z)
                line1.SetDatabaseDefaults(db)
                line1.ColorIndex = 50
                line1.Visible = True
                btr.AppendEntity(line1)
                Trans.AddNewlyCreatedDBObject(line1, True)

                Dim uled22 As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 7.45, 0)
                Dim aul22 As New DBText()
                aul22.SetDatabaseDefaults(db)
                aul22.HorizontalMode = TextHorizontalMode.TextCenter
                aul22.VerticalMode = TextVerticalMode.TextVerticalMid
                aul22.AlignmentPoint = uled22
                aul22.Height = 0.2
                aul22.WidthFactor = 0.8
                aul22.TextString = "Pomak"
                aul22.ColorIndex = 50
                btr.AppendEntity(aul22)
                Trans.AddNewlyCreatedDBObject(aul22, True)

                Dim uled2f As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 8.15, 0)
                Dim aul2f As New DBText()
                aul2f.SetDatabaseDefaults(db)
                aul2f.HorizontalMode = TextHorizontalMode.TextCenter
                aul2f.VerticalMode = TextVerticalMode.TextVerticalMid
                aul2f.AlignmentPoint = uled2f
                aul2f.Height = 0.2
                aul2f.WidthFactor = 0.8
                aul2f.TextString = "Deformacija"
                aul2f.ColorIndex = 50
                btr.AppendEntity(aul2f)
                Trans.AddNewlyCreatedDBObject(aul2f, True)

                Dim uled3j As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 7.45, 0)
                Dim aul3j As New DBText()
                aul3j.SetDatabaseDefaults(db)
                aul3j.HorizontalMode = TextHorizontalMode.TextCenter
                aul3j.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3j.AlignmentPoint = uled3j
                aul3j.Height = 0.2
                aul3j.WidthFactor = 0.8
                ' ∆Dv is already in millimetres and δv is in percent, as the unit cells in the
                ' last column state.
                aul3j.TextString = "∆Dv = " & dvKratkoTxt
                aul3j.ColorIndex = 50
                btr.AppendEntity(aul3j)
                Trans.AddNewlyCreatedDBObject(aul3j, True)

                Dim uled3m As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 8.15, 0)
                Dim aul3m As New DBText()
                aul3m.SetDatabaseDefaults(db)
                aul3m.HorizontalMode = TextHorizontalMode.TextCenter
                aul3m.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3m.AlignmentPoint = uled3m
                aul3m.Height = 0.2
                aul3m.WidthFactor = 0.8
                aul3m.TextString = "δv = " & deltaKratkoTxt
                aul3m.ColorIndex = 50
                btr.AppendEntity(aul3m)
                Trans.AddNewlyCreatedDBObject(aul3m, True)

                Dim uled3n As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 8.85, 0)
                Dim aul3n As New DBText()
                aul3n.SetDatabaseDefaults(db)
                aul3n.HorizontalMode = TextHorizontalMode.TextCenter
                aul3n.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3n.AlignmentPoint = uled3n
                aul3n.Height = 0.2
                aul3n.WidthFactor = 0.8
                aul3n.TextString = "< 5%"
                ' Uses the rounded δv, so 4.99 shows "< 5%" and anything that rounds to 5.00 or
                ' more shows "≥ 5%". A NaN value fails the < test and therefore falls into the "≥
                ' 5%" branch.
                If deltaKratko < 5 Then
                    aul3n.TextString = "< 5%"
                Else
                    aul3n.TextString = "≥ 5%"
                End If
                aul3n.ColorIndex = 50
                btr.AppendEntity(aul3n)
                Trans.AddNewlyCreatedDBObject(aul3n, True)

                Dim uled3o As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 9.55, 0)
                Dim aul3o As New DBText()
                aul3o.SetDatabaseDefaults(db)
                aul3o.HorizontalMode = TextHorizontalMode.TextCenter
                aul3o.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3o.AlignmentPoint = uled3o
                aul3o.Height = 0.2
                aul3o.WidthFactor = 0.8
                aul3o.ColorIndex = 50
                aul3o.TextString = "U redu"
                ' The verdict row repeats the same < 5 comparison, so the label and the verdict
                ' cannot disagree.
                If deltaKratko < 5 Then
                    aul3o.TextString = "U redu"
                    aul3o.ColorIndex = 111
                Else
                    aul3o.TextString = "Nije u redu"
                    aul3o.ColorIndex = 1
                End If
                btr.AppendEntity(aul3o)
                Trans.AddNewlyCreatedDBObject(aul3o, True)

                Dim uled3k As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 7.45, 0)
                Dim aul3k As New DBText()
                aul3k.SetDatabaseDefaults(db)
                aul3k.HorizontalMode = TextHorizontalMode.TextCenter
                aul3k.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3k.AlignmentPoint = uled3k
                aul3k.Height = 0.2
                aul3k.WidthFactor = 0.8
                aul3k.TextString = "∆Dv = " & dvDugoTxt
                aul3k.ColorIndex = 50
                btr.AppendEntity(aul3k)
                Trans.AddNewlyCreatedDBObject(aul3k, True)

                Dim uled3l As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 8.15, 0)
                Dim aul3l As New DBText()
                aul3l.SetDatabaseDefaults(db)
                aul3l.HorizontalMode = TextHorizontalMode.TextCenter
                aul3l.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3l.AlignmentPoint = uled3l
                aul3l.Height = 0.2
                aul3l.WidthFactor = 0.8
                aul3l.TextString = "δv = " & deltaDugoTxt
                aul3l.ColorIndex = 50
                btr.AppendEntity(aul3l)
                Trans.AddNewlyCreatedDBObject(aul3l, True)

                Dim uled3p As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 8.85, 0)
                Dim aul3p As New DBText()
                aul3p.SetDatabaseDefaults(db)
                aul3p.HorizontalMode = TextHorizontalMode.TextCenter
                aul3p.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3p.AlignmentPoint = uled3p
                aul3p.Height = 0.2
                aul3p.WidthFactor = 0.8
                aul3p.TextString = "< 5%"
                ' The Dugotrajno deflection check mirrors the Kratkotrajno one but uses the
                ' second-pass value. With its lower stiffness the second pass can fail while the
                ' first passes.
                If deltaDugo < 5 Then
                    aul3p.TextString = "< 5%"
                Else
                    aul3p.TextString = "≥ 5%"
                End If
                aul3p.ColorIndex = 50
                btr.AppendEntity(aul3p)
                Trans.AddNewlyCreatedDBObject(aul3p, True)

                Dim uled3q As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 9.55, 0)
                Dim aul3q As New DBText()
                aul3q.SetDatabaseDefaults(db)
                aul3q.HorizontalMode = TextHorizontalMode.TextCenter
                aul3q.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3q.AlignmentPoint = uled3q
                aul3q.Height = 0.2
                aul3q.WidthFactor = 0.8
                aul3q.ColorIndex = 50
                aul3q.TextString = "U redu"
                If deltaDugo < 5 Then
                    aul3q.TextString = "U redu"
                    aul3q.ColorIndex = 111
                Else
                    aul3q.TextString = "Nije u redu"
                    aul3q.ColorIndex = 1
                End If
                btr.AppendEntity(aul3q)
                Trans.AddNewlyCreatedDBObject(aul3q, True)

                Dim uled3r As Point3d = New Point3d(uled1.X + 27.525, uled1.Y - 7.45, 0)
                Dim aul3r As New DBText()
                aul3r.SetDatabaseDefaults(db)
                aul3r.HorizontalMode = TextHorizontalMode.TextCenter
                aul3r.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3r.AlignmentPoint = uled3r
                aul3r.Height = 0.2
                aul3r.WidthFactor = 0.8
                aul3r.TextString = "[mm]"
                aul3r.ColorIndex = 50
                btr.AppendEntity(aul3r)
                Trans.AddNewlyCreatedDBObject(aul3r, True)

                Dim uled3s As Point3d = New Point3d(uled1.X + 27.525, uled1.Y - 8.15, 0)
                Dim aul3s As New DBText()
                aul3s.SetDatabaseDefaults(db)
                aul3s.HorizontalMode = TextHorizontalMode.TextCenter
                aul3s.VerticalMode = TextVerticalMode.TextVerticalMid
                aul3s.AlignmentPoint = uled3s
                aul3s.Height = 0.2
                aul3s.WidthFactor = 0.8
                aul3s.TextString = "[%]"
                aul3s.ColorIndex = 50
                btr.AppendEntity(aul3s)
                Trans.AddNewlyCreatedDBObject(aul3s, True)

                ' Both remaining blocks, the section stresses and the safety factors, are drawn
                ' only for solid-wall pipes. For corrugated pipes the sheet ends with the
                ' deflection block, and the values stored for these blocks were never filled.
                If provjerar = False Then
                    ' The third block starts 10.0 below the picked point, with its header from
                    ' 10.0 to 10.7. Its 3.5-tall body holds five rows centred at 11.0, 11.75,
                    ' 12.45, 13.15 and 13.9, the last being the verdict row.
                    Dim uled40 As Point3d = PolarPoint(uled35, 4.71238898, 0.1)
                    Dim uled41 As Point3d = PolarPoint(uled39, 4.71238898, 0.1)
                    line1 = New Line(uled40, uled41)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)
                    Dim ult3k As Point3d = PolarPoint(uled40, 4.71238898, 0.7)
                    Dim den3k As Point3d = PolarPoint(uled41, 4.71238898, 0.7)
                    line1 = New Line(uled40, ult3k)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)
                    line1 = New Line(uled41, den3k)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)
                    line1 = New Line(ult3k, den3k)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)

                    Dim ult1a As Point3d = PolarPoint(uled40, 0, 5)
                    Dim ult4 As Point3d = PolarPoint(ult1a, 4.71238898, 0.7)
                    Dim ult2a As Point3d = PolarPoint(uled40, 0, 8)
                    Dim ult5a As Point3d = PolarPoint(ult2a, 4.71238898, 0.7)
                    line1 = New Line(ult1a, ult4)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)
                    line1 = New Line(ult2a, ult5a)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)

                    Dim ult2v As Point3d = PolarPoint(uled40, 0, 11)
                    Dim ult41v As Point3d = PolarPoint(ult2v, 4.71238898, 0.7)
                    line1 = New Line(ult2v, ult41v)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)

                    Dim uled26 As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 10.1, 0)
                    Dim aul26 As New DBText()
                    aul26.SetDatabaseDefaults(db)
                    aul26.HorizontalMode = TextHorizontalMode.TextCenter
                    aul26.VerticalMode = TextVerticalMode.TextTop
                    aul26.AlignmentPoint = uled26
                    aul26.Height = 0.2
                    aul26.WidthFactor = 0.8
                    aul26.TextString = "Maksimalno tangencijalno"
                    aul26.ColorIndex = 4
                    btr.AppendEntity(aul26)
                    Trans.AddNewlyCreatedDBObject(aul26, True)

                    Dim uled29 As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 10.6, 0)
                    Dim aul29 As New DBText()
                    aul29.SetDatabaseDefaults(db)
                    aul29.HorizontalMode = TextHorizontalMode.TextCenter
                    aul29.VerticalMode = TextVerticalMode.TextBottom
                    aul29.AlignmentPoint = uled29
                    aul29.Height = 0.2
                    aul29.WidthFactor = 0.8
                    aul29.TextString = "opterećenje"
                    aul29.ColorIndex = 4
                    btr.AppendEntity(aul29)
                    Trans.AddNewlyCreatedDBObject(aul29, True)

                    Dim uled41c As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 10.35, 0)
                    Dim aul41c As New DBText()
                    aul41c.SetDatabaseDefaults(db)
                    aul41c.HorizontalMode = TextHorizontalMode.TextCenter
                    aul41c.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul41c.AlignmentPoint = uled41c
                    aul41c.Height = 0.2
                    aul41c.WidthFactor = 0.8
                    aul41c.TextString = "Kratkotrajno"
                    aul41c.ColorIndex = 4
                    btr.AppendEntity(aul41c)
                    Trans.AddNewlyCreatedDBObject(aul41c, True)

                    Dim uled41d As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 10.35, 0)
                    Dim aul41d As New DBText()
                    aul41d.SetDatabaseDefaults(db)
                    aul41d.HorizontalMode = TextHorizontalMode.TextCenter
                    aul41d.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul41d.AlignmentPoint = uled41d
                    aul41d.Height = 0.2
                    aul41d.WidthFactor = 0.8
                    aul41d.TextString = "Dugotrajno"
                    aul41d.ColorIndex = 4
                    btr.AppendEntity(aul41d)
                    Trans.AddNewlyCreatedDBObject(aul41d, True)

                    Dim uled41e As Point3d = New Point3d(uled1.X + 27.525, uled1.Y - 10.35, 0)
                    Dim aul41e As New DBText()
                    aul41e.SetDatabaseDefaults(db)
                    aul41e.HorizontalMode = TextHorizontalMode.TextCenter
                    aul41e.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul41e.AlignmentPoint = uled41e
                    aul41e.Height = 0.2
                    aul41e.WidthFactor = 0.8
                    aul41e.TextString = "Mj. jedinica"
                    aul41e.ColorIndex = 4
                    btr.AppendEntity(aul41e)
                    Trans.AddNewlyCreatedDBObject(aul41e, True)

                    Dim uled46 As Point3d = PolarPoint(ult3k, 4.71238898, 3.5)
                    Dim uled45 As Point3d = PolarPoint(den3k, 4.71238898, 3.5)
                    line1 = New Line(ult3k, uled46)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)
                    line1 = New Line(den3k, uled45)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)
                    line1 = New Line(uled46, uled45)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)

                    Dim uled48 As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 11, 0)
                    Dim aul48 As New DBText()
                    aul48.SetDatabaseDefaults(db)
                    aul48.HorizontalMode = TextHorizontalMode.TextCenter
                    aul48.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul48.AlignmentPoint = uled48
                    aul48.Height = 0.2
                    aul48.WidthFactor = 0.8
                    aul48.TextString = "Vrh"
                    aul48.ColorIndex = 50
                    btr.AppendEntity(aul48)
                    Trans.AddNewlyCreatedDBObject(aul48, True)
                    Dim uled50 As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 11.75, 0)
                    Dim aul50 As New DBText()
                    aul50.SetDatabaseDefaults(db)
                    aul50.HorizontalMode = TextHorizontalMode.TextCenter
                    aul50.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul50.AlignmentPoint = uled50
                    aul50.Height = 0.2
                    aul50.WidthFactor = 0.8
                    aul50.TextString = "Strana"
                    aul50.ColorIndex = 50
                    btr.AppendEntity(aul50)
                    Trans.AddNewlyCreatedDBObject(aul50, True)
                    Dim uled52 As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 12.45, 0)
                    Dim aul52 As New DBText()
                    aul52.SetDatabaseDefaults(db)
                    aul52.HorizontalMode = TextHorizontalMode.TextCenter
                    aul52.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul52.AlignmentPoint = uled52
                    aul52.Height = 0.2
                    aul52.WidthFactor = 0.8
                    aul52.TextString = "Dno"
                    aul52.ColorIndex = 50
                    btr.AppendEntity(aul52)
                    Trans.AddNewlyCreatedDBObject(aul52, True)
                    Dim uled54 As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 13.15, 0)
                    Dim aul54 As New DBText()
                    aul54.SetDatabaseDefaults(db)
                    aul54.HorizontalMode = TextHorizontalMode.TextCenter
                    aul54.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul54.AlignmentPoint = uled54
                    aul54.Height = 0.2
                    aul54.WidthFactor = 0.8
                    aul54.TextString = "Čvrstoća materijala"
                    aul54.ColorIndex = 50
                    btr.AppendEntity(aul54)
                    Trans.AddNewlyCreatedDBObject(aul54, True)
                    Dim uled55 As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 11, 0)
                    Dim aul55 As New DBText()
                    aul55.SetDatabaseDefaults(db)
                    aul55.HorizontalMode = TextHorizontalMode.TextCenter
                    aul55.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul55.AlignmentPoint = uled55
                    aul55.Height = 0.2
                    aul55.WidthFactor = 0.8
                    ' Shows the section stress at the crown, side and bottom positions. These are
                    ' the rounded values from the first pass, with the larger of the two wall-face
                    ' factors applied to each moment.
                    aul55.TextString = "σ = " & sigmaVrhKratkoTxt
                    aul55.ColorIndex = 50
                    btr.AppendEntity(aul55)
                    Trans.AddNewlyCreatedDBObject(aul55, True)
                    Dim uled57 As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 11.75, 0)
                    Dim aul57 As New DBText()
                    aul57.SetDatabaseDefaults(db)
                    aul57.HorizontalMode = TextHorizontalMode.TextCenter
                    aul57.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul57.AlignmentPoint = uled57
                    aul57.Height = 0.2
                    aul57.WidthFactor = 0.8
                    aul57.TextString = "σ = " & sigmaStranaKratkoTxt
                    aul57.ColorIndex = 50
                    btr.AppendEntity(aul57)
                    Trans.AddNewlyCreatedDBObject(aul57, True)
                    Dim uled59 As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 12.45, 0)
                    Dim aul59 As New DBText()
                    aul59.SetDatabaseDefaults(db)
                    aul59.HorizontalMode = TextHorizontalMode.TextCenter
                    aul59.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul59.AlignmentPoint = uled59
                    aul59.Height = 0.2
                    aul59.WidthFactor = 0.8
                    aul59.TextString = "σ = " & sigmaDnoKratkoTxt
                    aul59.ColorIndex = 50
                    btr.AppendEntity(aul59)
                    Trans.AddNewlyCreatedDBObject(aul59, True)
                    Dim uled61 As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 13.15, 0)
                    Dim aul61 As New DBText()
                    aul61.SetDatabaseDefaults(db)
                    aul61.HorizontalMode = TextHorizontalMode.TextCenter
                    aul61.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul61.AlignmentPoint = uled61
                    aul61.Height = 0.2
                    aul61.WidthFactor = 0.8
                    aul61.ColorIndex = 50
                    ' The limit row prints the pass's mmvar, the same number that divides into
                    ' every η of that column.
                    aul61.TextString = "σ = " & sigmaDopKratkoTxt
                    btr.AppendEntity(aul61)
                    Trans.AddNewlyCreatedDBObject(aul61, True)

                    ' Takes the largest of the three rounded stresses. A tie with the limit counts
                    ' as "U redu", because only a strictly greater value fails. For example,
                    ' stresses 5.88, 7.10 and 6.02 against a limit of 30 pass.
                    Dim rsm As Double = sigmaVrhKratko
                    If sigmaDnoKratko > rsm Then
                        rsm = sigmaDnoKratko
                    End If
                    If sigmaStranaKratko > rsm Then
                        rsm = sigmaStranaKratko
                    End If
                    Dim uled62 As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 13.9, 0)
                    Dim aul62 As New DBText()
                    aul62.SetDatabaseDefaults(db)
                    aul62.HorizontalMode = TextHorizontalMode.TextCenter
                    aul62.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul62.AlignmentPoint = uled62
                    aul62.Height = 0.2
                    aul62.WidthFactor = 0.8
                    aul62.ColorIndex = 50
                    aul62.TextString = "U redu"
                    If rsm > sigmaDopKratko Then
                        aul62.TextString = "Nije u redu"
                        aul62.ColorIndex = 1
                    Else
                        aul62.TextString = "U redu"
                        aul62.ColorIndex = 111
                    End If
                    btr.AppendEntity(aul62)
                    Trans.AddNewlyCreatedDBObject(aul62, True)

                    Dim uled41I As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 11, 0)
                    Dim aul41I As New DBText()
                    aul41I.SetDatabaseDefaults(db)
                    aul41I.HorizontalMode = TextHorizontalMode.TextCenter
                    aul41I.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul41I.AlignmentPoint = uled41I
                    aul41I.Height = 0.2
                    aul41I.WidthFactor = 0.8
                    aul41I.TextString = "σ = " & sigmaVrhDugoTxt
                    aul41I.ColorIndex = 50
                    btr.AppendEntity(aul41I)
                    Trans.AddNewlyCreatedDBObject(aul41I, True)

                    Dim uled41h As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 11.75, 0)
                    Dim aul41h As New DBText()
                    aul41h.SetDatabaseDefaults(db)
                    aul41h.HorizontalMode = TextHorizontalMode.TextCenter
                    aul41h.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul41h.AlignmentPoint = uled41h
                    aul41h.Height = 0.2
                    aul41h.WidthFactor = 0.8
                    aul41h.TextString = "σ = " & sigmaStranaDugoTxt
                    aul41h.ColorIndex = 50
                    btr.AppendEntity(aul41h)
                    Trans.AddNewlyCreatedDBObject(aul41h, True)

                    Dim uled41g As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 12.45, 0)
                    Dim aul41g As New DBText()
                    aul41g.SetDatabaseDefaults(db)
                    aul41g.HorizontalMode = TextHorizontalMode.TextCenter
                    aul41g.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul41g.AlignmentPoint = uled41g
                    aul41g.Height = 0.2
                    aul41g.WidthFactor = 0.8
                    aul41g.TextString = "σ = " & sigmaDnoDugoTxt
                    aul41g.ColorIndex = 50
                    btr.AppendEntity(aul41g)
                    Trans.AddNewlyCreatedDBObject(aul41g, True)

                    Dim uled41f As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 13.15, 0)
                    Dim aul41f As New DBText()
                    aul41f.SetDatabaseDefaults(db)
                    aul41f.HorizontalMode = TextHorizontalMode.TextCenter
                    aul41f.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul41f.AlignmentPoint = uled41f
                    aul41f.Height = 0.2
                    aul41f.WidthFactor = 0.8
                    aul41f.ColorIndex = 50
                    aul41f.TextString = "σ = " & sigmaDopDugoTxt
                    btr.AppendEntity(aul41f)
                    Trans.AddNewlyCreatedDBObject(aul41f, True)

                    ' Same maximum-versus-limit check for the Dugotrajno column. There the HDPE
                    ' limit is 14.4 instead of 30, so the same stress can pass in one column and
                    ' fail in the other.
                    Dim rsm1 As Double = sigmaVrhDugo
                    If sigmaDnoDugo > rsm1 Then
                        rsm1 = sigmaDnoDugo
                    End If
                    If sigmaStranaDugo > rsm1 Then
                        rsm1 = sigmaStranaDugo
                    End If
                    Dim uled41k As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 13.9, 0)
                    Dim aul41k As New DBText()
                    aul41k.SetDatabaseDefaults(db)
                    aul41k.HorizontalMode = TextHorizontalMode.TextCenter
                    aul41k.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul41k.AlignmentPoint = uled41k
                    aul41k.Height = 0.2
                    aul41k.WidthFactor = 0.8
                    aul41k.ColorIndex = 50
                    aul41k.TextString = "U redu"
                    If rsm1 > sigmaDopDugo Then
                        aul41k.TextString = "Nije u redu"
                        aul41k.ColorIndex = 1
                    Else
                        aul41k.TextString = "U redu"
                        aul41k.ColorIndex = 111
                    End If
                    btr.AppendEntity(aul41k)
                    Trans.AddNewlyCreatedDBObject(aul41k, True)

                    Dim uled41l As Point3d = New Point3d(uled1.X + 27.525, uled1.Y - 11, 0)
                    Dim aul41l As New DBText()
                    aul41l.SetDatabaseDefaults(db)
                    aul41l.HorizontalMode = TextHorizontalMode.TextCenter
                    aul41l.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul41l.AlignmentPoint = uled41l
                    aul41l.Height = 0.2
                    aul41l.WidthFactor = 0.8
                    aul41l.TextString = "[MPa]"
                    aul41l.ColorIndex = 50
                    btr.AppendEntity(aul41l)
                    Trans.AddNewlyCreatedDBObject(aul41l, True)

                    Dim uled41m As Point3d = New Point3d(uled1.X + 27.525, uled1.Y - 11.75, 0)
                    Dim aul41m As New DBText()
                    aul41m.SetDatabaseDefaults(db)
                    aul41m.HorizontalMode = TextHorizontalMode.TextCenter
                    aul41m.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul41m.AlignmentPoint = uled41m
                    aul41m.Height = 0.2
                    aul41m.WidthFactor = 0.8
                    aul41m.TextString = "[MPa]"
                    aul41m.ColorIndex = 50
                    btr.AppendEntity(aul41m)
                    Trans.AddNewlyCreatedDBObject(aul41m, True)
                    Dim uled41n As Point3d = New Point3d(uled1.X + 27.525, uled1.Y - 12.45, 0)
                    Dim aul41n As New DBText()
                    aul41n.SetDatabaseDefaults(db)
                    aul41n.HorizontalMode = TextHorizontalMode.TextCenter
                    aul41n.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul41n.AlignmentPoint = uled41n
                    aul41n.Height = 0.2
                    aul41n.WidthFactor = 0.8
                    aul41n.TextString = "[MPa]"
                    aul41n.ColorIndex = 50
                    btr.AppendEntity(aul41n)
                    Trans.AddNewlyCreatedDBObject(aul41n, True)
                    Dim uled41o As Point3d = New Point3d(uled1.X + 27.525, uled1.Y - 13.15, 0)
                    Dim aul41o As New DBText()
                    aul41o.SetDatabaseDefaults(db)
                    aul41o.HorizontalMode = TextHorizontalMode.TextCenter
                    aul41o.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul41o.AlignmentPoint = uled41o
                    aul41o.Height = 0.2
                    aul41o.WidthFactor = 0.8
                    aul41o.ColorIndex = 50
                    aul41o.TextString = "[MPa]"
                    btr.AppendEntity(aul41o)
                    Trans.AddNewlyCreatedDBObject(aul41o, True)

                    ' The fourth block starts 14.3 below the picked point, with its header to
                    ' 15.0. Its 3.5-tall body holds rows at 15.3, 16.05, 16.75, 17.45 and 18.2,
                    ' ending at 18.5, above the divider's end at 20.
                    Dim uled43 As Point3d = PolarPoint(uled46, 4.71238898, 0.1)
                    Dim uled44 As Point3d = PolarPoint(uled45, 4.71238898, 0.1)
                    line1 = New Line(uled43, uled44)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)
                    Dim uled49 As Point3d = PolarPoint(uled43, 4.71238898, 0.7)
                    Dim uled51 As Point3d = PolarPoint(uled44, 4.71238898, 0.7)
                    line1 = New Line(uled43, uled49)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)
                    line1 = New Line(uled44, uled51)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)
                    line1 = New Line(uled49, uled51)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)

                    Dim ult1b As Point3d = PolarPoint(uled43, 0, 5)
                    Dim ult4b As Point3d = PolarPoint(ult1b, 4.71238898, 0.7)
                    Dim ult2b As Point3d = PolarPoint(uled43, 0, 8)
                    Dim ult5b As Point3d = PolarPoint(ult2b, 4.71238898, 0.7)
                    line1 = New Line(ult1b, ult4b)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)
                    line1 = New Line(ult2b, ult5b)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)

                    Dim ult2vb As Point3d = PolarPoint(uled43, 0, 11)
                    Dim ult41vb As Point3d = PolarPoint(ult2vb, 4.71238898, 0.7)
                    line1 = New Line(ult2vb, ult41vb)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)

                    Dim uled31b As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 14.4, 0)
                    Dim aul31b As New DBText()
                    aul31b.SetDatabaseDefaults(db)
                    aul31b.HorizontalMode = TextHorizontalMode.TextCenter
                    aul31b.VerticalMode = TextVerticalMode.TextTop
                    aul31b.AlignmentPoint = uled31b
                    aul31b.Height = 0.2
                    aul31b.WidthFactor = 0.8
                    aul31b.TextString = "Faktor sigurnosti"
                    aul31b.ColorIndex = 4
                    btr.AppendEntity(aul31b)
                    Trans.AddNewlyCreatedDBObject(aul31b, True)

                    Dim uled36 As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 14.9, 0)
                    Dim aul36b As New DBText()
                    aul36b.SetDatabaseDefaults(db)
                    aul36b.HorizontalMode = TextHorizontalMode.TextCenter
                    aul36b.VerticalMode = TextVerticalMode.TextBottom
                    aul36b.AlignmentPoint = uled36
                    aul36b.Height = 0.2
                    aul36b.WidthFactor = 0.8
                    aul36b.TextString = "puknuća"
                    aul36b.ColorIndex = 4
                    btr.AppendEntity(aul36b)
                    Trans.AddNewlyCreatedDBObject(aul36b, True)

                    Dim uled41p As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 14.65, 0)
                    Dim aul41p As New DBText()
                    aul41p.SetDatabaseDefaults(db)
                    aul41p.HorizontalMode = TextHorizontalMode.TextCenter
                    aul41p.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul41p.AlignmentPoint = uled41p
                    aul41p.Height = 0.2
                    aul41p.WidthFactor = 0.8
                    aul41p.TextString = "Kratkotrajno"
                    aul41p.ColorIndex = 4
                    btr.AppendEntity(aul41p)
                    Trans.AddNewlyCreatedDBObject(aul41p, True)

                    Dim uled41q As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 14.65, 0)
                    Dim aul41q As New DBText()
                    aul41q.SetDatabaseDefaults(db)
                    aul41q.HorizontalMode = TextHorizontalMode.TextCenter
                    aul41q.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul41q.AlignmentPoint = uled41q
                    aul41q.Height = 0.2
                    aul41q.WidthFactor = 0.8
                    aul41q.TextString = "Dugotrajno"
                    aul41q.ColorIndex = 4
                    btr.AppendEntity(aul41q)
                    Trans.AddNewlyCreatedDBObject(aul41q, True)

                    Dim uled41r As Point3d = New Point3d(uled1.X + 27.525, uled1.Y - 14.65, 0)
                    Dim aul41r As New DBText()
                    aul41r.SetDatabaseDefaults(db)
                    aul41r.HorizontalMode = TextHorizontalMode.TextCenter
                    aul41r.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul41r.AlignmentPoint = uled41r
                    aul41r.Height = 0.2
                    aul41r.WidthFactor = 0.8
                    aul41r.TextString = "Mj. jedinica"
                    aul41r.ColorIndex = 4
                    btr.AppendEntity(aul41r)
                    Trans.AddNewlyCreatedDBObject(aul41r, True)

                    Dim uled47 As Point3d = PolarPoint(uled49, 4.71238898, 3.5)
                    Dim uled53 As Point3d = PolarPoint(uled51, 4.71238898, 3.5)
                    line1 = New Line(uled49, uled47)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)
                    line1 = New Line(uled51, uled53)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)
                    line1 = New Line(uled47, uled53)
                    line1.SetDatabaseDefaults(db)
                    line1.ColorIndex = 50
                    line1.Visible = True
                    btr.AppendEntity(line1)
                    Trans.AddNewlyCreatedDBObject(line1, True)

                    Dim uled63 As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 15.3, 0)
                    Dim aul63 As New DBText()
                    aul63.SetDatabaseDefaults(db)
                    aul63.HorizontalMode = TextHorizontalMode.TextCenter
                    aul63.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul63.AlignmentPoint = uled63
                    aul63.Height = 0.2
                    aul63.WidthFactor = 0.8
                    aul63.TextString = "Vrh"
                    aul63.ColorIndex = 50
                    btr.AppendEntity(aul63)
                    Trans.AddNewlyCreatedDBObject(aul63, True)
                    Dim uled65 As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 16.05, 0)
                    Dim aul65 As New DBText()
                    aul65.SetDatabaseDefaults(db)
                    aul65.HorizontalMode = TextHorizontalMode.TextCenter
                    aul65.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul65.AlignmentPoint = uled65
                    aul65.Height = 0.2
                    aul65.WidthFactor = 0.8
                    aul65.TextString = "Strana"
                    aul65.ColorIndex = 50
                    btr.AppendEntity(aul65)
                    Trans.AddNewlyCreatedDBObject(aul65, True)
                    Dim uled68 As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 16.75, 0)
                    Dim aul66 As New DBText()
                    aul66.SetDatabaseDefaults(db)
                    aul66.HorizontalMode = TextHorizontalMode.TextCenter
                    aul66.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul66.AlignmentPoint = uled68
                    aul66.Height = 0.2
                    aul66.WidthFactor = 0.8
                    aul66.TextString = "Dno"
                    aul66.ColorIndex = 50
                    btr.AppendEntity(aul66)
                    Trans.AddNewlyCreatedDBObject(aul66, True)
                    Dim uled22b As Point3d = New Point3d(uled1.X + 17.85, uled1.Y - 17.45, 0)
                    Dim aul22b As New DBText()
                    aul22b.SetDatabaseDefaults(db)
                    aul22b.HorizontalMode = TextHorizontalMode.TextCenter
                    aul22b.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul22b.AlignmentPoint = uled22b
                    aul22b.Height = 0.2
                    aul22b.WidthFactor = 0.8
                    aul22b.TextString = "Faktor sigurnosti materijala"
                    aul22b.ColorIndex = 50
                    btr.AppendEntity(aul22b)
                    Trans.AddNewlyCreatedDBObject(aul22b, True)
                    Dim uled32b As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 15.3, 0)
                    Dim aul32b As New DBText()
                    aul32b.SetDatabaseDefaults(db)
                    aul32b.HorizontalMode = TextHorizontalMode.TextCenter
                    aul32b.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul32b.AlignmentPoint = uled32b
                    aul32b.Height = 0.2
                    aul32b.WidthFactor = 0.8
                    ' Shows η at each position, computed from the unrounded stress and then
                    ' rounded, so a printed η can differ in the last digit from limit divided by
                    ' printed σ.
                    aul32b.TextString = "η = " & etaVrhKratkoTxt
                    aul32b.ColorIndex = 50
                    btr.AppendEntity(aul32b)
                    Trans.AddNewlyCreatedDBObject(aul32b, True)
                    Dim uled62c As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 16.05, 0)
                    Dim aul62c As New DBText()
                    aul62c.SetDatabaseDefaults(db)
                    aul62c.HorizontalMode = TextHorizontalMode.TextCenter
                    aul62c.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul62c.AlignmentPoint = uled62c
                    aul62c.Height = 0.2
                    aul62c.WidthFactor = 0.8
                    aul62c.TextString = "η = " & etaStranaKratkoTxt
                    aul62c.ColorIndex = 50
                    btr.AppendEntity(aul62c)
                    Trans.AddNewlyCreatedDBObject(aul62c, True)
                    Dim uled61c As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 16.75, 0)
                    Dim aul61c As New DBText()
                    aul61c.SetDatabaseDefaults(db)
                    aul61c.HorizontalMode = TextHorizontalMode.TextCenter
                    aul61c.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul61c.AlignmentPoint = uled61c
                    aul61c.Height = 0.2
                    aul61c.WidthFactor = 0.8
                    aul61c.TextString = "η = " & etaDnoKratkoTxt
                    aul61c.ColorIndex = 50
                    btr.AppendEntity(aul61c)
                    Trans.AddNewlyCreatedDBObject(aul61c, True)
                    Dim uled63c As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 17.45, 0)
                    Dim aul63c As New DBText()
                    aul63c.SetDatabaseDefaults(db)
                    aul63c.HorizontalMode = TextHorizontalMode.TextCenter
                    aul63c.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul63c.AlignmentPoint = uled63c
                    aul63c.Height = 0.2
                    aul63c.WidthFactor = 0.8
                    aul63c.ColorIndex = 50
                    ' Always prints 2, the fixed minimum taken from S2.
                    aul63c.TextString = "η = " & etaMatKratkoTxt
                    btr.AppendEntity(aul63c)
                    Trans.AddNewlyCreatedDBObject(aul63c, True)
                    ' Takes the smallest of the three rounded η values. It fails only when
                    ' strictly below 2, so exactly 2.00 passes. For example, η values 5.10, 3.20
                    ' and 1.90 give 1.90, which is printed as "Nije u redu".
                    Dim eem As Double = etaVrhKratko
                    If etaDnoKratko < eem Then
                        eem = etaDnoKratko
                    End If
                    If etaStranaKratko < eem Then
                        eem = etaStranaKratko
                    End If
                    Dim uled65xx As Point3d = New Point3d(uled1.X + 21.85, uled1.Y - 18.2, 0)
                    Dim aul65xx As New DBText()
                    aul65xx.SetDatabaseDefaults(db)
                    aul65xx.HorizontalMode = TextHorizontalMode.TextCenter
                    aul65xx.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul65xx.AlignmentPoint = uled65xx
                    aul65xx.Height = 0.2
                    aul65xx.WidthFactor = 0.8
                    aul65xx.ColorIndex = 50
                    aul65xx.TextString = "U redu"
                    If eem < etaMinKratko Then
                        aul65xx.TextString = "Nije u redu"
                        aul65xx.ColorIndex = 1
                    Else
                        aul65xx.TextString = "U redu"
                        aul65xx.ColorIndex = 111
                    End If
                    btr.AppendEntity(aul65xx)
                    Trans.AddNewlyCreatedDBObject(aul65xx, True)

                    Dim uled33b As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 15.3, 0)
                    Dim aul33b As New DBText()
                    aul33b.SetDatabaseDefaults(db)
                    aul33b.HorizontalMode = TextHorizontalMode.TextCenter
                    aul33b.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul33b.AlignmentPoint = uled33b
                    aul33b.Height = 0.2
                    aul33b.WidthFactor = 0.8
                    aul33b.TextString = "η = " & etaVrhDugoTxt
                    aul33b.ColorIndex = 50
                    btr.AppendEntity(aul33b)
                    Trans.AddNewlyCreatedDBObject(aul33b, True)
                    Dim uled64c As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 16.05, 0)
                    Dim aul64c As New DBText()
                    aul64c.SetDatabaseDefaults(db)
                    aul64c.HorizontalMode = TextHorizontalMode.TextCenter
                    aul64c.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul64c.AlignmentPoint = uled64c
                    aul64c.Height = 0.2
                    aul64c.WidthFactor = 0.8
                    aul64c.TextString = "η = " & etaStranaDugoTxt
                    aul64c.ColorIndex = 50
                    btr.AppendEntity(aul64c)
                    Trans.AddNewlyCreatedDBObject(aul64c, True)
                    Dim uled63b As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 16.75, 0)
                    Dim aul63b As New DBText()
                    aul63b.SetDatabaseDefaults(db)
                    aul63b.HorizontalMode = TextHorizontalMode.TextCenter
                    aul63b.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul63b.AlignmentPoint = uled63b
                    aul63b.Height = 0.2
                    aul63b.WidthFactor = 0.8
                    aul63b.TextString = "η = " & etaDnoDugoTxt
                    aul63b.ColorIndex = 50
                    btr.AppendEntity(aul63b)
                    Trans.AddNewlyCreatedDBObject(aul63b, True)
                    Dim uled62b As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 17.45, 0)
                    Dim aul62b As New DBText()
                    aul62b.SetDatabaseDefaults(db)
                    aul62b.HorizontalMode = TextHorizontalMode.TextCenter
                    aul62b.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul62b.AlignmentPoint = uled62b
                    aul62b.Height = 0.2
                    aul62b.WidthFactor = 0.8
                    aul62b.ColorIndex = 50
                    aul62b.TextString = "η = " & etaMatDugoTxt
                    btr.AppendEntity(aul62b)
                    Trans.AddNewlyCreatedDBObject(aul62b, True)
                    ' Same minimum-η check for the Dugotrajno column, against the same fixed
                    ' minimum of 2.
                    Dim eem1 As Double = etaVrhDugo
                    If etaDnoDugo < eem1 Then
                        eem1 = etaDnoDugo
                    End If
                    If etaStranaDugo < eem1 Then
                        eem1 = etaStranaDugo
                    End If
                    Dim uled61b As Point3d = New Point3d(uled1.X + 24.85, uled1.Y - 18.2, 0)
                    Dim aul61b As New DBText()
                    aul61b.SetDatabaseDefaults(db)
                    aul61b.HorizontalMode = TextHorizontalMode.TextCenter
                    aul61b.VerticalMode = TextVerticalMode.TextVerticalMid
                    aul61b.AlignmentPoint = uled61b
                    aul61b.Height = 0.2
                    aul61b.WidthFactor = 0.8
                    aul61b.ColorIndex = 50
                    aul61b.TextString = "U redu"
                    If eem1 < etaMinDugo Then
                        aul61b.TextString = "Nije u redu"
                        aul61b.ColorIndex = 1
                    Else
                        aul61b.TextString = "U redu"
                        aul61b.ColorIndex = 111
                    End If
                    btr.AppendEntity(aul61b)
                    Trans.AddNewlyCreatedDBObject(aul61b, True)
                End If
                ' Commit is what adds every appended Line and DBText to the drawing in one step.
                ' The Using blocks then release the transaction and the document lock, and the
                ' form remains hidden after the command ends.
                Trans.Commit()
                Trans.Dispose()
            End Using
        End Using
    End Sub

End Class
