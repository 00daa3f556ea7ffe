' Builds a small line-drawn symbol as a named block definition and lets the user place one
' reference to it in model space. The definition is created only the first time its name is
' missing; later calls reuse it. In both cases the user drags the reference into place with a jig.
' When the jig reports acceptance, the reference is tagged with XData and the transaction is
' committed. Otherwise nothing is kept.
Imports System
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Bricscad.EditorInput
Imports Teigha.Geometry
Imports Teigha.Colors
Imports Bricscad.Windows

Partial Module FM_Module1

    ''' <summary>
    ''' Reads module-level values that must be set before the call: NAREDBA and IME_LEJERA form the
    ''' block name and give the layer, ROTACIJA_OBJEKTA gives the rotation, and IME_OBJEKTA,
    ''' PROFIL_OBJEKTA and RADNI_TLAK fill the XData.
    ''' </summary>
    Sub NEPOVRATNI_VENTIL()
        Dim Dwg As Document = Application.DocumentManager.MdiActiveDocument
        Dim Db As Database = Dwg.Database
        ' tdTest is the origin of the block geometry and also the reference's starting position,
        ' so the insertion point sits at the symbol's centre.
        Dim tdTest As Point3d = New Point3d(0.0, 0.0, 0.0)
        Using trMain As Transaction = Db.TransactionManager.StartTransaction()
            Dim btMain As BlockTable = DirectCast(trMain.GetObject(Db.BlockTableId, OpenMode.ForRead), BlockTable)
            ' One definition exists per NAREDBA/IME_LEJERA combination; once it is present, the
            ' Else branch skips all geometry.
            If Not btMain.Has("Vcad" & NAREDBA & IME_LEJERA) Then
                ' The block table was opened for read, so it has to be upgraded before a record
                ' can be added.
                btMain.UpgradeOpen()
                Dim btTest As BlockTableRecord = New BlockTableRecord
                btTest.Name = "Vcad" & NAREDBA & IME_LEJERA
                btTest.Explodable = False
                btMain.Add(btTest)
                trMain.AddNewlyCreatedDBObject(btTest, True)
                ' P1 and P4 lie 0.3 from the origin along KUT0 and KUT180, and each end gets
                ' points 0.2 and 0.24 away along KUT90 and KUT270. For example, P2 is 0.2 from P1
                ' along KUT270.
                Dim P1 As Point3d = PolarPoint(tdTest, KUT0, 0.3)
                Dim P2 As Point3d = PolarPoint(P1, KUT270, 0.2)
                Dim P3 As Point3d = PolarPoint(P1, KUT270, 0.24)
                Dim P7 As Point3d = PolarPoint(P1, KUT90, 0.2)
                Dim P8 As Point3d = PolarPoint(P1, KUT90, 0.24)
                Dim P4 As Point3d = PolarPoint(tdTest, KUT180, 0.3)
                Dim P5 As Point3d = PolarPoint(P4, KUT270, 0.2)
                Dim P6 As Point3d = PolarPoint(P4, KUT270, 0.24)
                Dim P9 As Point3d = PolarPoint(P4, KUT90, 0.2)
                Dim P10 As Point3d = PolarPoint(P4, KUT90, 0.24)

                ' P2–P9 and P7–P5 join the 0.2 offsets crosswise from one end to the other, giving
                ' two crossing diagonals.
                Dim ln As Line = New Line(P2, P9)
                ' Defaults are applied before Layer is assigned; in the reverse order they would
                ' replace the layer with the current one.
                ln.SetDatabaseDefaults(Db)
                ln.Layer = IME_LEJERA
                btTest.AppendEntity(ln)
                trMain.AddNewlyCreatedDBObject(ln, True)

                ln = New Line(P7, P5)
                ln.SetDatabaseDefaults(Db)
                ln.Layer = IME_LEJERA
                btTest.AppendEntity(ln)
                trMain.AddNewlyCreatedDBObject(ln, True)

                ' P3–P8 and P6–P10 join the 0.24 offsets at each end, giving two end bars 0.48
                ' long.
                ln = New Line(P3, P8)
                ln.SetDatabaseDefaults(Db)
                ln.Layer = IME_LEJERA
                btTest.AppendEntity(ln)
                trMain.AddNewlyCreatedDBObject(ln, True)

                ln = New Line(P6, P10)
                ln.SetDatabaseDefaults(Db)
                ln.Layer = IME_LEJERA
                btTest.AppendEntity(ln)
                trMain.AddNewlyCreatedDBObject(ln, True)

                ' P11 and P12 lie 0.1 either side of the origin, and the corners lie 0.15 off
                ' them, so these four lines close a 0.2 by 0.3 box around the centre.
                Dim P11 As Point3d = PolarPoint(tdTest, KUT0, 0.1)
                Dim P12 As Point3d = PolarPoint(tdTest, KUT180, 0.1)
                Dim P13 As Point3d = PolarPoint(P11, KUT90, 0.15)
                Dim P14 As Point3d = PolarPoint(P11, KUT270, 0.15)
                Dim P15 As Point3d = PolarPoint(P12, KUT90, 0.15)
                Dim P16 As Point3d = PolarPoint(P12, KUT270, 0.15)
                ln = New Line(P13, P14)
                ln.SetDatabaseDefaults(Db)
                ln.Layer = IME_LEJERA
                btTest.AppendEntity(ln)
                trMain.AddNewlyCreatedDBObject(ln, True)
                ln = New Line(P15, P16)
                ln.SetDatabaseDefaults(Db)
                ln.Layer = IME_LEJERA
                btTest.AppendEntity(ln)
                trMain.AddNewlyCreatedDBObject(ln, True)

                ln = New Line(P13, P15)
                ln.SetDatabaseDefaults(Db)
                ln.Layer = IME_LEJERA
                btTest.AppendEntity(ln)
                trMain.AddNewlyCreatedDBObject(ln, True)

                ln = New Line(P14, P16)
                ln.SetDatabaseDefaults(Db)
                ln.Layer = IME_LEJERA
                btTest.AppendEntity(ln)
                trMain.AddNewlyCreatedDBObject(ln, True)

                Dim btrId As ObjectId
                btrId = btMain(btTest.Name)
                Dim brf As BlockReference = New BlockReference(tdTest, btrId)
                ' identifikator is reset so a value left from an earlier call cannot count as
                ' acceptance; after the drag, only a value of 1 keeps the reference.
                identifikator = 0
                ' The rotation is set before the drag so the jig preview already shows it.
                brf.Rotation = ROTACIJA_OBJEKTA

                Dim jig As Class_jig = New Class_jig(brf)
                Dim ed As Editor = Dwg.Editor
                ed.Drag(jig)

                ' From here on, the reference, the application record and, in this branch, the new
                ' block definition all belong to the same transaction.
                If identifikator = 1 Then
                    Dim regTable As RegAppTable = DirectCast(trMain.GetObject(Db.RegAppTableId, OpenMode.ForRead), RegAppTable)
                    ' An XData group must name a registered application, so VcadShema is added to
                    ' the RegApp table if it is missing.
                    If Not regTable.Has("VcadShema") Then
                        regTable.UpgradeOpen()
                        Dim regAppTblRecord As RegAppTableRecord = New RegAppTableRecord()
                        regAppTblRecord.Name = "VcadShema"
                        regTable.Add(regAppTblRecord)
                        trMain.AddNewlyCreatedDBObject(regAppTblRecord, True)
                    End If

                    ' The array has eleven slots, 0 to 10. Slot 0 is the application name, slots
                    ' 1–3 hold IME_OBJEKTA, PROFIL_OBJEKTA and RADNI_TLAK, and slots 4–10 hold the
                    ' string "0".
                    Dim tvs(10) As TypedValue
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "VcadShema"), 0)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, IME_OBJEKTA), 1)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, PROFIL_OBJEKTA), 2)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, RADNI_TLAK), 3)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 4)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 5)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 6)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 7)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 8)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 9)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 10)
                    Dim rb As ResultBuffer = New ResultBuffer(tvs)
                    brf.XData = rb
                    ' Z is forced to 0, so the reference lies in the XY plane whatever elevation
                    ' the jig's point had.
                    brf.Position = New Point3d(brf.Position.X, brf.Position.Y, 0)
                    ' As with the lines, defaults are applied before Layer is assigned so that
                    ' IME_LEJERA is kept.
                    brf.SetDatabaseDefaults(Db)
                    brf.Layer = IME_LEJERA
                    Dim btr As BlockTableRecord = DirectCast(trMain.GetObject(btMain(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)
                    btr.AppendEntity(brf)
                    trMain.AddNewlyCreatedDBObject(brf, True)
                    ' Committing saves the reference, its XData and any new definition or
                    ' application record together.
                    trMain.Commit()
                    regTable.Dispose()
                    trMain.Dispose()
                Else
                    ' The reference was never added to the database, so it is disposed here.
                    ' Because the transaction is not committed, it is discarded when the Using
                    ' block ends, so the block definition built above is discarded too and is
                    ' built again on the next call.
                    brf.Dispose()
                End If
            Else
                ' The definition already exists, so this branch only looks it up by the same
                ' composed name and repeats the placement steps.
                Dim strBkrje As String = "Vcad" & NAREDBA & IME_LEJERA
                Dim btrId As ObjectId
                btrId = btMain(strBkrje)
                Dim brf As BlockReference = New BlockReference(tdTest, btrId)
                identifikator = 0
                brf.Rotation = ROTACIJA_OBJEKTA
                Dim jig As Class_jig = New Class_jig(brf)
                Dim ed As Editor = Dwg.Editor
                ed.Drag(jig)

                ' Same acceptance path as the first branch, except that no new definition is
                ' committed with it.
                If identifikator = 1 Then
                    Dim regTable As RegAppTable = DirectCast(trMain.GetObject(Db.RegAppTableId, OpenMode.ForRead), RegAppTable)
                    If Not regTable.Has("VcadShema") Then
                        regTable.UpgradeOpen()
                        Dim regAppTblRecord As RegAppTableRecord = New RegAppTableRecord()
                        regAppTblRecord.Name = "VcadShema"
                        regTable.Add(regAppTblRecord)
                        trMain.AddNewlyCreatedDBObject(regAppTblRecord, True)
                    End If

                    Dim tvs(10) As TypedValue
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "VcadShema"), 0)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, IME_OBJEKTA), 1)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, PROFIL_OBJEKTA), 2)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, RADNI_TLAK), 3)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 4)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 5)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 6)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 7)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 8)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 9)
                    tvs.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 10)
                    Dim rb As ResultBuffer = New ResultBuffer(tvs)
                    brf.XData = rb
                    brf.Position = New Point3d(brf.Position.X, brf.Position.Y, 0)
                    brf.SetDatabaseDefaults(Db)
                    brf.Layer = IME_LEJERA
                    Dim btr As BlockTableRecord = DirectCast(trMain.GetObject(btMain(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)
                    btr.AppendEntity(brf)
                    trMain.AddNewlyCreatedDBObject(brf, True)
                    trMain.Commit()
                    regTable.Dispose()
                    trMain.Dispose()
                Else
                    brf.Dispose()
                End If
            End If
        End Using
    End Sub

End Module
