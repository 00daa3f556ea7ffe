Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices

' Test helpers for the GstarCAD parts, as Cad.vb for the BricsCAD ones: a new drawing in the
' GstarCAD host stand-in with plug-ins loaded, commands run with typed answers, entities added
' and read back. A class, so that its names don't clash with Cad's: GstarCad.Command(...).
NotInheritable Class GstarCad
    Shared Function NewDrawing(ByVal ParamArray plugins As Type()) As Database
        CadHost.Echo = False
        CadHost.Output.Clear()
        CadHost.FormShown = Nothing
        CadHost.NewDrawing()
        For Each p In plugins
            CadHost.Load(p.Assembly)
        Next
        Return Application.DocumentManager.MdiActiveDocument.Database
    End Function

    ''' <summary>Types the command and its answers; the command's failure fails the test.</summary>
    Shared Sub Command(ByVal name As String, ByVal ParamArray answers As String())
        CadHost.Type(answers)
        CadHost.Execute(name)
        If CadHost.LastError IsNot Nothing Then Throw New Exception(name & " failed", CadHost.LastError)
    End Sub

    ''' <summary>Runs the action on each form that the stand-in shows, once it is on screen.</summary>
    Shared Sub OnForm(ByVal action As Action(Of Form))
        CadHost.FormShown = action
    End Sub

    Shared Function Add(Of T As Entity)(ByVal ent As T) As T
        Dim db = HostApplicationServices.WorkingDatabase
        Using tr = db.TransactionManager.StartTransaction()
            CType(tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord).AppendEntity(ent)
            tr.Commit()
        End Using
        Return ent
    End Function

    Shared Function Entities() As List(Of Entity)
        Dim db = HostApplicationServices.WorkingDatabase
        Dim ms = CType(db.CurrentSpaceId.GetObject(OpenMode.ForRead), BlockTableRecord)
        Return ms.Cast(Of ObjectId)().Select(Function(i) CType(i.GetObject(OpenMode.ForRead), Entity)).ToList()
    End Function
End Class
