' Two palette-driven commands work on the rows of the ListView in mypalleteWD and keep them in
' step with the ISScad_INFO extended data on circles in the active drawing. ISSCADCOM2 takes the
' selected row and the matching slot of each ';'-separated list in the circles' XData, loads them
' into the frm_nivo dialog and shows it modally. ISSCADCOM3 moves the selected row up one place by
' swapping its name and value with the row above. It then swaps the same two list slots in the
' XData of each circle the selection returns, so row index and list position stay aligned. Both
' commands run only while the palette is visible, call PROVJERI_POSTAVKE and
' KREIRAJ_POTREBNE_LEJERE first, and run under On Error Resume Next, so a failing statement is
' skipped instead of stopping the command.
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Bricscad.Runtime
Imports System.Runtime.InteropServices
Imports Teigha.Runtime
Imports System.Management


Partial Module Module1_n

     ''' <summary>
     ''' Public state that ISSCADCOM2 resets to 0 every time it prepares the dialog; nothing else in
     ''' this module reads or sets it.
     ''' </summary>
     Public Novi_nivo_int As Integer

    ''' <summary>
    ''' Holds the palette row index that ISSCADCOM2 last prepared the dialog for; as a public module
    ''' field it keeps that index after the method returns, including while the modal dialog is
    ''' open.
    ''' </summary>
    Public ind_public As Integer
    ''' <summary>
    ''' Used as the title of every message box in this module.
    ''' </summary>
    Public Naziv_aplikacije As String
    ''' <summary>
    ''' Dialog instance that ISSCADCOM2 clears, fills and shows; it is never created in this module,
    ''' so it must already be assigned before the command runs.
    ''' </summary>
    Public frm_nivo As Form_n1

    ''' <summary>
    ''' Prepares and shows the dialog for the selected palette row: copies the row's name and value
    ''' columns, then fills the remaining boxes from position selIndex of the XData lists; nothing
    ''' is written to the drawing.
    ''' </summary>
    Sub ISSCADCOM2()

        ' When the palette is hidden the command silently does nothing.
        If mypalleteWD.Visible = True Then
            ' From here on any runtime error skips its statement and execution continues; the
            ' Err.Number check below relies on this to detect a missing selection.
            On Error Resume Next
            PROVJERI_POSTAVKE()
            KREIRAJ_POTREBNE_LEJERE()
            ' Clearing Err right before the probe means a nonzero Err.Number afterwards comes from
            ' the SelectedItems(0) access, which fails when no row is selected.
            Err.Number = 0
            Dim selIndex As Integer = mypalleteWD.ListView1.SelectedItems(0).Index
            If Err.Number <> 0 Then
                MsgBox("Označite etazu u izborniku prije pritiska na alat!", MsgBoxStyle.OkOnly, Naziv_aplikacije)
                Exit Sub
            End If
            ' The command is refused when the name in the selected palette row is "Nivo0".
            If (mypalleteWD.ListView1.Items(selIndex).SubItems(1).Text = "Nivo0") Then
                MsgBox("Nije moguće mijenjati Nivo0, potrebno je dodati vlastitu etažu!", MsgBoxStyle.OkOnly, Naziv_aplikacije)
                Exit Sub
            End If
            ' Stored before any box is filled, so the selected index stays available in the public
            ' field while the dialog is shown.
            ind_public = selIndex
            Novi_nivo_int = 0
            ' All ten boxes are blanked first, so values from a previous call never remain when no
            ' circle supplies new ones.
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


            Dim granicaVrijednost As String
            ' Column 1 of the row goes to TextBox1 unchanged; column 2 is the numeric value that
            ' feeds NumericUpDown1 below.
            frm_nivo.TextBox1.Text = mypalleteWD.ListView1.Items(selIndex).SubItems(1).Text
            granicaVrijednost = mypalleteWD.ListView1.Items(selIndex).SubItems(2).Text

            '---------------
            Dim ppp As Double
            ' Formatting 0.6 with the current culture yields '0.6' or '0,6', so its second
            ' character is the culture's decimal separator, and the row value is rewritten to use
            ' it. Example: with ',' as separator, '2.85' becomes '2,85'. If the separator is
            ' neither character, the text is left as it is.
            ppp = 0.6
            If Mid(ppp.ToString, 2, 1) = "." Then
                granicaVrijednost = granicaVrijednost.Replace(",", ".")
            End If
            If Mid(ppp.ToString, 2, 1) = "," Then
                granicaVrijednost = granicaVrijednost.Replace(".", ",")
            End If
            '------------
            frm_nivo.NumericUpDown1.Value = granicaVrijednost
            Dim Dok As Document = Application.DocumentManager.MdiActiveDocument
            Dim Baza As Database = Dok.Database

            ' The document stays locked for the duration of the database work; this transaction
            ' only reads and is disposed without commit.
            Using Dok.LockDocument
                Using Trans As Transaction = Baza.TransactionManager.StartTransaction()

                    Dim objIDs As New ObjectIdCollection
                    Dim AcTypValBuff(1) As TypedValue
                    ' The filter keeps circles carrying XData registered under ISScad_INFO;
                    ' SelectAll scans the whole drawing without prompting the user.
                    AcTypValBuff.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                    AcTypValBuff.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ISScad_INFO"), 1)
                    Dim SelFilt As New SelectionFilter(AcTypValBuff)
                    Dim Edd As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                    Dim btres As PromptSelectionResult = Edd.SelectAll(SelFilt)
                    ' With no matching circle the status is not OK, the boxes hold only the row
                    ' name and value, and the dialog still opens.
                    If btres.Status = Bricscad.EditorInput.PromptStatus.OK Then
                        Dim SeS As SelectionSet = btres.Value
                        objIDs = New ObjectIdCollection(SeS.GetObjectIds)
                        ' Each matching circle overwrites the same text boxes, so when several
                        ' exist the one enumerated last decides what the dialog shows.
                        For Each obj As Object In objIDs
                            Dim ent As Entity
                            Dim k As Integer = 0
                            ' Opened read-only, because this command never modifies the circle.
                            ent = Trans.GetObject(obj, OpenMode.ForRead)
                            Dim Rb As Teigha.DatabaseServices.ResultBuffer = ent.GetXDataForApplication("ISScad_INFO")
                            ' If a circle has no such XData, the whole command ends here and the
                            ' dialog is not shown.
                            If Rb Is Nothing Then
                                Trans.Dispose()
                                Exit Sub
                            End If
                            Dim grani1, grani2, grani3, grani4, grani5, grani6, grani7, grani8 As String
                            grani1 = "" : grani2 = "" : grani3 = "" : grani4 = "" : grani5 = "" : grani6 = "" : grani7 = "" : grani8 = ""
                            ' The first TypedValue of an application's XData is its registered
                            ' name, so k = 0 is skipped and the next eight values (k = 1 to 8)
                            ' land in grani1 to grani8; further values are ignored, and missing
                            ' ones stay empty.
                            For Each Value As TypedValue In Rb
                                If k = 1 Then
                                    grani1 = Value.Value.ToString
                                End If
                                If k = 2 Then
                                    grani2 = Value.Value.ToString
                                End If
                                If k = 3 Then
                                    grani3 = Value.Value.ToString
                                End If
                                If k = 4 Then
                                    grani4 = Value.Value.ToString
                                End If
                                If k = 5 Then
                                    grani5 = Value.Value.ToString
                                End If
                                If k = 6 Then
                                    grani6 = Value.Value.ToString
                                End If
                                If k = 7 Then
                                    grani7 = Value.Value.ToString
                                End If
                                If k = 8 Then
                                    grani8 = Value.Value.ToString
                                End If
                                k = k + 1
                            Next

                            '---
                            Dim pppx As Double
                            ' Same separator probe as above, applied to all eight lists so the
                            ' numbers shown in the dialog use the local decimal separator.
                            pppx = 0.6
                            If Mid(pppx.ToString, 2, 1) = "." Then
                                grani1 = grani1.Replace(",", ".")
                                grani2 = grani2.Replace(",", ".")
                                grani3 = grani3.Replace(",", ".")
                                grani4 = grani4.Replace(",", ".")
                                grani5 = grani5.Replace(",", ".")
                                grani6 = grani6.Replace(",", ".")
                                grani7 = grani7.Replace(",", ".")
                                grani8 = grani8.Replace(",", ".")

                            End If
                            If Mid(pppx.ToString, 2, 1) = "," Then
                                grani1 = grani1.Replace(".", ",")
                                grani2 = grani2.Replace(".", ",")
                                grani3 = grani3.Replace(".", ",")
                                grani4 = grani4.Replace(".", ",")
                                grani5 = grani5.Replace(".", ",")
                                grani6 = grani6.Replace(".", ",")
                                grani7 = grani7.Replace(".", ",")
                                grani8 = grani8.Replace(".", ",")
                            End If
                            '---

                            Dim niz() As String
                            ' Each list holds one ';'-separated entry per palette row, indexed
                            ' like the ListView. Example: grani3 = '3,0;2,8;3,1' with selIndex = 1
                            ' puts '2,8' in TextBox2. If a list has fewer than selIndex + 1
                            ' entries, the indexing fails, the assignment is skipped and that box
                            ' stays blank.
                            niz = grani1.Split(";")
                            niz = grani2.Split(";")
                            niz = grani3.Split(";")
                            frm_nivo.TextBox2.Text = niz(selIndex)
                            niz = grani4.Split(";")
                            frm_nivo.TextBox3.Text = niz(selIndex)
                            ' TextBox4, TextBox7 and TextBox10 are set to '0' rather than read
                            ' from the XData.
                            frm_nivo.TextBox4.Text = "0"
                            niz = grani5.Split(";")
                            frm_nivo.TextBox5.Text = niz(selIndex)
                            niz = grani6.Split(";")
                            frm_nivo.TextBox6.Text = niz(selIndex)
                            frm_nivo.TextBox7.Text = "0"
                            niz = grani7.Split(";")
                            frm_nivo.TextBox8.Text = niz(selIndex)
                            niz = grani8.Split(";")
                            frm_nivo.TextBox9.Text = niz(selIndex)
                            frm_nivo.TextBox10.Text = "0"

                            '-------------
                        Next
                    End If
                    ' Only reads took place, so disposing without Commit loses nothing.
                    Trans.Dispose()
                End Using
            End Using

            ' Shown after both Using blocks have ended, so the document lock is already released
            ' while the dialog is open.
            Application.ShowModalDialog(frm_nivo)
        End If

    End Sub


    ''' <summary>
    ''' Moves the selected palette row up one place and applies the same exchange of positions
    ''' selIndex - 1 and selIndex to each of the eight ';'-separated lists in the XData of every
    ''' circle the selection returns, then commits.
    ''' </summary>
    Sub ISSCADCOM3()

        If mypalleteWD.Visible = True Then
            On Error Resume Next
            PROVJERI_POSTAVKE()
            KREIRAJ_POTREBNE_LEJERE()

            Dim Dok As Document = Application.DocumentManager.MdiActiveDocument
            Dim Baza As Database = Dok.Database


            ' Same no-selection probe as in ISSCADCOM2: the index access fails when nothing is
            ' selected, and the command stops with a message.
            Err.Number = 0
            Dim selIndex As Integer = mypalleteWD.ListView1.SelectedItems(0).Index
            If Err.Number <> 0 Then
                MsgBox("Označite etazu u izborniku prije pritiska na alat!", MsgBoxStyle.OkOnly, Naziv_aplikacije)
                Exit Sub
            End If


            ' The first row (index 0) has nothing above it, and a single-row list offers nothing
            ' to swap; in both cases the command ends without touching the palette or the drawing.
            If (mypalleteWD.ListView1.Items.Count > 1) And (selIndex > 0) Then

                Dim nivo1, nivo2, granica1, granica2 As String

                ' Row selIndex - 1 is the row above; its name and value are read before the
                ' exchange overwrites them.
                nivo1 = mypalleteWD.ListView1.Items(selIndex - 1).SubItems(1).Text
                granica2 = mypalleteWD.ListView1.Items(selIndex - 1).SubItems(2).Text

                nivo2 = mypalleteWD.ListView1.Items(selIndex).SubItems(1).Text
                granica1 = mypalleteWD.ListView1.Items(selIndex).SubItems(2).Text

                ' Only the texts of columns 1 and 2 are exchanged; the ListViewItems themselves
                ' keep their places, so any other columns do not move.
                mypalleteWD.ListView1.Items(selIndex - 1).SubItems(1).Text = nivo2
                mypalleteWD.ListView1.Items(selIndex - 1).SubItems(2).Text = granica1
                mypalleteWD.ListView1.Items(selIndex).SubItems(1).Text = nivo1
                mypalleteWD.ListView1.Items(selIndex).SubItems(2).Text = granica2

                ' Selecting the row above makes the selection follow the moved entry, so repeated
                ' calls keep moving the same entry upward.
                mypalleteWD.ListView1.Focus()
                mypalleteWD.ListView1.Items(selIndex - 1).Selected = True

                ' The palette has already been changed at this point; the drawing update below
                ' follows it.
                With Dok
                    Using Dok.LockDocument
                        Using Trans As Transaction = Baza.TransactionManager.StartTransaction()

                            Dim objIDs As New ObjectIdCollection
                            Dim AcTypValBuff(1) As TypedValue
                            AcTypValBuff.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                            AcTypValBuff.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ISScad_INFO"), 1)
                            Dim SelFilt As New SelectionFilter(AcTypValBuff)
                            Dim Edd As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                            Dim btres As PromptSelectionResult = Edd.SelectAll(SelFilt)
                            If btres.Status = Bricscad.EditorInput.PromptStatus.OK Then
                                Dim SeS As SelectionSet = btres.Value
                                objIDs = New ObjectIdCollection(SeS.GetObjectIds)
                                For Each obj As Object In objIDs
                                    Dim ent As Entity
                                    Dim k As Integer = 0
                                    ' Opened for read first; write access is requested only after
                                    ' the lists have been read.
                                    ent = Trans.GetObject(obj, OpenMode.ForRead)
                                    Dim Rb As Teigha.DatabaseServices.ResultBuffer = ent.GetXDataForApplication("ISScad_INFO")
                                    ' A circle without this XData ends the command before Commit,
                                    ' so changes made to earlier circles in this transaction are
                                    ' discarded on disposal while the palette rows stay swapped.
                                    If Rb Is Nothing Then
                                        Trans.Dispose()
                                        Exit Sub
                                    End If
                                    Dim grani1, grani2, grani3, grani4, grani5, grani6, grani7, grani8 As String
                                    grani1 = "" : grani2 = "" : grani3 = "" : grani4 = "" : grani5 = "" : grani6 = "" : grani7 = "" : grani8 = ""
                                    ' Same read as in ISSCADCOM2: entry 0 is the application name
                                    ' and entries 1 to 8 become grani1 to grani8.
                                    For Each Value As TypedValue In Rb
                                        If k = 1 Then
                                            grani1 = Value.Value.ToString
                                        End If
                                        If k = 2 Then
                                            grani2 = Value.Value.ToString
                                        End If
                                        If k = 3 Then
                                            grani3 = Value.Value.ToString
                                        End If
                                        If k = 4 Then
                                            grani4 = Value.Value.ToString
                                        End If
                                        If k = 5 Then
                                            grani5 = Value.Value.ToString
                                        End If
                                        If k = 6 Then
                                            grani6 = Value.Value.ToString
                                        End If
                                        If k = 7 Then
                                            grani7 = Value.Value.ToString
                                        End If
                                        If k = 8 Then
                                            grani8 = Value.Value.ToString
                                        End If
                                        k = k + 1
                                    Next

                                    '---
                                    Dim pppx As Double
                                    ' The lists are converted to the local decimal separator
                                    ' before they are written back, so the stored XData ends up
                                    ' with the separator of the machine that ran the command.
                                    pppx = 0.6
                                    If Mid(pppx.ToString, 2, 1) = "." Then
                                        grani1 = grani1.Replace(",", ".")
                                        grani2 = grani2.Replace(",", ".")
                                        grani3 = grani3.Replace(",", ".")
                                        grani4 = grani4.Replace(",", ".")
                                        grani5 = grani5.Replace(",", ".")
                                        grani6 = grani6.Replace(",", ".")
                                        grani7 = grani7.Replace(",", ".")
                                        grani8 = grani8.Replace(",", ".")

                                    End If
                                    If Mid(pppx.ToString, 2, 1) = "," Then
                                        grani1 = grani1.Replace(".", ",")
                                        grani2 = grani2.Replace(".", ",")
                                        grani3 = grani3.Replace(".", ",")
                                        grani4 = grani4.Replace(".", ",")
                                        grani5 = grani5.Replace(".", ",")
                                        grani6 = grani6.Replace(".", ",")
                                        grani7 = grani7.Replace(".", ",")
                                        grani8 = grani8.Replace(".", ",")
                                    End If
                                    '---

                                    Dim obj2 As DBObject
                                    ' Reopening the same circle for write within the transaction
                                    ' gives the object whose XData is replaced below.
                                    obj2 = Trans.GetObject(ent.ObjectId, OpenMode.ForWrite)

                                    '======================================================================================================================================================
                                    Dim regTable As RegAppTable = CType(Trans.GetObject(Baza.RegAppTableId, OpenMode.ForRead), RegAppTable)
                                    If regTable.Has("ISScad_INFO") = False Then
                                        regTable.UpgradeOpen()
                                        Dim regTableRecord As New RegAppTableRecord
                                        regTableRecord.Name = "ISScad_INFO"
                                        regTable.Add(regTableRecord)
                                        Trans.AddNewlyCreatedDBObject(regTableRecord, True)
                                    End If

                                    '------ swap -------------
                                    Dim Niz() As String
                                    Dim s1, s2 As String
                                    ' Each list is split, its entries at selIndex - 1 and selIndex
                                    ' are exchanged, and it is rejoined with ';'. Example: 'a;b;c'
                                    ' with selIndex = 2 becomes 'a;c;b'. A list with fewer than
                                    ' selIndex + 1 entries is rejoined unchanged, so an empty list
                                    ' stays empty.
                                    Niz = grani1.Split(";")
                                    If UBound(Niz) >= selIndex Then
                                        s1 = Niz(selIndex)
                                        s2 = Niz(selIndex - 1)
                                        Niz(selIndex - 1) = s1
                                        Niz(selIndex) = s2
                                    End If
                                    ' Rebuilds the string in array order with ';' between entries,
                                    ' the same result String.Join would give.
                                    For i = 0 To UBound(Niz)
                                        If i = 0 Then
                                            grani1 = Niz(i)
                                        Else
                                            grani1 = grani1 & ";" & Niz(i)
                                        End If
                                    Next
                                    ' The same exchange and rejoin are repeated for each of the
                                    ' remaining seven lists.
                                    Niz = grani2.Split(";")
                                    If UBound(Niz) >= selIndex Then
                                        s1 = Niz(selIndex)
                                        s2 = Niz(selIndex - 1)
                                        Niz(selIndex - 1) = s1
                                        Niz(selIndex) = s2
                                    End If
                                    For i = 0 To UBound(Niz)
                                        If i = 0 Then
                                            grani2 = Niz(i)
                                        Else
                                            grani2 = grani2 & ";" & Niz(i)
                                        End If
                                    Next
                                    Niz = grani3.Split(";")
                                    If UBound(Niz) >= selIndex Then
                                        s1 = Niz(selIndex)
                                        s2 = Niz(selIndex - 1)
                                        Niz(selIndex - 1) = s1
                                        Niz(selIndex) = s2
                                    End If
                                    For i = 0 To UBound(Niz)
                                        If i = 0 Then
                                            grani3 = Niz(i)
                                        Else
                                            grani3 = grani3 & ";" & Niz(i)
                                        End If
                                    Next
                                    Niz = grani4.Split(";")
                                    If UBound(Niz) >= selIndex Then
                                        s1 = Niz(selIndex)
                                        s2 = Niz(selIndex - 1)
                                        Niz(selIndex - 1) = s1
                                        Niz(selIndex) = s2
                                    End If
                                    For i = 0 To UBound(Niz)
                                        If i = 0 Then
                                            grani4 = Niz(i)
                                        Else
                                            grani4 = grani4 & ";" & Niz(i)
                                        End If
                                    Next
                                    Niz = grani5.Split(";")
                                    If UBound(Niz) >= selIndex Then
                                        s1 = Niz(selIndex)
                                        s2 = Niz(selIndex - 1)
                                        Niz(selIndex - 1) = s1
                                        Niz(selIndex) = s2
                                    End If
                                    For i = 0 To UBound(Niz)
                                        If i = 0 Then
                                            grani5 = Niz(i)
                                        Else
                                            grani5 = grani5 & ";" & Niz(i)
                                        End If
                                    Next
                                    Niz = grani6.Split(";")
                                    If UBound(Niz) >= selIndex Then
                                        s1 = Niz(selIndex)
                                        s2 = Niz(selIndex - 1)
                                        Niz(selIndex - 1) = s1
                                        Niz(selIndex) = s2
                                    End If
                                    For i = 0 To UBound(Niz)
                                        If i = 0 Then
                                            grani6 = Niz(i)
                                        Else
                                            grani6 = grani6 & ";" & Niz(i)
                                        End If
                                    Next
                                    Niz = grani7.Split(";")
                                    If UBound(Niz) >= selIndex Then
                                        s1 = Niz(selIndex)
                                        s2 = Niz(selIndex - 1)
                                        Niz(selIndex - 1) = s1
                                        Niz(selIndex) = s2
                                    End If
                                    For i = 0 To UBound(Niz)
                                        If i = 0 Then
                                            grani7 = Niz(i)
                                        Else
                                            grani7 = grani7 & ";" & Niz(i)
                                        End If
                                    Next
                                    Niz = grani8.Split(";")
                                    If UBound(Niz) >= selIndex Then
                                        s1 = Niz(selIndex)
                                        s2 = Niz(selIndex - 1)
                                        Niz(selIndex - 1) = s1
                                        Niz(selIndex) = s2
                                    End If
                                    For i = 0 To UBound(Niz)
                                        If i = 0 Then
                                            grani8 = Niz(i)
                                        Else
                                            grani8 = grani8 & ";" & Niz(i)
                                        End If
                                    Next
                                    '------ swap -------------

                                    Dim Ar(15) As TypedValue
                                    ' The new XData has 16 entries: the application name, the
                                    ' eight updated lists and seven '0' strings; assigning it
                                    ' replaces this application's previous XData on the circle, so
                                    ' whatever followed the eighth list before is now '0'.
                                    Ar.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ISScad_INFO"), 0) 'broji od 0
                                    Ar.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, grani1), 1)
                                    Ar.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, grani2), 2)
                                    Ar.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, grani3), 3)
                                    Ar.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, grani4), 4)
                                    Ar.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, grani5), 5)
                                    Ar.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, grani6), 6)
                                    Ar.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, grani7), 7)
                                    Ar.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, grani8), 8)
                                    Ar.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 9)
                                    Ar.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 10)
                                    Ar.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 11)
                                    Ar.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 12)
                                    Ar.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 13)
                                    Ar.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 14)
                                    Ar.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), 15)

                                    Dim _rb1 As New ResultBuffer(Ar)

                                    ' The circle was opened for write above, so this replacement
                                    ' becomes part of the transaction and takes effect on commit.
                                    obj2.XData = _rb1

                                Next
                            End If
                            ' Commit stores the swapped lists of all processed circles at once;
                            ' only then does the drawing match the reordered palette rows.
                            Trans.Commit()
                            Trans.Dispose()
                        End Using
                    End Using
                End With
            End If


        End If

    End Sub

End Module
