' Rebuilds the palette's channel tree for the active drawing from extended data on circles, then
' optionally refills the data grid for the channel typed in the first text box. One read-only
' transaction collects every circle registered under ESScad_KANAL, resolves each listed channel
' number through its own ESScad_KANAL<number> circles and checks their R/C sequence. It then sorts
' the channels into roots, which are shown at once, and pending children, which are kept in
' index-aligned lists. Pending children are then hung under roots, and repeated passes hang the
' rest under already placed nodes until a pass places none. TRENUTNI_DWG, LISTA_BROJEVA,
' LISTA_IMENA and mypalleteWD are shared module state read and written here.
Imports Teigha
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.Colors
Imports Bricscad

Imports _
    Bricscad.ApplicationServices, Bricscad.EditorInput, Bricscad.Windows, _
    Teigha.Runtime

Partial Module Module1_h

#Region "GRUPA FUNKCIJA Modula 1 - H "

    ''' <summary>
    ''' Takes no arguments and reads everything from the active document and module state. The tree
    ''' and text boxes are cleared first, so each call produces a fresh fill rather than adding to
    ''' the previous one.
    ''' </summary>
    Public Sub v20_ispuni_paletu()
        ' Under On Error Resume Next, a statement that raises an error is skipped and execution
        ' continues at the next one, so a failing lookup or index does not stop the fill.
        On Error Resume Next
        ' The selected channel is kept for the grid below only when the palette shows this drawing.
        Dim ime_kanala_TextBox1 As String = "", ime_kanala_TextBox2 As String = "", ime_kanala_TextBox3 As String = ""
        ' TRENUTNI_DWG is only updated after this check, further down, so the comparison is
        ' against the drawing filled by the previous call.
        If TRENUTNI_DWG = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Name Then
            ime_kanala_TextBox1 = mypalleteWD.TextBox1.Text
            ime_kanala_TextBox2 = mypalleteWD.TextBox2.Text
            ime_kanala_TextBox3 = mypalleteWD.TextBox3.Text
        End If
        ' Everything visible is cleared before the scan. If the scan exits early, the palette
        ' keeps only the nodes added up to that point, and the saved channel is not restored.
        mypalleteWD.TextBox1.Text = ""
        mypalleteWD.TextBox2.Text = ""
        mypalleteWD.TextBox3.Text = ""
        mypalleteWD.TextBox4.Text = ""
        mypalleteWD.TreeView1.Nodes.Clear()
        ' 214 by 398 is the full-height layout without the grid. The grid layout further down
        ' shortens the tree to 203.
        mypalleteWD.TreeView1.Width = 214
        mypalleteWD.TreeView1.Height = 398
        mypalleteWD.DataGridView1.Visible = False
        mypalleteWD.CheckBox1.Visible = False
        mypalleteWD.CheckBox2.Visible = False
        mypalleteWD.CheckBox3.Visible = False
        mypalleteWD.CheckBox4.Visible = False
        mypalleteWD.CheckBox5.Visible = False
        mypalleteWD.CheckBox6.Visible = False
        mypalleteWD.CheckBox7.Visible = False

        'provera da li postoje sva polja!

        ispuni_LISTE_kanalima()
        ' Resets any error left by ispuni_LISTE_kanalima under On Error Resume Next, so Err
        ' reflects only what happens from here on.
        Err.Number = 0

        Dim Doc As Document
        Dim BRX_DBase As Database
        ' Numbers of root channels found so far. The final pass pairs this list with
        ' IMENA_KANALA_OKNA by index when it looks up a parent's root node by text.
        Dim BROJEVI_KANALA_OKNA As New List(Of String)
        ' Display names of root nodes, added in the same order as their numbers in
        ' BROJEVI_KANALA_OKNA.
        Dim IMENA_KANALA_OKNA As New List(Of String)
        ' Numbers of pending child channels. This list, IMENA_KANALA_OKNA_OGRANCK_KANAL and
        ' BROJEVI_KANALA_OKNA_KANAL are read with the same index and shrink together when children
        ' are placed.
        Dim PROSLEDJENA_IMENA_KANALA_OKNA_KANAL As New List(Of String)
        ' Display names of pending children, looked up from LISTA_IMENA by the child's own number.
        Dim IMENA_KANALA_OKNA_OGRANCK_KANAL As New List(Of String)
        ' Numbers of children already placed in the tree. The repeated pass searches here for a
        ' pending child's parent, so placed children can in turn become parents.
        Dim ID_povezanih_OKNA As New List(Of String)
        ' Names of placed children, index-aligned with ID_povezanih_OKNA. They are also the node
        ' Name keys that Nodes.Find searches for.
        Dim IMENA_KANALA_OKNA_KANAL As New List(Of String)
        Dim brojevi_kanala_povezani_sa_OGRANCIMA_OKNA As New List(Of String)
        ' Parent number of each pending child, as returned by vrati_broj_lejera_ro for the first
        ' part of the child's record.
        Dim BROJEVI_KANALA_OKNA_KANAL As New List(Of String)

        Doc = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        BRX_DBase = Doc.Database
        ' Recorded here so that the next call can tell whether the palette still shows this
        ' drawing.
        TRENUTNI_DWG = Doc.Name
        mypalleteWD.GroupBox1.Visible = True
        mypalleteWD.GroupBox2.Visible = False

        Dim filter As TypedValue()
        Dim filter_sel As SelectionFilter
        Dim sel_rez As PromptSelectionResult
        Dim X_krug_kanal_PROVERA As ObjectIdCollection

        Dim filter_KANAL As TypedValue()
        Dim filter_sel_KANAL As SelectionFilter
        Dim sel_rez_KANAL As PromptSelectionResult
        Dim selection_KANAL As SelectionSet
        Dim X_krug_kanal_KANAL As ObjectIdCollection
        Dim X_object_kanal_KANAL As Object
        Dim pom_txt_kanal_KANAL As String
        Dim brojac_kanal_X_KANAL As Double
        Dim rbArray_k_KANAL As ResultBuffer

        Dim prvi_deo_naziva_lejera As String

        '-----------KANALI------

        Using myTran As Transaction = BRX_DBase.TransactionManager.StartTransaction()

            X_krug_kanal_KANAL = New ObjectIdCollection
            ' Keeps only circles that carry extended data registered under ESScad_KANAL. The
            ' DxfCode.Start value is a comma-separated list of entity types.
            filter_KANAL = New TypedValue(1) _
                {New TypedValue(DxfCode.Start, "Circle,"), _
                 New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL")}

            filter_sel_KANAL = New SelectionFilter(filter_KANAL)
            sel_rez_KANAL = _
                Bricscad.ApplicationServices.Application.DocumentManager. _
                MdiActiveDocument.Editor.SelectAll(filter_sel_KANAL)

            ' SelectAll reports a status other than OK when nothing matches. A drawing without
            ' such circles therefore leaves the tree empty and goes straight to the final pass
            ' with empty lists.
            If sel_rez_KANAL.Status <> PromptStatus.OK Then

            ElseIf sel_rez_KANAL.Status = PromptStatus.OK Then
                selection_KANAL = sel_rez_KANAL.Value
                'za svaki predmet koji je selektovan napravi sledece
                X_krug_kanal_KANAL = New ObjectIdCollection(selection_KANAL.GetObjectIds)
                ' Each marker circle's ESScad_KANAL value is treated either as one channel number
                ' or as several numbers separated by ';'.
                For Each X_object_kanal_KANAL In X_krug_kanal_KANAL

                    Dim entBlk_kanal As Entity = _
                        myTran.GetObject(X_object_kanal_KANAL, OpenMode.ForRead)

                    ' The counter picks the item at index 1 of the result buffer. The first item
                    ' returned for an application is its registered name, so index 1 is the first
                    ' stored value. Example: a buffer of the name followed by "12" gives
                    ' pom_txt_kanal_KANAL = "12". Any later items are ignored.
                    brojac_kanal_X_KANAL = 0
                    pom_txt_kanal_KANAL = ""
                    rbArray_k_KANAL = entBlk_kanal.GetXDataForApplication("ESScad_KANAL")
                    ' A circle without the record ends the whole routine. The transaction is
                    ' discarded without commit, and the grid part at the end is never reached.
                    If rbArray_k_KANAL Is Nothing Then
                        myTran.Dispose()
                        Exit Sub
                    Else
                        For Each rb_kanal As TypedValue In rbArray_k_KANAL
                            If brojac_kanal_X_KANAL = 1 Then
                                pom_txt_kanal_KANAL = rb_kanal.Value.ToString
                            End If
                            brojac_kanal_X_KANAL += 1
                        Next
                    End If

                    ' Without ';' the value names one channel. With ';' the Else branch below
                    ' splits it and handles each part the same way.
                    If (InStr(1, pom_txt_kanal_KANAL, ";") = 0) Then

                        '-------------KANALI KOJI NISU OGRANCI--------------------
                        Select Case pom_txt_kanal_KANAL

                            ' An empty value has nothing to resolve, so the circle is skipped.
                            Case Is = ""
                                'ne radi se ni sta tj proveri sledeci objekat

                            Case Else

                                Dim X_object_kanal_ID_KANAL As ObjectIdCollection
                                X_object_kanal_ID_KANAL = New ObjectIdCollection

                                ' Each channel number has its own registered application,
                                ' ESScad_KANAL followed by the number, for example ESScad_KANAL12.
                                ' Circles carrying it hold that channel's R/C sequence.
                                filter_KANAL = New TypedValue(1) _
                                    {New TypedValue(DxfCode.Start, "Circle,"), _
                                     New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL" & pom_txt_kanal_KANAL)}
                                filter_sel_KANAL = New SelectionFilter(filter_KANAL)
                                sel_rez_KANAL = _
                                    Bricscad.ApplicationServices.Application.DocumentManager. _
                                    MdiActiveDocument.Editor.SelectAll(filter_sel_KANAL)

                                If sel_rez_KANAL.Status <> PromptStatus.OK Then

                                ElseIf sel_rez_KANAL.Status = PromptStatus.OK Then
                                    selection_KANAL = sel_rez_KANAL.Value
                                    'za svaki predmet koji je selektovan napravi sledece
                                    X_object_kanal_ID_KANAL = New ObjectIdCollection(selection_KANAL.GetObjectIds)
                                    For Each X_object_kanal_objekat As Object In X_object_kanal_ID_KANAL

                                        Dim entBlk_kanal_objekat As Entity = _
                                            myTran.GetObject(X_object_kanal_objekat, OpenMode.ForRead)

                                        Dim brojac_kanal_objekat As Double
                                        Dim pom_txt_kanal_objekat As String
                                        Dim rbArray_k_objekat As ResultBuffer

                                        ' Same index-1 rule as for the marker circle.
                                        rbArray_k_objekat = entBlk_kanal_objekat.GetXDataForApplication("ESScad_KANAL" & pom_txt_kanal_KANAL)

                                        If rbArray_k_objekat Is Nothing Then
                                            myTran.Dispose()
                                            Exit Sub
                                        Else
                                            pom_txt_kanal_objekat = ""
                                            brojac_kanal_objekat = 0
                                            For Each rb_kanal_objekat As TypedValue In rbArray_k_objekat
                                                If brojac_kanal_objekat = 1 Then
                                                    pom_txt_kanal_objekat = rb_kanal_objekat.Value.ToString
                                                End If
                                                brojac_kanal_objekat += 1
                                            Next
                                        End If
                                        '-----------------------
                                        If (InStr(1, pom_txt_kanal_objekat, ";") = 0) Then
                                            ' A channel record must contain at least one ';', that
                                            ' is, at least two parts. A single part is reported
                                            ' and the routine stops without committing.
                                            MsgBox("Ups došlo je do greške u zapisu KANALA " & pom_txt_kanal_KANAL & ", kontaktirajte podršku!", vbOKOnly, "ESScad - Upozorenje")
                                            myTran.Dispose()
                                            Exit Sub
                                        End If

                                        'ovde proveriti da li je sve KONSTRUISANO OK
                                        Dim mystring_niz_SEPARATED() As String
                                        ' Split keeps empty entries. A record such as "R5;C1;"
                                        ' therefore yields an empty third part, which fails the R
                                        ' check below.
                                        mystring_niz_SEPARATED = pom_txt_kanal_objekat.Split(";"c)
                                        Dim ostatak1 As Double
                                        ' Parts must alternate R, C, R, C and start with R.
                                        ' ostatak1 stays 2 for the first two parts, which are
                                        ' tested through ij = 0 and ij = 1. From the third part on
                                        ' it is ij Mod 2: even parts need R, odd parts need C.
                                        ' Example: "R5;C1;R7;C2" passes, while "R5;R7" fails at
                                        ' index 1. Only the first character of each part is
                                        ' checked.
                                        For ij = 0 To UBound(mystring_niz_SEPARATED)
                                            ostatak1 = 2

                                            If ij >= 2 Then ostatak1 = ij Mod 2

                                            If ij = 0 Or ostatak1 = 0 Then
                                                If Left(mystring_niz_SEPARATED(ij), 1) <> "R" Then
                                                    MsgBox("Ups došlo je do greške u zapisu KANALA " & pom_txt_kanal_KANAL & ", potražite u uputstvu kako ispraviti zapis koristeći naredbu ESSFIXKANAL!", vbOKOnly, "ESScad - Upozorenje")
                                                    myTran.Dispose()
                                                    Exit Sub
                                                End If
                                            End If

                                            If ij = 1 Or ostatak1 = 1 Then
                                                If Left(mystring_niz_SEPARATED(ij), 1) <> "C" Then
                                                    MsgBox("Ups došlo je do greške u zapisu KANALA " & pom_txt_kanal_KANAL & ", potražite u uputstvu kako ispraviti zapis koristeći naredbu ESSFIXKANAL!", vbOKOnly, "ESScad - Upozorenje")
                                                    myTran.Dispose()
                                                    Exit Sub
                                                End If
                                            End If

                                        Next

                                        ' The first part, which starts with R, goes to
                                        ' vrati_broj_lejera_ro. Its result serves as the parent
                                        ' number and is compared with this channel's own number
                                        ' below.
                                        prvi_deo_naziva_lejera = vrati_broj_lejera_ro(mystring_niz_SEPARATED(0))
                                        ' Each channel is taken only once. If it is already a root
                                        ' or already pending, Continue For moves on to the next
                                        ' circle of the same channel, so several circles of one
                                        ' channel add no duplicates. The R/C check above still
                                        ' runs for every circle.
                                        If BROJEVI_KANALA_OKNA.Contains(pom_txt_kanal_KANAL) Or PROSLEDJENA_IMENA_KANALA_OKNA_KANAL.Contains(pom_txt_kanal_KANAL) Then Continue For
                                        '------OVDE PROVERITI DA LI JE TO NADLEJER---------
                                        If pom_txt_kanal_KANAL = prvi_deo_naziva_lejera Then
                                            'Nadjeni smo nasli smo nadlejer
                                            BROJEVI_KANALA_OKNA.Add(prvi_deo_naziva_lejera)

                                            ' Every LISTA_BROJEVA entry equal to the number gets a
                                            ' root node, named from LISTA_IMENA at the same index.
                                            ' If the number is not in LISTA_BROJEVA, it is still
                                            ' recorded as a root number above but no node appears.
                                            For a As Integer = 0 To LISTA_BROJEVA.Count - 1
                                                If prvi_deo_naziva_lejera = LISTA_BROJEVA(a) Then

                                                    Dim cvor As New System.Windows.Forms.TreeNode(LISTA_IMENA(a))
                                                    mypalleteWD.TreeView1.Nodes.Add(cvor)

                                                    'ovde proveriti da li LEJERI TEKSTA I POZICIJE postoje
                                                    Dim u_lejer_na_kanalu As Integer = 0
                                                    ' Icon selection: 0 when neither marker exists, 1
                                                    ' when circles with ESScad_U<number> exist, and 2
                                                    ' when circles with ESScad_UGASEN<number> exist. The
                                                    ' second check runs after the first, so 2 wins when
                                                    ' both exist.
                                                    Using myTran1 = _
                                                       BRX_DBase.TransactionManager.StartTransaction()

                                                        X_krug_kanal_PROVERA = New ObjectIdCollection

                                                        filter = New TypedValue(1) _
                                                           {New TypedValue(DxfCode.Start, "Circle,"), _
                                                            New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_U" & LISTA_BROJEVA(a))}
                                                        filter_sel = New SelectionFilter(filter)
                                                        sel_rez = _
                                                            Bricscad.ApplicationServices.Application.DocumentManager. _
                                                            MdiActiveDocument.Editor.SelectAll(filter_sel)

                                                        If sel_rez.Status <> PromptStatus.OK Then

                                                        ElseIf sel_rez.Status = PromptStatus.OK Then
                                                            'objekat za tekst je najden
                                                            u_lejer_na_kanalu = 1

                                                        End If

                                                        ' These inner transactions only wrap a selection and
                                                        ' are disposed without commit. Nothing is opened or
                                                        ' written through them.
                                                        myTran1.Dispose()

                                                    End Using

                                                    Using myTran2 = _
                                                     BRX_DBase.TransactionManager.StartTransaction()

                                                        X_krug_kanal_PROVERA = New ObjectIdCollection

                                                        filter = New TypedValue(1) _
                                                           {New TypedValue(DxfCode.Start, "Circle,"), _
                                                            New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_UGASEN" & LISTA_BROJEVA(a))}
                                                        filter_sel = New SelectionFilter(filter)
                                                        sel_rez = _
                                                            Bricscad.ApplicationServices.Application.DocumentManager. _
                                                            MdiActiveDocument.Editor.SelectAll(filter_sel)

                                                        If sel_rez.Status <> PromptStatus.OK Then

                                                        ElseIf sel_rez.Status = PromptStatus.OK Then
                                                            'objekat za tekst je najden
                                                            u_lejer_na_kanalu = 2

                                                        End If

                                                        myTran2.Dispose()

                                                    End Using

                                                    ' The index picks an icon from the tree's image
                                                    ' list. Setting the selected image too keeps the
                                                    ' icon unchanged when the node is clicked.
                                                    cvor.ImageIndex = u_lejer_na_kanalu
                                                    cvor.SelectedImageIndex = u_lejer_na_kanalu

                                                    ' One name is added per matching LISTA_BROJEVA
                                                    ' entry. The final pass reads names here by the
                                                    ' position of the number in BROJEVI_KANALA_OKNA.
                                                    IMENA_KANALA_OKNA.Add(LISTA_IMENA(a))

                                                End If
                                            Next
                                        Else
                                            ' The channel's parent differs from itself, so it is
                                            ' queued as pending together with its parent number.
                                            ' It is placed only after all circles have been read,
                                            ' because its parent's node may not exist yet.
                                            PROSLEDJENA_IMENA_KANALA_OKNA_KANAL.Add(pom_txt_kanal_KANAL)
                                            BROJEVI_KANALA_OKNA_KANAL.Add(prvi_deo_naziva_lejera)

                                            ' The child's display name is looked up by its own
                                            ' number, not by its parent's.
                                            For i = 0 To LISTA_BROJEVA.Count - 1
                                                If pom_txt_kanal_KANAL = LISTA_BROJEVA(i) Then
                                                    'i izvrsi to dodavanje u listu OGRANCI
                                                    IMENA_KANALA_OKNA_OGRANCK_KANAL.Add(LISTA_IMENA(i))
                                                End If
                                            Next
                                        End If
                                    Next
                                End If
                        End Select
                    Else
                        '-----------------DODAJ SA ';'--------
                        Dim mystring_niz_SEPARATED() As String
                        ' Here empty parts are dropped, so "12;;15;" gives 12 and 15. Each part
                        ' then goes through the same lookup, checks and sorting as a single
                        ' number.
                        mystring_niz_SEPARATED = pom_txt_kanal_KANAL.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                        For ij = 0 To UBound(mystring_niz_SEPARATED)

                            Dim X_object_kanal_ID As ObjectIdCollection
                            X_object_kanal_ID = New ObjectIdCollection

                            filter_KANAL = New TypedValue(1) _
                                {New TypedValue(DxfCode.Start, "Circle,"), _
                                 New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL" & mystring_niz_SEPARATED(ij))}
                            filter_sel_KANAL = New SelectionFilter(filter_KANAL)
                            sel_rez_KANAL = _
                                Bricscad.ApplicationServices.Application.DocumentManager. _
                                MdiActiveDocument.Editor.SelectAll(filter_sel_KANAL)

                            If sel_rez_KANAL.Status <> PromptStatus.OK Then

                            ElseIf sel_rez_KANAL.Status = PromptStatus.OK Then
                                selection_KANAL = sel_rez_KANAL.Value
                                'za svaki predmet koji je selektovan napravi sledece
                                X_object_kanal_ID = New ObjectIdCollection(selection_KANAL.GetObjectIds)
                                For Each X_object_kanal_objekat As Object In X_object_kanal_ID

                                    Dim entBlk_kanal_objekat As Entity = _
                                        myTran.GetObject(X_object_kanal_objekat, OpenMode.ForRead)

                                    Dim brojac_kanal_objekat As Double
                                    Dim pom_txt_kanal_objekat As String
                                    Dim rbArray_k_objekat As ResultBuffer

                                    rbArray_k_objekat = entBlk_kanal_objekat.GetXDataForApplication("ESScad_KANAL" & mystring_niz_SEPARATED(ij))
                                    If rbArray_k_objekat Is Nothing Then
                                        myTran.Dispose()
                                        Exit Sub
                                    Else
                                        pom_txt_kanal_objekat = ""
                                        brojac_kanal_objekat = 0
                                        For Each rb_kanal_objekat As TypedValue In rbArray_k_objekat
                                            If brojac_kanal_objekat = 1 Then
                                                pom_txt_kanal_objekat = rb_kanal_objekat.Value.ToString
                                            End If
                                            brojac_kanal_objekat += 1
                                        Next
                                    End If
                                    '--------------
                                    If (InStr(1, pom_txt_kanal_objekat, ";") = 0) Then
                                        ' The message names the part being resolved, not the whole
                                        ' marker value.
                                        MsgBox("Ups došlo je do greške u zapisu KANALA " & mystring_niz_SEPARATED(ij) & ", potražite u uputstvu kako ispraviti zapis koristeći naredbu ESSFIXKANAL!", vbOKOnly, "ESScad - Upozorenje")
                                        myTran.Dispose()
                                        Exit Sub
                                    End If

                                    'ovde proveriti da li je sve KONSTRUISANO OK
                                    Dim mystring_niz_SEPARATED2() As String
                                    ' Same alternating R/C check as in the single-number branch,
                                    ' here with ostatak2.
                                    mystring_niz_SEPARATED2 = pom_txt_kanal_objekat.Split(";"c)
                                    Dim ostatak2 As Double
                                    For ic = 0 To UBound(mystring_niz_SEPARATED2)
                                        ostatak2 = 2
                                        If ic >= 2 Then ostatak2 = ic Mod 2
                                        If ic = 0 Or ostatak2 = 0 Then
                                            If Left(mystring_niz_SEPARATED2(ic), 1) <> "R" Then
                                                MsgBox("Ups došlo je do greške u zapisu KANALA " & mystring_niz_SEPARATED(ij) & ", potražite u uputstvu kako ispraviti zapis koristeći naredbu ESSFIXKANAL!", vbOKOnly, "ESScad - Upozorenje")
                                                myTran.Dispose()
                                                Exit Sub
                                            End If
                                        End If

                                        If ic = 1 Or ostatak2 = 1 Then
                                            If Left(mystring_niz_SEPARATED2(ic), 1) <> "C" Then
                                                MsgBox("Ups došlo je do greške u zapisu KANALA " & mystring_niz_SEPARATED(ij) & ", potražite u uputstvu kako ispraviti zapis koristeći naredbu ESSFIXKANAL!", vbOKOnly, "ESScad - Upozorenje")
                                                myTran.Dispose()
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                    '------------------
                                    prvi_deo_naziva_lejera = vrati_broj_lejera_ro(mystring_niz_SEPARATED2(0))
                                    ' Continue For moves to the next circle of this same part. The
                                    ' remaining parts of the split value are still processed
                                    ' afterward.
                                    If BROJEVI_KANALA_OKNA.Contains(mystring_niz_SEPARATED(ij)) Or PROSLEDJENA_IMENA_KANALA_OKNA_KANAL.Contains(mystring_niz_SEPARATED(ij)) Then Continue For
                                    '------OVDE PROVERITI DA LI JE TO NADLEJER---------
                                    If mystring_niz_SEPARATED(ij) = prvi_deo_naziva_lejera Then
                                        'Nadjeni smo nasli smo nadlejer
                                        BROJEVI_KANALA_OKNA.Add(prvi_deo_naziva_lejera)

                                        For a As Integer = 0 To LISTA_BROJEVA.Count - 1
                                            If prvi_deo_naziva_lejera = LISTA_BROJEVA(a) Then

                                                Dim cvor As New System.Windows.Forms.TreeNode(LISTA_IMENA(a))
                                                mypalleteWD.TreeView1.Nodes.Add(cvor)

                                                'ovde proveriti da li LEJERI TEKSTA I POZICIJE postoje
                                                Dim u_lejer_na_kanalu As Integer = 0

                                                Using myTran1 = _
                                                   BRX_DBase.TransactionManager.StartTransaction()

                                                    X_krug_kanal_PROVERA = New ObjectIdCollection

                                                    filter = New TypedValue(1) _
                                                       {New TypedValue(DxfCode.Start, "Circle,"), _
                                                        New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_U" & LISTA_BROJEVA(a))}
                                                    filter_sel = New SelectionFilter(filter)
                                                    sel_rez = _
                                                        Bricscad.ApplicationServices.Application.DocumentManager. _
                                                        MdiActiveDocument.Editor.SelectAll(filter_sel)

                                                    If sel_rez.Status <> PromptStatus.OK Then

                                                    ElseIf sel_rez.Status = PromptStatus.OK Then
                                                        'objekat za tekst je najden
                                                        u_lejer_na_kanalu = 1

                                                    End If

                                                    myTran1.Dispose()

                                                End Using

                                                Using myTran2 = _
                                                 BRX_DBase.TransactionManager.StartTransaction()

                                                    X_krug_kanal_PROVERA = New ObjectIdCollection

                                                    filter = New TypedValue(1) _
                                                       {New TypedValue(DxfCode.Start, "Circle,"), _
                                                        New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_UGASEN" & LISTA_BROJEVA(a))}
                                                    filter_sel = New SelectionFilter(filter)
                                                    sel_rez = _
                                                        Bricscad.ApplicationServices.Application.DocumentManager. _
                                                        MdiActiveDocument.Editor.SelectAll(filter_sel)

                                                    If sel_rez.Status <> PromptStatus.OK Then

                                                    ElseIf sel_rez.Status = PromptStatus.OK Then
                                                        'objekat za tekst je najden
                                                        u_lejer_na_kanalu = 2

                                                    End If

                                                    myTran2.Dispose()

                                                End Using

                                                cvor.ImageIndex = u_lejer_na_kanalu
                                                cvor.SelectedImageIndex = u_lejer_na_kanalu

                                                IMENA_KANALA_OKNA.Add(LISTA_IMENA(a))
                                            End If
                                        Next
                                    Else
                                        ' Pending entry for this part, added to the same
                                        ' index-aligned lists as a single-number child.
                                        PROSLEDJENA_IMENA_KANALA_OKNA_KANAL.Add(mystring_niz_SEPARATED(ij))
                                        BROJEVI_KANALA_OKNA_KANAL.Add(prvi_deo_naziva_lejera)

                                        For i = 0 To LISTA_BROJEVA.Count - 1
                                            If mystring_niz_SEPARATED(ij) = LISTA_BROJEVA(i) Then
                                                'i izvrsi to dodavanje u listu OGRANCI
                                                IMENA_KANALA_OKNA_OGRANCK_KANAL.Add(LISTA_IMENA(i))
                                            End If
                                        Next

                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            End If

            ' Nothing was opened for write, so Commit changes nothing in the drawing; it closes
            ' the read transaction.
            myTran.Commit()
            myTran.Dispose()
        End Using

#Region "FINALNI PROLAZ"
        '------------------------------------------------------------------
        '**********DAJ MU OSNOVE LEJERE
        'PRVI PROLAZ
        Dim nadjeni_lejeri_OGRANCI As New List(Of Integer)

        ' First pass: each pending child whose parent number equals a root number is added under
        ' the root node whose text is that root's name. Indices of placed children are collected
        ' in ascending order for removal below.
        Dim ijk As Integer
        For ijk = 0 To PROSLEDJENA_IMENA_KANALA_OKNA_KANAL.Count - 1
            'uzmi jedan od elementa liste PROSLEDJEN
            Dim jjk As Integer

            For jjk = 0 To BROJEVI_KANALA_OKNA.Count - 1
                If BROJEVI_KANALA_OKNA(jjk) = BROJEVI_KANALA_OKNA_KANAL(ijk) Then
                    'uzmi ime roditelja - nadlejera
                    Dim redni_broj_cvora As Integer = 0

                    ' redni_broj_cvora counts root nodes during the walk, so the matching node can
                    ' be addressed by position. Only top-level nodes are searched here; deeper
                    ' parents are handled by the repeated pass.
                    For Each cvor_nadlejer As System.Windows.Forms.TreeNode In mypalleteWD.TreeView1.Nodes
                        If cvor_nadlejer.Text = IMENA_KANALA_OKNA(jjk) Then
                            'nadji u stablu i dodaj mu dete
                            Dim cvor As System.Windows.Forms.TreeNode
                            cvor = New System.Windows.Forms.TreeNode(IMENA_KANALA_OKNA_OGRANCK_KANAL(ijk))
                            ' The Name is set to the display name so that Nodes.Find in the
                            ' repeated pass can locate this node as a parent.
                            cvor.Name = IMENA_KANALA_OKNA_OGRANCK_KANAL(ijk)

                            mypalleteWD.TreeView1.Nodes(redni_broj_cvora).Nodes.Add(cvor)

                            '---------------PROVERA DA LI TEN LEJER POSTOJI------------------

                            Dim u_lejer_na_kanalu As Integer = 0

                            ' Same icon rule as for roots, using the child's own number in the
                            ' ESScad_U and ESScad_UGASEN application names.
                            Using myTran1 = _
                               BRX_DBase.TransactionManager.StartTransaction()

                                X_krug_kanal_PROVERA = New ObjectIdCollection

                                filter = New TypedValue(1) _
                                   {New TypedValue(DxfCode.Start, "Circle,"), _
                                    New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_U" & PROSLEDJENA_IMENA_KANALA_OKNA_KANAL(ijk))}
                                filter_sel = New SelectionFilter(filter)
                                sel_rez = _
                                    Bricscad.ApplicationServices.Application.DocumentManager. _
                                    MdiActiveDocument.Editor.SelectAll(filter_sel)

                                If sel_rez.Status <> PromptStatus.OK Then

                                ElseIf sel_rez.Status = PromptStatus.OK Then
                                    'objekat za tekst je najden
                                    u_lejer_na_kanalu = 1

                                End If

                                myTran1.Dispose()

                            End Using

                            Using myTran2 = _
                             BRX_DBase.TransactionManager.StartTransaction()

                                X_krug_kanal_PROVERA = New ObjectIdCollection

                                filter = New TypedValue(1) _
                                   {New TypedValue(DxfCode.Start, "Circle,"), _
                                    New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_UGASEN" & PROSLEDJENA_IMENA_KANALA_OKNA_KANAL(ijk))}
                                filter_sel = New SelectionFilter(filter)
                                sel_rez = _
                                    Bricscad.ApplicationServices.Application.DocumentManager. _
                                    MdiActiveDocument.Editor.SelectAll(filter_sel)

                                If sel_rez.Status <> PromptStatus.OK Then

                                ElseIf sel_rez.Status = PromptStatus.OK Then
                                    'objekat za tekst je najden
                                    u_lejer_na_kanalu = 2

                                End If

                                myTran2.Dispose()

                            End Using

                            cvor.ImageIndex = u_lejer_na_kanalu
                            cvor.SelectedImageIndex = u_lejer_na_kanalu
                            '---------------------------------------------------------------

                            ID_povezanih_OKNA.Add(PROSLEDJENA_IMENA_KANALA_OKNA_KANAL(ijk))
                            ' The placed child is recorded so that its own children can find it in
                            ' later passes.
                            IMENA_KANALA_OKNA_KANAL.Add(IMENA_KANALA_OKNA_OGRANCK_KANAL(ijk))
                            brojevi_kanala_povezani_sa_OGRANCIMA_OKNA.Add(BROJEVI_KANALA_OKNA_KANAL(ijk))
                            ' Contains keeps each index once even when the child was added under
                            ' several roots with the same name, so it is removed only once below.
                            If Not nadjeni_lejeri_OGRANCI.Contains(ijk) Then nadjeni_lejeri_OGRANCI.Add(ijk)

                        End If
                        redni_broj_cvora += 1
                    Next
                End If
            Next
        Next

        Dim brojx1 As Double = 0

        If nadjeni_lejeri_OGRANCI.Count > 0 Then
            Dim bojgx As Integer
            For bojgx = 0 To nadjeni_lejeri_OGRANCI.Count - 1
                ' Removal by shifting: the indices are ascending, and each earlier removal moves
                ' later items down by one, so brojx1 subtracts the number already removed.
                ' Example: found indices 1, 3 and 4 remove positions 1, 2 and 2. All three pending
                ' lists shrink together and stay aligned.
                PROSLEDJENA_IMENA_KANALA_OKNA_KANAL.RemoveAt(nadjeni_lejeri_OGRANCI(bojgx) - brojx1)
                IMENA_KANALA_OKNA_OGRANCK_KANAL.RemoveAt(nadjeni_lejeri_OGRANCI(bojgx) - brojx1)
                BROJEVI_KANALA_OKNA_KANAL.RemoveAt(nadjeni_lejeri_OGRANCI(bojgx) - brojx1)
                brojx1 += 1
            Next
        End If

        Dim novox1 As Double = 0
        nadjeni_lejeri_OGRANCI.Clear()

        ' The starting value only forces the first pass. Afterward pom_counter holds the number of
        ' children placed in the last pass, so the loop ends after a pass that places none. Each
        ' continuing pass removes at least one pending entry, so the loop is finite. Children
        ' whose parent number is never placed stay pending and never appear.
        Dim pom_counter As Double = 5

        Do While pom_counter > 0

            'A ovde sada treba oderediti da li se BAR DODATI
            '-------------------------------------------------------------------------

            Dim ijk2 As Integer
            ' The outer bound is fixed when the loop starts. The inner bound over
            ' ID_povezanih_OKNA is read each time the inner loop starts, so a child placed earlier
            ' in the same pass can already serve as a parent for a later pending entry.
            For ijk2 = 0 To PROSLEDJENA_IMENA_KANALA_OKNA_KANAL.Count - 1
                'uzmi jedan od elementa liste PROSLEDJEN
                Dim jjk2 As Integer
                Dim cvor2 As System.Windows.Forms.TreeNode

                For jjk2 = 0 To ID_povezanih_OKNA.Count - 1
                    ' Every placed entry whose number equals this parent number adds another copy
                    ' of the child. The index is still recorded only once.
                    If ID_povezanih_OKNA(jjk2) = BROJEVI_KANALA_OKNA_KANAL(ijk2) Then
                        'uzmi ime roditelja - nadlejera

                        Dim trazeni_lejer() As System.Windows.Forms.TreeNode = mypalleteWD.TreeView1.Nodes.Find(IMENA_KANALA_OKNA_KANAL(jjk2), True)
                        'može se desiti da se nadje vise puta

                        cvor2 = New System.Windows.Forms.TreeNode(IMENA_KANALA_OKNA_OGRANCK_KANAL(ijk2))
                        cvor2.Name = IMENA_KANALA_OKNA_OGRANCK_KANAL(ijk2)

                        ' Find searches all levels by Name and may return several nodes. The child
                        ' is added only under the first one returned.
                        trazeni_lejer(0).Nodes.Add(cvor2)

                        '---------------PROVERA DA LI TEN LEJER POSTOJI------------------

                        Dim u_LAYER_tacka_postoji As Integer = 0

                        ' Same ESScad_U and ESScad_UGASEN icon rule, reusing the filter_KANAL
                        ' variables.
                        Using myTran_P1 = _
                           BRX_DBase.TransactionManager.StartTransaction()

                            X_krug_kanal_PROVERA = New ObjectIdCollection
                            filter_KANAL = New TypedValue(1) _
                               {New TypedValue(DxfCode.Start, "Circle,"), _
                                New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_U" & PROSLEDJENA_IMENA_KANALA_OKNA_KANAL(ijk2))}
                            filter_sel_KANAL = New SelectionFilter(filter_KANAL)
                            sel_rez_KANAL = _
                                Bricscad.ApplicationServices.Application.DocumentManager. _
                                MdiActiveDocument.Editor.SelectAll(filter_sel_KANAL)

                            If sel_rez_KANAL.Status <> PromptStatus.OK Then
                            Else
                                u_LAYER_tacka_postoji = 1
                            End If

                            myTran_P1.Dispose()
                        End Using


                        Using myTran_P2 = _
                         BRX_DBase.TransactionManager.StartTransaction()

                            X_krug_kanal_PROVERA = New ObjectIdCollection
                            filter_KANAL = New TypedValue(1) _
                               {New TypedValue(DxfCode.Start, "Circle,"), _
                                New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_UGASEN" & PROSLEDJENA_IMENA_KANALA_OKNA_KANAL(ijk2))}
                            filter_sel_KANAL = New SelectionFilter(filter_KANAL)
                            sel_rez_KANAL = _
                                Bricscad.ApplicationServices.Application.DocumentManager. _
                                MdiActiveDocument.Editor.SelectAll(filter_sel_KANAL)

                            If sel_rez_KANAL.Status <> PromptStatus.OK Then
                            Else
                                u_LAYER_tacka_postoji = 2
                            End If

                            myTran_P2.Dispose()

                        End Using


                        cvor2.ImageIndex = u_LAYER_tacka_postoji
                        cvor2.SelectedImageIndex = u_LAYER_tacka_postoji
                        '---------------------------------------------------------------

                        ID_povezanih_OKNA.Add(PROSLEDJENA_IMENA_KANALA_OKNA_KANAL(ijk2))
                        IMENA_KANALA_OKNA_KANAL.Add(IMENA_KANALA_OKNA_OGRANCK_KANAL(ijk2))
                        brojevi_kanala_povezani_sa_OGRANCIMA_OKNA.Add(BROJEVI_KANALA_OKNA_KANAL(ijk2))
                        If Not nadjeni_lejeri_OGRANCI.Contains(ijk2) Then nadjeni_lejeri_OGRANCI.Add(ijk2)

                    End If
                Next
            Next

            brojx1 = 0
            ' The count of children placed in this pass decides whether another pass runs. It is
            ' taken before the list is cleared.
            pom_counter = nadjeni_lejeri_OGRANCI.Count

            If nadjeni_lejeri_OGRANCI.Count > 0 Then
                Dim bojgx As Integer
                For bojgx = 0 To nadjeni_lejeri_OGRANCI.Count - 1
                    PROSLEDJENA_IMENA_KANALA_OKNA_KANAL.RemoveAt(nadjeni_lejeri_OGRANCI(bojgx) - brojx1)
                    IMENA_KANALA_OKNA_OGRANCK_KANAL.RemoveAt(nadjeni_lejeri_OGRANCI(bojgx) - brojx1)
                    BROJEVI_KANALA_OKNA_KANAL.RemoveAt(nadjeni_lejeri_OGRANCI(bojgx) - brojx1)
                    brojx1 += 1
                Next
            End If
            nadjeni_lejeri_OGRANCI.Clear()

        Loop

#End Region
        ' Shows how many channel numbers LISTA_BROJEVA holds, converted to text by the assignment.
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count

        ' CheckBox8 switches to the grid layout. The tree is shortened to 203 to make room for the
        ' grid and its check boxes.
        If mypalleteWD.CheckBox8.Checked = True Then
            mypalleteWD.TreeView1.Width = 214
            mypalleteWD.TreeView1.Height = 203

            mypalleteWD.DataGridView1.Rows.Clear()
            mypalleteWD.DataGridView1.Visible = True
            mypalleteWD.CheckBox1.Visible = True
            mypalleteWD.CheckBox2.Visible = True
            mypalleteWD.CheckBox3.Visible = True
            mypalleteWD.CheckBox4.Visible = True
            mypalleteWD.CheckBox5.Visible = True
            mypalleteWD.CheckBox6.Visible = True
            mypalleteWD.CheckBox7.Visible = True

            ' The restored values are those saved at the start. They are empty when the drawing
            ' changed, so in that case TextBox1 stays empty and the grid is not filled.
            mypalleteWD.TextBox1.Text = ime_kanala_TextBox1
            mypalleteWD.TextBox2.Text = ime_kanala_TextBox2
            mypalleteWD.TextBox3.Text = ime_kanala_TextBox3
            If mypalleteWD.TextBox1.Text <> "" Then

                mypalleteWD.DataGridView1.Rows.Clear()

                ' BROJ_OKNA_IDENT is reset to zero before the grid rows are rebuilt.
                BROJ_OKNA_IDENT = 0 'naredni red je dodat 2013-07-16
                Dim X_kodovi_KANALA_PREUZETI As String

                ' v20_oibovi_kanala returns one code, or several separated by ';', for the channel
                ' in TextBox1. Each code then fills rows through v20_ispuni_datagrid together with
                ' the same channel name.
                X_kodovi_KANALA_PREUZETI = v20_oibovi_kanala(mypalleteWD.TextBox1.Text)

                If (InStr(1, X_kodovi_KANALA_PREUZETI, ";") = 0) Then
                    v20_ispuni_datagrid(X_kodovi_KANALA_PREUZETI, mypalleteWD.TextBox1.Text)
                Else
                    Dim myString_SEPARATED() As String
                    ' This Split keeps empty entries, so a trailing ';' also passes an empty code
                    ' to v20_ispuni_datagrid.
                    myString_SEPARATED = X_kodovi_KANALA_PREUZETI.Split(";"c)
                    Dim i As Integer
                    For i = 0 To UBound(myString_SEPARATED)
                        v20_ispuni_datagrid(myString_SEPARATED(i), mypalleteWD.TextBox1.Text)

                    Next

                End If 'If (InStr(1, X_kodovi_KANALA_PREUZETI, ";") = 0) Then
            End If 'If mypalleteWD.TextBox1.Text <> "" Then
        Else
            ' Without the grid, the tree returns to full height. The rows are cleared so that no
            ' old rows remain when the grid is shown again.
            mypalleteWD.TreeView1.Width = 214
            mypalleteWD.TreeView1.Height = 398

            mypalleteWD.DataGridView1.Rows.Clear()
            mypalleteWD.DataGridView1.Visible = False
            mypalleteWD.CheckBox1.Visible = False
            mypalleteWD.CheckBox2.Visible = False
            mypalleteWD.CheckBox3.Visible = False
            mypalleteWD.CheckBox4.Visible = False
            mypalleteWD.CheckBox5.Visible = False
            mypalleteWD.CheckBox6.Visible = False
            mypalleteWD.CheckBox7.Visible = False
        End If

        Exit Sub
        '-------------------------------
    End Sub

#End Region

End Module
