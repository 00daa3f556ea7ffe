' Two palette commands that edit a list of floors. The list lives in two places: the rows of
' mypalleteWD.ListView1, and eight semicolon-separated lists in the SolvoZa_INFO XData of every
' circle carrying that XData. Entry k of each list is taken to belong to ListView row k. WDCADCOM4
' moves the selected row down one place and swaps the same two list positions on every circle.
' WDCADCOM5 removes the selected row, renumbers the rest and drops that position from every list.
' Both change the ListView first, then rewrite the circles in one locked transaction, and put the
' row change back when Err holds an error afterwards.
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.Runtime
Imports System.Math, Gssoft.Gscad
Imports gs = Gssoft.Gscad.ApplicationServices.Application
Imports Gssoft.Gscad.EditorInput
Imports System.Security
Imports Gssoft.Gscad.Colors
Imports System.Runtime.InteropServices
Imports System.Management
Imports Newtonsoft.Json

Partial Module Module1_WD

    ''' <summary>
    ''' Moves the selected floor one row down. Row i and row i+1 exchange their name and height
    ''' texts. Then, on every marker circle, entries i and i+1 of all eight XData lists are
    ''' exchanged, so the lists keep matching the row order.
    ''' </summary>
    Public Sub WDCADCOM4()
        SetFocus(Core.Application.MainWindow.Handle)
        ' When the palette is hidden, nothing runs but the two SetFocus calls.
        If mypalleteWD.Visible = True Then
            ' From here on, a statement that raises an error is skipped and execution goes on with
            ' the next statement. Err keeps the error number, and both the selection check and the
            ' check after the transaction read it.
            On Error Resume Next
            PROVJERI_POSTAVKE()
            KREIRAJ_POTREBNE_LEJERE()
            Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
            Dim acCurDb As Database
            acCurDb = doc.Database
            Dim i As Integer
            ' Clearing Err here stops an error left by the two setup calls above from being taken
            ' as "no row selected".
            Err.Number = 0
            ' With no row selected, SelectedItems is empty and Item(0) raises. i then stays 0,
            ' Err.Number is non-zero, and the message below is shown before leaving.
            i = mypalleteWD.ListView1.SelectedItems.Item(0).Index
            If Err.Number <> 0 Then
                MsgBox("Označite etazu u izborniku prije pritiska na alat!", vbOKOnly, Naziv_aplikacije)
                Exit Sub
            End If
            ' The row must have a row below it. For example, with 4 rows, i = 0..2 is moved, while
            ' i = 3 (the last row) skips straight to the layer step.
            If mypalleteWD.ListView1.Items.Count > 1 And i < mypalleteWD.ListView1.Items.Count - 1 Then

                'zamjeni stavke 
                Dim naziv_ispod As String = mypalleteWD.ListView1.Items(i + 1).SubItems(1).Text
                ' The four texts are saved before any cell is overwritten. They supply the swap,
                ' and the error branch below uses them to restore both rows.
                Dim visina_ispod As String = mypalleteWD.ListView1.Items(i + 1).SubItems(2).Text
                Dim naziv_odabrane As String = mypalleteWD.ListView1.Items(i).SubItems(1).Text
                Dim visina_odabrane As String = mypalleteWD.ListView1.Items(i).SubItems(2).Text
                ' Only columns 1 (name) and 2 (height) are exchanged, so column 0 keeps each row's
                ' number. For example, rows "0|P|0.00" and "1|K1|3.00" become "0|K1|3.00" and
                ' "1|P|0.00".
                mypalleteWD.ListView1.Items(i + 1).SubItems(1).Text = naziv_odabrane
                mypalleteWD.ListView1.Items(i + 1).SubItems(2).Text = visina_odabrane
                mypalleteWD.ListView1.Items(i).SubItems(1).Text = naziv_ispod
                mypalleteWD.ListView1.Items(i).SubItems(2).Text = visina_ispod

                ' Selecting row i+1 makes the selection follow the moved floor, so pressing the
                ' tool again moves it down once more.
                mypalleteWD.ListView1.Focus()
                mypalleteWD.ListView1.Items(i + 1).Selected = True

                'Lock the document
                Using doclock As DocumentLock = doc.LockDocument()
                    ' Every circle is changed inside this single transaction, which is committed
                    ' only after the loop over all matching circles.
                    Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
                        Dim acBlkRefIdCol As ObjectIdCollection = New ObjectIdCollection()
                        Dim aTypes(1) As TypedValue
                        ' Every circle in the drawing that carries SolvoZa_INFO XData is treated as
                        ' a floor marker, and all of them get the same change.
                        aTypes.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                        aTypes.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_INFO"), 1)
                        ' SelectAll takes every entity in the drawing that matches this filter and
                        ' never prompts the user. The filter asks for circles that carry
                        ' SolvoZa_INFO XData.
                        Dim ss As SelectionFilter = New SelectionFilter(aTypes)
                        'Get the current document editor
                        Dim acDocEd As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor

                        'Ask the user to select entities
                        Dim acSSPrompt As PromptSelectionResult = acDocEd.SelectAll(ss)

                        'If the prompt status os OK, objects were selected
                        If acSSPrompt.Status = PromptStatus.OK Then
                            ' Reached only when at least one circle matched. Otherwise only the
                            ' Commit below runs, and the drawing is not changed.
                            Dim acSSet As SelectionSet = acSSPrompt.Value

                            ' The selected ids are copied into a collection, and each one is
                            ' opened through the same transaction.
                            acBlkRefIdCol = New ObjectIdCollection(acSSet.GetObjectIds())
                            For Each suid As ObjectId In acBlkRefIdCol
                                Dim acEnt As Entity

                                'uzmi XDATA

                                acEnt = acTrans.GetObject(suid, OpenMode.ForRead)
                                Dim brojac As Integer = 0
                                Dim info_xdata As ResultBuffer
                                ' Only the SolvoZa_INFO group is returned. Its first value is the
                                ' application name itself, which is why the position counter below
                                ' skips position 0.
                                info_xdata = acEnt.GetXDataForApplication("SolvoZa_INFO")

                                ' The filter already asks for SolvoZa_INFO, so this is only a guard.
                                ' Disposing the transaction without Commit discards changes
                                ' already made to earlier circles in this loop.
                                If info_xdata Is Nothing Then 'nije etaza
                                    acTrans.Dispose()
                                    Exit Sub
                                End If

                                ' Each string starts empty. A circle whose XData has fewer than
                                ' nine values therefore ends up with empty strings for the missing
                                ' lists.
                                Dim sNazivi As String = ""
                                Dim sVisine As String = ""
                                Dim sPt1_X As String = ""
                                Dim sPt1_Y As String = ""
                                Dim sPt2_X As String = ""
                                Dim sPt2_Y As String = ""
                                Dim sPt_X As String = ""
                                Dim sPt_Y As String = ""
                                ' Values are read by position: 1 names, 2 heights, then six
                                ' coordinate lists (3–8). Positions 9 and later are read past and
                                ' never kept.
                                For Each Xdata As TypedValue In info_xdata
                                    If brojac = 1 Then : sNazivi = Xdata.Value.ToString() : End If
                                    If brojac = 2 Then : sVisine = Xdata.Value.ToString() : End If
                                    If brojac = 3 Then : sPt1_X = Xdata.Value.ToString() : End If
                                    If brojac = 4 Then : sPt1_Y = Xdata.Value.ToString() : End If
                                    If brojac = 5 Then : sPt2_X = Xdata.Value.ToString() : End If
                                    If brojac = 6 Then : sPt2_Y = Xdata.Value.ToString() : End If
                                    If brojac = 7 Then : sPt_X = Xdata.Value.ToString() : End If
                                    If brojac = 8 Then : sPt_Y = Xdata.Value.ToString() : End If

                                    brojac = brojac + 1
                                Next

                                'provjeri jesu li točke ili zareze.. 
                                Dim sVar As Double = 0.6
                                ' A Double formatted with the current culture shows which decimal
                                ' separator is in use. 0.6 prints as "0.6" or "0,6", and Mid(…, 2,
                                ' 1) picks that second character.
                                If Mid(sVar.ToString, 2, 1) = "." Then
                                    ' With "." as separator, every comma becomes a dot, for
                                    ' example "3,5;6,1" → "3.5;6.1". The names list gets the same
                                    ' replacement, so a comma inside a floor name is changed too.
                                    sNazivi = sNazivi.Replace(",", ".")
                                    sVisine = sVisine.Replace(",", ".")
                                    sPt1_X = sPt1_X.Replace(",", ".")
                                    sPt1_Y = sPt1_Y.Replace(",", ".")
                                    sPt2_X = sPt2_X.Replace(",", ".")
                                    sPt2_Y = sPt2_Y.Replace(",", ".")
                                    sPt_X = sPt_X.Replace(",", ".")
                                    sPt_Y = sPt_Y.Replace(",", ".")
                                End If
                                ' With "," as separator, the reverse happens: "3.5;6.1" →
                                ' "3,5;6,1". The lists are written back in this converted form, so
                                ' the stored text follows the current culture.
                                If Mid(sVar.ToString, 2, 1) = "," Then
                                    sNazivi = sNazivi.Replace(".", ",")
                                    sVisine = sVisine.Replace(".", ",")
                                    sPt1_X = sPt1_X.Replace(".", ",")
                                    sPt1_Y = sPt1_Y.Replace(".", ",")
                                    sPt2_X = sPt2_X.Replace(".", ",")
                                    sPt2_Y = sPt2_Y.Replace(".", ",")
                                    sPt_X = sPt_X.Replace(".", ",")
                                    sPt_Y = sPt_Y.Replace(".", ",")
                                End If


                                Dim acCircle As DBObject
                                ' The same circle is opened again, this time for write. The XData
                                ' assignment at the end of the loop needs write access.
                                acCircle = acTrans.GetObject(acEnt.ObjectId, OpenMode.ForWrite)


                                Dim rgAppTbl As RegAppTable

                                ' The table is opened for read. It is upgraded to write only when
                                ' the name is missing, and the new record is added to the
                                ' transaction so that it is committed with the circles.
                                rgAppTbl = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                                If rgAppTbl.Has("SolvoZa_INFO") = False Then
                                    rgAppTbl.UpgradeOpen()
                                    Dim rgAppTblRcd As RegAppTableRecord
                                    rgAppTblRcd = New RegAppTableRecord()
                                    rgAppTblRcd.Name = "SolvoZa_INFO"
                                    rgAppTbl.Add(rgAppTblRcd)
                                    acTrans.AddNewlyCreatedDBObject(rgAppTblRcd, True)
                                End If

                                ' The list is split on ";" and entries i and i+1 are exchanged.
                                ' For example, "P;K1;K2" with i = 0 gives "K1;P;K2". The list
                                ' needs at least i+2 entries; a shorter one makes the indexing
                                ' raise an error, which sets Err.
                                Dim myarray1() As String = sNazivi.Split(";")

                                Dim temp1 As String = myarray1(i)
                                Dim temp2 As String = myarray1(i + 1)
                                myarray1(i + 1) = temp1
                                myarray1(i) = temp2
                                ' The loop rejoins the entries with ";". The first entry starts
                                ' the string and each later entry is appended after a separator.
                                For k = 0 To UBound(myarray1)
                                    If k = 0 Then
                                        sNazivi = myarray1(k)
                                    Else
                                        sNazivi = sNazivi & ";" & myarray1(k)
                                    End If
                                Next

                                ' The heights list gets the same swap at the same positions, so
                                ' each height stays paired with its name.
                                myarray1 = sVisine.Split(";")

                                temp1 = myarray1(i)
                                temp2 = myarray1(i + 1)
                                myarray1(i + 1) = temp1
                                myarray1(i) = temp2
                                For k = 0 To UBound(myarray1)
                                    If k = 0 Then
                                        sVisine = myarray1(k)
                                    Else
                                        sVisine = sVisine & ";" & myarray1(k)
                                    End If
                                Next

                                ' The six coordinate lists go through the identical
                                ' swap-and-rejoin. Every list has to be reordered, or an entry
                                ' would no longer belong to the row it describes.
                                myarray1 = sPt1_X.Split(";")

                                temp1 = myarray1(i)
                                temp2 = myarray1(i + 1)
                                myarray1(i + 1) = temp1
                                myarray1(i) = temp2
                                For k = 0 To UBound(myarray1)
                                    If k = 0 Then
                                        sPt1_X = myarray1(k)
                                    Else
                                        sPt1_X = sPt1_X & ";" & myarray1(k)
                                    End If
                                Next


                                ' Second coordinate list: the same exchange of entries i and i+1.
                                myarray1 = sPt1_Y.Split(";")

                                temp1 = myarray1(i)
                                temp2 = myarray1(i + 1)
                                myarray1(i + 1) = temp1
                                myarray1(i) = temp2
                                For k = 0 To UBound(myarray1)
                                    If k = 0 Then
                                        sPt1_Y = myarray1(k)
                                    Else
                                        sPt1_Y = sPt1_Y & ";" & myarray1(k)
                                    End If
                                Next
                                ' Third coordinate list: the same exchange, needing at least i+2
                                ' entries.
                                myarray1 = sPt2_X.Split(";")

                                temp1 = myarray1(i)
                                temp2 = myarray1(i + 1)
                                myarray1(i + 1) = temp1
                                myarray1(i) = temp2
                                For k = 0 To UBound(myarray1)
                                    If k = 0 Then
                                        sPt2_X = myarray1(k)
                                    Else
                                        sPt2_X = sPt2_X & ";" & myarray1(k)
                                    End If
                                Next
                                ' Fourth coordinate list: the same exchange.
                                myarray1 = sPt2_Y.Split(";")

                                temp1 = myarray1(i)
                                temp2 = myarray1(i + 1)
                                myarray1(i + 1) = temp1
                                myarray1(i) = temp2
                                For k = 0 To UBound(myarray1)
                                    If k = 0 Then
                                        sPt2_Y = myarray1(k)
                                    Else
                                        sPt2_Y = sPt2_Y & ";" & myarray1(k)
                                    End If
                                Next
                                ' Fifth coordinate list: the same exchange.
                                myarray1 = sPt_X.Split(";")

                                temp1 = myarray1(i)
                                temp2 = myarray1(i + 1)
                                myarray1(i + 1) = temp1
                                myarray1(i) = temp2
                                For k = 0 To UBound(myarray1)
                                    If k = 0 Then
                                        sPt_X = myarray1(k)
                                    Else
                                        sPt_X = sPt_X & ";" & myarray1(k)
                                    End If
                                Next
                                ' Sixth and last list. After this, all eight lists are in the new
                                ' row order.
                                myarray1 = sPt_Y.Split(";")

                                temp1 = myarray1(i)
                                temp2 = myarray1(i + 1)
                                myarray1(i + 1) = temp1
                                myarray1(i) = temp2
                                For k = 0 To UBound(myarray1)
                                    If k = 0 Then
                                        sPt_Y = myarray1(k)
                                    Else
                                        sPt_Y = sPt_Y & ";" & myarray1(k)
                                    End If
                                Next


                                ' All SolvoZa_INFO XData on the circle is replaced. The layout is
                                ' the application name, then the eight lists, then entries 9 to
                                ' 15, which are always written as "0" whatever they held before.
                                Dim acxDataTypedArray(15) As TypedValue

                                ' Position 0 must hold the application name. When the buffer is
                                ' assigned, the name tells the drawing which application's XData
                                ' to replace.
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_INFO"), 0)
                                ' The rebuilt lists go back as plain strings, in the same
                                ' positions they were read from.
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, sNazivi), 1)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, sVisine), 2)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, sPt1_X), 3)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, sPt1_Y), 4)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, sPt2_X), 5)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, sPt2_Y), 6)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, sPt_X), 7)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, sPt_Y), 8)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 9)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 10)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 11)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 12)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 13)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 14)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 15)
                                Dim rbb As ResultBuffer = New ResultBuffer(acxDataTypedArray)
                                ' Assigning XData here writes this circle's new values into the
                                ' open transaction. They are kept only if the transaction commits.
                                acCircle.XData = rbb

                            Next

                        End If
                        ' The single commit covers every circle processed in the loop, together
                        ' with any new application registration.
                        acTrans.Commit()
                        acTrans.Dispose()
                    End Using
                End Using
                ' A statement that throws inside the Using blocks leaves them without a commit, so
                ' nothing is written; the rows are then swapped back.
                If Err.Number <> 0 Then
                    MsgBox("Promjena nije upisana u crtež: " & Err.Description, vbOKOnly, Naziv_aplikacije)
                    ' The texts saved before the swap are written back to their original rows.
                    mypalleteWD.ListView1.Items(i + 1).SubItems(1).Text = naziv_ispod
                    mypalleteWD.ListView1.Items(i + 1).SubItems(2).Text = visina_ispod
                    mypalleteWD.ListView1.Items(i).SubItems(1).Text = naziv_odabrane
                    mypalleteWD.ListView1.Items(i).SubItems(2).Text = visina_odabrane
                    ' The selection moves back to the row that was selected when the command
                    ' started.
                    mypalleteWD.ListView1.Items(i + 1).Selected = False
                    mypalleteWD.ListView1.Items(i).Selected = True
                End If

            End If


            ' This runs whenever the palette is visible and a row was selected, including when the
            ' selected row was the last one and nothing was moved.
            If INT_GASI_LEJERE = 1 Then
                gasi_lejere()

            End If
        End If

        ' Focus goes back to the main window at the end as well. The Exit Sub paths above leave
        ' before reaching this call.
        SetFocus(Core.Application.MainWindow.Handle)
    End Sub

    ''' <summary>
    ''' Deletes the selected floor. The row is removed from the ListView and the remaining rows are
    ''' renumbered. Then entry i is removed from all eight XData lists on every marker circle, so
    ''' that list positions keep matching the new row indices.
    ''' </summary>
    Public Sub WDCADCOM5()
        SetFocus(Core.Application.MainWindow.Handle)
        If mypalleteWD.Visible = True Then
            On Error Resume Next
            PROVJERI_POSTAVKE()
            KREIRAJ_POTREBNE_LEJERE()
            Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
            Dim acCurDb As Database = doc.Database
            Dim i As Integer
            Err.Number = 0
            ' This is the same no-selection check as in WDCADCOM4. Err was cleared just before, so
            ' only a failure to read the selected index shows the message.
            i = mypalleteWD.ListView1.SelectedItems.Item(0).Index
            If Err.Number <> 0 Then
                MsgBox("Označite etazu u izborniku prije pritiska na alat!", vbOKOnly, Naziv_aplikacije)
                Exit Sub
            End If
            ' At least two rows must exist, so the last remaining floor cannot be deleted. Unlike
            ' moving down, any row position may be removed.
            If mypalleteWD.ListView1.Items.Count > 1 Then
                'obrisi stavku stavke

                Dim uklonjenaStavka As System.Windows.Forms.ListViewItem = mypalleteWD.ListView1.Items(i)
                mypalleteWD.ListView1.Items.RemoveAt(i)

                ' Column 0 is rewritten as 0..n-1. For example, deleting row 1 of "0,1,2,3" leaves
                ' rows numbered "0,1,2". Row numbers then match the list positions in the XData
                ' again.
                For j As Integer = 0 To mypalleteWD.ListView1.Items.Count - 1

                    mypalleteWD.ListView1.Items.Item(j).SubItems(0).Text = j.ToString
                Next
                mypalleteWD.ListView1.Focus()
                ' After removal, i equals Count only when the last row was deleted. The new last
                ' row, i-1, is selected then. Otherwise the row that moved up into position i is
                ' selected. For example, with 4 rows, deleting i = 3 selects 2, and deleting i = 1
                ' selects the former row 2.
                If i = mypalleteWD.ListView1.Items.Count Then
                    mypalleteWD.ListView1.Items(i - 1).Selected = True
                Else
                    mypalleteWD.ListView1.Items(i).Selected = True

                End If

                'Lock the document
                Using doclock As DocumentLock = doc.LockDocument()
                    ' As in WDCADCOM4, all circles are rewritten inside one transaction that is
                    ' committed after the loop.
                    Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
                        Dim acBlkRefIdCol As ObjectIdCollection = New ObjectIdCollection()
                        Dim aTypes(1) As TypedValue
                        aTypes.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                        aTypes.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_INFO"), 1)
                        Dim ss As SelectionFilter = New SelectionFilter(aTypes)
                        'Get the current document editor
                        Dim acDocEd As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor

                        'Ask the user to select entities
                        Dim acSSPrompt As PromptSelectionResult = acDocEd.SelectAll(ss)

                        'If the prompt status os OK, objects were selected
                        If acSSPrompt.Status = PromptStatus.OK Then
                            Dim acSSet As SelectionSet = acSSPrompt.Value

                            acBlkRefIdCol = New ObjectIdCollection(acSSet.GetObjectIds())
                            For Each suid As ObjectId In acBlkRefIdCol
                                Dim acEnt As Entity

                                'uzmi XDATA

                                acEnt = acTrans.GetObject(suid, OpenMode.ForRead)
                                ' brojac counts the position of each XData entry, as it does in
                                ' WDCADCOM4.
                                Dim brojac As Integer = 0
                                Dim info_xdata As ResultBuffer
                                ' Only the SolvoZa_INFO group is read. Its position 0 holds the
                                ' application name, which the counter passes over.
                                info_xdata = acEnt.GetXDataForApplication("SolvoZa_INFO")

                                If info_xdata Is Nothing Then 'nije etaza
                                    acTrans.Dispose()
                                    Exit Sub
                                End If

                                Dim sNazivi As String = ""
                                Dim sVisine As String = ""
                                Dim sPt1_X As String = ""
                                Dim sPt1_Y As String = ""
                                Dim sPt2_X As String = ""
                                Dim sPt2_Y As String = ""
                                Dim sPt_X As String = ""
                                Dim sPt_Y As String = ""
                                ' The values are read by position into the eight list strings, in
                                ' the same layout WDCADCOM4 uses.
                                For Each Xdata As TypedValue In info_xdata
                                    If brojac = 1 Then : sNazivi = Xdata.Value.ToString() : End If
                                    If brojac = 2 Then : sVisine = Xdata.Value.ToString() : End If
                                    If brojac = 3 Then : sPt1_X = Xdata.Value.ToString() : End If
                                    If brojac = 4 Then : sPt1_Y = Xdata.Value.ToString() : End If
                                    If brojac = 5 Then : sPt2_X = Xdata.Value.ToString() : End If
                                    If brojac = 6 Then : sPt2_Y = Xdata.Value.ToString() : End If
                                    If brojac = 7 Then : sPt_X = Xdata.Value.ToString() : End If
                                    If brojac = 8 Then : sPt_Y = Xdata.Value.ToString() : End If
                                    brojac = brojac + 1
                                Next

                                'provjeri jesu li točke ili zareze.. 
                                Dim sVar As Double = 0.6
                                ' This is the same culture-dependent decimal-separator conversion,
                                ' applied to all eight lists including the names.
                                If Mid(sVar.ToString, 2, 1) = "." Then
                                    sNazivi = sNazivi.Replace(",", ".")
                                    sVisine = sVisine.Replace(",", ".")
                                    sPt1_X = sPt1_X.Replace(",", ".")
                                    sPt1_Y = sPt1_Y.Replace(",", ".")
                                    sPt2_X = sPt2_X.Replace(",", ".")
                                    sPt2_Y = sPt2_Y.Replace(",", ".")
                                    sPt_X = sPt_X.Replace(",", ".")
                                    sPt_Y = sPt_Y.Replace(",", ".")

                                End If
                                If Mid(sVar.ToString, 2, 1) = "," Then
                                    sNazivi = sNazivi.Replace(".", ",")
                                    sVisine = sVisine.Replace(".", ",")
                                    sPt1_X = sPt1_X.Replace(".", ",")
                                    sPt1_Y = sPt1_Y.Replace(".", ",")
                                    sPt2_X = sPt2_X.Replace(".", ",")
                                    sPt2_Y = sPt2_Y.Replace(".", ",")
                                    sPt_X = sPt_X.Replace(".", ",")
                                    sPt_Y = sPt_Y.Replace(".", ",")
                                End If


                                Dim acCircle As DBObject
                                ' The circle is reopened for write so that its XData can be
                                ' replaced.
                                acCircle = acTrans.GetObject(acEnt.ObjectId, OpenMode.ForWrite)


                                Dim rgAppTbl As RegAppTable

                                ' SolvoZa_INFO must be registered before XData under it is assigned.
                                ' The record is added only once, for the first circle.
                                rgAppTbl = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                                If rgAppTbl.Has("SolvoZa_INFO") = False Then
                                    rgAppTbl.UpgradeOpen()
                                    Dim rgAppTblRcd As RegAppTableRecord
                                    rgAppTblRcd = New RegAppTableRecord()
                                    rgAppTblRcd.Name = "SolvoZa_INFO"
                                    rgAppTbl.Add(rgAppTblRcd)
                                    acTrans.AddNewlyCreatedDBObject(rgAppTblRcd, True)
                                End If


                                '======oprez
                                Dim myarray1() As String = sNazivi.Split(";")
                                ' Entry i is dropped by copying every other entry. br counts the
                                ' copied entries, so the first kept entry starts the string and
                                ' later ones are appended after ";". For example, "P;K1;K2" with i
                                ' = 1 gives "P;K2".
                                Dim br As Integer = 0
                                br = 0
                                ' If the list has fewer than i+1 entries, k never equals i and the
                                ' list is rejoined unchanged.
                                For k = 0 To UBound(myarray1)
                                    If Not k = i Then
                                        If br = 0 Then
                                            sNazivi = myarray1(k)
                                        Else
                                            sNazivi = sNazivi & ";" & myarray1(k)
                                        End If
                                        br = br + 1
                                    End If
                                Next

                                ' The heights list loses the same position, so names and heights
                                ' stay paired.
                                myarray1 = sVisine.Split(";")
                                br = 0
                                For k = 0 To UBound(myarray1)
                                    If Not k = i Then
                                        If br = 0 Then
                                            sVisine = myarray1(k)
                                        Else
                                            sVisine = sVisine & ";" & myarray1(k)
                                        End If
                                        br = br + 1
                                    End If
                                Next

                                ' The coordinate lists lose the same entry i, keeping each one
                                ' aligned with the renumbered rows.
                                myarray1 = sPt1_X.Split(";")
                                br = 0
                                For k = 0 To UBound(myarray1)
                                    If Not k = i Then
                                        If br = 0 Then
                                            sPt1_X = myarray1(k)
                                        Else
                                            sPt1_X = sPt1_X & ";" & myarray1(k)
                                        End If
                                        br = br + 1
                                    End If
                                Next

                                ' Second coordinate list: entry i is removed the same way.
                                myarray1 = sPt1_Y.Split(";")
                                br = 0
                                For k = 0 To UBound(myarray1)
                                    If Not k = i Then
                                        If br = 0 Then
                                            sPt1_Y = myarray1(k)
                                        Else
                                            sPt1_Y = sPt1_Y & ";" & myarray1(k)
                                        End If
                                        br = br + 1
                                    End If
                                Next
                                ' Third coordinate list: entry i is removed the same way.
                                myarray1 = sPt2_X.Split(";")
                                br = 0
                                For k = 0 To UBound(myarray1)
                                    If Not k = i Then
                                        If br = 0 Then
                                            sPt2_X = myarray1(k)
                                        Else
                                            sPt2_X = sPt2_X & ";" & myarray1(k)
                                        End If
                                        br = br + 1
                                    End If
                                Next
                                ' Fourth coordinate list: entry i is removed the same way.
                                myarray1 = sPt2_Y.Split(";")
                                br = 0
                                For k = 0 To UBound(myarray1)
                                    If Not k = i Then
                                        If br = 0 Then
                                            sPt2_Y = myarray1(k)
                                        Else
                                            sPt2_Y = sPt2_Y & ";" & myarray1(k)
                                        End If
                                        br = br + 1
                                    End If
                                Next
                                ' Fifth coordinate list: entry i is removed the same way.
                                myarray1 = sPt_X.Split(";")
                                br = 0
                                For k = 0 To UBound(myarray1)
                                    If Not k = i Then
                                        If br = 0 Then
                                            sPt_X = myarray1(k)
                                        Else
                                            sPt_X = sPt_X & ";" & myarray1(k)
                                        End If
                                        br = br + 1
                                    End If
                                Next
                                ' Sixth and last list. After this step, every list has one entry
                                ' fewer whenever it had more than i entries.
                                myarray1 = sPt_Y.Split(";")
                                br = 0
                                For k = 0 To UBound(myarray1)
                                    If Not k = i Then
                                        If br = 0 Then
                                            sPt_Y = myarray1(k)
                                        Else
                                            sPt_Y = sPt_Y & ";" & myarray1(k)
                                        End If
                                        br = br + 1
                                    End If
                                Next
                                ' The XData is rebuilt with the same sixteen-value layout as in
                                ' WDCADCOM4: the application name, the eight lists, and "0" in
                                ' positions 9–15.
                                Dim acxDataTypedArray(15) As TypedValue

                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_INFO"), 0)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, sNazivi), 1)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, sVisine), 2)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, sPt1_X), 3)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, sPt1_Y), 4)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, sPt2_X), 5)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, sPt2_Y), 6)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, sPt_X), 7)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, sPt_Y), 8)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 9)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 10)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 11)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 12)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 13)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 14)
                                acxDataTypedArray.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 15)
                                Dim rbb As ResultBuffer = New ResultBuffer(acxDataTypedArray)
                                ' Assigning the buffer replaces this circle's SolvoZa_INFO values
                                ' inside the open transaction.
                                acCircle.XData = rbb

                            Next

                        End If
                        ' A single commit stores the shortened lists for every circle processed in
                        ' the loop.
                        acTrans.Commit()
                        acTrans.Dispose()
                    End Using
                End Using
                ' As in WDCADCOM4: a failed update writes nothing, and the row is put back.
                If Err.Number <> 0 Then
                    MsgBox("Promjena nije upisana u crtež: " & Err.Description, vbOKOnly, Naziv_aplikacije)
                    ' The saved item goes back at its old index, and column 0 is renumbered again.
                    ' This restores the numbering it had before the deletion.
                    mypalleteWD.ListView1.Items.Insert(i, uklonjenaStavka)
                    For j As Integer = 0 To mypalleteWD.ListView1.Items.Count - 1
                        mypalleteWD.ListView1.Items.Item(j).SubItems(0).Text = j.ToString
                    Next
                    ' The restored row is selected, so the user sees the same selection as before
                    ' the command.
                    uklonjenaStavka.Selected = True
                End If

            End If
            ' As in WDCADCOM4, this runs whenever the palette is visible and a row was selected.
            If INT_GASI_LEJERE = 1 Then
                gasi_lejere()

            End If
        End If
        ' Focus returns to the main window. The early Exit Sub paths skip this call.
        SetFocus(Core.Application.MainWindow.Handle)
    End Sub


End Module
