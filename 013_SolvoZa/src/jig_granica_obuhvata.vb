' Lets the user drag out the second corner of a rectangle while it is previewed live. StartJig
' runs the editor drag. During the drag, Sampler copies each new cursor point into BasePt and the
' shared second-corner variable, and WorldDraw redraws the rectangle from both shared corners. The
' first corner must already be set before StartJig runs. Callers read ident_g_obuhvata afterwards
' to learn whether a point was accepted.
Imports Gssoft.Gscad
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.Geometry

Public Class jig_granica_obuhvata
    Inherits DrawJig
    Dim BasePt As Point3d
    Dim myPR As PromptPointResult

    Public Function StartJig() As PromptPointResult
        Dim prva_tocka As Point3d

        Dim edit As Gssoft.Gscad.EditorInput.Editor = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        ' Drag blocks until the user picks a point, cancels or gives a null response, calling
        ' Sampler and WorldDraw repeatedly meanwhile.
        Me.myPR = edit.Drag(Me)
        Do
            ' On OK the flag becomes 1 and the result returns at once; any other status falls
            ' through and sets the flag to 0.
            If Me.myPR.Status = PromptStatus.OK Then
                ident_g_obuhvata = 1
                prva_tocka = pt3_prva_t_g_obuhvata
                Return myPR
            End If
        Loop While Me.myPR.Status = PromptStatus.OK
        ident_g_obuhvata = 0
        Return myPR
    End Function

    Protected Overrides Function Sampler(ByVal prompts As Gssoft.Gscad.EditorInput.JigPrompts) As Gssoft.Gscad.EditorInput.SamplerStatus
        Dim oPointOpts As JigPromptPointOptions = New JigPromptPointOptions("Druga tocka granice obuhvata :")
        ' The null response option lets Enter end the prompt without a point, so the result is
        ' then not OK.
        oPointOpts.UserInputControls = UserInputControls.Accept3dCoordinates Or UserInputControls.NullResponseAccepted
        Dim ret1 As PromptPointResult = prompts.AcquirePoint(oPointOpts)
        ' Moves under 0.01 from the last sampled point return NoChange, which skips a redraw.
        If ret1.Value.IsEqualTo(BasePt, New Tolerance(0.01, 0.01)) Then
            Return SamplerStatus.NoChange
        Else
            BasePt = ret1.Value
            pt3_druga_t_g_obuhvata = BasePt
            Return SamplerStatus.OK
        End If

    End Function


    Protected Overrides Function WorldDraw(ByVal draw As Gssoft.Gscad.GraphicsInterface.WorldDraw) As Boolean
        ' Edges use the corners (x1,y1), (x1,y2), (x2,y2) and (x2,y1) at Z=0. For example, corners
        ' (0,0) and (5,3) give (0,0), (0,3), (5,3) and (5,0).
        draw.Geometry.WorldLine(New Point3d(pt3_prva_t_g_obuhvata.X, pt3_prva_t_g_obuhvata.Y, 0), New Point3d(pt3_prva_t_g_obuhvata.X, pt3_druga_t_g_obuhvata.Y, 0))
        draw.Geometry.WorldLine(New Point3d(pt3_druga_t_g_obuhvata.X, pt3_druga_t_g_obuhvata.Y, 0), New Point3d(pt3_prva_t_g_obuhvata.X, pt3_druga_t_g_obuhvata.Y, 0))
        draw.Geometry.WorldLine(New Point3d(pt3_druga_t_g_obuhvata.X, pt3_druga_t_g_obuhvata.Y, 0), New Point3d(pt3_druga_t_g_obuhvata.X, pt3_prva_t_g_obuhvata.Y, 0))
        draw.Geometry.WorldLine(New Point3d(pt3_prva_t_g_obuhvata.X, pt3_prva_t_g_obuhvata.Y, 0), New Point3d(pt3_druga_t_g_obuhvata.X, pt3_prva_t_g_obuhvata.Y, 0))
        Return True
    End Function


End Class
