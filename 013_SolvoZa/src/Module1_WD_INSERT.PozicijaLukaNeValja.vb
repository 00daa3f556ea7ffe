' Works in two passes over one selection and one transaction. The first pass reads each SolvoZa
' line's extended data and stores both of its endpoints as entries in a set of parallel lists,
' indexed together. The second pass walks the same selection in the same order. For each line's
' start point and then its end point, it gathers every still-live entry lying exactly on that
' point and marks them consumed. The gathered ids, vectors, kinds and lengths are what crtaj_luk
' receives. The transaction is committed only after both passes finish.
Imports Gssoft.Gscad
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Geometry

Imports System.Reflection
Imports Gssoft.Gscad.Runtime

Partial Module Module1_WD_INSERT

    ''' <summary>
    ''' For every selected SolvoZa line, finds other pipe ends that coincide exactly with its start or
    ''' end point. Where exactly one other, not yet used, pipe end meets that point, crtaj_luk is
    ''' called once for the junction. Each junction is handled once, by whichever line reaches it
    ''' first in selection order, because matched ends are cleared as they are consumed.
    ''' </summary>
    Sub otkrij_poziciju_luka_ne_valja()

        ' The first pass fills these lists in parallel, two entries per line (start, then end),
        ' and an index means the same endpoint in every list. koord_Vk holds the endpoint position
        ' and koord_np the line's start-minus-end vector stored as a Point3d. handle_np holds the
        ' owning line's ObjectId, overwritten with ObjectId.Null once the endpoint is consumed.
        ' listahandlova_s holds the id text, vrsta_uarezanja the endpoint kind and duzina the line
        ' length. Adding to one list without the others breaks the index pairing the second pass
        ' depends on.
        Dim koord_np As New List(Of Point3d)
        Dim koord_Vk As New List(Of Point3d)
        Dim handle_np As New List(Of ObjectId)
        Dim listahandlova_s As New List(Of String)
        Dim listahandlova_e As New List(Of String)
        Dim listahandlova_CIJEV As New List(Of String)
        Dim TLAKOVI As New List(Of String)

        Dim DN As New List(Of String)
        Dim R As New List(Of String)
        Dim rad_temp As New List(Of String)
        Dim duzina As New List(Of Double)
        Dim idcijevi As New List(Of String)
        Dim vrsta_uarezanja As New List(Of String)

        DN.Add("25") : R.Add("20")
        DN.Add("32") : R.Add("20")
        DN.Add("32") : R.Add("25")
        DN.Add("40") : R.Add("20")
        DN.Add("40") : R.Add("25")
        DN.Add("40") : R.Add("32")
        DN.Add("50") : R.Add("20")
        DN.Add("50") : R.Add("25")
        DN.Add("50") : R.Add("32")
        DN.Add("50") : R.Add("40")
        DN.Add("63") : R.Add("25")
        DN.Add("63") : R.Add("32")
        DN.Add("63") : R.Add("40")
        DN.Add("63") : R.Add("50")
        DN.Add("75") : R.Add("40")
        DN.Add("75") : R.Add("50")
        DN.Add("75") : R.Add("63")
        DN.Add("90") : R.Add("50")
        DN.Add("90") : R.Add("63")
        DN.Add("90") : R.Add("75")
        DN.Add("110") : R.Add("63")
        DN.Add("110") : R.Add("75")
        DN.Add("110") : R.Add("90")

        Dim m_sDateTime As String

        m_sDateTime = Timedate()

        Dim doc As Document = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim oPtOpts As PromptPointOptions = New PromptPointOptions("")

        ' The filter admits entities with extended data registered under either application name.
        ' The two operator entries must wrap the app-name entries, and the array of four holds
        ' exactly these entries.
        Dim sfilter(3) As TypedValue
        sfilter.SetValue(New TypedValue(DxfCode.Operator, "<OR"), 0)
        sfilter.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa"), 1)
        sfilter.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_CIJEV"), 2)
        sfilter.SetValue(New TypedValue(DxfCode.Operator, "OR>"), 3)
        Dim oFilter As SelectionFilter = New SelectionFilter(sfilter)

        ' If the prompt does not return OK, for example when the user cancels, no transaction is
        ' started and nothing is drawn.
        Dim oPSR As PromptSelectionResult = doc.Editor.GetSelection(oFilter)


        If oPSR.Status = Gssoft.Gscad.EditorInput.PromptStatus.OK Then

            Dim objIdColl As ObjectIdCollection = New ObjectIdCollection()
            objIdColl = New ObjectIdCollection(oPSR.Value.GetObjectIds())

            ' Both passes share this transaction, and every crtaj_luk call below is made while it
            ' is still open.
            Using tr As Transaction = db.TransactionManager.StartTransaction
                Dim bt As BlockTable = DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
                Dim btr As BlockTableRecord = DirectCast(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

                ' First pass: only Line entities contribute entries. Any other selected entity
                ' type is passed over here and again in the second pass.
                For Each objId In objIdColl
                    Dim ent As Entity = DirectCast(tr.GetObject(objId, OpenMode.ForWrite), Entity)

                    If TypeOf ent Is Line Then

                        Dim lin As Line
                        lin = ent

                        ' A line with no SolvoZa data ends the whole command: nothing is drawn and
                        ' the transaction is never committed, even for lines already read.
                        Dim resbuf As ResultBuffer = lin.GetXDataForApplication("SolvoZa")

                        If resbuf Is Nothing Then
                            tr.Dispose()
                            Exit Sub
                        End If

                        ' These defaults of "0" remain for any position the data buffer does not
                        ' reach. For example, a buffer with only four values leaves deoYp as "0",
                        ' so that line's endpoints are recorded with the id "0".
                        Dim deoX As String = "0"
                        Dim deoY As String = "0"
                        Dim deoZ As String = "0"
                        Dim deoXp As String = "0"
                        Dim deoYp As String = "0"
                        Dim deoZp As String = "0"

                        Dim tlak As String = "0"
                        Dim DN_luka As String = "0"
                        Dim DN_kom As String = "0"
                        Dim R_luka As String = "0"
                        Dim rad_temperatura As String = "0"
                        Dim opis As String = "0"
                        Dim predizolovana_cijev As String = "0"
                        Dim w_name_cijevi As String = "0"
                        Dim dodatni_podatak_1 As String = "0"
                        Dim dodatni_podatak_2 As String = "0"
                        ' Values are assigned purely by position in the buffer: the first sixteen
                        ' map to these variables, and any further values are ignored.
                        Dim rbcounter As Integer = 0

                        ' This probes the current culture's decimal separator. Formatting 0.6
                        ' gives "0.6" or "0,6", and Mid with a 1-based start of 2 picks the
                        ' separator character.
                        Dim promjena_decimalnog_separatora As Double = 0.6

                        For Each typedValue As TypedValue In resbuf
                            If rbcounter = 0 Then deoX = typedValue.Value.ToString()
                            If rbcounter = 1 Then deoY = typedValue.Value.ToString()
                            If rbcounter = 2 Then deoZ = typedValue.Value.ToString()
                            If rbcounter = 3 Then deoXp = typedValue.Value.ToString()
                            If rbcounter = 4 Then deoYp = typedValue.Value.ToString()
                            If rbcounter = 5 Then deoZp = typedValue.Value.ToString()
                            If rbcounter = 6 Then tlak = typedValue.Value.ToString()
                            If rbcounter = 7 Then DN_luka = typedValue.Value.ToString()
                            If rbcounter = 8 Then DN_kom = typedValue.Value.ToString()
                            If rbcounter = 9 Then R_luka = typedValue.Value.ToString()
                            If rbcounter = 10 Then rad_temperatura = typedValue.Value.ToString()
                            If rbcounter = 11 Then opis = typedValue.Value.ToString()
                            If rbcounter = 12 Then predizolovana_cijev = typedValue.Value.ToString()
                            If rbcounter = 13 Then w_name_cijevi = typedValue.Value.ToString()
                            If rbcounter = 14 Then dodatni_podatak_1 = typedValue.Value.ToString()
                            If rbcounter = 15 Then dodatni_podatak_2 = typedValue.Value.ToString()
                            rbcounter = rbcounter + 1
                        Next

                        ' Every value read, text fields included, is rewritten to the current
                        ' culture's separator, so the CDbl conversions of ids in the second pass
                        ' parse them. Under a comma culture, "12.5" becomes "12,5". At most one of
                        ' the two blocks runs, because the probed character cannot be both "." and
                        ' ",".
                        If Mid(promjena_decimalnog_separatora.ToString(), 2, 1) = "." Then
                            deoX = deoX.Replace(",", ".")
                            deoY = deoY.Replace(",", ".")
                            deoZ = deoZ.Replace(",", ".")
                            deoXp = deoXp.Replace(",", ".")
                            deoYp = deoYp.Replace(",", ".")
                            deoZp = deoZp.Replace(",", ".")

                            tlak = tlak.Replace(",", ".")
                            DN_luka = DN_luka.Replace(",", ".")
                            DN_kom = DN_kom.Replace(",", ".")
                            R_luka = R_luka.Replace(",", ".")
                            rad_temperatura = rad_temperatura.Replace(",", ".")
                            opis = opis.Replace(",", ".")
                            predizolovana_cijev = predizolovana_cijev.Replace(",", ".")
                            w_name_cijevi = w_name_cijevi.Replace(",", ".")
                            dodatni_podatak_1 = dodatni_podatak_1.Replace(",", ".")
                            dodatni_podatak_2 = dodatni_podatak_2.Replace(",", ".")
                        End If

                        If Mid(promjena_decimalnog_separatora.ToString(), 2, 1) = "," Then
                            deoX = deoX.Replace(".", ",")
                            deoY = deoY.Replace(".", ",")
                            deoZ = deoZ.Replace(".", ",")
                            deoXp = deoXp.Replace(".", ",")
                            deoYp = deoYp.Replace(".", ",")
                            deoZp = deoZp.Replace(".", ",")

                            tlak = tlak.Replace(".", ",")
                            DN_luka = DN_luka.Replace(".", ",")
                            DN_kom = DN_kom.Replace(".", ",")
                            R_luka = R_luka.Replace(".", ",")
                            rad_temperatura = rad_temperatura.Replace(".", ",")
                            opis = opis.Replace(".", ",")
                            predizolovana_cijev = predizolovana_cijev.Replace(".", ",")
                            w_name_cijevi = w_name_cijevi.Replace(".", ",")
                            dodatni_podatak_1 = dodatni_podatak_1.Replace(".", ",")
                            dodatni_podatak_2 = dodatni_podatak_2.Replace(".", ",")

                        End If



                        ' A zero-length line, with all three coordinates equal, records no
                        ' entries. The second pass skips it with the same test, so it never takes
                        ' part in a junction.
                        If lin.StartPoint.X = lin.EndPoint.X And lin.StartPoint.Y = lin.EndPoint.Y And lin.StartPoint.Z = lin.EndPoint.Z Then
                        Else
                            ' This is the start-point entry, of kind "S". Both entries of a line
                            ' carry the same start-minus-end vector, the same length and the same
                            ' id. The id is deoYp, the fifth value of the buffer; only position
                            ' and kind differ between the two.
                            koord_Vk.Add(lin.StartPoint)
                            handle_np.Add(lin.ObjectId)
                            listahandlova_s.Add(deoYp)
                            koord_np.Add(New Point3d(lin.StartPoint.X - lin.EndPoint.X, lin.StartPoint.Y - lin.EndPoint.Y, lin.StartPoint.Z - lin.EndPoint.Z))
                            vrsta_uarezanja.Add("S")

                            ' This is the end-point entry, of kind "P". It is appended straight
                            ' after the start entry, so a line's two entries sit at consecutive
                            ' indices.
                            koord_Vk.Add(lin.EndPoint)
                            handle_np.Add(lin.ObjectId)
                            listahandlova_s.Add(deoYp)
                            koord_np.Add(New Point3d(lin.StartPoint.X - lin.EndPoint.X, lin.StartPoint.Y - lin.EndPoint.Y, lin.StartPoint.Z - lin.EndPoint.Z))
                            vrsta_uarezanja.Add("P")

                            ' Length rule: if both Z values round to the same tenth, the line
                            ' counts as horizontal and its XY length is used; otherwise only the
                            ' absolute Z difference counts. (0,0,0)-(3,4,0) gives 5, and
                            ' (0,0,0)-(3,4,2) gives 2 because the XY part is ignored. Z values of
                            ' 10.04 and 10.01 both round to 10.0, so those use the XY length.
                            If Math.Round(lin.StartPoint.Z, 1) = Math.Round(lin.EndPoint.Z, 1) Then
                                Dim A As Double = Math.Pow(lin.StartPoint.X - lin.EndPoint.X, 2)
                                Dim B As Double = Math.Pow(lin.StartPoint.Y - lin.EndPoint.Y, 2)

                                Dim DULJINA_SMJERA_LUKA As Double = Math.Sqrt(A + B)
                                Dim DULJINA_LUKA As Double = Math.Round(DULJINA_SMJERA_LUKA, 2)
                                ' The length is added once per endpoint entry, twice in all, to
                                ' keep duzina aligned index by index with koord_Vk and handle_np.
                                duzina.Add(DULJINA_LUKA)

                                idcijevi.Add(deoYp)
                                duzina.Add(DULJINA_LUKA)

                                idcijevi.Add(deoYp)
                            Else
                                Dim razlika As Double = lin.StartPoint.Z - lin.EndPoint.Z
                                If razlika < 0 Then razlika = razlika * -1
                                Dim DULJINA_LUKA As Double = Math.Round(razlika, 2)
                                ' This is the same double add as in the horizontal branch. Both
                                ' branches must add exactly two values, or every later index in
                                ' duzina would shift.
                                duzina.Add(DULJINA_LUKA)

                                idcijevi.Add(deoYp)

                                duzina.Add(DULJINA_LUKA)

                                idcijevi.Add(deoYp)
                            End If
                        End If

                    End If
                Next

                ' Second pass: the selection is walked in the same order as the first pass, so
                ' lines reached earlier own lower entry indices. An earlier line has already
                ' consumed every entry at its own endpoints.
                For Each objId In objIdColl
                    ' These count the other pipes' live endpoints found at this line's start and
                    ' at its end. A crtaj_luk call requires a count of exactly one.
                    Dim broj_ista_np_kod_s As Integer = 0
                    Dim broj_ista_np_kod_e As Integer = 0
                    ' These collect the semicolon-joined ids of every entry found at the point,
                    ' including the line's own entry when it is still live.
                    Dim lista_luk_s As String = ""
                    Dim lista_luk_e As String = ""

                    ' These are placeholders only. Any path that reaches crtaj_luk has first
                    ' matched another pipe's entry, and that match overwrites each of the values
                    ' used in the call.
                    Dim lista_koord_np_s As New Point3d(0, 0, 0)
                    Dim lista_koord_Vk_s As New Point3d(0, 0, 1)
                    Dim lista_koord_np_e As New Point3d(0, 0, 0)
                    Dim lista_koord_Vk_e As New Point3d(0, 0, 1)

                    Dim lista_koord_np_s_2 As New Point3d(0, 0, 1)
                    Dim lista_koord_np_e_2 As New Point3d(0, 0, 1)

                    Dim deb_s As Double = 1
                    Dim deb_e As Double = 1

                    Dim deb_s_2 As Double = 1
                    Dim deb_e_2 As Double = 1

                    Dim vrsta_uar_s As String = "S"
                    Dim vrsta_uar_e As String = "S"

                    Dim vrsta_uar_s_2 As String = "S"
                    Dim vrsta_uar_e_2 As String = "S"

                    Dim ent As Entity = DirectCast(tr.GetObject(objId, OpenMode.ForWrite), Entity)

                    If TypeOf ent Is Line Then
                        Dim lin As Line
                        lin = ent

                        ' This is the same zero-length test as in the first pass; such lines have
                        ' no entries to match.
                        If lin.StartPoint.X = lin.EndPoint.X And lin.StartPoint.Y = lin.EndPoint.Y And lin.StartPoint.Z = lin.EndPoint.Z Then
                        Else
                            ' Every endpoint entry is compared with this line's start point by
                            ' exact coordinate equality. Ends that differ by even a tiny amount
                            ' are not treated as meeting.
                            For i As Integer = 0 To handle_np.Count - 1
                                ' This branch finds the line's own start entry while it is still
                                ' live; once cleared it holds ObjectId.Null and no longer equals
                                ' the line's id. The line's own end entry cannot match here,
                                ' because the line has non-zero length.
                                If handle_np.Item(i) = lin.ObjectId Then
                                    ' ako počíše i za istu cijev proći sve nađene npvk kod POČ CIJEVI
                                    If lin.StartPoint.X = koord_Vk(i).X Then
                                        If lin.StartPoint.Y = koord_Vk(i).Y Then
                                            If lin.StartPoint.Z = koord_Vk(i).Z Then
                                                ' Clearing the entry consumes it, so no later line
                                                ' in the selection can pair with this endpoint
                                                ' again.
                                                handle_np.Item(i) = ObjectId.Null
                                                If lista_luk_s = "" Then
                                                    lista_luk_s = listahandlova_s.Item(i)
                                                Else
                                                    lista_luk_s = lista_luk_s + ";" + listahandlova_s.Item(i)
                                                End If
                                                ' These values describe the line itself. Any other
                                                ' live entry at this point belongs to a later line,
                                                ' so it has a higher index and overwrites them
                                                ' below.
                                                lista_koord_np_s = koord_Vk(i)
                                                lista_koord_Vk_s = koord_np(i)
                                                ' This is the current line's start-minus-end vector.
                                                ' It is passed beside the matched pipe's vector, so
                                                ' crtaj_luk receives both directions.
                                                lista_koord_np_s_2 = New Point3d(lin.StartPoint.X - lin.EndPoint.X, lin.StartPoint.Y - lin.EndPoint.Y, lin.StartPoint.Z - lin.EndPoint.Z)
                                                vrsta_uar_s = vrsta_uarezanja.Item(i)
                                                vrsta_uar_e = "S"
                                                ' deb_s takes the length stored with the matched
                                                ' entry. deb_e takes the current line's own length,
                                                ' computed below by the same horizontal-or-vertical
                                                ' rule as the first pass.
                                                deb_s = duzina.Item(i)

                                                If Math.Round(lin.StartPoint.Z, 1) = Math.Round(lin.EndPoint.Z, 1) Then
                                                    Dim A As Double = Math.Pow(lin.StartPoint.X - lin.EndPoint.X, 2)
                                                    Dim B As Double = Math.Pow(lin.StartPoint.Y - lin.EndPoint.Y, 2)

                                                    Dim DULJINA_SMJERA_LUKA As Double = Math.Sqrt(A + B)
                                                    Dim DULJINA_LUKA As Double = Math.Round(DULJINA_SMJERA_LUKA, 2)
                                                    deb_e = DULJINA_LUKA
                                                Else
                                                    Dim razlika As Double = lin.StartPoint.Z - lin.EndPoint.Z
                                                    If razlika < 0 Then razlika = razlika * -1
                                                    Dim DULJINA_LUKA As Double = Math.Round(razlika, 2)
                                                    deb_e = DULJINA_LUKA
                                                End If


                                            End If
                                        End If
                                    End If
                                Else
                                    ' This handles another line's endpoint that has not been
                                    ' consumed yet. Every such entry at the point is counted and
                                    ' cleared. Where three or more pipe ends meet, the count
                                    ' reaches two or more, nothing is drawn, and the later lines
                                    ' find no live entries there.
                                    If handle_np.Item(i) <> ObjectId.Null Then
                                        If lin.StartPoint.X = koord_Vk(i).X Then
                                            If lin.StartPoint.Y = koord_Vk(i).Y Then
                                                If lin.StartPoint.Z = koord_Vk(i).Z Then
                                                    broj_ista_np_kod_s = broj_ista_np_kod_s + 1

                                                    If lista_luk_s = "" Then
                                                        lista_luk_s = listahandlova_s.Item(i)
                                                    Else
                                                        lista_luk_s = lista_luk_s + ";" + listahandlova_s.Item(i)
                                                    End If
                                                    handle_np.Item(i) = ObjectId.Null
                                                    ' The matched pipe's position and vector replace the
                                                    ' own-entry values. When several entries match, the
                                                    ' last one in list order remains, but no call is
                                                    ' made in that case.
                                                    lista_koord_np_s = koord_Vk(i)
                                                    lista_koord_Vk_s = koord_np(i)

                                                    lista_koord_np_s_2 = New Point3d(lin.StartPoint.X - lin.EndPoint.X, lin.StartPoint.Y - lin.EndPoint.Y, lin.StartPoint.Z - lin.EndPoint.Z)
                                                    ' The kind comes from the matched entry: "S" if the
                                                    ' other pipe starts at this point, "P" if it ends
                                                    ' there.
                                                    vrsta_uar_s = vrsta_uarezanja.Item(i)
                                                    vrsta_uar_e = "S"
                                                    deb_s = duzina.Item(i)

                                                    If Math.Round(lin.StartPoint.Z, 1) = Math.Round(lin.EndPoint.Z, 1) Then
                                                        Dim A As Double = Math.Pow(lin.StartPoint.X - lin.EndPoint.X, 2)
                                                        Dim B As Double = Math.Pow(lin.StartPoint.Y - lin.EndPoint.Y, 2)

                                                        Dim DULJINA_SMJERA_LUKA As Double = Math.Sqrt(A + B)
                                                        Dim DULJINA_LUKA As Double = Math.Round(DULJINA_SMJERA_LUKA, 2)
                                                        deb_e = DULJINA_LUKA
                                                    Else
                                                        Dim razlika As Double = lin.StartPoint.Z - lin.EndPoint.Z
                                                        If razlika < 0 Then razlika = razlika * -1
                                                        Dim DULJINA_LUKA As Double = Math.Round(razlika, 2)
                                                        deb_e = DULJINA_LUKA
                                                    End If

                                                End If
                                            End If
                                        End If
                                    End If
                                End If

                            Next


                            ' A call needs exactly one other pipe at the start point and a
                            ' two-part id list. Example: this line has id 7 and pipe B, id 12,
                            ' starts where this line starts. Then lista_luk_s is "7;12", the split
                            ' gives two parts, and because 12 is larger, crtaj_luk receives "12".
                            If broj_ista_np_kod_s = 1 Then

                                If InStr(1, lista_luk_s, ";") = 0 Then
                                Else
                                    Dim SplitArray() As String
                                    ' If an id itself contains a semicolon, the split yields more
                                    ' than two parts, UBound is not 1, and nothing is drawn for
                                    ' this point.
                                    SplitArray = lista_luk_s.Split(";")

                                    If UBound(SplitArray) = 1 Then
                                        ' CDbl parses using the current culture, which the
                                        ' separator rewrite in the first pass prepared for. A
                                        ' non-numeric id makes CDbl throw an InvalidCastException,
                                        ' which leaves the Using block before the commit. Equal
                                        ' ids, such as two pipes both tagged 5, pass that shared
                                        ' id.
                                        If CDbl(SplitArray(0)) = CDbl(SplitArray(1)) Then
                                            ' The arguments are: id, junction point, the other
                                            ' pipe's vector, this line's vector, the matched
                                            ' entry's kind, "S" for this line's start, the two
                                            ' lengths, and "X" for a start-point junction.
                                            crtaj_luk(SplitArray(0), lista_koord_np_s, lista_koord_Vk_s, lista_koord_np_s_2, vrsta_uar_s, vrsta_uar_e, deb_s, deb_e, "X")
                                        Else

                                            Dim lista_luk_s0 As String = SplitArray(0)
                                            Dim lista_luk_s1 As String = SplitArray(1)

                                            ' The numerically larger id is the one passed to
                                            ' crtaj_luk; with "3;10", "10" is passed.
                                            If CDbl(SplitArray(0)) > CDbl(SplitArray(1)) Then
                                                lista_luk_s0 = SplitArray(0)
                                                lista_luk_s1 = SplitArray(1)
                                            Else
                                                lista_luk_s0 = SplitArray(1)
                                                lista_luk_s1 = SplitArray(0)
                                            End If

                                            crtaj_luk(lista_luk_s0, lista_koord_np_s, lista_koord_Vk_s, lista_koord_np_s_2, vrsta_uar_s, vrsta_uar_e, deb_s, deb_e, "X")

                                        End If

                                    End If

                                End If
                            End If

                            ' kraj točke

                            For i As Integer = 0 To handle_np.Count - 1
                                ' End point: this repeats the start-point scan against EndPoint,
                                ' and the own entry found here is the line's "P" entry. That entry
                                ' may already have been consumed by an earlier line, in which case
                                ' no live entry remains at this point.
                                If handle_np.Item(i) = lin.ObjectId Then
                                    If lin.EndPoint.X = koord_Vk(i).X Then
                                        If lin.EndPoint.Y = koord_Vk(i).Y Then
                                            If lin.EndPoint.Z = koord_Vk(i).Z Then
                                                ' As at the start, clearing consumes the line's own
                                                ' end entry so that later lines skip it.
                                                handle_np.Item(i) = ObjectId.Null
                                                If lista_luk_e = "" Then
                                                    lista_luk_e = listahandlova_s.Item(i)
                                                Else
                                                    lista_luk_e = lista_luk_e + ";" + listahandlova_s.Item(i)
                                                End If
                                                lista_koord_np_e = koord_Vk(i)
                                                lista_koord_Vk_e = koord_np(i)
                                                ' This is still the current line's start-minus-end
                                                ' vector, the same value computed for the start
                                                ' junction.
                                                lista_koord_np_e_2 = New Point3d(lin.StartPoint.X - lin.EndPoint.X, lin.StartPoint.Y - lin.EndPoint.Y, lin.StartPoint.Z - lin.EndPoint.Z)
                                                vrsta_uar_e_2 = vrsta_uarezanja.Item(i)
                                                ' Here "E" is passed in the position where the start
                                                ' case passes "S", which marks that the junction
                                                ' lies at this line's end.
                                                vrsta_uar_s_2 = "E"
                                                ' deb_s_2 is first taken from the line's own entry.
                                                ' If another pipe matches below, its stored length
                                                ' replaces it.
                                                deb_s_2 = duzina.Item(i)

                                                If Math.Round(lin.StartPoint.Z, 1) = Math.Round(lin.EndPoint.Z, 1) Then
                                                    Dim A_p As Double = Math.Pow(lin.StartPoint.X - lin.EndPoint.X, 2)
                                                    Dim B_p As Double = Math.Pow(lin.StartPoint.Y - lin.EndPoint.Y, 2)

                                                    Dim DULJINA_SMJERA_LUKA_p As Double = Math.Sqrt(A_p + B_p)
                                                    Dim DULJINA_LUKA_p As Double = Math.Round(DULJINA_SMJERA_LUKA_p, 2)
                                                    deb_e_2 = DULJINA_LUKA_p
                                                Else
                                                    Dim razlika_p As Double = lin.StartPoint.Z - lin.EndPoint.Z
                                                    If razlika_p < 0 Then razlika_p = razlika_p * -1
                                                    Dim DULJINA_LUKA_p As Double = Math.Round(razlika_p, 2)
                                                    deb_e_2 = DULJINA_LUKA_p
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    ' As at the start point, every other live entry at this point
                                    ' is counted and cleared together. Each junction is therefore
                                    ' examined by only one line.
                                    If handle_np.Item(i) <> ObjectId.Null Then
                                        If lin.EndPoint.X = koord_Vk(i).X Then
                                            If lin.EndPoint.Y = koord_Vk(i).Y Then
                                                If lin.EndPoint.Z = koord_Vk(i).Z Then
                                                    broj_ista_np_kod_e = broj_ista_np_kod_e + 1
                                                    If lista_luk_e = "" Then
                                                        lista_luk_e = listahandlova_s.Item(i)
                                                    Else
                                                        lista_luk_e = lista_luk_e + ";" + listahandlova_s.Item(i)
                                                    End If
                                                    lista_koord_np_e = koord_Vk(i)
                                                    handle_np.Item(i) = ObjectId.Null
                                                    lista_koord_Vk_e = koord_np(i)

                                                    lista_koord_np_e_2 = New Point3d(lin.StartPoint.X - lin.EndPoint.X, lin.StartPoint.Y - lin.EndPoint.Y, lin.StartPoint.Z - lin.EndPoint.Z)
                                                    ' The matched pipe's kind: "S" when it starts at
                                                    ' this line's end, "P" when both pipes end here.
                                                    vrsta_uar_e_2 = vrsta_uarezanja.Item(i)
                                                    vrsta_uar_s_2 = "E"
                                                    deb_s_2 = duzina.Item(i)

                                                    If Math.Round(lin.StartPoint.Z, 1) = Math.Round(lin.EndPoint.Z, 1) Then
                                                        Dim A_p As Double = Math.Pow(lin.StartPoint.X - lin.EndPoint.X, 2)
                                                        Dim B_p As Double = Math.Pow(lin.StartPoint.Y - lin.EndPoint.Y, 2)

                                                        Dim DULJINA_SMJERA_LUKA_p As Double = Math.Sqrt(A_p + B_p)
                                                        Dim DULJINA_LUKA_p As Double = Math.Round(DULJINA_SMJERA_LUKA_p, 2)
                                                        deb_e_2 = DULJINA_LUKA_p
                                                    Else
                                                        Dim razlika_p As Double = lin.StartPoint.Z - lin.EndPoint.Z
                                                        If razlika_p < 0 Then razlika_p = razlika_p * -1
                                                        Dim DULJINA_LUKA_p As Double = Math.Round(razlika_p, 2)
                                                        deb_e_2 = DULJINA_LUKA_p
                                                    End If

                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next


                            ' The same two-entry rule applies as at the start point, using the
                            ' end-point values and the marker "Y".
                            If broj_ista_np_kod_e = 1 Then

                                If InStr(1, lista_luk_e, ";") = 0 Then
                                Else
                                    Dim SplitArray() As String
                                    SplitArray = lista_luk_e.Split(";")

                                    If UBound(SplitArray) = 1 Then
                                        If CDbl(SplitArray(0)) = CDbl(SplitArray(1)) Then
                                            ' The argument order mirrors the start case: the
                                            ' matched entry's kind comes before this line's "E",
                                            ' followed by the other pipe's length and then this
                                            ' line's length.
                                            crtaj_luk(SplitArray(0), lista_koord_np_e, lista_koord_Vk_e, lista_koord_np_e_2, vrsta_uar_e_2, vrsta_uar_s_2, deb_s_2, deb_e_2, "Y")
                                        Else

                                            Dim lista_luk_s0 As String = SplitArray(0)
                                            Dim lista_luk_s1 As String = SplitArray(1)

                                            ' As at the start point, the numerically larger id is
                                            ' chosen. A pair such as "20;8" passes "20".
                                            If CDbl(SplitArray(0)) > CDbl(SplitArray(1)) Then
                                                lista_luk_s0 = SplitArray(0)
                                                lista_luk_s1 = SplitArray(1)
                                            Else
                                                lista_luk_s0 = SplitArray(1)
                                                lista_luk_s1 = SplitArray(0)
                                            End If

                                            ' This is the only drawing call for an end-point
                                            ' junction with two distinct ids. It runs inside the
                                            ' open transaction, before the commit that follows the
                                            ' second pass.
                                            crtaj_luk(lista_luk_s0, lista_koord_np_e, lista_koord_Vk_e, lista_koord_np_e_2, vrsta_uar_e_2, vrsta_uar_s_2, deb_s_2, deb_e_2, "Y")

                                        End If

                                    End If

                                End If
                            End If

                        End If

                    End If
                Next

                ' This is reached only if every selected line carried SolvoZa data, since a missing
                ' tag exits before this point.
                tr.Commit()

            End Using
        End If
    End Sub
End Module
