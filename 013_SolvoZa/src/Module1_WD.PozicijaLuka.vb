Imports Gssoft.Gscad
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Geometry
Imports GsApp = Gssoft.Gscad.ApplicationServices.Core.Application

Partial Module Module1_WD

    ''' <summary>
    ''' Rebuilds each selected pipe line as a swept solid. Then, at every point where two or more
    ''' line ends meet, it calls crtaj_luk with the largest diameter found there. Solids and tagged
    ''' block references in the selection are erased first. All work runs in one outer transaction
    ''' that is committed at the end, so an early exit or an exception rolls the whole run back.
    ''' </summary>
    Sub otkrij_poziciju_luka()

        ' broj_public is not declared in this Sub, so it is shared state that lives outside it. It
        ' is set to zero at the start of every run, before the prompt and even when the selection
        ' is later cancelled, and nothing below reads or changes it.
        broj_public = 0

        ' One entry per line end, holding the start-minus-end vector of the whole line, so both
        ' ends of a line carry the same direction. Example: the line (0,0,0)-(100,0,0) stores
        ' (-100,0,0) at its start entry and again at its end entry.
        Dim lista_tocaka_3dlin As New List(Of Point3d)
        ' Despite the name, this list holds both ends of each line: the start point at even
        ' indices and the end point at odd ones. The positions come from the selected line itself,
        ' never from the nudged sweep path, and every joint test in the second pass compares
        ' against them.
        Dim lista_tocaka_3dlin_start As New List(Of Point3d)
        ' The owning line's ObjectId for each end entry. The second pass overwrites an entry with
        ' ObjectId.Null once it is used, so this list doubles as the used-mark. It is the only
        ' list whose contents change after the first pass.
        Dim lista_id_entiteta As New List(Of ObjectId)
        ' The owning line's holA text for each end entry, kept as text in the current culture's
        ' decimal format. The second pass joins these values with ";" and parses them back with
        ' CDbl to size each joint.
        Dim lista_radijusa As New List(Of String)

        Dim lista_XDATA_cijevi As New List(Of String)

        Dim lista_XDATA_cijevi_pomocna1 As New List(Of String)
        Dim lista_XDATA_cijevi_pomocna2 As New List(Of String)
        Dim lista_XDATA_cijevi_pomocna3 As New List(Of String)

        Dim lista_dimenzija As New List(Of String)
        Dim lista_oblika As New List(Of String)
        ' The owning line's length, rounded to two decimals, for each end entry. The second pass
        ' reads it as the length of whichever line was matched at a joint.
        Dim lista_duljine As New List(Of Double)
        Dim lista_dimenzija_cijevi As New List(Of String)
        ' "S" for a start entry and "P" for an end entry. The second pass hands the matched
        ' entry's tag to crtaj_luk, so it tells which end of the matched line sits at the joint.
        Dim lista_preklop As New List(Of String)
        ' Lines that passed the xdata and zero-length tests, in selection order. Line k of this
        ' list owns entries 2k and 2k+1 of the end lists, because both lists are appended for the
        ' same lines in the same order. Nothing between the two appends leaves the loop without
        ' ending the whole Sub.
        Dim lista_objekata_luk As New List(Of ObjectId)


        ' These are parallel pairs: entry i of lista_dimenzija goes with entry i of lista_oblika,
        ' and the second value is always smaller than the first. Add or remove both together.
        lista_dimenzija.Add("25") : lista_oblika.Add("20")
        lista_dimenzija.Add("32") : lista_oblika.Add("20")
        lista_dimenzija.Add("32") : lista_oblika.Add("25")
        lista_dimenzija.Add("40") : lista_oblika.Add("20")
        lista_dimenzija.Add("40") : lista_oblika.Add("25")
        lista_dimenzija.Add("40") : lista_oblika.Add("32")
        lista_dimenzija.Add("50") : lista_oblika.Add("20")
        lista_dimenzija.Add("50") : lista_oblika.Add("25")
        lista_dimenzija.Add("50") : lista_oblika.Add("32")
        lista_dimenzija.Add("50") : lista_oblika.Add("40")
        lista_dimenzija.Add("63") : lista_oblika.Add("25")
        lista_dimenzija.Add("63") : lista_oblika.Add("32")
        lista_dimenzija.Add("63") : lista_oblika.Add("40")
        lista_dimenzija.Add("63") : lista_oblika.Add("50")
        lista_dimenzija.Add("75") : lista_oblika.Add("40")
        lista_dimenzija.Add("75") : lista_oblika.Add("50")
        lista_dimenzija.Add("75") : lista_oblika.Add("63")
        lista_dimenzija.Add("90") : lista_oblika.Add("50")
        lista_dimenzija.Add("90") : lista_oblika.Add("63")
        lista_dimenzija.Add("90") : lista_oblika.Add("75")
        lista_dimenzija.Add("110") : lista_oblika.Add("63")
        lista_dimenzija.Add("110") : lista_oblika.Add("75")
        lista_dimenzija.Add("110") : lista_oblika.Add("90")

        Dim datumVrijeme As String
        datumVrijeme = Timedate()

        ' The database of the active document. The selection, both passes and the outer
        ' transaction all work on it.
        Dim doc As Document = GsApp.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ppo As New PromptPointOptions("")
        ' VB array bounds are inclusive, so this declares four slots, 0 to 3. That is exactly
        ' enough for the opening operator, the two app names and the closing operator set below.
        Dim strFilter(3) As TypedValue
        ' The filter ORs two app names, so only entities with xdata of "SolvoZa_CIJEV" or
        ' "WDObjekt3D" come back from the selection.
        strFilter.SetValue(New TypedValue(DxfCode.Operator, "<OR"), 0)
        strFilter.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_CIJEV"), 1)
        strFilter.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "WDObjekt3D"), 2)
        strFilter.SetValue(New TypedValue(DxfCode.Operator, "OR>"), 3)
        Dim flt As New SelectionFilter(strFilter)
        ' The user picks the objects here. The filter drops anything without one of the two xdata
        ' names before this code sees it, so unrelated entities never reach the loop.
        Dim pSelecLine As PromptSelectionResult = doc.Editor.GetSelection(flt)
        ' A cancelled or failed pick skips everything below, so no transaction is started and the
        ' drawing is left as it was.
        If pSelecLine.Status = PromptStatus.OK Then
            Dim Ids As New ObjectIdCollection
            ' Replaces the empty collection made above with the picked ids, in the order the
            ' selection returned them. That order is the order in which lines are swept and,
            ' later, the order that decides which line builds each joint.
            Ids = New ObjectIdCollection(pSelecLine.Value.GetObjectIds)
            Using tr As Transaction = db.TransactionManager.StartTransaction
                Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
                ' Model space is opened for write once, for the whole first pass, because every
                ' line's temporary circle and path are appended to it through this reference.
                Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                Dim brojac As Double
                ' id is declared as Object, so each GetObject call binds late at run time. Only
                ' solids, block references and lines are acted on; any other type that passes the
                ' filter is opened and left untouched.
                For Each id As Object In Ids

                    ' Every entity is opened for write because the solid and block-reference
                    ' branches erase through this same reference. Lines are opened the same way,
                    ' although this loop only reads them.
                    Dim ent As Entity = tr.GetObject(id, OpenMode.ForWrite)

                    ' Selected solids are erased. Together with the block-reference rule below,
                    ' this clears an earlier result when the same pipes are selected again. An
                    ' erased solid falls through the Line test below because it is not a line.
                    If TypeOf ent Is Solid3d Then
                        Dim solid As Solid3d = CType(ent, Solid3d)
                        solid.Erase()
                    End If

                    ' These type tests are separate Ifs, but an entity has only one type, so at
                    ' most one branch acts on any entity.
                    If TypeOf ent Is BlockReference Then

                        Dim brref As BlockReference = CType(ent, BlockReference)

                        Dim rat As RegAppTable = CType(tr.GetObject(db.RegAppTableId, OpenMode.ForRead), RegAppTable)
                        ' The table is upgraded to write only when the name is missing, so a
                        ' drawing that already has it stays open for read. This registration runs
                        ' only when a block reference is among the picked objects.
                        If rat.Has("WDObjekt3D") = False Then

                            rat.UpgradeOpen()

                            Dim ratr As RegAppTableRecord = New RegAppTableRecord()

                            ratr.Name = "WDObjekt3D"

                            rat.Add(ratr)

                            ' The new record joins the outer transaction, so the registration is
                            ' kept only if that transaction commits at the end.
                            tr.AddNewlyCreatedDBObject(ratr, True)
                        End If

                        ' Only block references that carry "WDObjekt3D" xdata are erased; other
                        ' block references in the selection stay.
                        Dim rb As ResultBuffer = brref.GetXDataForApplication("WDObjekt3D")
                        ' The empty Then part keeps a reference that has no "WDObjekt3D" xdata;
                        ' only the Else erases.
                        If rb Is Nothing Then
                        Else
                            ent.Erase()
                        End If
                    End If

                    If TypeOf ent Is Line Then
                        Dim ent_line As Line = CType(ent, Line)

                        ' A third name, "SolvoZa", is read here; it is not one of the two the
                        ' filter uses. A line gets this far by carrying "SolvoZa_CIJEV" or
                        ' "WDObjekt3D", and it must also carry "SolvoZa" for the run to go on.
                        Dim rat_objekt As RegAppTable = CType(tr.GetObject(db.RegAppTableId, OpenMode.ForRead), RegAppTable)
                        If rat_objekt.Has("SolvoZa") = False Then

                            rat_objekt.UpgradeOpen()

                            Dim ratr_objekt As RegAppTableRecord = New RegAppTableRecord()

                            ratr_objekt.Name = "SolvoZa"

                            rat_objekt.Add(ratr_objekt)

                            tr.AddNewlyCreatedDBObject(ratr_objekt, True)
                        End If

                        ' GetXDataForApplication returns only the records of this one app name.
                        ' The field positions below therefore count from "SolvoZa" and ignore any
                        ' other xdata on the line.
                        Dim rb As ResultBuffer = ent_line.GetXDataForApplication("SolvoZa")
                        ' A selected line without "SolvoZa" xdata ends the whole command. The
                        ' outer transaction is disposed without Commit, so every erase and every
                        ' solid made earlier in this run is rolled back, including those committed
                        ' by the nested transactions.
                        If rb Is Nothing Then
                            tr.Dispose()
                            Exit Sub
                        End If

                        ' Every field starts as "0", so a field missing from a short record is
                        ' handed on as "0". For holA this gives r = 0 * 0.1 / 2 = 0 below.
                        Dim aplikacija As String = "0"
                        Dim vrsta_objekta As String = "0"
                        Dim oznaka_prikljucka As String = "0"
                        Dim udaljenost_od_pocetne_tacke_cijevi As String = "0"
                        Dim holA As String = "0"
                        Dim holI As String = "0"
                        Dim debljina As String = "0"
                        Dim sirina As String = "0"
                        Dim visina As String = "0"
                        Dim promjer As String = "0"
                        Dim dimenzija_promjer As String = "0"
                        Dim tip_cijevi As String = "0"
                        Dim podloga As String = "0"
                        Dim tip_izolacije As String = "0"
                        Dim tip_objekta As String = "0"
                        Dim struktura_objekta As String = "0"
                        Dim brojac_XDATA As Integer = 0

                        ' Fields are taken by position. Position 0 is the app name itself and
                        ' position 4 is holA. Fields missing from a short record stay "0", and
                        ' values past position 15 are ignored.
                        Dim rbArray() As TypedValue = rb.AsArray()
                        For Each tv As TypedValue In rbArray
                            If brojac_XDATA = 0 Then aplikacija = tv.Value.ToString()
                            If brojac_XDATA = 1 Then vrsta_objekta = tv.Value.ToString()
                            If brojac_XDATA = 2 Then oznaka_prikljucka = tv.Value.ToString()
                            If brojac_XDATA = 3 Then udaljenost_od_pocetne_tacke_cijevi = tv.Value.ToString()
                            ' holA is the one field this Sub also uses for its own work. It sets
                            ' the sweep radius, fills lista_radijusa and lista_dimenzija_cijevi,
                            ' and through them sizes each joint passed to crtaj_luk.
                            If brojac_XDATA = 4 Then holA = tv.Value.ToString()
                            If brojac_XDATA = 5 Then holI = tv.Value.ToString()
                            If brojac_XDATA = 6 Then debljina = tv.Value.ToString()
                            If brojac_XDATA = 7 Then sirina = tv.Value.ToString()
                            If brojac_XDATA = 8 Then visina = tv.Value.ToString()
                            ' promjer is read again only when it is handed on to the new solid's
                            ' xdata.
                            If brojac_XDATA = 9 Then promjer = tv.Value.ToString()
                            If brojac_XDATA = 10 Then dimenzija_promjer = tv.Value.ToString()
                            If brojac_XDATA = 11 Then tip_cijevi = tv.Value.ToString()
                            If brojac_XDATA = 12 Then podloga = tv.Value.ToString()
                            If brojac_XDATA = 13 Then tip_izolacije = tv.Value.ToString()
                            If brojac_XDATA = 14 Then tip_objekta = tv.Value.ToString()
                            If brojac_XDATA = 15 Then struktura_objekta = tv.Value.ToString()
                            brojac_XDATA = brojac_XDATA + 1
                        Next

                        Dim vrstaX As Double = 0.6

                        ' Formatting 0.6 under the current culture gives "0.6" or "0,6", so the
                        ' second character is the decimal separator in use. Every field is
                        ' rewritten to that separator so that the implicit String-to-Double
                        ' conversion below and the CDbl calls on lista_radijusa can parse it.
                        ' Example: "63.5" read under a comma culture becomes "63,5". Text fields
                        ' are rewritten as well, and the rewritten values are the ones handed on
                        ' with the new solid.
                        If Mid(vrstaX.ToString, 2, 1) = "." Then
                            aplikacija = aplikacija.Replace(",", ".")
                            vrsta_objekta = vrsta_objekta.Replace(",", ".")
                            oznaka_prikljucka = oznaka_prikljucka.Replace(",", ".")
                            udaljenost_od_pocetne_tacke_cijevi = udaljenost_od_pocetne_tacke_cijevi.Replace(",", ".")
                            holA = holA.Replace(",", ".")
                            holI = holI.Replace(",", ".")
                            debljina = debljina.Replace(",", ".")
                            sirina = sirina.Replace(",", ".")
                            visina = visina.Replace(",", ".")
                            promjer = promjer.Replace(",", ".")
                            dimenzija_promjer = dimenzija_promjer.Replace(",", ".")
                            tip_cijevi = tip_cijevi.Replace(",", ".")
                            podloga = podloga.Replace(",", ".")
                            tip_izolacije = tip_izolacije.Replace(",", ".")
                            tip_objekta = tip_objekta.Replace(",", ".")
                            struktura_objekta = struktura_objekta.Replace(",", ".")
                        End If
                        ' These are two separate Ifs. Under a culture whose separator is neither
                        ' "." nor ",", neither block runs and every field stays as it was read.
                        If Mid(vrstaX.ToString, 2, 1) = "," Then
                            aplikacija = aplikacija.Replace(".", ",")
                            vrsta_objekta = vrsta_objekta.Replace(".", ",")
                            oznaka_prikljucka = oznaka_prikljucka.Replace(".", ",")
                            udaljenost_od_pocetne_tacke_cijevi = udaljenost_od_pocetne_tacke_cijevi.Replace(".", ",")
                            holA = holA.Replace(".", ",")
                            holI = holI.Replace(".", ",")
                            debljina = debljina.Replace(".", ",")
                            sirina = sirina.Replace(".", ",")
                            visina = visina.Replace(".", ",")
                            promjer = promjer.Replace(".", ",")
                            dimenzija_promjer = dimenzija_promjer.Replace(".", ",")
                            tip_cijevi = tip_cijevi.Replace(".", ",")
                            podloga = podloga.Replace(".", ",")
                            tip_izolacije = tip_izolacije.Replace(".", ",")
                            tip_objekta = tip_objekta.Replace(".", ",")
                            struktura_objekta = struktura_objekta.Replace(".", ",")
                        End If

                        ' Zero-length lines are skipped by exact comparison. They get no solid and
                        ' no entries in the joint lists.
                        If ent_line.StartPoint.X = ent_line.EndPoint.X And ent_line.StartPoint.Y = ent_line.EndPoint.Y And ent_line.StartPoint.Z = ent_line.EndPoint.Z Then Continue For

                        Dim r As Double = 20
                        ' holA is taken as the diameter and converted implicitly from text. A
                        ' value that does not parse throws outside the inner Try, leaves the Sub,
                        ' and the outer transaction is rolled back. Example: "63" gives a radius
                        ' of 63 * 0.1 / 2 = 3.15.
                        r = holA
                        r = r * 0.1 / 2
                        ' ppp and ppl start as the line's own endpoints. Only ppl is adjusted
                        ' below, and only for the sweep path; ent_line keeps its coordinates.
                        Dim ppp As Point3d = ent_line.StartPoint
                        Dim ppl As Point3d = ent_line.EndPoint

                        ' Each end coordinate that equals the start coordinate moves by -0.001, so
                        ' the sweep path never runs parallel to an axis or a coordinate plane. The
                        ' solid follows this nudged copy, but the joint lists below use the
                        ' original endpoints. Example: (0,0,0)-(100,0,0) is swept along
                        ' (0,0,0)-(100,-0.001,-0.001).
                        If ppl.X = ppp.X Then ppl = New Point3d(ppl.X - 0.001, ppl.Y, ppl.Z)
                        If ppl.Y = ppp.Y Then ppl = New Point3d(ppl.X, ppl.Y - 0.001, ppl.Z)
                        If ppl.Z = ppp.Z Then ppl = New Point3d(ppl.X, ppl.Y, ppl.Z - 0.001)

                        ' The profile circle keeps its default normal. AlignSweepEntityToPath
                        ' turns it square to the path, so the normal does not have to follow the
                        ' line.
                        Dim circ As Circle
                        circ = New Circle()
                        ' Layer, colour and similar properties come from the database defaults
                        ' here, so the temporary profile does not take the source line's layer.
                        circ.SetDatabaseDefaults(db)
                        ' The profile is centred on the path's start, which is the same point
                        ' given as the sweep base point below.
                        circ.Center = ppp
                        circ.Radius = r
                        circ.Visible = True
                        ' The temporary circle and path are appended so that they get ObjectIds
                        ' the nested transaction can open.
                        btr.AppendEntity(circ)
                        tr.AddNewlyCreatedDBObject(circ, True)

                        Dim ln As Line
                        ' A new Line is made for the path, from the original start to the nudged
                        ' end, so the selected line's own geometry never changes.
                        ln = New Line(ppp, ppl)
                        ln.SetDatabaseDefaults(db)
                        btr.AppendEntity(ln)
                        tr.AddNewlyCreatedDBObject(ln, True)

                        Dim p As Point3d
                        ' This is the midpoint of the nudged path, and the solid's centroid is
                        ' moved to it.
                        p = New Point3d((ln.EndPoint.X + circ.Center.X) / 2, (ln.EndPoint.Y + circ.Center.Y) / 2, (ln.EndPoint.Z + circ.Center.Z) / 2)

                        ' This is fetched again from the active document, so acedb is the same
                        ' database as db. Starting a transaction on its manager while tr is open
                        ' gives a nested transaction, which is why it can open the circle and path
                        ' that tr has only just added.
                        Dim adoc As Document = GsApp.DocumentManager.MdiActiveDocument
                        Dim acedb As Database = adoc.Database
                        Dim ed As Editor = adoc.Editor
                        ' The line is recorded before the sweep, so it takes part in the joint
                        ' search even if no solid is made for it.
                        lista_objekata_luk.Add(ent_line.ObjectId)
                        ' These ids exist because the objects were appended above; tr1 reopens the
                        ' objects through them.
                        Dim circleId As ObjectId = circ.ObjectId
                        Dim polylineId As ObjectId = ln.ObjectId


                        ' On any exception inside the Try, the message is shown and tr1 is
                        ' disposed without Commit, so only this line's solid is lost. The loop
                        ' then carries on with the next picked entity.
                        Using tr1 As Transaction = acedb.TransactionManager.StartTransaction
                            Try
                                ' TryCast gives Nothing rather than throwing when the opened
                                ' object is not of the asked type, and the test below checks for
                                ' that.
                                Dim foreground1 As Entity = TryCast(tr1.GetObject(circleId, OpenMode.ForRead), Entity)
                                Dim line1 As Curve = TryCast(tr1.GetObject(polylineId, OpenMode.ForRead), Curve)

                                If foreground1 Is Nothing OrElse line1 Is Nothing Then
                                    ed.WriteMessage(vbLf & "Problem opening the selected entities.")
                                    ' Exit Sub here also leaves the outer transaction uncommitted,
                                    ' which rolls back the whole run.
                                    Exit Sub
                                End If

                                Dim opt As New SweepOptionsBuilder()

                                opt.Align = SweepOptionsAlignOption.AlignSweepEntityToPath
                                ' The base point is the path's start, the same point at which the
                                ' circle was centred. The builder's settings become a SweepOptions
                                ' object only at the call below.
                                opt.BasePoint = line1.StartPoint
                                opt.Bank = True

                                Dim s As New Solid3d()
                                ' The swept solid is built in memory first. If the sweep throws,
                                ' the Catch reports it and nothing has been appended yet.
                                s.CreateSweptSolid(foreground1, line1, opt.ToSweepOptions)

                                Dim vecX As New Vector3d(1, 0, 0)
                                Dim vecY As New Vector3d(0, 1, 0)
                                Dim vecZ As New Vector3d(0, 0, 1)

                                ' The same axes on both sides make this a pure translation from
                                ' the centroid to p. For a straight round pipe the centroid is its
                                ' midpoint, so the solid ends up centred on the path wherever the
                                ' sweep left it.
                                Dim mx As Matrix3d =
                                    Matrix3d.AlignCoordinateSystem(s.MassProperties.Centroid,
                                                                   vecY, vecX, vecZ,
                                                                   p, vecY, vecX, vecZ)

                                ' The solid is moved before it is appended, so it enters model
                                ' space already in its final place.
                                s.TransformBy(mx)

                                ' Model space is reopened through tr1 so that the solid is
                                ' appended under the nested transaction. If the xdata or layer
                                ' call below throws, tr1 is not committed and the appended solid
                                ' is undone with it.
                                Dim blclTbl As BlockTable = CType(tr1.GetObject(acedb.BlockTableId, OpenMode.ForRead), BlockTable)
                                Dim blclTblRec As BlockTableRecord = CType(tr1.GetObject(blclTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

                                blclTblRec.AppendEntity(s)

                                tr1.AddNewlyCreatedDBObject(s, True)

                                ' The line's fields are handed on under the app name "WDObjekt3D",
                                ' which is one of the two names the selection filter accepts.
                                ' aplikacija is not passed.
                                XDATA_upisi_u_objekt_PRORACUN(s.ObjectId, "WDObjekt3D", vrsta_objekta, oznaka_prikljucka, udaljenost_od_pocetne_tacke_cijevi, holA, holI, debljina, sirina, visina, promjer, dimenzija_promjer, tip_cijevi, podloga, tip_izolacije, tip_objekta, struktura_objekta)

                                ' The new solid is given the source line's layer.
                                izmjena_lejer_solida(s.ObjectId, ent_line.Layer)


                                ' This commit hands the solid to the outer transaction; it lasts
                                ' only if tr also commits at the end.
                                tr1.Commit()
                            Catch ex As System.Exception
                                ' Only the message is shown, and the loop goes on to erase the
                                ' temporaries and record the end entries below.
                                ed.WriteMessage(vbLf & ex.Message)
                            End Try
                        End Using

                        ' Both temporaries are erased inside the outer transaction, whether or not
                        ' the sweep succeeded, so they are not left visible after the commit.
                        circ.Erase()
                        ln.Erase()

                        ' Each line adds two entries to the parallel lists: its start, tagged "S",
                        ' then its end, tagged "P". Index 2k is the start and 2k+1 the end of the
                        ' k-th line kept. These lists, together with lista_duljine and
                        ' lista_dimenzija_cijevi, must grow together because the joint search
                        ' reads them by one shared index. Both entries store the same
                        ' start-minus-end vector.
                        lista_tocaka_3dlin_start.Add(ent_line.StartPoint)
                        lista_id_entiteta.Add(ent_line.ObjectId)
                        ' holA here is the rewritten text, in the current culture's decimal
                        ' format, which is the format CDbl expects when the second pass parses it.
                        lista_radijusa.Add(holA)
                        lista_tocaka_3dlin.Add(New Point3d(ent_line.StartPoint.X - ent_line.EndPoint.X, ent_line.StartPoint.Y - ent_line.EndPoint.Y, ent_line.StartPoint.Z - ent_line.EndPoint.Z))
                        lista_preklop.Add("S")

                        lista_tocaka_3dlin_start.Add(ent_line.EndPoint)
                        lista_id_entiteta.Add(ent_line.ObjectId)
                        lista_radijusa.Add(holA)
                        lista_tocaka_3dlin.Add(New Point3d(ent_line.StartPoint.X - ent_line.EndPoint.X, ent_line.StartPoint.Y - ent_line.EndPoint.Y, ent_line.StartPoint.Z - ent_line.EndPoint.Z))
                        lista_preklop.Add("P")

                        ' The length comes from the original endpoints, rounded to two decimals.
                        ' Example: (0,0,0)-(300,400,0) gives sqrt(90000 + 160000 + 0) = 500.00,
                        ' and its stored vector is (-300,-400,0).
                        Dim x3 As Double = ent_line.EndPoint.X - ent_line.StartPoint.X
                        Dim y3 As Double = ent_line.EndPoint.Y - ent_line.StartPoint.Y
                        Dim z3 As Double = ent_line.EndPoint.Z - ent_line.StartPoint.Z

                        Dim potencija As Double = 2

                        Dim x31 As Double = x3 ^ potencija
                        Dim y31 As Double = y3 ^ potencija
                        Dim z31 As Double = z3 ^ potencija

                        Dim duljina1 As Double = x31 + y31 + z31
                        Dim korijen As Double
                        korijen = Math.Sqrt(duljina1)

                        Dim raund As Double
                        raund = Math.Round(korijen, 2)

                        ' Both entries of the line get the same length and the same holA, so these
                        ' two lists keep the same count as the point lists.
                        lista_duljine.Add(raund)
                        lista_dimenzija_cijevi.Add(holA)

                        lista_duljine.Add(raund)
                        lista_dimenzija_cijevi.Add(holA)
                    End If
                Next

                ' In the second pass, every line that reached the sweep is visited in selection
                ' order. Its start point is matched against all endpoint entries first, then its
                ' end point.
                brojac = 0
                For Each element As ObjectId In lista_objekata_luk
                    brojac = brojac + 1
                    Dim brojac11 As Integer = 0
                    Dim brojac12 As Integer = 0

                    ' These hold the diameter texts met at the current line's start and at its
                    ' end. Both are reset for each line, so a joint never mixes values gathered
                    ' during another line's turn.
                    Dim upoceniPromjer As String = ""
                    Dim zakljuciPromejr As String = ""

                    ' These defaults never reach crtaj_luk. Every call sits inside a match branch,
                    ' after that branch has set the point, both vectors, both tags and both
                    ' lengths.
                    Dim startTackaLuka As New Point3d(0, 0, 0)
                    Dim endTackaLuka As New Point3d(0, 0, 0)

                    Dim normalaZaKrugove1 As New Point3d(0, 0, 1)
                    Dim normalaZaKrugove2 As New Point3d(0, 0, 1)
                    Dim normalaZaKrugove3 As New Point3d(0, 0, 1)
                    Dim normalaZaKrugove4 As New Point3d(0, 0, 1)

                    Dim duljinaLuka As Double = 1
                    Dim duljinaLuka2 As Double = 1
                    Dim duljinaLuka3 As Double = 1
                    Dim duljinaLuka4 As Double = 1
                    Dim preklopLuka1 As String = "S"
                    Dim preklopLuka2 As String = "S"
                    Dim preklopLuka3 As String = "S"
                    Dim preklopLuka4 As String = "S"

                    ' The line is reopened through the outer transaction, where each recorded line
                    ' is still present and unchanged. The list holds only lines, so the type test
                    ' below always passes.
                    Dim entit3dPoly = CType(tr.GetObject(element, OpenMode.ForWrite), Entity)


                    If TypeOf entit3dPoly Is Line Then
                        Dim ent_PZ As Line = CType(entit3dPoly, Line)
                        If ent_PZ.StartPoint.X = ent_PZ.EndPoint.X And ent_PZ.StartPoint.Y = ent_PZ.EndPoint.Y And ent_PZ.StartPoint.Z = ent_PZ.EndPoint.Z Then Continue For


                        ' The count is taken once. The second pass neither adds nor removes
                        ' entries, it only overwrites ids, so for n kept lines the loop covers the
                        ' same 2n entries every time.
                        Dim broj11 As Integer = lista_id_entiteta.Count - 1
                        ' Indices run upward, and each line's own passes mark both of its own
                        ' entries. So when line k's turn comes, every entry below index 2k is
                        ' already ObjectId.Null. As a result, each joint is gathered in full by
                        ' the first-selected line that has an end there, and later lines find it
                        ' already marked.
                        For brojačEntiteta1 = 0 To broj11


                            ' An endpoint entry is used at most once. A match sets its id to
                            ' ObjectId.Null, so a later line reaching the same point cannot
                            ' rebuild that joint. The start and end passes share these marks. The
                            ' current line's own entries are taken only through this branch, and
                            ' other lines' entries only through the Else branch.
                            If lista_id_entiteta(brojačEntiteta1) = ent_PZ.ObjectId Then
                                ' Points join when X, Y and Z agree after rounding to whole units.
                                ' Math.Round sends halves to the even number. Example: 10.4 and
                                ' 9.6 both give 10 and join, while 10.4 and 10.6 give 10 and 11
                                ' and do not, although they are closer.
                                If Math.Round(ent_PZ.StartPoint.X, 0) = Math.Round(lista_tocaka_3dlin_start(brojačEntiteta1).X, 0) Then
                                    If Math.Round(ent_PZ.StartPoint.Y, 0) = Math.Round(lista_tocaka_3dlin_start(brojačEntiteta1).Y, 0) Then
                                        If Math.Round(ent_PZ.StartPoint.Z, 0) = Math.Round(lista_tocaka_3dlin_start(brojačEntiteta1).Z, 0) Then

                                            ' The current line's own start entry always matches
                                            ' here, since it stores this very point. After this
                                            ' pass that entry is marked, whether this line used it
                                            ' or an earlier line already had.
                                            lista_id_entiteta(brojačEntiteta1) = ObjectId.Null

                                            ' Because every lower entry is marked, the first
                                            ' diameter gathered at a point is the current line's
                                            ' own. Each later one belongs to a line selected after
                                            ' it.
                                            If upoceniPromjer = "" Then
                                                upoceniPromjer = lista_radijusa(brojačEntiteta1)
                                            Else
                                                upoceniPromjer = upoceniPromjer & ";" & lista_radijusa(brojačEntiteta1)
                                            End If

                                            ' For the line's own start entry these values are
                                            ' never passed on. It is the first diameter here, so
                                            ' the Continue For below skips the call, and the next
                                            ' match overwrites them.
                                            startTackaLuka = lista_tocaka_3dlin_start(brojačEntiteta1)
                                            normalaZaKrugove1 = lista_tocaka_3dlin(brojačEntiteta1)
                                            ' normalaZaKrugove1 comes from the matched entry and
                                            ' normalaZaKrugove2 from the current line. Both are
                                            ' start minus end of their own line.
                                            normalaZaKrugove2 = New Point3d(ent_PZ.StartPoint.X - ent_PZ.EndPoint.X, ent_PZ.StartPoint.Y - ent_PZ.EndPoint.Y, ent_PZ.StartPoint.Z - ent_PZ.EndPoint.Z)

                                            ' The matched entry's tag tells which end of that line
                                            ' sits at this joint: "S" for its start, "P" for its
                                            ' end. The current line always passes "S" here.
                                            preklopLuka1 = lista_preklop(brojačEntiteta1)
                                            preklopLuka2 = "S"

                                            ' The first length is the matched line's stored
                                            ' length. The second is the current line's length,
                                            ' recomputed the same way and rounded to two decimals.
                                            duljinaLuka = lista_duljine(brojačEntiteta1)

                                            ' The current line's length is recomputed from its
                                            ' original endpoints exactly as in the first pass, so
                                            ' duljinaLuka2 equals the value stored for this line
                                            ' in lista_duljine. Example: (0,0,0)-(0,100,0) gives
                                            ' 100.
                                            Dim x3 As Double = ent_PZ.EndPoint.X - ent_PZ.StartPoint.X
                                            Dim y3 As Double = ent_PZ.EndPoint.Y - ent_PZ.StartPoint.Y
                                            Dim z3 As Double = ent_PZ.EndPoint.Z - ent_PZ.StartPoint.Z

                                            Dim potencija As Double = 2

                                            Dim x31 As Double = x3 ^ potencija
                                            Dim y31 As Double = y3 ^ potencija
                                            Dim z31 As Double = z3 ^ potencija

                                            Dim duljina1 As Double = x31 + y31 + z31
                                            Dim korijen As Double
                                            korijen = Math.Sqrt(duljina1)

                                            Dim raund As Double
                                            raund = Math.Round(korijen, 2)

                                            duljinaLuka2 = raund


                                            ' Diameters gathered at this point are joined with
                                            ' ";". crtaj_luk runs once for each match after the
                                            ' first, each time with the largest diameter so far
                                            ' and with the point, vector, tag and length of the
                                            ' entry just matched. With only one diameter, Continue
                                            ' For moves to the next entry of this inner loop, not
                                            ' to the next line.
                                            If InStr(1, upoceniPromjer, ";") = 0 Then Continue For
                                            ' Split returns one element more than the number of
                                            ' separators, so UBound is the number of diameters
                                            ' minus one. Example: "63;50" gives two elements and
                                            ' UBound 1.
                                            Dim sviPromjeri As String() = upoceniPromjer.Split(";")
                                            ' Only UBound 1 to 3 are handled, so a joint gets a
                                            ' call for its second, third and fourth ends. A fifth
                                            ' or later end at the same point adds no call.
                                            If UBound(sviPromjeri) = 1 Then
                                                ' CDbl parses under the current culture, which
                                                ' matches the separator rewrite of the first pass.
                                                ' Example: "63;63" takes this branch and passes 63,
                                                ' while "50;63" goes to the Else.
                                                If CDbl(sviPromjeri(0)) = CDbl(sviPromjeri(1)) Then

                                                    crtaj_luk(CDbl(sviPromjeri(0)), startTackaLuka, normalaZaKrugove1, normalaZaKrugove2, preklopLuka1, preklopLuka2, duljinaLuka, duljinaLuka2, "X")

                                                Else
                                                    ' The elbow is sized by the larger diameter. When
                                                    ' the two values are equal, the first branch already
                                                    ' gives the same number.
                                                    Dim najvecaVrijednost As String = sviPromjeri(0) : Dim najmanjaVrijednost As String = sviPromjeri(1)
                                                    'pronadji najvecu i najmanju vrijednost
                                                    If CDbl(sviPromjeri(0)) > CDbl(sviPromjeri(1)) Then
                                                        ' Example: for "63;50", 63 > 50, so 63 is kept; for
                                                        ' "50;63" the comparison fails and the other branch
                                                        ' picks "63". Either way crtaj_luk receives 63.
                                                        najvecaVrijednost = sviPromjeri(0) : najmanjaVrijednost = sviPromjeri(1)
                                                    Else
                                                        najvecaVrijednost = sviPromjeri(1) : najmanjaVrijednost = sviPromjeri(0)
                                                    End If

                                                    ' The point, vectors, tags and lengths passed here
                                                    ' are those of the entry matched just now, paired
                                                    ' with the current line. Earlier matches at this
                                                    ' point have already had their own call.
                                                    crtaj_luk(CDbl(najvecaVrijednost), startTackaLuka, normalaZaKrugove1, normalaZaKrugove2, preklopLuka1, preklopLuka2, duljinaLuka, duljinaLuka2, "X")
                                                End If

                                            End If

                                            ' Once the test further up has let the loop reach this
                                            ' point, this repeat of it cannot stop the loop. The
                                            ' three UBound tests exclude one another, so each
                                            ' match leads to at most one call.
                                            If InStr(1, upoceniPromjer, ";") = 0 Then Continue For
                                            Dim sviPromjeri1 As String() = upoceniPromjer.Split(";")
                                            ' With three diameters known, the call pairs the third
                                            ' line's entry with the current line. It is sized by
                                            ' the largest of all three, not only by the larger of
                                            ' the pair being joined.
                                            If UBound(sviPromjeri1) = 2 Then
                                                If CDbl(sviPromjeri1(0)) = CDbl(sviPromjeri1(1)) And CDbl(sviPromjeri1(0)) = CDbl(sviPromjeri1(2)) Then

                                                    crtaj_luk(CDbl(sviPromjeri1(0)), startTackaLuka, normalaZaKrugove1, normalaZaKrugove2, preklopLuka1, preklopLuka2, duljinaLuka, duljinaLuka2, "X")

                                                Else
                                                    Dim najvecaVrijednost As String = sviPromjeri1(0) : Dim najmanjaVrijednost As String = sviPromjeri1(1)
                                                    'pronadji najvecu i najmanju vrijednost
                                                    If CDbl(sviPromjeri1(0)) >= CDbl(sviPromjeri1(1)) And CDbl(sviPromjeri1(0)) >= CDbl(sviPromjeri1(2)) Then najvecaVrijednost = sviPromjeri1(0)
                                                    ' These are three separate Ifs with >=. On a tie a
                                                    ' later If overwrites with an equal value, so the
                                                    ' maximum comes out either way. Example: for
                                                    ' "50;63;63" the first test fails, the second sets
                                                    ' "63" and the third sets "63" again.
                                                    If CDbl(sviPromjeri1(1)) >= CDbl(sviPromjeri1(0)) And CDbl(sviPromjeri1(1)) >= CDbl(sviPromjeri1(2)) Then najvecaVrijednost = sviPromjeri1(1)
                                                    If CDbl(sviPromjeri1(2)) >= CDbl(sviPromjeri1(0)) And CDbl(sviPromjeri1(2)) >= CDbl(sviPromjeri1(1)) Then najvecaVrijednost = sviPromjeri1(2)

                                                    crtaj_luk(CDbl(najvecaVrijednost), startTackaLuka, normalaZaKrugove1, normalaZaKrugove2, preklopLuka1, preklopLuka2, duljinaLuka, duljinaLuka2, "X")
                                                End If

                                            End If

                                            If InStr(1, upoceniPromjer, ";") = 0 Then Continue For
                                            Dim sviPromjeri3 As String() = upoceniPromjer.Split(";")
                                            ' Four diameters mean the fourth end at this point.
                                            ' Each of the four tests below compares one value with
                                            ' the other three.
                                            If UBound(sviPromjeri3) = 3 Then
                                                If CDbl(sviPromjeri3(0)) = CDbl(sviPromjeri3(1)) And CDbl(sviPromjeri3(0)) = CDbl(sviPromjeri3(2)) And CDbl(sviPromjeri3(0)) = CDbl(sviPromjeri3(3)) Then

                                                    crtaj_luk(CDbl(sviPromjeri3(0)), startTackaLuka, normalaZaKrugove1, normalaZaKrugove2, preklopLuka1, preklopLuka2, duljinaLuka, duljinaLuka2, "X")

                                                Else
                                                    Dim najvecaVrijednost As String = sviPromjeri3(0) : Dim najmanjaVrijednost As String = sviPromjeri3(1)
                                                    'pronadji najvecu i najmanju vrijednost
                                                    If CDbl(sviPromjeri3(0)) >= CDbl(sviPromjeri3(1)) And CDbl(sviPromjeri3(0)) >= CDbl(sviPromjeri3(2)) And CDbl(sviPromjeri3(0)) >= CDbl(sviPromjeri3(3)) Then najvecaVrijednost = sviPromjeri3(0)
                                                    ' Example: for "63;40;63;50" the first test holds
                                                    ' and gives "63", the second fails, the third also
                                                    ' holds and gives "63" again, and the fourth fails.
                                                    ' crtaj_luk receives 63.
                                                    If CDbl(sviPromjeri3(1)) >= CDbl(sviPromjeri3(0)) And CDbl(sviPromjeri3(1)) >= CDbl(sviPromjeri3(2)) And CDbl(sviPromjeri3(1)) >= CDbl(sviPromjeri3(3)) Then najvecaVrijednost = sviPromjeri3(1)
                                                    If CDbl(sviPromjeri3(2)) >= CDbl(sviPromjeri3(0)) And CDbl(sviPromjeri3(2)) >= CDbl(sviPromjeri3(1)) And CDbl(sviPromjeri3(2)) >= CDbl(sviPromjeri3(3)) Then najvecaVrijednost = sviPromjeri3(2)
                                                    ' This test names the other three values in a
                                                    ' different order but checks the same set, so the
                                                    ' rule is unchanged.
                                                    If CDbl(sviPromjeri3(3)) >= CDbl(sviPromjeri3(1)) And CDbl(sviPromjeri3(3)) >= CDbl(sviPromjeri3(2)) And CDbl(sviPromjeri3(3)) >= CDbl(sviPromjeri3(0)) Then najvecaVrijednost = sviPromjeri3(3)
                                                    crtaj_luk(CDbl(najvecaVrijednost), startTackaLuka, normalaZaKrugove1, normalaZaKrugove2, preklopLuka1, preklopLuka2, duljinaLuka, duljinaLuka2, "X")
                                                End If

                                            End If

                                        End If
                                    End If
                                End If
                            Else
                                ' Other lines' entries take part only while they are unused. An
                                ' entry of the current line never reaches this branch while its id
                                ' equals ent_PZ.ObjectId. Once used, its id is ObjectId.Null and
                                ' it fails both tests.
                                If lista_id_entiteta(brojačEntiteta1) <> ObjectId.Null Then
                                    ' The rounding rule of the own branch applies here unchanged.
                                    If Math.Round(ent_PZ.StartPoint.X, 0) = Math.Round(lista_tocaka_3dlin_start(brojačEntiteta1).X, 0) Then
                                        If Math.Round(ent_PZ.StartPoint.Y, 0) = Math.Round(lista_tocaka_3dlin_start(brojačEntiteta1).Y, 0) Then
                                            If Math.Round(ent_PZ.StartPoint.Z, 0) = Math.Round(lista_tocaka_3dlin_start(brojačEntiteta1).Z, 0) Then

                                                brojac11 = brojac11 + 1

                                                ' In the start pass, an entry that reaches this
                                                ' branch always lies after the current line's own
                                                ' start entry and shares its point, so that entry
                                                ' has already been gathered. The string is therefore
                                                ' never empty here, and the ";" test below passes.
                                                If upoceniPromjer = "" Then
                                                    upoceniPromjer = lista_radijusa(brojačEntiteta1)
                                                Else
                                                    upoceniPromjer = upoceniPromjer & ";" & lista_radijusa(brojačEntiteta1)
                                                End If

                                                ' Marking after the diameter is appended, the
                                                ' reverse of the own branch, gives the same result,
                                                ' since nothing in between reads the id.
                                                lista_id_entiteta(brojačEntiteta1) = ObjectId.Null

                                                ' The joint point is the matched entry's stored
                                                ' position, not the current line's start. When the
                                                ' two differ by less than the rounding tolerance,
                                                ' the matched line's exact coordinates are used.
                                                startTackaLuka = lista_tocaka_3dlin_start(brojačEntiteta1)
                                                ' The matched line's vector is the same whichever of
                                                ' its ends matched; preklopLuka1 tells crtaj_luk
                                                ' which end it was.
                                                normalaZaKrugove1 = lista_tocaka_3dlin(brojačEntiteta1)
                                                normalaZaKrugove2 = New Point3d(ent_PZ.StartPoint.X - ent_PZ.EndPoint.X, ent_PZ.StartPoint.Y - ent_PZ.EndPoint.Y, ent_PZ.StartPoint.Z - ent_PZ.EndPoint.Z)

                                                ' Example: current line A starts at (0,0,0), where
                                                ' line B ends. B's end entry carries "P", so
                                                ' crtaj_luk receives "P" for B and "S" for A.
                                                preklopLuka1 = lista_preklop(brojačEntiteta1)
                                                preklopLuka2 = "S"

                                                duljinaLuka = lista_duljine(brojačEntiteta1)

                                                Dim x3 As Double = ent_PZ.EndPoint.X - ent_PZ.StartPoint.X
                                                Dim y3 As Double = ent_PZ.EndPoint.Y - ent_PZ.StartPoint.Y
                                                Dim z3 As Double = ent_PZ.EndPoint.Z - ent_PZ.StartPoint.Z

                                                Dim potencija As Double = 2

                                                Dim x31 As Double = x3 ^ potencija
                                                Dim y31 As Double = y3 ^ potencija
                                                Dim z31 As Double = z3 ^ potencija

                                                Dim duljina1 As Double = x31 + y31 + z31
                                                Dim korijen As Double
                                                korijen = Math.Sqrt(duljina1)

                                                Dim raund As Double
                                                raund = Math.Round(korijen, 2)

                                                ' In the start pass, duljinaLuka2 is always the
                                                ' current line's own length, whatever entry was
                                                ' matched.
                                                duljinaLuka2 = raund


                                                ' Example: A (0,0,0)-(100,0,0) is picked before B
                                                ' (0,0,0)-(0,100,0). A's start pass gathers A's own
                                                ' start, then B's start, giving "dA;dB". That makes
                                                ' one call at (0,0,0) with B's vector (0,-100,0),
                                                ' A's vector (-100,0,0), tags "S" and "S", lengths
                                                ' 100 and 100, and "X".
                                                If InStr(1, upoceniPromjer, ";") = 0 Then Continue For
                                                Dim sviPromjeri As String() = upoceniPromjer.Split(";")
                                                If UBound(sviPromjeri) = 1 Then
                                                    If CDbl(sviPromjeri(0)) = CDbl(sviPromjeri(1)) Then

                                                        crtaj_luk(CDbl(sviPromjeri(0)), startTackaLuka, normalaZaKrugove1, normalaZaKrugove2, preklopLuka1, preklopLuka2, duljinaLuka, duljinaLuka2, "X")

                                                    Else
                                                        Dim najvecaVrijednost As String = sviPromjeri(0) : Dim najmanjaVrijednost As String = sviPromjeri(1)
                                                        'pronadji najvecu i najmanju vrijednost
                                                        If CDbl(sviPromjeri(0)) > CDbl(sviPromjeri(1)) Then
                                                            najvecaVrijednost = sviPromjeri(0) : najmanjaVrijednost = sviPromjeri(1)
                                                        Else
                                                            najvecaVrijednost = sviPromjeri(1) : najmanjaVrijednost = sviPromjeri(0)
                                                        End If

                                                        crtaj_luk(CDbl(najvecaVrijednost), startTackaLuka, normalaZaKrugove1, normalaZaKrugove2, preklopLuka1, preklopLuka2, duljinaLuka, duljinaLuka2, "X")
                                                    End If

                                                End If

                                                If InStr(1, upoceniPromjer, ";") = 0 Then Continue For
                                                Dim sviPromjeri1 As String() = upoceniPromjer.Split(";")
                                                If UBound(sviPromjeri1) = 2 Then
                                                    If CDbl(sviPromjeri1(0)) = CDbl(sviPromjeri1(1)) And CDbl(sviPromjeri1(0)) = CDbl(sviPromjeri1(2)) Then

                                                        crtaj_luk(CDbl(sviPromjeri1(0)), startTackaLuka, normalaZaKrugove1, normalaZaKrugove2, preklopLuka1, preklopLuka2, duljinaLuka, duljinaLuka2, "X")

                                                    Else
                                                        Dim najvecaVrijednost As String = sviPromjeri1(0) : Dim najmanjaVrijednost As String = sviPromjeri1(1)
                                                        'pronadji najvecu i najmanju vrijednost
                                                        If CDbl(sviPromjeri1(0)) >= CDbl(sviPromjeri1(1)) And CDbl(sviPromjeri1(0)) >= CDbl(sviPromjeri1(2)) Then najvecaVrijednost = sviPromjeri1(0)
                                                        If CDbl(sviPromjeri1(1)) >= CDbl(sviPromjeri1(0)) And CDbl(sviPromjeri1(1)) >= CDbl(sviPromjeri1(2)) Then najvecaVrijednost = sviPromjeri1(1)
                                                        If CDbl(sviPromjeri1(2)) >= CDbl(sviPromjeri1(0)) And CDbl(sviPromjeri1(2)) >= CDbl(sviPromjeri1(1)) Then najvecaVrijednost = sviPromjeri1(2)

                                                        crtaj_luk(CDbl(najvecaVrijednost), startTackaLuka, normalaZaKrugove1, normalaZaKrugove2, preklopLuka1, preklopLuka2, duljinaLuka, duljinaLuka2, "X")
                                                    End If

                                                End If

                                                If InStr(1, upoceniPromjer, ";") = 0 Then Continue For
                                                Dim sviPromjeri3 As String() = upoceniPromjer.Split(";")
                                                If UBound(sviPromjeri3) = 3 Then
                                                    If CDbl(sviPromjeri3(0)) = CDbl(sviPromjeri3(1)) And CDbl(sviPromjeri3(0)) = CDbl(sviPromjeri3(2)) And CDbl(sviPromjeri3(0)) = CDbl(sviPromjeri3(3)) Then

                                                        crtaj_luk(CDbl(sviPromjeri3(0)), startTackaLuka, normalaZaKrugove1, normalaZaKrugove2, preklopLuka1, preklopLuka2, duljinaLuka, duljinaLuka2, "X")

                                                    Else
                                                        Dim najvecaVrijednost As String = sviPromjeri3(0) : Dim najmanjaVrijednost As String = sviPromjeri3(1)
                                                        'pronadji najvecu i najmanju vrijednost
                                                        If CDbl(sviPromjeri3(0)) >= CDbl(sviPromjeri3(1)) And CDbl(sviPromjeri3(0)) >= CDbl(sviPromjeri3(2)) And CDbl(sviPromjeri3(0)) >= CDbl(sviPromjeri3(3)) Then najvecaVrijednost = sviPromjeri3(0)
                                                        If CDbl(sviPromjeri3(1)) >= CDbl(sviPromjeri3(0)) And CDbl(sviPromjeri3(1)) >= CDbl(sviPromjeri3(2)) And CDbl(sviPromjeri3(1)) >= CDbl(sviPromjeri3(3)) Then najvecaVrijednost = sviPromjeri3(1)
                                                        If CDbl(sviPromjeri3(2)) >= CDbl(sviPromjeri3(0)) And CDbl(sviPromjeri3(2)) >= CDbl(sviPromjeri3(1)) And CDbl(sviPromjeri3(2)) >= CDbl(sviPromjeri3(3)) Then najvecaVrijednost = sviPromjeri3(2)
                                                        If CDbl(sviPromjeri3(3)) >= CDbl(sviPromjeri3(1)) And CDbl(sviPromjeri3(3)) >= CDbl(sviPromjeri3(2)) And CDbl(sviPromjeri3(3)) >= CDbl(sviPromjeri3(0)) Then najvecaVrijednost = sviPromjeri3(3)

                                                        crtaj_luk(CDbl(najvecaVrijednost), startTackaLuka, normalaZaKrugove1, normalaZaKrugove2, preklopLuka1, preklopLuka2, duljinaLuka, duljinaLuka2, "X")
                                                    End If

                                                End If

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        ' This is taken again for the end pass. It equals broj11 because the start
                        ' pass changed only ids.
                        Dim broj111 As Integer = lista_id_entiteta.Count - 1
                        ' The end pass runs after the start pass of the same line and sees all its
                        ' marks. So no entry used at the start point can be used again at the end
                        ' point, even when both ends round to the same point.
                        For brojačEntiteta2 = 0 To broj111

                            ' The end pass follows the start pass but compares the current line's
                            ' end point. It gathers diameters separately in zakljuciPromejr,
                            ' passes "E" as the current line's tag, and passes "Y" as the last
                            ' argument to crtaj_luk where the start pass passes "X".
                            If lista_id_entiteta(brojačEntiteta2) = ent_PZ.ObjectId Then
                                ' By now the current line's start entry is always marked, since
                                ' the start pass either matched it or found it marked. This branch
                                ' can therefore only match the line's own end entry, which holds
                                ' this very point.
                                If Math.Round(ent_PZ.EndPoint.X, 0) = Math.Round(lista_tocaka_3dlin_start(brojačEntiteta2).X, 0) Then
                                    If Math.Round(ent_PZ.EndPoint.Y, 0) = Math.Round(lista_tocaka_3dlin_start(brojačEntiteta2).Y, 0) Then
                                        If Math.Round(ent_PZ.EndPoint.Z, 0) = Math.Round(lista_tocaka_3dlin_start(brojačEntiteta2).Z, 0) Then

                                            lista_id_entiteta(brojačEntiteta2) = ObjectId.Null

                                            ' If the own end entry was still unused, it is the
                                            ' first diameter here, by the same index order as on
                                            ' the start side.
                                            If zakljuciPromejr = "" Then
                                                zakljuciPromejr = lista_radijusa(brojačEntiteta2)
                                            Else
                                                zakljuciPromejr = zakljuciPromejr & ";" & lista_radijusa(brojačEntiteta2)
                                            End If

                                            ' As on the start side, for the line's own end entry
                                            ' these values only hold until the next match at this
                                            ' point overwrites them.
                                            endTackaLuka = lista_tocaka_3dlin_start(brojačEntiteta2)
                                            normalaZaKrugove3 = lista_tocaka_3dlin(brojačEntiteta2)
                                            ' normalaZaKrugove4 is the same current-line vector
                                            ' used as normalaZaKrugove2 on the start side; the "E"
                                            ' tag below is what marks this end.
                                            normalaZaKrugove4 = New Point3d(ent_PZ.StartPoint.X - ent_PZ.EndPoint.X, ent_PZ.StartPoint.Y - ent_PZ.EndPoint.Y, ent_PZ.StartPoint.Z - ent_PZ.EndPoint.Z)

                                            preklopLuka3 = lista_preklop(brojačEntiteta2)
                                            preklopLuka4 = "E"

                                            ' This is the matched line's stored length;
                                            ' duljinaLuka4 below is the current line's own length,
                                            ' recomputed as in the first pass.
                                            duljinaLuka3 = lista_duljine(brojačEntiteta2)

                                            Dim x3 As Double = ent_PZ.EndPoint.X - ent_PZ.StartPoint.X
                                            Dim y3 As Double = ent_PZ.EndPoint.Y - ent_PZ.StartPoint.Y
                                            Dim z3 As Double = ent_PZ.EndPoint.Z - ent_PZ.StartPoint.Z

                                            Dim potencija As Double = 2

                                            Dim x31 As Double = x3 ^ potencija
                                            Dim y31 As Double = y3 ^ potencija
                                            Dim z31 As Double = z3 ^ potencija

                                            Dim duljina1 As Double = x31 + y31 + z31
                                            Dim korijen As Double
                                            korijen = Math.Sqrt(duljina1)

                                            Dim raund As Double
                                            raund = Math.Round(korijen, 2)

                                            duljinaLuka4 = raund


                                            ' The same rule as the start side applies: one call
                                            ' for each match after the first, sized by the largest
                                            ' diameter so far. Continue For moves to the next
                                            ' entry, not to the next line.
                                            If InStr(1, zakljuciPromejr, ";") = 0 Then Continue For
                                            Dim sviPromjeri51 As String() = zakljuciPromejr.Split(";")
                                            ' Example: A (0,0,0)-(100,0,0) is picked before B
                                            ' (100,0,0)-(100,100,0). A's end pass gathers A's end
                                            ' and then B's start, giving "dA;dB". That makes one
                                            ' call at (100,0,0) with B's vector (0,-100,0), A's
                                            ' vector (-100,0,0), tags "S" and "E", lengths 100 and
                                            ' 100, and "Y". When B's turn comes, both entries at
                                            ' that point are marked and nothing more is added.
                                            If UBound(sviPromjeri51) = 1 Then
                                                If CDbl(sviPromjeri51(0)) = CDbl(sviPromjeri51(1)) Then

                                                    crtaj_luk(CDbl(sviPromjeri51(0)), endTackaLuka, normalaZaKrugove3, normalaZaKrugove4, preklopLuka3, preklopLuka4, duljinaLuka3, duljinaLuka4, "Y")

                                                Else
                                                    Dim najvecaVrijednost As String = sviPromjeri51(0) : Dim najmanjaVrijednost As String = sviPromjeri51(1)
                                                    'pronadji najvecu i najmanju vrijednost
                                                    If CDbl(sviPromjeri51(0)) > CDbl(sviPromjeri51(1)) Then
                                                        najvecaVrijednost = sviPromjeri51(0) : najmanjaVrijednost = sviPromjeri51(1)
                                                    Else
                                                        najvecaVrijednost = sviPromjeri51(1) : najmanjaVrijednost = sviPromjeri51(0)
                                                    End If

                                                    crtaj_luk(CDbl(najvecaVrijednost), endTackaLuka, normalaZaKrugove3, normalaZaKrugove4, preklopLuka3, preklopLuka4, duljinaLuka3, duljinaLuka4, "Y")
                                                End If

                                            End If

                                            If InStr(1, zakljuciPromejr, ";") = 0 Then Continue For
                                            Dim sviPromjeri12 As String() = zakljuciPromejr.Split(";")
                                            ' Example: A ends at a point where B and C start,
                                            ' picked in the order A, B, C. A's end pass gathers A,
                                            ' then B's start, giving one call sized by the larger
                                            ' of dA and dB. C's start then gives "dA;dB;dC" and a
                                            ' second call, sized by the largest of the three and
                                            ' carrying C's vector, point and length.
                                            If UBound(sviPromjeri12) = 2 Then
                                                If CDbl(sviPromjeri12(0)) = CDbl(sviPromjeri12(1)) And CDbl(sviPromjeri12(0)) = CDbl(sviPromjeri12(2)) Then

                                                    crtaj_luk(CDbl(sviPromjeri12(0)), endTackaLuka, normalaZaKrugove3, normalaZaKrugove4, preklopLuka3, preklopLuka4, duljinaLuka3, duljinaLuka4, "Y")

                                                Else
                                                    Dim najvecaVrijednost As String = sviPromjeri12(0) : Dim najmanjaVrijednost As String = sviPromjeri12(1)
                                                    'pronadji najvecu i najmanju vrijednost
                                                    If CDbl(sviPromjeri12(0)) >= CDbl(sviPromjeri12(1)) And CDbl(sviPromjeri12(0)) >= CDbl(sviPromjeri12(2)) Then najvecaVrijednost = sviPromjeri12(0)
                                                    If CDbl(sviPromjeri12(1)) >= CDbl(sviPromjeri12(0)) And CDbl(sviPromjeri12(1)) >= CDbl(sviPromjeri12(2)) Then najvecaVrijednost = sviPromjeri12(1)
                                                    If CDbl(sviPromjeri12(2)) >= CDbl(sviPromjeri12(0)) And CDbl(sviPromjeri12(2)) >= CDbl(sviPromjeri12(1)) Then najvecaVrijednost = sviPromjeri12(2)

                                                    crtaj_luk(CDbl(najvecaVrijednost), endTackaLuka, normalaZaKrugove3, normalaZaKrugove4, preklopLuka3, preklopLuka4, duljinaLuka3, duljinaLuka4, "Y")
                                                End If

                                            End If

                                            If InStr(1, zakljuciPromejr, ";") = 0 Then Continue For
                                            Dim sviPromjeri123 As String() = zakljuciPromejr.Split(";")
                                            If UBound(sviPromjeri123) = 3 Then
                                                ' With four ends at one point, the current line
                                                ' makes three calls there, and the last is sized by
                                                ' the largest of all four diameters.
                                                If CDbl(sviPromjeri123(0)) = CDbl(sviPromjeri123(1)) And CDbl(sviPromjeri123(0)) = CDbl(sviPromjeri123(2)) And CDbl(sviPromjeri123(0)) = CDbl(sviPromjeri123(3)) Then

                                                    crtaj_luk(CDbl(sviPromjeri123(0)), endTackaLuka, normalaZaKrugove3, normalaZaKrugove4, preklopLuka3, preklopLuka4, duljinaLuka3, duljinaLuka4, "Y")

                                                Else
                                                    Dim najvecaVrijednost As String = sviPromjeri123(0) : Dim najmanjaVrijednost As String = sviPromjeri123(1)
                                                    'pronadji najvecu i najmanju vrijednost
                                                    If CDbl(sviPromjeri123(0)) >= CDbl(sviPromjeri123(1)) And CDbl(sviPromjeri123(0)) >= CDbl(sviPromjeri123(2)) And CDbl(sviPromjeri123(0)) >= CDbl(sviPromjeri123(3)) Then najvecaVrijednost = sviPromjeri123(0)
                                                    If CDbl(sviPromjeri123(1)) >= CDbl(sviPromjeri123(0)) And CDbl(sviPromjeri123(1)) >= CDbl(sviPromjeri123(2)) And CDbl(sviPromjeri123(1)) >= CDbl(sviPromjeri123(3)) Then najvecaVrijednost = sviPromjeri123(1)
                                                    If CDbl(sviPromjeri123(2)) >= CDbl(sviPromjeri123(0)) And CDbl(sviPromjeri123(2)) >= CDbl(sviPromjeri123(1)) And CDbl(sviPromjeri123(2)) >= CDbl(sviPromjeri123(3)) Then najvecaVrijednost = sviPromjeri123(2)
                                                    If CDbl(sviPromjeri123(3)) >= CDbl(sviPromjeri123(1)) And CDbl(sviPromjeri123(3)) >= CDbl(sviPromjeri123(2)) And CDbl(sviPromjeri123(3)) >= CDbl(sviPromjeri123(0)) Then najvecaVrijednost = sviPromjeri123(3)

                                                    crtaj_luk(CDbl(najvecaVrijednost), endTackaLuka, normalaZaKrugove3, normalaZaKrugove4, preklopLuka3, preklopLuka4, duljinaLuka3, duljinaLuka4, "Y")
                                                End If

                                            End If

                                        End If
                                    End If
                                End If
                            Else
                                ' As on the start side, a used entry fails this test and is
                                ' skipped.
                                If lista_id_entiteta(brojačEntiteta2) <> ObjectId.Null Then
                                    If Math.Round(ent_PZ.EndPoint.X, 0) = Math.Round(lista_tocaka_3dlin_start(brojačEntiteta2).X, 0) Then
                                        If Math.Round(ent_PZ.EndPoint.Y, 0) = Math.Round(lista_tocaka_3dlin_start(brojačEntiteta2).Y, 0) Then
                                            If Math.Round(ent_PZ.EndPoint.Z, 0) = Math.Round(lista_tocaka_3dlin_start(brojačEntiteta2).Z, 0) Then

                                                brojac12 = brojac12 + 1

                                                ' As on the start side, this branch only matches
                                                ' after the line's own end entry has been gathered.
                                                ' The string is never empty here, and a call
                                                ' follows.
                                                If zakljuciPromejr = "" Then
                                                    zakljuciPromejr = lista_radijusa(brojačEntiteta2)
                                                Else
                                                    zakljuciPromejr = zakljuciPromejr & ";" & lista_radijusa(brojačEntiteta2)
                                                End If

                                                ' endTackaLuka is the matched entry's stored
                                                ' position, so a small offset within the rounding
                                                ' tolerance resolves to the matched line's
                                                ' coordinates.
                                                endTackaLuka = lista_tocaka_3dlin_start(brojačEntiteta2)

                                                lista_id_entiteta(brojačEntiteta2) = ObjectId.Null

                                                normalaZaKrugove3 = lista_tocaka_3dlin(brojačEntiteta2)
                                                normalaZaKrugove4 = New Point3d(ent_PZ.StartPoint.X - ent_PZ.EndPoint.X, ent_PZ.StartPoint.Y - ent_PZ.EndPoint.Y, ent_PZ.StartPoint.Z - ent_PZ.EndPoint.Z)

                                                preklopLuka3 = lista_preklop(brojačEntiteta2)
                                                preklopLuka4 = "E"

                                                duljinaLuka3 = lista_duljine(brojačEntiteta2)

                                                Dim x3 As Double = ent_PZ.EndPoint.X - ent_PZ.StartPoint.X
                                                Dim y3 As Double = ent_PZ.EndPoint.Y - ent_PZ.StartPoint.Y
                                                Dim z3 As Double = ent_PZ.EndPoint.Z - ent_PZ.StartPoint.Z

                                                Dim potencija As Double = 2

                                                Dim x31 As Double = x3 ^ potencija
                                                Dim y31 As Double = y3 ^ potencija
                                                Dim z31 As Double = z3 ^ potencija

                                                Dim duljina1 As Double = x31 + y31 + z31
                                                Dim korijen As Double
                                                korijen = Math.Sqrt(duljina1)

                                                Dim raund As Double
                                                raund = Math.Round(korijen, 2)

                                                ' In the end pass, duljinaLuka4 is always the
                                                ' current line's own length.
                                                duljinaLuka4 = raund

                                                If InStr(1, zakljuciPromejr, ";") = 0 Then Continue For
                                                Dim sviPromjeri51 As String() = zakljuciPromejr.Split(";")
                                                If UBound(sviPromjeri51) = 1 Then
                                                    If CDbl(sviPromjeri51(0)) = CDbl(sviPromjeri51(1)) Then

                                                        crtaj_luk(CDbl(sviPromjeri51(0)), endTackaLuka, normalaZaKrugove3, normalaZaKrugove4, preklopLuka3, preklopLuka4, duljinaLuka3, duljinaLuka4, "Y")

                                                    Else
                                                        Dim najvecaVrijednost As String = sviPromjeri51(0) : Dim najmanjaVrijednost As String = sviPromjeri51(1)
                                                        'pronadji najvecu i najmanju vrijednost
                                                        If CDbl(sviPromjeri51(0)) > CDbl(sviPromjeri51(1)) Then
                                                            najvecaVrijednost = sviPromjeri51(0) : najmanjaVrijednost = sviPromjeri51(1)
                                                        Else
                                                            najvecaVrijednost = sviPromjeri51(1) : najmanjaVrijednost = sviPromjeri51(0)
                                                        End If

                                                        crtaj_luk(CDbl(najvecaVrijednost), endTackaLuka, normalaZaKrugove3, normalaZaKrugove4, preklopLuka3, preklopLuka4, duljinaLuka3, duljinaLuka4, "Y")
                                                    End If

                                                End If

                                                If InStr(1, zakljuciPromejr, ";") = 0 Then Continue For
                                                Dim sviPromjeri12 As String() = zakljuciPromejr.Split(";")
                                                If UBound(sviPromjeri12) = 2 Then
                                                    If CDbl(sviPromjeri12(0)) = CDbl(sviPromjeri12(1)) And CDbl(sviPromjeri12(0)) = CDbl(sviPromjeri12(2)) Then

                                                        crtaj_luk(CDbl(sviPromjeri12(0)), endTackaLuka, normalaZaKrugove3, normalaZaKrugove4, preklopLuka3, preklopLuka4, duljinaLuka3, duljinaLuka4, "Y")

                                                    Else
                                                        Dim najvecaVrijednost As String = sviPromjeri12(0) : Dim najmanjaVrijednost As String = sviPromjeri12(1)
                                                        'pronadji najvecu i najmanju vrijednost
                                                        If CDbl(sviPromjeri12(0)) >= CDbl(sviPromjeri12(1)) And CDbl(sviPromjeri12(0)) >= CDbl(sviPromjeri12(2)) Then najvecaVrijednost = sviPromjeri12(0)
                                                        If CDbl(sviPromjeri12(1)) >= CDbl(sviPromjeri12(0)) And CDbl(sviPromjeri12(1)) >= CDbl(sviPromjeri12(2)) Then najvecaVrijednost = sviPromjeri12(1)
                                                        If CDbl(sviPromjeri12(2)) >= CDbl(sviPromjeri12(0)) And CDbl(sviPromjeri12(2)) >= CDbl(sviPromjeri12(1)) Then najvecaVrijednost = sviPromjeri12(2)

                                                        crtaj_luk(CDbl(najvecaVrijednost), endTackaLuka, normalaZaKrugove3, normalaZaKrugove4, preklopLuka3, preklopLuka4, duljinaLuka3, duljinaLuka4, "Y")
                                                    End If

                                                End If

                                                If InStr(1, zakljuciPromejr, ";") = 0 Then Continue For
                                                Dim sviPromjeri123 As String() = zakljuciPromejr.Split(";")
                                                If UBound(sviPromjeri123) = 3 Then
                                                    If CDbl(sviPromjeri123(0)) = CDbl(sviPromjeri123(1)) And CDbl(sviPromjeri123(0)) = CDbl(sviPromjeri123(2)) And CDbl(sviPromjeri123(0)) = CDbl(sviPromjeri123(3)) Then

                                                        crtaj_luk(CDbl(sviPromjeri123(0)), endTackaLuka, normalaZaKrugove3, normalaZaKrugove4, preklopLuka3, preklopLuka4, duljinaLuka3, duljinaLuka4, "Y")

                                                    Else
                                                        Dim najvecaVrijednost As String = sviPromjeri123(0) : Dim najmanjaVrijednost As String = sviPromjeri123(1)
                                                        'pronadji najvecu i najmanju vrijednost
                                                        If CDbl(sviPromjeri123(0)) >= CDbl(sviPromjeri123(1)) And CDbl(sviPromjeri123(0)) >= CDbl(sviPromjeri123(2)) And CDbl(sviPromjeri123(0)) >= CDbl(sviPromjeri123(3)) Then najvecaVrijednost = sviPromjeri123(0)
                                                        If CDbl(sviPromjeri123(1)) >= CDbl(sviPromjeri123(0)) And CDbl(sviPromjeri123(1)) >= CDbl(sviPromjeri123(2)) And CDbl(sviPromjeri123(1)) >= CDbl(sviPromjeri123(3)) Then najvecaVrijednost = sviPromjeri123(1)
                                                        If CDbl(sviPromjeri123(2)) >= CDbl(sviPromjeri123(0)) And CDbl(sviPromjeri123(2)) >= CDbl(sviPromjeri123(1)) And CDbl(sviPromjeri123(2)) >= CDbl(sviPromjeri123(3)) Then najvecaVrijednost = sviPromjeri123(2)
                                                        If CDbl(sviPromjeri123(3)) >= CDbl(sviPromjeri123(1)) And CDbl(sviPromjeri123(3)) >= CDbl(sviPromjeri123(2)) And CDbl(sviPromjeri123(3)) >= CDbl(sviPromjeri123(0)) Then najvecaVrijednost = sviPromjeri123(3)

                                                        ' This is the last call of the end pass. Once every
                                                        ' kept line has had both passes, the outer
                                                        ' transaction commits, keeping the erasures, the
                                                        ' solids and any new app registrations together.
                                                        crtaj_luk(CDbl(najvecaVrijednost), endTackaLuka, normalaZaKrugove3, normalaZaKrugove4, preklopLuka3, preklopLuka4, duljinaLuka3, duljinaLuka4, "Y")
                                                    End If

                                                End If

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next

                    End If
                Next

                ' Erasures and new solids from this run become permanent only here. A cancelled
                ' selection changes nothing.
                tr.Commit()
            End Using
        End If
    End Sub

End Module
