Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

' The rules of the CAD stand-in that the parts' jobs rest on.
Public Class StandInTests
    Private Shared Function Tagged(ByVal ent As Entity, ByVal ParamArray apps As String()) As Entity
        For Each app In apps
            ent.XData = New ResultBuffer(New TypedValue(DxfCode.ExtendedDataRegAppName, app), New TypedValue(DxfCode.ExtendedDataAsciiString, app & "-data"))
        Next
        Return Add(ent)
    End Function

    Private Shared Function Selected(ByVal ParamArray filter As TypedValue()) As String
        Dim ed = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
        Dim res = ed.SelectAll(New SelectionFilter(filter))
        If res.Status <> PromptStatus.OK Then Return ""
        Return String.Join(" ", res.Value.GetObjectIds().Select(Function(i) i.Handle.ToString()))
    End Function

    <Fact>
    Public Sub FiltersCombineTypesApplicationsAndOperators()
        NewDrawing()
        Dim line = Tagged(New Line(Point3d.Origin, New Point3d(1, 0, 0)), "ESScad", "K1")
        Dim circle = Tagged(New Circle(Point3d.Origin, Vector3d.ZAxis, 2), "ESScad")
        Dim text = Add(New DBText() With {.TextString = "x", .Layer = "T"})
        Dim h = Function(e As Entity) e.Handle.ToString()
        Assert.Equal(5100, CInt(PromptStatus.OK))
        Assert.Equal(h(line), Selected(New TypedValue(1001, "ESScad"), New TypedValue(1001, "K1")))
        Assert.Equal(h(line) & " " & h(circle), Selected(New TypedValue(0, "Circle,Line,")))
        Assert.Equal(h(circle) & " " & h(text), Selected(New TypedValue(-4, "<OR"), New TypedValue(0, "circle"), New TypedValue(8, "T"), New TypedValue(-4, "OR>")))
        Assert.Equal(h(circle) & " " & h(text), Selected(New TypedValue(-4, "<not"), New TypedValue(0, "LINE"), New TypedValue(-4, "not>")))
        Assert.Equal(h(circle), Selected(New TypedValue(-4, "<"), New TypedValue(40, 2.2)))
        Assert.Equal("", Selected(New TypedValue(62, "256")))
        Assert.Equal(h(line), Selected(New TypedValue(DxfCode.ExtendedDataString, "K1-data")))
    End Sub

    <Fact>
    Public Sub XDataIsKeptPerApplication()
        NewDrawing()
        Dim line = Tagged(New Line(), "A", "B")
        line.XData = New ResultBuffer(New TypedValue(1001, "A"), New TypedValue(1000, "new"))
        line.SetDatabaseDefaults(HostApplicationServices.WorkingDatabase)
        Assert.Equal("new", line.GetXDataForApplication("A").AsArray()(1).Value)
        Assert.Equal("B-data", line.GetXDataForApplication("B").AsArray()(1).Value)
        Assert.Null(line.GetXDataForApplication("C"))
    End Sub

    <Fact>
    Public Sub AnAbortedTransactionTakesBackWhatItDid()
        Dim db = NewDrawing()
        Dim kept = Add(New Line(Point3d.Origin, New Point3d(1, 0, 0)))
        Using outer = db.TransactionManager.StartTransaction()
            Dim ms = CType(outer.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            Using inner = db.TransactionManager.StartTransaction()
                ms.AppendEntity(New Circle())
                CType(inner.GetObject(kept.ObjectId, OpenMode.ForWrite), Line).EndPoint = New Point3d(5, 5, 0)
                inner.Commit()
                inner.Dispose()
            End Using
            Dim bt = CType(outer.GetObject(db.BlockTableId, OpenMode.ForWrite), BlockTable)
            bt.Add(New BlockTableRecord() With {.Name = "B"})
        End Using
        Assert.Single(Entities())
        Assert.Equal(New Point3d(1, 0, 0), kept.EndPoint)
        Assert.False(CType(db.BlockTableId.GetObject(OpenMode.ForRead), BlockTable).Has("B"))
    End Sub
End Class
