' Places a block reference interactively. On first use it defines a block of four lines named from
' NAREDBA and IME_LEJERA, and on later calls it reuses that definition. The user drags a reference
' of it through Class_jig. The shared flag identifikator is cleared before the drag and read
' afterwards. Only when it is 1 does the reference get XData under the VcadShema application, a
' flattened position and the IME_LEJERA layer, and go into model space before the transaction
' commits; otherwise the reference is disposed and the transaction ends uncommitted.
Imports System.Math
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.Runtime

Partial Module FM_Module1



    ''' <summary>
    ''' Reads the module-level values NAREDBA, IME_LEJERA, ROTACIJA_OBJEKTA, IME_OBJEKTA,
    ''' PROFIL_OBJEKTA and RADNI_TLAK, and writes identifikator, so these must be set before the
    ''' call.
    ''' </summary>
    Sub FFR_KOMAD()

        ' Get the current document and database
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim BP As Point3d
        ' The block geometry is built around this origin, which is also where the new reference
        ' starts before the jig moves it.
        BP = New Point3d(0.0, 0.0, 0.0)
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()


            Dim acBlkTbl As BlockTable
            ' Opened only for read; it is upgraded to write just before a new definition has to be
            ' added.
            acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)

            ' One definition exists per NAREDBA and IME_LEJERA pair; when it is already present,
            ' the Else branch reuses it without rebuilding the lines.
            If acBlkTbl.Has("Vcad" & NAREDBA & IME_LEJERA) = False Then

                acBlkTbl.UpgradeOpen()

                Dim acBlkTblRec As BlockTableRecord
                acBlkTblRec = New BlockTableRecord()
                acBlkTblRec.Name = "Vcad" & NAREDBA & IME_LEJERA
                ' References of this block cannot be exploded into their separate lines.
                acBlkTblRec.Explodable = False
                acBlkTbl.Add(acBlkTblRec)
                ' Tying the new record to the transaction means it is kept only if the transaction
                ' commits.
                acTrans.AddNewlyCreatedDBObject(acBlkTblRec, True)

                Dim P0, P1, P2, P3, P4, P5, P6, P7, P8, P9 As Point3d

                ' P1 and P2 lie 0.3 on either side of BP, along KUT0 and KUT180. From P1, P3 and
                ' P4 are 0.1 and 0.24 away along KUT270, and P5 and P6 are 0.1 and 0.24 away along
                ' KUT90.
                P1 = PolarPoint(BP, KUT0, 0.3)
                P3 = PolarPoint(P1, KUT270, 0.1)
                P4 = PolarPoint(P1, KUT270, 0.24)
                P5 = PolarPoint(P1, KUT90, 0.1)
                P6 = PolarPoint(P1, KUT90, 0.24)

                P2 = PolarPoint(BP, KUT180, 0.3)
                ' At the P2 end the inner offsets are 0.2 instead of 0.1, while the outer offsets
                ' stay 0.24.
                P7 = PolarPoint(P2, KUT270, 0.2)
                P8 = PolarPoint(P2, KUT270, 0.24)
                P9 = PolarPoint(P2, KUT90, 0.2)
                P0 = PolarPoint(P2, KUT90, 0.24)

                Dim acLine As Line

                ' Joins the 0.1 point at P1 to the 0.2 point at P2, so its two ends sit at
                ' different distances from the P1 to P2 axis.
                acLine = New Line(P3, P7)
                acLine.SetDatabaseDefaults(acCurDb)
                acLine.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(acLine)
                acTrans.AddNewlyCreatedDBObject(acLine, True)

                acLine = New Line(P5, P9)
                acLine.SetDatabaseDefaults(acCurDb)
                acLine.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(acLine)
                acTrans.AddNewlyCreatedDBObject(acLine, True)

                ' Runs from the 0.24 point on the KUT270 side of P1 to the 0.24 point on its KUT90
                ' side, closing that end of the shape.
                acLine = New Line(P4, P6)
                acLine.SetDatabaseDefaults(acCurDb)
                acLine.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(acLine)
                acTrans.AddNewlyCreatedDBObject(acLine, True)

                acLine = New Line(P8, P0)
                acLine.SetDatabaseDefaults(acCurDb)
                acLine.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(acLine)
                acTrans.AddNewlyCreatedDBObject(acLine, True)

                Dim acObjIdBTR As ObjectId
                ' The id is looked up by name from the table after Add.
                acObjIdBTR = acBlkTbl(acBlkTblRec.Name)

                Dim acBlkRef As BlockReference
                acBlkRef = New BlockReference(BP, acObjIdBTR)

                'Jig for dynamic view of Block reference

                Dim acBlkRefJig As Class_jig
                ' Cleared before dragging, so a value left from an earlier run cannot make this
                ' placement count as accepted.
                identifikator = 0
                ' Rotation is set before the jig is built, so the preview already shows the final
                ' angle.
                acBlkRef.Rotation = ROTACIJA_OBJEKTA

                acBlkRefJig = New Class_jig(acBlkRef)

                Dim acEd As Editor = acDoc.Editor
                ' Blocks until the user finishes or cancels the drag. The result is judged only
                ' through identifikator, not through Drag's return value.
                acEd.Drag(acBlkRefJig)


                ' If identifikator = 1 then gota natjeranje atributa

                If identifikator = 1 Then

                    Dim acRegAppTbl As RegAppTable
                    acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId,
                                                    OpenMode.ForRead)

                    ' The application name must be registered in the drawing before XData naming
                    ' it can be attached to an entity.
                    If acRegAppTbl.Has("VcadShema") = False Then
                        acRegAppTbl.UpgradeOpen()

                        Dim acRegAppTblRec As RegAppTableRecord
                        acRegAppTblRec = New RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"

                        acRegAppTbl.Add(acRegAppTblRec)
                        acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If

                    ' Eleven slots, indices 0 to 10. Slot 0 must hold the application name, and
                    ' the string values follow in a fixed order.
                    Dim acDatVal(10) As TypedValue

                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName,
                                                     "VcadShema"), 0)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     IME_OBJEKTA), 1)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     PROFIL_OBJEKTA), 2)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     RADNI_TLAK), 3)
                    ' Indices 4 to 10 are filled with the string "0".
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     "0"), 4)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     "0"), 5)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     "0"), 6)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     "0"), 7)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     "0"), 8)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     "0"), 9)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     "0"), 10)

                    Dim acResBuf As ResultBuffer
                    acResBuf = New ResultBuffer(acDatVal)
                    acBlkRef.XData = acResBuf

                    ' Keeps the dragged X and Y but forces Z to 0, so the reference always lands
                    ' in the XY plane.
                    acBlkRef.Position = New Point3d(acBlkRef.Position.X,
                                                    acBlkRef.Position.Y, 0.0)

                    ' Defaults are applied first and the layer afterwards, so IME_LEJERA overrides
                    ' the current layer the defaults would give.
                    acBlkRef.SetDatabaseDefaults(acCurDb)
                    acBlkRef.Layer = IME_LEJERA

                    Dim acBlkTblRecCrtEnt As BlockTableRecord
                    acBlkTblRecCrtEnt = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace),
                                                          OpenMode.ForWrite)
                    acBlkTblRecCrtEnt.AppendEntity(acBlkRef)

                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)

                    ' Commit keeps everything made in this call: the block definition, the
                    ' application registration and the reference.
                    acTrans.Commit()
                    acRegAppTbl.Dispose()
                    acTrans.Dispose()
                Else
                    ' The reference was never added to the database, so it is released here.
                    ' Because the transaction ends without Commit, a block definition built
                    ' earlier in this call is rolled back too.
                    acBlkRef.Dispose()
                End If

            Else

                ' The definition already exists, so only the reference is created. The steps that
                ' follow mirror the first branch.
                Dim BLOKNAZIV As String
                BLOKNAZIV = "Vcad" & NAREDBA & IME_LEJERA

                Dim acObjIdBTR As ObjectId
                acObjIdBTR = acBlkTbl(BLOKNAZIV)

                Dim acBlkRef As BlockReference
                acBlkRef = New BlockReference(BP, acObjIdBTR)

                'Jig for dynamic view of Block reference

                Dim acBlkRefJig As Class_jig
                identifikator = 0
                acBlkRef.Rotation = ROTACIJA_OBJEKTA

                acBlkRefJig = New Class_jig(acBlkRef)

                Dim acEd As Editor = acDoc.Editor
                acEd.Drag(acBlkRefJig)


                ' If identifikator = 1 then gota natjeranje atributa

                If identifikator = 1 Then

                    Dim acRegAppTbl As RegAppTable
                    acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId,
                                                    OpenMode.ForRead)

                    If acRegAppTbl.Has("VcadShema") = False Then
                        acRegAppTbl.UpgradeOpen()

                        Dim acRegAppTblRec As RegAppTableRecord
                        acRegAppTblRec = New RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"

                        acRegAppTbl.Add(acRegAppTblRec)
                        acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If

                    ' Keep this layout identical to the first branch, so a reference carries the
                    ' same XData whether or not its block was just defined.
                    Dim acDatVal(10) As TypedValue

                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName,
                                                     "VcadShema"), 0)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     IME_OBJEKTA), 1)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     PROFIL_OBJEKTA), 2)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     RADNI_TLAK), 3)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     "0"), 4)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     "0"), 5)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     "0"), 6)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     "0"), 7)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     "0"), 8)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     "0"), 9)
                    acDatVal.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                     "0"), 10)

                    Dim acResBuf As ResultBuffer
                    acResBuf = New ResultBuffer(acDatVal)
                    acBlkRef.XData = acResBuf

                    acBlkRef.Position = New Point3d(acBlkRef.Position.X,
                                                    acBlkRef.Position.Y, 0.0)

                    acBlkRef.SetDatabaseDefaults(acCurDb)
                    acBlkRef.Layer = IME_LEJERA

                    Dim acBlkTblRec As BlockTableRecord
                    acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace),
                                                    OpenMode.ForWrite)

                    acBlkTblRec.AppendEntity(acBlkRef)

                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)

                    ' Everything added in this branch, including any new application registration,
                    ' is kept only because of this commit.
                    acTrans.Commit()
                    acRegAppTbl.Dispose()
                    acTrans.Dispose()
                Else
                    ' Nothing is kept when the drag is not accepted, since the transaction closes
                    ' without Commit.
                    acBlkRef.Dispose()
                End If
            End If
        End Using
    End Sub


End Module
