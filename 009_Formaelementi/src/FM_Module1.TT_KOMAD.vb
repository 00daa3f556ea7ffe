' Builds a block definition the first time it is needed and then has the user place a reference to
' it by dragging with Class_jig. The block is named from "Vcad", NAREDBA and IME_LEJERA, and the
' definition is seven lines on layer IME_LEJERA. Both branches work inside one transaction. The
' definition, whether new or already there, is referenced, rotated and dragged. The reference is
' stored only when identifikator is 1 after the drag: it then gets VcadShema xdata, is moved to Z
' 0 and is appended to model space before the commit. When identifikator is not 1, nothing is
' committed, so a definition made in the same run is rolled back as well.
Imports Bricscad.ApplicationServices
Imports Bricscad.Runtime
Imports Teigha.DatabaseServices
Imports BrxMgd = Teigha.Runtime
Imports BDb = Teigha.DatabaseServices
Imports Bricscad.Windows
Imports Bricscad.EditorInput
Imports Teigha.Geometry
Imports Teigha.Colors

Partial Module FM_Module1


    ''' <summary>
    ''' The block name, layer, rotation and xdata strings come from module-level values (NAREDBA,
    ''' IME_LEJERA, ROTACIJA_OBJEKTA, IME_OBJEKTA, PROFIL_OBJEKTA, RADNI_TLAK), so these must be set
    ''' before the call; the layer named by IME_LEJERA is assigned here but never created.
    ''' </summary>
    Public Sub TT_KOMAD()

        Dim acDoc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database
        acCurDb = acDoc.Database

        'zero točka
        Dim Zaptok As Point3d = New Point3d(0, 0, 0)

        ' One transaction holds the block definition, the registered application and the inserted
        ' reference, so they are all committed together or discarded together.
        Using acTrans1 As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim blokTableXY As BlockTable
            blokTableXY = acTrans1.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)

            ' The name check means the seven lines are built only once per drawing; later calls
            ' reuse the stored definition from the Else branch.
            If blokTableXY.Has("Vcad" & NAREDBA & IME_LEJERA) = False Then


                ' The block table is opened for read and must be upgraded before Add will accept
                ' the new record.
                blokTableXY.UpgradeOpen()
                Dim bloktbl As New BlockTableRecord

                Dim blokname As String = "Vcad" & NAREDBA & IME_LEJERA
                bloktbl.Name = blokname
                bloktbl.Explodable = False

                blokTableXY.Add(bloktbl)
                acTrans1.AddNewlyCreatedDBObject(bloktbl, True)

                ' Each end tick is two points 0.24 either side of an end point 0.3 from the
                ' origin, taken at that end's angle plus and minus KUT90, so each tick is 0.48
                ' long.
                Dim tocka1 As Point3d = PolarPoint(Zaptok, KUT0, 0.3)
                Dim tocka1a As Point3d = PolarPoint(tocka1, KUT0 + KUT90, 0.24)
                Dim tocka1b As Point3d = PolarPoint(tocka1, KUT0 - KUT90, 0.24)

                Dim l1k As New Line(tocka1a, tocka1b)

                ' SetDatabaseDefaults comes first so that the following Layer assignment overrides
                ' the default layer rather than being reset by it.
                l1k.SetDatabaseDefaults(acCurDb)
                l1k.Layer = IME_LEJERA
                bloktbl.AppendEntity(l1k)
                acTrans1.AddNewlyCreatedDBObject(l1k, True)

                Dim tocka2 As Point3d = PolarPoint(Zaptok, KUT180, 0.3)
                Dim tocka2a As Point3d = PolarPoint(tocka2, KUT180 + KUT90, 0.24)
                Dim tocka2b As Point3d = PolarPoint(tocka2, KUT180 - KUT90, 0.24)

                Dim l2k As New Line(tocka2a, tocka2b)

                l2k.SetDatabaseDefaults(acCurDb)
                l2k.Layer = IME_LEJERA
                bloktbl.AppendEntity(l2k)
                acTrans1.AddNewlyCreatedDBObject(l2k, True)

                Dim tocka3 As Point3d = PolarPoint(Zaptok, KUT90, 0.3)
                Dim tocka3a As Point3d = PolarPoint(tocka3, KUT90 + KUT90, 0.24)
                Dim tocka3b As Point3d = PolarPoint(tocka3, KUT90 - KUT90, 0.24)

                Dim l3k As New Line(tocka3a, tocka3b)

                l3k.SetDatabaseDefaults(acCurDb)
                l3k.Layer = IME_LEJERA
                bloktbl.AppendEntity(l3k)
                acTrans1.AddNewlyCreatedDBObject(l3k, True)

                ' Joins the end points tocka2 and tocka1, so the ticks at those ends sit on the
                ' two ends of one line.
                Dim l4k As New Line(tocka2, tocka1)
                l4k.SetDatabaseDefaults(acCurDb)
                l4k.Layer = IME_LEJERA
                bloktbl.AppendEntity(l4k)
                acTrans1.AddNewlyCreatedDBObject(l4k, True)

                ' Stems run from the origin, which is the block's base point, out to tocka3 here
                ' and to tockaxy below, each ending at its own tick.
                Dim l5k As New Line(Zaptok, tocka3)
                l5k.SetDatabaseDefaults(acCurDb)
                l5k.Layer = IME_LEJERA
                bloktbl.AppendEntity(l5k)
                acTrans1.AddNewlyCreatedDBObject(l5k, True)

                Dim tockaxy As Point3d = PolarPoint(Zaptok, KUT270, 0.3)
                Dim tockaxya As Point3d = PolarPoint(tockaxy, KUT270 + KUT90, 0.24)
                Dim tockaxyb As Point3d = PolarPoint(tockaxy, KUT270 - KUT90, 0.24)

                Dim l6k As New Line(tockaxya, tockaxyb)

                l6k.SetDatabaseDefaults(acCurDb)
                l6k.Layer = IME_LEJERA
                bloktbl.AppendEntity(l6k)
                acTrans1.AddNewlyCreatedDBObject(l6k, True)

                Dim l7k As New Line(Zaptok, tockaxy)
                l7k.SetDatabaseDefaults(acCurDb)
                l7k.Layer = IME_LEJERA
                bloktbl.AppendEntity(l7k)
                acTrans1.AddNewlyCreatedDBObject(l7k, True)


                Dim blockID As ObjectId
                ' The new record is looked up by name in the block table to get the id that the
                ' reference needs.
                blockID = blokTableXY(bloktbl.Name)

                Dim blockRef As New BlockReference(Zaptok, blockID)
                ' identifikator is cleared before every drag, so a value left over from an earlier
                ' call cannot make this reference count as placed.
                identifikator = 0

                ' The rotation is set before the drag, so the dragged preview already shows the
                ' final orientation.
                blockRef.Rotation = ROTACIJA_OBJEKTA

                Dim jig As New Class_jig(blockRef)
                Dim ed As Editor = acDoc.Editor

                ed.Drag(jig)
                ' Only the value 1 after the drag leads to storing the reference; any other value
                ' takes the Else path and discards it.
                If identifikator = 1 Then
                    Dim RegTable As RegAppTable = CType(acTrans1.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead), RegAppTable)
                    ' Xdata can only be attached under a registered application name, so VcadShema
                    ' is added to the RegAppTable when it is missing.
                    If RegTable.Has("VcadShema") = False Then
                        RegTable.UpgradeOpen()
                        Dim RegAppTblRcd As New RegAppTableRecord
                        RegAppTblRcd.Name = "VcadShema"
                        RegTable.Add(RegAppTblRcd)
                        acTrans1.AddNewlyCreatedDBObject(RegAppTblRcd, True)
                    End If


                    ' The layout is group 1001 with the application name, followed by ten 1000
                    ' strings: name, profile and working pressure, then seven slots holding "0".
                    Dim Xdaten(10) As TypedValue ' IME OBJEKTA; PROFIL OBJEKTA; RADNI TLAK
                    Xdaten.SetValue(New TypedValue(1001, "VcadShema"), 0)
                    Xdaten.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    Xdaten.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    Xdaten.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    Xdaten.SetValue(New TypedValue(1000, "0"), 4)
                    Xdaten.SetValue(New TypedValue(1000, "0"), 5)
                    Xdaten.SetValue(New TypedValue(1000, "0"), 6)
                    Xdaten.SetValue(New TypedValue(1000, "0"), 7)
                    Xdaten.SetValue(New TypedValue(1000, "0"), 8)
                    Xdaten.SetValue(New TypedValue(1000, "0"), 9)
                    Xdaten.SetValue(New TypedValue(1000, "0"), 10)

                    Dim rbuf As New ResultBuffer(Xdaten)
                    blockRef.XData = rbuf

                    ' Whatever Z the drag produced, the insertion point is flattened to Z 0 while
                    ' X and Y are kept.
                    blockRef.Position = New Point3d(blockRef.Position.X, blockRef.Position.Y, 0)
                    ' As with the lines, the defaults are applied before the layer so that
                    ' IME_LEJERA wins.
                    blockRef.SetDatabaseDefaults(acCurDb)
                    blockRef.Layer = IME_LEJERA

                    Dim acBlkTbl As BlockTableRecord
                    ' Model space is opened for write, because appending an entity modifies that
                    ' record.
                    acBlkTbl = acTrans1.GetObject(blokTableXY(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    acBlkTbl.AppendEntity(blockRef)
                    acTrans1.AddNewlyCreatedDBObject(blockRef, True)

                    ' The commit makes the reference, any new definition and any new application
                    ' record permanent in one step.
                    acTrans1.Commit()

                    RegTable.Dispose()
                    acTrans1.Dispose()
                Else
                    ' The reference was never added to the database, so it is disposed here;
                    ' because the Using ends without a commit, any definition created above is
                    ' also dropped.
                    blockRef.Dispose()
                End If
            Else
                ' Here the definition already exists, so only its id is looked up; the reference,
                ' drag, xdata and insertion steps below match the first branch.
                Dim blokname As String = "Vcad" & NAREDBA & IME_LEJERA

                Dim blockID As ObjectId
                blockID = blokTableXY(blokname)

                Dim blockRef As New BlockReference(Zaptok, blockID)
                identifikator = 0

                blockRef.Rotation = ROTACIJA_OBJEKTA

                Dim jig As New Class_jig(blockRef)
                Dim ed As Editor = acDoc.Editor

                ' The drag starts from the origin with the existing definition and
                ' ROTACIJA_OBJEKTA, exactly as for a newly built block.
                ed.Drag(jig)
                If identifikator = 1 Then
                    Dim RegTable As RegAppTable = CType(acTrans1.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead), RegAppTable)
                    If RegTable.Has("VcadShema") = False Then
                        RegTable.UpgradeOpen()
                        Dim RegAppTblRcd As New RegAppTableRecord
                        RegAppTblRcd.Name = "VcadShema"
                        RegTable.Add(RegAppTblRcd)
                        acTrans1.AddNewlyCreatedDBObject(RegAppTblRcd, True)
                    End If


                    Dim Xdaten(10) As TypedValue ' IME OBJEKTA; PROFIL OBJEKTA; RADNI TLAK
                    Xdaten.SetValue(New TypedValue(1001, "VcadShema"), 0)
                    Xdaten.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    Xdaten.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    Xdaten.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    Xdaten.SetValue(New TypedValue(1000, "0"), 4)
                    Xdaten.SetValue(New TypedValue(1000, "0"), 5)
                    Xdaten.SetValue(New TypedValue(1000, "0"), 6)
                    Xdaten.SetValue(New TypedValue(1000, "0"), 7)
                    Xdaten.SetValue(New TypedValue(1000, "0"), 8)
                    Xdaten.SetValue(New TypedValue(1000, "0"), 9)
                    Xdaten.SetValue(New TypedValue(1000, "0"), 10)

                    Dim rbuf As New ResultBuffer(Xdaten)
                    blockRef.XData = rbuf

                    blockRef.Position = New Point3d(blockRef.Position.X, blockRef.Position.Y, 0)
                    blockRef.SetDatabaseDefaults(acCurDb)
                    blockRef.Layer = IME_LEJERA


                    Dim acBlkTbl As BlockTableRecord
                    acBlkTbl = acTrans1.GetObject(blokTableXY(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                    acBlkTbl.AppendEntity(blockRef)
                    acTrans1.AddNewlyCreatedDBObject(blockRef, True)

                    acTrans1.Commit()

                    RegTable.Dispose()
                    acTrans1.Dispose()
                Else
                    ' The reference is discarded without a commit, which leaves the drawing
                    ' unchanged.
                    blockRef.Dispose()
                End If
            End If
        End Using
    End Sub
End Module
