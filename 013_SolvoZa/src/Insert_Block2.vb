' Drags a block reference with the cursor. Sampler reads each picked point, stores it in
' lastmousePosition and the shared tocka_ubacaja, and reports whether the cursor moved; Update
' then moves the block to that point and may rotate it. Sampler also sets the shared crt_ident to
' 0 on cancel and to 1 on movement.
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.Runtime


Public Class Insert_Block2
    Inherits EntityJig
    Sub New(ent As Gssoft.Gscad.DatabaseServices.Entity)
        MyBase.New(ent)  ' super constructor - boiler plate
    End Sub


    Public Property jiggedBlockReference() As BlockReference
        ' This returns the entity that we know we pass in to the parent.
        ' We presume and impose that it's a block reference.
        Get
            Return CType(Me.Entity, BlockReference)
        End Get
        Set(ByVal value As BlockReference)
        End Set
    End Property
    Public Property currentPosition() As Point3d
        Get
            Return Me.jiggedBlockReference.Position
        End Get
        Set(ByVal value As Point3d)
        End Set
    End Property
    ''' <summary>
    ''' Starts at the origin, so the block sits there until a sample that counts as a move arrives.
    ''' </summary>
    Private lastmousePosition As Point3d = New Point3d
    Protected Overrides Function Sampler(ByVal prompts As JigPrompts) As SamplerStatus

        ' Ask for the prompt for the new point

        Dim options4 As JigPromptPointOptions = New JigPromptPointOptions("Tocka ubacaja (ili pritisnite ESC) :")

        options4.UserInputControls = (UserInputControls.Accept3dCoordinates)
        'Jig stops if you press ESC!

        Dim point4 As PromptPointResult = prompts.AcquirePoint(options4)
        If point4.Status <> PromptStatus.OK Then
            crt_ident = 0
            Return SamplerStatus.Cancel

        End If
        Dim mytemppoint As New Point3d

        mytemppoint = point4.Value

        ' With the palette checkbox ticked, the stored point is flattened to Z = 0; otherwise the
        ' picked Z is kept.
        If mypalleteWD.CheckBox7.Checked = True Then
            tocka_ubacaja = New Point3d(mytemppoint.X, mytemppoint.Y, 0)
        Else
            tocka_ubacaja = New Point3d(mytemppoint.X, mytemppoint.Y, point4.Value.Z)
        End If


        ' Check if position has changed, mark as done, and return good

        If Not mytemppoint.IsEqualTo(currentPosition, New Tolerance(0.01, 0.01)) Then

            ' Movement is judged on the raw picked point against the block's current position with
            ' a 0.01 tolerance, but the possibly flattened point is what gets stored.
            lastmousePosition = tocka_ubacaja
            crt_ident = 1


            Return SamplerStatus.OK
        Else
            ' NoChange tells the jig that nothing moved, so Update is not run for this sample.
            Return SamplerStatus.NoChange

        End If


    End Function


    Protected Overrides Function Update() As Boolean

        Dim nous_angle As Double


        nous_angle = CDbl(mypalleteWD.NumericUpDown1.Value)
        ' Folds the palette angle into the range 0 to 90. Exact multiples of 90 become 0, 135
        ' becomes 45 and 200 becomes 20; values of 360 or more pass through unchanged.
        If nous_angle < 90 Then nous_angle = nous_angle
        If nous_angle = 90 Then nous_angle = 0
        If nous_angle > 90 And nous_angle < 180 Then nous_angle -= 90
        If nous_angle = 180 Then nous_angle = 0
        If nous_angle > 180 And nous_angle < 270 Then nous_angle -= 180
        If nous_angle = 270 Then nous_angle = 0
        If nous_angle > 270 And nous_angle < 360 Then nous_angle -= 270


        Dim kutarad_jiga As Double = ((nous_angle * Math.PI) / 180)

        Dim ugao_j_if As Double = kutarad_jiga + FLIP_JIG_IB_ROTACIJA * kut90

        jiggedBlockReference.Position = lastmousePosition


        ' Rotation is only applied when int_I_BLOCK is 10; in other modes the block keeps its
        ' rotation and only moves.
        If int_I_BLOCK = 10 Then
            jiggedBlockReference.Rotation = ugao_j_if
        End If

        Return True
    End Function
End Class
