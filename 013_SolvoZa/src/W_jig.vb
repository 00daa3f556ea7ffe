Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Geometry

''' <summary>
''' Preview of pomakniobjekte: the picked lines drawn from the cursor, each end at its distance and
''' angle from point_START_KOPIRAJ (DULJ_LINIJE_1/2, KUT_DULJ_LINIJE_1/2) in its colour
''' (BOJA_LINIJE_KOPIRAJ). A picked point goes to point_KOPIRAJ and sets ident_kopiraj = 1.
''' </summary>
Public Class W_jig
    Inherits DrawJig
    Private tocka As Point3d
    Private linija As New Line

    Public Function StartJig() As PromptStatus
        Dim res As PromptResult = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.Drag(Me)
        If res.Status = PromptStatus.OK Then
            point_KOPIRAJ = tocka
            ident_kopiraj = 1
        End If
        Return res.Status
    End Function

    Protected Overrides Function Sampler(ByVal prompts As JigPrompts) As SamplerStatus
        Dim opcije As New JigPromptPointOptions(vbLf & "Oznacite ciljnu tocku :")
        opcije.UserInputControls = UserInputControls.Accept3dCoordinates
        Dim res As PromptPointResult = prompts.AcquirePoint(opcije)
        If res.Status <> PromptStatus.OK Then Return SamplerStatus.Cancel
        If res.Value.IsEqualTo(tocka, New Tolerance(0.01, 0.01)) Then Return SamplerStatus.NoChange
        ' CheckBox7 puts the target at Z = 0, as pomakniobjekte does the base point.
        tocka = res.Value
        If mypalleteWD.CheckBox7.Checked = True Then tocka = New Point3d(tocka.X, tocka.Y, 0)
        Return SamplerStatus.OK
    End Function

    Protected Overrides Function WorldDraw(ByVal draw As Gssoft.Gscad.GraphicsInterface.WorldDraw) As Boolean
        For i = 0 To DULJ_LINIJE_1.Count - 1
            linija.StartPoint = PolarPoint(tocka, KUT_DULJ_LINIJE_1(i), DULJ_LINIJE_1(i))
            linija.EndPoint = PolarPoint(tocka, KUT_DULJ_LINIJE_2(i), DULJ_LINIJE_2(i))
            linija.ColorIndex = BOJA_LINIJE_KOPIRAJ(i)
            draw.Geometry.Draw(linija)
        Next
        Return True
    End Function
End Class
