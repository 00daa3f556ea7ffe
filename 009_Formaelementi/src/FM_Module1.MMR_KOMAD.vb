' Builds a named block definition from two arcs and two lines on first use, then lets the user
' place a reference to it by dragging it with a jig. The block name is built from "Vcad", NAREDBA
' and IME_LEJERA, so one definition is made per combination and reused afterwards. Both branches
' set the shared flag identifikator to 0, run the drag, and only when it reads 1 afterwards do
' they tag the reference with "VcadShema" XData and append it to model space. Everything happens
' in one transaction, so an uncommitted run leaves the drawing unchanged.
Imports Teigha.Runtime
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Bricscad.EditorInput
Imports TDB = Teigha.DatabaseServices

Partial Module FM_Module1




    ''' <summary>
    ''' Takes no arguments and reads module-level values (NAREDBA, IME_LEJERA, ROTACIJA_OBJEKTA,
    ''' IME_OBJEKTA, PROFIL_OBJEKTA, RADNI_TLAK) that must be set before it is called.
    ''' </summary>
    Sub MMR_KOMAD()

        Dim acadDoc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim acdbase As Database = acadDoc.Database
        Dim point1 As New Point3d(0, 0, 0)


        Using tr As Transaction = acdbase.TransactionManager.StartTransaction()
            Dim current_Drawing As BlockTable = CType(tr.GetObject(acdbase.BlockTableId, OpenMode.ForRead), BlockTable)


            ' Checks the block table for the composite name; the first branch builds the
            ' definition, the Else branch only places a reference to the existing one.
            If Not current_Drawing.Has("Vcad" & (NAREDBA) & IME_LEJERA) Then

                ' The block table is opened for read, so it must be upgraded before Add can insert
                ' the new record.
                current_Drawing.UpgradeOpen()
                '' DEFINIRANJE BLOKA
                '' Define a BlockTableRecord (a block)
                Dim btr As New BlockTableRecord()
                btr.Name = "Vcad" & (NAREDBA) & IME_LEJERA
                ' Explodable = False stops users exploding placed references into loose geometry.
                btr.Explodable = False
                current_Drawing.Add(btr)
                tr.AddNewlyCreatedDBObject(btr, True)

                '' Append entities to the block
                '' Close arc
                Dim c1 As Point3d = PolarPoint(point1, KUT180, 0.3)
                ' Each arc has radius 0.15 and is centred 0.3 from the origin, ar1 on the KUT180
                ' side and ar2 on the KUT0 side. The arcs get no Layer assignment, so they keep
                ' the current layer from SetDatabaseDefaults.
                Dim ar1 As New Arc(c1, 0.15, KUT270, KUT90)

                ar1.SetDatabaseDefaults(acdbase)
                btr.AppendEntity(ar1)
                tr.AddNewlyCreatedDBObject(ar1, True)

                Dim c2 As Point3d = PolarPoint(point1, KUT0, 0.3)
                Dim ar2 As New Arc(c2, 0.15, KUT90, KUT270)

                ar2.SetDatabaseDefaults(acdbase)
                btr.AppendEntity(ar2)
                tr.AddNewlyCreatedDBObject(ar2, True)


                '' Open arc
                Dim c3 As Point3d = PolarPoint(point1, KUT0, 0.1701)
                ' p1 and p2 lie 0.075 from c3 (0.1701 from the origin), and p3 and p4 lie 0.1 from
                ' c4 (0.1882 from the origin), along the KUT270 and KUT90 directions.
                Dim p1 As Point3d = PolarPoint(c3, KUT270, 0.075)
                Dim p2 As Point3d = PolarPoint(c3, KUT90, 0.075)
                Dim c4 As Point3d = PolarPoint(point1, KUT180, 0.1882)

                Dim p3 As Point3d = PolarPoint(c4, KUT270, 0.1)
                Dim p4 As Point3d = PolarPoint(c4, KUT90, 0.1)

                ' l1 joins p1 to p3 and l4 joins p2 to p4; unlike the arcs, both lines are put on
                ' layer IME_LEJERA.
                Dim l1 As New Line(p1, p3)
                l1.SetDatabaseDefaults(acdbase)
                l1.Layer = IME_LEJERA
                btr.AppendEntity(l1)
                tr.AddNewlyCreatedDBObject(l1, True)


                Dim l4 As New Line(p2, p4)
                l4.SetDatabaseDefaults(acdbase)
                l4.Layer = IME_LEJERA
                btr.AppendEntity(l4)
                tr.AddNewlyCreatedDBObject(l4, True)



                '' Block references
                '' Obtain the ObjectId for our block definition
                Dim blkid As ObjectId = current_Drawing(btr.Name)

                '' Create a block reference, referencing our block definition
                Dim blkref As New BlockReference(point1, blkid)
                ' identifikator is reset before the drag so that a 1 left by an earlier call is
                ' not taken as acceptance.
                identifikator = 0
                blkref.Rotation = ROTACIJA_OBJEKTA


                Dim jig As Class_jig = New Class_jig(blkref)

                '' Use a jig to select the insertion point
                Dim ed As Editor = acadDoc.Editor
                ed.Drag(jig)


                ' If the flag is not 1, nothing is committed, so the block definition created
                ' above is discarded with the transaction.
                If identifikator = 1 Then
                    '*************************************************************************************VCADSHEMA
                    Dim acRegAppTbl As Teigha.DatabaseServices.RegAppTable
                    acRegAppTbl = tr.GetObject(acdbase.RegAppTableId,
                    Teigha.DatabaseServices.OpenMode.ForRead)
                    ' XData can only name an application that is registered in the RegAppTable, so
                    ' "VcadShema" is added once if it is missing.
                    If acRegAppTbl.Has("VcadShema") = False Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRec As New Teigha.DatabaseServices.RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"
                        acRegAppTbl.Add(acRegAppTblRec)
                        tr.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If
                    ' Holds 11 entries: group 1001 with the application name, then group 1000
                    ' strings for the object name, profile and RADNI_TLAK, and seven "0"
                    ' placeholders.
                    Dim rbList(10) As TypedValue
                    rbList.SetValue(New TypedValue(1001, "VcadShema"), 0)
                    rbList.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    rbList.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    rbList.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    rbList.SetValue(New TypedValue(1000, "0"), 4)
                    rbList.SetValue(New TypedValue(1000, "0"), 5)
                    rbList.SetValue(New TypedValue(1000, "0"), 6)
                    rbList.SetValue(New TypedValue(1000, "0"), 7)
                    rbList.SetValue(New TypedValue(1000, "0"), 8)
                    rbList.SetValue(New TypedValue(1000, "0"), 9)
                    rbList.SetValue(New TypedValue(1000, "0"), 10)
                    Dim rb As New Teigha.DatabaseServices.ResultBuffer(rbList)
                    blkref.XData = rb
                    ' Forces Z to 0 and keeps the X and Y chosen during the drag.
                    blkref.Position = New Point3d(blkref.Position.X, blkref.Position.Y, 0)


                    ' SetDatabaseDefaults runs before the Layer assignment; in the reverse order
                    ' it would overwrite the layer with the current one.
                    blkref.SetDatabaseDefaults(acdbase)
                    blkref.Layer = IME_LEJERA
                    '' Obtain the current space, add our reference, then finish the transaction
                    Dim cs As BlockTableRecord = CType(tr.GetObject(current_Drawing(Teigha.DatabaseServices.BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

                    ' Once appended and registered with the transaction, the reference is owned by
                    ' the database and is no longer disposed by this code.
                    cs.AppendEntity(blkref)
                    tr.AddNewlyCreatedDBObject(blkref, True)

                    ' The commit saves the block definition, the registered application and the
                    ' reference together.
                    tr.Commit()
                    acRegAppTbl.Dispose()
                    tr.Dispose()
                Else
                    ' The reference was never added to the database, so it must be disposed here.
                    blkref.Dispose()
                End If


            Else


                '********************INSERT BLOK
                '' Obtain the ObjectId for our block definition

                Dim blkid As ObjectId = current_Drawing("Vcad" & (NAREDBA) & IME_LEJERA)

                '' Create a block reference, referencing our block definition
                Dim blkref As New BlockReference(point1, blkid)
                ' Same placement sequence as the first branch, but it reuses the stored definition
                ' instead of rebuilding geometry.
                identifikator = 0
                blkref.Rotation = ROTACIJA_OBJEKTA

                Dim jig As Class_jig = New Class_jig(blkref)

                '' Use a jig to select the insertion point
                Dim ed As Editor = acadDoc.Editor
                ed.Drag(jig)


                ' Here only the reference and possibly the registered application depend on this
                ' check; the definition already exists.
                If identifikator = 1 Then

                    '*************************************************************************************VCADSHEMA
                    Dim acRegAppTbl As Teigha.DatabaseServices.RegAppTable
                    acRegAppTbl = tr.GetObject(acdbase.RegAppTableId,
                    Teigha.DatabaseServices.OpenMode.ForRead)
                    If acRegAppTbl.Has("VcadShema") = False Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRec As New Teigha.DatabaseServices.RegAppTableRecord
                        acRegAppTblRec.Name = "VcadShema"
                        acRegAppTbl.Add(acRegAppTblRec)
                        tr.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                    End If
                    ' Uses the same 11-entry layout as the first branch, so code that reads this
                    ' XData sees the same layout from either path.
                    Dim rbList(10) As TypedValue
                    rbList.SetValue(New TypedValue(1001, "VcadShema"), 0)
                    rbList.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    rbList.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    rbList.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    rbList.SetValue(New TypedValue(1000, "0"), 4)
                    rbList.SetValue(New TypedValue(1000, "0"), 5)
                    rbList.SetValue(New TypedValue(1000, "0"), 6)
                    rbList.SetValue(New TypedValue(1000, "0"), 7)
                    rbList.SetValue(New TypedValue(1000, "0"), 8)
                    rbList.SetValue(New TypedValue(1000, "0"), 9)
                    rbList.SetValue(New TypedValue(1000, "0"), 10)
                    Dim rb As New Teigha.DatabaseServices.ResultBuffer(rbList)
                    blkref.XData = rb

                    ' Flattens the dragged position to Z = 0 before the reference is added.
                    blkref.Position = New Point3d(blkref.Position.X, blkref.Position.Y, 0)


                    blkref.SetDatabaseDefaults(acdbase)
                    blkref.Layer = IME_LEJERA
                    '' Obtain the current space, add our reference, then finish the transaction
                    Dim cs As BlockTableRecord = CType(tr.GetObject(current_Drawing(Teigha.DatabaseServices.BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

                    cs.AppendEntity(blkref)
                    tr.AddNewlyCreatedDBObject(blkref, True)

                    ' Without this commit the reference and any new "VcadShema" registration are
                    ' rolled back when the Using block ends.
                    tr.Commit()
                    acRegAppTbl.Dispose()
                    tr.Dispose()
                Else
                    ' Cancelled placement: the reference stays outside the database and is
                    ' disposed.
                    blkref.Dispose()
                End If

            End If
        End Using


    End Sub

End Module
