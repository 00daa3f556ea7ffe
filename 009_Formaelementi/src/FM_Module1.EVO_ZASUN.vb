' Builds a fixed line-drawn block definition, named from NAREDBA and IME_LEJERA, in the active
' drawing the first time it is needed, then lets the user drag one reference of it into place
' through Class_jig. EVO_ZASUN does all of this in one transaction: the block definition, the
' "VcadShema" application registration, and the reference with its XData in model space are
' committed together. The module values identifikator, ROTACIJA_OBJEKTA, IME_OBJEKTA,
' PROFIL_OBJEKTA and RADNI_TLAK feed the placement, and identifikator decides after the drag
' whether anything is kept. If it does not read 1, nothing is committed, so a block definition
' created in the same run is dropped as well.
Imports System.Windows.Forms.Control
Imports Bricscad
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.Colors

Partial Module FM_Module1

    ''' <summary>
    ''' Both branches below repeat the same drag and placement steps, so a change to the XData
    ''' layout, layer or target space has to be made in each to keep first-use references identical
    ''' to later ones.
    ''' </summary>
    Public Sub EVO_ZASUN()

        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim database As Database = doc.Database
        ' All block geometry is measured from this (0,0,0) point, which becomes the block's base
        ' point, so the insertion point chosen during the drag maps onto it.
        Dim UCS_Orig As New Point3d(0, 0, 0)

        ' Leaving this Using block without Commit aborts the transaction and rolls back every
        ' object created inside it.
        Using tr As Transaction = database.TransactionManager.StartTransaction

            Dim blockTable As BlockTable
            blockTable = DirectCast(tr.GetObject(database.BlockTableId, OpenMode.ForRead),
                                    BlockTable)

            ' Each NAREDBA and IME_LEJERA pair gets its own definition, and an existing one is
            ' reused as is, so edits to the geometry below affect only drawings where that name is
            ' still absent.
            If Not blockTable.Has("Vcad" + NAREDBA + IME_LEJERA) Then
                ' Add fails on a table opened ForRead, so write access is requested only on the
                ' branch that actually adds a record.
                blockTable.UpgradeOpen() ' switch to write mode
                ' create and define the block:
                Dim btrec As BlockTableRecord = New BlockTableRecord()
                btrec.Name = "Vcad" + NAREDBA + IME_LEJERA
                ' References to this block cannot be exploded.
                btrec.Explodable = False

                ' add the block to the drawing
                blockTable.Add(btrec)
                tr.AddNewlyCreatedDBObject(btrec, True)

                Dim lin1 As Line
                ' tocka1 and tocka2 lie 0.3 from the base point along KUT0 and KUT180, and from
                ' each, points are taken at 0.2 and 0.24 along KUT90 and KUT270.
                Dim tocka1 As New Point3d
                tocka1 = PolarPoint(UCS_Orig, KUT0, 0.3)

                Dim tocka11 As New Point3d
                tocka11 = PolarPoint(tocka1, KUT270, 0.2)

                Dim tocka111 As New Point3d
                tocka111 = PolarPoint(tocka1, KUT270, 0.24)

                Dim tocka12 As New Point3d
                tocka12 = PolarPoint(tocka1, KUT90, 0.2)

                Dim tocka122 As New Point3d
                tocka122 = PolarPoint(tocka1, KUT90, 0.24)

                Dim tocka2 As New Point3d
                tocka2 = PolarPoint(UCS_Orig, KUT180, 0.3)

                Dim tocka22 As New Point3d
                tocka22 = PolarPoint(tocka2, KUT270, 0.2)

                Dim tocka222 As New Point3d
                tocka222 = PolarPoint(tocka2, KUT270, 0.24)

                Dim tocka23 As New Point3d
                tocka23 = PolarPoint(tocka2, KUT90, 0.2)

                Dim tocka233 As New Point3d
                tocka233 = PolarPoint(tocka2, KUT90, 0.24)

                ' This line and the next each join a 0.2 point beside one of tocka1 and tocka2 to
                ' the 0.2 point on the opposite side of the other (KUT270 side to KUT90 side), so
                ' the two lines run between opposite corners.
                lin1 = New Line(tocka11, tocka23)
                lin1.SetDatabaseDefaults(database)
                ' SetDatabaseDefaults puts an entity on the current layer, which is why IME_LEJERA
                ' is assigned after it and not before.
                lin1.Layer = IME_LEJERA
                btrec.AppendEntity(lin1)
                tr.AddNewlyCreatedDBObject(lin1, True)

                lin1 = New Line(tocka12, tocka22)
                lin1.SetDatabaseDefaults(database)
                lin1.Layer = IME_LEJERA
                btrec.AppendEntity(lin1)
                tr.AddNewlyCreatedDBObject(lin1, True)

                ' The 0.24 offsets make these two end bars 0.48 long, reaching 0.04 past the 0.2
                ' points where the lines above end.
                lin1 = New Line(tocka111, tocka122)
                lin1.SetDatabaseDefaults(database)
                lin1.Layer = IME_LEJERA
                btrec.AppendEntity(lin1)
                tr.AddNewlyCreatedDBObject(lin1, True)

                lin1 = New Line(tocka222, tocka233)
                lin1.SetDatabaseDefaults(database)
                lin1.Layer = IME_LEJERA
                btrec.AppendEntity(lin1)
                tr.AddNewlyCreatedDBObject(lin1, True)

                Dim lin2 As Line
                ' A second figure is built around the base point: tocka31 and tocka32 lie 0.15 out
                ' along KUT0 and KUT180, and each gets two points 0.1 along KUT90 and KUT270.
                Dim tocka31 As New Point3d
                tocka31 = PolarPoint(UCS_Orig, KUT0, 0.15)

                Dim tocka32 As New Point3d
                tocka32 = PolarPoint(UCS_Orig, KUT180, 0.15)

                Dim tocka321 As New Point3d
                tocka321 = PolarPoint(tocka31, KUT90, 0.1)

                Dim tocka322 As New Point3d
                tocka322 = PolarPoint(tocka31, KUT270, 0.1)

                Dim tocka323 As New Point3d
                tocka323 = PolarPoint(tocka32, KUT90, 0.1)

                Dim tocka324 As New Point3d
                tocka324 = PolarPoint(tocka32, KUT270, 0.1)

                ' The four lines join 321 to 322, 323 to 324, 321 to 323, and 322 to 324, which
                ' closes the loop 321-322-324-323 into a four-sided outline.
                lin2 = New Line(tocka321, tocka322)
                lin2.SetDatabaseDefaults(database)
                lin2.Layer = IME_LEJERA
                btrec.AppendEntity(lin2)
                tr.AddNewlyCreatedDBObject(lin2, True)

                lin2 = New Line(tocka323, tocka324)
                lin2.SetDatabaseDefaults(database)
                lin2.Layer = IME_LEJERA
                btrec.AppendEntity(lin2)
                tr.AddNewlyCreatedDBObject(lin2, True)

                lin2 = New Line(tocka321, tocka323)
                lin2.SetDatabaseDefaults(database)
                lin2.Layer = IME_LEJERA
                btrec.AppendEntity(lin2)
                tr.AddNewlyCreatedDBObject(lin2, True)

                lin2 = New Line(tocka322, tocka324)
                lin2.SetDatabaseDefaults(database)
                lin2.Layer = IME_LEJERA
                btrec.AppendEntity(lin2)
                tr.AddNewlyCreatedDBObject(lin2, True)

                ' get the new block
                Dim id As ObjectId = blockTable(btrec.Name)
                Dim br As New BlockReference(UCS_Orig, id)

                ' identifikator is cleared before the drag and read after it, and nothing else in
                ' this method sets it to 1, so placement goes ahead only if it becomes 1 during
                ' Drag.
                identifikator = 0
                ' The reference starts at ROTACIJA_OBJEKTA and is dragged with that rotation.
                br.Rotation = ROTACIJA_OBJEKTA
                Dim pj As New Class_jig(br)
                Dim ed As Editor = doc.Editor
                ed.Drag(pj)
                If identifikator = 1 Then
                    ' XData can be attached only under an application name registered in the
                    ' RegAppTable, so "VcadShema" is added once per drawing before the XData is
                    ' built.
                    Dim regTable = DirectCast(tr.GetObject(database.RegAppTableId,
                                                           OpenMode.ForRead), RegAppTable)
                    If Not regTable.Has("VcadShema") Then
                        regTable.UpgradeOpen()
                        Dim regAppTableRecord = New RegAppTableRecord()
                        regAppTableRecord.Name = "VcadShema"
                        regTable.Add(regAppTableRecord)
                        tr.AddNewlyCreatedDBObject(regAppTableRecord, True)
                    End If

                    ' xdat(10) holds 11 entries: index 0 is the application name, 1 to 3 carry
                    ' IME_OBJEKTA, PROFIL_OBJEKTA and RADNI_TLAK, and 4 to 10 are seven "0"
                    ' strings, so every reference gets a record of the same length.
                    Dim xdat(10) As TypedValue
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName,
                                                 "VcadShema"), 0)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 IME_OBJEKTA), 1)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 PROFIL_OBJEKTA), 2)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 RADNI_TLAK), 3)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 "0"), 4)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 "0"), 5)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 "0"), 6)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 "0"), 7)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 "0"), 8)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 "0"), 9)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 "0"), 10)

                    Dim rb As New ResultBuffer(xdat)
                    br.XData = rb

                    ' X and Y from the drag are kept while Z is forced to 0, so the reference lies
                    ' in the XY plane whatever elevation the jig left.
                    br.Position = New Point3d(br.Position.X, br.Position.Y, 0)
                    ' As with the block's lines, the layer is assigned only after
                    ' SetDatabaseDefaults so that it is not overwritten.
                    br.SetDatabaseDefaults(database)
                    br.Layer = IME_LEJERA
                    ' The reference is appended to model space, taken from the block table,
                    ' whichever space is current.
                    Dim curSpaceBlkTblRcd As BlockTableRecord =
                        DirectCast(tr.GetObject(blockTable(BlockTableRecord.ModelSpace),
                                                         OpenMode.ForWrite),
                                   BlockTableRecord)

                    curSpaceBlkTblRcd.AppendEntity(br)
                    tr.AddNewlyCreatedDBObject(br, True)

                    ' Commit stores the definition, the registration and the reference together.
                    tr.Commit()
                    regTable.Dispose()
                    tr.Dispose()
                Else
                    ' The reference was never added to the database, so it is disposed here. The
                    ' transaction then ends without Commit, which also discards the block
                    ' definition built above.
                    br.Dispose()
                End If
            Else
                ' The definition already exists, so no geometry is built; the stored record is
                ' looked up by the same name and placed exactly as in the branch above.
                Dim imeBloka As String = "Vcad" + NAREDBA + IME_LEJERA
                Dim id As ObjectId = blockTable(imeBloka)
                Dim br As New BlockReference(UCS_Orig, id)

                identifikator = 0
                br.Rotation = ROTACIJA_OBJEKTA
                Dim pj As New Class_jig(br)
                Dim ed As Editor = doc.Editor
                ed.Drag(pj)
                ' The same acceptance test applies: the XData and the model-space reference are
                ' created only when identifikator reads 1 after the drag.
                If identifikator = 1 Then
                    Dim regTable = DirectCast(tr.GetObject(database.RegAppTableId,
                                                           OpenMode.ForRead), RegAppTable)
                    If Not regTable.Has("VcadShema") Then
                        regTable.UpgradeOpen()
                        Dim regAppTableRecord = New RegAppTableRecord()
                        regAppTableRecord.Name = "VcadShema"
                        regTable.Add(regAppTableRecord)
                        tr.AddNewlyCreatedDBObject(regAppTableRecord, True)
                    End If

                    Dim xdat(10) As TypedValue
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName,
                                                 "VcadShema"), 0)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 IME_OBJEKTA), 1)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 PROFIL_OBJEKTA), 2)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 RADNI_TLAK), 3)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 "0"), 4)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 "0"), 5)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 "0"), 6)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 "0"), 7)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 "0"), 8)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 "0"), 9)
                    xdat.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString,
                                                 "0"), 10)

                    Dim rb As New ResultBuffer(xdat)
                    br.XData = rb

                    br.Position = New Point3d(br.Position.X, br.Position.Y, 0)
                    br.SetDatabaseDefaults(database)
                    br.Layer = IME_LEJERA
                    Dim curSpaceBlkTblRcd As BlockTableRecord =
                        DirectCast(tr.GetObject(blockTable(BlockTableRecord.ModelSpace),
                                                         OpenMode.ForWrite),
                                   BlockTableRecord)
                    curSpaceBlkTblRcd.AppendEntity(br)
                    tr.AddNewlyCreatedDBObject(br, True)

                    tr.Commit()
                    regTable.Dispose()
                    tr.Dispose()
                Else
                    ' Nothing was added to the database in this branch before the drag, so a
                    ' cancelled placement leaves the drawing unchanged.
                    br.Dispose()
                End If
            End If
        End Using

    End Sub

End Module
