' Drives an interactive drag of a block reference in BricsCAD. The user picks points, and the
' block's position follows a point derived from each pick. Sampler reads the picked point and
' flattens it to Z = 0. Depending on the shared NAREDBA and strTocka values, it may replace the
' pick with a point from PolarPoint, placed in a direction based on ROTACIJA_OBJEKTA at a fixed
' distance. It then stores the result in lastmousePosition, and Update copies that value onto the
' block. Sampler also writes the shared identifikator: 1 when a new position is accepted, 0 when
' the prompt does not return OK.
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput

Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.Runtime

''' <summary>
''' An EntityJig whose jigged entity is treated as a BlockReference. Sampler and Update communicate
''' only through lastmousePosition, and Update uses whatever value Sampler last stored there.
''' </summary>
Public Class Class_jig
	Inherits EntityJig

	''' <summary>
	''' The entity passed here is the one that Update moves. Both properties convert it to
	''' BlockReference, so passing any other entity type makes those property reads fail with a cast
	''' error.
	''' </summary>
	Sub New(ent As Entity)
		MyBase.New(ent)
	End Sub
    ''' <summary>
    ''' The setter is empty, so any assignment is silently dropped. Reads always return the entity
    ''' held by the EntityJig base class.
    ''' </summary>
    Public Property jiggedBlockReference As BlockReference
        Get
            Return Me.Entity
        End Get
        Set(value As BlockReference)
        End Set
    End Property
    ''' <summary>
    ''' This reads the block's live position, which is the value set by the most recent Update.
    ''' Sampler compares against it to detect no movement, and assignments to it are ignored.
    ''' </summary>
    Public Property currentPosition() As Point3d
        Get
            Return Me.jiggedBlockReference.Position
        End Get
        Set(value As Point3d)
        End Set
    End Property
    ''' <summary>
    ''' This holds the position chosen by the last accepted Sample and is read by Update. It starts
    ''' at the origin. It is the raw pick only when no offset rule matched; otherwise it is the
    ''' offset point.
    ''' </summary>
    Private lastmousePosition As New Point3d
    ''' <summary>
    ''' Each call is one sample of the drag. It ends the jig with Cancel on a non-OK prompt, returns
    ''' NoChange when the derived point sits on the block's current position, and otherwise returns
    ''' OK after storing the point for Update.
    ''' </summary>
    Protected Overrides Function Sampler(prompts As JigPrompts) _
        As SamplerStatus
        'setup jig options
        Dim options As New JigPromptPointOptions("Tocka ubacaja :")
        ' Typed 3D coordinates are accepted. Their Z survives only in the fall-through case where
        ' no rule below replaces newPointE.
        options.UserInputControls = UserInputControls.Accept3dCoordinates
        Dim result As PromptPointResult = prompts.AcquirePoint(options)
        ' Escape or any other non-OK status leaves the block where the last Update put it. The
        ' shared identifikator is set to 0 here, while the accepted path further down sets it to
        ' 1.
        If result.Status <> PromptStatus.OK Then
            identifikator = 0
            Return SamplerStatus.Cancel
        Else
            ' newPointE starts as the raw pick, with its Z intact, and is the value used if
            ' nothing below overrides it. newPoint is the same pick with Z forced to 0, and every
            ' offset below is taken from newPoint.
            Dim newPointE As New Point3d
            newPointE = result.Value
            Dim newPoint As New Point3d(newPointE.X, newPointE.Y, 0)

            ' Each following If compares NAREDBA with different literals, so at most one block
            ' runs per sample. Inside a block, strTocka chooses the candidate: M uses the KUT0 +
            ' ROTACIJA_OBJEKTA direction, and G, B and O use the other directions. Any other
            ' strTocka value, or an unlisted NAREDBA, keeps the raw pick.
            If NAREDBA = "EV_ZASUN" Or NAREDBA = "EVO_ZASUN" Or NAREDBA = "OKRUGLI_ZASUN" Or NAREDBA = "OVALNI_ZASUN" Or NAREDBA = "PLOSNATI_ZASUN" Or NAREDBA = "LEPTIRASTI_ZATVARAC" Or NAREDBA = "NEPOVRATNI_VENTIL" Or NAREDBA = "POVRATNI_VENTIL" Or NAREDBA = "NADZEMNI_HIDRANT" Or NAREDBA = "PODZEMNI_HIDRANT" Then
                Dim tE As New Point3d
                ' Both candidates for this group of names sit at the same distance,
                ' 0.33999999999999997, on opposite directions KUT0 and KUT180 relative to
                ' ROTACIJA_OBJEKTA.
                tE = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim W As Point3d = tE
                Dim tEE As New Point3d
                tEE = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim WW As Point3d = tEE
                If strTocka = "M" Then newPointE = W
                If strTocka = "G" Then newPointE = WW
            End If
            ' ELEKTROSPOJNICA uses the same two-direction pattern at a shorter distance of
            ' 0.21999999999999997.
            If NAREDBA = "ELEKTROSPOJNICA" Then
                Dim tEo As New Point3d
                tEo = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.21999999999999997)
                Dim Wo As Point3d = tEo
                Dim tEEo As New Point3d
                tEEo = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.21999999999999997)
                Dim WWo As Point3d = tEEo
                If strTocka = "M" Then newPointE = Wo
                If strTocka = "G" Then newPointE = WWo
            End If
            ' For PE_LUK_45, the G candidate turns by KUT45 in addition to KUT180, so M and G are
            ' not on one line. The same holds for the KUT90 version in PE_LUK_90 below.
            If NAREDBA = "PE_LUK_45" Then
                Dim t5 As New Point3d
                t5 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3)
                Dim F5 As Point3d = t5
                Dim tE45 As New Point3d
                tE45 = PolarPoint(newPoint, KUT45 + KUT180 + ROTACIJA_OBJEKTA, 0.3)
                Dim WW45 As Point3d = tE45
                If strTocka = "M" Then newPointE = F5
                If strTocka = "G" Then newPointE = WW45
            End If
            If NAREDBA = "PE_LUK_90" Then
                Dim t10 As New Point3d
                t10 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3)
                Dim F10 As Point3d = t10
                Dim tE180 As New Point3d
                tE180 = PolarPoint(newPoint, KUT90 + KUT180 + ROTACIJA_OBJEKTA, 0.3)
                Dim WW180 As Point3d = tE180
                If strTocka = "M" Then newPointE = F10
                If strTocka = "G" Then newPointE = WW180
            End If
            If NAREDBA = "PE_REDUKCIJA" Then
                Dim t13 As New Point3d
                t13 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3)
                Dim F13 As Point3d = t13
                Dim tE313 As New Point3d
                tE313 = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.3)
                Dim WW313 As Point3d = tE313
                If strTocka = "M" Then newPointE = F13
                If strTocka = "G" Then newPointE = WW313
            End If
            ' PE_T_KOMAD adds a third candidate, B, in the KUT270 direction. It is chosen only
            ' when strTocka is B.
            If NAREDBA = "PE_T_KOMAD" Then
                Dim t34 As New Point3d
                t34 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3)
                Dim F34 As Point3d = t34
                Dim tE34 As New Point3d
                tE34 = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.3)
                Dim WW34 As Point3d = tE34
                Dim tE34B As New Point3d
                tE34B = PolarPoint(newPoint, KUT270 + ROTACIJA_OBJEKTA, 0.3)
                Dim WW34B As Point3d = tE34B
                If strTocka = "M" Then newPointE = F34
                If strTocka = "G" Then newPointE = WW34
                If strTocka = "B" Then newPointE = WW34B
            End If
            If NAREDBA = "PE_TULJAK" Then
                Dim t20 As New Point3d
                t20 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3)
                Dim F20 As Point3d = t20
                Dim tE20 As New Point3d
                tE20 = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.3)
                Dim WW20 As Point3d = tE20
                If strTocka = "M" Then newPointE = F20
                If strTocka = "G" Then newPointE = WW20
            End If
            If NAREDBA = "PE_TULJAK_S_PRIRUBNICOM" Then
                Dim t21 As New Point3d
                t21 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3)
                Dim F21 As Point3d = t21
                Dim tE21 As New Point3d
                tE21 = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.3)
                Dim WW21 As Point3d = tE21
                If strTocka = "M" Then newPointE = F21
                If strTocka = "G" Then newPointE = WW21
            End If
            ' PRIRUBNICA moves the block only 0.04 from the pick, in either direction.
            If NAREDBA = "PRIRUBNICA" Then
                Dim tE22 As New Point3d
                tE22 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.04)
                Dim W22 As Point3d = tE22
                Dim tE22B As New Point3d
                tE22B = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.04)
                Dim W22B As Point3d = tE22B
                If strTocka = "M" Then newPointE = W22
                If strTocka = "G" Then newPointE = W22B
            End If
            If NAREDBA = "ALK1" Then
                Dim t32 As New Point3d
                t32 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim F32 As Point3d = t32
                Dim tE32 As New Point3d
                tE32 = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim WW32 As Point3d = tE32
                If strTocka = "M" Then newPointE = F32
                If strTocka = "G" Then newPointE = WW32
            End If
            If NAREDBA = "F_KOMAD" Then
                Dim t38 As New Point3d
                t38 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim F38 As Point3d = t38
                Dim tE38 As New Point3d
                tE38 = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim WW38 As Point3d = tE38
                If strTocka = "M" Then newPointE = F38
                If strTocka = "G" Then newPointE = WW38
            End If
            If NAREDBA = "FF_KOMAD" Then
                Dim t37 As New Point3d
                t37 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim F37 As Point3d = t37
                Dim tE37 As New Point3d
                tE37 = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim WW37 As Point3d = tE37
                If strTocka = "M" Then newPointE = F37
                If strTocka = "G" Then newPointE = WW37
            End If
            ' The FFK variants keep M on the KUT0 direction and rotate G by an extra KUT11, KUT22,
            ' KUT30 or KUT45 on top of KUT180. All of them use distance 0.33999999999999997.
            If NAREDBA = "FFK_11_KOMAD" Then
                Dim t39 As New Point3d
                t39 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim F39 As Point3d = t39
                Dim tE39 As New Point3d
                tE39 = PolarPoint(newPoint, KUT180 + KUT11 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim WW39 As Point3d = tE39
                If strTocka = "M" Then newPointE = F39
                If strTocka = "G" Then newPointE = WW39
            End If
            If NAREDBA = "FFK_22_KOMAD" Then
                Dim t40 As New Point3d
                t40 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim F40 As Point3d = t40
                Dim tE40 As New Point3d
                tE40 = PolarPoint(newPoint, KUT180 + KUT22 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim WW40 As Point3d = tE40
                If strTocka = "M" Then newPointE = F40
                If strTocka = "G" Then newPointE = WW40
            End If
            If NAREDBA = "FFK_30_KOMAD" Then
                Dim t41 As New Point3d
                t41 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim F41 As Point3d = t41
                Dim tE41 As New Point3d
                tE41 = PolarPoint(newPoint, KUT180 + KUT30 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim WW41 As Point3d = tE41
                If strTocka = "M" Then newPointE = F41
                If strTocka = "G" Then newPointE = WW41
            End If
            If NAREDBA = "FFK_45_KOMAD" Then
                Dim t42 As New Point3d
                t42 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim F42 As Point3d = t42
                Dim tE42 As New Point3d
                tE42 = PolarPoint(newPoint, KUT180 + KUT45 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim WW42 As Point3d = tE42
                If strTocka = "M" Then newPointE = F42
                If strTocka = "G" Then newPointE = WW42
            End If
            If NAREDBA = "FFR_KOMAD" Then
                Dim t54 As New Point3d
                t54 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim F54 As Point3d = t54
                Dim tE54 As New Point3d
                tE54 = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim WW54 As Point3d = tE54
                If strTocka = "M" Then newPointE = F54
                If strTocka = "G" Then newPointE = WW54
            End If
            ' N_KOMAD has no KUT180 candidate. G uses KUT270 and B uses KUT90, the two directions
            ' perpendicular to M's in the rotated frame.
            If NAREDBA = "N_KOMAD" Then
                Dim t43 As New Point3d
                t43 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim F43 As Point3d = t43
                Dim t43G As New Point3d
                t43G = PolarPoint(newPoint, KUT270 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim t43B As New Point3d
                t43B = PolarPoint(newPoint, KUT90 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim A43 As Point3d = t43
                Dim W43G As Point3d = t43G
                Dim W43B As Point3d = t43B
                If strTocka = "M" Then newPointE = A43
                If strTocka = "G" Then newPointE = W43G
                If strTocka = "B" Then newPointE = W43B
            End If
            ' Q_KOMAD maps G to the KUT270 direction rather than KUT180.
            If NAREDBA = "Q_KOMAD" Then
                Dim t44 As New Point3d
                t44 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim F44 As Point3d = t44
                Dim t44B As New Point3d
                t44B = PolarPoint(newPoint, KUT270 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim W44B As Point3d = t44B
                If strTocka = "M" Then newPointE = F44
                If strTocka = "G" Then newPointE = W44B
            End If
            If NAREDBA = "T_KOMAD" Then
                Dim t45 As New Point3d
                t45 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim F45 As Point3d = t45
                Dim t45G As New Point3d
                t45G = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim W45G As Point3d = t45G
                Dim t45B As New Point3d
                t45B = PolarPoint(newPoint, KUT270 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim W45B As Point3d = t45B

                If strTocka = "M" Then newPointE = F45
                If strTocka = "G" Then newPointE = W45G
                If strTocka = "B" Then newPointE = W45B
            End If
            ' TT_KOMAD is the only rule with four candidates. O selects the KUT90 direction, and
            ' all four use distance 0.33999999999999997.
            If NAREDBA = "TT_KOMAD" Then
                Dim t46 As New Point3d
                t46 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim F46 As Point3d = t46
                Dim t46G As New Point3d
                t46G = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim W46G As Point3d = t46G
                Dim t46B As New Point3d
                t46B = PolarPoint(newPoint, KUT270 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim W46B As Point3d = t46B
                Dim t46O As New Point3d
                t46O = PolarPoint(newPoint, KUT90 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim W46O As Point3d = t46O
                If strTocka = "M" Then newPointE = F46
                If strTocka = "G" Then newPointE = W46G
                If strTocka = "B" Then newPointE = W46B
                If strTocka = "O" Then newPointE = W46O
            End If
            ' ALK2 uses distance 0.3559 for both candidates.
            If NAREDBA = "ALK2" Then
                Dim t52 As New Point3d
                t52 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3559)
                Dim F52 As Point3d = t52
                Dim tE52 As New Point3d
                tE52 = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.3559)
                Dim WW52 As Point3d = tE52
                If strTocka = "M" Then newPointE = F52
                If strTocka = "G" Then newPointE = WW52
            End If
            ' For example, with strTocka M and a pick at (10, 5, 2), newPoint is (10, 5, 0) and
            ' newPointE becomes PolarPoint((10, 5, 0), KUT0 + ROTACIJA_OBJEKTA, 0.5). With
            ' strTocka X, newPointE stays (10, 5, 2).
            If NAREDBA = "CIJEV" Then
                Dim t1 As New Point3d
                t1 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.5)
                Dim F1 As Point3d = t1
                Dim t2 As New Point3d
                t2 = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.5)
                Dim W2 As Point3d = t2
                If strTocka = "M" Then newPointE = F1
                If strTocka = "G" Then newPointE = W2
            End If
            ' E_KOMAD is asymmetric: M is placed at 0.3 and G at 0.33999999999999997.
            If NAREDBA = "E_KOMAD" Then
                Dim t15 As New Point3d
                t15 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3)
                Dim F15 As Point3d = t15
                Dim tE15 As New Point3d
                tE15 = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim WW15 As Point3d = tE15
                If strTocka = "M" Then newPointE = F15
                If strTocka = "G" Then newPointE = WW15
            End If
            ' MMA_KOMAD places M and G at 0.3 but B at 0.33999999999999997. MMB_KOMAD below uses
            ' 0.3 for all three.
            If NAREDBA = "MMA_KOMAD" Then
                Dim t7 As New Point3d
                t7 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3)
                Dim F7 As Point3d = t7
                Dim t4 As New Point3d
                t4 = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.3)
                Dim W4 As Point3d = t4
                Dim t6 As New Point3d
                t6 = PolarPoint(newPoint, KUT270 + ROTACIJA_OBJEKTA, 0.33999999999999997)
                Dim B6 As Point3d = t6
                If strTocka = "M" Then newPointE = F7
                If strTocka = "G" Then newPointE = W4
                If strTocka = "B" Then newPointE = B6
            End If
            If NAREDBA = "MMB_KOMAD" Then
                Dim t9 As New Point3d
                t9 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3)
                Dim F9 As Point3d = t9
                Dim t8 As New Point3d
                t8 = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.3)
                Dim W8 As Point3d = t8
                Dim t8B As New Point3d
                t8B = PolarPoint(newPoint, KUT270 + ROTACIJA_OBJEKTA, 0.3)
                Dim B8 As Point3d = t8B
                If strTocka = "M" Then newPointE = F9
                If strTocka = "G" Then newPointE = W8
                If strTocka = "B" Then newPointE = B8
            End If
            ' MMK_11_KOMAD uses the literal 0.34 for G and 0.3 for M. The MMK_22, MMK_30 and
            ' MMK_45 variants below use 0.3 for both.
            If NAREDBA = "MMK_11_KOMAD" Then
                Dim t23 As New Point3d
                t23 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3)
                Dim F23 As Point3d = t23
                Dim tE23 As New Point3d
                tE23 = PolarPoint(newPoint, KUT180 + KUT11 + ROTACIJA_OBJEKTA, 0.34)
                Dim WW23 As Point3d = tE23
                If strTocka = "M" Then newPointE = F23
                If strTocka = "G" Then newPointE = WW23
            End If
            If NAREDBA = "MMK_22_KOMAD" Then
                Dim t26 As New Point3d
                t26 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3)
                Dim F26 As Point3d = t26
                Dim tE26 As New Point3d
                tE26 = PolarPoint(newPoint, KUT180 + KUT22 + ROTACIJA_OBJEKTA, 0.3)
                Dim WW26 As Point3d = tE26
                If strTocka = "M" Then newPointE = F26
                If strTocka = "G" Then newPointE = WW26
            End If
            If NAREDBA = "MMK_30_KOMAD" Then
                Dim t29 As New Point3d
                t29 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3)
                Dim F29 As Point3d = t29
                Dim tE29 As New Point3d
                tE29 = PolarPoint(newPoint, KUT180 + KUT30 + ROTACIJA_OBJEKTA, 0.3)
                Dim WW29 As Point3d = tE29
                If strTocka = "M" Then newPointE = F29
                If strTocka = "G" Then newPointE = WW29
            End If
            If NAREDBA = "MMK_45_KOMAD" Then
                Dim t47 As New Point3d
                t47 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3)
                Dim F47 As Point3d = t47
                Dim tE47 As New Point3d
                tE47 = PolarPoint(newPoint, KUT180 + KUT45 + ROTACIJA_OBJEKTA, 0.3)
                Dim WW47 As Point3d = tE47
                If strTocka = "M" Then newPointE = F47
                If strTocka = "G" Then newPointE = WW47
            End If
            ' MMQ_KOMAD follows the Q_KOMAD direction pattern, with G on KUT270, but at distance
            ' 0.3.
            If NAREDBA = "MMQ_KOMAD" Then
                Dim t50 As New Point3d
                t50 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3)
                Dim F50 As Point3d = t50
                Dim t50B As New Point3d
                t50B = PolarPoint(newPoint, KUT270 + ROTACIJA_OBJEKTA, 0.3)
                Dim W50B As Point3d = t50B
                If strTocka = "M" Then newPointE = F50
                If strTocka = "G" Then newPointE = W50B
            End If
            If NAREDBA = "MMR_KOMAD" Then
                Dim t55 As New Point3d
                t55 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3)
                Dim F55 As Point3d = t55
                Dim tE55 As New Point3d
                tE55 = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.3)
                Dim WW55 As Point3d = tE55
                If strTocka = "M" Then newPointE = F55
                If strTocka = "G" Then newPointE = WW55
            End If
            If NAREDBA = "U_KOMAD" Then
                Dim t10 As New Point3d
                t10 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.3)
                Dim F10 As Point3d = t10
                Dim tE10 As New Point3d
                tE10 = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.3)
                Dim WW10 As Point3d = tE10
                If strTocka = "M" Then newPointE = F10
                If strTocka = "G" Then newPointE = WW10
            End If
            ' UEM_KOMAD has unequal distances: 0.075 on the M side and 0.11499999999999999 on the
            ' G side.
            If NAREDBA = "UEM_KOMAD" Then
                Dim UEM1 As New Point3d
                UEM1 = PolarPoint(newPoint, KUT0 + ROTACIJA_OBJEKTA, 0.075)
                Dim B1 As Point3d = UEM1

                Dim UEM2 As New Point3d
                UEM2 = PolarPoint(newPoint, KUT180 + ROTACIJA_OBJEKTA, 0.11499999999999999)
                Dim W2 As Point3d = UEM2
                If strTocka = "M" Then newPointE = B1
                If strTocka = "G" Then newPointE = W2
            End If

            ' The candidate is compared with the block's position from the last Update. For
            ' example, current (3, 4, 0) and candidate (3.00005, 4, 0) are 0.00005 apart, which is
            ' within 0.0001, so NoChange is returned and Update is not called for this sample.
            Dim CP As Point3d = Me.currentPosition
            ' The same 0.0001 is used for both point and vector equality, so the choice of
            ' overload argument order has no effect.
            Dim tol As Tolerance = New Tolerance(0.0001, 0.0001)
            If newPointE.IsEqualTo(CP, tol) = True Then
                Return SamplerStatus.NoChange
            Else
                ' This stores the point that Update will apply and records 1 in the shared
                ' identifikator, so the caller sees that an accepted position exists.
                lastmousePosition = newPointE
                identifikator = 1
                Return SamplerStatus.OK
            End If
        End If
	End Function
	''' <summary>
	''' The jig framework calls this after Sampler returns OK. It moves the block to the stored
	''' point and returns True so the entity is redrawn.
	''' </summary>
	Protected Overrides Function Update() As Boolean
		Me.jiggedBlockReference.Position = Me.lastmousePosition
		Return True
	End Function
End Class
