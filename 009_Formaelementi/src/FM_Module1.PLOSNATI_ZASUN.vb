' Draws a symbol: two crossing lines, two end bars and a small diamond around the origin. It
' stores this once as a non-explodable block definition, named from NAREDBA and IME_LEJERA, and
' reuses that definition on later calls. A reference to the block is dragged with Class_jig. The
' reference is kept only if identifikator reads 1 afterwards. In that case it gets "VcadShema"
' xdata and is appended to model space in the same transaction as any new definition, so the whole
' operation commits or rolls back as one unit.
Imports TD = Teigha.DatabaseServices
Imports Teg = Teigha.Geometry
Imports Bea = Bricscad.ApplicationServices
Partial Module FM_Module1

    Sub PLOSNATI_ZASUN()
        Dim dok = Bea.Application.DocumentManager.MdiActiveDocument
        Dim db = dok.Database
        Dim ORIGIN As New Teg.Point3d(0.0, 0.0, 0.0)
        Using trans = db.TransactionManager.StartTransaction()
            Dim btr = DirectCast(trans.GetObject(db.BlockTableId, TD.OpenMode.ForRead), TD.BlockTable)
            ' The block name is the lookup key. The geometry is built only when no definition of
            ' that name exists yet, and any later call with the same NAREDBA and IME_LEJERA goes
            ' to the Else branch.
            If Not btr.Has("Vcad" & NAREDBA & IME_LEJERA) Then
                btr.UpgradeOpen()
                Dim btrCirc As New TD.BlockTableRecord()
                btrCirc.Name = "Vcad" & NAREDBA & IME_LEJERA
                ' With Explodable False, references to this block cannot be exploded, so the
                ' symbol stays one object carrying its xdata.
                btrCirc.Explodable = False
                btr.Add(btrCirc)
                ' Registering the new record with the transaction lets an abort undo it. If the
                ' drag below is not accepted, the definition is discarded too and is rebuilt on
                ' the next call.
                trans.AddNewlyCreatedDBObject(btrCirc, True)
                ' The anchor points sit 0.3 from ORIGIN, crta1prvi along KUT0 and crta5drugi along
                ' KUT180. Offsets of 0.2 and 0.24 are then taken from each anchor along KUT90 and
                ' KUT270.
                Dim crta1prvi As Teg.Point3d = PolarPoint(ORIGIN, KUT0, 0.3)
                Dim crta2cetvrti As Teg.Point3d = PolarPoint(crta1prvi, KUT270, 0.2)
                Dim crta2osmi As Teg.Point3d = PolarPoint(crta1prvi, KUT270, 0.24)

                Dim crta3cetvrti As Teg.Point3d = PolarPoint(crta1prvi, KUT90, 0.2)
                Dim crta3osmi As Teg.Point3d = PolarPoint(crta1prvi, KUT90, 0.24)
                Dim crta5drugi As Teg.Point3d = PolarPoint(ORIGIN, KUT180, 0.3)

                Dim crta6cetvrti As Teg.Point3d = PolarPoint(crta5drugi, KUT270, 0.2)
                Dim crta6sesti As Teg.Point3d = PolarPoint(crta5drugi, KUT270, 0.24)
                Dim crta7cetvrti As Teg.Point3d = PolarPoint(crta5drugi, KUT90, 0.2)
                Dim crta7sesti As Teg.Point3d = PolarPoint(crta5drugi, KUT90, 0.24)

                ' This line and nline1 join the 0.2 offsets diagonally: the KUT270 point off
                ' crta1prvi to the KUT90 point off crta5drugi, and the reverse. The two lines
                ' cross between the anchors.
                Dim nline As TD.Line = New TD.Line(crta2cetvrti, crta7cetvrti)
                ' SetDatabaseDefaults applies the database's current entity defaults first. The
                ' layer is then overridden, so every part of the symbol lands on IME_LEJERA.
                nline.SetDatabaseDefaults(db)
                nline.Layer = IME_LEJERA
                btrCirc.AppendEntity(nline)
                trans.AddNewlyCreatedDBObject(nline, True)

                Dim nline1 As TD.Line = New TD.Line(crta3cetvrti, crta6cetvrti)
                nline1.SetDatabaseDefaults(db)
                nline1.Layer = IME_LEJERA
                btrCirc.AppendEntity(nline1)
                trans.AddNewlyCreatedDBObject(nline1, True)

                ' nline2 and nline3 are the end bars. Each joins the two 0.24 offsets of one
                ' anchor, so it reaches 0.04 beyond the diagonal ends on both sides.
                Dim nline2 As TD.Line = New TD.Line(crta2osmi, crta3osmi)
                nline2.SetDatabaseDefaults(db)
                nline2.Layer = IME_LEJERA
                btrCirc.AppendEntity(nline2)
                trans.AddNewlyCreatedDBObject(nline2, True)

                Dim nline3 As TD.Line = New TD.Line(crta6sesti, crta7sesti)
                nline3.SetDatabaseDefaults(db)
                nline3.Layer = IME_LEJERA
                btrCirc.AppendEntity(nline3)
                trans.AddNewlyCreatedDBObject(nline3, True)

                ' These are four points 0.15 from ORIGIN in the four KUT directions. The next four
                ' lines connect them in a cycle, which closes the diamond at the centre.
                Dim kvadratcrta2prvadonja As Teg.Point3d = PolarPoint(ORIGIN, KUT0, 0.15)
                Dim kvadratcrta2cetvrtalijeva As Teg.Point3d = PolarPoint(ORIGIN, KUT180, 0.15)
                Dim kvadratcrta3prvagorna As Teg.Point3d = PolarPoint(ORIGIN, KUT90, 0.15)
                Dim kvadratcrta3drugaline3donja As Teg.Point3d = PolarPoint(ORIGIN, KUT270, 0.15)


                nline = New TD.Line(kvadratcrta2prvadonja, kvadratcrta3prvagorna)
                nline.SetDatabaseDefaults(db)
                nline.Layer = IME_LEJERA
                btrCirc.AppendEntity(nline)
                trans.AddNewlyCreatedDBObject(nline, True)

                nline = New TD.Line(kvadratcrta2cetvrtalijeva, kvadratcrta3prvagorna)
                nline.SetDatabaseDefaults(db)
                nline.Layer = IME_LEJERA
                btrCirc.AppendEntity(nline)
                trans.AddNewlyCreatedDBObject(nline, True)

                nline = New TD.Line(kvadratcrta2cetvrtalijeva, kvadratcrta3drugaline3donja)
                nline.SetDatabaseDefaults(db)
                nline.Layer = IME_LEJERA
                btrCirc.AppendEntity(nline)
                trans.AddNewlyCreatedDBObject(nline, True)

                nline = New TD.Line(kvadratcrta2prvadonja, kvadratcrta3drugaline3donja)
                nline.SetDatabaseDefaults(db)
                nline.Layer = IME_LEJERA
                btrCirc.AppendEntity(nline)
                trans.AddNewlyCreatedDBObject(nline, True)

                ' Looking the record up by name gives the ObjectId that the BlockReference needs.
                Dim lineid = btr(btrCirc.Name)

                Dim br = New TD.BlockReference(ORIGIN, lineid)
                ' identifikator is cleared before dragging, so only a 1 left after Drag returns
                ' leads to insertion. A stale value from an earlier call cannot accept this drag.
                identifikator = 0
                ' The rotation is set before the jig runs, so the dragged preview already shows
                ' the final orientation.
                br.Rotation = ROTACIJA_OBJEKTA
                Dim filterJig = New Class_jig(br)
                Dim ed = dok.Editor
                ed.Drag(filterJig)
                If identifikator = 1 Then
                    Dim regTable = DirectCast(trans.GetObject(db.RegAppTableId, TD.OpenMode.ForRead), TD.RegAppTable)
                    ' An xdata application name must be in the RegAppTable before xdata using it
                    ' is assigned. It is registered here only on first use.
                    If Not regTable.Has("VcadShema") Then
                        regTable.UpgradeOpen()
                        Dim regAppTableRecordBoxData = New TD.RegAppTableRecord()
                        regAppTableRecordBoxData.Name = "VcadShema"
                        regTable.Add(regAppTableRecordBoxData)
                        trans.AddNewlyCreatedDBObject(regAppTableRecordBoxData, True)
                    End If
                    ' This makes 11 entries. Index 0 is the 1001 application name, and indices 1
                    ' to 10 are 1000 strings: IME_OBJEKTA, PROFIL_OBJEKTA, RADNI_TLAK, then seven
                    ' "0" placeholders filling the fixed layout.
                    Dim mdata(10) As TD.TypedValue
                    mdata.SetValue(New TD.TypedValue(1001, "VcadShema"), 0)
                    mdata.SetValue(New TD.TypedValue(1000, IME_OBJEKTA), 1)
                    mdata.SetValue(New TD.TypedValue(1000, PROFIL_OBJEKTA), 2)
                    mdata.SetValue(New TD.TypedValue(1000, RADNI_TLAK), 3)

                    mdata.SetValue(New TD.TypedValue(1000, "0"), 4)
                    mdata.SetValue(New TD.TypedValue(1000, "0"), 5)
                    mdata.SetValue(New TD.TypedValue(1000, "0"), 6)
                    mdata.SetValue(New TD.TypedValue(1000, "0"), 7)
                    mdata.SetValue(New TD.TypedValue(1000, "0"), 8)
                    mdata.SetValue(New TD.TypedValue(1000, "0"), 9)
                    mdata.SetValue(New TD.TypedValue(1000, "0"), 10)
                    Dim titleXdata = New TD.ResultBuffer(mdata)
                    br.XData = titleXdata
                    ' The Z coordinate is forced to 0 while the X and Y chosen during the drag are
                    ' kept, so the inserted symbol always lies in the XY plane.
                    br.Position = New Teg.Point3d(br.Position.X, br.Position.Y, 0.0)
                    br.SetDatabaseDefaults(db)
                    br.Layer = IME_LEJERA
                    ' Model space is opened for write only now, after the drag was accepted, so a
                    ' cancelled drag never touches it.
                    Dim btrModel = DirectCast(trans.GetObject(btr(TD.BlockTableRecord.ModelSpace), TD.OpenMode.ForWrite), TD.BlockTableRecord)
                    btrModel.AppendEntity(br)
                    trans.AddNewlyCreatedDBObject(br, True)
                    ' Commit persists the registered application, the reference and, in this
                    ' branch, the new block definition together.
                    trans.Commit()

                    regTable.Dispose()
                    trans.Dispose()
                Else
                    ' The reference was never added to the database, so it is disposed here.
                    ' Leaving the Using without Commit aborts the transaction, which also drops
                    ' the block definition created above.
                    br.Dispose()
                End If

            Else
                ' The definition already exists, so its name is rebuilt the same way and only the
                ' drag-and-insert steps run.
                Dim imeobjekta = "Vcad" & NAREDBA & IME_LEJERA

                Dim lineid = btr(imeobjekta)

                Dim br = New TD.BlockReference(ORIGIN, lineid)
                identifikator = 0
                br.Rotation = ROTACIJA_OBJEKTA
                Dim filterJig = New Class_jig(br)
                Dim ed = dok.Editor
                ed.Drag(filterJig)
                ' This is the same acceptance rule as the first branch: the xdata and the
                ' model-space insertion happen only when identifikator is 1.
                If identifikator = 1 Then
                    Dim regTable = DirectCast(trans.GetObject(db.RegAppTableId, TD.OpenMode.ForRead), TD.RegAppTable)
                    If Not regTable.Has("VcadShema") Then
                        regTable.UpgradeOpen()
                        Dim regAppTableRecordBoxData = New TD.RegAppTableRecord()
                        regAppTableRecordBoxData.Name = "VcadShema"
                        regTable.Add(regAppTableRecordBoxData)
                        trans.AddNewlyCreatedDBObject(regAppTableRecordBoxData, True)
                    End If
                    Dim mdata(10) As TD.TypedValue
                    mdata.SetValue(New TD.TypedValue(1001, "VcadShema"), 0)
                    mdata.SetValue(New TD.TypedValue(1000, IME_OBJEKTA), 1)
                    mdata.SetValue(New TD.TypedValue(1000, PROFIL_OBJEKTA), 2)
                    mdata.SetValue(New TD.TypedValue(1000, RADNI_TLAK), 3)

                    mdata.SetValue(New TD.TypedValue(1000, "0"), 4)
                    mdata.SetValue(New TD.TypedValue(1000, "0"), 5)
                    mdata.SetValue(New TD.TypedValue(1000, "0"), 6)
                    mdata.SetValue(New TD.TypedValue(1000, "0"), 7)
                    mdata.SetValue(New TD.TypedValue(1000, "0"), 8)
                    mdata.SetValue(New TD.TypedValue(1000, "0"), 9)
                    mdata.SetValue(New TD.TypedValue(1000, "0"), 10)
                    Dim titleXdata = New TD.ResultBuffer(mdata)
                    br.XData = titleXdata
                    br.Position = New Teg.Point3d(br.Position.X, br.Position.Y, 0.0)
                    br.SetDatabaseDefaults(db)
                    br.Layer = IME_LEJERA
                    Dim btrModel = DirectCast(trans.GetObject(btr(TD.BlockTableRecord.ModelSpace), TD.OpenMode.ForWrite), TD.BlockTableRecord)
                    btrModel.AppendEntity(br)
                    trans.AddNewlyCreatedDBObject(br, True)
                    ' Here the commit covers only the reference and, when newly created, the
                    ' "VcadShema" registration, because the block definition was already in the
                    ' database.
                    trans.Commit()
                    regTable.Dispose()
                    trans.Dispose()
                Else
                    ' The abort caused by leaving the Using without Commit changes nothing else
                    ' here, since no new definition was made in this branch.
                    br.Dispose()
                End If
            End If
        End Using
    End Sub


End Module
