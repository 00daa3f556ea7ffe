' Two commands place a two-armed symbol as a non-explodable block reference: FFK_22_KOMAD and
' FFK_30_KOMAD differ only in the angle constant (KUT22 versus KUT30) of the slanted arm. Each
' looks up a block definition named "Vcad" + NAREDBA + IME_LEJERA, builds it from four lines in
' the open transaction if it is absent, then creates a reference at the origin rotated by
' ROTACIJA_OBJEKTA and drags it with Class_jig. The module field identifikator is reset to 0
' before the drag, and only a value of 1 afterwards leads to XData being attached, the reference
' being appended to model space and the transaction being committed. On any other value the
' transaction is never committed, so nothing from the call stays in the drawing, not even a newly
' built definition.
Imports System
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.GraphicsInterface
Imports Bricscad.ApplicationServices
Imports Bricscad.Runtime
Imports Bricscad.PlottingServices
Imports Bricscad.EditorInput


Partial Module FM_Module1


    ''' <summary>
    ''' Works on the active document's database, with every read and write in one transaction so
    ''' that a cancelled placement is rolled back as a whole.
    ''' </summary>
    Public Sub FFK_22_KOMAD()
        Dim acDoc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database

        ' Base point of the block geometry and the first insertion point of the reference, before
        ' the drag runs.
        Dim startpoint As New Point3d(0.0, 0.0, 0.0)

        ' The Using disposes the transaction on every path; if Commit was not reached, disposing
        ' it aborts the transaction.
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            Dim acBlkTbl As BlockTable
            acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
            Dim acBlkTblRec As BlockTableRecord
            '---------------------------------------------------

            If acBlkTbl.Has("Vcad" + NAREDBA + IME_LEJERA) = False Then

                ' The table was opened ForRead, so it must be upgraded to write before a record
                ' can be added.
                acBlkTbl.UpgradeOpen()
                acBlkTblRec = New BlockTableRecord

                ' The name holds no angle, so whichever of the two commands first creates it for a
                ' given NAREDBA and IME_LEJERA fixes its geometry; later calls of either command
                ' reuse that definition unchanged.
                acBlkTblRec.Name = "Vcad" + NAREDBA + IME_LEJERA

                ' References to this definition cannot be exploded into loose lines.
                acBlkTblRec.Explodable = False
                acBlkTbl.Add(acBlkTblRec)
                acTrans.AddNewlyCreatedDBObject(acBlkTblRec, True)



                '---------------------------------------------------------

                Dim donjalevatocka As Point3d = PolarPoint(startpoint, KUT22, 0.3)
                ' Each arm ends 0.3 from startpoint: donjalevatocka along KUT22 and
                ' donjadesnatocka along KUT180.
                Dim donjadesnatocka As Point3d = PolarPoint(startpoint, KUT180, 0.3)
                ' 240 / 1000 gives 0.24, so these two points lie 0.24 from donjadesnatocka along
                ' KUT270 and KUT90 and mark the ends of the tick across the KUT180 arm.
                Dim gornjalevatocka As Point3d = PolarPoint(donjadesnatocka, KUT270, 240 / 1000)
                Dim gornjadesnatocka As Point3d = PolarPoint(donjadesnatocka, KUT90, 240 / 1000)


                ' First of the four lines, the tick at the end of the KUT180 arm; every line is
                ' put on layer IME_LEJERA.
                Dim acLine As Line = New Line(gornjalevatocka, gornjadesnatocka)
                acLine.SetDatabaseDefaults(acCurDb)
                acLine.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(acLine)
                acTrans.AddNewlyCreatedDBObject(acLine, True)

                ' The tick at the slanted arm's end uses KUT22 plus and minus KUT90, so it follows
                ' that arm's angle; again 0.24 each way.
                Dim donjalevatockaox As Point3d = PolarPoint(donjalevatocka, KUT22 + KUT90, 240 / 1000)
                Dim donjadesnatockaox As Point3d = PolarPoint(donjalevatocka, KUT22 - KUT90, 240 / 1000)

                acLine = New Line(donjalevatockaox, donjadesnatockaox)
                acLine.SetDatabaseDefaults(acCurDb)
                acLine.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(acLine)
                acTrans.AddNewlyCreatedDBObject(acLine, True)

                ' The two arms, which meet at startpoint.
                acLine = New Line(startpoint, donjalevatocka)

                acLine.SetDatabaseDefaults(acCurDb)
                acLine.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(acLine)
                acTrans.AddNewlyCreatedDBObject(acLine, True)

                acLine = New Line(donjadesnatocka, startpoint)

                acLine.SetDatabaseDefaults(acCurDb)
                acLine.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(acLine)
                acTrans.AddNewlyCreatedDBObject(acLine, True)

                ' kreiram blok
                Dim acObjId As ObjectId = acBlkTbl(acBlkTblRec.Name)
                ' The reference points to the definition just added and starts at the origin.
                Dim acBlkRef As BlockReference = New BlockReference(startpoint, acObjId)
                ' Reset before the drag so that a 1 left over from an earlier placement cannot
                ' make this placement commit.
                identifikator = 0
                acBlkRef.Rotation = ROTACIJA_OBJEKTA
                Dim objBlkdrag As New Class_jig(acBlkRef)
                Dim ed As Editor = acDoc.Editor
                ed.Drag(objBlkdrag)
                ' Only 1 counts as accepted; any other value goes to the Else branch.
                If identifikator = 1 Then
                    '------------------------------------------------------
                    Dim acRegAppTbl As RegAppTable
                    acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                    ' The application name used in XData code 1001 must be in the RegAppTable
                    ' before XData with it can be stored, so it is added once if missing.
                    If acRegAppTbl.Has("VcadShema") = False Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRec As New RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"
                        acRegAppTbl.Add(acRegAppTblRec)
                        acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If

                    Dim rb As TypedValue()
                    ' ReDim rb(10) gives eleven slots, indices 0 to 10: the application name, then
                    ' IME_OBJEKTA, PROFIL_OBJEKTA and RADNI_TLAK as 1000 strings.
                    ReDim rb(10)
                    rb.SetValue(New TypedValue(1001, "VcadShema"), 0)
                    rb.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    rb.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    rb.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    ' Slots 4 to 10 hold fixed "0" strings, so the record always carries ten
                    ' strings after the name.
                    rb.SetValue(New TypedValue(1000, "0"), 4)
                    rb.SetValue(New TypedValue(1000, "0"), 5)
                    rb.SetValue(New TypedValue(1000, "0"), 6)
                    rb.SetValue(New TypedValue(1000, "0"), 7)
                    rb.SetValue(New TypedValue(1000, "0"), 8)
                    rb.SetValue(New TypedValue(1000, "0"), 9)
                    rb.SetValue(New TypedValue(1000, "0"), 10)
                    Dim xdata As New ResultBuffer(rb)
                    acBlkRef.XData = xdata

                    '--------------------------------------------------

                    Dim acBlkRefNew As BlockReference = acBlkRef
                    ' acBlkRefNew refers to the same object as acBlkRef; this keeps the dragged X
                    ' and Y and forces Z to 0.
                    acBlkRefNew.Position = New Point3d(acBlkRef.Position.X, acBlkRef.Position.Y, 0)
                    ' SetDatabaseDefaults sets the layer to the database's current default, so the
                    ' layer is assigned after it to stay on IME_LEJERA.
                    acBlkRef.SetDatabaseDefaults(acCurDb)
                    acBlkRef.Layer = IME_LEJERA

                    ' upisujem blok
                    Dim acBlkTblRecModelSpace As BlockTableRecord = acTrans. _
           GetObject(acBlkTbl(BlockTableRecord.ModelSpace), _
           OpenMode.ForWrite)


                    '-------------------------------------



                    acBlkTblRecModelSpace.AppendEntity(acBlkRef)
                    ' Only after this does the transaction own the reference; Commit then keeps
                    ' the reference, the definition and the registered application.
                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)
                    ' zatvaram transakciju
                    acTrans.Commit()

                    ' rješavam disposable objekte
                    acRegAppTbl.Dispose()
                    acTrans.Dispose()
                Else
                    ' The reference was never added to the database, so it is disposed here; with
                    ' no Commit, the new definition is dropped when the Using ends.
                    acBlkRef.Dispose()
                End If
            Else

                ' The definition already exists: its stored geometry is reused and only a new
                ' reference is made.
                Dim blockName As String
                blockName = "Vcad" + NAREDBA + IME_LEJERA

                ' otvaram blok iz tablice blokova
                Dim acObjId As ObjectId = acBlkTbl(blockName)


                ' kreiram blok
                Dim acBlkRef As BlockReference = New BlockReference(startpoint, acObjId)
                ' From here on the flow matches the branch above: reset the flag, drag, then write
                ' only on 1.
                identifikator = 0
                acBlkRef.Rotation = ROTACIJA_OBJEKTA
                Dim objBlkdrag As New Class_jig(acBlkRef)
                Dim ed As Editor = acDoc.Editor
                ed.Drag(objBlkdrag)
                If identifikator = 1 Then

                    Dim acRegAppTbl As RegAppTable
                    acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                    ' Registers "VcadShema" only when it is missing, as in the first branch.
                    If acRegAppTbl.Has("VcadShema") = False Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRec As New RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"
                        acRegAppTbl.Add(acRegAppTblRec)
                        acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If

                    Dim rb As TypedValue()
                    ReDim rb(10)
                    rb.SetValue(New TypedValue(1001, "VcadShema"), 0)
                    rb.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    rb.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    rb.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    rb.SetValue(New TypedValue(1000, "0"), 4)
                    rb.SetValue(New TypedValue(1000, "0"), 5)
                    rb.SetValue(New TypedValue(1000, "0"), 6)
                    rb.SetValue(New TypedValue(1000, "0"), 7)
                    rb.SetValue(New TypedValue(1000, "0"), 8)
                    rb.SetValue(New TypedValue(1000, "0"), 9)
                    rb.SetValue(New TypedValue(1000, "0"), 10)
                    Dim xdata As New ResultBuffer(rb)
                    ' Same eleven-entry XData layout as in the first branch.
                    acBlkRef.XData = xdata

                    '--------------------------------------------------


                    Dim acBlkRefNew As BlockReference = acBlkRef
                    ' Flattens the dragged position to Z = 0; acBlkRefNew and acBlkRef are the
                    ' same reference.
                    acBlkRefNew.Position = New Point3d(acBlkRef.Position.X, acBlkRef.Position.Y, 0)
                    acBlkRef.SetDatabaseDefaults(acCurDb)
                    acBlkRef.Layer = IME_LEJERA

                    ' upisujem blok
                    Dim acBlkTblRecModelSpace As BlockTableRecord = acTrans. _
   GetObject(acBlkTbl(BlockTableRecord.ModelSpace), _
           OpenMode.ForWrite)

                    ' Model space was opened ForWrite, which appending needs.
                    acBlkTblRecModelSpace.AppendEntity(acBlkRef)

                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)

                    ' zatvaram transakciju
                    acTrans.Commit()

                    ' rješavam disposable objekte
                    acRegAppTbl.Dispose()
                    acTrans.Dispose()

                Else
                    ' Cancelled drag: the unattached reference is disposed and nothing is
                    ' committed.
                    acBlkRef.Dispose()
                End If
            End If

        End Using

    End Sub


    ''' <summary>
    ''' Same steps as FFK_22_KOMAD with KUT30 as the slanted arm's angle; because the block name is
    ''' built the same way, a definition that FFK_22_KOMAD already created under that name is reused
    ''' here.
    ''' </summary>
    Public Sub FFK_30_KOMAD()
        Dim acDoc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database

        Dim startpoint As New Point3d(0.0, 0.0, 0.0)

        ' One transaction covers the definition, the RegApp record and the reference, so they are
        ' kept or dropped together.
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            Dim acBlkTbl As BlockTable
            acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
            Dim acBlkTblRec As BlockTableRecord
            '---------------------------------------------------

            If acBlkTbl.Has("Vcad" + NAREDBA + IME_LEJERA) = False Then

                ' Write access is needed to add the new definition to the block table.
                acBlkTbl.UpgradeOpen()
                acBlkTblRec = New BlockTableRecord

                acBlkTblRec.Name = "Vcad" + NAREDBA + IME_LEJERA

                ' References of this definition cannot be exploded.
                acBlkTblRec.Explodable = False
                acBlkTbl.Add(acBlkTblRec)
                acTrans.AddNewlyCreatedDBObject(acBlkTblRec, True)

                '---------------------------------------------------------

                Dim donjalevatocka As Point3d = PolarPoint(startpoint, KUT30, 0.3)
                ' Arm lengths of 0.3 and tick offsets of 0.24 match FFK_22_KOMAD; only the first
                ' arm's angle differs.
                Dim donjadesnatocka As Point3d = PolarPoint(startpoint, KUT180, 0.3)
                Dim gornjalevatocka As Point3d = PolarPoint(donjadesnatocka, KUT270, 240 / 1000)
                Dim gornjadesnatocka As Point3d = PolarPoint(donjadesnatocka, KUT90, 240 / 1000)


                Dim acLine As Line = New Line(gornjalevatocka, gornjadesnatocka)
                acLine.SetDatabaseDefaults(acCurDb)
                acLine.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(acLine)
                acTrans.AddNewlyCreatedDBObject(acLine, True)

                ' The tick across the KUT30 arm uses KUT30 plus and minus KUT90, 0.24 each way
                ' from donjalevatocka.
                Dim donjalevatockaox As Point3d = PolarPoint(donjalevatocka, KUT30 + KUT90, 240 / 1000)
                Dim donjadesnatockaox As Point3d = PolarPoint(donjalevatocka, KUT30 - KUT90, 240 / 1000)

                acLine = New Line(donjalevatockaox, donjadesnatockaox)
                acLine.SetDatabaseDefaults(acCurDb)
                acLine.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(acLine)
                acTrans.AddNewlyCreatedDBObject(acLine, True)

                ' The two arms from startpoint, which complete the four-line definition.
                acLine = New Line(startpoint, donjalevatocka)

                acLine.SetDatabaseDefaults(acCurDb)
                acLine.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(acLine)
                acTrans.AddNewlyCreatedDBObject(acLine, True)

                acLine = New Line(donjadesnatocka, startpoint)

                acLine.SetDatabaseDefaults(acCurDb)
                acLine.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(acLine)
                acTrans.AddNewlyCreatedDBObject(acLine, True)

                ' kreiram blok
                Dim acObjId As ObjectId = acBlkTbl(acBlkTblRec.Name)
                Dim acBlkRef As BlockReference = New BlockReference(startpoint, acObjId)
                ' Cleared so that only this drag's outcome decides whether anything is written.
                identifikator = 0
                acBlkRef.Rotation = ROTACIJA_OBJEKTA
                Dim objBlkdrag As New Class_jig(acBlkRef)
                Dim ed As Editor = acDoc.Editor
                ed.Drag(objBlkdrag)
                ' Value 1 leads to writing and committing; anything else discards the reference.
                If identifikator = 1 Then
                    '------------------------------------------------------
                    Dim acRegAppTbl As RegAppTable
                    acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                    ' "VcadShema" must be registered before it can be used as an XData application
                    ' name.
                    If acRegAppTbl.Has("VcadShema") = False Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRec As New RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"
                        acRegAppTbl.Add(acRegAppTblRec)
                        acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If

                    Dim rb As TypedValue()
                    ' Eleven slots: the application name, three object strings, then seven "0"
                    ' strings.
                    ReDim rb(10)
                    rb.SetValue(New TypedValue(1001, "VcadShema"), 0)
                    rb.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    rb.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    rb.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    rb.SetValue(New TypedValue(1000, "0"), 4)
                    rb.SetValue(New TypedValue(1000, "0"), 5)
                    rb.SetValue(New TypedValue(1000, "0"), 6)
                    rb.SetValue(New TypedValue(1000, "0"), 7)
                    rb.SetValue(New TypedValue(1000, "0"), 8)
                    rb.SetValue(New TypedValue(1000, "0"), 9)
                    rb.SetValue(New TypedValue(1000, "0"), 10)
                    Dim xdata As New ResultBuffer(rb)
                    acBlkRef.XData = xdata

                    '--------------------------------------------------

                    Dim acBlkRefNew As BlockReference = acBlkRef
                    ' Only Z changes, to 0; X and Y come from the drag.
                    acBlkRefNew.Position = New Point3d(acBlkRef.Position.X, acBlkRef.Position.Y, 0)
                    ' Defaults first, then the explicit layer, so IME_LEJERA wins.
                    acBlkRef.SetDatabaseDefaults(acCurDb)
                    acBlkRef.Layer = IME_LEJERA

                    ' upisujem blok
                    Dim acBlkTblRecModelSpace As BlockTableRecord = acTrans. _
           GetObject(acBlkTbl(BlockTableRecord.ModelSpace), _
           OpenMode.ForWrite)


                    '-------------------------------------



                    acBlkTblRecModelSpace.AppendEntity(acBlkRef)
                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)
                    ' zatvaram transakciju
                    acTrans.Commit()

                    ' rješavam disposable objekte
                    acRegAppTbl.Dispose()
                    acTrans.Dispose()
                Else
                    ' Nothing is committed, so the definition created above is rolled back as
                    ' well.
                    acBlkRef.Dispose()
                End If
            Else

                Dim blockName As String
                ' Same name expression as in the existence check, so this lookup finds the
                ' existing definition.
                blockName = "Vcad" + NAREDBA + IME_LEJERA

                ' otvaram blok iz tablice blokova
                Dim acObjId As ObjectId = acBlkTbl(blockName)


                ' kreiram blok
                Dim acBlkRef As BlockReference = New BlockReference(startpoint, acObjId)
                ' Reset so that an earlier accepted drag cannot count for this one.
                identifikator = 0
                acBlkRef.Rotation = ROTACIJA_OBJEKTA
                Dim objBlkdrag As New Class_jig(acBlkRef)
                Dim ed As Editor = acDoc.Editor
                ed.Drag(objBlkdrag)
                ' Accepted placement: register the application, attach XData, append to model
                ' space, commit.
                If identifikator = 1 Then

                    Dim acRegAppTbl As RegAppTable
                    acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                    If acRegAppTbl.Has("VcadShema") = False Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRec As New RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"
                        acRegAppTbl.Add(acRegAppTblRec)
                        acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If

                    Dim rb As TypedValue()
                    ReDim rb(10)
                    rb.SetValue(New TypedValue(1001, "VcadShema"), 0)
                    rb.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    rb.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    rb.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    rb.SetValue(New TypedValue(1000, "0"), 4)
                    rb.SetValue(New TypedValue(1000, "0"), 5)
                    rb.SetValue(New TypedValue(1000, "0"), 6)
                    rb.SetValue(New TypedValue(1000, "0"), 7)
                    rb.SetValue(New TypedValue(1000, "0"), 8)
                    rb.SetValue(New TypedValue(1000, "0"), 9)
                    rb.SetValue(New TypedValue(1000, "0"), 10)
                    Dim xdata As New ResultBuffer(rb)
                    acBlkRef.XData = xdata


                    Dim acBlkRefNew As BlockReference = acBlkRef
                    ' acBlkRefNew is not a copy, so this sets the reference's own position.
                    acBlkRefNew.Position = New Point3d(acBlkRef.Position.X, acBlkRef.Position.Y, 0)
                    acBlkRef.SetDatabaseDefaults(acCurDb)
                    acBlkRef.Layer = IME_LEJERA

                    ' upisujem blok
                    Dim acBlkTblRecModelSpace As BlockTableRecord = acTrans. _
   GetObject(acBlkTbl(BlockTableRecord.ModelSpace), _
           OpenMode.ForWrite)


                    acBlkTblRecModelSpace.AppendEntity(acBlkRef)

                    ' Registers the appended reference with the transaction so that Commit keeps
                    ' it.
                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)

                    ' zatvaram transakciju
                    acTrans.Commit()

                    ' rješavam disposable objekte
                    acRegAppTbl.Dispose()
                    acTrans.Dispose()

                Else
                    ' The cancelled reference is disposed; the transaction ends uncommitted at End
                    ' Using.
                    acBlkRef.Dispose()
                End If
            End If

        End Using

    End Sub

End Module
