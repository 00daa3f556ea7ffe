' Draws a symbol into the active BricsCAD drawing. Each of the two procedures builds or reuses a
' named block definition made of arcs and lines, lets the user drag a reference to it, and, on
' acceptance, tags that reference with extended data and adds it to model space. Both read
' module-level values (NAREDBA, IME_LEJERA, ROTACIJA_OBJEKTA, IME_OBJEKTA, PROFIL_OBJEKTA,
' RADNI_TLAK), so these must be set before the call. Both also use the shared flag identifikator,
' reset to 0 before the drag, to decide afterwards whether to keep the reference. All database
' work runs in one transaction that is committed only on the accept path.
Imports System

Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.Runtime

Partial Module FM_Module1

    ''' <summary>
    ''' The geometry is built around the origin in block coordinates, so every offset below is
    ''' relative to the insertion point the user later picks by dragging.
    ''' </summary>
    Sub MMK_45_KOMAD()
        Dim Tekuci_dokument As Bricscad.ApplicationServices.Document = _
            Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim Tekuca_baza As Database = Tekuci_dokument.Database
        ' ishodiste is both the base for every polar offset and the initial insertion point handed
        ' to the drag.
        Dim ishodiste As New Point3d(0, 0, 0)


        ' The whole procedure, including the interactive drag, runs inside this one transaction.
        ' Leaving the Using block without Commit aborts it and rolls back everything added to the
        ' database.
        Using Akcija As Transaction = Tekuca_baza.TransactionManager.StartTransaction()
            Dim Blok_tabela As BlockTable = Akcija.GetObject(Tekuca_baza.BlockTableId, OpenMode.ForRead)
            ' The block name depends only on NAREDBA and IME_LEJERA, so each combination is
            ' defined once per drawing and reused by the Else branch afterwards. For example, a
            ' second call with the same two values goes straight to the drag.
            If Blok_tabela.Has("Vcad" & NAREDBA & IME_LEJERA) = False Then
                ' The table was opened read-only for the Has check, so it must be upgraded to
                ' write before Add.
                Blok_tabela.UpgradeOpen()
                Dim Blok_tabela_zapis As New BlockTableRecord()
                Blok_tabela_zapis.Name = "Vcad" & NAREDBA & IME_LEJERA
                ' With Explodable set to False, inserted references cannot be broken back into
                ' loose arcs and lines.
                Blok_tabela_zapis.Explodable = False
                Blok_tabela.Add(Blok_tabela_zapis)
                ' Registering the new record with the transaction makes it commit or roll back
                ' together with the reference placed below.
                Akcija.AddNewlyCreatedDBObject(Blok_tabela_zapis, True)

                ' Arc takes a center, radius, start angle and end angle and sweeps
                ' counter-clockwise from start to end. Swapping the two KUT values would therefore
                ' draw the complementary part of the circle.
                Dim pozicija_1 As Point3d = PolarPoint(ishodiste, KUT112, 0.1082)
                Dim lik1 As New Arc(pozicija_1, 0.1, KUT270, KUT315)
                lik1.Center = pozicija_1
                lik1.SetDatabaseDefaults(Tekuca_baza)
                Blok_tabela_zapis.AppendEntity(lik1)
                Akcija.AddNewlyCreatedDBObject(lik1, True)

                ' The center is 0.3 out along KUT180 with radius 0.15, so the circle crosses that
                ' direction at 0.3 − 0.15 = 0.15 from the origin, exactly where line lik4 starts.
                Dim pozicija_2 As Point3d = PolarPoint(ishodiste, KUT180, 0.3)
                Dim lik2 As New Arc(pozicija_2, 0.15, KUT270, KUT90)
                lik2.Center = pozicija_2
                lik2.SetDatabaseDefaults(Tekuca_baza)
                Blok_tabela_zapis.AppendEntity(lik2)
                Akcija.AddNewlyCreatedDBObject(lik2, True)

                ' The same construction is used along KUT45: center 0.3, radius 0.15, crossing at
                ' 0.15, where line lik3 ends.
                Dim pozicija_5 As Point3d = PolarPoint(ishodiste, KUT45, 0.3)
                Dim lik5 As New Arc(pozicija_5, 0.15, KUT90 + KUT45, KUT270 + KUT45)
                lik5.Center = pozicija_5
                lik5.SetDatabaseDefaults(Tekuca_baza)
                Blok_tabela_zapis.AppendEntity(lik5)
                Akcija.AddNewlyCreatedDBObject(lik5, True)

                ' Both straight segments run from 0.0414 out to 0.15 along KUT45 and KUT180, so
                ' each is 0.15 − 0.0414 = 0.1086 long and meets an outer arc at its far end.
                Dim pozicija_3 As Point3d = PolarPoint(ishodiste, KUT45, 0.15)
                Dim pozicija_4 As Point3d = PolarPoint(ishodiste, KUT180, 0.15)
                Dim pozicija_7 As Point3d = PolarPoint(ishodiste, KUT45, 0.0414)
                Dim pozicija_8 As Point3d = PolarPoint(ishodiste, KUT180, 0.0414)
                Dim lik3 As New Line(pozicija_7, pozicija_3)
                lik3.SetDatabaseDefaults(Tekuca_baza)
                lik3.Layer = IME_LEJERA
                Blok_tabela_zapis.AppendEntity(lik3)
                Akcija.AddNewlyCreatedDBObject(lik3, True)
                Dim lik4 As New Line(pozicija_4, pozicija_8)
                lik4.SetDatabaseDefaults(Tekuca_baza)
                lik4.Layer = IME_LEJERA
                Blok_tabela_zapis.AppendEntity(lik4)
                Akcija.AddNewlyCreatedDBObject(lik4, True)

                ' The definition is looked up by name after it has been added, so the reference
                ' points at the record just built.
                Dim ID As ObjectId = Blok_tabela(Blok_tabela_zapis.Name)
                Dim VAR_REFERENCA_1 As New BlockReference(ishodiste, ID)
                ' identifikator is reset before the drag so that a value left over from an earlier
                ' command is not taken as acceptance. Only a value of 1 after Drag keeps the
                ' reference.
                identifikator = 0
                ' Rotation is set before dragging, so the dragged reference already has its final
                ' orientation.
                VAR_REFERENCA_1.Rotation = ROTACIJA_OBJEKTA
                Dim Dinamicki_referentni_objekt As New Class_jig(VAR_REFERENCA_1)
                ' Drag returns only when the user finishes or cancels. The jig holds this same
                ' BlockReference instance, and its Position is read back below.
                Tekuci_dokument.Editor.Drag(Dinamicki_referentni_objekt)
                ' On cancel, the reference was never appended to the database, so the transaction
                ' does not own it and it is disposed here. No Commit follows, so a block
                ' definition created earlier in this call is discarded as well.
                If identifikator <> 1 Then VAR_REFERENCA_1.Dispose()
                If identifikator = 1 Then
                    Dim Tabela_registriranih_aplikacija As RegAppTable
                    ' XData may only name an application registered in the RegAppTable, so
                    ' "VcadShema" is added on first use and found by Has afterwards.
                    Tabela_registriranih_aplikacija = Akcija.GetObject(Tekuca_baza.RegAppTableId, OpenMode.ForRead)
                    If Tabela_registriranih_aplikacija.Has("VcadShema") = False Then
                        Tabela_registriranih_aplikacija.UpgradeOpen()
                        Dim Zapis_tabele_registriranih_aplikacija As New RegAppTableRecord
                        Zapis_tabele_registriranih_aplikacija.Name = "VcadShema"
                        Tabela_registriranih_aplikacija.Add(Zapis_tabele_registriranih_aplikacija)
                        Akcija.AddNewlyCreatedDBObject(Zapis_tabele_registriranih_aplikacija, True)
                    End If
                    ' Dim (10) yields 11 slots, indices 0 to 10. Slot 0 holds the 1001 application
                    ' name, which must come first. Slots 1 to 3 carry IME_OBJEKTA, PROFIL_OBJEKTA
                    ' and RADNI_TLAK as 1000 strings, and slots 4 to 10 are written as the string
                    ' "0".
                    Dim Genericki_vektor(10) As TypedValue
                    Genericki_vektor.SetValue(New TypedValue(1001, "VcadShema"), 0)
                    Genericki_vektor.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    Genericki_vektor.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    Genericki_vektor.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 4)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 5)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 6)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 7)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 8)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 9)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 10)
                    ' The ResultBuffer is built from the array in index order, so the position of
                    ' each value in the XData is fixed by the indices above.
                    Dim Vektor_proširenih_podataka As New ResultBuffer(Genericki_vektor)
                    VAR_REFERENCA_1.XData = Vektor_proširenih_podataka
                    ' X and Y come from the drag and Z is forced to 0, so the reference lies in
                    ' the XY plane whatever elevation the drag produced.
                    VAR_REFERENCA_1.Position = New Point3d(VAR_REFERENCA_1.Position.X, VAR_REFERENCA_1.Position.Y, 0)
                    ' SetDatabaseDefaults resets the layer, so it has to run before the Layer
                    ' assignment. In the opposite order, IME_LEJERA would be overwritten by the
                    ' current layer.
                    VAR_REFERENCA_1.SetDatabaseDefaults(Tekuca_baza)
                    VAR_REFERENCA_1.Layer = IME_LEJERA
                    ' Model space is opened for write only on the accept path, so a cancelled drag
                    ' never touches it.
                    Dim ZapisBlokTabela As BlockTableRecord = Akcija.GetObject(Blok_tabela(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    ZapisBlokTabela.AppendEntity(VAR_REFERENCA_1)
                    Akcija.AddNewlyCreatedDBObject(VAR_REFERENCA_1, True)
                    ' Commit makes the new block definition (if one was created), the registered
                    ' application and the placed reference permanent together.
                    Akcija.Commit()
                    Tabela_registriranih_aplikacija.Dispose()
                    Akcija.Dispose()
                End If
            Else
                ' The definition already exists under this name, so only a reference is built,
                ' dragged and stored, with the same acceptance handling as the branch above.
                Dim ime As String = "Vcad" & NAREDBA & IME_LEJERA
                Dim ID As ObjectId = Blok_tabela(ime)
                Dim VAR_REFERENCA_1 As New BlockReference(ishodiste, ID)
                identifikator = 0
                VAR_REFERENCA_1.Rotation = ROTACIJA_OBJEKTA
                Dim Dinamicki_referentni_objekt As New Class_jig(VAR_REFERENCA_1)
                Tekuci_dokument.Editor.Drag(Dinamicki_referentni_objekt)
                ' Here no definition was created in this call, so cancelling leaves the drawing
                ' unchanged.
                If identifikator <> 1 Then VAR_REFERENCA_1.Dispose()
                If identifikator = 1 Then
                    Dim Tabela_registriranih_aplikacija As RegAppTable
                    Tabela_registriranih_aplikacija = Akcija.GetObject(Tekuca_baza.RegAppTableId, OpenMode.ForRead)
                    If Tabela_registriranih_aplikacija.Has("VcadShema") = False Then
                        Tabela_registriranih_aplikacija.UpgradeOpen()
                        Dim Zapis_tabele_registriranih_aplikacija As New RegAppTableRecord
                        Zapis_tabele_registriranih_aplikacija.Name = "VcadShema"
                        Tabela_registriranih_aplikacija.Add(Zapis_tabele_registriranih_aplikacija)
                        Akcija.AddNewlyCreatedDBObject(Zapis_tabele_registriranih_aplikacija, True)
                    End If
                    Dim Genericki_vektor(10) As TypedValue
                    Genericki_vektor.SetValue(New TypedValue(1001, "VcadShema"), 0)
                    Genericki_vektor.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    Genericki_vektor.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    Genericki_vektor.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 4)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 5)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 6)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 7)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 8)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 9)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 10)

                    Dim Vektor_proširenih_podataka As New ResultBuffer(Genericki_vektor)
                    VAR_REFERENCA_1.XData = Vektor_proširenih_podataka
                    VAR_REFERENCA_1.Position = New Point3d(VAR_REFERENCA_1.Position.X, VAR_REFERENCA_1.Position.Y, 0)
                    VAR_REFERENCA_1.SetDatabaseDefaults(Tekuca_baza)
                    VAR_REFERENCA_1.Layer = IME_LEJERA
                    Dim ZapisBlokTabela As BlockTableRecord = Akcija.GetObject(Blok_tabela(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    ZapisBlokTabela.AppendEntity(VAR_REFERENCA_1)
                    Akcija.AddNewlyCreatedDBObject(VAR_REFERENCA_1, True)
                    Akcija.Commit()
                    Tabela_registriranih_aplikacija.Dispose()
                    Akcija.Dispose()
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Follows the same flow as MMK_45_KOMAD but with a different outline: the outer arcs sit along
    ''' KUT180 and KUT90 instead of KUT180 and KUT45. The block name is built from the same two
    ''' values, so an existing definition with that name is reused whichever procedure created it.
    ''' </summary>
    Sub MMQ_KOMAD()
        Dim Tekuci_dokument As Bricscad.ApplicationServices.Document = _
            Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim Tekuca_baza As Database = Tekuci_dokument.Database
        Dim ishodiste As New Point3d(0, 0, 0)


        Using Akcija As Transaction = Tekuca_baza.TransactionManager.StartTransaction()
            Dim Blok_tabela As BlockTable = Akcija.GetObject(Tekuca_baza.BlockTableId, OpenMode.ForRead)
            ' If the name is found, none of the geometry below is built and the Else branch reuses
            ' the stored definition as it is.
            If Blok_tabela.Has("Vcad" & NAREDBA & IME_LEJERA) = False Then
                Blok_tabela.UpgradeOpen()
                Dim Blok_tabela_zapis As New BlockTableRecord()
                Blok_tabela_zapis.Name = "Vcad" & NAREDBA & IME_LEJERA
                Blok_tabela_zapis.Explodable = False
                Blok_tabela.Add(Blok_tabela_zapis)
                Akcija.AddNewlyCreatedDBObject(Blok_tabela_zapis, True)

                ' The inner arc here is centered 0.1414 out along KUT90 + KUT45 with radius 0.1
                ' and sweeps from KUT270 to KUT0.
                Dim pozicija_1 As Point3d = PolarPoint(ishodiste, KUT90 + KUT45, 0.1414)
                Dim lik1 As New Arc(pozicija_1, 0.1, KUT270, KUT0)
                lik1.Center = pozicija_1
                lik1.SetDatabaseDefaults(Tekuca_baza)
                Blok_tabela_zapis.AppendEntity(lik1)
                Akcija.AddNewlyCreatedDBObject(lik1, True)

                ' Centered 0.3 along KUT180 with radius 0.15, this circle crosses that direction
                ' at 0.15, where line lik6 starts.
                Dim pozicija_2 As Point3d = PolarPoint(ishodiste, KUT180, 0.3)
                Dim lik2 As New Arc(pozicija_2, 0.15, KUT270, KUT90)
                lik2.Center = pozicija_2
                lik2.SetDatabaseDefaults(Tekuca_baza)
                Blok_tabela_zapis.AppendEntity(lik2)
                Akcija.AddNewlyCreatedDBObject(lik2, True)

                ' Centered 0.3 along KUT90 with radius 0.15, this circle crosses that direction at
                ' 0.15, where line lik5 ends.
                Dim pozicija_3 As Point3d = PolarPoint(ishodiste, KUT90, 0.3)
                Dim lik3 As New Arc(pozicija_3, 0.15, KUT90 + KUT90, KUT270 + KUT90)
                lik3.Center = pozicija_3
                lik3.SetDatabaseDefaults(Tekuca_baza)
                Blok_tabela_zapis.AppendEntity(lik3)
                Akcija.AddNewlyCreatedDBObject(lik3, True)

                ' These segments run from 0.1 out to 0.15, so each is 0.05 long, shorter than the
                ' 0.1086 segments of MMK_45_KOMAD because the inner end starts at 0.1 instead of
                ' 0.0414.
                Dim pozicija_5 As Point3d = PolarPoint(ishodiste, KUT90, 0.15)
                Dim pozicija_6 As Point3d = PolarPoint(ishodiste, KUT180, 0.15)
                Dim pozicija_7 As Point3d = PolarPoint(ishodiste, KUT90, 0.1)
                Dim pozicija_8 As Point3d = PolarPoint(ishodiste, KUT180, 0.1)
                Dim lik5 As New Line(pozicija_7, pozicija_5)
                lik5.SetDatabaseDefaults(Tekuca_baza)
                lik5.Layer = IME_LEJERA
                Blok_tabela_zapis.AppendEntity(lik5)
                Akcija.AddNewlyCreatedDBObject(lik5, True)
                Dim lik6 As New Line(pozicija_6, pozicija_8)
                lik6.SetDatabaseDefaults(Tekuca_baza)
                lik6.Layer = IME_LEJERA
                Blok_tabela_zapis.AppendEntity(lik6)
                Akcija.AddNewlyCreatedDBObject(lik6, True)


                ' From here on the steps match MMK_45_KOMAD: build the reference at the origin,
                ' reset identifikator, apply the rotation and drag.
                Dim ID As ObjectId = Blok_tabela(Blok_tabela_zapis.Name)
                Dim VAR_REFERENCA_1 As New BlockReference(ishodiste, ID)
                identifikator = 0
                VAR_REFERENCA_1.Rotation = ROTACIJA_OBJEKTA
                Dim Dinamicki_referentni_objekt As New Class_jig(VAR_REFERENCA_1)
                Tekuci_dokument.Editor.Drag(Dinamicki_referentni_objekt)
                ' On cancel, the unowned reference is disposed and the transaction aborts without
                ' Commit, so the definition built above is rolled back too.
                If identifikator <> 1 Then VAR_REFERENCA_1.Dispose()
                If identifikator = 1 Then
                    Dim Tabela_registriranih_aplikacija As RegAppTable
                    Tabela_registriranih_aplikacija = Akcija.GetObject(Tekuca_baza.RegAppTableId, OpenMode.ForRead)
                    If Tabela_registriranih_aplikacija.Has("VcadShema") = False Then
                        Tabela_registriranih_aplikacija.UpgradeOpen()
                        Dim Zapis_tabele_registriranih_aplikacija As New RegAppTableRecord
                        Zapis_tabele_registriranih_aplikacija.Name = "VcadShema"
                        Tabela_registriranih_aplikacija.Add(Zapis_tabele_registriranih_aplikacija)
                        Akcija.AddNewlyCreatedDBObject(Zapis_tabele_registriranih_aplikacija, True)
                    End If
                    ' The XData layout is identical to MMK_45_KOMAD: the 1001 name first, three
                    ' 1000 strings, then seven "0" strings.
                    Dim Genericki_vektor(10) As TypedValue
                    Genericki_vektor.SetValue(New TypedValue(1001, "VcadShema"), 0)
                    Genericki_vektor.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    Genericki_vektor.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    Genericki_vektor.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 4)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 5)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 6)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 7)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 8)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 9)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 10)

                    Dim Vektor_proširenih_podataka As New ResultBuffer(Genericki_vektor)
                    VAR_REFERENCA_1.XData = Vektor_proširenih_podataka
                    ' Z is flattened to 0, and the layer is assigned after SetDatabaseDefaults so
                    ' that it is not reset.
                    VAR_REFERENCA_1.Position = New Point3d(VAR_REFERENCA_1.Position.X, VAR_REFERENCA_1.Position.Y, 0)
                    VAR_REFERENCA_1.SetDatabaseDefaults(Tekuca_baza)
                    VAR_REFERENCA_1.Layer = IME_LEJERA
                    Dim ZapisBlokTabela As BlockTableRecord = Akcija.GetObject(Blok_tabela(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    ZapisBlokTabela.AppendEntity(VAR_REFERENCA_1)
                    Akcija.AddNewlyCreatedDBObject(VAR_REFERENCA_1, True)
                    ' A single Commit keeps the definition, the application registration and the
                    ' reference together.
                    Akcija.Commit()
                    Tabela_registriranih_aplikacija.Dispose()
                    Akcija.Dispose()
                End If
            Else
                ' The existing definition is reused regardless of which procedure built it.
                Dim ime As String = "Vcad" & NAREDBA & IME_LEJERA
                Dim ID As ObjectId = Blok_tabela(ime)
                Dim VAR_REFERENCA_1 As New BlockReference(ishodiste, ID)
                identifikator = 0
                VAR_REFERENCA_1.Rotation = ROTACIJA_OBJEKTA
                Dim Dinamicki_referentni_objekt As New Class_jig(VAR_REFERENCA_1)
                Tekuci_dokument.Editor.Drag(Dinamicki_referentni_objekt)
                ' Cancelling here only disposes the reference; the drawing is left unchanged.
                If identifikator <> 1 Then VAR_REFERENCA_1.Dispose()
                If identifikator = 1 Then
                    Dim Tabela_registriranih_aplikacija As RegAppTable
                    Tabela_registriranih_aplikacija = Akcija.GetObject(Tekuca_baza.RegAppTableId, OpenMode.ForRead)
                    If Tabela_registriranih_aplikacija.Has("VcadShema") = False Then
                        Tabela_registriranih_aplikacija.UpgradeOpen()
                        Dim Zapis_tabele_registriranih_aplikacija As New RegAppTableRecord
                        Zapis_tabele_registriranih_aplikacija.Name = "VcadShema"
                        Tabela_registriranih_aplikacija.Add(Zapis_tabele_registriranih_aplikacija)
                        Akcija.AddNewlyCreatedDBObject(Zapis_tabele_registriranih_aplikacija, True)
                    End If
                    Dim Genericki_vektor(10) As TypedValue
                    Genericki_vektor.SetValue(New TypedValue(1001, "VcadShema"), 0)
                    Genericki_vektor.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    Genericki_vektor.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    Genericki_vektor.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 4)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 5)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 6)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 7)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 8)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 9)
                    Genericki_vektor.SetValue(New TypedValue(1000, "0"), 10)

                    Dim Vektor_proširenih_podataka As New ResultBuffer(Genericki_vektor)
                    VAR_REFERENCA_1.XData = Vektor_proširenih_podataka
                    VAR_REFERENCA_1.Position = New Point3d(VAR_REFERENCA_1.Position.X, VAR_REFERENCA_1.Position.Y, 0)
                    VAR_REFERENCA_1.SetDatabaseDefaults(Tekuca_baza)
                    VAR_REFERENCA_1.Layer = IME_LEJERA
                    Dim ZapisBlokTabela As BlockTableRecord = Akcija.GetObject(Blok_tabela(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    ZapisBlokTabela.AppendEntity(VAR_REFERENCA_1)
                    Akcija.AddNewlyCreatedDBObject(VAR_REFERENCA_1, True)
                    Akcija.Commit()
                    Tabela_registriranih_aplikacija.Dispose()
                    Akcija.Dispose()
                End If
            End If
        End Using
    End Sub

End Module
