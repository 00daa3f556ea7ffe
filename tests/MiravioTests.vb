Imports Teigha.DatabaseServices
Imports Teigha.Geometry

' 001_miravio: the selection filter dialog.
Public Class MiravioTests
    ' Draws a new drawing, fills FormFilter's rows, presses "Apply" on ALL; returns the selection left.
    Private Shared Function Filtriraj(ByVal crtez As Action, ByVal redovi As Action(Of Form)) As ObjectId()
        ' Declared outside Ui.Run so the editor can still be read after Ui.Run returns.
        Dim ed As Bricscad.EditorInput.Editor = Nothing
        Ui.Run(Sub()
                   NewDrawing(GetType(miravio.MiravioCommands))
                   crtez()
                   ' Registered before the command, so the handler runs once FormFilter is on
                   ' screen: rows are set, "ALL" is typed for the apply prompt, then Button9 is
                   ' clicked.
                   OnForm(Sub(f)
                              redovi(f)
                              Bricscad.ApplicationServices.CadHost.Type("ALL")
                              Click(f, "Button9")
                          End Sub)
                   Command("FormFilter")
                   ed = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
               End Sub)
        ' Read after Ui.Run returns, from the editor of the drawing the filter ran in.
        Return ed.SelectImplied().Value.GetObjectIds()
    End Function

    <Fact>
    Public Sub FilterSelectsTheMatchingEntities()
        Dim picked As Entity = Nothing
        Dim selected = Filtriraj(Sub()
                                     picked = Add(New Line(Point3d.Origin, New Point3d(1, 0, 0)) With {.Layer = "A", .ColorIndex = 1})
                                     Add(New Circle(Point3d.Origin, Vector3d.ZAxis, 1) With {.Layer = "A", .ColorIndex = 3})
                                     Add(New Line(Point3d.Origin, New Point3d(0, 1, 0)) With {.Layer = "B", .ColorIndex = 1})
                                     Add(New Line(Point3d.Origin, New Point3d(0, 2, 0)) With {.Layer = "A", .ColorIndex = 1, .Linetype = "DASHED"})
                                 End Sub,
                                 Sub(f)
                                     ' Each row is split at "=" into ComboBox1's name and
                                     ' TextBox1's value and added with Button3; an entity must
                                     ' match all three rows.
                                     For Each row In {"Layer=A", "Color=1", "Linetype=ByLayer"}
                                         f.Controls.Find("ComboBox1", True).Single().Text = row.Split("="c)(0)
                                         f.Controls.Find("TextBox1", True).Single().Text = row.Split("="c)(1)
                                         Click(f, "Button3")
                                     Next
                                 End Sub)
        ' Only the first line passes: the circle has colour 3, the second line is on layer B and
        ' the third has linetype DASHED.
        Assert.Equal({picked.ObjectId}, selected)
        Assert.Contains("1 objects selected", Bricscad.ApplicationServices.CadHost.Output.ToString())
        ' A picked circle whose centre and radius have more decimals than LUPREC shows them rounded, and
        ' still selects itself and its equal, not the circle of the rounded radius.
        Dim equal As Entity = Nothing
        selected = Filtriraj(Sub()
                                 picked = Add(New Circle(New Point3d(0.123456, 0, 0), Vector3d.ZAxis, 1.23456))
                                 equal = Add(New Circle(New Point3d(0.123456, 0, 0), Vector3d.ZAxis, 1.23456))
                                 ' The rounded centre 0.1235 and radius 1.2346 are what the
                                 ' display would show; this circle must not be selected.
                                 Add(New Circle(New Point3d(0.1235, 0, 0), Vector3d.ZAxis, 1.2346))
                             End Sub,
                             Sub(f)
                                 ' The handle answers Button4's pick prompt, which takes the
                                 ' picked circle's own values as rows.
                                 Bricscad.ApplicationServices.CadHost.Type(picked.Handle.ToString())
                                 Click(f, "Button4")
                             End Sub)
        Assert.Equal({picked.ObjectId, equal.ObjectId}, selected)
    End Sub
End Class
