' Converts a user selection into 3D pipe solids. Previously generated solids in the selection are
' erased. Each selected line that carries SolvoZa XData becomes a round solid swept along it. Per
' line, fifteen XData fields are read, the diameter field sets the radius, and a temporary circle
' and path line are built and swept inside a transaction nested in the command's transaction. The
' solid gets the fields back as WDObjekt3D XData and takes the line's layer. Nothing is saved
' until the outer transaction commits after the loop.
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.Colors

Partial Module Module1_WD

    ''' <summary>
    ''' Rotation angle in radians, applied about the X axis to the profile circle of non-horizontal
    ''' lines and subtracted again in the Z rotation. If it is never assigned, it keeps the Double
    ''' default of 0 and the first rotation does nothing.
    ''' </summary>
    Public kut90 As Double

    ''' <summary>
    ''' Erases selected 3D solids and replaces each selected line with a round solid swept along it.
    ''' The solid copies the line's SolvoZa XData and layer.
    ''' </summary>
    Public Sub konvertwd3d()
        ' The fifteen XData fields of the current line, kept as text. Only vc is parsed as a
        ' number; all are passed on unchanged to the new solid.
        Dim Oznaka As String = "0"
        Dim Naziv As String = "0"
        Dim tloc As String = "0"
        Dim vc As String = "0"
        Dim zavrz As String = "0"
        Dim bocni_preklop As String = "0"
        Dim cijev_duzine As String = "0"
        Dim kolicina As String = "0"
        Dim dodatna_duzina As String = "0"
        Dim KorEnerg As String = "0"
        Dim gmaterijal As String = "0"
        Dim kvaliteta As String = "0"
        Dim vo As String = "0"
        Dim profil As String = "0"
        Dim radionica As String = "0"

        '3D ispune pomoću tijela rotacije

        Dim acDoc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database

        Dim acBlkTbl As BlockTable
        Dim acBlkTblRec As BlockTableRecord

        ' Four entries: an OR group around two registered-application names. An entity qualifies
        ' if it carries XData under either name. Entity type is not filtered, so other types can
        ' be selected and are simply left alone by the loop.
        Dim Filtar(3) As TypedValue
        Filtar.SetValue(New TypedValue(DxfCode.Operator, "<OR"), 0)
        Filtar.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_CIJEV"), 1) 'CIJEV AKO JE TIPA CIJEV
        Filtar.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "WDObjekt3D"), 2)
        Filtar.SetValue(New TypedValue(DxfCode.Operator, "OR>"), 3)
        Dim oFilter As New SelectionFilter(Filtar)

        Dim acSSPrompt As PromptSelectionResult = acDoc.Editor.GetSelection(oFilter)
        If acSSPrompt.Status = PromptStatus.OK Then
            Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()


                ' Model space is opened for write because each line adds a temporary circle and
                ' path line to it.
                acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
                acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                Dim acSSet As SelectionSet = acSSPrompt.Value
                Dim iColl As New ObjectIdCollection
                Dim iNoOriginal As Integer = 0
                Dim iNoNotFound As Integer = 0
                Dim iNoXRef As Integer = 0
                Dim objid As ObjectId
                iColl = New ObjectIdCollection(acSSet.GetObjectIds)
                For Each objid In iColl
                    ' Opened for write because solids are erased here. A solid is never a Line, so
                    ' one entity never takes both branches. Selecting old solids together with
                    ' their lines therefore replaces the solids.
                    Dim acEnt As Entity = acTrans.GetObject(objid, OpenMode.ForWrite)
                    If TypeOf acEnt Is Solid3d Then
                        acEnt.Erase()
                    End If
                    If TypeOf acEnt Is Line Then
                        Dim acLine As Line = acEnt
                        Dim acRegAppTbl As RegAppTable
                        ' The SolvoZa application is registered in the outer transaction,
                        ' upgrading the table to write only when the name is missing.
                        acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)

                        'Postoji li SolvoZa?
                        If acRegAppTbl.Has("SolvoZa") = False Then
                            Dim acRegAppTblRec As RegAppTableRecord
                            acRegAppTbl.UpgradeOpen()
                            acRegAppTblRec = New RegAppTableRecord
                            acRegAppTblRec.Name = "SolvoZa"
                            acRegAppTbl.Add(acRegAppTblRec)
                            acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                        End If

                        ' Counting starts at 0 because the first XData entry is the application
                        ' name. Entries 1 to 15 fill the fields in fixed order. Fields a line
                        ' lacks are reset to "0", so no value carries over from the previous
                        ' line.
                        Dim i As Integer = 0
                        Oznaka = "0" : Naziv = "0" : tloc = "0" : vc = "0" : zavrz = "0"
                        bocni_preklop = "0" : cijev_duzine = "0" : kolicina = "0" : dodatna_duzina = "0"
                        KorEnerg = "0" : gmaterijal = "0" : kvaliteta = "0" : vo = "0" : profil = "0" : radionica = "0"
                        ' Lines without SolvoZa XData are skipped before any geometry is created,
                        ' and the source line itself is never erased.
                        Dim rb = acLine.GetXDataForApplication("SolvoZa")
                        If rb Is Nothing Then Continue For
                        For Each tv As TypedValue In rb
                            ' Entries past the fifteenth still advance i but are ignored. Each
                            ' value is converted with ToString whatever its XData type.
                            If (i = 1) Then Oznaka = tv.Value.ToString
                            If (i = 2) Then Naziv = tv.Value.ToString
                            If (i = 3) Then tloc = tv.Value.ToString
                            If (i = 4) Then vc = tv.Value.ToString
                            If (i = 5) Then zavrz = tv.Value.ToString
                            If (i = 6) Then bocni_preklop = tv.Value.ToString
                            If (i = 7) Then cijev_duzine = tv.Value.ToString
                            If (i = 8) Then kolicina = tv.Value.ToString
                            If (i = 9) Then dodatna_duzina = tv.Value.ToString
                            If (i = 10) Then KorEnerg = tv.Value.ToString
                            If (i = 11) Then gmaterijal = tv.Value.ToString
                            If (i = 12) Then kvaliteta = tv.Value.ToString
                            If (i = 13) Then vo = tv.Value.ToString
                            If (i = 14) Then profil = tv.Value.ToString
                            If (i = 15) Then radionica = tv.Value.ToString
                            i = i + 1
                        Next

                        ' Double.ToString follows the current culture, so the second character of
                        ' 0.6 is that culture's decimal separator, "." or ",". Every field is then
                        ' rewritten to use it, so CDbl below parses vc correctly. Example: vc
                        ' "12.5" under a comma culture becomes "12,5".
                        Dim broj_e As Double = 0.6
                        If Mid(broj_e.ToString, 2, 1) = "." Then
                            Oznaka = Oznaka.Replace(",", ".")
                            Naziv = Naziv.Replace(",", ".")
                            tloc = tloc.Replace(",", ".")
                            vc = vc.Replace(",", ".")
                            zavrz = zavrz.Replace(",", ".")
                            bocni_preklop = bocni_preklop.Replace(",", ".")
                            cijev_duzine = cijev_duzine.Replace(",", ".")
                            kolicina = kolicina.Replace(",", ".")
                            dodatna_duzina = dodatna_duzina.Replace(",", ".")
                            KorEnerg = KorEnerg.Replace(",", ".")
                            gmaterijal = gmaterijal.Replace(",", ".")
                            kvaliteta = kvaliteta.Replace(",", ".")
                            vo = vo.Replace(",", ".")
                            profil = profil.Replace(",", ".")
                            radionica = radionica.Replace(",", ".")
                        End If
                        ' Text fields such as Naziv are rewritten too, so "A.1" becomes "A,1" on a
                        ' comma culture and is stored that way on the solid. A culture with
                        ' another separator matches neither branch and leaves all fields as read.
                        If Mid(broj_e.ToString, 2, 1) = "," Then
                            Oznaka = Oznaka.Replace(".", ",")
                            Naziv = Naziv.Replace(".", ",")
                            tloc = tloc.Replace(".", ",")
                            vc = vc.Replace(".", ",")
                            zavrz = zavrz.Replace(".", ",")
                            bocni_preklop = bocni_preklop.Replace(".", ",")
                            cijev_duzine = cijev_duzine.Replace(".", ",")
                            kolicina = kolicina.Replace(".", ",")
                            dodatna_duzina = dodatna_duzina.Replace(".", ",")
                            KorEnerg = KorEnerg.Replace(".", ",")
                            gmaterijal = gmaterijal.Replace(".", ",")
                            kvaliteta = kvaliteta.Replace(".", ",")
                            vo = vo.Replace(".", ",")
                            profil = profil.Replace(".", ",")
                            radionica = radionica.Replace(".", ",")
                        End If

                        Dim sirina As Double = 20
                        ' vc is scaled by 0.1 and halved to give the circle radius. Example: vc
                        ' "12.5" gives 12.5 × 0.1 / 2 = 0.625. A non-numeric vc throws here,
                        ' outside the Try, which ends the command with the outer transaction
                        ' uncommitted.
                        sirina = CDbl(vc)
                        sirina = sirina * 0.1 / 2

                        Dim S_P As Point3d = acLine.StartPoint
                        Dim E_P As Point3d = acLine.EndPoint
                        ' Each coordinate in which the end equals the start is moved by -0.001, so
                        ' the path always differs in X, Y and Z. Example: (0,0,0) to (10,0,0)
                        ' gives the end (10,-0.001,-0.001). The original line is untouched, but
                        ' the solid follows the nudged end.
                        If E_P.X = S_P.X Then E_P = New Point3d(E_P.X - 0.001, E_P.Y, E_P.Z)
                        If E_P.Y = S_P.Y Then E_P = New Point3d(E_P.X, E_P.Y - 0.001, E_P.Z)
                        If E_P.Z = S_P.Z Then E_P = New Point3d(E_P.X, E_P.Y, E_P.Z - 0.001)
                        ' A new circle lies in the XY plane. It is centred on the start point,
                        ' which is also the sweep's base point.
                        Dim acCircle As New Circle()
                        acCircle.SetDatabaseDefaults(acCurDb)
                        acCircle.Center = S_P 'pozicija na osi
                        acCircle.Radius = sirina

                        acCircle.Visible = True
                        acBlkTblRec.AppendEntity(acCircle)
                        acTrans.AddNewlyCreatedDBObject(acCircle, True)

                        Dim line_profil As Line = New Line(S_P, E_P)
                        line_profil.SetDatabaseDefaults(acCurDb)
                        acBlkTblRec.AppendEntity(line_profil)
                        acTrans.AddNewlyCreatedDBObject(line_profil, True)

                        'rotiranje profila
                        If acLine.StartPoint.Z = acLine.EndPoint.Z Then

                        Else
                            'ako se radi o spolji, visini ili dijagonalnom vodu

                            Dim p_1 As Point2d = New Point2d(S_P.X, S_P.Y)
                            ' Uses the nudged end, so even a vertical line has a defined plan
                            ' direction.
                            Dim p_2 As Point2d = New Point2d(E_P.X, E_P.Y)
                            ' Plan angle from start to end, measured from the X axis. Example:
                            ' (0,0,0) to (0,0,10) is nudged to (-0.001,-0.001,10), giving 225°
                            ' (5π/4). The horizontal test above reads the original line, so lines
                            ' made slightly sloped only by the nudge are not rotated.
                            Dim kut_t_ce As Double = p_1.GetVectorTo(p_2).Angle
                            Dim curUCS As Matrix3d = acDoc.Editor.CurrentUserCoordinateSystem
                            Dim cs As CoordinateSystem3d = curUCS.CoordinateSystem3d
                            Dim vektor_x As Vector3d = New Vector3d(1, 0, 0)
                            ' First tilts the circle about a world X axis through its centre by
                            ' kut90.
                            acCircle.TransformBy(Matrix3d.Rotation(kut90, vektor_x, acCircle.Center))

                            Dim vektor As Vector3d = New Vector3d(0, 0, 1)
                            ' Then turns it about a vertical axis through its centre by the plan
                            ' angle minus kut90, all in radians.
                            acCircle.TransformBy(Matrix3d.Rotation(kut_t_ce - kut90, vektor, acCircle.Center))

                        End If

                        'novi solid
                        Dim acDocSol As Document = Core.Application.DocumentManager.MdiActiveDocument
                        Dim db As Database = acDocSol.Database
                        Dim ed As Editor = acDocSol.Editor

                        ' The circle and path were added through the outer transaction, so they
                        ' already have valid ids to reopen here.
                        Dim CircleID As ObjectId = acCircle.ObjectId
                        Dim CurveID As ObjectId = line_profil.ObjectId


                        ' This transaction is nested in acTrans, so its commit only lasts if the
                        ' outer transaction commits at the end of the command.
                        Dim trans As Transaction = db.TransactionManager.StartTransaction
                        Using trans
                            Try

                                Dim circle As Entity = TryCast(trans.GetObject(CircleID, OpenMode.ForRead), Entity)
                                Dim curve As Curve = TryCast(trans.GetObject(CurveID, OpenMode.ForRead), Curve)

                                ' Exit Sub leaves the whole command, not just this line, so the
                                ' outer transaction is disposed without committing any earlier
                                ' work.
                                If (circle Is Nothing OrElse curve Is Nothing) Then
                                    ed.WriteMessage(vbLf & "Problem opening the selected entities.")
                                    Exit Sub
                                End If


                                ' Konfiguriraj sweep
                                Dim builder As SweepOptionsBuilder = New SweepOptionsBuilder()
                                ' The profile is aligned to the path, banked along it, and
                                ' positioned from the path's start point.
                                builder.Align = SweepOptionsAlignOption.AlignSweepEntityToPath
                                builder.BasePoint = curve.StartPoint
                                builder.Bank = True


                                ' Sweep circle along path to create solid
                                Dim solid As Solid3d = New Solid3d()
                                ' If the sweep throws, the Catch reports it and drops that line's solid.
                                ' The temporary circle and path are still erased, and the loop
                                ' goes on.
                                solid.CreateSweptSolid(circle, curve, builder.ToSweepOptions)


                                Dim bt As BlockTable = TryCast(trans.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
                                Dim btr As BlockTableRecord = TryCast(trans.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)


                                btr.AppendEntity(solid)
                                trans.AddNewlyCreatedDBObject(solid, True)
                                ' Field order matches what was read. Because the XData goes under
                                ' WDObjekt3D, the solid matches the selection filter and is erased
                                ' if selected on a later run.
                                XDATA_upisi_u_objekt_PRORACUN(solid.ObjectId, "WDObjekt3D", Oznaka, Naziv, tloc, vc, zavrz, bocni_preklop, cijev_duzine, kolicina, dodatna_duzina, KorEnerg, gmaterijal, kvaliteta, vo, profil, radionica)
                                ' Opens yet another transaction nested inside this one to set the
                                ' layer. The layer name comes from an existing line, so it is
                                ' already defined.
                                izmjena_lejer_solida(solid.ObjectId, acLine.Layer)
                                trans.Commit()

                            Catch ex As Exception
                                ' Only the message is shown. Leaving the Using without Commit
                                ' discards this line's solid and its XData.
                                ed.WriteMessage(vbLf & ex.Message)
                            End Try
                        End Using
                        ' Runs after the inner transaction has closed, whether or not the sweep
                        ' worked. The temporary geometry is erased through the outer transaction.
                        acCircle.Erase()

                        'zabriši osovinsku liniju
                        line_profil.Erase()

                    End If

                Next


                ' The single point where all erasures, new solids, XData and layer changes for the
                ' whole selection are kept.
                acTrans.Commit()
            End Using

        End If
    End Sub

    ''' <summary>
    ''' Sets the layer of one entity in the active drawing. Called from konvertwd3d, its transaction
    ''' nests inside the open ones, so the change lasts only if they commit too.
    ''' </summary>
    Sub izmjena_lejer_solida(ByVal object_id As ObjectId, ByVal strLejer As String)
        Dim acDoc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        ' A null id does nothing instead of failing on GetObject.
        If object_id <> ObjectId.Null Then
            Using tr As Transaction = acCurDb.TransactionManager.StartTransaction
                Dim id_solid As Entity = tr.GetObject(object_id, OpenMode.ForWrite)
                id_solid.Layer = strLejer
                tr.Commit()
                tr.Dispose()
            End Using
        End If

    End Sub


End Module
