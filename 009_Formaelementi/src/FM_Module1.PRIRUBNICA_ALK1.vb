Imports System.Math

Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.Runtime
Imports _ApplicationServices = Bricscad.ApplicationServices
Imports _EditorInput = Bricscad.EditorInput
Imports _Runtime = Bricscad.Runtime

Partial Module FM_Module1
    ''' <summary>
    ''' Inserts a one-line symbol block. It creates the block definition on first use, lets the user
    ''' place a reference with the jig, then tags it with XData and saves it in model space.
    ''' </summary>
    Public Sub PRIRUBNICA()
        Dim acDoc As _ApplicationServices.Document = _ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim bt As Teigha.DatabaseServices.BlockTable
        Dim btr As Teigha.DatabaseServices.BlockTableRecord
        Dim jig As Class_jig
        Dim acBlkRef As BlockReference
        Dim acDocEd As _EditorInput.Editor
        Dim btrId As ObjectId
        Dim lnEnt As Line
        Dim acPt3d As New Point3d(0, 0, 0)
        Using acTrans As Teigha.DatabaseServices.Transaction = acCurDb.TransactionManager.StartTransaction()
            bt = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
            'ako ne postoji blok kreiraj ga

            If Not bt.Has("Vcad" & NAREDBA & IME_LEJERA) Then

                ' The table is opened for read and upgraded only here, when a record must be
                ' added.
                bt.UpgradeOpen()
                btr = New BlockTableRecord()
                ' One definition exists per NAREDBA and IME_LEJERA pair. Once it exists, the Else
                ' branch reuses it unchanged, so geometry changed here does not reach drawings
                ' that already hold the block.
                btr.Name = "Vcad" & NAREDBA & IME_LEJERA
                btr.Explodable = False
                bt.Add(btr)
                ' The new definition is in the same transaction as the placement, so if no commit
                ' follows, the definition is discarded too.
                acTrans.AddNewlyCreatedDBObject(btr, True)

                ' Both ends lie 0.24 from the block origin, so the insertion point is 0.24 from
                ' each end of the line.
                Dim p1 As Point3d = PolarPoint(acPt3d, KUT90, 0.24)
                Dim p2 As Point3d = PolarPoint(acPt3d, KUT270, 0.24)
                ' Create koordinatni Line vezan za blok
                lnEnt = New Line(p2, p1)
                ' SetDatabaseDefaults gives the current layer, so the Layer assignment must stay
                ' after it. IME_LEJERA must name an existing layer.
                lnEnt.SetDatabaseDefaults(acCurDb)
                lnEnt.Layer = IME_LEJERA
                btr.AppendEntity(lnEnt)
                acTrans.AddNewlyCreatedDBObject(lnEnt, True)

                ' Get the Id of the new block
                btrId = bt.Item(btr.Name)

                ' Create new block reference for jig preview
                acBlkRef = New BlockReference(acPt3d, btrId)
                ' Reset so that a 1 left over from an earlier call cannot cause a save; only a
                ' value set during this Drag counts.
                identifikator = 0
                ' Rotation is set before the jig so the preview already shows it.
                acBlkRef.Rotation = ROTACIJA_OBJEKTA
                '=================================JIG===================================
                ' Start the jig

                ' Get the current document editor
                jig = New Class_jig(acBlkRef)
                acDocEd = acDoc.Editor
                acDocEd.Drag(jig)
                '============================================================
                If identifikator = 1 Then
                    Dim regTable As RegAppTable

                    regTable = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)

                    ' Check to see if the RegApp is already in the table --
                    ' if not, add it and add the new XData to this new object

                    If Not regTable.Has("VcadShema") Then
                        ' Register the application name for our XData
                        ' (needs to be done before attaching XData to an object)

                        regTable.UpgradeOpen()
                        Dim ti As RegAppTableRecord = New RegAppTableRecord()
                        ti.Name = "VcadShema"
                        regTable.Add(ti)
                        acTrans.AddNewlyCreatedDBObject(ti, True)
                    End If

                    ' Eleven slots, 0 to 10. The 1001 application name must come first, then
                    ' strings in fixed order: 1 name, 2 profile, 3 working pressure, 4 to 10 set
                    ' to "0". The meaning of each string comes only from its position, so keep the
                    ' order.
                    Dim rbb(10) As TypedValue
                    ' Add the XData to the block reference
                    rbb.SetValue(New TypedValue(1001, "VcadShema"), 0)

                    rbb.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    rbb.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    rbb.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    rbb.SetValue(New TypedValue(1000, "0"), 4)
                    rbb.SetValue(New TypedValue(1000, "0"), 5)
                    rbb.SetValue(New TypedValue(1000, "0"), 6)
                    rbb.SetValue(New TypedValue(1000, "0"), 7)
                    rbb.SetValue(New TypedValue(1000, "0"), 8)
                    rbb.SetValue(New TypedValue(1000, "0"), 9)
                    rbb.SetValue(New TypedValue(1000, "0"), 10)

                    Dim rbCircle As New ResultBuffer(rbb)
                    acBlkRef.XData = rbCircle

                    Dim blockBtr As ObjectId = bt.Item(BlockTableRecord.ModelSpace)

                    ' Add the new object to the block table record and the transaction

                    acBlkRef.Position = New Point3d(acBlkRef.Position.X, acBlkRef.Position.Y, 0)
                    ' Defaults must come before the layer assignment, or IME_LEJERA would be
                    ' replaced by the current layer. Z was forced to 0 above, so the symbol lies
                    ' in the XY plane whatever Z the position had.
                    acBlkRef.SetDatabaseDefaults(acCurDb)
                    acBlkRef.Layer = IME_LEJERA
                    Dim btr1 As BlockTableRecord = acTrans.GetObject(blockBtr, OpenMode.ForWrite)
                    btr1.AppendEntity(acBlkRef)
                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)
                    ' Only this commit keeps the reference, the XData application record and, on
                    ' first use, the block definition. Without it, disposing the transaction rolls
                    ' them all back.
                    acTrans.Commit()
                    regTable.Dispose()
                    acTrans.Dispose()
                Else
                    acBlkRef.Dispose()
                End If
            Else
                Dim xx As String
                xx = "Vcad" & NAREDBA & IME_LEJERA

                ' Get the Id of the block we want to insert
                btrId = bt.Item(xx)

                ' Create new block reference for jig preview

                acBlkRef = New BlockReference(acPt3d, btrId)
                ' Reset so that only a value set during this Drag can cause a save.
                identifikator = 0
                acBlkRef.Rotation = ROTACIJA_OBJEKTA
                '=================================JIG===================================
                ' Start the jig

                ' Get the current document editor
                jig = New Class_jig(acBlkRef)
                acDocEd = acDoc.Editor
                acDocEd.Drag(jig)

                '============================================================
                If identifikator = 1 Then
                    Dim regTable As RegAppTable
                    regTable = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                    ' Check to see if the RegApp is already in the table --
                    ' if not, add it and add the new XData to this new object
                    If Not regTable.Has("VcadShema") Then
                        ' Register the application name for our XData
                        ' (needs to be done before attaching XData to an object)
                        regTable.UpgradeOpen()
                        Dim ti As RegAppTableRecord = New RegAppTableRecord()
                        ti.Name = "VcadShema"
                        regTable.Add(ti)
                        acTrans.AddNewlyCreatedDBObject(ti, True)
                    End If

                    ' Same XData layout as the first branch; keep both in step.
                    Dim rbb(10) As TypedValue
                    ' Add the XData to the block reference
                    rbb.SetValue(New TypedValue(1001, "VcadShema"), 0)

                    rbb.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    rbb.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    rbb.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    rbb.SetValue(New TypedValue(1000, "0"), 4)
                    rbb.SetValue(New TypedValue(1000, "0"), 5)
                    rbb.SetValue(New TypedValue(1000, "0"), 6)
                    rbb.SetValue(New TypedValue(1000, "0"), 7)
                    rbb.SetValue(New TypedValue(1000, "0"), 8)
                    rbb.SetValue(New TypedValue(1000, "0"), 9)
                    rbb.SetValue(New TypedValue(1000, "0"), 10)
                    Dim rbCircle As New ResultBuffer(rbb)
                    acBlkRef.XData = rbCircle

                    ' Add the new object to the block table record and the transaction
                    acBlkRef.Position = New Point3d(acBlkRef.Position.X, acBlkRef.Position.Y, 0)
                    acBlkRef.SetDatabaseDefaults(acCurDb)
                    acBlkRef.Layer = IME_LEJERA
                    btr = acTrans.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    btr.AppendEntity(acBlkRef)
                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)
                    ' Commit happens only when identifikator is 1; otherwise the Using block rolls
                    ' back the transaction.
                    acTrans.Commit()

                    regTable.Dispose()
                    acTrans.Dispose()
                Else
                    acBlkRef.Dispose()
                End If
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Same flow as PRIRUBNICA but with a five-line symbol. It uses the same block name pattern, so
    ''' if NAREDBA and IME_LEJERA match a pair already used by PRIRUBNICA, that block is reused
    ''' instead of this one.
    ''' </summary>
    Public Sub ALK1()
        Dim acDoc As _ApplicationServices.Document = _ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim bt As Teigha.DatabaseServices.BlockTable
        Dim btr As Teigha.DatabaseServices.BlockTableRecord
        Dim jig As Class_jig
        Dim acBlkRef As BlockReference
        Dim acDocEd As _EditorInput.Editor
        Dim btrId As ObjectId
        Dim lnEnt As Line
        Dim acPt3d As New Point3d(0, 0, 0)
        Using acTrans As Teigha.DatabaseServices.Transaction = acCurDb.TransactionManager.StartTransaction()
            bt = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
            'ako ne postoji blok kreiraj ga

            If Not bt.Has("Vcad" & NAREDBA & IME_LEJERA) Then

                bt.UpgradeOpen()
                btr = New BlockTableRecord()
                btr.Name = "Vcad" & NAREDBA & IME_LEJERA
                btr.Explodable = False
                bt.Add(btr)
                acTrans.AddNewlyCreatedDBObject(btr, True)

                '======================TEGE KOORDINATE=========================================================
                Dim p1 As Point3d = PolarPoint(acPt3d, KUT180, 0.3)
                ' p2 through p7 are all measured from p1, which is 0.3 from the origin along
                ' KUT180.
                Dim p2 As Point3d = PolarPoint(p1, KUT270, 0.1)
                Dim p3 As Point3d = PolarPoint(p1, KUT270, 0.24)
                Dim p4 As Point3d = PolarPoint(p1, KUT90, 0.1)

                Dim p5 As Point3d = PolarPoint(p1, KUT90, 0.24)
                Dim p6 As Point3d = PolarPoint(p1, KUT270, 0.15)
                Dim p7 As Point3d = PolarPoint(p1, KUT90, 0.15)
                Dim centar As Point3d = PolarPoint(acPt3d, KUT0, 0.3)

                ' The line from p2 reaches 0.6 along KUT0 and the line from p4 reaches 0.4, so the
                ' two lines differ in length.
                Dim p8 As Point3d = PolarPoint(p2, KUT0, 0.6)
                Dim p9 As Point3d = PolarPoint(centar, KUT270, 0.24)
                Dim p10 As Point3d = PolarPoint(p4, KUT0, 0.4)
                Dim p11 As Point3d = PolarPoint(centar, KUT90, 0.24)

                ' p12 and p13 start from p6 and p7 and reach 0.65 and 0.35 along KUT0.
                Dim p12 As Point3d = PolarPoint(p6, KUT0, 0.65)
                Dim p13 As Point3d = PolarPoint(p7, KUT0, 0.35)

                '===================================================================================
                ' Create koordinatni Line vezan za blok
                lnEnt = New Line(p12, p13)
                lnEnt.SetDatabaseDefaults(acCurDb)
                lnEnt.Layer = IME_LEJERA
                btr.AppendEntity(lnEnt)
                acTrans.AddNewlyCreatedDBObject(lnEnt, True)
                '-----------------------------------------------------------------------------------
                Dim p14 As Point3d = PolarPoint(p6, KUT0, 0.7066)
                Dim p15 As Point3d = PolarPoint(p7, KUT0, 0.4066)
                lnEnt = New Line(p14, p15)
                lnEnt.SetDatabaseDefaults(acCurDb)
                lnEnt.Layer = IME_LEJERA
                btr.AppendEntity(lnEnt)
                acTrans.AddNewlyCreatedDBObject(lnEnt, True)
                '-----------------------------------------------------------------------------------
                lnEnt = New Line(p2, p8)
                lnEnt.SetDatabaseDefaults(acCurDb)
                lnEnt.Layer = IME_LEJERA
                btr.AppendEntity(lnEnt)
                acTrans.AddNewlyCreatedDBObject(lnEnt, True)
                '-----------------------------------------------------------------------------------
                lnEnt = New Line(p4, p10)
                lnEnt.SetDatabaseDefaults(acCurDb)
                lnEnt.Layer = IME_LEJERA
                btr.AppendEntity(lnEnt)
                acTrans.AddNewlyCreatedDBObject(lnEnt, True)
                '-----------------------------------------------------------------------------------
                lnEnt = New Line(p3, p5)
                ' This line joins p3 and p5, each 0.24 from p1, in the KUT270 and KUT90
                ' directions.
                lnEnt.SetDatabaseDefaults(acCurDb)
                lnEnt.Layer = IME_LEJERA
                btr.AppendEntity(lnEnt)
                acTrans.AddNewlyCreatedDBObject(lnEnt, True)

                ' Get the Id of the new block
                btrId = bt.Item(btr.Name)

                ' Create new block reference for jig preview
                acBlkRef = New BlockReference(acPt3d, btrId)
                ' Reset so that a 1 left over from an earlier call cannot cause a save.
                identifikator = 0
                acBlkRef.Rotation = ROTACIJA_OBJEKTA
                '=================================JIG===================================
                ' Start the jig

                ' Get the current document editor
                jig = New Class_jig(acBlkRef)
                acDocEd = acDoc.Editor
                acDocEd.Drag(jig)
                '============================================================
                If identifikator = 1 Then
                    Dim regTable As RegAppTable

                    regTable = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)

                    ' Check to see if the RegApp is already in the table --
                    ' if not, add it and add the new XData to this new object

                    If Not regTable.Has("VcadShema") Then
                        ' Register the application name for our XData
                        ' (needs to be done before attaching XData to an object)

                        regTable.UpgradeOpen()
                        Dim ti As RegAppTableRecord = New RegAppTableRecord()
                        ti.Name = "VcadShema"
                        regTable.Add(ti)
                        acTrans.AddNewlyCreatedDBObject(ti, True)
                    End If

                    Dim rbb(10) As TypedValue
                    ' Add the XData to the block reference
                    rbb.SetValue(New TypedValue(1001, "VcadShema"), 0)

                    rbb.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    rbb.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    rbb.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    rbb.SetValue(New TypedValue(1000, "0"), 4)
                    rbb.SetValue(New TypedValue(1000, "0"), 5)
                    rbb.SetValue(New TypedValue(1000, "0"), 6)
                    rbb.SetValue(New TypedValue(1000, "0"), 7)
                    rbb.SetValue(New TypedValue(1000, "0"), 8)
                    rbb.SetValue(New TypedValue(1000, "0"), 9)
                    rbb.SetValue(New TypedValue(1000, "0"), 10)

                    Dim rbCircle As New ResultBuffer(rbb)
                    acBlkRef.XData = rbCircle

                    Dim blockBtr As ObjectId = bt.Item(BlockTableRecord.ModelSpace)

                    ' Add the new object to the block table record and the transaction

                    acBlkRef.Position = New Point3d(acBlkRef.Position.X, acBlkRef.Position.Y, 0)
                    acBlkRef.SetDatabaseDefaults(acCurDb)
                    acBlkRef.Layer = IME_LEJERA
                    Dim btr1 As BlockTableRecord = acTrans.GetObject(blockBtr, OpenMode.ForWrite)
                    btr1.AppendEntity(acBlkRef)
                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)
                    ' Without this commit, the new block definition and the reference are both
                    ' rolled back.
                    acTrans.Commit()
                    regTable.Dispose()
                    acTrans.Dispose()
                Else
                    acBlkRef.Dispose()
                End If
            Else
                Dim xx As String
                xx = "Vcad" & NAREDBA & IME_LEJERA

                ' Get the Id of the block we want to insert
                btrId = bt.Item(xx)

                ' Create new block reference for jig preview

                acBlkRef = New BlockReference(acPt3d, btrId)
                ' Reset so that only a value set during this Drag can cause a save.
                identifikator = 0
                acBlkRef.Rotation = ROTACIJA_OBJEKTA
                '=================================JIG===================================
                ' Start the jig

                ' Get the current document editor
                jig = New Class_jig(acBlkRef)
                acDocEd = acDoc.Editor
                acDocEd.Drag(jig)

                '============================================================
                If identifikator = 1 Then
                    Dim regTable As RegAppTable
                    regTable = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                    ' Check to see if the RegApp is already in the table --
                    ' if not, add it and add the new XData to this new object
                    If Not regTable.Has("VcadShema") Then
                        ' Register the application name for our XData
                        ' (needs to be done before attaching XData to an object)
                        regTable.UpgradeOpen()
                        Dim ti As RegAppTableRecord = New RegAppTableRecord()
                        ti.Name = "VcadShema"
                        regTable.Add(ti)
                        acTrans.AddNewlyCreatedDBObject(ti, True)
                    End If

                    ' Same XData layout as the other three places; keep all of them in step.
                    Dim rbb(10) As TypedValue
                    ' Add the XData to the block reference
                    rbb.SetValue(New TypedValue(1001, "VcadShema"), 0)

                    rbb.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    rbb.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    rbb.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    rbb.SetValue(New TypedValue(1000, "0"), 4)
                    rbb.SetValue(New TypedValue(1000, "0"), 5)
                    rbb.SetValue(New TypedValue(1000, "0"), 6)
                    rbb.SetValue(New TypedValue(1000, "0"), 7)
                    rbb.SetValue(New TypedValue(1000, "0"), 8)
                    rbb.SetValue(New TypedValue(1000, "0"), 9)
                    rbb.SetValue(New TypedValue(1000, "0"), 10)
                    Dim rbCircle As New ResultBuffer(rbb)
                    acBlkRef.XData = rbCircle

                    ' Add the new object to the block table record and the transaction
                    acBlkRef.Position = New Point3d(acBlkRef.Position.X, acBlkRef.Position.Y, 0)
                    acBlkRef.SetDatabaseDefaults(acCurDb)
                    acBlkRef.Layer = IME_LEJERA
                    btr = acTrans.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                    btr.AppendEntity(acBlkRef)
                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)
                    ' Commit happens only when identifikator is 1; otherwise the Using block rolls
                    ' back the transaction.
                    acTrans.Commit()

                    regTable.Dispose()
                    acTrans.Dispose()
                Else
                    acBlkRef.Dispose()
                End If

            End If

        End Using
    End Sub

End Module
