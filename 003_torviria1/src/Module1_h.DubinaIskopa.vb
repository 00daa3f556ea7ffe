' Rewrites text labels in the active drawing and reads neighbouring entries from ordered lists
' kept in extended data. The two PROMJENA routines find ESSO_KT block references tagged with
' extended data for a layer name plus "_P" and for an identifier. For each such block they find
' text entities tagged with the block's own layer plus "_P" and the same identifier. They
' overwrite the matching labels with the block's Y position minus a supplied Y value. The _L and
' _D versions differ only in the display code a text must carry ("TDIL" or "TDID"). The two
' oib_cijevi routines read a semicolon-separated sequence from extended data on circles and return
' the entry after or before a given identifier, reading every value by its fixed index in the
' extended data.
Imports Teigha.Runtime
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Bricscad.EditorInput

Partial Module Module1_h

    ''' <summary>
    ''' Returns 0 on every path; the return type is undeclared, so it is an Object. Label edits are
    ''' saved only when both loops finish and the commit at the end runs. The string locals are
    ''' shared across all blocks and texts in one call, so a text whose extended data has fewer
    ''' entries keeps the values read from the previous text.
    ''' </summary>
    Function PROMJENA_DUB_ISKOPA_L(ByVal oib_r As String, ByVal lejer_r As String, ByVal Y_KOORDINATA_DUB_ISKOPA As Double)
        Dim graf_prikaz As String = "0"
        Dim dub_iskopa As String = "0"
        Dim tol_gornji As String = "0"
        Dim tol_donji As String = "0"
        Dim sirina As String = "0"
        Dim fi As String = "0"
        Dim R As String = "0"

        Dim doc2 As Document = Application.DocumentManager.MdiActiveDocument
        Dim db2 As Database = doc2.Database
        Using tr2 As Transaction = db2.TransactionManager.StartTransaction()

            Dim objectIDs As New ObjectIdCollection
            ' Three filter entries narrow the search to the ESSO_KT block name and to the two
            ' registered-application names lejer_r & "_P" and oib_r.
            Dim tValue1 As TypedValue() = New TypedValue(2) {}
            tValue1.SetValue(New TypedValue(DxfCode.BlockName, "ESSO_KT"), 0)
            tValue1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, lejer_r & "_P"), 1)
            tValue1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, oib_r), 2)
            Dim SelFilt1 As New SelectionFilter(tValue1)
            Dim sSet1 As SelectionSet

            Dim ed As Editor
            ed = Application.DocumentManager.MdiActiveDocument.Editor
            Dim psr As PromptSelectionResult
            ' SelectAll searches the whole drawing without prompting. Any status other than OK,
            ' including finding nothing, skips straight to the commit, which then has nothing to
            ' save.
            psr = ed.SelectAll(SelFilt1)

            If psr.Status = PromptStatus.OK Then
                sSet1 = psr.Value
                objectIDs = New ObjectIdCollection(psr.Value.GetObjectIds)
                For Each id As Object In objectIDs
                    Dim obj As Entity = DirectCast(tr2.GetObject(CType(id, ObjectId), OpenMode.ForWrite), Entity)
                    Dim blr As BlockReference = DirectCast(obj, BlockReference)
                    Dim brojac_i As Integer = 0
                    ' This lookup uses lejer_r, the same name the selection filter required.
                    Dim existingData As ResultBuffer = obj.GetXDataForApplication(lejer_r & "_P")
                    ' Returning here disposes the transaction without committing, so label edits
                    ' already made for earlier blocks in this call are not saved either.
                    If existingData Is Nothing Then
                        tr2.Dispose()
                        Return 0
                    Else
                    End If

                    Dim objectIDs_text As New ObjectIdCollection
                    ' The text filter is keyed on the layer the block actually sits on plus "_P",
                    ' not on lejer_r, together with the same identifier oib_r.
                    Dim tValue1_text As TypedValue() = New TypedValue(2) {}
                    tValue1_text.SetValue(New TypedValue(DxfCode.Start, "Text,"), 0)
                    tValue1_text.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, blr.Layer & "_P"), 1)
                    tValue1_text.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, oib_r), 2)
                    Dim SelFilt1_text As New SelectionFilter(tValue1_text)
                    Dim sSet1_text As SelectionSet
                    Dim ed_text As Editor
                    ed_text = Application.DocumentManager.MdiActiveDocument.Editor
                    Dim psr_text As PromptSelectionResult
                    psr_text = ed_text.SelectAll(SelFilt1_text)
                    If psr_text.Status = PromptStatus.OK Then
                        sSet1_text = psr_text.Value
                        objectIDs_text = New ObjectIdCollection(psr_text.Value.GetObjectIds)
                        For Each id_text As Object In objectIDs_text


                            ' The DirectCast to DBText relies on the "Text," type filter above,
                            ' which matches single-line text entities.
                            Dim obj_text As Entity = DirectCast(tr2.GetObject(CType(id_text, ObjectId), OpenMode.ForWrite), Entity)
                            Dim tx_text As DBText = DirectCast(obj_text, DBText)
                            Dim brojac_i_text As Integer = 0
                            Dim existingData_text As ResultBuffer = obj_text.GetXDataForApplication(blr.Layer & "_P")
                            ' Same early exit as for the block: a matched text lacking this
                            ' application's data ends the call with nothing saved.
                            If existingData_text Is Nothing Then
                                tr2.Dispose()
                                Return 0
                            Else
                            End If
                            ' GetXDataForApplication returns the application name as entry 0,
                            ' which the counter skips. Entry 1 is later compared with oib_r, entry
                            ' 2 is the display code, and entries 3 to 6 fill the remaining fields
                            ' in order; anything after entry 6 is ignored.
                            For Each rb1_text As TypedValue In existingData_text
                                If brojac_i_text = 1 Then
                                    dub_iskopa = rb1_text.Value.ToString
                                End If
                                If brojac_i_text = 2 Then
                                    graf_prikaz = rb1_text.Value.ToString
                                End If

                                If brojac_i_text = 3 Then
                                    tol_gornji = rb1_text.Value.ToString
                                End If

                                If brojac_i_text = 4 Then
                                    tol_donji = rb1_text.Value.ToString
                                End If

                                If brojac_i_text = 5 Then
                                    sirina = rb1_text.Value.ToString
                                End If

                                If brojac_i_text = 6 Then
                                    fi = rb1_text.Value.ToString
                                End If

                                brojac_i_text = brojac_i_text + 1
                            Next

                            ' The current culture's decimal separator is detected by formatting
                            ' 0.6 and checking its second character: "0.6" means "." and "0,6"
                            ' means ",". The numeric strings are then rewritten to that separator,
                            ' so a stored "1,5" becomes "1.5" under a dot culture. dub_iskopa is
                            ' left exactly as stored.
                            Dim t_text As Double = 0.6
                            If Mid(t_text.ToString, 2, 1) = "." Then
                                graf_prikaz = graf_prikaz.Replace(",", ".")
                                tol_gornji = tol_gornji.Replace(",", ".")
                                tol_donji = tol_donji.Replace(",", ".")
                                sirina = sirina.Replace(",", ".")
                                fi = fi.Replace(",", ".")
                            End If
                            If Mid(t_text.ToString, 2, 1) = "," Then
                                graf_prikaz = graf_prikaz.Replace(".", ",")
                                tol_gornji = tol_gornji.Replace(".", ",")
                                tol_donji = tol_donji.Replace(".", ",")
                                sirina = sirina.Replace(".", ",")
                                fi = fi.Replace(".", ",")
                            End If


                            ' Only labels whose display code is "TDIL" and whose entry 1 equals
                            ' oib_r are changed; all other matched texts keep their content.
                            If graf_prikaz = "TDIL" And oib_r = dub_iskopa Then
                                ' The Double difference is implicitly turned into a string, parsed
                                ' back with CDbl and formatted to two decimals. For example, block
                                ' Y 100 and Y_KOORDINATA_DUB_ISKOPA 98.5 give 1.5, written as
                                ' "1.50". A block below the given Y gives a negative value: 98
                                ' minus 100 is written as "-2.00". Under a comma culture the
                                ' separator is a comma.
                                tx_text.TextString = blr.Position.Y - Y_KOORDINATA_DUB_ISKOPA
                                tx_text.TextString = Format(CDbl(tx_text.TextString), "0.00")
                            End If
                        Next
                    End If
                Next
            End If
            ' Commit saves every label change made across all blocks in this call.
            tr2.Commit()
            tr2.Dispose()
        End Using
        Return 0
    End Function

    ''' <summary>
    ''' Same procedure as PROMJENA_DUB_ISKOPA_L, also returning 0 on every path, except that only
    ''' texts whose display code is "TDID" are rewritten. Any change to the matching or parsing
    ''' steps in one routine has to be mirrored in the other.
    ''' </summary>
    Function PROMJENA_DUB_ISKOPA_D(ByVal oib_r As String, ByVal lejer_r As String, ByVal Y_KOORDINATA_DUB_ISKOPA As Double)
        Dim graf_prikaz As String = "0"
        Dim dub_iskopa As String = "0"
        Dim tol_gornji As String = "0"
        Dim tol_donji As String = "0"
        Dim sirina As String = "0"
        Dim fi As String = "0"
        Dim R As String = "0"

        Dim doc2 As Document = Application.DocumentManager.MdiActiveDocument
        Dim db2 As Database = doc2.Database
        Using tr2 As Transaction = db2.TransactionManager.StartTransaction()

            Dim objectIDs As New ObjectIdCollection
            Dim tValue1 As TypedValue() = New TypedValue(2) {}
            tValue1.SetValue(New TypedValue(DxfCode.BlockName, "ESSO_KT"), 0)
            tValue1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, lejer_r & "_P"), 1)
            tValue1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, oib_r), 2)
            Dim SelFilt1 As New SelectionFilter(tValue1)
            Dim sSet1 As SelectionSet

            Dim ed As Editor
            ed = Application.DocumentManager.MdiActiveDocument.Editor
            Dim psr As PromptSelectionResult
            psr = ed.SelectAll(SelFilt1)

            If psr.Status = PromptStatus.OK Then
                sSet1 = psr.Value
                objectIDs = New ObjectIdCollection(psr.Value.GetObjectIds)
                For Each id As Object In objectIDs
                    Dim obj As Entity = DirectCast(tr2.GetObject(CType(id, ObjectId), OpenMode.ForWrite), Entity)
                    Dim blr As BlockReference = DirectCast(obj, BlockReference)
                    Dim brojac_i As Integer = 0
                    Dim existingData As ResultBuffer = obj.GetXDataForApplication(lejer_r & "_P")
                    If existingData Is Nothing Then
                        tr2.Dispose()
                        Return 0
                    Else
                    End If

                    Dim objectIDs_text As New ObjectIdCollection
                    Dim tValue1_text As TypedValue() = New TypedValue(2) {}
                    tValue1_text.SetValue(New TypedValue(DxfCode.Start, "Text,"), 0)
                    tValue1_text.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, blr.Layer & "_P"), 1)
                    tValue1_text.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, oib_r), 2)
                    Dim SelFilt1_text As New SelectionFilter(tValue1_text)
                    Dim sSet1_text As SelectionSet
                    Dim ed_text As Editor
                    ed_text = Application.DocumentManager.MdiActiveDocument.Editor
                    Dim psr_text As PromptSelectionResult
                    psr_text = ed_text.SelectAll(SelFilt1_text)
                    If psr_text.Status = PromptStatus.OK Then
                        sSet1_text = psr_text.Value
                        objectIDs_text = New ObjectIdCollection(psr_text.Value.GetObjectIds)
                        For Each id_text As Object In objectIDs_text


                            Dim obj_text As Entity = DirectCast(tr2.GetObject(CType(id_text, ObjectId), OpenMode.ForWrite), Entity)
                            Dim tx_text As DBText = DirectCast(obj_text, DBText)
                            Dim brojac_i_text As Integer = 0
                            Dim existingData_text As ResultBuffer = obj_text.GetXDataForApplication(blr.Layer & "_P")
                            If existingData_text Is Nothing Then
                                tr2.Dispose()
                                Return 0
                            Else
                            End If
                            For Each rb1_text As TypedValue In existingData_text
                                If brojac_i_text = 1 Then
                                    dub_iskopa = rb1_text.Value.ToString
                                End If
                                If brojac_i_text = 2 Then
                                    graf_prikaz = rb1_text.Value.ToString
                                End If

                                If brojac_i_text = 3 Then
                                    tol_gornji = rb1_text.Value.ToString
                                End If

                                If brojac_i_text = 4 Then
                                    tol_donji = rb1_text.Value.ToString
                                End If

                                If brojac_i_text = 5 Then
                                    sirina = rb1_text.Value.ToString
                                End If

                                If brojac_i_text = 6 Then
                                    fi = rb1_text.Value.ToString
                                End If

                                brojac_i_text = brojac_i_text + 1
                            Next

                            Dim t_text As Double = 0.6
                            If Mid(t_text.ToString, 2, 1) = "." Then
                                graf_prikaz = graf_prikaz.Replace(",", ".")
                                tol_gornji = tol_gornji.Replace(",", ".")
                                tol_donji = tol_donji.Replace(",", ".")
                                sirina = sirina.Replace(",", ".")
                                fi = fi.Replace(",", ".")
                            End If
                            If Mid(t_text.ToString, 2, 1) = "," Then
                                graf_prikaz = graf_prikaz.Replace(".", ",")
                                tol_gornji = tol_gornji.Replace(".", ",")
                                tol_donji = tol_donji.Replace(".", ",")
                                sirina = sirina.Replace(".", ",")
                                fi = fi.Replace(".", ",")
                            End If


                            ' This condition is the only difference from the _L routine. The label
                            ' again becomes block Y minus the given Y, rounded to two decimals.
                            If graf_prikaz = "TDID" And oib_r = dub_iskopa Then
                                tx_text.TextString = blr.Position.Y - Y_KOORDINATA_DUB_ISKOPA
                                tx_text.TextString = Format(CDbl(tx_text.TextString), "0.00")
                            End If
                        Next
                    End If

                Next
            End If


            tr2.Commit()
            tr2.Dispose()
        End Using
        Return 0
    End Function
    ''' <summary>
    ''' Returns the entry that follows oib_m_poslje in the semicolon-separated list stored as entry
    ''' 1 of the "ESScad_KANAL" &amp; broj_s extended data on circles. It returns the default when
    ''' no list contains that entry with a successor. Every selected circle is scanned and a later
    ''' match overwrites an earlier one, so with several hits the last circle and the last position
    ''' in its list decide the result.
    ''' </summary>
    Public Function oib_cijevi_poslije(oib_m_poslje As String, broj_s As String) As String
        Dim doc2 As Document = Application.DocumentManager.MdiActiveDocument
        Dim db2 As Database = doc2.Database

        ' Default result, kept when no match is found and returned by the early exit if nothing
        ' matched before it.
        Dim csStrOIB As String = "0ESScad0"

        Using tr2 As Transaction = db2.TransactionManager.StartTransaction()
            Dim objectIDs As New ObjectIdCollection
            Dim tValue1 As TypedValue() = New TypedValue(1) {}
            tValue1.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            tValue1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL" & broj_s), 1)

            Dim SelFilt1 As New SelectionFilter(tValue1)
            Dim sSet1 As SelectionSet

            Dim ed As Editor
            ed = Application.DocumentManager.MdiActiveDocument.Editor
            Dim psr As PromptSelectionResult
            psr = ed.SelectAll(SelFilt1)

            If psr.Status = PromptStatus.OK Then
                sSet1 = psr.Value
                objectIDs = New ObjectIdCollection(psr.Value.GetObjectIds)
                Dim l_redoslijeda As String = ""
                For Each id As Object In objectIDs
                    ' Nothing is modified here and the transaction is never committed; End Using
                    ' only disposes it.
                    Dim obj As Entity = DirectCast(tr2.GetObject(CType(id, ObjectId), OpenMode.ForWrite), Entity)

                    Dim brojac_i As Integer = 0
                    Dim existingData As ResultBuffer = obj.GetXDataForApplication("ESScad_KANAL" & broj_s)
                    ' A circle without this data ends the search at once, returning whatever
                    ' result earlier circles produced, or the default.
                    If existingData Is Nothing Then
                        tr2.Dispose()
                        Return csStrOIB
                    Else
                    End If
                    ' Entry 0 is the application name and entry 1 is taken as the list.
                    ' l_redoslijeda is declared outside the circle loop, so a circle with no entry
                    ' 1 reuses the previous circle's list.
                    For Each rb1 As TypedValue In existingData
                        If brojac_i = 1 Then
                            l_redoslijeda = rb1.Value.ToString
                        End If

                        brojac_i = brojac_i + 1
                    Next
                    ' Example: "A;B;C" splits into three words with UBound 2. oib_m_poslje "B"
                    ' matches at index 1 and yields "C". "C" sits at the last index, is excluded
                    ' by the bound check and leaves the result unchanged. Words are compared
                    ' exactly, with no trimming of spaces.
                    Dim words As String() = l_redoslijeda.Split(New Char() {";"c})
                    For i As Integer = 0 To UBound(words)
                        If (i <> UBound(words) And words(i) = oib_m_poslje) Then
                            csStrOIB = words(i + 1)
                        End If
                    Next
                Next
            End If
        End Using
        Return csStrOIB
    End Function
    ''' <summary>
    ''' Mirror of oib_cijevi_poslije that returns the entry before oib_m_poslje in the same lists.
    ''' It keeps the same default, the same early exit on a circle without data and the same rule
    ''' that the last match wins.
    ''' </summary>
    Public Function oib_cijevi_prije(oib_m_poslje As String, broj_s As String) As String
        Dim doc2 As Document = Application.DocumentManager.MdiActiveDocument
        Dim db2 As Database = doc2.Database

        Dim csStrOIB As String = "0ESScad0"

        Using tr2 As Transaction = db2.TransactionManager.StartTransaction()
            Dim objectIDs As New ObjectIdCollection
            Dim tValue1 As TypedValue() = New TypedValue(1) {}
            tValue1.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            tValue1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL" & broj_s), 1)

            Dim SelFilt1 As New SelectionFilter(tValue1)
            Dim sSet1 As SelectionSet

            Dim ed As Editor
            ed = Application.DocumentManager.MdiActiveDocument.Editor
            Dim psr As PromptSelectionResult
            psr = ed.SelectAll(SelFilt1)

            If psr.Status = PromptStatus.OK Then
                sSet1 = psr.Value
                objectIDs = New ObjectIdCollection(psr.Value.GetObjectIds)
                Dim l_redoslijeda As String = ""
                For Each id As Object In objectIDs
                    Dim obj As Entity = DirectCast(tr2.GetObject(CType(id, ObjectId), OpenMode.ForWrite), Entity)

                    Dim brojac_i As Integer = 0
                    Dim existingData As ResultBuffer = obj.GetXDataForApplication("ESScad_KANAL" & broj_s)
                    If existingData Is Nothing Then
                        tr2.Dispose()
                        Return csStrOIB
                    Else
                    End If
                    For Each rb1 As TypedValue In existingData
                        If brojac_i = 1 Then
                            l_redoslijeda = rb1.Value.ToString
                        End If

                        brojac_i = brojac_i + 1
                    Next
                    ' With "A;B;C", oib_m_poslje "B" yields "A". "A" sits at index 0, which the i
                    ' <> 0 check excludes because it has no predecessor. VB's And evaluates both
                    ' sides, but only the body indexes i - 1, so index 0 never reaches words(-1).
                    Dim words As String() = l_redoslijeda.Split(New Char() {";"c})
                    For i As Integer = 0 To UBound(words)
                        If (i <> 0 And words(i) = oib_m_poslje) Then
                            csStrOIB = words(i - 1)
                        End If
                    Next
                Next
            End If
        End Using
        Return csStrOIB
    End Function
End Module
