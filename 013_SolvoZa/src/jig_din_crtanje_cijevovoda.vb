''' <summary>
''' Previews a line segment from a fixed start point to the cursor during an interactive drag, and
''' labels it. Sampler turns each cursor position into BasePt and the shared end point
''' din_pt3_druga_t_crtanje. WorldDraw then draws the segment, the length and profile texts, and a
''' symbol picked by din_dinamicni_gumb. The segment can be snapped to a palette angle, which
''' rewrites that end point. WorldDraw reads din_pt3_prva_t_crtanje and the mypalleteWD controls, so
''' they must be set before StartJig runs the drag. StartJig reports the result through
''' din_crtanje_ident and Sam_status, and the preview objects held in fields are only drawn, never
''' added to a database.
''' </summary>
Public Class jig_din_crtanje_cijevovoda
    Inherits Gssoft.Gscad.EditorInput.DrawJig
    ''' <summary>
    ''' Last cursor point Sampler accepted. It starts at the origin, each new sample is compared
    ''' against it, and WorldDraw measures the snap distances from it.
    ''' </summary>
    Private BasePt As Gssoft.Gscad.Geometry.Point3d
    ''' <summary>
    ''' Result of the whole drag; StartJig both tests its status and returns it.
    ''' </summary>
    Private myPR As Gssoft.Gscad.EditorInput.PromptPointResult
    ''' <summary>
    ''' Reused for every frame: WorldDraw resets its endpoints and colour before each draw, so one
    ''' Line object serves the whole drag.
    ''' </summary>
    Private myLine_p As New Gssoft.Gscad.DatabaseServices.Line
    Private CIR1 As New Gssoft.Gscad.DatabaseServices.Circle
    ''' <summary>
    ''' CIR_C1 to CIR_C9 are reused preview circles, each centred on the end point; CIR_C1 alone
    ''' serves mode 2, and all nine serve mode 3.
    ''' </summary>
    Private CIR_C1 As New Gssoft.Gscad.DatabaseServices.Circle
    Private CIR_C2 As New Gssoft.Gscad.DatabaseServices.Circle
    Private CIR_C3 As New Gssoft.Gscad.DatabaseServices.Circle
    Private CIR_C4 As New Gssoft.Gscad.DatabaseServices.Circle
    Private CIR_C5 As New Gssoft.Gscad.DatabaseServices.Circle
    Private CIR_C6 As New Gssoft.Gscad.DatabaseServices.Circle
    Private CIR_C7 As New Gssoft.Gscad.DatabaseServices.Circle
    Private CIR_C8 As New Gssoft.Gscad.DatabaseServices.Circle
    Private CIR_C9 As New Gssoft.Gscad.DatabaseServices.Circle
    ''' <summary>
    ''' MELREMEXText1 carries the scaled length and MELREMEXText2 the profile suffix and value. Both
    ''' are fully reconfigured on every frame in which labels are drawn.
    ''' </summary>
    Private MELREMEXText1 As New Gssoft.Gscad.DatabaseServices.DBText
    Private MELREMEXText2 As New Gssoft.Gscad.DatabaseServices.DBText


    ''' <summary>
    ''' Runs the drag and maps its outcome onto the shared flags. ed.Drag calls Sampler and
    ''' WorldDraw repeatedly until the user picks a point, cancels or answers with a null response.
    ''' </summary>
    Public Function StartJig() As Gssoft.Gscad.EditorInput.PromptPointResult
        Dim ed As Gssoft.Gscad.EditorInput.Editor = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        myPR = ed.Drag(Me)
        ' The loop body runs at most once. An OK status returns from inside it, and any other
        ' status falls through Select Case and fails the Loop While test.
        Do
            Select Case myPR.Status
                Case Gssoft.Gscad.EditorInput.PromptStatus.OK

                    ' Accepted point: both flags go to 1 and the result is returned at once, so
                    ' this path leaves the PointMonitor handler attached.
                    din_crtanje_ident = 1
                    Dim myTemp As Gssoft.Gscad.Geometry.Point3d
                    myTemp = din_pt3_prva_t_crtanje
                    Sam_status = 1


                    Return myPR

            End Select
        Loop While myPR.Status = Gssoft.Gscad.EditorInput.PromptStatus.OK

        ' Cancel, null response or any other non-OK status: the flags are cleared before the
        ' handler is detached.
        din_crtanje_ident = 0
        Sam_status = 0


        ' RemoveHandler with a fresh delegate works because delegates to the same target method
        ' compare equal, so the existing subscription is the one removed.
        RemoveHandler Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.PointMonitor,
            New Gssoft.Gscad.EditorInput.PointMonitorEventHandler(AddressOf EditorSample.OnPointMonitor)

        ' Non-OK result; the caller has to check Status before relying on any point.
        Return myPR
    End Function

    ''' <summary>
    ''' Called by the drag on each cursor move. It decides whether the preview must be redrawn and
    ''' publishes the cursor as the new end point for WorldDraw.
    ''' </summary>
    Protected Overrides Function Sampler(ByVal prompts As Gssoft.Gscad.EditorInput.JigPrompts) As _
        Gssoft.Gscad.EditorInput.SamplerStatus


        Dim PPO1 As Gssoft.Gscad.EditorInput.JigPromptPointOptions
        PPO1 = New Gssoft.Gscad.EditorInput.JigPromptPointOptions("Oznaci tocku :")
        ' NullResponseAccepted lets Enter end the drag with a non-OK status, which StartJig treats
        ' like a cancel; Accept3dCoordinates allows typed X,Y,Z input. The flags are distinct
        ' bits, so + combines them the way Or would.
        PPO1.UserInputControls = Gssoft.Gscad.EditorInput.UserInputControls.NullResponseAccepted + _
                                 Gssoft.Gscad.EditorInput.UserInputControls.Accept3dCoordinates
        Dim PR As Gssoft.Gscad.EditorInput.PromptPointResult = prompts.AcquirePoint(PPO1)

        ' Moves within 0.01 of the last point return NoChange, so WorldDraw is not called again
        ' and the previous frame stays on screen. Example: going from (100,50,0) to (100.005,50,0)
        ' triggers no redraw.
        If PR.Value.IsEqualTo(BasePt, New Gssoft.Gscad.Geometry.Tolerance(0.01, 0.01)) Then
            Return Gssoft.Gscad.EditorInput.SamplerStatus.NoChange
        Else
            BasePt = PR.Value

            ' Z is first flattened to 0, and the picked Z is restored only when CheckBox7 is
            ' unchecked. So with CheckBox7 checked, a pick at (10,20,5) becomes (10,20,0).
            BasePt = New Gssoft.Gscad.Geometry.Point3d(BasePt.X, BasePt.Y, 0)
            If mypalleteWD.CheckBox7.Checked = False Then BasePt = New Gssoft.Gscad.Geometry.Point3d(BasePt.X, BasePt.Y,
                                                                                                     PR.Value.Z)

            ' Shared end point read by WorldDraw; WorldDraw may replace it with a snapped point.
            din_pt3_druga_t_crtanje = BasePt

            ' OK makes the drag call WorldDraw for this sample.
            Return Gssoft.Gscad.EditorInput.SamplerStatus.OK
        End If
    End Function

    ''' <summary>
    ''' Draws one preview frame in stages: cursor angle, the segment (snapped or free), the two
    ''' labels, then the symbol for the current din_dinamicni_gumb. Every stage after the segment
    ''' reads din_pt3_druga_t_crtanje. When snapping changes that point, the labels and symbols
    ''' follow the snapped point, not the cursor.
    ''' </summary>
    Protected Overrides Function WorldDraw _
            (ByVal draw As Gssoft.Gscad.GraphicsInterface.WorldDraw) As Boolean
        ' Colour index copied once, so every line and circle in this frame gets the same value.
        Dim int_boja_jiga_1_linija_tm As Integer = int_boja_jiga_1_linija

        Dim tocka_A_pocetna As Gssoft.Gscad.Geometry.Point2d
        Dim tocka_B_smjer As Gssoft.Gscad.Geometry.Point2d
        Dim vektor_AB As Gssoft.Gscad.Geometry.Vector2d
        Dim angle_kuta_rotacije2 As Double
        ' Only X and Y enter the angle, so a height difference between the two points does not
        ' change it.
        tocka_A_pocetna = New Gssoft.Gscad.Geometry.Point2d(din_pt3_prva_t_crtanje.X, din_pt3_prva_t_crtanje.Y)
        tocka_B_smjer = New Gssoft.Gscad.Geometry.Point2d(din_pt3_druga_t_crtanje.X, din_pt3_druga_t_crtanje.Y)
        vektor_AB = tocka_A_pocetna.GetVectorTo(tocka_B_smjer)
        ' Vector2d.Angle is measured counter-clockwise from +X, in the range [0, 2π). It is the
        ' raw cursor direction used to pick a snap band.
        angle_kuta_rotacije2 = vektor_AB.Angle

        ' Published to the shared kut_rotacije. The symbols below rotate with it, and it stays the
        ' raw cursor angle even when the segment is snapped.
        kut_rotacije = angle_kuta_rotacije2
        ' The segment and labels are drawn only when broj_crtanje_tocke is 1. Otherwise this frame
        ' shows at most the circle symbols of modes 2 and 3.
        If broj_crtanje_tocke = 1 Then
            ' CheckBox1 turns on snapping to four axes: the palette angle, and that angle plus
            ' kut90, kut180 and kut270.
            If mypalleteWD.CheckBox1.Checked = True Then
                Dim iAngle As Double = Convert.ToDouble(mypalleteWD.NumericUpDown1.Value)
                ' Folds the palette angle, given in degrees, into [0, 90), since the four axes
                ' repeat every quarter turn. Example: 120 becomes 30, 200 becomes 20, and 270
                ' becomes 0. Values of 360 or more pass through unchanged.
                If iAngle < 90 Then iAngle = iAngle
                If iAngle = 90 Then iAngle = 0
                If iAngle > 90 And iAngle < 180 Then iAngle = iAngle - 90
                If iAngle = 180 Then iAngle = 0
                If iAngle > 180 And iAngle < 270 Then iAngle = iAngle - 180
                If iAngle = 270 Then iAngle = 0
                If iAngle > 270 And iAngle < 360 Then iAngle = iAngle - 270
                ' Example: 30 degrees gives dAngle = 30 × π / 180 ≈ 0.5236 rad.
                Dim dAngle As Double = iAngle * Math.PI / 180
                Dim dAngle4 As Double = dAngle

                ' Band within kut45 either side of dAngle. The third test catches cursor angles
                ' just under a full turn, above kut360 + dAngle − kut45, that belong to the same
                ' axis.
                If kut_rotacije >= dAngle And kut_rotacije <= dAngle + kut45 Or
                   kut_rotacije <= dAngle And kut_rotacije >= dAngle - kut45 Or
                   kut_rotacije >= kut360 + dAngle - kut45 And kut_rotacije <= kut360 + dAngle + kut45 Then


                    Dim cord_novo_x1, cord_novo_y1, delta_xd1, delta_yd1, kateta_a, kateta_b As Double


                    cord_novo_x1 = din_pt3_prva_t_crtanje.X
                    cord_novo_y1 = din_pt3_prva_t_crtanje.Y
                    ' Distances from the start point to BasePt, the raw cursor, not to
                    ' din_pt3_druga_t_crtanje. They are taken as absolute values, and the snapped
                    ' length is derived from one of them.
                    delta_xd1 = cord_novo_x1 - BasePt.X
                    delta_yd1 = cord_novo_y1 - BasePt.Y

                    If delta_xd1 < 0 Then delta_xd1 = delta_xd1 * -1
                    If delta_yd1 < 0 Then delta_yd1 = delta_yd1 * -1


                    ' The tests below run in order, and each match overwrites kateta_b, so only
                    ' the last three decide. The result is |dx| / cos(dAngle) for angles from kut0
                    ' to kut45 or at least kut315, and |dy| / sin(dAngle) for all others.
                    kateta_a = delta_xd1
                    kateta_b = kateta_a / Math.Cos(dAngle4)
                    If kut_rotacije >= kut45 Then
                        kateta_a = delta_yd1
                        kateta_b = kateta_a / Math.Sin(dAngle4)
                    End If


                    If kut_rotacije <= kut45 Then
                        kateta_a = delta_xd1
                        kateta_b = kateta_a / Math.Cos(dAngle4)
                    End If

                    If kut_rotacije <= kut315 Then
                        kateta_a = delta_yd1
                        kateta_b = kateta_a / Math.Sin(dAngle4)
                    End If

                    If kut_rotacije >= kut315 Then
                        kateta_a = delta_xd1
                        kateta_b = kateta_a / Math.Cos(dAngle4)
                    End If

                    If kut_rotacije >= kut0 And kut_rotacije <= kut45 Then
                        kateta_a = delta_xd1
                        kateta_b = kateta_a / Math.Cos(dAngle4)
                    End If


                    ' Example: start (0,0), cursor (10,3), dAngle ≈ 0.5236 with the cos rule
                    ' chosen gives kateta_b = 10 / 0.866 ≈ 11.55. PolarPoint receives that
                    ' distance with the start point and dAngle. The result overwrites the shared
                    ' end point used by the labels and symbols.
                    din_pt3_druga_t_crtanje = PolarPoint(din_pt3_prva_t_crtanje, dAngle, kateta_b)
                    myLine_p.StartPoint = din_pt3_prva_t_crtanje
                    myLine_p.EndPoint = din_pt3_druga_t_crtanje

                    myLine_p.ColorIndex = int_boja_jiga_1_linija_tm

                    draw.Geometry.Draw(myLine_p)

                End If

                ' Band around dAngle + kut90. The bounds are inclusive, so a cursor exactly on the
                ' edge between two bands runs both blocks, and the later one sets the end point.
                If kut_rotacije >= dAngle + kut90 And kut_rotacije <= kut90 + dAngle + kut45 Or
                    kut_rotacije <= kut90 + dAngle And kut_rotacije >= kut90 + dAngle - kut45 Then


                    Dim cord_novo_x1, cord_novo_y1, delta_xd1, delta_yd1, kateta_a, kateta_b As Double


                    cord_novo_x1 = din_pt3_prva_t_crtanje.X
                    cord_novo_y1 = din_pt3_prva_t_crtanje.Y
                    delta_xd1 = cord_novo_x1 - BasePt.X
                    delta_yd1 = cord_novo_y1 - BasePt.Y

                    If delta_xd1 < 0 Then delta_xd1 = delta_xd1 * -1
                    If delta_yd1 < 0 Then delta_yd1 = delta_yd1 * -1


                    ' The last test wins again: above kut135 the length is |dx| / sin(dAngle), and
                    ' at or below it the length is |dy| / cos(dAngle). Example: dAngle ≈ 0.5236
                    ' and cursor (−5,10) from start (0,0); under the second rule, kateta_b = 10 /
                    ' 0.866 ≈ 11.55.
                    kateta_a = delta_xd1
                    kateta_b = kateta_a / Math.Cos(dAngle4)
                    If kut_rotacije >= kut135 Then
                        kateta_a = delta_xd1
                        kateta_b = kateta_a / Math.Sin(dAngle4)
                    End If


                    If kut_rotacije <= kut135 Then
                        kateta_a = delta_yd1
                        kateta_b = kateta_a / Math.Cos(dAngle4)
                    End If

                    ' Same end-point update as the first band, but along dAngle + kut90.
                    din_pt3_druga_t_crtanje = PolarPoint(din_pt3_prva_t_crtanje, dAngle + kut90, kateta_b)
                    myLine_p.StartPoint = din_pt3_prva_t_crtanje
                    myLine_p.EndPoint = din_pt3_druga_t_crtanje

                    myLine_p.ColorIndex = int_boja_jiga_1_linija_tm

                    draw.Geometry.Draw(myLine_p)
                End If


                ' Band around dAngle + kut180, with the same inclusive kut45 half-width on both
                ' sides.
                If kut_rotacije >= dAngle + kut180 And kut_rotacije <= kut180 + dAngle + kut45 Or _
                   kut_rotacije <= kut180 + dAngle And kut_rotacije >= kut180 + dAngle - kut45 Then

                    Dim cord_novo_x1, cord_novo_y1, delta_xd1, delta_yd1, kateta_a, kateta_b As Double

                    cord_novo_x1 = din_pt3_prva_t_crtanje.X
                    cord_novo_y1 = din_pt3_prva_t_crtanje.Y
                    delta_xd1 = cord_novo_x1 - BasePt.X
                    delta_yd1 = cord_novo_y1 - BasePt.Y

                    If delta_xd1 < 0 Then delta_xd1 = delta_xd1 * -1
                    If delta_yd1 < 0 Then delta_yd1 = delta_yd1 * -1

                    ' The last test wins: above kut225 the length is |dy| / sin(dAngle), and at or
                    ' below it the length is |dx| / cos(dAngle).
                    kateta_a = delta_xd1
                    kateta_b = kateta_a / Math.Cos(dAngle4)
                    If kut_rotacije >= kut225 Then
                        kateta_a = delta_yd1
                        kateta_b = kateta_a / Math.Sin(dAngle4)
                    End If


                    If kut_rotacije <= kut225 Then
                        kateta_a = delta_xd1
                        kateta_b = kateta_a / Math.Cos(dAngle4)
                    End If


                    din_pt3_druga_t_crtanje = PolarPoint(din_pt3_prva_t_crtanje, dAngle + kut180, kateta_b)
                    myLine_p.StartPoint = din_pt3_prva_t_crtanje
                    myLine_p.EndPoint = din_pt3_druga_t_crtanje

                    myLine_p.ColorIndex = int_boja_jiga_1_linija_tm

                    draw.Geometry.Draw(myLine_p)

                End If

                ' Band around dAngle + kut270. The third test also admits small cursor angles, up
                ' to kut270 + dAngle + kut45 − kut360, so the band continues past the zero
                ' direction.
                If kut_rotacije >= dAngle + kut270 And kut_rotacije <= kut270 + dAngle + kut45 Or _
                   kut_rotacije <= kut270 + dAngle And kut_rotacije >= kut270 + dAngle - kut45 Or _
                   kut_rotacije <= kut270 + dAngle + kut45 - kut360 Then

                    Dim cord_novo_x1, cord_novo_y1, delta_xd1, delta_yd1, kateta_a, kateta_b As Double

                    cord_novo_x1 = din_pt3_prva_t_crtanje.X
                    cord_novo_y1 = din_pt3_prva_t_crtanje.Y
                    delta_xd1 = cord_novo_x1 - BasePt.X
                    delta_yd1 = cord_novo_y1 - BasePt.Y

                    If delta_xd1 < 0 Then delta_xd1 = delta_xd1 * -1
                    If delta_yd1 < 0 Then delta_yd1 = delta_yd1 * -1


                    ' Final choice: |dx| / sin(dAngle) when the angle is at least kut315 or at
                    ' most kut45, and |dy| / cos(dAngle) strictly between them. At exactly kut315
                    ' both tests match, and the later one gives |dy| / cos.
                    kateta_a = delta_xd1
                    kateta_b = kateta_a / Math.Cos(dAngle4)
                    If kut_rotacije >= kut315 Or kut_rotacije <= kut45 Then
                        kateta_a = delta_xd1
                        kateta_b = kateta_a / Math.Sin(dAngle4)
                    End If


                    If kut_rotacije <= kut315 And kut_rotacije > kut45 Then
                        kateta_a = delta_yd1
                        kateta_b = kateta_a / Math.Cos(dAngle4)
                    End If


                    ' This is the last band, so when an inclusive edge also matched an earlier
                    ' band, this end point is the one kept.
                    din_pt3_druga_t_crtanje = PolarPoint(din_pt3_prva_t_crtanje, dAngle + kut270, kateta_b)
                    myLine_p.StartPoint = din_pt3_prva_t_crtanje
                    myLine_p.EndPoint = din_pt3_druga_t_crtanje

                    myLine_p.ColorIndex = int_boja_jiga_1_linija_tm

                    draw.Geometry.Draw(myLine_p)
                End If
            Else
                ' Without snapping, the segment simply runs from the start point to the end point
                ' Sampler stored.
                myLine_p.StartPoint = din_pt3_prva_t_crtanje
                myLine_p.EndPoint = din_pt3_druga_t_crtanje

                myLine_p.ColorIndex = int_boja_jiga_1_linija_tm

                draw.Geometry.Draw(myLine_p)
            End If
            ' **************************************************************************************************
            '*******************   Crtanje  teksta   **************************************************************
            ' *************************************************************************************************

            If JIG_TEKSTA = 1 Then
                ' Profil_razvijene starts at 0 and takes the value of the checked radio button.
                ' With none checked it stays 0, and CIJEV_SUFIKS_PROFILA keeps whatever it held
                ' before.
                Dim Profil_razvijene As Double

                ' Each checked button also overwrites the shared CIJEV_SUFIKS_PROFILA, so the
                ' choice outlives this frame.
                If mypalleteWD.RadioButton1.Checked = True Then
                    CIJEV_SUFIKS_PROFILA = CIJEV_SUFIKS_PROFILA_SAN
                    Profil_razvijene = SAN_CUR_PROFIL
                End If
                If mypalleteWD.RadioButton2.Checked = True Then
                    CIJEV_SUFIKS_PROFILA = CIJEV_SUFIKS_PROFILA_TEH
                    Profil_razvijene = TEH_CUR_PROFIL
                End If
                If mypalleteWD.RadioButton3.Checked = True Then
                    CIJEV_SUFIKS_PROFILA = CIJEV_SUFIKS_PROFILA_HID
                    Profil_razvijene = HID_CUR_PROFIL
                End If

                Dim tekst_h_x As Double = (din_pt3_prva_t_crtanje.X - din_pt3_druga_t_crtanje.X) ^ 2
                Dim tekst_h_y As Double = (din_pt3_prva_t_crtanje.Y - din_pt3_druga_t_crtanje.Y) ^ 2
                Dim tekst_h_u As Double
                Dim stranica_1 As Double
                Dim razvijena_duljina As Double
                ' Planar length from the start point to the end point, which may have been
                ' snapped; Z is ignored.
                razvijena_duljina = Math.Sqrt(tekst_h_x + tekst_h_y)
                ' Two values come from this length. tekst_h_u, rounded to 2 decimals, places the
                ' labels at mid-segment. razvijena_duljina, the length divided by 100 and rounded,
                ' is the number shown. Example: 1234.567 gives tekst_h_u = 1234.57 and a shown
                ' value of 12.35.
                tekst_h_u = Math.Round(razvijena_duljina, 2)
                stranica_1 = razvijena_duljina / 100
                razvijena_duljina = Math.Round(stranica_1, 2)

                Dim tocka_Z_T_KLIKE As Gssoft.Gscad.Geometry.Point3d
                Dim tocka_A As Gssoft.Gscad.Geometry.Point2d
                Dim tocka_B As Gssoft.Gscad.Geometry.Point2d
                Dim vektor_AB_T As Gssoft.Gscad.Geometry.Vector2d
                Dim vektor_AB_Z_TEKST As Double
                tocka_A = New Gssoft.Gscad.Geometry.Point2d(din_pt3_prva_t_crtanje.X, din_pt3_prva_t_crtanje.Y)
                tocka_B = New Gssoft.Gscad.Geometry.Point2d(din_pt3_druga_t_crtanje.X, din_pt3_druga_t_crtanje.Y)
                vektor_AB_T = tocka_A.GetVectorTo(tocka_B)
                ' Label direction uses the segment's own angle, recomputed from the final end
                ' point rather than taken from kut_rotacije.
                vektor_AB_Z_TEKST = vektor_AB_T.Angle

                ' Angles within KUT0005 of kut90 or kut270 are raised by KUT0005. Near kut90 the
                ' angle then lands above kut90 and takes the Else layout below. Near kut270 it
                ' lands above kut270 and takes the first layout. A nearly vertical segment
                ' therefore always gets the same layout.
                If vektor_AB_Z_TEKST < kut90 + KUT0005 And vektor_AB_Z_TEKST > kut90 - KUT0005 Then _
                    vektor_AB_Z_TEKST = vektor_AB_Z_TEKST + KUT0005
                If vektor_AB_Z_TEKST < kut270 + KUT0005 And vektor_AB_Z_TEKST > kut270 - KUT0005 Then _
                    vektor_AB_Z_TEKST = vektor_AB_Z_TEKST + KUT0005

                ' Label anchor: PolarPoint gets the start point, the adjusted angle and half of
                ' tekst_h_u.
                tocka_Z_T_KLIKE = PolarPoint(din_pt3_prva_t_crtanje, vektor_AB_Z_TEKST, tekst_h_u / 2)

                Dim tmp_tocka_tekst_klika As Gssoft.Gscad.Geometry.Point3d = tocka_Z_T_KLIKE

                ' Labels appear only when the scaled length reaches TEKST_MIN_DULJINA and at least
                ' one of CheckBox2 and CheckBox3 is checked. Each text is then drawn only if its
                ' own box is checked.
                If razvijena_duljina >= TEKST_MIN_DULJINA And mypalleteWD.CheckBox2.Checked = True Or
                   razvijena_duljina >= TEKST_MIN_DULJINA And mypalleteWD.CheckBox3.Checked = True Then

                    Dim horzmode_Z_TEKST As Integer
                    horzmode_Z_TEKST = 2

                    If vektor_AB_Z_TEKST >= 0 And vektor_AB_Z_TEKST < kut90 Or _
                       vektor_AB_Z_TEKST >= kut270 And vektor_AB_Z_TEKST < 6.29 Then horzmode_Z_TEKST = 1

                    ' Two mirrored layouts. Angles in [0, kut90), or from kut270 up to 6.29, use
                    ' the segment angle as the text rotation. All others go to the Else branch,
                    ' which subtracts 3.14159265 from both rotations and mirrors each offset's
                    ' side and sign.
                    If vektor_AB_Z_TEKST >= 0 And vektor_AB_Z_TEKST < kut90 Or _
                       vektor_AB_Z_TEKST >= kut270 And vektor_AB_Z_TEKST < 6.29 Then

                        Dim odmak_tekst As Double
                        odmak_tekst = 1.0
                        Dim tocka_Z_D_L_TEKST As Gssoft.Gscad.Geometry.Point3d
                        ' Length label: its AlignmentPoint lies 1.0 towards the kut90 side of the
                        ' mid-segment anchor, and TextCenter/TextBottom puts the text's bottom
                        ' centre there.
                        tocka_Z_D_L_TEKST = PolarPoint(tmp_tocka_tekst_klika, kut90 + vektor_AB_Z_TEKST, odmak_tekst)
                        Dim tmp_tocka_tekst_klika_UP As Gssoft.Gscad.Geometry.Point3d
                        tmp_tocka_tekst_klika_UP = PolarPoint(tmp_tocka_tekst_klika, kut90 + vektor_AB_Z_TEKST, 4.0)


                        Dim tocka_Z_D_D_TEKST As Gssoft.Gscad.Geometry.Point3d
                        tocka_Z_D_D_TEKST = PolarPoint(tmp_tocka_tekst_klika_UP, kut0 + vektor_AB_Z_TEKST, -35.0)
                        MELREMEXText1.Position = tocka_Z_D_D_TEKST
                        MELREMEXText1.HorizontalMode = Gssoft.Gscad.DatabaseServices.TextHorizontalMode.TextCenter
                        MELREMEXText1.VerticalMode = Gssoft.Gscad.DatabaseServices.TextVerticalMode.TextBottom


                        MELREMEXText1.AlignmentPoint = tocka_Z_D_L_TEKST
                        MELREMEXText1.Rotation = vektor_AB_Z_TEKST
                        ' Both texts use height 18 × TEKST_VEL_TEKSTA; for example,
                        ' TEKST_VEL_TEKSTA = 0.1 gives 1.8 drawing units.
                        MELREMEXText1.Height = 18 * TEKST_VEL_TEKSTA
                        MELREMEXText1.WidthFactor = TEKST_SIRINA_TEKSTA

                        Dim tmp_stranica_1 As Double = Math.Round(razvijena_duljina, 2)
                        ' ToString follows the current culture, so the label reads "L=12.35m" or
                        ' "L=12,35m" depending on system settings.
                        MELREMEXText1.TextString = "L=" + tmp_stranica_1.ToString + "m"

                        ' ACI colour 4 is fixed for both labels, independent of the line colour.
                        MELREMEXText1.ColorIndex = 4

                        ' Profile label: anchored 13.0 to the other side (−kut90), then moved 18.0
                        ' along the angle minus 3.14159265 to get its alignment point.
                        ' TextRight/TextTop puts the text's top-right corner there.
                        odmak_tekst = 13.0
                        Dim tocka_Z_D_L_TEKST_1 As Gssoft.Gscad.Geometry.Point3d
                        tocka_Z_D_L_TEKST_1 = PolarPoint(tmp_tocka_tekst_klika, (-1 * kut90) + vektor_AB_Z_TEKST,
                                                         odmak_tekst)
                        Dim tocka_Z_D_D_TEKST_11 As Gssoft.Gscad.Geometry.Point3d
                        tocka_Z_D_D_TEKST_11 = PolarPoint(tocka_Z_D_L_TEKST_1, vektor_AB_Z_TEKST - 3.14159265, 18.0)

                        Dim tmp_tocka_tekst_klika_DOWN As Gssoft.Gscad.Geometry.Point3d
                        tmp_tocka_tekst_klika_DOWN = PolarPoint(tmp_tocka_tekst_klika, (-1 * kut90) + vektor_AB_Z_TEKST,
                                                                24.0)
                        Dim tmp_tocka_tekst_klika_DOWN_1 As Gssoft.Gscad.Geometry.Point3d
                        tmp_tocka_tekst_klika_DOWN_1 = PolarPoint(tmp_tocka_tekst_klika_DOWN, kut0 + vektor_AB_Z_TEKST,
                                                                  -20.0)

                        MELREMEXText2.Position = tmp_tocka_tekst_klika_DOWN_1

                        MELREMEXText2.HorizontalMode = Gssoft.Gscad.DatabaseServices.TextHorizontalMode.TextRight
                        MELREMEXText2.VerticalMode = Gssoft.Gscad.DatabaseServices.TextVerticalMode.TextTop
                        MELREMEXText2.AlignmentPoint = tocka_Z_D_D_TEKST_11
                        MELREMEXText2.Rotation = vektor_AB_Z_TEKST
                        MELREMEXText2.Height = 18 * TEKST_VEL_TEKSTA
                        MELREMEXText2.WidthFactor = TEKST_SIRINA_TEKSTA
                        ' Text is the shared suffix followed by the profile value in default
                        ' ToString form; a value of 0 appears when no radio button was checked.
                        MELREMEXText2.TextString = CIJEV_SUFIKS_PROFILA + Profil_razvijene.ToString

                        MELREMEXText2.ColorIndex = 4

                        ' Passed only to the frame's draw geometry; neither text is added to the
                        ' drawing.
                        If mypalleteWD.CheckBox2.Checked = True Then draw.Geometry.Draw(MELREMEXText1)
                        If mypalleteWD.CheckBox3.Checked = True Then draw.Geometry.Draw(MELREMEXText2)
                    Else
                        ' Mirrored layout: the length label sits 1.0 towards −kut90, and the
                        ' profile label is anchored 13.0 towards the other side. Both rotations
                        ' subtract 3.14159265.
                        Dim odmak_tekst As Double
                        odmak_tekst = 1.0
                        Dim tocka_Z_D_L_TEKST As Gssoft.Gscad.Geometry.Point3d
                        tocka_Z_D_L_TEKST = PolarPoint(tmp_tocka_tekst_klika, (-1 * kut90) + vektor_AB_Z_TEKST,
                                                       odmak_tekst)

                        Dim tocka_Z_D_D_TEKST As Gssoft.Gscad.Geometry.Point3d
                        Dim tmp_tocka_tekst_klika_UP As Gssoft.Gscad.Geometry.Point3d
                        tmp_tocka_tekst_klika_UP = PolarPoint(tmp_tocka_tekst_klika, (-1 * kut90) + vektor_AB_Z_TEKST,
                                                              4.0)
                        tocka_Z_D_D_TEKST = PolarPoint(tmp_tocka_tekst_klika_UP, kut0 + vektor_AB_Z_TEKST, 35.0)
                        MELREMEXText1.Position = tocka_Z_D_D_TEKST
                        MELREMEXText1.HorizontalMode = Gssoft.Gscad.DatabaseServices.TextHorizontalMode.TextCenter
                        MELREMEXText1.VerticalMode = Gssoft.Gscad.DatabaseServices.TextVerticalMode.TextBottom
                        MELREMEXText1.AlignmentPoint = tocka_Z_D_L_TEKST
                        MELREMEXText1.Rotation = vektor_AB_Z_TEKST - 3.14159265
                        MELREMEXText1.Height = 18 * TEKST_VEL_TEKSTA
                        MELREMEXText1.WidthFactor = TEKST_SIRINA_TEKSTA
                        Dim tmp_stranica_1 As Double = Math.Round(razvijena_duljina, 2)
                        MELREMEXText1.TextString = "L=" + tmp_stranica_1.ToString + "m"

                        MELREMEXText1.ColorIndex = 4

                        odmak_tekst = 13.0
                        Dim tocka_Z_D_L_TEKST_1 As Gssoft.Gscad.Geometry.Point3d
                        tocka_Z_D_L_TEKST_1 = PolarPoint(tmp_tocka_tekst_klika, 1.57079633 + vektor_AB_Z_TEKST,
                                                         odmak_tekst)
                        Dim tocka_Z_D_D_TEKST_11 As Gssoft.Gscad.Geometry.Point3d
                        ' The alignment point moves 18.0 forward along the segment here, where the
                        ' first layout moved 18.0 backwards.
                        tocka_Z_D_D_TEKST_11 = PolarPoint(tocka_Z_D_L_TEKST_1, vektor_AB_Z_TEKST, 18.0)

                        Dim tmp_tocka_tekst_klika_DOWN As Gssoft.Gscad.Geometry.Point3d
                        tmp_tocka_tekst_klika_DOWN = PolarPoint(tmp_tocka_tekst_klika, kut90 + vektor_AB_Z_TEKST, 24.0)

                        Dim tmp_tocka_tekst_klika_DOWN_1 As Gssoft.Gscad.Geometry.Point3d
                        tmp_tocka_tekst_klika_DOWN_1 = PolarPoint(tmp_tocka_tekst_klika_DOWN, kut0 + vektor_AB_Z_TEKST,
                                                                  20.0)

                        MELREMEXText2.Position = tmp_tocka_tekst_klika_DOWN_1
                        MELREMEXText2.HorizontalMode = Gssoft.Gscad.DatabaseServices.TextHorizontalMode.TextRight
                        MELREMEXText2.VerticalMode = Gssoft.Gscad.DatabaseServices.TextVerticalMode.TextTop
                        MELREMEXText2.AlignmentPoint = tocka_Z_D_D_TEKST_11
                        MELREMEXText2.Rotation = vektor_AB_Z_TEKST - 3.14159265
                        MELREMEXText2.Height = 18 * TEKST_VEL_TEKSTA
                        MELREMEXText2.WidthFactor = TEKST_SIRINA_TEKSTA
                        MELREMEXText2.TextString = CIJEV_SUFIKS_PROFILA + Profil_razvijene.ToString

                        MELREMEXText2.ColorIndex = 4

                        ' Same per-checkbox drawing rule as in the first layout.
                        If mypalleteWD.CheckBox2.Checked = True Then draw.Geometry.Draw(MELREMEXText1)
                        If mypalleteWD.CheckBox3.Checked = True Then draw.Geometry.Draw(MELREMEXText2)
                    End If
                End If
            End If
        End If
        ' ******************************************************************************************************************
        '******************************************************************************************************************
        '*******************************************   VERTIKALE   ********************************************************
        '******************************************************************************************************************

        If din_crt_cijevi = 1 Or din_crt_cijevi = 2 Or din_crt_cijevi = 3 Then

            ' Symbols are drawn only for din_crt_cijevi 1 to 3. Mode 1 draws nothing extra. Modes
            ' 2 and 3 draw regardless of broj_crtanje_tocke, and the later modes only when it is
            ' 1.
            If din_dinamicni_gumb = 1 Then

            End If

            ' Mode 2: one circle of radius velicina_vertikale centred on the end point, the
            ' snapped one when snapping applied.
            If din_dinamicni_gumb = 2 Then          'za 1.3  4.1   4.3   5.1 7.1    5.4
                CIR_C1.Center = din_pt3_druga_t_crtanje
                CIR_C1.Radius = velicina_vertikale
                CIR_C1.ColorIndex = int_boja_jiga_1_linija_tm
                draw.Geometry.Draw(CIR_C1)
            End If

            ' Mode 3: nine concentric circles at velicina_vertikale divided by 1, 1.2, 1.4, 1.6,
            ' 1.8, 2, 3, 4 and 5. Example: velicina_vertikale = 10 gives radii 10, 8.33, 7.14,
            ' 6.25, 5.56, 5, 3.33, 2.5 and 2.
            If din_dinamicni_gumb = 3 Then  ' za 2.3
                CIR_C1.Center = din_pt3_druga_t_crtanje
                CIR_C1.Radius = velicina_vertikale
                CIR_C1.ColorIndex = int_boja_jiga_1_linija_tm
                draw.Geometry.Draw(CIR_C1)

                CIR_C2.Center = din_pt3_druga_t_crtanje
                CIR_C2.Radius = velicina_vertikale / 1.2
                CIR_C2.ColorIndex = int_boja_jiga_1_linija_tm
                draw.Geometry.Draw(CIR_C2)

                CIR_C3.Center = din_pt3_druga_t_crtanje
                CIR_C3.Radius = velicina_vertikale / 1.4
                CIR_C3.ColorIndex = int_boja_jiga_1_linija_tm
                draw.Geometry.Draw(CIR_C3)

                CIR_C4.Center = din_pt3_druga_t_crtanje
                CIR_C4.Radius = velicina_vertikale / 1.6
                CIR_C4.ColorIndex = int_boja_jiga_1_linija_tm
                draw.Geometry.Draw(CIR_C4)

                CIR_C5.Center = din_pt3_druga_t_crtanje
                CIR_C5.Radius = velicina_vertikale / 1.8
                CIR_C5.ColorIndex = int_boja_jiga_1_linija_tm
                draw.Geometry.Draw(CIR_C5)

                CIR_C6.Center = din_pt3_druga_t_crtanje
                CIR_C6.Radius = velicina_vertikale / 2.0
                CIR_C6.ColorIndex = int_boja_jiga_1_linija_tm
                draw.Geometry.Draw(CIR_C6)

                CIR_C7.Center = din_pt3_druga_t_crtanje
                CIR_C7.Radius = velicina_vertikale / 3.0
                CIR_C7.ColorIndex = int_boja_jiga_1_linija_tm
                draw.Geometry.Draw(CIR_C7)

                CIR_C8.Center = din_pt3_druga_t_crtanje
                CIR_C8.Radius = velicina_vertikale / 4.0
                CIR_C8.ColorIndex = int_boja_jiga_1_linija_tm
                draw.Geometry.Draw(CIR_C8)

                CIR_C9.Center = din_pt3_druga_t_crtanje
                CIR_C9.Radius = velicina_vertikale / 5.0
                CIR_C9.ColorIndex = int_boja_jiga_1_linija_tm
                draw.Geometry.Draw(CIR_C9)
            End If

            If broj_crtanje_tocke = 1 Then
                ' Mode 4 is the only symbol built at the start point instead of the end point.
                ' Every offset is relative to kut_rotacije, the raw cursor direction, so the
                ' figure turns with the cursor even when the segment is snapped.
                If din_dinamicni_gumb = 4 Then          'Za 3.3
                    Dim prva_t As Gssoft.Gscad.Geometry.Point3d
                    Dim pt1_l As Gssoft.Gscad.Geometry.Point3d

                    ' prva_t lies 8.0 behind the start point (kut_rotacije − kut180); the triangle
                    ' base runs 6.0 to each side of it.
                    prva_t = PolarPoint(din_pt3_prva_t_crtanje, kut_rotacije - kut180, 8.0)
                    pt1_l = PolarPoint(prva_t, kut_rotacije + kut90, 6.0)

                    Dim pt2_l As Gssoft.Gscad.Geometry.Point3d
                    pt2_l = PolarPoint(prva_t, kut_rotacije - kut90, 6.0)
                    Dim pt1_l_v As Gssoft.Gscad.Geometry.Point3d
                    ' A strip, 2.0 to each side, runs from 8.0 to 20.0 behind the start point.
                    pt1_l_v = PolarPoint(din_pt3_prva_t_crtanje, kut_rotacije - kut180, 20.0)

                    Dim pt1_l_v_l_l As Gssoft.Gscad.Geometry.Point3d
                    pt1_l_v_l_l = PolarPoint(prva_t, kut_rotacije + kut90, 2.0)
                    Dim pt1_l_v_r_l As Gssoft.Gscad.Geometry.Point3d
                    pt1_l_v_r_l = PolarPoint(prva_t, kut_rotacije - kut90, 2.0)

                    Dim pt1_l_v_l_l_1 As Gssoft.Gscad.Geometry.Point3d
                    pt1_l_v_l_l_1 = PolarPoint(pt1_l_v, kut_rotacije + kut90, 2.0)
                    Dim pt1_l_v_r_l_1 As Gssoft.Gscad.Geometry.Point3d
                    pt1_l_v_r_l_1 = PolarPoint(pt1_l_v, kut_rotacije - kut90, 2.0)

                    ' Triangle with its tip on the start point: two sides, then the base.
                    draw.Geometry.WorldLine(din_pt3_prva_t_crtanje, pt1_l)
                    draw.Geometry.WorldLine(din_pt3_prva_t_crtanje, pt2_l)

                    draw.Geometry.WorldLine(pt1_l, pt2_l)


                    ' Strip edges and its far end; its near end lies on the triangle base, so no
                    ' extra line is needed there.
                    draw.Geometry.WorldLine(pt1_l_v_l_l, pt1_l_v_l_l_1)
                    draw.Geometry.WorldLine(pt1_l_v_r_l, pt1_l_v_r_l_1)
                    draw.Geometry.WorldLine(pt1_l_v_l_l_1, pt1_l_v_r_l_1)
                End If
            End If

            If broj_crtanje_tocke = 1 Then
                ' Mode 5: built at the end point and extending backwards along kut_rotacije −
                ' kut180.
                If din_dinamicni_gumb = 5 Then              'za 4.4
                    Dim prva_t As Gssoft.Gscad.Geometry.Point3d
                    Dim pt1_l As Gssoft.Gscad.Geometry.Point3d

                    ' The stub from 0.5 to 2.0 back starts on the edge of the 0.5-radius circle
                    ' drawn at the end point.
                    prva_t = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut180, 0.5)
                    pt1_l = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut180, 2.0)

                    Dim pt2_l_l As Gssoft.Gscad.Geometry.Point3d
                    ' The kut90 and kut270 offsets put each crossbar end 3.0 to either side: one
                    ' crossbar at 2.0 back, the other at 10.0 back.
                    pt2_l_l = PolarPoint(pt1_l, kut_rotacije - kut90, 3.0)
                    Dim pt2_l_r As Gssoft.Gscad.Geometry.Point3d
                    pt2_l_r = PolarPoint(pt1_l, kut_rotacije - kut270, 3.0)

                    Dim pt2_l_l_1 As Gssoft.Gscad.Geometry.Point3d
                    pt2_l_l_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut180, 10.0)

                    Dim pt2_l_l_1_l As Gssoft.Gscad.Geometry.Point3d
                    pt2_l_l_1_l = PolarPoint(pt2_l_l_1, kut_rotacije - kut90, 3.0)
                    Dim pt2_l_l_1_r As Gssoft.Gscad.Geometry.Point3d
                    pt2_l_l_1_r = PolarPoint(pt2_l_l_1, kut_rotacije - kut270, 3.0)

                    Dim t_l_c As Gssoft.Gscad.Geometry.Point3d
                    Dim t_c_p As Gssoft.Gscad.Geometry.Point3d

                    t_l_c = PolarPoint(pt2_l_l_1, kut_rotacije - kut180, 1.5)
                    t_c_p = PolarPoint(pt2_l_l_1, kut_rotacije - kut180, 2.0)

                    draw.Geometry.Circle(din_pt3_druga_t_crtanje, 0.5, Gssoft.Gscad.Geometry.Vector3d.ZAxis)

                    draw.Geometry.WorldLine(prva_t, pt1_l)
                    draw.Geometry.WorldLine(pt2_l_l, pt2_l_r)

                    draw.Geometry.WorldLine(pt2_l_l_1_l, pt2_l_l_1_r)

                    ' Each diagonal joins one end of the near crossbar to the far crossbar's end
                    ' on the other side, so the two cross between the bars.
                    draw.Geometry.WorldLine(pt2_l_l, pt2_l_l_1_r)
                    draw.Geometry.WorldLine(pt2_l_r, pt2_l_l_1_l)


                    ' Tail from 10.0 to 11.5 back, ending on the edge of the 0.5-radius circle
                    ' centred 12.0 back.
                    draw.Geometry.WorldLine(pt2_l_l_1, t_l_c)

                    draw.Geometry.Circle(t_c_p, 0.5, Gssoft.Gscad.Geometry.Vector3d.ZAxis)

                End If
            End If

            If broj_crtanje_tocke = 1 Then          'za 5.3
                ' Mode 6: forward from the end point along kut_rotacije, a 50.0-long box 7.0 to
                ' each side, with a circle and nested arcs centred 25.0 along it.
                If din_dinamicni_gumb = 6 Then

                    Dim pt_o As Gssoft.Gscad.Geometry.Point3d
                    pt_o = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 50.0)

                    Dim pt_l_p As Gssoft.Gscad.Geometry.Point3d
                    pt_l_p = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 25.0)

                    Dim pt_l_p_l_l As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_r_l As Gssoft.Gscad.Geometry.Point3d

                    pt_l_p_l_l = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut90, 7.0)
                    pt_l_p_r_l = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut270, 7.0)

                    Dim pt_l_p_l_l_2 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_r_l_2 As Gssoft.Gscad.Geometry.Point3d

                    pt_l_p_l_l_2 = PolarPoint(pt_o, kut_rotacije - kut90, 7.0)
                    pt_l_p_r_l_2 = PolarPoint(pt_o, kut_rotacije - kut270, 7.0)

                    ' Box: the crossbar at the end point, the crossbar at 50.0, and the two long
                    ' sides.
                    draw.Geometry.WorldLine(pt_l_p_l_l, pt_l_p_r_l)
                    draw.Geometry.WorldLine(pt_l_p_l_l_2, pt_l_p_r_l_2)
                    draw.Geometry.WorldLine(pt_l_p_r_l_2, pt_l_p_r_l)
                    draw.Geometry.WorldLine(pt_l_p_l_l, pt_l_p_l_l_2)

                    Dim pt_o_1 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_3 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_o_2 As Gssoft.Gscad.Geometry.Point3d

                    ' A 12.0-long line along the segment through the box centre forms the straight
                    ' edge of the arcs below.
                    pt_o_1 = PolarPoint(pt_l_p, kut_rotacije - kut180, 6.0)
                    pt_l_p_l_l_3 = PolarPoint(pt_l_p, kut_rotacije - kut0, 6.0)
                    pt_o_2 = PolarPoint(pt_l_p, kut_rotacije + kut90, 6.0)

                    draw.Geometry.WorldLine(pt_o_1, pt_l_p_l_l_3)
                    ' CircularArc takes a start, a point on the arc and an end. Passing the
                    ' kut90-side point gives a half circle on that side, and the pattern repeats
                    ' with radii 5, 4, 3, 2 and 1.
                    draw.Geometry.CircularArc(pt_o_1, pt_o_2, pt_l_p_l_l_3, Gssoft.Gscad.GraphicsInterface.ArcType.ArcSimple)

                    Dim pt_o_3 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_4 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_o_4 As Gssoft.Gscad.Geometry.Point3d

                    pt_o_3 = PolarPoint(pt_l_p, kut_rotacije - kut180, 5.0)
                    pt_l_p_l_l_4 = PolarPoint(pt_l_p, kut_rotacije - kut0, 5.0)
                    pt_o_4 = PolarPoint(pt_l_p, kut_rotacije + kut90, 5.0)

                    draw.Geometry.CircularArc(pt_o_3, pt_o_4, pt_l_p_l_l_4, Gssoft.Gscad.GraphicsInterface.ArcType.ArcSimple)


                    Dim pt_o_5 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_5 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_o_6 As Gssoft.Gscad.Geometry.Point3d

                    pt_o_5 = PolarPoint(pt_l_p, kut_rotacije - kut180, 4.0)
                    pt_l_p_l_l_5 = PolarPoint(pt_l_p, kut_rotacije - kut0, 4.0)
                    pt_o_6 = PolarPoint(pt_l_p, kut_rotacije + kut90, 4.0)

                    draw.Geometry.CircularArc(pt_o_5, pt_o_6, pt_l_p_l_l_5, Gssoft.Gscad.GraphicsInterface.ArcType.ArcSimple)

                    Dim pt_o_7 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_7 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_o_8 As Gssoft.Gscad.Geometry.Point3d

                    pt_o_7 = PolarPoint(pt_l_p, kut_rotacije - kut180, 3.0)
                    pt_l_p_l_l_7 = PolarPoint(pt_l_p, kut_rotacije - kut0, 3.0)
                    pt_o_8 = PolarPoint(pt_l_p, kut_rotacije + kut90, 3.0)

                    draw.Geometry.CircularArc(pt_o_7, pt_o_8, pt_l_p_l_l_7, Gssoft.Gscad.GraphicsInterface.ArcType.ArcSimple)

                    Dim pt_o_9 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_9 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_o_10 As Gssoft.Gscad.Geometry.Point3d

                    pt_o_9 = PolarPoint(pt_l_p, kut_rotacije - kut180, 2.0)
                    pt_l_p_l_l_9 = PolarPoint(pt_l_p, kut_rotacije - kut0, 2.0)
                    pt_o_10 = PolarPoint(pt_l_p, kut_rotacije + kut90, 2.0)

                    draw.Geometry.CircularArc(pt_o_9, pt_o_10, pt_l_p_l_l_9, Gssoft.Gscad.GraphicsInterface.ArcType.ArcSimple)

                    Dim pt_o_11 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_11 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_o_12 As Gssoft.Gscad.Geometry.Point3d

                    pt_o_11 = PolarPoint(pt_l_p, kut_rotacije - kut180, 1.0)
                    pt_l_p_l_l_11 = PolarPoint(pt_l_p, kut_rotacije - kut0, 1.0)
                    pt_o_12 = PolarPoint(pt_l_p, kut_rotacije + kut90, 1.0)

                    draw.Geometry.CircularArc(pt_o_11, pt_o_12, pt_l_p_l_l_11, Gssoft.Gscad.GraphicsInterface.ArcType.ArcSimple)

                    ' Outer circle radius 2.0 × 3.5 = 7.0 equals the box half-width, so it touches
                    ' both long sides.
                    draw.Geometry.Circle(pt_l_p, 2.0 * 3.5, Gssoft.Gscad.Geometry.Vector3d.ZAxis)

                End If
            End If

            If broj_crtanje_tocke = 1 Then          'za 7.3
                ' Mode 7: a 25.0 line forward from the end point, a crossbar 4.0 to each side at
                ' 18.0, and a 0.5-radius circle on the end point.
                If din_dinamicni_gumb = 7 Then

                    Dim pt_l_p As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_l As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_r As Gssoft.Gscad.Geometry.Point3d

                    pt_l_p = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 25.0)
                    pt_l_p_l = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 18.0)

                    pt_l_p_l_l_l = PolarPoint(pt_l_p_l, kut_rotacije - kut90, 4.0)
                    pt_l_p_l_l_r = PolarPoint(pt_l_p_l, kut_rotacije - kut270, 4.0)

                    draw.Geometry.WorldLine(pt_l_p, din_pt3_druga_t_crtanje)

                    draw.Geometry.WorldLine(pt_l_p_l_l_l, pt_l_p_l_l_r)

                    draw.Geometry.Circle(din_pt3_druga_t_crtanje, 0.5, Gssoft.Gscad.Geometry.Vector3d.ZAxis)

                End If
            End If

            If broj_crtanje_tocke = 1 Then          'za 8.3
                ' Mode 9 follows mode 7's layout but breaks the axis for a 2.0-radius circle at
                ' 18.0. The line stops at 16.0 and resumes at 20.0, exactly the circle's edges.
                If din_dinamicni_gumb = 9 Then

                    Dim pt_l_p As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_l As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_r As Gssoft.Gscad.Geometry.Point3d

                    pt_l_p = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - 0.0, 25.0)
                    pt_l_p_l = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - 0.0, 18.0)

                    pt_l_p_l_l_l = PolarPoint(pt_l_p_l, kut_rotacije - kut90, 4.0)
                    pt_l_p_l_l_r = PolarPoint(pt_l_p_l, kut_rotacije - kut270, 4.0)

                    Dim pt_l_p_l_c As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_l_c As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_r_c As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_r_c_c As Gssoft.Gscad.Geometry.Point3d

                    pt_l_p_l_c = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 20.0)
                    pt_l_p_l_l_l_c = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 16.0)

                    ' Crossbar pieces run from 2.0 to 4.0 on each side, so they start on the
                    ' circle instead of crossing it.
                    pt_l_p_l_l_r_c = PolarPoint(pt_l_p_l, kut_rotacije - kut90, 2.0)
                    pt_l_p_l_l_r_c_c = PolarPoint(pt_l_p_l, kut_rotacije - kut270, 2.0)

                    draw.Geometry.WorldLine(pt_l_p_l_l_l_c, din_pt3_druga_t_crtanje)
                    draw.Geometry.WorldLine(pt_l_p_l_c, pt_l_p)
                    draw.Geometry.WorldLine(pt_l_p_l_l_r_c, pt_l_p_l_l_l)
                    draw.Geometry.WorldLine(pt_l_p_l_l_r_c_c, pt_l_p_l_l_r)

                    draw.Geometry.Circle(pt_l_p_l, 2.0, Gssoft.Gscad.Geometry.Vector3d.ZAxis)

                    draw.Geometry.Circle(din_pt3_druga_t_crtanje, 0.5, Gssoft.Gscad.Geometry.Vector3d.ZAxis)

                End If
            End If

            If broj_crtanje_tocke = 1 Then          'za 8.3

                ' Mode 10: the same 25.0 axis line and 0.5 circle, with the crossbar moved to 7.0
                ' and a further figure attached at the 25.0 point.
                If din_dinamicni_gumb = 10 Then

                    Dim pt_l_p As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_r As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_l As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_l_l As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_l_r As Gssoft.Gscad.Geometry.Point3d

                    pt_l_p = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 25.0)
                    pt_l_p_l_l_r = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 7.0)

                    ' Order matters here. pt_l_p_l_l_r holds the 7.0 point until pt_l_p_l_l_l has
                    ' been derived from it, and only then is it overwritten with the other
                    ' crossbar end.
                    pt_l_p_l_l_l = PolarPoint(pt_l_p_l_l_r, kut_rotacije - kut270, 4.0)
                    pt_l_p_l_l_r = PolarPoint(pt_l_p_l_l_r, kut_rotacije - kut90, 4.0)
                    ' The remaining points add fixed angle offsets to kut_rotacije − kut90 and use
                    ' fixed lengths, each built from the previous point, so the whole figure
                    ' rotates with the cursor direction.
                    pt_l_p_l_l_l_l = PolarPoint(pt_l_p, kut_rotacije + 2.2340214426 - kut90, 8.0513)
                    pt_l_p_l_l_l_r = PolarPoint(pt_l_p, kut_rotacije + 0.90757121104 - kut90, 8.0513)

                    Dim pt_l_p_l_l_l_l_l As Gssoft.Gscad.Geometry.Point3d
                    pt_l_p_l_l_l_l_l = PolarPoint(pt_l_p_l_l_l_l, kut_rotacije + 0.71558499332 - kut90, 11.48)

                    Dim pt_l_p_l_l_l_l_l_l As Gssoft.Gscad.Geometry.Point3d
                    pt_l_p_l_l_l_l_l_l = PolarPoint(pt_l_p_l_l_l_l_l, kut_rotacije + 2.583087293 - kut90, 10.3)


                    Dim pt_l_p_l_l_l_l_l_l_l As Gssoft.Gscad.Geometry.Point3d
                    pt_l_p_l_l_l_l_l_l_l = PolarPoint(pt_l_p_l_l_l_l_l_l, kut_rotacije + 0.92502450356 - kut90,
                                                      11.68)

                    draw.Geometry.WorldLine(pt_l_p, din_pt3_druga_t_crtanje)

                    draw.Geometry.WorldLine(pt_l_p_l_l_l, pt_l_p_l_l_r)

                    ' A triangle on the 25.0 point, then a three-segment chain continuing from one
                    ' of its corners.
                    draw.Geometry.WorldLine(pt_l_p, pt_l_p_l_l_l_l)
                    draw.Geometry.WorldLine(pt_l_p, pt_l_p_l_l_l_r)
                    draw.Geometry.WorldLine(pt_l_p_l_l_l_l, pt_l_p_l_l_l_r)

                    draw.Geometry.WorldLine(pt_l_p_l_l_l_l, pt_l_p_l_l_l_l_l)
                    draw.Geometry.WorldLine(pt_l_p_l_l_l_l_l, pt_l_p_l_l_l_l_l_l)
                    draw.Geometry.WorldLine(pt_l_p_l_l_l_l_l_l, pt_l_p_l_l_l_l_l_l_l)

                    draw.Geometry.Circle(din_pt3_druga_t_crtanje, 0.5, Gssoft.Gscad.Geometry.Vector3d.ZAxis)

                End If
            End If

            If broj_crtanje_tocke = 1 Then          'za 12.3
                ' Mode 13: centred on the end point itself (distance 0.0), a 7.0-radius circle
                ' with a diameter and nested half arcs, all turned by kut45 against kut_rotacije.
                If din_dinamicni_gumb = 13 Then

                    Dim pt_l_p As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_r As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_l_p_l_l_l As Gssoft.Gscad.Geometry.Point3d

                    pt_l_p = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 0.0)
                    ' The diameter runs from 7.0 along kut_rotacije − kut180 − kut45 to 7.0 along
                    ' kut_rotacije − kut45.
                    pt_l_p_l = PolarPoint(pt_l_p, kut_rotacije - kut180 - kut45, 7.0)

                    pt_l_p_l_l_r = PolarPoint(pt_l_p, kut_rotacije - kut0 - kut45, 7.0)
                    pt_l_p_l_l_l = PolarPoint(pt_l_p, kut_rotacije - kut0 - kut45, 7.0)

                    draw.Geometry.WorldLine(pt_l_p_l, pt_l_p_l_l_r)

                    Dim pt_l_l_arc As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_r_arc As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_center_arc As Gssoft.Gscad.Geometry.Point3d

                    pt_l_l_arc = PolarPoint(pt_l_p, kut_rotacije - kut180 - kut45, 6.0)
                    pt_center_arc = PolarPoint(pt_l_p, kut_rotacije - kut0 - kut45, 6.0)
                    pt_r_arc = PolarPoint(pt_l_p, kut_rotacije - kut90 - kut45, 6.0)

                    ' pt_center_arc is passed as the arc's end point, and pt_r_arc, on
                    ' kut_rotacije − kut90 − kut45, is the point the arc passes through. Radii 5
                    ' down to 1 repeat this.
                    draw.Geometry.CircularArc(pt_l_l_arc, pt_r_arc, pt_center_arc, Gssoft.Gscad.GraphicsInterface.ArcType.ArcSimple)


                    Dim pt_l_l_arc_1 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_r_arc_1 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_center_arc_1 As Gssoft.Gscad.Geometry.Point3d

                    pt_l_l_arc_1 = PolarPoint(pt_l_p, kut_rotacije - kut180 - kut45, 5.0)
                    pt_center_arc_1 = PolarPoint(pt_l_p, kut_rotacije - kut0 - kut45, 5.0)
                    pt_r_arc_1 = PolarPoint(pt_l_p, kut_rotacije - kut90 - kut45, 5.0)

                    draw.Geometry.CircularArc(pt_l_l_arc_1, pt_r_arc_1, pt_center_arc_1, Gssoft.Gscad.GraphicsInterface.ArcType.ArcSimple)

                    Dim pt_l_l_arc_2 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_r_arc_2 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_center_arc_2 As Gssoft.Gscad.Geometry.Point3d

                    pt_l_l_arc_2 = PolarPoint(pt_l_p, kut_rotacije - kut180 - kut45, 4.0)
                    pt_center_arc_2 = PolarPoint(pt_l_p, kut_rotacije - kut0 - kut45, 4.0)
                    pt_r_arc_2 = PolarPoint(pt_l_p, kut_rotacije - kut90 - kut45, 4.0)

                    draw.Geometry.CircularArc(pt_l_l_arc_2, pt_r_arc_2, pt_center_arc_2, Gssoft.Gscad.GraphicsInterface.ArcType.ArcSimple)

                    Dim pt_l_l_arc_3 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_r_arc_3 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_center_arc_3 As Gssoft.Gscad.Geometry.Point3d

                    pt_l_l_arc_3 = PolarPoint(pt_l_p, kut_rotacije - kut180 - kut45, 3.0)
                    pt_center_arc_3 = PolarPoint(pt_l_p, kut_rotacije - kut0 - kut45, 3.0)
                    pt_r_arc_3 = PolarPoint(pt_l_p, kut_rotacije - kut90 - kut45, 3.0)

                    draw.Geometry.CircularArc(pt_l_l_arc_3, pt_r_arc_3, pt_center_arc_3, Gssoft.Gscad.GraphicsInterface.ArcType.ArcSimple)

                    Dim pt_l_l_arc_4 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_r_arc_4 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_center_arc_4 As Gssoft.Gscad.Geometry.Point3d

                    pt_l_l_arc_4 = PolarPoint(pt_l_p, kut_rotacije - kut180 - kut45, 2.0)
                    pt_center_arc_4 = PolarPoint(pt_l_p, kut_rotacije - kut0 - kut45, 2.0)
                    pt_r_arc_4 = PolarPoint(pt_l_p, kut_rotacije - kut90 - kut45, 2.0)

                    draw.Geometry.CircularArc(pt_l_l_arc_4, pt_r_arc_4, pt_center_arc_4, Gssoft.Gscad.GraphicsInterface.ArcType.ArcSimple)

                    Dim pt_l_l_arc_5 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_r_arc_5 As Gssoft.Gscad.Geometry.Point3d
                    Dim pt_center_arc_5 As Gssoft.Gscad.Geometry.Point3d

                    pt_l_l_arc_5 = PolarPoint(pt_l_p, kut_rotacije - kut180 - kut45, 1.0)
                    pt_center_arc_5 = PolarPoint(pt_l_p, kut_rotacije - kut0 - kut45, 1.0)
                    pt_r_arc_5 = PolarPoint(pt_l_p, kut_rotacije - kut90 - kut45, 1.0)

                    draw.Geometry.CircularArc(pt_l_l_arc_5, pt_r_arc_5, pt_center_arc_5, Gssoft.Gscad.GraphicsInterface.ArcType.ArcSimple)
                    ' The enclosing 7.0 circle matches the diameter's half-length.
                    draw.Geometry.Circle(pt_l_p, 7.0, Gssoft.Gscad.Geometry.Vector3d.ZAxis)
                End If
            End If

        End If


        ' True tells the graphics system the frame is complete, so no viewport-specific drawing is
        ' requested.
        Return True
    End Function
End Class
