Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Geometry

''' <summary>
''' ISSshemaO's schema template, drawn on the current layer (the command makes MELREMEX_SHEMA
''' current): from the picked top left point one stack after the other, each a vertical line
''' with its name on top and a branch for each of its objects, named by its drain (or its type)
''' and size.
''' </summary>
Partial Module Module1

    Private Const RAZMAK_VERTIKALA As Double = 40
    Private Const RAZMAK_OGRANAKA As Double = 10
    Private Const VISINA_TEKSTA_SHEME As Double = 2.5

    ''' <summary>
    ''' The template of the drawing's vertical groups (ISSvgrupaO), in the order of their numbers.
    ''' A drawing without any raises an error, on which ISSshemaO draws ISshema1 instead.
    ''' </summary>
    Public Sub ISshema()
        Dim grupe As Dictionary(Of String, List(Of String())) = vertikalne_grupe()
        If grupe.Count = 0 Then Throw New InvalidOperationException("Crtez nema vertikalnih grupa.")
        crtaj_shemu(grupe.OrderBy(Function(g) Val(Mid(g.Key, 2))))
    End Sub

    ''' <summary>
    ''' The template of one stack, V1, of the MELREMEX objects the user selects.
    ''' </summary>
    Public Sub ISshema1()
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim rez As PromptSelectionResult = doc.Editor.GetSelection(filtar_objekata())
        If rez.Status <> PromptStatus.OK Then Exit Sub
        Dim objekti As New List(Of String())
        Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
            For Each id As ObjectId In rez.Value.GetObjectIds()
                objekti.Add(podaci_objekta(tr.GetObject(id, OpenMode.ForRead)))
            Next
        End Using
        crtaj_shemu({New KeyValuePair(Of String, List(Of String()))("V1", objekti)})
    End Sub

    Private Sub crtaj_shemu(ByVal grupe As IEnumerable(Of KeyValuePair(Of String, List(Of String()))))
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim rez As PromptPointResult = doc.Editor.GetPoint(vbLf & "Oznacite gornju lijevu tocku sheme :")
        If rez.Status <> PromptStatus.OK Then Exit Sub
        Using lock As DocumentLock = doc.LockDocument()
            Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
                Dim vrh As New Point3d(rez.Value.X, rez.Value.Y, 0)
                For Each grupa As KeyValuePair(Of String, List(Of String())) In grupe
                    dodaj_entitet(tr, New Line(vrh, New Point3d(vrh.X, vrh.Y - RAZMAK_OGRANAKA * (grupa.Value.Count + 1), 0)))
                    dodaj_tekst(tr, grupa.Key, New Point3d(vrh.X, vrh.Y + VISINA_TEKSTA_SHEME, 0), VISINA_TEKSTA_SHEME, 0)
                    For i As Integer = 0 To grupa.Value.Count - 1
                        Dim podaci As String() = grupa.Value(i)
                        Dim ogranak As New Point3d(vrh.X, vrh.Y - RAZMAK_OGRANAKA * (i + 1), 0)
                        Dim kraj As New Point3d(ogranak.X + RAZMAK_OGRANAKA, ogranak.Y, 0)
                        dodaj_entitet(tr, New Line(ogranak, kraj))
                        dodaj_tekst(tr, If(podaci(13) = "MelremexObjekt", podaci(10), podaci(13)) & " " & podaci(6), New Point3d(kraj.X + 1, kraj.Y, 0), VISINA_TEKSTA_SHEME, 0)
                    Next
                    vrh = New Point3d(vrh.X + RAZMAK_VERTIKALA, vrh.Y, 0)
                Next
                tr.Commit()
            End Using
        End Using
    End Sub
End Module
