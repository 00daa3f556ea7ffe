' Labels selected block references with two text entities, "KT=" and "KN=" values looked up from
' each block's identifier, placed on a layer derived from the block's own layer. The user picks
' INSERT entities carrying ESScad xdata. Each block's ESScad fields are unpacked into one shared
' set of local strings, converted to the current decimal separator, and tested for the "TEKST RO"
' type. Matching IDs are gathered first. Each is then reopened in its own committed transaction,
' where BRISI_TEKST_RO1, VRATI_PODATAK_KT, VRATI_PODATAK_KN, kreiraj_lejer and provjera_SP_lejera
' run in that order before the two texts are built. Both new texts are tagged with an ESScad xdata
' group and a second group named after the block's identifier.
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput


Partial Module Module1_h

    ''' <summary>
    ''' This makes two passes over a selection of ESScad-tagged block references. The first pass
    ''' collects those whose type field is "TEKST RO". The second pass writes a KT label and a KN
    ''' label beside each of them, and only when TELVILIO_V_RO2_TEKSTA equals TELVILIO_V_RO1_TEKSTA.
    ''' </summary>
    Public Sub tekst_KT_KN()

        ' Every field variable starts as "0" and is declared once for the whole command, so both
        ' passes and all entities share it. A block whose ESScad group holds fewer than 31 items
        ' keeps, in the missing slots, the values left by the previous block, or "0" for the first
        ' one.
        Dim Tekst1 As String = "0"
        Dim TYP As String = "0"
        Dim BLOK As String = "0"
        Dim T1 As String = "0"
        Dim DT1 As String = "0"
        Dim K1 As String = "0"
        Dim DK1 As String = "0"
        Dim N1 As String = "0"
        Dim DN1 As String = "0"
        Dim T2 As String = "0"
        Dim DT2 As String = "0"
        Dim K2 As String = "0"
        Dim DK2 As String = "0"
        Dim N2 As String = "0"
        Dim DN2 As String = "0"
        Dim ST1 As String = "0"
        Dim SK1 As String = "0"
        Dim SN1 As String = "0"
        Dim ST2 As String = "0"
        Dim SK2 As String = "0"
        Dim SN2 As String = "0"
        Dim PT1 As String = "0"
        Dim PT2 As String = "0"
        Dim PT3 As String = "0"
        Dim PT4 As String = "0"
        Dim PT5 As String = "0"
        Dim PD1 As String = "0"
        Dim PD2 As String = "0"
        Dim PD3 As String = "0"
        Dim PD4 As String = "0"

        ' RET is used only to find the current culture's decimal separator in the conversion
        ' blocks below, and it is set to 0.6 before each check.
        Dim RET As Double

        Dim acDoc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim acObjId As Object
        Dim acSSet As SelectionSet

        Dim objects As ObjectIdCollection = New ObjectIdCollection

        ' The two filter entries must both match. DXF 1001 "ESScad" keeps only entities that carry
        ' xdata for that application, and DXF 0 "INSERT" keeps only block references, so every
        ' selected entity can be treated as a BlockReference later on.
        Dim filList(1) As TypedValue
        filList(0) = New TypedValue(1001, "ESScad")
        filList(1) = New TypedValue(0, "INSERT")

        Dim selFilter As SelectionFilter = New SelectionFilter(filList)
        Dim prDoc As Editor
        Dim prStatus As PromptSelectionResult
        prDoc = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor

        ' If the user cancels or selects nothing, the status is not OK and the first pass is
        ' skipped. sbuiList then stays empty and the second loop runs zero times, so the command
        ' ends without changes.
        prStatus = prDoc.GetSelection(selFilter)

        ' Only ObjectIds are carried between the passes, and the second pass reads all xdata again
        ' for itself.
        Dim sbuiList As New List(Of ObjectId)

        '***************************************************************************

        If (prStatus.Status = PromptStatus.OK) Then
            acSSet = prStatus.Value

            ' The selection's IDs are copied into a collection and walked in the order the
            ' selection returned them.
            objects = New ObjectIdCollection(acSSet.GetObjectIds)
            For Each acObjId In objects

                ' Each entity gets its own transaction. This first-pass transaction is disposed
                ' without Commit, so it is aborted and nothing done inside it is kept, including a
                ' newly added ESScad RegApp record.
                Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

                    Dim acEnt As Entity = acTrans.GetObject(acObjId, OpenMode.ForRead)

                    ' This assignment relies on implicit conversion. It succeeds because the
                    ' filter admits only INSERT entities.
                    Dim acBlkRef As BlockReference = acEnt

                    ' Provjera RegAppTable ***********************************

                    Dim acRegAppTbl As RegAppTable
                    ' The RegApp table is opened for read. UpgradeOpen switches it to write only
                    ' when the "ESScad" record is missing, and AddNewlyCreatedDBObject hands the
                    ' new record to the transaction.
                    acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)

                    If acRegAppTbl.Has("ESScad") = False Then
                        acRegAppTbl.UpgradeOpen()
                        Dim acRegAppTblRcd As New RegAppTableRecord
                        acRegAppTblRcd.Name = "ESScad"
                        acRegAppTbl.Add(acRegAppTblRcd)
                        acTrans.AddNewlyCreatedDBObject(acRegAppTblRcd, True)
                    End If
                    ' ********************************************************

                    Dim brojac As Integer
                    brojac = 0

                    ' This returns only this entity's "ESScad" group, and the first item of that
                    ' group is the 1001 application name itself.
                    Dim rb As ResultBuffer = acEnt.GetXDataForApplication("ESScad")
                    ' With no ESScad group, the whole command returns, not just this entity. In
                    ' the first pass, this means no labels are written for any entity.
                    If rb Is Nothing Then
                        acRegAppTbl.Dispose()
                        acTrans.Dispose()
                        Exit Sub
                    End If

                    ' brojac is the zero-based position within the group. Position 0, the
                    ' application name, is skipped. Positions 1 to 30 fill Tekst1, TYP, BLOK and
                    ' then T1 through PD4 in declaration order, and any position above 30 is
                    ' ignored. For example, the item at position 2 with the value "TEKST RO" sets
                    ' TYP.
                    For Each rbItem As TypedValue In rb

                        If brojac = 1 Then
                            Tekst1 = rbItem.Value.ToString
                        End If

                        If brojac = 2 Then
                            TYP = rbItem.Value.ToString
                        End If

                        If brojac = 3 Then
                            BLOK = rbItem.Value.ToString
                        End If

                        If brojac = 4 Then
                            T1 = rbItem.Value.ToString
                        End If

                        If brojac = 5 Then
                            DT1 = rbItem.Value.ToString
                        End If

                        If brojac = 6 Then
                            K1 = rbItem.Value.ToString
                        End If

                        If brojac = 7 Then
                            DK1 = rbItem.Value.ToString
                        End If

                        If brojac = 8 Then
                            N1 = rbItem.Value.ToString
                        End If

                        If brojac = 9 Then
                            DN1 = rbItem.Value.ToString
                        End If

                        If brojac = 10 Then
                            T2 = rbItem.Value.ToString
                        End If

                        If brojac = 11 Then
                            DT2 = rbItem.Value.ToString
                        End If

                        If brojac = 12 Then
                            K2 = rbItem.Value.ToString
                        End If

                        If brojac = 13 Then
                            DK2 = rbItem.Value.ToString
                        End If

                        If brojac = 14 Then
                            N2 = rbItem.Value.ToString
                        End If

                        If brojac = 15 Then
                            DN2 = rbItem.Value.ToString
                        End If

                        If brojac = 16 Then
                            ST1 = rbItem.Value.ToString
                        End If

                        If brojac = 17 Then
                            SK1 = rbItem.Value.ToString
                        End If

                        If brojac = 18 Then
                            SN1 = rbItem.Value.ToString
                        End If

                        If brojac = 19 Then
                            ST2 = rbItem.Value.ToString
                        End If

                        If brojac = 20 Then
                            SK2 = rbItem.Value.ToString
                        End If

                        If brojac = 21 Then
                            SN2 = rbItem.Value.ToString
                        End If

                        If brojac = 22 Then
                            PT1 = rbItem.Value.ToString
                        End If

                        If brojac = 23 Then
                            PT2 = rbItem.Value.ToString
                        End If

                        If brojac = 24 Then
                            PT3 = rbItem.Value.ToString
                        End If

                        If brojac = 25 Then
                            PT4 = rbItem.Value.ToString
                        End If

                        If brojac = 26 Then
                            PT5 = rbItem.Value.ToString
                        End If

                        If brojac = 27 Then
                            PD1 = rbItem.Value.ToString
                        End If

                        If brojac = 28 Then
                            PD2 = rbItem.Value.ToString
                        End If

                        If brojac = 29 Then
                            PD3 = rbItem.Value.ToString
                        End If

                        If brojac = 30 Then
                            PD4 = rbItem.Value.ToString
                        End If

                        ' The counter advances after every item, including position 0, so each
                        ' position matches the item's order in the group.
                        brojac = brojac + 1
                    Next

                    '*****************************************************************
                    RET = 0.6
                    ' Mid(RET.ToString, 2, 1) takes the second character of 0.6 formatted in the
                    ' current culture, which is its decimal separator, so exactly one of the two
                    ' blocks runs. Under a "." culture, a field holding "1,25" becomes "1.25".
                    ' Tekst1 is in neither list and keeps its stored characters.
                    If Mid(RET.ToString, 2, 1) = "." Then
                        TYP = TYP.Replace(",", ".")
                        BLOK = BLOK.Replace(",", ".")
                        T1 = T1.Replace(",", ".")
                        DT1 = DT1.Replace(",", ".")
                        K1 = K1.Replace(",", ".")
                        DK1 = DK1.Replace(",", ".")
                        N1 = N1.Replace(",", ".")
                        DN1 = DN1.Replace(",", ".")
                        T2 = T2.Replace(",", ".")
                        DT2 = DT2.Replace(",", ".")
                        K2 = K2.Replace(",", ".")
                        DK2 = DK2.Replace(",", ".")
                        N2 = N2.Replace(",", ".")
                        DN2 = DN2.Replace(",", ".")
                        ST1 = ST1.Replace(",", ".")
                        SK1 = SK1.Replace(",", ".")
                        SN1 = SN1.Replace(",", ".")
                        ST2 = ST2.Replace(",", ".")
                        SK2 = SK2.Replace(",", ".")
                        SN2 = SN2.Replace(",", ".")
                        PT1 = PT1.Replace(",", ".")
                        PT2 = PT2.Replace(",", ".")
                        PT3 = PT3.Replace(",", ".")
                        PT4 = PT4.Replace(",", ".")
                        PT5 = PT5.Replace(",", ".")
                        PD1 = PD1.Replace(",", ".")
                        PD2 = PD2.Replace(",", ".")
                        PD3 = PD3.Replace(",", ".")
                        PD4 = PD4.Replace(",", ".")
                    End If
                    ' This block runs only when the current culture writes decimals with a comma.
                    ' In every field except Tekst1, each "." becomes ",", so "1.25" turns into
                    ' "1,25".
                    If Mid(RET.ToString, 2, 1) = "," Then
                        TYP = TYP.Replace(".", ",")
                        BLOK = BLOK.Replace(".", ",")
                        T1 = T1.Replace(".", ",")
                        DT1 = DT1.Replace(".", ",")
                        K1 = K1.Replace(".", ",")
                        DK1 = DK1.Replace(".", ",")
                        N1 = N1.Replace(".", ",")
                        DN1 = DN1.Replace(".", ",")
                        T2 = T2.Replace(".", ",")
                        DT2 = DT2.Replace(".", ",")
                        K2 = K2.Replace(".", ",")
                        DK2 = DK2.Replace(".", ",")
                        N2 = N2.Replace(".", ",")
                        DN2 = DN2.Replace(".", ",")
                        ST1 = ST1.Replace(".", ",")
                        SK1 = SK1.Replace(".", ",")
                        SN1 = SN1.Replace(".", ",")
                        ST2 = ST2.Replace(".", ",")
                        SK2 = SK2.Replace(".", ",")
                        SN2 = SN2.Replace(".", ",")
                        PT1 = PT1.Replace(".", ",")
                        PT2 = PT2.Replace(".", ",")
                        PT3 = PT3.Replace(".", ",")
                        PT4 = PT4.Replace(".", ",")
                        PT5 = PT5.Replace(".", ",")
                        PD1 = PD1.Replace(".", ",")
                        PD2 = PD2.Replace(".", ",")
                        PD3 = PD3.Replace(".", ",")
                        PD4 = PD4.Replace(".", ",")
                    End If


                    ' The test is an exact match on the converted string. A type stored with other
                    ' spacing is not collected.
                    If TYP = "TEKST RO" Then
                        ' The list keeps the blocks of this type in selection order.
                        sbuiList.Add(acBlkRef.ObjectId)
                    End If

                    ' Disposing without Commit aborts this pass's transaction.
                    acTrans.Dispose()
                End Using
            Next
        End If

        '***************************************************************************
        '***************************************************************************
        '***************************************************************************

        For i As Integer = 0 To sbuiList.Count - 1
            ' In the second pass, each collected block gets its own transaction, committed at the
            ' end, so each block's labels are saved apart from the blocks that follow.
            Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction

                Dim acEnt As Entity = acTrans.GetObject(sbuiList(i), OpenMode.ForWrite)

                ' Provjera RegAppTable Ima li RegAppTableRecord "ESScad" ***********************************

                Dim acRegAppTbl As RegAppTable
                acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)

                ' This is the same RegApp check as in the first pass. Here the transaction is
                ' committed, so a record added here is kept.
                If acRegAppTbl.Has("ESScad") = False Then
                    acRegAppTbl.UpgradeOpen()

                    Dim acRegAppTblRcd As New RegAppTableRecord

                    acRegAppTblRcd.Name = "ESScad"

                    acRegAppTbl.Add(acRegAppTblRcd)
                    acTrans.AddNewlyCreatedDBObject(acRegAppTblRcd, True)
                End If

                ' *****************************************************************

                Dim brojac As Integer
                brojac = 0

                ' The xdata is unpacked again because the first pass kept only IDs. After this
                ' loop, the shared variables hold this block's values.
                Dim rb As ResultBuffer = acEnt.GetXDataForApplication("ESScad")
                ' Here an early return leaves the labels of blocks handled in earlier iterations
                ' in place, because their transactions were already committed.
                If rb Is Nothing Then
                    acRegAppTbl.Dispose()
                    acTrans.Dispose()
                    Exit Sub
                End If

                ' This uses the same position-to-field mapping as the first pass.
                For Each rbItem As TypedValue In rb

                    If brojac = 1 Then
                        Tekst1 = rbItem.Value.ToString
                    End If

                    If brojac = 2 Then
                        TYP = rbItem.Value.ToString
                    End If

                    If brojac = 3 Then
                        BLOK = rbItem.Value.ToString
                    End If

                    If brojac = 4 Then
                        T1 = rbItem.Value.ToString
                    End If

                    If brojac = 5 Then
                        DT1 = rbItem.Value.ToString
                    End If

                    If brojac = 6 Then
                        K1 = rbItem.Value.ToString
                    End If

                    If brojac = 7 Then
                        DK1 = rbItem.Value.ToString
                    End If

                    If brojac = 8 Then
                        N1 = rbItem.Value.ToString
                    End If

                    If brojac = 9 Then
                        DN1 = rbItem.Value.ToString
                    End If

                    If brojac = 10 Then
                        T2 = rbItem.Value.ToString
                    End If

                    If brojac = 11 Then
                        DT2 = rbItem.Value.ToString
                    End If

                    If brojac = 12 Then
                        K2 = rbItem.Value.ToString
                    End If

                    If brojac = 13 Then
                        DK2 = rbItem.Value.ToString
                    End If

                    If brojac = 14 Then
                        N2 = rbItem.Value.ToString
                    End If

                    If brojac = 15 Then
                        DN2 = rbItem.Value.ToString
                    End If

                    If brojac = 16 Then
                        ST1 = rbItem.Value.ToString
                    End If

                    If brojac = 17 Then
                        SK1 = rbItem.Value.ToString
                    End If

                    If brojac = 18 Then
                        SN1 = rbItem.Value.ToString
                    End If

                    If brojac = 19 Then
                        ST2 = rbItem.Value.ToString
                    End If

                    If brojac = 20 Then
                        SK2 = rbItem.Value.ToString
                    End If

                    If brojac = 21 Then
                        SN2 = rbItem.Value.ToString
                    End If

                    If brojac = 22 Then
                        PT1 = rbItem.Value.ToString
                    End If

                    If brojac = 23 Then
                        PT2 = rbItem.Value.ToString
                    End If

                    If brojac = 24 Then
                        PT3 = rbItem.Value.ToString
                    End If

                    If brojac = 25 Then
                        PT4 = rbItem.Value.ToString
                    End If

                    If brojac = 26 Then
                        PT5 = rbItem.Value.ToString
                    End If

                    If brojac = 27 Then
                        PD1 = rbItem.Value.ToString
                    End If

                    If brojac = 28 Then
                        PD2 = rbItem.Value.ToString
                    End If

                    If brojac = 29 Then
                        PD3 = rbItem.Value.ToString
                    End If

                    If brojac = 30 Then
                        PD4 = rbItem.Value.ToString
                    End If

                    brojac = brojac + 1
                Next

                '*****************************************************************
                RET = 0.6
                ' This is the same separator conversion as in the first pass. It is needed again
                ' because the fields were just reloaded as stored.
                If Mid(RET.ToString, 2, 1) = "." Then
                    TYP = TYP.Replace(",", ".")
                    BLOK = BLOK.Replace(",", ".")
                    T1 = T1.Replace(",", ".")
                    DT1 = DT1.Replace(",", ".")
                    K1 = K1.Replace(",", ".")
                    DK1 = DK1.Replace(",", ".")
                    N1 = N1.Replace(",", ".")
                    DN1 = DN1.Replace(",", ".")
                    T2 = T2.Replace(",", ".")
                    DT2 = DT2.Replace(",", ".")
                    K2 = K2.Replace(",", ".")
                    DK2 = DK2.Replace(",", ".")
                    N2 = N2.Replace(",", ".")
                    DN2 = DN2.Replace(",", ".")
                    ST1 = ST1.Replace(",", ".")
                    SK1 = SK1.Replace(",", ".")
                    SN1 = SN1.Replace(",", ".")
                    ST2 = ST2.Replace(",", ".")
                    SK2 = SK2.Replace(",", ".")
                    SN2 = SN2.Replace(",", ".")
                    PT1 = PT1.Replace(",", ".")
                    PT2 = PT2.Replace(",", ".")
                    PT3 = PT3.Replace(",", ".")
                    PT4 = PT4.Replace(",", ".")
                    PT5 = PT5.Replace(",", ".")
                    PD1 = PD1.Replace(",", ".")
                    PD2 = PD2.Replace(",", ".")
                    PD3 = PD3.Replace(",", ".")
                    PD4 = PD4.Replace(",", ".")
                End If
                If Mid(RET.ToString, 2, 1) = "," Then
                    TYP = TYP.Replace(".", ",")
                    BLOK = BLOK.Replace(".", ",")
                    T1 = T1.Replace(".", ",")
                    DT1 = DT1.Replace(".", ",")
                    K1 = K1.Replace(".", ",")
                    DK1 = DK1.Replace(".", ",")
                    N1 = N1.Replace(".", ",")
                    DN1 = DN1.Replace(".", ",")
                    T2 = T2.Replace(".", ",")
                    DT2 = DT2.Replace(".", ",")
                    K2 = K2.Replace(".", ",")
                    DK2 = DK2.Replace(".", ",")
                    N2 = N2.Replace(".", ",")
                    DN2 = DN2.Replace(".", ",")
                    ST1 = ST1.Replace(".", ",")
                    SK1 = SK1.Replace(".", ",")
                    SN1 = SN1.Replace(".", ",")
                    ST2 = ST2.Replace(".", ",")
                    SK2 = SK2.Replace(".", ",")
                    SN2 = SN2.Replace(".", ",")
                    PT1 = PT1.Replace(".", ",")
                    PT2 = PT2.Replace(".", ",")
                    PT3 = PT3.Replace(".", ",")
                    PT4 = PT4.Replace(".", ",")
                    PT5 = PT5.Replace(".", ",")
                    PD1 = PD1.Replace(".", ",")
                    PD2 = PD2.Replace(".", ",")
                    PD3 = PD3.Replace(".", ",")
                    PD4 = PD4.Replace(".", ",")
                End If

                ' TYP is tested again on the freshly loaded value, even though only "TEKST RO"
                ' blocks were collected.
                If TYP = "TEKST RO" Then
                    ' The two settings are compared as they stand. When they differ, this block
                    ' gets no labels and the message below is shown, once for each collected
                    ' block.
                    If TELVILIO_V_RO2_TEKSTA = TELVILIO_V_RO1_TEKSTA Then
                        ' This guards the cast to BlockReference. An entity of another type gets
                        ' no labels, but its transaction is still committed.
                        If TypeOf acEnt Is BlockReference Then
                            Dim acBlkRef As BlockReference = acEnt
                            Dim skala As Double
                            Dim tekstSkala As String
                            Dim DD As String
                            Dim DDK As String
                            Dim Tocka As Point3d
                            Dim Tocka1 As Point3d
                            Dim Tocka2 As Point3d

                            ' skala is fixed at 1, so it leaves every offset and the text height
                            ' unchanged, while it still appears as a factor in each formula.
                            skala = 1
                            ' This drops the last five characters of the block's layer name, and
                            ' the result prefixes the label layer. A 12-character layer name
                            ' yields its first 7 characters. A name shorter than five characters
                            ' yields an empty prefix.
                            tekstSkala = Left(acBlkRef.Layer, Math.Max(0, (acBlkRef.Layer.Length) - 5))
                            ' BRISI_TEKST_RO1 receives the block's identifier and the layer prefix
                            ' before any new text is created.
                            BRISI_TEKST_RO1(Tekst1, tekstSkala)

                            ' Both lookups are keyed by Tekst1, the identifier from position 1 of
                            ' the xdata, which was not passed through the separator conversion.
                            DD = VRATI_PODATAK_KT(Tekst1)
                            DDK = VRATI_PODATAK_KN(Tekst1)

                            ' The labels always go into model space, whatever space holds the
                            ' block. The block table is only read to find that record.
                            Dim acBlkTbl3 As BlockTable = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
                            Dim acBlkTblRec3 As BlockTableRecord = acTrans.GetObject(acBlkTbl3.Item(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                            ' The label layer name is the prefix plus "_T_RO1", so a prefix of
                            ' "ABCDEFG" gives "ABCDEFG_T_RO1". Both helper calls receive this name
                            ' before either text is assigned to it.
                            kreiraj_lejer(tekstSkala & "_T_RO1")
                            provjera_SP_lejera(tekstSkala & "_T_RO1")

                            ' Tocka is the shared base point for both labels. It lies off the
                            ' block's insertion point at the angle Rotation + kut90, with a
                            ' distance scaled by the block's X scale. With an X scale of 2, the
                            ' third argument is 2.3 × 1 × 2 = 4.6.
                            Tocka = PolarPoint(acBlkRef.Position, acBlkRef.Rotation + kut90, 2.3 * skala * acBlkRef.ScaleFactors.X)
                            Tocka1 = PolarPoint(Tocka, acBlkRef.Rotation, 0.7 * acBlkRef.ScaleFactors.X * skala)

                            ' For a rotation strictly between 0 and kut180, the offset from Tocka
                            ' is taken at Rotation - kut180 instead of Rotation. A rotation of
                            ' exactly 0, or of kut180, falls into the Else branch. With an X scale
                            ' of 2, the distance is 0.7 × 2 = 1.4.
                            If acBlkRef.Rotation > 0 And acBlkRef.Rotation < kut180 Then
                                Tocka1 = PolarPoint(Tocka, acBlkRef.Rotation - kut180, 0.7 * acBlkRef.ScaleFactors.X * skala)
                            Else
                                Tocka1 = PolarPoint(Tocka, acBlkRef.Rotation, 0.7 * acBlkRef.ScaleFactors.X * skala)
                            End If

                            ' DD and DDK are converted to Double under the current culture's
                            ' rules. A string that does not parse as a number throws here, before
                            ' any text is appended, and leaving the Using block disposes the
                            ' transaction without committing it.
                            Dim KT As Double = DD
                            Dim KN As Double = DDK

                            Dim acText As New DBText

                            acText.SetDatabaseDefaults(acCurDb)
                            acText.HorizontalMode = TextHorizontalMode.TextRight
                            acText.VerticalMode = TextVerticalMode.TextVerticalMid

                            acText.AlignmentPoint = Tocka1
                            acText.Rotation = acBlkRef.Rotation - kut90 - kut180

                            ' The two branches mirror each other. Inside the 0 to kut180 range,
                            ' the text is left-justified at Tocka1 and rotated to Rotation -
                            ' kut90. Otherwise it is right-justified and rotated a further kut180.
                            ' Whichever branch runs sets the final justification and rotation.
                            If acBlkRef.Rotation > 0 And acBlkRef.Rotation < kut180 Then
                                acText.HorizontalMode = TextHorizontalMode.TextLeft
                                acText.VerticalMode = TextVerticalMode.TextVerticalMid

                                acText.AlignmentPoint = Tocka1
                                acText.Rotation = acBlkRef.Rotation - kut90
                            Else
                                acText.HorizontalMode = TextHorizontalMode.TextRight
                                acText.VerticalMode = TextVerticalMode.TextVerticalMid

                                acText.AlignmentPoint = Tocka1
                                acText.Rotation = acBlkRef.Rotation - kut90 - kut180
                            End If
                            ' Height scales with TELVILIO_V_RO2_TEKSTA but not with the block's X
                            ' scale, unlike the offsets. A setting of 2 gives a height of 0.5 at
                            ' any block scale.
                            acText.Height = 0.25 * TELVILIO_V_RO2_TEKSTA * skala
                            ' A width factor of 0.8 narrows the characters to 80% of their normal
                            ' width, and both labels use it.
                            acText.WidthFactor = 0.8
                            ' Format with "0.00" rounds to two decimals and pads, so 3.456 gives
                            ' "KT=3.46" and 12 gives "KT=12.00", using the current culture's
                            ' separator.
                            acText.TextString = "KT=" & Format(KT, "0.00")

                            acText.Layer = tekstSkala & "_T_RO1"

                            ' The text is appended to model space and handed to the transaction
                            ' before its xdata is set, so it already belongs to the database when
                            ' the xdata is attached.
                            acBlkTblRec3.AppendEntity(acText)
                            acTrans.AddNewlyCreatedDBObject(acText, True)

                            ' The KN label uses the same base point and side rule as the KT label
                            ' but sits farther out. With an X scale of 2, its distance from Tocka
                            ' is 1.1 × 2 = 2.2, against 1.4 for KT.
                            Tocka2 = PolarPoint(Tocka, acBlkRef.Rotation, 1.1 * acBlkRef.ScaleFactors.X * skala)
                            If acBlkRef.Rotation > 0 And acBlkRef.Rotation < kut180 Then
                                Tocka2 = PolarPoint(Tocka, acBlkRef.Rotation - kut180, 1.1 * acBlkRef.ScaleFactors.X * skala)
                            Else
                                Tocka2 = PolarPoint(Tocka, acBlkRef.Rotation, 1.1 * acBlkRef.ScaleFactors.X * skala)
                            End If

                            ' This text is built like the KT text, apart from its position and its
                            ' "KN=" string.
                            Dim acText2 As New DBText

                            acText2.SetDatabaseDefaults(acCurDb)
                            acText2.HorizontalMode = TextHorizontalMode.TextRight
                            acText2.VerticalMode = TextVerticalMode.TextVerticalMid

                            acText2.AlignmentPoint = Tocka2
                            acText2.Rotation = acBlkRef.Rotation - kut90 - kut180

                            If acBlkRef.Rotation > 0 And acBlkRef.Rotation < kut180 Then
                                acText2.HorizontalMode = TextHorizontalMode.TextLeft
                                acText2.VerticalMode = TextVerticalMode.TextVerticalMid

                                acText2.AlignmentPoint = Tocka2
                                acText2.Rotation = acBlkRef.Rotation - kut90
                            Else
                                acText2.HorizontalMode = TextHorizontalMode.TextRight
                                acText2.VerticalMode = TextVerticalMode.TextVerticalMid

                                acText2.AlignmentPoint = Tocka2
                                acText2.Rotation = acBlkRef.Rotation - kut90 - kut180
                            End If
                            acText2.Height = 0.25 * TELVILIO_V_RO2_TEKSTA * skala
                            acText2.WidthFactor = 0.8
                            ' This uses the same two-decimal format, so a KN of 0.5 prints as
                            ' "KN=0.50".
                            acText2.TextString = "KN=" & Format(KN, "0.00")

                            acText2.Layer = tekstSkala & "_T_RO1"

                            acBlkTblRec3.AppendEntity(acText2)
                            ' Passing True makes the transaction own the new text, so a commit
                            ' keeps it and an abort discards it.
                            acTrans.AddNewlyCreatedDBObject(acText2, True)


                            ' XD5 has 31 entries in the same layout that the unpacking loop reads.
                            ' Entry 0 is the 1001 application name, then Tekst1 at position 1, the
                            ' label type at position 2, "55" at position 3, and "#" in positions 4
                            ' to 30. The two labels differ only in the type string.
                            Dim XD5(30) As TypedValue
                            Dim acRegAppTbl5 As RegAppTable
                            acRegAppTbl5 = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)

                            XD5(0) = New TypedValue(1001, "ESScad")
                            XD5(1) = New TypedValue(1000, Tekst1)
                            XD5(2) = New TypedValue(1000, "TEKST RO1 TEKST1")
                            XD5(3) = New TypedValue(1000, "55")
                            XD5(4) = New TypedValue(1000, "#")
                            XD5(5) = New TypedValue(1000, "#")
                            XD5(6) = New TypedValue(1000, "#")
                            XD5(7) = New TypedValue(1000, "#")
                            XD5(8) = New TypedValue(1000, "#")
                            XD5(9) = New TypedValue(1000, "#")
                            XD5(10) = New TypedValue(1000, "#")
                            XD5(11) = New TypedValue(1000, "#")
                            XD5(12) = New TypedValue(1000, "#")
                            XD5(13) = New TypedValue(1000, "#")
                            XD5(14) = New TypedValue(1000, "#")
                            XD5(15) = New TypedValue(1000, "#")
                            XD5(16) = New TypedValue(1000, "#")
                            XD5(17) = New TypedValue(1000, "#")
                            XD5(18) = New TypedValue(1000, "#")
                            XD5(19) = New TypedValue(1000, "#")
                            XD5(20) = New TypedValue(1000, "#")
                            XD5(21) = New TypedValue(1000, "#")
                            XD5(22) = New TypedValue(1000, "#")
                            XD5(23) = New TypedValue(1000, "#")
                            XD5(24) = New TypedValue(1000, "#")
                            XD5(25) = New TypedValue(1000, "#")
                            XD5(26) = New TypedValue(1000, "#")
                            XD5(27) = New TypedValue(1000, "#")
                            XD5(28) = New TypedValue(1000, "#")
                            XD5(29) = New TypedValue(1000, "#")
                            XD5(30) = New TypedValue(1000, "#")

                            ' The buffer built from all 31 entries becomes the KT text's ESScad
                            ' xdata, under the application record checked earlier in this
                            ' transaction.
                            Dim rb5 As ResultBuffer = New ResultBuffer(XD5)
                            acText.XData = rb5

                            ' Xdata can only be attached under a registered application name, so a
                            ' RegApp record named after Tekst1 is added when it is missing.
                            ' UpgradeOpen is called only in that case.
                            If Not acRegAppTbl5.Has(Tekst1) Then
                                acRegAppTbl5.UpgradeOpen()

                                Dim acRegAppTblRcd4 As New RegAppTableRecord
                                acRegAppTblRcd4.Name = Tekst1

                                acRegAppTbl5.Add(acRegAppTblRcd4)
                                acTrans.AddNewlyCreatedDBObject(acRegAppTblRcd4, True)
                            End If

                            ' A second group, headed by the application name Tekst1 and holding
                            ' Tekst1 once more, is assigned to the KT text. Assigning xdata
                            ' replaces only the groups of the applications present in the buffer,
                            ' so the ESScad group set just before stays, and the text ends up
                            ' carrying both.
                            Dim xRecDataTbl5(1) As TypedValue
                            xRecDataTbl5.SetValue(New TypedValue(1001, Tekst1), 0)
                            xRecDataTbl5.SetValue(New TypedValue(1000, Tekst1), 1)
                            Dim xRecDataBuf5 As ResultBuffer = New ResultBuffer(xRecDataTbl5)
                            acText.XData = xRecDataBuf5

                            ' XD5 is filled again with the same layout, with only the type field
                            ' changed to mark the KN text.
                            XD5(0) = New TypedValue(1001, "ESScad")
                            XD5(1) = New TypedValue(1000, Tekst1)
                            XD5(2) = New TypedValue(1000, "TEKST RO1 TEKST2")
                            XD5(3) = New TypedValue(1000, "55")
                            XD5(4) = New TypedValue(1000, "#")
                            XD5(5) = New TypedValue(1000, "#")
                            XD5(6) = New TypedValue(1000, "#")
                            XD5(7) = New TypedValue(1000, "#")
                            XD5(8) = New TypedValue(1000, "#")
                            XD5(9) = New TypedValue(1000, "#")
                            XD5(10) = New TypedValue(1000, "#")
                            XD5(11) = New TypedValue(1000, "#")
                            XD5(12) = New TypedValue(1000, "#")
                            XD5(13) = New TypedValue(1000, "#")
                            XD5(14) = New TypedValue(1000, "#")
                            XD5(15) = New TypedValue(1000, "#")
                            XD5(16) = New TypedValue(1000, "#")
                            XD5(17) = New TypedValue(1000, "#")
                            XD5(18) = New TypedValue(1000, "#")
                            XD5(19) = New TypedValue(1000, "#")
                            XD5(20) = New TypedValue(1000, "#")
                            XD5(21) = New TypedValue(1000, "#")
                            XD5(22) = New TypedValue(1000, "#")
                            XD5(23) = New TypedValue(1000, "#")
                            XD5(24) = New TypedValue(1000, "#")
                            XD5(25) = New TypedValue(1000, "#")
                            XD5(26) = New TypedValue(1000, "#")
                            XD5(27) = New TypedValue(1000, "#")
                            XD5(28) = New TypedValue(1000, "#")
                            XD5(29) = New TypedValue(1000, "#")
                            XD5(30) = New TypedValue(1000, "#")

                            Dim rb6 As ResultBuffer = New ResultBuffer(XD5)
                            ' The KN text receives its ESScad group first and its Tekst1 group
                            ' afterwards, the same order as the KT text.
                            acText2.XData = rb6

                            ' The record named Tekst1 already exists by now, either from before or
                            ' from the step above, so this branch adds nothing.
                            If Not acRegAppTbl5.Has(Tekst1) Then
                                acRegAppTbl5.UpgradeOpen()

                                Dim acRegAppTblRcd5 As New RegAppTableRecord
                                acRegAppTblRcd5.Name = Tekst1

                                acRegAppTbl5.Add(acRegAppTblRcd5)
                                acTrans.AddNewlyCreatedDBObject(acRegAppTblRcd5, True)
                            End If

                            ' The same two values are written into xRecDataTbl5 again. The KN text
                            ' then receives xRecDataBuf5, the buffer built from that array, so it
                            ' gets the same Tekst1 group as the KT text.
                            xRecDataTbl5.SetValue(New TypedValue(1001, Tekst1), 0)
                            xRecDataTbl5.SetValue(New TypedValue(1000, Tekst1), 1)
                            acText2.XData = xRecDataBuf5
                        End If
                    Else
                        ' The message says this option works only when the text sizes for
                        ' chainage, terrain elevation and grade line are equal. It shows an OK
                        ' button under the ESScad caption.
                        MsgBox("Ovu opciju naredbe je moguće koristiti samo ukoliko su veličina ispisa teksta stacionaže, kote terena i nivelete jednaki!", MsgBoxStyle.OkOnly, "ESScad")
                    End If
                End If

                ' Committing here keeps this block's two texts and any RegApp records added for
                ' it. Blocks committed in earlier iterations stay saved even if a later block
                ' throws.
                acTrans.Commit()
                acTrans.Dispose()

            End Using

        Next

    End Sub

End Module
