' Lets the user pick an insertion point while a preview symbol follows the cursor, using the
' platform's DrawJig drag loop. StartJig hands the jig to Editor.Drag. Drag then repeatedly calls
' Sampler to read the cursor point and WorldDraw to paint the preview. Sampler writes the point
' into the shared tocka_ubacaja, which WorldDraw reads. The symbol painted, and its colour, angle
' and size, come from shared values such as int_I_BLOCK, FLIP_JIG_IB_boja, FLIP_JIG_IB_ROTACIJA,
' velicina_vertikale and controls on mypalleteWD, all set outside this class. When the drag ends,
' the preview entities are disposed and shared status flags report whether a point was accepted.
Imports System.Math

Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.GraphicsInterface


''' <summary>
''' A drag jig whose fields are reusable preview entities; in this class they are only given
''' geometry and drawn, never added to a database, and all of them are disposed when the drag in
''' StartJig finishes.
''' </summary>
Public Class insertBlock
    Inherits DrawJig
    ''' <summary>
    ''' Last point accepted by Sampler, kept so that cursor moves within 0.01 of it can be reported
    ''' as no change; as a Point3d it starts at the origin.
    ''' </summary>
    Dim BasePt As Point3d
    ''' <summary>
    ''' Result of the drag, filled by StartJig and returned to the caller on every path.
    ''' </summary>
    Dim myPR As PromptPointResult
    'FLIP VARIJABLE
    Dim myLine_p As New Line()
    ''' <summary>
    ''' CIR1 serves only symbol 1; CIR_C1 to CIR_C9 are repositioned and redrawn for the
    ''' concentric-ring symbols, some of them several times within one WorldDraw call.
    ''' </summary>
    Dim CIR1 As New Circle
    Dim CIR_C1 As New Circle
    Dim CIR_C2 As New Circle
    Dim CIR_C3 As New Circle
    Dim CIR_C4 As New Circle
    Dim CIR_C5 As New Circle
    Dim CIR_C6 As New Circle
    Dim CIR_C7 As New Circle
    Dim CIR_C8 As New Circle
    Dim CIR_C9 As New Circle

    ''' <summary>
    ''' Only MELREMEXText1 is drawn, by symbol 10; MELREMEXText2 is created here and disposed with
    ''' the rest.
    ''' </summary>
    Dim MELREMEXText1 As New DBText
    Dim MELREMEXText2 As New DBText

    ''' <summary>
    ''' Runs the drag and turns its outcome into shared flags. On OK it sets
    ''' Module1_WD_INSERT.crt_ident and Module1_WD.Sam_status to 1; otherwise it sets crt_ident to 0
    ''' and leaves Sam_status as it was. The result is returned either way, so the caller can read
    ''' the picked point and status from it.
    ''' </summary>
    Public Function StartJig() As PromptPointResult
        Dim pt3_prva_t_crtanje As Point3d

        ' The jig runs in the active document's editor, so a document must be active when this is
        ' called.
        Dim oEd As Editor = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        ' Drag blocks until the user picks a point, presses Enter or cancels. The Finally disposes
        ' the preview entities even if Drag throws, since they are needed only while the drag is
        ' running.
        Try
            myPR = oEd.Drag(Me) ' Executes the jig
        Finally
            ' This array lists every preview field, so a preview entity added to the class must
            ' also be added here to be disposed.
            For Each ent As Entity In New Entity() {myLine_p, CIR1, CIR_C1, CIR_C2, CIR_C3, CIR_C4, CIR_C5, CIR_C6, CIR_C7, CIR_C8, CIR_C9, MELREMEXText1, MELREMEXText2}
                ent.Dispose()
            Next
        End Try

        ' Here we check the prompt status so we know what to do at run-time

        Do Until myPR.Status <> PromptStatus.OK
            ' The loop body runs at most once: it returns at once when the status is OK, and it is
            ' skipped for any other status, such as a cancel or an empty Enter response.
            Module1_WD_INSERT.crt_ident = 1

            pt3_prva_t_crtanje = din_pt3_prva_t_crtanje
            Module1_WD.Sam_status = 1
            Return myPR
        Loop
        ' Reached for every status other than OK, clearing the crt_ident flag that the OK path
        ' sets to 1.
        Module1_WD_INSERT.crt_ident = 0
        Return myPR

    End Function


    ''' <summary>
    ''' Called by the drag loop on each cursor update. Returning NoChange lets the platform skip the
    ''' redraw, while OK makes it call WorldDraw, which reads the new tocka_ubacaja.
    ''' </summary>
    Protected Overrides Function Sampler(ByVal prompts As JigPrompts) As SamplerStatus
        Dim o As New JigPromptPointOptions("Oznaci tocku :")

        ' Accept3dCoordinates lets a typed point keep its Z value. NullResponseAccepted lets the
        ' user press Enter instead of picking, which ends the drag with a status other than OK.
        o.UserInputControls = (UserInputControls.Accept3dCoordinates Or UserInputControls.NullResponseAccepted)

        Dim per As PromptPointResult = prompts.AcquirePoint(o)

        ' A move of at most 0.01 from the previous point counts as no change, so tiny cursor moves
        ' do not repaint the preview. Because BasePt starts at the origin, a first sample within
        ' 0.01 of the origin also counts as unchanged.
        If per.Value.IsEqualTo(BasePt, New Tolerance(0.01, 0.01)) Then
            Return SamplerStatus.NoChange
        Else
            BasePt = per.Value
            ' The point is first flattened to Z = 0, and the picked Z is restored only when
            ' CheckBox7 is unchecked. For example, a pick at (10, 5, 3) gives (10, 5, 0) with the
            ' box checked and (10, 5, 3) with it unchecked.
            BasePt = New Point3d(BasePt.X, BasePt.Y, 0)
            If mypalleteWD.CheckBox7.Checked = False Then BasePt = New Point3d(BasePt.X, BasePt.Y, per.Value.Z)
            ' WorldDraw reads the shared tocka_ubacaja rather than BasePt, so the preview and any
            ' later reader of that value see this adjusted point.
            tocka_ubacaja = BasePt
            Return SamplerStatus.OK
        End If

    End Function

    ''' <summary>
    ''' Paints the symbol chosen by int_I_BLOCK at tocka_ubacaja; a value with no matching block
    ''' (anything outside 1 to 12) draws nothing, and the method always returns True.
    ''' </summary>
    Protected Overrides Function WorldDraw(ByVal draw As Gssoft.Gscad.GraphicsInterface.WorldDraw) As Boolean
        ' The angle from NumericUpDown1 is read as degrees and folded into the range 0 to under 90
        ' by removing whole quarter turns: 135 becomes 45, 200 becomes 20 and 270 becomes 0.
        ' Values below 0, and values of 360 and above, match no rule and pass through unchanged.
        Dim temp_d2 As Double = mypalleteWD.NumericUpDown1.Value

        If temp_d2 < 90 Then temp_d2 = temp_d2
        If temp_d2 = 90 Then temp_d2 = 0
        If temp_d2 > 90 And temp_d2 < 180 Then temp_d2 = temp_d2 - 90
        If temp_d2 = 180 Then temp_d2 = 0
        If temp_d2 > 180 And temp_d2 < 270 Then temp_d2 = temp_d2 - 180
        If temp_d2 = 270 Then temp_d2 = 0
        If temp_d2 > 270 And temp_d2 < 360 Then temp_d2 = temp_d2 - 270

        ' Converted to radians, so 45 becomes about 0.7854. Every symbol that uses an angle builds
        ' it as temp_d3 plus FLIP_JIG_IB_ROTACIJA multiples of kut90.
        Dim temp_d1 As Double = temp_d2 * PI / 180
        Dim temp_d3 As Double = temp_d1

        Dim myPoint2 As Double
        ' Default colour index for symbols 1 and 2, kept when no radio button or FLIP_JIG_IB_boja
        ' value below overrides it.
        Dim oBoja_sa_a As Integer = 4 'boja sanitarija ulaz_a

        Dim ppp0 As Point3d
        Dim ppp1 As Point3d
        Dim ppp3 As Point3d
        Dim ppp4 As Point3d
        Dim ppp5 As Point3d

        ' Symbol 1 is one circle of radius velicina_vertikale at the insertion point. With
        ' RadioButton1 or RadioButton2 checked, a FLIP_JIG_IB_boja of 0, 1 or 2 picks colour index
        ' 4, 40 or 1, and any other value keeps 4. RadioButton3 forces 4 and, being tested last,
        ' wins if it is also checked.
        If int_I_BLOCK = 1 Then

            'IZVOD
            If mypalleteWD.RadioButton1.Checked = True Or mypalleteWD.RadioButton2.Checked = True Then ' profil TEHNOLOSKA
                If FLIP_JIG_IB_boja = 0 Then oBoja_sa_a = 4
                If FLIP_JIG_IB_boja = 1 Then oBoja_sa_a = 40
                If FLIP_JIG_IB_boja = 2 Then oBoja_sa_a = 1
            End If
            If mypalleteWD.RadioButton3.Checked = True Then ' profil mreza hidrantska
                oBoja_sa_a = 4
            End If

            CIR1.Center = tocka_ubacaja
            CIR1.Radius = velicina_vertikale
            CIR1.ColorIndex = oBoja_sa_a
            draw.Geometry.Draw(CIR1)
        End If

        ' Symbol 2 uses the same colour choice as symbol 1 but draws nine concentric rings, with
        ' radii equal to velicina_vertikale divided by 1, 1.2, 1.4, 1.6, 1.8, 2, 3, 4 and 5. For
        ' velicina_vertikale = 6 that gives 6, 5, 4.29, 3.75, 3.33, 3, 2, 1.5 and 1.2.
        If int_I_BLOCK = 2 Then

            If mypalleteWD.RadioButton1.Checked = True Or mypalleteWD.RadioButton2.Checked = True Then ' profil TEHNOLOSKA
                If FLIP_JIG_IB_boja = 0 Then oBoja_sa_a = 4
                If FLIP_JIG_IB_boja = 1 Then oBoja_sa_a = 40
                If FLIP_JIG_IB_boja = 2 Then oBoja_sa_a = 1
            End If
            If mypalleteWD.RadioButton3.Checked = True Then ' profil mreza hidrantska
                oBoja_sa_a = 4
            End If

            ' Each Geometry.Draw call paints the circle as it stands at that moment, which is why
            ' one Circle object can be moved and resized between calls without losing rings
            ' already drawn.
            CIR_C1.Center = tocka_ubacaja
            CIR_C1.Radius = velicina_vertikale
            CIR_C1.ColorIndex = oBoja_sa_a
            draw.Geometry.Draw(CIR_C1)

            CIR_C2.Center = tocka_ubacaja
            CIR_C2.Radius = velicina_vertikale / 1.2
            CIR_C2.ColorIndex = oBoja_sa_a
            draw.Geometry.Draw(CIR_C2)

            CIR_C3.Center = tocka_ubacaja
            CIR_C3.Radius = velicina_vertikale / 1.4
            CIR_C3.ColorIndex = oBoja_sa_a
            draw.Geometry.Draw(CIR_C3)

            CIR_C4.Center = tocka_ubacaja
            CIR_C4.Radius = velicina_vertikale / 1.6
            CIR_C4.ColorIndex = oBoja_sa_a
            draw.Geometry.Draw(CIR_C4)

            CIR_C5.Center = tocka_ubacaja
            CIR_C5.Radius = velicina_vertikale / 1.8
            CIR_C5.ColorIndex = oBoja_sa_a
            draw.Geometry.Draw(CIR_C5)

            CIR_C6.Center = tocka_ubacaja
            CIR_C6.Radius = velicina_vertikale / 2.0
            CIR_C6.ColorIndex = oBoja_sa_a
            draw.Geometry.Draw(CIR_C6)

            CIR_C7.Center = tocka_ubacaja
            CIR_C7.Radius = velicina_vertikale / 3.0
            CIR_C7.ColorIndex = oBoja_sa_a
            draw.Geometry.Draw(CIR_C7)

            CIR_C8.Center = tocka_ubacaja
            CIR_C8.Radius = velicina_vertikale / 4.0
            CIR_C8.ColorIndex = oBoja_sa_a
            draw.Geometry.Draw(CIR_C8)

            CIR_C9.Center = tocka_ubacaja
            CIR_C9.Radius = velicina_vertikale / 5.0
            CIR_C9.ColorIndex = oBoja_sa_a
            draw.Geometry.Draw(CIR_C9)
        End If

        ' Symbol 3 draws two nine-ring sets, each at distance 4.5 from the insertion point through
        ' PolarPoint. The first is at angle myPoint2 in colour index 4 and the second at myPoint2
        ' - kut180 in colour index 1. Nothing is drawn at the insertion point itself.
        If int_I_BLOCK = 3 Then

            'TRI OSNOVNA bloka
            myPoint2 = temp_d3 + FLIP_JIG_IB_ROTACIJA * kut90

            'START
            'widgets
            ppp0 = (PolarPoint(tocka_ubacaja, myPoint2, 4.5))

            ' The first ring set always uses colour index 4, regardless of the radio buttons and
            ' FLIP_JIG_IB_boja.
            CIR_C1.Center = ppp0
            CIR_C1.Radius = velicina_vertikale
            CIR_C1.ColorIndex = 4
            draw.Geometry.Draw(CIR_C1)

            CIR_C2.Center = ppp0
            CIR_C2.Radius = velicina_vertikale / 1.2
            CIR_C2.ColorIndex = 4
            draw.Geometry.Draw(CIR_C2)

            CIR_C3.Center = ppp0
            CIR_C3.Radius = velicina_vertikale / 1.4
            CIR_C3.ColorIndex = 4
            draw.Geometry.Draw(CIR_C3)

            CIR_C4.Center = ppp0
            CIR_C4.Radius = velicina_vertikale / 1.6
            CIR_C4.ColorIndex = 4
            draw.Geometry.Draw(CIR_C4)

            CIR_C5.Center = ppp0
            CIR_C5.Radius = velicina_vertikale / 1.8
            CIR_C5.ColorIndex = 4
            draw.Geometry.Draw(CIR_C5)

            CIR_C6.Center = ppp0
            CIR_C6.Radius = velicina_vertikale / 2.0
            CIR_C6.ColorIndex = 4
            draw.Geometry.Draw(CIR_C6)

            CIR_C7.Center = ppp0
            CIR_C7.Radius = velicina_vertikale / 3.0
            CIR_C7.ColorIndex = 4
            draw.Geometry.Draw(CIR_C7)

            CIR_C8.Center = ppp0
            CIR_C8.Radius = velicina_vertikale / 4.0
            CIR_C8.ColorIndex = 4
            draw.Geometry.Draw(CIR_C8)

            CIR_C9.Center = ppp0
            CIR_C9.Radius = velicina_vertikale / 5.0
            CIR_C9.ColorIndex = 4
            draw.Geometry.Draw(CIR_C9)

            'STOP
            'widgets
            ppp1 = (PolarPoint(tocka_ubacaja, myPoint2 - kut180, 4.5))

            ' The second set reuses the same nine circles at ppp1 in colour index 1, after the
            ' first set has already been painted.
            CIR_C1.Center = ppp1
            CIR_C1.Radius = velicina_vertikale
            CIR_C1.ColorIndex = 1
            draw.Geometry.Draw(CIR_C1)

            CIR_C2.Center = ppp1
            CIR_C2.Radius = velicina_vertikale / 1.2
            CIR_C2.ColorIndex = 1
            draw.Geometry.Draw(CIR_C2)

            CIR_C3.Center = ppp1
            CIR_C3.Radius = velicina_vertikale / 1.4
            CIR_C3.ColorIndex = 1
            draw.Geometry.Draw(CIR_C3)

            CIR_C4.Center = ppp1
            CIR_C4.Radius = velicina_vertikale / 1.6
            CIR_C4.ColorIndex = 1
            draw.Geometry.Draw(CIR_C4)

            CIR_C5.Center = ppp1
            CIR_C5.Radius = velicina_vertikale / 1.8
            CIR_C5.ColorIndex = 1
            draw.Geometry.Draw(CIR_C5)

            CIR_C6.Center = ppp1
            CIR_C6.Radius = velicina_vertikale / 2.0
            CIR_C6.ColorIndex = 1
            draw.Geometry.Draw(CIR_C6)

            CIR_C7.Center = ppp1
            CIR_C7.Radius = velicina_vertikale / 3.0
            CIR_C7.ColorIndex = 1
            draw.Geometry.Draw(CIR_C7)

            CIR_C8.Center = ppp1
            CIR_C8.Radius = velicina_vertikale / 4.0
            CIR_C8.ColorIndex = 1
            draw.Geometry.Draw(CIR_C8)

            CIR_C9.Center = ppp1
            CIR_C9.Radius = velicina_vertikale / 5.0
            CIR_C9.ColorIndex = 1
            draw.Geometry.Draw(CIR_C9)


        End If
        ' Symbol 11 is symbol 3 reduced to one ring of radius velicina_vertikale at each of the
        ' two PolarPoint positions, again in colour indices 4 and then 1.
        If int_I_BLOCK = 11 Then
            'TRI OSNOVNA bloka
            myPoint2 = temp_d3 + FLIP_JIG_IB_ROTACIJA * kut90

            'START
            'widgets
            ppp0 = (PolarPoint(tocka_ubacaja, myPoint2, 4.5))

            CIR_C1.Center = ppp0
            CIR_C1.Radius = velicina_vertikale
            CIR_C1.ColorIndex = 4
            draw.Geometry.Draw(CIR_C1)


            'STOP
            'widgets
            ppp1 = (PolarPoint(tocka_ubacaja, myPoint2 - kut180, 4.5))

            CIR_C1.Center = ppp1
            CIR_C1.Radius = velicina_vertikale
            CIR_C1.ColorIndex = 1
            draw.Geometry.Draw(CIR_C1)

        End If
        ' Symbol 4 draws symbol 3's two ring sets plus a third nine-ring set centred on the
        ' insertion point itself.
        If int_I_BLOCK = 4 Then

            'TRI OSNOVNA bloka
            myPoint2 = temp_d3 + FLIP_JIG_IB_ROTACIJA * kut90

            'START
            'widgets
            ppp0 = (PolarPoint(tocka_ubacaja, myPoint2, 4.5))

            CIR_C1.Center = ppp0
            CIR_C1.Radius = velicina_vertikale
            CIR_C1.ColorIndex = 4
            draw.Geometry.Draw(CIR_C1)

            CIR_C2.Center = ppp0
            CIR_C2.Radius = velicina_vertikale / 1.2
            CIR_C2.ColorIndex = 4
            draw.Geometry.Draw(CIR_C2)

            CIR_C3.Center = ppp0
            CIR_C3.Radius = velicina_vertikale / 1.4
            CIR_C3.ColorIndex = 4
            draw.Geometry.Draw(CIR_C3)

            CIR_C4.Center = ppp0
            CIR_C4.Radius = velicina_vertikale / 1.6
            CIR_C4.ColorIndex = 4
            draw.Geometry.Draw(CIR_C4)

            CIR_C5.Center = ppp0
            CIR_C5.Radius = velicina_vertikale / 1.8
            CIR_C5.ColorIndex = 4
            draw.Geometry.Draw(CIR_C5)

            CIR_C6.Center = ppp0
            CIR_C6.Radius = velicina_vertikale / 2.0
            CIR_C6.ColorIndex = 4
            draw.Geometry.Draw(CIR_C6)

            CIR_C7.Center = ppp0
            CIR_C7.Radius = velicina_vertikale / 3.0
            CIR_C7.ColorIndex = 4
            draw.Geometry.Draw(CIR_C7)

            CIR_C8.Center = ppp0
            CIR_C8.Radius = velicina_vertikale / 4.0
            CIR_C8.ColorIndex = 4
            draw.Geometry.Draw(CIR_C8)

            CIR_C9.Center = ppp0
            CIR_C9.Radius = velicina_vertikale / 5.0
            CIR_C9.ColorIndex = 4
            draw.Geometry.Draw(CIR_C9)

            'STOP
            'widgets
            ppp1 = (PolarPoint(tocka_ubacaja, myPoint2 - kut180, 4.5))

            CIR_C1.Center = ppp1
            CIR_C1.Radius = velicina_vertikale
            CIR_C1.ColorIndex = 1
            draw.Geometry.Draw(CIR_C1)

            CIR_C2.Center = ppp1
            CIR_C2.Radius = velicina_vertikale / 1.2
            CIR_C2.ColorIndex = 1
            draw.Geometry.Draw(CIR_C2)

            CIR_C3.Center = ppp1
            CIR_C3.Radius = velicina_vertikale / 1.4
            CIR_C3.ColorIndex = 1
            draw.Geometry.Draw(CIR_C3)

            CIR_C4.Center = ppp1
            CIR_C4.Radius = velicina_vertikale / 1.6
            CIR_C4.ColorIndex = 1
            draw.Geometry.Draw(CIR_C4)

            CIR_C5.Center = ppp1
            CIR_C5.Radius = velicina_vertikale / 1.8
            CIR_C5.ColorIndex = 1
            draw.Geometry.Draw(CIR_C5)

            CIR_C6.Center = ppp1
            CIR_C6.Radius = velicina_vertikale / 2.0
            CIR_C6.ColorIndex = 1
            draw.Geometry.Draw(CIR_C6)

            CIR_C7.Center = ppp1
            CIR_C7.Radius = velicina_vertikale / 3.0
            CIR_C7.ColorIndex = 1
            draw.Geometry.Draw(CIR_C7)

            CIR_C8.Center = ppp1
            CIR_C8.Radius = velicina_vertikale / 4.0
            CIR_C8.ColorIndex = 1
            draw.Geometry.Draw(CIR_C8)

            CIR_C9.Center = ppp1
            CIR_C9.Radius = velicina_vertikale / 5.0
            CIR_C9.ColorIndex = 1
            draw.Geometry.Draw(CIR_C9)

            ' The third set is drawn last, centred on tocka_ubacaja rather than on an offset
            ' point, in colour index 40.
            CIR_C1.Center = tocka_ubacaja
            CIR_C1.Radius = velicina_vertikale
            CIR_C1.ColorIndex = 40
            draw.Geometry.Draw(CIR_C1)

            CIR_C2.Center = tocka_ubacaja
            CIR_C2.Radius = velicina_vertikale / 1.2
            CIR_C2.ColorIndex = 40
            draw.Geometry.Draw(CIR_C2)

            CIR_C3.Center = tocka_ubacaja
            CIR_C3.Radius = velicina_vertikale / 1.4
            CIR_C3.ColorIndex = 40
            draw.Geometry.Draw(CIR_C3)

            CIR_C4.Center = tocka_ubacaja
            CIR_C4.Radius = velicina_vertikale / 1.6
            CIR_C4.ColorIndex = 40
            draw.Geometry.Draw(CIR_C4)

            CIR_C5.Center = tocka_ubacaja
            CIR_C5.Radius = velicina_vertikale / 1.8
            CIR_C5.ColorIndex = 40
            draw.Geometry.Draw(CIR_C5)

            CIR_C6.Center = tocka_ubacaja
            CIR_C6.Radius = velicina_vertikale / 2.0
            CIR_C6.ColorIndex = 40
            draw.Geometry.Draw(CIR_C6)

            CIR_C7.Center = tocka_ubacaja
            CIR_C7.Radius = velicina_vertikale / 3.0
            CIR_C7.ColorIndex = 40
            draw.Geometry.Draw(CIR_C7)

            CIR_C8.Center = tocka_ubacaja
            CIR_C8.Radius = velicina_vertikale / 4.0
            CIR_C8.ColorIndex = 40
            draw.Geometry.Draw(CIR_C8)

            CIR_C9.Center = tocka_ubacaja
            CIR_C9.Radius = velicina_vertikale / 5.0
            CIR_C9.ColorIndex = 40
            draw.Geometry.Draw(CIR_C9)

        End If
        ' Symbol 12 is symbol 11 plus one ring at the insertion point in colour index 40, in the
        ' same way that symbol 4 extends symbol 3.
        If int_I_BLOCK = 12 Then
            'TRI OSNOVNA bloka
            myPoint2 = temp_d3 + FLIP_JIG_IB_ROTACIJA * kut90

            'START
            'widgets
            ppp0 = (PolarPoint(tocka_ubacaja, myPoint2, 4.5))

            CIR_C1.Center = ppp0
            CIR_C1.Radius = velicina_vertikale
            CIR_C1.ColorIndex = 4
            draw.Geometry.Draw(CIR_C1)


            'STOP
            'widgets
            ppp1 = (PolarPoint(tocka_ubacaja, myPoint2 - kut180, 4.5))

            CIR_C1.Center = ppp1
            CIR_C1.Radius = velicina_vertikale
            CIR_C1.ColorIndex = 1
            draw.Geometry.Draw(CIR_C1)

            CIR_C1.Center = tocka_ubacaja
            CIR_C1.Radius = velicina_vertikale
            CIR_C1.ColorIndex = 40
            draw.Geometry.Draw(CIR_C1)

        End If

        ' Symbol 7 is centred on ppp0, which PolarPoint derives from the insertion point with
        ' distance 0. A line joins the two points 7 out at angles myPoint2 - kut180 - kut45 and
        ' myPoint2 - kut0 - kut45. Six arcs of radii 6 down to 1 run between the same two angles
        ' through a middle point at myPoint2 - kut90 - kut45, and a circle of radius 7 is drawn
        ' around ppp0.
        If int_I_BLOCK = 7 Then
            myPoint2 = temp_d3 + FLIP_JIG_IB_ROTACIJA * kut90
            'SLAVINA

            ppp0 = (PolarPoint(tocka_ubacaja, myPoint2 - kut0, 0))
            Dim ppp7 As Point3d
            ppp7 = (PolarPoint(ppp0, myPoint2 - kut180 - kut45, 7))
            Dim ppp8 As Point3d
            ppp8 = (PolarPoint(ppp0, myPoint2 - kut0 - kut45, 7))

            ppp1 = (PolarPoint(ppp0, myPoint2 - kut0 - kut45, 7))

            draw.Geometry.WorldLine(ppp7, ppp8)


            ppp3 = (PolarPoint(ppp0, myPoint2 - kut180 - kut45, 6))
            ppp4 = (PolarPoint(ppp0, myPoint2 - kut0 - kut45, 6))
            ppp5 = (PolarPoint(ppp0, myPoint2 - kut90 - kut45, 6))
            ' The three-point CircularArc draws the arc that starts at ppp3, passes through ppp5
            ' and ends at ppp4.
            draw.Geometry.CircularArc(ppp3, ppp5, ppp4, ArcType.ArcSimple)

            ppp3 = (PolarPoint(ppp0, myPoint2 - kut180 - kut45, 5))
            ppp4 = (PolarPoint(ppp0, myPoint2 - kut0 - kut45, 5))
            ppp5 = (PolarPoint(ppp0, myPoint2 - kut90 - kut45, 5))
            draw.Geometry.CircularArc(ppp3, ppp5, ppp4, ArcType.ArcSimple)

            ppp3 = (PolarPoint(ppp0, myPoint2 - kut180 - kut45, 4))
            ppp4 = (PolarPoint(ppp0, myPoint2 - kut0 - kut45, 4))
            ppp5 = (PolarPoint(ppp0, myPoint2 - kut90 - kut45, 4))
            draw.Geometry.CircularArc(ppp3, ppp5, ppp4, ArcType.ArcSimple)

            ppp3 = (PolarPoint(ppp0, myPoint2 - kut180 - kut45, 3))
            ppp4 = (PolarPoint(ppp0, myPoint2 - kut0 - kut45, 3))
            ppp5 = (PolarPoint(ppp0, myPoint2 - kut90 - kut45, 3))
            draw.Geometry.CircularArc(ppp3, ppp5, ppp4, ArcType.ArcSimple)

            ppp3 = (PolarPoint(ppp0, myPoint2 - kut180 - kut45, 2))
            ppp4 = (PolarPoint(ppp0, myPoint2 - kut0 - kut45, 2))
            ppp5 = (PolarPoint(ppp0, myPoint2 - kut90 - kut45, 2))
            draw.Geometry.CircularArc(ppp3, ppp5, ppp4, ArcType.ArcSimple)

            ppp3 = (PolarPoint(ppp0, myPoint2 - kut180 - kut45, 1))
            ppp4 = (PolarPoint(ppp0, myPoint2 - kut0 - kut45, 1))
            ppp5 = (PolarPoint(ppp0, myPoint2 - kut90 - kut45, 1))
            draw.Geometry.CircularArc(ppp3, ppp5, ppp4, ArcType.ArcSimple)

            ' Vector3d.ZAxis is the circle's normal, so it lies in a plane parallel to XY through
            ' ppp0.
            draw.Geometry.Circle(ppp0, 7, Vector3d.ZAxis)

        End If
        ' Symbol 5 starts from ppp0_1, 8 out from the insertion point along myPoint2 - kut180. The
        ' points 6 from ppp0_1 along myPoint2 + kut90 and myPoint2 - kut90 form a triangle with
        ' the insertion point. The points 2 from ppp0_1, and 2 from ppp0_4 (20 out), give two side
        ' lines and a closing line at ppp0_4; no line joins ppp0_5 and ppp0_6.
        If int_I_BLOCK = 5 Then
            'EUROKUT
            myPoint2 = temp_d3 + FLIP_JIG_IB_ROTACIJA * kut90
            'ucvrscivac
            Dim ppp0_1 As Point3d
            Dim ppp0_2 As Point3d
            Dim ppp0_3 As Point3d
            Dim ppp0_4 As Point3d
            Dim ppp0_5 As Point3d
            Dim ppp0_6 As Point3d
            Dim ppp0_7 As Point3d
            Dim ppp0_8 As Point3d

            ppp0_1 = (PolarPoint(tocka_ubacaja, myPoint2 - kut180, 8))
            ppp0_2 = (PolarPoint(ppp0_1, myPoint2 + kut90, 6))
            ppp0_3 = (PolarPoint(ppp0_1, myPoint2 - kut90, 6))
            ppp0_4 = (PolarPoint(tocka_ubacaja, myPoint2 - kut180, 20))
            ppp0_5 = (PolarPoint(ppp0_1, myPoint2 + kut90, 2))
            ppp0_6 = (PolarPoint(ppp0_1, myPoint2 - kut90, 2))
            ppp0_7 = (PolarPoint(ppp0_4, myPoint2 + kut90, 2))
            ppp0_8 = (PolarPoint(ppp0_4, myPoint2 - kut90, 2))


            draw.Geometry.WorldLine(tocka_ubacaja, ppp0_2)
            draw.Geometry.WorldLine(tocka_ubacaja, ppp0_3)
            draw.Geometry.WorldLine(ppp0_2, ppp0_3)

            draw.Geometry.WorldLine(ppp0_5, ppp0_7)
            draw.Geometry.WorldLine(ppp0_6, ppp0_8)
            draw.Geometry.WorldLine(ppp0_7, ppp0_8)

        End If
        ' Symbol 6 draws a circle of radius 0.5 at the insertion point and a line from 0.5 to 2
        ' out along myPoint2 - kut180. Cross lines sit at 2 and 10 out, each with ends 3 along
        ' myPoint2 - kut90 and myPoint2 - kut270, and they are joined ppp0_3 to ppp0_7 and ppp0_4
        ' to ppp0_6. A line then runs from ppp0_5 to 1.5 beyond it, and a circle of radius 0.5
        ' sits 2 beyond it.
        If int_I_BLOCK = 6 Then
            'EUROKUT
            myPoint2 = temp_d3 + FLIP_JIG_IB_ROTACIJA * kut90
            'ucvrscivac
            Dim ppp0_1 As Point3d
            Dim ppp0_2 As Point3d
            Dim ppp0_3 As Point3d
            Dim ppp0_4 As Point3d
            Dim ppp0_5 As Point3d
            Dim ppp0_6 As Point3d
            Dim ppp0_7 As Point3d
            Dim ppp0_8 As Point3d
            Dim ppp0_9 As Point3d

            ppp0_1 = (PolarPoint(tocka_ubacaja, myPoint2 - kut180, 0.5))
            ppp0_2 = (PolarPoint(tocka_ubacaja, myPoint2 - kut180, 2))
            ppp0_3 = (PolarPoint(ppp0_2, myPoint2 - kut90, 3))
            ppp0_4 = (PolarPoint(ppp0_2, myPoint2 - kut270, 3))

            ppp0_5 = (PolarPoint(tocka_ubacaja, myPoint2 - kut180, 10))
            ppp0_6 = (PolarPoint(ppp0_5, myPoint2 - kut90, 3))
            ppp0_7 = (PolarPoint(ppp0_5, myPoint2 - kut270, 3))

            ppp0_8 = (PolarPoint(ppp0_5, myPoint2 - kut180, 1.5))
            ppp0_9 = (PolarPoint(ppp0_5, myPoint2 - kut180, 2))

            draw.Geometry.Circle(tocka_ubacaja, 0.5, Vector3d.ZAxis)

            draw.Geometry.WorldLine(ppp0_1, ppp0_2)
            draw.Geometry.WorldLine(ppp0_3, ppp0_4)
            draw.Geometry.WorldLine(ppp0_6, ppp0_7)

            draw.Geometry.WorldLine(ppp0_3, ppp0_7)
            draw.Geometry.WorldLine(ppp0_4, ppp0_6)
            draw.Geometry.WorldLine(ppp0_5, ppp0_8)

            draw.Geometry.Circle(ppp0_9, 0.5, Vector3d.ZAxis)

        End If


        ' Symbol 8 draws an outline 50 long from the insertion point along myPoint2 - kut0, with
        ' end lines between the points 7 along myPoint2 - kut90 and myPoint2 - kut270. At ppp0_2,
        ' 25 out, it adds a line between the points 6 along myPoint2 - kut180 and myPoint2 - kut0,
        ' nested arcs of radii 6 down to 1, and a circle of radius 7.
        If int_I_BLOCK = 8 Then
            myPoint2 = temp_d3 + FLIP_JIG_IB_ROTACIJA * kut90

            'PISOAR
            'ucvrscivac
            Dim ppp0_1 As Point3d
            Dim ppp0_2 As Point3d
            Dim ppp0_3 As Point3d
            Dim ppp0_4 As Point3d
            Dim ppp0_5 As Point3d
            Dim ppp0_6 As Point3d
            Dim ppp0_7 As Point3d


            ppp0_1 = (PolarPoint(tocka_ubacaja, myPoint2 - kut0, 50))
            ppp0_2 = (PolarPoint(tocka_ubacaja, myPoint2 - kut0, 25))
            ppp0_3 = (PolarPoint(tocka_ubacaja, myPoint2 - kut90, 7))
            ppp0_4 = (PolarPoint(tocka_ubacaja, myPoint2 - kut270, 7))

            ppp0_5 = (PolarPoint(ppp0_1, myPoint2 - kut90, 7))
            ppp0_6 = (PolarPoint(ppp0_1, myPoint2 - kut270, 7))


            draw.Geometry.WorldLine(ppp0_3, ppp0_4)
            draw.Geometry.WorldLine(ppp0_5, ppp0_6)
            draw.Geometry.WorldLine(ppp0_6, ppp0_4)
            draw.Geometry.WorldLine(ppp0_3, ppp0_5)

            'ovalni tank
            ppp0_5 = (PolarPoint(ppp0_2, myPoint2 - kut180, 6))
            ' ppp0_5, ppp0_6 and ppp0_7 are reused here: the outline is already drawn, so from
            ' this point they are redefined as the arc points around ppp0_2 for each radius.
            ppp0_6 = (PolarPoint(ppp0_2, myPoint2 - kut0, 6))
            ppp0_7 = (PolarPoint(ppp0_2, myPoint2 + kut90, 6))

            draw.Geometry.WorldLine(ppp0_5, ppp0_6)
            draw.Geometry.CircularArc(ppp0_5, ppp0_7, ppp0_6, ArcType.ArcSimple)

            'ovalni tank
            ppp0_5 = (PolarPoint(ppp0_2, myPoint2 - kut180, 5))
            ppp0_6 = (PolarPoint(ppp0_2, myPoint2 - kut0, 5))
            ppp0_7 = (PolarPoint(ppp0_2, myPoint2 + kut90, 5))
            draw.Geometry.CircularArc(ppp0_5, ppp0_7, ppp0_6, ArcType.ArcSimple)

            'ovalni tank
            ppp0_5 = (PolarPoint(ppp0_2, myPoint2 - kut180, 4))
            ppp0_6 = (PolarPoint(ppp0_2, myPoint2 - kut0, 4))
            ppp0_7 = (PolarPoint(ppp0_2, myPoint2 + kut90, 4))
            draw.Geometry.CircularArc(ppp0_5, ppp0_7, ppp0_6, ArcType.ArcSimple)

            'ovalni tank
            ppp0_5 = (PolarPoint(ppp0_2, myPoint2 - kut180, 3))
            ppp0_6 = (PolarPoint(ppp0_2, myPoint2 - kut0, 3))
            ppp0_7 = (PolarPoint(ppp0_2, myPoint2 + kut90, 3))
            draw.Geometry.CircularArc(ppp0_5, ppp0_7, ppp0_6, ArcType.ArcSimple)

            'ovalni tank
            ppp0_5 = (PolarPoint(ppp0_2, myPoint2 - kut180, 2))
            ppp0_6 = (PolarPoint(ppp0_2, myPoint2 - kut0, 2))
            ppp0_7 = (PolarPoint(ppp0_2, myPoint2 + kut90, 2))
            draw.Geometry.CircularArc(ppp0_5, ppp0_7, ppp0_6, ArcType.ArcSimple)

            'ovalni tank
            ppp0_5 = (PolarPoint(ppp0_2, myPoint2 - kut180, 1))
            ppp0_6 = (PolarPoint(ppp0_2, myPoint2 - kut0, 1))
            ppp0_7 = (PolarPoint(ppp0_2, myPoint2 + kut90, 1))
            draw.Geometry.CircularArc(ppp0_5, ppp0_7, ppp0_6, ArcType.ArcSimple)


            draw.Geometry.Circle(ppp0_2, 7, Vector3d.ZAxis)

        End If

        ' Symbol 9 takes n = BROJ_SANITARIJA_PUBLIC and draws an outline vel_y = (2 + 2n) * 9 + 9
        ' long and vel_x = 8 wide. Circles of radius velicina_vertikale follow along myPoint2: two
        ' marker circles at 9 and 18, then 2n circles in colour index 7 from 27 on. For n = 3,
        ' vel_y is 81 and six circles sit at 27 to 72; for n = 0, vel_y is 27 and no extra circles
        ' are drawn.
        If int_I_BLOCK = 9 Then
            myPoint2 = temp_d3 + FLIP_JIG_IB_ROTACIJA * kut90
            Dim vel_y As Double
            Dim vel_x As Double
            vel_y = (2 + BROJ_SANITARIJA_PUBLIC * 2) * 9 + 9
            vel_x = 2 * 4

            Dim ppp1b As Point3d
            Dim ppp2b As Point3d
            Dim ppp3b As Point3d
            Dim ppp4b As Point3d
            Dim ppp5b As Point3d
            Dim ppp10 As Point3d
            Dim ppp20 As Point3d
            Dim ppp31 As Point3d


            ' The outline ends are ppp2b/ppp3b at the insertion point and ppp4b/ppp5b at ppp1b,
            ' each vel_x / 2 = 4 along myPoint2 - kut90 and myPoint2 - kut270.
            ppp1b = (PolarPoint(tocka_ubacaja, myPoint2 - kut0, vel_y))
            ppp2b = (PolarPoint(tocka_ubacaja, myPoint2 - kut90, vel_x / 2))
            ppp3b = (PolarPoint(tocka_ubacaja, myPoint2 - kut270, vel_x / 2))
            ppp4b = (PolarPoint(ppp1b, myPoint2 - kut90, vel_x / 2))
            ppp5b = (PolarPoint(ppp1b, myPoint2 - kut270, vel_x / 2))


            draw.Geometry.WorldLine(ppp2b, ppp3b)
            draw.Geometry.WorldLine(ppp4b, ppp5b)
            draw.Geometry.WorldLine(ppp5b, ppp3b)
            draw.Geometry.WorldLine(ppp2b, ppp4b)

            'ppp10
            ppp10 = (PolarPoint(tocka_ubacaja, myPoint2, 9))
            CIR_C1.Center = ppp10
            CIR_C1.Radius = velicina_vertikale
            ' The two marker colours swap with the flip: FLIP_JIG_IB_ROTACIJA of 0 or 1 puts index
            ' 1 at 9 and index 4 at 18, and any other value does the reverse.
            If FLIP_JIG_IB_ROTACIJA = 0 Or FLIP_JIG_IB_ROTACIJA = 1 Then
                CIR_C1.ColorIndex = 1
            Else
                CIR_C1.ColorIndex = 4
            End If
            draw.Geometry.Draw(CIR_C1)

            'ppp20
            ppp20 = (PolarPoint(tocka_ubacaja, myPoint2, 9 + 9))
            CIR_C2.Center = ppp20
            CIR_C2.Radius = velicina_vertikale
            If FLIP_JIG_IB_ROTACIJA = 0 Or FLIP_JIG_IB_ROTACIJA = 1 Then
                CIR_C2.ColorIndex = 4
            Else
                CIR_C2.ColorIndex = 1
            End If
            draw.Geometry.Draw(CIR_C2)

            'ppp31
            For brojac As Integer = 0 To BROJ_SANITARIJA_PUBLIC * 2 - 1
                ' brojac runs from 0 to 2n - 1, so circle k sits at distance 27 + 9k.
                ppp31 = (PolarPoint(tocka_ubacaja, myPoint2, 9 + 9 + 9 + brojac * 9))
                CIR_C3.Center = ppp31
                CIR_C3.Radius = velicina_vertikale
                CIR_C3.ColorIndex = 7
                draw.Geometry.Draw(CIR_C3)
            Next

        End If

        ' Symbol 10 is a single text preview. On every redraw, the checked radio button copies the
        ' matching CIJEV_SUFIKS_PROFILA_SAN, _TEH or _HID value into the shared
        ' CIJEV_SUFIKS_PROFILA, and that value remains after the drag. The text angle is then
        ' built from temp_d3 and FLIP_JIG_IB_ROTACIJA.
        If int_I_BLOCK = 10 Then

            If mypalleteWD.RadioButton1.Checked = True Then ' PROFIL SANITARNA
                CIJEV_SUFIKS_PROFILA = CIJEV_SUFIKS_PROFILA_SAN
                myPoint2 = SAN_CUR_PROFIL
            End If
            If mypalleteWD.RadioButton2.Checked = True Then ' PROFIL TEHNOLOSKA
                CIJEV_SUFIKS_PROFILA = CIJEV_SUFIKS_PROFILA_TEH
                myPoint2 = TEH_CUR_PROFIL
            End If
            If mypalleteWD.RadioButton3.Checked = True Then ' PROFIL HIDRANTSKA
                CIJEV_SUFIKS_PROFILA = CIJEV_SUFIKS_PROFILA_HID
                myPoint2 = HID_CUR_PROFIL
            End If


            myPoint2 = temp_d3 + FLIP_JIG_IB_ROTACIJA * kut90
            ' An angle within KUT0005 of kut90 or kut270 is raised by KUT0005. For example, an
            ' angle just under kut90 ends just over it and takes the Else branch below, and one
            ' just under kut270 ends over it and takes the first branch.
            If myPoint2 < kut90 + KUT0005 And myPoint2 > kut90 - KUT0005 Then myPoint2 = myPoint2 + KUT0005
            If myPoint2 < kut270 + KUT0005 And myPoint2 > kut270 - KUT0005 Then myPoint2 = myPoint2 + KUT0005

            Dim Broj_okret As Integer = 2

            If (myPoint2 >= 0 And myPoint2 < kut90) Or (myPoint2 >= kut270 And myPoint2 < 6.29) Then Broj_okret = 1 '1 lijevo' 2 desno

            ' If lijevo
            If (myPoint2 >= 0 And myPoint2 < kut90) Or (myPoint2 >= kut270 And myPoint2 < 6.29) Then
                ' This branch covers angles from 0 up to kut90 and from kut270 up to 6.29, where
                ' the text rotation is myPoint2 itself. All other angles, including negative ones
                ' and those of 6.29 or more, take the Else branch.
                Dim hm_c1 As Double
                hm_c1 = 1

                'Osnovni tekst
                MELREMEXText1.Position = tocka_ubacaja
                ' Position and AlignmentPoint are both set to tocka_ubacaja, with left and bottom
                ' alignment, so the text is anchored at the insertion point.
                MELREMEXText1.HorizontalMode = TextHorizontalMode.TextLeft
                MELREMEXText1.VerticalMode = TextVerticalMode.TextBottom
                MELREMEXText1.AlignmentPoint = tocka_ubacaja
                MELREMEXText1.Rotation = myPoint2
                ' Height scales a base of 18 by TEKST_VEL_TEKSTA, so 0.5 gives 9;
                ' TEKST_SIRINA_TEKSTA is used directly as the width factor.
                MELREMEXText1.Height = 18 * TEKST_VEL_TEKSTA
                MELREMEXText1.WidthFactor = TEKST_SIRINA_TEKSTA
                MELREMEXText1.TextString = "tekst"
                MELREMEXText1.ColorIndex = 7
                draw.Geometry.Draw(MELREMEXText1)

            Else
                MELREMEXText1.Position = tocka_ubacaja
                MELREMEXText1.HorizontalMode = TextHorizontalMode.TextLeft
                MELREMEXText1.VerticalMode = TextVerticalMode.TextBottom
                MELREMEXText1.AlignmentPoint = tocka_ubacaja
                ' The rotation here is myPoint2 minus about pi, a half turn. For example, an angle
                ' of 2.0 gives a rotation of about -1.14.
                MELREMEXText1.Rotation = myPoint2 - 3.14159265
                MELREMEXText1.Height = 18 * TEKST_VEL_TEKSTA
                MELREMEXText1.WidthFactor = TEKST_SIRINA_TEKSTA
                MELREMEXText1.TextString = "tekst"
                MELREMEXText1.ColorIndex = 7
                draw.Geometry.Draw(MELREMEXText1)

            End If

        End If

        ' Returning True tells the platform that all geometry was drawn here, so no
        ' viewport-dependent drawing pass is requested.
        Return True
    End Function

End Class
