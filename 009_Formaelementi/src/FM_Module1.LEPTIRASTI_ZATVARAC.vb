' Builds a block definition, on first use only, named "Vcad" & NAREDBA & IME_LEJERA: a half arc,
' two crossing diagonals, two vertical end bars and a centre line, all on layer IME_LEJERA. It
' then drags a reference to that block through Class_jig. The module fields feed the name, layer,
' rotation and xdata. identifikator is cleared before the drag, and the reference is inserted only
' if it reads 1 afterwards. All work runs in one transaction that is committed only on that
' accepted path.
Imports Teigha.Runtime
Imports Teigha.Geometry
Imports Teigha.Colors
Imports Teigha.DatabaseServices
Imports Bricscad.EditorInput
Imports Bricscad.ApplicationServices


Partial Public Module FM_Module1

    Public Sub LEPTIRASTI_ZATVARAC()
        Dim doc As Bricscad.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim tocka0 As Point3d = New Point3d(0, 0, 0)

        Using tran As Transaction = db.TransactionManager.StartTransaction
            Dim tt As BlockTable = CType(tran.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
            ' Has guards against adding a second record with the same name. The reference-placing
            ' code below is repeated in the Else branch for an existing definition.
            If (tt.Has("Vcad" & NAREDBA & IME_LEJERA) = False) Then
                ' The table was opened ForRead, so it must be upgraded before Add.
                tt.UpgradeOpen()
                Dim tr As BlockTableRecord = New BlockTableRecord()
                tr.Name = "Vcad" & NAREDBA & IME_LEJERA
                ' Non-explodable, so references to this symbol stay a single block.
                tr.Explodable = False
                tt.Add(tr)
                tran.AddNewlyCreatedDBObject(tr, True)

                Dim kruzic As Arc

                kruzic = New Arc(tocka0, 0.15, KUT90, KUT270)
                kruzic.SetDatabaseDefaults(db) : kruzic.Layer = IME_LEJERA
                tr.AppendEntity(kruzic)
                tran.AddNewlyCreatedDBObject(kruzic, True)

                ' Two anchors lie 0.3 from the origin along KUT0 and KUT180. Each gets inner
                ' points 0.2 and outer points 0.24 either side along KUT270 and KUT90.
                Dim tocka1 As Point3d = PolarPoint(tocka0, KUT0, 0.3)
                Dim tocka2 As Point3d = PolarPoint(tocka1, KUT270, 0.2)
                Dim tocka3 As Point3d = PolarPoint(tocka1, KUT270, 0.24)
                Dim tocka4 As Point3d = PolarPoint(tocka1, KUT90, 0.2)
                Dim tocka5 As Point3d = PolarPoint(tocka1, KUT90, 0.24)
                Dim tocka6 As Point3d = PolarPoint(tocka0, KUT180, 0.3)
                Dim tocka7 As Point3d = PolarPoint(tocka6, KUT270, 0.2)
                Dim tocka8 As Point3d = PolarPoint(tocka6, KUT270, 0.24)
                Dim tocka9 As Point3d = PolarPoint(tocka6, KUT90, 0.2)
                Dim tocka10 As Point3d = PolarPoint(tocka6, KUT90, 0.24)
                Dim ravna As Line
                ' The first two lines join inner points on opposite anchors and opposite sides, so
                ' they cross at the origin. The next two join each anchor's outer points, giving
                ' end bars 0.48 long.
                ravna = New Line(tocka2, tocka9) : ravna.SetDatabaseDefaults(db) : ravna.Layer = IME_LEJERA : tr.AppendEntity(ravna) : tran.AddNewlyCreatedDBObject(ravna, True)
                ravna = New Line(tocka4, tocka7) : ravna.SetDatabaseDefaults(db) : ravna.Layer = IME_LEJERA : tr.AppendEntity(ravna) : tran.AddNewlyCreatedDBObject(ravna, True)
                ravna = New Line(tocka3, tocka5) : ravna.SetDatabaseDefaults(db) : ravna.Layer = IME_LEJERA : tr.AppendEntity(ravna) : tran.AddNewlyCreatedDBObject(ravna, True)
                ravna = New Line(tocka8, tocka10) : ravna.SetDatabaseDefaults(db) : ravna.Layer = IME_LEJERA : tr.AppendEntity(ravna) : tran.AddNewlyCreatedDBObject(ravna, True)

                Dim tocka11 As Point3d = PolarPoint(tocka0, KUT90, 0.15)
                Dim tocka12 As Point3d = PolarPoint(tocka0, KUT270, 0.15)
                ravna = New Line(tocka11, tocka12) : ravna.SetDatabaseDefaults(db) : ravna.Layer = IME_LEJERA : tr.AppendEntity(ravna) : tran.AddNewlyCreatedDBObject(ravna, True)

                ' tr.Name is used because the id is looked up from the table after
                ' AddNewlyCreatedDBObject.
                Dim blo_id As ObjectId = tt.Item(tr.Name)
                Dim blo_ref As BlockReference = New BlockReference(tocka0, blo_id)
                ' Reset before dragging so a 1 left over from an earlier call cannot trigger
                ' insertion.
                identifikator = 0
                blo_ref.Rotation = ROTACIJA_OBJEKTA
                Dim jig1 As Class_jig = New Class_jig(blo_ref)
                Dim ed As Editor = doc.Editor
                ed.Drag(jig1)
                If identifikator = 1 Then
                    ' The database requires the application name to be registered before xdata
                    ' naming it can be assigned.
                    Dim prt As RegAppTable = CType(tran.GetObject(db.RegAppTableId, OpenMode.ForRead), RegAppTable)
                    If prt.Has("VcadShema") = False Then
                        prt.UpgradeOpen()
                        Dim prtr1 As RegAppTableRecord = New RegAppTableRecord()
                        prtr1.Name = "VcadShema" : prt.Add(prtr1) : tran.AddNewlyCreatedDBObject(prtr1, True)
                    End If
                    ' The array has 11 slots (0 to 10). Slot 0 is the application name, slots 1 to
                    ' 3 hold IME_OBJEKTA, PROFIL_OBJEKTA and RADNI_TLAK, and slots 4 to 10 hold
                    ' seven "0" strings.
                    Dim rbTable(10) As TypedValue
                    rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataRegAppName), "VcadShema"), 0) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), IME_OBJEKTA), 1) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), PROFIL_OBJEKTA), 2) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), RADNI_TLAK), 3) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 4) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 5) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 6) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 7) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 8) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 9) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 10)
                    Dim treea As ResultBuffer = New ResultBuffer(rbTable) : blo_ref.XData = treea

                    ' Z is forced to 0 so the reference lies in the XY plane. SetDatabaseDefaults
                    ' runs before the Layer assignment so it cannot overwrite the layer.
                    blo_ref.Position = New Point3d(blo_ref.Position.X, blo_ref.Position.Y, 0) : blo_ref.SetDatabaseDefaults(db) : blo_ref.Layer = IME_LEJERA

                    ' Model space is opened ForWrite only here, after the drag is accepted.
                    Dim val As BlockTableRecord = tran.GetObject(tt(BlockTableRecord.ModelSpace), OpenMode.ForWrite) : val.AppendEntity(blo_ref) : tran.AddNewlyCreatedDBObject(blo_ref, True)
                    ' This is the only commit. On the rejected path the Using block ends without a
                    ' commit, so the new block definition is also discarded.
                    tran.Commit() : prt.Dispose() : tran.Dispose()
                Else
                    ' The reference was never added to the database, so it must be disposed here.
                    blo_ref.Dispose()
                End If

            Else
                Dim n As String = "Vcad" & NAREDBA & IME_LEJERA
                Dim blo_id As ObjectId = tt.Item(n)
                Dim blo_ref As BlockReference = New BlockReference(tocka0, blo_id)
                identifikator = 0
                blo_ref.Rotation = ROTACIJA_OBJEKTA
                Dim jig1 As Class_jig = New Class_jig(blo_ref)
                Dim ed As Editor = doc.Editor
                ed.Drag(jig1)
                ' Same accept path as the first branch, except that no new definition is involved,
                ' so a rejected drag leaves the database unchanged.
                If identifikator = 1 Then
                    Dim prt As RegAppTable = CType(tran.GetObject(db.RegAppTableId, OpenMode.ForRead), RegAppTable)
                    If prt.Has("VcadShema") = False Then
                        prt.UpgradeOpen()
                        Dim prtr1 As RegAppTableRecord = New RegAppTableRecord()
                        prtr1.Name = "VcadShema" : prt.Add(prtr1) : tran.AddNewlyCreatedDBObject(prtr1, True)
                    End If
                    Dim rbTable(10) As TypedValue
                    rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataRegAppName), "VcadShema"), 0) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), IME_OBJEKTA), 1) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), PROFIL_OBJEKTA), 2) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), RADNI_TLAK), 3) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 4) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 5) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 6) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 7) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 8) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 9) : rbTable.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 10)
                    Dim treea As ResultBuffer = New ResultBuffer(rbTable) : blo_ref.XData = treea
                    blo_ref.Position = New Point3d(blo_ref.Position.X, blo_ref.Position.Y, 0) : blo_ref.SetDatabaseDefaults(db) : blo_ref.Layer = IME_LEJERA
                    Dim val As BlockTableRecord = tran.GetObject(tt(BlockTableRecord.ModelSpace), OpenMode.ForWrite) : val.AppendEntity(blo_ref) : tran.AddNewlyCreatedDBObject(blo_ref, True)
                    ' Committing here also persists the registered application record if it was
                    ' added above.
                    tran.Commit() : prt.Dispose() : tran.Dispose()
                Else
                    blo_ref.Dispose()
                End If
            End If
        End Using
    End Sub

End Module
