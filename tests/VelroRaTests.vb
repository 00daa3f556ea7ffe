Imports Teigha.DatabaseServices
Imports Teigha.Geometry

' 006_VelroRa: the point list export and the conversion of a drawing by two point lists.
Public Class VelroRaTests
    ''' <summary>
    ''' The export numbers the entities in the order they are added, so the line, point and circle
    ''' must stay first, second and third; the point's Z of 0.35 is what lets the conversion test
    ''' show where Z comes from.
    ''' </summary>
    Private Shared Sub Drawing()
        NewDrawing(GetType(VelroRa.VelroRaCommands))
        Add(New Line(New Point3d(0, 0, 0), New Point3d(1, 2, 0)))
        Add(New DBPoint(New Point3d(3, 4, 0.35)))
        Add(New Circle(New Point3d(0.5, -0.25, 0), Vector3d.ZAxis, 1))
    End Sub

    <Fact>
    Public Sub ExportWritesTheSelectedEntitiesPoints()
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        Ui.Run(Sub()
                   Drawing()
                   OnForm(Sub(f)
                              AnswerFiles(file)
                              Bricscad.ApplicationServices.CadHost.Type("ALL")
                              Click(f, "Button5")
                              Click(f, "Button1")
                          End Sub)
                   Command("frm_Ins_Pnt")
               End Sub)
        ' Blank lines are dropped before comparing; each row is number, X, Y, Z, where the line
        ' gives two rows that both carry number 1 and the circle gives only its center.
        Assert.Equal({"1 0 0 0", "1 1 2 0", "2 3 4 0.35", "3 0.5 -0.25 0"}, IO.File.ReadAllLines(file).Where(Function(l) l <> "").ToArray())
    End Sub

    <Fact>
    Public Sub ConversionMovesEntitiesToTheConvertedPoints()
        Dim original = Path.GetTempFileName(), converted = Path.GetTempFileName()
        ' The drawing's points, numbered one by one: line start, line end, point, circle center,
        ' written with leading-dot decimals such as .35 and .5.
        IO.File.WriteAllLines(original, {"1 0 0 0", "2 1 2 0", "3 3 4 .35", "4 .5 -.25 0"})
        IO.File.WriteAllLines(converted, {"1 100 200 0", "2 101 202 0", "3 103 204 0", "4 150 175 0"})
        Ui.Run(Sub()
                   Drawing()
                   OnForm(Sub(f)
                              AnswerFiles(original, converted)
                              ' Each button takes the next queued file answer, so the original
                              ' list must be queued before the converted one.
                              Click(f, "Button2")
                              Click(f, "Button3")
                              Bricscad.ApplicationServices.CadHost.Type("ALL")
                              Click(f, "Button4")
                          End Sub)
                   Command("frm_Ins_Pnt")
               End Sub)
        Dim ents = Entities()
        Assert.Equal("(100,200,0) (101,202,0)", CType(ents(0), Line).StartPoint.ToString() & " " & CType(ents(0), Line).EndPoint.ToString())
        ' The point ends at Z 0 although it started at 0.35, so point 3 takes the converted list's
        ' Z rather than keeping its own.
        Assert.Equal("(103,204,0)", CType(ents(1), DBPoint).Position.ToString())
        Assert.Equal("(150,175,0)", CType(ents(2), Circle).Center.ToString())
    End Sub
End Class
