' Builds a symbol made of one arc and two lines as a non-explodable block definition, then lets
' the user drag a reference to it into model space. PE_LUK_45 and PE_LUK_90 differ only in the arc
' and line geometry. Each routine works inside one transaction. It creates the block definition
' when its name is missing and otherwise reuses the existing one, then runs Class_jig through
' Editor.Drag. The module-level flag identifikator is set to 0 before the drag and must read 1
' afterwards. Only then does the reference get VcadShema xdata, join model space and get
' committed.
Imports Teigha.Geometry
Imports Teigha.DatabaseServices
Imports BrxDb = Teigha.DatabaseServices
Imports BrxApp = Bricscad.ApplicationServices
Imports Teigha.Runtime
Imports Bricscad.Runtime
Imports Bricscad.EditorInput
Partial Module FM_Module1

    ''' <summary>
    ''' Places the variant whose lines run along KUT45 and KUT180. On a declined drag nothing is
    ''' committed, so even a block definition created in this call is discarded when the transaction
    ''' ends.
    ''' </summary>
    Public Sub PE_LUK_45()
        Dim blkRecId As BrxDb.ObjectId
        ' Both the editor used for dragging and the database come from the active document, so a
        ' drawing must be open when this runs.
        Dim doc As BrxApp.Document = BrxApp.Application.DocumentManager.MdiActiveDocument
        Dim db As BrxDb.Database = doc.Database
        'Insertion Point
        Dim ptOrigin As New Point3d
        ' The origin is both the block base point and the reference's starting position, so all
        ' block geometry below is measured from the insertion point.
        ptOrigin = New Point3d(0, 0, 0)

        ' Every read and write, including the table upgrades, happens under this one transaction;
        ' ending it without Commit rolls all of them back.
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            ' Open the Block table for read
            Dim btl As BlockTable = _
            tr.GetObject(db.BlockTableId, OpenMode.ForRead)

            ' Create the block definition if the block name is not in use yet
            If Not btl.Has("Vcad" + NAREDBA + IME_LEJERA) Then

                ' The table was opened ForRead above and must be upgraded before Add can insert
                ' the new record.
                btl.UpgradeOpen()

                Dim blkDef As New BlockTableRecord()

                ' The name depends only on NAREDBA and IME_LEJERA, not on the variant, so the Has
                ' check also matches a block created by PE_LUK_90, and whichever routine runs
                ' first fixes the geometry for that name.
                blkDef.Name = "Vcad" + NAREDBA + IME_LEJERA
                'block is not explodable
                blkDef.Explodable = False
                ' Add followed by AddNewlyCreatedDBObject hands the record to the transaction, so
                ' the entities appended to it are saved or discarded together with it.
                btl.Add(blkDef)
                tr.AddNewlyCreatedDBObject(blkDef, True)

                ''crtanje arc-a na kraju
                Dim ptCen5 As Point3d = PolarPoint(ptOrigin, KUT112, 0.1082)

                ' Arc of radius 0.1 swept counterclockwise from KUT270 to KUT315, centred 0.1082
                ' from the origin in direction KUT112.
                Dim Luk4 As New Arc(ptCen5, 0.1, KUT270, KUT315)
                Luk4.Center = ptCen5

                ' SetDatabaseDefaults applies the current layer among other defaults, so Layer is
                ' assigned afterwards to keep IME_LEJERA.
                Luk4.SetDatabaseDefaults(db)
                Luk4.Layer = IME_LEJERA

                blkDef.AppendEntity(Luk4)
                tr.AddNewlyCreatedDBObject(Luk4, True)

                ' Each line starts 0.0414 from the origin and ends 0.3 away in the same direction,
                ' so both are 0.3 − 0.0414 = 0.2586 long and leave the region near the origin to
                ' the arc.
                Dim ptKraj1 As Point3d = PolarPoint(ptOrigin, KUT45, 0.3)
                Dim ptKraj2 As Point3d = PolarPoint(ptOrigin, KUT180, 0.3)
                Dim ptPocetak1 As Point3d = PolarPoint(ptOrigin, KUT45, 0.0414)
                Dim ptPocetak2 As Point3d = PolarPoint(ptOrigin, KUT180, 0.0414)

                'Linija1
                Dim linija As New Line(ptPocetak1, ptKraj1)

                ' Same order as for the arc: defaults first, then the layer, so the layer is not
                ' overwritten.
                linija.SetDatabaseDefaults(db)
                linija.Layer = IME_LEJERA
                blkDef.AppendEntity(linija)
                tr.AddNewlyCreatedDBObject(linija, True)

                'Linija2
                linija = New Line(ptKraj2, ptPocetak2)

                ' The second line runs from its outer end toward the origin, the opposite
                ' direction to the first.
                linija.SetDatabaseDefaults(db)
                linija.Layer = IME_LEJERA
                blkDef.AppendEntity(linija)
                tr.AddNewlyCreatedDBObject(linija, True)

                ' Looks the new record up by name to get the id the reference needs; this is the
                ' id of blkDef just added.
                blkRecId = btl(blkDef.Name)

                ' The reference is created at the origin but not yet added to the database; the
                ' jig moves it while the user drags.
                Dim brIns As New BlockReference(ptOrigin, blkRecId)
                ' Reset before the drag so that a 1 left over from an earlier call cannot count as
                ' an accepted placement.
                identifikator = 0
                ' Rotation is set before the drag, so the preview already shows ROTACIJA_OBJEKTA.
                brIns.Rotation = ROTACIJA_OBJEKTA
                Dim brInsJig As Class_jig = New Class_jig(brIns)
                ' The returned prompt result is not checked; the decision below rests only on
                ' identifikator.
                Dim promptResult = doc.Editor.Drag(brInsJig)
                'if there is a positio we save the BlockReference
                If identifikator = 1 Then

                    ' The application name must exist in the RegAppTable before xdata naming it is
                    ' attached, otherwise the xdata is rejected.
                    Dim rat As RegAppTable
                    rat = CType(tr.GetObject(db.RegAppTableId, OpenMode.ForRead), RegAppTable)
                    'open RegAppTable for write if the regapp haven't yet
                    'been registered
                    If Not rat.Has("VcadShema") Then
                        rat.UpgradeOpen()
                        Dim ratr As New RegAppTableRecord()
                        ratr.Name = "VcadShema"
                        rat.Add(ratr)
                        tr.AddNewlyCreatedDBObject(ratr, True)
                    End If
                    ' Add an Xdata
                    Dim rb As ResultBuffer
                    ' VB array bounds are inclusive, so values(10) holds 11 entries. Index 0 is
                    ' the VcadShema name, indices 1 to 3 are IME_OBJEKTA, PROFIL_OBJEKTA and
                    ' RADNI_TLAK, and indices 4 to 10 are the string "0".
                    Dim values(10) As TypedValue
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "VcadShema"), 0)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, IME_OBJEKTA), 1)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, PROFIL_OBJEKTA), 2)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, RADNI_TLAK), 3)

                    ' Filling indices 4 to 10 with "0" gives every reference placed by either
                    ' routine the same 11-item xdata layout.
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 4)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 5)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 6)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 7)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 8)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 9)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 10)

                    rb = New ResultBuffer(values)
                    brIns.XData = rb
                    ' Keeps the dragged X and Y but forces Z to 0, so the reference lies in the XY
                    ' plane whatever elevation the drag produced.
                    brIns.Position = New Point3d(brIns.Position.X, brIns.Position.Y, 0)
                    ' set the new block reference properties
                    brIns.SetDatabaseDefaults(db)

                    ' Set after SetDatabaseDefaults for the same reason as for the arc and lines.
                    brIns.Layer = IME_LEJERA
                    ' add the block reference to the modelspace
                    Dim ms As BlockTableRecord

                    ' Model space is opened ForWrite through the same transaction, so the
                    ' reference always lands in model space whichever space is current.
                    ms = tr.GetObject(btl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                    ' Add the new object to the model space
                    ms.AppendEntity(brIns)
                    ' Only after this call does the reference belong to the database, which is why
                    ' the other branch disposes it by hand.
                    tr.AddNewlyCreatedDBObject(brIns, True)

                    ' Save the new objects to the database
                    tr.Commit()
                    rat.Dispose()
                    tr.Dispose()
                Else
                    ' The reference never entered the database, so it is disposed here; the
                    ' uncommitted transaction then also drops the block definition, arc and lines
                    ' created above.
                    brIns.Dispose()
                End If
            Else
                Dim ms As BlockTableRecord

                ' Same name as in the creation branch; Has just found it, so Item returns the
                ' existing definition.
                Dim blockName = "Vcad" + NAREDBA + IME_LEJERA
                Dim blockId As ObjectId
                blockId = btl.Item(blockName)
                ' Create a block reference pointing to block definition block.
                ' Insert block reference in current space

                Dim BlockDefinicija As New BlockReference(ptOrigin, blockId)
                ' Same reset-before-drag rule as in the creation branch.
                identifikator = 0
                BlockDefinicija.Rotation = ROTACIJA_OBJEKTA
                Dim BlockJig As Class_jig = New Class_jig(BlockDefinicija)
                Dim PromptVar = doc.Editor.Drag(BlockJig)

                ' From here the steps mirror the creation branch: register VcadShema if needed,
                ' attach the 11-item xdata, flatten Z, set the layer, append to model space and
                ' commit.
                If identifikator = 1 Then

                    Dim rat As RegAppTable
                    rat = CType(tr.GetObject(db.RegAppTableId, OpenMode.ForRead), RegAppTable)
                    'open RegAppTable for write if the regapp haven't yet
                    'been registered
                    If Not rat.Has("VcadShema") Then
                        rat.UpgradeOpen()
                        Dim ratr As New RegAppTableRecord()
                        ratr.Name = "VcadShema"
                        rat.Add(ratr)
                        tr.AddNewlyCreatedDBObject(ratr, True)
                    End If
                    ' Add an Xdata
                    Dim rb As ResultBuffer
                    ' Same 11-entry layout as in the creation branch, indices 0 to 10.
                    Dim values(10) As TypedValue
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "VcadShema"), 0)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, IME_OBJEKTA), 1)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, PROFIL_OBJEKTA), 2)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, RADNI_TLAK), 3)

                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 4)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 5)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 6)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 7)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 8)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 9)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 10)

                    rb = New ResultBuffer(values)
                    BlockDefinicija.XData = rb
                    ' Z is forced to 0 here too, keeping both branches consistent.
                    BlockDefinicija.Position = New Point3d(BlockDefinicija.Position.X, BlockDefinicija.Position.Y, 0)
                    ' set the new block reference properties
                    BlockDefinicija.SetDatabaseDefaults(db)

                    BlockDefinicija.Layer = IME_LEJERA
                    'add the block reference to the model space

                    ms = tr.GetObject(btl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                    ' Add the new object to the model space
                    ms.AppendEntity(BlockDefinicija)
                    tr.AddNewlyCreatedDBObject(BlockDefinicija, True)

                    ' Save the new objects to the database
                    tr.Commit()
                    rat.Dispose()
                    tr.Dispose()

                Else
                    ' Nothing was added to the database on this path, so disposing the unsaved
                    ' reference leaves the drawing unchanged.
                    BlockDefinicija.Dispose()
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Same flow as PE_LUK_45, but the lines run along KUT90 and KUT180 and the arc uses different
    ''' centre and sweep values. Because the block name is shared, an existing definition from
    ''' PE_LUK_45 is reused unchanged.
    ''' </summary>
    Public Sub PE_LUK_90()
        Dim blkRecId As BrxDb.ObjectId
        Dim doc As BrxApp.Document = BrxApp.Application.DocumentManager.MdiActiveDocument
        Dim db As BrxDb.Database = doc.Database
        'Insertion Point
        Dim ptOrigin As New Point3d
        ptOrigin = New Point3d(0, 0, 0)

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            ' Open the Block table for read
            Dim btl As BlockTable = _
            tr.GetObject(db.BlockTableId, OpenMode.ForRead)

            ' Create the block definition if the block name is not in use yet
            If Not btl.Has("Vcad" + NAREDBA + IME_LEJERA) Then

                btl.UpgradeOpen()

                Dim blkDef As New BlockTableRecord()

                blkDef.Name = "Vcad" + NAREDBA + IME_LEJERA
                'block is not explodable
                blkDef.Explodable = False
                btl.Add(blkDef)
                tr.AddNewlyCreatedDBObject(blkDef, True)

                ''crtanje arc-a na kraju
                Dim ptCen5 As Point3d = PolarPoint(ptOrigin, KUT90 + KUT45, 0.1414)

                ' Arc of radius 0.1 swept counterclockwise from KUT270 to KUT0, centred 0.1414
                ' from the origin in direction KUT90 + KUT45.
                Dim Luk4 As New Arc(ptCen5, 0.1, KUT270, KUT0)
                Luk4.Center = ptCen5

                Luk4.SetDatabaseDefaults(db)
                Luk4.Layer = IME_LEJERA

                blkDef.AppendEntity(Luk4)
                tr.AddNewlyCreatedDBObject(Luk4, True)

                ' The lines start 0.1 from the origin and end at 0.3, so each is 0.2 long, against
                ' 0.2586 in PE_LUK_45.
                Dim ptKraj1 As Point3d = PolarPoint(ptOrigin, KUT90, 0.3)
                Dim ptKraj2 As Point3d = PolarPoint(ptOrigin, KUT180, 0.3)
                Dim ptPocetak1 As Point3d = PolarPoint(ptOrigin, KUT90, 0.1)
                Dim ptPocetak2 As Point3d = PolarPoint(ptOrigin, KUT180, 0.1)

                'Linija1
                Dim linija As New Line(ptPocetak1, ptKraj1)

                linija.SetDatabaseDefaults(db)
                linija.Layer = IME_LEJERA
                blkDef.AppendEntity(linija)
                tr.AddNewlyCreatedDBObject(linija, True)

                'Linija2
                linija = New Line(ptKraj2, ptPocetak2)

                linija.SetDatabaseDefaults(db)
                linija.Layer = IME_LEJERA
                blkDef.AppendEntity(linija)
                tr.AddNewlyCreatedDBObject(linija, True)

                blkRecId = btl(blkDef.Name)

                Dim brIns As New BlockReference(ptOrigin, blkRecId)
                ' Reset before the drag; only a 1 afterwards leads to saving.
                identifikator = 0
                brIns.Rotation = ROTACIJA_OBJEKTA
                Dim brInsJig As Class_jig = New Class_jig(brIns)
                Dim promptResult = doc.Editor.Drag(brInsJig)
                'if there is a positio we save the BlockReference
                If identifikator = 1 Then

                    Dim rat As RegAppTable
                    rat = CType(tr.GetObject(db.RegAppTableId, OpenMode.ForRead), RegAppTable)
                    'open RegAppTable for write if the regapp haven't yet
                    'been registered
                    If Not rat.Has("VcadShema") Then
                        rat.UpgradeOpen()
                        Dim ratr As New RegAppTableRecord()
                        ratr.Name = "VcadShema"
                        rat.Add(ratr)
                        tr.AddNewlyCreatedDBObject(ratr, True)
                    End If
                    ' Add an Xdata
                    Dim rb As ResultBuffer
                    ' Same 11-entry xdata layout as in PE_LUK_45, so references from both routines
                    ' carry identical fields.
                    Dim values(10) As TypedValue
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "VcadShema"), 0)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, IME_OBJEKTA), 1)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, PROFIL_OBJEKTA), 2)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, RADNI_TLAK), 3)

                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 4)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 5)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 6)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 7)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 8)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 9)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 10)

                    rb = New ResultBuffer(values)
                    brIns.XData = rb
                    ' Z is flattened to 0 while the dragged X and Y are kept.
                    brIns.Position = New Point3d(brIns.Position.X, brIns.Position.Y, 0)
                    ' set the new block reference properties
                    brIns.SetDatabaseDefaults(db)

                    brIns.Layer = IME_LEJERA
                    ' add the block reference to the modelspace
                    Dim ms As BlockTableRecord

                    ms = tr.GetObject(btl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                    ' Add the new object to the model space
                    ms.AppendEntity(brIns)
                    tr.AddNewlyCreatedDBObject(brIns, True)

                    ' Save the new objects to the database
                    tr.Commit()
                    rat.Dispose()
                    tr.Dispose()
                Else
                    ' Dropping the unsaved reference; the block definition built in this call is
                    ' rolled back with the uncommitted transaction.
                    brIns.Dispose()
                End If
            Else
                Dim ms As BlockTableRecord

                ' Reached when either routine already created the name, so the geometry drawn here
                ' is whatever that earlier call produced.
                Dim blockName = "Vcad" + NAREDBA + IME_LEJERA
                Dim blockId As ObjectId
                blockId = btl.Item(blockName)
                ' Create a block reference pointing to block definition block.
                ' Insert block reference in current space

                Dim BlockDefinicija As New BlockReference(ptOrigin, blockId)
                ' Reset before the drag, as in every branch.
                identifikator = 0
                BlockDefinicija.Rotation = ROTACIJA_OBJEKTA
                Dim BlockJig As Class_jig = New Class_jig(BlockDefinicija)
                Dim PromptVar = doc.Editor.Drag(BlockJig)

                If identifikator = 1 Then

                    Dim rat As RegAppTable
                    rat = CType(tr.GetObject(db.RegAppTableId, OpenMode.ForRead), RegAppTable)
                    'open RegAppTable for write if the regapp haven't yet
                    'been registered
                    If Not rat.Has("VcadShema") Then
                        rat.UpgradeOpen()
                        Dim ratr As New RegAppTableRecord()
                        ratr.Name = "VcadShema"
                        rat.Add(ratr)
                        tr.AddNewlyCreatedDBObject(ratr, True)
                    End If
                    ' Add an Xdata
                    Dim rb As ResultBuffer
                    Dim values(10) As TypedValue
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "VcadShema"), 0)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, IME_OBJEKTA), 1)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, PROFIL_OBJEKTA), 2)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, RADNI_TLAK), 3)

                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 4)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 5)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 6)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 7)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 8)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 9)
                    values.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 10)

                    rb = New ResultBuffer(values)
                    BlockDefinicija.XData = rb
                    ' Same Z flattening as the other branches.
                    BlockDefinicija.Position = New Point3d(BlockDefinicija.Position.X, BlockDefinicija.Position.Y, 0)
                    ' set the new block reference properties
                    BlockDefinicija.SetDatabaseDefaults(db)

                    BlockDefinicija.Layer = IME_LEJERA
                    'add the block reference to the model space

                    ms = tr.GetObject(btl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                    ' Add the new object to the model space
                    ms.AppendEntity(BlockDefinicija)
                    tr.AddNewlyCreatedDBObject(BlockDefinicija, True)

                    ' Save the new objects to the database
                    tr.Commit()
                    rat.Dispose()
                    tr.Dispose()

                Else
                    ' Declined drag: the unsaved reference is disposed and the drawing stays
                    ' unchanged.
                    BlockDefinicija.Dispose()
                End If
            End If
        End Using
    End Sub
End Module
