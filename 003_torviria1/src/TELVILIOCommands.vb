Imports System.IO
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Bricscad.Runtime
Imports Bricscad.Windows
Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Imports Teigha.Geometry
Imports System.Runtime.InteropServices

''' <summary>
''' Provides the drawing commands for TELVILIO channel data and keeps a docked tree palette in step
''' with that data. Channel data lives as XData on invisible circles of radius 2 at the origin on
''' layer TELVILIO_RO. A channel-number list is stored under ESScad_KANAL. For each number n there
''' are settings under ESScad_KANAL_POSTAVKE_n, a presence-only marker under ESScad_UGASEN plus n,
''' and a member list under ESScad_KANAL plus n. ESSEXPORT writes these records and element data to
''' an .esscad text file, and ESSIMPORT reads one back, offsetting channel numbers past the highest
''' number already stored. Every ESSULT callback except ESSULT17 returns early unless the palette is
''' shown and TRENUTNI_DWG names the active drawing.
''' </summary>
Public Class TELVILIOCommands

    ''' <summary>
    ''' Creates the COM class ESSdllv20.klasa_racunanje1 by ProgID, stores its ocitaj_putanju value
    ''' in the shared v19_PUTANJA, runs pocetne_postavke_za_import and then shows frm_pad as a modal
    ''' dialog. The command does not return until that dialog is closed, and the focus call after it
    ''' runs only then.
    ''' </summary>
    <CommandMethod("ESSISPAD")> _
    Public Shared Sub ESSISPAD()
        ' Clears any error number left in the shared Err object by earlier code, so later checks
        ' of Err start from zero.
        Err.Number = 0

        Dim klasa_en As Object, putanja As String
        klasa_en = CreateObject("ESSdllv20.klasa_racunanje1")
        ' klasa_en is typed Object, so ocitaj_putanju is resolved by late binding at run time. A
        ' missing member only shows up as an error when this line executes.
        putanja = klasa_en.ocitaj_putanju

        v19_PUTANJA = putanja
        SetFocus(Application.MainWindow.Handle)
        Call pocetne_postavke_za_import()
        ' ShowModalDialog blocks until frm_pad closes, so the path stored in v19_PUTANJA is
        ' already set for anything the dialog does.
        Application.ShowModalDialog(frm_pad)
        SetFocus(Application.MainWindow.Handle)
    End Sub

    ''' <summary>
    ''' Runs the same preparation step as the import, then tekstokna. Unlike ESSISPAD, here the
    ''' preparation runs before focus is handed to the main window.
    ''' </summary>
    <CommandMethod("ESSTO")> _
    Public Shared Sub ESSTO()
        Call pocetne_postavke_za_import()
        SetFocus(Application.MainWindow.Handle)
        Call tekstokna()
    End Sub

    ''' <summary>
    ''' Same sequence as ESSTO, but ends with tekst_KT_KN.
    ''' </summary>
    <CommandMethod("ESSTOKTKN")> _
    Public Shared Sub ESSTOKTKN()
        Call pocetne_postavke_za_import()
        SetFocus(Application.MainWindow.Handle)
        Call tekst_KT_KN()
    End Sub

    ''' <summary>
    ''' The two delete commands skip pocetne_postavke_za_import and only set focus before calling
    ''' BRISI_KTKN or BRISI_TRO.
    ''' </summary>
    <CommandMethod("ESSBRISITOKTKN")> _
    Public Shared Sub ESSBRISITOKTKN()
        SetFocus(Application.MainWindow.Handle)
        Call BRISI_KTKN()
    End Sub

    <CommandMethod("ESSBRISITO")> _
    Public Shared Sub ESSBRISITO()
        SetFocus(Application.MainWindow.Handle)
        Call BRISI_TRO()
    End Sub

    ''' <summary>
    ''' Imports an .esscad file. It prepares the base layers and finds broj, the highest channel
    ''' number already stored. It then reads the chosen file line by line, turning each record into
    ''' a marker circle or a call to one of the element import routines. Channel numbers from the
    ''' file are offset by broj so that imported channels follow the existing ones. At the end it
    ''' regenerates, refreshes the palette through ESSULT26 and queues ESSILK.
    ''' </summary>
    <CommandMethod("ESSIMPORT")> _
       Public Shared Sub ESSIMPORT()

        SetFocus(Application.MainWindow.Handle)
        '****************************************
        Call pocetne_postavke_za_import()
        ' Each kreiraj_lejer call is paired with provjera_SP_lejera on the same name. TELVILIO_RO
        ' is handled here, before any marker circle is put on it further down.
        Call kreiraj_lejer("TELVILIO_RO")
        Call provjera_SP_lejera("TELVILIO_RO")
        Call kreiraj_lejer("TELVILIO_S_CIJEV")
        Call provjera_SP_lejera("TELVILIO_S_CIJEV")
        Call kreiraj_lejer("TELVILIO_S_CIJEV_T_CIJEVI")
        Call provjera_SP_lejera("TELVILIO_S_CIJEV_T_CIJEVI")
        '******
        'odredi_brojeve kanala

        Dim doc As Document, db As Database
        ' broj ends up as the highest channel number found on any ESScad_KANAL marker, or 0 if
        ' none. If the drawing stores "1;3", broj is 3, so file channel 1 becomes 4 and file
        ' channel 2 becomes 5.
        Dim broj As Integer = 0, datum As String
        Dim PickStatus As DialogResult
        Dim Strr As String
        ' Timedate is called once per import, so every name suffixed with "_" & datum in this run
        ' shares exactly the same suffix.
        datum = Timedate()

        doc = Application.DocumentManager.MdiActiveDocument
        db = doc.Database
        Using acTrans As Transaction = db.TransactionManager.StartTransaction
            Dim acSSet As SelectionSet
            Dim acSSPrompt As PromptSelectionResult
            Dim sfType(1) As TypedValue
            ' Matches circles carrying XData registered under ESScad_KANAL, which are the
            ' channel-list markers that the *K records create.
            sfType.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            sfType.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL"), 1)
            Dim SelFil As SelectionFilter = New SelectionFilter(sfType)
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            ' SelectAll scans the whole drawing without prompting. When nothing matches, Status is
            ' not OK, the loop is skipped and broj stays 0.
            Dim AllObjects As PromptSelectionResult = ed.SelectAll(SelFil)
            Dim obj As Object
            Dim accColid As New ObjectIdCollection()

            If AllObjects.Status = PromptStatus.OK Then
                acSSet = AllObjects.Value
                accColid = New ObjectIdCollection(acSSet.GetObjectIds())
                ' Every marker is scanned, so broj is the maximum over all of them, not the value
                ' of the first one.
                For Each obj In accColid
                    Dim rbList As ResultBuffer
                    Dim d As Integer = 0
                    Dim entity As Entity = CType(acTrans.GetObject(obj, OpenMode.ForRead), Entity)
                    rbList = entity.GetXDataForApplication("ESScad_KANAL")
                    Dim rb As TypedValue
                    Dim i As Integer = 0
                    ' A selected entity without ESScad_KANAL data ends the whole command here. The
                    ' transaction is disposed without Commit, so it is aborted, and no file dialog
                    ' is shown.
                    If rbList Is Nothing Then
                        acTrans.Dispose()
                        Exit Sub
                    End If
                    Dim vrijednost_broj As String = ""
                    ' Index 0 of an XData buffer is the registered application name, so the stored
                    ' channel list is the string at index 1.
                    For Each rb In rbList
                        If i = 1 Then vrijednost_broj = rb.Value.ToString

                        i += 1
                    Next

                    ' Without a semicolon the value is one number, such as "4". An empty value is
                    ' skipped because converting "" to Integer would raise an error.
                    If InStr(1, vrijednost_broj, ";") = 0 Then 'JEDNA BROJCANA VRIJEDNOST

                        If vrijednost_broj <> "" AndAlso CType(vrijednost_broj, Integer) > broj Then broj = CType(vrijednost_broj, Integer)
                    Else

                        ' For a list such as "1;3;2" each part is compared, giving broj = 3.
                        ' RemoveEmptyEntries drops doubled or trailing separators, as in "1;;3;".
                        For Each aa As String In (vrijednost_broj.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries))
                            ' The test converts the part to Double but broj is Integer, so a part
                            ' like "2.6" passes the test as 2.6 and is then stored rounded to 3.
                            If CType(aa, Double) > broj Then broj = CType(aa, Integer)
                        Next
                    End If

                Next
            End If
            ' Nothing was changed in this pass, so Commit only closes the read transaction.
            acTrans.Commit()
        End Using

        '*****************************

        mypalleteWD.OpenFileDialog1.FileName = ""
        ' The dialogs belong to the palette control mypalleteWD. The file name is cleared just
        ' above so that an earlier choice is not offered again. Cancel skips the whole read loop,
        ' but the regen, palette refresh and ESSILK steps at the end still run.
        mypalleteWD.OpenFileDialog1.DefaultExt = ".esscad"
        mypalleteWD.OpenFileDialog1.Filter = "TXT Files (*.esscad*)|*.esscad"
        mypalleteWD.OpenFileDialog1.Multiselect = False
        mypalleteWD.OpenFileDialog1.RestoreDirectory = True
        PickStatus = mypalleteWD.OpenFileDialog1.ShowDialog()

        If PickStatus = DialogResult.OK Then

            Using oReader As StreamReader = File.OpenText(mypalleteWD.OpenFileDialog1.FileName)
            Dim sr As String
            Dim mString() As String


            ' Each line is one record. The first two characters of its first space-separated token
            ' decide the kind (*K, /P, /U, /O, -R, -T, -C or -S), and the second token is the
            ' channel number for every kind except -S. Lines matching none of these prefixes,
            ' including the closing ESSCAD FILE line, are ignored.
            Do While oReader.Peek() >= 0

                sr = oReader.ReadLine()
                ' mString is split on single spaces, so a recognised line with no second token
                ' fails when mString(1) is read.
                mString = sr.Split(New Char() {" "c})

                ' A *K record carries the file's channel list, such as "*K 1;2". Its numbers,
                ' offset by broj, are appended to every existing ESScad_KANAL marker; if there is
                ' no marker, a new one is created.
                If Microsoft.VisualBasic.Left(mString(0), 2) = "*K" Then

                    ' Each record gets its own transaction and is committed at once. Changes from
                    ' earlier lines therefore stay in the drawing even if a later line raises an
                    ' error.
                    Using acTrans As Transaction = db.TransactionManager.StartTransaction

                        Dim acSSet As SelectionSet
                        Dim acSSPrompt As PromptSelectionResult
                        Dim sfType(1) As TypedValue
                        sfType.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                        sfType.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL"), 1)
                        Dim SelFil As SelectionFilter = New SelectionFilter(sfType)
                        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                        Dim AllObjects As PromptSelectionResult = ed.SelectAll(SelFil)
                        Dim obj As Object
                        Dim accColid As New ObjectIdCollection()

                        If AllObjects.Status = PromptStatus.OK Then
                            acSSet = AllObjects.Value
                            accColid = New ObjectIdCollection(acSSet.GetObjectIds())
                            ' Every existing marker receives the file's numbers, so two markers in
                            ' the drawing would both be extended.
                            For Each obj In accColid
                                Dim rbList As ResultBuffer
                                Dim d As Integer = 0
                                Dim entity As Entity = CType(acTrans.GetObject(obj, OpenMode.ForRead), Entity)
                                rbList = entity.GetXDataForApplication("ESScad_KANAL")
                                Dim rb As TypedValue
                                Dim i As Integer = 0
                                ' Same early exit as in the first pass. This record's transaction
                                ' is aborted, but records already committed from earlier lines
                                ' remain.
                                If rbList Is Nothing Then
                                    acTrans.Dispose()
                                    Exit Sub
                                End If
                                Dim vrijednost_broj As String = ""
                                Dim rezultat_broj As Integer

                                For Each rb In rbList
                                    If i = 1 Then vrijednost_broj = rb.Value.ToString
                                    i += 1
                                Next

                                ' The branches depend first on the marker's current value (one
                                ' number or empty, versus a ";" list) and then on whether the file
                                ' value is one number or a list. Every branch rewrites the same
                                ' single-string XData.
                                If InStr(1, vrijednost_broj, ";") = 0 Then 'JEDNA BROJCANA VRIJEDNOST

                                    If vrijednost_broj <> "" Then

                                        ' One stored number and one file number: with stored "4",
                                        ' broj 4 and file "2", rezultat_broj is 6 and the marker
                                        ' becomes "4;6".
                                        If InStr(1, mString(1), ";") = 0 Then
                                            rezultat_broj = CType(mString(1), Integer) + broj
                                            vrijednost_broj = vrijednost_broj & ";" & rezultat_broj.ToString

                                            ' The entity was opened ForRead for the scan, so it is
                                            ' reopened ForWrite through the same transaction
                                            ' before its XData is replaced.
                                            Dim acEnt As DBObject = acTrans.GetObject(entity.ObjectId, OpenMode.ForWrite)
                                            Dim rat As RegAppTable = acTrans.GetObject(db.RegAppTableId, OpenMode.ForRead)
                                            ' XData under an application name that is missing from
                                            ' the RegAppTable is rejected, so the name is
                                            ' registered first. UpgradeOpen switches the table to
                                            ' write mode only when a record has to be added.
                                            If rat.Has("ESScad_KANAL") = False Then
                                                rat.UpgradeOpen()
                                                Dim ratr As New RegAppTableRecord
                                                ratr.Name = "ESScad_KANAL"
                                                rat.Add(ratr)
                                                acTrans.AddNewlyCreatedDBObject(ratr, True)
                                            End If

                                            Dim acTypeValArr(1) As TypedValue
                                            acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL"), 0)
                                            acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, vrijednost_broj), 1)
                                            Dim rb1 As ResultBuffer = New ResultBuffer(acTypeValArr)
                                            ' Assigning XData rewrites only the application named
                                            ' in the buffer, here ESScad_KANAL, with the new
                                            ' one-string value.
                                            acEnt.XData = rb1
                                        Else
                                            ' File list: "1;2" with broj 4 becomes Strr = "5;6",
                                            ' and a stored "4" becomes "4;5;6".
                                            Dim proba() As String
                                            proba = mString(1).Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                                            For i = 0 To UBound(proba)
                                                ' In a single-line If, every statement after Then
                                                ' belongs to the condition. Strr is therefore
                                                ' started only by the first item and extended by
                                                ' each later item.
                                                If i = 0 Then rezultat_broj = CType(proba(i), Integer) + broj : Strr = rezultat_broj.ToString
                                                If i <> 0 Then rezultat_broj = CType(proba(i), Integer) + broj : Strr = Strr & ";" & rezultat_broj.ToString
                                            Next

                                            ' Strr is the variable declared at the top of the
                                            ' command and is rebuilt from the file list just
                                            ' before it is appended here.
                                            vrijednost_broj = vrijednost_broj & ";" & Strr.ToString

                                            Dim acEnt As DBObject = acTrans.GetObject(entity.ObjectId, OpenMode.ForWrite)
                                            Dim rat As RegAppTable = acTrans.GetObject(db.RegAppTableId, OpenMode.ForRead)
                                            If rat.Has("ESScad_KANAL") = False Then
                                                rat.UpgradeOpen()
                                                Dim ratr As New RegAppTableRecord
                                                ratr.Name = "ESScad_KANAL"
                                                rat.Add(ratr)
                                                acTrans.AddNewlyCreatedDBObject(ratr, True)
                                            End If

                                            Dim acTypeValArr(1) As TypedValue
                                            acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL"), 0)
                                            acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, vrijednost_broj), 1)
                                            Dim rb1 As ResultBuffer = New ResultBuffer(acTypeValArr)
                                            acEnt.XData = rb1

                                        End If
                                    Else

                                        ' The stored value is empty, so the file's list is stored
                                        ' as it stands, with no broj added.
                                        vrijednost_broj = mString(1)
                                        Dim acEnt As DBObject = acTrans.GetObject(entity.ObjectId, OpenMode.ForWrite)
                                        Dim rat As RegAppTable = acTrans.GetObject(db.RegAppTableId, OpenMode.ForRead)
                                        If rat.Has("ESScad_KANAL") = False Then
                                            rat.UpgradeOpen()
                                            Dim ratr As New RegAppTableRecord
                                            ratr.Name = "ESScad_KANAL"
                                            rat.Add(ratr)
                                            acTrans.AddNewlyCreatedDBObject(ratr, True)
                                        End If

                                        Dim acTypeValArr(1) As TypedValue
                                        acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL"), 0)
                                        acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, vrijednost_broj), 1)
                                        Dim rb1 As ResultBuffer = New ResultBuffer(acTypeValArr)
                                        acEnt.XData = rb1
                                    End If


                                Else
                                    ' The stored value is already a list: with "1;3", broj 3 and
                                    ' file "2", the marker becomes "1;3;5". A file list is shifted
                                    ' item by item, as in the branch above.
                                    If InStr(1, mString(1), ";") = 0 Then
                                        rezultat_broj = CType(mString(1), Integer) + broj
                                        vrijednost_broj = vrijednost_broj & ";" & rezultat_broj.ToString

                                        Dim acEnt As DBObject = acTrans.GetObject(entity.ObjectId, OpenMode.ForWrite)
                                        Dim rat As RegAppTable = acTrans.GetObject(db.RegAppTableId, OpenMode.ForRead)
                                        If rat.Has("ESScad_KANAL") = False Then
                                            rat.UpgradeOpen()
                                            Dim ratr As New RegAppTableRecord
                                            ratr.Name = "ESScad_KANAL"
                                            rat.Add(ratr)
                                            acTrans.AddNewlyCreatedDBObject(ratr, True)
                                        End If

                                        Dim acTypeValArr(1) As TypedValue
                                        acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL"), 0)
                                        acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, vrijednost_broj), 1)
                                        Dim rb1 As ResultBuffer = New ResultBuffer(acTypeValArr)
                                        acEnt.XData = rb1

                                    Else
                                        Dim proba() As String
                                        proba = mString(1).Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                                        For i = 0 To UBound(proba)
                                            If i = 0 Then rezultat_broj = CType(proba(i), Integer) + broj : Strr = rezultat_broj.ToString
                                            If i <> 0 Then rezultat_broj = CType(proba(i), Integer) + broj : Strr = Strr & ";" & rezultat_broj.ToString
                                        Next

                                        vrijednost_broj = vrijednost_broj & ";" & Strr.ToString

                                        Dim acEnt As DBObject = acTrans.GetObject(entity.ObjectId, OpenMode.ForWrite)
                                        Dim rat As RegAppTable = acTrans.GetObject(db.RegAppTableId, OpenMode.ForRead)
                                        If rat.Has("ESScad_KANAL") = False Then
                                            rat.UpgradeOpen()
                                            Dim ratr As New RegAppTableRecord
                                            ratr.Name = "ESScad_KANAL"
                                            rat.Add(ratr)
                                            acTrans.AddNewlyCreatedDBObject(ratr, True)
                                        End If

                                        Dim acTypeValArr(1) As TypedValue
                                        acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL"), 0)
                                        acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, vrijednost_broj), 1)
                                        Dim rb1 As ResultBuffer = New ResultBuffer(acTypeValArr)
                                        acEnt.XData = rb1

                                    End If
                                End If
                            Next
                        Else
                            ' No marker exists, so the first pass also found none and broj is 0.
                            ' Storing the file list unshifted therefore matches the numbers the
                            ' other records compute.
                            Dim acBlkTblRec As BlockTableRecord
                            Dim acBlkTbl As BlockTable
                            Dim acCir As Circle = New Circle

                            acBlkTbl = acTrans.GetObject(db.BlockTableId, OpenMode.ForRead)
                            acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                            Dim app As RegAppTable = acTrans.GetObject(db.RegAppTableId, OpenMode.ForRead)
                            If app.Has("ESScad_KANAL") = False Then
                                app.UpgradeOpen()
                                Dim ratr As New RegAppTableRecord
                                ratr.Name = "ESScad_KANAL"
                                app.Add(ratr)
                                acTrans.AddNewlyCreatedDBObject(ratr, True)
                            End If
                            ' SetDatabaseDefaults applies the database's current defaults first.
                            ' Layer is then set explicitly, and Visible False hides the circle,
                            ' whose only meaning is its XData.
                            acCir.SetDatabaseDefaults(db)
                            acCir.Center = New Point3d(0, 0, 0)
                            acCir.Radius = 2
                            acCir.Visible = False
                            acCir.Layer = "TELVILIO_RO"
                            acBlkTblRec.AppendEntity(acCir)
                            acTrans.AddNewlyCreatedDBObject(acCir, True)

                            Dim acTypeValArr(1) As TypedValue
                            acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL"), 0)
                            acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, mString(1)), 1)
                            Dim rb1 As ResultBuffer = New ResultBuffer(acTypeValArr)
                            acCir.XData = rb1

                        End If

                        ' Commits this record whether existing markers were extended or a new one
                        ' was added.
                        acTrans.Commit()
                    End Using
                End If


                ' A /P record stores one channel's settings. "/P 2 @Name@Type@0" split on "@"
                ' gives "/P 2 ", "Name", "Type" and "0". With broj 3, a marker under
                ' ESScad_KANAL_POSTAVKE_5 then receives "Name (" & datum & ")", "Type" and "0".
                ' Fewer than four "@" parts makes the index reads fail.
                If Microsoft.VisualBasic.Left(mString(0), 2) = "/P" Then
                    ' mString(1) is a String and is converted implicitly when broj is added, so a
                    ' non-numeric token raises a conversion error.
                    Dim broj_kanala As Integer = mString(1) + broj
                    Dim mString1() As String

                    ' The whole line, not mString, is split on "@", so spaces inside a name or
                    ' type survive. Only the part before the first space decides the record kind
                    ' and the number.
                    mString1 = sr.Split(New Char() {"@"c})

                    Using acTrans As Transaction = db.TransactionManager.StartTransaction
                        Dim acBlkTblRec As BlockTableRecord
                        Dim acBlkTbl As BlockTable
                        Dim acCir As Circle = New Circle

                        acBlkTbl = acTrans.GetObject(db.BlockTableId, OpenMode.ForRead)
                        acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                        Dim app As RegAppTable = acTrans.GetObject(db.RegAppTableId, OpenMode.ForRead)
                        ' Each channel number has its own application name, so
                        ' ESScad_KANAL_POSTAVKE_5 and ESScad_KANAL_POSTAVKE_6 are registered
                        ' separately.
                        If app.Has("ESScad_KANAL_POSTAVKE_" & broj_kanala) = False Then
                            app.UpgradeOpen()
                            Dim ratr As New RegAppTableRecord
                            ratr.Name = "ESScad_KANAL_POSTAVKE_" & broj_kanala
                            app.Add(ratr)
                            acTrans.AddNewlyCreatedDBObject(ratr, True)
                        End If
                        acCir.SetDatabaseDefaults(db)
                        acCir.Center = New Point3d(0, 0, 0)
                        acCir.Radius = 2
                        acCir.Visible = False
                        acCir.Layer = "TELVILIO_RO"

                        acBlkTblRec.AppendEntity(acCir)
                        acTrans.AddNewlyCreatedDBObject(acCir, True)

                        ' acTypeValArr(3) holds four values: the application name plus three
                        ' strings. ESSEXPORT and the ESSULT callbacks read these back at XData
                        ' indices 1, 2 and 3.
                        Dim acTypeValArr(3) As TypedValue
                        acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL_POSTAVKE_" & broj_kanala), 0)
                        acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, mString1(1) & " (" & datum & ")"), 1)
                        acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, mString1(2)), 2)
                        acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, mString1(3)), 3)
                        Dim rb1 As ResultBuffer = New ResultBuffer(acTypeValArr)
                        acCir.XData = rb1

                        acTrans.Commit()
                    End Using

                End If


                ' A /U record carries only a channel number. It adds a marker whose XData under
                ' ESScad_UGASEN plus the shifted number holds one empty string. ESSEXPORT only
                ' tests whether such a marker exists.
                If Microsoft.VisualBasic.Left(mString(0), 2) = "/U" Then
                    Dim broj_kanala As Integer = mString(1) + broj

                    Using acTrans As Transaction = db.TransactionManager.StartTransaction
                        Dim acBlkTblRec As BlockTableRecord
                        Dim acBlkTbl As BlockTable
                        Dim acCir As Circle = New Circle

                        acBlkTbl = acTrans.GetObject(db.BlockTableId, OpenMode.ForRead)
                        acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                        Dim app As RegAppTable = acTrans.GetObject(db.RegAppTableId, OpenMode.ForRead)
                        If app.Has("ESScad_UGASEN" & broj_kanala) = False Then
                            app.UpgradeOpen()
                            Dim ratr As New RegAppTableRecord
                            ratr.Name = "ESScad_UGASEN" & broj_kanala
                            app.Add(ratr)
                            acTrans.AddNewlyCreatedDBObject(ratr, True)
                        End If
                        acCir.SetDatabaseDefaults(db)
                        acCir.Center = New Point3d(0, 0, 0)
                        acCir.Radius = 2
                        acCir.Visible = False
                        acCir.Layer = "TELVILIO_RO"

                        acBlkTblRec.AppendEntity(acCir)
                        acTrans.AddNewlyCreatedDBObject(acCir, True)

                        Dim acTypeValArr(1) As TypedValue
                        acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_UGASEN" & broj_kanala), 0)
                        acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, ""), 1)
                        Dim rb1 As ResultBuffer = New ResultBuffer(acTypeValArr)
                        acCir.XData = rb1

                        acTrans.Commit()
                    End Using
                End If

                ' An /O record lists the identifiers belonging to a channel, followed by a colour
                ' part. Each identifier gets "_" & datum, the same suffix that field 0 of the -R,
                ' -T, -C and -S records receives, so references and imported elements still match
                ' textually after import.
                If Microsoft.VisualBasic.Left(mString(0), 2) = "/O" Then

                    Dim broj_kanala As Integer = mString(1) + broj
                    Dim mString1() As String
                    mString1 = sr.Split(New Char() {"@"c})
                    ' Split with a String argument splits on its first character, here ";", and
                    ' empty entries are kept.
                    Dim mString2() As String = mString1(1).Split(";")
                    Strr = ""
                    For i As Integer = 0 To UBound(mString2)
                        ' Same single-line If pattern: "A;B" with datum D becomes "A_D;B_D".
                        If i = 0 Then Strr = mString2(i) & "_" & datum
                        If i <> 0 Then Strr = Strr & ";" & mString2(i) & "_" & datum
                    Next

                    Using acTrans As Transaction = db.TransactionManager.StartTransaction()
                        ' The colour part is split on commas and items 1 to 3 are used, so it
                        ' needs at least four items. Items 1 and 2 lose their first three
                        ' characters, and item 3 loses its first three and its last character. For
                        ' an 8-character item 3, Mid from position 4 with length 4 keeps
                        ' characters 4 to 7.
                        Dim mString3() As String = mString1(2).Split(New Char() {","c})
                        Dim mString4() As String
                        Dim NazivBoje, d, B As String

                        NazivBoje = Mid(mString3(3), 4, mString3(3).Length - 4)
                        d = Microsoft.VisualBasic.Right(mString3(1), mString3(1).Length - 3)
                        B = Microsoft.VisualBasic.Right(mString3(2), mString3(2).Length - 3)
                        ' Four layers are prepared per channel: TELVILIO_KANAL_n from the colour
                        ' values, plus _T_CIJEVI, _T_RO and _T_RO1. Each then goes through
                        ' provjera_SP_lejera.
                        kreiraj_lejer_rgb("TELVILIO_KANAL_" & broj_kanala, d, B, NazivBoje)
                        Call kreiraj_lejer("TELVILIO_KANAL_" & broj_kanala & "_T_CIJEVI")
                        Call kreiraj_lejer("TELVILIO_KANAL_" & broj_kanala & "_T_RO")
                        Call kreiraj_lejer("TELVILIO_KANAL_" & broj_kanala & "_T_RO1")

                        Call provjera_SP_lejera("TELVILIO_KANAL_" & broj_kanala)
                        Call provjera_SP_lejera("TELVILIO_KANAL_" & broj_kanala & "_T_CIJEVI")
                        Call provjera_SP_lejera("TELVILIO_KANAL_" & broj_kanala & "_T_RO")
                        Call provjera_SP_lejera("TELVILIO_KANAL_" & broj_kanala & "_T_RO1")

                        Call kreiraj_lejer("TELVILIO_RO")
                        Call provjera_SP_lejera("TELVILIO_RO")

                        Dim acBlkTblRec As BlockTableRecord
                        Dim acBlkTbl As BlockTable
                        Dim acCir As Circle = New Circle

                        acBlkTbl = acTrans.GetObject(db.BlockTableId, OpenMode.ForRead)
                        acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                        Dim app As RegAppTable = acTrans.GetObject(db.RegAppTableId, OpenMode.ForRead)
                        ' The member-list marker uses ESScad_KANAL directly followed by the
                        ' number, for example ESScad_KANAL5. This is a different application name
                        ' from the plain ESScad_KANAL of the channel-list markers.
                        If app.Has("ESScad_KANAL" & broj_kanala) = False Then
                            app.UpgradeOpen()
                            Dim ratr As New RegAppTableRecord
                            ratr.Name = "ESScad_KANAL" & broj_kanala
                            app.Add(ratr)
                            acTrans.AddNewlyCreatedDBObject(ratr, True)
                        End If
                        acCir.SetDatabaseDefaults(db)
                        acCir.Center = New Point3d(0, 0, 0)
                        acCir.Radius = 2
                        acCir.Visible = False
                        acCir.Layer = "TELVILIO_RO"
                        acBlkTblRec.AppendEntity(acCir)
                        acTrans.AddNewlyCreatedDBObject(acCir, True)
                        Dim acTypeValArr(1) As TypedValue
                        acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL" & broj_kanala), 0)
                        acTypeValArr.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Strr), 1)
                        Dim rb1 As ResultBuffer = New ResultBuffer(acTypeValArr)
                        acCir.XData = rb1
                        acTrans.Commit()
                    End Using
                End If
                ' A -R record holds "@"-separated parts. Part 1 is a "ß"-separated list of at
                ' least 30 fields, and parts 2 to 4 go unchanged to ro_import, followed by the
                ' shifted channel number.
                If Microsoft.VisualBasic.Left(mString(0), 2) = "-R" Then
                    Dim broj_kanala As Integer = mString(1) + broj
                    Dim mX As String
                    Dim mY As String
                    Dim mZ As String
                    Dim mT As String
                    Dim mS() As String

                    ' Part 0 is the "-R n " prefix. A line with fewer than five parts fails at
                    ' mS(4).
                    mS = sr.Split(New Char() {"@"c})
                    mX = mS(1)
                    mY = mS(2)
                    mZ = mS(3)
                    mT = mS(4)

                    Dim mX2() As String = mX.Split(New Char() {"ß"c})
                    ' Field 0 gets the run's "_" & datum suffix, matching the suffixed identifiers
                    ' written by the /O record.
                    mX2(0) = mX2(0) & "_" & datum
                    ' Field 21 holds channel numbers and is offset by broj: "2" with broj 3
                    ' becomes "5". The sum is computed as a Double and stored back as text. The
                    ' second test below sees the already shifted value, which has no semicolon, so
                    ' a single number is never shifted twice.
                    If InStr(1, mX2(21), ";") = 0 Then mX2(21) = CType(mX2(21), Double) + broj
                    If InStr(1, mX2(21), ";") <> 0 Then
                        ' A list such as "1;2" becomes "4;5" with broj 3. Empty entries are not
                        ' removed here, so "1;;2" makes the Integer conversion fail.
                        Dim proba() As String = mX2(21).Split(New Char() {";"c})
                        Dim rezultat_broj As Integer
                        Strr = ""
                        For i As Integer = 0 To UBound(proba)
                            If i = 0 Then rezultat_broj = CType(proba(i), Integer) + broj : Strr = rezultat_broj.ToString
                            If i <> 0 Then rezultat_broj = CType(proba(i), Integer) + broj : Strr = Strr & ";" & rezultat_broj.ToString
                        Next
                        mX2(21) = Strr
                    End If

                    Call ro_import(mX2(0), mX2(1), mX2(2), mX2(3), mX2(4), mX2(5), mX2(6), mX2(7), mX2(8), mX2(9), mX2(10), mX2(11), mX2(12), mX2(13), mX2(14), mX2(15), mX2(16), mX2(17), mX2(18), mX2(19), mX2(20), mX2(21), mX2(22), mX2(23), mX2(24), mX2(25), mX2(26), mX2(27), mX2(28), mX2(29), mY, mZ, mT, broj_kanala)
                End If

                ' A -T record has six "@" parts. Parts 5 and 6 are passed to Tro_import after the
                ' channel number, and field 21 is passed on without any broj offset.
                If Microsoft.VisualBasic.Left(mString(0), 2) = "-T" Then
                    Dim broj_kanala As Integer = mString(1) + broj
                    Dim mX As String
                    Dim mY As String
                    Dim mZ As String
                    Dim mT As String
                    Dim mS As String
                    Dim mU As String
                    Dim mS1() As String

                    mS1 = sr.Split(New Char() {"@"c})


                    mX = mS1(1)
                    mY = mS1(2)
                    mZ = mS1(3)
                    mT = mS1(4)
                    mS = mS1(5)
                    mU = mS1(6)
                    ' As with -R, all 30 "ß" fields are indexed in the call, so a shorter list
                    ' fails before Tro_import runs.
                    Dim mX2() As String = mX.Split(New Char() {"ß"c})
                    mX2(0) = mX2(0) & "_" & datum
                    Call Tro_import(mX2(0), mX2(1), mX2(2), mX2(3), mX2(4), mX2(5), mX2(6), mX2(7), mX2(8), mX2(9), mX2(10), mX2(11), mX2(12), mX2(13), mX2(14), mX2(15), mX2(16), mX2(17), mX2(18), mX2(19), mX2(20), mX2(21), mX2(22), mX2(23), mX2(24), mX2(25), mX2(26), mX2(27), mX2(28), mX2(29), mY, mZ, mT, broj_kanala, mS, mU)
                End If

                ' A -C record is handled like -R, including the broj offset of field 21. Part 5 is
                ' passed to CIJEV_IMPORT ahead of the channel number.
                If Microsoft.VisualBasic.Left(mString(0), 2) = "-C" Then
                    Dim broj_kanala As Integer = mString(1) + broj
                    Dim mX As String
                    Dim mY As String
                    Dim mZ As String
                    Dim mT As String
                    Dim mS2() As String
                    mS2 = sr.Split(New Char() {"@"c})

                    mX = mS2(1)
                    mY = mS2(2)
                    mZ = mS2(3)
                    mT = mS2(4)
                    Dim mU = mS2(5)

                    Dim mX2() As String = mX.Split(New Char() {"ß"c})
                    mX2(0) = mX2(0) & "_" & datum

                    If InStr(1, mX2(21), ";") = 0 Then mX2(21) = CType(mX2(21), Double) + broj
                    If InStr(1, mX2(21), ";") <> 0 Then
                        Dim proba() As String = mX2(21).Split(New Char() {";"c})
                        Dim rezultat_broj As Integer
                        Strr = ""
                        For i As Integer = 0 To UBound(proba)
                            If i = 0 Then rezultat_broj = CType(proba(i), Integer) + broj : Strr = rezultat_broj.ToString
                            If i <> 0 Then rezultat_broj = CType(proba(i), Integer) + broj : Strr = Strr & ";" & rezultat_broj.ToString
                        Next
                        mX2(21) = Strr
                    End If

                    Call CIJEV_IMPORT(mX2(0), mX2(1), mX2(2), mX2(3), mX2(4), mX2(5), mX2(6), mX2(7), mX2(8), mX2(9), mX2(10), mX2(11), mX2(12), mX2(13), mX2(14), mX2(15), mX2(16), mX2(17), mX2(18), mX2(19), mX2(20), mX2(21), mX2(22), mX2(23), mX2(24), mX2(25), mX2(26), mX2(27), mX2(28), mX2(29), mY, mZ, mT, mU, broj_kanala)
                End If

                ' An -S record is read without a channel number: mString(1) is never used and
                ' nothing is offset by broj. Field 0 still gets the datum suffix, and parts 2 to 5
                ' go to SPOREDNA_CIJEV_IMPORT.
                If Microsoft.VisualBasic.Left(mString(0), 2) = "-S" Then
                    Dim mX As String
                    Dim mY As String
                    Dim mZ As String
                    Dim mT As String
                    Dim mS3() As String
                    mS3 = sr.Split(New Char() {"@"c})

                    mX = mS3(1)
                    mY = mS3(2)
                    mZ = mS3(3)
                    mT = mS3(4)
                    Dim mU = mS3(5)

                    Dim mX2() As String = mX.Split(New Char() {"ß"c})
                    mX2(0) = mX2(0) & "_" & datum

                    Call SPOREDNA_CIJEV_IMPORT(mX2(0), mX2(1), mX2(2), mX2(3), mX2(4), mX2(5), mX2(6), mX2(7), mX2(8), mX2(9), mX2(10), mX2(11), mX2(12), mX2(13), mX2(14), mX2(15), mX2(16), mX2(17), mX2(18), mX2(19), mX2(20), mX2(21), mX2(22), mX2(23), mX2(24), mX2(25), mX2(26), mX2(27), mX2(28), mX2(29), mY, mZ, mT, mU)

                End If
            Loop
            oReader.Close()
            End Using

        End If

        ' Regenerates the display so that markers and imported elements are redrawn from the
        ' updated database.
        Application.DocumentManager.MdiActiveDocument.Editor.Regen()

        ' ESSULT26 refills the palette, and does nothing unless the palette is shown for this
        ' drawing.
        Call ESSULT26()

        doc = Application.DocumentManager.MdiActiveDocument
        ' Two ESC characters (Chr(27)) cancel any command still active, and then ESSILK is queued.
        ' The trailing space acts as Enter. SendStringToExecute only queues the text, so it runs
        ' after this command has returned.
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        doc.SendStringToExecute("ESSILK ", True, False, False)


    End Sub

    ''' <summary>
    ''' Writes the drawing's channel data to a chosen .esscad file in the record format that
    ''' ESSIMPORT reads. Element entities are collected first. Then, for each channel number, it
    ''' writes *K, /P, an optional /U, and /O lines followed by element data through
    ''' upisi_podatke_ro_ili_cijev. Side pipes come last, then a closing ESSCAD FILE line. Missing
    ''' settings markers are created with default values during export, so the drawing itself can
    ''' change.
    ''' </summary>
    <CommandMethod("ESSEXPORT")> _
        Public Shared Sub ESSEXPORT()


        Dim strTekst1 As String = ""
        mypalleteWD.SaveFileDialog1.Filter = "TXT Files (*.esscad*)|*.esscad"
        If mypalleteWD.SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The chosen file is first written with an empty string and append set to False, so
            ' its earlier content is gone before any dodaj_upis_u_datoteku call. Cancelling
            ' returns before anything is read or written.
            My.Computer.FileSystem.WriteAllText(mypalleteWD.SaveFileDialog1.FileName, strTekst1, False)
        Else
            Exit Sub
        End If
        ' The three lists are parallel: index j of listatekst, listaobjid and listalejer all
        ' describe the same entity.
        Dim listatekst As New List(Of String)
        Dim listalejer As New List(Of String)
        Dim listaobjid As New List(Of ObjectId)

        SetFocus(Application.MainWindow.Handle)
        Dim doc2 As Document = Application.DocumentManager.MdiActiveDocument
        Dim db2 As Database = doc2.Database
        Dim tekstoknoja As String = "0"
        Dim tekstoknolejer As String = "0"
        ' doc2/db2 and newdoc/newdb both come from the active document, so both passes below read
        ' the same database.
        Dim newdoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim newdb As Database = newdoc.Database


        Using acTrans As Transaction = newdb.TransactionManager.StartTransaction
            Dim acSSet As SelectionSet
            Dim acSSPrompt As PromptSelectionResult
            Dim accColid As New ObjectIdCollection()

            ' Selects entities with XData under ESScad whose type is anything but Text. The "<not"
            ' and "not>" operators wrap the type test.
            Dim sfType(3) As TypedValue
            sfType.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad"), 0)
            sfType.SetValue(New TypedValue(DxfCode.Operator, "<not"), 1)
            sfType.SetValue(New TypedValue(DxfCode.Start, "Text,"), 2)
            sfType.SetValue(New TypedValue(DxfCode.Operator, "not>"), 3)
            Dim SelFil As SelectionFilter = New SelectionFilter(sfType)
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim AllObjects As PromptSelectionResult = ed.SelectAll(SelFil)
            Dim obj As Object

            If AllObjects.Status = PromptStatus.OK Then
                acSSet = AllObjects.Value
                accColid = New ObjectIdCollection(acSSet.GetObjectIds())
                For Each obj In accColid

                    Dim rbList As ResultBuffer
                    Dim d As Integer = 0
                    Dim entity As Entity = CType(acTrans.GetObject(obj, OpenMode.ForRead), Entity)
                    rbList = entity.GetXDataForApplication("ESScad")
                    Dim rb As TypedValue
                    Dim i As Integer = 0
                    ' An entity without ESScad data stops the export here, after the file has
                    ' already been emptied.
                    If rbList Is Nothing Then
                        acTrans.Dispose()
                        Exit Sub
                    End If

                    ' The string at index 1 (tekstoknoja) is what /O member lists are later
                    ' compared against, and index 2 gives the kind. Both variables are declared
                    ' outside the loop, so an entity with a shorter buffer keeps the previous
                    ' entity's values.
                    For Each rb In rbList
                        If i = 1 Then tekstoknoja = rb.Value.ToString
                        If i = 2 Then tekstoknolejer = rb.Value.ToString
                        i += 1
                    Next
                    ' Only the kinds TEKST RO, REVIZIJSKO OKNO and CIJEV are collected; every
                    ' other kind is ignored for the rest of the export.
                    If tekstoknolejer = "TEKST RO" Then
                        listatekst.Add(tekstoknoja)
                        listaobjid.Add(entity.ObjectId)
                        listalejer.Add(entity.Layer)
                    End If

                    If tekstoknolejer = "REVIZIJSKO OKNO" Then
                        listatekst.Add(tekstoknoja)
                        listaobjid.Add(entity.ObjectId)
                        listalejer.Add(entity.Layer)
                    End If

                    If tekstoknolejer = "CIJEV" Then
                        listatekst.Add(tekstoknoja)
                        listaobjid.Add(entity.ObjectId)
                        listalejer.Add(entity.Layer)
                    End If
                Next

            End If
            acTrans.Commit()
        End Using

        ' Second pass over the channel-list markers. This transaction can add settings markers, so
        ' it is committed at the end.
        Using acTrans As Transaction = db2.TransactionManager.StartTransaction
            Dim acSSet As SelectionSet
            Dim acSSPrompt As PromptSelectionResult
            Dim accColid As New ObjectIdCollection()
            Dim sfType(1) As TypedValue
            sfType.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            sfType.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL"), 1)
            Dim SelFil As SelectionFilter = New SelectionFilter(sfType)
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim AllObjects As PromptSelectionResult = ed.SelectAll(SelFil)
            Dim obj As Object


            If AllObjects.Status = PromptStatus.OK Then
                acSSet = AllObjects.Value
                accColid = New ObjectIdCollection(acSSet.GetObjectIds())
                For Each obj In accColid

                    Dim rbList As ResultBuffer
                    Dim d As Integer = 0
                    Dim entity As Entity = CType(acTrans.GetObject(obj, OpenMode.ForRead), Entity)
                    rbList = entity.GetXDataForApplication("ESScad_KANAL")

                    Dim rb As TypedValue
                    Dim i As Integer = 0
                    If rbList Is Nothing Then
                        acTrans.Dispose()
                        Exit Sub
                    End If
                    Dim vrijednost_broj As String = ""

                    For Each rb In rbList
                        If i = 1 Then vrijednost_broj = rb.Value.ToString

                        i += 1
                    Next

                    ' A single number is written as one *K line and handled directly. A ";" list
                    ' goes to the Else branch, which repeats the same steps for each number in
                    ' turn.
                    If InStr(1, vrijednost_broj, ";") = 0 Then 'JEDNA BROJCANA VRIJEDNOST

                        ' A marker with an empty list writes nothing at all.
                        If vrijednost_broj <> "" Then


                            dodaj_upis_u_datoteku("*K" & " " & vrijednost_broj)

                            ' Defaults used when no settings marker exists for the number: name
                            ' Kanal_n, type Mjesoviti and image number 0.
                            Dim naziv_kanala As String = "Kanal_" & vrijednost_broj
                            Dim tip_kanala As String = "Mjesoviti"
                            Dim broj_slike As String = "0"
                            Dim broj_okana As Integer = 0

                            Dim accColid1 As New ObjectIdCollection()
                            Dim sfType1(1) As TypedValue
                            sfType1.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                            ' The settings lookup uses the same name pattern the /P import writes:
                            ' ESScad_KANAL_POSTAVKE_ plus the number.
                            sfType1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL_POSTAVKE_" & vrijednost_broj), 1)
                            Dim SelFil1 As SelectionFilter = New SelectionFilter(sfType1)
                            Dim ed1 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                            Dim AllObjects1 As PromptSelectionResult = ed1.SelectAll(SelFil1)
                            Dim obj1 As Object

                            If AllObjects1.Status = PromptStatus.OK Then
                                Dim acSSet1 As SelectionSet = AllObjects1.Value
                                accColid1 = New ObjectIdCollection(acSSet1.GetObjectIds())
                                ' Each settings marker found writes its own /P line, for example
                                ' "/P 5 @Kanal_5@Mjesoviti@0". ESSIMPORT splits this on "@" back
                                ' into name, type and number.
                                For Each obj1 In accColid1

                                    Dim rbList1 As ResultBuffer
                                    Dim d1 As Integer = 0
                                    Dim entity1 As Entity = CType(acTrans.GetObject(obj1, OpenMode.ForRead), Entity)
                                    rbList1 = entity1.GetXDataForApplication("ESScad_KANAL_POSTAVKE_" & vrijednost_broj)

                                    Dim rb1 As TypedValue
                                    Dim i1 As Integer = 0
                                    ' Exiting here leaves the file holding only the lines written
                                    ' so far.
                                    If rbList1 Is Nothing Then
                                        acTrans.Dispose()
                                        Exit Sub
                                    End If


                                    For Each rb1 In rbList1
                                        If i1 = 1 Then naziv_kanala = rb1.Value.ToString
                                        If i1 = 2 Then tip_kanala = rb1.Value.ToString
                                        If i1 = 3 Then broj_slike = rb1.Value.ToString

                                        i1 += 1

                                    Next
                                    Dim Spojor() As String
                                    Spojor = {"/P", vrijednost_broj, "@" & naziv_kanala, "@" & tip_kanala, "@" & broj_slike}

                                    dodaj_upis_u_datoteku(Spojor(0) & " " & Spojor(1) & " " & Spojor(2) & Spojor(3) & Spojor(4))

                                Next
                            Else
                                ' Without a settings marker, one is created from the defaults
                                ' above and the /P line is written from the same values. This way
                                ' every exported channel number gets a /P line.
                                Dim acBlkTbl As BlockTable = acTrans.GetObject(db2.BlockTableId, OpenMode.ForRead)
                                Dim acBlkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                                Dim app As RegAppTable = acTrans.GetObject(db2.RegAppTableId, OpenMode.ForRead)
                                If app.Has("ESScad_KANAL_POSTAVKE_" & vrijednost_broj) = False Then
                                    app.UpgradeOpen()
                                    Dim ratr As New RegAppTableRecord
                                    ratr.Name = "ESScad_KANAL_POSTAVKE_" & vrijednost_broj
                                    app.Add(ratr)
                                    acTrans.AddNewlyCreatedDBObject(ratr, True)
                                End If


                                Dim acCir As Circle = New Circle
                                acCir.SetDatabaseDefaults(db2)
                                acCir.Center = New Point3d(0, 0, 0)
                                acCir.Radius = 2
                                acCir.Visible = False
                                acCir.Layer = "TELVILIO_RO"
                                acBlkTblRec.AppendEntity(acCir)
                                acTrans.AddNewlyCreatedDBObject(acCir, True)

                                Dim acTypeValArr1(3) As TypedValue
                                acTypeValArr1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL_POSTAVKE_" & vrijednost_broj), 0)
                                acTypeValArr1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, naziv_kanala), 1)
                                acTypeValArr1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, tip_kanala), 2)
                                acTypeValArr1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, broj_slike), 3)

                                Dim rb10 As ResultBuffer = New ResultBuffer(acTypeValArr1)
                                acCir.XData = rb10
                                Dim Spojor() As String
                                Spojor = {"/P", vrijednost_broj, "@" & naziv_kanala, "@" & tip_kanala, "@" & broj_slike}
                                dodaj_upis_u_datoteku(Spojor(0) & " " & Spojor(1) & " " & Spojor(2) & Spojor(3) & Spojor(4))

                            End If
                            ' A nested transaction used only for reading. Any circle under
                            ' ESScad_UGASEN plus the number produces a "/U n" line, and its
                            ' contents are never read. The transaction is disposed rather than
                            ' committed.
                            Using acTrans1 As Transaction = db2.TransactionManager.StartTransaction
                                Dim accColid2 As New ObjectIdCollection()
                                Dim sfType2(1) As TypedValue
                                sfType2.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                                sfType2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_UGASEN" & vrijednost_broj), 1)
                                Dim SelFil2 As SelectionFilter = New SelectionFilter(sfType2)
                                Dim ed2 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                                Dim AllObjects2 As PromptSelectionResult = ed.SelectAll(SelFil2)

                                If AllObjects2.Status = PromptStatus.OK Then dodaj_upis_u_datoteku("/U" & " " & vrijednost_broj)
                                acTrans1.Dispose()
                            End Using

                            Dim accColid3 As New ObjectIdCollection()
                            Dim sfType3(1) As TypedValue
                            sfType3.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                            ' The member list sits under ESScad_KANAL followed directly by the
                            ' number, as the /O import stores it.
                            sfType3.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL" & vrijednost_broj), 1)
                            Dim SelFil3 As SelectionFilter = New SelectionFilter(sfType3)
                            Dim ed3 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                            Dim AllObjects3 As PromptSelectionResult = ed3.SelectAll(SelFil3)
                            Dim obj3 As Object

                            If AllObjects3.Status = PromptStatus.OK Then
                                Dim acSSet3 As SelectionSet = AllObjects3.Value
                                accColid3 = New ObjectIdCollection(acSSet3.GetObjectIds())
                                For Each obj3 In accColid3

                                    Dim rbList1 As ResultBuffer
                                    Dim d1 As Integer = 0
                                    Dim entity1 As Entity = CType(acTrans.GetObject(obj3, OpenMode.ForRead), Entity)
                                    rbList1 = entity1.GetXDataForApplication("ESScad_KANAL" & vrijednost_broj)
                                    Dim rb1 As TypedValue
                                    Dim i1 As Integer = 0

                                    If rbList1 Is Nothing Then
                                        acTrans.Dispose()
                                        Exit Sub
                                    End If
                                    Dim vrijednost_td As String = ""
                                    For Each rb1 In rbList1
                                        ' Index 1 holds the ";"-separated member identifiers of
                                        ' the channel.
                                        If i1 = 1 Then vrijednost_td = rb1.Value.ToString

                                        i1 += 1
                                    Next
                                    Dim boja As String
                                    ' The colour comes from the TELVILIO_KANAL_n layer through
                                    ' vrati_boju_lejera. It follows the member list after a second
                                    ' "@", which is the part the /O import splits on commas.
                                    boja = vrati_boju_lejera("TELVILIO_KANAL_" & vrijednost_broj)
                                    dodaj_upis_u_datoteku("/O" & " " & vrijednost_broj & " " & "@" & vrijednost_td & "@" & boja)

                                    ' Each member identifier is compared with every collected
                                    ' identifier, and each match calls upisi_podatke_ro_ili_cijev
                                    ' with that entity's ObjectId. An identifier held by two
                                    ' collected entities is therefore written twice, and one held
                                    ' by none writes nothing.
                                    For Each tip_okna As String In (vrijednost_td.Split(New Char() {";"c}))

                                        For j As Integer = 0 To (listatekst.Count - 1)
                                            If tip_okna = listatekst(j) Then upisi_podatke_ro_ili_cijev(tip_okna, vrijednost_broj, listaobjid(j))


                                        Next
                                    Next
                                Next
                            End If

                        End If


                    Else

                        ' List case: "*K 1;3" is written once for the whole list, and the
                        ' settings, /U and /O steps then run for 1 and then for 3.
                        dodaj_upis_u_datoteku("*K" & " " & vrijednost_broj)

                        ' RemoveEmptyEntries skips empty numbers, so "1;;3" is processed as 1 and
                        ' 3.
                        For Each naz As String In (vrijednost_broj.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries))

                            Dim naziv_kanala As String = "Kanal_" & naz
                            Dim tip_kanala As String = "Mjesoviti"
                            Dim broj_slike As String = "0"
                            Dim broj_okana As Integer = 0

                            Dim accColid1 As New ObjectIdCollection()
                            Dim sfType1(1) As TypedValue
                            sfType1.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                            sfType1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL_POSTAVKE_" & naz), 1)
                            Dim SelFil1 As SelectionFilter = New SelectionFilter(sfType1)
                            Dim ed1 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                            Dim AllObjects1 As PromptSelectionResult = ed1.SelectAll(SelFil1)
                            Dim obj1 As Object

                            If AllObjects1.Status = PromptStatus.OK Then
                                Dim acSSet1 As SelectionSet = AllObjects1.Value
                                accColid1 = New ObjectIdCollection(acSSet1.GetObjectIds())
                                For Each obj1 In accColid1

                                    Dim rbList1 As ResultBuffer
                                    Dim d1 As Integer = 0
                                    Dim entity1 As Entity = CType(acTrans.GetObject(obj1, OpenMode.ForRead), Entity)
                                    rbList1 = entity1.GetXDataForApplication("ESScad_KANAL_POSTAVKE_" & naz)

                                    Dim rb1 As TypedValue
                                    Dim i1 As Integer = 0
                                    If rbList1 Is Nothing Then
                                        acTrans.Dispose()
                                        Exit Sub
                                    End If


                                    For Each rb1 In rbList1
                                        If i1 = 1 Then naziv_kanala = rb1.Value.ToString
                                        If i1 = 2 Then tip_kanala = rb1.Value.ToString
                                        If i1 = 3 Then broj_slike = rb1.Value.ToString

                                        i1 += 1

                                    Next
                                    Dim Spojor() As String
                                    Spojor = {"/P", naz, "@" & naziv_kanala, "@" & tip_kanala, "@" & broj_slike}

                                    dodaj_upis_u_datoteku(Spojor(0) & " " & Spojor(1) & " " & Spojor(2) & Spojor(3) & Spojor(4))

                                Next
                            Else
                                ' Same default-marker creation as the single-number case, using
                                ' naz as the number.
                                Dim acBlkTbl As BlockTable = acTrans.GetObject(db2.BlockTableId, OpenMode.ForRead)
                                Dim acBlkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                                Dim app As RegAppTable = acTrans.GetObject(db2.RegAppTableId, OpenMode.ForRead)
                                If app.Has("ESScad_KANAL_POSTAVKE_" & naz) = False Then
                                    app.UpgradeOpen()
                                    Dim ratr As New RegAppTableRecord
                                    ratr.Name = "ESScad_KANAL_POSTAVKE_" & naz
                                    app.Add(ratr)
                                    acTrans.AddNewlyCreatedDBObject(ratr, True)
                                End If


                                Dim acCir As Circle = New Circle
                                acCir.SetDatabaseDefaults(db2)
                                acCir.Center = New Point3d(0, 0, 0)
                                acCir.Radius = 2
                                acCir.Visible = False
                                acCir.Layer = "TELVILIO_RO"
                                acBlkTblRec.AppendEntity(acCir)
                                acTrans.AddNewlyCreatedDBObject(acCir, True)

                                Dim acTypeValArr1(3) As TypedValue
                                acTypeValArr1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL_POSTAVKE_" & naz), 0)
                                acTypeValArr1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, naziv_kanala), 1)
                                acTypeValArr1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, tip_kanala), 2)
                                acTypeValArr1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, broj_slike), 3)

                                Dim rb10 As ResultBuffer = New ResultBuffer(acTypeValArr1)
                                acCir.XData = rb10
                                Dim Spojor() As String
                                Spojor = {"/P", naz, "@" & naziv_kanala, "@" & tip_kanala, "@" & broj_slike}
                                dodaj_upis_u_datoteku(Spojor(0) & " " & Spojor(1) & " " & Spojor(2) & Spojor(3) & Spojor(4))

                            End If
                            Using acTrans1 As Transaction = db2.TransactionManager.StartTransaction
                                Dim accColid2 As New ObjectIdCollection()
                                Dim sfType2(1) As TypedValue
                                sfType2.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                                sfType2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_UGASEN" & naz), 1)
                                Dim SelFil2 As SelectionFilter = New SelectionFilter(sfType2)
                                Dim ed2 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                                Dim AllObjects2 As PromptSelectionResult = ed.SelectAll(SelFil2)

                                If AllObjects2.Status = PromptStatus.OK Then dodaj_upis_u_datoteku("/U" & " " & naz)
                                acTrans1.Dispose()
                            End Using

                            Dim accColid3 As New ObjectIdCollection()
                            Dim sfType3(1) As TypedValue
                            sfType3.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                            sfType3.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL" & naz), 1)
                            Dim SelFil3 As SelectionFilter = New SelectionFilter(sfType3)
                            Dim ed3 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                            Dim AllObjects3 As PromptSelectionResult = ed3.SelectAll(SelFil3)
                            Dim obj3 As Object

                            If AllObjects3.Status = PromptStatus.OK Then
                                Dim acSSet3 As SelectionSet = AllObjects3.Value
                                accColid3 = New ObjectIdCollection(acSSet3.GetObjectIds())
                                For Each obj3 In accColid3

                                    Dim rbList1 As ResultBuffer
                                    Dim d1 As Integer = 0
                                    Dim entity1 As Entity = CType(acTrans.GetObject(obj3, OpenMode.ForRead), Entity)
                                    rbList1 = entity1.GetXDataForApplication("ESScad_KANAL" & naz)
                                    Dim rb1 As TypedValue
                                    Dim i1 As Integer = 0

                                    If rbList1 Is Nothing Then
                                        acTrans.Dispose()
                                        Exit Sub
                                    End If
                                    Dim vrijednost_td As String = ""
                                    For Each rb1 In rbList1
                                        If i1 = 1 Then vrijednost_td = rb1.Value.ToString

                                        i1 += 1
                                    Next
                                    Dim boja As String
                                    boja = vrati_boju_lejera("TELVILIO_KANAL_" & naz)
                                    dodaj_upis_u_datoteku("/O" & " " & naz & " " & "@" & vrijednost_td & "@" & boja)

                                    ' Empty entries are kept in this split, so an empty member
                                    ' only matches a collected entity whose index-1 string is also
                                    ' empty.
                                    For Each tip_okna As String In (vrijednost_td.Split(New Char() {";"c}))

                                        For j As Integer = 0 To (listatekst.Count - 1)
                                            If tip_okna = listatekst(j) Then upisi_podatke_ro_ili_cijev(tip_okna, naz, listaobjid(j))


                                        Next
                                    Next
                                Next
                            End If

                        Next
                    End If

                Next

            End If
            ' Commit keeps any settings markers created during the export.
            acTrans.Commit()
        End Using

        ' Side pipes are written last, outside the transaction, from collected entities on layer
        ' TELVILIO_S_CIJEV. Only entities of the three collected kinds can appear here.
        For j As Integer = 0 To listalejer.Count - 1
            If listalejer(j) = "TELVILIO_S_CIJEV" Then upisi_podatke_sporedna_cijev(listaobjid(j))
        Next

        ' The closing ESSCAD FILE line matches none of the import prefixes, so ESSIMPORT skips it.
        dodaj_upis_u_datoteku("ESSCAD FILE")
    End Sub

    ''' <summary>
    ''' Switches the palette layout according to CheckBox8. Checked gives a tree 203 high with the
    ''' grid and CheckBox1 to CheckBox7 visible; unchecked gives a tree 398 high with them hidden.
    ''' The grid is emptied in both cases. Under On Error Resume Next a failing statement is skipped
    ''' and the rest still run.
    ''' </summary>
    <CommandMethod("ESSIZMPAL")> _
    Public Shared Sub ESSIZMPAL()
        On Error Resume Next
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
            ' With a channel number in TextBox1, the grid is rebuilt. BROJ_OKNA_IDENT is reset,
            ' v20_oibovi_kanala returns one identifier or a ";" list, and v20_ispuni_datagrid runs
            ' once per identifier. The same rebuild step recurs in several callbacks below.
            If mypalleteWD.TextBox1.Text <> "" Then
                mypalleteWD.DataGridView1.Rows.Clear()
                BROJ_OKNA_IDENT = 0
                Dim oibovi1 As String
                oibovi1 = v20_oibovi_kanala(mypalleteWD.TextBox1.Text)
                If InStr(1, oibovi1, ";") = 0 Then
                    v20_ispuni_datagrid(oibovi1, mypalleteWD.TextBox1.Text)
                Else
                    For Each oib As String In (oibovi1.Split(New Char() {";"c}))
                        v20_ispuni_datagrid(oib, mypalleteWD.TextBox1.Text)
                    Next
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

    End Sub

    ''' <summary>
    ''' The command line name is ESSISPUNIPALETU even though the method is called ESSISPUNIPALET;
    ''' only the attribute string is what users type.
    ''' </summary>
    <CommandMethod("ESSISPUNIPALETU")> _
        Public Shared Sub ESSISPUNIPALET()
        v20_ispuni_paletu()
    End Sub
    ''' <summary>
    ''' Hides GroupBox1, shows GroupBox2 and sets TRENUTNI_DWG to "0". Every guarded ESSULT callback
    ''' then stops at its drawing-name check until TRENUTNI_DWG matches the active drawing again.
    ''' </summary>
    <CommandMethod("ESSIZBRISIPALETU")> _
        Public Shared Sub ESSIZBRISIPALETU()
        mypalleteWD.GroupBox1.Visible = False
        mypalleteWD.GroupBox2.Visible = True
        TRENUTNI_DWG = "0"

    End Sub

    ''' <summary>
    ''' Rebuilds the grid only when it is already visible and TextBox1 is not empty; the layout
    ''' itself is left unchanged.
    ''' </summary>
    <CommandMethod("ESSISPUNIDG")> _
        Public Shared Sub ESSISPUNIDG()
        On Error Resume Next
        If mypalleteWD.DataGridView1.Visible = True Then
            If mypalleteWD.TextBox1.Text <> "" Then
                mypalleteWD.DataGridView1.Rows.Clear()
                BROJ_OKNA_IDENT = 0
                Dim oibovi1 As String
                oibovi1 = v20_oibovi_kanala(mypalleteWD.TextBox1.Text)
                If InStr(1, oibovi1, ";") = 0 Then
                    v20_ispuni_datagrid(oibovi1, mypalleteWD.TextBox1.Text)
                Else
                    For Each oib As String In (oibovi1.Split(New Char() {";"c}))
                        v20_ispuni_datagrid(oib, mypalleteWD.TextBox1.Text)
                    Next
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Creates the palette set once and keeps it in the shared PaletteSet field; later calls only
    ''' make it visible again. Both paths refill it with v20_ispuni_paletu and then show
    ''' LISTA_BROJEVA.Count in TextBox4, the count that ESSULT8 and ESSULT13 compare with 20.
    ''' </summary>
    <CommandMethod("ESSultimate")> _
    Public Shared Sub ESSultimate()

        If PaletteSet Is Nothing Then
            PaletteSet = New Bricscad.Windows.PaletteSet("ESScad Treeview")
            PaletteSet.Size = New System.Drawing.Size(280, 630)
            PaletteSet.MinimumSize = New System.Drawing.Size(280, 630)
            PaletteSet.Dock = DockSides.Right
            PaletteSet.DockEnabled = DockSides.Right
            PaletteSet.Dock = DockSides.Right
            PaletteSet.Size = New System.Drawing.Size(280, 630)
            PaletteSet.Add("ESScad Treeview Palette", mypalleteWD)
            PaletteSet.KeepFocus = True
            PaletteSet.Visible = True
            v20_ispuni_paletu()
        Else
            PaletteSet.Visible = True
            v20_ispuni_paletu()

        End If
        SetFocus(Application.MainWindow.Handle)

        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count


    End Sub

    ''' <summary>
    ''' Stays Nothing until ESSultimate first runs. mps1_IShiden counts Nothing as hidden, which
    ''' makes every guarded callback return at once.
    ''' </summary>
    Friend Shared PaletteSet As Bricscad.Windows.PaletteSet = Nothing


    ''' <summary>
    ''' Adds a node to the channel tree. A root_str of "ROOT" adds a top-level node with text
    ''' podatak_str. Otherwise root_str is a layer name such as "TELVILIO_KANAL_7": the number is
    ''' taken from it, the channel's display name is read, and podatak_str is added under that
    ''' channel's node.
    ''' </summary>
    Public Shared Sub ESSULT1(ByVal podatak_str As String, ByVal root_str As String)
        On Error Resume Next
        ' Guard shared by the ESSULT callbacks. They return when the palette is missing or hidden.
        ' When the active drawing is not TRENUTNI_DWG, GroupBox2 is shown instead, and the
        ' following GroupBox1 test turns that into an exit.
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub


        If root_str = "ROOT" Then
            Dim myNode As New TreeNode(podatak_str)
            mypalleteWD.TreeView1.Nodes.Add(myNode)
            myNode.ImageIndex = 0
            myNode.SelectedImageIndex = 0
        Else
            Dim db As Database = Nothing
            Dim broj_s, naziv_kanala_1, tip_kanala, broj_slike As String
            doc = Application.DocumentManager.MdiActiveDocument
            db = doc.Database
            ' Len("TELVILIO_KANAL_") is 15, so Mid from position 16 keeps what follows the prefix:
            ' "TELVILIO_KANAL_7" gives "7".
            broj_s = Mid(root_str, Len("TELVILIO_KANAL_") + 1)
            naziv_kanala_1 = "Kanal_" & broj_s
            tip_kanala = "Mjesoviti"
            broj_slike = "0"

            Using acTrans As Transaction = db.TransactionManager.StartTransaction
                Dim acSSet As SelectionSet
                Dim acSSPrompt As PromptSelectionResult
                Dim accColid As New ObjectIdCollection()
                Dim sfType(1) As TypedValue
                sfType.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                sfType.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL_POSTAVKE_" & broj_s), 1)
                Dim SelFil As SelectionFilter = New SelectionFilter(sfType)
                Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                Dim AllObjects As PromptSelectionResult = ed.SelectAll(SelFil)
                Dim obj As Object

                If AllObjects.Status = PromptStatus.OK Then
                    acSSet = AllObjects.Value
                    accColid = New ObjectIdCollection(acSSet.GetObjectIds())
                    For Each obj In accColid

                        Dim rbList As ResultBuffer
                        Dim d As Integer = 0
                        Dim entity As Entity = CType(acTrans.GetObject(obj, OpenMode.ForRead), Entity)
                        rbList = entity.GetXDataForApplication("ESScad_KANAL_POSTAVKE_" & broj_s)
                        Dim rb As TypedValue
                        Dim i As Integer = 0
                        If rbList Is Nothing Then
                            acTrans.Dispose()
                            Exit Sub
                        End If
                        ' The defaults stay when the buffer is shorter. If there are several
                        ' settings markers, the last one read wins.
                        For Each rb In rbList
                            If i = 1 Then naziv_kanala_1 = rb.Value.ToString
                            'tip kanala
                            If i = 2 Then tip_kanala = rb.Value.ToString
                            'broj slike
                            If i = 3 Then broj_slike = rb.Value.ToString
                            i += 1
                       Next

                    Next
                    ' The node search sits inside the Status OK branch, so without a settings
                    ' marker for this number nothing is added to the tree.
                    Dim pos_node As Integer = 0
                    Dim pos_node_1 As Integer = 0
                    ' Top-level nodes are matched by Text. pos_node_1 counts the position so that
                    ' the child is added to the node at the matching index.
                    For Each mynode1 As TreeNode In mypalleteWD.TreeView1.Nodes
                        If mynode1.Text = naziv_kanala_1 Then
                            Dim myNode As New TreeNode(podatak_str)
                            myNode.Name = podatak_str
                            mypalleteWD.TreeView1.Nodes(pos_node_1).Nodes.Add(myNode)
                            myNode.ImageIndex = 0
                            myNode.SelectedImageIndex = 0
                            pos_node = 1
                            Exit For
                        End If
                        pos_node_1 += 1
                    Next

                    ' Fallback: Nodes.Find with searchAllChildren True looks nodes up by Name
                    ' anywhere in the tree. If it finds none, nodes(0) fails, On Error Resume Next
                    ' skips the remaining statements, and nothing is added.
                    If pos_node = 0 Then
                        Dim nodes() As TreeNode
                        nodes = mypalleteWD.TreeView1.Nodes.Find(naziv_kanala_1, 1)
                        Dim myNode As New TreeNode(podatak_str)
                        myNode.Name = podatak_str
                        nodes(0).Nodes.Add(myNode)
                        nodes(0).ImageIndex = 0
                        nodes(0).SelectedImageIndex = 0


                    End If
                End If

                acTrans.Commit()
            End Using

        End If
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count

    End Sub

    ''' <summary>
    ''' Sets image 1 on a channel's node when a circle with XData under ESScad_U plus broj_s exists.
    ''' The node is found by the display name from the channel's settings marker, which defaults to
    ''' Kanal_n.
    ''' </summary>
    Public Shared Sub ESSULT2(ByVal broj_s As String)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub

        Dim doc2 As Document = Application.DocumentManager.MdiActiveDocument
        Dim db2 As Database = doc2.Database
        Dim naziv_kanala, tip_kanala, broj_slike As String

        naziv_kanala = "Kanal_" & broj_s
        tip_kanala = "Mjesoviti"
        broj_slike = "0"

        Using acTrans As Transaction = db2.TransactionManager.StartTransaction
            Dim acSSet As SelectionSet
            Dim acSSPrompt As PromptSelectionResult
            Dim accColid As New ObjectIdCollection()
            Dim sfType(1) As TypedValue
            sfType.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            sfType.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL_POSTAVKE_" & broj_s), 1)
            Dim SelFil As SelectionFilter = New SelectionFilter(sfType)
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim AllObjects As PromptSelectionResult = ed.SelectAll(SelFil)
            Dim obj As Object

            If AllObjects.Status = PromptStatus.OK Then
                acSSet = AllObjects.Value
                accColid = New ObjectIdCollection(acSSet.GetObjectIds())
                For Each obj In accColid

                    Dim rbList As ResultBuffer
                    Dim d As Integer = 0
                    Dim entity As Entity = CType(acTrans.GetObject(obj, OpenMode.ForRead), Entity)
                    rbList = entity.GetXDataForApplication("ESScad_KANAL_POSTAVKE_" & broj_s)

                    Dim rb As TypedValue
                    Dim i As Integer = 0
                    If rbList Is Nothing Then
                        acTrans.Dispose()
                        Exit Sub
                    End If
                    For Each rb In rbList
                        If i = 1 Then naziv_kanala = rb.Value.ToString
                        If i = 2 Then tip_kanala = rb.Value.ToString
                        If i = 3 Then broj_slike = rb.Value.ToString
                        i += 1

                    Next
                Next
                ' The nested transaction is only read from. Like the outer lookup, it runs only
                ' when the settings query returned markers.
                Using acTrans2 As Transaction = db2.TransactionManager.StartTransaction
                    Dim acSSet2 As SelectionSet
                    Dim acSSPrompt2 As PromptSelectionResult
                    Dim accColid2 As New ObjectIdCollection()
                    Dim sfType2(1) As TypedValue
                    sfType2.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                    sfType2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_U" & broj_s), 1)
                    Dim SelFil2 As SelectionFilter = New SelectionFilter(sfType2)
                    Dim ed2 As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                    Dim AllObjects2 As PromptSelectionResult = ed2.SelectAll(SelFil2)

                    If AllObjects2.Status = PromptStatus.OK Then
                        Dim pos_node2 As Integer = 0

                        For Each mynode2 As TreeNode In mypalleteWD.TreeView1.Nodes
                            If mynode2.Text = naziv_kanala Then

                                mynode2.ImageIndex = 1
                                mynode2.SelectedImageIndex = 1
                                pos_node2 = 1
                                Exit For
                            End If
                        Next

                        If pos_node2 = 0 Then
                            Dim nodes2() As TreeNode
                            nodes2 = mypalleteWD.TreeView1.Nodes.Find(naziv_kanala, 1)
                            nodes2(0).ImageIndex = 1
                            nodes2(0).SelectedImageIndex = 1
                        End If
                    End If
                    acTrans2.Commit()
                End Using
            End If
            acTrans.Commit()
        End Using
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count

    End Sub

    ''' <summary>
    ''' Delegates removal to v20_izmjeni_paletu_brisi_kanal and then clears TextBox1 to TextBox3, so
    ''' the palette no longer shows a selected channel.
    ''' </summary>
    Public Shared Sub ESSULT3(ByVal broj_s As String, ByVal naziv_kanala As String)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub

        v20_izmjeni_paletu_brisi_kanal(broj_s, naziv_kanala)
        mypalleteWD.TextBox1.Text = ""
        mypalleteWD.TextBox2.Text = ""
        mypalleteWD.TextBox3.Text = ""
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count

    End Sub

    ''' <summary>
    ''' Resets the channel's node to image 0. The node is found by the display name read from its
    ''' settings marker, with a top-level Text match tried first and a Name search after it.
    ''' </summary>
    Public Shared Sub ESSULT4(ByVal broj_s As String)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub

        Dim doc2 As Document = Application.DocumentManager.MdiActiveDocument
        Dim db2 As Database = doc2.Database
        Dim naziv_kanala, tip_kanala, broj_slike As String


        naziv_kanala = "Kanal_" & broj_s
        tip_kanala = "Mjesoviti"
        broj_slike = "0"

        Using acTrans As Transaction = db2.TransactionManager.StartTransaction
            Dim acSSet As SelectionSet
            Dim acSSPrompt As PromptSelectionResult
            Dim accColid As New ObjectIdCollection()
            Dim sfType(1) As TypedValue
            sfType.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            sfType.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL_POSTAVKE_" & broj_s), 1)
            Dim SelFil As SelectionFilter = New SelectionFilter(sfType)
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim AllObjects As PromptSelectionResult = ed.SelectAll(SelFil)
            Dim obj As Object

            If AllObjects.Status = PromptStatus.OK Then
                acSSet = AllObjects.Value
                accColid = New ObjectIdCollection(acSSet.GetObjectIds())
                For Each obj In accColid

                    Dim rbList As ResultBuffer
                    Dim d As Integer = 0
                    Dim entity As Entity = CType(acTrans.GetObject(obj, OpenMode.ForRead), Entity)
                    rbList = entity.GetXDataForApplication("ESScad_KANAL_POSTAVKE_" & broj_s)

                    Dim rb As TypedValue
                    Dim i As Integer = 0
                    If rbList Is Nothing Then
                        acTrans.Dispose()
                        Exit Sub
                    End If
                    For Each rb In rbList
                        If i = 1 Then naziv_kanala = rb.Value.ToString
                        If i = 2 Then tip_kanala = rb.Value.ToString
                        If i = 3 Then broj_slike = rb.Value.ToString
                        i += 1

                    Next
                Next

                Dim pos_node As Integer = 0
                For Each mynode As TreeNode In mypalleteWD.TreeView1.Nodes
                    If mynode.Text = naziv_kanala Then
                        mynode.ImageIndex = 0
                        mynode.SelectedImageIndex = 0
                        pos_node = 1
                        Exit For
                    End If
                Next

                If pos_node = 0 Then
                    Dim nodes() As TreeNode
                    nodes = mypalleteWD.TreeView1.Nodes.Find(naziv_kanala, 1)

                    nodes(0).ImageIndex = 0
                    nodes(0).SelectedImageIndex = 0

                End If
            End If
            acTrans.Commit()
        End Using
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count

    End Sub

    ''' <summary>
    ''' Renames a channel node from naziv_kanala_stari to naziv_kanala_novi and keeps its image.
    ''' When TextBox1 shows broj_s, TextBox2 and TextBox3 are updated too.
    ''' </summary>
    Public Shared Sub ESSULT5(ByVal broj_s As String, ByVal naziv_kanala_stari As String, ByVal naziv_kanala_novi As String, ByVal tip_kanala As String)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub
        Dim pos_node As Integer = 0
        For Each mynode As TreeNode In mypalleteWD.TreeView1.Nodes
            If mynode.Text = naziv_kanala_stari Then
                Dim velicina_boja As Integer = mynode.ImageIndex
                mynode.Text = naziv_kanala_novi
                ' Name is changed along with Text, so later Nodes.Find lookups by key find the
                ' renamed node.
                mynode.Name = naziv_kanala_novi
                mynode.ImageIndex = velicina_boja
                mynode.SelectedImageIndex = velicina_boja
                pos_node = 1
                Exit For
            End If
        Next

        If pos_node = 0 Then
            Dim nodes() As TreeNode
            Dim velicina_boja As Integer
            nodes = mypalleteWD.TreeView1.Nodes.Find(naziv_kanala_stari, 1)
            velicina_boja = nodes(0).ImageIndex
            nodes(0).Text = naziv_kanala_novi
            nodes(0).Name = naziv_kanala_novi
            nodes(0).ImageIndex = velicina_boja
            nodes(0).SelectedImageIndex = velicina_boja

        End If
        If mypalleteWD.TextBox1.Text = broj_s Then
            mypalleteWD.TextBox2.Text = naziv_kanala_novi
            mypalleteWD.TextBox3.Text = tip_kanala
        End If
        ' LISTA_IMENA and LISTA_TIPA are parallel, so each index holding the old name gets both
        ' the new name and tip_kanala, not just the first such index.
        For i As Integer = 0 To LISTA_IMENA.Count - 1
            If LISTA_IMENA(i) = naziv_kanala_stari Then
                LISTA_TIPA(i) = tip_kanala
                LISTA_IMENA(i) = naziv_kanala_novi
            End If
        Next
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count
    End Sub

    ''' <summary>
    ''' Marks the channel's node with image 2, trying a top-level Text match first and then a
    ''' tree-wide search by Name.
    ''' </summary>
    Public Shared Sub ESSULT6(ByVal broj_s As String, ByVal naziv_kanala As String)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub

        Dim pos_node As Integer = 0
        For Each mynode As TreeNode In mypalleteWD.TreeView1.Nodes

            If mynode.Text = naziv_kanala Then
                mynode.ImageIndex = 2
                mynode.SelectedImageIndex = 2
                pos_node = 1
                Exit For
            End If
        Next

        If pos_node = 0 Then
            Dim nodes() As TreeNode
            nodes = mypalleteWD.TreeView1.Nodes.Find(naziv_kanala, 1)
            nodes(0).ImageIndex = 2
            nodes(0).SelectedImageIndex = 2
        End If
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count
    End Sub

    ''' <summary>
    ''' The caller supplies the image index directly; nodes are found the same way as in ESSULT6.
    ''' </summary>
    Public Shared Sub ESSULT7(ByVal naziv_kanala As String, ByVal broj_slike As Integer)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub

        Dim pos_node As Integer = 0
        For Each mynode As TreeNode In mypalleteWD.TreeView1.Nodes

            If mynode.Text = naziv_kanala Then
                mynode.ImageIndex = broj_slike
                mynode.SelectedImageIndex = broj_slike
                pos_node = 1
                Exit For
            End If
        Next

        If pos_node = 0 Then
            Dim nodes() As TreeNode
            nodes = mypalleteWD.TreeView1.Nodes.Find(naziv_kanala, 1)
            nodes(0).ImageIndex = broj_slike
            nodes(0).SelectedImageIndex = broj_slike
        End If
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count
    End Sub

    ''' <summary>
    ''' Sets the node image, then applies the CheckBox8 layout as ESSIZMPAL does. The grid is
    ''' rebuilt only when TextBox1, converted to Double, equals broj_s, so "5" and "5.0" both match
    ''' 5.
    ''' </summary>
    Public Shared Sub ESSULT21(ByVal naziv_kanala As String, ByVal broj_slike As Integer, ByVal broj_s As Integer)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub

        Dim pos_node As Integer = 0


        For Each mynode As TreeNode In mypalleteWD.TreeView1.Nodes

            If mynode.Text = naziv_kanala Then
                mynode.ImageIndex = broj_slike
                mynode.SelectedImageIndex = broj_slike
                pos_node = 1
                Exit For
            End If
        Next

        If pos_node = 0 Then
            Dim nodes() As TreeNode
            nodes = mypalleteWD.TreeView1.Nodes.Find(naziv_kanala, 1)
            nodes(0).ImageIndex = broj_slike
            nodes(0).SelectedImageIndex = broj_slike
        End If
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
                If CType(mypalleteWD.TextBox1.Text, Double) = broj_s Then
                    mypalleteWD.DataGridView1.Rows.Clear()
                    BROJ_OKNA_IDENT = 0
                    Dim oibovi1 As String
                    oibovi1 = v20_oibovi_kanala(mypalleteWD.TextBox1.Text)
                    If InStr(1, oibovi1, ";") = 0 Then
                        v20_ispuni_datagrid(oibovi1, mypalleteWD.TextBox1.Text)
                    Else
                        For Each oib As String In (oibovi1.Split(New Char() {";"c}))
                            v20_ispuni_datagrid(oib, mypalleteWD.TextBox1.Text)
                        Next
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
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count

    End Sub

    ''' <summary>
    ''' Refills the whole palette. When TextBox4 shows more than 20 channels, the user is first
    ''' asked whether to switch the palette off; Yes hides GroupBox1 and sets TRENUTNI_DWG to "0"
    ''' instead of refilling.
    ''' </summary>
    Public Shared Sub ESSULT8(ByVal broj_s As String, ByVal naziv_kanala As String)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub


        ' TextBox4 holds LISTA_BROJEVA.Count as set by the callbacks, so a count of 21 or more
        ' triggers the question.
        If CInt(mypalleteWD.TextBox4.Text) > 20 Then
            Dim dijalog_brisanja As Object = MsgBox("Moguće je da naredba potraje, za brže izvođenje možete " & _
            "isključiti Ultimate paletu!" & vbCrLf & "Želite li isključiti paletu?", MsgBoxStyle.YesNo, "ESScad - Upozorenje")
            If dijalog_brisanja = MsgBoxResult.Yes Then
                mypalleteWD.GroupBox1.Visible = False
                mypalleteWD.GroupBox2.Visible = True
                TRENUTNI_DWG = "0"
                Exit Sub
            End If

        End If
        v20_ispuni_paletu()
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count
    End Sub

    ''' <summary>
    ''' Reapplies the CheckBox8 layout and rebuilds the grid when TextBox1 equals broj_s. The
    ''' comparison is textual, so "5" and "05" do not match.
    ''' </summary>
    Public Shared Sub ESSULT9(ByVal broj_s As String, ByVal oib_uljeva As String, ByVal oib1 As String, ByVal naziv_kanala As String, ByVal tip_kanala As String)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub
        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub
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
                If mypalleteWD.TextBox1.Text = broj_s Then
                    mypalleteWD.DataGridView1.Rows.Clear()
                    BROJ_OKNA_IDENT = 0
                    Dim oibovi1 As String
                    oibovi1 = v20_oibovi_kanala(mypalleteWD.TextBox1.Text)
                    If InStr(1, oibovi1, ";") = 0 Then
                        v20_ispuni_datagrid(oibovi1, mypalleteWD.TextBox1.Text)
                    Else
                        For Each oib As String In (oibovi1.Split(New Char() {";"c}))
                            v20_ispuni_datagrid(oib, mypalleteWD.TextBox1.Text)
                        Next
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

        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count

    End Sub

    ''' <summary>
    ''' For ident_kan 0 or 1, appends broj_s, naziv_kanala and tip_kanala to LISTA_BROJEVA,
    ''' LISTA_IMENA and LISTA_TIPA once per circle carrying ESScad_KANAL plus broj_s. The three
    ''' lists thus grow together; any other ident_kan only refreshes TextBox4.
    ''' </summary>
    Public Shared Sub ESSULT11(ByVal ident_kan As Integer, ByVal broj_s As String, ByVal naziv_kanala As String, ByVal tip_kanala As String)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub

        If ident_kan = 0 Or ident_kan = 1 Then
            Dim doc2 As Document = Application.DocumentManager.MdiActiveDocument
            Dim db2 As Database = doc2.Database

            ' Read only: the Using block ends this transaction without Commit.
            Using acTrans As Transaction = db2.TransactionManager.StartTransaction
                Dim acSSet As SelectionSet
                Dim acSSPrompt As PromptSelectionResult
                Dim accColid As New ObjectIdCollection()
                Dim sfType(1) As TypedValue
                sfType.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                sfType.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL" & broj_s), 1)
                Dim SelFil As SelectionFilter = New SelectionFilter(sfType)
                Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                Dim AllObjects As PromptSelectionResult = ed.SelectAll(SelFil)
                Dim obj As Object

                If AllObjects.Status = PromptStatus.OK Then
                    acSSet = AllObjects.Value
                    accColid = New ObjectIdCollection(acSSet.GetObjectIds())
                    For Each obj In accColid
                        Dim rbList As ResultBuffer
                        Dim d As Integer = 0
                        Dim entity As Entity = CType(acTrans.GetObject(obj, OpenMode.ForRead), Entity)
                        rbList = entity.GetXDataForApplication("ESScad_KANAL" & broj_s)
                        Dim rb As TypedValue
                        Dim i As Integer = 0
                        Dim vrijednost_broj As String = ""
                        Dim rezultat_broj As Double = 0
                        Dim rezultat_broj_ar As Double = 0
                        If rbList Is Nothing Then
                            acTrans.Dispose()
                            Exit Sub
                        End If

                        For Each rb In rbList
                            If i = 1 Then
                                vrijednost_broj = rb.Value.ToString
                            End If

                            i += 1
                        Next
                        Dim spojor() As String = vrijednost_broj.Split(New Char() {";"c})
                        LISTA_BROJEVA.Add(broj_s)
                        LISTA_IMENA.Add(naziv_kanala)
                        LISTA_TIPA.Add(tip_kanala)

                    Next
                End If
            End Using
        End If
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count

    End Sub

    ''' <summary>
    ''' Applies the same layout and textual-match grid rebuild as ESSULT9.
    ''' </summary>
    Public Shared Sub ESSULT11_1(ByVal suma_td As String, ByVal broj_s As String, ByVal naziv_kanala As String, ByVal tip_kanala As String, ByVal sloj_kanala As String)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub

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
                If mypalleteWD.TextBox1.Text = broj_s Then
                    mypalleteWD.DataGridView1.Rows.Clear()
                    BROJ_OKNA_IDENT = 0
                    Dim oibovi1 As String
                    oibovi1 = v20_oibovi_kanala(mypalleteWD.TextBox1.Text)
                    If InStr(1, oibovi1, ";") = 0 Then
                        v20_ispuni_datagrid(oibovi1, mypalleteWD.TextBox1.Text)
                    Else
                        For Each oib As String In (oibovi1.Split(New Char() {";"c}))
                            v20_ispuni_datagrid(oib, mypalleteWD.TextBox1.Text)
                        Next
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
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count

    End Sub

    ''' <summary>
    ''' Updates the grid in place instead of rebuilding it. When CheckBox8 is checked and TextBox1
    ''' equals broj_s, every row whose column 6 equals oib1 gets ime_okna in column 1.
    ''' </summary>
    Public Shared Sub ESSULT12(ByVal oib1 As String, ByVal ime_okna As String, ByVal broj_s As String)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub
        If mypalleteWD.CheckBox8.Checked = True Then
            If mypalleteWD.TextBox1.Text <> "" Then
                If mypalleteWD.TextBox1.Text = broj_s Then
                    For i As Integer = 0 To mypalleteWD.DataGridView1.Rows.Count - 1
                        If mypalleteWD.DataGridView1.Rows(i).Cells(6).Value = oib1 Then mypalleteWD.DataGridView1.Rows(i).Cells(1).Value = ime_okna

                    Next
                End If
            End If
        End If
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count

    End Sub

    ''' <summary>
    ''' Same refill and over-20 question as ESSULT8, with no channel parameter.
    ''' </summary>
    Public Shared Sub ESSULT13()
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub

        If CInt(mypalleteWD.TextBox4.Text) > 20 Then
            Dim dijalog_brisanja As Object = MsgBox("Moguće je da naredba potraje, za brže izvođenje možete " & _
            "isključiti Ultimate paletu!" & vbCrLf & "Želite li isključiti paletu?", MsgBoxStyle.YesNo, "ESScad - Upozorenje")
            If dijalog_brisanja = MsgBoxResult.Yes Then
                mypalleteWD.GroupBox1.Visible = False
                mypalleteWD.GroupBox2.Visible = True
                TRENUTNI_DWG = "0"
                Exit Sub
            End If

        End If
        v20_ispuni_paletu()
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count


    End Sub

    ''' <summary>
    ''' Same layout and textual-match grid rebuild as ESSULT9.
    ''' </summary>
    Public Shared Sub ESSULT14(ByVal oib_okna As String, ByVal broj_s As String)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub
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
                If mypalleteWD.TextBox1.Text = broj_s Then
                    mypalleteWD.DataGridView1.Rows.Clear()
                    BROJ_OKNA_IDENT = 0
                    Dim oibovi1 As String
                    oibovi1 = v20_oibovi_kanala(mypalleteWD.TextBox1.Text)
                    If InStr(1, oibovi1, ";") = 0 Then
                        v20_ispuni_datagrid(oibovi1, mypalleteWD.TextBox1.Text)
                    Else
                        For Each oib As String In (oibovi1.Split(New Char() {";"c}))
                            v20_ispuni_datagrid(oib, mypalleteWD.TextBox1.Text)
                        Next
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
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count

    End Sub

    ''' <summary>
    ''' Same layout and textual-match grid rebuild as ESSULT9.
    ''' </summary>
    Public Shared Sub ESSULT15(ByVal oib_okna As String, ByVal broj_s As String)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub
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
                If mypalleteWD.TextBox1.Text = broj_s Then
                    mypalleteWD.DataGridView1.Rows.Clear()
                    BROJ_OKNA_IDENT = 0
                    Dim oibovi1 As String
                    oibovi1 = v20_oibovi_kanala(mypalleteWD.TextBox1.Text)
                    If InStr(1, oibovi1, ";") = 0 Then
                        v20_ispuni_datagrid(oibovi1, mypalleteWD.TextBox1.Text)
                    Else
                        For Each oib As String In (oibovi1.Split(New Char() {";"c}))
                            v20_ispuni_datagrid(oib, mypalleteWD.TextBox1.Text)
                        Next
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
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count

    End Sub

    ''' <summary>
    ''' Same layout and textual-match grid rebuild as ESSULT9.
    ''' </summary>
    Public Shared Sub ESSULT16(ByVal broj_s As String, ByVal naziv_kanala As String)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub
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
                If mypalleteWD.TextBox1.Text = broj_s Then
                    mypalleteWD.DataGridView1.Rows.Clear()

                    BROJ_OKNA_IDENT = 0
                    Dim oibovi1 As String
                    oibovi1 = v20_oibovi_kanala(mypalleteWD.TextBox1.Text)
                    If InStr(1, oibovi1, ";") = 0 Then
                        v20_ispuni_datagrid(oibovi1, mypalleteWD.TextBox1.Text)
                    Else
                        For Each oib As String In (oibovi1.Split(New Char() {";"c}))
                            v20_ispuni_datagrid(oib, mypalleteWD.TextBox1.Text)
                        Next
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
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count

    End Sub

    ''' <summary>
    ''' True when the palette set was never created or is not visible; each guarded callback returns
    ''' at once in that case.
    ''' </summary>
    Public Shared Function mps1_IShiden() As Boolean
        If PaletteSet Is Nothing Then Return True
        If PaletteSet.Visible = False Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Has no palette-visibility guard. It shows GroupBox1 only when NAZIV_DOKUMENTA equals
    ''' TRENUTNI_DWG and GroupBox2 otherwise, which is the state the other callbacks test before
    ''' doing anything.
    ''' </summary>
    Public Shared Sub ESSULT17(ByVal NAZIV_DOKUMENTA As String)
        If NAZIV_DOKUMENTA <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        Else
            mypalleteWD.GroupBox1.Visible = True
            mypalleteWD.GroupBox2.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' In-place grid update: every row whose column 6 equals oib1 gets kota_ter in column 3, poz_x
    ''' in column 7 and poz_y in column 8. Only when CheckBox8 is checked and TextBox1 equals
    ''' broj_s.
    ''' </summary>
    Public Shared Sub ESSULT22(ByVal oib1 As String, ByVal kota_ter As String, ByVal broj_s As String, ByVal poz_x As Double, ByVal poz_y As Double)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub
        If mypalleteWD.CheckBox8.Checked = True Then
            If mypalleteWD.TextBox1.Text <> "" Then
                If mypalleteWD.TextBox1.Text = broj_s Then
                    For i As Integer = 0 To mypalleteWD.DataGridView1.Rows.Count - 1
                        If mypalleteWD.DataGridView1.Rows(i).Cells(6).Value = oib1 Then mypalleteWD.DataGridView1.Rows(i).Cells(3).Value = kota_ter
                        If mypalleteWD.DataGridView1.Rows(i).Cells(6).Value = oib1 Then mypalleteWD.DataGridView1.Rows(i).Cells(7).Value = poz_x
                        If mypalleteWD.DataGridView1.Rows(i).Cells(6).Value = oib1 Then mypalleteWD.DataGridView1.Rows(i).Cells(8).Value = poz_y
                 Next
                End If
            End If
        End If
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count

    End Sub

    ''' <summary>
    ''' Same in-place update as ESSULT22, limited to columns 7 and 8.
    ''' </summary>
    Public Shared Sub ESSULT23(ByVal oib1 As String, ByVal broj_s As String, ByVal poz_x As Double, ByVal poz_y As Double)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub
        If mypalleteWD.CheckBox8.Checked = True Then
            If mypalleteWD.TextBox1.Text <> "" Then
                If mypalleteWD.TextBox1.Text = broj_s Then
                    For i As Integer = 0 To mypalleteWD.DataGridView1.Rows.Count - 1
                        If mypalleteWD.DataGridView1.Rows(i).Cells(6).Value = oib1 Then mypalleteWD.DataGridView1.Rows(i).Cells(7).Value = poz_x
                        If mypalleteWD.DataGridView1.Rows(i).Cells(6).Value = oib1 Then mypalleteWD.DataGridView1.Rows(i).Cells(8).Value = poz_y
                    Next
                End If
            End If
        End If
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count
    End Sub

    ''' <summary>
    ''' Same layout and textual-match grid rebuild as ESSULT9.
    ''' </summary>
    Public Shared Sub ESSULT24(ByVal broj_s As String)
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub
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
                If mypalleteWD.TextBox1.Text = broj_s Then
                    mypalleteWD.DataGridView1.Rows.Clear()
                    BROJ_OKNA_IDENT = 0
                    Dim oibovi1 As String
                    oibovi1 = v20_oibovi_kanala(mypalleteWD.TextBox1.Text)
                    If InStr(1, oibovi1, ";") = 0 Then
                        v20_ispuni_datagrid(oibovi1, mypalleteWD.TextBox1.Text)
                    Else
                        For Each oib As String In (oibovi1.Split(New Char() {";"c}))
                            v20_ispuni_datagrid(oib, mypalleteWD.TextBox1.Text)
                        Next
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
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count
    End Sub

    ''' <summary>
    ''' Applies the CheckBox8 layout and rebuilds the grid whenever TextBox1 is not empty, whatever
    ''' channel it holds.
    ''' </summary>
    Public Shared Sub ESSULT25()
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub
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
                    mypalleteWD.DataGridView1.Rows.Clear()
                    BROJ_OKNA_IDENT = 0
                    Dim oibovi1 As String
                    oibovi1 = v20_oibovi_kanala(mypalleteWD.TextBox1.Text)
                    If InStr(1, oibovi1, ";") = 0 Then
                        v20_ispuni_datagrid(oibovi1, mypalleteWD.TextBox1.Text)
                    Else
                        For Each oib As String In (oibovi1.Split(New Char() {";"c}))
                            v20_ispuni_datagrid(oib, mypalleteWD.TextBox1.Text)
                        Next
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
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count

    End Sub

    ''' <summary>
    ''' Refills the whole palette with no over-20 question. ESSIMPORT calls it after regenerating.
    ''' </summary>
    Public Shared Sub ESSULT26()
        On Error Resume Next
        If mps1_IShiden() = True Then Exit Sub

        Dim doc As Document
        doc = Application.DocumentManager.MdiActiveDocument
        If doc.Name <> TRENUTNI_DWG Then
            mypalleteWD.GroupBox1.Visible = False
            mypalleteWD.GroupBox2.Visible = True
        End If
        If mypalleteWD.GroupBox1.Visible = False Then Exit Sub

        v20_ispuni_paletu()
        mypalleteWD.TextBox4.Text = LISTA_BROJEVA.Count

    End Sub
End Class
