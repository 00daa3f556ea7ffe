Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Geometry
Imports GcadApp = Gssoft.Gscad.ApplicationServices.Core.Application

''' <summary>
''' Copy to floors: one row per floor as kopirajnaslojeve read them (the same order as the LIST_*
''' lists); the ticked rows are the floors to copy to.
''' </summary>
Partial Public Class Form_kopiraj_na_sloj

    ''' <summary>
    ''' Kopiraj: the user picks SolvoZa objects. The floor whose boundary (pt1, pt2) holds the first
    ''' of them is theirs; they are copied, xdata and all, to each ticked floor, moved by that
    ''' floor's base point (pt) less their own floor's.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Hide()
        Dim doc As Document = GcadApp.DocumentManager.MdiActiveDocument
        Dim res As PromptSelectionResult = doc.Editor.GetSelection(New SelectionFilter({New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa")}))
        If res.Status <> PromptStatus.OK Then
            Me.Close()
            Exit Sub
        End If
        Using doc.LockDocument()
            Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
                Dim ids() As ObjectId = res.Value.GetObjectIds()
                Dim prvi As Entity = tr.GetObject(ids(0), OpenMode.ForRead)
                Dim p As Point3d = If(TypeOf prvi Is Curve, CType(prvi, Curve).StartPoint, If(TypeOf prvi Is BlockReference, CType(prvi, BlockReference).Position, Point3d.Origin))
                Dim izvor As Integer = -1
                For j = LIST_Naziv_1.Count - 1 To 0 Step -1
                    Dim x1 As Double = CDbl(LIST_pt1_x_3(j)), y1 As Double = CDbl(LIST_pt1_y_4(j)), x2 As Double = CDbl(LIST_pt2_x_5(j)), y2 As Double = CDbl(LIST_pt2_y_6(j))
                    If p.X >= Math.Min(x1, x2) And p.X <= Math.Max(x1, x2) And p.Y >= Math.Min(y1, y2) And p.Y <= Math.Max(y1, y2) Then izvor = j
                Next
                If izvor < 0 Then
                    MsgBox("Označeni objekti nisu unutar granice ni jedne etaže!", , Naziv_aplikacije)
                    Me.Close()
                    Exit Sub
                End If
                Dim bt As BlockTable = tr.GetObject(doc.Database.BlockTableId, OpenMode.ForRead)
                Dim ms As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                For Each red As DataGridViewRow In DataGridView1.Rows
                    If red.Index = izvor OrElse Not CBool(If(red.Cells(0).Value, False)) Then Continue For
                    Dim pomak As New Vector3d(CDbl(LIST_pt_x_7(red.Index)) - CDbl(LIST_pt_x_7(izvor)), CDbl(LIST_pt_y_8(red.Index)) - CDbl(LIST_pt_y_8(izvor)), 0)
                    For Each id In ids
                        Dim kopija As Entity = CType(tr.GetObject(id, OpenMode.ForRead), Entity).GetTransformedCopy(Matrix3d.Displacement(pomak))
                        ms.AppendEntity(kopija)
                        tr.AddNewlyCreatedDBObject(kopija, True)
                    Next
                Next
                tr.Commit()
            End Using
        End Using
        Me.Close()
    End Sub
End Class
