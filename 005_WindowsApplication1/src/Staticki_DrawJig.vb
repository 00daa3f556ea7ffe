Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.Geometry

''' <summary>
''' Places the statics sheets of a channel: previews broj_zaglavlja_PUBLIC A4 frames (29.7 × 21)
''' side by side from the cursor, which is their upper-left corner.
''' </summary>
Public Class Staticki_DrawJig
    Inherits DrawJig
    Dim BasePt As Point3d
    Dim myPR As PromptPointResult

    ''' <summary>
    ''' Drags until the user picks the corner or cancels. identifikator_staticki is 1 and the
    ''' corner is kept for VRATI_TOCKU_STATICKI only for a picked point; otherwise it is 0.
    ''' </summary>
    Public Function StartJig() As PromptPointResult
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        myPR = ed.Drag(Me)
        If myPR.Status = PromptStatus.OK Then
            identifikator_staticki = 1
            tocka_staticki_jig = New Point3d(myPR.Value.X, myPR.Value.Y, 0)
        Else
            identifikator_staticki = 0
        End If
        Return myPR
    End Function

    Protected Overrides Function Sampler(ByVal prompts As JigPrompts) As SamplerStatus
        Dim oPointOpts As New JigPromptPointOptions(vbLf & "Oznacite gornju lijevu tocku tablice (ili pritisnite ESC za izlaz): ")
        Dim ret1 As PromptPointResult = prompts.AcquirePoint(oPointOpts)
        If ret1.Status <> PromptStatus.OK Then Return SamplerStatus.Cancel
        If ret1.Value.IsEqualTo(BasePt) Then Return SamplerStatus.NoChange
        BasePt = ret1.Value
        Return SamplerStatus.OK
    End Function

    Protected Overrides Function WorldDraw(ByVal draw As Teigha.GraphicsInterface.WorldDraw) As Boolean
        For j As Integer = 0 To broj_zaglavlja_PUBLIC - 1
            Dim x As Double = BasePt.X + j * 29.7
            draw.Geometry.WorldLine(New Point3d(x, BasePt.Y, 0), New Point3d(x + 29.7, BasePt.Y, 0))
            draw.Geometry.WorldLine(New Point3d(x + 29.7, BasePt.Y, 0), New Point3d(x + 29.7, BasePt.Y - 21, 0))
            draw.Geometry.WorldLine(New Point3d(x + 29.7, BasePt.Y - 21, 0), New Point3d(x, BasePt.Y - 21, 0))
            draw.Geometry.WorldLine(New Point3d(x, BasePt.Y - 21, 0), New Point3d(x, BasePt.Y, 0))
        Next
        Return True
    End Function

End Class
