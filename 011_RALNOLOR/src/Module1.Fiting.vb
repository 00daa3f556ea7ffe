Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Geometry

''' <summary>
''' What the drawing routines of the fittings share. A fitting is one block reference on
''' strLejer: its block (named by the type's prefix and the size) holds the 2D symbol, drawn in
''' the fitting's own axes with R, the fitting's centre, at the origin and the M end on +X; each
''' leg is its axis line with the socket across its end, as wide as the pipe.
''' </summary>
Partial Module Module1

    Private Const KUT_45 As Double = Math.PI / 4

    ''' <summary>
    ''' A leg of the symbol: the axis from pt at the angle kut (radians, in the fitting's axes),
    ''' duljina long, and the socket line sirina wide across its end, which it returns.
    ''' </summary>
    Private Function krak(ByVal dijelovi As List(Of Entity), ByVal pt As Point3d, ByVal kut As Double, ByVal duljina As Double, ByVal sirina As Double) As Point3d
        Dim kraj As Point3d = PolarPoint(pt, kut, duljina)
        dijelovi.Add(New Line(pt, kraj))
        dijelovi.Add(New Line(PolarPoint(kraj, kut + 2 * KUT_45, sirina / 2), PolarPoint(kraj, kut - 2 * KUT_45, sirina / 2)))
        Return kraj
    End Function

    ''' <summary>
    ''' Asks for the insertion point and inserts the fitting: the block prefiks &amp; size (made
    ''' from dijelovi and the size text of height visina_teksta, if the drawing lacks it) on
    ''' strLejer, turned by rotacija and placed so that its point strTocka (tocke: M, G, B, O; R and
    ''' any point the fitting lacks is the origin) falls on the picked point. The reference gets the
    ''' MELREMEXObjekt strings in the layout of 012's 3D objects: 1-6 "0", 7 the size, 8-10
    ''' Tip_kan, Mat_kan, Pro_kan, 11 the type, 12 the block prefix, 13 "0", 14 the drain
    ''' (Form6_g1; "MelremexObjekt" for none), 15 "MelremexObjekt". ESC at the point draws nothing.
    ''' </summary>
    Private Sub crtaj_fiting(ByVal velicina As String, ByVal tip As String, ByVal prefiks As String, ByVal dijelovi As List(Of Entity), ByVal tocke As Dictionary(Of String, Point3d), ByVal visina_teksta As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim rez As PromptPointResult = doc.Editor.GetPoint(vbLf & "Tocka ubacaja :")
        If rez.Status <> PromptStatus.OK Then Exit Sub

        Dim ime_bloka As String = prefiks & Replace(Replace(velicina, "DN ", ""), "/", "x")
        Dim tocka As Point3d = Point3d.Origin
        If strTocka IsNot Nothing AndAlso tocke.ContainsKey(strTocka) Then tocka = tocke(strTocka)
        Dim okret As Matrix3d = Matrix3d.Rotation(rotacija, Vector3d.ZAxis, Point3d.Origin)

        Using lock As DocumentLock = doc.LockDocument()
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
                If Not bt.Has(ime_bloka) Then
                    Dim btr As New BlockTableRecord()
                    btr.Name = ime_bloka
                    bt.UpgradeOpen()
                    bt.Add(btr)
                    tr.AddNewlyCreatedDBObject(btr, True)
                    Dim natpis As New DBText()
                    natpis.TextString = velicina
                    natpis.Height = visina_teksta
                    natpis.Position = New Point3d(visina_teksta, -2 * visina_teksta, 0)
                    dijelovi.Add(natpis)
                    For Each dio As Entity In dijelovi
                        dio.Layer = "0"
                        btr.AppendEntity(dio)
                        tr.AddNewlyCreatedDBObject(dio, True)
                    Next
                End If

                Dim ref As New BlockReference(rez.Value - tocka.TransformBy(okret).GetAsVector(), bt(ime_bloka))
                ref.SetDatabaseDefaults(db)
                ref.Rotation = rotacija
                ref.Layer = strLejer
                Dim ms As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                ms.AppendEntity(ref)
                tr.AddNewlyCreatedDBObject(ref, True)

                upisi_podatke(tr, ref, velicina, tip, prefiks)
                tr.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Gives a new MELREMEX object (a fitting or a pipe) its MELREMEXObjekt strings.
    ''' </summary>
    Private Sub upisi_podatke(ByVal tr As Transaction, ByVal ent As Entity, ByVal velicina As String, ByVal tip As String, ByVal prefiks As String)
        zapisi_podatke(tr, ent, {"0", "0", "0", "0", "0", "0", velicina, Tip_kan, Mat_kan, Pro_kan, tip, prefiks, "0", "MelremexObjekt", "MelremexObjekt"})
    End Sub

    ''' <summary>
    ''' Writes the 15 MELREMEXObjekt strings of an object (podaci(0) is string 1), registering the
    ''' application in the drawing if it lacks it.
    ''' </summary>
    Public Sub zapisi_podatke(ByVal tr As Transaction, ByVal ent As DBObject, ByVal podaci As String())
        Dim regapps As RegAppTable = tr.GetObject(ent.Database.RegAppTableId, OpenMode.ForRead)
        If Not regapps.Has("MELREMEXObjekt") Then
            Dim app As New RegAppTableRecord()
            app.Name = "MELREMEXObjekt"
            regapps.UpgradeOpen()
            regapps.Add(app)
            tr.AddNewlyCreatedDBObject(app, True)
        End If
        ent.XData = New ResultBuffer({New TypedValue(DxfCode.ExtendedDataRegAppName, "MELREMEXObjekt")}.Concat(podaci.Select(Function(p) New TypedValue(DxfCode.ExtendedDataAsciiString, p & ""))).ToArray())
    End Sub

    ''' <summary>
    ''' The named points of a fitting for crtaj_fiting: M, G, B and O in that order; Nothing for
    ''' one it lacks.
    ''' </summary>
    Private Function tocke_fitinga(ByVal M As Point3d, ByVal G As Point3d, Optional ByVal B As Point3d? = Nothing, Optional ByVal O As Point3d? = Nothing) As Dictionary(Of String, Point3d)
        Dim tocke As New Dictionary(Of String, Point3d) From {{"M", M}, {"G", G}}
        If B.HasValue Then tocke("B") = B.Value
        If O.HasValue Then tocke("O") = O.Value
        Return tocke
    End Function
End Module
