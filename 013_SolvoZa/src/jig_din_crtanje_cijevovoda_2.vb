' Previews a main line and a second line parallel to it at distance 9 in a drag jig while the user
' picks the end point. StartJig starts the drag. Sampler turns each cursor move into BasePt and
' the shared din_pt3_druga_t_crtanje. WorldDraw reads that point with din_pt3_prva_t_crtanje, the
' palette controls and several module-level flags to draw markers, optional angle snapping, length
' and profile labels, and symbols chosen by din_dinamicni_gumb. It also writes pt_prva, pt_druga,
' pt_V_TOCKA_1 and pt_V_TOCKA_2 and may replace din_pt3_druga_t_crtanje with a snapped point, so
' those values hold the last previewed geometry when the drag returns.
Imports Newtonsoft.Json

Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.GraphicsInterface
''' <summary>
''' DrawJig subclass whose preview entities are created once as fields and reconfigured on every
''' WorldDraw call; the shown code only draws them and never adds them to a database.
''' </summary>
Public Class jig_din_crtanje_cijevovoda_2

    Inherits DrawJig
    ''' <summary>
    ''' Last cursor point accepted by Sampler, with Z forced to 0 when CheckBox7 is checked. Besides
    ''' deciding whether the cursor moved, it supplies the X and Y distances from which WorldDraw
    ''' measures the snapped length.
    ''' </summary>
    Dim BasePt As Point3d
    ''' <summary>
    ''' Result of the drag; StartJig returns it to the caller whatever its status.
    ''' </summary>
    Dim myPR As PromptPointResult
    ''' <summary>
    ''' myLine1, myLine2, myLine3 and myLine1_1 form the cross drawn at the cursor or main-line end;
    ''' myLine1_1, the fourth arm, is drawn only while broj_crtanje_tocke is 0.
    ''' </summary>
    Dim myLine1 As New Line()
    Dim myLine1_1 As New Line()
    Dim myLine2 As New Line()
    Dim myLine3 As New Line()
    ''' <summary>
    ''' myLine4 to myLine6_1 form the matching cross near the end of the parallel line; myLine6_1 is
    ''' likewise drawn only while broj_crtanje_tocke is 0.
    ''' </summary>
    Dim myLine4 As New Line()
    Dim myLine5 As New Line()
    Dim myLine6 As New Line()
    Dim myLine6_1 As New Line()
    ''' <summary>
    ''' myLine_p runs from the first point to the current end point in colour 4; myLine_c runs from
    ''' pt_prva to pt_druga in colour 1.
    ''' </summary>
    Dim myLine_p As New Line()
    Dim myLine_c As New Line()
    ''' <summary>
    ''' CIR1 and CIR2 mark the two line ends with radius 1; CIR_C1 to CIR_C9 are reused for the
    ''' concentric rings of symbol 3 at both symbol points.
    ''' </summary>
    Dim CIR1 As New Circle()
    Dim CIR2 As New Circle()
    Dim CIR3 As New Circle()
    Dim CIR_C1 As New Circle()
    Dim CIR_C2 As New Circle()
    Dim CIR_C3 As New Circle()
    Dim CIR_C4 As New Circle()
    Dim CIR_C5 As New Circle()
    Dim CIR_C6 As New Circle()
    Dim CIR_C7 As New Circle()
    Dim CIR_C8 As New Circle()
    Dim CIR_C9 As New Circle()
    ''' <summary>
    ''' MELREMEXText1 carries the length label, MELREMEXText2 and MELREMEXText3 the profile label.
    ''' </summary>
    Dim MELREMEXText1 As New DBText()
    Dim MELREMEXText2 As New DBText()
    Dim MELREMEXText3 As New DBText()


    ''' <summary>
    ''' Runs the drag and returns its result; on any status other than OK it also resets the session
    ''' flags, the PointMonitor handler and the palette before returning.
    ''' </summary>
    Public Function StartJig() As PromptPointResult
        Dim ed As Editor
        ed = Application.DocumentManager.MdiActiveDocument.Editor
        Dim myPP As PromptPointOptions


        ' Drag keeps calling Sampler and WorldDraw until the user picks a point, presses Enter or
        ' cancels.
        myPR = ed.Drag(Me)

        ' An OK status returns from inside the Select, so the body runs once and any other status
        ' leaves the loop and reaches the reset below.
        Do

            Select Case myPR.Status
                Case PromptStatus.OK
                    ' A picked point sets din_crtanje_ident and Sam_status to 1 and returns at
                    ' once; the PointMonitor handler and Button27 are left as they are on this
                    ' path.
                    din_crtanje_ident = 1
                    Dim Sam_pt01 As Point3d = din_pt3_prva_t_crtanje
                    Sam_status = 1

                    Return myPR

            End Select

        Loop While myPR.Status = PromptStatus.OK
        ' Any other status, including Enter taken as a null response, resets both flags to 0
        ' before the result is returned.
        din_crtanje_ident = 0
        Sam_status = 0
        ' Detaches EditorSample_2.OnPointMonitor from the active editor's PointMonitor event.
        RemoveHandler Application.DocumentManager.MdiActiveDocument.Editor.PointMonitor, AddressOf EditorSample_2.OnPointMonitor

        ' ispravi_kraj_dvije_linije runs only on this ending path, after the handler is removed.
        ispravi_kraj_dvije_linije()
        ' Button27 on the palette is disabled once the drag ends without a picked point.
        mypalleteWD.Button27.Enabled = False


        Return myPR
    End Function

    ''' <summary>
    ''' Reads the cursor point for each drag step and tells the jig whether WorldDraw must redraw.
    ''' </summary>
    Protected Overrides Function Sampler(prompts As JigPrompts) As SamplerStatus
        Dim jpo As New JigPromptPointOptions("Oznaci tocku :")
        ' Accept3dCoordinates lets the point keep a Z value; NullResponseAccepted lets Enter end
        ' the drag without a point instead of being rejected.
        jpo.UserInputControls = UserInputControls.Accept3dCoordinates Or UserInputControls.NullResponseAccepted
        Dim pr As PromptPointResult
        pr = prompts.AcquirePoint(jpo)
        ' A cursor within 0.01 of BasePt counts as no change, so WorldDraw is not rerun and
        ' din_pt3_druga_t_crtanje keeps the value from the previous frame, snapped or not.
        If pr.Value.IsEqualTo(BasePt, New Tolerance(0.01, 0.01)) Then

            Return SamplerStatus.NoChange
        Else
            BasePt = pr.Value
            ' Z is dropped first and restored only when CheckBox7 is unchecked, so a checked
            ' CheckBox7 keeps the preview in the Z = 0 plane: a pick at (10, 20, 5) becomes (10,
            ' 20, 0) when checked and stays (10, 20, 5) otherwise.
            BasePt = New Point3d(BasePt.X, BasePt.Y, 0)
            If mypalleteWD.CheckBox7.Checked = False Then BasePt = New Point3d(BasePt.X, BasePt.Y, pr.Value.Z)
            ' Publishes the raw cursor point as the shared end point; WorldDraw may replace it
            ' with a snapped point during the same frame.
            din_pt3_druga_t_crtanje = BasePt


            ' OK asks the jig to redraw with the new point.
            Return SamplerStatus.OK
        End If

    End Function
    ''' <summary>
    ''' Builds the preview for the current end point. broj_crtanje_tocke 0 draws two crosses at the
    ''' cursor; 1 draws the main line, its parallel, end markers and optional labels; the symbol
    ''' block after that depends on din_crt_cijevi and din_dinamicni_gumb.
    ''' </summary>
    Protected Overrides Function WorldDraw(draw As WorldDraw) As Boolean
        ' Angle of the 2D vector from the first point to the raw cursor, in the range 0 to 2π,
        ' used to orient most later geometry; first (0,0) and cursor (0,10) give π/2.
        kut_rotacije = New Point2d(din_pt3_prva_t_crtanje.X, din_pt3_prva_t_crtanje.Y).GetVectorTo(New Point2d(din_pt3_druga_t_crtanje.X, din_pt3_druga_t_crtanje.Y)).Angle

        ' With no first point yet, the preview is two rotated crosses around the cursor.
        If broj_crtanje_tocke = 0 Then    '########################################################################################

            Dim kut_provjere, kut_radi, kut_ostalo As Double
            ' NumericUpDown1 holds an angle in degrees, folded into 0 up to but not including 90
            ' because the four directions built from it repeat every quarter turn: 135 becomes 45,
            ' 300 becomes 30, and 90, 180, 270 or anything from 360 up become 0. A value below 90,
            ' negative ones included, passes through unchanged.
            kut_provjere = CDbl(mypalleteWD.NumericUpDown1.Value)
            If kut_provjere < 90 Then
                kut_provjere = kut_provjere
            End If
            If kut_provjere = 90 Then
                kut_provjere = 0
            End If
            If kut_provjere > 90 And kut_provjere < 180 Then
                kut_provjere = kut_provjere - 90
            End If
            If kut_provjere = 180 Then
                kut_provjere = 0
            End If
            If kut_provjere > 180 And kut_provjere < 270 Then
                kut_provjere = kut_provjere - 180
            End If
            If kut_provjere = 270 Then
                kut_provjere = 0
            End If
            If kut_provjere > 270 And kut_provjere < 360 Then
                kut_provjere = kut_provjere - 270
            End If
            If kut_provjere >= 360 Then
                kut_provjere = 0
            End If
            ' Degrees to radians; kut03 holds the same value and is used for offsets and for the
            ' cos and sin divisors.
            Dim kut01 As Double = kut_provjere * Math.PI / 180
            Dim kut03 As Double = kut01

            ' Four arms of length 20 around the cursor, turned by kut01, show the same four
            ' directions kut01 + kut0/kut90/kut180/kut270 that the CheckBox1 snapping uses.
            myLine1.StartPoint = din_pt3_druga_t_crtanje
            myLine1.EndPoint = PolarPoint(myLine1.StartPoint, kut01 + kut90, 20.0)
            myLine1.ColorIndex = 4
            draw.Geometry.Draw(myLine1)

            myLine2.StartPoint = din_pt3_druga_t_crtanje
            myLine2.EndPoint = PolarPoint(myLine2.StartPoint, kut01 + kut0, 20.0)
            myLine2.ColorIndex = 4
            draw.Geometry.Draw(myLine2)

            myLine3.StartPoint = din_pt3_druga_t_crtanje
            myLine3.EndPoint = PolarPoint(myLine3.StartPoint, kut01 + kut270, 20.0)
            myLine3.ColorIndex = 4
            draw.Geometry.Draw(myLine3)

            ' This backward arm completes the cross only in the no-first-point state; later
            ' branches draw three arms.
            myLine1_1.StartPoint = din_pt3_druga_t_crtanje
            myLine1_1.EndPoint = PolarPoint(myLine1_1.StartPoint, kut01 + kut180, 20.0)
            myLine1_1.ColorIndex = 4
            draw.Geometry.Draw(myLine1_1)

            CIR1.Center = din_pt3_druga_t_crtanje
            CIR1.Radius = 1
            CIR1.ColorIndex = 4
            draw.Geometry.Draw(CIR1)


            ' The second cross sits 9 back and then 9 to the kut270 side in the rotated frame:
            ' with kut01 = 0 and cursor (100,100), Start_JIG_1 is (91,100) and Start_JIG_2 is
            ' (91,91).
            Dim Start_JIG_1 As Point3d = PolarPoint(din_pt3_druga_t_crtanje, kut03 + kut180, 9.0)
            Dim Start_JIG_2 As Point3d = PolarPoint(Start_JIG_1, kut03 + kut270, 9.0)
            ' Distance 0.0 leaves each arm's start at Start_JIG_2, so all four arms share one
            ' start point.
            myLine4.StartPoint = PolarPoint(Start_JIG_2, kut03 + kut180, 0.0)
            myLine4.EndPoint = PolarPoint(myLine4.StartPoint, kut03 + kut90, 20.0)
            myLine4.ColorIndex = 1
            draw.Geometry.Draw(myLine4)

            myLine5.StartPoint = PolarPoint(Start_JIG_2, kut03 + kut180, 0.0)
            myLine5.EndPoint = PolarPoint(myLine5.StartPoint, kut03 + kut0, 20.0)
            myLine5.ColorIndex = 1
            draw.Geometry.Draw(myLine5)

            myLine6.StartPoint = PolarPoint(Start_JIG_2, kut03 + kut180, 0.0)
            myLine6.EndPoint = PolarPoint(myLine6.StartPoint, kut03 + kut270, 20.0)
            myLine6.ColorIndex = 1
            draw.Geometry.Draw(myLine6)

            myLine6_1.StartPoint = PolarPoint(Start_JIG_2, kut03 + kut180, 0.0)
            myLine6_1.EndPoint = PolarPoint(myLine6_1.StartPoint, kut03 + kut180, 20.0)
            myLine6_1.ColorIndex = 1
            draw.Geometry.Draw(myLine6_1)

            ' CIR2 is centred on myLine6's start, which equals Start_JIG_2.
            CIR2.Center = myLine6.StartPoint
            CIR2.Radius = 1
            CIR2.ColorIndex = 1
            draw.Geometry.Draw(CIR2)

            ' Every later use of CIR2 sets colour 1 again before its Draw call.
            CIR2.ColorIndex = 7


        End If '#####################################################################################################################


        ' A first point exists, so the main line itself is drawn.
        If broj_crtanje_tocke = 1 Then
            ' CheckBox1 checked: the end point is snapped to one of four directions kut01 +
            ' kut0/kut90/kut180/kut270, chosen by which ±kut45 sector around them holds the cursor
            ' angle; unchecked, the Else branch keeps the free direction.
            If mypalleteWD.CheckBox1.Checked = True Then

                Dim kut_provjere, kut_radi, kut_ostalo As Double

                ' Same folding as in the no-first-point branch, e.g. 120 becomes 30.
                kut_provjere = CDbl(mypalleteWD.NumericUpDown1.Value)
                If kut_provjere < 90 Then
                    kut_provjere = kut_provjere
                End If
                If kut_provjere = 90 Then
                    kut_provjere = 0
                End If
                If kut_provjere > 90 And kut_provjere < 180 Then
                    kut_provjere = kut_provjere - 90
                End If
                If kut_provjere = 180 Then
                    kut_provjere = 0
                End If
                If kut_provjere > 180 And kut_provjere < 270 Then
                    kut_provjere = kut_provjere - 180
                End If
                If kut_provjere = 270 Then
                    kut_provjere = 0
                End If
                If kut_provjere > 270 And kut_provjere < 360 Then
                    kut_provjere = kut_provjere - 270
                End If
                If kut_provjere >= 360 Then
                    kut_provjere = 0
                End If


                Dim kut01 As Double = kut_provjere * Math.PI / 180
                Dim kut03 As Double = kut01

                ' Sector around kut01 itself, ±kut45; the third test covers the part that wraps
                ' past 360°, so with kut01 = 10° a cursor at 350° matches because it lies between
                ' 325° and 415°.
                If kut_rotacije >= kut01 And kut_rotacije <= kut01 + kut45 Or kut_rotacije <= kut01 And kut_rotacije >= kut01 - kut45 Or kut_rotacije >= kut360 + kut01 - kut45 And kut_rotacije <= kut360 + kut01 + kut45 Then
                    ' X and Y distances from the first point to the cursor, made positive below,
                    ' so the snapped length uses only their sizes and the direction comes from
                    ' kut01.
                    Dim sX1 As Double = din_pt3_prva_t_crtanje.X - BasePt.X
                    Dim sy1 As Double = din_pt3_prva_t_crtanje.Y - BasePt.Y



                    If sX1 < 0 Then sX1 = sX1 * -1
                    If sy1 < 0 Then sy1 = sy1 * -1
                    ' The length keeps one projection of the cursor: along kut01 a length L moves
                    ' L·cos(kut01) in X and L·sin(kut01) in Y, so L = |dX|/cos or |dY|/sin. With
                    ' kut01 = 30° and |dX| = 86.6, L = 100.
                    Dim steta_hipot_L As Double = sX1
                    Dim sDuzinaXY_koso As Double = steta_hipot_L / Math.Cos(kut03)


                    ' These tests run in order and each overwrites the last: cursor angles
                    ' strictly between kut45 and kut315 end with |dY|/sin, all others with
                    ' |dX|/cos. With kut01 = 0 the sector holds no such angle, so the result is
                    ' always |dX|.
                    If kut_rotacije >= kut45 Then
                        steta_hipot_L = sy1
                        sDuzinaXY_koso = steta_hipot_L / Math.Sin(kut03)

                    End If
                    If kut_rotacije <= kut45 Then
                        steta_hipot_L = sX1
                        sDuzinaXY_koso = steta_hipot_L / Math.Cos(kut03)

                    End If
                    If kut_rotacije <= kut315 Then
                        steta_hipot_L = sy1
                        sDuzinaXY_koso = steta_hipot_L / Math.Sin(kut03)

                    End If
                    If kut_rotacije >= kut315 Then
                        steta_hipot_L = sX1
                        sDuzinaXY_koso = steta_hipot_L / Math.Cos(kut03)

                    End If

                    If kut_rotacije >= kut0 And kut_rotacije <= kut45 Then
                        steta_hipot_L = sX1
                        sDuzinaXY_koso = steta_hipot_L / Math.Cos(kut03)
                    End If
                    ' The end point moves onto the kut01 ray, overwriting the cursor value Sampler
                    ' stored; the lines, markers and labels below use this snapped point.
                    din_pt3_druga_t_crtanje = PolarPoint(din_pt3_prva_t_crtanje, kut01, sDuzinaXY_koso)


                    ' The parallel line is offset 9 to the kut_rotacije - kut90 side, using the
                    ' raw cursor angle kut_rotacije rather than kut01.
                    pt_prva = PolarPoint(din_pt3_prva_t_crtanje, kut_rotacije - kut90, 9.0)
                    pt_druga = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut90, 9.0)

                    ' Button 3 puts the symbol points 4.5 forward of each line end along
                    ' kut_rotacije; with FLIP_JIG set, the first sits 4.5 toward pt_druga, halfway
                    ' between the two ends, and the second 9 back from it along the line.
                    If din_dinamicni_gumb = 3 Then
                        If Module1_WD.FLIP_JIG = 0 Then
                            pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije, 4.5)
                            pt_V_TOCKA_2 = PolarPoint(pt_druga, kut_rotacije, 4.5)
                        Else
                            pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut90, 4.5)
                            pt_V_TOCKA_2 = PolarPoint(pt_V_TOCKA_1, kut_rotacije - kut180, 9)
                        End If
                    End If


                    ' Buttons 8, 11 and 12 need only the point halfway between the main-line end
                    ' and pt_druga; button 2 uses distance 0, so its symbol points are the two
                    ' ends themselves.
                    If din_dinamicni_gumb = 8 Or din_dinamicni_gumb = 11 Or din_dinamicni_gumb = 12 Then pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut90, 4.5)
                    If din_dinamicni_gumb = 2 Then
                        pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije, 0)
                        pt_V_TOCKA_2 = PolarPoint(pt_druga, kut_rotacije, 0)
                    End If


                    ' Main line in colour 4 from the first point to the snapped end, parallel line
                    ' in colour 1.
                    myLine_p.StartPoint = din_pt3_prva_t_crtanje
                    myLine_p.EndPoint = din_pt3_druga_t_crtanje
                    myLine_p.ColorIndex = 4
                    draw.Geometry.Draw(myLine_p)

                    myLine_c.StartPoint = pt_prva
                    myLine_c.EndPoint = pt_druga
                    myLine_c.ColorIndex = 1
                    draw.Geometry.Draw(myLine_c)

                    ' Three arms of length 20 at the main-line end, to both sides and forward; no
                    ' backward arm is drawn here.
                    myLine1.StartPoint = din_pt3_druga_t_crtanje
                    myLine1.EndPoint = PolarPoint(myLine1.StartPoint, kut_rotacije + kut90, 20.0)
                    myLine1.ColorIndex = 4
                    draw.Geometry.Draw(myLine1)

                    myLine2.StartPoint = din_pt3_druga_t_crtanje
                    myLine2.EndPoint = PolarPoint(myLine2.StartPoint, kut_rotacije + kut0, 20.0)
                    myLine2.ColorIndex = 4
                    draw.Geometry.Draw(myLine2)

                    myLine3.StartPoint = din_pt3_druga_t_crtanje
                    myLine3.EndPoint = PolarPoint(myLine3.StartPoint, kut_rotacije + kut270, 20.0)
                    myLine3.ColorIndex = 4
                    draw.Geometry.Draw(myLine3)

                    CIR1.Center = din_pt3_druga_t_crtanje
                    CIR1.Radius = 1
                    CIR1.ColorIndex = 4
                    draw.Geometry.Draw(CIR1)


                    ' The parallel-end cross sits 9 back from pt_druga along the cursor direction.
                    myLine4.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut180, 9)
                    myLine4.EndPoint = PolarPoint(myLine4.StartPoint, kut_rotacije + kut90, 20.0)
                    myLine4.ColorIndex = 1
                    draw.Geometry.Draw(myLine4)

                    myLine5.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut180, 9)
                    myLine5.EndPoint = PolarPoint(myLine5.StartPoint, kut_rotacije + kut0, 20.0)
                    myLine5.ColorIndex = 1
                    draw.Geometry.Draw(myLine5)


                    myLine6.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut180, 9)
                    myLine6.EndPoint = PolarPoint(myLine6.StartPoint, kut_rotacije + kut270, 20.0)
                    myLine6.ColorIndex = 1
                    draw.Geometry.Draw(myLine6)

                    CIR2.Center = myLine6.StartPoint
                    CIR2.Radius = 1
                    CIR2.ColorIndex = 1
                    draw.Geometry.Draw(CIR2)

                    CIR2.ColorIndex = 7

                End If




                ' Second sector, around kut01 + kut90; with kut01 below 90° the window stays
                ' between kut45 and kut225, so no wrap test is needed.
                If kut_rotacije >= kut01 + kut90 And kut_rotacije <= kut90 + kut01 + kut45 Or kut_rotacije <= kut90 + kut01 And kut_rotacije >= kut90 + kut01 - kut45 Then
                    Dim sX1 As Double = din_pt3_prva_t_crtanje.X - BasePt.X
                    Dim sy1 As Double = din_pt3_prva_t_crtanje.Y - BasePt.Y



                    If sX1 < 0 Then sX1 = sX1 * -1
                    If sy1 < 0 Then sy1 = sy1 * -1
                    Dim steta_hipot_L As Double = sX1
                    Dim sDuzinaXY_koso As Double = steta_hipot_L / Math.Cos(kut03)

                    ' Along kut01 + kut90 the projections swap: X moves L·sin(kut01), Y moves
                    ' L·cos(kut01). Angles above kut135 end with |dX|/sin, the rest, kut135
                    ' included, with |dY|/cos; kut01 = 0 and a cursor 3 right and 50 up give L =
                    ' 50, straight up.
                    If kut_rotacije >= kut135 Then
                        steta_hipot_L = sX1
                        sDuzinaXY_koso = steta_hipot_L / Math.Sin(kut03)


                    End If
                    If kut_rotacije <= kut135 Then
                        steta_hipot_L = sy1
                        sDuzinaXY_koso = steta_hipot_L / Math.Cos(kut03)


                    End If


                    ' Snapped end point on the kut01 + kut90 ray.
                    din_pt3_druga_t_crtanje = PolarPoint(din_pt3_prva_t_crtanje, kut01 + kut90, sDuzinaXY_koso)


                    ' In this sector the parallel offset is on the kut_rotacije + kut90 side,
                    ' opposite to the first sector.
                    pt_prva = PolarPoint(din_pt3_prva_t_crtanje, kut_rotacije + kut90, 9.0)
                    pt_druga = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut90, 9.0)


                    ' Button 3 puts the symbol points 4.5 back from each end along kut_rotacije -
                    ' kut180; with FLIP_JIG set, 4.5 toward pt_druga and then 9 back.
                    If din_dinamicni_gumb = 3 Then
                        If Module1_WD.FLIP_JIG = 0 Then
                            pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut180, 4.5)
                            pt_V_TOCKA_2 = PolarPoint(pt_druga, kut_rotacije - kut180, 4.5)
                        Else
                            pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut90, 4.5)
                            pt_V_TOCKA_2 = PolarPoint(pt_V_TOCKA_1, kut_rotacije - kut180, 9)
                        End If
                    End If


                    If din_dinamicni_gumb = 8 Or din_dinamicni_gumb = 11 Or din_dinamicni_gumb = 12 Then pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut90, 4.5)
                    If din_dinamicni_gumb = 2 Then
                        pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut180, 0)
                        pt_V_TOCKA_2 = PolarPoint(pt_druga, kut_rotacije - kut180, 0)
                    End If


                    myLine_p.StartPoint = din_pt3_prva_t_crtanje
                    myLine_p.EndPoint = din_pt3_druga_t_crtanje
                    myLine_p.ColorIndex = 4
                    draw.Geometry.Draw(myLine_p)
                    myLine_c.StartPoint = pt_prva
                    myLine_c.EndPoint = pt_druga
                    myLine_c.ColorIndex = 1
                    draw.Geometry.Draw(myLine_c)

                    myLine1.StartPoint = din_pt3_druga_t_crtanje
                    myLine1.EndPoint = PolarPoint(myLine1.StartPoint, kut_rotacije + kut90, 20.0)
                    myLine1.ColorIndex = 4
                    draw.Geometry.Draw(myLine1)

                    myLine2.StartPoint = din_pt3_druga_t_crtanje
                    myLine2.EndPoint = PolarPoint(myLine2.StartPoint, kut_rotacije + kut0, 20.0)
                    myLine2.ColorIndex = 4
                    draw.Geometry.Draw(myLine2)

                    myLine3.StartPoint = din_pt3_druga_t_crtanje
                    myLine3.EndPoint = PolarPoint(myLine3.StartPoint, kut_rotacije + kut270, 20.0)
                    myLine3.ColorIndex = 4
                    draw.Geometry.Draw(myLine3)

                    CIR1.Center = din_pt3_druga_t_crtanje
                    CIR1.Radius = 1
                    CIR1.ColorIndex = 4
                    draw.Geometry.Draw(CIR1)

                    ' As in the first sector, the parallel-end cross sits 9 back from pt_druga.
                    myLine4.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut180, 9)
                    myLine4.EndPoint = PolarPoint(myLine4.StartPoint, kut_rotacije + kut90, 20.0)
                    myLine4.ColorIndex = 1
                    draw.Geometry.Draw(myLine4)

                    myLine5.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut180, 9)
                    myLine5.EndPoint = PolarPoint(myLine5.StartPoint, kut_rotacije + kut0, 20.0)
                    myLine5.ColorIndex = 1
                    draw.Geometry.Draw(myLine5)


                    myLine6.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut180, 9)
                    myLine6.EndPoint = PolarPoint(myLine6.StartPoint, kut_rotacije + kut270, 20.0)
                    myLine6.ColorIndex = 1
                    draw.Geometry.Draw(myLine6)

                    CIR2.Center = myLine6.StartPoint
                    CIR2.Radius = 1
                    CIR2.ColorIndex = 1
                    draw.Geometry.Draw(CIR2)
                    CIR2.ColorIndex = 7


                End If
                '################################ kut 180
                If kut_rotacije >= kut01 + kut180 And kut_rotacije <= kut180 + kut01 + kut45 Or kut_rotacije <= kut180 + kut01 And kut_rotacije >= kut180 + kut01 - kut45 Then
                    ' Third sector, around kut01 + kut180; the window lies between kut135 and
                    ' kut315, so no wrap test is needed.
                    Dim sX1 As Double = din_pt3_prva_t_crtanje.X - BasePt.X
                    Dim sy1 As Double = din_pt3_prva_t_crtanje.Y - BasePt.Y



                    If sX1 < 0 Then sX1 = sX1 * -1
                    If sy1 < 0 Then sy1 = sy1 * -1
                    Dim steta_hipot_L As Double = sX1
                    Dim sDuzinaXY_koso As Double = steta_hipot_L / Math.Cos(kut03)
                    ' Along kut01 + kut180 the projections have the sizes of the first sector,
                    ' L·cos(kut01) in X and L·sin(kut01) in Y; angles above kut225 end with
                    ' |dY|/sin, the rest, kut225 included, with |dX|/cos.
                    If kut_rotacije >= kut225 Then
                        steta_hipot_L = sy1
                        sDuzinaXY_koso = steta_hipot_L / Math.Sin(kut03)
                    End If
                    If kut_rotacije <= kut225 Then
                        steta_hipot_L = sX1
                        sDuzinaXY_koso = steta_hipot_L / Math.Cos(kut03)
                    End If
                    din_pt3_druga_t_crtanje = PolarPoint(din_pt3_prva_t_crtanje, kut01 + kut180, sDuzinaXY_koso)

                    ' Offset on the kut_rotacije + kut90 side, as in the second sector.
                    pt_prva = PolarPoint(din_pt3_prva_t_crtanje, kut_rotacije + kut90, 9.0)
                    pt_druga = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut90, 9.0)

                    ' Button 3 puts the symbol points 4.5 along kut_rotacije + kut180 from each
                    ' end; with FLIP_JIG set, 4.5 toward pt_druga and then 9 forward along
                    ' kut_rotacije.
                    If din_dinamicni_gumb = 3 Then
                        If Module1_WD.FLIP_JIG = 0 Then
                            pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut180, 4.5)
                            pt_V_TOCKA_2 = PolarPoint(pt_druga, kut_rotacije + kut180, 4.5)
                        Else
                            pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut90, 4.5)
                            pt_V_TOCKA_2 = PolarPoint(pt_V_TOCKA_1, kut_rotacije, 9)
                        End If
                    End If
                    If din_dinamicni_gumb = 8 Or din_dinamicni_gumb = 11 Or din_dinamicni_gumb = 12 Then pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut90, 4.5)
                    If din_dinamicni_gumb = 2 Then
                        pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije + kut180, 0)
                        pt_V_TOCKA_2 = PolarPoint(pt_druga, kut_rotacije + kut180, 0)
                    End If

                    myLine_p.StartPoint = din_pt3_prva_t_crtanje
                    myLine_p.EndPoint = din_pt3_druga_t_crtanje
                    myLine_p.ColorIndex = 4
                    draw.Geometry.Draw(myLine_p)

                    myLine_c.StartPoint = pt_prva
                    myLine_c.EndPoint = pt_druga
                    myLine_c.ColorIndex = 1
                    draw.Geometry.Draw(myLine_c)

                    myLine1.StartPoint = din_pt3_druga_t_crtanje
                    myLine1.EndPoint = PolarPoint(myLine1.StartPoint, kut_rotacije + kut90, 20.0)
                    myLine1.ColorIndex = 4
                    draw.Geometry.Draw(myLine1)

                    myLine2.StartPoint = din_pt3_druga_t_crtanje
                    myLine2.EndPoint = PolarPoint(myLine2.StartPoint, kut_rotacije + kut0, 20.0)
                    myLine2.ColorIndex = 4
                    draw.Geometry.Draw(myLine2)

                    myLine3.StartPoint = din_pt3_druga_t_crtanje
                    myLine3.EndPoint = PolarPoint(myLine3.StartPoint, kut_rotacije + kut270, 20.0)
                    myLine3.ColorIndex = 4
                    draw.Geometry.Draw(myLine3)

                    CIR1.Center = din_pt3_druga_t_crtanje
                    CIR1.Radius = 1
                    CIR1.ColorIndex = 4
                    draw.Geometry.Draw(CIR1)


                    ' Here and in the fourth sector the parallel-end cross sits 9 forward of
                    ' pt_druga along kut0 instead of back.
                    myLine4.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut0, 9)
                    myLine4.EndPoint = PolarPoint(myLine4.StartPoint, kut_rotacije + kut90, 20.0)
                    myLine4.ColorIndex = 1
                    draw.Geometry.Draw(myLine4)

                    myLine5.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut0, 9)
                    myLine5.EndPoint = PolarPoint(myLine5.StartPoint, kut_rotacije + kut0, 20.0)
                    myLine5.ColorIndex = 1
                    draw.Geometry.Draw(myLine5)


                    myLine6.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut0, 9)
                    myLine6.EndPoint = PolarPoint(myLine6.StartPoint, kut_rotacije + kut270, 20.0)
                    myLine6.ColorIndex = 1
                    draw.Geometry.Draw(myLine6)

                    CIR2.Center = myLine6.StartPoint
                    CIR2.Radius = 1
                    CIR2.ColorIndex = 1
                    draw.Geometry.Draw(CIR2)
                    CIR2.ColorIndex = 7


                End If

                ''''''''''''''''''''''''''''''  kut 270'###########################################################################

                If kut_rotacije >= kut01 + kut270 And kut_rotacije <= kut270 + kut01 + kut45 Or kut_rotacije <= kut270 + kut01 And kut_rotacije >= kut270 + kut01 - kut45 Or kut_rotacije + kut360 >= kut270 + kut01 - kut45 And kut_rotacije + kut360 <= kut270 + kut01 + kut45 Then
                    ' Fourth sector, around kut01 + kut270. Its window can pass 360°, so the third
                    ' test adds a full turn to the cursor angle: kut01 = 80° gives 305° to 395°,
                    ' and a cursor at 20° matches as 380°.
                    Dim sX1 As Double = din_pt3_prva_t_crtanje.X - BasePt.X
                    Dim sy1 As Double = din_pt3_prva_t_crtanje.Y - BasePt.Y



                    If sX1 < 0 Then sX1 = sX1 * -1
                    If sy1 < 0 Then sy1 = sy1 * -1
                    Dim steta_hipot_L As Double = sX1
                    Dim sDuzinaXY_koso As Double = steta_hipot_L / Math.Cos(kut03)
                    ' Along kut01 + kut270, X moves L·sin(kut01) and Y L·cos(kut01) in size.
                    ' Angles above kut45 up to and including kut315 end with |dY|/cos, because
                    ' that test runs second; the rest use |dX|/sin.
                    If kut_rotacije >= kut315 Or kut_rotacije <= kut45 Then
                        steta_hipot_L = sX1
                        sDuzinaXY_koso = steta_hipot_L / Math.Sin(kut03)

                    End If
                    If kut_rotacije <= kut315 And kut_rotacije > kut45 Then
                        steta_hipot_L = sy1
                        sDuzinaXY_koso = steta_hipot_L / Math.Cos(kut03)

                    End If


                    ' Snapped end point on the kut01 + kut270 ray; with kut01 = 0 and a cursor at
                    ' 260°, L is |dY| and the point lies straight below the first point.
                    din_pt3_druga_t_crtanje = PolarPoint(din_pt3_prva_t_crtanje, kut01 + kut270, sDuzinaXY_koso)

                    ' Offset on the kut_rotacije - kut90 side, as in the first sector.
                    pt_prva = PolarPoint(din_pt3_prva_t_crtanje, kut_rotacije - kut90, 9.0)
                    pt_druga = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut90, 9.0)

                    ' Button 3 puts the symbol points 4.5 forward along kut_rotacije; with
                    ' FLIP_JIG set, 4.5 toward pt_druga and then 9 forward.
                    If din_dinamicni_gumb = 3 Then
                        If Module1_WD.FLIP_JIG = 0 Then
                            pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije, 4.5)
                            pt_V_TOCKA_2 = PolarPoint(pt_druga, kut_rotacije, 4.5)
                        Else
                            pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut90, 4.5)
                            pt_V_TOCKA_2 = PolarPoint(pt_V_TOCKA_1, kut_rotacije, 9)
                        End If
                    End If


                    If din_dinamicni_gumb = 8 Or din_dinamicni_gumb = 11 Or din_dinamicni_gumb = 12 Then pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut90, 4.5)
                    If din_dinamicni_gumb = 2 Then
                        pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije, 0)
                        pt_V_TOCKA_2 = PolarPoint(pt_druga, kut_rotacije, 0)
                    End If


                    myLine_p.StartPoint = din_pt3_prva_t_crtanje
                    myLine_p.EndPoint = din_pt3_druga_t_crtanje
                    myLine_p.ColorIndex = 4
                    draw.Geometry.Draw(myLine_p)
                    myLine_c.StartPoint = pt_prva
                    myLine_c.EndPoint = pt_druga
                    myLine_c.ColorIndex = 1
                    draw.Geometry.Draw(myLine_c)
                    myLine1.StartPoint = din_pt3_druga_t_crtanje
                    myLine1.EndPoint = PolarPoint(myLine1.StartPoint, kut_rotacije + kut90, 20.0)
                    myLine1.ColorIndex = 4
                    draw.Geometry.Draw(myLine1)

                    myLine2.StartPoint = din_pt3_druga_t_crtanje
                    myLine2.EndPoint = PolarPoint(myLine2.StartPoint, kut_rotacije + kut0, 20.0)
                    myLine2.ColorIndex = 4
                    draw.Geometry.Draw(myLine2)

                    myLine3.StartPoint = din_pt3_druga_t_crtanje
                    myLine3.EndPoint = PolarPoint(myLine3.StartPoint, kut_rotacije + kut270, 20.0)
                    myLine3.ColorIndex = 4
                    draw.Geometry.Draw(myLine3)

                    CIR1.Center = din_pt3_druga_t_crtanje
                    CIR1.Radius = 1
                    CIR1.ColorIndex = 4
                    draw.Geometry.Draw(CIR1)


                    ' Parallel-end cross 9 forward of pt_druga, as in the third sector.
                    myLine4.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut0, 9)
                    myLine4.EndPoint = PolarPoint(myLine4.StartPoint, kut_rotacije + kut90, 20.0)
                    myLine4.ColorIndex = 1
                    draw.Geometry.Draw(myLine4)

                    myLine5.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut0, 9)
                    myLine5.EndPoint = PolarPoint(myLine5.StartPoint, kut_rotacije + kut0, 20.0)
                    myLine5.ColorIndex = 1
                    draw.Geometry.Draw(myLine5)

                    myLine6.StartPoint = PolarPoint(pt_druga, kut_rotacije + kut0, 9)
                    myLine6.EndPoint = PolarPoint(myLine6.StartPoint, kut_rotacije + kut270, 20.0)
                    myLine6.ColorIndex = 1
                    draw.Geometry.Draw(myLine6)


                    CIR2.Center = myLine6.StartPoint
                    CIR2.Radius = 1
                    CIR2.ColorIndex = 1
                    draw.Geometry.Draw(CIR2)
                    CIR2.ColorIndex = 7
                End If
            Else
                ' Free direction: the end point is not snapped in this branch, so kut11 equals
                ' kut_rotacije.
                Dim StartPit1 As Point2d = New Point2d(din_pt3_prva_t_crtanje.X, din_pt3_prva_t_crtanje.Y)

                Dim EndPit11 As Point2d = New Point2d(din_pt3_druga_t_crtanje.X, din_pt3_druga_t_crtanje.Y)

                Dim kut11 As Double = StartPit1.GetVectorTo(EndPit11).Angle

                ' Angles within KUT0005 of kut90 or kut270 are pushed up by KUT0005, so a line in
                ' that band near straight up is classed with the leftward half below and one near
                ' straight down with the rightward half.
                If kut11 < kut90 + KUT0005 And kut11 > kut90 - KUT0005 Then kut11 = kut11 + KUT0005
                If kut11 < kut270 + KUT0005 And kut11 > kut270 - KUT0005 Then kut11 = kut11 + KUT0005

                Dim sfliping_kuta As Integer = 2

                If kut11 >= 0 And kut11 < kut90 Or kut11 >= kut270 And kut11 < 6.29 Then sfliping_kuta = 1


                Dim sKut22 As Double = kut90 + kut11
                Dim sKut23 As Double = kut11
                ' Rightward lines (kut11 in [0, kut90) or [kut270, 6.29), 6.29 being just above
                ' 2π) and leftward lines get opposite rules, so for any non-vertical line sKut22
                ' points to the lower side and sKut23 points leftward along the line: 30° gives
                ' sKut22 = -60° and sKut23 = -150°; 150° gives 240° and 150°.
                If kut11 >= 0 And kut11 < kut90 Or kut11 >= kut270 And kut11 < 6.29 Then
                    sKut22 = -kut90 + kut11
                    sKut23 = kut11 - kut180

                Else
                    sKut22 = kut90 + kut11
                    sKut23 = kut11
                End If

                ' Both ends of the parallel line are 9 from the main line on the sKut22 side, so
                ' it stays below whichever way the line is drawn.
                pt_prva = PolarPoint(din_pt3_prva_t_crtanje, sKut22, 9.0)
                pt_druga = PolarPoint(din_pt3_druga_t_crtanje, sKut22, 9.0)

                ' Symbol points use sKut23 as the along-line direction; sKut23 + kut90 equals
                ' sKut22 in both halves, so the FLIP_JIG offsets of 4.5 go toward pt_druga.
                If din_dinamicni_gumb = 3 Then
                    If Module1_WD.FLIP_JIG = 0 Then
                        pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, sKut23, 4.5)
                        pt_V_TOCKA_2 = PolarPoint(pt_druga, sKut23, 4.5)
                    Else
                        pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, sKut23 + kut90, 4.5)
                        pt_V_TOCKA_2 = PolarPoint(pt_V_TOCKA_1, sKut23, 9)
                    End If
                End If

                If din_dinamicni_gumb = 8 Or din_dinamicni_gumb = 11 Or din_dinamicni_gumb = 12 Then pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, sKut23 + kut90, 4.5)
                If din_dinamicni_gumb = 2 Then
                    pt_V_TOCKA_1 = PolarPoint(din_pt3_druga_t_crtanje, sKut23, 0)
                    pt_V_TOCKA_2 = PolarPoint(pt_druga, sKut23, 0)
                End If

                ' The two FLIP_JIG branches differ only in the parallel-end cross: 9 along sKut23
                ' from pt_druga when FLIP_JIG is 0, 9 along sKut23 + kut180 otherwise.
                If Module1_WD.FLIP_JIG = 0 Then
                    myLine_p.StartPoint = din_pt3_prva_t_crtanje
                    myLine_p.EndPoint = din_pt3_druga_t_crtanje
                    myLine_p.ColorIndex = 4
                    draw.Geometry.Draw(myLine_p)

                    myLine_c.StartPoint = pt_prva
                    myLine_c.EndPoint = pt_druga
                    myLine_c.ColorIndex = 1
                    draw.Geometry.Draw(myLine_c)

                    ' Arms at the main-line end go to both sides and along sKut23 + kut180; no arm
                    ' is drawn along sKut23 itself.
                    myLine1.StartPoint = din_pt3_druga_t_crtanje
                    myLine1.EndPoint = PolarPoint(myLine1.StartPoint, sKut23 + kut90, 20.0)
                    myLine1.ColorIndex = 4
                    draw.Geometry.Draw(myLine1)

                    myLine2.StartPoint = din_pt3_druga_t_crtanje
                    myLine2.EndPoint = PolarPoint(myLine2.StartPoint, sKut23 + kut180, 20.0)
                    myLine2.ColorIndex = 4
                    draw.Geometry.Draw(myLine2)

                    myLine3.StartPoint = din_pt3_druga_t_crtanje
                    myLine3.EndPoint = PolarPoint(myLine3.StartPoint, sKut23 + kut270, 20.0)
                    myLine3.ColorIndex = 4
                    draw.Geometry.Draw(myLine3)

                    CIR1.Center = din_pt3_druga_t_crtanje
                    CIR1.Radius = 1
                    CIR1.ColorIndex = 4
                    draw.Geometry.Draw(CIR1)

                    myLine4.StartPoint = PolarPoint(pt_druga, sKut23 + kut0, 9)
                    myLine4.EndPoint = PolarPoint(myLine4.StartPoint, sKut23 + kut90, 20.0)
                    myLine4.ColorIndex = 1
                    draw.Geometry.Draw(myLine4)

                    myLine5.StartPoint = PolarPoint(pt_druga, sKut23 + kut0, 9)
                    myLine5.EndPoint = PolarPoint(myLine5.StartPoint, sKut23 + kut180, 20.0)
                    myLine5.ColorIndex = 1
                    draw.Geometry.Draw(myLine5)

                    myLine6.StartPoint = PolarPoint(pt_druga, sKut23 + kut0, 9)
                    myLine6.EndPoint = PolarPoint(myLine6.StartPoint, sKut23 + kut270, 20.0)
                    myLine6.ColorIndex = 1
                    draw.Geometry.Draw(myLine6)


                    CIR2.Center = myLine6.StartPoint
                    CIR2.Radius = 1
                    CIR2.ColorIndex = 1
                    draw.Geometry.Draw(CIR2)
                    CIR2.ColorIndex = 7
                Else
                    ' Same main line, parallel line and end cross as the FLIP_JIG = 0 branch; only
                    ' myLine4 to myLine6 start elsewhere.
                    myLine_p.StartPoint = din_pt3_prva_t_crtanje
                    myLine_p.EndPoint = din_pt3_druga_t_crtanje
                    myLine_p.ColorIndex = 4
                    draw.Geometry.Draw(myLine_p)

                    myLine_c.StartPoint = pt_prva
                    myLine_c.EndPoint = pt_druga
                    myLine_c.ColorIndex = 1
                    draw.Geometry.Draw(myLine_c)

                    myLine1.StartPoint = din_pt3_druga_t_crtanje
                    myLine1.EndPoint = PolarPoint(myLine1.StartPoint, sKut23 + kut90, 20.0)
                    myLine1.ColorIndex = 4
                    draw.Geometry.Draw(myLine1)

                    myLine2.StartPoint = din_pt3_druga_t_crtanje
                    myLine2.EndPoint = PolarPoint(myLine2.StartPoint, sKut23 + kut180, 20.0)
                    myLine2.ColorIndex = 4
                    draw.Geometry.Draw(myLine2)


                    myLine3.StartPoint = din_pt3_druga_t_crtanje
                    myLine3.EndPoint = PolarPoint(myLine3.StartPoint, sKut23 + kut270, 20.0)
                    myLine3.ColorIndex = 4
                    draw.Geometry.Draw(myLine3)

                    CIR1.Center = din_pt3_druga_t_crtanje
                    CIR1.Radius = 1
                    CIR1.ColorIndex = 4
                    draw.Geometry.Draw(CIR1)


                    ' The parallel-end cross is shifted 9 along sKut23 + kut180, the opposite way
                    ' from the FLIP_JIG = 0 branch.
                    myLine4.StartPoint = PolarPoint(pt_druga, sKut23 + kut180, 9)
                    myLine4.EndPoint = PolarPoint(myLine4.StartPoint, sKut23 + kut90, 20.0)
                    myLine4.ColorIndex = 1
                    draw.Geometry.Draw(myLine4)

                    myLine5.StartPoint = PolarPoint(pt_druga, sKut23 + kut180, 9)
                    myLine5.EndPoint = PolarPoint(myLine5.StartPoint, sKut23 + kut180, 20.0)
                    myLine5.ColorIndex = 1
                    draw.Geometry.Draw(myLine5)


                    myLine6.StartPoint = PolarPoint(pt_druga, sKut23 + kut180, 9)
                    myLine6.EndPoint = PolarPoint(myLine6.StartPoint, sKut23 + kut270, 20.0)
                    myLine6.ColorIndex = 1
                    draw.Geometry.Draw(myLine6)

                    CIR2.Center = myLine6.StartPoint
                    CIR2.Radius = 1
                    CIR2.ColorIndex = 1
                    draw.Geometry.Draw(CIR2)
                    CIR2.ColorIndex = 7


                End If

            End If


            '########################################################################################################
            If JIG_TEKSTA = 1 Then
                ' RadioButton1 or RadioButton2 picks the profile prefix and value for the labels;
                ' if neither is checked, cur_profil stays 0 and CIJEV_SUFIKS_PROFILA keeps
                ' whatever value it already had.
                Dim cur_profil As Double
                If mypalleteWD.RadioButton1.Checked Then
                    CIJEV_SUFIKS_PROFILA = CIJEV_SUFIKS_PROFILA_SAN
                    cur_profil = SAN_CUR_PROFIL

                End If

                If mypalleteWD.RadioButton2.Checked Then
                    CIJEV_SUFIKS_PROFILA = CIJEV_SUFIKS_PROFILA_TEH
                    cur_profil = TEH_CUR_PROFIL

                End If
                ' c1 is the XY length of the main line. C1A, rounded to two decimals, places the
                ' midpoint, and the label shows the length divided by 100 and rounded, so 1234.567
                ' gives "L=12.35m".
                Dim A1 As Double = (din_pt3_prva_t_crtanje.X - din_pt3_druga_t_crtanje.X) ^ 2
                Dim B1 As Double = (din_pt3_prva_t_crtanje.Y - din_pt3_druga_t_crtanje.Y) ^ 2
                Dim c1 As Double = Math.Sqrt(A1 + B1)
                Dim C1A As Double = Math.Round(c1, 2)
                c1 = c1 / 100
                Dim DULJINA_CIJEVI As Double = Math.Round(c1, 2)


                Dim polazna_pt_gore As New Point2d(din_pt3_prva_t_crtanje.X, din_pt3_prva_t_crtanje.Y)
                Dim druga_pt_gore As New Point2d(din_pt3_druga_t_crtanje.X, din_pt3_druga_t_crtanje.Y)
                ' Same near-vertical push as in the free-direction branch, applied to the possibly
                ' snapped end point.
                Dim kut33 As Double = polazna_pt_gore.GetVectorTo(druga_pt_gore).Angle
                If kut33 < kut90 + KUT0005 And kut33 > kut90 - KUT0005 Then kut33 = kut33 + KUT0005
                If kut33 < kut270 + KUT0005 And kut33 > kut270 - KUT0005 Then kut33 = kut33 + KUT0005

                ' Midpoint of the main line, reached by going half of C1A along kut33 from the
                ' first point.
                Dim GORE_POLOVISTE_PRASTICE As Point3d = PolarPoint(din_pt3_prva_t_crtanje, kut33, C1A / 2.0)


                ' And binds tighter than Or, so labels are built only when DULJINA_CIJEVI reaches
                ' TEKST_MIN_DULJINA and at least one of CheckBox2 or CheckBox3 is checked.
                If DULJINA_CIJEVI >= TEKST_MIN_DULJINA And mypalleteWD.CheckBox2.Checked = True Or DULJINA_CIJEVI >= TEKST_MIN_DULJINA And mypalleteWD.CheckBox3.Checked = True Then

                    Dim flipka As Integer = 2
                    If kut33 >= 0 And kut33 < kut90 Or kut33 >= kut270 And kut33 < 6.29 Then flipka = 1
                    ' Rightward lines rotate the text by kut33; leftward lines use kut33 minus π
                    ' in the Else branch so the text reads left to right.
                    If kut33 >= 0 And kut33 < kut90 Or kut33 >= kut270 And kut33 < 6.29 Then

                        ' Length label: bottom-centre aligned 1 unit off the midpoint toward kut90
                        ' + kut33, which for a rightward line is above it.
                        Dim pomak As Double = 1
                        Dim s_pt02 As Point3d = PolarPoint(GORE_POLOVISTE_PRASTICE, kut90 + kut33, pomak)
                        Dim s_pt02B As Point3d = PolarPoint(GORE_POLOVISTE_PRASTICE, kut90 + kut33, 4)
                        Dim s_pt03 As Point3d = PolarPoint(s_pt02B, kut0 + kut33, -35)

                        With MELREMEXText1
                            .Position = s_pt03

                            .HorizontalMode = TextHorizontalMode.TextCenter
                            .VerticalMode = TextVerticalMode.TextBottom
                            .AlignmentPoint = s_pt02
                            .Rotation = kut33
                            ' Height is a base of 18 scaled by TEKST_VEL_TEKSTA; all three labels
                            ' share this height and width factor.
                            .Height = 18 * TEKST_VEL_TEKSTA
                            .WidthFactor = TEKST_SIRINA_TEKSTA
                            Dim duzina_teksty As Double = Math.Round(DULJINA_CIJEVI, 2)
                            ' ToString uses the current culture, so the decimal separator in the
                            ' label follows the user's settings.
                            .TextString = "L=" & duzina_teksty.ToString & "m"
                            .ColorIndex = 4

                        End With
                        pomak = 13
                        Dim s_pt02D As Point3d = PolarPoint(GORE_POLOVISTE_PRASTICE, -kut90 + kut33, pomak)
                        Dim s_pt02E As Point3d = PolarPoint(s_pt02D, kut33 - 3.14159265, 18)
                        Dim s_pt02F As Point3d = PolarPoint(GORE_POLOVISTE_PRASTICE, -kut90 + kut33, 30)
                        Dim s_pt02G As Point3d = PolarPoint(s_pt02F, kut0 + kut33, -35)

                        ' MELREMEXText2 and MELREMEXText3 show the same profile text, 13 units off the run.
                        ' MELREMEXText2 is right-aligned and ends 18 before the midpoint; MELREMEXText3 is
                        ' left-aligned and starts 18 after it. Colour 4 matches the pipe and
                        ' colour 1 the parallel line.
                        With MELREMEXText2
                            .Position = s_pt02G
                            .HorizontalMode = TextHorizontalMode.TextRight
                            .VerticalMode = TextVerticalMode.TextTop
                            .AlignmentPoint = s_pt02E
                            .Rotation = kut33
                            .Height = 18 * TEKST_VEL_TEKSTA
                            .WidthFactor = TEKST_SIRINA_TEKSTA
                            .TextString = CIJEV_SUFIKS_PROFILA & cur_profil.ToString
                            .ColorIndex = 4
                        End With

                        pomak = 13
                        Dim s_pt02G1 As Point3d = PolarPoint(GORE_POLOVISTE_PRASTICE, -kut90 + kut33, pomak)
                        ' MELREMEXText3's alignment point is built from s_pt02D, which lies at the
                        ' same 13-unit offset as s_pt02G1.
                        Dim s_pt02E1G As Point3d = PolarPoint(s_pt02D, kut33, 18)
                        Dim s_pt02F2 As Point3d = PolarPoint(GORE_POLOVISTE_PRASTICE, -kut90 + kut33, 30)
                        Dim s_pt02G2 As Point3d = PolarPoint(s_pt02F2, kut0 + kut33, 5)

                        With MELREMEXText3
                            .Position = s_pt02G2
                            .HorizontalMode = TextHorizontalMode.TextLeft
                            .VerticalMode = TextVerticalMode.TextTop
                            .AlignmentPoint = s_pt02E1G
                            .Rotation = kut33
                            .Height = 18 * TEKST_VEL_TEKSTA
                            .WidthFactor = TEKST_SIRINA_TEKSTA
                            .TextString = CIJEV_SUFIKS_PROFILA & cur_profil.ToString
                            .ColorIndex = 1
                        End With

                        ' CheckBox2 controls the length label and CheckBox3 both profile labels,
                        ' independently of each other.
                        If mypalleteWD.CheckBox2.Checked Then
                            draw.Geometry.Draw(MELREMEXText1)
                        End If

                        If mypalleteWD.CheckBox3.Checked Then
                            draw.Geometry.Draw(MELREMEXText2)
                            draw.Geometry.Draw(MELREMEXText3)

                        End If
                    Else

                        ' Leftward line: offsets are mirrored so the length label still lands
                        ' above and the profile labels below; at kut33 = 180°, -kut90 + kut33 is
                        ' 90° (up) and kut90 + kut33 is 270° (down).
                        Dim pomak As Double = 1
                        Dim s_pt02D As Point3d = PolarPoint(GORE_POLOVISTE_PRASTICE, -kut90 + kut33, pomak)
                        Dim s_pt01 As Point3d = PolarPoint(GORE_POLOVISTE_PRASTICE, -kut90 + kut33, 4.0)
                        Dim s_pt02 As Point3d = PolarPoint(s_pt01, kut0 + kut33, 35)

                        With MELREMEXText1
                            .Position = s_pt02
                            .HorizontalMode = TextHorizontalMode.TextCenter
                            .VerticalMode = TextVerticalMode.TextBottom
                            .AlignmentPoint = s_pt02D
                            ' Turning the text by π keeps it reading left to right on a leftward
                            ' line.
                            .Rotation = kut33 - 3.14159265
                            .Height = 18 * TEKST_VEL_TEKSTA
                            .WidthFactor = TEKST_SIRINA_TEKSTA
                            Dim duzina_teksty As Double = Math.Round(DULJINA_CIJEVI, 2)
                            .TextString = "L=" & duzina_teksty.ToString & "m"
                            .ColorIndex = 4

                        End With

                        pomak = 13

                        ' 1.57079633 + kut33 is kut33 turned by π/2, which for a leftward line is
                        ' the lower side used by the profile labels.
                        Dim s_pt02DL As Point3d = PolarPoint(GORE_POLOVISTE_PRASTICE, 1.57079633 + kut33, pomak)
                        ' s_pt02FL lies 18 along kut33, to the screen left of the midpoint on a
                        ' leftward line, and MELREMEXText2 is right-aligned there, so it ends left
                        ' of the midpoint as in the rightward case.
                        Dim s_pt02FL As Point3d = PolarPoint(s_pt02DL, kut33, 18)
                        Dim s_pt03S As Point3d = PolarPoint(GORE_POLOVISTE_PRASTICE, kut90 + kut33, 30)
                        Dim s_pt03L As Point3d = PolarPoint(s_pt03S, kut0 + kut33, 35)

                        With MELREMEXText2
                            .Position = s_pt03L
                            .HorizontalMode = TextHorizontalMode.TextRight
                            .VerticalMode = TextVerticalMode.TextTop
                            .AlignmentPoint = s_pt02FL
                            .Rotation = kut33 - 3.14159265
                            .Height = 18 * TEKST_VEL_TEKSTA
                            .WidthFactor = TEKST_SIRINA_TEKSTA
                            .TextString = CIJEV_SUFIKS_PROFILA & cur_profil.ToString
                            .ColorIndex = 4
                        End With

                        pomak = 13

                        Dim s_pt01CL As Point3d = PolarPoint(GORE_POLOVISTE_PRASTICE, 1.57079633 + kut33, pomak)
                        ' MELREMEXText3 is left-aligned 18 toward the screen right, mirroring
                        ' MELREMEXText2 about the midpoint.
                        Dim s_pt02G1LL As Point3d = PolarPoint(s_pt01CL, kut33 - 3.14159265, 18)
                        Dim s_pt02F2L As Point3d = PolarPoint(GORE_POLOVISTE_PRASTICE, kut90 + kut33, 30)
                        Dim s_pt02G2L As Point3d = PolarPoint(s_pt02F2L, kut0 + kut33, -5)

                        With MELREMEXText3
                            .Position = s_pt02G2L
                            .HorizontalMode = TextHorizontalMode.TextLeft
                            .VerticalMode = TextVerticalMode.TextTop
                            .AlignmentPoint = s_pt02G1LL
                            .Rotation = kut33 - 3.14159265
                            .Height = 18 * TEKST_VEL_TEKSTA
                            .WidthFactor = TEKST_SIRINA_TEKSTA
                            .TextString = CIJEV_SUFIKS_PROFILA & cur_profil.ToString
                            .ColorIndex = 1
                        End With

                        pomak = 13

                        If mypalleteWD.CheckBox2.Checked Then
                            draw.Geometry.Draw(MELREMEXText1)
                        End If

                        If mypalleteWD.CheckBox3.Checked Then
                            draw.Geometry.Draw(MELREMEXText2)
                            draw.Geometry.Draw(MELREMEXText3)

                        End If
                    End If
                End If
            End If
        End If
        ' vertikala
        If din_crt_cijevi = 1 Or din_crt_cijevi = 2 Or din_crt_cijevi = 3 Then
            ' This symbol block does not check broj_crtanje_tocke. With no first point yet,
            ' buttons 2 and 3 still draw at pt_V_TOCKA_1 and pt_V_TOCKA_2 as left by an earlier
            ' frame.
            If din_dinamicni_gumb = 1 Then
            End If
            ' Button 2: one circle of radius velicina_vertikale at each symbol point, colour 4 on
            ' the main line and colour 1 on the parallel.
            If din_dinamicni_gumb = 2 Then

                CIR_C1.Center = pt_V_TOCKA_1
                CIR_C1.Radius = velicina_vertikale
                CIR_C1.ColorIndex = 4
                draw.Geometry.Draw(CIR_C1)

                CIR_C2.Center = pt_V_TOCKA_2
                CIR_C2.Radius = velicina_vertikale
                CIR_C2.ColorIndex = 1
                draw.Geometry.Draw(CIR_C2)

            End If
            ' Button 3: nine concentric circles at each symbol point, colour 4 at pt_V_TOCKA_1 and
            ' colour 1 at pt_V_TOCKA_2.
            If din_dinamicni_gumb = 3 Then

                CIR_C1.Center = pt_V_TOCKA_1
                CIR_C1.Radius = velicina_vertikale
                CIR_C1.ColorIndex = 4
                draw.Geometry.Draw(CIR_C1)
                CIR_C2.Center = pt_V_TOCKA_1
                ' Radii are velicina_vertikale divided by 1, 1.2, 1.4, 1.6, 1.8, 2, 3, 4 and 5;
                ' with velicina_vertikale = 6 that gives 6, 5, 4.29, 3.75, 3.33, 3, 2, 1.5 and
                ' 1.2.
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


                ' The same nine Circle objects get new centres and colours for the second point
                ' right after the first set's Draw calls.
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


            End If


            ' These symbols use the main-line end, so they are drawn only once a first point
            ' exists; they go through the WorldLine and Circle primitives instead of the field
            ' entities, and none of them sets a colour.
            If broj_crtanje_tocke = 1 Then
                If din_dinamicni_gumb = 5 Then
                    ' Button 5 works backward from the end along kut_rotacije - kut180: a stub
                    ' from 0.5 to 2, crossbars 3 to each side at 2 and 10, two diagonals crossing
                    ' between them, a stub 1.5 past 10, and circles of radius 0.5 at the end and
                    ' at 12.
                    Dim sProtok01 As Point3d = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut180, 0.5)
                    Dim sProtok02 As Point3d = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut180, 2)
                    Dim sProtok03 As Point3d = PolarPoint(sProtok02, kut_rotacije - kut90, 3)
                    Dim sProtok04 As Point3d = PolarPoint(sProtok02, kut_rotacije - kut270, 3)

                    Dim sProtok05 As Point3d = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut180, 10)
                    Dim sProtok06 As Point3d = PolarPoint(sProtok05, kut_rotacije - kut90, 3)
                    Dim sProtok07 As Point3d = PolarPoint(sProtok05, kut_rotacije - kut270, 3)
                    Dim sProtok08 As Point3d = PolarPoint(sProtok05, kut_rotacije - kut180, 1.5)
                    Dim sProtok09 As Point3d = PolarPoint(sProtok05, kut_rotacije - kut180, 2)
                    draw.Geometry.Circle(din_pt3_druga_t_crtanje, 0.5, Vector3d.ZAxis)
                    draw.Geometry.WorldLine(sProtok01, sProtok02)
                    draw.Geometry.WorldLine(sProtok03, sProtok04)
                    draw.Geometry.WorldLine(sProtok06, sProtok07)

                    draw.Geometry.WorldLine(sProtok03, sProtok07)
                    draw.Geometry.WorldLine(sProtok04, sProtok06)
                    draw.Geometry.WorldLine(sProtok05, sProtok08)
                    draw.Geometry.Circle(sProtok09, 0.5, Vector3d.ZAxis)
                End If


                If din_dinamicni_gumb = 8 Then
                    Dim sProtok10 As Point3d = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 25)
                    Dim sProtok11 As Point3d = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 18)
                    Dim sProtok12 As Point3d = PolarPoint(sProtok11, kut_rotacije - kut90, 5)
                    Dim sProtok13 As Point3d = PolarPoint(sProtok11, kut_rotacije - kut270, 5)

                    draw.Geometry.WorldLine(sProtok10, din_pt3_druga_t_crtanje)
                    draw.Geometry.WorldLine(sProtok12, sProtok13)

                    draw.Geometry.Circle(din_pt3_druga_t_crtanje, 0.5, Vector3d.ZAxis)

                    Dim sProtok10a As Point3d = PolarPoint(pt_druga, kut_rotacije - kut0, 25)
                    Dim sProtok11a As Point3d = PolarPoint(pt_druga, kut_rotacije - kut0, 18)
                    Dim sProtok12a As Point3d = PolarPoint(sProtok11a, kut_rotacije - kut90, 5)
                    Dim sProtok13a As Point3d = PolarPoint(sProtok11a, kut_rotacije - kut270, 5)

                    draw.Geometry.WorldLine(sProtok10a, pt_druga)
                    draw.Geometry.WorldLine(sProtok12a, sProtok13a)

                    draw.Geometry.Circle(pt_druga, 0.5, Vector3d.ZAxis)

                End If


                ' Button 11 repeats button 8 and adds a line and a circle starting from the point
                ' halfway between the two ends.
                If din_dinamicni_gumb = 11 Then

                    Dim sProtok10 As Point3d = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 25)
                    Dim sProtok11 As Point3d = PolarPoint(din_pt3_druga_t_crtanje, kut_rotacije - kut0, 18)
                    Dim sProtok12 As Point3d = PolarPoint(sProtok11, kut_rotacije - kut90, 5)
                    Dim sProtok13 As Point3d = PolarPoint(sProtok11, kut_rotacije - kut270, 5)
                    draw.Geometry.WorldLine(sProtok10, din_pt3_druga_t_crtanje)
                    draw.Geometry.WorldLine(sProtok12, sProtok13)
                    draw.Geometry.Circle(din_pt3_druga_t_crtanje, 0.5, Vector3d.ZAxis)
                    Dim sProtok10a As Point3d = PolarPoint(pt_druga, kut_rotacije - kut0, 25)
                    Dim sProtok11a As Point3d = PolarPoint(pt_druga, kut_rotacije - kut0, 18)
                    Dim sProtok12a As Point3d = PolarPoint(sProtok11a, kut_rotacije - kut90, 5)
                    Dim sProtok13a As Point3d = PolarPoint(sProtok11a, kut_rotacije - kut270, 5)
                    draw.Geometry.WorldLine(sProtok10a, pt_druga)
                    draw.Geometry.WorldLine(sProtok12a, sProtok13a)
                    draw.Geometry.Circle(pt_druga, 0.5, Vector3d.ZAxis)

                    Dim StartPit1 As Point2d = New Point2d(din_pt3_druga_t_crtanje.X, din_pt3_druga_t_crtanje.Y)

                    Dim EndPit11 As Point2d = New Point2d(pt_druga.X, pt_druga.Y)

                    Dim kut11 As Double = StartPit1.GetVectorTo(EndPit11).Angle

                    ' kut11 here points from the main-line end to pt_druga, which lie 9 apart, so
                    ' 4.5 along it is the point halfway between them.
                    Dim ventil_start As Point3d = PolarPoint(din_pt3_druga_t_crtanje, kut11, 4.5)

                    Dim sPt10 As Point3d = PolarPoint(ventil_start, kut_rotacije - kut0, 18.0)    ' vidi getdimens1
                    Dim sPt11 As Point3d = PolarPoint(ventil_start, kut_rotacije - kut0, 18.0 + 4 + 4)    ' vidi getdimens1
                    Dim sPt12 As Point3d = PolarPoint(ventil_start, kut_rotacije - kut0, 18.0 + 4 + 4 + 5)    ' vidi getdimens1

                    ' The line runs from 18 to 26 forward of that point and the circle of radius 5
                    ' is centred at 31, so its near edge at 26 meets the line's end.
                    draw.Geometry.WorldLine(sPt10, sPt11)


                    draw.Geometry.Circle(sPt12, 5, Vector3d.ZAxis)



                End If
                ' Button 12: circles of radius velicina_vertikale at both ends, plus a circle of
                ' radius 14 centred 18 forward of the point halfway between them.
                If din_dinamicni_gumb = 12 Then

                    draw.Geometry.Circle(din_pt3_druga_t_crtanje, velicina_vertikale, Vector3d.ZAxis)
                    draw.Geometry.Circle(pt_druga, velicina_vertikale, Vector3d.ZAxis)

                    Dim StartPit1 As Point2d = New Point2d(din_pt3_druga_t_crtanje.X, din_pt3_druga_t_crtanje.Y)

                    Dim EndPit11 As Point2d = New Point2d(pt_druga.X, pt_druga.Y)

                    Dim kut11 As Double = StartPit1.GetVectorTo(EndPit11).Angle

                    Dim ventil_start As Point3d = PolarPoint(din_pt3_druga_t_crtanje, kut11, 4.5)

                    Dim sPt10 As Point3d = PolarPoint(ventil_start, kut_rotacije - kut0, 18.0)    ' vidi getdimens1
                    draw.Geometry.Circle(sPt10, 14, Vector3d.ZAxis)
                End If

            End If

        End If



        ' Returning True tells the jig that drawing is complete, so no viewport-specific drawing
        ' is requested.
        Return True
    End Function

End Class
