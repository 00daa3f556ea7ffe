' Builds, on first use, a non-explodable block definition out of one arc and seven lines, named
' from NAREDBA and IME_LEJERA, then lets the user drag a reference to it through Class_jig.
' N_KOMAD does all of this in one transaction, and it reuses the stored definition when the block
' table already has that name. The reference is added to model space with VcadShema XData only
' when identifikator reads 1 after the drag. Otherwise nothing is committed, so a definition made
' in the same call is discarded as well.
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput

Imports Teigha.Runtime
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

Partial Module FM_Module1


    ''' <summary>
    ''' Reads module-level values (NAREDBA, IME_LEJERA, ROTACIJA_OBJEKTA, IME_OBJEKTA,
    ''' PROFIL_OBJEKTA, RADNI_TLAK), so they must be set before the call. IME_LEJERA names both the
    ''' block and the layer, and that layer must already exist or assigning it to an entity fails.
    ''' </summary>
    Public Sub N_KOMAD()

        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        ' The origin is the block's base point: all geometry is measured from it, and the
        ' reference starts here before the drag moves it.
        Dim oPoint1 As New Point3d(0, 0, 0)

        Using tr As Transaction = db.TransactionManager.StartTransaction()

            Dim bt As BlockTable
            bt = tr.GetObject(db.BlockTableId, OpenMode.ForRead)

            ' The name is the lookup key, so each NAREDBA and IME_LEJERA pair gets exactly one
            ' definition per drawing.
            If bt.Has("Vcad" & NAREDBA & IME_LEJERA) = False Then

                ' The table was opened ForRead, and Add needs it open for write.
                bt.UpgradeOpen()

                Dim btr As New BlockTableRecord
                btr.Name = "Vcad" & NAREDBA & IME_LEJERA

                btr.Explodable = False

                bt.Add(btr)
                tr.AddNewlyCreatedDBObject(btr, True)

                ' 0.1414 is about 0.1 times root two along the KUT90+KUT45 diagonal. The
                ' radius-0.1 arc from KUT270 to KUT0 therefore joins the points 0.1 out along
                ' KUT180 and KUT90, which are the inner ends gk22 and gk11.
                Dim O1 As Point3d = PolarPoint(oPoint1, KUT90 + KUT45, 0.1414)
                Dim Oluk As New Arc(O1, 0.1, KUT270, KUT0)
                Oluk.Center = O1
                ' SetDatabaseDefaults sets the current layer, so Layer has to be assigned after it
                ' or the entity lands on the wrong layer.
                Oluk.SetDatabaseDefaults(db)
                Oluk.Layer = IME_LEJERA
                btr.AppendEntity(Oluk)
                tr.AddNewlyCreatedDBObject(Oluk, True)

                ' The arms run from 0.1 to 0.3 out along KUT90 and KUT180, which leaves the inner
                ' 0.1 to the arc.
                Dim gk1 As Point3d = PolarPoint(oPoint1, KUT90, 0.3)
                Dim gk2 As Point3d = PolarPoint(oPoint1, KUT180, 0.3)

                Dim gk11 As Point3d = PolarPoint(oPoint1, KUT90, 0.1)
                Dim gk22 As Point3d = PolarPoint(oPoint1, KUT180, 0.1)

                Dim ln1 As Line = New Line(gk11, gk1)
                ln1.SetDatabaseDefaults(db)
                ln1.Layer = IME_LEJERA
                btr.AppendEntity(ln1)
                tr.AddNewlyCreatedDBObject(ln1, True)

                ln1 = New Line(gk2, gk22)
                ln1.SetDatabaseDefaults(db)
                ln1.Layer = IME_LEJERA
                btr.AppendEntity(ln1)
                tr.AddNewlyCreatedDBObject(ln1, True)

                ' Cross bar through the end of the KUT180 arm, 0.24 to each side, so it is 0.48
                ' long.
                Dim valj1 As Point3d = PolarPoint(gk2, KUT270, 0.24)
                Dim valj2 As Point3d = PolarPoint(gk2, KUT90, 0.24)

                ln1 = New Line(valj1, valj2)
                ln1.SetDatabaseDefaults(db)
                ln1.Layer = IME_LEJERA
                btr.AppendEntity(ln1)
                tr.AddNewlyCreatedDBObject(ln1, True)

                ' KUT90+KUT90 and KUT90-KUT90 are the two directions across the KUT90 arm, so this
                ' makes a 0.48 bar centred on gk1.
                Dim limun1 As Point3d = PolarPoint(gk1, KUT90 + KUT90, 0.24)
                Dim limun2 As Point3d = PolarPoint(gk1, KUT90 - KUT90, 0.24)

                ln1 = New Line(limun1, limun2)
                ln1.SetDatabaseDefaults(db)
                ln1.Layer = IME_LEJERA
                btr.AppendEntity(ln1)
                tr.AddNewlyCreatedDBObject(ln1, True)

                ' Base point 0.3 along KUT270, opposite gk1. It carries a 0.48 bar, with foot
                ' points 0.1 to either side of it.
                Dim gk111 As Point3d = PolarPoint(oPoint1, KUT270, 0.3)

                Dim leg1 As Point3d = PolarPoint(gk111, KUT0, 0.24)
                Dim leg2 As Point3d = PolarPoint(gk111, KUT180, 0.24)

                Dim leg11 As Point3d = PolarPoint(gk111, KUT0, 0.1)
                Dim leg22 As Point3d = PolarPoint(gk111, KUT180, 0.1)

                ln1 = New Line(leg1, leg2)
                ln1.SetDatabaseDefaults(db)
                ln1.Layer = IME_LEJERA
                btr.AppendEntity(ln1)
                tr.AddNewlyCreatedDBObject(ln1, True)

                ' These two lines run from gk1 down to the foot points, forming a narrow triangle
                ' with a 0.2 base.
                ln1 = New Line(gk1, leg11)
                ln1.SetDatabaseDefaults(db)
                ln1.Layer = IME_LEJERA
                btr.AppendEntity(ln1)
                tr.AddNewlyCreatedDBObject(ln1, True)

                ln1 = New Line(gk1, leg22)
                ln1.SetDatabaseDefaults(db)
                ln1.Layer = IME_LEJERA
                btr.AppendEntity(ln1)
                tr.AddNewlyCreatedDBObject(ln1, True)


                ' Resolves the ObjectId of the record that was just added, by its name.
                Dim blkRecId As ObjectId = bt(btr.Name)
                Dim Ref As BlockReference = New BlockReference(oPoint1, blkRecId)
                ' Reset before the drag so a value left from an earlier call cannot cause a
                ' commit. The branch below reads it after ed.Drag returns.
                identifikator = 0
                Ref.Rotation = ROTACIJA_OBJEKTA
                Dim jg As New Class_jig(Ref)
                Dim ed As Editor = doc.Editor
                ed.Drag(jg)

                If identifikator = 1 Then

                    ' XDATA-----------------------------------------------
                    Dim regTable As RegAppTable

                    regTable = DirectCast(tr.GetObject(db.RegAppTableId, OpenMode.ForRead), RegAppTable)

                    ' An application name must be registered in the RegAppTable before XData under
                    ' it can be attached.
                    If regTable.Has("VcadShema") = False Then

                        regTable.UpgradeOpen()

                        Dim regAppRecord As New RegAppTableRecord
                        regAppRecord.Name = "VcadShema"
                        regTable.Add(regAppRecord)
                        tr.AddNewlyCreatedDBObject(regAppRecord, True)

                    End If

                    Dim rb As ResultBuffer
                    ' Eleven positional entries: index 0 is the application name, 1 to 3 hold the
                    ' object name, profile and pressure strings, and 4 to 10 are "0". Code that
                    ' reads this XData depends on the order.
                    Dim tvs(10) As TypedValue
                    tvs(0) = New TypedValue(DxfCode.ExtendedDataRegAppName, "VcadShema")
                    tvs(1) = New TypedValue(DxfCode.ExtendedDataAsciiString, IME_OBJEKTA)
                    tvs(2) = New TypedValue(DxfCode.ExtendedDataAsciiString, PROFIL_OBJEKTA)
                    tvs(3) = New TypedValue(DxfCode.ExtendedDataAsciiString, RADNI_TLAK)
                    tvs(4) = New TypedValue(DxfCode.ExtendedDataAsciiString, "0")
                    tvs(5) = New TypedValue(DxfCode.ExtendedDataAsciiString, "0")
                    tvs(6) = New TypedValue(DxfCode.ExtendedDataAsciiString, "0")
                    tvs(7) = New TypedValue(DxfCode.ExtendedDataAsciiString, "0")
                    tvs(8) = New TypedValue(DxfCode.ExtendedDataAsciiString, "0")
                    tvs(9) = New TypedValue(DxfCode.ExtendedDataAsciiString, "0")
                    tvs(10) = New TypedValue(DxfCode.ExtendedDataAsciiString, "0")
                    rb = New ResultBuffer(tvs)
                    Ref.XData = rb
                    ' XDATA-----------------------------------------------

                    Ref.Position = New Point3d(Ref.Position.X, Ref.Position.Y, 0)

                    ' The defaults come first so the explicit Layer assignment after them is the
                    ' one kept.
                    Ref.SetDatabaseDefaults(db)
                    Ref.Layer = IME_LEJERA
                    ' Model space is opened ForWrite because the reference is appended to it.
                    Dim btr2 As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    btr2.AppendEntity(Ref)
                    tr.AddNewlyCreatedDBObject(Ref, True)
                    ' This is the only commit in the branch. Ending the Using block without it
                    ' rolls back the block definition and the registered application as well.
                    tr.Commit()
                    regTable.Dispose()
                    tr.Dispose()
                Else
                    ' The reference was never added to the database, so it has to be disposed of
                    ' here. The uncommitted transaction also drops the block definition created
                    ' above.
                    Ref.Dispose()
                End If

            Else

                ' The stored definition is reused and no geometry is redrawn, so changes to the
                ' drawing code above do not affect drawings that already hold this block.
                Dim br_id As String = "Vcad" & NAREDBA & IME_LEJERA
                Dim blkRecId As ObjectId = bt(br_id)
                Dim Ref As BlockReference = New BlockReference(oPoint1, blkRecId)
                identifikator = 0
                Ref.Rotation = ROTACIJA_OBJEKTA
                Dim jg As New Class_jig(Ref)
                Dim ed As Editor = doc.Editor
                ed.Drag(jg)

                ' This repeats the flow of the first branch, so any change to the XData layout or
                ' layer handling must be made in both places.
                If identifikator = 1 Then

                    ' XDATA-----------------------------------------------
                    Dim regTable As RegAppTable

                    regTable = DirectCast(tr.GetObject(db.RegAppTableId, OpenMode.ForRead), RegAppTable)

                    If regTable.Has("VcadShema") = False Then

                        regTable.UpgradeOpen()

                        Dim regAppRecord As New RegAppTableRecord
                        regAppRecord.Name = "VcadShema"
                        regTable.Add(regAppRecord)
                        tr.AddNewlyCreatedDBObject(regAppRecord, True)

                    End If

                    Dim rb As ResultBuffer
                    Dim tvs(10) As TypedValue
                    tvs(0) = New TypedValue(DxfCode.ExtendedDataRegAppName, "VcadShema")
                    tvs(1) = New TypedValue(DxfCode.ExtendedDataAsciiString, IME_OBJEKTA)
                    tvs(2) = New TypedValue(DxfCode.ExtendedDataAsciiString, PROFIL_OBJEKTA)
                    tvs(3) = New TypedValue(DxfCode.ExtendedDataAsciiString, RADNI_TLAK)
                    tvs(4) = New TypedValue(DxfCode.ExtendedDataAsciiString, "0")
                    tvs(5) = New TypedValue(DxfCode.ExtendedDataAsciiString, "0")
                    tvs(6) = New TypedValue(DxfCode.ExtendedDataAsciiString, "0")
                    tvs(7) = New TypedValue(DxfCode.ExtendedDataAsciiString, "0")
                    tvs(8) = New TypedValue(DxfCode.ExtendedDataAsciiString, "0")
                    tvs(9) = New TypedValue(DxfCode.ExtendedDataAsciiString, "0")
                    tvs(10) = New TypedValue(DxfCode.ExtendedDataAsciiString, "0")
                    rb = New ResultBuffer(tvs)
                    Ref.XData = rb
                    ' XDATA-----------------------------------------------

                    Ref.Position = New Point3d(Ref.Position.X, Ref.Position.Y, 0)

                    Ref.SetDatabaseDefaults(db)
                    Ref.Layer = IME_LEJERA
                    Dim btr2 As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    btr2.AppendEntity(Ref)
                    tr.AddNewlyCreatedDBObject(Ref, True)
                    tr.Commit()
                    regTable.Dispose()
                    tr.Dispose()
                Else
                    ' In this branch a cancelled drag leaves the drawing unchanged.
                    Ref.Dispose()
                End If
            End If
        End Using

    End Sub

End Module
