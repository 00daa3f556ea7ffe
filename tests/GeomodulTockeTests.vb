Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

' 010_geomodultocke: the point commands, their point files ("n x y z") and point blocks.
Public Class GeomodulTockeTests
    Private Shared Function Datoteka(ByVal ParamArray lines As String()) As String
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        ' WriteAllLines ends each line with a line break, the last one too.
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    ' The drawn point blocks as "number (x,y,z)".
    Private Shared Function Tocke() As String()
        ' AttributeCollection(0) assumes each block reference has an attribute, so this is used
        ' only in tests that draw point blocks alone.
        Return Entities().OfType(Of BlockReference)().Select(Function(b) CType(b.AttributeCollection(0).GetObject(OpenMode.ForRead), AttributeReference).TextString & " " & b.Position.ToString()).ToArray()
    End Function

    ' A drawing with two point blocks (numbers 7 and 8) and a block without attributes.
    Private Shared Sub Blokovi()
        NewDrawing(GetType(geomodul_tocke.PointCommands))
        Dim db = HostApplicationServices.WorkingDatabase
        Dim tocka, okno As ObjectId
        Using tr = db.TransactionManager.StartTransaction()
            Dim bt = CType(tr.GetObject(db.BlockTableId, OpenMode.ForWrite), BlockTable)
            tocka = bt.Add(New BlockTableRecord() With {.Name = "TOCKA"})
            okno = bt.Add(New BlockTableRecord() With {.Name = "OKNO"})
            tr.Commit()
        End Using
        ' The BROJ attribute with the number is appended to the reference after Add has put it in
        ' the drawing.
        Add(New BlockReference(New Point3d(1, 2, 3), tocka)).AttributeCollection.AppendAttribute(New AttributeReference(Point3d.Origin, "7", "BROJ", ObjectId.Null))
        Add(New BlockReference(New Point3d(0.5, -0.25, 0), tocka)).AttributeCollection.AppendAttribute(New AttributeReference(Point3d.Origin, "8", "BROJ", ObjectId.Null))
        ' OKNO has no attribute, so the point commands find no number on it.
        Add(New BlockReference(New Point3d(4, 5, 6), okno))
    End Sub

    ' Clicks the form's button after answering its file dialog and the selection with ALL.
    Private Shared Function Ispis(ByVal file As String, ByVal button As String) As Action(Of Form)
        Return Sub(f)
                   ' Answers are queued before the click: the file first, then the ALL selection.
                   AnswerFiles(file)
                   CadHost.Type("ALL")
                   Click(f, button)
               End Sub
    End Function

    <Fact>
    Public Sub ESSgtDrawsTheFilesPointsAtTheSpinnersZ()
        ' The file's own z values, 5 and 7, are not used: both points take the spinner's 2.5.
        Dim file = Datoteka("1 10 20 5", "2 .5 -1.25 7")
        Ui.Run(Sub()
                   NewDrawing(GetType(geomodul_tocke.PointCommands))
                   OnForm(Sub(f)
                              AnswerFiles(file)
                              CType(f.Controls("NumericUpDown1"), NumericUpDown).Value = 2.5D
                              Click(f, "Button2")
                          End Sub)
                   Command("ESSgt")
               End Sub)
        Assert.Equal({"1 (10,20,2.5)", "2 (0.5,-1.25,2.5)"}, Tocke())
    End Sub

    <Fact>
    Public Sub ESSgtWithoutAFilePlacesNumberedPointsUntilEnter()
        Ui.Run(Sub()
                   NewDrawing(GetType(geomodul_tocke.PointCommands))
                   OnForm(Sub(f)
                              ' A Nothing answer means no file is chosen in the dialog.
                              AnswerFiles(New String() {Nothing})
                              ' Three points, then an empty answer to end; the typed z values are
                              ' dropped, and the points are numbered 1 to 3 in order.
                              CadHost.Type("3,3,3", "0,0,0", "4,4,4", "")
                              Click(f, "Button2")
                          End Sub)
                   Command("ESSgt")
               End Sub)
        Assert.Equal({"1 (3,3,0)", "2 (0,0,0)", "3 (4,4,0)"}, Tocke())
    End Sub

    <Fact>
    Public Sub ESSupisterenaDrawsTheFilesPointsAtTheirZ()
        ' The file has an empty line and repeated spaces, and the second point's z is negative.
        Dim file = Datoteka("1 10 20 5", "", "2   .5 -1.25 -7")
        Ui.Run(Sub()
                   NewDrawing(GetType(geomodul_tocke.PointCommands))
                   OnForm(Sub(f)
                              AnswerFiles(file)
                              Click(f, "Button5")
                              Click(f, "Button7")
                          End Sub)
                   Command("ESSupisterena")
               End Sub)
        Assert.Equal({"1 (10,20,5)", "2 (0.5,-1.25,-7)"}, Tocke())
    End Sub

    <Fact>
    Public Sub ESSispisterenaWritesThePointBlocksWithTheirNumbers()
        ' GetTempFileName creates an empty file at the path, so the expected lines are the
        ' command's output alone.
        Dim file = Path.GetTempFileName()
        Ui.Run(Sub()
                   Blokovi()
                   OnForm(Ispis(file, "Button4"))
                   Command("ESSispisterena")
               End Sub)
        ' Each line is the number, x, y and z; the OKNO block, which has no number, is left out.
        Assert.Equal({"7 1 2 3", "8 0.5 -0.25 0"}, IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub ESSoknaislivniciWritesEveryBlockNumberedByItsPlaceWithoutANumber()
        Dim file = Path.GetTempFileName()
        Ui.Run(Sub()
                   Blokovi()
                   OnForm(Ispis(file, "Button1"))
                   Command("ESSoknaislivnici")
               End Sub)
        ' OKNO, the third block reference, is written with 3, its place among them.
        Assert.Equal({"7 1 2 3", "8 0.5 -0.25 0", "3 4 5 6"}, IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub ESSgetattPrintsTheAttributesOfTheSelectedBlocks()
        Ui.Run(Sub()
                   Blokovi()
                   ' ALL selects all three references, OKNO included.
                   Command("ESSgetatt", "ALL")
               End Sub)
        ' Only the end of each printed line is checked, from the colon to the line break.
        Assert.Contains(": BROJ = 7" & vbLf, CadHost.Output.ToString())
        Assert.Contains(": BROJ = 8" & vbLf, CadHost.Output.ToString())
    End Sub
End Class
