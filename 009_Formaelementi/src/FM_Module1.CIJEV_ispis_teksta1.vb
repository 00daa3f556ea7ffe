' Provides two drawing commands that share the "VcadShema" extended data: one inserts a pipe
' symbol block at a dragged position, the other labels such a symbol with text read back from that
' data. CIJEV builds the block definition "Vcad" & NAREDBA & IME_LEJERA on first use and otherwise
' reuses the existing one, then lets the user place a reference with Class_jig. It commits only
' when identifikator is 1 after the drag. Before adding the reference to model space it attaches a
' name, profile, working pressure and seven "0" strings. ispis_teksta1 reads those values back by
' position and writes a leader line and a rotated DBText at a picked point, so both subs must keep
' the same field order.
Imports System.Math
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.BoundaryRepresentation
Imports Bricscad.EditorInput
Imports Bricscad.Runtime
Imports System.Drawing
Imports Bricscad.Internal

Partial Module FM_Module1


    '''''''''''''''''Sub CIJEV()''''''''''''''''''''''''''''''''

    Sub CIJEV()
        ' Everything works on the active document, so the command needs an open drawing.
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim pt_Korisnika As New Point3d(0, 0, 0)
        ' Nothing is committed unless the user accepts the drag. When the transaction is disposed
        ' without Commit, even a block definition created in this call is rolled back.
        Using Trans As Transaction = acCurDb.TransactionManager.StartTransaction()
            Dim acBlkTbl As BlockTable
            acBlkTbl = Trans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
            'ako nema lej blok cirk, nacrtaj lej blok cirk
            If Not acBlkTbl.Has("Vcad" & NAREDBA & IME_LEJERA) Then
                ' The block table was opened for read and must be upgraded before Add can insert
                ' the new record.
                acBlkTbl.UpgradeOpen()
                Dim acBlkTblRec As BlockTableRecord
                acBlkTblRec = New BlockTableRecord
                acBlkTblRec.Name = "Vcad" & NAREDBA & IME_LEJERA
                ' Explodable = False keeps users from breaking the symbol into loose arc and line
                ' entities.
                acBlkTblRec.Explodable = False
                acBlkTbl.Add(acBlkTblRec)
                Trans.AddNewlyCreatedDBObject(acBlkTblRec, True)

                Dim pt_Centra0 As New Point3d
                ' The arc centre lies 0.5 units from the origin in the KUT180 direction, and the
                ' arc has radius 0.15.
                pt_Centra0 = PolarPoint(pt_Korisnika, KUT180, (0.5))
                Dim objC0 As New Arc(pt_Centra0, 0.15, KUT270, KUT90)
                objC0.Center = pt_Centra0
                objC0.SetDatabaseDefaults(acCurDb)
                acBlkTblRec.AppendEntity(objC0)
                Trans.AddNewlyCreatedDBObject(objC0, True)

                Dim pt2Kr, pt3Kr As New Point3d

                ' The line runs from 0.35 along KUT180 to 0.5 along KUT0. Since 0.5 − 0.15 = 0.35,
                ' it starts at the arc's edge nearest the origin.
                pt2Kr = PolarPoint(pt_Korisnika, KUT0, (0.5))
                pt3Kr = PolarPoint(pt_Korisnika, KUT180, 0.35)
                Dim obj2 As New Line(pt3Kr, pt2Kr)
                obj2.SetDatabaseDefaults(acCurDb)

                ' Only the line is put on IME_LEJERA. The arc keeps the defaults set by
                ' SetDatabaseDefaults.
                obj2.Layer = IME_LEJERA
                acBlkTblRec.AppendEntity(obj2)
                Trans.AddNewlyCreatedDBObject(obj2, True)

                ' The ObjectId is looked up by name again from the table. After Add it resolves to
                ' the record just created.
                Dim objId1 As ObjectId = acBlkTbl.Item(acBlkTblRec.Name)
                Dim acBlkRef As New BlockReference(pt_Korisnika, objId1)
                ' identifikator is reset before the drag, and the code below treats a value of 1
                ' after Drag as the user accepting the placement.
                identifikator = 0
                acBlkRef.Rotation = ROTACIJA_OBJEKTA
                Dim ptopt As New Class_jig(acBlkRef)
                Dim edtr As Editor = acDoc.Editor
                edtr.Drag(ptopt)

                If (identifikator = 1) Then
                    Dim regAppTbl As RegAppTable
                    regAppTbl = Trans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)

                    ' The application name must be registered in RegAppTable before XData using it
                    ' can be assigned, or assigning the XData fails.
                    If Not regAppTbl.Has("VcadShema") Then
                        regAppTbl.UpgradeOpen()
                        Dim regAppTblRec As New RegAppTableRecord
                        regAppTblRec.Name = "VcadShema"
                        regAppTbl.Add(regAppTblRec)
                        Trans.AddNewlyCreatedDBObject(regAppTblRec, True)
                    End If
                    ' The 11 slots hold the 1001 application name followed by ten 1000 strings.
                    ' ispis_teksta1 reads them by index 0..10, so the order here defines what it
                    ' gets back.
                    Dim rb(10) As TypedValue
                    rb.SetValue(New TypedValue(1001, "VcadShema"), 0) 'Registarsko ime aplikacije
                    rb.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    rb.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    rb.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    ' Slots 4 to 10 start as "0". ispis_teksta1 compares slot 4 with "NOVI", so
                    ' symbols placed here always get a leader line when labelled.
                    rb.SetValue(New TypedValue(1000, "0"), 4)
                    rb.SetValue(New TypedValue(1000, "0"), 5)
                    rb.SetValue(New TypedValue(1000, "0"), 6)
                    rb.SetValue(New TypedValue(1000, "0"), 7)
                    rb.SetValue(New TypedValue(1000, "0"), 8)
                    rb.SetValue(New TypedValue(1000, "0"), 9)
                    rb.SetValue(New TypedValue(1000, "0"), 10)
                    Dim xrecbuf As New ResultBuffer(rb)
                    acBlkRef.XData = xrecbuf
                    ' The Z coordinate is forced to 0 so the placed symbol lies in the XY plane
                    ' whatever point the jig produced.
                    acBlkRef.Position = New Point3d(acBlkRef.Position.X, acBlkRef.Position.Y, 0)
                    ' SetDatabaseDefaults comes before the Layer assignment, otherwise it would
                    ' reset the layer to the current one.
                    acBlkRef.SetDatabaseDefaults(acCurDb)

                    acBlkRef.Layer = IME_LEJERA
                    Dim acBlkTblRecSp As BlockTableRecord
                    acBlkTblRecSp = Trans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace),
                                                    OpenMode.ForWrite)


                    acBlkTblRecSp.AppendEntity(acBlkRef)
                    Trans.AddNewlyCreatedDBObject(acBlkRef, True)
                    ' Committing saves both the new definition and the placed reference in one
                    ' step.
                    Trans.Commit()
                    regAppTbl.Dispose()
                    Trans.Dispose()
                Else
                    ' On a rejected drag the reference was never added to the database, so it is
                    ' disposed here. The uncommitted transaction then discards the new definition
                    ' as well.
                    acBlkRef.Dispose()
                End If
            Else
                ' Same placement flow as above, but using the definition already in the drawing.
                Dim kljuc1 As String = "Vcad" & NAREDBA & IME_LEJERA
                Dim objId1 As ObjectId = acBlkTbl.Item(kljuc1) 'Za slučaj da ima više ovog bloka u crtežu
                Dim acBlkRef As New BlockReference(pt_Korisnika, objId1)
                identifikator = 0
                acBlkRef.Rotation = ROTACIJA_OBJEKTA

                Dim ptopt As New Class_jig(acBlkRef)
                Dim edtr As Editor = acDoc.Editor
                edtr.Drag(ptopt)

                ' The XData layout must stay identical to the first branch so that ispis_teksta1
                ' reads both kinds of reference the same way.
                If (identifikator = 1) Then
                    Dim regAppTbl As RegAppTable
                    regAppTbl = Trans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)

                    If Not regAppTbl.Has("VcadShema") Then
                        regAppTbl.UpgradeOpen()
                        Dim regAppTblRec As New RegAppTableRecord
                        regAppTblRec.Name = "VcadShema"
                        regAppTbl.Add(regAppTblRec)
                        Trans.AddNewlyCreatedDBObject(regAppTblRec, True)
                    End If
                    Dim rb(10) As TypedValue
                    rb.SetValue(New TypedValue(1001, "VcadShema"), 0) 'Registarsko ime aplikacije
                    rb.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    rb.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    rb.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    rb.SetValue(New TypedValue(1000, "0"), 4)
                    rb.SetValue(New TypedValue(1000, "0"), 5)
                    rb.SetValue(New TypedValue(1000, "0"), 6)
                    rb.SetValue(New TypedValue(1000, "0"), 7)
                    rb.SetValue(New TypedValue(1000, "0"), 8)
                    rb.SetValue(New TypedValue(1000, "0"), 9)
                    rb.SetValue(New TypedValue(1000, "0"), 10)
                    Dim xrecbuf As New ResultBuffer(rb)
                    acBlkRef.XData = xrecbuf
                    acBlkRef.Position = New Point3d(acBlkRef.Position.X, acBlkRef.Position.Y, 0)
                    acBlkRef.SetDatabaseDefaults(acCurDb)
                    acBlkRef.Layer = IME_LEJERA
                    Dim acBlkTblRec As BlockTableRecord
                    acBlkTblRec = Trans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    acBlkTblRec.AppendEntity(acBlkRef)
                    Trans.AddNewlyCreatedDBObject(acBlkRef, True)
                    Trans.Commit()
                    regAppTbl.Dispose()
                    Trans.Dispose()
                Else
                    ' Only the temporary reference is discarded. The existing definition is left
                    ' untouched.
                    acBlkRef.Dispose()
                End If
            End If
        End Using
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Sub ispis_teksta1()

        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database

        Dim acBlkTbl As BlockTable

        ' The prompt accepts only BlockReference entities. Any other pick shows the reject message
        ' and the prompt repeats.
        Dim poe As New PromptEntityOptions(vbLf & "Oznacite objekat sheme:")
        Dim edtr As Editor = acDoc.Editor
        poe.SetRejectMessage("Niste oznacili dobar objekat:" & vbCrLf)
        poe.AddAllowedClass(GetType(BlockReference), True)
        ' The result is held As Object, so .status and .objectid below are resolved by late
        ' binding.
        Dim blekt As Object = edtr.GetEntity(poe)

        Select Case blekt.status

            Case PromptStatus.OK

                Using TransV As Transaction = acCurDb.TransactionManager.StartTransaction
                    Dim obj3 As Entity = TransV.GetObject(blekt.objectid, OpenMode.ForRead)
                    Dim tocka_objekta As Point3d
                    If TypeOf obj3 Is BlockReference Then
                        Dim acBlkRef As BlockReference = obj3
                        tocka_objekta = acBlkRef.Position

                        Dim regAppTbl As RegAppTable
                        regAppTbl = TransV.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                        ' The application name is registered here too, though reading XData does
                        ' not need it and it stays only if the transaction later commits.
                        If Not regAppTbl.Has("VcadShema") Then
                            regAppTbl.UpgradeOpen()
                            Dim regAppTblRec As New RegAppTableRecord
                            regAppTblRec.Name = "VcadShema"
                            regAppTbl.Add(regAppTblRec)
                            TransV.AddNewlyCreatedDBObject(regAppTblRec, True)
                        End If

                        ' A reference without "VcadShema" data was not placed by these commands,
                        ' so the sub leaves without committing anything.
                        Dim allEndPts As ResultBuffer = obj3.GetXDataForApplication("VcadShema")
                        If allEndPts Is Nothing Then
                            regAppTbl.Dispose()
                            TransV.Dispose()
                            Exit Sub
                        End If

                        Dim ime As String = ""
                        Dim ime_obj As String = ""
                        Dim profil As String = ""
                        Dim radni_tlak As String = ""
                        Dim indeks As String = ""
                        Dim opis As String = ""
                        Dim stvarni_promjer As String = ""
                        Dim dubina_lijevo As String = ""
                        Dim dubina_desno As String = ""
                        Dim dubina_gore As String = ""
                        Dim dubina_dolje As String = ""

                        ' The counter maps each XData item to a field by its position in the list
                        ' CIJEV writes. For example, item 3 is the working pressure and item 4 is
                        ' the "NOVI" marker.
                        Dim i As Integer = 0
                        For Each typedValue As TypedValue In acBlkRef.GetXDataForApplication("VcadShema")

                            If i = 0 Then
                                ime = typedValue.Value.ToString()
                            End If

                            If i = 1 Then
                                ime_obj = typedValue.Value.ToString()
                            End If

                            If i = 2 Then
                                profil = typedValue.Value.ToString()
                            End If

                            If i = 3 Then
                                radni_tlak = typedValue.Value.ToString()
                            End If
                            If i = 4 Then
                                indeks = typedValue.Value.ToString()
                            End If
                            If i = 5 Then
                                opis = typedValue.Value.ToString()
                            End If
                            If i = 6 Then
                                stvarni_promjer = typedValue.Value.ToString()
                            End If

                            If i = 7 Then
                                dubina_lijevo = typedValue.Value.ToString()
                            End If

                            If i = 8 Then
                                dubina_desno = typedValue.Value.ToString()
                            End If
                            If i = 9 Then
                                dubina_gore = typedValue.Value.ToString()
                            End If
                            If i = 10 Then
                                dubina_dolje = typedValue.Value.ToString()
                            End If
                            i += 1

                        Next

                        ' Item 0 is the 1001 application name, so this checks that the list really
                        ' starts with the expected header before any field is trusted.
                        If Not (ime = "VcadShema") Then
                            TransV.Dispose()
                            Exit Sub
                        End If

                        ' This is the value that will be returned and used to position the text object.
                        Dim acPtRes As PromptPointResult
                        ' A PromptPointOptions object to request the user to pick a point.
                        Dim ppo As New PromptPointOptions("")
                        ppo.Message = vbLf & "Oznacite tocku ispisa teksta: "
                        ' For "NOVI" objects no base point is set, so the prompt shows no rubber
                        ' band from the symbol and, below, no leader line and angle 0 are used.
                        If Not (indeks = "NOVI") Then
                            ppo.UseBasePoint = True
                            ppo.BasePoint = tocka_objekta
                        End If
                        'Now request the point using the GetPoint() method
                        ' of the current Editor object.
                        acPtRes = acDoc.Editor.GetPoint(ppo)

                        ' The picked point is flattened to Z = 0, like the symbol position in
                        ' CIJEV.
                        Dim tocka_ispisa As New Point3d(acPtRes.Value.X, acPtRes.Value.Y, 0)
                        If acPtRes.Status = PromptStatus.Cancel Then Exit Sub
                        acBlkTbl = TransV.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
                        Dim acBlkTblRec As BlockTableRecord
                        acBlkTblRec = TransV.GetObject(acBlkTbl(BlockTableRecord.ModelSpace),
                                                       OpenMode.ForWrite)
                        ' The leader line runs from the symbol insertion point to the text point
                        ' and goes straight into model space.
                        If Not (indeks = "NOVI") Then
                            Dim objL As New Line(tocka_objekta, tocka_ispisa)
                            objL.SetDatabaseDefaults(acCurDb)
                            objL.Visible = True

                            acBlkTblRec.AppendEntity(objL)
                            TransV.AddNewlyCreatedDBObject(objL, True)

                        End If
                        Dim kut As Double = 0
                        If Not (indeks = "NOVI") Then
                            Dim p20 As New Point2d(tocka_ispisa.X, tocka_ispisa.Y)
                            Dim p10 As New Point2d(tocka_objekta.X, tocka_objekta.Y)
                            ' Vector2d.Angle gives the direction from the symbol to the picked
                            ' point, measured counterclockwise from the X axis, which drives the
                            ' text rotation and alignment.
                            Dim vektor2 As Vector2d = p10.GetVectorTo(p20)
                            kut = vektor2.Angle
                        End If

                        Dim strana_tocke_kliknul_miš As String = "lijeva"
                        Dim ispis_teksta As String = ime_obj
                        Dim modcut As Double = kut


                        ' The four ranges between the KUT constants pick the side. For a pick up
                        ' and to the left of the symbol, kut falls between KUT90 and KUT180, so
                        ' the text is right-aligned and rotated by kut + KUT180 so that it is not
                        ' shown upside down.
                        If kut >= KUT0 And kut <= KUT90 Then
                            strana_tocke_kliknul_miš = "lijeva"
                            modcut = kut
                        End If
                        If kut > KUT90 And kut <= KUT180 Then
                            strana_tocke_kliknul_miš = "desna"
                            modcut = kut + KUT180
                        End If

                        If kut > KUT180 And kut <= KUT270 Then
                            strana_tocke_kliknul_miš = "desna"
                            modcut = kut + KUT180
                        End If
                        ' If kut matches none of the ranges, the defaults set above ("lijeva" and
                        ' modcut = kut) stay in force.
                        If kut > KUT270 And kut < (KUT270 + KUT90) Then
                            strana_tocke_kliknul_miš = "lijeva"
                            modcut = kut
                        End If

                        ' int_Ispis_Teksta selects the label format. With ime_obj "A", profil "P"
                        ' and radni_tlak "10", value 3 gives "A P, 10 bara", and any value outside
                        ' 0..3 leaves just ime_obj.
                        If int_Ispis_Teksta = 0 Then ispis_teksta = ime_obj
                        If int_Ispis_Teksta = 1 Then ispis_teksta = ime_obj & " " & profil
                        If int_Ispis_Teksta = 2 Then ispis_teksta = ime_obj & ", " & radni_tlak & " bara"
                        If int_Ispis_Teksta = 3 Then ispis_teksta = ime_obj & " " & profil & ", " & radni_tlak & " bara"
                        Dim simbolT As New DBText
                        simbolT.SetDatabaseDefaults(acCurDb)
                        ' Left or right justification makes the text start or end at the picked
                        ' point, so it always extends away from the leader.
                        If strana_tocke_kliknul_miš = "lijeva" Then
                            simbolT.HorizontalMode = TextHorizontalMode.TextLeft
                            simbolT.VerticalMode = TextVerticalMode.TextVerticalMid
                        Else
                            simbolT.HorizontalMode = TextHorizontalMode.TextRight
                            simbolT.VerticalMode = TextVerticalMode.TextVerticalMid
                        End If
                        ' With a non-default justification DBText positions itself by
                        ' AlignmentPoint, which is why that point is set rather than Position.
                        simbolT.AlignmentPoint = tocka_ispisa
                        simbolT.Rotation = modcut
                        ' The height scales a base of 0.18 by the global factor, e.g. a factor of
                        ' 2 gives 0.36 drawing units.
                        simbolT.Height = (0.18) * dbl_Vel_Ispis_Teksta
                        simbolT.WidthFactor = 0.8
                        simbolT.TextString = ispis_teksta
                        acBlkTblRec.AppendEntity(simbolT)
                        TransV.AddNewlyCreatedDBObject(simbolT, True)
                        ' The leader and text are saved together in one commit.
                        TransV.Commit()
                        TransV.Dispose()
                    End If

                End Using

            ' Cancel and Error both end the command with no changes, because no transaction was
            ' started on these paths.
            Case PromptStatus.Cancel
                Exit Sub
            Case PromptStatus.Error
                Exit Sub

        End Select

    End Sub


End Module
