Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

''' <summary>
''' The slope marker dialog of ESSISPAD. "Iscrtaj" asks for a pipe (a line with ESScad type
''' "CIJEV") and draws at its middle an arrow along it, pointing to the end that lies the chosen
''' way (left, right, up or down), and above the arrow the fall in that direction, "I=2.50‰" or
''' "I=0.25%": the difference of the pipe's inverts (ESScad slots 9 and 10) over its length. Both
''' go on the pipe's text layer (&lt;pipe layer&gt;_T_CIJEVI) and carry ESScad (pipe id,
''' "OZNAKA PADA"). "Obriši" erases the markers among the selected objects.
''' </summary>
Public Class Form_pad

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim per As PromptEntityResult = doc.Editor.GetEntity(vbLf & "Odaberite cijev:")
        If per.Status <> PromptStatus.OK Then Exit Sub

        Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
            Dim cijev As Line = TryCast(tr.GetObject(per.ObjectId, OpenMode.ForRead), Line)
            Dim p() As String = If(cijev Is Nothing, Nothing, esscad_polja(cijev))
            If p Is Nothing OrElse p(2) <> "CIJEV" OrElse Not IsNumeric(p(9)) OrElse Not IsNumeric(p(10)) Then
                MsgBox("Odabrani objekt nije cijev s upisanim kotama!", MsgBoxStyle.OkOnly, "ESScad")
                Exit Sub
            End If

            Dim smjer As Vector3d = cijev.EndPoint - cijev.StartPoint
            Dim duljina As Double = Math.Sqrt(smjer.X * smjer.X + smjer.Y * smjer.Y)
            Dim prema_kraju As Boolean = (RadioButton1.Checked And smjer.X < 0) Or (RadioButton2.Checked And smjer.X > 0) _
                Or (RadioButton3.Checked And smjer.Y > 0) Or (RadioButton4.Checked And smjer.Y < 0)
            Dim pad As Double = (CDbl(p(9)) - CDbl(p(10))) / duljina
            If Not prema_kraju Then
                pad = -pad
                smjer = smjer.Negate()
            End If
            Dim kut As Double = Math.Atan2(smjer.Y, smjer.X)

            Dim lejer As String = cijev.Layer & "_T_CIJEVI"
            kreiraj_lejer(lejer)
            provjera_SP_lejera(lejer)

            ' The text reads along the pipe from below or from the right; the arrow (2 long, its head
            ' 0.4) lies 0.3 above the pipe's middle in that reading, the text above the arrow.
            Dim citanje As Double = If(Math.Cos(kut) < -0.000001, kut + kut180, kut)
            Dim sredina As Point3d = New Point3d((cijev.StartPoint.X + cijev.EndPoint.X) / 2, (cijev.StartPoint.Y + cijev.EndPoint.Y) / 2, 0)
            sredina = PolarPoint(sredina, citanje + kut90, 0.3)
            Dim vrh As Point3d = PolarPoint(sredina, kut, 1)
            Dim strelica As New Polyline()
            For Each t As Point3d In {PolarPoint(sredina, kut, -1), vrh, PolarPoint(vrh, kut + kut180 - 0.4, 0.4), vrh, PolarPoint(vrh, kut + kut180 + 0.4, 0.4)}
                strelica.AddVertexAt(strelica.NumberOfVertices, New Point2d(t.X, t.Y), 0, 0, 0)
            Next

            Dim tekst As New DBText()
            tekst.SetDatabaseDefaults(doc.Database)
            tekst.HorizontalMode = TextHorizontalMode.TextCenter
            tekst.VerticalMode = TextVerticalMode.TextBottom
            tekst.AlignmentPoint = PolarPoint(sredina, citanje + kut90, 0.15)
            tekst.Rotation = citanje
            tekst.Height = 0.25
            tekst.WidthFactor = 0.8
            If RadioButton5.Checked Then
                tekst.TextString = "I=" & Format(pad * 1000, "0.00") & "‰"
            Else
                tekst.TextString = "I=" & Format(pad * 100, "0.00") & "%"
            End If

            Dim ms As BlockTableRecord = tr.GetObject(doc.Database.CurrentSpaceId, OpenMode.ForWrite)
            For Each dio As Entity In New Entity() {strelica, tekst}
                dio.SetDatabaseDefaults(doc.Database)
                dio.Layer = lejer
                ms.AppendEntity(dio)
                tr.AddNewlyCreatedDBObject(dio, True)
                dio.XData = New ResultBuffer(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad"),
                                             New TypedValue(DxfCode.ExtendedDataAsciiString, p(1)),
                                             New TypedValue(DxfCode.ExtendedDataAsciiString, "OZNAKA PADA"))
            Next
            tr.Commit()
        End Using
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim psr As PromptSelectionResult = doc.Editor.GetSelection(New SelectionFilter({New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad")}))
        If psr.Status <> PromptStatus.OK Then Exit Sub
        Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
            For Each oid As ObjectId In psr.Value.GetObjectIds()
                Dim dio As Entity = tr.GetObject(oid, OpenMode.ForWrite)
                If esscad_polja(dio)(2) = "OZNAKA PADA" Then dio.Erase()
            Next
            tr.Commit()
        End Using
    End Sub

End Class
