' Two commands draw a schematic piece as a block and let the user place it by dragging. Each one
' builds a non-explodable block definition from two arcs and two lines, or reuses the definition
' already in the block table under the same name. It then wraps a BlockReference in Class_jig and
' hands it to Editor.Drag. Module state ties the steps together: NAREDBA and IME_LEJERA form the
' block name and layer, ROTACIJA_OBJEKTA sets the rotation, identifikator decides after the drag
' whether to keep the reference, and IME_OBJEKTA, PROFIL_OBJEKTA and RADNI_TLAK are written into
' its XData under the VcadShema application. MMK_22_KOMAD and MMK_30_KOMAD differ only in the
' angle constant used for the second arc and the first line.
Imports System.Math
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.GraphicsInterface
Imports Teigha.Runtime
Imports TeighaExtensions
Imports Bricscad.ApplicationServices
Imports Bricscad.Runtime
Imports Bricscad.EditorInput

Partial Module FM_Module1

    ''' <summary>
    ''' All work runs in one transaction, and only a drag that leaves identifikator at 1 reaches
    ''' Commit. Otherwise End Using disposes the transaction uncommitted, which aborts it and
    ''' discards any new block definition or VcadShema record made here.
    ''' </summary>
    Public Sub MMK_22_KOMAD()
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database

        Dim BoxOrigin As Point3d = New Teigha.Geometry.Point3d(0.0, 0.0, 0.0)
        Dim C1 As Teigha.Geometry.Point3d
        Dim C2 As Teigha.Geometry.Point3d
        Dim L1 As Point3d
        Dim L2 As Point3d

        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction

            Dim acBlkTbl As BlockTable = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
            ' The name depends only on NAREDBA and IME_LEJERA, not on which method runs. Once a
            ' block of that name exists, later calls of either method reuse it unchanged, so edits
            ' to the geometry below only affect drawings that lack the block.
            If acBlkTbl.Has("Vcad" + NAREDBA + IME_LEJERA) = False Then
                ' The table was opened for read and must be upgraded to write before Add can
                ' insert the new record.
                acBlkTbl.UpgradeOpen()
                Dim acBlkTblRec As BlockTableRecord = New BlockTableRecord
                acBlkTblRec.Name = "Vcad" + NAREDBA + IME_LEJERA
                ' References to this block cannot be exploded, so each placed piece stays one
                ' object that keeps its XData.
                acBlkTblRec.Explodable = False
                acBlkTbl.Add(acBlkTblRec)
                acTrans.AddNewlyCreatedDBObject(acBlkTblRec, True)

                ' The first arc's centre is PolarPoint of the origin with KUT180 and 0.3. Its
                ' radius of 0.15 is half that distance. Arc takes start and end angles in radians
                ' and runs counterclockwise from KUT270 to KUT90.
                C1 = PolarPoint(BoxOrigin, KUT180, 0.3)
                Dim C_Arc1 As New Teigha.DatabaseServices.Arc(C1, 0.15, KUT270, KUT90)

                C_Arc1.Center = C1
                C_Arc1.SetDatabaseDefaults(acCurDb)
                ' The arcs get no explicit layer, so they keep the layer SetDatabaseDefaults
                ' assigns from the database, while both lines below are put on IME_LEJERA.
                acBlkTblRec.AppendEntity(C_Arc1)
                acTrans.AddNewlyCreatedDBObject(C_Arc1, True)

                ' The second arc's angle pair is the first arc's pair swapped, with KUT22 added to
                ' each, and its centre also takes KUT22 at the same 0.3 distance.
                C2 = PolarPoint(BoxOrigin, KUT22, 0.3)
                Dim C_Arc2 As New Teigha.DatabaseServices.Arc(C2, 0.15, KUT90 + KUT22, KUT270 + KUT22)

                C_Arc2.Center = C2
                C_Arc2.SetDatabaseDefaults(acCurDb)
                acBlkTblRec.AppendEntity(C_Arc2)
                acTrans.AddNewlyCreatedDBObject(C_Arc2, True)

                ' Both line ends reuse the arc centres' angle arguments, KUT22 and KUT180, but at
                ' 0.15, half of the 0.3 used for the centres and equal to the arc radius.
                L1 = PolarPoint(BoxOrigin, KUT22, 0.15)
                L2 = PolarPoint(BoxOrigin, KUT180, 0.15)

                Dim acLine As Teigha.DatabaseServices.Line = New Teigha.DatabaseServices.Line(BoxOrigin, L1)
                acLine.SetDatabaseDefaults(acCurDb)
                acLine.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(acLine)
                acTrans.AddNewlyCreatedDBObject(acLine, True)

                ' Reusing the variable is harmless because the first line already belongs to the
                ' block record and the transaction. This line starts at L2 and ends at the origin.
                acLine = New Teigha.DatabaseServices.Line(L2, BoxOrigin)
                acLine.SetDatabaseDefaults(acCurDb)
                acLine.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(acLine)
                acTrans.AddNewlyCreatedDBObject(acLine, True)

                ' The id is looked up by name after Add, so it is the id of the record just
                ' created.
                Dim blockId As ObjectId = acBlkTbl(acBlkTblRec.Name)

                ' create blockreference
                Dim acBlkRef As BlockReference _
                        = New BlockReference(BoxOrigin, blockId)
                ' identifikator is read only after Drag. Resetting it here keeps a 1 left from an
                ' earlier placement from inserting this reference if the jig never changes it.
                identifikator = 0
                ' Rotation is set before the jig receives the reference, so the dragged preview
                ' already shows ROTACIJA_OBJEKTA.
                acBlkRef.Rotation = ROTACIJA_OBJEKTA
                Dim myJigd As Class_jig = New Class_jig(acBlkRef)

                Dim acDocEd As Editor = acDoc.Editor
                ' The PromptResult of Drag is not used; the outcome is taken from identifikator
                ' instead.
                acDocEd.Drag(myJigd)
                If identifikator = 1 Then

                    ' pripremi XDATA:
                    ' prvo mora biti definirana APPID!

                    Dim acRegAppTbl As RegAppTable = acTrans.GetObject(acCurDb.RegAppTableId,
                                                                       OpenMode.ForRead)
                    ' The database rejects XData whose application name is not registered.
                    ' VcadShema is therefore added to the RegApp table on first use and reused
                    ' afterwards.
                    If acRegAppTbl.Has("VcadShema") = False Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRec As RegAppTableRecord = New RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"
                        acRegAppTbl.Add(acRegAppTblRec)
                        acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If

                    ' tvs(10) gives eleven slots, 0 to 10. Slot 0 must hold the application name,
                    ' slots 1 to 3 carry IME_OBJEKTA, PROFIL_OBJEKTA and RADNI_TLAK, and slots 4
                    ' to 10 hold "0". Anything reading these values by position depends on this
                    ' order and count.
                    Dim tvs(10) As TypedValue
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName,
                                                "VcadShema"), 0)

                    '  SHEMA

                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                FM_Module1.IME_OBJEKTA), 1)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                FM_Module1.PROFIL_OBJEKTA), 2)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                               FM_Module1.RADNI_TLAK), 3)
                    ' The seven trailing values are stored as the text "0", not as numbers, so
                    ' readers receive strings.
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 4)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 5)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 6)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 7)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 8)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 9)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 10)

                    ' kreiraj ResultBuffer
                    Dim rb As ResultBuffer = New ResultBuffer(tvs)

                    ' Dodaj podatke u blok
                    acBlkRef.XData = rb

                    ' Z is forced to 0, so the reference lies on the XY plane whatever elevation
                    ' the drag left in its position.
                    acBlkRef.Position = New Point3d(acBlkRef.Position.X, acBlkRef.Position.Y, 0)
                    ' SetDatabaseDefaults resets properties such as the layer, so Layer must be
                    ' assigned after it or IME_LEJERA would be overwritten.
                    acBlkRef.SetDatabaseDefaults(acCurDb)
                    acBlkRef.Layer = IME_LEJERA
                    ' Add the new object to the block tableRecord and the transaction

                    Dim acBlkTblRecSpace As BlockTableRecord =
                                            acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace),
                                                                    OpenMode.ForWrite)
                    ' The reference always goes into model space, opened for write here, whichever
                    ' layout is active.
                    acBlkTblRecSpace.AppendEntity(acBlkRef)

                    ' Registering the reference makes the commit below persist it together with
                    ' the block definition and RegApp record.
                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)

                    ' Commit the changes and dispose of the transaction
                    acTrans.Commit()
                    acRegAppTbl.Dispose()
                    ' The transaction is disposed here after Commit. End Using disposes it again,
                    ' so no database work may be placed after this point inside the branch.
                    acTrans.Dispose()
                Else
                    ' The reference was never added to the database, so the transaction does not
                    ' own it and it is disposed by hand. With no Commit, the block definition
                    ' created above is rolled back as well.
                    acBlkRef.Dispose()
                End If

            Else
                ' Naziv bloka
                Dim blkNm As String = "Vcad" + NAREDBA + IME_LEJERA

                ' The indexer throws for a missing name, but Has has just confirmed the name
                ' within the same transaction. Nothing is appended to the existing block, so its
                ' contents stay as first built.
                Dim blockId As ObjectId = acBlkTbl(blkNm)

                Dim acBlkRef As BlockReference _
                        = New BlockReference(BoxOrigin, blockId)

                ' Same reset as in the other branch, so a stale 1 cannot trigger an insertion.
                identifikator = 0
                acBlkRef.Rotation = ROTACIJA_OBJEKTA
                Dim myJigd As Class_jig = New Class_jig(acBlkRef)

                Dim acDocEd As Editor = acDoc.Editor
                acDocEd.Drag(myJigd)

                ' The XData, layer and model-space steps repeat the new-definition branch. A
                ' change to one branch must be copied here and into MMK_30_KOMAD.
                If identifikator = 1 Then

                    ' pripremi XDATA:
                    ' prvo mora biti definirana APPID!

                    Dim acRegAppTbl As RegAppTable = acTrans.GetObject(acCurDb.RegAppTableId,
                                                                       OpenMode.ForRead)
                    ' VcadShema may already be registered by an earlier call or by the other
                    ' method, in which case the existing record is used.
                    If acRegAppTbl.Has("VcadShema") = False Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRec As RegAppTableRecord = New RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"
                        acRegAppTbl.Add(acRegAppTblRec)
                        acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If

                    Dim tvs(10) As TypedValue
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName,
                                                "VcadShema"), 0)

                    '  SHEMA

                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                FM_Module1.IME_OBJEKTA), 1)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                FM_Module1.PROFIL_OBJEKTA), 2)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                               FM_Module1.RADNI_TLAK), 3)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 4)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 5)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 6)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 7)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 8)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 9)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 10)

                    ' kreiraj ResultBuffer
                    Dim rb As ResultBuffer = New ResultBuffer(tvs)

                    ' Dodaj podatke u blok
                    acBlkRef.XData = rb

                    ' The Z-to-0 and defaults-then-layer order match the other branch for the same
                    ' reasons.
                    acBlkRef.Position = New Point3d(acBlkRef.Position.X, acBlkRef.Position.Y, 0)
                    acBlkRef.SetDatabaseDefaults(acCurDb)
                    acBlkRef.Layer = IME_LEJERA
                    ' Add the new object to the block tableRecord and the transaction

                    Dim acBlkTblRecSpace As BlockTableRecord =
                                        acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace),
                                                                OpenMode.ForWrite)

                    ' The reference lands in model space on IME_LEJERA, the same layer the block's
                    ' lines use.
                    acBlkTblRecSpace.AppendEntity(acBlkRef)

                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)

                    ' Commit the changes and dispose of the transaction
                    acTrans.Commit()
                    acRegAppTbl.Dispose()
                    acTrans.Dispose()
                Else
                    ' A cancelled placement here leaves the drawing unchanged, because this branch
                    ' creates no definition and nothing is committed.
                    acBlkRef.Dispose()
                End If

            End If

        End Using

    End Sub ' MMK_22


    ''' <summary>
    ''' The flow is the same as MMK_22_KOMAD, with KUT30 in place of KUT22. The block name is
    ''' identical, so whichever of the two runs first for a given NAREDBA and IME_LEJERA fixes the
    ''' shape both will place.
    ''' </summary>
    Public Sub MMK_30_KOMAD()
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database

        Dim BoxOrigin As Point3d = New Teigha.Geometry.Point3d(0.0, 0.0, 0.0)
        Dim C1 As Teigha.Geometry.Point3d
        Dim C2 As Teigha.Geometry.Point3d
        Dim L1 As Point3d
        Dim L2 As Point3d

        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction

            Dim acBlkTbl As BlockTable = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
            ' If MMK_22_KOMAD already created this name, this branch is skipped and its KUT30
            ' geometry is never built.
            If acBlkTbl.Has("Vcad" + NAREDBA + IME_LEJERA) = False Then
                acBlkTbl.UpgradeOpen()
                Dim acBlkTblRec As BlockTableRecord = New BlockTableRecord
                acBlkTblRec.Name = "Vcad" + NAREDBA + IME_LEJERA
                acBlkTblRec.Explodable = False
                acBlkTbl.Add(acBlkTblRec)
                acTrans.AddNewlyCreatedDBObject(acBlkTblRec, True)

                C1 = PolarPoint(BoxOrigin, KUT180, 0.3)
                Dim C_Arc1 As New Teigha.DatabaseServices.Arc(C1, 0.15, KUT270, KUT90)

                C_Arc1.Center = C1
                C_Arc1.SetDatabaseDefaults(acCurDb)
                acBlkTblRec.AppendEntity(C_Arc1)
                acTrans.AddNewlyCreatedDBObject(C_Arc1, True)

                ' KUT30 appears three times for the second arc (centre, start and end angle) and
                ' once more for L1. All four uses must change together to keep the shape
                ' consistent.
                C2 = PolarPoint(BoxOrigin, KUT30, 0.3)
                Dim C_Arc2 As New Teigha.DatabaseServices.Arc(C2, 0.15, KUT90 + KUT30, KUT270 + KUT30)

                C_Arc2.Center = C2
                C_Arc2.SetDatabaseDefaults(acCurDb)
                acBlkTblRec.AppendEntity(C_Arc2)
                acTrans.AddNewlyCreatedDBObject(C_Arc2, True)

                ' L1 takes KUT30 as C2 does, and L2 takes KUT180 as C1 does, each at 0.15 instead
                ' of 0.3.
                L1 = PolarPoint(BoxOrigin, KUT30, 0.15)
                L2 = PolarPoint(BoxOrigin, KUT180, 0.15)

                Dim acLine As Teigha.DatabaseServices.Line = New Teigha.DatabaseServices.Line(BoxOrigin, L1)
                acLine.SetDatabaseDefaults(acCurDb)
                acLine.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(acLine)
                acTrans.AddNewlyCreatedDBObject(acLine, True)

                acLine = New Teigha.DatabaseServices.Line(L2, BoxOrigin)
                acLine.SetDatabaseDefaults(acCurDb)
                acLine.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(acLine)
                acTrans.AddNewlyCreatedDBObject(acLine, True)

                ' This name lookup returns the record added just above in the same transaction.
                Dim blockId As ObjectId = acBlkTbl(acBlkTblRec.Name)

                ' create blockreference
                Dim acBlkRef As BlockReference _
                        = New BlockReference(BoxOrigin, blockId)
                ' identifikator is shared module state; it must be cleared before each drag, as in
                ' MMK_22_KOMAD.
                identifikator = 0
                acBlkRef.Rotation = ROTACIJA_OBJEKTA
                Dim myJigd As Class_jig = New Class_jig(acBlkRef)

                Dim acDocEd As Editor = acDoc.Editor
                acDocEd.Drag(myJigd)
                ' Only the value 1 keeps the reference. 0, or any other value left by the jig,
                ' leads to the Else branch and a rollback.
                If identifikator = 1 Then
                    ' pripremi XDATA:
                    ' prvo mora biti definirana APPID!

                    Dim acRegAppTbl As RegAppTable = acTrans.GetObject(acCurDb.RegAppTableId,
                                                                       OpenMode.ForRead)
                    ' Registration must happen before XData is assigned, because the assignment
                    ' checks the application name.
                    If acRegAppTbl.Has("VcadShema") = False Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRec As RegAppTableRecord = New RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"
                        acRegAppTbl.Add(acRegAppTblRec)
                        acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If

                    ' The array has eleven slots, so a twelfth value would need the bound raised
                    ' from 10. Writing to index 11 as it stands throws IndexOutOfRangeException.
                    Dim tvs(10) As TypedValue
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName,
                                                "VcadShema"), 0)

                    '  SHEMA

                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                FM_Module1.IME_OBJEKTA), 1)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                FM_Module1.PROFIL_OBJEKTA), 2)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                               FM_Module1.RADNI_TLAK), 3)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 4)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 5)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 6)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 7)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 8)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 9)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 10)

                    ' kreiraj ResultBuffer
                    Dim rb As ResultBuffer = New ResultBuffer(tvs)

                    ' Dodaj podatke u blok

                    acBlkRef.XData = rb

                    ' Dropping Z keeps placed pieces at zero elevation, matching the block
                    ' geometry drawn at the origin.
                    acBlkRef.Position = New Point3d(acBlkRef.Position.X, acBlkRef.Position.Y, 0)
                    acBlkRef.SetDatabaseDefaults(acCurDb)
                    acBlkRef.Layer = IME_LEJERA
                    ' Add the new object to the block tableRecord and the transaction

                    Dim acBlkTblRecSpace As BlockTableRecord =
                                        acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace),
                                                                OpenMode.ForWrite)
                    ' Appending gives the reference an owner; only after this can the transaction
                    ' manage it.
                    acBlkTblRecSpace.AppendEntity(acBlkRef)

                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)

                    ' Commit the changes and dispose of the transaction
                    acTrans.Commit()
                    acRegAppTbl.Dispose()
                    acTrans.Dispose()
                Else
                    ' Cancelling aborts the transaction, so the freshly built block definition is
                    ' discarded too, and the next call builds it again.
                    acBlkRef.Dispose()
                End If

            Else
                ' Naziv bloka
                Dim blkNm As String = "Vcad" + NAREDBA + IME_LEJERA

                ' The name is the same one checked by Has above, so the lookup cannot miss within
                ' this transaction.
                Dim blockId As ObjectId = acBlkTbl(blkNm)

                Dim acBlkRef As BlockReference _
                        = New BlockReference(BoxOrigin, blockId)

                identifikator = 0
                acBlkRef.Rotation = ROTACIJA_OBJEKTA
                Dim myJigd As Class_jig = New Class_jig(acBlkRef)

                Dim acDocEd As Editor = acDoc.Editor
                acDocEd.Drag(myJigd)
                ' Same decision as the other branch. Only a 1 leads to XData, model-space
                ' insertion and Commit.
                If identifikator = 1 Then
                    ' pripremi XDATA:
                    ' prvo mora biti definirana APPID!

                    Dim acRegAppTbl As RegAppTable = acTrans.GetObject(acCurDb.RegAppTableId,
                                                                       OpenMode.ForRead)
                    If acRegAppTbl.Has("VcadShema") = False Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRec As RegAppTableRecord = New RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"
                        acRegAppTbl.Add(acRegAppTblRec)
                        acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If

                    ' The XData layout matches MMK_22_KOMAD exactly, so pieces from both commands
                    ' can be read the same way.
                    Dim tvs(10) As TypedValue
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName,
                                                "VcadShema"), 0)

                    '  SHEMA

                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                FM_Module1.IME_OBJEKTA), 1)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                FM_Module1.PROFIL_OBJEKTA), 2)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                               FM_Module1.RADNI_TLAK), 3)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 4)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 5)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 6)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 7)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 8)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 9)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 10)

                    ' kreiraj ResultBuffer
                    Dim rb As ResultBuffer = New ResultBuffer(tvs)

                    ' Dodaj podatke u blok
                    acBlkRef.XData = rb

                    ' The position keeps the X and Y chosen during the drag; only Z is replaced.
                    acBlkRef.Position = New Point3d(acBlkRef.Position.X, acBlkRef.Position.Y, 0)
                    acBlkRef.SetDatabaseDefaults(acCurDb)
                    acBlkRef.Layer = IME_LEJERA
                    ' Add the new object to the block tableRecord and the transaction

                    Dim acBlkTblRecSpace As BlockTableRecord =
                                        acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace),
                                                                OpenMode.ForWrite)
                    ' Model space is opened for write only on this path, so a cancelled drag never
                    ' opens it.
                    acBlkTblRecSpace.AppendEntity(acBlkRef)

                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)

                    ' Commit the changes and dispose of the transaction
                    acTrans.Commit()
                    acRegAppTbl.Dispose()
                    acTrans.Dispose()
                Else
                    ' The unused reference is released here, and End Using then ends the
                    ' uncommitted transaction, leaving the drawing as it was.
                    acBlkRef.Dispose()
                End If

            End If

        End Using

    End Sub ' MMK_30

End Module
