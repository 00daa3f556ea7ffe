Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Geometry

''' <summary>
''' The work of the commands on lines and single objects: ISSlinijaO (linija), the pipe of
''' ISScijevO's frm_c (crtaj_cijev, cijevi_od_linija), ISSodvodO (grupa1), ISSvgrupaO (grupa2),
''' ISSodabirO (odabir) and ISSpropertiesO (text).
''' </summary>
Partial Module Module1

    ''' <summary>
    ''' The 15 MELREMEXObjekt strings of an object (podaci(0) is string 1: 7 the size, 8-10
    ''' Tip_kan, Mat_kan, Pro_kan, 11 the type, 13 the vertical group, 14 the drain), or Nothing
    ''' for an object that is no MELREMEX object.
    ''' </summary>
    Public Function podaci_objekta(ByVal obj As DBObject) As String()
        Dim rb As ResultBuffer = obj.GetXDataForApplication("MELREMEXObjekt")
        If rb Is Nothing Then Return Nothing
        Dim podaci As String() = rb.AsArray().Skip(1).Select(Function(v) CStr(v.Value)).ToArray()
        If podaci.Length < 15 Then Return Nothing
        Return podaci
    End Function

    ''' <summary>
    ''' The filter of the MELREMEX objects (entities with MELREMEXObjekt strings).
    ''' </summary>
    Private Function filtar_objekata() As SelectionFilter
        Return New SelectionFilter({New TypedValue(DxfCode.ExtendedDataRegAppName, "MELREMEXObjekt")})
    End Function

    ''' <summary>
    ''' Adds a new entity to model space, with the drawing's current layer and colour.
    ''' </summary>
    Private Sub dodaj_entitet(ByVal tr As Transaction, ByVal ent As Entity)
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
        Dim ms As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
        ent.SetDatabaseDefaults(db)
        ms.AppendEntity(ent)
        tr.AddNewlyCreatedDBObject(ent, True)
    End Sub

    ''' <summary>
    ''' Adds a text to model space, on the current layer: sadrzaj from the point tocka, visina
    ''' high, at the angle kut.
    ''' </summary>
    Public Sub dodaj_tekst(ByVal tr As Transaction, ByVal sadrzaj As String, ByVal tocka As Point3d, ByVal visina As Double, ByVal kut As Double)
        Dim tekst As New DBText()
        dodaj_entitet(tr, tekst)
        tekst.TextString = sadrzaj
        tekst.Position = tocka
        tekst.Height = visina
        tekst.Rotation = kut
    End Sub

    ''' <summary>
    ''' ISSlinijaO: lines on the layer MELREMEX (made if the drawing lacks it) from point to
    ''' point, up to Enter or ESC; e.g. the line Form1 takes the angle of a fitting from, or the
    ''' lines that frm_c makes pipes of.
    ''' </summary>
    Public Sub linija()
        kreiraj_lejer("MELREMEX", 7)
        crtaj_linije("linije", "MELREMEX", Nothing)
    End Sub

    ''' <summary>
    ''' frm_c's pipe: from point to point, up to Enter or ESC, one line a piece on strLejer, each
    ''' with the MELREMEXObjekt strings of a pipe of the size velicina (type "Cijev").
    ''' </summary>
    Public Sub crtaj_cijev(ByVal velicina As String)
        crtaj_linije("cijevi", strLejer, Sub(tr, crta) upisi_podatke(tr, crta, velicina, "Cijev", "MELREMEXOcijev_"))
    End Sub

    ''' <summary>
    ''' Asks for a first point and then for the next ones (Enter or ESC ends) and draws a line on
    ''' the layer sloj from each point to the next; obrada, if given, completes each line.
    ''' </summary>
    Private Sub crtaj_linije(ByVal sto As String, ByVal sloj As String, ByVal obrada As Action(Of Transaction, Line))
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim rez As PromptPointResult = doc.Editor.GetPoint(vbLf & "Pocetna tocka " & sto & " :")
        If rez.Status <> PromptStatus.OK Then Exit Sub
        Dim pocetak As Point3d = rez.Value
        Do
            Dim opcije As New PromptPointOptions(vbLf & "Sljedeca tocka " & sto & " (Enter za kraj) :")
            opcije.UseBasePoint = True
            opcije.BasePoint = pocetak
            rez = doc.Editor.GetPoint(opcije)
            If rez.Status <> PromptStatus.OK Then Exit Sub
            Using lock As DocumentLock = doc.LockDocument()
                Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
                    Dim crta As New Line(pocetak, rez.Value)
                    dodaj_entitet(tr, crta)
                    crta.Layer = sloj
                    If obrada IsNot Nothing Then obrada(tr, crta)
                    tr.Commit()
                End Using
            End Using
            pocetak = rez.Value
        Loop
    End Sub

    ''' <summary>
    ''' frm_c's other way (premium): the lines the user selects (e.g. drawn with ISSlinijaO)
    ''' become pipes of the size velicina on strLejer.
    ''' </summary>
    Public Sub cijevi_od_linija(ByVal velicina As String)
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim rez As PromptSelectionResult = doc.Editor.GetSelection(New SelectionFilter({New TypedValue(DxfCode.Start, "LINE")}))
        If rez.Status <> PromptStatus.OK Then Exit Sub
        Using lock As DocumentLock = doc.LockDocument()
            Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
                For Each id As ObjectId In rez.Value.GetObjectIds()
                    Dim crta As Entity = tr.GetObject(id, OpenMode.ForWrite)
                    crta.Layer = strLejer
                    upisi_podatke(tr, crta, velicina, "Cijev", "MELREMEXOcijev_")
                Next
                tr.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Asks for a MELREMEX object: its id in id and its strings, or Nothing on ESC or for another
    ''' object (with a warning).
    ''' </summary>
    Private Function odabrani_objekt(ByRef id As ObjectId) As String()
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim rez As PromptEntityResult = doc.Editor.GetEntity(vbLf & "Oznacite MELREMEX objekt :")
        If rez.Status <> PromptStatus.OK Then Return Nothing
        Dim podaci As String()
        Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
            podaci = podaci_objekta(tr.GetObject(rez.ObjectId, OpenMode.ForRead))
        End Using
        If podaci Is Nothing Then
            MsgBox("Oznaceni objekt nije MELREMEX objekt!", 0, "MELREMEX - Upozorenje")
            Return Nothing
        End If
        id = rez.ObjectId
        Return podaci
    End Function

    ''' <summary>
    ''' ISSodvodO: the object the user picks gives Form6_g1 its id (grupa1_id) and its strings
    ''' (podatak1..15_form6_c), which Form6_g1 writes back with the chosen drain as string 14.
    ''' </summary>
    Public Sub grupa1()
        Dim podaci As String() = odabrani_objekt(grupa1_id)
        If podaci Is Nothing Then Exit Sub
        podatak1_form6_c = podaci(0)
        podatak2_form6_c = podaci(1)
        podatak3_form6_c = podaci(2)
        podatak4_form6_c = podaci(3)
        podatak5_form6_c = podaci(4)
        podatak6_form6_c = podaci(5)
        podatak7_form6_c = podaci(6)
        podatak8_form6_c = podaci(7)
        podatak9_form6_c = podaci(8)
        podatak10_form6_c = podaci(9)
        podatak11_form6_c = podaci(10)
        podatak12_form6_c = podaci(11)
        podatak13_form6_c = podaci(12)
        podatak14_form6_c = podaci(13)
        podatak15_form6_c = podaci(14)
        Application.ShowModelessDialog(New Form6_g1)
    End Sub

    ''' <summary>
    ''' The vertical groups of the drawing (string 13 of its MELREMEX objects, "0" for none), each
    ''' with the strings of its objects.
    ''' </summary>
    Private Function vertikalne_grupe() As Dictionary(Of String, List(Of String()))
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim grupe As New Dictionary(Of String, List(Of String()))
        Dim rez As PromptSelectionResult = doc.Editor.SelectAll(filtar_objekata())
        If rez.Status <> PromptStatus.OK Then Return grupe
        Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
            For Each id As ObjectId In rez.Value.GetObjectIds()
                Dim podaci As String() = podaci_objekta(tr.GetObject(id, OpenMode.ForRead))
                If podaci Is Nothing OrElse podaci(12) = "0" Then Continue For
                If Not grupe.ContainsKey(podaci(12)) Then grupe(podaci(12)) = New List(Of String())
                grupe(podaci(12)).Add(podaci)
            Next
        End Using
        Return grupe
    End Function

    ''' <summary>
    ''' ISSvgrupaO: the MELREMEX objects the user selects make a new vertical group, the objects
    ''' of one stack that ISSshemaO draws: V1, V2, ..., one more than the highest in the drawing,
    ''' written as their string 13.
    ''' </summary>
    Public Sub grupa2()
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim broj As Integer = 0
        For Each grupa As String In vertikalne_grupe().Keys
            broj = Math.Max(broj, CInt(Val(Mid(grupa, 2))))
        Next
        Dim rez As PromptSelectionResult = doc.Editor.GetSelection(filtar_objekata())
        If rez.Status <> PromptStatus.OK Then Exit Sub
        Dim ime As String = "V" & (broj + 1)
        Using lock As DocumentLock = doc.LockDocument()
            Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
                For Each id As ObjectId In rez.Value.GetObjectIds()
                    Dim obj As DBObject = tr.GetObject(id, OpenMode.ForWrite)
                    Dim podaci As String() = podaci_objekta(obj)
                    podaci(12) = ime
                    zapisi_podatke(tr, obj, podaci)
                Next
                tr.Commit()
            End Using
        End Using
        doc.Editor.WriteMessage(vbLf & "Vertikalna grupa " & ime & ": " & rez.Value.Count & " objekata" & vbLf)
    End Sub

    ''' <summary>
    ''' ISSodabirO: unmarks the objects, i.e. empties the current selection.
    ''' </summary>
    Public Sub odabir()
        Core.Application.DocumentManager.MdiActiveDocument.Editor.SetImpliedSelection(New ObjectId() {})
    End Sub

    ''' <summary>
    ''' ISSpropertiesO: frm_P with the data of the MELREMEX object the user picks.
    ''' </summary>
    Public Sub text()
        Dim id As ObjectId = ObjectId.Null
        Dim podaci As String() = odabrani_objekt(id)
        If podaci Is Nothing Then Exit Sub
        frm_P.prikazi(id, podaci)
        Application.ShowModelessDialog(frm_P)
    End Sub
End Module
