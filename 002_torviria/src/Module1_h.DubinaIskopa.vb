' Rewrites text labels with the vertical distance from a block's insertion point to a given Y
' level, and looks up neighbours in semicolon-separated ID lists stored on circles. Every function
' works on the active drawing: it runs Editor.SelectAll with a filter on registered XData
' application names, then reads each entity's ResultBuffer by position. The two PROMJENA functions
' are identical except for the tag a text must carry before it is rewritten. The two oib_cijevi
' functions mirror each other, one returning the next list element and the other the previous one.
' No state is shared between calls; each call opens its own transaction, and only the PROMJENA
' functions commit.
Imports Teigha.Runtime
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Bricscad.EditorInput


Imports System.Data.OleDb
Imports Teigha.Colors

Partial Module Module1_h

#Region "PROMJENA_DUB_ISKOPA_L"

    ''' <summary>
    ''' PROMJENA_DUB_ISKOPA_L: for every ESSO_KT block carrying both the lejer_r_P and oib_r XData
    ''' apps, finds texts tagged with the block's own layer plus "_P" and with oib_r. It rewrites
    ''' those whose XData marks them "TDIL" and whose first value repeats oib_r. The result is
    ''' always 0, and changes are committed only when the whole run finishes without meeting an
    ''' entity that lacks the expected XData.
    ''' </summary>
    Function PROMJENA_DUB_ISKOPA_L(ByVal oib_r As String, ByVal lejer_r As String, ByVal Y_KOORDINATA_DUB_ISKOPA As Double)

        Dim acCurDb As Database
        Dim acDoc As Document
        Dim idno As String = "0"
        ' The oib_t_* fields hold the XData of the text being checked; they are declared once per
        ' call, so a text with fewer than seven XData entries keeps the values left by the
        ' previous text.
        Dim oib_t_c As String = "0"
        Dim oib_t_s As String = "0"
        Dim oib_t_m As String = "0"
        Dim oib_t_R As String = "0"
        Dim oib_t_K As String = "0"
        Dim oib_t_k2 As String = "0"

        acDoc = Application.DocumentManager.MdiActiveDocument
        acCurDb = acDoc.Database
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim ed As Editor
            Dim fs As SelectionFilter
            Dim psr As PromptSelectionResult

            Dim objectIds As New ObjectIdCollection
            Dim tvs(2) As TypedValue

            ' All three filter entries must match: the block name must be ESSO_KT and both
            ' registered application names must be present on the entity.
            tvs.SetValue(New TypedValue(DxfCode.BlockName, "ESSO_KT"), 0)
            tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, lejer_r & "_P"), 1)  'LAYER
            tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, oib_r), 2)      'OIB

            fs = New SelectionFilter(tvs)

            ed = Application.DocumentManager.MdiActiveDocument.Editor
            ' SelectAll searches the whole drawing without prompting; any status other than OK,
            ' such as no match, goes straight to the commit, which then changes nothing.
            psr = ed.SelectAll(fs)

            If psr.Status = PromptStatus.OK Then
                Dim selset As SelectionSet = psr.Value
                objectIds = New ObjectIdCollection(selset.GetObjectIds)

                For Each acObjId As ObjectId In objectIds
                    Dim acEnt As Entity = acTrans.GetObject(acObjId, OpenMode.ForWrite)


                    ' The block-name filter limits the selection to block references, so this
                    ' implicit conversion holds for each selected entity.
                    Dim acBlkRef As BlockReference = acEnt
                    Dim dbno As Integer = 0
                    ' The app name is lejer_r, the same name the selection filter required. If this
                    ' XData is missing, the run ends without a commit, so texts already rewritten
                    ' in this call are rolled back.
                    Dim xda As ResultBuffer = acEnt.GetXDataForApplication(lejer_r & "_P")
                    If xda Is Nothing Then

                        acTrans.Dispose()
                        Return 0
                    Else
                    End If

                    Dim objectIds_t As New ObjectIdCollection

                    Dim tvs_t(2) As TypedValue

                    tvs_t.SetValue(New TypedValue(DxfCode.Start, "Text,"), 0)
                    ' The text search uses the block's actual layer rather than lejer_r, so a
                    ' block whose layer differs from lejer_r looks for texts under a different app
                    ' name.
                    tvs_t.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, acBlkRef.Layer & "_P"), 1)  'LAYER
                    tvs_t.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, oib_r), 2)      'OIB

                    Dim fs_t As SelectionFilter
                    fs_t = New SelectionFilter(tvs_t)
                    Dim ed_t As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                    Dim psr_t As PromptSelectionResult = ed_t.SelectAll(fs_t)

                    If psr_t.Status = PromptStatus.OK Then

                        Dim selset_t As SelectionSet = psr_t.Value
                        objectIds_t = New ObjectIdCollection(selset_t.GetObjectIds)
                        ' This search repeats for every block, so a text that matches several
                        ' blocks is rewritten once per block, and the last block wins.
                        For Each acObjId_t As ObjectId In objectIds_t

                            Dim acEnt_t As Entity = acTrans.GetObject(acObjId_t, OpenMode.ForWrite)


                            Dim acDBText As DBText = acEnt_t
                            Dim dbno_t As Integer = 0
                            Dim xda_t As ResultBuffer = acEnt_t.GetXDataForApplication(acBlkRef.Layer & "_P")

                            ' A matched text without this XData ends the whole run the same way as
                            ' the block case: a return without commit, which discards the edits
                            ' already made.
                            If xda_t Is Nothing Then
                                acTrans.Dispose()
                                Return 0
                            Else

                            End If

                            ' GetXDataForApplication returns the app name as entry 0, so counting
                            ' starts there. Entries 1 to 6 fill oib_t_c, oib_t_s, oib_t_m,
                            ' oib_t_R, oib_t_K and oib_t_k2, and any later entries are ignored.
                            For Each tv_t As TypedValue In xda_t
                                If dbno_t = 1 Then oib_t_c = tv_t.Value.ToString
                                If dbno_t = 2 Then oib_t_s = tv_t.Value.ToString
                                If dbno_t = 3 Then oib_t_m = tv_t.Value.ToString
                                If dbno_t = 4 Then oib_t_R = tv_t.Value.ToString
                                If dbno_t = 5 Then oib_t_K = tv_t.Value.ToString
                                If dbno_t = 6 Then oib_t_k2 = tv_t.Value.ToString
                                dbno_t = dbno_t + 1
                            Next

                            ' Under the current culture, CDbl(0.6).ToString yields "0.6" or "0,6",
                            ' so its second character is the decimal separator, and the stored
                            ' numbers are rewritten to use it; oib_t_c is left unchanged.
                            If Mid(CDbl(0.6).ToString, 2, 1) = "." Then
                                oib_t_s = oib_t_s.Replace(",", ".")
                                oib_t_m = oib_t_m.Replace(",", ".")
                                oib_t_R = oib_t_R.Replace(",", ".")
                                oib_t_K = oib_t_K.Replace(",", ".")
                                oib_t_k2 = oib_t_k2.Replace(",", ".")
                            End If

                            If Mid(CDbl(0.6).ToString, 2, 1) = "," Then
                                oib_t_s = oib_t_s.Replace(".", ",")
                                oib_t_m = oib_t_m.Replace(".", ",")
                                oib_t_R = oib_t_R.Replace(".", ",")
                                oib_t_K = oib_t_K.Replace(".", ",")
                                oib_t_k2 = oib_t_k2.Replace(".", ",")
                            End If

                            ' A text is rewritten only when its second XData value is the tag TDIL
                            ' and its first value equals oib_r; the other texts that passed the
                            ' filter are left as they are.
                            If oib_t_s = "TDIL" And oib_r = oib_t_c Then

                                ' The label is the block's Y minus the given level: Y 105.237 with
                                ' level 102.5 gives 2.737, which the next line turns into "2.74".
                                ' A block below the level gives a negative value.
                                acDBText.TextString = CStr(acBlkRef.Position.Y - Y_KOORDINATA_DUB_ISKOPA)


                                ' CStr and CDbl both use the current culture, so this round trip
                                ' reads back the same separator it wrote before Format fixes two
                                ' decimals.
                                acDBText.TextString = Format(CDbl(acDBText.TextString), "0.00")

                            End If
                        Next
                    End If
                Next
            End If

            ' The commit is reached only when no early return happened.
            acTrans.Commit()
            acTrans.Dispose()
        End Using
        Return 0


    End Function

#End Region

#Region "PROMJENA_DUB_ISKOPA_D"

    ''' <summary>
    ''' PROMJENA_DUB_ISKOPA_D follows PROMJENA_DUB_ISKOPA_L step for step; the only difference is
    ''' that the texts it rewrites must carry the tag TDID instead of TDIL.
    ''' </summary>
    Function PROMJENA_DUB_ISKOPA_D(ByVal oib_r As String, ByVal lejer_r As String, ByVal Y_KOORDINATA_DUB_ISKOPA As Double)

        Dim acCurDb As Database
        Dim acDoc As Document
        Dim idno As String = "0"
        Dim oib_t_c As String = "0"
        Dim oib_t_s As String = "0"
        Dim oib_t_m As String = "0"
        Dim oib_t_R As String = "0"
        Dim oib_t_K As String = "0"
        Dim oib_t_k2 As String = "0"

        acDoc = Application.DocumentManager.MdiActiveDocument
        acCurDb = acDoc.Database
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim ed As Editor
            Dim fs As SelectionFilter
            Dim psr As PromptSelectionResult

            Dim objectIds As New ObjectIdCollection
            Dim tvs(2) As TypedValue

            tvs.SetValue(New TypedValue(DxfCode.BlockName, "ESSO_KT"), 0)
            tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, lejer_r & "_P"), 1)  'LAYER
            tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, oib_r), 2)      'OIB

            fs = New SelectionFilter(tvs)

            ed = Application.DocumentManager.MdiActiveDocument.Editor
            psr = ed.SelectAll(fs)

            If psr.Status = PromptStatus.OK Then
                Dim selset As SelectionSet = psr.Value
                objectIds = New ObjectIdCollection(selset.GetObjectIds)

                For Each acObjId As ObjectId In objectIds
                    Dim acEnt As Entity = acTrans.GetObject(acObjId, OpenMode.ForWrite)


                    Dim acBlkRef As BlockReference = acEnt
                    Dim dbno As Integer = 0
                    Dim xda As ResultBuffer = acEnt.GetXDataForApplication(lejer_r & "_P")
                    If xda Is Nothing Then

                        acTrans.Dispose()
                        Return 0
                    Else
                    End If

                    Dim objectIds_t As New ObjectIdCollection

                    Dim tvs_t(2) As TypedValue

                    tvs_t.SetValue(New TypedValue(DxfCode.Start, "Text,"), 0)
                    tvs_t.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, acBlkRef.Layer & "_P"), 1)  'LAYER
                    tvs_t.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, oib_r), 2)      'OIB

                    Dim fs_t As SelectionFilter
                    fs_t = New SelectionFilter(tvs_t)
                    Dim ed_t As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                    Dim psr_t As PromptSelectionResult = ed_t.SelectAll(fs_t)

                    If psr_t.Status = PromptStatus.OK Then

                        Dim selset_t As SelectionSet = psr_t.Value
                        objectIds_t = New ObjectIdCollection(selset_t.GetObjectIds)
                        For Each acObjId_t As ObjectId In objectIds_t

                            Dim acEnt_t As Entity = acTrans.GetObject(acObjId_t, OpenMode.ForWrite)


                            Dim acDBText As DBText = acEnt_t
                            Dim dbno_t As Integer = 0
                            Dim xda_t As ResultBuffer = acEnt_t.GetXDataForApplication(acBlkRef.Layer & "_P")

                            If xda_t Is Nothing Then
                                acTrans.Dispose()
                                Return 0
                            Else

                            End If

                            For Each tv_t As TypedValue In xda_t
                                If dbno_t = 1 Then oib_t_c = tv_t.Value.ToString
                                If dbno_t = 2 Then oib_t_s = tv_t.Value.ToString
                                If dbno_t = 3 Then oib_t_m = tv_t.Value.ToString
                                If dbno_t = 4 Then oib_t_R = tv_t.Value.ToString
                                If dbno_t = 5 Then oib_t_K = tv_t.Value.ToString
                                If dbno_t = 6 Then oib_t_k2 = tv_t.Value.ToString
                                dbno_t = dbno_t + 1
                            Next

                            If Mid(CDbl(0.6).ToString, 2, 1) = "." Then
                                oib_t_s = oib_t_s.Replace(",", ".")
                                oib_t_m = oib_t_m.Replace(",", ".")
                                oib_t_R = oib_t_R.Replace(",", ".")
                                oib_t_K = oib_t_K.Replace(",", ".")
                                oib_t_k2 = oib_t_k2.Replace(",", ".")
                            End If

                            If Mid(CDbl(0.6).ToString, 2, 1) = "," Then
                                oib_t_s = oib_t_s.Replace(".", ",")
                                oib_t_m = oib_t_m.Replace(".", ",")
                                oib_t_R = oib_t_R.Replace(".", ",")
                                oib_t_K = oib_t_K.Replace(".", ",")
                                oib_t_k2 = oib_t_k2.Replace(".", ",")
                            End If

                            ' Here the tag must be TDID; the depth text is computed and formatted
                            ' exactly as in the L variant, e.g. Y 50.0 with level 48.755 gives
                            ' "1.25" (rounded from 1.245).
                            If oib_t_s = "TDID" And oib_r = oib_t_c Then

                                acDBText.TextString = CStr(acBlkRef.Position.Y - Y_KOORDINATA_DUB_ISKOPA)


                                acDBText.TextString = Format(CDbl(acDBText.TextString), "0.00")

                            End If
                        Next
                    End If
                Next
            End If

            acTrans.Commit()
            acTrans.Dispose()
        End Using
        Return 0


    End Function

#End Region

#Region "oib_cijevi_poslije"

    ''' <summary>
    ''' oib_cijevi_poslije: searches circles carrying the XData app "ESScad_KANAL" plus broj_s,
    ''' splits their first XData value on semicolons and returns the element that follows
    ''' oib_m_poslje. For "A;B;C" and B it returns "C"; for C, which is last, nothing follows and
    ''' the default stays.
    ''' </summary>
    Public Function oib_cijevi_poslije(ByVal oib_m_poslje As String, ByVal broj_s As String) As String
        Dim acCurDb As Database
        Dim acDoc As Document

        acDoc = Application.DocumentManager.MdiActiveDocument
        acCurDb = acDoc.Database

        ' "0ESScad0" is returned when no list contains oib_m_poslje at a usable position, when no
        ' circle matches, or when a matched circle lacks the XData.
        Dim poslije As String = "0ESScad0"

        ' Nothing is written here; the transaction is never committed and simply ends with the
        ' Using block.
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

#Region "Podesavanja za XDATA:"

            Dim ed As Editor  'Promanjeni prostor
            Dim fs As SelectionFilter
            Dim psr As PromptSelectionResult
            Dim objectIds As New ObjectIdCollection
            Dim tvs(1) As TypedValue


#End Region

#Region "Filtriranje po X DATA:"

            tvs.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL" & broj_s), 1)
            fs = New SelectionFilter(tvs)

            ed = Application.DocumentManager.MdiActiveDocument.Editor
            psr = ed.SelectAll(fs)

            If psr.Status = PromptStatus.OK Then
                Dim selset As SelectionSet = psr.Value
                objectIds = New ObjectIdCollection(selset.GetObjectIds)

                Dim oib_c As String = ""
                For Each acObjId As ObjectId In objectIds


                    Dim acEnt As Entity = acTrans.GetObject(acObjId, OpenMode.ForWrite)
                    Dim dbno As Integer = 0

                    Dim xda As ResultBuffer = acEnt.GetXDataForApplication("ESScad_KANAL" & broj_s)

                    ' This returns the default at once, even if an earlier circle had already
                    ' produced a match.
                    If xda Is Nothing Then


                        acTrans.Dispose()
                        Return poslije
                    Else
                    End If


                    ' Only entry 1, the first value after the app name, is read; oib_c is declared
                    ' outside the loop, so a circle without that entry reuses the previous
                    ' circle's list.
                    For Each tv As TypedValue In xda
                        If dbno = 1 Then
                            oib_c = tv.Value.ToString
                        End If

                        dbno = dbno + 1
                    Next


                    ' An empty string splits into one empty element, which is also the last index,
                    ' so the guard below skips it and nothing matches.
                    Dim izvan As String() = oib_c.Split(";"c)
                    'READ IT
                    For i As Integer = 0 To izvan.Length - 1
                        ' Skipping the last index keeps i + 1 inside the array. The loop does not
                        ' stop at a match, so when oib_m_poslje appears more than once, or in
                        ' several circles, the last match found wins.
                        If i <> izvan.Length - 1 Then
                            If izvan(i) = oib_m_poslje Then
                                poslije = izvan(i + 1)
                            End If
                        End If
                    Next


                Next
            End If

#End Region

        End Using

        Return poslije

    End Function

#End Region

#Region "oib_cijevi_prije"

    ''' <summary>
    ''' oib_cijevi_prije mirrors oib_cijevi_poslije but returns the element before oib_m_poslje. For
    ''' "A;B;C" and B it returns "A"; for A, the first element, the default "0ESScad0" is kept.
    ''' </summary>
    Function oib_cijevi_prije(ByVal oib_m_poslje As String, ByVal broj_s As String) As String
        Dim acCurDb As Database
        Dim acDoc As Document

        acDoc = Application.DocumentManager.MdiActiveDocument
        acCurDb = acDoc.Database

        Dim poslije As String = "0ESScad0"

        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

#Region "Podesavanja za XDATA:"

            Dim ed As Editor  'Promanjeni prostor
            Dim fs As SelectionFilter
            Dim psr As PromptSelectionResult
            Dim objectIds As New ObjectIdCollection
            Dim tvs(1) As TypedValue


#End Region

#Region "Filtriranje po X DATA:"

            tvs.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            tvs.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL" & broj_s), 1)
            fs = New SelectionFilter(tvs)

            ed = Application.DocumentManager.MdiActiveDocument.Editor
            psr = ed.SelectAll(fs)

            If psr.Status = PromptStatus.OK Then
                Dim selset As SelectionSet = psr.Value
                objectIds = New ObjectIdCollection(selset.GetObjectIds)

                Dim oib_c As String = ""
                For Each acObjId As ObjectId In objectIds


                    Dim acEnt As Entity = acTrans.GetObject(acObjId, OpenMode.ForWrite)
                    Dim dbno As Integer = 0

                    Dim xda As ResultBuffer = acEnt.GetXDataForApplication("ESScad_KANAL" & broj_s)

                    If xda Is Nothing Then


                        acTrans.Dispose()
                        Return poslije
                    Else
                    End If


                    For Each tv As TypedValue In xda
                        If dbno = 1 Then
                            oib_c = tv.Value.ToString
                        End If

                        dbno = dbno + 1
                    Next


                    Dim izvan As String() = oib_c.Split(";"c)
                    'READ IT
                    For i As Integer = 0 To izvan.Length - 1

                        ' Skipping index 0 keeps i - 1 inside the array; as in the forward lookup,
                        ' later matches overwrite earlier ones.
                        If i <> 0 Then
                            If izvan(i) = oib_m_poslje Then
                                poslije = izvan(i - 1)
                            End If
                        End If

                    Next

                Next
            End If

#End Region

        End Using

        ' The default comes back unchanged unless some list had oib_m_poslje after its first
        ' position.
        Return poslije

    End Function

#End Region


End Module
