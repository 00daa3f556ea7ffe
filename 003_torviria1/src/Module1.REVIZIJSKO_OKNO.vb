' Builds a text label block for each selected manhole block reference whose ESScad extended data
' marks it as "REVIZIJSKO OKNO". The command prompts for a selection of ESScad-tagged inserts and
' then makes two passes. The first pass only reads each block's ESScad fields to collect the
' matching ids. The second pass reopens each one for write, rereads the fields, and either builds
' a TELVILIOOroT_ definition (leader line, circle, name text, stationing text and a hidden
' placeholder text) or reuses an existing one and re-orients its texts. Each new label reference
' is placed at the manhole's insertion point in model space, tagged with ESScad data and scaled by
' TELVILIO_V_RO1_TEKSTA, and its id and the manhole's rotation go into two parallel lists. After
' each manhole is committed in its own transaction, rotacija_tekstokna is called for every pair
' and the editor regenerates.
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.Runtime
Imports System.Runtime.InteropServices
Partial Module Module1_h
    ''' <summary>
    ''' Works only on the active document and returns nothing; its results are the entities it
    ''' creates or changes. It hands the manhole's layer, the item number, the unit flag and text
    ''' values from the block's ESScad data to helpers that delete, create, check, update and rotate
    ''' label texts and layers.
    ''' </summary>
    Public Sub tekstokna()
        ' These thirty strings hold ESScad fields 1 to 30 in order. The named ones are the fields
        ' this command reads: broj_predmeta is field 1, oznaka_faze 2, ime_RO 5, stacionaza 8 and
        ' oznaka_ro3 18. podatak_9 is copied into the label's own data. Each starts as "0", so an
        ' absent field behaves as the text "0".
        Dim broj_predmeta As String = "0"
        Dim oznaka_faze As String = "0"
        Dim podatak_3 As String = "0"
        Dim podatak_4 As String = "0"
        Dim ime_RO As String = "0"
        Dim podatak_6 As String = "0"
        Dim podatak_7 As String = "0"
        Dim stacionaza As String = "0"
        Dim podatak_9 As String = "0"
        Dim podatak_10 As String = "0"
        Dim podatak_11 As String = "0"
        Dim podatak_12 As String = "0"
        Dim podatak_13 As String = "0"
        Dim podatak_14 As String = "0"
        Dim podatak_15 As String = "0"
        Dim podatak_16 As String = "0"
        Dim podatak_17 As String = "0"
        Dim oznaka_ro3 As String = "0"
        Dim podatak_19 As String = "0"
        Dim podatak_20 As String = "0"
        Dim podatak_21 As String = "0"
        Dim podatak_22 As String = "0"
        Dim podatak_23 As String = "0"
        Dim podatak_24 As String = "0"
        Dim podatak_25 As String = "0"
        Dim podatak_26 As String = "0"
        Dim podatak_27 As String = "0"
        Dim podatak_28 As String = "0"
        Dim podatak_29 As String = "0"
        Dim podatak_30 As String = "0"
        ' itemArr_r collects the manhole ids found in the first pass. itemArr_r_rot and itemArr_x
        ' are filled together in the second pass, so index k in one always matches index k in the
        ' other: a new label reference and the rotation of the manhole it labels.
        Dim itemArr_r As New List(Of ObjectId)
        Dim itemArr_r_rot As New List(Of ObjectId)
        Dim itemArr_x As New List(Of Double)


        '**************************************** definiranje restbufera, te dohvatanje trenutnog crteza i editora *************************************************************
        Dim cadDoc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        ' The empty collection created here is replaced inside the OK branch and is not iterated
        ' when the prompt fails.
        Dim db As Database = cadDoc.Database
        Dim xIds As Teigha.DatabaseServices.ObjectIdCollection = New Teigha.DatabaseServices.ObjectIdCollection()
        ' define a filter for a couple of entity types
        Dim tvs(1) As TypedValue
        ' Group 1001 with ESScad keeps only entities that carry ESScad extended data, and group 0
        ' with INSERT keeps only block references. Both conditions must hold, so every selected
        ' object can be treated as a BlockReference below.
        tvs.SetValue(New TypedValue(CType(DxfCode.ExtendedDataRegAppName, Integer), "ESScad"), 0)
        tvs.SetValue(New TypedValue(CType(DxfCode.Start, Integer), "INSERT"), 1)

        Dim sf As SelectionFilter = New SelectionFilter(tvs)

        Dim ed1 As Editor = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
        ' Objects that fail the filter are not added to the selection. On cancel or an empty pick,
        ' Status is not OK, so both passes find nothing and the command only regenerates the
        ' drawing.
        Dim PromptResult As PromptSelectionResult = ed1.GetSelection(sf)
        If PromptResult.Status = PromptStatus.OK Then
            Dim selSet As SelectionSet = PromptResult.Value

            'get the object IDs of the selected blocks and store it in xIds collection 
            xIds = New ObjectIdCollection((selSet.GetObjectIds()))
            'now it is obvious, you need to loop through xIds collection to get the first and the second inserts
            Dim obj As Object
            ' First pass, a read-only scan. Each entity gets its own short transaction that is
            ' disposed without Commit, so nothing changed here is kept, including an ESScad regapp
            ' record registered below.
            For Each obj In xIds
                Using tr2 As Transaction = db.TransactionManager.StartTransaction
                    ' The entity is opened for read because this pass only inspects data. The
                    ' implicit conversion to BlockReference relies on the INSERT filter above.
                    Dim acEnt As Entity = tr2.GetObject(obj, OpenMode.ForRead)
                    Dim acBlkRef As BlockReference = acEnt
                    ' ESScad is registered if absent. Because this transaction is never committed,
                    ' a record added here is discarded again when the transaction is disposed.
                    Dim regTable As RegAppTable = tr2.GetObject(db.RegAppTableId, OpenMode.ForRead)
                    If regTable.Has("ESScad") = False Then
                        Dim regTableRecord As RegAppTableRecord = New RegAppTableRecord()
                        regTable.UpgradeOpen()
                        regTableRecord.Name = "ESScad"
                        regTable.Add(regTableRecord)
                        tr2.AddNewlyCreatedDBObject(regTableRecord, True)
                    End If

                    '******************************************* for potrebno za upis IME STANOVNIKA *******************************
                    Dim i As Integer = 0
                    ' GetXDataForApplication returns Nothing when the entity has no ESScad data.
                    ' The command then ends at once, skipping the second pass, the rotation pass
                    ' and the regen for every block, not just this one.
                    Dim resbuf_x As ResultBuffer = acEnt.GetXDataForApplication("ESScad")
                    If resbuf_x Is Nothing Then
                        regTable.Dispose()
                        tr2.Dispose()
                        Exit Sub
                    End If
                    ' The first TypedValue is the ESScad regapp name itself, so the data fields
                    ' start at i = 1. Entries past 30 are ignored. The fields are reset to "0"
                    ' before each entity, so a shorter buffer leaves the missing fields at "0".
                    broj_predmeta = "0" : oznaka_faze = "0" : podatak_3 = "0" : podatak_4 = "0" : ime_RO = "0" : podatak_6 = "0" : podatak_7 = "0" : stacionaza = "0" : podatak_9 = "0" : podatak_10 = "0" : podatak_11 = "0" : podatak_12 = "0" : podatak_13 = "0" : podatak_14 = "0" : podatak_15 = "0" : podatak_16 = "0" : podatak_17 = "0" : oznaka_ro3 = "0" : podatak_19 = "0" : podatak_20 = "0" : podatak_21 = "0" : podatak_22 = "0" : podatak_23 = "0" : podatak_24 = "0" : podatak_25 = "0" : podatak_26 = "0" : podatak_27 = "0" : podatak_28 = "0" : podatak_29 = "0" : podatak_30 = "0"
                    ' Index i counts every TypedValue in order, so field n is the n-th value after
                    ' the regapp name. For a buffer (ESScad, "12", "REVIZIJSKO OKNO", ...), i = 1
                    ' sets broj_predmeta to "12" and i = 2 sets oznaka_faze to "REVIZIJSKO OKNO".
                    ' Values pass through ToString, so numeric codes arrive as text.
                    For Each tv As TypedValue In resbuf_x
                        If i = 1 Then broj_predmeta = tv.Value.ToString
                        If i = 2 Then oznaka_faze = tv.Value.ToString
                        If i = 3 Then podatak_3 = tv.Value.ToString
                        If i = 4 Then podatak_4 = tv.Value.ToString
                        If i = 5 Then ime_RO = tv.Value.ToString
                        If i = 6 Then podatak_6 = tv.Value.ToString
                        If i = 7 Then podatak_7 = tv.Value.ToString
                        If i = 8 Then stacionaza = tv.Value.ToString
                        If i = 9 Then podatak_9 = tv.Value.ToString
                        If i = 10 Then podatak_10 = tv.Value.ToString
                        If i = 11 Then podatak_11 = tv.Value.ToString
                        If i = 12 Then podatak_12 = tv.Value.ToString
                        If i = 13 Then podatak_13 = tv.Value.ToString
                        If i = 14 Then podatak_14 = tv.Value.ToString
                        If i = 15 Then podatak_15 = tv.Value.ToString
                        If i = 16 Then podatak_16 = tv.Value.ToString
                        If i = 17 Then podatak_17 = tv.Value.ToString
                        If i = 18 Then oznaka_ro3 = tv.Value.ToString
                        If i = 19 Then podatak_19 = tv.Value.ToString
                        If i = 20 Then podatak_20 = tv.Value.ToString
                        If i = 21 Then podatak_21 = tv.Value.ToString
                        If i = 22 Then podatak_22 = tv.Value.ToString
                        If i = 23 Then podatak_23 = tv.Value.ToString
                        If i = 24 Then podatak_24 = tv.Value.ToString
                        If i = 25 Then podatak_25 = tv.Value.ToString
                        If i = 26 Then podatak_26 = tv.Value.ToString
                        If i = 27 Then podatak_27 = tv.Value.ToString
                        If i = 28 Then podatak_28 = tv.Value.ToString
                        If i = 29 Then podatak_29 = tv.Value.ToString
                        If i = 30 Then podatak_30 = tv.Value.ToString
                        i = i + 1
                    Next tv
                    ' Formatting 0.6 with the current culture yields "0.6" or "0,6", so its second
                    ' character is the decimal separator that CDbl and Format will use further
                    ' down.
                    Dim T As Double = 0.6
                    ' Fields 2 to 30 have the other separator swapped for the culture's one, so a
                    ' stationing stored as "1234,56" becomes "1234.56" under a period culture.
                    ' Every text field is swapped, names included. broj_predmeta keeps its stored
                    ' characters, so block and regapp names built from it are unaffected.
                    If Mid(T.ToString, 2, 1) = "." Then
                        oznaka_faze = oznaka_faze.Replace(",", ".")
                        podatak_3 = podatak_3.Replace(",", ".")
                        podatak_4 = podatak_4.Replace(",", ".")
                        ime_RO = ime_RO.Replace(",", ".")
                        podatak_6 = podatak_6.Replace(",", ".")
                        podatak_7 = podatak_7.Replace(",", ".")
                        stacionaza = stacionaza.Replace(",", ".")
                        podatak_9 = podatak_9.Replace(",", ".")
                        podatak_10 = podatak_10.Replace(",", ".")
                        podatak_11 = podatak_11.Replace(",", ".")
                        podatak_12 = podatak_12.Replace(",", ".")
                        podatak_13 = podatak_13.Replace(",", ".")
                        podatak_14 = podatak_14.Replace(",", ".")
                        podatak_15 = podatak_15.Replace(",", ".")
                        podatak_16 = podatak_16.Replace(",", ".")
                        podatak_17 = podatak_17.Replace(",", ".")
                        oznaka_ro3 = oznaka_ro3.Replace(",", ".")
                        podatak_19 = podatak_19.Replace(",", ".")
                        podatak_20 = podatak_20.Replace(",", ".")
                        podatak_21 = podatak_21.Replace(",", ".")
                        podatak_22 = podatak_22.Replace(",", ".")
                        podatak_23 = podatak_23.Replace(",", ".")
                        podatak_24 = podatak_24.Replace(",", ".")
                        podatak_25 = podatak_25.Replace(",", ".")
                        podatak_26 = podatak_26.Replace(",", ".")
                        podatak_27 = podatak_27.Replace(",", ".")
                        podatak_28 = podatak_28.Replace(",", ".")
                        podatak_29 = podatak_29.Replace(",", ".")
                        podatak_30 = podatak_30.Replace(",", ".")
                    End If
                    ' At most one of the two blocks runs, because the separator is either a period
                    ' or a comma. In a culture with a different separator neither block runs and
                    ' the fields stay as stored.
                    If Mid(T.ToString, 2, 1) = "," Then
                        oznaka_faze = oznaka_faze.Replace(".", ",")
                        podatak_3 = podatak_3.Replace(".", ",")
                        podatak_4 = podatak_4.Replace(".", ",")
                        ime_RO = ime_RO.Replace(".", ",")
                        podatak_6 = podatak_6.Replace(".", ",")
                        podatak_7 = podatak_7.Replace(".", ",")
                        stacionaza = stacionaza.Replace(".", ",")
                        podatak_9 = podatak_9.Replace(".", ",")
                        podatak_10 = podatak_10.Replace(".", ",")
                        podatak_11 = podatak_11.Replace(".", ",")
                        podatak_12 = podatak_12.Replace(".", ",")
                        podatak_13 = podatak_13.Replace(".", ",")
                        podatak_14 = podatak_14.Replace(".", ",")
                        podatak_15 = podatak_15.Replace(".", ",")
                        podatak_16 = podatak_16.Replace(".", ",")
                        podatak_17 = podatak_17.Replace(".", ",")
                        oznaka_ro3 = oznaka_ro3.Replace(".", ",")
                        podatak_19 = podatak_19.Replace(".", ",")
                        podatak_20 = podatak_20.Replace(".", ",")
                        podatak_21 = podatak_21.Replace(".", ",")
                        podatak_22 = podatak_22.Replace(".", ",")
                        podatak_23 = podatak_23.Replace(".", ",")
                        podatak_24 = podatak_24.Replace(".", ",")
                        podatak_25 = podatak_25.Replace(".", ",")
                        podatak_26 = podatak_26.Replace(".", ",")
                        podatak_27 = podatak_27.Replace(".", ",")
                        podatak_28 = podatak_28.Replace(".", ",")
                        podatak_29 = podatak_29.Replace(".", ",")
                        podatak_30 = podatak_30.Replace(".", ",")
                    End If
                    '******************************************* for END potrebno za upis IME STANOVNIKA *******************************
                    If oznaka_faze = "REVIZIJSKO OKNO" Then
                        itemArr_r.Add(acBlkRef.ObjectId)
                    End If
                    ' Disposing without Commit aborts this transaction; only the id is carried out
                    ' of the first pass.
                    tr2.Dispose()
                End Using
            Next obj
        End If

        '********************************* potrebno za upis IME STANOVNIKA *******************************
        For j_index As Integer = 0 To itemArr_r.Count - 1
            Using tr2 As Transaction = db.TransactionManager.StartTransaction
                ' The manhole itself is only read, but the same transaction also writes the block
                ' table, model space and the label definition.
                Dim figureEnt As Entity = tr2.GetObject(itemArr_r(j_index), OpenMode.ForWrite)
                Dim regTable As RegAppTable = tr2.GetObject(db.RegAppTableId, OpenMode.ForRead)
                If regTable.Has("ESScad") = False Then
                    Dim regTableRecord As RegAppTableRecord = New RegAppTableRecord()
                    ' The table was opened for read, so it must be upgraded before Add; the new
                    ' record is then handed to the transaction so it is committed with it.
                    regTable.UpgradeOpen()
                    regTableRecord.Name = "ESScad"
                    regTable.Add(regTableRecord)
                    tr2.AddNewlyCreatedDBObject(regTableRecord, True)
                End If
                Dim i As Integer = 0
                ' The data is read again because the first pass kept only ids. The same
                ' missing-data exit applies here: earlier manholes stay committed, while the
                ' rotation pass and the regen do not run.
                Dim resbuf_x As ResultBuffer = figureEnt.GetXDataForApplication("ESScad")
                If resbuf_x Is Nothing Then
                    regTable.Dispose()
                    tr2.Dispose()
                    Exit Sub
                End If
                ' The fields are reset before parsing, as in the first pass, so values from the
                ' previous manhole never carry into this one.
                broj_predmeta = "0" : oznaka_faze = "0" : podatak_3 = "0" : podatak_4 = "0" : ime_RO = "0" : podatak_6 = "0" : podatak_7 = "0" : stacionaza = "0" : podatak_9 = "0" : podatak_10 = "0" : podatak_11 = "0" : podatak_12 = "0" : podatak_13 = "0" : podatak_14 = "0" : podatak_15 = "0" : podatak_16 = "0" : podatak_17 = "0" : oznaka_ro3 = "0" : podatak_19 = "0" : podatak_20 = "0" : podatak_21 = "0" : podatak_22 = "0" : podatak_23 = "0" : podatak_24 = "0" : podatak_25 = "0" : podatak_26 = "0" : podatak_27 = "0" : podatak_28 = "0" : podatak_29 = "0" : podatak_30 = "0"
                ' The positional mapping is the same as in the first pass: i = 5 is ime_RO, i = 8
                ' stacionaza and i = 18 oznaka_ro3.
                For Each tv As TypedValue In resbuf_x
                    If i = 1 Then broj_predmeta = tv.Value.ToString
                    If i = 2 Then oznaka_faze = tv.Value.ToString
                    If i = 3 Then podatak_3 = tv.Value.ToString
                    If i = 4 Then podatak_4 = tv.Value.ToString
                    If i = 5 Then ime_RO = tv.Value.ToString
                    If i = 6 Then podatak_6 = tv.Value.ToString
                    If i = 7 Then podatak_7 = tv.Value.ToString
                    If i = 8 Then stacionaza = tv.Value.ToString
                    If i = 9 Then podatak_9 = tv.Value.ToString
                    If i = 10 Then podatak_10 = tv.Value.ToString
                    If i = 11 Then podatak_11 = tv.Value.ToString
                    If i = 12 Then podatak_12 = tv.Value.ToString
                    If i = 13 Then podatak_13 = tv.Value.ToString
                    If i = 14 Then podatak_14 = tv.Value.ToString
                    If i = 15 Then podatak_15 = tv.Value.ToString
                    If i = 16 Then podatak_16 = tv.Value.ToString
                    If i = 17 Then podatak_17 = tv.Value.ToString
                    If i = 18 Then oznaka_ro3 = tv.Value.ToString
                    If i = 19 Then podatak_19 = tv.Value.ToString
                    If i = 20 Then podatak_20 = tv.Value.ToString
                    If i = 21 Then podatak_21 = tv.Value.ToString
                    If i = 22 Then podatak_22 = tv.Value.ToString
                    If i = 23 Then podatak_23 = tv.Value.ToString
                    If i = 24 Then podatak_24 = tv.Value.ToString
                    If i = 25 Then podatak_25 = tv.Value.ToString
                    If i = 26 Then podatak_26 = tv.Value.ToString
                    If i = 27 Then podatak_27 = tv.Value.ToString
                    If i = 28 Then podatak_28 = tv.Value.ToString
                    If i = 29 Then podatak_29 = tv.Value.ToString
                    If i = 30 Then podatak_30 = tv.Value.ToString
                    i = i + 1
                Next tv
                ' The same culture-based swap runs again because stacionaza must use the culture's
                ' separator before CDbl parses it.
                Dim T As Double = 0.6
                If Mid(T.ToString, 2, 1) = "." Then
                    oznaka_faze = oznaka_faze.Replace(",", ".")
                    podatak_3 = podatak_3.Replace(",", ".")
                    podatak_4 = podatak_4.Replace(",", ".")
                    ime_RO = ime_RO.Replace(",", ".")
                    podatak_6 = podatak_6.Replace(",", ".")
                    podatak_7 = podatak_7.Replace(",", ".")
                    stacionaza = stacionaza.Replace(",", ".")
                    podatak_9 = podatak_9.Replace(",", ".")
                    podatak_10 = podatak_10.Replace(",", ".")
                    podatak_11 = podatak_11.Replace(",", ".")
                    podatak_12 = podatak_12.Replace(",", ".")
                    podatak_13 = podatak_13.Replace(",", ".")
                    podatak_14 = podatak_14.Replace(",", ".")
                    podatak_15 = podatak_15.Replace(",", ".")
                    podatak_16 = podatak_16.Replace(",", ".")
                    podatak_17 = podatak_17.Replace(",", ".")
                    oznaka_ro3 = oznaka_ro3.Replace(",", ".")
                    podatak_19 = podatak_19.Replace(",", ".")
                    podatak_20 = podatak_20.Replace(",", ".")
                    podatak_21 = podatak_21.Replace(",", ".")
                    podatak_22 = podatak_22.Replace(",", ".")
                    podatak_23 = podatak_23.Replace(",", ".")
                    podatak_24 = podatak_24.Replace(",", ".")
                    podatak_25 = podatak_25.Replace(",", ".")
                    podatak_26 = podatak_26.Replace(",", ".")
                    podatak_27 = podatak_27.Replace(",", ".")
                    podatak_28 = podatak_28.Replace(",", ".")
                    podatak_29 = podatak_29.Replace(",", ".")
                    podatak_30 = podatak_30.Replace(",", ".")
                End If
                ' Under a comma culture a stored "56.4" becomes "56,4", which CDbl then reads as
                ' 56.4.
                If Mid(T.ToString, 2, 1) = "," Then
                    oznaka_faze = oznaka_faze.Replace(".", ",")
                    podatak_3 = podatak_3.Replace(".", ",")
                    podatak_4 = podatak_4.Replace(".", ",")
                    ime_RO = ime_RO.Replace(".", ",")
                    podatak_6 = podatak_6.Replace(".", ",")
                    podatak_7 = podatak_7.Replace(".", ",")
                    stacionaza = stacionaza.Replace(".", ",")
                    podatak_9 = podatak_9.Replace(".", ",")
                    podatak_10 = podatak_10.Replace(".", ",")
                    podatak_11 = podatak_11.Replace(".", ",")
                    podatak_12 = podatak_12.Replace(".", ",")
                    podatak_13 = podatak_13.Replace(".", ",")
                    podatak_14 = podatak_14.Replace(".", ",")
                    podatak_15 = podatak_15.Replace(".", ",")
                    podatak_16 = podatak_16.Replace(".", ",")
                    podatak_17 = podatak_17.Replace(".", ",")
                    oznaka_ro3 = oznaka_ro3.Replace(".", ",")
                    podatak_19 = podatak_19.Replace(".", ",")
                    podatak_20 = podatak_20.Replace(".", ",")
                    podatak_21 = podatak_21.Replace(".", ",")
                    podatak_22 = podatak_22.Replace(".", ",")
                    podatak_23 = podatak_23.Replace(".", ",")
                    podatak_24 = podatak_24.Replace(".", ",")
                    podatak_25 = podatak_25.Replace(".", ",")
                    podatak_26 = podatak_26.Replace(".", ",")
                    podatak_27 = podatak_27.Replace(".", ",")
                    podatak_28 = podatak_28.Replace(".", ",")
                    podatak_29 = podatak_29.Replace(".", ",")
                    podatak_30 = podatak_30.Replace(".", ",")
                End If
                ' The check is repeated on the freshly read data rather than relying on the first
                ' pass.
                If oznaka_faze = "REVIZIJSKO OKNO" Then
                    ' The type test guards the conversion below. Other entities fall through to
                    ' the commit with nothing created.
                    If TypeOf figureEnt Is BlockReference Then
                        Dim LBseg As BlockReference = figureEnt
                        Dim L_pos As Point3d = LBseg.Position
                        Dim skala_faktor As Integer
                        ' oznaka_ro3 sets the scale. Exactly "m" gives factor 1; any other value,
                        ' including the default "0", gives 100, so every length and text height
                        ' below is 100 times larger. For example, the leader length 2.5 becomes
                        ' 250 and the text height 0.25 becomes 25.
                        If oznaka_ro3 = "m" Then
                            skala_faktor = 1
                        Else
                            skala_faktor = 100
                        End If

                        '************************** brisanje postojećeg teksta RO *************************************************************
                        brisanje_TEKST_RO(LBseg.Layer, broj_predmeta, oznaka_ro3)

                        '************************* kreiraj lejer potreban za ro karakteristike **************************************************
                        kreiraj_lejer(LBseg.Layer + "_T_RO")
                        '********************************** kreiranje tekst *********************************************************************

                        provjera_SP_lejera(LBseg.Layer + "_T_RO")
                        ' The definition is built around its own origin; the reference placed
                        ' later at the manhole's Position moves it into place.
                        Dim Lk1_pos As Point3d = New Point3d(0, 0, 0)
                        Dim bt2 As BlockTable = tr2.GetObject(db.BlockTableId, OpenMode.ForRead)
                        ' There is one definition per item number and unit flag: broj_predmeta
                        ' "12" with oznaka_ro3 "m" gives TELVILIOOroT_12m. If it is missing it is
                        ' built here. Otherwise the else branch reuses it, so all manholes with
                        ' the same number and flag share one set of definition entities and texts.
                        If bt2.Has("TELVILIOOroT_" & broj_predmeta & oznaka_ro3) = False Then
                            ' Get the block table record prototype
                            Dim btr As BlockTableRecord = New BlockTableRecord()
                            ' Set the properties of the block table record prototype
                            btr.Name = "TELVILIOOroT_" & broj_predmeta & oznaka_ro3
                            ' Explodable lets a label reference be exploded into its line, circle
                            ' and texts.
                            btr.Explodable = True

                            ' The block table was opened for read, so it is upgraded before Add.
                            ' The record is registered with the transaction right after so it is
                            ' committed together with the labels.
                            bt2.UpgradeOpen()
                            bt2.Add(btr)
                            tr2.AddNewlyCreatedDBObject(btr, True)

                            ' Add some entities to the block
                            Dim Lk1 As Point3d = PolarPoint(Lk1_pos, kut90, 2.5 * skala_faktor)
                            ' The leader line runs from the definition origin to Lk1, which
                            ' PolarPoint gives from angle kut90 and distance 2.5 × skala_faktor.
                            Dim Lj1 As Entity = New Line(Lk1_pos, Lk1)
                            ' SetDatabaseDefaults comes first so the explicit Layer set after it
                            ' overrides the database default.
                            Lj1.SetDatabaseDefaults(db)
                            Lj1.Visible = True
                            Lj1.Layer = LBseg.Layer + "_T_RO"
                            btr.AppendEntity(Lj1)
                            tr2.AddNewlyCreatedDBObject(Lj1, True)
                            ' Each tag app (LINIJA, KRUG, IME, STAC and STAC0) must exist in the
                            ' regapp table before XData naming it is assigned. The table is
                            ' reopened here and upgraded only when a record is missing.
                            regTable = tr2.GetObject(db.RegAppTableId, OpenMode.ForRead)
                            If regTable.Has("LINIJA") = False Then
                                Dim regTableRecord As RegAppTableRecord = New RegAppTableRecord()
                                regTable.UpgradeOpen()
                                regTableRecord.Name = "LINIJA"
                                regTable.Add(regTableRecord)
                                tr2.AddNewlyCreatedDBObject(regTableRecord, True)
                            End If
                            ' tv_x is reused for every tag. Both slots are overwritten before each
                            ' new ResultBuffer is built, so each entity gets its own buffer. The
                            ' "#" payload only marks the entity; lookups below go by app name.
                            Dim tv_x(1) As TypedValue
                            tv_x.SetValue(New TypedValue(CType(DxfCode.ExtendedDataRegAppName, Integer), "LINIJA"), 0)
                            tv_x.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 1)
                            Dim rb_x As ResultBuffer = New ResultBuffer(tv_x)
                            Lj1.XData = rb_x

                            ' Lk2 lies a further 0.65 × skala_faktor past the leader end, and the
                            ' circle's radius is the same 0.65 × skala_faktor, so the circle
                            ' touches the leader end. With factor 1 the centre is 3.15 from the
                            ' origin.
                            Dim Lk2 As Point3d = PolarPoint(Lk1, kut90, 0.65 * skala_faktor)
                            Dim Lshp1 As New Circle
                            Lshp1.SetDatabaseDefaults(db)
                            Lshp1.Center = Lk2
                            Lshp1.Layer = LBseg.Layer + "_T_RO"
                            Lshp1.Radius = 0.65 * skala_faktor
                            ' When TELVILIO_I_OKNA is not 0, the circle is hidden and the name text
                            ' moves beside the leader instead of sitting centred in the circle.
                            If TELVILIO_I_OKNA = 0 Then
                                Lshp1.Visible = True
                            Else
                                Lshp1.Visible = False
                            End If
                            btr.AppendEntity(Lshp1)
                            tr2.AddNewlyCreatedDBObject(Lshp1, True)
                            If regTable.Has("KRUG") = False Then
                                Dim regTableRecord As RegAppTableRecord = New RegAppTableRecord()
                                regTable.UpgradeOpen()
                                regTableRecord.Name = "KRUG"
                                regTable.Add(regTableRecord)
                                tr2.AddNewlyCreatedDBObject(regTableRecord, True)
                            End If
                            tv_x.SetValue(New TypedValue(CType(DxfCode.ExtendedDataRegAppName, Integer), "KRUG"), 0)
                            tv_x.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 1)
                            Dim rb2_x As ResultBuffer = New ResultBuffer(tv_x)
                            Lshp1.XData = rb2_x


                            ' The name text is centred in the circle by default. It goes on the
                            ' manhole's own layer, unlike the other label entities, which use the
                            ' _T_RO layer.
                            Dim Tekst_1 = New DBText
                            Tekst_1.SetDatabaseDefaults(db)
                            Tekst_1.HorizontalMode = TextHorizontalMode.TextCenter
                            Tekst_1.VerticalMode = TextVerticalMode.TextVerticalMid
                            Tekst_1.AlignmentPoint = Lk2
                            ' The zero case repeats the settings made just above. For any other
                            ' TELVILIO_I_OKNA value the text is right-aligned at (-0.3, 2.3) ×
                            ' skala_faktor, beside the leader.
                            If TELVILIO_I_OKNA = 0 Then
                                Tekst_1.HorizontalMode = TextHorizontalMode.TextCenter
                                Tekst_1.VerticalMode = TextVerticalMode.TextVerticalMid
                                Tekst_1.AlignmentPoint = Lk2
                            Else
                                Tekst_1.HorizontalMode = TextHorizontalMode.TextRight
                                Tekst_1.VerticalMode = TextVerticalMode.TextVerticalMid
                                Tekst_1.AlignmentPoint = New Point3d(-0.3 * skala_faktor, 2.3 * skala_faktor, 0)
                            End If
                            ' Every text is created with rotation kut90. Its orientation is
                            ' changed later, and only when the definition is reused in the else
                            ' branch.
                            Tekst_1.Rotation = kut90
                            Tekst_1.Height = 0.25 * skala_faktor
                            Tekst_1.WidthFactor = 0.8
                            Tekst_1.TextString = ime_RO
                            Tekst_1.Layer = LBseg.Layer
                            btr.AppendEntity(Tekst_1)
                            tr2.AddNewlyCreatedDBObject(Tekst_1, True)
                            ' The IME tag lets the else branch pick out the name text among the
                            ' other entities of the definition.
                            If regTable.Has("IME") = False Then
                                Dim regTableRecord As RegAppTableRecord = New RegAppTableRecord()
                                regTable.UpgradeOpen()
                                regTableRecord.Name = "IME"
                                regTable.Add(regTableRecord)
                                tr2.AddNewlyCreatedDBObject(regTableRecord, True)
                            End If
                            tv_x.SetValue(New TypedValue(CType(DxfCode.ExtendedDataRegAppName, Integer), "IME"), 0)
                            tv_x.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 1)
                            Dim rb4_x As ResultBuffer = New ResultBuffer(tv_x)
                            Tekst_1.XData = rb4_x


                            ' Lk3 sits 2.3 × skala_faktor along the leader. Lk4 is 0.3 ×
                            ' skala_faktor from it at angle 0, and the stationing text is
                            ' right-aligned there.
                            Dim Lk3 As Point3d = PolarPoint(Lk1_pos, kut90, 2.3 * skala_faktor)
                            Dim Lk4 As Point3d = PolarPoint(Lk3, 0, 0.3 * skala_faktor)
                            ' CDbl parses with the current culture, which the separator swap has
                            ' already matched.
                            Dim st1 As Double = CDbl(stacionaza)
                            Dim DDV As String = "0"
                            Dim MMV As String = "0"
                            ' Stationing is shown as kilometres + metres. DDV is the truncated
                            ' thousands and MMV the remainder with three integer and two decimal
                            ' digits. For example, 1234.567 gives "1+234.57", 56.4 gives
                            ' "0+056.40" and the default "0" gives "0+000.00". Under a comma
                            ' culture the decimal in MMV prints as a comma.
                            If Fix(st1 / 1000) = 0 Then
                                DDV = "0"
                                MMV = Math.Round(st1 Mod 1000, 2)
                                MMV = Format(st1 Mod 1000, "000.00")
                            Else
                                DDV = Fix(st1 / 1000)
                                MMV = Math.Round(st1 Mod 1000, 2)
                                MMV = Format(st1 Mod 1000, "000.00")
                            End If
                            Dim stac2 As String = DDV & "+" & MMV
                            Dim Tekst_2 = New DBText
                            Tekst_2.SetDatabaseDefaults(db)
                            Tekst_2.HorizontalMode = TextHorizontalMode.TextRight
                            Tekst_2.VerticalMode = TextVerticalMode.TextVerticalMid
                            Tekst_2.AlignmentPoint = Lk4
                            Tekst_2.Rotation = kut90
                            Tekst_2.Height = 0.25 * skala_faktor
                            Tekst_2.WidthFactor = 0.8
                            Tekst_2.TextString = DDV & "+" & MMV
                            Tekst_2.Layer = LBseg.Layer + "_T_RO"
                            btr.AppendEntity(Tekst_2)
                            tr2.AddNewlyCreatedDBObject(Tekst_2, True)
                            ' The STAC tag lets the else branch find and re-orient the stationing
                            ' text.
                            If regTable.Has("STAC") = False Then
                                Dim regTableRecord As RegAppTableRecord = New RegAppTableRecord()
                                regTable.UpgradeOpen()
                                regTableRecord.Name = "STAC"
                                regTable.Add(regTableRecord)
                                tr2.AddNewlyCreatedDBObject(regTableRecord, True)
                            End If
                            tv_x.SetValue(New TypedValue(CType(DxfCode.ExtendedDataRegAppName, Integer), "STAC"), 0)
                            tv_x.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 1)
                            Dim rb5_x As ResultBuffer = New ResultBuffer(tv_x)
                            Tekst_2.XData = rb5_x

                            ' This placeholder stationing text sits on the other side of Lk3, is
                            ' created hidden and is tagged STAC0. The else branch leaves it alone
                            ' because it looks only for IME and STAC.
                            Dim Lk03 As Point3d = PolarPoint(Lk3, 3.141111111, 0.3 * skala_faktor)
                            Dim Tekst_3 = New DBText
                            Tekst_3.SetDatabaseDefaults(db)
                            Tekst_3.HorizontalMode = TextHorizontalMode.TextRight
                            Tekst_3.VerticalMode = TextVerticalMode.TextVerticalMid
                            Tekst_3.AlignmentPoint = Lk03
                            Tekst_3.Rotation = kut90
                            Tekst_3.Height = 0.25 * skala_faktor
                            Tekst_3.WidthFactor = 0.8
                            Tekst_3.TextString = "0+000,00"
                            Tekst_3.Layer = LBseg.Layer + "_T_RO"
                            Tekst_3.Visible = False '*************** ukloni ovu komandu ukoliko polje treba biti vidljivo ********
                            btr.AppendEntity(Tekst_3)
                            tr2.AddNewlyCreatedDBObject(Tekst_3, True)
                            If regTable.Has("STAC0") = False Then
                                Dim regTableRecord As RegAppTableRecord = New RegAppTableRecord()
                                regTable.UpgradeOpen()
                                regTableRecord.Name = "STAC0"
                                regTable.Add(regTableRecord)
                                tr2.AddNewlyCreatedDBObject(regTableRecord, True)
                            End If
                            tv_x.SetValue(New TypedValue(CType(DxfCode.ExtendedDataRegAppName, Integer), "STAC0"), 0)
                            tv_x.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 1)
                            Dim rb6_x As ResultBuffer = New ResultBuffer(tv_x)
                            Tekst_3.XData = rb6_x
                            '************************** definiranje i kreiranje BREF-a *************************************************************
                            ' Get the  id of the BTR contained in the current database
                            Dim btrId As ObjectId = bt2(btr.Name)
                            ' Create the block reference and assign it the patern but not
                            ' block table record. That will happen when the object is added
                            ' to the Model Space ObjectIdCollection
                            Dim Bref_nova As BlockReference = New BlockReference(LBseg.Position, btrId)
                            ' Open the Model Space in BlockTable as the current space is paper space
                            ' in this case
                            Dim ms As BlockTableRecord = tr2.GetObject(bt2(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                            ' The reference is appended before its id is read. The id is stored
                            ' together with the manhole's rotation, keeping the two lists aligned
                            ' for the final rotation pass.
                            ms.AppendEntity(Bref_nova)
                            itemArr_r_rot.Add(Bref_nova.ObjectId)
                            itemArr_x.Add(LBseg.Rotation) ' trenutna rotacija bloka, na kraju sve rotirati na 0 rotaciju
                            ' tv(30) holds 31 values: the ESScad name plus fields 1 to 30, the
                            ' layout the reading loop expects. Field 1 repeats broj_predmeta.
                            ' Field 2 is "TEKST RO", so this label is never taken for a manhole if
                            ' selected again. Field 9 carries podatak_9 and the remaining fields
                            ' are "#".
                            Dim tv(30) As TypedValue
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataRegAppName, Integer), "ESScad"), 0)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), broj_predmeta), 1)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "TEKST RO"), 2)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 3)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 4)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 5)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 6)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 7)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 8)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), podatak_9), 9)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 10)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 11)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 12)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 13)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 14)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 15)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 16)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 17)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 18)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 19)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 20)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 21)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 22)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 23)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 24)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 25)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 26)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 27)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 28)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 29)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 30)
                            Dim rb_x1 As ResultBuffer = New ResultBuffer(tv)
                            Bref_nova.XData = rb_x1
                            ' The label reference goes on the _T_RO layer created above.
                            Bref_nova.Layer = LBseg.Layer + "_T_RO"

                            ' broj_predmeta itself is used as a regapp name, so it must be
                            ' registered before the XData below; "12" becomes an app named 12.
                            Dim regTable1 As RegAppTable = tr2.GetObject(db.RegAppTableId, OpenMode.ForRead)
                            If regTable1.Has(broj_predmeta) = False Then
                                Dim regTableRecord As RegAppTableRecord = New RegAppTableRecord()
                                regTable1.UpgradeOpen()
                                regTableRecord.Name = broj_predmeta
                                regTable1.Add(regTableRecord)
                                tr2.AddNewlyCreatedDBObject(regTableRecord, True)
                            End If
                            ' Assigning XData under a different app name adds that app's section
                            ' next to the ESScad data instead of replacing it, so the reference
                            ' carries both.
                            Dim tv_y(1) As TypedValue
                            tv_y.SetValue(New TypedValue(CType(DxfCode.ExtendedDataRegAppName, Integer), broj_predmeta), 0)
                            tv_y.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), broj_predmeta), 1)
                            Dim rb_y As ResultBuffer = New ResultBuffer(tv_y)
                            Bref_nova.XData = rb_y

                            ' Scaling about the insertion point changes the label size by
                            ' TELVILIO_V_RO1_TEKSTA while keeping it anchored on the manhole.
                            Bref_nova.TransformBy(Matrix3d.Scaling(TELVILIO_V_RO1_TEKSTA, Bref_nova.Position))
                            ' The reference is added to the transaction after the scaling, so it
                            ' is committed at its final size.
                            tr2.AddNewlyCreatedDBObject(Bref_nova, True)
                        Else
                            ' Else branch. The definition already exists and is reused, so its
                            ' line, circle and texts stay as first built. A new reference is
                            ' placed the same way as in the creation branch.
                            Dim btrId As ObjectId = bt2("TELVILIOOroT_" & broj_predmeta & oznaka_ro3)
                            ' Create the block reference and assign it the patern but not
                            ' block table record. That will happen when the object is added
                            ' to the Model Space ObjectIdCollection
                            Dim Bref_nova As BlockReference = New BlockReference(LBseg.Position, btrId)
                            ' Open the Model Space in BlockTable as the current space is paper space
                            ' in this case
                            Dim ms As BlockTableRecord = tr2.GetObject(bt2(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                            ms.AppendEntity(Bref_nova)
                            itemArr_r_rot.Add(Bref_nova.ObjectId)
                            itemArr_x.Add(LBseg.Rotation) ' trenutna rotacija bloka, na kraju sve rotirati na 0 rotaciju
                            ' This is the same 31-value ESScad layout as in the creation branch,
                            ' with field 2 "TEKST RO".
                            Dim tv(30) As TypedValue
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataRegAppName, Integer), "ESScad"), 0)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), broj_predmeta), 1)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "TEKST RO"), 2)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 3)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 4)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 5)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 6)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 7)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 8)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), podatak_9), 9)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 10)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 11)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 12)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 13)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 14)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 15)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 16)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 17)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 18)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 19)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 20)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 21)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 22)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 23)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 24)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 25)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 26)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 27)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 28)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 29)
                            tv.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), "#"), 30)
                            Dim rb_x1 As ResultBuffer = New ResultBuffer(tv)
                            Bref_nova.XData = rb_x1
                            Bref_nova.Layer = LBseg.Layer + "_T_RO"

                            ' broj_predmeta is registered as an app name here too before it is
                            ' used in XData.
                            Dim regTable1 As RegAppTable = tr2.GetObject(db.RegAppTableId, OpenMode.ForRead)
                            If regTable1.Has(broj_predmeta) = False Then
                                Dim regTableRecord As RegAppTableRecord = New RegAppTableRecord()
                                regTable1.UpgradeOpen()
                                regTableRecord.Name = broj_predmeta
                                regTable1.Add(regTableRecord)
                                tr2.AddNewlyCreatedDBObject(regTableRecord, True)
                            End If
                            Dim tv_y(1) As TypedValue
                            tv_y.SetValue(New TypedValue(CType(DxfCode.ExtendedDataRegAppName, Integer), broj_predmeta), 0)
                            tv_y.SetValue(New TypedValue(CType(DxfCode.ExtendedDataAsciiString, Integer), broj_predmeta), 1)
                            Dim rb_y As ResultBuffer = New ResultBuffer(tv_y)
                            Bref_nova.XData = rb_y

                            ' The scaling about the insertion point is the same as in the creation
                            ' branch.
                            Bref_nova.TransformBy(Matrix3d.Scaling(TELVILIO_V_RO1_TEKSTA, Bref_nova.Position))
                            tr2.AddNewlyCreatedDBObject(Bref_nova, True)

                            ' The stationing is formatted as in the creation branch (2005.1 gives
                            ' "2+005.10"). Both it and the name are passed on, because the shared
                            ' definition still holds the texts written when it was built.
                            Dim DDV As String = "0"
                            Dim MMV As String = "0"
                            Dim st1 As Double = CDbl(stacionaza)
                            If Fix(st1 / 1000) = 0 Then
                                DDV = "0"
                                MMV = Math.Round(st1 Mod 1000, 2)
                                MMV = Format(st1 Mod 1000, "000.00")
                            Else
                                DDV = Fix(st1 / 1000)
                                MMV = Math.Round(st1 Mod 1000, 2)
                                MMV = Format(st1 Mod 1000, "000.00")
                            End If
                            Dim stac2 As String = DDV & "+" & MMV
                            promjena_TEKST_RO(LBseg.Layer, broj_predmeta, oznaka_ro3, stac2)
                            promjena_TEKST_RO_ime_RO_A(LBseg.Layer, broj_predmeta, oznaka_ro3, ime_RO)

                            '************************************** rotiraj atribut ime *******************************************

                            '********************* obrni tekst za ime stanovnika, u režimu sa zaglavljem crteža ******************************************************
                            Dim objIds As ObjectIdCollection = New ObjectIdCollection
                            ' The collection holds only the new reference, so the loop body runs
                            ' once.
                            objIds.Add(Bref_nova.ObjectId) ' add a ObjectId you need to the collection
                            For Each acObjId As Object In objIds
                                Dim acEnt As Entity = tr2.GetObject(acObjId, OpenMode.ForWrite)
                                If TypeOf acEnt Is BlockReference Then
                                    Dim acBlkRef As BlockReference = acEnt
                                    ' The reference's BlockTableRecord is the reused TELVILIOOroT_
                                    ' definition. It is opened for write because its entities are
                                    ' rewritten below.
                                    Dim acBlkRec_x As BlockTableRecord = tr2.GetObject(acBlkRef.BlockTableRecord, OpenMode.ForWrite)
                                    ' The loop walks the block definition, not this reference, so
                                    ' every reference that shares this TELVILIOOroT_ definition gets
                                    ' the same text rotation and alignment. The last label
                                    ' processed decides how all of them look.
                                    For Each attID As ObjectId In acBlkRec_x
                                        ' Every entity of the definition is opened for write. The
                                        ' line, the circle and the STAC0 placeholder match neither
                                        ' tag below and are left as they are.
                                        Dim attRef As Entity = tr2.GetObject(attID, OpenMode.ForWrite)
                                        Dim regTable_x As RegAppTable = tr2.GetObject(db.RegAppTableId, OpenMode.ForRead)
                                        ' IME, and STAC below, are registered if missing before
                                        ' entities are queried for them.
                                        If regTable_x.Has("IME") = False Then
                                            Dim regTableRecord As RegAppTableRecord = New RegAppTableRecord()
                                            regTable_x.UpgradeOpen()
                                            regTableRecord.Name = "IME"
                                            regTable_x.Add(regTableRecord)
                                            tr2.AddNewlyCreatedDBObject(regTableRecord, True)
                                        End If
                                        ' An entity with IME data is the name text. Entities
                                        ' without it are then tested for STAC, the stationing
                                        ' text.
                                        Dim rb_x As ResultBuffer = attRef.GetXDataForApplication("IME")
                                        If rb_x Is Nothing Then
                                            If regTable_x.Has("STAC") = False Then
                                                Dim regTableRecord As RegAppTableRecord = New RegAppTableRecord()
                                                regTable_x.UpgradeOpen()
                                                regTableRecord.Name = "STAC"
                                                regTable_x.Add(regTableRecord)
                                                tr2.AddNewlyCreatedDBObject(regTableRecord, True)
                                            End If
                                            rb_x = attRef.GetXDataForApplication("STAC")
                                            If rb_x Is Nothing Then
                                            Else
                                                If TypeOf attRef Is DBText Then
                                                    Dim acAttRef As DBText = attRef

                                                    ' If the manhole's rotation is strictly between 0
                                                    ' and kut180, the stationing text turns to kut90 +
                                                    ' kut180 and is left-aligned at x = -0.3 ×
                                                    ' skala_faktor. At exactly 0, at kut180 or above, it
                                                    ' keeps kut90 with right alignment at x = +0.3 ×
                                                    ' skala_faktor. Both use y = 2.3 × skala_faktor.
                                                    If LBseg.Rotation > 0 And LBseg.Rotation < kut180 Then
                                                        acAttRef.Rotation = (kut90 + kut180)
                                                        acAttRef.HorizontalMode = TextHorizontalMode.TextLeft
                                                        acAttRef.VerticalMode = TextVerticalMode.TextVerticalMid
                                                        acAttRef.AlignmentPoint = New Point3d(-0.3 * skala_faktor, 2.3 * skala_faktor, 0)

                                                    Else
                                                        acAttRef.Rotation = kut90
                                                        acAttRef.HorizontalMode = TextHorizontalMode.TextRight
                                                        acAttRef.VerticalMode = TextVerticalMode.TextVerticalMid
                                                        acAttRef.AlignmentPoint = New Point3d(0.3 * skala_faktor, 2.3 * skala_faktor, 0)
                                                    End If
                                                End If
                                            End If
                                        Else

                                            If TypeOf attRef Is DBText Then
                                                Dim acAttRef As DBText = attRef
                                                ' The name text follows the same rotation rule. With
                                                ' TELVILIO_I_OKNA = 0 only its rotation and centring
                                                ' change, and its alignment point stays at the
                                                ' circle centre. Otherwise it moves beside the
                                                ' leader at x = +0.3 or -0.3 × skala_faktor.
                                                If LBseg.Rotation > 0 And LBseg.Rotation < kut180 Then
                                                    If TELVILIO_I_OKNA = 0 Then
                                                        acAttRef.Rotation = (kut90 + kut180)
                                                        acAttRef.HorizontalMode = TextHorizontalMode.TextCenter
                                                        acAttRef.VerticalMode = TextVerticalMode.TextVerticalMid
                                                    Else
                                                        acAttRef.Rotation = (kut90 + kut180)
                                                        acAttRef.HorizontalMode = TextHorizontalMode.TextLeft
                                                        acAttRef.VerticalMode = TextVerticalMode.TextVerticalMid
                                                        acAttRef.AlignmentPoint = New Point3d(0.3 * skala_faktor, 2.3 * skala_faktor, 0)
                                                    End If
                                                Else
                                                    If TELVILIO_I_OKNA = 0 Then
                                                        acAttRef.Rotation = kut90
                                                        acAttRef.HorizontalMode = TextHorizontalMode.TextCenter
                                                        acAttRef.VerticalMode = TextVerticalMode.TextVerticalMid
                                                    Else
                                                        acAttRef.Rotation = kut90
                                                        acAttRef.HorizontalMode = TextHorizontalMode.TextRight
                                                        acAttRef.VerticalMode = TextVerticalMode.TextVerticalMid
                                                        acAttRef.AlignmentPoint = New Point3d(-0.3 * skala_faktor, 2.3 * skala_faktor, 0)
                                                    End If
                                                End If
                                            End If
                                        End If
                                        ' This marks the new reference's graphics as changed so it
                                        ' redraws with the edited definition. The final Regen
                                        ' redraws the other references.
                                        acBlkRef.RecordGraphicsModified(True)
                                    Next
                                End If
                            Next
                        End If
                    End If
                End If
                ' Commit runs once per manhole, also for entities that failed the checks above.
                ' Dispose then ends the transaction.
                tr2.Commit()
                tr2.Dispose()
            End Using
        Next j_index
        ' This runs only after every transaction is committed. Each label reference is passed with
        ' the rotation of its manhole, taken from the same index of the two parallel lists.
        For jj As Integer = 0 To itemArr_r_rot.Count - 1
            rotacija_tekstokna(itemArr_r_rot(jj), itemArr_x(jj))
        Next jj
        ' Regenerating redraws the whole drawing, so references sharing a modified definition show
        ' its new text orientation.
        Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor.Regen()

    End Sub

End Module
