' Draws the live preview of a point-picking jig: on each redraw, WorldDraw reads class fields
' holding the two pick points, a mode counter, a symbol mode and a flip flag, plus controls on the
' palette form mypalleteWD. With the counter at 0 it draws three colored crosses at the second
' point; at 1 it snaps the second point to one of four palette-set directions or keeps it, then
' draws three parallel lines, end crosses and optional labels. A last block draws end symbols from
' the pt_druga and pt_V_TOCKA fields set earlier, so it must stay last. Line, circle and text
' objects held in fields are reused for every draw.
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.Windows
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.DatabaseServices
Imports acadApp = Gssoft.Gscad.ApplicationServices.Application
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.Colors

Partial Public Class jig_din_crtanje_cijevovoda_3

    Inherits DrawJig

    ''' <summary>
    ''' Called by the DrawJig each time the preview is refreshed. Its result depends on state held
    ''' before the call: din_pt3_prva_t_crtanje, din_pt3_druga_t_crtanje, BasePt,
    ''' broj_crtanje_tocke, din_dinamicni_gumb, FLIP_JIG, JIG_TEKSTA and din_crt_cijevi, plus the
    ''' palette form's controls. It writes the second point and several derived point fields back
    ''' into the class, so code that reads them after this call sees the values from the latest
    ''' preview.
    ''' </summary>
    Protected Overrides Function WorldDraw(draw As Gssoft.Gscad.GraphicsInterface.WorldDraw) As Boolean

        ' kut_rotacije is the direction, in radians, from the first point to the second point
        ' taken in the XY plane only. It is computed here, before any snapping below moves the
        ' second point, and is not recomputed afterwards, so every sector test and every
        ' perpendicular offset in this call uses the direction the points had on entry.
        kut_rotacije = New Gssoft.Gscad.Geometry.Point2d(din_pt3_prva_t_crtanje.X, din_pt3_prva_t_crtanje.Y).GetVectorTo(New Gssoft.Gscad.Geometry.Point2d(din_pt3_druga_t_crtanje.X, din_pt3_druga_t_crtanje.Y)).Angle

        ' Counter 0: no line exists yet, only a marker at the second point made of three crosses,
        ' each with four 20-unit arms rotated by the palette angle and a radius-1 circle at its
        ' center. The cyan one (color 4) sits on the point, the red one (color 1) is 9 units along
        ' CX+kut180 and then 9 along CX+kut270 from it, and the color 40 one uses half those
        ' moves.
        If broj_crtanje_tocke = 0 Then

            ' NumericUpDown.Value is a Decimal, so CDbl converts it to Double before the
            ' comparisons; the value is in degrees, as the conversion to radians below shows.
            Dim VAL As Double = CDbl(mypalleteWD.NumericUpDown1.Value)

            ' These steps fold the palette angle into one quarter turn. Exact 90, 180 and 270
            ' become 0, and a value strictly inside a later quarter loses that quarter's start:
            ' 135 becomes 45, 200 becomes 20, 300 becomes 30. Values below 90, negatives included,
            ' are kept, and 360 or more match no test and pass unchanged. Each If runs, but a
            ' folded value is below 90, so no later test fires again. Folding loses nothing,
            ' because CX is only used as the base of four directions a quarter turn apart, which
            ' form the same set for 135 as for 45.
            If VAL < 90 Then VAL = VAL
            If VAL = 90 Then VAL = 0
            If VAL > 90 And VAL < 180 Then VAL = VAL - 90
            If VAL = 180 Then VAL = 0
            If VAL > 180 And VAL < 270 Then VAL = VAL - 180
            If VAL = 270 Then VAL = 0
            If VAL > 270 And VAL < 360 Then VAL = VAL - 270

            'PRETVORBA IZ STUPNJEVA U RADIJANE
            Dim CX As Double = VAL * Math.PI / 180
            ' CC duplicates CX and is the angle whose cosine and sine set the snapped lengths in
            ' the counter-1 branch; for a folded value from 0 up to just under 90 degrees both are
            ' non-negative.
            Dim CC As Double = CX

            ' The cyan arms run 20 units from the second point along CX+kut90, CX+kut0, CX+kut270
            ' and CX+kut180. The myLine fields are repositioned and recolored before each Draw,
            ' which is how the same objects serve every branch of this method.
            myLine1.StartPoint = din_pt3_druga_t_crtanje
            myLine1.EndPoint = PolarPoint(myLine1.StartPoint, CX + kut90, 20)
            myLine1.ColorIndex = 4
            draw.Geometry.Draw(myLine1)

            myLine2.StartPoint = din_pt3_druga_t_crtanje
            myLine2.EndPoint = PolarPoint(myLine2.StartPoint, CX + kut0, 20)
            myLine2.ColorIndex = 4
            draw.Geometry.Draw(myLine2)

            myLine3.StartPoint = din_pt3_druga_t_crtanje
            myLine3.EndPoint = PolarPoint(myLine3.StartPoint, CX + kut270, 20)
            myLine3.ColorIndex = 4
            draw.Geometry.Draw(myLine3)

            myLine1_1.StartPoint = din_pt3_druga_t_crtanje
            myLine1_1.EndPoint = PolarPoint(myLine1_1.StartPoint, CX + kut180, 20)
            myLine1_1.ColorIndex = 4
            draw.Geometry.Draw(myLine1_1)

            ' CIR1 is a shared field as well, so its center, radius and color are set again here
            ' rather than relying on what another branch left.
            CIR1.Center = din_pt3_druga_t_crtanje
            CIR1.Radius = 1
            CIR1.ColorIndex = 4
            draw.Geometry.Draw(CIR1) 'utezni zrak komore

            ' myPoint3a1 is reached in two moves of 9 units, first along CX+kut180 and then along
            ' CX+kut270, so the red cross sits diagonally from the cyan one; the arm starts below
            ' are computed from myPoint3a1 with a distance of 0.
            Dim myPoint3d1 As Point3d
            myPoint3d1 = PolarPoint(din_pt3_druga_t_crtanje, CX + kut180, 9)
            Dim myPoint3a1 As Point3d
            myPoint3a1 = PolarPoint(myPoint3d1, CX + kut270, 9)

            myLine4.StartPoint = PolarPoint(myPoint3a1, CX + kut180, 0)
            myLine4.EndPoint = PolarPoint(myLine4.StartPoint, CX + kut90, 20)
            myLine4.ColorIndex = 1
            draw.Geometry.Draw(myLine4)

            myLine5.StartPoint = PolarPoint(myPoint3a1, CX + kut180, 0)
            myLine5.EndPoint = PolarPoint(myLine5.StartPoint, CX + kut0, 20)
            myLine5.ColorIndex = 1
            draw.Geometry.Draw(myLine5)

            myLine6.StartPoint = PolarPoint(myPoint3a1, CX + kut180, 0)
            myLine6.EndPoint = PolarPoint(myLine6.StartPoint, CX + kut270, 20)
            myLine6.ColorIndex = 1
            draw.Geometry.Draw(myLine6)

            myLine6_1.StartPoint = PolarPoint(myPoint3a1, CX + kut180, 0)
            myLine6_1.EndPoint = PolarPoint(myLine6_1.StartPoint, CX + kut180, 20)
            myLine6_1.ColorIndex = 1
            draw.Geometry.Draw(myLine6_1)

            ' CIR2 takes its center from myLine6.StartPoint, which was just set to the red cross
            ' center, so this assignment has to stay after myLine6 is positioned.
            CIR2.Center = myLine6.StartPoint
            CIR2.Radius = 1
            CIR2.ColorIndex = 1
            draw.Geometry.Draw(CIR2)

            Dim myPoint3d2 As Point3d
            ' The color 40 cross uses the same two moves at 4.5 units each (9 / 2), which puts it
            ' halfway between the cyan and red crosses.
            myPoint3d2 = PolarPoint(din_pt3_druga_t_crtanje, CX + kut180, (9 / 2))
            Dim myPoint3a2 As Point3d
            myPoint3a2 = PolarPoint(myPoint3d2, CX + kut270, (9 / 2))

            myLine7.StartPoint = PolarPoint(myPoint3a2, CX + kut180, 0)
            myLine7.EndPoint = PolarPoint(myLine7.StartPoint, CX + kut90, 20)
            myLine7.ColorIndex = 40
            draw.Geometry.Draw(myLine7)

            myLine8.StartPoint = PolarPoint(myPoint3a2, CX + kut180, 0)
            myLine8.EndPoint = PolarPoint(myLine8.StartPoint, CX + kut0, 20)
            myLine8.ColorIndex = 40
            draw.Geometry.Draw(myLine8)

            myLine9.StartPoint = PolarPoint(myPoint3a2, CX + kut180, 0)
            myLine9.EndPoint = PolarPoint(myLine9.StartPoint, CX + kut270, 20)
            myLine9.ColorIndex = 40
            draw.Geometry.Draw(myLine9)

            myLine9_1.StartPoint = PolarPoint(myPoint3a2, CX + kut180, 0)
            myLine9_1.EndPoint = PolarPoint(myLine9_1.StartPoint, CX + kut180, 20)
            myLine9_1.ColorIndex = 40
            draw.Geometry.Draw(myLine9_1)

            CIR3.Center = myLine9.StartPoint
            CIR3.Radius = 1
            CIR3.ColorIndex = 40
            draw.Geometry.Draw(CIR3)
            ' CIR3 is left at color 7 after being drawn; every draw of CIR3 in this method sets
            ' color 40 first, so the reset only matters to code that draws CIR3 without setting
            ' its color.
            CIR3.ColorIndex = 7
        End If

        '----**********************---------------- drugi slučaj komore lijevo


        '----------------------------dio za određivanje kuta izmedju dxf lista i glavne linije------------------------
        If broj_crtanje_tocke = 1 Then

            ' Counter 1 with CheckBox1 checked: the second point is snapped. The palette angle is
            ' folded exactly as in the counter-0 branch, and the four tests below choose which of
            ' the directions CX, CX+kut90, CX+kut180 and CX+kut270 lies within kut45 of the entry
            ' direction kut_rotacije. If none of the four tests accepts the direction, no pipe
            ' lines are drawn in this call.
            If mypalleteWD.CheckBox1.Checked = True Then
                Dim VAL As Double = CDbl(mypalleteWD.NumericUpDown1.Value)

                If VAL < 90 Then VAL = VAL
                If VAL = 90 Then VAL = 0
                If VAL > 90 And VAL < 180 Then VAL = VAL - 90
                If VAL = 180 Then VAL = 0
                If VAL > 180 And VAL < 270 Then VAL = VAL - 180
                If VAL = 270 Then VAL = 0
                If VAL > 270 And VAL < 360 Then VAL = VAL - 270

                'PRETVORBA IZ STUPNJEVA U RADIJANE
                Dim CX As Double = VAL * Math.PI / 180
                Dim CC As Double = CX

                ' This is the sector around CX. The third clause accepts directions near kut360 +
                ' CX, so a cursor just short of a full turn still snaps here. The four sector
                ' tests are separate Ifs, not ElseIf. A direction that matches two of them runs
                ' both, and the later one moves the second point again.
                If (kut_rotacije >= CX And kut_rotacije <= (CX + kut45)) Or (kut_rotacije <= CX And kut_rotacije >= (CX - kut45)) Or (kut_rotacije >= ((kut360 + CX) - kut45) And kut_rotacije <= ((kut360 + CX) + kut45)) Then
                    ' razmakX and razmakY are the X and Y distances from BasePt to the first
                    ' point. Each sector divides one of them by the cosine or sine of CC so that
                    ' the matching coordinate component of the snapped segment equals that
                    ' distance: with CX at 30 degrees and razmakX at 10, kateta is 10 / 0.866,
                    ' about 11.55, and a move of 11.55 along CX changes X by 10 and Y by about
                    ' 5.77.
                    Dim razmakX, razmakY, razmak As Double

                    razmakX = din_pt3_prva_t_crtanje.X - BasePt.X
                    razmakY = din_pt3_prva_t_crtanje.Y - BasePt.Y

                    ' Negating only negative values makes both distances absolute, so the side of
                    ' BasePt on which the first point lies does not matter.
                    If razmakX < 0 Then razmakX = razmakX * -1
                    If razmakY < 0 Then razmakY = razmakY * -1

                    razmak = razmakX
                    ' This is only a starting value; the tests below set razmak and kateta again.
                    ' For a folded CX below 90 degrees Cos(CC) is positive, so a Cos-based length
                    ' is always finite.
                    Dim kateta As Double = razmak / Math.Cos(CC)

                    ' These tests run in sequence, and each one that matches overwrites razmak and
                    ' kateta, so the last matching test decides.
                    If kut_rotacije >= kut45 Then
                        razmak = razmakY
                        kateta = razmak / Math.Sin(CC)
                    End If
                    If kut_rotacije <= kut45 Then
                        razmak = razmakX
                        kateta = razmak / Math.Cos(CC)
                    End If

                    If kut_rotacije <= kut315 Then
                        razmak = razmakY
                        kateta = razmak / Math.Sin(CC)
                    End If
                    If kut_rotacije >= kut315 Then
                        razmak = razmakX
                        kateta = razmak / Math.Cos(CC)
                    End If

                    If kut_rotacije >= kut0 And kut_rotacije <= kut45 Then
                        razmak = razmakX
                        kateta = razmak / Math.Cos(CC)
                    End If

                    ' The second point becomes the point kateta units from the first along CX.
                    ' Because din_pt3_druga_t_crtanje is a class field, the snapped position
                    ' remains after this call, and every line, cross and symbol drawn later in
                    ' this call starts from it.
                    din_pt3_druga_t_crtanje = PolarPoint(din_pt3_prva_t_crtanje, CX, kateta)

                    ' The red and color 40 lines run 9 and 4.5 units to the kut_rotacije - kut90
                    ' side of the main line, offset from both of its ends. The offset direction
                    ' comes from kut_rotacije, the entry direction, not from CX.
                    pt_prva = PolarPoint(din_pt3_prva_t_crtanje, kut_rotacije - kut90, (9))
                    pt_druga = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut90, (9))
                    pt_prva_1 = PolarPoint(din_pt3_prva_t_crtanje, kut_rotacije - kut90, (9 / 2))
                    pt_druga_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut90, (9 / 2))

                    ' ovisnost o kutu

                    If din_dinamicni_gumb = 3 Then
                        ' These pt_V_TOCKA points are the centers of the circles drawn near the
                        ' end of this method in modes 2 and 3. With FLIP_JIG at 0 each sits 4.5
                        ' units past the end of its own line along kut_rotacije; with the flip
                        ' set, pt_V_TOCKA_1 is 4.5 units to the side of the main end and the other
                        ' two are measured 9 and 4.5 units from it along kut_rotacije - kut180.
                        If FLIP_JIG = 0 Then
                            pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije, (9 / 2))
                            pt_V_TOCKA_2 = PolarPoint(pt_druga, kut_rotacije, (9 / 2))
                            pt_V_TOCKA_3 = PolarPoint(pt_druga_1, kut_rotacije, (9 / 2))
                        Else
                            pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut90, (9 / 2))
                            pt_V_TOCKA_2 = PolarPoint(pt_V_TOCKA_1, kut_rotacije - kut180, (9))
                            pt_V_TOCKA_3 = PolarPoint(pt_V_TOCKA_1, kut_rotacije - kut180, (9 / 2))
                        End If
                    End If

                    ' Modes 8, 11 and 12 set only one point, 4.5 units to the side of the main end
                    ' along the same angle as the offset lines, which is the position of
                    ' pt_druga_1.
                    If din_dinamicni_gumb = 8 Or din_dinamicni_gumb = 11 Or din_dinamicni_gumb = 12 Then
                        pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut90, (9 / 2))
                    End If

                    ' Mode 2 uses a distance of 0, so its three points are the line ends
                    ' themselves.
                    If din_dinamicni_gumb = 2 Then
                        pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije, 0)
                        pt_V_TOCKA_2 = PolarPoint(pt_druga, kut_rotacije, 0)
                        pt_V_TOCKA_3 = PolarPoint(pt_druga_1, kut_rotacije, 0)
                    End If

                    ' The three parallel lines use the colors that the end markers and labels
                    ' repeat: cyan 4 for the main line, red 1 for the 9-unit offset and color 40
                    ' for the 4.5-unit one.
                    myLine_p.StartPoint = din_pt3_prva_t_crtanje
                    myLine_p.EndPoint = din_pt3_druga_t_crtanje
                    myLine_p.ColorIndex = 4
                    draw.Geometry.Draw(myLine_p)

                    myLine_c.StartPoint = pt_prva
                    myLine_c.EndPoint = pt_druga
                    myLine_c.ColorIndex = 1
                    draw.Geometry.Draw(myLine_c)

                    myLine_n.StartPoint = pt_prva_1
                    myLine_n.EndPoint = pt_druga_1
                    myLine_n.ColorIndex = 40
                    draw.Geometry.Draw(myLine_n)

                    ' The cyan end marker has three 20-unit arms at kut90, kut0 and kut270 from
                    ' kut_rotacije, so it points forward and to both sides but has no arm back
                    ' along the line.
                    myLine1.StartPoint = din_pt3_druga_t_crtanje
                    myLine1.EndPoint = PolarPoint(myLine1.StartPoint, kut_rotacije + kut90, 20)
                    myLine1.ColorIndex = 4
                    draw.Geometry.Draw(myLine1)

                    myLine2.StartPoint = din_pt3_druga_t_crtanje
                    myLine2.EndPoint = PolarPoint(myLine2.StartPoint, kut_rotacije + kut0, 20)
                    myLine2.ColorIndex = 4
                    draw.Geometry.Draw(myLine2)

                    myLine3.StartPoint = din_pt3_druga_t_crtanje
                    myLine3.EndPoint = PolarPoint(myLine3.StartPoint, kut_rotacije + kut270, 20)
                    myLine3.ColorIndex = 4
                    draw.Geometry.Draw(myLine3)

                    CIR1.Center = din_pt3_druga_t_crtanje
                    CIR1.Radius = 1
                    CIR1.ColorIndex = 4
                    draw.Geometry.Draw(CIR1)

                    ' The red and color 40 end crosses are stepped back along kut_rotacije +
                    ' kut180, 9 units from pt_druga and 4.5 units from pt_druga_1, so the three
                    ' end markers are staggered rather than lying on one perpendicular.
                    myLine4.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut180, 9)
                    myLine4.EndPoint = PolarPoint(myLine4.StartPoint, kut_rotacije + kut90, 20)
                    myLine4.ColorIndex = 1
                    draw.Geometry.Draw(myLine4)

                    myLine5.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut180, 9)
                    myLine5.EndPoint = PolarPoint(myLine5.StartPoint, kut_rotacije + kut0, 20)
                    myLine5.ColorIndex = 1
                    draw.Geometry.Draw(myLine5)

                    myLine6.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut180, 9)
                    myLine6.EndPoint = PolarPoint(myLine6.StartPoint, kut_rotacije + kut270, 20)
                    myLine6.ColorIndex = 1
                    draw.Geometry.Draw(myLine6)

                    CIR2.Center = myLine6.StartPoint
                    CIR2.Radius = 1
                    CIR2.ColorIndex = 1
                    draw.Geometry.Draw(CIR2)

                    myLine7.StartPoint = PolarPoint(pt_druga_1, kut_rotacije + kut180, (9 / 2))
                    myLine7.EndPoint = PolarPoint(myLine7.StartPoint, kut_rotacije + kut90, 20)
                    myLine7.ColorIndex = 40
                    draw.Geometry.Draw(myLine7)

                    myLine8.StartPoint = PolarPoint(pt_druga_1, kut_rotacije + kut180, (9 / 2))
                    myLine8.EndPoint = PolarPoint(myLine8.StartPoint, kut_rotacije + kut0, 20)
                    myLine8.ColorIndex = 40
                    draw.Geometry.Draw(myLine8)

                    myLine9.StartPoint = PolarPoint(pt_druga_1, kut_rotacije + kut180, (9 / 2))
                    myLine9.EndPoint = PolarPoint(myLine9.StartPoint, kut_rotacije + kut270, 20)
                    myLine9.ColorIndex = 40
                    draw.Geometry.Draw(myLine9)

                    CIR3.Center = myLine9.StartPoint
                    CIR3.Radius = 1
                    CIR3.ColorIndex = 40
                    draw.Geometry.Draw(CIR3)
                    CIR3.ColorIndex = 7


                End If

                ' Sector around CX+kut90. Unlike the first and fourth tests it has no clause for
                ' angles near a full turn. In this sector the offset lines go to the kut_rotacije
                ' + kut90 side instead of the kut_rotacije - kut90 side used by the first.
                If (kut_rotacije >= (CX + kut90) And kut_rotacije <= (kut90 + CX + kut45)) Or (kut_rotacije <= (kut90 + CX) And kut_rotacije >= (kut90 + CX - kut45)) Then
                    Dim razmakX, razmakY, razmak As Double

                    razmakX = din_pt3_prva_t_crtanje.X - BasePt.X
                    razmakY = din_pt3_prva_t_crtanje.Y - BasePt.Y

                    If razmakX < 0 Then razmakX = razmakX * -1
                    If razmakY < 0 Then razmakY = razmakY * -1

                    razmak = razmakX
                    Dim kateta As Double = razmak / Math.Cos(CC)

                    ' At exactly kut135 both tests match and the second wins, giving razmakY over
                    ' Cos. A move along CX+kut90 changes Y by kateta times Cos(CX) and X by kateta
                    ' times Sin(CX) in size, so razmakY over Cos makes the Y component equal
                    ' razmakY, and razmakX over Sin makes the X component equal razmakX.
                    If kut_rotacije >= kut135 Then
                        razmak = razmakX
                        kateta = razmak / Math.Sin(CC)
                    End If
                    If kut_rotacije <= kut135 Then
                        razmak = razmakY
                        kateta = razmak / Math.Cos(CC)
                    End If

                    ' The snapped second point lies kateta units from the first along CX+kut90,
                    ' while the offsets and markers below still take their angles from
                    ' kut_rotacije.
                    din_pt3_druga_t_crtanje = PolarPoint(din_pt3_prva_t_crtanje, CX + kut90, kateta)

                    pt_prva = PolarPoint(din_pt3_prva_t_crtanje, kut_rotacije + kut90, (9))
                    pt_druga = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut90, (9))
                    pt_prva_1 = PolarPoint(din_pt3_prva_t_crtanje, kut_rotacije + kut90, (9 / 2))
                    pt_druga_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut90, (9 / 2))

                    ' ovisnost o kutu

                    If din_dinamicni_gumb = 3 Then
                        ' In this sector the mode 3 points are placed along kut_rotacije - kut180,
                        ' back toward the start, and with the flip set pt_V_TOCKA_1 hangs off the
                        ' kut_rotacije + kut90 side, the side of this sector's offset lines.
                        If FLIP_JIG = 0 Then
                            pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut180, (9 / 2))
                            pt_V_TOCKA_2 = PolarPoint(pt_druga, kut_rotacije - kut180, (9 / 2))
                            pt_V_TOCKA_3 = PolarPoint(pt_druga_1, kut_rotacije - kut180, (9 / 2))
                        Else
                            pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut90, (9 / 2))
                            pt_V_TOCKA_2 = PolarPoint(pt_V_TOCKA_1, kut_rotacije - kut180, 9)
                            pt_V_TOCKA_3 = PolarPoint(pt_V_TOCKA_1, kut_rotacije - kut180, (9 / 2))
                        End If
                    End If

                    If din_dinamicni_gumb = 8 Or din_dinamicni_gumb = 11 Or din_dinamicni_gumb = 12 Then
                        pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut90, (9 / 2))
                    End If

                    If din_dinamicni_gumb = 2 Then
                        pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut180, 0)
                        pt_V_TOCKA_2 = PolarPoint(pt_druga, kut_rotacije - kut180, 0)
                        pt_V_TOCKA_3 = PolarPoint(pt_druga_1, kut_rotacije - kut180, 0)
                    End If

                    myLine_p.StartPoint = din_pt3_prva_t_crtanje
                    myLine_p.EndPoint = din_pt3_druga_t_crtanje
                    myLine_p.ColorIndex = 4
                    draw.Geometry.Draw(myLine_p)

                    myLine_c.StartPoint = pt_prva
                    myLine_c.EndPoint = pt_druga
                    myLine_c.ColorIndex = 1
                    draw.Geometry.Draw(myLine_c)

                    myLine_n.StartPoint = pt_prva_1
                    myLine_n.EndPoint = pt_druga_1
                    myLine_n.ColorIndex = 40
                    draw.Geometry.Draw(myLine_n)

                    myLine1.StartPoint = din_pt3_druga_t_crtanje
                    myLine1.EndPoint = PolarPoint(myLine1.StartPoint, kut_rotacije + kut90, 20)
                    myLine1.ColorIndex = 4
                    draw.Geometry.Draw(myLine1)

                    myLine2.StartPoint = din_pt3_druga_t_crtanje
                    myLine2.EndPoint = PolarPoint(myLine2.StartPoint, kut_rotacije + kut0, 20)
                    myLine2.ColorIndex = 4
                    draw.Geometry.Draw(myLine2)

                    myLine3.StartPoint = din_pt3_druga_t_crtanje
                    myLine3.EndPoint = PolarPoint(myLine3.StartPoint, kut_rotacije + kut270, 20)
                    myLine3.ColorIndex = 4
                    draw.Geometry.Draw(myLine3)

                    CIR1.Center = din_pt3_druga_t_crtanje
                    CIR1.Radius = 1
                    CIR1.ColorIndex = 4
                    draw.Geometry.Draw(CIR1)

                    ' As in the first sector, the red and color 40 crosses step back along
                    ' kut_rotacije + kut180 by 9 and 4.5 units.
                    myLine4.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut180, 9)
                    myLine4.EndPoint = PolarPoint(myLine4.StartPoint, kut_rotacije + kut90, 20)
                    myLine4.ColorIndex = 1
                    draw.Geometry.Draw(myLine4)

                    myLine5.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut180, 9)
                    myLine5.EndPoint = PolarPoint(myLine5.StartPoint, kut_rotacije + kut0, 20)
                    myLine5.ColorIndex = 1
                    draw.Geometry.Draw(myLine5)

                    myLine6.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut180, 9)
                    myLine6.EndPoint = PolarPoint(myLine6.StartPoint, kut_rotacije + kut270, 20)
                    myLine6.ColorIndex = 1
                    draw.Geometry.Draw(myLine6)

                    CIR2.Center = myLine6.StartPoint
                    CIR2.Radius = 1
                    CIR2.ColorIndex = 1
                    draw.Geometry.Draw(CIR2)

                    myLine7.StartPoint = PolarPoint(pt_druga_1, kut_rotacije + kut180, (9 / 2))
                    myLine7.EndPoint = PolarPoint(myLine7.StartPoint, kut_rotacije + kut90, 20)
                    myLine7.ColorIndex = 40
                    draw.Geometry.Draw(myLine7)

                    myLine8.StartPoint = PolarPoint(pt_druga_1, kut_rotacije + kut180, (9 / 2))
                    myLine8.EndPoint = PolarPoint(myLine8.StartPoint, kut_rotacije + kut0, 20)
                    myLine8.ColorIndex = 40
                    draw.Geometry.Draw(myLine8)

                    myLine9.StartPoint = PolarPoint(pt_druga_1, kut_rotacije + kut180, (9 / 2))
                    myLine9.EndPoint = PolarPoint(myLine9.StartPoint, kut_rotacije + kut270, 20)
                    myLine9.ColorIndex = 40
                    draw.Geometry.Draw(myLine9)

                    CIR3.Center = myLine9.StartPoint
                    CIR3.Radius = 1
                    CIR3.ColorIndex = 40
                    draw.Geometry.Draw(CIR3)
                    CIR3.ColorIndex = 7

                End If

                ' Sector around CX+kut180, again with no clause for angles near a full turn. The
                ' distances are the same absolute offsets from BasePt to the first point as in the
                ' other sectors.
                If (kut_rotacije >= (CX + kut180) And kut_rotacije <= (kut180 + CX + kut45)) Or (kut_rotacije <= (kut180 + CX) And kut_rotacije >= (kut180 + CX - kut45)) Then
                    Dim razmakX, razmakY, razmak As Double

                    razmakX = din_pt3_prva_t_crtanje.X - BasePt.X
                    razmakY = din_pt3_prva_t_crtanje.Y - BasePt.Y

                    If razmakX < 0 Then razmakX = razmakX * -1
                    If razmakY < 0 Then razmakY = razmakY * -1

                    razmak = razmakX
                    Dim kateta As Double = razmak / Math.Cos(CC)

                    ' At exactly kut225 both tests match and the later one, razmakX over Cos,
                    ' wins. A move along CX+kut180 changes X by kateta times Cos(CX) in size and Y
                    ' by kateta times Sin(CX), so razmakX over Cos fixes the X component and
                    ' razmakY over Sin fixes the Y component.
                    If kut_rotacije >= kut225 Then
                        razmak = razmakY
                        kateta = razmak / Math.Sin(CC)
                    End If
                    If kut_rotacije <= kut225 Then
                        razmak = razmakX
                        kateta = razmak / Math.Cos(CC)
                    End If

                    ' The snapped point lies along CX+kut180 from the first point, the reverse of
                    ' the first sector's direction.
                    din_pt3_druga_t_crtanje = PolarPoint(din_pt3_prva_t_crtanje, CX + kut180, kateta)

                    pt_prva = PolarPoint(din_pt3_prva_t_crtanje, kut_rotacije + kut90, (9))
                    pt_druga = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut90, (9))
                    pt_prva_1 = PolarPoint(din_pt3_prva_t_crtanje, kut_rotacije + kut90, (9 / 2))
                    pt_druga_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut90, (9 / 2))

                    ' ovisnost o kutu

                    If din_dinamicni_gumb = 3 Then
                        If FLIP_JIG = 0 Then
                            ' Here the mode 3 points go along kut_rotacije + kut180, and with the
                            ' flip set the other two are measured from pt_V_TOCKA_1 along
                            ' kut_rotacije itself.
                            pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut180, (9 / 2))
                            pt_V_TOCKA_2 = PolarPoint(pt_druga, kut_rotacije + kut180, (9 / 2))
                            pt_V_TOCKA_3 = PolarPoint(pt_druga_1, kut_rotacije + kut180, (9 / 2))
                        Else
                            pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut90, (9 / 2))
                            pt_V_TOCKA_2 = PolarPoint(pt_V_TOCKA_1, kut_rotacije, (9))
                            pt_V_TOCKA_3 = PolarPoint(pt_V_TOCKA_1, kut_rotacije, (9 / 2))
                        End If
                    End If

                    If din_dinamicni_gumb = 8 Or din_dinamicni_gumb = 11 Or din_dinamicni_gumb = 12 Then
                        pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut90, (9 / 2))
                    End If

                    If din_dinamicni_gumb = 2 Then
                        pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut180, 0)
                        pt_V_TOCKA_2 = PolarPoint(pt_druga, kut_rotacije + kut180, 0)
                        pt_V_TOCKA_3 = PolarPoint(pt_druga_1, kut_rotacije + kut180, 0)
                    End If

                    myLine_p.StartPoint = din_pt3_prva_t_crtanje
                    myLine_p.EndPoint = din_pt3_druga_t_crtanje
                    myLine_p.ColorIndex = 4
                    draw.Geometry.Draw(myLine_p)

                    myLine_c.StartPoint = pt_prva
                    myLine_c.EndPoint = pt_druga
                    myLine_c.ColorIndex = 1
                    draw.Geometry.Draw(myLine_c)

                    myLine_n.StartPoint = pt_prva_1
                    myLine_n.EndPoint = pt_druga_1
                    myLine_n.ColorIndex = 40
                    draw.Geometry.Draw(myLine_n)

                    myLine1.StartPoint = din_pt3_druga_t_crtanje
                    myLine1.EndPoint = PolarPoint(myLine1.StartPoint, kut_rotacije + kut90, 20)
                    myLine1.ColorIndex = 4
                    draw.Geometry.Draw(myLine1)

                    myLine2.StartPoint = din_pt3_druga_t_crtanje
                    myLine2.EndPoint = PolarPoint(myLine2.StartPoint, kut_rotacije + kut0, 20)
                    myLine2.ColorIndex = 4
                    draw.Geometry.Draw(myLine2)

                    myLine3.StartPoint = din_pt3_druga_t_crtanje
                    myLine3.EndPoint = PolarPoint(myLine3.StartPoint, kut_rotacije + kut270, 20)
                    myLine3.ColorIndex = 4
                    draw.Geometry.Draw(myLine3)

                    CIR1.Center = din_pt3_druga_t_crtanje
                    CIR1.Radius = 1
                    CIR1.ColorIndex = 4
                    draw.Geometry.Draw(CIR1)

                    ' In this sector the red and color 40 crosses step along kut_rotacije + kut0,
                    ' forward from pt_druga and pt_druga_1, where the first two sectors step back.
                    myLine4.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut0, 9)
                    myLine4.EndPoint = PolarPoint(myLine4.StartPoint, kut_rotacije + kut90, 20)
                    myLine4.ColorIndex = 1
                    draw.Geometry.Draw(myLine4)

                    myLine5.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut0, 9)
                    myLine5.EndPoint = PolarPoint(myLine5.StartPoint, kut_rotacije + kut0, 20)
                    myLine5.ColorIndex = 1
                    draw.Geometry.Draw(myLine5)

                    myLine6.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut0, 9)
                    myLine6.EndPoint = PolarPoint(myLine6.StartPoint, kut_rotacije + kut270, 20)
                    myLine6.ColorIndex = 1
                    draw.Geometry.Draw(myLine6)

                    CIR2.Center = myLine6.StartPoint
                    CIR2.Radius = 1
                    CIR2.ColorIndex = 1
                    draw.Geometry.Draw(CIR2)

                    myLine7.StartPoint = PolarPoint(pt_druga_1, kut_rotacije + kut0, (9 / 2))
                    myLine7.EndPoint = PolarPoint(myLine7.StartPoint, kut_rotacije + kut90, 20)
                    myLine7.ColorIndex = 40
                    draw.Geometry.Draw(myLine7)

                    myLine8.StartPoint = PolarPoint(pt_druga_1, kut_rotacije + kut0, (9 / 2))
                    myLine8.EndPoint = PolarPoint(myLine8.StartPoint, kut_rotacije + kut0, 20)
                    myLine8.ColorIndex = 40
                    draw.Geometry.Draw(myLine8)

                    myLine9.StartPoint = PolarPoint(pt_druga_1, kut_rotacije + kut0, (9 / 2))
                    myLine9.EndPoint = PolarPoint(myLine9.StartPoint, kut_rotacije + kut270, 20)
                    myLine9.ColorIndex = 40
                    draw.Geometry.Draw(myLine9)

                    CIR3.Center = myLine9.StartPoint
                    CIR3.Radius = 1
                    CIR3.ColorIndex = 40
                    draw.Geometry.Draw(CIR3)
                    CIR3.ColorIndex = 7

                End If

                ' Sector around CX+kut270. The third clause accepts every direction at or below
                ' kut270 + CX + kut45 - kut360, the small angles that lie just beyond a full turn
                ' from this sector, so they are handled here instead of falling outside every
                ' test.
                If (kut_rotacije >= (CX + kut270) And kut_rotacije <= (kut270 + CX + kut45)) Or (kut_rotacije <= (kut270 + CX) And kut_rotacije >= (kut270 + CX - kut45)) Or kut_rotacije <= (kut270 + CX + kut45 - kut360) Then

                    Dim razmakX, razmakY, razmak As Double

                    razmakX = din_pt3_prva_t_crtanje.X - BasePt.X
                    razmakY = din_pt3_prva_t_crtanje.Y - BasePt.Y

                    If razmakX < 0 Then razmakX = razmakX * -1
                    If razmakY < 0 Then razmakY = razmakY * -1

                    razmak = razmakX
                    Dim kateta As Double = razmak / Math.Cos(CC)

                    ' These two tests are exclusive, so exactly one applies. A move along
                    ' CX+kut270 changes X by kateta times Sin(CX) and Y by kateta times Cos(CX) in
                    ' size, so for directions up to kut45 or from kut315 the X distance sets the
                    ' length, and between them the Y distance does.
                    If kut_rotacije >= kut315 Or kut_rotacije <= kut45 Then
                        razmak = razmakX
                        kateta = razmak / Math.Sin(CC)
                    End If
                    If kut_rotacije <= kut315 And kut_rotacije > kut45 Then
                        razmak = razmakY
                        kateta = razmak / Math.Cos(CC)
                    End If

                    din_pt3_druga_t_crtanje = PolarPoint(din_pt3_prva_t_crtanje, CX + kut270, kateta)

                    pt_prva = PolarPoint(din_pt3_prva_t_crtanje, kut_rotacije - kut90, (9))
                    pt_druga = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut90, (9))
                    pt_prva_1 = PolarPoint(din_pt3_prva_t_crtanje, kut_rotacije - kut90, (9 / 2))
                    pt_druga_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut90, (9 / 2))

                    ' ovisnost o kutu

                    If din_dinamicni_gumb = 3 Then
                        ' Mode 3 points go forward along kut_rotacije here, as in the first
                        ' sector, but with the flip set the other two are measured forward from
                        ' pt_V_TOCKA_1 rather than back.
                        If FLIP_JIG = 0 Then
                            pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije, (9 / 2))
                            pt_V_TOCKA_2 = PolarPoint(pt_druga, kut_rotacije, (9 / 2))
                            pt_V_TOCKA_3 = PolarPoint(pt_druga_1, kut_rotacije, (9 / 2))
                        Else
                            pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut90, (9 / 2))
                            pt_V_TOCKA_2 = PolarPoint(pt_V_TOCKA_1, kut_rotacije, (9))
                            pt_V_TOCKA_3 = PolarPoint(pt_V_TOCKA_1, kut_rotacije, (9 / 2))
                        End If
                    End If

                    If din_dinamicni_gumb = 8 Or din_dinamicni_gumb = 11 Or din_dinamicni_gumb = 12 Then
                        pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut90, (9 / 2))
                    End If

                    If din_dinamicni_gumb = 2 Then
                        pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije, 0)
                        pt_V_TOCKA_2 = PolarPoint(pt_druga, kut_rotacije, 0)
                        pt_V_TOCKA_3 = PolarPoint(pt_druga_1, kut_rotacije, 0)
                    End If

                    myLine_p.StartPoint = din_pt3_prva_t_crtanje
                    myLine_p.EndPoint = din_pt3_druga_t_crtanje
                    myLine_p.ColorIndex = 4
                    draw.Geometry.Draw(myLine_p)

                    myLine_c.StartPoint = pt_prva
                    myLine_c.EndPoint = pt_druga
                    myLine_c.ColorIndex = 1
                    draw.Geometry.Draw(myLine_c)

                    myLine_n.StartPoint = pt_prva_1
                    myLine_n.EndPoint = pt_druga_1
                    myLine_n.ColorIndex = 40
                    draw.Geometry.Draw(myLine_n)

                    myLine1.StartPoint = din_pt3_druga_t_crtanje
                    myLine1.EndPoint = PolarPoint(myLine1.StartPoint, kut_rotacije + kut90, 20)
                    myLine1.ColorIndex = 4
                    draw.Geometry.Draw(myLine1)

                    myLine2.StartPoint = din_pt3_druga_t_crtanje
                    myLine2.EndPoint = PolarPoint(myLine2.StartPoint, kut_rotacije + kut0, 20)
                    myLine2.ColorIndex = 4
                    draw.Geometry.Draw(myLine2)

                    myLine3.StartPoint = din_pt3_druga_t_crtanje
                    myLine3.EndPoint = PolarPoint(myLine3.StartPoint, kut_rotacije + kut270, 20)
                    myLine3.ColorIndex = 4
                    draw.Geometry.Draw(myLine3)

                    CIR1.Center = din_pt3_druga_t_crtanje
                    CIR1.Radius = 1
                    CIR1.ColorIndex = 4
                    draw.Geometry.Draw(CIR1)

                    myLine4.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut0, 9)
                    myLine4.EndPoint = PolarPoint(myLine4.StartPoint, kut_rotacije + kut90, 20)
                    myLine4.ColorIndex = 1
                    draw.Geometry.Draw(myLine4)

                    myLine5.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut0, 9)
                    myLine5.EndPoint = PolarPoint(myLine5.StartPoint, kut_rotacije + kut0, 20)
                    myLine5.ColorIndex = 1
                    draw.Geometry.Draw(myLine5)

                    myLine6.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut0, 9)
                    myLine6.EndPoint = PolarPoint(myLine6.StartPoint, kut_rotacije + kut270, 20)
                    myLine6.ColorIndex = 1
                    draw.Geometry.Draw(myLine6)

                    CIR2.Center = myLine6.StartPoint
                    CIR2.Radius = 1
                    CIR2.ColorIndex = 1
                    draw.Geometry.Draw(CIR2)

                    myLine7.StartPoint = PolarPoint(pt_druga_1, kut_rotacije + kut0, (9 / 2))
                    myLine7.EndPoint = PolarPoint(myLine7.StartPoint, kut_rotacije + kut90, 20)
                    myLine7.ColorIndex = 40
                    draw.Geometry.Draw(myLine7)

                    myLine8.StartPoint = PolarPoint(pt_druga_1, kut_rotacije + kut0, (9 / 2))
                    myLine8.EndPoint = PolarPoint(myLine8.StartPoint, kut_rotacije + kut0, 20)
                    myLine8.ColorIndex = 40
                    draw.Geometry.Draw(myLine8)

                    myLine9.StartPoint = PolarPoint(pt_druga_1, kut_rotacije + kut0, (9 / 2))
                    myLine9.EndPoint = PolarPoint(myLine9.StartPoint, kut_rotacije + kut270, 20)
                    myLine9.ColorIndex = 40
                    draw.Geometry.Draw(myLine9)

                    CIR3.Center = myLine9.StartPoint
                    CIR3.Radius = 1
                    CIR3.ColorIndex = 40
                    draw.Geometry.Draw(CIR3)
                    CIR3.ColorIndex = 7

                End If

            Else ' provjera uletanja komore sjever

                ' Counter 1 with CheckBox1 cleared: the second point is used as it is.
                ' kut_provjera is computed the same way as kut_rotacije, and since nothing moves
                ' the points in between, it starts with the same value.
                Dim kut_provjera As Double = New Gssoft.Gscad.Geometry.Point2d(din_pt3_prva_t_crtanje.X, din_pt3_prva_t_crtanje.Y).GetVectorTo(New Gssoft.Gscad.Geometry.Point2d(din_pt3_druga_t_crtanje.X, din_pt3_druga_t_crtanje.Y)).Angle

                ' A direction within KUT0005 of kut90 or kut270 is pushed up by KUT0005. For a
                ' positive KUT0005 this moves every near-vertical direction strictly past kut90 or
                ' kut270, so a line drawn straight up always takes the second branch of the
                ' half-plane test below and a line drawn straight down always takes the first,
                ' instead of switching between them with tiny cursor moves.
                If kut_provjera < kut90 + KUT0005 And kut_provjera > kut90 - KUT0005 Then

                    kut_provjera = kut_provjera + KUT0005

                End If
                If kut_provjera < kut270 + KUT0005 And kut_provjera > kut270 - KUT0005 Then

                    kut_provjera = kut_provjera + KUT0005

                End If

                Dim tst_kut As Integer = 2

                If (kut_provjera >= 0 And kut_provjera < kut90) Or (kut_provjera >= kut270 And kut_provjera < 6.29) Then tst_kut = 1

                Dim vrati_kut As Double = kut90 + kut_provjera
                Dim vrati_kut2 As Double = kut_provjera

                ' Directions toward +X (0 up to kut90, or kut270 up to 6.29, which exceeds 2π and
                ' so admits every Angle value) take vrati_kut = direction - kut90 and vrati_kut2 =
                ' direction - kut180; the others take direction + kut90 and the direction itself.
                ' Taking kut90 as a quarter turn and kut180 as a half turn, a line along +X gets
                ' offsets at -kut90 and a line along -X at kut180 + kut90, the same world
                ' direction, so the offset lines stay on one side whichever way the line is drawn,
                ' and vrati_kut2 always points toward -X.
                If (kut_provjera >= 0 And kut_provjera < kut90) Or (kut_provjera >= kut270 And kut_provjera < 6.29) Then
                    vrati_kut = (+(-kut90) + kut_provjera)
                    vrati_kut2 = kut_provjera - kut180
                Else
                    vrati_kut = (kut90 + kut_provjera)
                    vrati_kut2 = kut_provjera
                End If

                ' All four offset points use the single angle vrati_kut, so pt_prva_1 and
                ' pt_druga_1 fall midway between the main line's ends and pt_prva and pt_druga.
                pt_prva = PolarPoint(din_pt3_prva_t_crtanje, vrati_kut, (9))
                pt_druga = PolarPoint(din_pt3_druga_t_crtanje, vrati_kut, (9))
                pt_prva_1 = PolarPoint(din_pt3_prva_t_crtanje, vrati_kut, (9 / 2))
                pt_druga_1 = PolarPoint(din_pt3_druga_t_crtanje, vrati_kut, (9 / 2))


                'provjera kuta za smjerove X-os, kada šaljem flip, mora mi se promjeniti kut 

                If din_dinamicni_gumb = 3 Then

                    ' Mode 3 placement follows the snapped branches but with vrati_kut2:
                    ' unflipped, each point is 4.5 units from its line end along vrati_kut2;
                    ' flipped, pt_V_TOCKA_1 is 4.5 units along vrati_kut2 + kut90 and the other
                    ' two are 9 and 4.5 units from it along vrati_kut2.
                    If FLIP_JIG = 0 Then
                        pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, vrati_kut2, (9 / 2))
                        pt_V_TOCKA_2 = PolarPoint(pt_druga, vrati_kut2, (9 / 2))
                        pt_V_TOCKA_3 = PolarPoint(pt_druga_1, vrati_kut2, (9 / 2))
                    Else
                        pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, vrati_kut2 + kut90, (9 / 2))
                        pt_V_TOCKA_2 = PolarPoint(pt_V_TOCKA_1, vrati_kut2, (9))
                        pt_V_TOCKA_3 = PolarPoint(pt_V_TOCKA_1, vrati_kut2, (9 / 2))
                    End If

                End If

                If din_dinamicni_gumb = 8 Or din_dinamicni_gumb = 11 Or din_dinamicni_gumb = 12 Then
                    pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, vrati_kut2 + kut90, (9 / 2))
                End If

                If din_dinamicni_gumb = 2 Then
                    pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, vrati_kut2, 0)
                    pt_V_TOCKA_2 = PolarPoint(pt_druga, vrati_kut2, 0)
                    pt_V_TOCKA_3 = PolarPoint(pt_druga_1, vrati_kut2, 0)
                End If

                ' FLIP_JIG also sets which way the red and color 40 end crosses are stepped: along
                ' vrati_kut2 when it is 0, along vrati_kut2 + kut180 otherwise. In both cases the
                ' cyan marker has arms at vrati_kut2 plus kut90, kut180 and kut270, with no arm
                ' along vrati_kut2 itself.
                If FLIP_JIG = 0 Then


                    myLine_p.StartPoint = din_pt3_prva_t_crtanje
                    myLine_p.EndPoint = din_pt3_druga_t_crtanje
                    myLine_p.ColorIndex = 4
                    draw.Geometry.Draw(myLine_p)

                    myLine_c.StartPoint = pt_prva
                    myLine_c.EndPoint = pt_druga
                    myLine_c.ColorIndex = 1
                    draw.Geometry.Draw(myLine_c)

                    myLine_n.StartPoint = pt_prva_1
                    myLine_n.EndPoint = pt_druga_1
                    myLine_n.ColorIndex = 40
                    draw.Geometry.Draw(myLine_n)

                    myLine1.StartPoint = din_pt3_druga_t_crtanje
                    myLine1.EndPoint = PolarPoint(myLine1.StartPoint, vrati_kut2 + kut90, 20)
                    myLine1.ColorIndex = 4
                    draw.Geometry.Draw(myLine1)

                    myLine2.StartPoint = din_pt3_druga_t_crtanje
                    myLine2.EndPoint = PolarPoint(myLine2.StartPoint, vrati_kut2 + kut180, 20)
                    myLine2.ColorIndex = 4
                    draw.Geometry.Draw(myLine2)

                    myLine3.StartPoint = din_pt3_druga_t_crtanje
                    myLine3.EndPoint = PolarPoint(myLine3.StartPoint, vrati_kut2 + kut270, 20)
                    myLine3.ColorIndex = 4
                    draw.Geometry.Draw(myLine3)

                    CIR1.Center = din_pt3_druga_t_crtanje
                    CIR1.Radius = 1
                    CIR1.ColorIndex = 4
                    draw.Geometry.Draw(CIR1)

                    myLine4.StartPoint = PolarPoint(pt_druga, vrati_kut2 + kut0, 9)
                    myLine4.EndPoint = PolarPoint(myLine4.StartPoint, vrati_kut2 + kut90, 20)
                    myLine4.ColorIndex = 1
                    draw.Geometry.Draw(myLine4)

                    myLine5.StartPoint = PolarPoint(pt_druga, vrati_kut2 + kut0, 9)
                    myLine5.EndPoint = PolarPoint(myLine5.StartPoint, vrati_kut2 + kut180, 20)
                    myLine5.ColorIndex = 1
                    draw.Geometry.Draw(myLine5)

                    myLine6.StartPoint = PolarPoint(pt_druga, vrati_kut2 + kut0, 9)
                    myLine6.EndPoint = PolarPoint(myLine6.StartPoint, vrati_kut2 + kut270, 20)
                    myLine6.ColorIndex = 1
                    draw.Geometry.Draw(myLine6)

                    CIR2.Center = myLine6.StartPoint
                    CIR2.Radius = 1
                    CIR2.ColorIndex = 1
                    draw.Geometry.Draw(CIR2)

                    myLine7.StartPoint = PolarPoint(pt_druga_1, vrati_kut2 + kut0, (9 / 2))
                    myLine7.EndPoint = PolarPoint(myLine7.StartPoint, vrati_kut2 + kut90, 20)
                    myLine7.ColorIndex = 40
                    draw.Geometry.Draw(myLine7)

                    myLine8.StartPoint = PolarPoint(pt_druga_1, vrati_kut2 + kut0, (9 / 2))
                    myLine8.EndPoint = PolarPoint(myLine8.StartPoint, vrati_kut2 + kut180, 20)
                    myLine8.ColorIndex = 40
                    draw.Geometry.Draw(myLine8)

                    myLine9.StartPoint = PolarPoint(pt_druga_1, vrati_kut2 + kut0, (9 / 2))
                    myLine9.EndPoint = PolarPoint(myLine9.StartPoint, vrati_kut2 + kut270, 20)
                    myLine9.ColorIndex = 40
                    draw.Geometry.Draw(myLine9)

                    CIR3.Center = myLine9.StartPoint
                    CIR3.Radius = 1
                    CIR3.ColorIndex = 40
                    draw.Geometry.Draw(CIR3)
                    CIR3.ColorIndex = 7

                Else

                    myLine_p.StartPoint = din_pt3_prva_t_crtanje
                    myLine_p.EndPoint = din_pt3_druga_t_crtanje
                    myLine_p.ColorIndex = 4
                    draw.Geometry.Draw(myLine_p)

                    myLine_c.StartPoint = pt_prva
                    myLine_c.EndPoint = pt_druga
                    myLine_c.ColorIndex = 1
                    draw.Geometry.Draw(myLine_c)

                    myLine_n.StartPoint = pt_prva_1
                    myLine_n.EndPoint = pt_druga_1
                    myLine_n.ColorIndex = 40
                    draw.Geometry.Draw(myLine_n)

                    myLine1.StartPoint = din_pt3_druga_t_crtanje
                    myLine1.EndPoint = PolarPoint(myLine1.StartPoint, vrati_kut2 + kut90, 20)
                    myLine1.ColorIndex = 4
                    draw.Geometry.Draw(myLine1)

                    myLine2.StartPoint = din_pt3_druga_t_crtanje
                    myLine2.EndPoint = PolarPoint(myLine2.StartPoint, vrati_kut2 + kut180, 20)
                    myLine2.ColorIndex = 4
                    draw.Geometry.Draw(myLine2)

                    myLine3.StartPoint = din_pt3_druga_t_crtanje
                    myLine3.EndPoint = PolarPoint(myLine3.StartPoint, vrati_kut2 + kut270, 20)
                    myLine3.ColorIndex = 4
                    draw.Geometry.Draw(myLine3)

                    CIR1.Center = din_pt3_druga_t_crtanje
                    CIR1.Radius = 1
                    CIR1.ColorIndex = 4
                    draw.Geometry.Draw(CIR1)

                    ' With the flip set, the red and color 40 crosses are stepped along vrati_kut2
                    ' + kut180, the reverse of the unflipped case, so they move to the other side
                    ' of pt_druga and pt_druga_1.
                    myLine4.StartPoint = PolarPoint(pt_druga, vrati_kut2 + kut180, 9)
                    myLine4.EndPoint = PolarPoint(myLine4.StartPoint, vrati_kut2 + kut90, 20)
                    myLine4.ColorIndex = 1
                    draw.Geometry.Draw(myLine4)

                    myLine5.StartPoint = PolarPoint(pt_druga, vrati_kut2 + kut180, 9)
                    myLine5.EndPoint = PolarPoint(myLine5.StartPoint, vrati_kut2 + kut180, 20)
                    myLine5.ColorIndex = 1
                    draw.Geometry.Draw(myLine5)

                    myLine6.StartPoint = PolarPoint(pt_druga, vrati_kut2 + kut180, 9)
                    myLine6.EndPoint = PolarPoint(myLine6.StartPoint, vrati_kut2 + kut270, 20)
                    myLine6.ColorIndex = 1
                    draw.Geometry.Draw(myLine6)

                    CIR2.Center = myLine6.StartPoint
                    CIR2.Radius = 1
                    CIR2.ColorIndex = 1
                    draw.Geometry.Draw(CIR2)

                    myLine7.StartPoint = PolarPoint(pt_druga_1, vrati_kut2 + kut180, (9 / 2))
                    myLine7.EndPoint = PolarPoint(myLine7.StartPoint, vrati_kut2 + kut90, 20)
                    myLine7.ColorIndex = 40
                    draw.Geometry.Draw(myLine7)

                    myLine8.StartPoint = PolarPoint(pt_druga_1, vrati_kut2 + kut180, (9 / 2))
                    myLine8.EndPoint = PolarPoint(myLine8.StartPoint, vrati_kut2 + kut180, 20)
                    myLine8.ColorIndex = 40
                    draw.Geometry.Draw(myLine8)

                    myLine9.StartPoint = PolarPoint(pt_druga_1, vrati_kut2 + kut180, (9 / 2))
                    myLine9.EndPoint = PolarPoint(myLine9.StartPoint, vrati_kut2 + kut270, 20)
                    myLine9.ColorIndex = 40
                    draw.Geometry.Draw(myLine9)

                    CIR3.Center = myLine9.StartPoint
                    CIR3.Radius = 1
                    CIR3.ColorIndex = 40
                    draw.Geometry.Draw(CIR3)
                    CIR3.ColorIndex = 7

                End If
            End If

            ' JIG_TEKSTA at 1 adds labels at the middle of the segment. This block runs after both
            ' the snapped and the unsnapped case, so it measures the second point as those
            ' branches left it.
            If JIG_TEKSTA = 1 Then

                ' The radio buttons choose the prefix and number for the profile labels. If
                ' neither is checked, CIJEV_SUFIKS_PROFILA keeps whatever value it already held
                ' and sit_profil stays 0.
                If mypalleteWD.RadioButton1.Checked = True Then CIJEV_SUFIKS_PROFILA = CIJEV_SUFIKS_PROFILA_SAN
                If mypalleteWD.RadioButton2.Checked = True Then CIJEV_SUFIKS_PROFILA = CIJEV_SUFIKS_PROFILA_TEH

                Dim sit_profil As Double = 0

                If mypalleteWD.RadioButton1.Checked = True Then sit_profil = SAN_CUR_PROFIL
                If mypalleteWD.RadioButton2.Checked = True Then sit_profil = TEH_CUR_PROFIL

                ' dio za izmjere L 

                Dim xa, yb, dxfaa As Double

                ' The segment length is the distance between the two points in X and Y only; any Z
                ' difference is ignored.
                xa = (din_pt3_prva_t_crtanje.X - din_pt3_druga_t_crtanje.X) ^ 2
                yb = (din_pt3_prva_t_crtanje.Y - din_pt3_druga_t_crtanje.Y) ^ 2

                dxfaa = Math.Sqrt(xa + yb)

                ' printdxf0 is the length in drawing units rounded to 2 decimals and is used to
                ' find the midpoint; printdxf is the length divided by 100, the number shown in
                ' the label with an m suffix. A segment 250 units long gives printdxf0 = 250 and
                ' the label L=2.5m. Math.Round without a mode rounds exact halves to the even
                ' digit.
                Dim printdxf0 As Double = Math.Round(dxfaa, 2)

                dxfaa = dxfaa / 100

                Dim printdxf As Double = Math.Round(dxfaa, 2)

                Dim ksut1 As Double

                Dim p1 As New Gssoft.Gscad.Geometry.Point2d(din_pt3_prva_t_crtanje.X, din_pt3_prva_t_crtanje.Y)
                Dim p2 As New Gssoft.Gscad.Geometry.Point2d(din_pt3_druga_t_crtanje.X, din_pt3_druga_t_crtanje.Y)
                ksut1 = p1.GetVectorTo(p2).Angle

                ' The same near-vertical nudge as in the unsnapped branch, applied to the label
                ' angle, so the labels switch orientation at the same directions as the offset
                ' side does.
                If ksut1 < kut90 + KUT0005 And ksut1 > kut90 - KUT0005 Then

                    ksut1 = ksut1 + KUT0005

                End If
                If ksut1 < kut270 + KUT0005 And ksut1 > kut270 - KUT0005 Then

                    ksut1 = ksut1 + KUT0005

                End If

                ' ks is half the rounded length from the first point along the nudged angle, so it
                ' may sit slightly off the exact midpoint; every label anchor below is measured
                ' from it.
                Dim ks1 As Point3d = PolarPoint(din_pt3_prva_t_crtanje, ksut1, printdxf0 / 2)

                Dim ks As Point3d = ks1

                ' And binds tighter than Or in Visual Basic, so this reads as a printdxf of at
                ' least TEKST_MIN_DULJINA together with either label checkbox. The threshold is
                ' compared with the length divided by 100, and shorter segments get no labels at
                ' all.
                If printdxf >= TEKST_MIN_DULJINA And mypalleteWD.CheckBox2.Checked = True Or printdxf >= TEKST_MIN_DULJINA And mypalleteWD.CheckBox3.Checked = True Then

                    Dim tst_kut As Integer = 2

                    If (ksut1 >= 0 And ksut1 < kut90) Or (ksut1 >= kut270 And ksut1 < 6.29) Then tst_kut = 1

                    ' Directions toward +X keep the text rotation at ksut1; the Else part rotates
                    ' by ksut1 - 3.14159265, half a turn, and mirrors every side and along-line
                    ' offset. A line pointing along -X, with ksut1 near 3.14159, thus gets text
                    ' rotated by about 0 and reads left to right.
                    If (ksut1 >= 0 And ksut1 < kut90) Or (ksut1 >= kut270 And ksut1 < 6.29) Then

                        Dim odmak As Double = 1

                        ' The length label goes on the kut90 + ksut1 side: its alignment point is
                        ' 1 unit off the line at ks, centered and bottom-aligned, so the text
                        ' extends away from the line; Position is set to a separate point 4 units
                        ' off and 40 units back along the line.
                        Dim temp = PolarPoint(ks, kut90 + ksut1, odmak)
                        Dim pointa10 As Point3d = temp

                        Dim temp1 = PolarPoint(ks, kut90 + ksut1, 1 * 4)
                        Dim pointb10 As Point3d = temp1

                        Dim temp2 = PolarPoint(pointb10, kut0 + ksut1, -1 * 4 * 10)
                        Dim pointc10 As Point3d = temp2


                        MELREMEXText1.Position = pointc10
                        MELREMEXText1.HorizontalMode = Gssoft.Gscad.DatabaseServices.TextHorizontalMode.TextCenter
                        MELREMEXText1.VerticalMode = Gssoft.Gscad.DatabaseServices.TextVerticalMode.TextBottom
                        MELREMEXText1.AlignmentPoint = pointa10
                        MELREMEXText1.Rotation = ksut1
                        ' Every label uses height 18 times TEKST_VEL_TEKSTA and width factor
                        ' TEKST_SIRINA_TEKSTA, so those two fields scale all four labels alike.
                        MELREMEXText1.Height = 18 * TEKST_VEL_TEKSTA
                        MELREMEXText1.WidthFactor = TEKST_SIRINA_TEKSTA
                        Dim printdxf10 As Double = Math.Round(printdxf, 2)
                        MELREMEXText1.TextString = "L=" & printdxf10.ToString & "m"
                        MELREMEXText1.ColorIndex = 4

                        odmak = 13

                        ' The three profile labels go on the opposite side, -kut90 + ksut1, 13
                        ' units from ks and top-aligned so they hang away from the line. The cyan
                        ' one is right-aligned to a point 18 units (5 * 3.6) back along the line,
                        ' the red one left-aligned 18 units forward, and the color 40 one centered
                        ' between them.
                        Dim temp3 = PolarPoint(ks, -kut90 + ksut1, odmak)
                        Dim pointa11 As Point3d = temp3
                        Dim temp4 = PolarPoint(pointa11, ksut1 - 3.14159265, 5 * 3.6)
                        Dim pointb11 As Point3d = temp4
                        ' alttext

                        Dim temp5 = PolarPoint(ks, -kut90 + ksut1, 30)
                        Dim pointc11 As Point3d = temp5


                        Dim temp6 = PolarPoint(pointc11, kut0 + ksut1, -55)
                        Dim pointd11 As Point3d = temp6

                        MELREMEXText2.Position = pointd11
                        MELREMEXText2.HorizontalMode = Gssoft.Gscad.DatabaseServices.TextHorizontalMode.TextRight
                        MELREMEXText2.VerticalMode = Gssoft.Gscad.DatabaseServices.TextVerticalMode.TextTop
                        MELREMEXText2.AlignmentPoint = pointb11
                        MELREMEXText2.Rotation = ksut1
                        MELREMEXText2.Height = 18 * TEKST_VEL_TEKSTA
                        MELREMEXText2.WidthFactor = TEKST_SIRINA_TEKSTA
                        MELREMEXText2.TextString = CIJEV_SUFIKS_PROFILA & sit_profil.ToString
                        MELREMEXText2.ColorIndex = 4

                        ' tekst u crveno
                        odmak = 13
                        Dim temp7 = PolarPoint(ks, -kut90 + ksut1, odmak)
                        Dim pointa12 As Point3d = temp7

                        ' pointb12 is measured from pointa11, which was computed exactly like
                        ' pointa12, so the result is the same either way.
                        Dim temp8 = PolarPoint(pointa11, ksut1, 5 * 3.6)
                        Dim pointb12 As Point3d = temp8

                        Dim temp9 = PolarPoint(ks, -kut90 + ksut1, 30)
                        Dim pointc12 As Point3d = temp9

                        Dim temp10 = PolarPoint(pointc12, kut0 + ksut1, 15)
                        Dim pointd12 As Point3d = temp10

                        MELREMEXText3.Position = pointd12
                        MELREMEXText3.HorizontalMode = Gssoft.Gscad.DatabaseServices.TextHorizontalMode.TextLeft
                        MELREMEXText3.VerticalMode = Gssoft.Gscad.DatabaseServices.TextVerticalMode.TextTop
                        MELREMEXText3.AlignmentPoint = pointb12
                        MELREMEXText3.Rotation = ksut1
                        MELREMEXText3.Height = 18 * TEKST_VEL_TEKSTA
                        MELREMEXText3.WidthFactor = TEKST_SIRINA_TEKSTA
                        MELREMEXText3.TextString = CIJEV_SUFIKS_PROFILA & sit_profil.ToString
                        MELREMEXText3.ColorIndex = 1

                        odmak = 13
                        Dim temp11 = PolarPoint(ks, -kut90 + ksut1, 30)
                        Dim pointa13 As Point3d = temp11

                        Dim temp12 = PolarPoint(pointa13, kut0 + ksut1, -20)
                        Dim pointb13 As Point3d = temp12

                        MELREMEXText4.Position = pointb13
                        MELREMEXText4.HorizontalMode = Gssoft.Gscad.DatabaseServices.TextHorizontalMode.TextCenter
                        MELREMEXText4.VerticalMode = Gssoft.Gscad.DatabaseServices.TextVerticalMode.TextTop
                        MELREMEXText4.AlignmentPoint = pointa12
                        MELREMEXText4.Rotation = ksut1
                        MELREMEXText4.Height = 18 * TEKST_VEL_TEKSTA
                        MELREMEXText4.WidthFactor = TEKST_SIRINA_TEKSTA
                        MELREMEXText4.TextString = CIJEV_SUFIKS_PROFILA & sit_profil.ToString
                        MELREMEXText4.ColorIndex = 40

                        ' All four labels are positioned in every pass through this branch, but
                        ' each group is drawn only when its checkbox is set: CheckBox2 for the
                        ' length, CheckBox3 for the three profile labels.
                        If mypalleteWD.CheckBox2.Checked = True Then
                            draw.Geometry.Draw(MELREMEXText1)
                        End If

                        If mypalleteWD.CheckBox3.Checked = True Then
                            draw.Geometry.Draw(MELREMEXText2)

                            draw.Geometry.Draw(MELREMEXText3)

                            draw.Geometry.Draw(MELREMEXText4)
                        End If

                    Else

                        ' Mirror of the branch above for directions toward -X: the length label
                        ' moves to the -kut90 + ksut1 side, the profile labels to kut90 + ksut1,
                        ' and along-line offsets change sign (40 instead of -40, 55 instead of
                        ' -55). Together with the half-turn rotation this keeps the length label
                        ' on the +Y side of a near-horizontal line in both branches.
                        Dim odmak As Double = 1

                        Dim temp = PolarPoint(ks, -kut90 + ksut1, odmak)
                        Dim pointa10 As Point3d = temp

                        Dim temp1 = PolarPoint(ks, -kut90 + ksut1, 1 * 4)
                        Dim pointb10 As Point3d = temp1

                        Dim temp2 = PolarPoint(pointb10, kut0 + ksut1, 40)
                        Dim pointc10 As Point3d = temp2


                        MELREMEXText1.Position = pointc10
                        MELREMEXText1.HorizontalMode = Gssoft.Gscad.DatabaseServices.TextHorizontalMode.TextCenter
                        MELREMEXText1.VerticalMode = Gssoft.Gscad.DatabaseServices.TextVerticalMode.TextBottom
                        MELREMEXText1.AlignmentPoint = pointa10
                        MELREMEXText1.Rotation = ksut1 - 3.14159265
                        MELREMEXText1.Height = 18 * TEKST_VEL_TEKSTA
                        MELREMEXText1.WidthFactor = TEKST_SIRINA_TEKSTA
                        Dim printdxf10 As Double = Math.Round(printdxf, 2)
                        MELREMEXText1.TextString = "L=" & printdxf10.ToString & "m"
                        MELREMEXText1.ColorIndex = 4

                        odmak = 13

                        ' 1.57079633 is a literal quarter turn used where the other branch uses
                        ' -kut90, placing the profile labels on the side opposite the length
                        ' label.
                        Dim temp3 = PolarPoint(ks, 1.57079633 + ksut1, odmak)
                        Dim pointa11 As Point3d = temp3
                        Dim temp4 = PolarPoint(pointa11, ksut1, 18)
                        Dim pointb11 As Point3d = temp4
                        ' alttext

                        Dim temp5 = PolarPoint(ks, kut90 + ksut1, 30)
                        Dim pointc11 As Point3d = temp5


                        Dim temp6 = PolarPoint(pointc11, kut0 + ksut1, 55)
                        Dim pointd11 As Point3d = temp6

                        MELREMEXText2.Position = pointd11
                        MELREMEXText2.HorizontalMode = Gssoft.Gscad.DatabaseServices.TextHorizontalMode.TextRight
                        MELREMEXText2.VerticalMode = Gssoft.Gscad.DatabaseServices.TextVerticalMode.TextTop
                        MELREMEXText2.AlignmentPoint = pointb11
                        MELREMEXText2.Rotation = ksut1 - 3.14159265
                        MELREMEXText2.Height = 18 * TEKST_VEL_TEKSTA
                        MELREMEXText2.WidthFactor = TEKST_SIRINA_TEKSTA
                        MELREMEXText2.TextString = CIJEV_SUFIKS_PROFILA & sit_profil.ToString
                        MELREMEXText2.ColorIndex = 4

                        'tekst u crveno

                        odmak = 13
                        Dim temp7 = PolarPoint(ks, 1.57079633 + ksut1, odmak)
                        Dim pointa12 As Point3d = temp7

                        Dim temp8 = PolarPoint(pointa12, ksut1 - 3.14159265, 18)
                        Dim pointb12 As Point3d = temp8

                        Dim temp9 = PolarPoint(ks, kut90 + ksut1, 30)
                        Dim pointc12 As Point3d = temp9

                        Dim temp10 = PolarPoint(pointc12, kut0 + ksut1, -15)
                        Dim pointd12 As Point3d = temp10

                        MELREMEXText3.Position = pointd12
                        MELREMEXText3.HorizontalMode = Gssoft.Gscad.DatabaseServices.TextHorizontalMode.TextLeft
                        MELREMEXText3.VerticalMode = Gssoft.Gscad.DatabaseServices.TextVerticalMode.TextTop
                        MELREMEXText3.AlignmentPoint = pointb12
                        MELREMEXText3.Rotation = ksut1 - 3.14159265
                        MELREMEXText3.Height = 18 * TEKST_VEL_TEKSTA
                        MELREMEXText3.WidthFactor = TEKST_SIRINA_TEKSTA
                        MELREMEXText3.TextString = CIJEV_SUFIKS_PROFILA & sit_profil.ToString
                        MELREMEXText3.ColorIndex = 1

                        odmak = 13
                        Dim temp11 = PolarPoint(ks, kut90 + ksut1, 30)
                        Dim pointa13 As Point3d = temp11

                        Dim temp12 = PolarPoint(pointa13, kut0 + ksut1, 20)
                        Dim pointb13 As Point3d = temp12

                        MELREMEXText4.Position = pointb13
                        MELREMEXText4.HorizontalMode = Gssoft.Gscad.DatabaseServices.TextHorizontalMode.TextCenter
                        MELREMEXText4.VerticalMode = Gssoft.Gscad.DatabaseServices.TextVerticalMode.TextTop
                        MELREMEXText4.AlignmentPoint = pointa12
                        MELREMEXText4.Rotation = ksut1 - 3.14159265
                        MELREMEXText4.Height = 18 * TEKST_VEL_TEKSTA
                        MELREMEXText4.WidthFactor = TEKST_SIRINA_TEKSTA
                        MELREMEXText4.TextString = CIJEV_SUFIKS_PROFILA & sit_profil.ToString
                        MELREMEXText4.ColorIndex = 40


                        If mypalleteWD.CheckBox2.Checked = True Then

                            draw.Geometry.Draw(MELREMEXText1)

                        End If

                        If mypalleteWD.CheckBox3.Checked = True Then
                            draw.Geometry.Draw(MELREMEXText2)

                            draw.Geometry.Draw(MELREMEXText3)

                            draw.Geometry.Draw(MELREMEXText4)

                        End If
                    End If
                End If
            End If

        End If

        ' End symbols are drawn for din_crt_cijevi 1, 2 or 3 and chosen by din_dinamicni_gumb;
        ' mode 1 draws nothing. Modes 2 and 3 are not limited to counter 1, yet this method
        ' assigns pt_V_TOCKA only in the counter-1 branches, so with the counter at 0 these
        ' circles use whatever the fields last held.
        If din_crt_cijevi = 1 Or din_crt_cijevi = 2 Or din_crt_cijevi = 3 Then

            If din_dinamicni_gumb = 1 Then

            End If

            ' Mode 2: one circle of radius velicina_vertikale at each pt_V_TOCKA point, in the
            ' color of its line. Mode 2 places these points at distance 0 in the branches above,
            ' so they sit on the line ends.
            If din_dinamicni_gumb = 2 Then

                CIR_C1.Center = pt_V_TOCKA_1
                CIR_C1.Radius = velicina_vertikale
                CIR_C1.ColorIndex = 4
                draw.Geometry.Draw(CIR_C1)

                CIR_C2.Center = pt_V_TOCKA_2
                CIR_C2.Radius = velicina_vertikale
                CIR_C2.ColorIndex = 1
                draw.Geometry.Draw(CIR_C2)

                CIR_C3.Center = pt_V_TOCKA_3
                CIR_C3.Radius = velicina_vertikale
                CIR_C3.ColorIndex = 40
                draw.Geometry.Draw(CIR_C3)

            End If

            ' Mode 3: nine concentric circles at each of the three points, with radii
            ' velicina_vertikale divided by 1, 1.2, 1.4, 1.6, 1.8, 2, 3, 4 and 5; for
            ' velicina_vertikale at 6 that is 6, 5, about 4.29, 3.75, about 3.33, 3, 2, 1.5 and
            ' 1.2. The same nine circle fields serve all three points, so each Draw has to happen
            ' before its circle is moved to the next center.
            If din_dinamicni_gumb = 3 Then

                CIR_C1.Center = pt_V_TOCKA_1
                CIR_C1.Radius = velicina_vertikale
                CIR_C1.ColorIndex = 4
                draw.Geometry.Draw(CIR_C1)

                CIR_C2.Center = pt_V_TOCKA_1
                CIR_C2.Radius = velicina_vertikale / 1.2
                CIR_C2.ColorIndex = 4
                draw.Geometry.Draw(CIR_C2)

                CIR_C3.Center = pt_V_TOCKA_1
                CIR_C3.Radius = velicina_vertikale / 1.4
                CIR_C3.ColorIndex = 4
                draw.Geometry.Draw(CIR_C3)

                CIR_C4.Center = pt_V_TOCKA_1
                CIR_C4.Radius = velicina_vertikale / 1.6
                CIR_C4.ColorIndex = 4
                draw.Geometry.Draw(CIR_C4)

                CIR_C5.Center = pt_V_TOCKA_1
                CIR_C5.Radius = velicina_vertikale / 1.8
                CIR_C5.ColorIndex = 4
                draw.Geometry.Draw(CIR_C5)

                CIR_C6.Center = pt_V_TOCKA_1
                CIR_C6.Radius = velicina_vertikale / 2
                CIR_C6.ColorIndex = 4
                draw.Geometry.Draw(CIR_C6)

                CIR_C7.Center = pt_V_TOCKA_1
                CIR_C7.Radius = velicina_vertikale / 3
                CIR_C7.ColorIndex = 4
                draw.Geometry.Draw(CIR_C7)

                CIR_C8.Center = pt_V_TOCKA_1
                CIR_C8.Radius = velicina_vertikale / 4
                CIR_C8.ColorIndex = 4
                draw.Geometry.Draw(CIR_C8)

                CIR_C9.Center = pt_V_TOCKA_1
                CIR_C9.Radius = velicina_vertikale / 5
                CIR_C9.ColorIndex = 4
                draw.Geometry.Draw(CIR_C9)

                ' Second ring set, around pt_V_TOCKA_2 in red, using the same radii.
                CIR_C1.Center = pt_V_TOCKA_2
                CIR_C1.Radius = velicina_vertikale
                CIR_C1.ColorIndex = 1
                draw.Geometry.Draw(CIR_C1)

                CIR_C2.Center = pt_V_TOCKA_2
                CIR_C2.Radius = velicina_vertikale / 1.2
                CIR_C2.ColorIndex = 1
                draw.Geometry.Draw(CIR_C2)

                CIR_C3.Center = pt_V_TOCKA_2
                CIR_C3.Radius = velicina_vertikale / 1.4
                CIR_C3.ColorIndex = 1
                draw.Geometry.Draw(CIR_C3)

                CIR_C4.Center = pt_V_TOCKA_2
                CIR_C4.Radius = velicina_vertikale / 1.6
                CIR_C4.ColorIndex = 1
                draw.Geometry.Draw(CIR_C4)

                CIR_C5.Center = pt_V_TOCKA_2
                CIR_C5.Radius = velicina_vertikale / 1.8
                CIR_C5.ColorIndex = 1
                draw.Geometry.Draw(CIR_C5)

                CIR_C6.Center = pt_V_TOCKA_2
                CIR_C6.Radius = velicina_vertikale / 2
                CIR_C6.ColorIndex = 1
                draw.Geometry.Draw(CIR_C6)

                CIR_C7.Center = pt_V_TOCKA_2
                CIR_C7.Radius = velicina_vertikale / 3
                CIR_C7.ColorIndex = 1
                draw.Geometry.Draw(CIR_C7)

                CIR_C8.Center = pt_V_TOCKA_2
                CIR_C8.Radius = velicina_vertikale / 4
                CIR_C8.ColorIndex = 1
                draw.Geometry.Draw(CIR_C8)

                CIR_C9.Center = pt_V_TOCKA_2
                CIR_C9.Radius = velicina_vertikale / 5
                CIR_C9.ColorIndex = 1
                draw.Geometry.Draw(CIR_C9)

                ' Third ring set, around pt_V_TOCKA_3 in color 40.
                CIR_C1.Center = pt_V_TOCKA_3
                CIR_C1.Radius = velicina_vertikale
                CIR_C1.ColorIndex = 40
                draw.Geometry.Draw(CIR_C1)

                CIR_C2.Center = pt_V_TOCKA_3
                CIR_C2.Radius = velicina_vertikale / 1.2
                CIR_C2.ColorIndex = 40
                draw.Geometry.Draw(CIR_C2)

                CIR_C3.Center = pt_V_TOCKA_3
                CIR_C3.Radius = velicina_vertikale / 1.4
                CIR_C3.ColorIndex = 40
                draw.Geometry.Draw(CIR_C3)

                CIR_C4.Center = pt_V_TOCKA_3
                CIR_C4.Radius = velicina_vertikale / 1.6
                CIR_C4.ColorIndex = 40
                draw.Geometry.Draw(CIR_C4)

                CIR_C5.Center = pt_V_TOCKA_3
                CIR_C5.Radius = velicina_vertikale / 1.8
                CIR_C5.ColorIndex = 40
                draw.Geometry.Draw(CIR_C5)

                CIR_C6.Center = pt_V_TOCKA_3
                CIR_C6.Radius = velicina_vertikale / 2
                CIR_C6.ColorIndex = 40
                draw.Geometry.Draw(CIR_C6)

                CIR_C7.Center = pt_V_TOCKA_3
                CIR_C7.Radius = velicina_vertikale / 3
                CIR_C7.ColorIndex = 40
                draw.Geometry.Draw(CIR_C7)

                CIR_C8.Center = pt_V_TOCKA_3
                CIR_C8.Radius = velicina_vertikale / 4
                CIR_C8.ColorIndex = 40
                draw.Geometry.Draw(CIR_C8)

                CIR_C9.Center = pt_V_TOCKA_3
                CIR_C9.Radius = velicina_vertikale / 5
                CIR_C9.ColorIndex = 40
                draw.Geometry.Draw(CIR_C9)
            End If

            ' Modes 5, 8, 11 and 12 draw only with the counter at 1 and call
            ' draw.Geometry.WorldLine and Circle directly instead of using the line and circle
            ' fields.
            If broj_crtanje_tocke = 1 Then
                If din_dinamicni_gumb = 5 Then

                    Dim ptA, ptB, ptC, ptD, ptE, ptF, ptS, ptH1, ptI1, ptJ1, ptK1, ptL1 As Point3d

                    ' Mode 5 builds a symbol behind the main end, measured along kut_rotacije -
                    ' kut180: a stub from 0.5 to 2 units back, bars 6 units wide at 2 and 10 units
                    ' back (C to D and F to S, 3 units to each side), and the lines C to S and D
                    ' to F, which join opposite ends of the two bars and cross between them. From
                    ' E, 10 units back, a 1.5-unit stub continues.
                    Dim temp = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut180, 0.5)
                    ptA = temp
                    Dim temp1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut180, 2.0)
                    ptB = temp1
                    Dim temp2 = PolarPoint(ptB, kut_rotacije - kut90, 3.0)
                    ptC = temp2
                    Dim temp3 = PolarPoint(ptB, kut_rotacije - kut270, 3.0)
                    ptD = temp3

                    Dim temp4 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut180, 10.0)
                    ptE = temp4
                    Dim temp5 = PolarPoint(ptE, kut_rotacije - kut90, 3.0)
                    ptF = temp5
                    Dim temp6 = PolarPoint(ptE, kut_rotacije - kut270, 3.0)
                    ptS = temp6
                    Dim temp7 = PolarPoint(ptE, kut_rotacije - kut180, 1.5)
                    ptH1 = temp7
                    Dim temp8 = PolarPoint(ptE, kut_rotacije - kut180, 2.0)
                    ptK1 = temp8

                    ' Radius-0.5 circles mark the main end and ptK1, which lies 2 units beyond E,
                    ' 12 units back from the end.
                    draw.Geometry.Circle(din_pt3_druga_t_crtanje, 0.5, Vector3d.ZAxis) 'Utezni zrak vijaka
                    draw.Geometry.WorldLine(ptA, ptB) ' linija vertikalna mala
                    draw.Geometry.WorldLine(ptC, ptD) ' linija horizontalna lijevo,desno
                    draw.Geometry.WorldLine(ptF, ptS) ' linija horizontalna lijevo,desno
                    draw.Geometry.WorldLine(ptC, ptS) ' linija vertikalna
                    draw.Geometry.WorldLine(ptD, ptF) ' linija vertikalna
                    draw.Geometry.WorldLine(ptE, ptH1) ' linija horizontalna povratna
                    draw.Geometry.Circle(ptK1, 0.5, Vector3d.ZAxis) 'Utezni zrak vijaka

                End If
            End If
            If broj_crtanje_tocke = 1 Then

                If din_dinamicni_gumb = 8 Then

                    Dim ptA, ptB, ptC, ptD, ptE, ptF, ptS, ptH1, ptI1, ptJ1, ptK1, ptL1 As Point3d

                    ' Mode 8 marks the main end and pt_druga with the same shape: a 25-unit line
                    ' forward along kut_rotacije - kut0, a 10-unit bar across it 18 units out (5
                    ' to each side) and a radius-0.5 circle on the end point.
                    Dim temp = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 25)
                    ptA = temp
                    Dim temp1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 18)
                    ptB = temp1
                    Dim temp2 = PolarPoint(ptB, kut_rotacije - kut90, 5)
                    ptC = temp2
                    Dim temp3 = PolarPoint(ptB, kut_rotacije - kut270, 5)
                    ptD = temp3

                    draw.Geometry.WorldLine(ptA, din_pt3_druga_t_crtanje) ' linija vertikalna mala
                    draw.Geometry.WorldLine(ptC, ptD) ' linija horizontalna lijevo,desno
                    draw.Geometry.Circle(din_pt3_druga_t_crtanje, 0.5, Vector3d.ZAxis) 'Utezni zrak vijaka


                    ' The second copy of the symbol sits on pt_druga, the end of the red line.
                    Dim temp4 = PolarPoint(pt_druga, kut_rotacije - kut0, 25)
                    ptE = temp4
                    Dim temp5 = PolarPoint(pt_druga, kut_rotacije - kut0, 18)
                    ptF = temp5
                    Dim temp6 = PolarPoint(ptF, kut_rotacije - kut90, 5)
                    ptS = temp6
                    Dim temp7 = PolarPoint(ptF, kut_rotacije - kut270, 5)
                    ptH1 = temp7

                    draw.Geometry.WorldLine(ptE, pt_druga) ' linija vertikalna mala
                    draw.Geometry.WorldLine(ptS, ptH1) ' linija horizontalna lijevo,desno
                    draw.Geometry.Circle(pt_druga, 0.5, Vector3d.ZAxis) 'Utezni zrak vijaka
                End If
            End If
            If broj_crtanje_tocke = 1 Then

                If din_dinamicni_gumb = 11 Then

                    Dim ptA, ptB, ptC, ptD, ptE, ptF, ptS, ptH1, ptI1, ptJ1, ptK1, ptL1 As Point3d


                    ' Mode 11 starts with the same two symbols as mode 8 and adds a third for the
                    ' middle line below.
                    Dim temp = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 25)
                    ptA = temp
                    Dim temp1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 18)
                    ptB = temp1
                    Dim temp2 = PolarPoint(ptB, kut_rotacije - kut90, 5)
                    ptC = temp2
                    Dim temp3 = PolarPoint(ptB, kut_rotacije - kut270, 5)
                    ptD = temp3

                    draw.Geometry.WorldLine(ptA, din_pt3_druga_t_crtanje) ' linija vertikalna mala
                    draw.Geometry.WorldLine(ptC, ptD) ' linija horizontalna lijevo,desno
                    draw.Geometry.Circle(din_pt3_druga_t_crtanje, 0.5, Vector3d.ZAxis) 'Utezni zrak vijaka


                    Dim temp4 = PolarPoint(pt_druga, kut_rotacije - kut0, 25)
                    ptE = temp4
                    Dim temp5 = PolarPoint(pt_druga, kut_rotacije - kut0, 18)
                    ptF = temp5
                    Dim temp6 = PolarPoint(ptF, kut_rotacije - kut90, 5)
                    ptS = temp6
                    Dim temp7 = PolarPoint(ptF, kut_rotacije - kut270, 5)
                    ptH1 = temp7

                    draw.Geometry.WorldLine(ptE, pt_druga) ' linija vertikalna mala
                    draw.Geometry.WorldLine(ptS, ptH1) ' linija horizontalna lijevo,desno
                    draw.Geometry.Circle(pt_druga, 0.5, Vector3d.ZAxis) 'Utezni zrak vijaka

                    Dim xx1, yy1, kuut As Double
                    Dim p11 As New Gssoft.Gscad.Geometry.Point2d(din_pt3_druga_t_crtanje.X, din_pt3_druga_t_crtanje.Y)
                    Dim p22 As New Gssoft.Gscad.Geometry.Point2d(pt_druga.X, pt_druga.Y)
                    ' kuut is the direction from the main end to pt_druga, and ptI1 is 4.5 units
                    ' along it. When pt_druga was computed from the current second point, that is
                    ' the position of pt_druga_1, found here without depending on which branch
                    ' chose the offset angle.
                    kuut = p11.GetVectorTo(p22).Angle


                    Dim temp8 = PolarPoint(din_pt3_druga_t_crtanje, kuut, 9 / 2)
                    ptI1 = temp8

                    ' From ptI1 a line runs from 18 to 26 units forward, and a radius-5 circle
                    ' centered 31 units out touches its far end, since 31 - 5 = 26.
                    Dim temp9 = PolarPoint(ptI1, kut_rotacije - kut0, 18)
                    ptJ1 = temp9
                    Dim temp10 = PolarPoint(ptI1, kut_rotacije - kut0, 26)
                    ptK1 = temp10
                    Dim temp11 = PolarPoint(ptI1, kut_rotacije - kut0, 31)
                    ptL1 = temp11
                    draw.Geometry.WorldLine(ptJ1, ptK1)
                    draw.Geometry.Circle(ptL1, 5, Vector3d.ZAxis) 'Utezni zrak vijaka
                End If
            End If
            If broj_crtanje_tocke = 1 Then

                If din_dinamicni_gumb = 12 Then

                    ' Mode 12 rings the three line ends with circles of radius velicina_vertikale
                    ' and adds a radius-14 circle centered 18 units forward of ptI1, which is
                    ' found as in mode 11.
                    draw.Geometry.Circle(din_pt3_druga_t_crtanje, velicina_vertikale, Vector3d.ZAxis) 'Utezni zrak vijaka
                    draw.Geometry.Circle(pt_druga, velicina_vertikale, Vector3d.ZAxis) 'Utezni zrak vijaka
                    draw.Geometry.Circle(pt_druga_1, velicina_vertikale, Vector3d.ZAxis) 'Utezni zrak vijaka

                    Dim ptI1, ptL1 As Point3d
                    Dim xx1, yy1, kuut As Double
                    Dim p11 As New Gssoft.Gscad.Geometry.Point2d(din_pt3_druga_t_crtanje.X, din_pt3_druga_t_crtanje.Y)
                    Dim p22 As New Gssoft.Gscad.Geometry.Point2d(pt_druga.X, pt_druga.Y)
                    kuut = p11.GetVectorTo(p22).Angle


                    Dim temp8 = PolarPoint(din_pt3_druga_t_crtanje, kuut, 9 / 2)
                    ptI1 = temp8

                    Dim temp11 = PolarPoint(ptI1, kut_rotacije - kut0, 18)
                    ptL1 = temp11

                    draw.Geometry.Circle(ptL1, 14, Vector3d.ZAxis) 'Utezni zrak vijaka
                End If
            End If
        End If
        ' Returning True tells the jig that drawing for this pass is complete, so no per-viewport
        ' drawing is requested.
        Return True
    End Function

End Class
