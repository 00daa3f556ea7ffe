' Gathers one channel's manholes and pipes from drawing xdata and passes each pipe section, with
' the manholes on either side, to izracun_statike2. A circle tagged for the channel holds a
' semicolon list of identifiers. Each identifier selects its ESScad entities, whose xdata fields
' are read by position into locals, adjusted to the current decimal separator, and stored in
' parallel arrays at the shared index prirast_k. After Staticki_DrawJig has run, the arrays are
' read in odd/even pairs, one call per section. All reads happen inside one transaction, which is
' committed at the end unless an early return disposes it first.
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Partial Public Class Form1_stat
    Inherits System.Windows.Forms.Form


    'ovo je FUNKCIJA IZRAČUNA ZA STATIČKI PRORAČUN CIJEVI I ZAŠTITNE CIJEVI


    Function izracun_statike(ByVal lejer As String, ByVal d_iskopa As Double, ByVal int_kote As Integer, ByVal br_kanala As String)
        ' Reads the manhole and pipe xdata of channel br_kanala, lets the user place the statics
        ' table, then calls izracun_statike2 once per pipe section. Returns False when no ESScad
        ' block exists, when a matched entity lacks its xdata, or when the table is not placed;
        ' otherwise True.
        Dim sloj_cijevi As String = "0"
        ' These locals hold one entity's ESScad xdata fields by position, from field 1
        ' (sloj_cijevi) to field 30 (r12). They are declared once, outside every loop, and are
        ' never reset per entity. A record with fewer fields therefore leaves its later locals
        ' holding the values of the entity read before it.
        Dim cjev_komentar As String = "0"
        Dim J_continuita_profila As String = "0"
        Dim rbR_POZ_CIJEVI As String = "0"
        Dim cijev_br As String = "0"
        Dim duljinav As String = "0"
        Dim brojac_duljine_v As String = "0"
        Dim sum_duljinav As String = "0"
        Dim dn_cijevi As String = "0"
        Dim J_stacionaza_pocetna As String = "0"
        Dim J_stacionaza_konacna As String = "0"
        Dim J_duljina_trace As String = "0"
        Dim J_length_teziste As String = "0"
        Dim J_FI_teziste As String = "0"
        Dim J_DN As String = "0"
        Dim J_DN_inch As String = "0"
        Dim kratica_cijev As String = "0"
        Dim kratica_zastitna_cijev As String = "0"

        'statika cijevi
        Dim r1 As String = "0"
        ' r1 to r9 hold fields 19 to 27, and r10 to r12 hold fields 28 to 30. Below, only some of
        ' them are used: r6 is subtracted from a manhole's field 7, r11 is kept as a pipe
        ' diameter, and r12 decides whether r11 is kept.
        Dim r2 As String = "0"
        Dim r3 As String = "0"
        Dim r4 As String = "0"
        Dim r5 As String = "0"
        Dim r6 As String = "0"
        Dim r7 As String = "0"
        Dim r8 As String = "0"
        Dim r9 As String = "0"
        'visina cijevi
        Dim r10 As String = "0"
        Dim r11 As String = "0"
        Dim r12 As String = "0"

        ' prirast_k is the single write index for all the parallel arrays. Each stored manhole and
        ' each stored pipe takes the next slot, in the order its identifier appears in the channel
        ' list. It restarts at 0 for every channel circle that is read.
        Dim prirast_k As Integer

        Dim nb_records As Integer = 10
        ' After the loops, nb_cijevi equals the number of filled slots, because it is copied from
        ' prirast_k each time a manhole or pipe is stored.
        Dim nb_cijevi As Integer

        Dim oid_collection_u_tocke As ObjectIdCollection
        Dim oid_collection_cijev_trenutna As ObjectIdCollection

        Dim xd_j_sitni_kanali6 As Integer
        Dim kanal As String

        ' These are parallel arrays indexed by prirast_k. Pipe data (kote, kote2, rr_visinaaa,
        ' rr_metoda_glave_1, promjer_OD_cijev, Identifikator_klikova) is written only at pipe
        ' slots. Manhole data (Duzina, Duzina2, orginal_top, R_CIJ_POS, Identifikator_klikova2) is
        ' written only at manhole slots.
        Dim kote(), kote2(), Identifikator_klikova(), Identifikator_klikova2(), R_CIJ_POS(), rr_visinaaa(), rr_metoda_glave_1(), promjer_OD_cijev(), Duzina(), Duzina2(), orginal_top() As String

        Dim XData_niz_trenutni(1) As TypedValue
        ' Every block reference that carries ESScad xdata is counted here, and that count is
        ' used only to size the arrays.
        XData_niz_trenutni.SetValue(New TypedValue(DxfCode.Start, "INSERT"), 0)
        ' Group code 1001 matches entities by their xdata application name, so only INSERT
        ' entities registered under ESScad are counted.
        XData_niz_trenutni.SetValue(New TypedValue(1001, "ESScad"), 1)

        Dim selection_filter As SelectionFilter
        selection_filter = New SelectionFilter(XData_niz_trenutni)

        Dim ed As Editor
        ed = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
        Dim samo_aktivni As PromptSelectionResult
        samo_aktivni = ed.SelectAll(selection_filter)

        '----------------------- SELEKCIJA SVIH  ---------------------------

        If samo_aktivni.Status <> PromptStatus.OK Then
            ' When no ESScad block exists, the function returns before any transaction is started.
            Return False
        End If

        If samo_aktivni.Status = PromptStatus.OK Then
            Dim samo_aktivni2 As SelectionSet

            samo_aktivni2 = samo_aktivni.Value
            ' ReDim takes an upper bound, so each array gets nb_records + 1 slots. For 7 tagged
            ' blocks that is 14 + 1 = 15 slots.
            nb_records = samo_aktivni2.Count * 2

        End If

        ReDim kote(nb_records)
        ReDim kote2(nb_records)

        ReDim Identifikator_klikova(nb_records), Identifikator_klikova2(nb_records)

        ReDim R_CIJ_POS(nb_records)

        ReDim rr_visinaaa(nb_records)
        ReDim rr_metoda_glave_1(nb_records)
        ReDim promjer_OD_cijev(nb_records)
        ReDim orginal_top(nb_records)

        ReDim Duzina(nb_records)
        ReDim Duzina2(nb_records)
        ' If no identifier matches, nb_cijevi stays 0. The section count computed below is then
        ' below 1, so the section loop runs no times.
        nb_cijevi = 0

        Dim acDoc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database

        acCurDb = acDoc.Database

        'ovdje tražim sve voolumene
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim XData_niz_trenutni4(1) As TypedValue
            XData_niz_trenutni4.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            XData_niz_trenutni4.SetValue(New TypedValue(1001, "ESScad_U" + br_kanala), 1)
            Dim selection_filter4 As SelectionFilter
            selection_filter4 = New SelectionFilter(XData_niz_trenutni4)

            Dim ed2 As Editor
            ed2 = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
            Dim samo_aktivni_kanal4 As PromptSelectionResult
            samo_aktivni_kanal4 = ed2.SelectAll(selection_filter4)

            oid_collection_u_tocke = New ObjectIdCollection()

            Dim XData_niz_trenutni6(1) As TypedValue
            XData_niz_trenutni6.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            ' The channel is kept on a circle whose xdata application name is ESScad_KANAL
            ' followed by the channel number, for example ESScad_KANAL3 for br_kanala "3".
            XData_niz_trenutni6.SetValue(New TypedValue(1001, "ESScad_KANAL" + br_kanala), 1)
            Dim selection_filter6 As SelectionFilter
            selection_filter6 = New SelectionFilter(XData_niz_trenutni6)

            Dim ed3 As Editor
            ed3 = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
            Dim samo_aktivni_kanal6 As PromptSelectionResult
            samo_aktivni_kanal6 = ed3.SelectAll(selection_filter6)

            ' If no channel circle is found, no arrays are filled and the jig step is skipped. The
            ' transaction is still committed and True is returned.
            If samo_aktivni_kanal6.Status = PromptStatus.OK Then
                Dim samo_aktivni_kanal_ss6 As SelectionSet

                samo_aktivni_kanal_ss6 = samo_aktivni_kanal6.Value
                ' Every matching circle is processed in turn. Because prirast_k restarts at 0 for
                ' each circle, a later circle writes over the slots filled by an earlier one.
                oid_collection_u_tocke = New ObjectIdCollection(samo_aktivni_kanal_ss6.GetObjectIds)
                For Each obj6 As Object In oid_collection_u_tocke
                    Dim ent5 As Entity

                    ent5 = CType(acTrans.GetObject(obj6, OpenMode.ForRead), Entity)

                    ' xd_j_sitni_kanali6 counts records in the channel xdata. Record 0 is the
                    ' application name, record 1 is the semicolon list of identifiers, and any
                    ' later records are skipped.
                    xd_j_sitni_kanali6 = 0
                    Dim data_buffer As ResultBuffer

                    data_buffer = ent5.GetXDataForApplication("ESScad_KANAL" + br_kanala)
                    ' A channel circle without the KANAL xdata ends the run: the transaction is
                    ' disposed without a commit and False is returned.
                    If data_buffer Is Nothing Then


                        acTrans.Dispose()
                        Return False

                    End If

                    prirast_k = 0

                    For Each xdataRec5 As TypedValue In data_buffer

                        'prvi iz vrha xdata
                        If (xd_j_sitni_kanali6 = 1) Then
                            kanal = xdataRec5.Value.ToString()

                            Dim xData_cijevi_stringovi5() As String
                            ' Split keeps the drawing's own order. For example, "U1;C1;U2" yields
                            ' three identifiers, so the slot order follows this list and not the
                            ' selection order.
                            xData_cijevi_stringovi5 = kanal.Split(";")
                            For m5 As Integer = 0 To UBound(xData_cijevi_stringovi5, 1)
                                oid_collection_cijev_trenutna = New ObjectIdCollection()
                                'prvo cijev
                                Dim XData_niz_trenutni2(1) As TypedValue
                                XData_niz_trenutni2.SetValue(New TypedValue(1001, "ESScad"), 0)
                                ' The filter carries two application names: ESScad and the
                                ' current identifier.
                                XData_niz_trenutni2.SetValue(New TypedValue(1001, xData_cijevi_stringovi5(m5)), 1)
                                Dim selection_filter2 As SelectionFilter
                                selection_filter2 = New SelectionFilter(XData_niz_trenutni2)

                                Dim ed5 As Editor
                                ed5 = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor

                                Dim samo_aktivni5 As PromptSelectionResult

                                ' Every entity carrying this identifier is read and overwrites the
                                ' same locals. Only an entity whose field 1 equals the identifier
                                ' is then stored in the arrays.
                                samo_aktivni5 = ed5.SelectAll(selection_filter2)

                                If samo_aktivni5.Status = PromptStatus.OK Then

                                    Dim samo_aktivni_ss5 As SelectionSet
                                    samo_aktivni_ss5 = samo_aktivni5.Value
                                    oid_collection_cijev_trenutna = New ObjectIdCollection(samo_aktivni_ss5.GetObjectIds)
                                    For Each obj5 As Object In oid_collection_cijev_trenutna
                                        Dim ent4 As Entity

                                        ent4 = CType(acTrans.GetObject(obj5, OpenMode.ForRead), Entity)
                                        ' m walks the xdata records. Record 0 is the ESScad
                                        ' application name, so data fields start at m = 1; records
                                        ' past 30 are read but ignored.
                                        Dim m As Integer = 0

                                        Dim data_buffer3 As ResultBuffer

                                        data_buffer3 = ent4.GetXDataForApplication("ESScad")

                                        ' A matched entity without ESScad xdata ends the run,
                                        ' and the transaction is disposed without a commit.
                                        If data_buffer3 Is Nothing Then


                                            acTrans.Dispose()
                                            Return False

                                        End If
                                        For Each xdataRec4 As TypedValue In data_buffer3
                                            'prvi iz vrha xdata
                                            If (m = 1) Then sloj_cijevi = xdataRec4.Value.ToString()
                                            '------------------------------------------------------------
                                            If (m = 2) Then
                                                cjev_komentar = xdataRec4.Value.ToString()
                                            End If
                                            If (m = 3) Then J_continuita_profila = xdataRec4.Value.ToString()

                                            If (m = 4) Then rbR_POZ_CIJEVI = xdataRec4.Value.ToString()


                                            If (m = 5) Then
                                                ' Field 5, cijev_br, is kept for both kinds. A pipe
                                                ' stores it in kote2, and in kote unless it is
                                                ' corrected. A manhole stores it in orginal_top.
                                                cijev_br = xdataRec4.Value.ToString()
                                            End If


                                            ' Field 6 becomes the pipe's rr_visinaaa. Field 7 is
                                            ' the manhole level from which r6 is subtracted.
                                            If (m = 6) Then duljinav = xdataRec4.Value.ToString()

                                            If (m = 7) Then brojac_duljine_v = xdataRec4.Value.ToString()

                                            If (m = 8) Then sum_duljinav = xdataRec4.Value.ToString()

                                            If (m = 9) Then dn_cijevi = xdataRec4.Value.ToString

                                            If (m = 10) Then J_stacionaza_pocetna = xdataRec4.Value.ToString()

                                            If (m = 11) Then J_stacionaza_konacna = xdataRec4.Value.ToString()

                                            If (m = 12) Then J_duljina_trace = xdataRec4.Value.ToString()

                                            If (m = 13) Then J_length_teziste = xdataRec4.Value.ToString()

                                            If (m = 14) Then J_FI_teziste = xdataRec4.Value.ToString()

                                            If (m = 15) Then J_DN = xdataRec4.Value.ToString()

                                            If (m = 16) Then J_DN_inch = xdataRec4.Value.ToString()

                                            If (m = 17) Then kratica_cijev = xdataRec4.Value.ToString()

                                            If (m = 18) Then kratica_zastitna_cijev = xdataRec4.Value.ToString()
                                            'STATIKA CIJEVI
                                            'ovo su ubačena istovremeno za prebacivanje statike i staticki proracun
                                            If (m = 19) Then
                                                r1 = xdataRec4.Value.ToString()
                                            End If
                                            If (m = 20) Then
                                                r2 = xdataRec4.Value.ToString()
                                            End If
                                            If (m = 21) Then
                                                r3 = xdataRec4.Value.ToString()
                                            End If
                                            If (m = 22) Then
                                                r4 = xdataRec4.Value.ToString()
                                            End If
                                            If (m = 23) Then
                                                r5 = xdataRec4.Value.ToString()
                                            End If
                                            If (m = 24) Then
                                                r6 = xdataRec4.Value.ToString()
                                            End If
                                            If (m = 25) Then
                                                r7 = xdataRec4.Value.ToString()
                                            End If
                                            If (m = 26) Then
                                                r8 = xdataRec4.Value.ToString()
                                            End If
                                            If (m = 27) Then
                                                r9 = xdataRec4.Value.ToString()
                                            End If

                                            'visina cijevi
                                            If (m = 28) Then
                                                r10 = xdataRec4.Value.ToString()
                                            End If
                                            If (m = 29) Then
                                                r11 = xdataRec4.Value.ToString()
                                            End If
                                            If (m = 30) Then
                                                r12 = xdataRec4.Value.ToString()
                                            End If

                                            ' Incrementing m at the end of the loop body keeps it
                                            ' equal to the current record's position during all
                                            ' the checks above.
                                            m = m + 1
                                        Next
                                        ' 0.6 is formatted with the current culture, so the second
                                        ' character of the result is that culture's decimal
                                        ' separator.
                                        Dim aby0 As Double = 0.6
                                        ' In a "." culture every comma becomes a dot, so "152,40"
                                        ' becomes "152.40" and the later CType to Double parses it
                                        ' in that culture. The replacement is also applied to text
                                        ' fields such as sloj_cijevi and cjev_komentar.
                                        If Mid(aby0.ToString(), 2, 1) = "." Then
                                            sloj_cijevi = sloj_cijevi.Replace(",", ".")
                                            cjev_komentar = cjev_komentar.Replace(",", ".")
                                            J_continuita_profila = J_continuita_profila.Replace(",", ".")
                                            rbR_POZ_CIJEVI = rbR_POZ_CIJEVI.Replace(",", ".")
                                            cijev_br = cijev_br.Replace(",", ".")
                                            duljinav = duljinav.Replace(",", ".")
                                            brojac_duljine_v = brojac_duljine_v.Replace(",", ".")
                                            sum_duljinav = sum_duljinav.Replace(",", ".")
                                            dn_cijevi = dn_cijevi.Replace(",", ".")
                                            J_stacionaza_pocetna = J_stacionaza_pocetna.Replace(",", ".")
                                            J_stacionaza_konacna = J_stacionaza_konacna.Replace(",", ".")
                                            J_duljina_trace = J_duljina_trace.Replace(",", ".")
                                            J_length_teziste = J_length_teziste.Replace(",", ".")
                                            J_FI_teziste = J_FI_teziste.Replace(",", ".")
                                            J_DN = J_DN.Replace(",", ".")
                                            J_DN_inch = J_DN_inch.Replace(",", ".")
                                            kratica_cijev = kratica_cijev.Replace(",", ".")
                                            kratica_zastitna_cijev = kratica_zastitna_cijev.Replace(",", ".")

                                            r1 = r1.Replace(",", ".")
                                            r2 = r2.Replace(",", ".")
                                            r3 = r3.Replace(",", ".")
                                            r4 = r4.Replace(",", ".")
                                            r5 = r5.Replace(",", ".")
                                            r6 = r6.Replace(",", ".")
                                            r7 = r7.Replace(",", ".")
                                            r8 = r8.Replace(",", ".")
                                            r9 = r9.Replace(",", ".")
                                            'visina cijevi
                                            r10 = r10.Replace(",", ".")
                                            r11 = r11.Replace(",", ".")
                                            r12 = r12.Replace(",", ".")

                                        End If
                                        ' This is the mirror case for a "," culture, where
                                        ' "152.40" becomes "152,40". Only one of the two branches
                                        ' can apply. If the separator is neither character, the
                                        ' strings stay exactly as read.
                                        If Mid(aby0.ToString(), 2, 1) = "," Then
                                            sloj_cijevi = sloj_cijevi.Replace(".", ",")
                                            cjev_komentar = cjev_komentar.Replace(".", ",")
                                            J_continuita_profila = J_continuita_profila.Replace(".", ",")
                                            rbR_POZ_CIJEVI = rbR_POZ_CIJEVI.Replace(".", ",")
                                            cijev_br = cijev_br.Replace(".", ",")
                                            duljinav = duljinav.Replace(".", ",")
                                            brojac_duljine_v = brojac_duljine_v.Replace(".", ",")
                                            sum_duljinav = sum_duljinav.Replace(".", ",")
                                            dn_cijevi = dn_cijevi.Replace(".", ",")
                                            J_stacionaza_pocetna = J_stacionaza_pocetna.Replace(".", ",")
                                            J_stacionaza_konacna = J_stacionaza_konacna.Replace(".", ",")
                                            J_duljina_trace = J_duljina_trace.Replace(".", ",")
                                            J_length_teziste = J_length_teziste.Replace(".", ",")
                                            J_FI_teziste = J_FI_teziste.Replace(".", ",")
                                            J_DN = J_DN.Replace(".", ",")
                                            J_DN_inch = J_DN_inch.Replace(".", ",")
                                            kratica_cijev = kratica_cijev.Replace(".", ",")
                                            kratica_zastitna_cijev = kratica_zastitna_cijev.Replace(".", ",")

                                            r1 = r1.Replace(".", ",")
                                            r2 = r2.Replace(".", ",")
                                            r3 = r3.Replace(".", ",")
                                            r4 = r4.Replace(".", ",")
                                            r5 = r5.Replace(".", ",")
                                            r6 = r6.Replace(".", ",")
                                            r7 = r7.Replace(".", ",")
                                            r8 = r8.Replace(".", ",")
                                            r9 = r9.Replace(".", ",")

                                            'visina cijevi
                                            r10 = r10.Replace(".", ",")
                                            r11 = r11.Replace(".", ",")
                                            r12 = r12.Replace(".", ",")

                                        End If

                                        ' Only the entity whose field 1 equals the current
                                        ' identifier is stored. Other entities that also carry
                                        ' this identifier's application name only overwrite the
                                        ' locals.
                                        If sloj_cijevi = xData_cijevi_stringovi5(m5) Then
                                            ' For a manhole, brojac_duljine_v of 152.40 and r6 of
                                            ' 149.85 give a Duzina of 2.55. With d_iskopa at 0.10,
                                            ' Duzina2 is 2.65. Each operand and each result is
                                            ' rounded to two places. A non-numeric field makes
                                            ' CType throw InvalidCastException, which leaves the
                                            ' method without a return value.
                                            If (cjev_komentar = "REVIZIJSKO OKNO") Then

                                                Dim as5 As Double = Math.Round(CType(brojac_duljine_v, Double), 2)
                                                Dim as6 As Double = Math.Round(CType(r6, Double), 2)
                                                Dim as7 As Double = Math.Round(as5 - as6, 2)
                                                Dim as8 As Double = Math.Round(as5 - as6 + d_iskopa, 2)
                                                Duzina(prirast_k) = as7.ToString
                                                Duzina2(prirast_k) = as8.ToString
                                                If InStr(1, r12, ";") = 0 Then
                                                    R_CIJ_POS(prirast_k) = "1"
                                                Else
                                                    R_CIJ_POS(prirast_k) = "0"
                                                End If
                                                ' orginal_top keeps the manhole's field 5. Later,
                                                ' the values in the two manhole slots around each
                                                ' pipe are passed as that section's end labels.
                                                orginal_top(prirast_k) = cijev_br
                                                Identifikator_klikova2(prirast_k) = sloj_cijevi
                                                prirast_k = prirast_k + 1
                                                nb_cijevi = prirast_k
                                            End If
                                            If (cjev_komentar = "CIJEV") Then
                                                Identifikator_klikova(prirast_k) = sloj_cijevi

                                                ' For position code BC, kote comes from
                                                ' korekcija_dn, called with field 5 and the code.
                                                ' Any other code keeps field 5 unchanged in kote.
                                                ' kote2 always keeps field 5 unchanged.
                                                If rbR_POZ_CIJEVI = "BC" Then
                                                    kote(prirast_k) = korekcija_dn(cijev_br, rbR_POZ_CIJEVI)

                                                Else
                                                    kote(prirast_k) = cijev_br
                                                End If

                                                ' The comparison is exact and case sensitive, so a
                                                ' value such as "od" stores "0" instead of r11.
                                                If r12 = "OD" Or r12 = "ID" Then
                                                    promjer_OD_cijev(prirast_k) = r11
                                                Else
                                                    promjer_OD_cijev(prirast_k) = "0"
                                                End If

                                                kote2(prirast_k) = cijev_br
                                                rr_visinaaa(prirast_k) = duljinav
                                                rr_metoda_glave_1(prirast_k) = rbR_POZ_CIJEVI

                                                ' Manholes and pipes advance the same counter. With
                                                ' the list U1;C1;U2;C2;U3, the manholes take slots
                                                ' 0, 2 and 4 and the pipes take slots 1 and 3.
                                                prirast_k = prirast_k + 1
                                                nb_cijevi = prirast_k
                                            End If
                                        End If
                                    Next

                                End If


                            Next
                        End If
                        ' The counter advances after every channel record, so only the second
                        ' record (index 1) is split into identifiers.
                        xd_j_sitni_kanali6 = xd_j_sitni_kanali6 + 1
                    Next

                Next

                Dim acBlkTbl As BlockTable
                acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, _
                                             OpenMode.ForRead)

                ' "Model space".
                Dim acBlkTblRec As BlockTableRecord
                acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), _
                                                OpenMode.ForWrite)

                ' identifikator_staticki is cleared before the jig runs. A value of 0 afterwards
                ' is treated as the table not having been placed.
                identifikator_staticki = 0

                broj_zaglavlja_PUBLIC = 1

                ' For the five slots of U1;C1;U2;C2;U3, (5 - 1) / 2 gives 2 sections. The formula
                ' assumes the list alternates manhole and pipe, beginning and ending with a
                ' manhole.
                broj_zaglavlja_PUBLIC = (nb_cijevi - 1) / 2

                Dim BJig As New Staticki_DrawJig()

                ' The jig runs before the check below. The table point is fetched only when the
                ' check passes.
                BJig.StartJig()


                ' If the table was not placed, the transaction is disposed without a commit, the
                ' form is closed, and False is returned.
                If identifikator_staticki = 0 Then

                    acTrans.Dispose()

                    Me.Close()

                    Return False

                End If

                Dim tocka_staticki As Point3d
                tocka_staticki = VRATI_TOCKU_STATICKI()
                ' Section j uses the pipe at slot j*2+1 between the manholes at slots j*2 and
                ' j*2+2. Because j is a Double, each index expression is converted to Integer when
                ' an array is indexed.
                For j As Double = 0 To broj_zaglavlja_PUBLIC - 1


                    Dim M_dubina_u_prof_crtica_konacna As Double
                    Dim M_dubina_k_prof_crtica_konacna As Double


                    ' Both depths come from the manhole at slot j*2+2, the one after the pipe; for
                    ' j = 0 that is slot 2. Assigning the strings to Double parses them with the
                    ' current culture, which the separator replacement above prepared for.
                    M_dubina_u_prof_crtica_konacna = Duzina(j * 2 + 2)
                    M_dubina_k_prof_crtica_konacna = Duzina2(j * 2 + 2)
                    Dim K_Kanal_TELVILIO As String
                    ' The pipe's kote value, which may already have been corrected by
                    ' korekcija_dn, is passed together with its field 6 length and its position
                    ' code.
                    K_Kanal_TELVILIO = kote(j * 2 + 1)
                    Dim J_DN_startE As String
                    J_DN_startE = rr_visinaaa(j * 2 + 1)



                    Dim J_FI_teziste_1 As String
                    J_FI_teziste_1 = rr_metoda_glave_1(j * 2 + 1)

                    Dim J_DN_1 As String
                    J_DN_1 = kote2(j * 2 + 1)


                    Dim rbR_POZ_CIJEVI_1 As String
                    ' Field 5 of the manhole before the pipe and field 5 of the manhole after it
                    ' are passed as rbR_POZ_CIJEVI_1 and rbr_kote.
                    rbR_POZ_CIJEVI_1 = orginal_top(j * 2)

                    Dim rbr_kote As String
                    rbr_kote = orginal_top(j * 2 + 2)


                    Dim kanal1 As String
                    ' kanal1 is the pipe's r11 when r12 was OD or ID, and "0" otherwise.
                    kanal1 = promjer_OD_cijev(j * 2 + 1)

                    ' The section index j is passed first, and izracun_statike2 is called once per
                    ' section in channel-list order.
                    izracun_statike2(j, M_dubina_u_prof_crtica_konacna, M_dubina_k_prof_crtica_konacna, K_Kanal_TELVILIO, J_DN_startE, J_FI_teziste_1, rbR_POZ_CIJEVI_1, rbr_kote, J_DN_1, kanal1)
                Next
            End If
            ' The commit is reached in two cases: after all sections have been passed on, and when
            ' no channel circle was found.
            acTrans.Commit()
            acTrans.Dispose()
        End Using

        ' True only means that no early return was taken. It does not show whether any section was
        ' calculated.
        Return True
    End Function

End Class
