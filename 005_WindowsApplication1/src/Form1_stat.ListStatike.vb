Imports System.Windows.Forms

Imports Teigha
Imports Teigha.Runtime
Imports Teigha.DatabaseServices
Imports Teigha.Geometry


Imports Bricscad
Imports Bricscad.Runtime


Imports Bricscad.ApplicationServices

Partial Public Class Form1_stat
    Inherits Form

    ''' <summary>
    ''' Runs the whole load case twice, first with short-term and then with long-term material
    ''' values, and then draws one A4 result sheet into model space of the active drawing. The pipe
    ''' (material, size, SN, wall) is the section's; the soil, traffic and water inputs are read
    ''' straight from the form controls, so the form state at call time decides them.
    ''' dimenzija_cijevi and sn_string_cijevi are parsed with CDbl, which follows the current culture
    ''' and throws on empty or non-numeric text. Every path that reaches the end returns False.
    ''' </summary>
    Public Function izracun_statike2(ByVal broj_lista As Double, ByVal dubina_bez_posteljice As Double, ByVal dubina_s_posteljicom As Double, ByVal dimenzija_cijevi As String, ByVal sn_string_cijevi As String, ByVal materijal_cijevi As String, ByVal RO1 As String, ByVal RO2 As String, ByVal dn_unut_cijevi As String, ByVal DEB_ST As String)
        ' kut_beta is a field, not a local. kut_pokosa later reads the same control, so trench
        ' width and slope reduction use the same angle.
        kut_beta = NumericUpDown4.Value 'definiranje kuta pokosa !!!

        ' Declared outside the pass loop because the input block after the loop prints it as B.
        ' Each pass assigns it in one of the two slope branches, from inputs that do not change
        ' between passes, so the printed width is the one both passes used. The start value 1.0 is
        ' always replaced before it is read.
        Dim sirina_iskopa_u_visini_tjemena As Double = 1.0
        '/* GORNJA SIRINA ISKOPA (NA VISINI TJEMENA CIJEVI) */

        Dim debljina_ovojnice As Double = 0.0

        ' These strings carry the rounded results out of the pass loop to the table drawn after
        ' it: pass 0 fills the _kratko set and pass 1 the _dugo set. The pv, σ, strength and η
        ' strings are filled only for solid walls and otherwise stay "", but the rows that would
        ' print them are then not drawn.
        Dim qv_kratko As String = ""
        Dim pv_kratko As String = ""
        Dim dv_kratko As String = ""
        Dim deformacija_kratko As String = ""
        Dim sigma_vrh_kratko As String = ""
        Dim sigma_strana_kratko As String = ""
        Dim sigma_dno_kratko As String = ""
        Dim cvrstoca_kratko As String = ""
        Dim eta_vrh_kratko As String = ""
        Dim eta_strana_kratko As String = ""
        Dim eta_dno_kratko As String = ""
        Dim eta_potrebno_kratko As String = ""
        Dim eta_potrebno_dugo As String = ""
        Dim qv_dugo As String = ""
        Dim pv_dugo As String = ""
        Dim dv_dugo As String = ""
        Dim deformacija_dugo As String = ""
        Dim sigma_vrh_dugo As String = ""
        Dim sigma_strana_dugo As String = ""
        Dim sigma_dno_dugo As String = ""
        Dim cvrstoca_dugo As String = ""
        Dim eta_vrh_dugo As String = ""
        Dim eta_strana_dugo As String = ""
        Dim eta_dno_dugo As String = ""

        ' These Double twins of the result strings exist only for the pass/fail tests on the
        ' sheet, which compare numbers rather than the culture-formatted text. The two deflection
        ' values are set in every run. The stress, strength and η values stay 0 for a corrugated
        ' pipe, and their checks are then not drawn.
        Dim deformacija_kratko_vr As Double = 0.0
        Dim deformacija_dugo_vr As Double = 0.0
        Dim eta_potrebno_kratko_vr As Double = 0.0
        Dim eta_potrebno_dugo_vr As Double = 0.0
        Dim sigma_dno_kratko_vr As Double = 0.0
        Dim sigma_dno_dugo_vr As Double = 0.0
        Dim eta_dno_kratko_vr As Double = 0.0
        Dim eta_dno_dugo_vr As Double = 0.0
        Dim eta_strana_kratko_vr As Double = 0.0
        Dim eta_strana_dugo_vr As Double = 0.0
        Dim eta_vrh_kratko_vr As Double = 0.0
        Dim eta_vrh_dugo_vr As Double = 0.0
        Dim sigma_strana_kratko_vr As Double = 0.0
        Dim sigma_strana_dugo_vr As Double = 0.0
        Dim sigma_vrh_kratko_vr As Double = 0.0
        Dim sigma_vrh_dugo_vr As Double = 0.0
        Dim cvrstoca_kratko_vr As Double = 0.0
        Dim cvrstoca_dugo_vr As Double = 0.0

        ' Declared outside the loop so that the drawing code can test it. Each pass sets it from
        ' debljina_ovojnice, and the drawing reads the value left by pass 1.
        Dim korugirana_cijev As Boolean

        ' The block table is only read, to find the model-space record that receives every sheet
        ' entity.
        Dim _Dokument_Dovu As BlockTable
        ' Nothing is prompted here. The active document is used as it is, and the sheet position
        ' comes from VRATI_TOCKU_STATICKI rather than from a pick.
        Dim acDoc As Document

        ' One Line variable is reused for every frame and table line. Each New gives it a fresh
        ' Line after the previous one has been appended, so lines already drawn are not affected.
        Dim adb_line As Teigha.DatabaseServices.Line


        '/*** PREVUZIMANJE TOCKE ZA POCETNO ISCRTAVANJE STATICKOG PRORACUNA ***/
        Dim acCurDb As Teigha.DatabaseServices.Database
        acDoc = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        acCurDb = acDoc.Database


        ' Every line and text of the sheet is created in this one transaction, and Commit is the
        ' last step. If anything throws first, for example CDbl on non-numeric text, the Using
        ' block disposes the transaction uncommitted and no part of the sheet is left in the
        ' drawing.
        Using tr As Teigha.DatabaseServices.Transaction = acCurDb.TransactionManager.StartTransaction()
            ' Zatim otvaramo tabelu blokova

            _Dokument_Dovu = tr.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
            ' Model space is opened for write because every entity is appended to it; the block
            ' table itself is only read.
            Dim btr As BlockTableRecord = tr.GetObject(_Dokument_Dovu(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

            'ploha
            Dim Tocka_PLOCA_STATIKA_desno_gore As New Point3d(VRATI_TOCKU_STATICKI.X + broj_lista * (29.7), VRATI_TOCKU_STATICKI.Y, 0)

            ' Sheet origin is VRATI_TOCKU_STATICKI shifted 29.7 per sheet, so broj_lista = 2 puts
            ' it 59.4 to the right. Every point below is an offset from this top-left corner, X to
            ' the right and Y downward.
            Dim Tocka_PLOCA_1 As New Point3d(Tocka_PLOCA_STATIKA_desno_gore.X, Tocka_PLOCA_STATIKA_desno_gore.Y, 0) ' mijenja se prvo sa lista x koordinatom

            ' Each pass of the loop below reads all form values again and computes the full chain.
            ' Only the modulus, the strength and the corrugated stiffness factor change with the
            ' pass. Pass 0 stores its results in the _kratko variables and pass 1 in the _dugo
            ' variables; nothing else carries over from one pass to the next.
            Dim ikona_faktor As Integer


            '////////////////////////////////////////////////// multi prikaz /////////////////////////////////////////////////////////////////

            For ikona_faktor = 0 To 1  ' 0 = kratkotrajno, 1 = dugotrajno

                '/* Definiranje dimenzija rova */

                Dim vanjski_promjer As Double
                ' The text is taken as outer diameter in mm and divided by 1000 below.
                vanjski_promjer = CDbl(dimenzija_cijevi)
                ' 5.0 mm is kept when the lookup returns 0. In that corrugated case it still
                ' enters the section area, section modulus, self-weight terms and the inner
                ' radius.
                Dim debljina_stjenke As Double = 5.0

                ' A result of 0 marks a corrugated pipe. The wall thickness then stays at 5.0 mm,
                ' and ring stiffness comes from the SN table instead of from E and wall thickness.
                debljina_ovojnice = snTOdeblinaStjenke(CDbl(sn_string_cijevi), materijal_cijevi, dimenzija_cijevi, DEB_ST)

                ' A nonzero thickness from snTOdeblinaStjenke replaces the 5.0 default. The code
                ' treats it as millimetres: it is later divided by 1000 for metres and by 10 for
                ' centimetres.
                If debljina_ovojnice <> 0 Then
                    debljina_stjenke = debljina_ovojnice
                End If


                Dim a_sir_iskop As Double = 1
                ' Both candidate widths get the same two inputs, depth with bedding and pipe
                ' dimension, but in opposite argument order: sirina_iskopa_dubina_rova takes the
                ' depth first and sirina_iskopa_dn_cijevi takes the dimension first. Swapping them
                ' by mistake would still compile.
                Dim a_sir_iskop_PH As Double = 0

                '/* s posteljicom*/
                a_sir_iskop_PH = sirina_iskopa_dubina_rova(dubina_s_posteljicom, CDbl(dimenzija_cijevi))

                Dim a_sir_iskop_DNU As Double = 0
                '/* s dno cijevi */
                a_sir_iskop_DNU = sirina_iskopa_dn_cijevi(CDbl(dimenzija_cijevi), dubina_s_posteljicom)

                ' The three tests amount to taking the larger of the two candidate widths; a tie
                ' gives the common value. If either candidate is NaN, no test holds and the width
                ' keeps its start value 1.
                If a_sir_iskop_PH > a_sir_iskop_DNU Then
                    a_sir_iskop = a_sir_iskop_PH
                End If
                If a_sir_iskop_DNU > a_sir_iskop_PH Then
                    a_sir_iskop = a_sir_iskop_DNU
                End If
                If a_sir_iskop_DNU = a_sir_iskop_PH Then
                    a_sir_iskop = a_sir_iskop_DNU
                End If


                ' At 90° the walls are vertical, so the width at crown height equals the bottom
                ' width. The other branch would give the same result, since tan 0° is 0.
                If kut_beta = 90 Then
                    sirina_iskopa_u_visini_tjemena = a_sir_iskop ' pravougaoni iskop je gornja sirina jednaka donjoj

                Else
                    ' ben_rov_tjemena is the extra width on one side only; it is doubled when
                    ' added to the bottom width.
                    Dim ben_rov_tjemena As Double = 0.0
                    ' kut_beta_RAD holds π/180, the degrees-to-radians factor, not an angle.
                    ' Multiplying (90 − β) by it gives the argument Math.Tan expects.
                    Dim kut_beta_RAD As Double = (Math.PI / 180.0)
                    ' β is measured from horizontal, so each metre of height widens one side by
                    ' tan(90° − β). The pipe dimension in metres is the height used. Example: β =
                    ' 60° and dimension 400 give 0.4 × tan 30° ≈ 0.231 m per side, so the width
                    ' grows by about 0.462 m.
                    Dim TAN_ALPHA As Double = Math.Tan(CDbl(90 - kut_beta) * kut_beta_RAD)
                    Dim depth_for_bedding As Double = CDbl(dimenzija_cijevi) / 1000.0
                    ben_rov_tjemena = depth_for_bedding * TAN_ALPHA

                    sirina_iskopa_u_visini_tjemena = a_sir_iskop + (ben_rov_tjemena * 2.0)

                End If

                ' Cover above the crown is depth without bedding minus the pipe dimension: 2.5 m
                ' and 400 give 2.1 m. A depth not greater than the pipe dimension gives zero or
                ' negative cover.
                Dim visina_iznad_tjemena As Double = dubina_bez_posteljice - (CDbl(dimenzija_cijevi) / 1000.0)

                '/* definiranje podataka za proracun */

                Dim kut_pokosa As Double = CDbl(NumericUpDown4.Value)
                ' Unit weight of soil in kN/m³, as the sheet labels it. qv and qh are both
                ' proportional to it, so doubling it doubles both soil loads but leaves the
                ' traffic load pV unchanged.
                Dim gustoca_tla As Double = CDbl(NumericUpDown6.Value)

                '/* kut lezista cijevi */

                Dim kut_lezista_mod As Double = 0.0
                ' Bedding-angle index for every coefficient table below: 60° → 0, 90° → 1, 120° →
                ' 2, 180° → 3. Any other value keeps 0 and uses the 60° coefficients.
                If NumericUpDown5.Value = 60 Then
                    ' kut_lezista_mod selects one column in each of the c1, c3, qv-moment,
                    ' self-weight, water-fill and normal-force tables below, and all of them test
                    ' only these four indexes. It is always 0 to 3, so every table finds a match.
                    kut_lezista_mod = 0.0
                End If
                If NumericUpDown5.Value = 90 Then
                    kut_lezista_mod = 1.0
                End If
                If NumericUpDown5.Value = 120 Then
                    kut_lezista_mod = 2.0
                End If
                If NumericUpDown5.Value = 180 Then
                    kut_lezista_mod = 3.0
                End If

                ' The water, pressure and layer inputs are read whether or not their options are
                ' on. The checkboxes decide later whether these values or zeros are used, so a
                ' switched-off field's value simply has no effect.
                Dim visina_podzemne_vode As Double = CDbl(NumericUpDown7.Value)
                ' Internal pressure is taken in bar, the unit the sheet prints; it is converted to
                ' kPa further down, before it meets the water and soil pressures.
                Dim unutarnji_tlak As Double = CDbl(NumericUpDown8.Value)
                ' Layer thicknesses d1 and d2 are in metres and the layer moduli in MPa, as the
                ' sheet labels them. They enter only the equivalent cover height h'.
                Dim debljina_z1 As Double = CDbl(NumericUpDown9.Value)
                Dim modul_z1 As Double = CDbl(NumericUpDown10.Value)
                Dim debljina_z2 As Double = CDbl(NumericUpDown11.Value)
                Dim modul_z2 As Double = CDbl(NumericUpDown12.Value)

                'VRSTA CIJEVI
                Dim mod_cijevi As Double = 0.0

                ' Material index is HDPE 0, PVC 1, PEHD 2. Any other string, "BC" included, keeps
                ' 0 and so gets the HDPE modulus, strength and unit weight.
                If materijal_cijevi = "HDPE" Then
                    ' mod_cijevi selects E, strength and pipe unit weight, and all three tables
                    ' test only 0, 1 and 2. Because it starts at 0, every material string yields
                    ' one of those indexes.
                    mod_cijevi = 0.0
                End If
                If materijal_cijevi = "PVC" Then
                    mod_cijevi = 1.0
                End If
                If materijal_cijevi = "PEHD" Then
                    mod_cijevi = 2.0
                End If

                Dim vrsta_zatrpavanja_mod As Double = 0.0

                ' Match is on the exact display text; any other caption falls to index 0. The
                ' index sets the wall friction below: 0 full friction angle, 1 two thirds, 2 one
                ' third, 3 none.
                If ComboBox3.Text = "Zatrpavanje zbijanjem u visini rova" Then
                    vrsta_zatrpavanja_mod = 0.0
                End If
                If ComboBox3.Text = "Zatrpavanje zbijanjem samo u visini rova" Then
                    vrsta_zatrpavanja_mod = 1.0
                End If
                If ComboBox3.Text = "Zatrpavanje s naknadnim zbijanjem" Then
                    vrsta_zatrpavanja_mod = 2.0
                End If
                If ComboBox3.Text = "Rov s drvenom konstrukcijom" Then
                    vrsta_zatrpavanja_mod = 3.0
                End If

                Dim vrsta_tla_mod As Double = 0.0

                ' Soil class 0–3 picks friction angle 35, 30, 25 or 20° and K2 0.4, 0.3, 0.2 or
                ' 0.1 below, and it is the first argument of ct_get_modulus for E1 and E2.
                ' Unmatched text acts as class 0.
                If ComboBox4.Text = "Nevezano tlo" Then
                    vrsta_tla_mod = 0.0
                End If
                If ComboBox4.Text = "Slabo vezano tlo" Then
                    vrsta_tla_mod = 1.0
                End If
                If ComboBox4.Text = "Mješovito vezano tlo" Then
                    vrsta_tla_mod = 2.0
                End If
                If ComboBox4.Text = "Vezano tlo" Then
                    vrsta_tla_mod = 3.0
                End If

                Dim stupanj_zbijenosti_z_mod As Double = 0.0

                ' The text must match exactly, including the space before %; anything else gives
                ' index 0.
                If ComboBox5.Text = "85 %" Then
                    stupanj_zbijenosti_z_mod = 0.0
                End If
                If ComboBox5.Text = "90 %" Then
                    stupanj_zbijenosti_z_mod = 1.0
                End If
                If ComboBox5.Text = "92 %" Then
                    stupanj_zbijenosti_z_mod = 2.0
                End If
                If ComboBox5.Text = "95 %" Then
                    stupanj_zbijenosti_z_mod = 3.0
                End If
                If ComboBox5.Text = "97 %" Then
                    stupanj_zbijenosti_z_mod = 4.0
                End If
                If ComboBox5.Text = "100 %" Then
                    stupanj_zbijenosti_z_mod = 5.0
                End If

                Dim vrsta_tla_bocno_mod As Double = 0.0

                ' Same classes as the backfill soil, but this choice feeds E3 and E4 only.
                If ComboBox6.Text = "Nevezano tlo" Then
                    vrsta_tla_bocno_mod = 0.0
                End If
                If ComboBox6.Text = "Slabo vezano tlo" Then
                    vrsta_tla_bocno_mod = 1.0
                End If
                If ComboBox6.Text = "Mješovito vezano tlo" Then
                    vrsta_tla_bocno_mod = 2.0
                End If
                If ComboBox6.Text = "Vezano tlo" Then
                    vrsta_tla_bocno_mod = 3.0
                End If

                ' Side-fill compaction uses the same six captions and the same 0 to 5 index as the
                ' backfill compaction. It only picks the key for E3, because E4 always takes P100.
                Dim stupanj_zbijenosti_b_mod As Double = 0.0
                If ComboBox7.Text = "85 %" Then
                    stupanj_zbijenosti_b_mod = 0.0
                End If
                If ComboBox7.Text = "90 %" Then
                    stupanj_zbijenosti_b_mod = 1.0
                End If
                If ComboBox7.Text = "92 %" Then
                    stupanj_zbijenosti_b_mod = 2.0
                End If
                If ComboBox7.Text = "95 %" Then
                    stupanj_zbijenosti_b_mod = 3.0
                End If
                If ComboBox7.Text = "97 %" Then
                    stupanj_zbijenosti_b_mod = 4.0
                End If
                If ComboBox7.Text = "100 %" Then
                    stupanj_zbijenosti_b_mod = 5.0
                End If


                Dim tezina_vozila_mod As Double = 0.0
                ' Vehicle class from the text in tonnes: 12 → 0, 26 → 1, 39 → 2, 60 → 3. The index
                ' sets axle count, spacing, wheel load and impact factor below. Any other text is
                ' treated as 12.
                If ComboBox8.Text = "12" Then
                    tezina_vozila_mod = 0.0
                End If
                If ComboBox8.Text = "26" Then
                    tezina_vozila_mod = 1.0
                End If
                If ComboBox8.Text = "39" Then
                    tezina_vozila_mod = 2.0
                End If
                If ComboBox8.Text = "60" Then
                    tezina_vozila_mod = 3.0
                End If

                Dim prometne_okolnosti_mod As Double = 0.0
                ' A checked box means regular traffic, which the sheet prints as "Redovan promet
                ' vozila". It gets index 0, which selects the lower impact factors.
                If CheckBox3.Checked = True Then
                    prometne_okolnosti_mod = 0.0
                Else
                    prometne_okolnosti_mod = 1.0
                End If


                Dim uvjet_bez_vode As Boolean = True

                ' A checked box means no groundwater. Both water height and internal pressure are
                ' then set to zero, and the sheet leaves out the two water lines.
                If CheckBox1.Checked = True Then
                    uvjet_bez_vode = True
                Else
                    uvjet_bez_vode = False
                End If

                Dim uvjet_bez_prometa As Boolean = True

                ' A checked box drops the traffic load pV to zero, and the sheet leaves out the
                ' vehicle lines.
                If CheckBox2.Checked = True Then
                    uvjet_bez_prometa = True
                Else
                    uvjet_bez_prometa = False
                End If

                Dim uvjet_bez_slojeva As Boolean = True

                ' A checked box zeroes both surface-layer thicknesses, so the equivalent cover
                ' equals the real cover.
                If CheckBox4.Checked = True Then
                    uvjet_bez_slojeva = True
                Else
                    uvjet_bez_slojeva = False
                End If

                korugirana_cijev = True

                ' Only the looked-up wall thickness decides this, not the material text. The flag
                ' hides the concentrated-load row and the stress and safety blocks on the sheet.
                If debljina_ovojnice = 0 Then
                    korugirana_cijev = True
                Else
                    korugirana_cijev = False
                End If

                Dim uvjet_srednja_visina_M As Double = 1.0

                Dim mod_stjenke As Double = 0.0
                ' SN 4, 8, 12 and 16 give index 0–3. Only the corrugated branch reads it; any
                ' other value keeps 0, the SN 4 stiffness.
                If CDbl(sn_string_cijevi) = 4 Then
                    mod_stjenke = 0.0
                End If
                If CDbl(sn_string_cijevi) = 8 Then
                    mod_stjenke = 1.0
                End If
                If CDbl(sn_string_cijevi) = 12 Then
                    mod_stjenke = 2.0
                End If
                If CDbl(sn_string_cijevi) = 16 Then
                    mod_stjenke = 3.0
                End If

                '/* 0 = kratkotrajno, 1 = dugotrajno */
                Dim kratkotrajno As Object = True
                ' This is the only place the pass number enters the calculation.
                If ikona_faktor = 0 Then
                    kratkotrajno = True
                End If
                If ikona_faktor = 1 Then
                    kratkotrajno = False
                End If

                '//////////////// modul elasticnosti i cvrstoca materijala

                Dim E_modul As Double = 1000.0
                ' Long-term moduli are HDPE 150, PVC 1850 and PEHD 300, against 1000, 3200 and
                ' 1250 short-term. Solid-wall ring stiffness is linear in E, so an HDPE solid wall
                ' keeps 15 % of its short-term stiffness in the long-term pass.
                If kratkotrajno = True Then
                    ' E_modul enters only the solid-wall stiffness formula. In the corrugated
                    ' branch the pass instead acts through faktor_krutosti, so changing these
                    ' moduli has no effect on a corrugated pipe.
                    If mod_cijevi = 0.0 Then
                        E_modul = 1000.0
                    End If
                    If mod_cijevi = 1.0 Then
                        E_modul = 3200.0
                    End If
                    If mod_cijevi = 2.0 Then
                        E_modul = 1250.0
                    End If
                Else
                    If mod_cijevi = 0.0 Then
                        E_modul = 150.0
                    End If
                    If mod_cijevi = 1.0 Then
                        E_modul = 1850.0
                    End If
                    If mod_cijevi = 2.0 Then
                        E_modul = 300.0
                    End If
                End If

                Dim cvrstoca_materijala As Double = 30.0
                ' Strength is compared with the computed inner-fibre stresses, which are in MPa,
                ' and it is lower in the long-term pass: HDPE 14.4 against 30, PVC 25 against 50,
                ' PEHD 20 against 35.
                If kratkotrajno = True Then
                    ' cvrstoca_materijala does not enter any load, stiffness or deflection. It is
                    ' used only for η and for the strength row and check on the sheet.
                    If mod_cijevi = 0.0 Then
                        cvrstoca_materijala = 30.0
                    End If
                    If mod_cijevi = 1.0 Then
                        cvrstoca_materijala = 50.0
                    End If
                    If mod_cijevi = 2.0 Then
                        cvrstoca_materijala = 35.0
                    End If
                Else
                    If mod_cijevi = 0.0 Then
                        cvrstoca_materijala = 14.4
                    End If
                    If mod_cijevi = 1.0 Then
                        cvrstoca_materijala = 25.0
                    End If
                    If mod_cijevi = 2.0 Then
                        cvrstoca_materijala = 20.0
                    End If
                End If

                '///////////////////////////////// tlak tla

                '/* kut trenja tla */

                Dim kut_trenja As Double = 35.0

                ' kut_trenja is used twice: scaled into the wall friction angle δ, and directly as
                ' the threshold below which the slope reduction κβ is switched off.
                If vrsta_tla_mod = 0.0 Then
                    kut_trenja = 35.0
                End If
                If vrsta_tla_mod = 1.0 Then
                    kut_trenja = 30.0
                End If
                If vrsta_tla_mod = 2.0 Then
                    kut_trenja = 25.0
                End If
                If vrsta_tla_mod = 3.0 Then
                    kut_trenja = 20.0
                End If

                '/* omjer bocnog tlaka iskopa */

                Dim koef_K1 As Double = 0.5

                ' K1 is fixed at 0.5 and used only in the wall-friction reduction. K2 scales
                ' horizontal soil pressure and the concentration factors.
                Dim koef_K2 As Double = 0.4
                If vrsta_tla_mod = 0.0 Then
                    koef_K2 = 0.4
                End If
                If vrsta_tla_mod = 1.0 Then
                    koef_K2 = 0.3
                End If
                If vrsta_tla_mod = 2.0 Then
                    koef_K2 = 0.2
                End If
                If vrsta_tla_mod = 3.0 Then
                    koef_K2 = 0.1
                End If

                '/* kut trenja na stijenci rova prema vrsti zatrpavanja */

                Dim kut_trenja_stijenke As Double = kut_trenja * 1.0
                ' Wall friction as a share of the soil friction angle by backfill method. Index 3
                ' gives 0, which the κ step treats as no reduction.
                If vrsta_zatrpavanja_mod = 0.0 Then
                    ' With class-0 soil (35°) the four backfill methods give δ = 35, 23.33, 11.67
                    ' and 0 degrees.
                    kut_trenja_stijenke = kut_trenja * 1.0
                End If
                If vrsta_zatrpavanja_mod = 1.0 Then
                    kut_trenja_stijenke = kut_trenja * 2.0 / 3.0
                End If
                If vrsta_zatrpavanja_mod = 2.0 Then
                    kut_trenja_stijenke = kut_trenja * 1.0 / 3.0
                End If
                If vrsta_zatrpavanja_mod = 3.0 Then
                    kut_trenja_stijenke = kut_trenja * 0.0
                End If

                '/* moduli deformacije tla */

                Dim E1 As Double = 1.0
                Dim E2 As Double = 1.0
                Dim E3 As Double = 1.0

                ' E1 and E2 always receive the same value here, from backfill soil and compaction;
                ' E3 comes from the side-fill choice. If no branch matches, they keep their start
                ' value 1.0.
                If stupanj_zbijenosti_z_mod = 0 Then
                    ' ct_get_modulus receives the soil class as an integer and a key built from
                    ' the compaction caption without its space and percent sign, so "85 %" becomes
                    ' "P85". That key is the only link between the combo captions and the modulus
                    ' table.
                    E1 = ct_get_modulus(CInt(vrsta_tla_mod), "P85")
                    E2 = ct_get_modulus(CInt(vrsta_tla_mod), "P85")
                End If

                If stupanj_zbijenosti_z_mod = 1 Then
                    E1 = ct_get_modulus(CInt(vrsta_tla_mod), "P90")
                    E2 = ct_get_modulus(CInt(vrsta_tla_mod), "P90")
                End If

                If stupanj_zbijenosti_z_mod = 2 Then
                    E1 = ct_get_modulus(CInt(vrsta_tla_mod), "P92")
                    E2 = ct_get_modulus(CInt(vrsta_tla_mod), "P92")
                End If

                If stupanj_zbijenosti_z_mod = 3 Then
                    E1 = ct_get_modulus(CInt(vrsta_tla_mod), "P95")
                    E2 = ct_get_modulus(CInt(vrsta_tla_mod), "P95")
                End If

                If stupanj_zbijenosti_z_mod = 4 Then
                    E1 = ct_get_modulus(CInt(vrsta_tla_mod), "P97")
                    E2 = ct_get_modulus(CInt(vrsta_tla_mod), "P97")
                End If

                If stupanj_zbijenosti_z_mod = 5 Then
                    E1 = ct_get_modulus(CInt(vrsta_tla_mod), "P100")
                    E2 = ct_get_modulus(CInt(vrsta_tla_mod), "P100")
                End If

                ' E3 combines the side-fill soil class with the side-fill compaction. It enters
                ' only ζ, through the ratio E2/E3, and so SBh and everything downstream of it.
                If stupanj_zbijenosti_b_mod = 0 Then
                    E3 = ct_get_modulus(CInt(vrsta_tla_bocno_mod), "P85")
                End If

                If stupanj_zbijenosti_b_mod = 1 Then
                    E3 = ct_get_modulus(CInt(vrsta_tla_bocno_mod), "P90")
                End If

                If stupanj_zbijenosti_b_mod = 2 Then
                    E3 = ct_get_modulus(CInt(vrsta_tla_bocno_mod), "P92")
                End If

                If stupanj_zbijenosti_b_mod = 3 Then
                    E3 = ct_get_modulus(CInt(vrsta_tla_bocno_mod), "P95")
                End If

                If stupanj_zbijenosti_b_mod = 4 Then
                    E3 = ct_get_modulus(CInt(vrsta_tla_bocno_mod), "P97")
                End If

                If stupanj_zbijenosti_b_mod = 5 Then
                    E3 = ct_get_modulus(CInt(vrsta_tla_bocno_mod), "P100")
                End If

                ' E4 always uses the P100 key of the side-fill soil, whatever compaction is
                ' chosen; only λmax reads it.
                Dim E4 As Double = ct_get_modulus(CInt(vrsta_tla_bocno_mod), "P100")

                '/* zamjenska visina nadsloja */

                Dim debljina_sloja_1 As Double = debljina_z1
                Dim debljina_sloja_2 As Double = debljina_z2
                If uvjet_bez_slojeva Then
                    debljina_sloja_1 = 0.0
                    debljina_sloja_2 = 0.0
                End If

                ' Equivalent cover height. The two surface layers are converted into soil of
                ' modulus E1 by the cube root of the stiffness ratio, scaled by 0.9. Example: h =
                ' 2.1 m, E1 = 8 (cube root 2), layer 1 of 0.2 m with Ep1 = 1000 (cube root 10) and
                ' no layer 2 give 2.1 + 0.45 × 2.0 = 3.0 m. With the layers switched off, h'
                ' equals h.
                Dim visina_zamjenska As Double = visina_iznad_tjemena + 0.9 / Math.Pow(E1, 1.0 / 3.0) * (debljina_sloja_1 * Math.Pow(modul_z1, 1.0 / 3.0) + debljina_sloja_2 * Math.Pow(modul_z2, 1.0 / 3.0))

                Dim broj_osovina As Double = 1.0
                ' 12 and 26 t have one axle, 39 and 60 t two.
                If tezina_vozila_mod = 0.0 Then
                    broj_osovina = 1.0
                End If
                If tezina_vozila_mod = 1.0 Then
                    broj_osovina = 1.0
                End If
                If tezina_vozila_mod = 2.0 Then
                    broj_osovina = 2.0
                End If
                If tezina_vozila_mod = 3.0 Then
                    broj_osovina = 2.0
                End If

                ' razmak_y is 2.0 for every class; razmak_x is 3.0 for the single-axle classes and
                ' 1.5 for the two-axle ones.
                Dim razmak_y As Double = 2.0
                ' tezina_vozila_mod is always 0 to 3, so one of the four branches always assigns
                ' razmak_x, and the start value 0 never reaches the formula.
                Dim razmak_x As Double = 0.0
                If tezina_vozila_mod = 0.0 Then
                    razmak_x = 3.0
                End If
                If tezina_vozila_mod = 1.0 Then
                    razmak_x = 3.0
                End If
                If tezina_vozila_mod = 2.0 Then
                    razmak_x = 1.5
                End If
                If tezina_vozila_mod = 3.0 Then
                    razmak_x = 1.5
                End If

                ' Each neighbouring wheel position enters as one term raised to −2.5. razmak_y
                ' appears once; razmak_x and the combination of both each appear broj_osovina
                ' times, so the two-axle classes add two more terms.
                Dim koef_koncentrirane As Double = (3.0 * Math.Pow(visina_zamjenska, 5.0)) / (2.0 * Math.PI) * (Math.Pow(ct_sqr(razmak_y) + ct_sqr(visina_zamjenska), -2.5) + broj_osovina * Math.Pow(ct_sqr(razmak_x) + ct_sqr(visina_zamjenska), -2.5) + broj_osovina * Math.Pow(ct_sqr(razmak_y) + ct_sqr(razmak_x) + ct_sqr(visina_zamjenska), -2.5))

                '/* geometrijske karakteristike stjenke */

                Dim promjer_m As Double
                ' Declared before the If so that both wall types fill them. promjer_m is the outer
                ' diameter in metres in both branches; only srednji_radijus and krutost_SR differ.
                Dim srednji_radijus As Double
                Dim krutost_SR As Double

                ' A corrugated pipe has no wall thickness here, so rm is half the outer diameter
                ' and ring stiffness comes from the SN class. 0.032, 0.064, 0.096 and 0.128 are 8
                ' × SN 4, 8, 12 and 16, divided by 1000. Long term the table value is multiplied
                ' by 0.24: SN 8 gives 0.064 × 0.24 = 0.01536.
                If korugirana_cijev Then

                    ' Example: a dimension of 400 gives promjer_m = 0.4 m and, for a corrugated
                    ' pipe, rm = 0.2 m.
                    promjer_m = vanjski_promjer / 1000.0
                    srednji_radijus = promjer_m / 2.0

                    Dim faktor_krutosti As Double = 1.0

                    If kratkotrajno = True Then
                        faktor_krutosti = 1.0
                    Else
                        faktor_krutosti = 0.24
                    End If

                    krutost_SR = 0.032 * faktor_krutosti

                    If mod_stjenke = 0.0 Then
                        krutost_SR = 0.032 * faktor_krutosti
                    End If
                    If mod_stjenke = 1.0 Then
                        krutost_SR = 0.064 * faktor_krutosti
                    End If
                    If mod_stjenke = 2.0 Then
                        krutost_SR = 0.096 * faktor_krutosti
                    End If
                    If mod_stjenke = 3.0 Then
                        krutost_SR = 0.128 * faktor_krutosti
                    End If

                Else
                    ' For a solid wall, rm runs to the middle of the wall, and SR = E/12·(s/rm)³
                    ' is in the unit of E_modul. Example: PVC short-term, D = 400 mm and s = 10 mm
                    ' give rm = 0.195 m, s/rm ≈ 0.0513 and SR ≈ 266.7 × 1.349e-4 ≈ 0.036.
                    promjer_m = vanjski_promjer / 1000.0
                    srednji_radijus = (promjer_m - debljina_stjenke / 1000.0) / 2.0

                    krutost_SR = E_modul / 12.0 * Math.Pow(debljina_stjenke / 1000.0 / srednji_radijus, 3.0)

                End If

                ' pomocni_1 to pomocni_3 are the three sums that the arcsine and square-root terms
                ' of koef_prometa need. They use h' rather than h, so surface layers deepen the
                ' spreading of the wheel load. Example: h' = 3.0 and D = 0.4 give 37.16, 37 and
                ' 36.16.
                Dim pomocni_1 As Double = 4.0 * ct_sqr(visina_zamjenska) + ct_sqr(promjer_m) + 1.0
                Dim pomocni_2 As Double = 4.0 * ct_sqr(visina_zamjenska) + 1.0
                Dim pomocni_3 As Double = 4.0 * ct_sqr(visina_zamjenska) + ct_sqr(promjer_m)

                ' Per unit wheel load, koef_prometa combines a term in D and h' with the
                ' neighbouring-wheel sum divided by the square of h'. Times wheel load and impact
                ' factor it gives pV, which the sheet prints in kN/m2. Math.Asin returns NaN if
                ' its argument leaves [−1, 1]. An outer diameter of 0 divides by zero here and in
                ' all the b/D and h/D ratios below.
                Dim koef_prometa As Double = 1.0 / promjer_m - 2.0 / (Math.PI * promjer_m) * (Math.Asin(2.0 * visina_zamjenska * ct_sqrt(pomocni_1 / (pomocni_2 * pomocni_3))) - 2.0 * visina_zamjenska * promjer_m / ct_sqrt(pomocni_1) * (1.0 / pomocni_2 + 1.0 / pomocni_3)) + koef_koncentrirane / ct_sqr(visina_zamjenska)

                '/* faktor redukcije opterecenja tla */
                Dim kapa As Double
                ' The wall-friction reduction is (1 − e^(−x))/x with x = 2·(h/b)·K1·tan δ. A
                ' friction angle of 0 makes x zero, and the formula would be 0/0. 1.0 is its limit
                ' there and means no reduction. A cover height of 0 with a nonzero friction angle
                ' is not caught by this test. Example: h/b = 2, K1 = 0.5, δ = 35° gives x ≈ 1.400
                ' and κ ≈ 0.538.
                If kut_trenja_stijenke = 0 Then
                    kapa = 1.0
                Else
                    kapa = (1 - ct_exp(-2.0 * (visina_iznad_tjemena / sirina_iskopa_u_visini_tjemena) * koef_K1 * Math.Tan(ct_radians(kut_trenja_stijenke)))) / (2.0 * (visina_iznad_tjemena / sirina_iskopa_u_visini_tjemena) * koef_K1 * Math.Tan(ct_radians(kut_trenja_stijenke)))
                End If

                Dim kapa_beta As Double
                ' With a slope flatter than the soil friction angle there is no reduction.
                ' Otherwise κβ runs linearly from 1 at 0° to κ at 90°, so a vertical trench gets
                ' exactly κ. Example: κ = 0.538 and β = 60° give 1 − 0.462 × 60/90 ≈ 0.692.
                If kut_pokosa < kut_trenja Then
                    kapa_beta = 1.0
                Else
                    kapa_beta = 1.0 - (1.0 - kapa) / 90.0 * kut_pokosa
                End If

                Dim kapa_0 As Double = ct_exp(-2.0 * (visina_iznad_tjemena / sirina_iskopa_u_visini_tjemena) * koef_K1 * Math.Tan(ct_radians(kut_trenja_stijenke)))

                Dim kapa_beta_0 As Double
                If kut_pokosa < kut_trenja Then
                    kapa_beta_0 = 1.0
                Else
                    kapa_beta_0 = 1.0 - kut_pokosa / 90.0 * (1.0 - kapa_0)
                End If

                ' ζ corrects the side-fill stiffness for trench width and the E2/E3 ratio. When E2
                ' = E3, numerator and denominator are equal, so ζ = 1 for any width. When b equals
                ' D, ζ = E3/E2, so SBh becomes 0.6·E3.
                Dim zeta As Double = (1.662 + 0.639 * (sirina_iskopa_u_visini_tjemena / promjer_m - 1.0)) / (sirina_iskopa_u_visini_tjemena / promjer_m - 1.0 + (1.662 - 0.361 * (sirina_iskopa_u_visini_tjemena / promjer_m - 1.0)) * (E2 / E3))
                ' SBh is 0.6·ζ·E2. VRB = SR/SBh is the stiffness ratio of pipe to bedding that K*
                ' and alfa_d read.
                Dim SBh As Double = 0.6 * zeta * E2
                ' Example: SR = 0.036 with ζ = 1 and E2 = 8 gives SBh = 4.8 and VRB = 0.0075,
                ' which K* then reads.
                Dim VRB As Double = krutost_SR / SBh

                ' Cross-section area of a 1 m strip of wall in cm²: 100 cm times s in cm, so s =
                ' 10 mm gives 100 cm². N in kN/m divided by it gives kN/cm², and the factor 10 in
                ' the stress lines turns kN/cm² into MPa.
                Dim nazivnik_naprezanja As Double = 100.0 * (debljina_stjenke / 10.0)

                ' kut_lezista_mod is always 0 to 3, so one branch always replaces the start value
                ' 1.0.
                Dim koef_c1 As Double = 1.0

                ' c1 by bedding index; at 180° it is 0.0833, one twelfth.
                If kut_lezista_mod = 0.0 Then
                    koef_c1 = 0.1026
                End If
                If kut_lezista_mod = 1.0 Then
                    koef_c1 = 0.0956
                End If
                If kut_lezista_mod = 2.0 Then
                    koef_c1 = 0.0891
                End If
                If kut_lezista_mod = 3.0 Then
                    koef_c1 = 0.0833
                End If

                Dim koef_c2 As Double = -0.0658
                ' K* = c1/(VRB + 0.0658) rises as the pipe gets softer relative to the bedding.
                ' Example: 60° bedding with VRB = 0.05 gives 0.1026/0.1158 ≈ 0.886.
                Dim K_zvjezdica As Double = koef_c1 / (VRB - koef_c2)

                '/* specificna tezina materijala cijevi */
                Dim tezina_materijala As Double = 9.5
                ' Pipe unit weight enters the self-weight moments and forces together with s in
                ' metres, next to γw = 10 for water.
                If mod_cijevi = 0.0 Then
                    tezina_materijala = 9.5
                End If
                If mod_cijevi = 1.0 Then
                    tezina_materijala = 13.6
                End If
                If mod_cijevi = 2.0 Then
                    tezina_materijala = 9.0
                End If
                ' γw = 10 kN/m³ is fixed, not a form input. It is used for the external water
                ' pressure and for the water-fill moments and normal forces.
                Dim gamma_vode As Double = 10.0

                ' c3 is negative for every bedding angle and moves toward zero as the bedding
                ' widens, from −0.1053 at 60° to −0.0833 at 180°.
                Dim koef_c3 As Double = 1.0

                If kut_lezista_mod = 0.0 Then
                    koef_c3 = -0.1053
                End If
                If kut_lezista_mod = 1.0 Then
                    koef_c3 = -0.0966
                End If
                If kut_lezista_mod = 2.0 Then
                    koef_c3 = -0.0893
                End If
                If kut_lezista_mod = 3.0 Then
                    koef_c3 = -0.0833
                End If

                Dim koef_c4 As Double = 0.064
                ' cv* = |c3 + 0.064·K*|. With the 60° value c3 = −0.1053 and K* = 0.886 it is
                ' |−0.1053 + 0.0567| ≈ 0.0486. Math.Abs keeps it positive once 0.064·K* exceeds
                ' |c3|, which for 60° bedding happens above K* ≈ 1.65.
                Dim cv_zvjezdica As Double = Math.Abs(koef_c3 + koef_c4 * K_zvjezdica)

                ' faktor_alfa is fixed at 1. lambda_max and faktor_ld divide by (faktor_alfa −
                ' 0.25), so the value must never be 0.25; with 1 that divisor is 0.75.
                Dim faktor_alfa As Double = 1.0
                ' VS compares ring stiffness with cv*·E2; with faktor_alfa = 1 it is SR/(cv*·E2).
                ' Example: SR = 0.036, cv* = 0.0486 and E2 = 8 give VS ≈ 0.093. VS then weights
                ' λR.
                Dim VS As Double = krutost_SR * faktor_alfa / (cv_zvjezdica * E2)

                ' λmax is 1 at zero cover and rises with h/D. With faktor_alfa = 1 it reads 1 +
                ' (h/D)/(3.5 + 2.93·E1/E4 + (h/D)·(0.62 + 2.13·E1/E4)).
                Dim lambda_max As Double = 1.0 + visina_iznad_tjemena / promjer_m / (3.5 / faktor_alfa + 2.2 * E1 / (E4 * (faktor_alfa - 0.25)) + visina_iznad_tjemena / promjer_m * (0.62 / faktor_alfa + 1.6 * E1 / (E4 * (faktor_alfa - 0.25))))

                ' With K2 = 0.4 and faktor_alfa = 1 this is 0.6/0.75 = 0.8.
                Dim faktor_ld As Double = (1.0 - koef_K2) * faktor_alfa / (faktor_alfa - 0.25)

                ' K2 = 0.4 gives 1.6/3.4 ≈ 0.47; K2 = 0.1 gives 0.4/3.1 ≈ 0.13.
                Dim faktor_hz As Double = (4.0 * koef_K2) / (3.0 + koef_K2)

                ' λR is weighted by VS. As VS grows it tends to λmax, and as VS goes to 0 it tends
                ' to faktor_hz. If VS is 0 and λmax is exactly 1, both numerator and denominator
                ' are 0.
                Dim lambda_R As Double = (lambda_max * VS + (lambda_max - 1.0) * faktor_hz * faktor_ld / (1.0 - faktor_hz)) / (VS + (lambda_max - 1.0) * faktor_ld / (1.0 - faktor_hz))
                ' Example: h = 2.1 m, D = 0.4 m, E1 = E4, K2 = 0.4 and VS = 0.093 give λmax ≈
                ' 1.252 and λR ≈ 0.62. With b = 1.2 m, b/D is 3, so the narrow formula gives λRG ≈
                ' 0.75 and λB ≈ 1.13.
                Dim omjer_b_d As Double = sirina_iskopa_u_visini_tjemena / promjer_m

                Dim lambda_RG As Double
                ' The narrow-trench line is 1 at b/D = 1 and equals λR at b/D = 4, so it joins the
                ' wide-trench branch without a step. Example: λR = 1.3 and b/D = 2 give 0.1 × 2 +
                ' 0.9 = 1.1.
                If omjer_b_d > 4.0 Then
                    lambda_RG = lambda_R
                Else
                    lambda_RG = ((lambda_R - 1.0) / 3.0) * (sirina_iskopa_u_visini_tjemena / promjer_m) + (4.0 - lambda_R) / 3.0
                End If

                ' λB = (4 − λR)/3 is 1 when λR = 1 and falls as λR grows; λR = 1.3 gives 0.9.
                Dim lambda_B As Double = (4.0 - lambda_R) / 3.0

                '/* opterecenje tla */
                Dim qh As Double = lambda_B * koef_K2 * kapa_beta * gustoca_tla * visina_iznad_tjemena
                ' Soil load only, with the unit weight in kN/m³ times the cover in m giving kN/m².
                ' qv and qh both use the slope-reduced κβ. Example: λRG = 1.2, κβ = 0.692, h = 2.1
                ' m and γ = 20 give qv ≈ 34.9 kN/m².
                Dim qv As Double = lambda_RG * kapa_beta * visina_iznad_tjemena * gustoca_tla

                '/* prometno opterecenje */
                Dim opterecenje_kotaca As Double = 20.0
                ' Wheel load by class: 12 t → 20, 26 and 39 t → 65, 60 t → 100.
                If tezina_vozila_mod = 0.0 Then
                    opterecenje_kotaca = 20.0
                End If
                If tezina_vozila_mod = 1.0 Then
                    opterecenje_kotaca = 65.0
                End If
                If tezina_vozila_mod = 2.0 Then
                    opterecenje_kotaca = 65.0
                End If
                If tezina_vozila_mod = 3.0 Then
                    opterecenje_kotaca = 100.0
                End If

                ' Regular traffic uses 1.5, 1.4, 1.4, 1.2 and irregular traffic 1.85, 1.75, 1.75,
                ' 1.5. Example: 26 t on irregular traffic gives pV = 65 × koef_prometa × 1.75.
                Dim udarni_koeficijent As Double = 1.5
                If prometne_okolnosti_mod = 0.0 Then
                    If tezina_vozila_mod = 0.0 Then
                        udarni_koeficijent = 1.5
                    End If
                    If tezina_vozila_mod = 1.0 Then
                        udarni_koeficijent = 1.4
                    End If
                    If tezina_vozila_mod = 2.0 Then
                        udarni_koeficijent = 1.4
                    End If
                    If tezina_vozila_mod = 3.0 Then
                        udarni_koeficijent = 1.2
                    End If
                Else
                    If tezina_vozila_mod = 0.0 Then
                        udarni_koeficijent = 1.85
                    End If
                    If tezina_vozila_mod = 1.0 Then
                        udarni_koeficijent = 1.75
                    End If
                    If tezina_vozila_mod = 2.0 Then
                        udarni_koeficijent = 1.75
                    End If
                    If tezina_vozila_mod = 3.0 Then
                        udarni_koeficijent = 1.5
                    End If
                End If

                ' Example: 12 t on regular traffic with koef_prometa = 0.5 gives pV = 20 × 0.5 ×
                ' 1.5 = 15 kN/m².
                Dim pV As Double = opterecenje_kotaca * koef_prometa * udarni_koeficijent
                ' pV is overwritten after koef_prometa has been evaluated, so with traffic off
                ' nothing from that expression reaches qv_ukupno, even a NaN.
                If uvjet_bez_prometa Then
                    pV = 0.0
                End If

                ' qv_ukupno feeds the deflection, the qv moments and the side normal force. The
                ' sheet's qv row shows only the soil part; pV has its own row.
                Dim qv_ukupno As Double = pV + qv
                ' qh* takes the soil load qv, not qv_ukupno, so traffic does not raise the bedding
                ' reaction. Its sign follows qv − qh.
                Dim qh_zvjezdica As Double = K_zvjezdica * (qv - qh)

                '/* deformacija cijevi */
                Dim deformacija_dv As Double = cv_zvjezdica * (qv_ukupno - qh) * 2.0 * srednji_radijus / (krutost_SR * 1000.0)
                ' ΔDv in metres is cv*·(qv_ukupno − qh)·2·rm / (SR·1000); the factor 1000 turns SR
                ' from MPa into kN/m² so that it matches the loads. In the percentage 2·rm
                ' cancels, leaving δv = cv*·(qv_ukupno − qh)/(SR·1000)·100. Example: cv* = 0.0486,
                ' difference 30 kN/m² and SR = 0.036 give 4.05 %. The sheet multiplies ΔDv by 1000
                ' to show it in mm.
                Dim deformacija_postotak As Double = deformacija_dv * 100.0 / (2.0 * srednji_radijus)

                '/* stabilnost (izvijanje) */
                Dim sigurnost_izvijanja_tlo As Double = 2 * ct_sqrt(krutost_SR * SBh) / (qv_ukupno / 1000.0)
                Dim omjer_rm_s As Double = srednji_radijus / (debljina_stjenke / 1000.0)
                Dim alfa_d As Double = ct_get_alphad(VRB, omjer_rm_s)

                ' 2.0 is printed as the required η in both columns. The sheet fails a column when
                ' its smallest η is below it.
                Dim potrebna_sigurnost As Double = 2.0

                ' Outer radius in metres. It is the water head added to hw and the outer radius in
                ' both thick-ring pressure terms.
                Dim vanjski_radijus As Double = promjer_m / 2.0
                ' ri is measured from the outer diameter minus two walls; a solid-wall rm lies s/2
                ' further out. For a corrugated pipe rm is D/2 while ri still uses the 5 mm
                ' default.
                Dim unutarnji_radijus As Double = (promjer_m - 2.0 * debljina_stjenke / 1000.0) / 2.0

                ' Local copies let the no-water option zero these values without touching the
                ' form. The sheet prints the form values, and only when the option is off.
                Dim visina_vode As Double = visina_podzemne_vode
                Dim tlak_u_cijevi As Double = unutarnji_tlak
                ' The no-water option zeroes both the groundwater height and the internal
                ' pressure.
                If uvjet_bez_vode Then
                    visina_vode = 0.0
                    tlak_u_cijevi = 0.0
                End If

                ' External water pressure is γw·(hw + ra) in kN/m². hw = 1.5 m and ra = 0.2 m give
                ' 17 kN/m². With the no-water option hw is 0 but the ra part remains, 2 kN/m² for
                ' a 400 mm pipe.
                Dim tlak_vode As Double = gamma_vode * (visina_vode + vanjski_radijus)
                Dim sigurnost_izvijanja_voda As Double = alfa_d * krutost_SR / (tlak_vode / 1000.0)
                Dim sigurnost_izvijanja As Double = 1.0 / (1.0 / sigurnost_izvijanja_tlo + 1.0 / sigurnost_izvijanja_voda)

                ' Curved-wall factors 1 ± s/(3·rm). s = 10 mm and rm = 0.195 m give 1.017 for the
                ' inner fibre and 0.983 for the outer.
                Dim faktor_unutra As Double = 1.0 + 1.0 / 3.0 * (debljina_stjenke / 1000.0 / srednji_radijus)
                Dim faktor_vani As Double = 1.0 - 1.0 / 3.0 * (debljina_stjenke / 1000.0 / srednji_radijus)

                ' 1 bar is 100 kPa, which puts the internal pressure in the same kN/m² unit as the
                ' water and soil pressures.
                Dim tlak_u_cijevi_kPa As Double = tlak_u_cijevi * 100.0
                ' Section modulus of a 1 m strip in cm³: 100·(s in cm)²/6, so s = 10 mm gives
                ' 16.67 cm³. M·100 turns kNm/m into kNcm, so M·100/W is in kN/cm² and the factor
                ' 10 makes MPa.
                Dim moment_otpora As Double = 100.0 * ct_sqr(debljina_stjenke / 10.0) / 6.0

                '/* momenti savijanja */

                Dim M_qv_vrh As Double = 0.0
                ' The zero start values are never used, because kut_lezista_mod always matches one
                ' of the four branches that follow.
                Dim M_qv_dno As Double = 0.0
                Dim M_qv_strana As Double = 0.0

                ' Moment coefficients times q times rm² give kNm/m, picked by bedding index. A
                ' positive moment raises the inner-fibre stress in the stress branches. At 180°
                ' bedding, crown, side and invert all use ±0.25.
                If kut_lezista_mod = 0.0 Then
                    ' Example: 60° bedding, qv_ukupno = 50 kN/m² and rm = 0.195 m give 0.286 × 50
                    ' × 0.038 ≈ 0.544 kNm/m at the crown.
                    M_qv_vrh = 0.286 * qv_ukupno * ct_sqr(srednji_radijus)
                End If
                If kut_lezista_mod = 1.0 Then
                    M_qv_vrh = 0.274 * qv_ukupno * ct_sqr(srednji_radijus)
                End If
                If kut_lezista_mod = 2.0 Then
                    M_qv_vrh = 0.261 * qv_ukupno * ct_sqr(srednji_radijus)
                End If
                If kut_lezista_mod = 3.0 Then
                    M_qv_vrh = 0.25 * qv_ukupno * ct_sqr(srednji_radijus)
                End If

                If kut_lezista_mod = 0.0 Then
                    ' The side coefficient is negative for every bedding, so under vertical load
                    ' the side moment has the opposite sign to crown and invert.
                    M_qv_strana = -0.293 * qv_ukupno * ct_sqr(srednji_radijus)
                End If
                If kut_lezista_mod = 1.0 Then
                    M_qv_strana = -0.279 * qv_ukupno * ct_sqr(srednji_radijus)
                End If
                If kut_lezista_mod = 2.0 Then
                    M_qv_strana = -0.265 * qv_ukupno * ct_sqr(srednji_radijus)
                End If
                If kut_lezista_mod = 3.0 Then
                    M_qv_strana = -0.25 * qv_ukupno * ct_sqr(srednji_radijus)
                End If

                If kut_lezista_mod = 0.0 Then
                    ' The invert coefficient falls as the bedding widens, from 0.377 at 60° to
                    ' 0.25 at 180°, where it equals the crown value.
                    M_qv_dno = 0.377 * qv_ukupno * ct_sqr(srednji_radijus)
                End If
                If kut_lezista_mod = 1.0 Then
                    M_qv_dno = 0.314 * qv_ukupno * ct_sqr(srednji_radijus)
                End If
                If kut_lezista_mod = 2.0 Then
                    M_qv_dno = 0.275 * qv_ukupno * ct_sqr(srednji_radijus)
                End If
                If kut_lezista_mod = 3.0 Then
                    M_qv_dno = 0.25 * qv_ukupno * ct_sqr(srednji_radijus)
                End If

                ' The qh moments do not depend on bedding angle. They have the opposite sign to
                ' the 180° qv moments, so at that bedding equal qv and qh cancel at every point.
                Dim M_qh_vrh As Double = -0.25 * qh * ct_sqr(srednji_radijus)
                Dim M_qh_strana As Double = 0.25 * qh * ct_sqr(srednji_radijus)
                Dim M_qh_dno As Double = -0.25 * qh * ct_sqr(srednji_radijus)

                ' The bedding-reaction moments use −0.181 at crown and invert and +0.208 at the
                ' side, scaled by qh*, which can be negative.
                Dim M_qhs_vrh As Double = -0.181 * qh_zvjezdica * ct_sqr(srednji_radijus)
                Dim M_qhs_strana As Double = 0.208 * qh_zvjezdica * ct_sqr(srednji_radijus)
                Dim M_qhs_dno As Double = -0.181 * qh_zvjezdica * ct_sqr(srednji_radijus)

                ' Both groups start at 0 and are then filled by exactly one of the four bedding
                ' branches below.
                Dim M_g_vrh As Double = 0.0
                Dim M_g_strana As Double = 0.0
                Dim M_g_dno As Double = 0.0

                Dim M_w_vrh As Double = 0.0
                Dim M_w_strana As Double = 0.0
                Dim M_w_dno As Double = 0.0


                ' Self-weight moments scale with unit weight × s (in m) × rm², water-fill moments
                ' with γw × rm³. Neither depends on the water option or on hw, so both are always
                ' added.
                If kut_lezista_mod = 0.0 Then
                    ' Example at 60°: HDPE (9.5) with s = 10 mm and rm = 0.195 m gives 0.459 × 9.5
                    ' × 0.01 × 0.038 ≈ 0.0017 kNm/m, small next to the 0.544 soil moment of the
                    ' earlier example.
                    M_g_vrh = 0.459 * tezina_materijala * (debljina_stjenke / 1000.0) * ct_sqr(srednji_radijus)
                    M_g_strana = -0.529 * tezina_materijala * (debljina_stjenke / 1000.0) * ct_sqr(srednji_radijus)
                    M_g_dno = 0.84 * tezina_materijala * (debljina_stjenke / 1000.0) * ct_sqr(srednji_radijus)

                    ' rm is cubed here: rm = 0.195 m gives 0.00741, so the crown term is 0.229 ×
                    ' 10 × 0.00741 ≈ 0.017 kNm/m.
                    M_w_vrh = 0.229 * gamma_vode * Math.Pow(srednji_radijus, 3.0)
                    M_w_strana = -0.264 * gamma_vode * Math.Pow(srednji_radijus, 3.0)
                    M_w_dno = 0.42 * gamma_vode * Math.Pow(srednji_radijus, 3.0)

                End If
                If kut_lezista_mod = 1.0 Then
                    M_g_vrh = 0.419 * tezina_materijala * (debljina_stjenke / 1000.0) * ct_sqr(srednji_radijus)
                    M_g_strana = -0.485 * tezina_materijala * (debljina_stjenke / 1000.0) * ct_sqr(srednji_radijus)
                    M_g_dno = 0.642 * tezina_materijala * (debljina_stjenke / 1000.0) * ct_sqr(srednji_radijus)

                    M_w_vrh = 0.21 * gamma_vode * Math.Pow(srednji_radijus, 3.0)
                    M_w_strana = -0.243 * gamma_vode * Math.Pow(srednji_radijus, 3.0)
                    M_w_dno = 0.321 * gamma_vode * Math.Pow(srednji_radijus, 3.0)

                End If
                If kut_lezista_mod = 2.0 Then
                    M_g_vrh = 0.381 * tezina_materijala * (debljina_stjenke / 1000.0) * ct_sqr(srednji_radijus)
                    M_g_strana = -0.44 * tezina_materijala * (debljina_stjenke / 1000.0) * ct_sqr(srednji_radijus)
                    M_g_dno = 0.52 * tezina_materijala * (debljina_stjenke / 1000.0) * ct_sqr(srednji_radijus)

                    M_w_vrh = 0.19 * gamma_vode * Math.Pow(srednji_radijus, 3.0)
                    M_w_strana = -0.22 * gamma_vode * Math.Pow(srednji_radijus, 3.0)
                    M_w_dno = 0.26 * gamma_vode * Math.Pow(srednji_radijus, 3.0)

                End If
                If kut_lezista_mod = 3.0 Then
                    M_g_vrh = 0.345 * tezina_materijala * (debljina_stjenke / 1000.0) * ct_sqr(srednji_radijus)
                    M_g_strana = -0.393 * tezina_materijala * (debljina_stjenke / 1000.0) * ct_sqr(srednji_radijus)
                    M_g_dno = 0.411 * tezina_materijala * (debljina_stjenke / 1000.0) * ct_sqr(srednji_radijus)

                    M_w_vrh = 0.172 * gamma_vode * Math.Pow(srednji_radijus, 3.0)
                    M_w_strana = -0.196 * gamma_vode * Math.Pow(srednji_radijus, 3.0)
                    M_w_dno = 0.22 * gamma_vode * Math.Pow(srednji_radijus, 3.0)

                End If

                ' M_tlak works on the net pressure, internal minus external water, with the
                ' thick-ring term ln(ra/ri). It adds the same value at crown, side and invert, and
                ' it is zero when internal pressure equals external water pressure.
                Dim M_tlak As Double = (tlak_u_cijevi_kPa - tlak_vode) * unutarnji_radijus * vanjski_radijus * (0.5 - unutarnji_radijus * vanjski_radijus / (ct_sqr(vanjski_radijus) - ct_sqr(unutarnji_radijus)) * Math.Log(vanjski_radijus / unutarnji_radijus))

                ' Each point's total moment is the sum of soil, lateral soil, bedding reaction,
                ' self-weight, water fill and pressure parts; the normal forces below are summed
                ' the same way.
                Dim M_vrh As Double = M_qv_vrh + M_qh_vrh + M_qhs_vrh + M_g_vrh + M_w_vrh + M_tlak
                Dim M_strana As Double = M_qv_strana + M_qh_strana + M_qhs_strana + M_g_strana + M_w_strana + M_tlak
                Dim M_dno As Double = M_qv_dno + M_qh_dno + M_qhs_dno + M_g_dno + M_w_dno + M_tlak

                '/* normalne sile */

                Dim N_qv_vrh As Double = 0.0

                ' The qv normal force at crown and invert falls with bedding angle, from
                ' 0.08·qv·rm at 60° to 0 at 180°. At 180° only the side keeps a qv normal force.
                If kut_lezista_mod = 0.0 Then
                    N_qv_vrh = 0.08 * qv_ukupno * srednji_radijus
                End If
                If kut_lezista_mod = 1.0 Then
                    N_qv_vrh = 0.053 * qv_ukupno * srednji_radijus
                End If
                If kut_lezista_mod = 2.0 Then
                    N_qv_vrh = 0.027 * qv_ukupno * srednji_radijus
                End If
                If kut_lezista_mod = 3.0 Then
                    N_qv_vrh = 0
                End If

                ' The side normal force under vertical load is −qv_ukupno·rm, compression, and
                ' does not depend on bedding angle.
                Dim N_qv_strana As Double = -1.0 * qv_ukupno * srednji_radijus
                Dim N_qv_dno As Double = 0.0

                If kut_lezista_mod = 0.0 Then
                    N_qv_dno = 0.08 * qv_ukupno * srednji_radijus
                End If
                If kut_lezista_mod = 1.0 Then
                    N_qv_dno = 0.053 * qv_ukupno * srednji_radijus
                End If
                If kut_lezista_mod = 2.0 Then
                    N_qv_dno = 0.027 * qv_ukupno * srednji_radijus
                End If
                If kut_lezista_mod = 3.0 Then
                    N_qv_dno = 0
                End If

                ' Lateral soil gives compression −qh·rm at crown and invert and none at the side;
                ' the bedding reaction follows the same pattern with factor 0.577.
                Dim N_qh_vrh As Double = -1.0 * qh * srednji_radijus
                Dim N_qh_strana As Double = 0.0
                Dim N_qh_dno As Double = -1.0 * qh * srednji_radijus

                Dim N_qhs_vrh As Double = -0.577 * qh_zvjezdica * srednji_radijus
                Dim N_qhs_strana As Double = 0.0
                Dim N_qhs_dno As Double = -0.577 * qh_zvjezdica * srednji_radijus

                Dim N_g_vrh As Double = 0.0

                If kut_lezista_mod = 0.0 Then
                    ' Self-weight normal forces scale with unit weight × s × rm, one power of rm
                    ' less than the self-weight moments. Crown and invert share the same
                    ' coefficients.
                    N_g_vrh = 0.417 * tezina_materijala * (debljina_stjenke / 1000.0) * srednji_radijus
                End If
                If kut_lezista_mod = 1.0 Then
                    N_g_vrh = 0.333 * tezina_materijala * (debljina_stjenke / 1000.0) * srednji_radijus
                End If
                If kut_lezista_mod = 2.0 Then
                    N_g_vrh = 0.25 * tezina_materijala * (debljina_stjenke / 1000.0) * srednji_radijus
                End If
                If kut_lezista_mod = 3.0 Then
                    N_g_vrh = 0.167 * tezina_materijala * (debljina_stjenke / 1000.0) * srednji_radijus
                End If

                ' −1.571 is −π/2 to three decimals, for any bedding angle.
                Dim N_g_strana As Double = -1.571 * tezina_materijala * (debljina_stjenke / 1000.0) * srednji_radijus
                Dim N_g_dno As Double = 0.0

                If kut_lezista_mod = 0.0 Then
                    N_g_dno = 0.417 * tezina_materijala * (debljina_stjenke / 1000.0) * srednji_radijus
                End If
                If kut_lezista_mod = 1.0 Then
                    N_g_dno = 0.333 * tezina_materijala * (debljina_stjenke / 1000.0) * srednji_radijus
                End If
                If kut_lezista_mod = 2.0 Then
                    N_g_dno = 0.25 * tezina_materijala * (debljina_stjenke / 1000.0) * srednji_radijus
                End If
                If kut_lezista_mod = 3.0 Then
                    N_g_dno = 0.167 * tezina_materijala * (debljina_stjenke / 1000.0) * srednji_radijus
                End If

                ' Water-fill normal forces scale with γw × rm². For each bedding, the crown and
                ' invert coefficients add up to 2.0, for example 0.708 + 1.292 at 60°.
                Dim N_w_vrh As Double = 0.0

                If kut_lezista_mod = 0.0 Then
                    N_w_vrh = 0.708 * gamma_vode * ct_sqr(srednji_radijus)
                End If
                If kut_lezista_mod = 1.0 Then
                    N_w_vrh = 0.667 * gamma_vode * ct_sqr(srednji_radijus)
                End If
                If kut_lezista_mod = 2.0 Then
                    N_w_vrh = 0.625 * gamma_vode * ct_sqr(srednji_radijus)
                End If
                If kut_lezista_mod = 3.0 Then
                    N_w_vrh = 0.583 * gamma_vode * ct_sqr(srednji_radijus)
                End If

                ' The side water-fill force 0.215·γw·rm² is the same for every bedding angle.
                Dim N_w_strana As Double = 0.215 * gamma_vode * ct_sqr(srednji_radijus)

                Dim N_w_dno As Double = 0.0

                If kut_lezista_mod = 0.0 Then
                    ' Example: at 60° bedding with rm = 0.195 m the invert value is 1.292 × 10 ×
                    ' 0.038 ≈ 0.49 kN/m.
                    N_w_dno = 1.292 * gamma_vode * ct_sqr(srednji_radijus)
                End If
                If kut_lezista_mod = 1.0 Then
                    N_w_dno = 1.333 * gamma_vode * ct_sqr(srednji_radijus)
                End If
                If kut_lezista_mod = 2.0 Then
                    N_w_dno = 1.375 * gamma_vode * ct_sqr(srednji_radijus)
                End If
                If kut_lezista_mod = 3.0 Then
                    N_w_dno = 1.417 * gamma_vode * ct_sqr(srednji_radijus)
                End If

                ' Hoop force from pressure is p_i·ri − p_w·ra. Example: 1 bar (100 kPa) with ri =
                ' 0.19 m, against 17 kN/m² with ra = 0.2 m, gives 19 − 3.4 = 15.6 kN/m of tension.
                Dim N_tlak As Double = tlak_u_cijevi_kPa * unutarnji_radijus - tlak_vode * vanjski_radijus

                ' These sums are in kN/m and enter the stresses only through the N/A term. A
                ' positive total is tension, a negative one compression.
                Dim N_vrh As Double = N_qv_vrh + N_qh_vrh + N_qhs_vrh + N_g_vrh + N_w_vrh + N_tlak
                Dim N_strana As Double = N_qv_strana + N_qh_strana + N_qhs_strana + N_g_strana + N_w_strana + N_tlak
                Dim N_dno As Double = N_qv_dno + N_qh_dno + N_qhs_dno + N_g_dno + N_w_dno + N_tlak

                '/* naprezanja - unutarnja vlakna */

                Dim sigma_vrh_unutra As Double = 0.0
                ' The sign branches give inner = N/A + |M|·k/W and outer = N/A − |M|·k'/W. For M ≥
                ' 0, k is faktor_unutra and k' is faktor_vani; for M < 0 they swap. As long as s <
                ' 3·rm both factors are positive, so the inner value is never below the outer one,
                ' and only the inner values go to the sheet. Example: N = −20 kN/m, M = 0.5 kNm/m,
                ' A = 100 cm², W = 16.67 cm³, k = 1.017 gives 10 × (−0.2 + 50 × 1.017 / 16.67) ≈
                ' 28.5 MPa.
                If M_vrh >= 0 Then
                    sigma_vrh_unutra = 10.0 * (N_vrh / nazivnik_naprezanja + M_vrh * 100.0 * faktor_unutra / moment_otpora)
                Else
                    sigma_vrh_unutra = 10.0 * (N_vrh / nazivnik_naprezanja - M_vrh * 100.0 * faktor_vani / moment_otpora)
                End If

                Dim sigma_strana_unutra As Double = 0.0
                If M_strana >= 0 Then
                    sigma_strana_unutra = 10.0 * (N_strana / nazivnik_naprezanja + M_strana * 100.0 * faktor_unutra / moment_otpora)
                Else
                    sigma_strana_unutra = 10.0 * (N_strana / nazivnik_naprezanja - M_strana * 100.0 * faktor_vani / moment_otpora)
                End If

                Dim sigma_dno_unutra As Double = 0.0
                If M_dno >= 0 Then
                    sigma_dno_unutra = 10.0 * (N_dno / nazivnik_naprezanja + M_dno * 100.0 * faktor_unutra / moment_otpora)
                Else
                    sigma_dno_unutra = 10.0 * (N_dno / nazivnik_naprezanja - M_dno * 100.0 * faktor_vani / moment_otpora)
                End If

                '/* naprezanja - vanjska vlakna */

                Dim sigma_vrh_vani As Double = 0.0
                If M_vrh >= 0 Then
                    sigma_vrh_vani = 10.0 * (N_vrh / nazivnik_naprezanja - M_vrh * 100.0 * faktor_vani / moment_otpora)
                Else
                    sigma_vrh_vani = 10.0 * (N_vrh / nazivnik_naprezanja + M_vrh * 100.0 * faktor_unutra / moment_otpora)
                End If

                Dim sigma_strana_vani As Double = 0.0
                If M_strana >= 0 Then
                    sigma_strana_vani = 10.0 * (N_strana / nazivnik_naprezanja - M_strana * 100.0 * faktor_vani / moment_otpora)
                Else
                    sigma_strana_vani = 10.0 * (N_strana / nazivnik_naprezanja + M_strana * 100.0 * faktor_unutra / moment_otpora)
                End If

                Dim sigma_dno_vani As Double = 0.0
                If M_dno >= 0 Then
                    sigma_dno_vani = 10.0 * (N_dno / nazivnik_naprezanja - M_dno * 100.0 * faktor_vani / moment_otpora)
                Else
                    sigma_dno_vani = 10.0 * (N_dno / nazivnik_naprezanja + M_dno * 100.0 * faktor_unutra / moment_otpora)
                End If

                '/* faktori sigurnosti */

                Dim eta_vrh As Double = cvrstoca_materijala / sigma_vrh_unutra
                ' η keeps the sign of σ, so a negative σ gives a negative η, and σ of zero gives
                ' infinity rather than an error. Example: strength 50 with σ = 28.5 gives η ≈
                ' 1.75, which is below the required 2.0.
                Dim eta_strana As Double = cvrstoca_materijala / sigma_strana_unutra
                Dim eta_dno As Double = cvrstoca_materijala / sigma_dno_unutra
                Dim eta_vrh_vani As Double = Math.Abs(cvrstoca_materijala / sigma_vrh_vani)
                Dim eta_strana_vani As Double = Math.Abs(cvrstoca_materijala / sigma_strana_vani)
                Dim eta_dno_vani As Double = Math.Abs(cvrstoca_materijala / sigma_dno_vani)

                ' Results are rounded to 2 decimals. The String variables receive them by implicit
                ' conversion, which formats with the current culture. The _vr doubles hold the
                ' same rounded values for the checks on the sheet. For a corrugated pipe the
                ' stress and η strings stay empty and the _vr values stay 0; the sheet draws that
                ' part only for solid walls.
                If ikona_faktor = 0 Then
                    qv_kratko = Math.Round(qv, 2)

                    If Not korugirana_cijev Then
                        pv_kratko = Math.Round(pV, 2)
                    End If

                    ' ΔDv comes out of the formula in metres; × 1000 gives the value printed in
                    ' the [mm] row, so 0.0079 m becomes 7.9.
                    dv_kratko = Math.Round(deformacija_dv * 1000.0, 2)
                    deformacija_kratko = Math.Round(deformacija_postotak, 2)
                    ' The 5 % check reads this rounded value, so 4.996 % becomes 5.00 and is shown
                    ' as "≥ 5%".
                    deformacija_kratko_vr = Math.Round(deformacija_postotak, 2)

                    If Not korugirana_cijev Then
                        sigma_vrh_kratko = Math.Round(sigma_vrh_unutra, 2)
                        sigma_strana_kratko = Math.Round(sigma_strana_unutra, 2)
                        sigma_dno_kratko = Math.Round(sigma_dno_unutra, 2)
                        sigma_vrh_kratko_vr = Math.Round(sigma_vrh_unutra, 2)
                        sigma_strana_kratko_vr = Math.Round(sigma_strana_unutra, 2)
                        sigma_dno_kratko_vr = Math.Round(sigma_dno_unutra, 2)
                        ' Strength depends only on material and pass. It is copied into the
                        ' results so that the sheet can print it in the stress block and compare
                        ' the largest stress against it.
                        cvrstoca_kratko = Math.Round(cvrstoca_materijala, 2)
                        cvrstoca_kratko_vr = Math.Round(cvrstoca_materijala, 2)
                        eta_vrh_kratko = Math.Round(eta_vrh, 2)
                        eta_strana_kratko = Math.Round(eta_strana, 2)
                        eta_dno_kratko = Math.Round(eta_dno, 2)
                        eta_vrh_kratko_vr = Math.Round(eta_vrh, 2)
                        eta_strana_kratko_vr = Math.Round(eta_strana, 2)
                        eta_dno_kratko_vr = Math.Round(eta_dno, 2)
                        ' The required η is the same constant 2.0 in both passes. It is stored per
                        ' pass only so that it is printed and compared like the computed η values.
                        eta_potrebno_kratko = Math.Round(potrebna_sigurnost, 2)
                        eta_potrebno_kratko_vr = Math.Round(potrebna_sigurnost, 2)
                    End If

                Else

                    ' Pass 1 stores the long-term results with the same conversions as pass 0, so
                    ' ΔDv again goes to millimetres and every value is rounded to 2 decimals.
                    qv_dugo = Math.Round(qv, 2)

                    If Not korugirana_cijev Then
                        pv_dugo = Math.Round(pV, 2)
                    End If

                    dv_dugo = Math.Round(deformacija_dv * 1000.0, 2)
                    deformacija_dugo = Math.Round(deformacija_postotak, 2)
                    deformacija_dugo_vr = Math.Round(deformacija_postotak, 2)

                    If Not korugirana_cijev Then
                        sigma_vrh_dugo = Math.Round(sigma_vrh_unutra, 2)
                        sigma_strana_dugo = Math.Round(sigma_strana_unutra, 2)
                        sigma_dno_dugo = Math.Round(sigma_dno_unutra, 2)
                        sigma_vrh_dugo_vr = Math.Round(sigma_vrh_unutra, 2)
                        sigma_strana_dugo_vr = Math.Round(sigma_strana_unutra, 2)
                        sigma_dno_dugo_vr = Math.Round(sigma_dno_unutra, 2)
                        cvrstoca_dugo = Math.Round(cvrstoca_materijala, 2)
                        cvrstoca_dugo_vr = Math.Round(cvrstoca_materijala, 2)
                        eta_vrh_dugo = Math.Round(eta_vrh, 2)
                        eta_strana_dugo = Math.Round(eta_strana, 2)
                        eta_dno_dugo = Math.Round(eta_dno, 2)
                        eta_vrh_dugo_vr = Math.Round(eta_vrh, 2)
                        eta_strana_dugo_vr = Math.Round(eta_strana, 2)
                        eta_dno_dugo_vr = Math.Round(eta_dno, 2)
                        eta_potrebno_dugo = Math.Round(potrebna_sigurnost, 2)
                        eta_potrebno_dugo_vr = Math.Round(potrebna_sigurnost, 2)
                    End If

                End If


            Next

            '////////////////////////////////////////////////// okvir lista /////////////////////////////////////////////////////////////////

            Dim Tocka_PLOCA_2 As Point3d = CType(PolarPoint(Tocka_PLOCA_1, 0, 29.7), Point3d)

            ' The outer frame is 29.7 × 21, the size of A4 landscape in centimetres; each sheet
            ' starts 29.7 further right.
            adb_line = New Teigha.DatabaseServices.Line(Tocka_PLOCA_1, Tocka_PLOCA_2)
            ' SetDatabaseDefaults gives the line the drawing's current layer, colour and linetype.
            ' The frame lines keep those defaults, while the table lines later set colour 50.
            adb_line.SetDatabaseDefaults(acCurDb)
            adb_line.Visible = True
            ' The entity is appended to model space first and then registered with tr, so it is
            ' committed or discarded together with the rest of the sheet.
            btr.AppendEntity(adb_line)
            tr.AddNewlyCreatedDBObject(adb_line, True)

            ' 4.71238898 is 3π/2 radians. With 0 as the horizontal direction it steps straight
            ' down, and every vertical step below uses it.
            Dim Tocka_PLOCA_3 As Point3d = CType(PolarPoint(Tocka_PLOCA_1, 4.71238898, 21), Point3d)

            ' Left edge of the outer frame, running 21 down from the top-left corner.
            adb_line = New Teigha.DatabaseServices.Line(Tocka_PLOCA_1, Tocka_PLOCA_3)
            adb_line.SetDatabaseDefaults(acCurDb)
            adb_line.Visible = True
            btr.AppendEntity(adb_line)
            tr.AddNewlyCreatedDBObject(adb_line, True)

            ' The bottom-right corner is 29.7 to the right of the bottom-left one.
            Dim Tocka_PLOCA_4 As Point3d = CType(PolarPoint(Tocka_PLOCA_3, 0, 29.7), Point3d)

            ' Bottom edge of the outer frame.
            adb_line = New Teigha.DatabaseServices.Line(Tocka_PLOCA_4, Tocka_PLOCA_3)
            adb_line.SetDatabaseDefaults(acCurDb)
            adb_line.Visible = True
            btr.AppendEntity(adb_line)
            tr.AddNewlyCreatedDBObject(adb_line, True)
            ' Right edge, which closes the outer rectangle.
            adb_line = New Teigha.DatabaseServices.Line(Tocka_PLOCA_4, Tocka_PLOCA_2)
            adb_line.SetDatabaseDefaults(acCurDb)
            adb_line.Visible = True
            btr.AppendEntity(adb_line)
            tr.AddNewlyCreatedDBObject(adb_line, True)


            ' The inner frame starts 0.5 in and 2.5 down, is 28.7 wide and 18 tall, so it ends 0.5
            ' from the right and bottom edges (2.5 + 18 = 20.5 of 21).
            Dim tocka_prekida_1 As New Point3d(Tocka_PLOCA_1.X + 0.5, Tocka_PLOCA_1.Y - 2.5, 0)
            ' Top edge of the inner frame, 28.7 long.
            Dim tocka_prekida_2 As Point3d = CType(PolarPoint(tocka_prekida_1, 0, 28.7), Point3d)

            adb_line = New Teigha.DatabaseServices.Line(tocka_prekida_1, tocka_prekida_2)
            adb_line.SetDatabaseDefaults(acCurDb)
            adb_line.Visible = True
            btr.AppendEntity(adb_line)
            tr.AddNewlyCreatedDBObject(adb_line, True)

            ' Left edge of the inner frame, 18 down.
            Dim tocka_prekida_3 As Point3d = CType(PolarPoint(tocka_prekida_1, 4.71238898, 18), Point3d)

            adb_line = New Teigha.DatabaseServices.Line(tocka_prekida_1, tocka_prekida_3)
            adb_line.SetDatabaseDefaults(acCurDb)
            adb_line.Visible = True
            btr.AppendEntity(adb_line)
            tr.AddNewlyCreatedDBObject(adb_line, True)

            Dim tocka_prekida_4 As Point3d = CType(PolarPoint(tocka_prekida_3, 0, 28.7), Point3d)

            ' Bottom edge of the inner frame; the footer texts below are aligned to this line.
            adb_line = New Teigha.DatabaseServices.Line(tocka_prekida_4, tocka_prekida_3)
            adb_line.SetDatabaseDefaults(acCurDb)
            adb_line.Visible = True
            btr.AppendEntity(adb_line)
            tr.AddNewlyCreatedDBObject(adb_line, True)
            ' Right edge, which closes the inner frame.
            adb_line = New Teigha.DatabaseServices.Line(tocka_prekida_4, tocka_prekida_2)
            adb_line.SetDatabaseDefaults(acCurDb)
            adb_line.Visible = True
            btr.AppendEntity(adb_line)
            tr.AddNewlyCreatedDBObject(adb_line, True)

            ' Footer texts are bottom-aligned on the inner frame's lower edge: title centred at
            ' 14.25, page number right-aligned at 28, format note at 1.
            Dim tocka_naslova As Point3d = CType(PolarPoint(tocka_prekida_3, 0, 14.25), Point3d)

            ' Footer texts use height 0.2 and width factor 0.8, the same size as the table texts;
            ' the two headings use 0.3.
            Dim db_Text_12 As New DBText
            db_Text_12.SetDatabaseDefaults(acCurDb)
            db_Text_12.HorizontalMode = TextHorizontalMode.TextCenter
            db_Text_12.VerticalMode = TextVerticalMode.TextBottom
            db_Text_12.AlignmentPoint = tocka_naslova
            db_Text_12.Height = 0.2
            db_Text_12.WidthFactor = 0.8
            db_Text_12.TextString = "ElneVo - Statički proračun cijevi"
            btr.AppendEntity(db_Text_12)
            tr.AddNewlyCreatedDBObject(db_Text_12, True)

            Dim tocka_stranice As Point3d = CType(PolarPoint(tocka_prekida_3, 0, 28), Point3d)

            ' The page number is right-aligned, so it grows leftward from its point as the count
            ' gets longer.
            Dim db_Text_13 As New DBText
            db_Text_13.SetDatabaseDefaults(acCurDb)
            db_Text_13.HorizontalMode = TextHorizontalMode.TextRight
            db_Text_13.VerticalMode = TextVerticalMode.TextBottom
            db_Text_13.AlignmentPoint = tocka_stranice
            db_Text_13.Height = 0.2
            db_Text_13.WidthFactor = 0.8

            ' broj_lista is zero-based and is printed one-based; broj_zaglavlja_PUBLIC is the
            ' total count.
            Dim LISTA As Double = broj_lista + 1

            ' Example: broj_lista 0 with three sections prints "Stranica 1 / 3". LISTA is a
            ' whole-valued Double, so it prints without decimals.
            db_Text_13.TextString = "Stranica " & LISTA & " / " & broj_zaglavlja_PUBLIC
            btr.AppendEntity(db_Text_13)
            tr.AddNewlyCreatedDBObject(db_Text_13, True)


            Dim tocka_formata As Point3d = CType(PolarPoint(tocka_prekida_3, 0, 1), Point3d)

            ' Unlike the other footer texts, this one is left-aligned, so it starts at its point
            ' and runs right.
            Dim db_Text_14 As New DBText
            db_Text_14.SetDatabaseDefaults(acCurDb)
            db_Text_14.HorizontalMode = TextHorizontalMode.TextLeft
            db_Text_14.VerticalMode = TextVerticalMode.TextBottom
            db_Text_14.AlignmentPoint = tocka_formata
            db_Text_14.Height = 0.2
            db_Text_14.WidthFactor = 0.8
            db_Text_14.TextString = "Format A4"
            btr.AppendEntity(db_Text_14)
            tr.AddNewlyCreatedDBObject(db_Text_14, True)

            '//////////////////////////////////////////////// definiranje ulaznih varijabli ///////////////////////////////////////////////////////////////////////////////


            Dim TEXT_ULAZNI_PODACI_TOCKA As New Point3d(Tocka_PLOCA_1.X + 2, Tocka_PLOCA_1.Y - 3.85, 0)
            ' The input block fills the left half. Its heading sits at −3.85, level with the table
            ' title on the right, and the lines below step 0.8 from −5.
            Dim db_Text_1 As New DBText
            ' The input heading uses colour 1, as the results title on the right does.
            db_Text_1.SetDatabaseDefaults(acCurDb)
            db_Text_1.HorizontalMode = TextHorizontalMode.TextLeft
            db_Text_1.VerticalMode = TextVerticalMode.TextVerticalMid
            db_Text_1.AlignmentPoint = TEXT_ULAZNI_PODACI_TOCKA
            db_Text_1.Height = 0.3
            db_Text_1.WidthFactor = 0.6
            ' RO1 and RO2 are the values izracun_statike takes from the upstream and downstream
            ' manholes (their cijev_br field), so the heading names the section's end manholes.
            db_Text_1.TextString = "ULAZNI PODACI ZA STATIČKI PRORAČUN CIJEVI: DIONICA " & RO1 & " do " & RO2
            db_Text_1.ColorIndex = 1
            btr.AppendEntity(db_Text_1)
            tr.AddNewlyCreatedDBObject(db_Text_1, True)

            Dim TEXT_MATERIJAL_TOCKA As New Point3d(Tocka_PLOCA_1.X + 2, Tocka_PLOCA_1.Y - 5, 0)
            Dim db_Text1 As New DBText
            db_Text1.SetDatabaseDefaults(acCurDb)
            db_Text1.HorizontalMode = TextHorizontalMode.TextLeft
            db_Text1.VerticalMode = TextVerticalMode.TextVerticalMid
            db_Text1.AlignmentPoint = TEXT_MATERIJAL_TOCKA
            db_Text1.Height = 0.3
            db_Text1.WidthFactor = 0.8
            ' materijal_cijevi is the pipe's rbR_POZ_CIJEVI field as passed by izracun_statike.
            ' This first text is always replaced by one of the three branches below, which differ
            ' only in the suffix.
            db_Text1.TextString = "Materijal cijevi : " & materijal_cijevi

            ' The corrugated suffix appears only when the wall-thickness lookup returned 0 and the
            ' material is not "BC".
            If debljina_ovojnice = 0 Then

                ' For "BC" the suffix is left off; the results table is not drawn for "BC" either.
                If materijal_cijevi <> "BC" Then
                    db_Text1.TextString = "Materijal cijevi : " & materijal_cijevi & " - KORUGIRANA CIJEV"
                Else
                    db_Text1.TextString = "Materijal cijevi : " & materijal_cijevi
                End If

            Else
                db_Text1.TextString = "Materijal cijevi : " & materijal_cijevi

            End If

            ' Input values use colour 50, the headings colour 1 and the table's header texts
            ' colour 4.
            db_Text1.ColorIndex = 50
            btr.AppendEntity(db_Text1)
            tr.AddNewlyCreatedDBObject(db_Text1, True)


            ' Each input line sits 0.8 below the previous one. The offset is chained from point to
            ' point, so a line inserted here must be chained into the next Point3d as well.
            Dim TEXT_MATERIJAL_TOCKA_dn As New Point3d(TEXT_MATERIJAL_TOCKA.X, TEXT_MATERIJAL_TOCKA.Y - 0.8, 0)
            Dim db_Text3 As New DBText
            db_Text3.SetDatabaseDefaults(acCurDb)
            db_Text3.HorizontalMode = TextHorizontalMode.TextLeft
            db_Text3.VerticalMode = TextVerticalMode.TextVerticalMid
            db_Text3.AlignmentPoint = TEXT_MATERIJAL_TOCKA_dn
            db_Text3.Height = 0.3
            db_Text3.WidthFactor = 0.8
            ' dn_unut_cijevi comes from izracun_statike as the pipe's own cijev_br text. The
            ' calculation uses dimenzija_cijevi instead, which for "BC" pipes has passed through
            ' korekcija_dn, so the printed DN is the value before that correction.
            db_Text3.TextString = "Promjer cijevi : DN " & dn_unut_cijevi
            db_Text3.ColorIndex = 50
            btr.AppendEntity(db_Text3)
            tr.AddNewlyCreatedDBObject(db_Text3, True)


            Dim TEXT_MATERIJAL_TOCKA_sn As New Point3d(TEXT_MATERIJAL_TOCKA_dn.X, TEXT_MATERIJAL_TOCKA_dn.Y - 0.8, 0)
            Dim db_Text4 As New DBText
            db_Text4.SetDatabaseDefaults(acCurDb)
            db_Text4.HorizontalMode = TextHorizontalMode.TextLeft
            db_Text4.VerticalMode = TextVerticalMode.TextVerticalMid
            db_Text4.AlignmentPoint = TEXT_MATERIJAL_TOCKA_sn
            db_Text4.Height = 0.3
            db_Text4.WidthFactor = 0.8
            ' The SN text is printed exactly as passed in, with kN/m2 appended, not as the table
            ' index the corrugated branch used.
            db_Text4.TextString = "Obodna krutost cijevi [Sn] : " & sn_string_cijevi & " kN/m2"
            db_Text4.ColorIndex = 50

            btr.AppendEntity(db_Text4)
            tr.AddNewlyCreatedDBObject(db_Text4, True)

            Dim TEXT_MATERIJAL_TOCKA_B As New Point3d(TEXT_MATERIJAL_TOCKA_sn.X, TEXT_MATERIJAL_TOCKA_sn.Y - 0.8, 0)
            Dim db_Text8 As New DBText
            db_Text8.SetDatabaseDefaults(acCurDb)
            db_Text8.HorizontalMode = TextHorizontalMode.TextLeft
            db_Text8.VerticalMode = TextVerticalMode.TextVerticalMid
            db_Text8.AlignmentPoint = TEXT_MATERIJAL_TOCKA_B
            db_Text8.Height = 0.3
            db_Text8.WidthFactor = 0.8
            ' B is printed with full Double precision, not rounded.
            db_Text8.TextString = "Širina rova na visini tjemena cijevi : B= " & sirina_iskopa_u_visini_tjemena.ToString & " m"
            db_Text8.ColorIndex = 50

            btr.AppendEntity(db_Text8)
            tr.AddNewlyCreatedDBObject(db_Text8, True)

            Dim visina_tjemena As Double
            ' This is the unreduced cover, the same as visina_iznad_tjemena, not the equivalent
            ' cover h'.
            visina_tjemena = dubina_bez_posteljice - (CDbl(dimenzija_cijevi) / 1000.0)

            Dim TEXT_MATERIJAL_TOCKA_ht As New Point3d(TEXT_MATERIJAL_TOCKA_B.X, TEXT_MATERIJAL_TOCKA_B.Y - 0.8, 0)
            Dim db_Text9 As New DBText
            db_Text9.SetDatabaseDefaults(acCurDb)
            db_Text9.HorizontalMode = TextHorizontalMode.TextLeft
            db_Text9.VerticalMode = TextVerticalMode.TextVerticalMid
            db_Text9.AlignmentPoint = TEXT_MATERIJAL_TOCKA_ht
            db_Text9.Height = 0.3
            db_Text9.WidthFactor = 0.8
            ' Ht is printed with full Double precision, the same way as B.
            db_Text9.TextString = "Dubina do tjemena cijevi : Ht= " & visina_tjemena.ToString & " m"
            db_Text9.ColorIndex = 50

            btr.AppendEntity(db_Text9)
            tr.AddNewlyCreatedDBObject(db_Text9, True)

            Dim TEXT_MATERIJAL_TOCKA_beta As New Point3d(TEXT_MATERIJAL_TOCKA_ht.X, TEXT_MATERIJAL_TOCKA_ht.Y - 0.8, 0)
            Dim db_Text10 As New DBText
            db_Text10.SetDatabaseDefaults(acCurDb)
            db_Text10.HorizontalMode = TextHorizontalMode.TextLeft
            db_Text10.VerticalMode = TextVerticalMode.TextVerticalMid
            db_Text10.AlignmentPoint = TEXT_MATERIJAL_TOCKA_beta
            db_Text10.Height = 0.3
            db_Text10.WidthFactor = 0.8
            ' The slope is read again from NumericUpDown4 for printing, the same control that
            ' kut_beta and kut_pokosa came from.
            db_Text10.TextString = "Kut pokosa : β= " & NumericUpDown4.Value.ToString & " °"
            db_Text10.ColorIndex = 50
            btr.AppendEntity(db_Text10)
            tr.AddNewlyCreatedDBObject(db_Text10, True)

            Dim TEXT_MATERIJAL_TOCKA_gus As New Point3d(TEXT_MATERIJAL_TOCKA_beta.X, TEXT_MATERIJAL_TOCKA_beta.Y - 0.8, 0)
            Dim db_Text11 As New DBText
            db_Text11.SetDatabaseDefaults(acCurDb)
            db_Text11.HorizontalMode = TextHorizontalMode.TextLeft
            db_Text11.VerticalMode = TextVerticalMode.TextVerticalMid
            db_Text11.AlignmentPoint = TEXT_MATERIJAL_TOCKA_gus
            db_Text11.Height = 0.3
            db_Text11.WidthFactor = 0.8
            ' The unit weight is printed as the raw control value.
            db_Text11.TextString = "Gustoća tla : " & NumericUpDown6.Value.ToString & " kN/m3"
            db_Text11.ColorIndex = 50
            btr.AppendEntity(db_Text11)
            tr.AddNewlyCreatedDBObject(db_Text11, True)

            Dim TEXT_MATERIJAL_TOCKA_VRSTA_ZATRUPAVANJA As New Point3d(TEXT_MATERIJAL_TOCKA_gus.X, TEXT_MATERIJAL_TOCKA_gus.Y - 0.8, 0)
            Dim db_Text5 As New DBText
            db_Text5.SetDatabaseDefaults(acCurDb)
            db_Text5.HorizontalMode = TextHorizontalMode.TextLeft
            db_Text5.VerticalMode = TextVerticalMode.TextVerticalMid
            db_Text5.AlignmentPoint = TEXT_MATERIJAL_TOCKA_VRSTA_ZATRUPAVANJA
            db_Text5.Height = 0.3
            db_Text5.WidthFactor = 0.8
            ' The combo captions are printed as the user sees them, so a caption that matched none
            ' of the tests appears on the sheet while the calculation used index 0.
            db_Text5.TextString = "Vrsta zatrpavanja : " & ComboBox3.Text
            db_Text5.ColorIndex = 50
            btr.AppendEntity(db_Text5)
            tr.AddNewlyCreatedDBObject(db_Text5, True)

            Dim TEXT_MATERIJAL_TOCKA_TLO_ZATRUPAVANJA As New Point3d(TEXT_MATERIJAL_TOCKA_VRSTA_ZATRUPAVANJA.X, TEXT_MATERIJAL_TOCKA_VRSTA_ZATRUPAVANJA.Y - 0.8, 0)
            Dim db_Text6 As New DBText
            db_Text6.SetDatabaseDefaults(acCurDb)
            db_Text6.HorizontalMode = TextHorizontalMode.TextLeft
            db_Text6.VerticalMode = TextVerticalMode.TextVerticalMid
            db_Text6.AlignmentPoint = TEXT_MATERIJAL_TOCKA_TLO_ZATRUPAVANJA
            db_Text6.Height = 0.3
            db_Text6.WidthFactor = 0.8
            db_Text6.TextString = "Vrsta tla za zatrpavanje : " & ComboBox4.Text
            db_Text6.ColorIndex = 50
            btr.AppendEntity(db_Text6)
            tr.AddNewlyCreatedDBObject(db_Text6, True)

            Dim TEXT_MATERIJAL_ZBIJENOST_ZATRUPAVANJA_TOCKA As New Point3d(TEXT_MATERIJAL_TOCKA_TLO_ZATRUPAVANJA.X, TEXT_MATERIJAL_TOCKA_TLO_ZATRUPAVANJA.Y - 0.8, 0)
            Dim db_Text_2 As New DBText
            db_Text_2.SetDatabaseDefaults(acCurDb)
            db_Text_2.HorizontalMode = TextHorizontalMode.TextLeft
            db_Text_2.VerticalMode = TextVerticalMode.TextVerticalMid
            db_Text_2.AlignmentPoint = TEXT_MATERIJAL_ZBIJENOST_ZATRUPAVANJA_TOCKA
            db_Text_2.Height = 0.3
            db_Text_2.WidthFactor = 0.8
            db_Text_2.TextString = "Stupanj zbijenosti zatrpavanja : " & ComboBox5.Text
            db_Text_2.ColorIndex = 50
            btr.AppendEntity(db_Text_2)
            tr.AddNewlyCreatedDBObject(db_Text_2, True)

            Dim TEXT_MATERIJAL_TOCKA_VRSTA_TLA_BC As New Point3d(TEXT_MATERIJAL_ZBIJENOST_ZATRUPAVANJA_TOCKA.X, TEXT_MATERIJAL_ZBIJENOST_ZATRUPAVANJA_TOCKA.Y - 0.8, 0)
            Dim db_Text7 As New DBText
            db_Text7.SetDatabaseDefaults(acCurDb)
            db_Text7.HorizontalMode = TextHorizontalMode.TextLeft
            db_Text7.VerticalMode = TextVerticalMode.TextVerticalMid
            db_Text7.AlignmentPoint = TEXT_MATERIJAL_TOCKA_VRSTA_TLA_BC
            db_Text7.Height = 0.3
            db_Text7.WidthFactor = 0.8
            ' This is the side-fill soil, which fed only E3 and E4, not E1 and E2.
            db_Text7.TextString = "Vrsta tla za bočno nasipavanje : " & ComboBox6.Text
            db_Text7.ColorIndex = 50

            btr.AppendEntity(db_Text7)
            tr.AddNewlyCreatedDBObject(db_Text7, True)


            Dim TEXT_MATERIJAL_TOCKA_bocno_nasipavanje As New Point3d(TEXT_MATERIJAL_TOCKA_VRSTA_TLA_BC.X, TEXT_MATERIJAL_TOCKA_VRSTA_TLA_BC.Y - 0.8, 0)
            Dim db_Text2 As New DBText
            db_Text2.SetDatabaseDefaults(acCurDb)
            db_Text2.HorizontalMode = TextHorizontalMode.TextLeft
            db_Text2.VerticalMode = TextVerticalMode.TextVerticalMid
            db_Text2.AlignmentPoint = TEXT_MATERIJAL_TOCKA_bocno_nasipavanje
            db_Text2.Height = 0.3
            db_Text2.WidthFactor = 0.8
            ' This is the last fixed input line, at −13.8; the optional lines are measured from
            ' its point.
            db_Text2.TextString = "Stupanj zbijenosti bočnog nasipavanja : " & ComboBox7.Text
            db_Text2.ColorIndex = 50

            btr.AppendEntity(db_Text2)
            tr.AddNewlyCreatedDBObject(db_Text2, True)

            ' razmik_teksta is an Integer, and CInt rounds 0.8 to 1, so the optional lines sit
            ' 0.8, 1.8, 2.8 and so on below the last fixed line. With all six optional lines the
            ' last one lands at −19.6, inside the inner frame that ends at −20.5.
            Dim razmik_teksta As Integer = 0

            ' Each optional group appears only when its checkbox is cleared, the same condition
            ' that keeps its load in the calculation.
            If CheckBox1.Checked = False Then
                Dim TEXT_MATERIJAL_SP_VODE As New Point3d(TEXT_MATERIJAL_TOCKA_bocno_nasipavanje.X, TEXT_MATERIJAL_TOCKA_bocno_nasipavanje.Y - 0.8 - razmik_teksta, 0)
                Dim db_Text_w1 As New DBText
                db_Text_w1.SetDatabaseDefaults(acCurDb)
                db_Text_w1.HorizontalMode = TextHorizontalMode.TextLeft
                db_Text_w1.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_w1.AlignmentPoint = TEXT_MATERIJAL_SP_VODE
                db_Text_w1.Height = 0.3
                db_Text_w1.WidthFactor = 0.8
                ' The water height is printed from the form, not from the local copy used in the
                ' calculation.
                db_Text_w1.TextString = "Visina podzemne vode : " & NumericUpDown7.Value.ToString & " m"
                db_Text_w1.ColorIndex = 50

                btr.AppendEntity(db_Text_w1)
                tr.AddNewlyCreatedDBObject(db_Text_w1, True)

                ' After this step razmik_teksta is 1, so the pressure line sits 1.8 below the
                ' side-fill line.
                razmik_teksta = CInt(razmik_teksta + 0.8)

                Dim TEXT_MATERIJAL_TLAK_CIJEVI As New Point3d(TEXT_MATERIJAL_TOCKA_bocno_nasipavanje.X, TEXT_MATERIJAL_TOCKA_bocno_nasipavanje.Y - 0.8 - razmik_teksta, 0)
                Dim db_Text_w2 As New DBText
                db_Text_w2.SetDatabaseDefaults(acCurDb)
                db_Text_w2.HorizontalMode = TextHorizontalMode.TextLeft
                db_Text_w2.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_w2.AlignmentPoint = TEXT_MATERIJAL_TLAK_CIJEVI
                db_Text_w2.Height = 0.3
                db_Text_w2.WidthFactor = 0.8
                db_Text_w2.TextString = "Unutarnji tlak cijevi : " & NumericUpDown8.Value.ToString & " bara"

                db_Text_w2.ColorIndex = 50

                btr.AppendEntity(db_Text_w2)
                tr.AddNewlyCreatedDBObject(db_Text_w2, True)

                ' razmik_teksta is now 2, ready for the next group.
                razmik_teksta = CInt(razmik_teksta + 0.8)


            End If

            ' If the water group is off, the traffic lines take its place, because the offset
            ' counts only the lines actually drawn.
            If CheckBox2.Checked = False Then


                Dim TEXT_vozilo As New Point3d(TEXT_MATERIJAL_TOCKA_bocno_nasipavanje.X, TEXT_MATERIJAL_TOCKA_bocno_nasipavanje.Y - 0.8 - razmik_teksta, 0)
                Dim db_Text_w3 As New DBText
                db_Text_w3.SetDatabaseDefaults(acCurDb)
                db_Text_w3.HorizontalMode = TextHorizontalMode.TextLeft
                db_Text_w3.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_w3.AlignmentPoint = TEXT_vozilo
                db_Text_w3.Height = 0.3
                db_Text_w3.WidthFactor = 0.8
                ' The vehicle weight prints the raw caption followed by " t", whether or not it
                ' matched one of the four classes.
                db_Text_w3.TextString = "Težina vozila : " & ComboBox8.Text & " t"
                db_Text_w3.ColorIndex = 50
                btr.AppendEntity(db_Text_w3)
                tr.AddNewlyCreatedDBObject(db_Text_w3, True)

                ' The next line, the traffic type, sits one whole unit lower.
                razmik_teksta = CInt(razmik_teksta + 0.8)

                Dim TEXT_prometne As New Point3d(TEXT_MATERIJAL_TOCKA_bocno_nasipavanje.X, TEXT_MATERIJAL_TOCKA_bocno_nasipavanje.Y - 0.8 - razmik_teksta, 0)
                Dim db_Text_w4 As New DBText
                db_Text_w4.SetDatabaseDefaults(acCurDb)
                db_Text_w4.HorizontalMode = TextHorizontalMode.TextLeft
                db_Text_w4.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_w4.AlignmentPoint = TEXT_prometne
                db_Text_w4.Height = 0.3
                db_Text_w4.WidthFactor = 0.8
                If CheckBox3.Checked = True Then
                    ' The wording here follows CheckBox3, the same box that set
                    ' prometne_okolnosti_mod.
                    db_Text_w4.TextString = "Redovan promet vozila"
                Else
                    db_Text_w4.TextString = "Nepravilan promet vozila"

                End If
                db_Text_w4.ColorIndex = 50
                btr.AppendEntity(db_Text_w4)
                tr.AddNewlyCreatedDBObject(db_Text_w4, True)

                ' The offset advances even when this is the last group drawn, but nothing reads it
                ' afterwards.
                razmik_teksta = CInt(razmik_teksta + 0.8)


            End If

            ' The layer lines print d1, Ep1, d2 and Ep2 straight from the form, only when layers
            ' are on.
            If CheckBox4.Checked = False Then
                Dim TEXT_GORNJA_OVOJNICA As New Point3d(TEXT_MATERIJAL_TOCKA_bocno_nasipavanje.X, TEXT_MATERIJAL_TOCKA_bocno_nasipavanje.Y - 0.8 - razmik_teksta, 0)
                Dim db_Text_w5 As New DBText
                db_Text_w5.SetDatabaseDefaults(acCurDb)
                db_Text_w5.HorizontalMode = TextHorizontalMode.TextLeft
                db_Text_w5.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_w5.AlignmentPoint = TEXT_GORNJA_OVOJNICA
                db_Text_w5.Height = 0.3
                db_Text_w5.WidthFactor = 0.8
                ' Thickness in m and modulus in MPa, both unrounded control values.
                db_Text_w5.TextString = "Debljina završnog sloja d1= " & NumericUpDown9.Value.ToString & " m, Ep1= " & NumericUpDown10.Value.ToString & " MPa"
                db_Text_w5.ColorIndex = 50

                btr.AppendEntity(db_Text_w5)
                tr.AddNewlyCreatedDBObject(db_Text_w5, True)

                ' After the first layer line the offset has grown by 1 again.
                razmik_teksta = CInt(razmik_teksta + 0.8)

                Dim TEXT_donja_OVOJNICA As New Point3d(TEXT_MATERIJAL_TOCKA_bocno_nasipavanje.X, TEXT_MATERIJAL_TOCKA_bocno_nasipavanje.Y - 0.8 - razmik_teksta, 0)
                Dim db_Text_w6 As New DBText
                db_Text_w6.SetDatabaseDefaults(acCurDb)
                db_Text_w6.HorizontalMode = TextHorizontalMode.TextLeft
                db_Text_w6.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_w6.AlignmentPoint = TEXT_donja_OVOJNICA
                db_Text_w6.Height = 0.3
                db_Text_w6.WidthFactor = 0.8
                ' The second layer is printed with the same pattern as the first.
                db_Text_w6.TextString = "Debljina sloja ispod završnog sloja d2= " & NumericUpDown11.Value.ToString & " m, Ep2= " & NumericUpDown12.Value.ToString & " MPa"
                db_Text_w6.ColorIndex = 50

                btr.AppendEntity(db_Text_w6)
                tr.AddNewlyCreatedDBObject(db_Text_w6, True)

                razmik_teksta = CInt(razmik_teksta + 0.8)

            End If

            '/////////////////////////////////////////////////////////////////////////////////// kolona1

            Dim tocka_stupac_1 As New Point3d(Tocka_PLOCA_1.X + 14.85, Tocka_PLOCA_1.Y - 3.5, 0)
            ' This divider at 14.85, half of 29.7, runs from −3.5 to −20 and separates inputs from
            ' results.
            Dim tocka_stupac_2 As New Point3d(Tocka_PLOCA_1.X + 14.85, Tocka_PLOCA_1.Y - 20, 0)

            ' Colour 50 is set explicitly here, unlike the frame lines, which keep the drawing
            ' defaults.
            adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_1, tocka_stupac_2)
            adb_line.SetDatabaseDefaults(acCurDb)
            adb_line.ColorIndex = 50
            adb_line.Visible = True
            btr.AppendEntity(adb_line)
            tr.AddNewlyCreatedDBObject(adb_line, True)

            ' For "BC" the whole results table is left out; only inputs and the divider are drawn.
            If materijal_cijevi = "BC" Then

            Else


                ' The table spans 15.35 to 28.7. Column lines sit at +5, +8 and +11, giving
                ' centres 17.85 for labels, 21.85 short-term, 24.85 long-term and 27.525 units;
                ' these X values recur in every text below. The title centre 22.025 is the middle
                ' of the span.
                Dim tocka_stupac_3 As New Point3d(Tocka_PLOCA_1.X + 15.35, Tocka_PLOCA_1.Y - 3.5, 0)
                ' Top line of the title row, from 15.35 to 28.7 at −3.5.
                Dim tocka_stupac_4 As New Point3d(Tocka_PLOCA_1.X + 28.7, Tocka_PLOCA_1.Y - 3.5, 0)

                ' This line is the upper border of the whole results table.
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_3, tocka_stupac_4)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)

                ' The title is centred over the table at −3.85, level with the input heading on
                ' the left.
                Dim tocka_stupac_stjenka As New Point3d(Tocka_PLOCA_1.X + 22.025, Tocka_PLOCA_1.Y - 3.85, 0)
                Dim db_Text_19 As New DBText
                db_Text_19.SetDatabaseDefaults(acCurDb)
                db_Text_19.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_19.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_19.AlignmentPoint = tocka_stupac_stjenka
                db_Text_19.Height = 0.3
                db_Text_19.WidthFactor = 0.8
                db_Text_19.TextString = "STATIČKI PRORAČUN CIJEVI: DIONICA " & RO1 & " do " & RO2
                ' Colour 1 matches the input heading.
                db_Text_19.ColorIndex = 1
                btr.AppendEntity(db_Text_19)
                tr.AddNewlyCreatedDBObject(db_Text_19, True)


                ' Rows are 0.7 high. The header row of the first block runs from −4.2 to −4.9.
                Dim tocka_stupac_5 As Point3d = CType(PolarPoint(tocka_stupac_3, 4.71238898, 0.7), Point3d)
                Dim tocka_stupac_6 As Point3d = CType(PolarPoint(tocka_stupac_4, 4.71238898, 0.7), Point3d)

                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_3, tocka_stupac_4)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)
                ' Left side of the title row, from −3.5 to −4.2.
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_3, tocka_stupac_5)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)
                ' Right side of the title row.
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_4, tocka_stupac_6)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)
                ' This line at −4.2 closes the title row and opens the first header row.
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_5, tocka_stupac_6)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)

                ' The second level at −4.9 ends the first header row.
                Dim tocka_stupac_7 As Point3d = CType(PolarPoint(tocka_stupac_5, 4.71238898, 0.7), Point3d)
                Dim tocka_stupac_8 As Point3d = CType(PolarPoint(tocka_stupac_6, 4.71238898, 0.7), Point3d)

                ' Sides of the header row, from −4.2 to −4.9.
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_5, tocka_stupac_7)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_6, tocka_stupac_8)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)
                ' Bottom of the header row, which is also the top of the load data rows.
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_7, tocka_stupac_8)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)

                ' Column lines are drawn only through each header row.
                Dim tocka_stupac_9 As Point3d = CType(PolarPoint(tocka_stupac_5, 0, 5), Point3d)
                ' Column lines at X + 20.35 and X + 23.35, 5 and 8 from the table's left edge.
                Dim tocka_stupac_10 As Point3d = CType(PolarPoint(tocka_stupac_9, 4.71238898, 0.7), Point3d)
                Dim tocka_stupac_11 As Point3d = CType(PolarPoint(tocka_stupac_5, 0, 8), Point3d)
                Dim tocka_stupac_12 As Point3d = CType(PolarPoint(tocka_stupac_11, 4.71238898, 0.7), Point3d)

                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_9, tocka_stupac_10)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_11, tocka_stupac_12)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)

                ' The third column line at X + 26.35 separates the long-term column from the
                ' units.
                Dim tocka_stupac_13 As Point3d = CType(PolarPoint(tocka_stupac_5, 0, 11), Point3d)
                Dim tocka_stupac_14 As Point3d = CType(PolarPoint(tocka_stupac_13, 4.71238898, 0.7), Point3d)

                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_13, tocka_stupac_14)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)

                ' Two-line header: TextTop at −4.3 and TextBottom at −4.8 keep both lines inside
                ' the 0.7 row.
                Dim tocka_stupac_staticko_opterecenje As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 4.3, 0)
                Dim db_Text_21 As New DBText
                db_Text_21.SetDatabaseDefaults(acCurDb)
                db_Text_21.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_21.VerticalMode = TextVerticalMode.TextTop
                db_Text_21.AlignmentPoint = tocka_stupac_staticko_opterecenje
                db_Text_21.Height = 0.2
                db_Text_21.WidthFactor = 0.8
                db_Text_21.TextString = "Vertikalno opterećenje"
                db_Text_21.ColorIndex = 4
                btr.AppendEntity(db_Text_21)
                tr.AddNewlyCreatedDBObject(db_Text_21, True)

                ' Second line of the two-line label, bottom-aligned.
                Dim tocka_stupac_tlo As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 4.8, 0)
                Dim db_Text_22 As New DBText
                db_Text_22.SetDatabaseDefaults(acCurDb)
                db_Text_22.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_22.VerticalMode = TextVerticalMode.TextBottom
                db_Text_22.AlignmentPoint = tocka_stupac_tlo
                db_Text_22.Height = 0.2
                db_Text_22.WidthFactor = 0.8
                db_Text_22.TextString = "uzrokovano opterećenjem tla"
                db_Text_22.ColorIndex = 4
                btr.AppendEntity(db_Text_22)
                tr.AddNewlyCreatedDBObject(db_Text_22, True)

                ' The column headers sit at −4.55, the middle of the header row.
                Dim tocka_stupac_ks As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 4.55, 0)
                Dim db_Text_23 As New DBText
                db_Text_23.SetDatabaseDefaults(acCurDb)
                db_Text_23.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_23.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_23.AlignmentPoint = tocka_stupac_ks
                db_Text_23.Height = 0.2
                db_Text_23.WidthFactor = 0.8
                db_Text_23.TextString = "Kratkotrajno"
                db_Text_23.ColorIndex = 4
                btr.AppendEntity(db_Text_23)
                tr.AddNewlyCreatedDBObject(db_Text_23, True)

                ' Long-term column header, centred at 24.85.
                Dim tocka_stupac_ds As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 4.55, 0)
                Dim db_Text_24 As New DBText
                db_Text_24.SetDatabaseDefaults(acCurDb)
                db_Text_24.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_24.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_24.AlignmentPoint = tocka_stupac_ds
                db_Text_24.Height = 0.2
                db_Text_24.WidthFactor = 0.8
                db_Text_24.TextString = "Dugotrajno"
                db_Text_24.ColorIndex = 4
                btr.AppendEntity(db_Text_24)
                tr.AddNewlyCreatedDBObject(db_Text_24, True)

                ' Units column header, centred at 27.525.
                Dim tocka_stupac_mjedinica As New Point3d(Tocka_PLOCA_1.X + 27.525, Tocka_PLOCA_1.Y - 4.55, 0)
                Dim db_Text_25 As New DBText
                db_Text_25.SetDatabaseDefaults(acCurDb)
                db_Text_25.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_25.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_25.AlignmentPoint = tocka_stupac_mjedinica
                db_Text_25.Height = 0.2
                db_Text_25.WidthFactor = 0.8
                db_Text_25.TextString = "Mj. jedinica"
                db_Text_25.ColorIndex = 4
                btr.AppendEntity(db_Text_25)
                tr.AddNewlyCreatedDBObject(db_Text_25, True)

                ' 1.4 is two rows: soil load at −5.25 and concentrated load at −5.95. The second
                ' row's texts exist only for solid walls, but the box keeps its height.
                Dim tocka_stupac_15 As Point3d = CType(PolarPoint(tocka_stupac_7, 4.71238898, 1.4), Point3d)
                Dim tocka_stupac_16 As Point3d = CType(PolarPoint(tocka_stupac_8, 4.71238898, 1.4), Point3d)

                ' Left side of the two data rows, from −4.9 to −6.3.
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_15, tocka_stupac_7)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_8, tocka_stupac_16)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)
                ' Bottom of the load block at −6.3.
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_15, tocka_stupac_16)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)

                ' Soil-load label in the first data row at −5.25.
                Dim tocka_stupac_kn As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 5.25, 0)
                Dim db_Text_26 As New DBText
                db_Text_26.SetDatabaseDefaults(acCurDb)
                db_Text_26.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_26.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_26.AlignmentPoint = tocka_stupac_kn
                db_Text_26.Height = 0.2
                db_Text_26.WidthFactor = 0.8
                db_Text_26.TextString = "Opterećenje tla"
                db_Text_26.ColorIndex = 50
                btr.AppendEntity(db_Text_26)
                tr.AddNewlyCreatedDBObject(db_Text_26, True)

                ' pv strings are filled only for solid walls, so this row never shows an empty
                ' value.
                If Not korugirana_cijev Then
                    Dim tocka_stupac_kN2 As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 5.95, 0)
                    Dim db_Text_261 As New DBText
                    db_Text_261.SetDatabaseDefaults(acCurDb)
                    db_Text_261.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_261.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_261.AlignmentPoint = tocka_stupac_kN2
                    db_Text_261.Height = 0.2
                    db_Text_261.WidthFactor = 0.8
                    db_Text_261.TextString = "Koncentrirano opterećenje"
                    db_Text_261.ColorIndex = 50
                    btr.AppendEntity(db_Text_261)
                    tr.AddNewlyCreatedDBObject(db_Text_261, True)
                End If

                Dim tocka_stupac_qv As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 5.25, 0)
                Dim db_Text_27 As New DBText
                db_Text_27.SetDatabaseDefaults(acCurDb)
                db_Text_27.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_27.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_27.AlignmentPoint = tocka_stupac_qv
                db_Text_27.Height = 0.2
                db_Text_27.WidthFactor = 0.8
                db_Text_27.TextString = "qv = " & qv_kratko
                db_Text_27.ColorIndex = 50
                btr.AppendEntity(db_Text_27)
                tr.AddNewlyCreatedDBObject(db_Text_27, True)

                If Not korugirana_cijev Then
                    Dim tocka_stupac_kN2_vrijednost As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 5.95, 0)
                    Dim db_Text_262 As New DBText
                    db_Text_262.SetDatabaseDefaults(acCurDb)
                    db_Text_262.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_262.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_262.AlignmentPoint = tocka_stupac_kN2_vrijednost
                    db_Text_262.Height = 0.2
                    db_Text_262.WidthFactor = 0.8
                    ' The concentrated load is labelled "Pvc" and comes from pV, which is 0 when
                    ' traffic is off, so the row then reads "Pvc = 0".
                    db_Text_262.TextString = "Pvc = " & pv_kratko
                    db_Text_262.ColorIndex = 50
                    btr.AppendEntity(db_Text_262)
                    tr.AddNewlyCreatedDBObject(db_Text_262, True)
                End If

                ' qv differs between the columns although the soil is the same, because λR depends
                ' on the pipe stiffness SR, which changes with the pass.
                Dim tocka_stupac_qv_vr As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 5.25, 0)
                Dim db_Text_28 As New DBText
                db_Text_28.SetDatabaseDefaults(acCurDb)
                db_Text_28.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_28.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_28.AlignmentPoint = tocka_stupac_qv_vr
                db_Text_28.Height = 0.2
                db_Text_28.WidthFactor = 0.8
                db_Text_28.TextString = "qv = " & qv_dugo
                db_Text_28.ColorIndex = 50
                btr.AppendEntity(db_Text_28)
                tr.AddNewlyCreatedDBObject(db_Text_28, True)

                If Not korugirana_cijev Then
                    Dim tocka_stupac_kN2_vrijd As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 5.95, 0)
                    Dim db_Text_2621 As New DBText
                    db_Text_2621.SetDatabaseDefaults(acCurDb)
                    db_Text_2621.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_2621.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_2621.AlignmentPoint = tocka_stupac_kN2_vrijd
                    db_Text_2621.Height = 0.2
                    db_Text_2621.WidthFactor = 0.8
                    db_Text_2621.TextString = "Pvc = " & pv_dugo
                    db_Text_2621.ColorIndex = 50
                    btr.AppendEntity(db_Text_2621)
                    tr.AddNewlyCreatedDBObject(db_Text_2621, True)
                End If

                ' The same kN/m2 unit serves the soil-load and concentrated-load rows.
                Dim tocka_stupac_qv_mj As New Point3d(Tocka_PLOCA_1.X + 27.525, Tocka_PLOCA_1.Y - 5.25, 0)
                Dim db_Text_29 As New DBText
                db_Text_29.SetDatabaseDefaults(acCurDb)
                db_Text_29.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_29.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_29.AlignmentPoint = tocka_stupac_qv_mj
                db_Text_29.Height = 0.2
                db_Text_29.WidthFactor = 0.8
                db_Text_29.TextString = "[kN/m2]"
                db_Text_29.ColorIndex = 50
                btr.AppendEntity(db_Text_29)
                tr.AddNewlyCreatedDBObject(db_Text_29, True)

                If Not korugirana_cijev Then
                    Dim tocka_stupac_kN2_mj As New Point3d(Tocka_PLOCA_1.X + 27.525, Tocka_PLOCA_1.Y - 5.95, 0)
                    Dim db_Text_2622 As New DBText
                    db_Text_2622.SetDatabaseDefaults(acCurDb)
                    db_Text_2622.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_2622.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_2622.AlignmentPoint = tocka_stupac_kN2_mj
                    db_Text_2622.Height = 0.2
                    db_Text_2622.WidthFactor = 0.8
                    db_Text_2622.TextString = "[kN/m2]"
                    db_Text_2622.ColorIndex = 50
                    btr.AppendEntity(db_Text_2622)
                    tr.AddNewlyCreatedDBObject(db_Text_2622, True)
                End If

                ' Each block starts 0.1 below the previous one with its own 0.7 header row.
                Dim tocka_stupac_17 As Point3d = CType(PolarPoint(tocka_stupac_15, 4.71238898, 0.1), Point3d)
                Dim tocka_stupac_18 As Point3d = CType(PolarPoint(tocka_stupac_16, 4.71238898, 0.1), Point3d)

                ' Top of the deflection block at −6.4, 0.1 below the load block.
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_17, tocka_stupac_18)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)

                Dim tocka_stupac_19 As Point3d = CType(PolarPoint(tocka_stupac_17, 4.71238898, 0.7), Point3d)
                Dim tocka_stupac_20 As Point3d = CType(PolarPoint(tocka_stupac_18, 4.71238898, 0.7), Point3d)

                ' Sides of the deflection header row, −6.4 to −7.1.
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_17, tocka_stupac_19)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_18, tocka_stupac_20)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)
                ' Bottom of the deflection header row at −7.1.
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_19, tocka_stupac_20)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)

                ' This header is a single line, centred at −6.75.
                Dim tocka_stupac_def As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 6.75, 0)
                Dim db_Text_30 As New DBText
                db_Text_30.SetDatabaseDefaults(acCurDb)
                db_Text_30.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_30.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_30.AlignmentPoint = tocka_stupac_def
                db_Text_30.Height = 0.2
                db_Text_30.WidthFactor = 0.8
                db_Text_30.TextString = "Vertikalna deformacija"
                db_Text_30.ColorIndex = 4
                btr.AppendEntity(db_Text_30)
                tr.AddNewlyCreatedDBObject(db_Text_30, True)

                ' The column headers repeat the load block's layout.
                Dim tocka_stupac_def_ks As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 6.75, 0)
                Dim db_Text_31 As New DBText
                db_Text_31.SetDatabaseDefaults(acCurDb)
                db_Text_31.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_31.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_31.AlignmentPoint = tocka_stupac_def_ks
                db_Text_31.Height = 0.2
                db_Text_31.WidthFactor = 0.8
                db_Text_31.TextString = "Kratkotrajno"
                db_Text_31.ColorIndex = 4
                btr.AppendEntity(db_Text_31)
                tr.AddNewlyCreatedDBObject(db_Text_31, True)

                Dim tocka_stupac_def_ds As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 6.75, 0)
                Dim db_Text_32 As New DBText
                db_Text_32.SetDatabaseDefaults(acCurDb)
                db_Text_32.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_32.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_32.AlignmentPoint = tocka_stupac_def_ds
                db_Text_32.Height = 0.2
                db_Text_32.WidthFactor = 0.8
                db_Text_32.TextString = "Dugotrajno"
                db_Text_32.ColorIndex = 4
                btr.AppendEntity(db_Text_32)
                tr.AddNewlyCreatedDBObject(db_Text_32, True)

                Dim tocka_stupac_def_mj As New Point3d(Tocka_PLOCA_1.X + 27.525, Tocka_PLOCA_1.Y - 6.75, 0)
                Dim db_Text_33 As New DBText
                db_Text_33.SetDatabaseDefaults(acCurDb)
                db_Text_33.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_33.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_33.AlignmentPoint = tocka_stupac_def_mj
                db_Text_33.Height = 0.2
                db_Text_33.WidthFactor = 0.8
                db_Text_33.TextString = "Mj. jedinica"
                db_Text_33.ColorIndex = 4
                btr.AppendEntity(db_Text_33)
                tr.AddNewlyCreatedDBObject(db_Text_33, True)

                ' 2.8 is four rows: ΔDv at −7.45, δv at −8.15, the limit at −8.85 and the verdict
                ' at −9.55.
                Dim tocka_stupac_21 As Point3d = CType(PolarPoint(tocka_stupac_19, 4.71238898, 2.8), Point3d)
                Dim tocka_stupac_22 As Point3d = CType(PolarPoint(tocka_stupac_20, 4.71238898, 2.8), Point3d)

                ' Sides of the four data rows, from −7.1 to −9.9.
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_21, tocka_stupac_19)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_22, tocka_stupac_20)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)
                ' Bottom of the deflection block at −9.9.
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_21, tocka_stupac_22)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)

                ' Column lines again span only the header row, at 20.35 and 23.35.
                Dim tocka_stupac_23 As Point3d = CType(PolarPoint(tocka_stupac_17, 0, 5), Point3d)
                Dim tocka_stupac_24 As Point3d = CType(PolarPoint(tocka_stupac_23, 4.71238898, 0.7), Point3d)
                Dim tocka_stupac_25 As Point3d = CType(PolarPoint(tocka_stupac_17, 0, 8), Point3d)
                Dim tocka_stupac_26 As Point3d = CType(PolarPoint(tocka_stupac_25, 4.71238898, 0.7), Point3d)

                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_23, tocka_stupac_24)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)
                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_25, tocka_stupac_26)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)

                ' Third column line at 26.35.
                Dim tocka_stupac_27 As Point3d = CType(PolarPoint(tocka_stupac_17, 0, 11), Point3d)
                Dim tocka_stupac_28 As Point3d = CType(PolarPoint(tocka_stupac_27, 4.71238898, 0.7), Point3d)

                adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_27, tocka_stupac_28)
                adb_line.SetDatabaseDefaults(acCurDb)
                adb_line.ColorIndex = 50
                adb_line.Visible = True
                btr.AppendEntity(adb_line)
                tr.AddNewlyCreatedDBObject(adb_line, True)

                ' "Pomak" labels the ΔDv row and "Deformacija" the δv row below it.
                Dim tocka_stupac_pomjera As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 7.45, 0)
                Dim db_Text_34 As New DBText
                db_Text_34.SetDatabaseDefaults(acCurDb)
                db_Text_34.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_34.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_34.AlignmentPoint = tocka_stupac_pomjera
                db_Text_34.Height = 0.2
                db_Text_34.WidthFactor = 0.8
                db_Text_34.TextString = "Pomak"
                db_Text_34.ColorIndex = 50
                btr.AppendEntity(db_Text_34)
                tr.AddNewlyCreatedDBObject(db_Text_34, True)

                Dim tocka_stupac_pomjera_def As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 8.15, 0)
                Dim db_Text_35 As New DBText
                db_Text_35.SetDatabaseDefaults(acCurDb)
                db_Text_35.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_35.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_35.AlignmentPoint = tocka_stupac_pomjera_def
                db_Text_35.Height = 0.2
                db_Text_35.WidthFactor = 0.8
                db_Text_35.TextString = "Deformacija"
                db_Text_35.ColorIndex = 50
                btr.AppendEntity(db_Text_35)
                tr.AddNewlyCreatedDBObject(db_Text_35, True)

                Dim tocka_stupac_pomjera_mdkr_deltav As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 7.45, 0)
                Dim db_Text_36 As New DBText
                db_Text_36.SetDatabaseDefaults(acCurDb)
                db_Text_36.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_36.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_36.AlignmentPoint = tocka_stupac_pomjera_mdkr_deltav
                db_Text_36.Height = 0.2
                db_Text_36.WidthFactor = 0.8
                ' dv_kratko is already in mm.
                db_Text_36.TextString = "∆Dv = " & dv_kratko
                db_Text_36.ColorIndex = 50
                btr.AppendEntity(db_Text_36)
                tr.AddNewlyCreatedDBObject(db_Text_36, True)

                Dim tocka_stupac_pomjera_mdkr_deltaW As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 8.15, 0)
                Dim db_Text_37 As New DBText
                db_Text_37.SetDatabaseDefaults(acCurDb)
                db_Text_37.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_37.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_37.AlignmentPoint = tocka_stupac_pomjera_mdkr_deltaW
                db_Text_37.Height = 0.2
                db_Text_37.WidthFactor = 0.8
                ' deformacija_kratko is the percentage, printed unsigned.
                db_Text_37.TextString = "δv = " & deformacija_kratko
                db_Text_37.ColorIndex = 50
                btr.AppendEntity(db_Text_37)
                tr.AddNewlyCreatedDBObject(db_Text_37, True)

                Dim tocka_stupac_pomjera_mdkr_deltaW_uvjet As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 8.85, 0)
                Dim db_Text_38 As New DBText
                db_Text_38.SetDatabaseDefaults(acCurDb)
                db_Text_38.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_38.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_38.AlignmentPoint = tocka_stupac_pomjera_mdkr_deltaW_uvjet
                db_Text_38.Height = 0.2
                db_Text_38.WidthFactor = 0.8
                ' This text is replaced by the If below in both cases; the row shows which side of
                ' 5 % the rounded value lies on.
                db_Text_38.TextString = "< 5%"

                ' 5 % is the deflection limit. Colour 1 marks a failed check and 111 a passed one
                ' throughout the table.
                If deformacija_kratko_vr < 5 Then
                    db_Text_38.TextString = "< 5%"
                Else
                    db_Text_38.TextString = "≥ 5%"
                End If

                ' The limit row always stays colour 50; only the verdict row below is coloured.
                db_Text_38.ColorIndex = 50
                btr.AppendEntity(db_Text_38)
                tr.AddNewlyCreatedDBObject(db_Text_38, True)

                Dim tocka_stupac_pomjera_mdkr_deltaW_uvjet_rez As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 9.55, 0)
                Dim db_Text_39 As New DBText
                db_Text_39.SetDatabaseDefaults(acCurDb)
                db_Text_39.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_39.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_39.AlignmentPoint = tocka_stupac_pomjera_mdkr_deltaW_uvjet_rez
                db_Text_39.Height = 0.2
                db_Text_39.WidthFactor = 0.8
                db_Text_39.ColorIndex = 50
                ' The default text is replaced by the If below in both cases.
                db_Text_39.TextString = "U redu"

                ' Same rounded test as the limit row, so the two rows always agree.
                If deformacija_kratko_vr < 5 Then
                    db_Text_39.TextString = "U redu"
                    db_Text_39.ColorIndex = 111
                Else
                    db_Text_39.TextString = "Nije u redu"
                    db_Text_39.ColorIndex = 1
                End If

                btr.AppendEntity(db_Text_39)
                tr.AddNewlyCreatedDBObject(db_Text_39, True)

                Dim tocka_stupac_pomjera_etal_ks As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 7.45, 0)
                Dim db_Text_40 As New DBText
                db_Text_40.SetDatabaseDefaults(acCurDb)
                db_Text_40.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_40.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_40.AlignmentPoint = tocka_stupac_pomjera_etal_ks
                db_Text_40.Height = 0.2
                db_Text_40.WidthFactor = 0.8
                ' The long-term column uses dv_dugo, from the pass with long-term moduli.
                db_Text_40.TextString = "∆Dv = " & dv_dugo
                db_Text_40.ColorIndex = 50
                btr.AppendEntity(db_Text_40)
                tr.AddNewlyCreatedDBObject(db_Text_40, True)

                Dim tocka_stupac_pomjera_etal_deltaW As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 8.15, 0)
                Dim db_Text_41 As New DBText
                db_Text_41.SetDatabaseDefaults(acCurDb)
                db_Text_41.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_41.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_41.AlignmentPoint = tocka_stupac_pomjera_etal_deltaW
                db_Text_41.Height = 0.2
                db_Text_41.WidthFactor = 0.8
                ' deformacija_dugo comes from pass 1, where SR is lower, so it is normally the
                ' larger of the two.
                db_Text_41.TextString = "δv = " & deformacija_dugo
                db_Text_41.ColorIndex = 50
                btr.AppendEntity(db_Text_41)
                tr.AddNewlyCreatedDBObject(db_Text_41, True)

                Dim tocka_stupac_pomjera_etal_deltaW_uvjet As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 8.85, 0)
                Dim db_Text_42 As New DBText
                db_Text_42.SetDatabaseDefaults(acCurDb)
                db_Text_42.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_42.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_42.AlignmentPoint = tocka_stupac_pomjera_etal_deltaW_uvjet
                db_Text_42.Height = 0.2
                db_Text_42.WidthFactor = 0.8
                db_Text_42.TextString = "< 5%"

                ' Each column is judged on its own pass's rounded value.
                If deformacija_dugo_vr < 5 Then
                    db_Text_42.TextString = "< 5%"
                Else
                    db_Text_42.TextString = "≥ 5%"
                End If

                db_Text_42.ColorIndex = 50
                btr.AppendEntity(db_Text_42)
                tr.AddNewlyCreatedDBObject(db_Text_42, True)

                Dim tocka_stupac_pomjera_etal_deltaW_uvjet_rez As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 9.55, 0)
                Dim db_Text_43 As New DBText
                db_Text_43.SetDatabaseDefaults(acCurDb)
                db_Text_43.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_43.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_43.AlignmentPoint = tocka_stupac_pomjera_etal_deltaW_uvjet_rez
                db_Text_43.Height = 0.2
                db_Text_43.WidthFactor = 0.8
                db_Text_43.ColorIndex = 50
                db_Text_43.TextString = "U redu"

                ' Same test as the long-term limit row, so they agree.
                If deformacija_dugo_vr < 5 Then
                    db_Text_43.TextString = "U redu"
                    db_Text_43.ColorIndex = 111
                Else
                    db_Text_43.TextString = "Nije u redu"
                    db_Text_43.ColorIndex = 1
                End If

                btr.AppendEntity(db_Text_43)
                tr.AddNewlyCreatedDBObject(db_Text_43, True)

                ' Units appear only in the ΔDv and δv rows; the limit and verdict rows have none.
                Dim tocka_stupac_pomjera_mj As New Point3d(Tocka_PLOCA_1.X + 27.525, Tocka_PLOCA_1.Y - 7.45, 0)
                Dim db_Text_44 As New DBText
                db_Text_44.SetDatabaseDefaults(acCurDb)
                db_Text_44.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_44.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_44.AlignmentPoint = tocka_stupac_pomjera_mj
                db_Text_44.Height = 0.2
                db_Text_44.WidthFactor = 0.8
                db_Text_44.TextString = "[mm]"
                db_Text_44.ColorIndex = 50
                btr.AppendEntity(db_Text_44)
                tr.AddNewlyCreatedDBObject(db_Text_44, True)

                Dim tocka_stupac_pomjera_p As New Point3d(Tocka_PLOCA_1.X + 27.525, Tocka_PLOCA_1.Y - 8.15, 0)
                Dim db_Text_45 As New DBText
                db_Text_45.SetDatabaseDefaults(acCurDb)
                db_Text_45.HorizontalMode = TextHorizontalMode.TextCenter
                db_Text_45.VerticalMode = TextVerticalMode.TextVerticalMid
                db_Text_45.AlignmentPoint = tocka_stupac_pomjera_p
                db_Text_45.Height = 0.2
                db_Text_45.WidthFactor = 0.8
                db_Text_45.TextString = "[%]"
                db_Text_45.ColorIndex = 50
                btr.AppendEntity(db_Text_45)
                tr.AddNewlyCreatedDBObject(db_Text_45, True)

                ' The stress and safety blocks depend on values filled only for solid walls.
                If Not korugirana_cijev Then

                    ' The stress block starts at −10.0, 0.1 below the deflection block.
                    Dim tocka_stupac_29 As Point3d = CType(PolarPoint(tocka_stupac_21, 4.71238898, 0.1), Point3d)
                    Dim tocka_stupac_30 As Point3d = CType(PolarPoint(tocka_stupac_22, 4.71238898, 0.1), Point3d)

                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_29, tocka_stupac_30)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)

                    ' Header row of the stress block, from −10.0 to −10.7.
                    Dim tocka_stupac_31 As Point3d = CType(PolarPoint(tocka_stupac_29, 4.71238898, 0.7), Point3d)
                    Dim tocka_stupac_32 As Point3d = CType(PolarPoint(tocka_stupac_30, 4.71238898, 0.7), Point3d)

                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_29, tocka_stupac_31)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)
                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_30, tocka_stupac_32)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)
                    ' Bottom of the stress header row.
                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_31, tocka_stupac_32)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)

                    ' Column lines at 20.35 and 23.35 through the header row.
                    Dim tocka_stupac_33 As Point3d = CType(PolarPoint(tocka_stupac_29, 0, 5), Point3d)
                    Dim tocka_stupac_34 As Point3d = CType(PolarPoint(tocka_stupac_33, 4.71238898, 0.7), Point3d)
                    Dim tocka_stupac_35 As Point3d = CType(PolarPoint(tocka_stupac_29, 0, 8), Point3d)
                    Dim tocka_stupac_36 As Point3d = CType(PolarPoint(tocka_stupac_35, 4.71238898, 0.7), Point3d)

                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_33, tocka_stupac_34)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)
                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_35, tocka_stupac_36)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)

                    ' Third column line at 26.35.
                    Dim tocka_stupac_37 As Point3d = CType(PolarPoint(tocka_stupac_29, 0, 11), Point3d)
                    Dim tocka_stupac_38 As Point3d = CType(PolarPoint(tocka_stupac_37, 4.71238898, 0.7), Point3d)

                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_37, tocka_stupac_38)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)

                    ' Two-line header, top-aligned at −10.1 and bottom-aligned at −10.6.
                    Dim tocka_stupac_MF As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 10.1, 0)
                    Dim db_Text_46 As New DBText
                    db_Text_46.SetDatabaseDefaults(acCurDb)
                    db_Text_46.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_46.VerticalMode = TextVerticalMode.TextTop
                    db_Text_46.AlignmentPoint = tocka_stupac_MF
                    db_Text_46.Height = 0.2
                    db_Text_46.WidthFactor = 0.8
                    db_Text_46.TextString = "Maksimalno tangencijalno"
                    db_Text_46.ColorIndex = 4
                    btr.AppendEntity(db_Text_46)
                    tr.AddNewlyCreatedDBObject(db_Text_46, True)

                    Dim tocka_stupac_MF_opt As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 10.6, 0)
                    Dim db_Text_47 As New DBText
                    db_Text_47.SetDatabaseDefaults(acCurDb)
                    db_Text_47.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_47.VerticalMode = TextVerticalMode.TextBottom
                    db_Text_47.AlignmentPoint = tocka_stupac_MF_opt
                    db_Text_47.Height = 0.2
                    db_Text_47.WidthFactor = 0.8
                    db_Text_47.TextString = "opterećenje"
                    db_Text_47.ColorIndex = 4
                    btr.AppendEntity(db_Text_47)
                    tr.AddNewlyCreatedDBObject(db_Text_47, True)

                    ' Column headers at −10.35, the middle of the row.
                    Dim tocka_stupac_MF_ks As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 10.35, 0)
                    Dim db_Text_48 As New DBText
                    db_Text_48.SetDatabaseDefaults(acCurDb)
                    db_Text_48.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_48.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_48.AlignmentPoint = tocka_stupac_MF_ks
                    db_Text_48.Height = 0.2
                    db_Text_48.WidthFactor = 0.8
                    db_Text_48.TextString = "Kratkotrajno"
                    db_Text_48.ColorIndex = 4
                    btr.AppendEntity(db_Text_48)
                    tr.AddNewlyCreatedDBObject(db_Text_48, True)

                    Dim tocka_stupac_MF_ds As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 10.35, 0)
                    Dim db_Text_49 As New DBText
                    db_Text_49.SetDatabaseDefaults(acCurDb)
                    db_Text_49.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_49.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_49.AlignmentPoint = tocka_stupac_MF_ds
                    db_Text_49.Height = 0.2
                    db_Text_49.WidthFactor = 0.8
                    db_Text_49.TextString = "Dugotrajno"
                    db_Text_49.ColorIndex = 4
                    btr.AppendEntity(db_Text_49)
                    tr.AddNewlyCreatedDBObject(db_Text_49, True)

                    Dim tocka_stupac_MF_mj As New Point3d(Tocka_PLOCA_1.X + 27.525, Tocka_PLOCA_1.Y - 10.35, 0)
                    Dim db_Text_50 As New DBText
                    db_Text_50.SetDatabaseDefaults(acCurDb)
                    db_Text_50.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_50.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_50.AlignmentPoint = tocka_stupac_MF_mj
                    db_Text_50.Height = 0.2
                    db_Text_50.WidthFactor = 0.8
                    db_Text_50.TextString = "Mj. jedinica"
                    db_Text_50.ColorIndex = 4
                    btr.AppendEntity(db_Text_50)
                    tr.AddNewlyCreatedDBObject(db_Text_50, True)

                    ' 3.5 is five rows: crown, side, invert, strength and verdict, at −11, −11.75,
                    ' −12.45, −13.15 and −13.9.
                    Dim tocka_stupac_39 As Point3d = CType(PolarPoint(tocka_stupac_31, 4.71238898, 3.5), Point3d)
                    Dim tocka_stupac_40 As Point3d = CType(PolarPoint(tocka_stupac_32, 4.71238898, 3.5), Point3d)

                    ' Sides of the five stress rows, down to −14.2.
                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_31, tocka_stupac_39)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)
                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_32, tocka_stupac_40)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)
                    ' Bottom of the stress block at −14.2.
                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_39, tocka_stupac_40)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)

                    ' The Vrh, Strana and Dno rows show crown, side and invert stress.
                    Dim tocka_stupac_MF_vr As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 11, 0)
                    Dim db_Text_55 As New DBText
                    db_Text_55.SetDatabaseDefaults(acCurDb)
                    db_Text_55.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_55.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_55.AlignmentPoint = tocka_stupac_MF_vr
                    db_Text_55.Height = 0.2
                    db_Text_55.WidthFactor = 0.8
                    db_Text_55.TextString = "Vrh"
                    db_Text_55.ColorIndex = 50
                    btr.AppendEntity(db_Text_55)
                    tr.AddNewlyCreatedDBObject(db_Text_55, True)

                    Dim tocka_stupac_MF_st As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 11.75, 0)
                    Dim db_Text_57 As New DBText
                    db_Text_57.SetDatabaseDefaults(acCurDb)
                    db_Text_57.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_57.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_57.AlignmentPoint = tocka_stupac_MF_st
                    db_Text_57.Height = 0.2
                    db_Text_57.WidthFactor = 0.8
                    db_Text_57.TextString = "Strana"
                    db_Text_57.ColorIndex = 50
                    btr.AppendEntity(db_Text_57)
                    tr.AddNewlyCreatedDBObject(db_Text_57, True)

                    Dim tocka_stupac_MF_dno As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 12.45, 0)
                    Dim db_Text_59 As New DBText
                    db_Text_59.SetDatabaseDefaults(acCurDb)
                    db_Text_59.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_59.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_59.AlignmentPoint = tocka_stupac_MF_dno
                    db_Text_59.Height = 0.2
                    db_Text_59.WidthFactor = 0.8
                    db_Text_59.TextString = "Dno"
                    db_Text_59.ColorIndex = 50
                    btr.AppendEntity(db_Text_59)
                    tr.AddNewlyCreatedDBObject(db_Text_59, True)

                    Dim tocka_stupac_cvrts As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 13.15, 0)
                    Dim db_Text_52 As New DBText
                    db_Text_52.SetDatabaseDefaults(acCurDb)
                    db_Text_52.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_52.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_52.AlignmentPoint = tocka_stupac_cvrts
                    db_Text_52.Height = 0.2
                    db_Text_52.WidthFactor = 0.8
                    db_Text_52.TextString = "Čvrstoća materijala"
                    db_Text_52.ColorIndex = 50
                    btr.AppendEntity(db_Text_52)
                    tr.AddNewlyCreatedDBObject(db_Text_52, True)

                    Dim tocka_stupac_cvrts_vr As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 11, 0)
                    Dim db_Text_54 As New DBText
                    db_Text_54.SetDatabaseDefaults(acCurDb)
                    db_Text_54.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_54.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_54.AlignmentPoint = tocka_stupac_cvrts_vr
                    db_Text_54.Height = 0.2
                    db_Text_54.WidthFactor = 0.8
                    ' Only inner-fibre stresses are shown, rounded and formatted in the current
                    ' culture.
                    db_Text_54.TextString = "σ = " & sigma_vrh_kratko
                    db_Text_54.ColorIndex = 50
                    btr.AppendEntity(db_Text_54)
                    tr.AddNewlyCreatedDBObject(db_Text_54, True)

                    Dim tocka_stupac_cvrts_st As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 11.75, 0)
                    Dim db_Text_56 As New DBText
                    db_Text_56.SetDatabaseDefaults(acCurDb)
                    db_Text_56.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_56.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_56.AlignmentPoint = tocka_stupac_cvrts_st
                    db_Text_56.Height = 0.2
                    db_Text_56.WidthFactor = 0.8
                    db_Text_56.TextString = "σ = " & sigma_strana_kratko
                    db_Text_56.ColorIndex = 50
                    btr.AppendEntity(db_Text_56)
                    tr.AddNewlyCreatedDBObject(db_Text_56, True)

                    Dim tocka_stupac_cvrts_dno As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 12.45, 0)
                    Dim db_Text_58 As New DBText
                    db_Text_58.SetDatabaseDefaults(acCurDb)
                    db_Text_58.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_58.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_58.AlignmentPoint = tocka_stupac_cvrts_dno
                    db_Text_58.Height = 0.2
                    db_Text_58.WidthFactor = 0.8
                    db_Text_58.TextString = "σ = " & sigma_dno_kratko
                    db_Text_58.ColorIndex = 50
                    btr.AppendEntity(db_Text_58)
                    tr.AddNewlyCreatedDBObject(db_Text_58, True)

                    Dim tocka_stupac_cvrts_uvjet As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 13.15, 0)
                    Dim db_Text_60 As New DBText
                    db_Text_60.SetDatabaseDefaults(acCurDb)
                    db_Text_60.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_60.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_60.AlignmentPoint = tocka_stupac_cvrts_uvjet
                    db_Text_60.Height = 0.2
                    db_Text_60.WidthFactor = 0.8
                    db_Text_60.ColorIndex = 50
                    ' The strength row reuses the σ label but prints the material strength.
                    db_Text_60.TextString = "σ = " & cvrstoca_kratko
                    btr.AppendEntity(db_Text_60)
                    tr.AddNewlyCreatedDBObject(db_Text_60, True)

                    ' This is the largest of the three rounded inner-fibre stresses; a value equal
                    ' to the strength still passes.
                    Dim najveci_napon_kratko As Double = sigma_vrh_kratko_vr
                    If sigma_dno_kratko_vr > najveci_napon_kratko Then
                        najveci_napon_kratko = sigma_dno_kratko_vr
                    End If
                    If sigma_strana_kratko_vr > najveci_napon_kratko Then
                        najveci_napon_kratko = sigma_strana_kratko_vr
                    End If

                    ' The verdict row sits at −13.9, below the strength row.
                    Dim tocka_stupac_cvrts_uvjet_rez As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 13.9, 0)
                    Dim db_Text_61 As New DBText
                    db_Text_61.SetDatabaseDefaults(acCurDb)
                    db_Text_61.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_61.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_61.AlignmentPoint = tocka_stupac_cvrts_uvjet_rez
                    db_Text_61.Height = 0.2
                    db_Text_61.WidthFactor = 0.8
                    db_Text_61.ColorIndex = 50
                    db_Text_61.TextString = "U redu"
                    ' The largest signed stress is compared, so only tension above the strength
                    ' fails. Example: a maximum of 28.5 against the PVC long-term strength of 25
                    ' gives "Nije u redu".
                    If najveci_napon_kratko > cvrstoca_kratko_vr Then
                        db_Text_61.TextString = "Nije u redu"
                        db_Text_61.ColorIndex = 1
                    Else
                        db_Text_61.TextString = "U redu"
                        db_Text_61.ColorIndex = 111
                    End If
                    btr.AppendEntity(db_Text_61)
                    tr.AddNewlyCreatedDBObject(db_Text_61, True)

                    ' Long-term stresses come from pass 1, with the same bedding and loads but
                    ' lower E.
                    Dim tocka_stupac_cvrts_vr_ks As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 11, 0)
                    Dim db_Text_63 As New DBText
                    db_Text_63.SetDatabaseDefaults(acCurDb)
                    db_Text_63.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_63.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_63.AlignmentPoint = tocka_stupac_cvrts_vr_ks
                    db_Text_63.Height = 0.2
                    db_Text_63.WidthFactor = 0.8
                    db_Text_63.TextString = "σ = " & sigma_vrh_dugo
                    db_Text_63.ColorIndex = 50
                    btr.AppendEntity(db_Text_63)
                    tr.AddNewlyCreatedDBObject(db_Text_63, True)

                    Dim tocka_stupac_cvrts_st_ks As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 11.75, 0)
                    Dim db_Text_64 As New DBText
                    db_Text_64.SetDatabaseDefaults(acCurDb)
                    db_Text_64.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_64.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_64.AlignmentPoint = tocka_stupac_cvrts_st_ks
                    db_Text_64.Height = 0.2
                    db_Text_64.WidthFactor = 0.8
                    db_Text_64.TextString = "σ = " & sigma_strana_dugo
                    db_Text_64.ColorIndex = 50
                    btr.AppendEntity(db_Text_64)
                    tr.AddNewlyCreatedDBObject(db_Text_64, True)

                    Dim tocka_stupac_cvrts_dno_ks As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 12.45, 0)
                    Dim db_Text_65 As New DBText
                    db_Text_65.SetDatabaseDefaults(acCurDb)
                    db_Text_65.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_65.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_65.AlignmentPoint = tocka_stupac_cvrts_dno_ks
                    db_Text_65.Height = 0.2
                    db_Text_65.WidthFactor = 0.8
                    db_Text_65.TextString = "σ = " & sigma_dno_dugo
                    db_Text_65.ColorIndex = 50
                    btr.AppendEntity(db_Text_65)
                    tr.AddNewlyCreatedDBObject(db_Text_65, True)

                    Dim tocka_stupac_cvrts_dno_mj As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 13.15, 0)
                    Dim db_Text_67 As New DBText
                    db_Text_67.SetDatabaseDefaults(acCurDb)
                    db_Text_67.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_67.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_67.AlignmentPoint = tocka_stupac_cvrts_dno_mj
                    db_Text_67.Height = 0.2
                    db_Text_67.WidthFactor = 0.8
                    db_Text_67.ColorIndex = 50
                    ' The long-term strength is lower, for example 14.4 instead of 30 for HDPE.
                    db_Text_67.TextString = "σ = " & cvrstoca_dugo
                    btr.AppendEntity(db_Text_67)
                    tr.AddNewlyCreatedDBObject(db_Text_67, True)

                    ' The long-term maximum is taken the same way, from the rounded values.
                    Dim najveci_napon_dugo As Double = sigma_vrh_dugo_vr
                    If sigma_dno_dugo_vr > najveci_napon_dugo Then
                        najveci_napon_dugo = sigma_dno_dugo_vr
                    End If
                    If sigma_strana_dugo_vr > najveci_napon_dugo Then
                        najveci_napon_dugo = sigma_strana_dugo_vr
                    End If

                    Dim tocka_stupac_cvrts_uvjet_rez_ds As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 13.9, 0)
                    Dim db_Text_87 As New DBText
                    db_Text_87.SetDatabaseDefaults(acCurDb)
                    db_Text_87.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_87.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_87.AlignmentPoint = tocka_stupac_cvrts_uvjet_rez_ds
                    db_Text_87.Height = 0.2
                    db_Text_87.WidthFactor = 0.8
                    db_Text_87.ColorIndex = 50
                    db_Text_87.TextString = "U redu"
                    ' Equality with the strength passes here too.
                    If najveci_napon_dugo > cvrstoca_dugo_vr Then
                        db_Text_87.TextString = "Nije u redu"
                        db_Text_87.ColorIndex = 1
                    Else
                        db_Text_87.TextString = "U redu"
                        db_Text_87.ColorIndex = 111
                    End If
                    btr.AppendEntity(db_Text_87)
                    tr.AddNewlyCreatedDBObject(db_Text_87, True)

                    ' [MPa] is shown for the three stress rows and the strength row; the verdict
                    ' row has no unit.
                    Dim tocka_stupac_stres As New Point3d(Tocka_PLOCA_1.X + 27.525, Tocka_PLOCA_1.Y - 11, 0)
                    Dim db_Text_82 As New DBText
                    db_Text_82.SetDatabaseDefaults(acCurDb)
                    db_Text_82.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_82.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_82.AlignmentPoint = tocka_stupac_stres
                    db_Text_82.Height = 0.2
                    db_Text_82.WidthFactor = 0.8
                    db_Text_82.TextString = "[MPa]"
                    db_Text_82.ColorIndex = 50
                    btr.AppendEntity(db_Text_82)
                    tr.AddNewlyCreatedDBObject(db_Text_82, True)

                    Dim tocka_stupac_stres_st As New Point3d(Tocka_PLOCA_1.X + 27.525, Tocka_PLOCA_1.Y - 11.75, 0)
                    Dim db_Text_83 As New DBText
                    db_Text_83.SetDatabaseDefaults(acCurDb)
                    db_Text_83.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_83.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_83.AlignmentPoint = tocka_stupac_stres_st
                    db_Text_83.Height = 0.2
                    db_Text_83.WidthFactor = 0.8
                    db_Text_83.TextString = "[MPa]"
                    db_Text_83.ColorIndex = 50
                    btr.AppendEntity(db_Text_83)
                    tr.AddNewlyCreatedDBObject(db_Text_83, True)

                    Dim tocka_stupac_stres_dno As New Point3d(Tocka_PLOCA_1.X + 27.525, Tocka_PLOCA_1.Y - 12.45, 0)
                    Dim db_Text_84 As New DBText
                    db_Text_84.SetDatabaseDefaults(acCurDb)
                    db_Text_84.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_84.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_84.AlignmentPoint = tocka_stupac_stres_dno
                    db_Text_84.Height = 0.2
                    db_Text_84.WidthFactor = 0.8
                    db_Text_84.TextString = "[MPa]"
                    db_Text_84.ColorIndex = 50
                    btr.AppendEntity(db_Text_84)
                    tr.AddNewlyCreatedDBObject(db_Text_84, True)

                    Dim tocka_stupac_cvrts_uvjet_mj As New Point3d(Tocka_PLOCA_1.X + 27.525, Tocka_PLOCA_1.Y - 13.15, 0)
                    Dim db_Text_85 As New DBText
                    db_Text_85.SetDatabaseDefaults(acCurDb)
                    db_Text_85.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_85.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_85.AlignmentPoint = tocka_stupac_cvrts_uvjet_mj
                    db_Text_85.Height = 0.2
                    db_Text_85.WidthFactor = 0.8
                    db_Text_85.ColorIndex = 50
                    db_Text_85.TextString = "[MPa]"
                    btr.AppendEntity(db_Text_85)
                    tr.AddNewlyCreatedDBObject(db_Text_85, True)

                    ' The safety block starts at −14.3, 0.1 below the stress block.
                    Dim tocka_stupac_41 As Point3d = CType(PolarPoint(tocka_stupac_39, 4.71238898, 0.1), Point3d)
                    Dim tocka_stupac_42 As Point3d = CType(PolarPoint(tocka_stupac_40, 4.71238898, 0.1), Point3d)

                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_41, tocka_stupac_42)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)

                    ' Header row of the safety block, from −14.3 to −15.0.
                    Dim tocka_stupac_43 As Point3d = CType(PolarPoint(tocka_stupac_41, 4.71238898, 0.7), Point3d)
                    Dim tocka_stupac_44 As Point3d = CType(PolarPoint(tocka_stupac_42, 4.71238898, 0.7), Point3d)

                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_41, tocka_stupac_43)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)
                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_42, tocka_stupac_44)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)
                    ' Bottom of the safety header row at −15.0.
                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_43, tocka_stupac_44)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)

                    ' Column lines at 20.35 and 23.35 through the header only.
                    Dim tocka_stupac_45 As Point3d = CType(PolarPoint(tocka_stupac_41, 0, 5), Point3d)
                    Dim tocka_stupac_46 As Point3d = CType(PolarPoint(tocka_stupac_45, 4.71238898, 0.7), Point3d)
                    Dim tocka_stupac_47 As Point3d = CType(PolarPoint(tocka_stupac_41, 0, 8), Point3d)
                    Dim tocka_stupac_48 As Point3d = CType(PolarPoint(tocka_stupac_47, 4.71238898, 0.7), Point3d)

                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_45, tocka_stupac_46)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)
                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_47, tocka_stupac_48)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)

                    ' Third column line at 26.35.
                    Dim tocka_stupac_49 As Point3d = CType(PolarPoint(tocka_stupac_41, 0, 11), Point3d)
                    Dim tocka_stupac_50 As Point3d = CType(PolarPoint(tocka_stupac_49, 4.71238898, 0.7), Point3d)

                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_49, tocka_stupac_50)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)

                    ' Two-line header, top at −14.4 and bottom at −14.9.
                    Dim tocka_stupac_cvrts_ist As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 14.4, 0)
                    Dim db_Text_51 As New DBText
                    db_Text_51.SetDatabaseDefaults(acCurDb)
                    db_Text_51.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_51.VerticalMode = TextVerticalMode.TextTop
                    db_Text_51.AlignmentPoint = tocka_stupac_cvrts_ist
                    db_Text_51.Height = 0.2
                    db_Text_51.WidthFactor = 0.8
                    db_Text_51.TextString = "Faktor sigurnosti"
                    db_Text_51.ColorIndex = 4
                    btr.AppendEntity(db_Text_51)
                    tr.AddNewlyCreatedDBObject(db_Text_51, True)

                    Dim tocka_stupac_cvrts_iz_puk As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 14.9, 0)
                    Dim db_Text_53 As New DBText
                    db_Text_53.SetDatabaseDefaults(acCurDb)
                    db_Text_53.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_53.VerticalMode = TextVerticalMode.TextBottom
                    db_Text_53.AlignmentPoint = tocka_stupac_cvrts_iz_puk
                    db_Text_53.Height = 0.2
                    db_Text_53.WidthFactor = 0.8
                    db_Text_53.TextString = "puknuća"
                    db_Text_53.ColorIndex = 4
                    btr.AppendEntity(db_Text_53)
                    tr.AddNewlyCreatedDBObject(db_Text_53, True)

                    ' Column headers at −14.65.
                    Dim tocka_stupac_cvrts_iz_puk_ks As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 14.65, 0)
                    Dim db_Text_62 As New DBText
                    db_Text_62.SetDatabaseDefaults(acCurDb)
                    db_Text_62.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_62.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_62.AlignmentPoint = tocka_stupac_cvrts_iz_puk_ks
                    db_Text_62.Height = 0.2
                    db_Text_62.WidthFactor = 0.8
                    db_Text_62.TextString = "Kratkotrajno"
                    db_Text_62.ColorIndex = 4
                    btr.AppendEntity(db_Text_62)
                    tr.AddNewlyCreatedDBObject(db_Text_62, True)

                    Dim tocka_stupac_cvrts_iz_puk_ds As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 14.65, 0)
                    Dim db_Text_86 As New DBText
                    db_Text_86.SetDatabaseDefaults(acCurDb)
                    db_Text_86.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_86.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_86.AlignmentPoint = tocka_stupac_cvrts_iz_puk_ds
                    db_Text_86.Height = 0.2
                    db_Text_86.WidthFactor = 0.8
                    db_Text_86.TextString = "Dugotrajno"
                    db_Text_86.ColorIndex = 4
                    btr.AppendEntity(db_Text_86)
                    tr.AddNewlyCreatedDBObject(db_Text_86, True)

                    Dim tocka_stupac_cvrts_iz_puk_mj As New Point3d(Tocka_PLOCA_1.X + 27.525, Tocka_PLOCA_1.Y - 14.65, 0)
                    Dim db_Text_66 As New DBText
                    db_Text_66.SetDatabaseDefaults(acCurDb)
                    db_Text_66.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_66.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_66.AlignmentPoint = tocka_stupac_cvrts_iz_puk_mj
                    db_Text_66.Height = 0.2
                    db_Text_66.WidthFactor = 0.8
                    db_Text_66.TextString = "Mj. jedinica"
                    db_Text_66.ColorIndex = 4
                    btr.AppendEntity(db_Text_66)
                    tr.AddNewlyCreatedDBObject(db_Text_66, True)

                    ' The η block repeats the five-row layout from −15.3 to −18.2 and ends at
                    ' −18.5, above the divider's end at −20.
                    Dim tocka_stupac_51 As Point3d = CType(PolarPoint(tocka_stupac_43, 4.71238898, 3.5), Point3d)
                    Dim tocka_stupac_52 As Point3d = CType(PolarPoint(tocka_stupac_44, 4.71238898, 3.5), Point3d)

                    ' Sides of the five safety rows, down to −18.5.
                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_43, tocka_stupac_51)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)
                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_44, tocka_stupac_52)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)
                    ' Bottom of the safety block at −18.5.
                    adb_line = New Teigha.DatabaseServices.Line(tocka_stupac_51, tocka_stupac_52)
                    adb_line.SetDatabaseDefaults(acCurDb)
                    adb_line.ColorIndex = 50
                    adb_line.Visible = True
                    btr.AppendEntity(adb_line)
                    tr.AddNewlyCreatedDBObject(adb_line, True)

                    ' The Vrh, Strana and Dno rows show η at crown, side and invert.
                    Dim tocka_stupac_MFNHB As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 15.3, 0)
                    Dim db_Text_68 As New DBText
                    db_Text_68.SetDatabaseDefaults(acCurDb)
                    db_Text_68.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_68.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_68.AlignmentPoint = tocka_stupac_MFNHB
                    db_Text_68.Height = 0.2
                    db_Text_68.WidthFactor = 0.8
                    db_Text_68.TextString = "Vrh"
                    db_Text_68.ColorIndex = 50
                    btr.AppendEntity(db_Text_68)
                    tr.AddNewlyCreatedDBObject(db_Text_68, True)

                    Dim tocka_stupac_MFNHB_st As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 16.05, 0)
                    Dim db_Text_70 As New DBText
                    db_Text_70.SetDatabaseDefaults(acCurDb)
                    db_Text_70.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_70.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_70.AlignmentPoint = tocka_stupac_MFNHB_st
                    db_Text_70.Height = 0.2
                    db_Text_70.WidthFactor = 0.8
                    db_Text_70.TextString = "Strana"
                    db_Text_70.ColorIndex = 50
                    btr.AppendEntity(db_Text_70)
                    tr.AddNewlyCreatedDBObject(db_Text_70, True)

                    Dim tocka_stupac_MFNHB_dno As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 16.75, 0)
                    Dim db_Text_72 As New DBText
                    db_Text_72.SetDatabaseDefaults(acCurDb)
                    db_Text_72.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_72.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_72.AlignmentPoint = tocka_stupac_MFNHB_dno
                    db_Text_72.Height = 0.2
                    db_Text_72.WidthFactor = 0.8
                    db_Text_72.TextString = "Dno"
                    db_Text_72.ColorIndex = 50
                    btr.AppendEntity(db_Text_72)
                    tr.AddNewlyCreatedDBObject(db_Text_72, True)

                    ' This row shows the required η, not a computed one.
                    Dim tocka_stupac_cvrts_izr As New Point3d(Tocka_PLOCA_1.X + 17.85, Tocka_PLOCA_1.Y - 17.45, 0)
                    Dim db_Text_69 As New DBText
                    db_Text_69.SetDatabaseDefaults(acCurDb)
                    db_Text_69.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_69.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_69.AlignmentPoint = tocka_stupac_cvrts_izr
                    db_Text_69.Height = 0.2
                    db_Text_69.WidthFactor = 0.8
                    db_Text_69.TextString = "Faktor sigurnosti materijala"
                    db_Text_69.ColorIndex = 50
                    btr.AppendEntity(db_Text_69)
                    tr.AddNewlyCreatedDBObject(db_Text_69, True)

                    ' η is printed rounded to 2 decimals; a σ of zero would print an infinite
                    ' value here.
                    Dim tocka_stupac_cvrts_izr_vr As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 15.3, 0)
                    Dim db_Text_71 As New DBText
                    db_Text_71.SetDatabaseDefaults(acCurDb)
                    db_Text_71.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_71.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_71.AlignmentPoint = tocka_stupac_cvrts_izr_vr
                    db_Text_71.Height = 0.2
                    db_Text_71.WidthFactor = 0.8
                    db_Text_71.TextString = "η = " & eta_vrh_kratko
                    db_Text_71.ColorIndex = 50
                    btr.AppendEntity(db_Text_71)
                    tr.AddNewlyCreatedDBObject(db_Text_71, True)

                    Dim tocka_stupac_cvrts_izr_vr_st As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 16.05, 0)
                    Dim db_Text_73 As New DBText
                    db_Text_73.SetDatabaseDefaults(acCurDb)
                    db_Text_73.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_73.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_73.AlignmentPoint = tocka_stupac_cvrts_izr_vr_st
                    db_Text_73.Height = 0.2
                    db_Text_73.WidthFactor = 0.8
                    db_Text_73.TextString = "η = " & eta_strana_kratko
                    db_Text_73.ColorIndex = 50
                    btr.AppendEntity(db_Text_73)
                    tr.AddNewlyCreatedDBObject(db_Text_73, True)

                    Dim tocka_stupac_cvrts_izr_vr_dno As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 16.75, 0)
                    Dim db_Text_75 As New DBText
                    db_Text_75.SetDatabaseDefaults(acCurDb)
                    db_Text_75.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_75.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_75.AlignmentPoint = tocka_stupac_cvrts_izr_vr_dno
                    db_Text_75.Height = 0.2
                    db_Text_75.WidthFactor = 0.8
                    db_Text_75.TextString = "η = " & eta_dno_kratko
                    db_Text_75.ColorIndex = 50
                    btr.AppendEntity(db_Text_75)
                    tr.AddNewlyCreatedDBObject(db_Text_75, True)

                    Dim tocka_stupac_cvrts_izr_vr_dno_double As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 17.45, 0)
                    Dim db_Text_77 As New DBText
                    db_Text_77.SetDatabaseDefaults(acCurDb)
                    db_Text_77.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_77.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_77.AlignmentPoint = tocka_stupac_cvrts_izr_vr_dno_double
                    db_Text_77.Height = 0.2
                    db_Text_77.WidthFactor = 0.8
                    db_Text_77.ColorIndex = 50
                    ' The required η prints as "η = " followed by 2.
                    db_Text_77.TextString = "η = " & eta_potrebno_kratko
                    btr.AppendEntity(db_Text_77)
                    tr.AddNewlyCreatedDBObject(db_Text_77, True)

                    ' The smallest rounded η fails only when it is below the required value;
                    ' equality passes.
                    Dim najmanja_sigurnost_kratko As Double = eta_vrh_kratko_vr
                    If eta_dno_kratko_vr < najmanja_sigurnost_kratko Then
                        najmanja_sigurnost_kratko = eta_dno_kratko_vr
                    End If
                    If eta_strana_kratko_vr < najmanja_sigurnost_kratko Then
                        najmanja_sigurnost_kratko = eta_strana_kratko_vr
                    End If

                    ' The verdict row sits at −18.2, the last row of the table.
                    Dim tocka_stupac_cvrts_izr_tocka As New Point3d(Tocka_PLOCA_1.X + 21.85, Tocka_PLOCA_1.Y - 18.2, 0)
                    Dim db_Text_74 As New DBText
                    db_Text_74.SetDatabaseDefaults(acCurDb)
                    db_Text_74.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_74.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_74.AlignmentPoint = tocka_stupac_cvrts_izr_tocka
                    db_Text_74.Height = 0.2
                    db_Text_74.WidthFactor = 0.8
                    db_Text_74.ColorIndex = 50
                    db_Text_74.TextString = "U redu"
                    ' Example: η values 1.75, 3.10 and 2.40 give a minimum of 1.75, which is below
                    ' 2, so the row reads "Nije u redu" in colour 1. Because η keeps the sign of
                    ' σ, a compressive inner stress gives a negative η and also ends up below 2.
                    If najmanja_sigurnost_kratko < eta_potrebno_kratko_vr Then
                        db_Text_74.TextString = "Nije u redu"
                        db_Text_74.ColorIndex = 1
                    Else
                        db_Text_74.TextString = "U redu"
                        db_Text_74.ColorIndex = 111
                    End If
                    btr.AppendEntity(db_Text_74)
                    tr.AddNewlyCreatedDBObject(db_Text_74, True)

                    ' Long-term η uses the lower long-term strength and stresses.
                    Dim tocka_stupac_cvrts_izr_vr_ks As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 15.3, 0)
                    Dim db_Text_76 As New DBText
                    db_Text_76.SetDatabaseDefaults(acCurDb)
                    db_Text_76.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_76.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_76.AlignmentPoint = tocka_stupac_cvrts_izr_vr_ks
                    db_Text_76.Height = 0.2
                    db_Text_76.WidthFactor = 0.8
                    db_Text_76.TextString = "η = " & eta_vrh_dugo
                    db_Text_76.ColorIndex = 50
                    btr.AppendEntity(db_Text_76)
                    tr.AddNewlyCreatedDBObject(db_Text_76, True)

                    Dim tocka_stupac_cvrts_izr_vr_st_ks As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 16.05, 0)
                    Dim db_Text_78 As New DBText
                    db_Text_78.SetDatabaseDefaults(acCurDb)
                    db_Text_78.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_78.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_78.AlignmentPoint = tocka_stupac_cvrts_izr_vr_st_ks
                    db_Text_78.Height = 0.2
                    db_Text_78.WidthFactor = 0.8
                    db_Text_78.TextString = "η = " & eta_strana_dugo
                    db_Text_78.ColorIndex = 50
                    btr.AppendEntity(db_Text_78)
                    tr.AddNewlyCreatedDBObject(db_Text_78, True)

                    Dim tocka_stupac_cvrts_izr_vr_dno_ks As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 16.75, 0)
                    Dim db_Text_79 As New DBText
                    db_Text_79.SetDatabaseDefaults(acCurDb)
                    db_Text_79.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_79.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_79.AlignmentPoint = tocka_stupac_cvrts_izr_vr_dno_ks
                    db_Text_79.Height = 0.2
                    db_Text_79.WidthFactor = 0.8
                    db_Text_79.TextString = "η = " & eta_dno_dugo
                    db_Text_79.ColorIndex = 50
                    btr.AppendEntity(db_Text_79)
                    tr.AddNewlyCreatedDBObject(db_Text_79, True)

                    ' The long-term required η is also 2.0.
                    Dim tocka_stupac_cvrts_izr_vr_dno_ks_mj As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 17.45, 0)
                    Dim db_Text_80 As New DBText
                    db_Text_80.SetDatabaseDefaults(acCurDb)
                    db_Text_80.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_80.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_80.AlignmentPoint = tocka_stupac_cvrts_izr_vr_dno_ks_mj
                    db_Text_80.Height = 0.2
                    db_Text_80.WidthFactor = 0.8
                    db_Text_80.ColorIndex = 50
                    db_Text_80.TextString = "η = " & eta_potrebno_dugo
                    btr.AppendEntity(db_Text_80)
                    tr.AddNewlyCreatedDBObject(db_Text_80, True)

                    ' Minimum of the rounded long-term η values.
                    Dim najmanja_sigurnost_dugo As Double = eta_vrh_dugo_vr
                    If eta_dno_dugo_vr < najmanja_sigurnost_dugo Then
                        najmanja_sigurnost_dugo = eta_dno_dugo_vr
                    End If
                    If eta_strana_dugo_vr < najmanja_sigurnost_dugo Then
                        najmanja_sigurnost_dugo = eta_strana_dugo_vr
                    End If

                    Dim tocka_stupac_cvrts_izr_st_rez As New Point3d(Tocka_PLOCA_1.X + 24.85, Tocka_PLOCA_1.Y - 18.2, 0)
                    Dim db_Text_81 As New DBText
                    db_Text_81.SetDatabaseDefaults(acCurDb)
                    db_Text_81.HorizontalMode = TextHorizontalMode.TextCenter
                    db_Text_81.VerticalMode = TextVerticalMode.TextVerticalMid
                    db_Text_81.AlignmentPoint = tocka_stupac_cvrts_izr_st_rez
                    db_Text_81.Height = 0.2
                    db_Text_81.WidthFactor = 0.8
                    db_Text_81.ColorIndex = 50
                    db_Text_81.TextString = "U redu"
                    ' Same rule as the short-term column: below 2 fails, equality passes.
                    If najmanja_sigurnost_dugo < eta_potrebno_dugo_vr Then
                        db_Text_81.TextString = "Nije u redu"
                        db_Text_81.ColorIndex = 1
                    Else
                        db_Text_81.TextString = "U redu"
                        db_Text_81.ColorIndex = 111
                    End If
                    btr.AppendEntity(db_Text_81)
                    tr.AddNewlyCreatedDBObject(db_Text_81, True)

                End If

            End If

            '/********************************************************************************************/

            tr.Commit()
            tr.Dispose()

        End Using

        ' izracun_statike calls this function as a statement, so the returned False is never read
        ' there.
        Return False

    End Function

End Class
