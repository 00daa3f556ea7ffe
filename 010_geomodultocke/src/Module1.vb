Imports System.Globalization
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

''' <summary>
''' What the point commands share: the focus call, the 2D/3D mode of frm_gt, the jig's flag, the
''' forms the commands show, and the point block "TOCKA" (a small circle with the point number in
''' its attribute BROJ) that the forms draw and list. Point files hold one "n x y z" line a point,
''' as 006_VelroRa writes them.
''' </summary>
Module Module1
    Public Declare Auto Function SetFocus Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr

    ''' <summary>0 = 2D (ESSgt: z from frm_gt's NumericUpDown1), 1 = 3D (ESSgt3d: z from the file).</summary>
    Public ucrtaj_3d_tocke As Integer
    ''' <summary>Set by insertBlock: 1 when the last sample gave a placement point, 0 on cancel.</summary>
    Public identifikator As Integer

    ''' <summary>One form for ESSgt and ESSgt3d, set up again by each of them.</summary>
    Public frm_gt As New Form_gt
    ''' <summary>The terrain point listing of ESSispisterena (ESSupisterena makes its own).</summary>
    Public frm_tocke As New Form_ispis_tocaka
    Public frm_tocke_okna As New Form_tocke_okna

    ''' <summary>The point block "TOCKA", made in the drawing the first time it is needed.</summary>
    Function blok_tocke(ByVal tr As Transaction) As ObjectId
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
        If bt.Has("TOCKA") Then Return bt("TOCKA")
        bt.UpgradeOpen()
        Dim btr As New BlockTableRecord()
        btr.Name = "TOCKA"
        bt.Add(btr)
        tr.AddNewlyCreatedDBObject(btr, True)
        Dim krug As New Circle(Point3d.Origin, Vector3d.ZAxis, 0.1)
        btr.AppendEntity(krug)
        tr.AddNewlyCreatedDBObject(krug, True)
        Dim broj As New AttributeDefinition(New Point3d(0.15, 0.15, 0), "", "BROJ", "Broj tocke", ObjectId.Null)
        broj.Height = 0.2
        btr.AppendEntity(broj)
        tr.AddNewlyCreatedDBObject(broj, True)
        Return btr.ObjectId
    End Function

    ''' <summary>Draws one point block at p with the number n in its attribute BROJ.</summary>
    Sub ucrtaj_tocku(ByVal tr As Transaction, ByVal n As String, ByVal p As Point3d)
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim btrId As ObjectId = blok_tocke(tr)
        Dim ms As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
        Dim bref As New BlockReference(p, btrId)
        ms.AppendEntity(bref)
        tr.AddNewlyCreatedDBObject(bref, True)
        Dim btr As BlockTableRecord = tr.GetObject(btrId, OpenMode.ForRead)
        For Each id As ObjectId In btr
            Dim def As AttributeDefinition = TryCast(tr.GetObject(id, OpenMode.ForRead), AttributeDefinition)
            If def Is Nothing Then Continue For
            Dim att As New AttributeReference()
            att.SetAttributeFromBlock(def, bref.BlockTransform)
            att.TextString = n
            bref.AttributeCollection.AppendAttribute(att)
            tr.AddNewlyCreatedDBObject(att, True)
        Next
    End Sub

    ''' <summary>The lines of a point file that hold at least "n x y z", split at their spaces.</summary>
    Function ucitaj_tocke(ByVal datoteka As String) As List(Of String())
        Dim tocke As New List(Of String())
        For Each red As String In IO.File.ReadAllLines(datoteka)
            Dim w As String() = red.Split(New Char() {" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
            If w.Length >= 4 Then tocke.Add(w)
        Next
        Return tocke
    End Function

    ''' <summary>Draws each point of a point file at its coordinates, as one undoable step.</summary>
    Sub ucrtaj_tocke(ByVal tocke As List(Of String()))
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Using lock As DocumentLock = doc.LockDocument()
            Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
                For Each t As String() In tocke
                    ucrtaj_tocku(tr, t(0), New Point3d(Val(t(1)), Val(t(2)), Val(t(3))))
                Next
                tr.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Writes the insertion points of the blocks that the user selects (through the filter) to a
    ''' point file, one "n x y z" line a block, coordinates rounded to 3 decimals: n is the block's
    ''' BROJ attribute, or its place in the selection when it has none.
    ''' </summary>
    Sub ispisi_tocke(ByVal datoteka As String, ByVal filter As SelectionFilter)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim res As PromptSelectionResult = doc.Editor.GetSelection(filter)
        If res.Status <> PromptStatus.OK Then Exit Sub
        Dim redovi As New List(Of String)
        Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
            For Each id As ObjectId In res.Value.GetObjectIds()
                Dim bref As BlockReference = tr.GetObject(id, OpenMode.ForRead)
                Dim n As String = redovi.Count + 1
                For Each aid As ObjectId In bref.AttributeCollection
                    Dim att As AttributeReference = tr.GetObject(aid, OpenMode.ForRead)
                    If att.Tag = "BROJ" Then n = att.TextString
                Next
                Dim p As Point3d = bref.Position
                redovi.Add(String.Join(" ", n, Math.Round(p.X, 3).ToString(CultureInfo.InvariantCulture),
                    Math.Round(p.Y, 3).ToString(CultureInfo.InvariantCulture), Math.Round(p.Z, 3).ToString(CultureInfo.InvariantCulture)))
            Next
            tr.Commit()
        End Using
        IO.File.WriteAllLines(datoteka, redovi)
    End Sub

    ''' <summary>ESSgetatt: prints the attributes (tag = value) of each block the user selects.</summary>
    Sub get_att()
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim res As PromptSelectionResult = doc.Editor.GetSelection(New SelectionFilter(New TypedValue() {New TypedValue(0, "INSERT")}))
        If res.Status <> PromptStatus.OK Then Exit Sub
        Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
            For Each id As ObjectId In res.Value.GetObjectIds()
                Dim bref As BlockReference = tr.GetObject(id, OpenMode.ForRead)
                For Each aid As ObjectId In bref.AttributeCollection
                    Dim att As AttributeReference = tr.GetObject(aid, OpenMode.ForRead)
                    doc.Editor.WriteMessage(bref.Name & " " & bref.Handle.ToString() & ": " & att.Tag & " = " & att.TextString & vbLf)
                Next
            Next
            tr.Commit()
        End Using
    End Sub
End Module
