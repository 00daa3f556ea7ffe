' Builds a tree of sewer channels from circles in the active BricsCAD drawing and shows the shafts
' of the selected channel in a grid for editing and export. On load, extended data on circles
' gives each channel's name and a semicolon-separated record of its R and C entries. The channel
' number returned for the first entry decides where the channel goes: at the root, or as a child
' under the channel it drains into, placed over repeated passes. The parallel LISTA_ lists are
' read, filled and updated by several routines. BROJ_OKNA_IDENT, set when the grid is filled,
' limits the row loops of the export, bulk-edit and save buttons.
Imports System
Imports Teigha
Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Imports Bricscad
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports System.Object
Imports System.IO
Imports System.Data
''' <summary>
''' BROJ_OKNA_IDENT holds the index of the last grid row, so it is -1 when the grid is empty.
''' Button2, Button3 and Button4 loop from 0 to it, so a grid refill must leave it matching the rows
''' shown.
''' </summary>
Public Class Form_h2
    ''' <summary>
    ''' Appends one line to the file chosen in SaveFileDialog1 and returns True. A write failure
    ''' raises an error, which callers running under On Error Resume Next detect through Err.Number.
    ''' </summary>
    Public Function dodaj_upis_u_datoteku(ByVal red_teksta As String)
        ' When the chosen file does not exist, nothing is written and the result is still True.
        ' Button2 creates the file before its first call, so this branch is not taken there.
        If My.Computer.FileSystem.FileExists(SaveFileDialog1.FileName) = True Then
        Else
            dodaj_upis_u_datoteku = True
            Exit Function
        End If
        ' The writer is flushed and closed on every call, which releases the file so the next call
        ' can open it again for appending.
        Dim sw As StreamWriter = File.AppendText(SaveFileDialog1.FileName)
        sw.WriteLine(red_teksta)
        sw.Flush()
        sw.Close()
        dodaj_upis_u_datoteku = True
    End Function

    ''' <summary>
    ''' Fills TreeView1 with channels and places each channel under the one it drains into. It then
    ''' selects the first root channel into the text boxes and shows that channel's shafts in the
    ''' grid.
    ''' </summary>
    Private Sub Form_h2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any runtime error from here on is skipped and execution goes on with the next statement.
        ' A missing list item or a bad cast therefore leaves a step undone without stopping the
        ' form from opening.
        On Error Resume Next
        ' Clearing first keeps the tree from holding nodes from an earlier load of the form.
        TreeView1.Nodes.Clear()
        ' Runs before the drawing is read, because everything below looks up numbers and names in
        ' LISTA_BROJEVA, LISTA_IMENA and the other LISTA_ lists.
        ispuni_LISTE_kanalima()
        ' Clears any error number left by the call above, so later Err checks start from zero.
        Err.Number = 0
        Dim oDocument As Document
        Dim oDatabase As Database
        oDocument = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        oDatabase = oDocument.Database

        Dim a As Double
        Dim b As Double

        ' LISTA_KANALA and LISTA_KANALA_IMENA stay aligned by index. One holds the number of each
        ' root channel, the other the display name of the tree node made for it.
        Dim LISTA_KANALA As New List(Of String)
        Dim LISTA_KANALA_IMENA As New List(Of String)

        ' For channels that drain into another channel, the three parallel lists kanalizacija,
        ' OKNA and OKNA_BROJEVA hold the channel name, its display name and the target channel
        ' number. Once a channel is attached to the tree, it moves into OKNA_I, OKNA_II and
        ' OKNA_BROJEVA_II.
        Dim LISTA_KANALA_IMENA_kanalizacija As New List(Of String)
        Dim LISTA_KANALA_IMENA_OKNA As New List(Of String)
        Dim LISTA_KANALA_IMENA_OKNA_I As New List(Of String)
        Dim LISTA_KANALA_IMENA_OKNA_II As New List(Of String)
        Dim LISTA_KANALA_IMENA_OKNA_BROJEVA_II As New List(Of String)
        Dim LISTA_KANALA_IMENA_OKNA_BROJEVA As New List(Of String)

        Dim obj As Object
        Dim oEntity As Entity
        Dim aRb As ResultBuffer

        Dim acSelFilter As SelectionFilter
        Dim selectionResult As PromptSelectionResult
        Dim oSelectionSet As SelectionSet

        Dim acCol_ObjID As ObjectIdCollection
        Dim acTypValue(0 To 1) As TypedValue

        Dim ret_val As String
        Dim Counter As Double
        Dim Counter_ar As Double
        Dim Counter_rez As Integer
        Dim Counter_rez_x As Integer
        Dim Counter_rez_ally As Integer
        Dim Counter_rez_ally_2 As Integer
        Dim red As String

        Dim oResbuftyp As TypedValue
        Dim ss() As String
        Dim k As Integer
        Dim broj_lejera As String
        ' The transaction is used only to open entities for reading, and nothing in the database
        ' is changed.
        Using acTrans As Transaction = oDatabase.TransactionManager.StartTransaction()

            acCol_ObjID = New ObjectIdCollection()
            '1. Prvo čitamo KANALE
            ' Assign criteria to the filter array
            acTypValue(0) = New TypedValue(DxfCode.Start, "Circle,")
            ' Selects only circles that carry extended data registered under ESScad_KANAL. Those
            ' circles list the channel names.
            acTypValue(1) = New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL")

            acSelFilter = New SelectionFilter(acTypValue)

            selectionResult = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor.SelectAll(acSelFilter)

            ' When the selection finds no such circles, the tree stays empty and the code below
            ' runs with empty lists.
            If selectionResult.Status = PromptStatus.OK Then
                oSelectionSet = selectionResult.Value
                acCol_ObjID = New ObjectIdCollection(oSelectionSet.GetObjectIds())
                For Each obj In acCol_ObjID
                    oEntity = acTrans.GetObject(obj, OpenMode.ForRead)

                    counter = 0
                    aRb = oEntity.GetXDataForApplication("ESScad_KANAL")
                    ' A selected circle without the expected extended data ends the whole load,
                    ' and the tree keeps only the nodes added so far.
                    If aRb Is Nothing Then
                        acTrans.Dispose()
                        Exit Sub
                    End If
                    ret_val = ""
                    ' Keeps the value at position 1, the first entry after the leading application
                    ' name. For this circle that value is a channel name or a semicolon-separated
                    ' list of names.
                    For Each oResbuftyp In aRb
                        If counter = 1 Then
                            ret_val = oResbuftyp.Value.ToString()
                        End If

                        counter = counter + 1
                    Next
                    '2. Čitamo objekte na kanalima poput revizijskih okana i materijala
                    If InStr(1, ret_val, ";") = 0 Then
                        Dim ime_kanala As String
                        ime_kanala = ret_val
                        If ime_kanala <> "" Then
                            acCol_ObjID = New ObjectIdCollection()
                            ' Assign criteria to the filter array
                            acTypValue(0) = New TypedValue(DxfCode.Start, "Circle,")
                            ' Each channel's own circles are registered under ESScad_KANAL
                            ' followed by the channel name. A second selection is therefore needed
                            ' for each name.
                            acTypValue(1) = New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL" & ime_kanala)
                            acSelFilter = New SelectionFilter(acTypValue)

                            selectionResult = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor.SelectAll(acSelFilter)

                            If selectionResult.Status = PromptStatus.OK Then
                                oSelectionSet = selectionResult.Value
                                acCol_ObjID = New ObjectIdCollection(oSelectionSet.GetObjectIds())
                                For Each obj_kanala As Object In acCol_ObjID
                                    oEntity = acTrans.GetObject(obj_kanala, OpenMode.ForRead)
                                    Counter_ar = 0
                                    aRb = oEntity.GetXDataForApplication("ESScad_KANAL" & ime_kanala)
                                    If aRb Is Nothing Then
                                        acTrans.Dispose()
                                        Exit Sub
                                    End If
                                    red = ""
                                    Counter_rez = 0
                                    For Each oResbuftyp In aRb
                                        If Counter_rez = 1 Then
                                            red = oResbuftyp.Value.ToString()
                                        End If

                                        Counter_rez = Counter_rez + 1
                                    Next

                                    ' A record must contain at least one separator. A record with
                                    ' a single entry is rejected, and the load stops.
                                    If InStr(1, red, ";") = 0 Then
                                        MsgBox("Ups došlo je do greške u zapisu KANALA " & ime_kanala & ", kontaktirajte podršku!", , "ESScad - Upozorenje")
                                        acTrans.Dispose()
                                        Exit Sub
                                    End If
                                    ss = red.Split(";")

                                    ' Entries alternate: index 0 and every even index must start
                                    ' with R, and every odd index with C. pomocna is 2 for indices
                                    ' 0 and 1, so only the explicit k tests apply there.
                                    ' "R1;C3;R2" passes, but "R1;C3;R2;" fails because its empty
                                    ' fourth entry sits at odd index 3.
                                    For k = 0 To UBound(ss)
                                        Dim pomocna As Double
                                        pomocna = 2
                                        If k >= 2 Then
                                            pomocna = k Mod 2
                                        End If
                                        If k = 0 Or pomocna = 0 Then
                                            'prvo vodimo racuna o revizijskim oknima.
                                            If Not Strings.Left(ss(k), 1) = "R" Then
                                                MsgBox("Ups došlo je do greške u zapisu KANALA " & ime_kanala & ", potražite u uputstvu kako ispraviti zapis koristeći naredbu ESSFIXKANAL!", , "ESScad - Upozorenje")
                                                acTrans.Dispose()
                                                Exit Sub
                                            End If
                                        End If
                                        If k = 1 Or pomocna = 1 Then
                                            If Not Strings.Left(ss(k), 1) = "C" Then
                                                MsgBox("Ups došlo je do greške u zapisu KANALA " & ime_kanala & ", potražite u uputstvu kako ispraviti zapis koristeći naredbu ESSFIXKANAL!", , "ESScad - Upozorenje")
                                                acTrans.Dispose()
                                                Exit Sub
                                            End If
                                        End If


                                    Next
                                    'ovdje prolazimo kroz zapis
                                    broj_lejera = vrati_broj_lejera_ro(ss(0))
                                    'ako broj objekta broji na kanal onda ga tu dodamo
                                    If ime_kanala = broj_lejera Then
                                        ' The first R entry resolves to this channel's own number,
                                        ' so the channel is a root. It gets a top-level node for
                                        ' each LISTA_BROJEVA entry with that number.
                                        LISTA_KANALA.Add(broj_lejera)
                                        For Counter_rez = 0 To LISTA_BROJEVA.Count - 1
                                            If broj_lejera = LISTA_BROJEVA.Item(Counter_rez) Then
                                                Dim node As New TreeNode(LISTA_IMENA.Item(Counter_rez))
                                                TreeView1.Nodes.Add(node)
                                                LISTA_KANALA_IMENA.Add(LISTA_IMENA.Item(Counter_rez))
                                            End If
                                        Next
                                    Else
                                        'ako ne broji na kanal onda ga mozda broji na koji objekat u drugo
                                        LISTA_KANALA_IMENA_kanalizacija.Add(ime_kanala)
                                        ' The first R entry resolves to another channel's number,
                                        ' which is stored so the later passes can attach this
                                        ' channel under that channel's node.
                                        LISTA_KANALA_IMENA_OKNA_BROJEVA.Add(broj_lejera)
                                        For Counter_rez = 0 To LISTA_BROJEVA.Count - 1
                                            If ime_kanala = LISTA_BROJEVA.Item(Counter_rez) Then
                                                ' An entry is added to OKNA only when the channel
                                                ' name is found in LISTA_BROJEVA. The later passes
                                                ' read OKNA at the same index as kanalizacija.
                                                LISTA_KANALA_IMENA_OKNA.Add(LISTA_IMENA.Item(Counter_rez))
                                            End If
                                        Next
                                    End If

                                Next
                            End If
                        End If
                    Else
                        Dim ss_A() As String
                        Dim ime_kanala As String
                        ime_kanala = ret_val
                        ' Empty pieces are dropped, so "12;15;" yields the two names "12" and
                        ' "15". Each name then goes through the same selection, validation and
                        ' placement as in the single-name branch.
                        ss_A = ime_kanala.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                        For k = 0 To UBound(ss_A)
                            acCol_ObjID = New ObjectIdCollection()
                            ' Assign criteria to the filter array
                            acTypValue(0) = New TypedValue(DxfCode.Start, "Circle,")
                            acTypValue(1) = New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL" & ss_A(k))
                            acSelFilter = New SelectionFilter(acTypValue)

                            selectionResult = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor.SelectAll(acSelFilter)

                            If selectionResult.Status = PromptStatus.OK Then
                                oSelectionSet = selectionResult.Value
                                acCol_ObjID = New ObjectIdCollection(oSelectionSet.GetObjectIds())
                                For Each obj_kanala As Object In acCol_ObjID
                                    oEntity = acTrans.GetObject(obj_kanala, OpenMode.ForRead)
                                    Counter_ar = 0
                                    aRb = oEntity.GetXDataForApplication("ESScad_KANAL" & ss_A(k))
                                    If aRb Is Nothing Then
                                        acTrans.Dispose()
                                        Exit Sub
                                    End If
                                    red = ""
                                    Counter_rez = 0
                                    For Each oResbuftyp In aRb
                                        If Counter_rez = 1 Then
                                            red = oResbuftyp.Value.ToString()
                                        End If

                                        Counter_rez = Counter_rez + 1
                                    Next
                                    ' Same rules as the single-name branch: a record needs a
                                    ' separator, and its entries must alternate R and C.
                                    If InStr(1, red, ";") = 0 Then
                                        MsgBox("Ups došlo je do greške u zapisu KANALA " & ss_A(k) & ", potražite u uputstvu kako ispraviti zapis koristeći naredbu ESSFIXKANAL!", , "ESScad - Upozorenje")

                                        acTrans.Dispose()
                                        Exit Sub
                                    End If

                                    ss = red.Split(";")

                                    For Counter_rez = 0 To UBound(ss)
                                        Dim pomocna As Double
                                        pomocna = 2
                                        If Counter_rez >= 2 Then
                                            pomocna = Counter_rez Mod 2
                                        End If
                                        If Counter_rez = 0 Or pomocna = 0 Then
                                            'prvo vodimo racuna o revizijskim oknima.
                                            If Not Strings.Left(ss(Counter_rez), 1) = "R" Then
                                                MsgBox("Ups došlo je do greške u zapisu KANALA " & ss_A(k) & ", potražite u uputstvu kako ispraviti zapis koristeći naredbu ESSFIXKANAL!", , "ESScad - Upozorenje")
                                                acTrans.Dispose()
                                                Exit Sub
                                            End If
                                        End If
                                        If Counter_rez = 1 Or pomocna = 1 Then
                                            If Not Strings.Left(ss(Counter_rez), 1) = "C" Then
                                                MsgBox("Ups došlo je do greške u zapisu KANALA " & ss_A(k) & ", potražite u uputstvu kako ispraviti zapis koristeći naredbu ESSFIXKANAL!", , "ESScad - Upozorenje")

                                                acTrans.Dispose()

                                                Exit Sub
                                            End If
                                        End If


                                    Next

                                    'ovdje prolazimo kroz zapis
                                    broj_lejera = vrati_broj_lejera_ro(ss(0))
                                    'ako broj objekta broji na kanal onda ga tu dodamo
                                    If ss_A(k) = broj_lejera Then
                                        ' Root channel: same handling as in the single-name
                                        ' branch, keyed on the name taken from the list.
                                        LISTA_KANALA.Add(broj_lejera)
                                        For Counter_rez = 0 To LISTA_BROJEVA.Count - 1
                                            If broj_lejera = LISTA_BROJEVA.Item(Counter_rez) Then
                                                Dim node As New TreeNode(LISTA_IMENA.Item(Counter_rez))
                                                TreeView1.Nodes.Add(node)
                                                LISTA_KANALA_IMENA.Add(LISTA_IMENA.Item(Counter_rez))
                                            End If
                                        Next
                                    Else
                                        'ako ne broji na kanal onda ga mozda broji na koji objekat u drugo
                                        LISTA_KANALA_IMENA_kanalizacija.Add(ss_A(k))
                                        ' Non-root channel: records the channel it drains into,
                                        ' for placement by the passes after the transaction.
                                        LISTA_KANALA_IMENA_OKNA_BROJEVA.Add(broj_lejera)


                                        For Counter_rez = 0 To LISTA_BROJEVA.Count - 1
                                            If ss_A(k) = LISTA_BROJEVA.Item(Counter_rez) Then
                                                LISTA_KANALA_IMENA_OKNA.Add(LISTA_IMENA.Item(Counter_rez))
                                            End If
                                        Next
                                    End If


                                Next
                            End If

                        Next
                    End If

                Next

            End If
            ' Nothing was opened for write, so committing only ends the transaction.
            acTrans.Commit()
            acTrans.Dispose()
        End Using


        ' Collects the indices of channels attached during a pass. Those entries are removed from
        ' the unattached lists after the pass ends.
        Dim POMOCNA_pozicija As New List(Of Integer)

        ' First pass: each unattached channel whose target number equals a root channel's number
        ' goes under that root's top-level node. The node is found by comparing its text with the
        ' root's display name.
        For Counter_rez_ally = 0 To LISTA_KANALA_IMENA_kanalizacija.Count - 1
            For Counter_rez_ally_2 = 0 To LISTA_KANALA.Count - 1
                If LISTA_KANALA.Item(Counter_rez_ally_2) = LISTA_KANALA_IMENA_OKNA_BROJEVA.Item(Counter_rez_ally) Then
                    'ako je okno u koje kanal ide jednako nekom kanalu onda ju dodam tom kanalu kao dijete.

                    Dim Counter_rez_ally_ally As Integer
                    Counter_rez_ally_ally = 0

                    ' Counter_rez_ally_ally follows the position of NodeX among the top-level
                    ' nodes, so the child is added to the node that matched.
                    For Each NodeX As TreeNode In TreeView1.Nodes
                        If NodeX.Text = LISTA_KANALA_IMENA.Item(Counter_rez_ally_2) Then
                            ' The child's Name is set to its text because the later passes use
                            ' Nodes.Find, which matches on Name. Root nodes have only Text.
                            Dim sa_roditeljem As New TreeNode(LISTA_KANALA_IMENA_OKNA.Item(Counter_rez_ally))
                            sa_roditeljem.Name = LISTA_KANALA_IMENA_OKNA.Item(Counter_rez_ally)
                            TreeView1.Nodes.Item(Counter_rez_ally_ally).Nodes.Add(sa_roditeljem)


                            ' Moves the attached channel into the I/II lists, so deeper levels can
                            ' be hung under it in the next passes.
                            LISTA_KANALA_IMENA_OKNA_I.Add(LISTA_KANALA_IMENA_kanalizacija.Item(Counter_rez_ally))
                            LISTA_KANALA_IMENA_OKNA_II.Add(LISTA_KANALA_IMENA_OKNA.Item(Counter_rez_ally))

                            LISTA_KANALA_IMENA_OKNA_BROJEVA_II.Add(LISTA_KANALA_IMENA_OKNA_BROJEVA.Item(Counter_rez_ally))

                            POMOCNA_pozicija.Add(Counter_rez_ally)
                        End If
                        Counter_rez_ally_ally = Counter_rez_ally_ally + 1
                    Next
                End If

            Next
        Next

        Dim IDI_BACK As Double
        IDI_BACK = 0
        If POMOCNA_pozicija.Count > 0 Then
            For Counter_rez_ally = 0 To POMOCNA_pozicija.Count - 1
                ' Positions are collected in ascending order, and each removal shifts later items
                ' down by one. IDI_BACK corrects for that: for positions 1 and 3, item 1 is
                ' removed first, then item 3 - 1 = 2.
                LISTA_KANALA_IMENA_kanalizacija.RemoveAt(POMOCNA_pozicija.Item(Counter_rez_ally) - IDI_BACK)
                LISTA_KANALA_IMENA_OKNA.RemoveAt(POMOCNA_pozicija.Item(Counter_rez_ally) - IDI_BACK)
                LISTA_KANALA_IMENA_OKNA_BROJEVA.RemoveAt(POMOCNA_pozicija.Item(Counter_rez_ally) - IDI_BACK)
                IDI_BACK = IDI_BACK + 1
            Next
        End If


        Dim BROJ_OBJEKATA_U_LISTE As Double
        Dim MAX_PETLJI As Double
        BROJ_OBJEKATA_U_LISTE = 0

        POMOCNA_pozicija.Clear()
        ' 5 only makes the loop run at least once. After each pass it becomes the number of
        ' channels attached, so the loop stops after the first pass that attaches nothing.
        MAX_PETLJI = 5
        While MAX_PETLJI > 0
            For Counter_rez_ally = 0 To LISTA_KANALA_IMENA_kanalizacija.Count - 1
                ' The upper bound is read again each time the inner loop starts. Channels attached
                ' earlier in the same pass can therefore serve as parents for channels later in
                ' the list.
                For Counter_rez_ally_2 = 0 To LISTA_KANALA_IMENA_OKNA_I.Count - 1

                    ' The channel drains into a channel that is already in the tree, named in
                    ' OKNA_I, so it is hung under that channel's node.
                    If LISTA_KANALA_IMENA_OKNA_I.Item(Counter_rez_ally_2) = LISTA_KANALA_IMENA_OKNA_BROJEVA.Item(Counter_rez_ally) Then
                        'ako je okno u koje kanal ide jednako nekom kanalu onda ju dodam tom kanalu kao dijete.
                        Dim tnc() As TreeNode
                        ' Searches all levels for the node whose Name is the parent's display
                        ' name, and uses the first match.
                        tnc = TreeView1.Nodes.Find(LISTA_KANALA_IMENA_OKNA_II.Item(Counter_rez_ally_2), True)

                        Dim sa_roditeljem As New TreeNode(LISTA_KANALA_IMENA_OKNA.Item(Counter_rez_ally))
                        sa_roditeljem.Name = LISTA_KANALA_IMENA_OKNA.Item(Counter_rez_ally)
                        tnc(0).Nodes.Add(sa_roditeljem)

                        LISTA_KANALA_IMENA_OKNA_I.Add(LISTA_KANALA_IMENA_kanalizacija.Item(Counter_rez_ally))
                        LISTA_KANALA_IMENA_OKNA_II.Add(LISTA_KANALA_IMENA_OKNA.Item(Counter_rez_ally))
                        LISTA_KANALA_IMENA_OKNA_BROJEVA_II.Add(LISTA_KANALA_IMENA_OKNA_BROJEVA.Item(Counter_rez_ally))


                        POMOCNA_pozicija.Add(Counter_rez_ally)
                    End If

                Next
            Next
            IDI_BACK = 0
            ' The count of attachments in this pass decides whether another pass runs. For
            ' example, with a chain of four levels below a root, the passes attach one level each
            ' until a pass attaches nothing.
            MAX_PETLJI = POMOCNA_pozicija.Count
            If POMOCNA_pozicija.Count > 0 Then
                For Counter_rez_ally = 0 To POMOCNA_pozicija.Count - 1
                    LISTA_KANALA_IMENA_kanalizacija.RemoveAt(POMOCNA_pozicija.Item(Counter_rez_ally) - IDI_BACK)

                    LISTA_KANALA_IMENA_OKNA.RemoveAt(POMOCNA_pozicija.Item(Counter_rez_ally) - IDI_BACK)
                    LISTA_KANALA_IMENA_OKNA_BROJEVA.RemoveAt(POMOCNA_pozicija.Item(Counter_rez_ally) - IDI_BACK)
                    IDI_BACK = IDI_BACK + 1
                Next
            End If
            POMOCNA_pozicija.Clear()
        End While

        'SAD PRONADI DIMENZIJU TOG KANALA I MATERIJAL I UBACI

        Dim BROJ_OBJEKTA_DA_PRIKAZEM As String
        BROJ_OBJEKTA_DA_PRIKAZEM = ""

        ' Only LISTA_KANALA_IMENA(0), the first root channel found, is looked up. Its number, name
        ' and type go into the text boxes, and its name decides which shafts the grid shows.
        For Counter_rez = 0 To LISTA_IMENA.Count - 1
            For Counter_rez_x = 0 To LISTA_KANALA_IMENA.Count - 1
                If LISTA_KANALA_IMENA.Item(0) = LISTA_IMENA.Item(Counter_rez) Then
                    TextBox1.Text = LISTA_BROJEVA.Item(Counter_rez)
                    TextBox2.Text = LISTA_IMENA.Item(Counter_rez)
                    TextBox3.Text = LISTA_TIPA.Item(Counter_rez)
                    BROJ_OBJEKTA_DA_PRIKAZEM = LISTA_IMENA.Item(Counter_rez)
                End If
            Next
        Next


        '3. Prikaz objekata odabranog kanala
        DataGridView1.Rows.Clear()
        a = 0
        ' LISTA_IMENA_OKNA_IMENA holds the owning channel's name for each shaft. Every shaft list
        ' used here is read at the same index.
        For Counter_rez = 0 To LISTA_IMENA_OKNA_IMENA.Count - 1
            If LISTA_IMENA_OKNA_IMENA.Item(Counter_rez) = BROJ_OBJEKTA_DA_PRIKAZEM Then
                a = a + 1
                DataGridView1.Rows.Add()
                DataGridView1.Rows(a - 1).Cells(0).Value = a.ToString()

                DataGridView1.Rows(a - 1).Cells(1).Value = LISTA_IMENA_OKNA.Item(Counter_rez)
                ' Depth is LISTA_KT minus LISTA_KD, rounded to two decimals. For 105.437 and 103.2
                ' it is 2.237, shown as 2.24. ToString follows the current culture, so the decimal
                ' mark may be a comma.
                b = LISTA_KT.Item(Counter_rez) - LISTA_KD.Item(Counter_rez)
                b = Math.Round(b, 2)
                DataGridView1.Rows(a - 1).Cells(2).Value = b.ToString()
                DataGridView1.Rows(a - 1).Cells(3).Value = LISTA_TIP_CVORA.Item(Counter_rez)
                DataGridView1.Rows(a - 1).Cells(4).Value = LISTA_DIMENZIJA.Item(Counter_rez)
                DataGridView1.Rows(a - 1).Cells(5).Value = LISTA_MATERIJAL.Item(Counter_rez)

                DataGridView1.Rows(a - 1).Cells(6).Value = LISTA_DIMENZIJA_POKLOPCA.Item(Counter_rez)
                DataGridView1.Rows(a - 1).Cells(7).Value = LISTA_MATERIJAL_POKLOPCA.Item(Counter_rez)
                DataGridView1.Rows(a - 1).Cells(8).Value = LISTA_NOSIVOST.Item(Counter_rez)
                DataGridView1.Rows(a - 1).Cells(9).Value = LISTA_SIFRA.Item(Counter_rez)

                BROJ_OKNA_IDENT = a - 1

            End If
            ' Set after every list item as well, so when no shaft matches it remains -1. The row
            ' loops elsewhere then do nothing.
            BROJ_OKNA_IDENT = a - 1
        Next

    End Sub

    ''' <summary>
    ''' Centres the form on the screen whose device name is stored in HKCU\Software\ESSmonitor,
    ''' value ESSmonitorTELVILIO. When the value is missing DEV_TELVILIO stays "0"; when no screen matches,
    ''' the designer's CenterParent placement is kept.
    ''' </summary>
    Private Sub Form_h2_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim screen As System.Windows.Forms.Screen
        Dim DEV_TELVILIO As String = "0"
        Dim top As Integer
        Dim left As Integer

        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitorTELVILIO", Nothing) Is Nothing Then
        Else
            DEV_TELVILIO = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitorTELVILIO", Nothing)
        End If
        For Each screen In System.Windows.Forms.Screen.AllScreens
            If screen.DeviceName.ToString() = DEV_TELVILIO Then
                Me.StartPosition = FormStartPosition.Manual
                top = (screen.WorkingArea.Height / 2) - (Me.Height / 2)
                left = (screen.WorkingArea.Width / 2) - (Me.Width / 2)
                ' The working-area size gives the offset and WorkingArea.Location the origin. For a
                ' 1920×1040 working area and a 1050×630 form: left = 960 − 525 = 435, top = 520 −
                ' 315 = 205.
                Me.Location = screen.WorkingArea.Location + New Point(left, top)
                Exit For
            End If
        Next
        ' Hides the title-bar control box, so the form is closed through Button1, or through
        ' Button2 after an export.
        ControlBox = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Refills the text boxes and the grid for the clicked node, using the same lookup and columns
    ''' as the load.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        On Error Resume Next
        Dim a As Double
        Dim b As Double
        Dim BROJ_OBJEKTA_DA_PRIKAZEM As String
        Dim Counter_rez As Integer

        BROJ_OBJEKTA_DA_PRIKAZEM = ""

        ' Matches the node text against LISTA_IMENA. If more than one entry matches, the last one
        ' wins.
        For Counter_rez = 0 To LISTA_IMENA.Count - 1
            If e.Node.Text = LISTA_IMENA.Item(Counter_rez) Then
                TextBox1.Text = LISTA_BROJEVA.Item(Counter_rez)
                TextBox2.Text = LISTA_IMENA.Item(Counter_rez)
                TextBox3.Text = LISTA_TIPA.Item(Counter_rez)
                BROJ_OBJEKTA_DA_PRIKAZEM = TextBox2.Text
            End If
        Next

        '3. Prikaz objekata odabranog kanala
        DataGridView1.Rows.Clear()
        a = 0
        ' Rebuilding the grid resets BROJ_OKNA_IDENT to the new last row, which bounds Button2,
        ' Button3 and Button4.
        For Counter_rez = 0 To LISTA_IMENA_OKNA_IMENA.Count - 1
            If LISTA_IMENA_OKNA_IMENA.Item(Counter_rez) = BROJ_OBJEKTA_DA_PRIKAZEM Then
                a = a + 1
                DataGridView1.Rows.Add()
                DataGridView1.Rows(a - 1).Cells(0).Value = a.ToString()
                DataGridView1.Rows(a - 1).Cells(1).Value = LISTA_IMENA_OKNA.Item(Counter_rez)
                b = LISTA_KT.Item(Counter_rez) - LISTA_KD.Item(Counter_rez)
                b = Math.Round(b, 2)
                DataGridView1.Rows(a - 1).Cells(2).Value = b.ToString()
                DataGridView1.Rows(a - 1).Cells(3).Value = LISTA_TIP_CVORA.Item(Counter_rez)
                DataGridView1.Rows(a - 1).Cells(4).Value = LISTA_DIMENZIJA.Item(Counter_rez)
                DataGridView1.Rows(a - 1).Cells(5).Value = LISTA_MATERIJAL.Item(Counter_rez)

                DataGridView1.Rows(a - 1).Cells(6).Value = LISTA_DIMENZIJA_POKLOPCA.Item(Counter_rez)
                DataGridView1.Rows(a - 1).Cells(7).Value = LISTA_MATERIJAL_POKLOPCA.Item(Counter_rez)
                DataGridView1.Rows(a - 1).Cells(8).Value = LISTA_NOSIVOST.Item(Counter_rez)
                DataGridView1.Rows(a - 1).Cells(9).Value = LISTA_SIFRA.Item(Counter_rez)
                BROJ_OKNA_IDENT = a - 1
            End If
            BROJ_OKNA_IDENT = a - 1
        Next

    End Sub

    ''' <summary>
    ''' Exports the shown grid as CSV: one header line, then one line per row, written through
    ''' dodaj_upis_u_datoteku. The form closes after the last row.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        Dim STR_UPIS As String
        Dim STR_PRIVREMENI As String
        Dim k As Integer
        Dim obj As Object
        STR_UPIS = ""

        ' The filter sets only which files the dialog lists. The chosen name is used exactly as
        ' returned.
        SaveFileDialog1.Filter = "CSV Files (*.csv*)|*.csv"

        If Not SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        Else
            ' Writing an empty text with append False creates the file or empties an existing one,
            ' so dodaj_upis_u_datoteku finds it and each export starts clean. A failure here is
            ' caught by the Err check.
            My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, STR_UPIS, False)
            If Err.Number <> 0 Then
                MsgBox("Datoteka se ne može zapisati!", , "ESScad - Upozorenje")
                Exit Sub
            End If
        End If
        ' Nine column titles, matching grid cells 0 to 8. The code column (cell 9) is not
        ' exported.
        STR_UPIS = "Broj okna,Naziv okna,Dubina [m],Tip čvora,Dimenzija [cm],Materijal,Dimenzija poklopca [cm],Materijal poklopca,Nosivost poklopca"
        STR_UPIS = brisi_visak_razmaka(STR_UPIS)


        Err.Clear()
        dodaj_upis_u_datoteku(STR_UPIS)
        If Err.Number <> 0 Then
            MsgBox("Datoteka se ne može zapisati!", , "ESScad - Upozorenje")
            Exit Sub
        End If
        ' Rows 0 to BROJ_OKNA_IDENT, the rows placed by the last grid fill.
        For i = 0 To BROJ_OKNA_IDENT
            STR_PRIVREMENI = ""
            ' Fields are joined with commas, with no comma before the first field.
            For k = 0 To 8
                obj = DataGridView1.Rows(i).Cells(k).Value
                ' A comma inside a value would split its CSV field, so it becomes a point. A depth
                ' shown as "2,24" is written as 2.24.
                obj = obj.Replace(",", ".")
                If k = 0 Then
                    STR_PRIVREMENI = obj
                Else
                    STR_PRIVREMENI = STR_PRIVREMENI & "," & obj
                End If
            Next
            STR_UPIS = STR_PRIVREMENI
            STR_UPIS = brisi_visak_razmaka(STR_UPIS)

            Err.Clear()
            dodaj_upis_u_datoteku(STR_UPIS)
            If Err.Number <> 0 Then
                MsgBox("Datoteka se ne može zapisati!", , "ESScad - Upozorenje")
                Exit Sub
            End If
        Next

        ' The form closes only after every row was written. A write error exits earlier and leaves
        ' the form open.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Applies TextBox4 to one column in every grid row. RadioButton1 picks material (cell 5),
    ''' RadioButton2 dimension (cell 4) and RadioButton3 cover dimension (cell 6). Only rows whose
    ''' target cell is already non-empty are changed.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error Resume Next
        Dim broj As Integer
        Dim b As Integer
        Dim c As Integer
        Dim d As Integer
        Dim ss() As String

        Dim ss_A() As String
        Dim b_A As Integer
        Dim c_A As Integer
        Dim d_A As Integer

        For broj = 0 To BROJ_OKNA_IDENT
            ' Material is copied as typed, without checks.
            If RadioButton1.Checked = True Then
                If Not DataGridView1.Rows(broj).Cells(5).Value.ToString() = "" Then
                    DataGridView1.Rows(broj).Cells(5).Value = TextBox4.Text
                End If
            End If

            If RadioButton2.Checked = True Then
                If Not DataGridView1.Rows(broj).Cells(4).Value.ToString() = "" Then
                    Err.Number = 0
                    b = 0
                    c = 0
                    d = 0
                    ' Accepts a whole number or two whole numbers joined by x or X. "80" parses
                    ' directly. "60X80" fails the parse, so the X branch splits it and rewrites
                    ' TextBox4 as "60x80". A value like "abc" or "60x" shows the warning and
                    ' stops.
                    If InStr(1, TextBox4.Text, "x") = 0 Then
                        b = Integer.Parse(TextBox4.Text)
                        ' Nothing compared with an Integer means 0, so this is true when the parse
                        ' raised an error.
                        If Err.Number <> Nothing Then
                            Err.Number = 0
                            GoTo dva_slova_x
                        End If
                    Else
                        ss = TextBox4.Text.Split("x")
                        ' Assigning the string pieces to Integer variables converts them. A piece
                        ' that is not a number sets Err, which is tested below.
                        c = ss(0)
                        d = ss(1)
                        If Err.Number = Nothing Then
                            TextBox4.Text = c & "x" & d
                        Else
                            MsgBox("Neispravno upisan podatak!", , "ESScad - Upozorenje")
                            Err.Number = 0
                            Exit Sub
                        End If
                    End If
                    GoTo nastavi_dalje
dva_slova_x:

                    If InStr(1, TextBox4.Text, "X") = 0 Then
                        b = Integer.Parse(TextBox4.Text)
                        If Err.Number <> Nothing Then
                            MsgBox("Neispravno upisan podatak!", , "ESScad - Upozorenje")
                            Err.Number = 0
                            Exit Sub
                        End If

                    Else
                        ss = TextBox4.Text.Split("X")
                        c = ss(0)
                        d = ss(1)
                        If Not Err.Number = Nothing Then
                            MsgBox("Neispravno upisan podatak!", , "ESScad - Upozorenje")
                            Err.Number = 0
                            Exit Sub
                        End If
                        ' Normalises the separator to lower-case x. Later rows then see "60x80"
                        ' and take the lower-case path.
                        TextBox4.Text = c & "x" & d
                    End If

nastavi_dalje:
                    DataGridView1.Rows(broj).Cells(4).Value = TextBox4.Text

                End If
            End If

            ' Same parsing and normalisation as the dimension branch, applied to the cover
            ' dimension.
            If RadioButton3.Checked = True Then
                If Not DataGridView1.Rows(broj).Cells(6).Value.ToString() = "" Then
                    Err.Number = 0
                    b_A = 0
                    c_A = 0
                    d_A = 0
                    If InStr(1, TextBox4.Text, "x") = 0 Then
                        b_A = Integer.Parse(TextBox4.Text)
                        If Err.Number <> Nothing Then
                            Err.Number = 0
                            GoTo dva_slova_x_A
                        End If

                    Else
                        ss_A = TextBox4.Text.Split("x")
                        c_A = ss_A(0)
                        d_A = ss_A(1)
                        If Err.Number = Nothing Then
                            TextBox4.Text = c_A & "x" & d_A
                        Else
                            MsgBox("Neispravno upisan podatak!", , "ESScad - Upozorenje")
                            Err.Number = 0
                            Exit Sub
                        End If
                    End If
                    GoTo nastavi_dalje_A
dva_slova_x_A:

                    If InStr(1, TextBox4.Text, "X") = 0 Then
                        b_A = Integer.Parse(TextBox4.Text)
                        If Not Err.Number = Nothing Then
                            MsgBox("Neispravno upisan podatak!", , "ESScad - Upozorenje")
                            Err.Number = 0
                            Exit Sub
                        End If

                    Else
                        ss_A = TextBox4.Text.Split("X")
                        c_A = ss_A(0)
                        d_A = ss_A(1)
                        If Not Err.Number = Nothing Then
                            MsgBox("Neispravno upisan podatak!", , "ESScad - Upozorenje")
                            Err.Number = 0
                            Exit Sub
                        End If
                        TextBox4.Text = c_A & "x" & d_A
                    End If

nastavi_dalje_A:
                    DataGridView1.Rows(broj).Cells(6).Value = TextBox4.Text
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Normalises the dimension and cover-dimension cells in every row. It then saves each row's
    ''' material and dimensions into the shared lists and passes them to
    ''' promjeni_podatke_ro_materijal. Last, it calls ESSULT24 for the shown channel number.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        On Error Resume Next

        Dim REL As String
        Dim P_O As String
        Dim P_P As String
        Dim broj As Integer
        Dim b As Integer
        Dim c As Integer
        Dim d As Integer
        Dim Counter_rez As Integer
        Dim ss() As String
        Dim ss_A() As String
        Dim b_A As Integer
        Dim c_A As Integer
        Dim d_A As Integer


        ' Same rules as Button3: a whole number, or two whole numbers joined by x or X, stored
        ' with lower-case x. A bad value shows a warning and ends the save before anything is
        ' written back.
        For broj = 0 To BROJ_OKNA_IDENT

            If DataGridView1.Rows(broj).Cells(4).Value <> "" Then
                Err.Number = 0
                b = 0
                c = 0
                d = 0
                If InStr(1, DataGridView1.Rows(broj).Cells(4).Value, "x") = 0 Then
                    b = Integer.Parse(DataGridView1.Rows(broj).Cells(4).Value)
                    If Err.Number <> Nothing Then
                        Err.Number = 0
                        GoTo ss2_slova_x
                    End If

                Else
                    ' An explicit Char array is passed so the split uses the single character x.
                    ss = DataGridView1.Rows(broj).Cells(4).Value.Split(New Char() {"x"c})
                    c = ss(0)
                    d = ss(1)
                    If Err.Number = Nothing Then
                        DataGridView1.Rows(broj).Cells(4).Value = (c & "x" & d)
                    Else
                        MsgBox("Neispravno upisan podatak dimenzije okna!", , "ESScad - Upozorenje")
                        Err.Number = 0
                        Exit Sub
                    End If

                End If
                GoTo sljedeci_dio
ss2_slova_x:
                If InStr(1, DataGridView1.Rows(broj).Cells(4).Value, "X") = 0 Then
                    b = Integer.Parse(DataGridView1.Rows(broj).Cells(4).Value)
                    If Not Err.Number = Nothing Then
                        MsgBox("Neispravno upisan podatak dimenzije okna!", , "ESScad - Upozorenje")
                        Err.Number = 0
                        Exit Sub
                    End If

                Else
                    ss = DataGridView1.Rows(broj).Cells(4).Value.Split(New Char() {"X"c})
                    c = ss(0)
                    d = ss(1)
                    If Not Err.Number = Nothing Then
                        MsgBox("Neispravno upisan podatak dimenzije okna!", , "ESScad - Upozorenje")
                        Err.Number = 0
                        Exit Sub
                    End If

                    DataGridView1.Rows(broj).Cells(4).Value = (c & "x" & d)


                End If
            End If
sljedeci_dio:
        Next

        '8. Sad dodajemo dimenziju komore.
        For broj = 0 To BROJ_OKNA_IDENT

            ' The cover-dimension column goes through the same checks, with its own warning text.
            If DataGridView1.Rows(broj).Cells(6).Value <> "" Then
                Err.Number = 0
                b_A = 0
                c_A = 0
                d_A = 0
                If InStr(1, DataGridView1.Rows(broj).Cells(6).Value, "x") = 0 Then
                    b_A = Integer.Parse(DataGridView1.Rows(broj).Cells(6).Value)
                    If Err.Number <> Nothing Then
                        Err.Number = 0
                        GoTo ss2_slova_x_A
                    End If

                Else
                    ss_A = DataGridView1.Rows(broj).Cells(6).Value.Split(New Char() {"x"c})
                    c_A = ss_A(0)
                    d_A = ss_A(1)
                    If Err.Number = Nothing Then
                        DataGridView1.Rows(broj).Cells(6).Value = (c_A & "x" & d_A)
                    Else
                        MsgBox("Neispravno upisan podatak dimenzije poklopca!", , "ESScad - Upozorenje")
                        Err.Number = 0
                        Exit Sub
                    End If

                End If
                GoTo sljedeci_dio_A
ss2_slova_x_A:
                If InStr(1, DataGridView1.Rows(broj).Cells(6).Value, "X") = 0 Then
                    b_A = Integer.Parse(DataGridView1.Rows(broj).Cells(6).Value)
                    If Not Err.Number = Nothing Then
                        MsgBox("Neispravno upisan podatak dimenzije poklopca!", , "ESScad - Upozorenje")
                        Err.Number = 0
                        Exit Sub
                    End If

                Else
                    ss_A = DataGridView1.Rows(broj).Cells(6).Value.Split(New Char() {"X"c})
                    c_A = ss_A(0)
                    d_A = ss_A(1)
                    If Not Err.Number = Nothing Then
                        MsgBox("Neispravno upisan podatak dimenzije poklopca!", , "ESScad - Upozorenje")
                        Err.Number = 0
                        Exit Sub
                    End If

                    DataGridView1.Rows(broj).Cells(6).Value = (c_A & "x" & d_A)
                End If
            End If

sljedeci_dio_A:
        Next


        '9. Sad ide dio s materijalom
        P_P = ""
        P_O = ""
        REL = ""
        ' Rows are matched to the shared lists by the code in cell 9. Every LISTA_SIFRA entry with
        ' that code is updated.
        For broj = 0 To BROJ_OKNA_IDENT
            For Counter_rez = 0 To LISTA_SIFRA.Count - 1
                If LISTA_SIFRA.Item(Counter_rez) = DataGridView1.Rows(broj).Cells(9).Value Then
                    ' A row with an empty material cell is skipped entirely, so its edited
                    ' dimensions are not saved either.
                    If Not DataGridView1.Rows(broj).Cells(5).Value = "" Then
                        P_P = DataGridView1.Rows(broj).Cells(5).Value
                        P_O = DataGridView1.Rows(broj).Cells(4).Value
                        REL = DataGridView1.Rows(broj).Cells(6).Value
                        LISTA_MATERIJAL.Item(Counter_rez) = P_P
                        LISTA_DIMENZIJA.Item(Counter_rez) = P_O
                        LISTA_DIMENZIJA_POKLOPCA.Item(Counter_rez) = REL
                        ' Passes the code, material, dimension and cover dimension, in that order,
                        ' after the shared lists were updated with the same values.
                        promjeni_podatke_ro_materijal(LISTA_SIFRA.Item(Counter_rez), P_P, P_O, REL)

                    End If

                End If
            Next
        Next

        ' TextBox1 holds the number of the channel shown, set by the load or by a tree selection.
        If TextBox1.Text <> "" Then
            torviria_1.TELVILIOCommands.ESSULT24(TextBox1.Text)
        End If

    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    ''' <summary>
    ''' Decides, from the newly selected cell, whether its whole column can be edited. Only columns
    ''' 4 and 5 can be, and only while the selected cell has text.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
        On Error Resume Next
        Dim RED As String
        Err.Number = 0
        If DataGridView1.SelectedCells.Count > 0 Then
            RED = DataGridView1.SelectedCells(0).Value.ToString()
            ' An empty cell, or one whose Value has no text and makes ToString fail (seen through
            ' Err), locks the column.
            If RED.Length < 1 Or Not Err.Number = 0 Then
                DataGridView1.Columns(DataGridView1.SelectedCells(0).ColumnIndex).ReadOnly = True
            Else
                ' Dimension (4) and material (5) are editable. Cover dimension and all other
                ' columns stay locked and can change only through Button3.
                If DataGridView1.SelectedCells(0).ColumnIndex() = 5 Or DataGridView1.SelectedCells(0).ColumnIndex() = 4 Then
                    DataGridView1.Columns(DataGridView1.SelectedCells(0).ColumnIndex).ReadOnly = False
                Else
                    DataGridView1.Columns(DataGridView1.SelectedCells(0).ColumnIndex).ReadOnly = True
                End If
            End If
        End If
    End Sub

End Class
