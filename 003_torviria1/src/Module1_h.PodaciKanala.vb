Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices

Partial Module Module1_h

    ''' <summary>
    ''' Slots 0 to 30 of the entity's ESScad xdata as text (slot 0 is the application name);
    ''' slots the entity lacks are "". A manhole holds 1 id, 2 "REVIZIJSKO OKNO", 3 node type,
    ''' 4 material, 5 name, 7 rim level (KT), 8 chainage, 9 outlet level (KI), 11 width and
    ''' 12 height in cm ("#" for none), 13 cover size, 14 cover material, 15 cover load class,
    ''' 17 "OKRUGLO" for a round one, 18 unit, 22 channels, 23 inlet levels, 24 invert (KD),
    ''' 26 "HIDEN"; a pipe 1 id, 2 "CIJEV", 5 size in mm, 9 and 10 its invert at the start and
    ''' at the end.
    ''' </summary>
    Public Function esscad_polja(ByVal ent As Entity) As String()
        Dim polja(30) As String
        For i As Integer = 0 To 30
            polja(i) = ""
        Next
        Dim rb As ResultBuffer = ent.GetXDataForApplication("ESScad")
        If rb Is Nothing Then Return polja
        Dim j As Integer = 0
        For Each tv As TypedValue In rb
            If j <= 30 Then polja(j) = tv.Value.ToString
            j += 1
        Next
        Return polja
    End Function

    ''' <summary>
    ''' A manhole's size as the grids show it from its slots 11 and 12: "100" (round, or no
    ''' height) or "80x60".
    ''' </summary>
    Public Function dimenzija_okna(ByVal polja() As String) As String
        If polja(12) = "" Or polja(12) = "#" Then Return polja(11)
        Return polja(11) & "x" & polja(12)
    End Function

    ''' <summary>
    ''' The manhole with this id (the block reference of type "REVIZIJSKO OKNO" that carries the
    ''' id as an application), opened in tr; Nothing when the drawing has none.
    ''' </summary>
    Public Function nadji_okno(ByVal tr As Transaction, ByVal id As String) As BlockReference
        If id = "" Then Return Nothing
        Dim filter(2) As TypedValue
        filter.SetValue(New TypedValue(DxfCode.Start, "INSERT"), 0)
        filter.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad"), 1)
        filter.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, id), 2)
        Dim psr As PromptSelectionResult = Application.DocumentManager.MdiActiveDocument.Editor.SelectAll(New SelectionFilter(filter))
        If psr.Status <> PromptStatus.OK Then Return Nothing
        For Each oid As ObjectId In psr.Value.GetObjectIds()
            Dim br As BlockReference = tr.GetObject(oid, OpenMode.ForRead)
            If esscad_polja(br)(2) = "REVIZIJSKO OKNO" Then Return br
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The number of the channel whose layer holds the manhole with this id
    ''' (TELVILIO_KANAL_&lt;n&gt;); "" when there is no such manhole.
    ''' </summary>
    Public Function vrati_broj_lejera_ro(ByVal id As String) As String
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim okno As BlockReference = nadji_okno(tr, id)
            If okno Is Nothing Then Return ""
            Return Mid(okno.Layer, Len("TELVILIO_KANAL_") + 1)
        End Using
    End Function

    ''' <summary>
    ''' The channel's list of manhole and pipe ids ("R..;C..;R.."), read from its circle
    ''' ESScad_KANAL&lt;n&gt;; "" when the channel has none.
    ''' </summary>
    Public Function v20_oibovi_kanala(ByVal broj_s As String) As String
        Dim filter(1) As TypedValue
        filter.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
        filter.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL" & broj_s), 1)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim psr As PromptSelectionResult = doc.Editor.SelectAll(New SelectionFilter(filter))
        If psr.Status <> PromptStatus.OK Then Return ""
        Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
            Dim krug As Entity = tr.GetObject(psr.Value.GetObjectIds()(0), OpenMode.ForRead)
            Dim rb As ResultBuffer = krug.GetXDataForApplication("ESScad_KANAL" & broj_s)
            If rb Is Nothing OrElse rb.AsArray().Length < 2 Then Return ""
            Return rb.AsArray()(1).Value.ToString
        End Using
    End Function

    ''' <summary>
    ''' Adds the grid row of one element of channel broj_s: a manhole gets the next number (Br.),
    ''' its name, depth (KT - KD), KT, KI, KD, id, position and size; a pipe gets a row with no
    ''' number, its id and its size. An id the drawing does not hold adds nothing.
    ''' </summary>
    Public Sub v20_ispuni_datagrid(ByVal oib As String, ByVal broj_s As String)
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim grid As DataGridView = mypalleteWD.DataGridView1
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            If Left(oib, 1) = "R" Then
                Dim okno As BlockReference = nadji_okno(tr, oib)
                If okno Is Nothing Then Return
                Dim p() As String = esscad_polja(okno)
                BROJ_OKNA_IDENT += 1
                Dim dubina As String = ""
                If IsNumeric(p(7)) And IsNumeric(p(24)) Then dubina = Math.Round(CDbl(p(7)) - CDbl(p(24)), 2).ToString
                grid.Rows.Add(BROJ_OKNA_IDENT.ToString, p(5), dubina, p(7), p(9), p(24), oib, okno.Position.X, okno.Position.Y, dimenzija_okna(p))
            Else
                Dim filter(1) As TypedValue
                filter.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad"), 0)
                filter.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, oib), 1)
                Dim psr As PromptSelectionResult = Application.DocumentManager.MdiActiveDocument.Editor.SelectAll(New SelectionFilter(filter))
                If psr.Status <> PromptStatus.OK Then Return
                For Each oid As ObjectId In psr.Value.GetObjectIds()
                    Dim p() As String = esscad_polja(tr.GetObject(oid, OpenMode.ForRead))
                    If p(2) = "CIJEV" Then grid.Rows.Add("", "", "", "", "", "", oib, "", "", p(5))
                Next
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Takes a deleted channel out of LISTA_BROJEVA, LISTA_IMENA and LISTA_TIPA, at the same
    ''' places in all three.
    ''' </summary>
    Public Sub v20_izbrisi_iz_liste_brisi_kanal(ByVal broj_s As String, ByVal naziv_kanala As String)
        For i As Integer = LISTA_BROJEVA.Count - 1 To 0 Step -1
            If LISTA_BROJEVA(i) = broj_s Then
                LISTA_BROJEVA.RemoveAt(i)
                LISTA_IMENA.RemoveAt(i)
                LISTA_TIPA.RemoveAt(i)
            End If
        Next
    End Sub

End Module
