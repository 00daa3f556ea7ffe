' Previews nine concentric circles that follow the cursor until the user picks a point. StartJig
' runs Editor.Drag on this jig. On each cursor move, Sampler stores the point in the shared
' tocka_ubacaja, and WorldDraw redraws the circles around it. After the drag, StartJig disposes
' the preview entities and sets crt_ident to 1 for a picked point or 0 otherwise. It then returns
' the prompt result to the caller.
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.Geometry
Imports Teigha.DatabaseServices

Public Class insertBlock
    Inherits DrawJig

    Dim BasePt As Point3d
    Dim myPR As Bricscad.EditorInput.PromptPointResult

    ''' <summary>
    ''' The preview entities are created once per instance, reused by every WorldDraw call and
    ''' disposed when StartJig's drag ends, so each instance serves one drag.
    ''' </summary>
    Dim myLine_p As New Line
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

    Dim MELREMEXText1 As New DBText
    Dim MELREMEXText2 As New DBText

    Public Function StartJig() As PromptPointResult
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Try
            myPR = ed.Drag(Me)
        Finally
            ' Disposal sits in Finally so the entities are released even if Drag throws.
            For Each ent As Entity In New Entity() {myLine_p, CIR1, CIR_C1, CIR_C2, CIR_C3, CIR_C4, CIR_C5, CIR_C6, CIR_C7, CIR_C8, CIR_C9, MELREMEXText1, MELREMEXText2}
                ent.Dispose()
            Next
        End Try

        ' An OK status returns at once. Any other status, such as cancel or Enter with no point,
        ' fails the loop test after one pass and falls through to crt_ident = 0.
        Do
            If myPR.Status = PromptStatus.OK Then
                crt_ident = 1
                Return myPR
            End If
        Loop While myPR.Status = PromptStatus.OK

        crt_ident = 0

        Return myPR

    End Function

    ''' <summary>
    ''' Takes the cursor point as tocka_ubacaja, where WorldDraw draws; a move under 0.01 changes
    ''' nothing. (Written as in 013's copy of this jig.)
    ''' </summary>
    Protected Overrides Function Sampler(ByVal prompts As JigPrompts) As SamplerStatus
        Dim o As New JigPromptPointOptions("Oznaci tocku :")
        ' NullResponseAccepted lets Enter end the drag without a point, which StartJig reports
        ' with crt_ident 0.
        o.UserInputControls = (UserInputControls.Accept3dCoordinates Or UserInputControls.NullResponseAccepted)
        Dim per As PromptPointResult = prompts.AcquirePoint(o)
        If per.Value.IsEqualTo(BasePt, New Tolerance(0.01, 0.01)) Then
            Return SamplerStatus.NoChange
        Else
            BasePt = per.Value
            tocka_ubacaja = BasePt
            Return SamplerStatus.OK
        End If
    End Function

    Protected Overrides Function WorldDraw(draw As Teigha.GraphicsInterface.WorldDraw) As Boolean

        Dim tocka1 As Point3d

        Dim rotacija As Double = 0.0

        Dim boja As Integer
        boja = 111

        ' This is the outer radius; the inner circles divide it by 1.2 up to 5, e.g. 1.6/1.6 = 1.0
        ' and 1.6/5 = 0.32.
        Dim R_RalnoLor As Double = 1.6

        tocka1 = tocka_ubacaja


        CIR_C1.Center = tocka1
        CIR_C1.Radius = R_RalnoLor
        CIR_C1.ColorIndex = boja

        draw.Geometry.Draw(CIR_C1)

        CIR_C2.Center = tocka1
        CIR_C2.Radius = R_RalnoLor / 1.2
        CIR_C2.ColorIndex = boja

        draw.Geometry.Draw(CIR_C2)

        CIR_C3.Center = tocka1
        CIR_C3.Radius = R_RalnoLor / 1.4
        CIR_C3.ColorIndex = boja

        draw.Geometry.Draw(CIR_C3)

        CIR_C4.Center = tocka1
        CIR_C4.Radius = R_RalnoLor / 1.6
        CIR_C4.ColorIndex = boja

        draw.Geometry.Draw(CIR_C4)

        CIR_C5.Center = tocka1
        CIR_C5.Radius = R_RalnoLor / 1.8
        CIR_C5.ColorIndex = boja

        draw.Geometry.Draw(CIR_C5)

        CIR_C6.Center = tocka1
        CIR_C6.Radius = R_RalnoLor / 2
        CIR_C6.ColorIndex = boja

        draw.Geometry.Draw(CIR_C6)

        CIR_C7.Center = tocka1
        CIR_C7.Radius = R_RalnoLor / 3
        CIR_C7.ColorIndex = boja

        draw.Geometry.Draw(CIR_C7)

        CIR_C8.Center = tocka1
        CIR_C8.Radius = R_RalnoLor / 4
        CIR_C8.ColorIndex = boja

        draw.Geometry.Draw(CIR_C8)

        CIR_C9.Center = tocka1
        CIR_C9.Radius = R_RalnoLor / 5
        CIR_C9.ColorIndex = boja

        draw.Geometry.Draw(CIR_C9)


        ' Returning True tells the host the geometry for this frame is complete.
        Return True

    End Function

End Class
