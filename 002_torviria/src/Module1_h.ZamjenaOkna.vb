' Inserts an opening symbol into model space of the active BricsCAD drawing as a block reference
' at a given point and rotation. The block definition is looked up by a name built from the
' opening's width, height, unit and shape. If that definition does not exist yet, it is created
' first, holding one or two circles for shape "OKRUGLO" and one or two rectangular frames for any
' other shape, all on layer TELVILIO_RO. Both branches then build the reference the same way: they
' attach the string values as extended data, add a second group keyed by ponovo_timedate, put it
' on layer LEJER_GL_OBJEKTA, append it to model space and commit. The unit flag G_PODATAK_18 sets
' the factor mjerilo that scales every drawn dimension.
Imports System.Math
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha
Imports Teigha.Runtime


Partial Module Module1_h

    ''' <summary>
    ''' Expects G_PODATAK_11 and G_PODATAK_12 as numeric text, because they go through CDec, and
    ''' rotacija in radians, as BlockReference.Rotation takes it. G_PODATAK_1 is never read: slot 1
    ''' of the stored data carries ponovo_timedate instead.
    ''' </summary>
    Public Sub ro_zamjeni(ByVal tocka As Point3d, ByVal rotacija As Double, ByVal ponovo_timedate As String, _
                          ByVal G_PODATAK_0 As String, ByVal G_PODATAK_1 As String, ByVal G_PODATAK_2 As String, _
                          ByVal G_PODATAK_3 As String, ByVal G_PODATAK_4 As String, ByVal G_PODATAK_5 As String, _
                          ByVal G_PODATAK_6 As String, ByVal G_PODATAK_7 As String, ByVal G_PODATAK_8 As String, _
                          ByVal G_PODATAK_9 As String, ByVal G_PODATAK_10 As String, ByVal G_PODATAK_11 As String, _
                          ByVal G_PODATAK_12 As String, ByVal G_PODATAK_13 As String, ByVal G_PODATAK_14 As String, _
                          ByVal G_PODATAK_15 As String, ByVal G_PODATAK_16 As String, ByVal G_PODATAK_17 As String, _
                          ByVal G_PODATAK_18 As String, ByVal G_PODATAK_19 As String, ByVal G_PODATAK_20 As String, _
                          ByVal G_PODATAK_21 As String, ByVal G_PODATAK_22 As String, ByVal G_PODATAK_23 As String, _
                          ByVal G_PODATAK_24 As String, ByVal G_PODATAK_25 As String, ByVal G_PODATAK_26 As String, _
                          ByVal G_PODATAK_27 As String, ByVal G_PODATAK_28 As String, ByVal G_PODATAK_29 As String, _
                          ByVal G_PODATAK_30 As String, ByVal LEJER_GL_OBJEKTA As String)
        ' Scale factor that every drawn length is multiplied by. Sizes are divided by 100 first,
        ' so with mjerilo 1 a size of 60 becomes 0.6 drawing units, and with mjerilo 100 it
        ' becomes 60.
        Dim mjerilo As Integer
        Dim DWG As Document = Application.DocumentManager.MdiActiveDocument
        Dim Baza As Database = DWG.Database
        Dim Tablica_simbola As BlockTable
        Dim Slog_tablice_simbola As BlockTableRecord
        Dim novi_krug As Circle
        Dim novi_krug1 As Circle
        Dim nova_linija As Line
        Dim novi_blok As BlockReference
        Dim tocka_1 As Point3d
        Dim tocka_2 As Point3d
        Dim tocka_3 As Point3d
        Dim tocka_4 As Point3d
        Dim Aplikacija As RegAppTableRecord
        Dim naziv_bloka As String
        Dim tocka_5 As Point3d
        Dim tocka_6 As Point3d
        Dim tocka_7 As Point3d
        Dim tocka_8 As Point3d
        Dim tocka_9 As Point3d
        Dim tocka_10 As Point3d
        ' slogovi_blokova is the model space record the reference is appended to, and ATbl and
        ' Aplikacija_blok both open the registered application table.
        Dim slogovi_blokova As BlockTableRecord
        Dim Aplikacija_blok As RegAppTable
        Dim skup() As TypedValue
        Dim Definicija_skupa As ResultBuffer
        Dim DefSkupa As ResultBuffer
        Dim Aplikacija_skup As RegAppTableRecord
        Dim novi_skup1() As TypedValue
        Dim ATbl As RegAppTable
        Dim nova_definicija_skupa As ResultBuffer


        ' Only the exact lowercase text "m" selects factor 1; any other value, including an empty
        ' one, gives 100.
        If G_PODATAK_18 = "m" Then
            mjerilo = 1
        Else
            mjerilo = 100
        End If

        ' "#" marks a missing height. It is blanked before the block name is built, so the name
        ' then ends in "x" followed directly by the unit and shape. The rectangular branch still
        ' passes this value to CDec.
        If G_PODATAK_12 = "#" Then
            G_PODATAK_12 = ""
        End If

        ' ##################### RO ####################################################
        Dim TocStoSvi As New Point3d(0, 0, 0)

        ' Everything happens in this one transaction. If anything throws before Commit, disposing
        ' the transaction at End Using abandons the new definition, applications and reference
        ' together.
        Using Tx As Teigha.DatabaseServices.Transaction = Baza.TransactionManager.StartTransaction()

            ' Opened for read only; the table is upgraded to write further down, and only when a
            ' new definition has to be added.
            Tablica_simbola = Tx.GetObject(Baza.BlockTableId, OpenMode.ForRead) '-------------- OTVARANJE TABLICE SIMBOLA

            ' The block name is built from width, height, unit and the shape in G_PODATAK_17, so a
            ' round and a rectangular opening with the same values get definitions of their own.
            If Not Tablica_simbola.Has("TELVILIOOro_" + G_PODATAK_11 + "x" + G_PODATAK_12 + G_PODATAK_18 + G_PODATAK_17) Then '"TELVILIOOro_"
                ' Needed because Add on a table opened for read fails.
                Tablica_simbola.UpgradeOpen()

                Slog_tablice_simbola = New BlockTableRecord() '------------------------------- SLOG TABLICE SIMBOLA
                '----------------------------------------- CRTANJE BLOKA U SLOJ "TELVILIO_RO"
                Slog_tablice_simbola.Name = "TELVILIOOro_" + G_PODATAK_11 + "x" + G_PODATAK_12 + G_PODATAK_18 + G_PODATAK_17 '---------------> "TELVILIOOro_" naziv Bloka

                ' Allows users to explode inserted references back into the circles or lines.
                Slog_tablice_simbola.Explodable = True

                Tablica_simbola.Add(Slog_tablice_simbola)

                ' Registers the record with the transaction right after adding it, so it is
                ' committed, or dropped on failure, along with everything else.
                Tx.AddNewlyCreatedDBObject(Slog_tablice_simbola, True)

                ' The comparison is exact and case-sensitive, so any other text, including
                ' lowercase, falls through to the rectangular branch.
                If G_PODATAK_17 = "OKRUGLO" Then '---------------------------------------------------- | O | ---------
                    novi_krug = New Circle()
                    novi_krug.SetDatabaseDefaults(Baza)
                    novi_krug.Center = TocStoSvi
                    ' G_PODATAK_11 is used as the diameter. For "60" with mjerilo 1 the radius is
                    ' 60 / 100 * 1 / 2 = 0.3; with mjerilo 100 it is 30.
                    novi_krug.Radius = CDec(G_PODATAK_11) / 100 * mjerilo / 2
                    ' Assigning a layer name that the drawing does not contain throws, so "TELVILIO_RO"
                    ' must already exist.
                    novi_krug.Layer = "TELVILIO_RO"
                    Slog_tablice_simbola.AppendEntity(novi_krug)
                    Tx.AddNewlyCreatedDBObject(novi_krug, True)
                    ' Compares the raw size before scaling, so "60" gets the second ring but "10"
                    ' does not.
                    If CDec(G_PODATAK_11) > 10 Then
                        novi_krug1 = New Circle()
                        novi_krug1.SetDatabaseDefaults(Baza)
                        novi_krug1.Center = TocStoSvi
                        ' Outer ring sits 0.06 * mjerilo further out. For "60" with unit "m" the
                        ' radius is 0.3 + 0.06 = 0.36.
                        novi_krug1.Radius = CDec(G_PODATAK_11) / 100 * mjerilo / 2 + 0.06 * mjerilo
                        novi_krug1.Layer = "TELVILIO_RO"
                        Slog_tablice_simbola.AppendEntity(novi_krug1)
                        Tx.AddNewlyCreatedDBObject(novi_krug1, True)
                    End If
                Else '-------------------------------------------------------------------------------------------- | P | ---------
                    ' Walks from the centre with PolarPoint in steps of half the height, half the
                    ' width, the full width, the full height and the full width. For width 80,
                    ' height 60 and mjerilo 1, the step lengths are 0.3, 0.4, 0.8, 0.6 and 0.8.
                    tocka_1 = PolarPoint(TocStoSvi, kut90, CDec(G_PODATAK_12) / 100 * mjerilo / 2)
                    tocka_2 = PolarPoint(tocka_1, kut180, CDec(G_PODATAK_11) / 100 * mjerilo / 2)
                    tocka_3 = PolarPoint(tocka_2, 0, CDec(G_PODATAK_11) / 100 * mjerilo)
                    tocka_4 = PolarPoint(tocka_3, kut270, CDec(G_PODATAK_12) / 100 * mjerilo)
                    tocka_5 = PolarPoint(tocka_4, kut180, CDec(G_PODATAK_11) / 100 * mjerilo)
                    ' The four lines join tocka_2, tocka_3, tocka_4, tocka_5 and back to tocka_2,
                    ' closing the inner frame; tocka_1 only serves as a stepping stone.
                    nova_linija = New Line(tocka_2, tocka_3)
                    nova_linija.SetDatabaseDefaults(Baza)
                    nova_linija.Layer = "TELVILIO_RO"
                    Slog_tablice_simbola.AppendEntity(nova_linija)
                    Tx.AddNewlyCreatedDBObject(nova_linija, True)
                    nova_linija = New Line(tocka_3, tocka_4)
                    nova_linija.SetDatabaseDefaults(Baza)
                    nova_linija.Layer = "TELVILIO_RO"
                    Slog_tablice_simbola.AppendEntity(nova_linija)
                    Tx.AddNewlyCreatedDBObject(nova_linija, True)
                    nova_linija = New Line(tocka_4, tocka_5)
                    nova_linija.SetDatabaseDefaults(Baza)
                    nova_linija.Layer = "TELVILIO_RO"
                    Slog_tablice_simbola.AppendEntity(nova_linija)
                    Tx.AddNewlyCreatedDBObject(nova_linija, True)
                    nova_linija = New Line(tocka_5, tocka_2)
                    nova_linija.SetDatabaseDefaults(Baza)
                    nova_linija.Layer = "TELVILIO_RO"
                    Slog_tablice_simbola.AppendEntity(nova_linija)
                    Tx.AddNewlyCreatedDBObject(nova_linija, True)
                    ' Same walk for the outer frame, with half-steps grown by 0.1 * mjerilo and
                    ' full steps by 0.2 * mjerilo. For 80 x 60 in "m" the lengths become 0.4, 0.5,
                    ' 1.0, 0.8 and 1.0, a margin of 0.1 all round.
                    tocka_7 = PolarPoint(TocStoSvi, kut90, CDec(G_PODATAK_12) / 100 * mjerilo / 2 + 0.1 * mjerilo)
                    tocka_8 = PolarPoint(tocka_7, kut180, CDec(G_PODATAK_11) / 100 * mjerilo / 2 + 0.1 * mjerilo)
                    tocka_9 = PolarPoint(tocka_8, 0, CDec(G_PODATAK_11) / 100 * mjerilo + 0.2 * mjerilo)
                    tocka_10 = PolarPoint(tocka_9, kut270, CDec(G_PODATAK_12) / 100 * mjerilo + 0.2 * mjerilo)
                    tocka_6 = PolarPoint(tocka_10, kut180, CDec(G_PODATAK_11) / 100 * mjerilo + 0.2 * mjerilo)
                    ' The outer points are always computed, but the outer frame is drawn only when
                    ' the raw width exceeds 10, matching the second circle in the round branch.
                    If CDec(G_PODATAK_11) > 10 Then
                        nova_linija = New Line(tocka_8, tocka_9)
                        nova_linija.SetDatabaseDefaults(Baza)
                        nova_linija.Layer = "TELVILIO_RO"
                        Slog_tablice_simbola.AppendEntity(nova_linija)
                        Tx.AddNewlyCreatedDBObject(nova_linija, True)
                        nova_linija = New Line(tocka_9, tocka_10)
                        nova_linija.SetDatabaseDefaults(Baza)
                        nova_linija.Layer = "TELVILIO_RO"
                        Slog_tablice_simbola.AppendEntity(nova_linija)
                        Tx.AddNewlyCreatedDBObject(nova_linija, True)
                        nova_linija = New Line(tocka_10, tocka_6)
                        nova_linija.SetDatabaseDefaults(Baza)
                        nova_linija.Layer = "TELVILIO_RO"
                        Slog_tablice_simbola.AppendEntity(nova_linija)
                        Tx.AddNewlyCreatedDBObject(nova_linija, True)
                        nova_linija = New Line(tocka_6, tocka_8)
                        nova_linija.SetDatabaseDefaults(Baza)
                        nova_linija.Layer = "TELVILIO_RO"
                        Slog_tablice_simbola.AppendEntity(nova_linija)
                        Tx.AddNewlyCreatedDBObject(nova_linija, True)
                    End If
                End If

                ' Looks up the freshly added record by name to get its ObjectId; the name is
                ' unique because Has returned False above.
                Dim Novi_Blok_Id As ObjectId = Tablica_simbola(Slog_tablice_simbola.Name) '-----------------------  NOVI BLOK
                ' Created at the origin; the real rotation and position are set only after the
                ' reference has been appended to model space.
                novi_blok = New BlockReference(TocStoSvi, Novi_Blok_Id)
                '-------------------------------------------------- DEFINICIJA APLIKACIJE NA DWG ----------------------

                ATbl = Tx.GetObject(Baza.RegAppTableId, OpenMode.ForRead)
                ' "ESScad" is registered only if absent, so repeated calls never try to add a
                ' duplicate record.
                If Not ATbl.Has("ESScad") Then
                    ATbl.UpgradeOpen()
                    Aplikacija = New RegAppTableRecord()
                    Aplikacija.Name = "ESScad"
                    ATbl.Add(Aplikacija)
                    Tx.AddNewlyCreatedDBObject(Aplikacija, True)
                End If
                ' ##################### RO  ####################################################
                skup = New TypedValue(30) {} 'AllToBlok2 
                ' Code 1001 must open an extended-data group and carries the registered
                ' application name, here taken from G_PODATAK_0. Every later entry uses 1000, a
                ' plain string.
                skup.SetValue(New TypedValue(1001, G_PODATAK_0), 0)
                ' Index 1 stores ponovo_timedate where the pattern would suggest G_PODATAK_1.
                skup.SetValue(New TypedValue(1000, ponovo_timedate), 1)
                skup.SetValue(New TypedValue(1000, G_PODATAK_2), 2)
                skup.SetValue(New TypedValue(1000, G_PODATAK_3), 3)
                skup.SetValue(New TypedValue(1000, G_PODATAK_4), 4)
                skup.SetValue(New TypedValue(1000, G_PODATAK_5), 5)
                skup.SetValue(New TypedValue(1000, G_PODATAK_6), 6)
                skup.SetValue(New TypedValue(1000, G_PODATAK_7), 7)
                skup.SetValue(New TypedValue(1000, G_PODATAK_8), 8)
                skup.SetValue(New TypedValue(1000, G_PODATAK_9), 9)
                skup.SetValue(New TypedValue(1000, G_PODATAK_10), 10)
                ' Width, height, shape and unit are kept on the reference at indices 11, 12, 17
                ' and 18. Index 12 holds the height after any "#" was blanked.
                skup.SetValue(New TypedValue(1000, G_PODATAK_11), 11)
                skup.SetValue(New TypedValue(1000, G_PODATAK_12), 12)
                skup.SetValue(New TypedValue(1000, G_PODATAK_13), 13)
                skup.SetValue(New TypedValue(1000, G_PODATAK_14), 14)
                skup.SetValue(New TypedValue(1000, G_PODATAK_15), 15)
                skup.SetValue(New TypedValue(1000, G_PODATAK_16), 16)
                skup.SetValue(New TypedValue(1000, G_PODATAK_17), 17)
                skup.SetValue(New TypedValue(1000, G_PODATAK_18), 18)
                skup.SetValue(New TypedValue(1000, G_PODATAK_19), 19)
                skup.SetValue(New TypedValue(1000, G_PODATAK_20), 20)
                skup.SetValue(New TypedValue(1000, G_PODATAK_21), 21)
                skup.SetValue(New TypedValue(1000, G_PODATAK_22), 22)
                skup.SetValue(New TypedValue(1000, G_PODATAK_23), 23)
                skup.SetValue(New TypedValue(1000, G_PODATAK_24), 24)
                skup.SetValue(New TypedValue(1000, G_PODATAK_25), 25)
                skup.SetValue(New TypedValue(1000, G_PODATAK_26), 26)
                skup.SetValue(New TypedValue(1000, G_PODATAK_27), 27)
                skup.SetValue(New TypedValue(1000, G_PODATAK_28), 28)
                skup.SetValue(New TypedValue(1000, G_PODATAK_29), 29)
                skup.SetValue(New TypedValue(1000, G_PODATAK_30), 30)
                'Add our extended object data to our new block reference
                Definicija_skupa = New ResultBuffer(skup)
                ' Extended data is attached before the reference is in the database; the
                ' applications it names are registered within the same transaction before the
                ' commit.
                novi_blok.XData = Definicija_skupa

                ' Applies the drawing's current defaults first, so the explicit layer assignment
                ' on the next line overrides the default layer.
                novi_blok.SetDatabaseDefaults(Baza) '-----------------------------------  NOVI BLOK
                ' The reference goes on the caller's layer, while its contents stay on
                ' TELVILIO_RO.
                novi_blok.Layer = LEJER_GL_OBJEKTA

                'Open the table of RegApps and check for our application
                'referenced on the list, in case the application was not loaded when we
                'created our xdata. 
                Aplikacija_blok = Tx.GetObject(Baza.RegAppTableId, OpenMode.ForRead)
                ' ponovo_timedate is used as an application name, so it must be a valid
                ' symbol-table name; it is registered only when not already present.
                If Not Aplikacija_blok.Has(ponovo_timedate) Then
                    Aplikacija_blok.UpgradeOpen()
                    Aplikacija_skup = New RegAppTableRecord()
                    Aplikacija_skup.Name = ponovo_timedate
                    Aplikacija_blok.Add(Aplikacija_skup)
                    Tx.AddNewlyCreatedDBObject(Aplikacija_skup, True)
                End If

                'Populate a buffer with the data to add
                novi_skup1 = New TypedValue(1) {} '----- da primim RO-Block u tabelu
                ' This second group is keyed by ponovo_timedate and holds only that same value
                ' again.
                novi_skup1.SetValue(New TypedValue(1001, ponovo_timedate), 0)
                novi_skup1.SetValue(New TypedValue(1000, ponovo_timedate), 1)
                nova_definicija_skupa = New ResultBuffer(novi_skup1)
                ' Assigns a separate group under the ponovo_timedate application, which is why
                ' that name was registered just above.
                novi_blok.XData = nova_definicija_skupa

                ' Model space is opened for write, since appending an entity to a record needs
                ' write access.
                slogovi_blokova = Tx.GetObject(Tablica_simbola(BlockTableRecord.ModelSpace), OpenMode.ForWrite) '-----  ZA BLOK 
                slogovi_blokova.AppendEntity(novi_blok) '------------------------------------------------------------- ZAPIS BLOKA Z A P I S    2. dio    ZAPIS BLOKA

                ' Rotation turns the symbol about its centre, because the geometry was built
                ' around the origin.
                novi_blok.Rotation = rotacija
                novi_blok.Position = tocka
                'Add the new object to the transaction
                Tx.AddNewlyCreatedDBObject(novi_blok, True)

                'Commit the transaction once we are finished
                ATbl.Dispose()
                ' Commit runs inside the Using block; the Dispose that follows, and the one at End
                ' Using, release the already committed transaction.
                Tx.Commit()
                Tx.Dispose()
            Else
                ' Same name formula as the existence test, so this lookup finds the definition
                ' that Has reported. The stored geometry is reused as is, so no circles or lines
                ' are drawn here.
                naziv_bloka = "TELVILIOOro_" + G_PODATAK_11 + "x" + G_PODATAK_12 + G_PODATAK_18 + G_PODATAK_17
                ' The table indexer returns the ObjectId of the existing definition; only read
                ' access is needed, since nothing is added to the table in this branch.
                Dim SP_blok_Id As ObjectId = Tablica_simbola(naziv_bloka) '-----------------------  NOVI BLOK
                Dim SP_blok As BlockReference = New BlockReference(TocStoSvi, SP_blok_Id)
                '-------------------------------------------------- DEFINICIJA APLIKACIJE NA DWG ----------------------

                ATbl = Tx.GetObject(Baza.RegAppTableId, OpenMode.ForRead)
                ' The reuse branch also checks for "ESScad", because the drawing that already
                ' holds the definition may still lack this application.
                If Not ATbl.Has("ESScad") Then
                    ATbl.UpgradeOpen()
                    Aplikacija = New RegAppTableRecord()
                    Aplikacija.Name = "ESScad"
                    ATbl.Add(Aplikacija)
                    Tx.AddNewlyCreatedDBObject(Aplikacija, True)
                End If
                ' ##################### RO  ####################################################
                skup = New TypedValue(30) {} 'AllToBlok2 
                ' Builds the same 31 entries as the creation branch, so references to new and
                ' reused definitions carry identical extended data.
                skup.SetValue(New TypedValue(1001, G_PODATAK_0), 0)
                skup.SetValue(New TypedValue(1000, ponovo_timedate), 1)
                skup.SetValue(New TypedValue(1000, G_PODATAK_2), 2)
                skup.SetValue(New TypedValue(1000, G_PODATAK_3), 3)
                skup.SetValue(New TypedValue(1000, G_PODATAK_4), 4)
                skup.SetValue(New TypedValue(1000, G_PODATAK_5), 5)
                skup.SetValue(New TypedValue(1000, G_PODATAK_6), 6)
                skup.SetValue(New TypedValue(1000, G_PODATAK_7), 7)
                skup.SetValue(New TypedValue(1000, G_PODATAK_8), 8)
                skup.SetValue(New TypedValue(1000, G_PODATAK_9), 9)
                skup.SetValue(New TypedValue(1000, G_PODATAK_10), 10)
                skup.SetValue(New TypedValue(1000, G_PODATAK_11), 11)
                skup.SetValue(New TypedValue(1000, G_PODATAK_12), 12)
                skup.SetValue(New TypedValue(1000, G_PODATAK_13), 13)
                skup.SetValue(New TypedValue(1000, G_PODATAK_14), 14)
                skup.SetValue(New TypedValue(1000, G_PODATAK_15), 15)
                skup.SetValue(New TypedValue(1000, G_PODATAK_16), 16)
                skup.SetValue(New TypedValue(1000, G_PODATAK_17), 17)
                skup.SetValue(New TypedValue(1000, G_PODATAK_18), 18)
                skup.SetValue(New TypedValue(1000, G_PODATAK_19), 19)
                skup.SetValue(New TypedValue(1000, G_PODATAK_20), 20)
                skup.SetValue(New TypedValue(1000, G_PODATAK_21), 21)
                skup.SetValue(New TypedValue(1000, G_PODATAK_22), 22)
                skup.SetValue(New TypedValue(1000, G_PODATAK_23), 23)
                skup.SetValue(New TypedValue(1000, G_PODATAK_24), 24)
                skup.SetValue(New TypedValue(1000, G_PODATAK_25), 25)
                skup.SetValue(New TypedValue(1000, G_PODATAK_26), 26)
                skup.SetValue(New TypedValue(1000, G_PODATAK_27), 27)
                skup.SetValue(New TypedValue(1000, G_PODATAK_28), 28)
                skup.SetValue(New TypedValue(1000, G_PODATAK_29), 29)
                skup.SetValue(New TypedValue(1000, G_PODATAK_30), 30)
                'Add our extended object data to our new block reference
                DefSkupa = New ResultBuffer(skup)
                ' DefSkupa plays the part Definicija_skupa plays in the first branch.
                SP_blok.XData = DefSkupa

                SP_blok.SetDatabaseDefaults(Baza) '-----------------------------------  NOVI BLOK
                ' The layer of each reference comes from the caller, independent of the shared
                ' definition.
                SP_blok.Layer = LEJER_GL_OBJEKTA

                'Open the table of RegApps and check for our application
                'referenced on the list, in case the application was not loaded when we
                'created our xdata. 
                Aplikacija_blok = Tx.GetObject(Baza.RegAppTableId, OpenMode.ForRead)
                ' Each call may pass a different ponovo_timedate, so its registration is checked
                ' again on every insertion, not only when a definition is created.
                If Not Aplikacija_blok.Has(ponovo_timedate) Then
                    Aplikacija_blok.UpgradeOpen()
                    Aplikacija_skup = New RegAppTableRecord()
                    Aplikacija_skup.Name = ponovo_timedate
                    Aplikacija_blok.Add(Aplikacija_skup)
                    Tx.AddNewlyCreatedDBObject(Aplikacija_skup, True)
                End If

                'Populate a buffer with the data to add
                novi_skup1 = New TypedValue(1) {}
                ' The second group mirrors the first branch: the application name and the same
                ' value as a string.
                novi_skup1.SetValue(New TypedValue(1001, ponovo_timedate), 0)
                novi_skup1.SetValue(New TypedValue(1000, ponovo_timedate), 1)
                nova_definicija_skupa = New ResultBuffer(novi_skup1)
                ' Attached the same way as in the first branch, under the application registered
                ' just above.
                SP_blok.XData = nova_definicija_skupa

                ' The reference always goes into model space, whatever space is current in the
                ' editor.
                slogovi_blokova = Tx.GetObject(Tablica_simbola(BlockTableRecord.ModelSpace), OpenMode.ForWrite) '-----  ZA BLOK 
                slogovi_blokova.AppendEntity(SP_blok) '------------------------------------------------------------- ZAPIS BLOKA Z A P I S    2. dio    ZAPIS BLOKA

                ' Position and rotation are set after appending, in the same order as the creation
                ' branch.
                SP_blok.Rotation = rotacija
                SP_blok.Position = tocka
                'Add the new object to the transaction
                Tx.AddNewlyCreatedDBObject(SP_blok, True)

                'Commit the transaction once we are finished
                ATbl.Dispose()
                ' Both branches end by committing the shared transaction, so the new references
                ' and registered applications appear in the drawing together.
                Tx.Commit()
                Tx.Dispose()
            End If
        End Using


    End Sub

End Module
