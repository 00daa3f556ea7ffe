' Two palette commands act on the row selected in the palette's ListView. Each row holds a name in
' sub-item 1 and a numeric value in sub-item 2, and each circle carrying SolvoZa_INFO XData stores
' eight semicolon-separated lists with one field per row position. WDCADCOM2 copies the selected
' row and the matching field of those lists into frm_nivo and shows the form modeless, keeping the
' row index in ind_public. WDCADCOM3 swaps the selected row with the one above it and makes the
' same swap in every circle's lists, writing them back in one transaction. Both methods run under
' On Error Resume Next and detect failures only through Err.Number checks. Both can end by calling
' gasi_lejere and returning focus to the main window.
Imports System.Drawing.Imaging
Imports System.Runtime.CompilerServices
Imports System.Reflection
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Colors
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json
Imports System.Globalization.CultureInfo
Imports Microsoft.Win32
Imports GcadApp = Gssoft.Gscad.ApplicationServices.Core.Application


Partial Module Module1_WD

    ''' <summary>
    ''' Reset to 0 by WDCADCOM2 each time the form is prepared; nothing in this file reads it.
    ''' </summary>
    Public Novi_nivo_int As Integer

    ''' <summary>
    ''' Set by WDCADCOM2 to the selected row index. The form is shown modeless and the method
    ''' returns at once, so this module field is where that index outlives the call.
    ''' </summary>
    Public ind_public As Integer
    ''' <summary>
    ''' Must already hold a form instance, because WDCADCOM2 fills and shows it but does not create
    ''' it.
    ''' </summary>
    Public frm_nivo As Form1_Nivo

    ''' <summary>
    ''' Prepares frm_nivo for the selected row and shows it. The drawing is not changed, since the
    ''' transaction is only read from and is disposed without Commit.
    ''' </summary>
    Public Sub WDCADCOM2()
        SetFocus(GcadApp.MainWindow.Handle)
            ' While the palette is hidden, only the SetFocus above runs.
            If mypalleteWD.Visible = True Then
                ' From here on, a runtime error resumes at the next statement. A failed assignment
                ' is simply skipped, so errors are noticed only where Err.Number is tested.
                On Error Resume Next
                PROVJERI_POSTAVKE()
                KREIRAJ_POTREBNE_LEJERE()
                ' Clears any error raised by the two setup calls, so the test below reacts only to
                ' the selection lookup.
                Err.Number = 0
                ' With no row selected, SelectedItems(0) throws, the assignment is skipped, and
                ' Err.Number becomes non-zero.
                Dim trenutna_etaza As Integer = mypalleteWD.ListView1.SelectedItems(0).Index 'oznacena etaza
                If Err.Number <> 0 Then
                MsgBox("Označite etazu u izborniku prije pritiska na alat!", , Naziv_aplikacije)
                Exit Sub
                End If
                ' This tests the selected row's name. Only Nivo0 itself is refused.
                If mypalleteWD.ListView1.Items(trenutna_etaza).SubItems(1).Text = "Nivo0" Then
                MsgBox("Nije moguće mijenjati Nivo0, potrebno je dodati vlastitu etažu!", , Naziv_aplikacije)
                Exit Sub
                End If
                ind_public = trenutna_etaza

                Novi_nivo_int = 0

                ' All ten boxes are emptied first so text from an earlier use of the form does not
                ' remain when a lookup below fails or no circle is found.
                frm_nivo.TextBox1.Text = ""
                frm_nivo.TextBox2.Text = ""
                frm_nivo.TextBox3.Text = ""
                frm_nivo.TextBox4.Text = ""
                frm_nivo.TextBox5.Text = ""
                frm_nivo.TextBox6.Text = ""
                frm_nivo.TextBox7.Text = ""
                frm_nivo.TextBox8.Text = ""
                frm_nivo.TextBox9.Text = ""
                frm_nivo.TextBox10.Text = ""

                frm_nivo.TextBox1.Text = mypalleteWD.ListView1.Items(trenutna_etaza).SubItems(1).Text
                Dim proba11 As String = mypalleteWD.ListView1.Items(trenutna_etaza).SubItems(2).Text
                ' Formatted in the current culture, 0.6 becomes "0.6" or "0,6", so its second
                ' character is the current decimal separator, and the row value is rewritten to
                ' use it. For example, "2.80" becomes "2,80" under a comma culture.
                Dim mt As Double = 0.6
        If Mid$(mt.ToString, 2, 1) = "." Then
            proba11 = proba11.Replace(",", ".")
        End If
        If Mid$(mt.ToString, 2, 1) = "," Then
            proba11 = proba11.Replace(".", ",")
        End If
        ' The string is converted implicitly to Decimal in the current culture. If it cannot be
        ' converted or lies outside the control's range, the error is resumed and the control
        ' keeps its previous value.
        frm_nivo.NumericUpDown1.Value = proba11

        Dim myDocument As Document = GcadApp.DocumentManager.MdiActiveDocument
        Dim currentDatabase As Database = myDocument.Database
        Using myDocument.LockDocument
            Using myTransaction As Transaction = currentDatabase.TransactionManager.StartTransaction
                'Add a collection to put the found objects from the selectAll
                Dim mySymbolObjectIds As New ObjectIdCollection
                ' Matches circles whose XData is registered under SolvoZa_INFO. SelectAll searches
                ' the whole drawing without prompting the user.
                Dim MyTypes(1) As TypedValue
                MyTypes.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                MyTypes.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_INFO"), 1)
                Dim mySelectionFilter As New SelectionFilter(MyTypes)
                Dim Inputpts As Editor = GcadApp.DocumentManager.MdiActiveDocument.Editor
                Dim Promptpts As PromptSelectionResult = Inputpts.SelectAll(mySelectionFilter)
                ' When no such circle exists, boxes 2 to 10 stay empty and the form is still
                ' shown.
                If Promptpts.Status = PromptStatus.OK Then
                    Dim selSet As SelectionSet = Promptpts.Value
                    mySymbolObjectIds = New ObjectIdCollection(selSet.GetObjectIds())
                    ' Every matching circle writes into the same text boxes. Each box therefore
                    ' ends up with the value from the last circle processed that has a field at
                    ' this index.
                    For Each myEnt In mySymbolObjectIds
                        Dim sourceObj As Entity = DirectCast(myTransaction.GetObject(myEnt, OpenMode.ForRead), Entity)
                        Dim k1 As Integer = 0
                        Dim xdata As ResultBuffer = sourceObj.GetXDataForApplication("SolvoZa_INFO")   'dohvati XDATA
                        ' The selection filter already requires SolvoZa_INFO, so a Nothing here ends
                        ' the whole command before the dialog is shown.
                        If xdata Is Nothing Then   'ako ne postoji aplikacijski zapis u entitetu
                            myTransaction.Dispose()
                            Exit Sub
                        End If

                        Dim str1 As String = ""
                        Dim str2 As String = ""
                        Dim str3 As String = ""
                        Dim str4 As String = ""
                        Dim str5 As String = ""
                        Dim str6 As String = ""
                        Dim str7 As String = ""
                        Dim str8 As String = ""

                        ' Entry 0 of the buffer is the application name, so entries 1 to 8 go to
                        ' str1 to str8 and later entries are ignored. Each "Else :" closes a
                        ' one-line If, so every test runs on its own.
                        For Each tv As TypedValue In xdata
                            If k1 = 1 Then str1 = tv.Value.ToString Else :
                            If k1 = 2 Then str2 = tv.Value.ToString Else :
                            If k1 = 3 Then str3 = tv.Value.ToString Else :
                            If k1 = 4 Then str4 = tv.Value.ToString Else :
                            If k1 = 5 Then str5 = tv.Value.ToString Else :
                            If k1 = 6 Then str6 = tv.Value.ToString Else :
                            If k1 = 7 Then str7 = tv.Value.ToString Else :
                            If k1 = 8 Then str8 = tv.Value.ToString
                            k1 += 1
                        Next

                        ' Applies the same separator rewrite as for the row value to all eight
                        ' lists. Only dots and commas are exchanged, so the ";" field separators
                        ' are untouched.
                        Dim mt1 As Double = 0.6
                        If Mid$(mt1.ToString, 2, 1) = "." Then
                            str1 = str1.Replace(",", ".")
                            str2 = str2.Replace(",", ".")
                            str3 = str3.Replace(",", ".")
                            str4 = str4.Replace(",", ".")
                            str5 = str5.Replace(",", ".")
                            str6 = str6.Replace(",", ".")
                            str7 = str7.Replace(",", ".")
                            str8 = str8.Replace(",", ".")
                        End If
                        If Mid$(mt1.ToString, 2, 1) = "," Then
                            str1 = str1.Replace(".", ",")
                            str2 = str2.Replace(".", ",")
                            str3 = str3.Replace(".", ",")
                            str4 = str4.Replace(".", ",")
                            str5 = str5.Replace(".", ",")
                            str6 = str6.Replace(".", ",")
                            str7 = str7.Replace(".", ",")
                            str8 = str8.Replace(".", ",")
                        End If

                        Dim ProbSTR() As String

                        ' The splits of str1 and str2 are overwritten at once, so only lists 3 to
                        ' 8 reach the form, each giving the field at the selected row index. An
                        ' index past the end of a list throws, the assignment is skipped, and that
                        ' box keeps its earlier text.
                        ProbSTR = str1.Split(";")
                        ProbSTR = str2.Split(";")
                        ProbSTR = str3.Split(";")
                        frm_nivo.TextBox2.Text = ProbSTR(trenutna_etaza)

                        ProbSTR = str4.Split(";")
                        frm_nivo.TextBox3.Text = ProbSTR(trenutna_etaza)

                        ' Boxes 4, 7 and 10 get the fixed text "0" and are not read from XData.
                        frm_nivo.TextBox4.Text = "0"

                        ProbSTR = str5.Split(";")
                        frm_nivo.TextBox5.Text = ProbSTR(trenutna_etaza)

                        ProbSTR = str6.Split(";")
                        frm_nivo.TextBox6.Text = ProbSTR(trenutna_etaza)

                        frm_nivo.TextBox7.Text = "0"

                        ProbSTR = str7.Split(";")
                        frm_nivo.TextBox8.Text = ProbSTR(trenutna_etaza)

                        ProbSTR = str8.Split(";")
                        frm_nivo.TextBox9.Text = ProbSTR(trenutna_etaza)

                        frm_nivo.TextBox10.Text = "0"
                    Next
                End If
                myTransaction.Dispose()
            End Using
        End Using

        ' The form is modeless, so execution continues at once while it stays open beside the
        ' drawing.
        Gssoft.Gscad.ApplicationServices.Application.ShowModelessDialog(frm_nivo)
        ' gasi_lejere runs only when the module setting INT_GASI_LEJERE equals 1.
        If INT_GASI_LEJERE = 1 Then
            gasi_lejere()
        End If

        SetFocus(GcadApp.MainWindow.Handle)

        End If

    End Sub
    ''' <summary>
    ''' Moves the selected row up one place and applies the same swap to the per-row lists of every
    ''' SolvoZa_INFO circle. The new lists are written back with a single Commit.
    ''' </summary>
    Public Sub WDCADCOM3()
        SetFocus(GcadApp.MainWindow.Handle)
            If mypalleteWD.Visible = True Then
            On Error Resume Next
            PROVJERI_POSTAVKE()
            KREIRAJ_POTREBNE_LEJERE()
            Dim myDocument As Document = GcadApp.DocumentManager.MdiActiveDocument
            Dim currentDatabase As Database = myDocument.Database
            ' Cleared only here. An error from any later statement, including those inside the
            ' circle loop, is still set when the check after the Using blocks runs, and it
            ' triggers the restore there.
            Err.Number = 0
            Dim trenutna_etaza As Integer = mypalleteWD.ListView1.SelectedItems(0).Index 'oznacena etaza
            If Err.Number <> 0 Then
                MsgBox("Označite etazu u izborniku prije pritiska na alat!", , Naziv_aplikacije)
                Exit Sub
            End If
            ' The top row (index 0) and a one-row list are left unchanged because there is no row
            ' above to swap with. Inside this block trenutna_etaza is at least 1, so
            ' trenutna_etaza - 1 is a valid index.
            If mypalleteWD.ListView1.Items.Count > 1 And trenutna_etaza > 0 Then
                ' Both rows' name and value texts are captured before anything changes. These four
                ' strings are also what the restore below writes back.
                Dim STRING_NOV As String = mypalleteWD.ListView1.Items(trenutna_etaza - 1).SubItems(1).Text
                Dim STRING2_NOV As String = mypalleteWD.ListView1.Items(trenutna_etaza - 1).SubItems(2).Text

                Dim STRING_NOV1 As String = mypalleteWD.ListView1.Items(trenutna_etaza).SubItems(1).Text
                Dim STRING2_NOV1 As String = mypalleteWD.ListView1.Items(trenutna_etaza).SubItems(2).Text

                mypalleteWD.ListView1.Items(trenutna_etaza - 1).SubItems(1).Text = STRING_NOV1
                mypalleteWD.ListView1.Items(trenutna_etaza - 1).SubItems(2).Text = STRING2_NOV1
                mypalleteWD.ListView1.Items(trenutna_etaza).SubItems(1).Text = STRING_NOV
                mypalleteWD.ListView1.Items(trenutna_etaza).SubItems(2).Text = STRING2_NOV

                mypalleteWD.ListView1.Focus()
                ' Selecting the row above keeps the moved entry selected at its new position, so a
                ' repeated call keeps moving the same entry upward.
                mypalleteWD.ListView1.Items(trenutna_etaza - 1).Selected = True

                ' The list is already swapped at this point. A statement that throws inside the
                ' Using blocks below leaves them without a commit, so nothing is written; the rows
                ' are then swapped back.
                Using myDocument.LockDocument
                    Using myTransaction As Transaction = currentDatabase.TransactionManager.StartTransaction
                        'Add a collection to put the found objects from the selectAll
                        Dim mySymbolObjectIds As New ObjectIdCollection
                        Dim MyTypes(1) As TypedValue
                        MyTypes.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                        MyTypes.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_INFO"), 1)
                        Dim mySelectionFilter As New SelectionFilter(MyTypes)
                        Dim Inputpts As Editor = GcadApp.DocumentManager.MdiActiveDocument.Editor
                        Dim Promptpts As PromptSelectionResult = Inputpts.SelectAll(mySelectionFilter)
                        If Promptpts.Status = PromptStatus.OK Then
                            Dim selSet As SelectionSet = Promptpts.Value
                            mySymbolObjectIds = New ObjectIdCollection(selSet.GetObjectIds())
                            For Each myEnt In mySymbolObjectIds
                                Dim sourceObj As Entity = DirectCast(myTransaction.GetObject(myEnt, OpenMode.ForRead), Entity)
                                Dim k1 As Integer = 0
                                Dim xdata As ResultBuffer = sourceObj.GetXDataForApplication("SolvoZa_INFO")   'dohvati XDATA
                                ' When a matched circle lacks the record, the method returns here
                                ' without Commit. XData changes to circles already handled are
                                ' discarded, the palette rows stay swapped, and gasi_lejere and
                                ' the final SetFocus are skipped.
                                If xdata Is Nothing Then   'ako ne postoji aplikacijski zapis u entitetu
                                    myTransaction.Dispose()
                                    Exit Sub
                                End If

                                Dim str1 As String = ""
                                Dim str2 As String = ""
                                Dim str3 As String = ""
                                Dim str4 As String = ""
                                Dim str5 As String = ""
                                Dim str6 As String = ""
                                Dim str7 As String = ""
                                Dim str8 As String = ""

                                ' Same extraction as in WDCADCOM2: entries 1 to 8 go to str1 to
                                ' str8.
                                For Each tv As TypedValue In xdata
                                    If k1 = 1 Then str1 = tv.Value.ToString Else :
                                        If k1 = 2 Then str2 = tv.Value.ToString Else :
                                            If k1 = 3 Then str3 = tv.Value.ToString Else :
                                                If k1 = 4 Then str4 = tv.Value.ToString Else :
                                                    If k1 = 5 Then str5 = tv.Value.ToString Else :
                                                        If k1 = 6 Then str6 = tv.Value.ToString Else :
                                                            If k1 = 7 Then str7 = tv.Value.ToString Else :
                                                                If k1 = 8 Then str8 = tv.Value.ToString
                                    k1 += 1
                                Next

                                ' The lists written back below use the current culture's decimal
                                ' separator, so this rewrite is stored in the drawing and is not
                                ' only used for display.
                                Dim mt1 As Double = 0.6
                                If Mid$(mt1.ToString, 2, 1) = "." Then
                                    str1 = str1.Replace(",", ".")
                                    str2 = str2.Replace(",", ".")
                                    str3 = str3.Replace(",", ".")
                                    str4 = str4.Replace(",", ".")
                                    str5 = str5.Replace(",", ".")
                                    str6 = str6.Replace(",", ".")
                                    str7 = str7.Replace(",", ".")
                                    str8 = str8.Replace(",", ".")
                                End If
                                If Mid$(mt1.ToString, 2, 1) = "," Then
                                    str1 = str1.Replace(".", ",")
                                    str2 = str2.Replace(".", ",")
                                    str3 = str3.Replace(".", ",")
                                    str4 = str4.Replace(".", ",")
                                    str5 = str5.Replace(".", ",")
                                    str6 = str6.Replace(".", ",")
                                    str7 = str7.Replace(".", ",")
                                    str8 = str8.Replace(".", ",")
                                End If

                                Dim item As DBObject
                                ' Reopens the same entity for write through the transaction so its
                                ' XData can be replaced.
                                item = myTransaction.GetObject(sourceObj.ObjectId, OpenMode.ForWrite)

                                Dim rat As RegAppTable
                                ' The application name must be in the RegApp table before XData
                                ' under that name is assigned. Once the first circle adds it, Has
                                ' returns True for all later circles.
                                rat = myTransaction.GetObject(currentDatabase.RegAppTableId, OpenMode.ForRead)
                                'Flag to indicate if we need to add a regapp record
                                If Not rat.Has("SolvoZa_INFO") Then
                                    ' and if so, if we need to upgrade the open state
                                    rat.UpgradeOpen()
                                    ' Create our new RegApp table record...
                                    Dim ratr As New RegAppTableRecord
                                    ratr.Name = "SolvoZa_INFO"
                                    ' ... add it to the RegApp table ...
                                    rat.Add(ratr)
                                    ' ... and add to the transaction
                                    myTransaction.AddNewlyCreatedDBObject(ratr, True)
                                End If


                                Dim ProbSTR() As String
                                Dim vrijednost_trenutna As String
                                Dim vrijednost_prethodna As String
                                Dim br As Integer
                                Dim i As Integer

                                ' Each of the eight strings swaps fields i and i-1 and is then
                                ' joined again with ";". For example, "1;2;3" at index 2 becomes
                                ' "1;3;2". A string with fewer than index+1 fields is left as it is.
                                ProbSTR = str1.Split(";")
                                ' The swap needs both fields to exist; the test on the upper index
                                ' also covers index - 1.
                                If UBound(ProbSTR) >= trenutna_etaza Then
                                vrijednost_trenutna = ProbSTR(trenutna_etaza)
                                vrijednost_prethodna = ProbSTR(trenutna_etaza - 1)
                                ProbSTR(trenutna_etaza - 1) = vrijednost_trenutna
                                ProbSTR(trenutna_etaza) = vrijednost_prethodna
                                End If
                                ' Rejoins the fields with ";". The first field starts the string
                                ' and each later one is appended after a separator, so the field
                                ' count stays the same, including empty fields left by a trailing
                                ' ";".
                                br = UBound(ProbSTR)
                                For i = 0 To br
                                    If i = 0 Then
                                        str1 = ProbSTR(i)
                                    Else
                                        str1 = str1 & ";" & ProbSTR(i)
                                    End If
                                Next

                                ' List 2 gets the same swap and rejoin, as do lists 3 to 8 below.
                                ' WDCADCOM2 never displays lists 1 and 2, but they are reordered
                                ' here too, so every list follows the new row order.
                                ProbSTR = str2.Split(";")
                                If UBound(ProbSTR) >= trenutna_etaza Then
                                vrijednost_trenutna = ProbSTR(trenutna_etaza)
                                vrijednost_prethodna = ProbSTR(trenutna_etaza - 1)
                                ProbSTR(trenutna_etaza - 1) = vrijednost_trenutna
                                ProbSTR(trenutna_etaza) = vrijednost_prethodna
                                End If
                                br = UBound(ProbSTR)
                                For i = 0 To br
                                    If i = 0 Then
                                        str2 = ProbSTR(i)
                                    Else
                                        str2 = str2 & ";" & ProbSTR(i)
                                    End If
                                Next

                                ProbSTR = str3.Split(";")
                                If UBound(ProbSTR) >= trenutna_etaza Then
                                vrijednost_trenutna = ProbSTR(trenutna_etaza)
                                vrijednost_prethodna = ProbSTR(trenutna_etaza - 1)
                                ProbSTR(trenutna_etaza - 1) = vrijednost_trenutna
                                ProbSTR(trenutna_etaza) = vrijednost_prethodna
                                End If
                                br = UBound(ProbSTR)
                                For i = 0 To br
                                    If i = 0 Then
                                        str3 = ProbSTR(i)
                                    Else
                                        str3 = str3 & ";" & ProbSTR(i)
                                    End If
                                Next

                                ProbSTR = str4.Split(";")
                                If UBound(ProbSTR) >= trenutna_etaza Then
                                vrijednost_trenutna = ProbSTR(trenutna_etaza)
                                vrijednost_prethodna = ProbSTR(trenutna_etaza - 1)
                                ProbSTR(trenutna_etaza - 1) = vrijednost_trenutna
                                ProbSTR(trenutna_etaza) = vrijednost_prethodna
                                End If
                                br = UBound(ProbSTR)
                                For i = 0 To br
                                    If i = 0 Then
                                        str4 = ProbSTR(i)
                                    Else
                                        str4 = str4 & ";" & ProbSTR(i)
                                    End If
                                Next

                                ProbSTR = str5.Split(";")
                                If UBound(ProbSTR) >= trenutna_etaza Then
                                vrijednost_trenutna = ProbSTR(trenutna_etaza)
                                vrijednost_prethodna = ProbSTR(trenutna_etaza - 1)
                                ProbSTR(trenutna_etaza - 1) = vrijednost_trenutna
                                ProbSTR(trenutna_etaza) = vrijednost_prethodna
                                End If
                                br = UBound(ProbSTR)
                                For i = 0 To br
                                    If i = 0 Then
                                        str5 = ProbSTR(i)
                                    Else
                                        str5 = str5 & ";" & ProbSTR(i)
                                    End If
                                Next

                                ProbSTR = str6.Split(";")
                                If UBound(ProbSTR) >= trenutna_etaza Then
                                vrijednost_trenutna = ProbSTR(trenutna_etaza)
                                vrijednost_prethodna = ProbSTR(trenutna_etaza - 1)
                                ProbSTR(trenutna_etaza - 1) = vrijednost_trenutna
                                ProbSTR(trenutna_etaza) = vrijednost_prethodna
                                End If
                                br = UBound(ProbSTR)
                                For i = 0 To br
                                    If i = 0 Then
                                        str6 = ProbSTR(i)
                                    Else
                                        str6 = str6 & ";" & ProbSTR(i)
                                    End If
                                Next

                                ProbSTR = str7.Split(";")
                                If UBound(ProbSTR) >= trenutna_etaza Then
                                vrijednost_trenutna = ProbSTR(trenutna_etaza)
                                vrijednost_prethodna = ProbSTR(trenutna_etaza - 1)
                                ProbSTR(trenutna_etaza - 1) = vrijednost_trenutna
                                ProbSTR(trenutna_etaza) = vrijednost_prethodna
                                End If
                                br = UBound(ProbSTR)
                                For i = 0 To br
                                    If i = 0 Then
                                        str7 = ProbSTR(i)
                                    Else
                                        str7 = str7 & ";" & ProbSTR(i)
                                    End If
                                Next

                                ProbSTR = str8.Split(";")
                                If UBound(ProbSTR) >= trenutna_etaza Then
                                vrijednost_trenutna = ProbSTR(trenutna_etaza)
                                vrijednost_prethodna = ProbSTR(trenutna_etaza - 1)
                                ProbSTR(trenutna_etaza - 1) = vrijednost_trenutna
                                ProbSTR(trenutna_etaza) = vrijednost_prethodna
                                End If
                                br = UBound(ProbSTR)
                                For i = 0 To br
                                    If i = 0 Then
                                        str8 = ProbSTR(i)
                                    Else
                                        str8 = str8 & ";" & ProbSTR(i)
                                    End If
                                Next


                                ' This replaces the whole SolvoZa_INFO record. Entries 1 to 8 hold
                                ' the swapped strings, and entries 9 to 15 are always written as
                                ' "0", whatever they held before.
                                Dim MojData(15) As TypedValue
                                ' Entry 0 names the application, matching the layout the read loop
                                ' expects, where entry 0 is skipped and entries 1 to 8 are the
                                ' lists.
                                MojData.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_INFO"), 0)
                                MojData.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, str1), 1)
                                MojData.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, str2), 2)
                                MojData.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, str3), 3)
                                MojData.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, str4), 4)
                                MojData.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, str5), 5)
                                MojData.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, str6), 6)
                                MojData.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, str7), 7)
                                MojData.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, str8), 8)
                                MojData.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 9)  'k-ser br cijevi1p
                                MojData.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 10)  'k-ser br cijevi2p
                                MojData.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 11) 'k-ser br cijevi1r
                                MojData.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 12) 'k-ser br cijevi2r
                                MojData.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 13) 'k-serijski br REZERVE
                                MojData.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 14) 'k-paralelni br REZERVE
                                MojData.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 15) 'k-ukupno
                                Dim rb2 As New ResultBuffer(MojData)
                                ' Assigning the buffer replaces this entity's SolvoZa_INFO data
                                ' with the sixteen entries above.
                                item.XData = rb2

                            Next
                        End If
                        ' A single Commit after the loop saves the changes to all circles
                        ' together.
                        myTransaction.Commit()
                        myTransaction.Dispose()
                    End Using
                End Using
                ' Any error recorded since the reset at the top leads here. The message shows its
                ' description, and the palette rows and selection are put back to their state
                ' before the swap.
                If Err.Number <> 0 Then
                    MsgBox("Promjena nije upisana u crtež: " & Err.Description, , Naziv_aplikacije)
                    mypalleteWD.ListView1.Items(trenutna_etaza - 1).SubItems(1).Text = STRING_NOV
                    mypalleteWD.ListView1.Items(trenutna_etaza - 1).SubItems(2).Text = STRING2_NOV
                    mypalleteWD.ListView1.Items(trenutna_etaza).SubItems(1).Text = STRING_NOV1
                    mypalleteWD.ListView1.Items(trenutna_etaza).SubItems(2).Text = STRING2_NOV1
                    ' The selection moves back to the original row so it matches the restored
                    ' texts.
                    mypalleteWD.ListView1.Items(trenutna_etaza - 1).Selected = False
                    mypalleteWD.ListView1.Items(trenutna_etaza).Selected = True
                End If
            End If

            ' gasi_lejere runs only when INT_GASI_LEJERE equals 1, whether or not a swap took
            ' place.
            If INT_GASI_LEJERE = 1 Then
                gasi_lejere()
            End If

        End If

        ' Unlike in WDCADCOM2, this final focus call runs even when the palette is hidden.
        SetFocus(GcadApp.MainWindow.Handle)
    End Sub


End Module
