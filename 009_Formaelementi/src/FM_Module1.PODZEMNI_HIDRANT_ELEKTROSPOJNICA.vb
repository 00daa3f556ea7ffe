' Inserts one block reference per call into model space of the active drawing, for two symbols
' built the same way: PODZEMNI_HIDRANT draws two concentric circles and ELEKTROSPOJNICA two short
' lines. Each command names its block "Vcad" & NAREDBA & IME_LEJERA and creates that definition
' only if it is missing. It then drags a reference rotated by ROTACIJA_OBJEKTA through Class_jig
' with Editor.Drag. The module-level identifikator is reset to 0 before the drag, and the insert
' goes ahead only when it reads 1 afterwards. On acceptance the reference gets "VcadShema"
' extended data carrying IME_OBJEKTA, PROFIL_OBJEKTA and RADNI_TLAK, is put on layer IME_LEJERA,
' and one commit stores the definition, the application record and the reference together.
Imports Teigha.Runtime
Imports Bricscad

Partial Module FM_Module1


    Public Sub PODZEMNI_HIDRANT()
        ' Works on whichever drawing is active when the command runs; its Database holds the block
        ' table, and its Editor runs the drag below.
        Dim doc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db As Teigha.DatabaseServices.Database
        db = doc.Database
        ' The origin is both the base point of the block definition and the starting position of
        ' the reference, so the geometry drawn around it is centred on the point the user places.
        Dim basePt As Teigha.Geometry.Point3d = New Teigha.Geometry.Point3d(0, 0, 0)
        ' One transaction covers creating the definition, the drag and the insertion. If it ends
        ' without Commit, disposal at End Using aborts it and nothing from this call remains in
        ' the drawing.
        Using lock As Teigha.DatabaseServices.Transaction = db.TransactionManager.StartTransaction
            Dim acBlkTbl As Teigha.DatabaseServices.BlockTable
            ' Opened for read; it is upgraded only in the branch that has to add a definition.
            acBlkTbl = lock.GetObject(db.BlockTableId, Teigha.DatabaseServices.OpenMode.ForRead)
            ' The name depends only on NAREDBA and IME_LEJERA, so an existing definition with that
            ' name is reused as is. ELEKTROSPOJNICA run with the same two values would therefore
            ' place these circles, and this command would place its lines if that one ran first.
            If Not acBlkTbl.Has("Vcad" & NAREDBA & IME_LEJERA) Then
                Dim tr As Teigha.DatabaseServices.BlockTableRecord
                ' Add needs the table open for write, so it is upgraded here and not on the reuse
                ' path.
                acBlkTbl.UpgradeOpen()
                tr = New Teigha.DatabaseServices.BlockTableRecord()
                tr.Name = "Vcad" & NAREDBA & IME_LEJERA
                ' References to this definition cannot be exploded into loose circles.
                tr.Explodable = False
                acBlkTbl.Add(tr)
                ' Registers the new record with the transaction, so it is written on commit and
                ' dropped on abort.
                lock.AddNewlyCreatedDBObject(tr, True)
                'definicija bloka  
                Dim entCir As Teigha.DatabaseServices.Circle
                entCir = New Teigha.DatabaseServices.Circle
                entCir.SetDatabaseDefaults(db)
                ' Both circles share the origin as centre. Radius 0.3 gives an outer ring 0.6
                ' across and radius 0.1 an inner ring 0.2 across; SetDatabaseDefaults leaves both
                ' on the current layer, not IME_LEJERA.
                entCir.Center = basePt
                entCir.Radius = 0.3
                tr.AppendEntity(entCir)
                lock.AddNewlyCreatedDBObject(entCir, True)

                Dim entCir1 As Teigha.DatabaseServices.Circle
                entCir1 = New Teigha.DatabaseServices.Circle
                entCir1.SetDatabaseDefaults(db)
                entCir1.Center = basePt
                entCir1.Radius = 0.1
                tr.AppendEntity(entCir1)
                lock.AddNewlyCreatedDBObject(entCir1, True)

                ' Looks the record up by the name just assigned, which resolves now that Add has
                ' run.
                Dim btr As Teigha.DatabaseServices.ObjectId = acBlkTbl(tr.Name)
                Dim objBlref As Teigha.DatabaseServices.BlockReference = _
                    New Teigha.DatabaseServices.BlockReference(basePt, btr)
                ' Reset before every drag, so a 1 left over from an earlier command cannot count
                ' as acceptance of this one.
                identifikator = 0
                ' Rotation is applied before the drag, so the jig shows and places the symbol
                ' already rotated.
                objBlref.Rotation = ROTACIJA_OBJEKTA
                Dim movejig As Class_jig = New Class_jig(objBlref)
                Dim edit As Bricscad.EditorInput.Editor = doc.Editor
                ' The reference is not yet in any block table record while the drag runs; it joins
                ' the database only on the accepted path below.
                edit.Drag(movejig)
                If identifikator = 1 Then
                    Dim acRegAppTbl As Teigha.DatabaseServices.RegAppTable
                    acRegAppTbl = lock.GetObject(db.RegAppTableId, _
                                                    Teigha.DatabaseServices.OpenMode.ForRead)
                    ' Extended data that names an application can only be assigned once that name
                    ' exists in the RegAppTable. It is registered here on first use and found
                    ' as-is on later calls.
                    If Not acRegAppTbl.Has("VcadShema") Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRec As Teigha.DatabaseServices.RegAppTableRecord
                        acRegAppTblRec = New Teigha.DatabaseServices.RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"
                        acRegAppTbl.Add(acRegAppTblRec)
                        lock.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If
                    Dim rb As Teigha.DatabaseServices.TypedValue()
                    ' An upper bound of 10 gives 11 slots, indices 0 to 10. Slot 0 is the
                    ' application name, slots 1 to 3 hold the three module values, and slots 4 to
                    ' 10 hold seven fixed "0" strings.
                    rb = New Teigha.DatabaseServices.TypedValue(10) {}
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataRegAppName, _
                     "VcadShema"), 0)
                    ' IME_OBJEKTA, PROFIL_OBJEKTA and RADNI_TLAK are written as ASCII strings in
                    ' this order. All four insert paths in this file use the same order, so every
                    ' symbol placed here has the same layout.
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    IME_OBJEKTA), 1)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    PROFIL_OBJEKTA), 2)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    RADNI_TLAK), 3)
                    ' Slots 4 to 10 are always "0" for these symbols, which keeps the record at 11
                    ' entries.
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    "0"), 4)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    "0"), 5)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    "0"), 6)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                        "0"), 7)
                    rb.SetValue( _
                        New Teigha.DatabaseServices.TypedValue( _
                        Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                        "0"), 8)
                    rb.SetValue( _
                        New Teigha.DatabaseServices.TypedValue( _
                        Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                        "0"), 9)
                    rb.SetValue( _
                        New Teigha.DatabaseServices.TypedValue( _
                        Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                        "0"), 10)
                    Dim rbList As Teigha.DatabaseServices.ResultBuffer
                    ' The buffer takes the array in slot order. Assigning it to XData attaches it
                    ' to the reference before the reference is added to the database.
                    rbList = New Teigha.DatabaseServices.ResultBuffer(rb)
                    objBlref.XData = rbList
                    ' The X and Y from the drag are kept, but Z is forced to 0. For example, a
                    ' drop at (12.5, 4, 3) becomes (12.5, 4, 0).
                    objBlref.Position = New Teigha.Geometry.Point3d(objBlref.Position.X, objBlref.Position.Y, 0)
                    ' SetDatabaseDefaults resets properties such as the layer to the drawing's
                    ' current defaults. The layer must therefore be set after it, as the next line
                    ' does; swapping the two would leave the reference on the current layer.
                    objBlref.SetDatabaseDefaults(db)
                    objBlref.Layer = IME_LEJERA
                    Dim btr1 As Teigha.DatabaseServices.BlockTableRecord
                    ' Model space is opened for write only after acceptance, so a cancelled drag
                    ' never touches it.
                    btr1 = lock.GetObject(acBlkTbl(Teigha.DatabaseServices.BlockTableRecord.ModelSpace), _
                                        Teigha.DatabaseServices.OpenMode.ForWrite)
                    btr1.AppendEntity(objBlref)
                    ' Position, rotation, layer and extended data are all set before the reference
                    ' joins the database, so the committed object carries them from the start.
                    lock.AddNewlyCreatedDBObject(objBlref, True)
                    ' Commit stores the new definition, any new application record and the
                    ' reference in one step. The disposals that follow come after it and do not
                    ' undo it.
                    lock.Commit()
                    acRegAppTbl.Dispose()
                    lock.Dispose()
                Else
                    ' The reference was never added to the database, so it is disposed here by
                    ' hand. The transaction stays uncommitted, so the definition created earlier
                    ' in this call is discarded as well.
                    objBlref.Dispose()
                End If
            Else
                ' The definition already exists, so its geometry is not redrawn. Changes to the
                ' circle code above affect only names not yet in the block table.
                Dim strDepName As String
                strDepName = "Vcad" & NAREDBA & IME_LEJERA
                Dim btrId As Teigha.DatabaseServices.ObjectId = acBlkTbl(strDepName)
                Dim objBlref As Teigha.DatabaseServices.BlockReference = _
                    New Teigha.DatabaseServices.BlockReference(basePt, btrId)
                ' Same acceptance rule as the creation branch: reset, drag, then insert only when
                ' the value is 1.
                identifikator = 0
                objBlref.Rotation = ROTACIJA_OBJEKTA
                Dim movejig As Class_jig = New Class_jig(objBlref)
                Dim edit As Bricscad.EditorInput.Editor = doc.Editor
                ' Nothing has been written yet on this path, so a cancelled drag leaves the
                ' drawing exactly as it was.
                edit.Drag(movejig)
                If identifikator = 1 Then
                    Dim acRegAppTbl As Teigha.DatabaseServices.RegAppTable
                    acRegAppTbl = lock.GetObject(db.RegAppTableId, _
                                                    Teigha.DatabaseServices.OpenMode.ForRead)
                    ' Skipped when an earlier call already registered the application name.
                    If Not acRegAppTbl.Has("VcadShema") Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRec As Teigha.DatabaseServices.RegAppTableRecord
                        acRegAppTblRec = New Teigha.DatabaseServices.RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"
                        acRegAppTbl.Add(acRegAppTblRec)
                        lock.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If
                    Dim rb As Teigha.DatabaseServices.TypedValue()
                    ' Same 11-slot layout as the creation branch, so references placed from an
                    ' existing definition carry identical data.
                    rb = New Teigha.DatabaseServices.TypedValue(10) {}
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataRegAppName, _
                     "VcadShema"), 0)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    IME_OBJEKTA), 1)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    PROFIL_OBJEKTA), 2)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    RADNI_TLAK), 3)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    "0"), 4)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    "0"), 5)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    "0"), 6)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                        Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                        "0"), 7)
                    rb.SetValue( _
                        New Teigha.DatabaseServices.TypedValue( _
                        Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                         "0"), 8)
                    rb.SetValue( _
                        New Teigha.DatabaseServices.TypedValue( _
                        Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                             "0"), 9)
                    rb.SetValue( _
                        New Teigha.DatabaseServices.TypedValue( _
                        Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                        "0"), 10)
                    Dim rbList As Teigha.DatabaseServices.ResultBuffer
                    rbList = New Teigha.DatabaseServices.ResultBuffer(rb)
                    objBlref.XData = rbList
                    ' Same flattening to Z = 0 as the creation branch, followed by the same
                    ' defaults-then-layer order.
                    objBlref.Position = New Teigha.Geometry.Point3d(objBlref.Position.X, objBlref.Position.Y, 0)
                    objBlref.SetDatabaseDefaults(db)
                    objBlref.Layer = IME_LEJERA
                    Dim btr1 As Teigha.DatabaseServices.BlockTableRecord
                    btr1 = lock.GetObject(acBlkTbl(Teigha.DatabaseServices.BlockTableRecord.ModelSpace), _
                                          Teigha.DatabaseServices.OpenMode.ForWrite)
                    btr1.AppendEntity(objBlref)
                    lock.AddNewlyCreatedDBObject(objBlref, True)
                    ' On this path, commit stores only the reference and at most a new application
                    ' record, since no definition was made.
                    lock.Commit()
                    acRegAppTbl.Dispose()
                    lock.Dispose()
                Else
                    ' Cancelling disposes the unplaced reference, and the transaction aborts at
                    ' End Using with nothing to roll back except an unused read.
                    objBlref.Dispose()
                End If

            End If
        End Using
    End Sub

    'ELEKTROSPOJNICA
    Public Sub ELEKTROSPOJNICA()
        ' Same active-document, single-transaction and naming pattern as PODZEMNI_HIDRANT; only
        ' the geometry of a newly created definition differs.
        Dim doc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db As Teigha.DatabaseServices.Database
        db = doc.Database
        Dim basePt As Teigha.Geometry.Point3d = New Teigha.Geometry.Point3d(0, 0, 0)
        Using lock As Teigha.DatabaseServices.Transaction = db.TransactionManager.StartTransaction
            Dim acBlkTbl As Teigha.DatabaseServices.BlockTable
            acBlkTbl = lock.GetObject(db.BlockTableId, Teigha.DatabaseServices.OpenMode.ForRead)
            ' Uses the naming rule shared with PODZEMNI_HIDRANT, so whichever command first
            ' creates a given name fixes its geometry for both.
            If Not acBlkTbl.Has("Vcad" & NAREDBA & IME_LEJERA) Then
                Dim tr As Teigha.DatabaseServices.BlockTableRecord
                acBlkTbl.UpgradeOpen()
                tr = New Teigha.DatabaseServices.BlockTableRecord()
                tr.Name = "Vcad" & NAREDBA & IME_LEJERA
                tr.Explodable = False
                acBlkTbl.Add(tr)
                lock.AddNewlyCreatedDBObject(tr, True)
                'definicija bloka
                Dim pt1 As Teigha.Geometry.Point3d = PolarPoint(basePt, KUT0, 0.15)
                Dim pt2 As Teigha.Geometry.Point3d = PolarPoint(basePt, KUT180, 0.15)
                Dim pt3 As Teigha.Geometry.Point3d = PolarPoint(pt1, KUT90, 0.05)
                Dim pt7 As Teigha.Geometry.Point3d = PolarPoint(pt1, KUT270, 0.05)
                Dim pt4 As Teigha.Geometry.Point3d = PolarPoint(pt2, KUT90, 0.05)
                Dim pt8 As Teigha.Geometry.Point3d = PolarPoint(pt2, KUT270, 0.05)
                Dim entLin1 As Teigha.DatabaseServices.Line = New Teigha.DatabaseServices.Line(pt3, pt4)
                entLin1.SetDatabaseDefaults(db)
                ' Unlike the hydrant circles, these lines are put on IME_LEJERA after
                ' SetDatabaseDefaults, so the layer assignment is the one that sticks.
                entLin1.Layer = IME_LEJERA
                tr.AppendEntity(entLin1)
                lock.AddNewlyCreatedDBObject(entLin1, True)
                ' The variable is reused for the second line. The first line is already appended
                ' and owned by the transaction, so rebinding the variable does not drop it.
                entLin1 = New Teigha.DatabaseServices.Line(pt7, pt8)
                entLin1.SetDatabaseDefaults(db)
                entLin1.Layer = IME_LEJERA
                tr.AppendEntity(entLin1)
                lock.AddNewlyCreatedDBObject(entLin1, True)

                ' Resolves the id by the freshly added name, as in PODZEMNI_HIDRANT.
                Dim btr As Teigha.DatabaseServices.ObjectId = acBlkTbl(tr.Name)
                Dim objBlref As Teigha.DatabaseServices.BlockReference = _
                    New Teigha.DatabaseServices.BlockReference(basePt, btr)
                ' Reset before the drag so that only this drag's outcome decides whether anything
                ' is inserted.
                identifikator = 0
                objBlref.Rotation = ROTACIJA_OBJEKTA
                Dim movejig As Class_jig = New Class_jig(objBlref)
                Dim edit As Bricscad.EditorInput.Editor = doc.Editor
                ' The reference is still outside the database while it is dragged; the code below
                ' checks the result only through identifikator.
                edit.Drag(movejig)
                If identifikator = 1 Then
                    Dim acRegAppTbl As Teigha.DatabaseServices.RegAppTable
                    acRegAppTbl = lock.GetObject(db.RegAppTableId, _
                                                    Teigha.DatabaseServices.OpenMode.ForRead)
                    ' The application name must exist before the extended data is assigned, so it
                    ' is added on first use.
                    If Not acRegAppTbl.Has("VcadShema") Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRec As Teigha.DatabaseServices.RegAppTableRecord
                        acRegAppTblRec = New Teigha.DatabaseServices.RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"
                        acRegAppTbl.Add(acRegAppTblRec)
                        lock.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If
                    Dim rb As Teigha.DatabaseServices.TypedValue()
                    ' Eleven slots again, indices 0 to 10, in the same order as the hydrant
                    ' command.
                    rb = New Teigha.DatabaseServices.TypedValue(10) {}
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataRegAppName, _
                     "VcadShema"), 0)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    IME_OBJEKTA), 1)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    PROFIL_OBJEKTA), 2)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    RADNI_TLAK), 3)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    "0"), 4)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    "0"), 5)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    "0"), 6)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                        Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                        "0"), 7)
                    rb.SetValue( _
                        New Teigha.DatabaseServices.TypedValue( _
                        Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                        "0"), 8)
                    rb.SetValue( _
                        New Teigha.DatabaseServices.TypedValue( _
                        Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                        "0"), 9)
                    rb.SetValue( _
                        New Teigha.DatabaseServices.TypedValue( _
                        Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                        "0"), 10)
                    Dim rbList As Teigha.DatabaseServices.ResultBuffer
                    rbList = New Teigha.DatabaseServices.ResultBuffer(rb)
                    ' The extended data is attached while the reference is still outside the
                    ' database.
                    objBlref.XData = rbList
                    ' Z is dropped to 0 whatever the jig left there, keeping X and Y.
                    objBlref.Position = New Teigha.Geometry.Point3d(objBlref.Position.X, objBlref.Position.Y, 0)
                    objBlref.SetDatabaseDefaults(db)
                    ' Must follow SetDatabaseDefaults, which would otherwise put the reference
                    ' back on the current layer.
                    objBlref.Layer = IME_LEJERA
                    Dim btr1 As Teigha.DatabaseServices.BlockTableRecord
                    btr1 = lock.GetObject(acBlkTbl(Teigha.DatabaseServices.BlockTableRecord.ModelSpace), _
                                        Teigha.DatabaseServices.OpenMode.ForWrite)
                    btr1.AppendEntity(objBlref)
                    lock.AddNewlyCreatedDBObject(objBlref, True)
                    ' One commit keeps the new line definition, the application record and the
                    ' placed reference together.
                    lock.Commit()
                    acRegAppTbl.Dispose()
                    lock.Dispose()
                Else
                    ' The unplaced reference is disposed by hand. The uncommitted transaction also
                    ' throws away the line definition created above, so the next call builds it
                    ' again.
                    objBlref.Dispose()
                End If
            Else
                Dim strDepName As String
                strDepName = "Vcad" & NAREDBA & IME_LEJERA
                ' Reuses the existing definition by name, whatever geometry it was first created
                ' with.
                Dim btrId As Teigha.DatabaseServices.ObjectId = acBlkTbl(strDepName)
                Dim objBlref As Teigha.DatabaseServices.BlockReference = _
                    New Teigha.DatabaseServices.BlockReference(basePt, btrId)
                ' Same reset-then-check rule as the creation branch.
                identifikator = 0
                objBlref.Rotation = ROTACIJA_OBJEKTA
                Dim movejig As Class_jig = New Class_jig(objBlref)
                Dim edit As Bricscad.EditorInput.Editor = doc.Editor
                edit.Drag(movejig)
                If identifikator = 1 Then
                    Dim acRegAppTbl As Teigha.DatabaseServices.RegAppTable
                    acRegAppTbl = lock.GetObject(db.RegAppTableId, _
                                                    Teigha.DatabaseServices.OpenMode.ForRead)
                    ' Registration is skipped when the name is already present.
                    If Not acRegAppTbl.Has("VcadShema") Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRec As Teigha.DatabaseServices.RegAppTableRecord
                        acRegAppTblRec = New Teigha.DatabaseServices.RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"
                        acRegAppTbl.Add(acRegAppTblRec)
                        lock.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If
                    Dim rb As Teigha.DatabaseServices.TypedValue()
                    rb = New Teigha.DatabaseServices.TypedValue(10) {}
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataRegAppName, _
                     "VcadShema"), 0)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    IME_OBJEKTA), 1)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    PROFIL_OBJEKTA), 2)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    RADNI_TLAK), 3)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    "0"), 4)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    "0"), 5)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                    Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                    "0"), 6)
                    rb.SetValue( _
                    New Teigha.DatabaseServices.TypedValue( _
                        Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                        "0"), 7)
                    rb.SetValue( _
                        New Teigha.DatabaseServices.TypedValue( _
                        Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                        "0"), 8)
                    rb.SetValue( _
                        New Teigha.DatabaseServices.TypedValue( _
                        Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                        "0"), 9)
                    rb.SetValue( _
                        New Teigha.DatabaseServices.TypedValue( _
                        Teigha.DatabaseServices.DxfCode.ExtendedDataAsciiString, _
                        "0"), 10)
                    Dim rbList As Teigha.DatabaseServices.ResultBuffer
                    rbList = New Teigha.DatabaseServices.ResultBuffer(rb)
                    objBlref.XData = rbList
                    ' Flattened to Z = 0 before defaults are applied and the layer is set.
                    objBlref.Position = New Teigha.Geometry.Point3d(objBlref.Position.X, objBlref.Position.Y, 0)
                    objBlref.SetDatabaseDefaults(db)
                    objBlref.Layer = IME_LEJERA
                    Dim btr1 As Teigha.DatabaseServices.BlockTableRecord
                    btr1 = lock.GetObject(acBlkTbl(Teigha.DatabaseServices.BlockTableRecord.ModelSpace), _
                                          Teigha.DatabaseServices.OpenMode.ForWrite)
                    btr1.AppendEntity(objBlref)
                    lock.AddNewlyCreatedDBObject(objBlref, True)
                    ' Commit here adds only the reference and possibly the application record.
                    lock.Commit()
                    acRegAppTbl.Dispose()
                    lock.Dispose()

                Else
                    ' A cancelled drag on this path leaves the drawing unchanged.
                    objBlref.Dispose()
                End If

            End If
        End Using

    End Sub
End Module
