' Rebuilds module-wide channel lists from the active drawing by scanning invisible circles that
' carry xdata. ispuni_LISTE_kanalima empties every list, then reads the channel ids stored on each
' circle registered under ESScad_KANAL. For each id it looks up a settings circle under
' ESScad_KANAL_POSTAVKE_ plus the id, and creates one with default values when none exists. Per
' channel it appends id, name and type at the same index of three parallel lists, then one name
' pair for each R-prefixed mark returned by v20_oibovi_kanala. All reads and created objects share
' one transaction that is committed at the end.
Imports Teigha
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.GraphicsInterface
Imports Teigha.Runtime
Imports Bricscad
Imports Bricscad.DatabaseServices

Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Bricscad.Runtime
Partial Module Module1_h
    ''' <summary>
    ''' Cleared on each rebuild by ispuni_LISTE_kanalima, which adds nothing to it.
    ''' </summary>
    Public LISTA_TIP_CVORA As New List(Of String)

    ''' <summary>
    ''' Cleared on each rebuild; ispuni_LISTE_kanalima adds nothing to any of these six lists.
    ''' </summary>
    Public LISTA_DIMENZIJA, LISTA_MATERIJAL, LISTA_DIMENZIJA_POKLOPCA, LISTA_MATERIJAL_POKLOPCA As New List(Of String),
            LISTA_NOSIVOST, LISTA_SIFRA As New List(Of String)

    ''' <summary>
    ''' Like the two declarations below, these lists are only cleared by ispuni_LISTE_kanalima and
    ''' never filled by it.
    ''' </summary>
    Public LISTA_KT, LISTA_KI, LISTA_KD As New List(Of String)
    Public LISTA_KU1, LISTA_KU2, LISTA_KU3, LISTA_KU4, LISTA_KU5, LISTA_KU6 As New List(Of String)
    Public LISTA_KK1, LISTA_KK2, LISTA_KK3, LISTA_KK4, LISTA_KK5, LISTA_KK6 As New List(Of String)


    ''' <summary>
    ''' LISTA_BROJEVA, LISTA_IMENA and LISTA_TIPA are parallel, so index i holds id, name and type
    ''' of one channel; LISTA_IMENA_OKNA_IMENA and LISTA_IMENA_OKNA form a second parallel pair with
    ''' one entry per R-mark, pairing the owning channel name with the name from saznaj_ime_ro_a.
    ''' </summary>
    Public LISTA_BROJEVA, LISTA_IMENA, LISTA_TIPA, LISTA_IMENA_OKNA, LISTA_IMENA_OKNA_IMENA As New List(Of String)
    ''' <summary>
    ''' Cleared on each rebuild but not filled by ispuni_LISTE_kanalima.
    ''' </summary>
    Public LISTA_TOCAKA_OKNA As New List(Of Point3d)

    ''' <summary>
    ''' Rebuilds the lists from scratch on each call, so repeated calls replace the contents instead
    ''' of doubling them. Settings circles it creates persist only if the outer transaction reaches
    ''' Commit; any early exit drops them.
    ''' </summary>
    Sub ispuni_LISTE_kanalima()


        Dim lista_redova1 As New ListViewItem


        Dim acadApp As Bricscad.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database
        acCurDb = acadApp.Database

        LISTA_BROJEVA.Clear()
        LISTA_IMENA.Clear()
        LISTA_TIPA.Clear()

        LISTA_IMENA_OKNA_IMENA.Clear()
        LISTA_IMENA_OKNA.Clear()
        LISTA_TOCAKA_OKNA.Clear()

        LISTA_TIP_CVORA.Clear()
        LISTA_DIMENZIJA.Clear()
        LISTA_MATERIJAL.Clear()
        LISTA_DIMENZIJA_POKLOPCA.Clear()
        LISTA_MATERIJAL_POKLOPCA.Clear()
        LISTA_NOSIVOST.Clear()
        LISTA_SIFRA.Clear()

        LISTA_KT.Clear()
        LISTA_KI.Clear()
        LISTA_KD.Clear()
        LISTA_KU1.Clear()
        LISTA_KU2.Clear()
        LISTA_KU3.Clear()
        LISTA_KU4.Clear()
        LISTA_KU5.Clear()
        LISTA_KU6.Clear()
        LISTA_KK1.Clear()
        LISTA_KK2.Clear()
        LISTA_KK3.Clear()
        LISTA_KK4.Clear()
        LISTA_KK5.Clear()
        LISTA_KK6.Clear()

        ' One transaction covers every read plus every settings circle and regapp created below,
        ' and is committed once at the end.
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            Dim sset_cvorovi As SelectionSet

            Dim os_id, objID2 As ObjectId
            Dim os_idCollection As New ObjectIdCollection

            ' Two-entry filter: the entity must be a Circle and must carry xdata registered under
            ' ESScad_KANAL, so only channel marker circles match.
            Dim tvs As TypedValue() = New TypedValue(1) {}
            tvs.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL"), 1)


            Dim selFilter1 As New SelectionFilter(tvs)

            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

            ' SelectAll scans the whole drawing without prompting; any status other than OK, such
            ' as no match, goes straight to Commit and leaves the lists empty.
            Dim selRes As PromptSelectionResult = ed.SelectAll(selFilter1)




            If selRes.Status = PromptStatus.OK Then
                sset_cvorovi = selRes.Value

                os_idCollection = New ObjectIdCollection(sset_cvorovi.GetObjectIds)


                For Each os_id In os_idCollection
                    objID2 = os_id

                    Dim dm As Entity = acTrans.GetObject(objID2, OpenMode.ForRead)

                    Dim rb_proba1 As ResultBuffer
                    ' The returned buffer starts with the 1001 application-name entry, so the
                    ' stored data begins at position 1.
                    rb_proba1 = dm.GetXDataForApplication("ESScad_KANAL")
                    Dim broj_prolaza As Integer = 0
                    Dim ID_KANALA As String
                    ID_KANALA = ""
                    ' Disposing the uncommitted transaction abandons settings circles created for
                    ' earlier marker circles, and the lists keep only what was already added.
                    If rb_proba1 Is Nothing Then
                        acTrans.Dispose()

                        Exit Sub


                    End If
                    ' Only the entry at position 1, the first value after the application name, is
                    ' kept; later entries are ignored. Example: a buffer of ESScad_KANAL followed
                    ' by "4;9;" gives ID_KANALA "4;9;".
                    For Each tvs1 As TypedValue In rb_proba1
                        If broj_prolaza = 1 Then
                            ID_KANALA = tvs1.Value.ToString
                        End If
                        broj_prolaza = broj_prolaza + 1
                    Next

                    ' A value without a semicolon is one channel id; one with a semicolon is a
                    ' list handled in the Else branch. An empty value takes this branch and adds
                    ' nothing.
                    If InStr(1, ID_KANALA, ";") = 0 Then
                        Dim naziv_kanal12 As String
                        naziv_kanal12 = ID_KANALA
                        If naziv_kanal12 <> "" Then

                            Dim ime_kanala, tip_kanala, kota_dna As String

                            ' Defaults used when no settings circle exists; they are also the
                            ' values written onto the new settings circle.
                            ime_kanala = "Kanal_" & naziv_kanal12
                            tip_kanala = "Mjesoviti"
                            kota_dna = "0"

                            Dim sset_kanal12 As SelectionSet

                            Dim os_id12, objID21 As ObjectId
                            Dim os_idCollection12 As New ObjectIdCollection

                            ' Each channel has its own regapp name, so this filter finds only the
                            ' settings circles of this channel id.
                            Dim tvs12 As TypedValue() = New TypedValue(1) {}
                            tvs12.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                            tvs12.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL_POSTAVKE_" & naziv_kanal12), 1)


                            Dim selFilter12 As New SelectionFilter(tvs12)

                            Dim ed12 As Editor = Application.DocumentManager.MdiActiveDocument.Editor

                            Dim selRes12 As PromptSelectionResult = ed12.SelectAll(selFilter12)




                            ' When several settings circles match, each one overwrites the three
                            ' values, so the last one read wins.
                            If selRes12.Status = PromptStatus.OK Then
                                sset_kanal12 = selRes12.Value

                                os_idCollection12 = New ObjectIdCollection(sset_kanal12.GetObjectIds)


                                For Each os_id12 In os_idCollection12
                                    objID21 = os_id12

                                    Dim dm12 As Entity = acTrans.GetObject(objID21, OpenMode.ForRead)

                                    Dim rb_proba12 As ResultBuffer
                                    ' broj_prolaza is reused from the marker read and must be
                                    ' reset for each buffer, or no position would match.
                                    broj_prolaza = 0
                                    rb_proba12 = dm12.GetXDataForApplication("ESScad_KANAL_POSTAVKE_" & naziv_kanal12)
                                    If rb_proba12 Is Nothing Then
                                        acTrans.Dispose()

                                        Exit Sub


                                    End If
                                    ' Positions 1, 2 and 3 hold name, type and kota_dna, the same
                                    ' layout written when a settings circle is created below.
                                    For Each tv12 As TypedValue In rb_proba12
                                        If broj_prolaza = 1 Then
                                            ime_kanala = tv12.Value.ToString
                                        End If

                                        If broj_prolaza = 2 Then
                                            tip_kanala = tv12.Value.ToString

                                        End If
                                        If broj_prolaza = 3 Then
                                            kota_dna = tv12.Value.ToString

                                        End If

                                        broj_prolaza = broj_prolaza + 1
                                    Next

                                Next

                            Else

                                ' No settings circle exists for this id, so one is made in model
                                ' space carrying the defaults.
                                Dim acBlkTbl As BlockTable

                                acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId,
                                                                OpenMode.ForRead)

                                Dim acBlkTblRec As BlockTableRecord
                                acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace),
                                                                   OpenMode.ForWrite)


                                Dim acRegAppTbl As RegAppTable

                                acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId,
                                                                   OpenMode.ForRead)

                                ' Xdata can only be attached under a registered application name,
                                ' so the regapp is added when missing; the table is upgraded to
                                ' write mode only in that case.
                                If acRegAppTbl.Has("ESScad_KANAL_POSTAVKE_" & naziv_kanal12) = False Then
                                    Dim acRegAppTblRec As RegAppTableRecord
                                    If Not acRegAppTbl.IsWriteEnabled Then acRegAppTbl.UpgradeOpen()
                                    acRegAppTblRec = New RegAppTableRecord
                                    acRegAppTblRec.Name = "ESScad_KANAL_POSTAVKE_" & naziv_kanal12
                                    acRegAppTbl.Add(acRegAppTblRec)
                                    acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                                End If

                                ' The settings live on an invisible circle at the origin. The
                                ' layer "TELVILIO_RO" must already exist, because assigning a missing
                                ' layer name throws.
                                Dim acCirc As Circle = New Circle()
                                acCirc.SetDatabaseDefaults(acCurDb)

                                acCirc.Center = New Point3d(0, 0, 0)
                                acCirc.Radius = 2
                                acCirc.Visible = False
                                acCirc.Layer = "TELVILIO_RO"
                                acBlkTblRec.AppendEntity(acCirc)
                                acTrans.AddNewlyCreatedDBObject(acCirc, True)
                                'dodavanje xdata TIP
                                Dim rbCol As ResultBuffer

                                ' Four entries: the 1001 application name, then three 1000 strings
                                ' in the order the read loop expects at positions 1 to 3.
                                Dim tvArray3(3) As TypedValue

                                tvArray3.SetValue(New TypedValue(1001, "ESScad_KANAL_POSTAVKE_" & naziv_kanal12), 0)
                                tvArray3.SetValue(New TypedValue(1000, ime_kanala), 1)
                                tvArray3.SetValue(New TypedValue(1000, tip_kanala), 2)
                                tvArray3.SetValue(New TypedValue(1000, kota_dna), 3)

                                rbCol = New ResultBuffer(tvArray3)

                                acCirc.XData = rbCol


                            End If


                            ' Starts a new transaction with the Transaction Manager 

                            Dim ispis_RO1 As Integer
                            ispis_RO1 = 0


                            ' A separate transaction checks whether any circle carries xdata under
                            ' ESScad_U plus this id; it is disposed without Commit, so nothing is
                            ' written through it.
                            Using acTrans12 As Transaction = acCurDb.TransactionManager.StartTransaction()
                                Dim os_idCollection_u12 As New ObjectIdCollection

                                Dim tvs_u12 As TypedValue() = New TypedValue(1) {}
                                tvs_u12.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                                tvs_u12.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_U" & naziv_kanal12), 1)


                                Dim selFilter_u12 As New SelectionFilter(tvs_u12)

                                Dim ed_u12 As Editor = Application.DocumentManager.MdiActiveDocument.Editor

                                Dim selRes_u12 As PromptSelectionResult = ed.SelectAll(selFilter_u12)




                                If selRes_u12.Status = PromptStatus.OK Then
                                    ispis_RO1 = 1

                                End If
                                acTrans12.Dispose()

                            End Using

                            ' These three adds run together so one index refers to this channel in
                            ' all three lists. An id found on several marker circles is added once
                            ' per occurrence.
                            LISTA_BROJEVA.Add(naziv_kanal12)
                            LISTA_IMENA.Add(ime_kanala)
                            LISTA_TIPA.Add(tip_kanala)


                            Dim sve_oznake12 As String
                            ' v20_oibovi_kanala returns a semicolon-separated string; an empty
                            ' result still splits into one empty item, which fails the R test
                            ' below.
                            sve_oznake12 = v20_oibovi_kanala(naziv_kanal12)
                            Dim a12() As String = sve_oznake12.Split(";"c)

                            Dim pom_i12 As Integer
                            pom_i12 = 0

                            For pom_i12 = 0 To UBound(a12)
                                ' Only items whose first character is uppercase R are resolved;
                                ' Left returns an empty string for empty items, so they never
                                ' match. Example: "R2;X5;R7" adds two pairs.
                                If Microsoft.VisualBasic.Left(a12(pom_i12), 1) = "R" Then

                                    Dim ime_RO1 As String
                                    ime_RO1 = saznaj_ime_ro_a(a12(pom_i12), naziv_kanal12)


                                    ' Channel name and resolved name are added together so the two
                                    ' lists always stay the same length.
                                    LISTA_IMENA_OKNA_IMENA.Add(ime_kanala)
                                    LISTA_IMENA_OKNA.Add(ime_RO1)
                                End If
                            Next
                        End If

                    Else

                        ' Example: "3;5;" splits into "3", "5" and "", and the empty item is
                        ' skipped by the next line, so two channels are processed.
                        Dim a1() As String = ID_KANALA.Split(";"c)

                        Dim pom_i As Integer
                        pom_i = 0

                        For pom_i = 0 To UBound(a1)
                            If a1(pom_i) = "" Then Continue For

                            Dim ime_kanala, tip_kanala, kota_dna As String

                            ime_kanala = "Kanal_" & a1(pom_i)
                            tip_kanala = "Mjesoviti"
                            kota_dna = "0"

                            Dim sset_kanal As SelectionSet

                            Dim os_id_kanal, objID_kanal As ObjectId
                            Dim os_idCollection_kanal As New ObjectIdCollection

                            Dim tvs_kanal As TypedValue() = New TypedValue(1) {}
                            tvs_kanal.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                            tvs_kanal.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL_POSTAVKE_" & a1(pom_i)), 1)


                            Dim selFilter_kanal As New SelectionFilter(tvs_kanal)

                            Dim ed1 As Editor = Application.DocumentManager.MdiActiveDocument.Editor

                            Dim selRes1 As PromptSelectionResult = ed1.SelectAll(selFilter_kanal)




                            ' Same settings lookup as the single-id branch, keyed by the current
                            ' item of the list.
                            If selRes1.Status = PromptStatus.OK Then
                                sset_kanal = selRes1.Value

                                os_idCollection_kanal = New ObjectIdCollection(sset_kanal.GetObjectIds)


                                For Each os_id_kanal In os_idCollection_kanal
                                    objID_kanal = os_id_kanal

                                    Dim dm_kanal As Entity = acTrans.GetObject(objID_kanal, OpenMode.ForRead)

                                    Dim rb_proba_kanal As ResultBuffer
                                    broj_prolaza = 0
                                    rb_proba_kanal = dm_kanal.GetXDataForApplication("ESScad_KANAL_POSTAVKE_" & a1(pom_i))
                                    ' Leaving here aborts the whole rebuild, including ids still
                                    ' pending in this list and on later marker circles.
                                    If rb_proba_kanal Is Nothing Then
                                        acTrans.Dispose()

                                        Exit Sub


                                    End If
                                    For Each tv_kanal As TypedValue In rb_proba_kanal
                                        If broj_prolaza = 1 Then
                                            ime_kanala = tv_kanal.Value.ToString
                                        End If

                                        If broj_prolaza = 2 Then
                                            tip_kanala = tv_kanal.Value.ToString

                                        End If
                                        If broj_prolaza = 3 Then
                                            kota_dna = tv_kanal.Value.ToString

                                        End If

                                        broj_prolaza = broj_prolaza + 1
                                    Next

                                Next

                            Else

                                Dim acBlkTbl As BlockTable

                                acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId,
                                                                OpenMode.ForRead)

                                Dim acBlkTblRec As BlockTableRecord
                                acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace),
                                                                   OpenMode.ForWrite)


                                Dim acRegAppTbl As RegAppTable

                                acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId,
                                                                   OpenMode.ForRead)

                                If acRegAppTbl.Has("ESScad_KANAL_POSTAVKE_" & a1(pom_i)) = False Then
                                    Dim acRegAppTblRec As RegAppTableRecord
                                    If Not acRegAppTbl.IsWriteEnabled Then acRegAppTbl.UpgradeOpen()
                                    acRegAppTblRec = New RegAppTableRecord
                                    acRegAppTblRec.Name = "ESScad_KANAL_POSTAVKE_" & a1(pom_i)
                                    acRegAppTbl.Add(acRegAppTblRec)
                                    acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                                End If

                                ' Built the same way as the settings circle in the single-id
                                ' branch, including the requirement on its layer.
                                Dim acCirc As Circle = New Circle()
                                acCirc.SetDatabaseDefaults(acCurDb)

                                acCirc.Center = New Point3d(0, 0, 0)
                                acCirc.Radius = 2
                                acCirc.Visible = False
                                acCirc.Layer = "TELVILIO_RO"
                                acBlkTblRec.AppendEntity(acCirc)
                                acTrans.AddNewlyCreatedDBObject(acCirc, True)
                                'dodavanje xdata TIP
                                Dim rbCol As ResultBuffer

                                ' This layout must stay identical to the single-id branch, since
                                ' both are read back by the same positional loop.
                                Dim tvArray3(3) As TypedValue

                                tvArray3.SetValue(New TypedValue(1001, "ESScad_KANAL_POSTAVKE_" & a1(pom_i)), 0)
                                tvArray3.SetValue(New TypedValue(1000, ime_kanala), 1)
                                tvArray3.SetValue(New TypedValue(1000, tip_kanala), 2)
                                tvArray3.SetValue(New TypedValue(1000, kota_dna), 3)

                                rbCol = New ResultBuffer(tvArray3)

                                acCirc.XData = rbCol


                            End If


                            ' Starts a new transaction with the Transaction Manager 

                            Dim ispis_RO As Integer
                            ispis_RO = 0


                            ' Same ESScad_U check as in the single-id branch, in its own
                            ' transaction that is never committed.
                            Using acTrans1 As Transaction = acCurDb.TransactionManager.StartTransaction()
                                Dim os_idCollection1 As New ObjectIdCollection

                                Dim tvs1 As TypedValue() = New TypedValue(1) {}
                                tvs1.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                                tvs1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_U" & a1(pom_i)), 1)


                                Dim selFilter11 As New SelectionFilter(tvs1)

                                Dim ed11 As Editor = Application.DocumentManager.MdiActiveDocument.Editor

                                Dim selRes11 As PromptSelectionResult = ed.SelectAll(selFilter11)




                                If selRes11.Status = PromptStatus.OK Then
                                    ispis_RO = 1

                                End If
                                acTrans1.Dispose()

                            End Using

                            ' Parallel adds, as in the single-id branch, keep the three lists
                            ' aligned by index.
                            LISTA_BROJEVA.Add(a1(pom_i))
                            LISTA_IMENA.Add(ime_kanala)
                            LISTA_TIPA.Add(tip_kanala)


                            Dim sve_oznake As String
                            sve_oznake = v20_oibovi_kanala(a1(pom_i))
                            Dim a10() As String = sve_oznake.Split(";"c)

                            Dim pom_i1 As Integer
                            pom_i1 = 0

                            ' Each R-prefixed mark of this channel is resolved against its own id,
                            ' not against the whole semicolon list.
                            For pom_i1 = 0 To UBound(a10)
                                If Microsoft.VisualBasic.Left(a10(pom_i1), 1) = "R" Then

                                    Dim ime_RO As String
                                    ime_RO = saznaj_ime_ro_a(a10(pom_i1), a1(pom_i))


                                    ' The owning channel name is repeated once per mark so it
                                    ' lines up with the resolved name.
                                    LISTA_IMENA_OKNA_IMENA.Add(ime_kanala)
                                    LISTA_IMENA_OKNA.Add(ime_RO)
                                End If
                            Next

                        Next

                    End If

                Next

            Else
            End If
            ' Commit keeps any regapps and settings circles created during the scan; the reads
            ' alone would need no commit.
            acTrans.Commit()


        End Using

    End Sub

End Module
