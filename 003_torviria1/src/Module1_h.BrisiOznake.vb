' Deletes marked annotation from the active BricsCAD drawing and reads a label text out of a block
' definition, using extended data (XData) to decide what to act on. BRISI_TRO and BRISI_KTKN work
' the same way. Each prompts for a selection filtered by the ESScad application name and an entity
' type, then opens each picked entity in its own transaction. It reads the entity's ESScad XData
' entries by position and erases the entity when the second value after the application name
' equals a fixed marker string. GetImeText instead walks the entities inside the definition of a
' given block reference and returns the text of the first DBText that carries IME XData. Each
' routine registers its application name in the RegApp table if it is missing before reading
' XData.
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports BAPP = Bricscad.ApplicationServices.Application
Imports BEDI = Bricscad.EditorInput.Editor
Partial Module Module1_h
    '----------------------------------------------------------------------
    Public Sub BRISI_TRO()
DODO92:
        ' Erases picked block references whose ESScad XData holds "TEKST RO" at position 2. Every
        ' field starts as "0", so a position that the XData list does not reach keeps "0" instead
        ' of the value from the previous entity.
        Dim tag1TB As String = "0", tag3 As String = "0", tag4 As String = "0", tag5 As String = "0"
        Dim tag6 As String = "0", tag7 As String = "0", tag8 As String = "0", tag9 As String = "0"
        Dim STR_1 As String = "0", STR_2 As String = "0", STR_3 As String = "0", STR_4 As String = "0"
        Dim STR_5 As String = "0", STR_6 As String = "0", STR_7 As String = "0", STR_8 As String = "0"
        Dim STR3_1 As String = "0", STR3_2 As String = "0", STR3_3 As String = "0", STR3_4 As String = "0"
        Dim STR3_5 As String = "0", STR3_6 As String = "0", STR3_7 As String = "0", STR3_8 As String = "0"
        Dim STR3_9 As String = "0", STR3_10 As String = "0", STR3_11 As String = "0", STR3_12 As String = "0"
        Dim STR3_13 As String = "0", STR3_14 As String = "0"
        Dim acDoc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim ID_OO_OO As New ObjectIdCollection
        Dim acTypValAr(0 To 1) As TypedValue
        ' Both filter entries must match: the entity must carry XData under ESScad and its DXF
        ' type must be INSERT, so only block references with that XData can be picked.
        acTypValAr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad"), 0)
        acTypValAr.SetValue(New TypedValue(DxfCode.Start, "INSERT"), 1)
        Dim SELEKCIJAt As Bricscad.EditorInput.SelectionFilter = New Bricscad.EditorInput.SelectionFilter(acTypValAr)
        Dim acSSPrompt As Bricscad.EditorInput.Editor = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
        Dim psr As Bricscad.EditorInput.PromptSelectionResult = acSSPrompt.GetSelection(SELEKCIJAt)
        ' A cancelled or empty selection ends the command before anything is opened or changed.
        If psr.Status <> Bricscad.EditorInput.PromptStatus.OK Then Exit Sub
        Dim acSSet As Bricscad.EditorInput.SelectionSet = psr.Value
        ID_OO_OO = New ObjectIdCollection(acSSet.GetObjectIds())
        ' Each entity gets its own transaction, so each erase is committed on its own and stays
        ' committed even if a later entity stops the loop.
        For Each TTID_O In ID_OO_OO
            Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
                ' The entity is opened for write because Erase at the end needs write access. The
                ' INSERT filter is what lets the plain assignment below treat it as a
                ' BlockReference.
                Dim acEnt As Entity = acTrans.GetObject(TTID_O, OpenMode.ForWrite)
                Dim acBlkRef As BlockReference
                ' Open the Block reference
                acBlkRef = acEnt
                ' Check each registered application name
                Dim acRegAppTbl As RegAppTable
                acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                ' The selection filter already required ESScad XData, so the name is normally
                ' registered and this branch only adds it when absent.
                If acRegAppTbl.Has("ESScad") = False Then
                    acRegAppTbl.UpgradeOpen()
                    Dim acRegAppTblRec As New RegAppTableRecord
                    acRegAppTblRec.Name = "ESScad"
                    acRegAppTbl.Add(acRegAppTblRec)
                    acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                End If
                Dim xData As ResultBuffer
                ' Ocitaj XDATA za celu blok refernica (atribute)
                ' Display the XData attached to the block reference
                xData = acEnt.GetXDataForApplication("ESScad")
                ' Null means the entity has no ESScad XData. The jump to dodo100 leaves the For
                ' Each and ends the sub, so any remaining selected entities are not visited.
                If xData Is Nothing Then
                    acRegAppTbl.Dispose()
                    acTrans.Dispose()
                    GoTo dodo100
                End If
                Dim typedValue As TypedValue
                ' ir counts buffer positions from 0. Position 0 of an application's XData is the
                ' application name, so it is skipped, and positions 1 to 30 map in order onto the
                ' thirty fields. For example, a buffer of ESScad, "A", "TEKST RO" gives tag1TB =
                ' "A", tag3 = "TEKST RO", and every other field "0". Positions past 30 are
                ' ignored.
                Dim ir As Integer = 0
                For Each typedValue In xData
                    If ir = 1 Then tag1TB = typedValue.Value.ToString
                    If ir = 2 Then tag3 = typedValue.Value.ToString
                    If ir = 3 Then tag4 = typedValue.Value.ToString
                    If ir = 4 Then tag5 = typedValue.Value.ToString
                    If ir = 5 Then tag6 = typedValue.Value.ToString
                    If ir = 6 Then tag7 = typedValue.Value.ToString
                    If ir = 7 Then tag8 = typedValue.Value.ToString
                    If ir = 8 Then tag9 = typedValue.Value.ToString
                    If ir = 9 Then STR_1 = typedValue.Value.ToString
                    If ir = 10 Then STR_2 = typedValue.Value.ToString
                    If ir = 11 Then STR_3 = typedValue.Value.ToString
                    If ir = 12 Then STR_4 = typedValue.Value.ToString
                    If ir = 13 Then STR_5 = typedValue.Value.ToString
                    If ir = 14 Then STR_6 = typedValue.Value.ToString
                    If ir = 15 Then STR_7 = typedValue.Value.ToString
                    If ir = 16 Then STR_8 = typedValue.Value.ToString
                    If ir = 17 Then STR3_1 = typedValue.Value.ToString
                    If ir = 18 Then STR3_2 = typedValue.Value.ToString
                    If ir = 19 Then STR3_3 = typedValue.Value.ToString
                    If ir = 20 Then STR3_4 = typedValue.Value.ToString
                    If ir = 21 Then STR3_5 = typedValue.Value.ToString
                    If ir = 22 Then STR3_6 = typedValue.Value.ToString
                    If ir = 23 Then STR3_7 = typedValue.Value.ToString
                    If ir = 24 Then STR3_8 = typedValue.Value.ToString
                    If ir = 25 Then STR3_9 = typedValue.Value.ToString
                    If ir = 26 Then STR3_10 = typedValue.Value.ToString
                    If ir = 27 Then STR3_11 = typedValue.Value.ToString
                    If ir = 28 Then STR3_12 = typedValue.Value.ToString
                    If ir = 29 Then STR3_13 = typedValue.Value.ToString
                    If ir = 30 Then STR3_14 = typedValue.Value.ToString
                    ir += 1
                Next
                ' Formatting 0.6 with the current culture gives "0.6" or "0,6", so character 2 of
                ' the result is the culture's decimal separator. The fields are then rewritten to
                ' use that separator. For example, under a comma culture, "1.25" becomes "1,25".
                Dim t1 As Double
                t1 = 0.6
                If Mid(t1.ToString, 2, 1) = "." Then
                    tag3 = tag3.Replace(",", ".")
                    tag4 = tag4.Replace(",", ".")
                    tag5 = tag5.Replace(",", ".")
                    tag6 = tag6.Replace(",", ".")
                    tag7 = tag7.Replace(",", ".")
                    tag8 = tag8.Replace(",", ".")
                    tag9 = tag9.Replace(",", ".")
                    STR_1 = STR_1.Replace(",", ".")
                    STR_2 = STR_2.Replace(",", ".")
                    STR_3 = STR_3.Replace(",", ".")
                    STR_4 = STR_4.Replace(",", ".")
                    STR_5 = STR_5.Replace(",", ".")
                    STR_6 = STR_6.Replace(",", ".")
                    STR_7 = STR_7.Replace(",", ".")
                    STR_8 = STR_8.Replace(",", ".")
                    STR3_1 = STR3_1.Replace(",", ".")
                    STR3_2 = STR3_2.Replace(",", ".")
                    STR3_3 = STR3_3.Replace(",", ".")
                    STR3_4 = STR3_4.Replace(",", ".")
                    STR3_5 = STR3_5.Replace(",", ".")
                    STR3_6 = STR3_6.Replace(",", ".")
                    STR3_7 = STR3_7.Replace(",", ".")
                    STR3_8 = STR3_8.Replace(",", ".")
                    STR3_9 = STR3_9.Replace(",", ".")
                    STR3_10 = STR3_10.Replace(",", ".")
                    STR3_11 = STR3_11.Replace(",", ".")
                    STR3_12 = STR3_12.Replace(",", ".")
                    STR3_13 = STR3_13.Replace(",", ".")
                    STR3_14 = STR3_14.Replace(",", ".")
                End If
                ' This branch and the one above exclude each other. Under a culture whose
                ' separator is neither character, neither runs and the values stay as read.
                If Mid(t1.ToString, 2, 1) = "," Then
                    tag3 = tag3.Replace(".", ",")
                    tag4 = tag4.Replace(".", ",")
                    tag5 = tag5.Replace(".", ",")
                    tag6 = tag6.Replace(".", ",")
                    tag7 = tag7.Replace(".", ",")
                    tag8 = tag8.Replace(".", ",")
                    tag9 = tag9.Replace(".", ",")
                    STR_1 = STR_1.Replace(".", ",")
                    STR_2 = STR_2.Replace(".", ",")
                    STR_3 = STR_3.Replace(".", ",")
                    STR_4 = STR_4.Replace(".", ",")
                    STR_5 = STR_5.Replace(".", ",")
                    STR_6 = STR_6.Replace(".", ",")
                    STR_7 = STR_7.Replace(".", ",")
                    STR_8 = STR_8.Replace(".", ",")
                    STR3_1 = STR3_1.Replace(".", ",")
                    STR3_2 = STR3_2.Replace(".", ",")
                    STR3_3 = STR3_3.Replace(".", ",")
                    STR3_4 = STR3_4.Replace(".", ",")
                    STR3_5 = STR3_5.Replace(".", ",")
                    STR3_6 = STR3_6.Replace(".", ",")
                    STR3_7 = STR3_7.Replace(".", ",")
                    STR3_8 = STR3_8.Replace(".", ",")
                    STR3_9 = STR3_9.Replace(".", ",")
                    STR3_10 = STR3_10.Replace(".", ",")
                    STR3_11 = STR3_11.Replace(".", ",")
                    STR3_12 = STR3_12.Replace(".", ",")
                    STR3_13 = STR3_13.Replace(".", ",")
                    STR3_14 = STR3_14.Replace(".", ",")
                End If
                ' Only tag3 decides the erase, by exact string equality. "TEKST RO" contains no
                ' comma or dot, so the separator rewrite above never changes whether it matches.
                If tag3 = "TEKST RO" Then acBlkRef.Erase()
                ' Commit makes the erase part of the drawing. Without it, leaving the Using block
                ' would roll the erase back.
                acTrans.Commit()
                acTrans.Dispose()
            End Using
        Next
dodo100:
    End Sub
    '----------------------------------------------------------------------
    Public Sub BRISI_KTKN()
DODO92:
        ' Same flow as BRISI_TRO, but for text entities. It erases those whose ESScad XData holds
        ' "TEKST RO1 TEKST1" or "TEKST RO1 TEKST2" at position 2, with the same position-to-field
        ' mapping and "0" defaults.
        Dim tag1TB As String = "0", tag3 As String = "0", tag4 As String = "0", tag5 As String = "0"
        Dim tag6 As String = "0", tag7 As String = "0", tag8 As String = "0", tag9 As String = "0"
        Dim STR_1 As String = "0", STR_2 As String = "0", STR_3 As String = "0", STR_4 As String = "0"
        Dim STR_5 As String = "0", STR_6 As String = "0", STR_7 As String = "0", STR_8 As String = "0"
        Dim STR3_1 As String = "0", STR3_2 As String = "0", STR3_3 As String = "0", STR3_4 As String = "0"
        Dim STR3_5 As String = "0", STR3_6 As String = "0", STR3_7 As String = "0", STR3_8 As String = "0"
        Dim STR3_9 As String = "0", STR3_10 As String = "0", STR3_11 As String = "0", STR3_12 As String = "0"
        Dim STR3_13 As String = "0", STR3_14 As String = "0"
        Dim acDoc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim ID_OO_OO As New ObjectIdCollection
        Dim acTypValAr(0 To 1) As TypedValue
        acTypValAr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad"), 0)
        ' The DXF type value is a comma-separated list whose named entry is Text, so single-line
        ' text entities with ESScad XData are picked instead of block references.
        acTypValAr.SetValue(New TypedValue(DxfCode.Start, "Text,"), 1)
        Dim SELEKCIJAt As Bricscad.EditorInput.SelectionFilter = New Bricscad.EditorInput.SelectionFilter(acTypValAr)
        Dim acSSPrompt As Bricscad.EditorInput.Editor = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
        Dim psr As Bricscad.EditorInput.PromptSelectionResult = acSSPrompt.GetSelection(SELEKCIJAt)
        If psr.Status <> Bricscad.EditorInput.PromptStatus.OK Then Exit Sub
        Dim acSSet As Bricscad.EditorInput.SelectionSet = psr.Value
        ID_OO_OO = New ObjectIdCollection(acSSet.GetObjectIds())
        For Each TTID_O In ID_OO_OO
            Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
                ' No BlockReference view is taken here. Erase is called on the Entity itself,
                ' which is why it is opened for write.
                Dim acEnt As Entity = acTrans.GetObject(TTID_O, OpenMode.ForWrite)
                ' Check each registered application name
                Dim acRegAppTbl As RegAppTable
                acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                If acRegAppTbl.Has("ESScad") = False Then
                    acRegAppTbl.UpgradeOpen()
                    Dim acRegAppTblRec As New RegAppTableRecord
                    acRegAppTblRec.Name = "ESScad"
                    acRegAppTbl.Add(acRegAppTblRec)
                    acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                End If
                Dim xData As ResultBuffer
                ' Ocitaj XDATA za celu blok refernica (atribute)
                ' Display the XData attached to the entity
                xData = acEnt.GetXDataForApplication("ESScad")
                ' As in BRISI_TRO, an entity without ESScad XData ends the whole sub, and the
                ' remaining selection is skipped.
                If xData Is Nothing Then
                    acRegAppTbl.Dispose()
                    acTrans.Dispose()
                    GoTo dodo100
                End If
                Dim typedValue As TypedValue
                Dim ir As Integer = 0
                ' Position 0 is the application name and is skipped. Positions 1 to 30 fill the
                ' fields in order, and anything past 30 is ignored.
                For Each typedValue In xData
                    If ir = 1 Then tag1TB = typedValue.Value.ToString
                    If ir = 2 Then tag3 = typedValue.Value.ToString
                    If ir = 3 Then tag4 = typedValue.Value.ToString
                    If ir = 4 Then tag5 = typedValue.Value.ToString
                    If ir = 5 Then tag6 = typedValue.Value.ToString
                    If ir = 6 Then tag7 = typedValue.Value.ToString
                    If ir = 7 Then tag8 = typedValue.Value.ToString
                    If ir = 8 Then tag9 = typedValue.Value.ToString
                    If ir = 9 Then STR_1 = typedValue.Value.ToString
                    If ir = 10 Then STR_2 = typedValue.Value.ToString
                    If ir = 11 Then STR_3 = typedValue.Value.ToString
                    If ir = 12 Then STR_4 = typedValue.Value.ToString
                    If ir = 13 Then STR_5 = typedValue.Value.ToString
                    If ir = 14 Then STR_6 = typedValue.Value.ToString
                    If ir = 15 Then STR_7 = typedValue.Value.ToString
                    If ir = 16 Then STR_8 = typedValue.Value.ToString
                    If ir = 17 Then STR3_1 = typedValue.Value.ToString
                    If ir = 18 Then STR3_2 = typedValue.Value.ToString
                    If ir = 19 Then STR3_3 = typedValue.Value.ToString
                    If ir = 20 Then STR3_4 = typedValue.Value.ToString
                    If ir = 21 Then STR3_5 = typedValue.Value.ToString
                    If ir = 22 Then STR3_6 = typedValue.Value.ToString
                    If ir = 23 Then STR3_7 = typedValue.Value.ToString
                    If ir = 24 Then STR3_8 = typedValue.Value.ToString
                    If ir = 25 Then STR3_9 = typedValue.Value.ToString
                    If ir = 26 Then STR3_10 = typedValue.Value.ToString
                    If ir = 27 Then STR3_11 = typedValue.Value.ToString
                    If ir = 28 Then STR3_12 = typedValue.Value.ToString
                    If ir = 29 Then STR3_13 = typedValue.Value.ToString
                    If ir = 30 Then STR3_14 = typedValue.Value.ToString
                    ir += 1
                Next
                Dim t1 As Double
                t1 = 0.6
                ' Character 2 of 0.6 formatted by the current culture is its decimal separator.
                ' The fields are switched to that separator, so "2,5" becomes "2.5" under a dot
                ' culture.
                If Mid(t1.ToString, 2, 1) = "." Then
                    tag3 = tag3.Replace(",", ".")
                    tag4 = tag4.Replace(",", ".")
                    tag5 = tag5.Replace(",", ".")
                    tag6 = tag6.Replace(",", ".")
                    tag7 = tag7.Replace(",", ".")
                    tag8 = tag8.Replace(",", ".")
                    tag9 = tag9.Replace(",", ".")
                    STR_1 = STR_1.Replace(",", ".")
                    STR_2 = STR_2.Replace(",", ".")
                    STR_3 = STR_3.Replace(",", ".")
                    STR_4 = STR_4.Replace(",", ".")
                    STR_5 = STR_5.Replace(",", ".")
                    STR_6 = STR_6.Replace(",", ".")
                    STR_7 = STR_7.Replace(",", ".")
                    STR_8 = STR_8.Replace(",", ".")
                    STR3_1 = STR3_1.Replace(",", ".")
                    STR3_2 = STR3_2.Replace(",", ".")
                    STR3_3 = STR3_3.Replace(",", ".")
                    STR3_4 = STR3_4.Replace(",", ".")
                    STR3_5 = STR3_5.Replace(",", ".")
                    STR3_6 = STR3_6.Replace(",", ".")
                    STR3_7 = STR3_7.Replace(",", ".")
                    STR3_8 = STR3_8.Replace(",", ".")
                    STR3_9 = STR3_9.Replace(",", ".")
                    STR3_10 = STR3_10.Replace(",", ".")
                    STR3_11 = STR3_11.Replace(",", ".")
                    STR3_12 = STR3_12.Replace(",", ".")
                    STR3_13 = STR3_13.Replace(",", ".")
                    STR3_14 = STR3_14.Replace(",", ".")
                End If
                If Mid(t1.ToString, 2, 1) = "," Then
                    tag3 = tag3.Replace(".", ",")
                    tag4 = tag4.Replace(".", ",")
                    tag5 = tag5.Replace(".", ",")
                    tag6 = tag6.Replace(".", ",")
                    tag7 = tag7.Replace(".", ",")
                    tag8 = tag8.Replace(".", ",")
                    tag9 = tag9.Replace(".", ",")
                    STR_1 = STR_1.Replace(".", ",")
                    STR_2 = STR_2.Replace(".", ",")
                    STR_3 = STR_3.Replace(".", ",")
                    STR_4 = STR_4.Replace(".", ",")
                    STR_5 = STR_5.Replace(".", ",")
                    STR_6 = STR_6.Replace(".", ",")
                    STR_7 = STR_7.Replace(".", ",")
                    STR_8 = STR_8.Replace(".", ",")
                    STR3_1 = STR3_1.Replace(".", ",")
                    STR3_2 = STR3_2.Replace(".", ",")
                    STR3_3 = STR3_3.Replace(".", ",")
                    STR3_4 = STR3_4.Replace(".", ",")
                    STR3_5 = STR3_5.Replace(".", ",")
                    STR3_6 = STR3_6.Replace(".", ",")
                    STR3_7 = STR3_7.Replace(".", ",")
                    STR3_8 = STR3_8.Replace(".", ",")
                    STR3_9 = STR3_9.Replace(".", ",")
                    STR3_10 = STR3_10.Replace(".", ",")
                    STR3_11 = STR3_11.Replace(".", ",")
                    STR3_12 = STR3_12.Replace(".", ",")
                    STR3_13 = STR3_13.Replace(".", ",")
                    STR3_14 = STR3_14.Replace(".", ",")
                End If
                ' Either marker string erases the entity. Neither marker contains a comma or dot,
                ' so the separator rewrite does not affect the match.
                If tag3 = "TEKST RO1 TEKST1" Or tag3 = "TEKST RO1 TEKST2" Then acEnt.Erase()
                ' Commit keeps the erase. Entities that match neither marker are committed
                ' unchanged.
                acTrans.Commit()
                acTrans.Dispose()
            End Using
        Next
dodo100:
    End Sub
    '----------------------------------------------------------------------------
    Public Function GetImeText(ByVal ID_O As ObjectId) As String
        ' Returns the TextString of the first DBText inside the block definition of the given
        ' block reference that carries IME XData, or "" when none does. ID_O must refer to a block
        ' reference, because the assignment to a BlockReference below converts the opened entity
        ' to that type.
        Dim acDoc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database

        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            ' Open the block reference
            Dim acEnt As Entity = acTrans.GetObject(ID_O, OpenMode.ForRead)
            Dim acBlkRef As BlockReference = acEnt
            ' The collection holds only this reference's own id, so the loop below runs once and
            ' its type test passes for that id.
            Dim ID_OO As New ObjectIdCollection
            ID_OO.Add(acBlkRef.ObjectId)
            Dim acBlkTblRec As BlockTableRecord
            For Each TTID_O In ID_OO
                Dim acEnt1 As Entity = acTrans.GetObject(TTID_O, OpenMode.ForRead)
                If TypeOf (acEnt1) Is BlockReference Then

                    Dim acBlkRef_1 As BlockReference
                    acBlkRef_1 = acEnt1
                    ' Open the block table record for the block name of the block reference
                    acBlkTblRec = acTrans.GetObject(acBlkRef_1.BlockTableRecord, OpenMode.ForWrite)
                    For Each objID As ObjectId In acBlkTblRec
                        Dim acEnt12 As Entity = acTrans.GetObject(objID, OpenMode.ForRead)
                        Dim acRegAppTbl As RegAppTable
                        ' The RegApp table is reopened for every child entity. IME is added at
                        ' most once per call, because Has sees the new record afterwards within
                        ' the same transaction.
                        acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                        If acRegAppTbl.Has("IME") = False Then
                            acRegAppTbl.UpgradeOpen()
                            Dim acRegAppTblRec As New RegAppTableRecord
                            acRegAppTblRec.Name = "IME"
                            acRegAppTbl.Add(acRegAppTblRec)
                            acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                        End If
                        Dim xData As ResultBuffer
                        ' Ocitaj XDATA za celu blok refernica (atribute)
                        ' Display the XData attached to the entity
                        xData = acEnt12.GetXDataForApplication("IME")
                        ' Entities without IME XData jump to dodo0 at the end of the loop body, so
                        ' the search simply moves on to the next entity in the definition.
                        If xData Is Nothing Then

                            GoTo dodo0

                        End If
                        ' IME XData on an entity that is not single-line text is also passed over.
                        If TypeOf (acEnt12) Is DBText Then
                            Dim TXT_BL As DBText = acEnt12
                            ' Returning here leaves the Using block, which disposes the
                            ' transaction without Commit. Nothing was modified except possibly an
                            ' IME RegApp record added above, and that record is discarded with the
                            ' transaction.
                            Return TXT_BL.TextString
                        End If
dodo0:
                    Next

                End If
            Next


            ' Reached only when no labelled text was found. Commit keeps an IME registration that
            ' may have been added during the search.
            acTrans.Commit()
            acTrans.Dispose()

        End Using
        ' An empty string is the result when the definition holds no DBText with IME XData.
        Return ""
    End Function
End Module
