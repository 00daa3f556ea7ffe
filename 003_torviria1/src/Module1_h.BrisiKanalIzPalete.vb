' Rebuilds the channel tree in the palette after a channel is deleted. It first calls
' v20_izbrisi_iz_liste_brisi_kanal. It then scans the circles that carry ESScad_KANAL extended
' data and follows the channel numbers stored there to circles tagged ESScad_KANAL plus that
' number, checking that each record alternates R and C fields. A channel whose own number equals
' the number derived from its first field becomes a top-level node; the others are queued in
' parallel lists and attached afterwards, first under top-level nodes and then level by level
' under children already placed. Names come from LISTA_IMENA at the index where LISTA_BROJEVA
' holds the number, and each icon reflects whether ESScad_U or ESScad_UGASEN circles exist for
' that number. Finally CheckBox8 decides whether the data grid and check boxes are shown and
' refilled or hidden.
Imports Teigha.Runtime
Imports Teigha.DatabaseServices
Imports Teigha.BoundaryRepresentation
Imports Teigha.Geometry
Imports Teigha.GraphicsInterface
Imports System
Imports System.Runtime.InteropServices
Imports Bricscad.ApplicationServices
Imports Bricscad.DatabaseServices
Imports Bricscad.Geometry
Imports Bricscad.GraphicsInterface
Imports Bricscad.EditorInput
Imports Bricscad.Windows

Partial Module Module1_h

    ''' <summary>
    ''' broj_s goes to v20_izbrisi_iz_liste_brisi_kanal together with naziv_kanala, and at the end
    ''' it is compared with TextBox1 to decide whether the grid is refilled. The tree is cleared and
    ''' rebuilt from the drawing rather than patched, so it shows what the drawing holds when the
    ''' call runs.
    ''' </summary>
    Public Sub v20_izmjeni_paletu_brisi_kanal(ByVal broj_s As String, ByVal naziv_kanala As String)
        ' A failing statement ends the rebuild and the error is shown to the user. After an
        ' error, the tree or the parallel lists below can be left partly filled.
        On Error GoTo greska_obnove

        ' Collapsed layout during the rebuild: the tree takes the full 398 height and the grid and
        ' check boxes are hidden. The block at the end sets the short layout again if CheckBox8 is
        ' checked.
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

        ' Runs before the tree is cleared and before the drawing is scanned, so the rebuild below
        ' sees whatever state it leaves behind.
        v20_izbrisi_iz_liste_brisi_kanal(broj_s, naziv_kanala)



        ' Any early Exit Sub further down leaves the tree holding only the nodes added up to that
        ' point.
        mypalleteWD.TreeView1.Nodes.Clear()

        Dim blok_naziv_kanal As String

        ' Display names of top-level nodes. The first placement pass reads this list with the same
        ' index br_kanal as lista_kanal_BROJ_U1, so the two lists line up only while each
        ' top-level number occurs once in LISTA_BROJEVA.
        Dim lista_kanal_IME_U As List(Of String) = New List(Of String)



        ' Pending children, one row per channel whose own number differs from its derived number.
        ' BROJ_I holds the channel's own number and BROJ_U the number of the node it must hang
        ' under. Rows are removed from these two lists and lista_kanal_UGASEN at the same index
        ' once placed.
        Dim lista_kanal_BROJ_I As List(Of String) = New List(Of String)
        Dim lista_kanal_BROJ_U As List(Of String) = New List(Of String)

        ' Display name of each pending child, taken from LISTA_IMENA where LISTA_BROJEVA matches
        ' its number. It also becomes the node Name that later passes search for.
        Dim lista_kanal_UGASEN As List(Of String) = New List(Of String)
        ' Placed children, kept in step with lista_kanal_I: IME_UGASEN holds their node keys and
        ' BROJ_UGASEN their parent numbers.
        Dim lista_kanal_IME_UGASEN As List(Of String) = New List(Of String)
        Dim lista_kanal_BROJ_UGASEN As List(Of String) = New List(Of String)

        ' Numbers of children already in the tree. A pending row whose parent number appears here
        ' is attached during the level loop.
        Dim lista_kanal_I As List(Of String) = New List(Of String)

        ' Numbers already shown as top-level nodes. Pending rows are matched against these in the
        ' first placement pass.
        Dim lista_kanal_BROJ_U1 As List(Of String) = New List(Of String)

        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database
        acCurDb = acDoc.Database


        ' Stores the active drawing's name in module state.
        TRENUTNI_DWG = acDoc.Name

        mypalleteWD.GroupBox1.Visible = True
        mypalleteWD.GroupBox2.Visible = False


        ' A single read pass: entities are only opened ForRead, and the transaction is committed
        ' after the scan.
        Using tr As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim objid_1 As New ObjectIdCollection
            Dim obj_type_1(1) As TypedValue
            ' Selects circles that have extended data registered under ESScad_KANAL. SelectAll
            ' searches the whole drawing without prompting the user.
            obj_type_1.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            obj_type_1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL"), 1)
            Dim sfilter_1 As New SelectionFilter(obj_type_1)
            Dim ed_1 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim prompt_1 As PromptSelectionResult
            prompt_1 = ed_1.SelectAll(sfilter_1)
            ' If no circle matches, every list stays empty and the rebuilt tree has no nodes.
            If prompt_1.Status = PromptStatus.OK Then
                Dim selres_1 As SelectionSet = prompt_1.Value
                objid_1 = New ObjectIdCollection(selres_1.GetObjectIds())

                Dim element_t_1
                For Each element_t_1 In objid_1

                    Dim blok_1 As Entity = CType(tr.GetObject(element_t_1, OpenMode.ForRead), Entity)
                    Dim i As Double = 0
                    Dim rb_kanal_veza As ResultBuffer

                    rb_kanal_veza = blok_1.GetXDataForApplication("ESScad_KANAL")

                    ' If a circle matched the filter but returns no buffer, the whole rebuild
                    ' stops silently, with no message.
                    If rb_kanal_veza Is Nothing Then
                        tr.Dispose()

                        Exit Sub
                    End If

                    Dim br_kable As String = ""

                    ' Item 0 of an extended-data buffer is the application name, so i = 1 picks
                    ' the first data value. That value is either one channel number or several
                    ' joined by ';'. For example, 12;15 goes to the Else branch and looks up
                    ' channels 12 and 15 separately.
                    For Each myResbuf_b In rb_kanal_veza
                        If i = 1 Then
                            br_kable = myResbuf_b.Value.ToString
                        End If
                        i = i + 1
                    Next myResbuf_b

                    ' No ';' means a single number. An empty value adds nothing.
                    If InStr(1, br_kable, ";") = 0 Then
                        Select Case br_kable
                            Case Is = ""

                            Case Else


                                Dim objid As New ObjectIdCollection
                                Dim obj_type(1) As TypedValue
                                obj_type.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                                ' Each channel's record sits under its own application name,
                                ' ESScad_KANAL followed by the number. This filter therefore finds
                                ' the circles holding that channel's record.
                                obj_type.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL" & br_kable), 1)
                                Dim sfilter As New SelectionFilter(obj_type)
                                Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                                Dim prompt As PromptSelectionResult
                                prompt = ed.SelectAll(sfilter)
                                If prompt.Status = PromptStatus.OK Then
                                    Dim selres As SelectionSet = prompt.Value
                                    objid = New ObjectIdCollection(selres.GetObjectIds())

                                    Dim element_t
                                    For Each element_t In objid
                                        Dim blok As Entity = CType(tr.GetObject(element_t, OpenMode.ForRead), Entity)
                                        Dim j As Double = 0
                                        Dim rb_kanal As ResultBuffer

                                        rb_kanal = blok.GetXDataForApplication("ESScad_KANAL" & br_kable)

                                        If rb_kanal Is Nothing Then
                                            tr.Dispose()

                                            Exit Sub
                                        End If

                                        Dim KANAL_PODACI As String = ""
                                        Dim br_kanala_P As Double = 0


                                        ' Again the first data value after the application name,
                                        ' here the channel record.
                                        For Each myResbuf In rb_kanal

                                            If br_kanala_P = 1 Then
                                                KANAL_PODACI = myResbuf.Value.ToString
                                            End If

                                            br_kanala_P = br_kanala_P + 1

                                        Next myResbuf

                                        ' A record must contain at least one ';'. Otherwise the
                                        ' rebuild stops with a message asking the user to contact
                                        ' support.
                                        If InStr(1, KANAL_PODACI, ";") = 0 Then

                                            MsgBox("Ups došlo je do greške u zapisu KANALA " & br_kable & ", kontaktirajte podršku!", MsgBoxStyle.OkOnly, "ESScad - Upozorenje")
                                            tr.Dispose()
                                            Exit Sub

                                        End If

                                        Dim KAN_PODACI() As String = KANAL_PODACI.Split(";")

                                        Dim k As Integer
                                        Dim h As Double

                                        ' Validates the record as alternating fields: positions 0,
                                        ' 2, 4 … must start with R, and positions 1, 3, 5 … must
                                        ' start with C. h is preset to 2 so neither Mod test fires
                                        ' for k below 2, where k = 0 and k = 1 are tested
                                        ' directly. For example, R1;C2;R3 passes, while R1;C2;X3
                                        ' fails at k = 2, where h = 0. An empty field, such as one
                                        ' produced by a trailing ';', also fails because Left
                                        ' returns an empty string.
                                        For k = 0 To UBound(KAN_PODACI)

                                            h = 2

                                            If k >= 2 Then
                                                h = k Mod 2
                                            End If

                                            If k = 0 Or h = 0 Then

                                                Select Case Left(KAN_PODACI(k), 1)

                                                    Case Is <> "R"
                                                        MsgBox("Ups došlo je do greške u zapisu KANALA " & br_kable & ", potražite u uputstvu kako ispraviti zapis koristeći naredbu ESSFIXKANAL!", MsgBoxStyle.OkOnly, "ESScad - Upozorenje")
                                                        tr.Dispose()
                                                        Exit Sub

                                                End Select

                                            End If

                                            If k = 1 Or h = 1 Then

                                                Select Case Left(KAN_PODACI(k), 1)

                                                    Case Is <> "C"
                                                        MsgBox("Ups došlo je do greške u zapisu KANALA " & br_kable & ", potražite u uputstvu kako ispraviti zapis koristeći naredbu ESSFIXKANAL!", MsgBoxStyle.OkOnly, "ESScad - Upozorenje")
                                                        tr.Dispose()
                                                        Exit Sub

                                                End Select

                                            End If

                                        Next k

                                        ' The number derived from the first R field decides where
                                        ' the channel goes. If it equals the channel's own number,
                                        ' the channel is top-level; otherwise it is a child
                                        ' hanging under the derived number.
                                        blok_naziv_kanal = vrati_broj_lejera_ro(KAN_PODACI(0))
                                        ' A number already handled as top-level or child is
                                        ' skipped, so a channel referenced from several
                                        ' ESScad_KANAL circles yields one node. Continue For moves
                                        ' on to the next circle of the element_t loop.
                                        If lista_kanal_BROJ_U1.Contains(br_kable) Or lista_kanal_BROJ_I.Contains(br_kable) Then Continue For

                                        If br_kable = blok_naziv_kanal Then

                                            lista_kanal_BROJ_U1.Add(blok_naziv_kanal)

                                            Dim m As Integer

                                            ' Every index m whose number matches adds a node. A
                                            ' number listed twice in LISTA_BROJEVA therefore gives
                                            ' two top-level nodes but only one entry in
                                            ' lista_kanal_BROJ_U1.
                                            For m = 0 To LISTA_BROJEVA.Count - 1

                                                If blok_naziv_kanal = LISTA_BROJEVA(m) Then

                                                    Dim nodeX As TreeNode = New TreeNode(LISTA_IMENA(m))
                                                    Dim n As Integer
                                                    mypalleteWD.TreeView1.Nodes.Add(nodeX)
                                                    n = 0

                                                    ' n is the icon index: 0 by default, 1 if any circle
                                                    ' has extended data for ESScad_U plus the number,
                                                    ' and 2 if any has it for ESScad_UGASEN plus the
                                                    ' number. The UGASEN check runs last, so 2 wins when
                                                    ' both kinds exist. Nothing is read through tr2 or
                                                    ' tr4; they only bracket the selections.
                                                    Using tr2 As Transaction = acCurDb.TransactionManager.StartTransaction()
                                                        Dim objid2 As New ObjectIdCollection
                                                        Dim obj_type2(1) As TypedValue
                                                        obj_type2.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                                                        obj_type2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_U" & LISTA_BROJEVA(m)), 1)
                                                        Dim sfilter2 As New SelectionFilter(obj_type2)
                                                        Dim ed2 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                                                        Dim prompt2 As PromptSelectionResult
                                                        prompt2 = ed2.SelectAll(sfilter2)

                                                        If prompt2.Status = PromptStatus.OK Then
                                                            n = 1
                                                        End If
                                                        tr2.Dispose()
                                                    End Using

                                                    Using tr4 As Transaction = acCurDb.TransactionManager.StartTransaction()
                                                        Dim objid4 As New ObjectIdCollection
                                                        Dim obj_type4(1) As TypedValue

                                                        obj_type4.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                                                        obj_type4.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_UGASEN" & LISTA_BROJEVA(m)), 1)

                                                        Dim sfilter4 As New SelectionFilter(obj_type4)
                                                        Dim ed4 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                                                        Dim prompt4 As PromptSelectionResult
                                                        prompt4 = ed4.SelectAll(sfilter4)

                                                        If prompt4.Status = PromptStatus.OK Then
                                                            n = 2
                                                        End If
                                                        tr4.Dispose()
                                                    End Using

                                                    ' SelectedImageIndex is set as well, so the icon
                                                    ' stays the same when the node is selected.
                                                    nodeX.ImageIndex = n
                                                    nodeX.SelectedImageIndex = n
                                                    lista_kanal_IME_U.Add(LISTA_IMENA(m))

                                                End If
                                            Next m

                                        Else

                                            ' Children are only queued here. They are attached
                                            ' after the scan, when every top-level node has been
                                            ' created.
                                            lista_kanal_BROJ_I.Add(br_kable)
                                            lista_kanal_BROJ_U.Add(blok_naziv_kanal)

                                            Dim m As Integer
                                            ' The name is appended once per matching index. The
                                            ' placement code reads BROJ_I, BROJ_U and UGASEN at
                                            ' one shared index, so they stay aligned only if the
                                            ' number matches exactly one entry.
                                            For m = 0 To LISTA_BROJEVA.Count - 1
                                                If br_kable = LISTA_BROJEVA(m) Then
                                                    lista_kanal_UGASEN.Add(LISTA_IMENA(m))
                                                End If
                                            Next m

                                        End If


                                    Next element_t

                                End If


                        End Select

                    Else

                        ' Empty pieces are dropped, so 12;;15; gives 12 and 15. Each number then
                        ' goes through the same lookup, validation and classification as in the
                        ' single-number case.
                        Dim s_kanal() As String = br_kable.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                        Dim k As Integer

                        For k = 0 To UBound(s_kanal)

                            Dim objid3 As New ObjectIdCollection
                            Dim obj_type3(1) As TypedValue

                            obj_type3.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                            obj_type3.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL" & s_kanal(k)), 1)

                            Dim sfilter3 As New SelectionFilter(obj_type3)
                            Dim ed3 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                            Dim prompt3 As PromptSelectionResult

                            prompt3 = ed3.SelectAll(sfilter3)

                            If prompt3.Status = PromptStatus.OK Then




                                Dim selres3 As SelectionSet = prompt3.Value
                                objid3 = New ObjectIdCollection(selres3.GetObjectIds())

                                Dim element_t3

                                For Each element_t3 In objid3

                                    Dim blok3 As Entity = CType(tr.GetObject(element_t3, OpenMode.ForRead), Entity)

                                    Dim j As Double = 0
                                    Dim rb_kanal3 As ResultBuffer
                                    rb_kanal3 = blok3.GetXDataForApplication("ESScad_KANAL" & s_kanal(k))

                                    If rb_kanal3 Is Nothing Then
                                        tr.Dispose()

                                        Exit Sub
                                    End If

                                    Dim KANAL_PODACI3 As String = ""
                                    Dim br_kanala_P3 As Double = 0


                                    For Each myResbuf3 In rb_kanal3

                                        If br_kanala_P3 = 1 Then
                                            KANAL_PODACI3 = myResbuf3.Value.ToString
                                        End If

                                        br_kanala_P3 = br_kanala_P3 + 1

                                    Next myResbuf3

                                    ' Unlike the single-number branch, a record without ';' here
                                    ' gets the ESSFIXKANAL message instead of the contact-support
                                    ' message.
                                    If InStr(1, KANAL_PODACI3, ";") = 0 Then

                                        MsgBox("Ups došlo je do greške u zapisu KANALA " & s_kanal(k) & ", potražite u uputstvu kako ispraviti zapis koristeći naredbu ESSFIXKANAL!", MsgBoxStyle.OkOnly, "ESScad - Upozorenje")
                                        tr.Dispose()
                                        Exit Sub

                                    End If

                                    Dim KAN_PODACI() As String = KANAL_PODACI3.Split(";")

                                    Dim kn As Integer
                                    Dim h As Double

                                    For kn = 0 To UBound(KAN_PODACI)

                                        h = 2

                                        If kn >= 2 Then
                                            h = kn Mod 2
                                        End If

                                        If kn = 0 Or h = 0 Then
                                            Select Case Left(KAN_PODACI(kn), 1)

                                                Case Is <> "R"
                                                    MsgBox("Ups došlo je do greške u zapisu KANALA " & s_kanal(k) & ", potražite u uputstvu kako ispraviti zapis koristeći naredbu ESSFIXKANAL!", MsgBoxStyle.OkOnly, "ESScad - Upozorenje")
                                                    tr.Dispose()
                                                    Exit Sub

                                            End Select

                                        End If

                                        If kn = 1 Or h = 1 Then
                                            Select Case Left(KAN_PODACI(kn), 1)

                                                Case Is <> "C"
                                                    MsgBox("Ups došlo je do greške u zapisu KANALA " & s_kanal(k) & ", potražite u uputstvu kako ispraviti zapis koristeći naredbu ESSFIXKANAL!", MsgBoxStyle.OkOnly, "ESScad - Upozorenje")
                                                    tr.Dispose()
                                                    Exit Sub

                                            End Select

                                        End If

                                    Next kn

                                    blok_naziv_kanal = vrati_broj_lejera_ro(KAN_PODACI(0))
                                    ' Here Continue For moves on to the next circle of the
                                    ' element_t3 loop, not to the next number k.
                                    If lista_kanal_BROJ_U1.Contains(s_kanal(k)) Or lista_kanal_BROJ_I.Contains(s_kanal(k)) Then Continue For
                                    If s_kanal(k) = blok_naziv_kanal Then

                                        lista_kanal_BROJ_U1.Add(blok_naziv_kanal)
                                        Dim m As Integer

                                        For m = 0 To LISTA_BROJEVA.Count - 1

                                            If blok_naziv_kanal = LISTA_BROJEVA(m) Then

                                                Dim nodeX As TreeNode = New TreeNode(LISTA_IMENA(m))
                                                Dim n As Integer
                                                mypalleteWD.TreeView1.Nodes.Add(nodeX)
                                                n = 0

                                                Using tr2 As Transaction = acCurDb.TransactionManager.StartTransaction()
                                                    Dim objid2 As New ObjectIdCollection
                                                    Dim obj_type2(1) As TypedValue
                                                    obj_type2.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                                                    obj_type2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_U" & LISTA_BROJEVA(m)), 1)
                                                    Dim sfilter2 As New SelectionFilter(obj_type2)
                                                    Dim ed2 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                                                    Dim prompt2 As PromptSelectionResult
                                                    prompt2 = ed2.SelectAll(sfilter2)

                                                    If prompt2.Status = PromptStatus.OK Then
                                                        n = 1
                                                    End If
                                                    tr2.Dispose()
                                                End Using

                                                Using tr4 As Transaction = acCurDb.TransactionManager.StartTransaction()
                                                    Dim objid4 As New ObjectIdCollection
                                                    Dim obj_type4(1) As TypedValue

                                                    obj_type4.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                                                    obj_type4.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_UGASEN" & LISTA_BROJEVA(m)), 1)

                                                    Dim sfilter4 As New SelectionFilter(obj_type4)
                                                    Dim ed4 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                                                    Dim prompt4 As PromptSelectionResult
                                                    prompt4 = ed4.SelectAll(sfilter4)

                                                    If prompt4.Status = PromptStatus.OK Then
                                                        n = 2
                                                    End If
                                                    tr4.Dispose()
                                                End Using

                                                nodeX.ImageIndex = n
                                                nodeX.SelectedImageIndex = n
                                                lista_kanal_IME_U.Add(LISTA_IMENA(m))

                                            End If
                                        Next m

                                    Else
                                        lista_kanal_BROJ_I.Add(s_kanal(k))
                                        lista_kanal_BROJ_U.Add(blok_naziv_kanal)

                                        Dim m As Integer
                                        For m = 0 To LISTA_BROJEVA.Count - 1
                                            If s_kanal(k) = LISTA_BROJEVA(m) Then

                                                lista_kanal_UGASEN.Add(LISTA_IMENA(m))


                                            End If
                                        Next m

                                    End If
                                Next element_t3

                            End If
                        Next k

                    End If
                Next element_t_1

            End If

            ' Commit ends the read pass. From here on the code works only on the lists and the
            ' tree, apart from the icon selections.
            tr.Commit()
            tr.Dispose()

        End Using

        '----------------------------------------------------------
        '-----UGASENI NODOVI NA OTVORENIM KANALIMA U STABLO
        '----------------------------------------------------------

        Dim lista_reda As List(Of Integer) = New List(Of Integer)
        Dim broj_reda As Integer

        ' First level: attaches each pending child whose parent number is a top-level channel.
        ' lista_reda collects placed row indexes in ascending order. Its Contains test stops a row
        ' from being placed twice when two top-level entries share a number.
        For broj_reda = 0 To lista_kanal_BROJ_I.Count - 1
            For br_kanal = 0 To lista_kanal_BROJ_U1.Count - 1

                If lista_kanal_BROJ_U1(br_kanal) = lista_kanal_BROJ_U(broj_reda) AndAlso Not lista_reda.Contains(broj_reda) Then

                    Dim m_stablo As Integer
                    Dim tn As TreeNode

                    m_stablo = 0

                    'MAPIRAJ GLAVNE NODOVE

                    m_stablo = 0

                    ' m_stablo counts the loop position, so Nodes(m_stablo) is the same node as
                    ' tn. Matching is by text, so a child is added under the first top-level node
                    ' with that name.
                    For Each tn In mypalleteWD.TreeView1.Nodes

                        If tn.Text = lista_kanal_IME_U(br_kanal) Then

                            ' Name is set besides the text because the level loop finds parents
                            ' with Nodes.Find, which matches on Name. Top-level nodes get no Name,
                            ' so that search never returns them.
                            Dim nodeX As TreeNode = New TreeNode(lista_kanal_UGASEN(broj_reda))
                            nodeX.Name = lista_kanal_UGASEN(broj_reda)
                            mypalleteWD.TreeView1.Nodes(m_stablo).Nodes.Add(nodeX)

                            Dim n As Integer
                            n = 0

                            ' Icon index for the child, computed from its own number BROJ_I with
                            ' the same 0/1/2 rule as for top-level nodes.
                            Using tr2 As Transaction = acCurDb.TransactionManager.StartTransaction()

                                Dim objid2 As New ObjectIdCollection
                                Dim obj_type2(1) As TypedValue

                                obj_type2.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                                obj_type2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_U" & lista_kanal_BROJ_I(broj_reda)), 1)


                                Dim sfilter2 As New SelectionFilter(obj_type2)
                                Dim ed2 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                                Dim prompt2 As PromptSelectionResult

                                prompt2 = ed2.SelectAll(sfilter2)

                                If prompt2.Status = PromptStatus.OK Then

                                    n = 1

                                End If
                                tr2.Dispose()

                            End Using


                            Using tr4 As Transaction = acCurDb.TransactionManager.StartTransaction()
                                Dim objid4 As New ObjectIdCollection
                                Dim obj_type4(1) As TypedValue

                                obj_type4.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                                obj_type4.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_UGASEN" & lista_kanal_BROJ_I(broj_reda)), 1)

                                Dim sfilter4 As New SelectionFilter(obj_type4)
                                Dim ed4 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                                Dim prompt4 As PromptSelectionResult
                                prompt4 = ed4.SelectAll(sfilter4)

                                If prompt4.Status = PromptStatus.OK Then
                                    n = 2
                                End If
                                tr4.Dispose()

                            End Using


                            nodeX.ImageIndex = n
                            nodeX.SelectedImageIndex = n
                            ' Records the placed child so deeper children can find it. Its number,
                            ' node key and parent number are appended in step, and its row index
                            ' is saved for removal.
                            lista_kanal_I.Add(lista_kanal_BROJ_I(broj_reda))
                            lista_kanal_IME_UGASEN.Add(lista_kanal_UGASEN(broj_reda))
                            lista_kanal_BROJ_UGASEN.Add(lista_kanal_BROJ_U(broj_reda))
                            lista_reda.Add(broj_reda)
                            ' Stops at the first top-level node whose text matches.
                            Exit For

                        End If

                        m_stablo = m_stablo + 1
                    Next tn

                End If
            Next br_kanal
        Next broj_reda

        ' k_r counts the removals already made. Because lista_reda is ascending, each removal
        ' shifts the later rows down by one: if rows 1 and 3 were placed, they are removed at
        ' index 1 and then at 3 - 1 = 2. All three lists lose the same index, which keeps them
        ' aligned.
        Dim k_r As Double = 0

        If lista_reda.Count > 0 Then
            For broj_reda = 0 To lista_reda.Count - 1
                lista_kanal_BROJ_I.RemoveAt(lista_reda(broj_reda) - k_r)
                lista_kanal_UGASEN.RemoveAt(lista_reda(broj_reda) - k_r)
                lista_kanal_BROJ_U.RemoveAt(lista_reda(broj_reda) - k_r)
                k_r = k_r + 1
            Next broj_reda
        End If

        '------------------------------------------------------------

        Dim n_nivo As Double = 0
        ' Any positive start value enters the loop. After each pass it holds how many rows that
        ' pass placed, so the loop ends after a pass that places none. Each pass attaches one more
        ' level of depth, and rows whose parent number is never placed stay queued and get no
        ' node.
        Dim indeks_nivo As Double = 5


        lista_reda.Clear()

        Do While indeks_nivo > 0

            ' The bound of each For is evaluated once. Children appended to lista_kanal_I during a
            ' pass are therefore searched as parents only in the next pass.
            For broj_reda = 0 To lista_kanal_BROJ_I.Count - 1

                For br_kanal = 0 To lista_kanal_I.Count - 1


                    If lista_kanal_I(br_kanal) = lista_kanal_BROJ_U(broj_reda) Then

                        ' Searches all tree levels by key for the parent node and uses the first
                        ' match. If nothing is found, found_node(0) raises an error and the
                        ' handler at greska_obnove reports it.
                        Dim found_node() As TreeNode = mypalleteWD.TreeView1.Nodes.Find(lista_kanal_IME_UGASEN(br_kanal), True)


                        Dim childNode11 As New TreeNode(lista_kanal_UGASEN(broj_reda))
                        childNode11.Name = lista_kanal_UGASEN(broj_reda)
                        found_node(0).Nodes.Add(childNode11)

                        Dim n As Integer
                        n = 0

                        Using tr2 As Transaction = acCurDb.TransactionManager.StartTransaction()

                            Dim objid2 As New ObjectIdCollection
                            Dim obj_type2(1) As TypedValue

                            obj_type2.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                            obj_type2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_U" & lista_kanal_BROJ_I(broj_reda)), 1)


                            Dim sfilter2 As New SelectionFilter(obj_type2)
                            Dim ed2 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                            Dim prompt2 As PromptSelectionResult

                            prompt2 = ed2.SelectAll(sfilter2)

                            If prompt2.Status = PromptStatus.OK Then

                                n = 1

                            End If
                            tr2.Dispose()

                        End Using

                        Using tr4 As Transaction = acCurDb.TransactionManager.StartTransaction()
                            Dim objid4 As New ObjectIdCollection
                            Dim obj_type4(1) As TypedValue

                            obj_type4.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                            obj_type4.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_UGASEN" & lista_kanal_BROJ_I(broj_reda)), 1)

                            Dim sfilter4 As New SelectionFilter(obj_type4)
                            Dim ed4 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                            Dim prompt4 As PromptSelectionResult
                            prompt4 = ed4.SelectAll(sfilter4)

                            If prompt4.Status = PromptStatus.OK Then
                                n = 2
                            End If
                            tr4.Dispose()

                        End Using


                        childNode11.ImageIndex = n
                        childNode11.SelectedImageIndex = n
                        lista_kanal_I.Add(lista_kanal_BROJ_I(broj_reda))
                        lista_kanal_IME_UGASEN.Add(lista_kanal_UGASEN(broj_reda))
                        lista_kanal_BROJ_UGASEN.Add(lista_kanal_BROJ_U(broj_reda))
                        lista_reda.Add(broj_reda)


                    End If

                Next br_kanal

            Next broj_reda


            k_r = 0
            indeks_nivo = lista_reda.Count

            If lista_reda.Count > 0 Then
                For broj_reda = 0 To lista_reda.Count - 1
                    lista_kanal_BROJ_I.RemoveAt(lista_reda(broj_reda) - k_r)
                    lista_kanal_UGASEN.RemoveAt(lista_reda(broj_reda) - k_r)
                    lista_kanal_BROJ_U.RemoveAt(lista_reda(broj_reda) - k_r)
                    k_r = k_r + 1
                Next broj_reda
            End If
            ' Cleared only after the placed rows have been removed, ready for the next pass.
            lista_reda.Clear()


        Loop


        ' CheckBox8 chooses the final layout. Checked shows the grid and check boxes below a
        ' shorter tree; unchecked goes back to the tall tree and empties the grid.
        If mypalleteWD.CheckBox8.Checked = True Then

            mypalleteWD.TreeView1.Width = 214
            mypalleteWD.TreeView1.Height = 203
            mypalleteWD.DataGridView1.Visible = True
            mypalleteWD.CheckBox1.Visible = True
            mypalleteWD.CheckBox2.Visible = True
            mypalleteWD.CheckBox3.Visible = True
            mypalleteWD.CheckBox4.Visible = True
            mypalleteWD.CheckBox5.Visible = True
            mypalleteWD.CheckBox6.Visible = True
            mypalleteWD.CheckBox7.Visible = True


            If mypalleteWD.TextBox1.Text <> "" Then

                ' The grid is refilled only when TextBox1 holds the same number that arrived as
                ' broj_s. Otherwise its rows are left as they were.
                If mypalleteWD.TextBox1.Text = broj_s Then

                    mypalleteWD.DataGridView1.Rows.Clear()
                    ' BROJ_OKNA_IDENT is reset to 0 together with clearing the rows, before any
                    ' v20_ispuni_datagrid call.
                    BROJ_OKNA_IDENT = 0

                    ' v20_oibovi_kanala returns one value or several joined by ';'. Each one is
                    ' passed to v20_ispuni_datagrid together with the TextBox1 number.
                    Dim STRING_OIB As String = v20_oibovi_kanala(mypalleteWD.TextBox1.Text)

                    If InStr(1, STRING_OIB, ";") = 0 Then


                        v20_ispuni_datagrid(STRING_OIB, mypalleteWD.TextBox1.Text)

                    Else
                        ' This Split keeps empty pieces, so a trailing ';' produces one call with
                        ' an empty first argument.
                        Dim OI_KA() As String = STRING_OIB.Split(";")
                        Dim f As Integer

                        For f = 0 To UBound(OI_KA)
                            v20_ispuni_datagrid(OI_KA(f), mypalleteWD.TextBox1.Text)
                        Next f
                    End If

                End If

            End If
        Else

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

        ' Keeps the normal path from falling through into the error handler.
        Exit Sub

' Reached from any runtime error once On Error is active. The message appends Err.Description, and
' the tree keeps whatever nodes were added before the error.
greska_obnove:
        MsgBox("Ups došlo je do greške pri osvježavanju stabla KANALA: " & Err.Description, MsgBoxStyle.OkOnly, "ESScad - Upozorenje")

    End Sub

End Module
