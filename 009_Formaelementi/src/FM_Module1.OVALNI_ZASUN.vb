' Inserts a block symbol into model space and lets the user drag it into place. Inside one
' transaction it looks up a block definition named from NAREDBA and IME_LEJERA and, if it is
' absent, builds it from an ellipse and four lines. In both cases it wraps the definition in a
' BlockReference rotated by ROTACIJA_OBJEKTA and hands it to Class_jig. The reference gets
' "VcadShema" extended data, layer IME_LEJERA and Z 0, and is committed, only when identifikator
' is 1 after the drag. Otherwise nothing is committed, so a definition built during this call is
' discarded too.
Imports System.Math
Imports Teigha.Geometry
Imports Teigha.DatabaseServices
Imports Teigha.BoundaryRepresentation
Imports Teigha.GraphicsSystem
Imports Teigha.Runtime
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput


Partial Module FM_Module1

    ''' <summary>
    ''' Takes no arguments and reads module-level values; identifikator is the only value read back
    ''' after the drag.
    ''' </summary>
    Public Sub OVALNI_ZASUN()

        Dim acDoc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim acDB As Database = acDoc.Database

        ' The block geometry is built around this origin, which is also the reference's base point
        ' and starting position before the drag moves it.
        Dim basePt As New Point3d(0.0, 0.0, 0.0)

        Using acTrans As Transaction = acDB.TransactionManager.StartTransaction()

            Dim acBlkTbl As BlockTable
            acBlkTbl = acTrans.GetObject(acDB.BlockTableId, _
                                             OpenMode.ForRead)

            ' The name joins "Vcad", NAREDBA and IME_LEJERA, so NAREDBA "X" with IME_LEJERA "Y"
            ' gives "VcadXY"; each combination gets one definition, and an existing one is reused
            ' unchanged.
            If acBlkTbl.Has(("Vcad" + NAREDBA) + IME_LEJERA) = False Then

                acBlkTbl.UpgradeOpen()

                Dim acBlkTblRec As New BlockTableRecord

                acBlkTblRec.Name = ("Vcad" + NAREDBA) + IME_LEJERA
                ' References to this block cannot be exploded.
                acBlkTblRec.Explodable = False

                acBlkTbl.Add(acBlkTblRec)
                acTrans.AddNewlyCreatedDBObject(acBlkTblRec, True)

                ' This is a closed ellipse (0 to 2*PI) in the block's XY plane, as the lines below,
                ' with a major half axis of 0.15 along Y and a ratio of 0.5, which gives a minor
                ' half axis of 0.075.
                Dim acSol3D As New Ellipse(basePt, Vector3d.ZAxis, New Vector3d(0, 0.15, 0), 0.5, 0, 2 * PI)

                acBlkTblRec.AppendEntity(acSol3D)
                acTrans.AddNewlyCreatedDBObject(acSol3D, True)


                ' L1 and L2 lie 0.3 from the origin along KUT0 and KUT180. The points at 0.2 from
                ' them end the crossing lines, and the points at 0.24 end the end strokes, so the
                ' strokes reach 0.04 further out on each side.
                Dim L1 As Point3d = PolarPoint(basePt, KUT0, 0.3)
                Dim L1_1 As Point3d = PolarPoint(L1, KUT270, 0.2)
                Dim L1_1_1 As Point3d = PolarPoint(L1, KUT270, 0.24)
                Dim L1_2 As Point3d = PolarPoint(L1, KUT90, 0.2)
                Dim L1_2_1 As Point3d = PolarPoint(L1, KUT90, 0.24)

                Dim L2 As Point3d = PolarPoint(basePt, KUT180, 0.3)
                Dim L2_1 As Point3d = PolarPoint(L2, KUT270, 0.2)
                Dim L2_1_1 As Point3d = PolarPoint(L2, KUT270, 0.24)
                Dim L2_2 As Point3d = PolarPoint(L2, KUT90, 0.2)
                Dim L2_2_1 As Point3d = PolarPoint(L2, KUT90, 0.24)

                ' Pairs L1's KUT270 point with L2's KUT90 point, and the next line uses the
                ' opposite pairing, so the two lines cross.
                Dim linija As New Line(L1_1, L2_2)
                ' SetDatabaseDefaults also sets the layer, so Layer must be assigned after it or
                ' the current layer would win.
                linija.SetDatabaseDefaults(acDB)
                linija.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(linija)
                acTrans.AddNewlyCreatedDBObject(linija, True)

                linija = New Line(L1_2, L2_1)
                linija.SetDatabaseDefaults(acDB)
                linija.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(linija)
                acTrans.AddNewlyCreatedDBObject(linija, True)

                ' End stroke through L1, with its endpoints 0.24 from L1 along KUT270 and KUT90;
                ' the next one does the same through L2.
                linija = New Line(L1_1_1, L1_2_1)
                linija.SetDatabaseDefaults(acDB)
                linija.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(linija)
                acTrans.AddNewlyCreatedDBObject(linija, True)

                linija = New Line(L2_1_1, L2_2_1)
                linija.SetDatabaseDefaults(acDB)
                linija.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(linija)
                acTrans.AddNewlyCreatedDBObject(linija, True)


                ' The record was added to the table above, so the lookup by name finds it.
                Dim btrID As ObjectId = acBlkTbl(acBlkTblRec.Name)

                Dim acBlkRef As New BlockReference(basePt, btrID)

                Dim myJig As Class_jig


                ' Reset so that the check after Drag sees only a value set during this drag.
                identifikator = 0
                ' Set before the jig is created so the dragged preview already shows the rotation.
                acBlkRef.Rotation = ROTACIJA_OBJEKTA

                myJig = New Class_jig(acBlkRef)

                Dim acEditor As Editor = acDoc.Editor
                acEditor.Drag(myJig)

                ' For any value other than 1 the unappended reference is disposed. Because Commit
                ' never runs, leaving the Using aborts the transaction and the new block
                ' definition is dropped, so the next call rebuilds it.
                If identifikator = 1 Then

                    Dim acRegAppTbl As Teigha.DatabaseServices.RegAppTable
                    acRegAppTbl = acTrans.GetObject(acDB.RegAppTableId, Teigha.DatabaseServices.OpenMode.ForRead)

                    ' AutoCAD-style databases accept xdata only under a registered application
                    ' name, so the name is added once per drawing.
                    If acRegAppTbl.Has("VcadShema") = False Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRec As New Teigha.DatabaseServices.RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"
                        acRegAppTbl.Add(acRegAppTblRec)
                        acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If


                    ' Eleven entries at indices 0 to 10: group 1001 gives the application name,
                    ' then group 1000 strings hold IME_OBJEKTA, PROFIL_OBJEKTA, RADNI_TLAK and
                    ' seven "0" strings in slots 4 to 10.
                    Dim acXDataReq(10) As Teigha.DatabaseServices.TypedValue
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1001, "VcadShema"), 0)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, IME_OBJEKTA), 1)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, PROFIL_OBJEKTA), 2)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, RADNI_TLAK), 3)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, "0"), 4)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, "0"), 5)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, "0"), 6)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, "0"), 7)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, "0"), 8)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, "0"), 9)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, "0"), 10)

                    Dim acRb = New Teigha.DatabaseServices.ResultBuffer(acXDataReq)

                    acBlkRef.XData = acRb

                    ' Keeps the X and Y chosen during the drag but forces Z to 0.
                    acBlkRef.Position = New Point3d(acBlkRef.Position.X, acBlkRef.Position.Y, 0)
                    acBlkRef.SetDatabaseDefaults(acDB)
                    acBlkRef.Layer = IME_LEJERA

                    Dim acBlkTblRecSp As BlockTableRecord
                    ' Model space is opened for write only after the drag has been accepted.
                    acBlkTblRecSp = acTrans.GetObject(acBlkTbl.Item(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    acBlkTblRecSp.AppendEntity(acBlkRef)
                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)

                    ' A single commit stores the definition, the regapp record and the reference
                    ' together.
                    acTrans.Commit()
                    acRegAppTbl.Dispose()

                    acTrans.Dispose()

                Else
                    acBlkRef.Dispose()
                End If

            Else

                ' The existing definition is used as it is. Edits to the geometry code above have
                ' no effect on drawings that already contain this block name.
                Dim btrID As ObjectId = acBlkTbl(("Vcad" + NAREDBA) + IME_LEJERA)

                Dim acBlkRef As New BlockReference(basePt, btrID)

                Dim myJig As Class_jig

                identifikator = 0
                acBlkRef.Rotation = ROTACIJA_OBJEKTA

                myJig = New Class_jig(acBlkRef)

                Dim acEditor As Editor = acDoc.Editor
                acEditor.Drag(myJig)

                ' Same placement steps as the other branch. If the drag is cancelled nothing has
                ' been added, and the uncommitted transaction is aborted when the Using ends.
                If identifikator = 1 Then


                    Dim acRegAppTbl As Teigha.DatabaseServices.RegAppTable
                    acRegAppTbl = acTrans.GetObject(acDB.RegAppTableId, Teigha.DatabaseServices.OpenMode.ForRead)

                    If acRegAppTbl.Has("VcadShema") = False Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRec As New Teigha.DatabaseServices.RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"
                        acRegAppTbl.Add(acRegAppTblRec)
                        acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If


                    ' Same eleven-entry xdata layout as in the other branch.
                    Dim acXDataReq(10) As Teigha.DatabaseServices.TypedValue
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1001, "VcadShema"), 0)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, IME_OBJEKTA), 1)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, PROFIL_OBJEKTA), 2)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, RADNI_TLAK), 3)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, "0"), 4)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, "0"), 5)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, "0"), 6)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, "0"), 7)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, "0"), 8)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, "0"), 9)
                    acXDataReq.SetValue(New Teigha.DatabaseServices.TypedValue(1000, "0"), 10)

                    Dim acRb = New Teigha.DatabaseServices.ResultBuffer(acXDataReq)

                    acBlkRef.XData = acRb

                    acBlkRef.Position = New Point3d(acBlkRef.Position.X, acBlkRef.Position.Y, 0)
                    acBlkRef.SetDatabaseDefaults(acDB)
                    acBlkRef.Layer = IME_LEJERA

                    Dim acBlkTblRecSp As BlockTableRecord
                    acBlkTblRecSp = acTrans.GetObject(acBlkTbl.Item(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    acBlkTblRecSp.AppendEntity(acBlkRef)
                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)


                    acTrans.Commit()
                    acRegAppTbl.Dispose()

                    acTrans.Dispose()

                Else
                    acBlkRef.Dispose()
                End If

            End If

        End Using


    End Sub

End Module
