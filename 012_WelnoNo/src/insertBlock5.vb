Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.Runtime
Imports Bricscad.Runtime
Imports Bricscad.EditorInput


''' <summary>
''' Jig that drags a fitting block reference. It moves the insertion point from the picked point to
''' the connection end chosen on the palette, using offsets keyed by PROFIL_PUBLIC and by the
''' fitting selected through the palette buttons.
''' </summary>
Public Class insertBlock5
    Inherits EntityJig

    ''' <summary>
    ''' Shifted point of the last accepted sample. It stays at the origin until Sampler first
    ''' returns OK.
    ''' </summary>
    Private lastmousePosition As Point3d = New Point3d()

    ''' <summary>
    ''' ent has to be a BlockReference. jiggedBlockReference converts Entity to that type on every
    ''' read, and any other entity type would throw there.
    ''' </summary>
    Public Sub New(ByVal ent As Entity)
        ' The base class keeps this entity, and jiggedBlockReference returns that same object.
        ' Setting Position through the property in Update therefore moves the entity that the jig
        ' is drawing.
        MyBase.New(ent)
    End Sub

    ''' <summary>
    ''' Update and currentPosition both reach the block through this getter. Entity is a reference
    ''' type, so the getter returns the base class's own object and not a copy, and a Position set
    ''' through it changes what is dragged.
    ''' </summary>
    Public Property jiggedBlockReference() As BlockReference
        Get
            ' The conversion from Entity to BlockReference happens implicitly here, which Visual
            ' Basic allows only when Option Strict is off for this file.
            Return Entity
        End Get
        Set(ByVal value As BlockReference)
        End Set
    End Property
    ''' <summary>
    ''' Reads the live block position, which only Update changes. Sampler compares against it to
    ''' decide NoChange.
    ''' </summary>
    Public Property currentPosition() As Point3d
        Get
            ' The value comes from the block itself, so it changes only after an OK sample has run
            ' Update. Between OK samples it keeps the last accepted point, and that lets Sampler
            ' see that a shifted cursor has not moved far enough to need a redraw.
            Return jiggedBlockReference.Position
        End Get
        Set(ByVal value As Point3d)
        End Set
    End Property

    ''' <summary>
    ''' Reads the cursor point, passes it through every active fitting section in source order, and
    ''' reports OK only when the final point differs from the block's position.
    ''' </summary>
    Protected Overrides Function Sampler(prompts As JigPrompts) As SamplerStatus

        ' A new options object is built on every call, so the prompt text and input controls are
        ' set again each time the framework samples instead of being carried over from the
        ' previous call.
        Dim ui = New JigPromptPointOptions("Tocka ubacaja :")

        ' Negative numeric input is not accepted at this prompt.
        ui.UserInputControls = UserInputControls.NoNegativeResponseAccepted
        ' The jig framework calls Sampler again and again while the cursor moves, and each call
        ' reads exactly one point. The result carries both the point and a status, and only the
        ' status decides whether the rest of the method runs.
        Dim res = prompts.AcquirePoint(ui)

        ' Any status other than OK ends the jig with Cancel and resets identifikator to 0, so
        ' code that reads identifikator afterwards sees 0 whenever no point was taken.
        If Not (res.Status = PromptStatus.OK) Then
            identifikator = 0
            ' Returning Cancel keeps Update from running for this sample, so the block stays at
            ' the last point an OK sample moved it to.
            Return SamplerStatus.Cancel
        End If

        ' TOCKA_ARRAY_1 starts as the raw cursor point and is reassigned in place by each active
        ' section; later sections read the reassigned value.
        Dim TOCKA_ARRAY_1 = New Point3d()
        ' Every section below reads and writes this one variable. On entry to a section it still
        ' holds the cursor point only if no earlier active section reassigned it.
        TOCKA_ARRAY_1 = res.Value


        ' These offsets start at 0.0 and are overwritten only by a matching profile case. A
        ' PROFIL_PUBLIC value that matches no case in a section keeps what an earlier section in
        ' this call assigned, or 0.0 if none did; with 0.0 the Z shifts below leave the point
        ' where it is.
        Dim iZLAz_DY_V As Double = 0.0
        ' All four offsets are local to this call, so nothing from the previous sample carries
        ' over. Each new sample starts again from 0.0 and the current PROFIL_PUBLIC.
        Dim iZLAz_DY_H As Double = 0.0
        ' iZLAz_GRANE_V and iZLAz_GRANE_H are read only in the Button34 section and in the
        ' Button35, Button44, Button40 and Button45 sections. Every other section either sets them
        ' to 0.0 or leaves them alone, and uses only the two iZLAz_DY values.
        Dim iZLAz_GRANE_V As Double = 0.0
        Dim iZLAz_GRANE_H As Double = 0.0

        ' One variable per candidate end. Ends not computed in this sample keep the default
        ' Point3d, and only the one picked by a radio button is ever copied back into
        ' TOCKA_ARRAY_1.
        Dim TOCKA_ARRAY_1_VRH_1, TOCKA_ARRAY_1_VRH_2, TOCKA_ARRAY_1_VRH_1_V1, TOCKA_ARRAY_1_VRH_2_V1, TOCKA_ARRAY_1_VRH_3_V1, TOCKA_ARRAY_1_VRH_1_V2, TOCKA_ARRAY_1_VRH_2_V2, TOCKA_ARRAY_1_VRH_3_V2 As Point3d
        ' Each section has its own set of end variables, so no end computed in one section can be
        ' picked up by another. The only value passed between sections is TOCKA_ARRAY_1. Within a
        ' section, every variable here is assigned before it is read.
        Dim TOCKA_ARRAY_1_VRH_1_L901_1, TOCKA_ARRAY_1_VRH_2_L901_2, TOCKA_ARRAY_1_VRH_1_L901_3, TOCKA_ARRAY_1_VRH_2_L901_4, TOCKA_ARRAY_1_VRH_1_L901_1_V1, TOCKA_ARRAY_1_VRH_2_L901_2_V1, TOCKA_ARRAY_1_VRH_1_L901_3_V1, TOCKA_ARRAY_1_VRH_2_L901_4_V1 As Point3d
        Dim TOCKA_ARRAY_1_VRH_1_RV_1, TOCKA_ARRAY_1_VRH_2_RV_2, TOCKA_ARRAY_1_VRH_1_RV_1_V1, TOCKA_ARRAY_1_VRH_2_RV_2_V1 As Point3d
        Dim TOCKA_ARRAY_1_VRH_1_RD_1, TOCKA_ARRAY_1_VRH_2_RD_2, TOCKA_ARRAY_1_VRH_1_RD_1_V1, TOCKA_ARRAY_1_VRH_2_RD_2_V1 As Point3d
        Dim TOCKA_ARRAY_1_VRH_1_DL_1, TOCKA_ARRAY_1_VRH_2_DL_2, TOCKA_ARRAY_1_VRH_1_DL_3, TOCKA_ARRAY_1_VRH_2_DL_4, TOCKA_ARRAY_1_VRH_1_DL_1_V1, TOCKA_ARRAY_1_VRH_2_DL_2_V1, TOCKA_ARRAY_1_VRH_1_DL_3_V1, TOCKA_ARRAY_1_VRH_2_DL_4_V1 As Point3d
        Dim TOCKA_ARRAY_1_VRH_1_RC_1, TOCKA_ARRAY_1_VRH_2_RC_2, TOCKA_ARRAY_1_VRH_3_RC_3, TOCKA_ARRAY_1_VRH_1_RC_1_v2, TOCKA_ARRAY_1_VRH_2_RC_2_v2, TOCKA_ARRAY_1_VRH_3_RC_3_v2 As Point3d
        Dim TOCKA_ARRAY_1_VRH_1_RC_1_V1, TOCKA_ARRAY_1_VRH_2_RC_2_V1, TOCKA_ARRAY_1_VRH_3_RC_3_V1, TOCKA_ARRAY_1_VRH_4_RC_4_V1 As Point3d
        Dim TOCKA_ARRAY_1_VRH_1_DRC_1, TOCKA_ARRAY_1_VRH_2_DRC_2, TOCKA_ARRAY_1_VRH_3_DRC_3, TOCKA_ARRAY_1_VRH_4_DRC_4 As Point3d
        Dim TOCKA_ARRAY_1_VRH_1_DRC_1_V1, TOCKA_ARRAY_1_VRH_3_DRC_3_V1, TOCKA_ARRAY_1_VRH_2_DRC_2_V1, TOCKA_ARRAY_1_VRH_4_DRC_4_V1, TOCKA_ARRAY_2_VRH_5_DRC_5_V1, TOCKA_ARRAY_2_VRH_6_DRC_6_V1 As Point3d
        Dim TOCKA_ARRAY_1_VRH_1_R9011, TOCKA_ARRAY_1_VRH_2_R9012, TOCKA_ARRAY_1_VRH_3_R9013, TOCKA_ARRAY_1_VRH_1_R9014, TOCKA_ARRAY_1_VRH_2_R9015, TOCKA_ARRAY_1_VRH_3_R9016 As Point3d
        Dim TOCKA_ARRAY_1_VRH_2_R9012_V1, TOCKA_ARRAY_1_VRH_1_R9011_V1, TOCKA_ARRAY_1_VRH_3_R9013_V1, TOCKA_ARRAY_1_VRH_2_R9014_V1, TOCKA_ARRAY_1_VRH_1_R9015_V1, TOCKA_ARRAY_2_VRH_3_R9016_V1 As Point3d
        Dim TOCKA_ARRAY_1_VRH_1_DR90_1, TOCKA_ARRAY_1_VRH_2_DR90_2, TOCKA_ARRAY_1_VRH_3_DR90_3, TOCKA_ARRAY_1_VRH_4_DR90_4 As Point3d
        Dim TOCKA_ARRAY_1_VRH_1_DR90_1_V1, TOCKA_ARRAY_1_VRH_2_DR90_2_V1, TOCKA_ARRAY_1_VRH_3_DR90_3_V1, TOCKA_ARRAY_1_VRH_4_DR90_4_V1 As Point3d
        Dim TOCKA_ARRAY_1_VRH_1_RLu_1, TOCKA_ARRAY_1_VRH_2_RLu_2, TOCKA_ARRAY_1_VRH_1_RLu_1_v2, TOCKA_ARRAY_1_VRH_2_RLu_2_v2 As Point3d
        Dim TOCKA_ARRAY_1_VRH_1_RLu_1_V1, TOCKA_ARRAY_1_VRH_2_RLu_2_V1, TOCKA_ARRAY_1_VRH_2_RLu_1_V1, TOCKA_ARRAY_1_VRH_1_RLu_2_V1 As Point3d
        Dim TOCKA_ARRAY_1_VRH_1_S1, TOCKA_ARRAY_1_VRH_1_S2, TOCKA_ARRAY_1_VRH_2_S2, TOCKA_ARRAY_1_VRH_1_S3, TOCKA_ARRAY_1_VRH_2_S3 As Point3d
        Dim TOCKA_ARRAY_1_VRH_1_S4, TOCKA_ARRAY_1_VRH_2_S4, TOCKA_ARRAY_1_VRH_1_S5, TOCKA_ARRAY_1_VRH_2_S5, TOCKA_ARRAY_1_VRH_3_S5 As Point3d


        ' Each fitting section runs only while its palette button has UseVisualStyleBackColor set
        ' to False; that button state is the only selector this code tests. The sections are
        ' separate If blocks, not ElseIf, so if more than one button is in that state the shifts
        ' compound: each section starts from the point the previous one left in TOCKA_ARRAY_1.
        If Not (mypalleteWD.Button34.UseVisualStyleBackColor = True) Then
            ' PROFIL_PUBLIC is compared as an exact string, so a value with extra spaces or a
            ' different spelling matches none of the eight cases. The cases are separate Ifs with
            ' distinct literals, so at most one of them fires in this section.
            If (PROFIL_PUBLIC = "32") Then
                ' For profile "32", end 1 of the KUT_H layout lies 7.66 along KUT_H and end 2 lies
                ' 3.66 away. The vertical layout uses 7.66 straight up, 2.59 down and then 2.59
                ' along for one orientation, and 5.42 up and then 5.42 along for the other.
                iZLAz_DY_V = 7.66
                iZLAz_DY_H = 3.66
                iZLAz_GRANE_V = 2.59
                iZLAz_GRANE_H = 5.42
            End If
            ' A two-number PROFIL_PUBLIC such as "110/50" matches none of these eight cases. Since
            ' this is the first section, the offsets then stay at 0.0, and every distance passed
            ' to PolarPoint or added to Z below is 0.0.
            If (PROFIL_PUBLIC = "50") Then
                iZLAz_DY_V = 9.09
                iZLAz_DY_H = 4.41
                iZLAz_GRANE_V = 3.12
                iZLAz_GRANE_H = 6.42
            End If
            If (PROFIL_PUBLIC = "75") Then
                iZLAz_DY_V = 10.74
                iZLAz_DY_H = 5.3
                iZLAz_GRANE_V = 3.75
                iZLAz_GRANE_H = 7.59
            End If
            If (PROFIL_PUBLIC = "110") Then
                iZLAz_DY_V = 12.73
                iZLAz_DY_H = 6.4
                iZLAz_GRANE_V = 4.53
                iZLAz_GRANE_H = 9
            End If
            If (PROFIL_PUBLIC = "125") Then
                iZLAz_DY_V = 14.46
                iZLAz_DY_H = 7.28
                iZLAz_GRANE_V = 5.15
                iZLAz_GRANE_H = 10.23
            End If
            If (PROFIL_PUBLIC = "160") Then
                iZLAz_DY_V = 18.51
                iZLAz_DY_H = 9.31
                iZLAz_GRANE_V = 6.59
                iZLAz_GRANE_H = 13.09
            End If
            If (PROFIL_PUBLIC = "200") Then
                iZLAz_DY_V = 23.14
                iZLAz_DY_H = 11.64
                iZLAz_GRANE_V = 8.23
                iZLAz_GRANE_H = 16.36
            End If
            If (PROFIL_PUBLIC = "250") Then
                iZLAz_DY_V = 28.93
                iZLAz_DY_H = 14.55
                iZLAz_GRANE_V = 10.29
                iZLAz_GRANE_H = 20.45
            End If


            ' CheckBox1 selects the layout built on KUT_H and CheckBox2 the layout built on KUT_V
            ' and Z offsets. Both are plain If blocks, so with both checked the CheckBox2 step
            ' starts from the point the CheckBox1 step already moved.
            If mypalleteWD.CheckBox1.Checked Then
                ' Any IME_OBJEKTA_3D other than "Luk_451" takes the Else path. So while this
                ' section is active and CheckBox1 is checked, the mirrored geometry is applied
                ' whatever name is set.
                If (IME_OBJEKTA_3D = "Luk_451") Then
                    ' Every candidate end is computed from the same TOCKA_ARRAY_1 before any radio
                    ' test reassigns it. An end computed after the reassignment would be measured
                    ' from the wrong base. With no matching radio button checked, the point stays
                    ' at the cursor.
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, iZLAz_DY_V)
                    ' For profile "110" this end lies 12.73 along KUT_H from TOCKA_ARRAY_1 as it
                    ' stood when the section began.
                    TOCKA_ARRAY_1_VRH_1 = point1
                    ' The direction is KUT_H reversed by kut180 and turned by kut45. The Else path
                    ' turns it by kut45 the other way, and that is the only difference between the
                    ' two orientations. For "110" this end is 6.4 away in either orientation.
                    Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut45 - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2 = point2
                    ' These are independent Ifs. With neither button checked the point is
                    ' untouched. If both report Checked, RadioButton12 is tested last and its end
                    ' is the one kept. The same holds for RadioButton13 and RadioButton14 in the
                    ' sections that test them.
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2
                Else
                    ' End 1 uses the same distance along KUT_H as in the other orientation, so it
                    ' does not depend on which name is set. For "110" it is 12.73 in both paths.
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1 = point1
                    Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H + kut45 - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2 = point2
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2
                End If


            End If
            If mypalleteWD.CheckBox2.Checked Then
                ' IME_OBJEKTA_3D_2 is a separate variable from IME_OBJEKTA_3D. The horizontal and
                ' vertical layouts can therefore choose their orientations independently in the
                ' same sample.
                If (IME_OBJEKTA_3D_2 = "V1_Luk_451") Then
                    ' For example, with profile "110" and a picked Z of 0.0, this end sits at Z
                    ' 12.73.
                    TOCKA_ARRAY_1_VRH_1_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z + iZLAz_DY_V)
                    ' VRH_2_V1 is an intermediate, not an end. The second end is found in two
                    ' steps: down by iZLAz_GRANE_V, then the same distance along KUT_V - kut180
                    ' from that lowered point. For "110": 4.53 down, then 4.53 along that
                    ' direction.
                    TOCKA_ARRAY_1_VRH_2_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z - iZLAz_GRANE_V)
                    Dim point As Point3d = PolarPoint(TOCKA_ARRAY_1_VRH_2_V1, KUT_V - kut180, iZLAz_GRANE_V)
                    TOCKA_ARRAY_1_VRH_3_V1 = point
                    ' RadioButton12 takes VRH_3_V1, the point reached after the drop and the move
                    ' along KUT_V - kut180. The lowered intermediate VRH_2_V1 is never offered.
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_V1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_3_V1
                Else
                    ' The other orientation goes up by iZLAz_GRANE_H and then the same distance
                    ' along KUT_V. For "110" that is 9 up and 9 along KUT_V. The third point is
                    ' measured from the unshifted point, not from VRH_1_V2.
                    TOCKA_ARRAY_1_VRH_1_V2 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z + iZLAz_GRANE_H)
                    Dim point As Point3d = PolarPoint(TOCKA_ARRAY_1_VRH_1_V2, KUT_V, iZLAz_GRANE_H)
                    TOCKA_ARRAY_1_VRH_2_V2 = point
                    ' This third end uses iZLAz_DY_H, not iZLAz_GRANE_H. For "110" it lies 6.4
                    ' along KUT_V - kut180 at the picked height. VRH_1_V2 is used only as the
                    ' raised base for VRH_2_V2 and is not offered by any radio button.
                    Dim point_ As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_V - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_3_V2 = point_
                    ' In this orientation RadioButton11 gives, for "110", the point 9 up and 9
                    ' along KUT_V. The "V1_Luk_451" orientation gives 12.73 straight up instead.
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_V2
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_3_V2
                End If
            End If
        End If


        ' 90-degree bend. The iZLAz_GRANE values are set to 0.0 but not read in this section; the
        ' assignment still replaces anything an earlier section left.
        If Not (mypalleteWD.Button39.UseVisualStyleBackColor = True) Then
            ' For "110" the ends of this bend lie 15.95 and 9.63 from the picked point, more than
            ' the 12.73 and 6.4 of the Button34 table. If Button34 was also active, these
            ' assignments replace its values before this section's geometry runs.
            If (PROFIL_PUBLIC = "32") Then
                iZLAz_DY_V = 8.6
                iZLAz_DY_H = 4.6
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "50") Then
                iZLAz_DY_V = 10.55
                iZLAz_DY_H = 5.88
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "75") Then
                iZLAz_DY_V = 12.94
                iZLAz_DY_H = 7.5
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "110") Then
                iZLAz_DY_V = 15.95
                iZLAz_DY_H = 9.63
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "125") Then
                iZLAz_DY_V = 18.13
                iZLAz_DY_H = 10.94
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "160") Then
                iZLAz_DY_V = 23.2
                iZLAz_DY_H = 14
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "200") Then
                iZLAz_DY_V = 29.0
                iZLAz_DY_H = 17.5
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "250") Then
                iZLAz_DY_V = 36.25
                iZLAz_DY_H = 21.88
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If

            If mypalleteWD.CheckBox1.Checked Then
                ' As in the Button34 section, any name other than "Luk_901" falls through to the
                ' Else path and its mirrored geometry.
                If (IME_OBJEKTA_3D = "Luk_901") Then
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_L901_1 = point1
                    ' The second end uses kut90 where the 45 bend used kut45. With profile "110"
                    ' the two ends lie 15.95 and 9.63 from the picked point.
                    Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut90 - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_L901_2 = point2
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_L901_1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_L901_2
                Else
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_L901_3 = point1
                    ' The Else path adds kut90 where the first path subtracts it, which reflects
                    ' the second end across the KUT_H direction while end 1 stays where it was.
                    Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H + kut90 - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_L901_4 = point2
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_L901_3
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_L901_4
                End If
            End If

            If mypalleteWD.CheckBox2.Checked Then
                ' The two vertical orientations swap roles. Here end 1 goes straight up by
                ' iZLAz_DY_V and end 2 goes along KUT_V - kut180; in the else path end 1 goes
                ' along KUT_V and end 2 straight down.
                If (IME_OBJEKTA_3D_2 = "V1_Luk_901") Then
                    ' For "110", end 1 is Z + 15.95 and end 2 lies 9.63 along KUT_V - kut180 at
                    ' the picked height.
                    TOCKA_ARRAY_1_VRH_1_L901_1_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z + iZLAz_DY_V)
                    Dim point As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_V - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_L901_2_V1 = point
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_L901_1_V1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_L901_2_V1
                Else
                    ' For "110", end 1 here lies 15.95 along KUT_V and end 2 is Z - 9.63, straight
                    ' down from the picked point.
                    Dim point As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_V, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_L901_3_V1 = point
                    TOCKA_ARRAY_1_VRH_2_L901_4_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z - iZLAz_DY_H)
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_L901_3_V1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_L901_4_V1
                End If
            End If
        End If



        ' Both ends of this fitting lie on one axis, the second along KUT_H - kut180 with no side
        ' angle. Only "Revizija" and "V1_Revizija" are handled, so there is no mirrored path.
        If Not (mypalleteWD.Button36.UseVisualStyleBackColor = True) Then
            ' From "110" upward the values differ from the Button39 table by at most 0.01: for
            ' "110" the back end is 9.62 here against 9.63 there, and for "125" the front end is
            ' 18.12 against 18.13. For "32" to "75" both distances are smaller here, for example
            ' 7.1 and 3.1 against 8.6 and 4.6 for "32".
            If (PROFIL_PUBLIC = "32") Then
                iZLAz_DY_V = 7.1
                iZLAz_DY_H = 3.1
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "50") Then
                iZLAz_DY_V = 8.86
                iZLAz_DY_H = 4.19
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "75") Then
                iZLAz_DY_V = 11.06
                iZLAz_DY_H = 5.62
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "110") Then
                iZLAz_DY_V = 15.95
                iZLAz_DY_H = 9.62
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "125") Then
                iZLAz_DY_V = 18.12
                iZLAz_DY_H = 10.94
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "160") Then
                iZLAz_DY_V = 23.2
                iZLAz_DY_H = 14
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "200") Then
                iZLAz_DY_V = 29.0
                iZLAz_DY_H = 17.5
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "250") Then
                iZLAz_DY_V = 36.25
                iZLAz_DY_H = 21.87
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If mypalleteWD.CheckBox1.Checked Then
                ' There is no Else, so a name other than "Revizija" leaves TOCKA_ARRAY_1 as this
                ' section found it. In the bend sections, by contrast, every other name takes the
                ' mirrored path.
                If (IME_OBJEKTA_3D = "Revizija") Then
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_RV_1 = point1
                    ' For profile "110" the ends lie 15.95 ahead and 9.62 back along KUT_H.
                    Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_RV_2 = point2
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_RV_1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_RV_2
                End If
            End If

            If mypalleteWD.CheckBox2.Checked Then
                If (IME_OBJEKTA_3D_2 = "V1_Revizija") Then
                    ' Both ends sit on the vertical through the picked point. For "110" they are Z
                    ' + 15.95 and Z - 9.62, and X and Y stay as picked.
                    TOCKA_ARRAY_1_VRH_1_RV_1_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z + iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_2_RV_2_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z - iZLAz_DY_H)
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_RV_1_V1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_RV_2_V1
                End If
            End If
        End If


        ' Reductions use two-number profile names such as "110/50". A single-number profile
        ' matches none of these cases, so the offsets keep their earlier or 0.0 values. Some pairs
        ' share iZLAz_DY_V, for example "110/50" and "110/75" both use 10.45; only iZLAz_DY_H
        ' differs.
        If Not (mypalleteWD.Button41.UseVisualStyleBackColor = True) Then
            ' Nine reduction profiles are listed. "110/50" and "110/75" also key the branch tables
            ' further down, where they set different values. Each section's own table is assigned
            ' before that section's geometry, so those later values cannot reach this section.
            If (PROFIL_PUBLIC = "40/32") Then
                iZLAz_DY_V = 6.03
                iZLAz_DY_H = 1.5
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "50/40") Then
                iZLAz_DY_V = 6.36
                iZLAz_DY_H = 1.62
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "75/50") Then
                iZLAz_DY_V = 7.31
                iZLAz_DY_H = 1.69
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "110/50") Then
                iZLAz_DY_V = 10.45
                iZLAz_DY_H = 3.37
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "110/75") Then
                iZLAz_DY_V = 10.45
                iZLAz_DY_H = 3.75
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "125/110") Then
                iZLAz_DY_V = 11.88
                iZLAz_DY_H = 4.12
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "160/110") Then
                iZLAz_DY_V = 15.2
                iZLAz_DY_H = 4.12
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "160/125") Then
                iZLAz_DY_V = 15.2
                iZLAz_DY_H = 4.69
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "200/160") Then
                iZLAz_DY_V = 19.0
                iZLAz_DY_H = 6.0
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If

            If mypalleteWD.CheckBox1.Checked Then
                If (IME_OBJEKTA_3D = "Redukcija") Then
                    ' For "110/50" the ends lie 10.45 along KUT_H and 3.37 back along KUT_H -
                    ' kut180, both at the picked height.
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_RD_1 = point1
                    Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_RD_2 = point2
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_RD_1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_RD_2
                End If
            End If

            If mypalleteWD.CheckBox2.Checked Then
                If (IME_OBJEKTA_3D_2 = "V1_Redukcija") Then
                    ' For "40/32" the ends are Z + 6.03 and Z - 1.5, directly above and below the
                    ' picked point.
                    TOCKA_ARRAY_1_VRH_1_RD_1_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z + iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_2_RD_2_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z - iZLAz_DY_H)
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_RD_1_V1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_RD_2_V1
                End If
            End If
        End If

        ' The second end uses kut90 here, as in the 90-degree bend, with larger offsets. For "110"
        ' the ends lie 26.26 and 19.93 from the picked point.
        If Not (mypalleteWD.Button42.UseVisualStyleBackColor = True) Then
            ' These offsets are the largest of the single-number tables. For "250" the ends lie
            ' 59.67 and 45.3 from the picked point, against 36.25 and 21.88 in the Button39 table.
            If (PROFIL_PUBLIC = "32") Then
                iZLAz_DY_V = 15.67
                iZLAz_DY_H = 11.67
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "50") Then
                iZLAz_DY_V = 18.63
                iZLAz_DY_H = 13.95
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "75") Then
                iZLAz_DY_V = 22.09
                iZLAz_DY_H = 16.65
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "110") Then
                iZLAz_DY_V = 26.26
                iZLAz_DY_H = 19.93
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "125") Then
                iZLAz_DY_V = 29.84
                iZLAz_DY_H = 22.65
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "160") Then
                iZLAz_DY_V = 38.19
                iZLAz_DY_H = 28.99
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "200") Then
                iZLAz_DY_V = 47.74
                iZLAz_DY_H = 36.24
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "250") Then
                iZLAz_DY_V = 59.67
                iZLAz_DY_H = 45.3
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If

            If mypalleteWD.CheckBox1.Checked Then
                ' Any other name takes the Else path, which reflects the second end by adding
                ' kut90 instead of subtracting it. End 1 is the same in both paths.
                If (IME_OBJEKTA_3D = "DLuk_451") Then
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_DL_1 = point1
                    Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut90 - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_DL_2 = point2
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_DL_1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_DL_2
                Else
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_DL_3 = point1
                    Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H + kut90 - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_DL_4 = point2
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_DL_3
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_DL_4
                End If
            End If

            If mypalleteWD.CheckBox2.Checked Then
                If (IME_OBJEKTA_3D_2 = "V1_DLuk_451") Then
                    ' For "110", end 1 is Z + 26.26 and end 2 lies 19.93 along KUT_V - kut180 at
                    ' the picked height.
                    TOCKA_ARRAY_1_VRH_1_DL_1_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z + iZLAz_DY_V)
                    Dim point As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_V - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_DL_2_V1 = point
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_DL_1_V1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_DL_2_V1
                Else
                    ' For "110", end 1 lies 26.26 along KUT_V and end 2 is Z - 19.93, straight
                    ' down.
                    Dim point As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_V, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_DL_3_V1 = point
                    TOCKA_ARRAY_1_VRH_2_DL_4_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z - iZLAz_DY_H)
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_DL_3_V1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_DL_4_V1
                End If
            End If
        End If

        ' Single branch with three ends. RadioButton13 selects the branch end at iZLAz_GRANE_V,
        ' measured along KUT_H - kut45 - kut180 here and with kut45 added in the else path.
        ' iZLAz_GRANE_H is used only by the vertical layout.
        If Not (mypalleteWD.Button35.UseVisualStyleBackColor = True) Then
            ' Eighteen profiles are listed: eight with equal numbers, such as "110/110", and ten
            ' with unequal numbers, such as "110/50". The Button44, Button40, Button45 and
            ' Button43 tables use the same eighteen keys with their own values. A single-number
            ' PROFIL_PUBLIC matches none of them.
            If (PROFIL_PUBLIC = "32/32") Then
                iZLAz_DY_V = 6.49
                iZLAz_DY_H = 5.36
                iZLAz_GRANE_V = 5.02
                iZLAz_GRANE_H = 3.55
            End If
            If (PROFIL_PUBLIC = "50/50") Then
                iZLAz_DY_V = 7.48
                iZLAz_DY_H = 7.72
                iZLAz_GRANE_V = 6.64
                iZLAz_GRANE_H = 4.7
            End If
            If (PROFIL_PUBLIC = "75/75") Then
                iZLAz_DY_V = 8.56
                iZLAz_DY_H = 10.93
                iZLAz_GRANE_V = 10.63
                iZLAz_GRANE_H = 7.52
            End If
            If (PROFIL_PUBLIC = "110/110") Then
                iZLAz_DY_V = 11.82
                iZLAz_DY_H = 17.4
                iZLAz_GRANE_V = 15.7
                iZLAz_GRANE_H = 11.1
            End If
            If (PROFIL_PUBLIC = "125/125") Then
                iZLAz_DY_V = 13.43
                iZLAz_DY_H = 19.78
                iZLAz_GRANE_V = 17.84
                iZLAz_GRANE_H = 12.62
            End If
            If (PROFIL_PUBLIC = "160/160") Then
                iZLAz_DY_V = 17.19
                iZLAz_DY_H = 25.31
                iZLAz_GRANE_V = 22.84
                iZLAz_GRANE_H = 16.15
            End If
            If (PROFIL_PUBLIC = "200/200") Then
                iZLAz_DY_V = 21.49
                iZLAz_DY_H = 31.64
                iZLAz_GRANE_V = 28.55
                iZLAz_GRANE_H = 20.18
            End If
            If (PROFIL_PUBLIC = "250/250") Then
                iZLAz_DY_V = 26.86
                iZLAz_DY_H = 39.55
                iZLAz_GRANE_V = 35.69
                iZLAz_GRANE_H = 25.23
            End If
            If (PROFIL_PUBLIC = "50/32") Then
                iZLAz_DY_V = 6.46
                iZLAz_DY_H = 6.45
                iZLAz_GRANE_V = 6.3
                iZLAz_GRANE_H = 4.45
            End If
            If (PROFIL_PUBLIC = "75/50") Then
                iZLAz_DY_V = 7.18
                iZLAz_DY_H = 9.16
                iZLAz_GRANE_V = 8.41
                iZLAz_GRANE_H = 5.95
            End If
            If (PROFIL_PUBLIC = "110/50") Then
                iZLAz_DY_V = 8.57
                iZLAz_DY_H = 13.16
                iZLAz_GRANE_V = 10.88
                iZLAz_GRANE_H = 7.7
            End If
            If (PROFIL_PUBLIC = "110/75") Then
                iZLAz_DY_V = 9.94
                iZLAz_DY_H = 14.93
                iZLAz_GRANE_V = 12.17
                iZLAz_GRANE_H = 8.6
            End If
            If (PROFIL_PUBLIC = "125/75") Then
                iZLAz_DY_V = 10.62
                iZLAz_DY_H = 16.24
                iZLAz_GRANE_V = 14.17
                iZLAz_GRANE_H = 10.02
            End If
            If (PROFIL_PUBLIC = "125/110") Then
                iZLAz_DY_V = 12.49
                iZLAz_DY_H = 18.72
                iZLAz_GRANE_V = 16.76
                iZLAz_GRANE_H = 11.85
            End If
            If (PROFIL_PUBLIC = "160/110") Then
                iZLAz_DY_V = 14.07
                iZLAz_DY_H = 21.78
                iZLAz_GRANE_V = 19.24
                iZLAz_GRANE_H = 13.6
            End If
            If (PROFIL_PUBLIC = "160/125") Then
                iZLAz_DY_V = 15.0
                iZLAz_DY_H = 22.84
                iZLAz_GRANE_V = 20.32
                iZLAz_GRANE_H = 14.37
            End If
            If (PROFIL_PUBLIC = "200/160") Then
                iZLAz_DY_V = 18.99
                iZLAz_DY_H = 28.81
                iZLAz_GRANE_V = 25.66
                iZLAz_GRANE_H = 18.15
            End If
            If (PROFIL_PUBLIC = "250/200") Then
                iZLAz_DY_V = 23.74
                iZLAz_DY_H = 36.02
                iZLAz_GRANE_V = 32.08
                iZLAz_GRANE_H = 22.68
            End If

            If mypalleteWD.CheckBox1.Checked Then
                If (IME_OBJEKTA_3D = "Racva_451") Then
                    ' All three ends are measured from the same TOCKA_ARRAY_1 before any radio
                    ' test reassigns it, so choosing the branch end does not move ends 1 and 2.
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_RC_1 = point1
                    Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_RC_2 = point2
                    ' For "110/110" the ends lie 11.82 along KUT_H, 17.4 back along KUT_H -
                    ' kut180, and 15.7 on the branch.
                    Dim point3 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut45 - kut180, iZLAz_GRANE_V)
                    TOCKA_ARRAY_1_VRH_3_RC_3 = point3
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_RC_1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_RC_2
                    If mypalleteWD.RadioButton13.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_3_RC_3
                Else
                    ' Only the branch end changes between the two orientations. Ends 1 and 2 are
                    ' the same in both paths, for "50/50" 7.48 along KUT_H and 7.72 back.
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_RC_1_v2 = point1
                    Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_RC_2_v2 = point2
                    ' For "50/32" this branch end lies 6.3 from the picked point, the same
                    ' distance as in the other orientation but on the other side.
                    Dim point3 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H + kut45 - kut180, iZLAz_GRANE_V)
                    TOCKA_ARRAY_1_VRH_3_RC_3_v2 = point3
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_RC_1_v2
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_RC_2_v2
                    If mypalleteWD.RadioButton13.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_3_RC_3_v2
                End If
            End If

            If mypalleteWD.CheckBox2.Checked Then
                ' The vertical variant matches only the exact name "V1_Racva_45". There is no else
                ' path, so any other IME_OBJEKTA_3D_2 leaves the point without a vertical shift in
                ' this section.
                If (IME_OBJEKTA_3D_2 = "V1_Racva_45") Then
                    TOCKA_ARRAY_1_VRH_1_RC_1_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z + iZLAz_DY_V)
                    ' VRH_2_RC_2_V1 is never offered to the user. It is only the lowered base from
                    ' which VRH_4 is measured, and RadioButton12 takes VRH_3 instead. For
                    ' "110/110": end 1 at Z + 11.82, end 2 at Z - 17.4, branch end 11.1 down and
                    ' then 11.1 along KUT_V - kut180.
                    TOCKA_ARRAY_1_VRH_2_RC_2_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z - iZLAz_GRANE_H)
                    ' VRH_3 drops by iZLAz_DY_H, the full second-end distance, while VRH_2 drops
                    ' only by iZLAz_GRANE_H. For "50/50" that is 7.72 against 4.7.
                    TOCKA_ARRAY_1_VRH_3_RC_3_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z - iZLAz_DY_H)
                    ' The branch end keeps VRH_2's lowered Z and then moves by the same
                    ' iZLAz_GRANE_H along KUT_V - kut180, so the two legs of the path are equal.
                    ' For "75/75" each leg is 7.52.
                    Dim point As Point3d = PolarPoint(TOCKA_ARRAY_1_VRH_2_RC_2_V1, KUT_V - kut180, iZLAz_GRANE_H)
                    TOCKA_ARRAY_1_VRH_4_RC_4_V1 = point
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_RC_1_V1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_3_RC_3_V1
                    If mypalleteWD.RadioButton13.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_4_RC_4_V1
                End If
            End If

        End If

        ' This table repeats the Button35 values entry for entry. The two are separate literals,
        ' so a changed dimension has to be entered in both.
        If Not (mypalleteWD.Button44.UseVisualStyleBackColor = True) Then
            If (PROFIL_PUBLIC = "32/32") Then
                iZLAz_DY_V = 6.49
                iZLAz_DY_H = 5.36
                iZLAz_GRANE_V = 5.02
                iZLAz_GRANE_H = 3.55
            End If
            If (PROFIL_PUBLIC = "50/50") Then
                iZLAz_DY_V = 7.48
                iZLAz_DY_H = 7.72
                iZLAz_GRANE_V = 6.64
                iZLAz_GRANE_H = 4.7
            End If
            If (PROFIL_PUBLIC = "75/75") Then
                iZLAz_DY_V = 8.56
                iZLAz_DY_H = 10.93
                iZLAz_GRANE_V = 10.63
                iZLAz_GRANE_H = 7.52
            End If
            If (PROFIL_PUBLIC = "110/110") Then
                iZLAz_DY_V = 11.82
                iZLAz_DY_H = 17.4
                iZLAz_GRANE_V = 15.7
                iZLAz_GRANE_H = 11.1
            End If
            If (PROFIL_PUBLIC = "125/125") Then
                iZLAz_DY_V = 13.43
                iZLAz_DY_H = 19.78
                iZLAz_GRANE_V = 17.84
                iZLAz_GRANE_H = 12.62
            End If
            If (PROFIL_PUBLIC = "160/160") Then
                iZLAz_DY_V = 17.19
                iZLAz_DY_H = 25.31
                iZLAz_GRANE_V = 22.84
                iZLAz_GRANE_H = 16.15
            End If
            If (PROFIL_PUBLIC = "200/200") Then
                iZLAz_DY_V = 21.49
                iZLAz_DY_H = 31.64
                iZLAz_GRANE_V = 28.55
                iZLAz_GRANE_H = 20.18
            End If
            If (PROFIL_PUBLIC = "250/250") Then
                iZLAz_DY_V = 26.86
                iZLAz_DY_H = 39.55
                iZLAz_GRANE_V = 35.69
                iZLAz_GRANE_H = 25.23
            End If
            If (PROFIL_PUBLIC = "50/32") Then
                iZLAz_DY_V = 6.46
                iZLAz_DY_H = 6.45
                iZLAz_GRANE_V = 6.3
                iZLAz_GRANE_H = 4.45
            End If
            If (PROFIL_PUBLIC = "75/50") Then
                iZLAz_DY_V = 7.18
                iZLAz_DY_H = 9.16
                iZLAz_GRANE_V = 8.41
                iZLAz_GRANE_H = 5.95
            End If
            If (PROFIL_PUBLIC = "110/50") Then
                iZLAz_DY_V = 8.57
                iZLAz_DY_H = 13.16
                iZLAz_GRANE_V = 10.88
                iZLAz_GRANE_H = 7.7
            End If
            If (PROFIL_PUBLIC = "110/75") Then
                iZLAz_DY_V = 9.94
                iZLAz_DY_H = 14.93
                iZLAz_GRANE_V = 12.17
                iZLAz_GRANE_H = 8.6
            End If
            If (PROFIL_PUBLIC = "125/75") Then
                iZLAz_DY_V = 10.62
                iZLAz_DY_H = 16.24
                iZLAz_GRANE_V = 14.17
                iZLAz_GRANE_H = 10.02
            End If
            If (PROFIL_PUBLIC = "125/110") Then
                iZLAz_DY_V = 12.49
                iZLAz_DY_H = 18.72
                iZLAz_GRANE_V = 16.76
                iZLAz_GRANE_H = 11.85
            End If
            If (PROFIL_PUBLIC = "160/110") Then
                iZLAz_DY_V = 14.07
                iZLAz_DY_H = 21.78
                iZLAz_GRANE_V = 19.24
                iZLAz_GRANE_H = 13.6
            End If
            If (PROFIL_PUBLIC = "160/125") Then
                iZLAz_DY_V = 15.0
                iZLAz_DY_H = 22.84
                iZLAz_GRANE_V = 20.32
                iZLAz_GRANE_H = 14.37
            End If
            If (PROFIL_PUBLIC = "200/160") Then
                iZLAz_DY_V = 18.99
                iZLAz_DY_H = 28.81
                iZLAz_GRANE_V = 25.66
                iZLAz_GRANE_H = 18.15
            End If
            If (PROFIL_PUBLIC = "250/200") Then
                iZLAz_DY_V = 23.74
                iZLAz_DY_H = 36.02
                iZLAz_GRANE_V = 32.08
                iZLAz_GRANE_H = 22.68
            End If
            ' Both branch ends lie at the same distance iZLAz_GRANE_V on either side, with kut45
            ' subtracted for RadioButton13 and added for RadioButton14. There is no else path, so
            ' only the exact name "DRacva_45" is shifted.
            If mypalleteWD.CheckBox1.Checked Then
                If (IME_OBJEKTA_3D = "DRacva_45") Then
                    ' For "110/110", end 1 lies 11.82 along KUT_H and end 2 lies 17.4 back. Each
                    ' branch end lies 15.7 from the picked point, one on each side of the reversed
                    ' KUT_H direction.
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_DRC_1 = point1
                    Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_DRC_2 = point2
                    Dim point3 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut45 - kut180, iZLAz_GRANE_V)
                    TOCKA_ARRAY_1_VRH_3_DRC_3 = point3
                    Dim point4 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H + kut45 - kut180, iZLAz_GRANE_V)
                    TOCKA_ARRAY_1_VRH_4_DRC_4 = point4
                    ' Four independent tests. RadioButton14 is tested last, so if several report
                    ' Checked, its end is the one kept.
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_DRC_1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_DRC_2
                    If mypalleteWD.RadioButton13.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_3_DRC_3
                    If mypalleteWD.RadioButton14.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_4_DRC_4
                End If
            End If

            If mypalleteWD.CheckBox2.Checked Then
                If (IME_OBJEKTA_3D_2 = "V1_DRacva_45") Then
                    ' For "110/110", end 1 is Z + 11.82 and end 2, computed two lines on, is Z -
                    ' 17.4.
                    TOCKA_ARRAY_1_VRH_1_DRC_1_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z + iZLAz_DY_V)
                    ' VRH_3 is only a base. It drops by iZLAz_GRANE_H, and VRH_4 is measured from
                    ' it along KUT_V - kut180.
                    TOCKA_ARRAY_1_VRH_3_DRC_3_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z - iZLAz_GRANE_H)
                    TOCKA_ARRAY_1_VRH_2_DRC_2_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z - iZLAz_DY_H)
                    Dim point As Point3d = PolarPoint(TOCKA_ARRAY_1_VRH_3_DRC_3_V1, KUT_V - kut180, iZLAz_GRANE_H)
                    TOCKA_ARRAY_1_VRH_4_DRC_4_V1 = point
                    ' VRH_5 is computed exactly as VRH_3, so both branch ends start from the same
                    ' lowered point. For "110/110" that point is Z - 11.1, and from there the ends
                    ' go 11.1 along KUT_V - kut180 and 11.1 along KUT_V.
                    TOCKA_ARRAY_2_VRH_5_DRC_5_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z - iZLAz_GRANE_H)
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_2_VRH_5_DRC_5_V1, KUT_V, iZLAz_GRANE_H)
                    TOCKA_ARRAY_2_VRH_6_DRC_6_V1 = point1
                    ' RadioButton12 takes the straight-down end VRH_2, and RadioButton13 and
                    ' RadioButton14 take the two branch ends. The bases VRH_3 and VRH_5 are never
                    ' offered.
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_DRC_1_V1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_DRC_2_V1
                    If mypalleteWD.RadioButton13.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_4_DRC_4_V1
                    If mypalleteWD.RadioButton14.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_2_VRH_6_DRC_6_V1
                End If
            End If
        End If


        ' For this branch iZLAz_GRANE_V is the distance to the side end; iZLAz_GRANE_H stays 0.0
        ' and is not read below.
        If Not (mypalleteWD.Button40.UseVisualStyleBackColor = True) Then
            ' For the equal-number keys from "110/110" up, the side distance equals the back
            ' distance, for example 9.62 and 9.62. For the smaller and unequal keys they differ,
            ' for example 4.6 and 3.1 for "32/32".
            If (PROFIL_PUBLIC = "32/32") Then
                iZLAz_DY_V = 7.1
                iZLAz_DY_H = 3.1
                iZLAz_GRANE_V = 4.6
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "50/50") Then
                iZLAz_DY_V = 8.86
                iZLAz_DY_H = 4.19
                iZLAz_GRANE_V = 5.87
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "75/75") Then
                iZLAz_DY_V = 11.06
                iZLAz_DY_H = 5.62
                iZLAz_GRANE_V = 7.5
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "110/110") Then
                iZLAz_DY_V = 15.95
                iZLAz_DY_H = 9.62
                iZLAz_GRANE_V = 9.62
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "125/125") Then
                iZLAz_DY_V = 18.13
                iZLAz_DY_H = 10.94
                iZLAz_GRANE_V = 10.94
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "160/160") Then
                iZLAz_DY_V = 23.2
                iZLAz_DY_H = 14.0
                iZLAz_GRANE_V = 14.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "200/200") Then
                iZLAz_DY_V = 29.0
                iZLAz_DY_H = 17.5
                iZLAz_GRANE_V = 17.5
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "250/250") Then
                iZLAz_DY_V = 36.25
                iZLAz_DY_H = 21.87
                iZLAz_GRANE_V = 21.87
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "50/32") Then
                iZLAz_DY_V = 7.96
                iZLAz_DY_H = 3.29
                iZLAz_GRANE_V = 5.5
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "75/50") Then
                iZLAz_DY_V = 9.81
                iZLAz_DY_H = 4.37
                iZLAz_GRANE_V = 7.12
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "110/50") Then
                iZLAz_DY_V = 12.95
                iZLAz_DY_H = 6.62
                iZLAz_GRANE_V = 8.87
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "110/75") Then
                iZLAz_DY_V = 14.2
                iZLAz_DY_H = 7.87
                iZLAz_GRANE_V = 9.25
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "125/75") Then
                iZLAz_DY_V = 15.63
                iZLAz_DY_H = 8.44
                iZLAz_GRANE_V = 10.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "125/110") Then
                iZLAz_DY_V = 17.38
                iZLAz_DY_H = 10.19
                iZLAz_GRANE_V = 10.37
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "160/110") Then
                iZLAz_DY_V = 20.7
                iZLAz_DY_H = 11.5
                iZLAz_GRANE_V = 12.12
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "160/125") Then
                iZLAz_DY_V = 21.45
                iZLAz_DY_H = 12.25
                iZLAz_GRANE_V = 12.69
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "200/160") Then
                iZLAz_DY_V = 27.0
                iZLAz_DY_H = 15.5
                iZLAz_GRANE_V = 16.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "250/200") Then
                iZLAz_DY_V = 33.75
                iZLAz_DY_H = 19.37
                iZLAz_GRANE_V = 20.0
                iZLAz_GRANE_H = 0.0
            End If
            If mypalleteWD.CheckBox1.Checked Then
                ' For "32/32" the ends lie 7.1 along KUT_H, 3.1 back along KUT_H - kut180 and 4.6
                ' to the side.
                If (IME_OBJEKTA_3D = "Racva_901") Then
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_R9011 = point1
                    Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_R9012 = point2
                    ' The side end uses kut90, so for "110/110" it lies 9.62 from the picked
                    ' point, the same as the back end.
                    Dim point3 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut90 - kut180, iZLAz_GRANE_V)
                    TOCKA_ARRAY_1_VRH_3_R9013 = point3
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_R9011
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_R9012
                    If mypalleteWD.RadioButton13.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_3_R9013
                Else
                    ' Any other name takes this path. Only the side end changes, with kut90 added
                    ' instead of subtracted, and ends 1 and 2 are the same as in the first path.
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_R9014 = point1
                    Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_R9015 = point2
                    Dim point3 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H + kut90 - kut180, iZLAz_GRANE_V)
                    TOCKA_ARRAY_1_VRH_3_R9016 = point3
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_R9014
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_R9015
                    If mypalleteWD.RadioButton13.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_3_R9016
                End If
            End If

            If mypalleteWD.CheckBox2.Checked Then
                If (IME_OBJEKTA_3D_2 = "V1_Racva_901") Then
                    ' Here the variable names run opposite to the radio buttons: RadioButton11
                    ' takes VRH_2 (raised by iZLAz_DY_V) and RadioButton12 takes VRH_1 (lowered by
                    ' iZLAz_DY_H). For "110/110" that is Z + 15.95 and Z - 9.62.
                    TOCKA_ARRAY_1_VRH_2_R9012_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z + iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_R9011_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z - iZLAz_DY_H)
                    ' The branch end here stays at the picked height and lies iZLAz_GRANE_V along
                    ' KUT_V - kut180, without the two-step drop of the Button35 vertical layout.
                    ' For "50/32" it is 5.5 away.
                    Dim point As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_V - kut180, iZLAz_GRANE_V)
                    TOCKA_ARRAY_1_VRH_3_R9013_V1 = point
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_R9012_V1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_R9011_V1
                    If mypalleteWD.RadioButton13.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_3_R9013_V1
                Else
                    ' Other orientation: end 1 along KUT_V by iZLAz_DY_V, end 2 along KUT_V -
                    ' kut180 by iZLAz_DY_H, and the branch straight down by iZLAz_GRANE_V. For
                    ' "110/110" that is 15.95, 9.62 and 9.62.
                    Dim point As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_V, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_2_R9014_V1 = point
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_V - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_1_R9015_V1 = point1
                    ' The straight-down branch end is stored under the TOCKA_ARRAY_2 name, and
                    ' RadioButton13 reads it by that name. For "110/50" it is Z - 8.87.
                    TOCKA_ARRAY_2_VRH_3_R9016_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z - iZLAz_GRANE_V)
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_R9014_V1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_R9015_V1
                    If mypalleteWD.RadioButton13.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_2_VRH_3_R9016_V1
                End If
            End If
        End If


        ' This table repeats the Button40 values entry for entry. A changed dimension has to be
        ' entered in both places.
        If Not (mypalleteWD.Button45.UseVisualStyleBackColor = True) Then
            If (PROFIL_PUBLIC = "32/32") Then
                iZLAz_DY_V = 7.1
                iZLAz_DY_H = 3.1
                iZLAz_GRANE_V = 4.6
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "50/50") Then
                iZLAz_DY_V = 8.86
                iZLAz_DY_H = 4.19
                iZLAz_GRANE_V = 5.87
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "75/75") Then
                iZLAz_DY_V = 11.06
                iZLAz_DY_H = 5.62
                iZLAz_GRANE_V = 7.5
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "110/110") Then
                iZLAz_DY_V = 15.95
                iZLAz_DY_H = 9.62
                iZLAz_GRANE_V = 9.62
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "125/125") Then
                iZLAz_DY_V = 18.13
                iZLAz_DY_H = 10.94
                iZLAz_GRANE_V = 10.94
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "160/160") Then
                iZLAz_DY_V = 23.2
                iZLAz_DY_H = 14.0
                iZLAz_GRANE_V = 14.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "200/200") Then
                iZLAz_DY_V = 29.0
                iZLAz_DY_H = 17.5
                iZLAz_GRANE_V = 17.5
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "250/250") Then
                iZLAz_DY_V = 36.25
                iZLAz_DY_H = 21.87
                iZLAz_GRANE_V = 21.87
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "50/32") Then
                iZLAz_DY_V = 7.96
                iZLAz_DY_H = 3.29
                iZLAz_GRANE_V = 5.5
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "75/50") Then
                iZLAz_DY_V = 9.81
                iZLAz_DY_H = 4.37
                iZLAz_GRANE_V = 7.12
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "110/50") Then
                iZLAz_DY_V = 12.95
                iZLAz_DY_H = 6.62
                iZLAz_GRANE_V = 8.87
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "110/75") Then
                iZLAz_DY_V = 14.2
                iZLAz_DY_H = 7.87
                iZLAz_GRANE_V = 9.25
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "125/75") Then
                iZLAz_DY_V = 15.63
                iZLAz_DY_H = 8.44
                iZLAz_GRANE_V = 10.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "125/110") Then
                iZLAz_DY_V = 17.38
                iZLAz_DY_H = 10.19
                iZLAz_GRANE_V = 10.37
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "160/110") Then
                iZLAz_DY_V = 20.7
                iZLAz_DY_H = 11.5
                iZLAz_GRANE_V = 12.12
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "160/125") Then
                iZLAz_DY_V = 21.45
                iZLAz_DY_H = 12.25
                iZLAz_GRANE_V = 12.69
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "200/160") Then
                iZLAz_DY_V = 27.0
                iZLAz_DY_H = 15.5
                iZLAz_GRANE_V = 16.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "250/200") Then
                iZLAz_DY_V = 33.75
                iZLAz_DY_H = 19.37
                iZLAz_GRANE_V = 20.0
                iZLAz_GRANE_H = 0.0
            End If
            If mypalleteWD.CheckBox1.Checked Then
                ' Both side ends lie iZLAz_GRANE_V from the picked point, kut90 subtracted for
                ' RadioButton13 and added for RadioButton14. For "110/110" each is 9.62 away.
                If (IME_OBJEKTA_3D = "DRacva_90") Then
                    ' For "50/32", end 1 lies 7.96 along KUT_H, end 2 lies 3.29 back, and each
                    ' side end lies 5.5 away.
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_DR90_1 = point1
                    Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_DR90_2 = point2
                    Dim point3 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut90 - kut180, iZLAz_GRANE_V)
                    TOCKA_ARRAY_1_VRH_3_DR90_3 = point3
                    Dim point4 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H + kut90 - kut180, iZLAz_GRANE_V)
                    TOCKA_ARRAY_1_VRH_4_DR90_4 = point4
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_DR90_1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_DR90_2
                    If mypalleteWD.RadioButton13.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_3_DR90_3
                    If mypalleteWD.RadioButton14.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_4_DR90_4
                End If
            End If

            If mypalleteWD.CheckBox2.Checked Then
                If (IME_OBJEKTA_3D_2 = "V1_DRacva_90") Then
                    ' For "110/110", end 1 is Z + 15.95 and end 2 is Z - 9.62, the same pair as
                    ' the Revizija vertical ends for profile "110".
                    TOCKA_ARRAY_1_VRH_1_DR90_1_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z + iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_2_DR90_2_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z - iZLAz_DY_H)
                    ' Unlike the 45 double branch, the side ends here start from the unshifted
                    ' point, with no drop in Z, and go opposite ways along KUT_V - kut180 and
                    ' KUT_V.
                    Dim point As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_V - kut180, iZLAz_GRANE_V)
                    TOCKA_ARRAY_1_VRH_3_DR90_3_V1 = point
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_V, iZLAz_GRANE_V)
                    TOCKA_ARRAY_1_VRH_4_DR90_4_V1 = point1
                    ' RadioButton13 and RadioButton14 take side ends at the picked height, each
                    ' 9.62 away for "110/110", in opposite directions.
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_DR90_1_V1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_DR90_2_V1
                    If mypalleteWD.RadioButton13.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_3_DR90_3_V1
                    If mypalleteWD.RadioButton14.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_4_DR90_4_V1
                End If
            End If
        End If


        ' Same geometry as the 90-degree bend but keyed by two-number profiles. iZLAz_GRANE values
        ' are 0.0 and unused here.
        If Not (mypalleteWD.Button43.UseVisualStyleBackColor = True) Then
            ' For "32/32" the ends lie 14.71 and 11.22 from the picked point, against 8.6 and 4.6
            ' for "32" in the Button39 table. The keys here are the two-number strings, so a
            ' single-number PROFIL_PUBLIC leaves this section with whatever an earlier section
            ' assigned, or 0.0.
            If (PROFIL_PUBLIC = "32/32") Then
                iZLAz_DY_V = 14.71
                iZLAz_DY_H = 11.22
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "50/50") Then
                iZLAz_DY_V = 17.43
                iZLAz_DY_H = 13.32
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "75/75") Then
                iZLAz_DY_V = 21.91
                iZLAz_DY_H = 17.1
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "110/110") Then
                iZLAz_DY_V = 29.34
                iZLAz_DY_H = 21.64
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "125/125") Then
                iZLAz_DY_V = 33.34
                iZLAz_DY_H = 24.59
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "160/160") Then
                iZLAz_DY_V = 42.67
                iZLAz_DY_H = 31.48
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "200/200") Then
                iZLAz_DY_V = 53.34
                iZLAz_DY_H = 39.35
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "250/250") Then
                iZLAz_DY_V = 66.67
                iZLAz_DY_H = 49.19
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "50/32") Then
                iZLAz_DY_V = 15.58
                iZLAz_DY_H = 12.12
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "75/50") Then
                iZLAz_DY_V = 18.38
                iZLAz_DY_H = 14.57
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "110/50") Then
                iZLAz_DY_V = 21.52
                iZLAz_DY_H = 16.32
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "110/75") Then
                iZLAz_DY_V = 24.38
                iZLAz_DY_H = 18.19
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "125/75") Then
                iZLAz_DY_V = 26.47
                iZLAz_DY_H = 19.6
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "125/110") Then
                iZLAz_DY_V = 30.76
                iZLAz_DY_H = 22.39
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "160/110") Then
                iZLAz_DY_V = 34.09
                iZLAz_DY_H = 24.14
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "160/125") Then
                iZLAz_DY_V = 36.66
                iZLAz_DY_H = 26.34
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "200/160") Then
                iZLAz_DY_V = 46.47
                iZLAz_DY_H = 33.48
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If
            If (PROFIL_PUBLIC = "250/200") Then
                iZLAz_DY_V = 58.09
                iZLAz_DY_H = 41.85
                iZLAz_GRANE_V = 0.0
                iZLAz_GRANE_H = 0.0
            End If

            If mypalleteWD.CheckBox1.Checked Then
                ' Any other name takes the Else path, which adds kut90 for the second end. End 1
                ' is the same in both paths.
                If (IME_OBJEKTA_3D = "R_Luk_451") Then
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_RLu_1 = point1
                    ' The second end uses kut90. For "110/110" the ends lie 29.34 and 21.64 from
                    ' the picked point.
                    Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut90 - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_RLu_2 = point2
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_RLu_1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_RLu_2
                Else
                    Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, iZLAz_DY_V)
                    TOCKA_ARRAY_1_VRH_1_RLu_1_v2 = point1
                    Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H + kut90 - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_RLu_2_v2 = point2
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_RLu_1_v2
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_RLu_2_v2
                End If
            End If

            If mypalleteWD.CheckBox2.Checked Then
                If (IME_OBJEKTA_3D_2 = "V1_R_Luk_451") Then
                    ' For "110/110", end 1 is Z + 29.34 and end 2 lies 21.64 along KUT_V - kut180
                    ' at the picked height.
                    TOCKA_ARRAY_1_VRH_1_RLu_1_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z + iZLAz_DY_V)
                    Dim point As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_V - kut180, iZLAz_DY_H)
                    TOCKA_ARRAY_1_VRH_2_RLu_2_V1 = point
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_RLu_1_V1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_RLu_2_V1
                Else
                    ' Other vertical orientation: end 1 along KUT_V by iZLAz_DY_V and end 2
                    ' straight down by iZLAz_DY_H. The variable names again run opposite to the
                    ' radio buttons.
                    Dim point As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_V, iZLAz_DY_V)
                    ' For "50/32", RadioButton11 gives the point 15.58 along KUT_V and
                    ' RadioButton12 gives Z - 12.12.
                    TOCKA_ARRAY_1_VRH_2_RLu_1_V1 = point
                    TOCKA_ARRAY_1_VRH_1_RLu_2_V1 = New Point3d(TOCKA_ARRAY_1.X, TOCKA_ARRAY_1.Y, TOCKA_ARRAY_1.Z - iZLAz_DY_H)
                    If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_RLu_1_V1
                    If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_RLu_2_V1
                End If
            End If
        End If
        '***********************************************************************
        'END OF COFIGURATION PARAMETARS FOR BENDS

        If Not (mypalleteWD.Button48.UseVisualStyleBackColor = True) Then
            ' Siphons use the fixed distances 14.3 and 9.62, with no PROFIL_PUBLIC lookup and no
            ' CheckBox test. The same offsets apply for every pipe size, and only the KUT_H layout
            ' exists. Sifon_1 offers a single end, so RadioButton12 leaves its point at the
            ' cursor.
            If (IME_OBJEKTA_3D = "Sifon_1") Then
                ' Each siphon name is tested with its own If, and the five literals are distinct,
                ' so at most one block runs per sample. A name that is not a siphon leaves the
                ' point as the earlier sections set it.
                Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, 14.3)
                TOCKA_ARRAY_1_VRH_1_S1 = point1
                If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_S1
            End If
            If (IME_OBJEKTA_3D = "Sifon_2") Then
                ' For Sifon_2 the second end lies 9.62 along KUT_H - kut180, so the two ends are
                ' 23.92 apart along one line through the picked point.
                Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, 14.3)
                TOCKA_ARRAY_1_VRH_1_S2 = point1
                Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut180, 9.62)
                TOCKA_ARRAY_1_VRH_2_S2 = point2
                If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_S2
                If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_S2
            End If
            If (IME_OBJEKTA_3D = "Sifon_3") Then
                Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, 14.3)
                TOCKA_ARRAY_1_VRH_1_S3 = point1
                ' Sifon_3 turns the second end by subtracting kut90, and Sifon_4 by adding it.
                ' Sifon_5 has both, offered as RadioButton12 and RadioButton13, each 9.62 from the
                ' picked point.
                Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut90 - kut180, 9.62)
                TOCKA_ARRAY_1_VRH_2_S3 = point2
                If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_S3
                If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_S3
            End If
            If (IME_OBJEKTA_3D = "Sifon_4") Then
                Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, 14.3)
                TOCKA_ARRAY_1_VRH_1_S4 = point1
                Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H + kut90 - kut180, 9.62)
                TOCKA_ARRAY_1_VRH_2_S4 = point2
                If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_S4
                If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_S4
            End If
            If (IME_OBJEKTA_3D = "Sifon_5") Then
                Dim point1 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H, 14.3)
                TOCKA_ARRAY_1_VRH_1_S5 = point1
                Dim point2 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H - kut90 - kut180, 9.62)
                TOCKA_ARRAY_1_VRH_2_S5 = point2
                Dim point3 As Point3d = PolarPoint(TOCKA_ARRAY_1, KUT_H + kut90 - kut180, 9.62)
                TOCKA_ARRAY_1_VRH_3_S5 = point3
                If mypalleteWD.RadioButton11.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_1_S5
                If mypalleteWD.RadioButton12.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_2_S5
                If mypalleteWD.RadioButton13.Checked Then TOCKA_ARRAY_1 = TOCKA_ARRAY_1_VRH_3_S5
            End If
        End If

        ' ins_TOCKA is written before the NoChange test, so it holds the shifted point of the
        ' latest sample, including samples that cause no redraw.
        ins_TOCKA = TOCKA_ARRAY_1

        ' The shifted point, not the raw cursor, is compared with the block's current position,
        ' within 0.01 for both tolerance terms. Returning NoChange skips Update and leaves
        ' identifikator as the last accepted sample set it, so a move smaller than that tolerance
        ' does not redraw.
        If TOCKA_ARRAY_1.IsEqualTo(currentPosition, New Tolerance(0.01, 0.01)) Then
            ' Returning NoChange also skips the writes to lastmousePosition and identifikator.
            ' lastmousePosition keeps the last accepted point, so the block stays where the last
            ' OK sample put it.
            Return SamplerStatus.NoChange
        Else
            ' Update reads lastmousePosition, so it must be stored before OK is returned.
            ' identifikator = 1 marks that a position was accepted.
            lastmousePosition = TOCKA_ARRAY_1
            ' After OK, ins_TOCKA, lastmousePosition and the position Update is about to set all
            ' hold the same shifted point.
            ins_TOCKA = TOCKA_ARRAY_1
            ' identifikator is written only on this path and on the Cancel path, so its value
            ' after the drag tells whether a point was last accepted or the input ended without
            ' one.
            identifikator = 1
            Return SamplerStatus.OK
        End If
    End Function

    ''' <summary>
    ''' After the assignment below, currentPosition returns lastmousePosition. The next Sampler call
    ''' therefore compares each new shifted point against this point.
    ''' </summary>
    Protected Overrides Function Update() As Boolean
        ' Moves the block to the last shifted point and always returns True. The base class calls
        ' this after Sampler returns OK, never after NoChange or Cancel.
        jiggedBlockReference.Position = lastmousePosition
        ' True tells the jig framework that the entity was updated, so the block can be redrawn at
        ' its new position before the next sample.
        Return True
    End Function

End Class
