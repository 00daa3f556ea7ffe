' Builds three shared, parallel channel lists from the active drawing. Each circle tagged with
' ESScad_KANAL extended data supplies one channel number, or several separated by semicolons,
' taken from its second xdata value. For each new number the code looks for a settings circle
' tagged ESScad_KANAL_POSTAVKE_ plus that number and reads the name and type stored there. When no
' such circle exists, it creates a hidden one holding default values, so later calls read those
' same defaults back. ispuni_LISTE_kanalima refills the lists from scratch on every call.
Imports System
Imports System.Runtime.InteropServices

Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Bricscad.EditorInput
Imports Teigha.Geometry
Imports Bricscad.Windows

Partial Module Module1_h

    ''' <summary>
    ''' Channel numbers as text, in the order they are first met. Index i here matches index i of
    ''' LISTA_IMENA and LISTA_TIPA, so all three lists are added to together.
    ''' </summary>
    Public LISTA_BROJEVA As New List(Of String)
    ''' <summary>
    ''' Name for each entry of LISTA_BROJEVA: the value read from that channel's settings circle, or
    ''' the default "Kanal_" plus the number.
    ''' </summary>
    Public LISTA_IMENA As New List(Of String)
    ''' <summary>
    ''' Type for each entry of LISTA_BROJEVA: the value from the settings circle, or the default
    ''' "Mjesoviti".
    ''' </summary>
    Public LISTA_TIPA As New List(Of String)


    ''' <summary>
    ''' Rebuilds the three lists from the active drawing and adds default settings circles to model
    ''' space for channels that have none. All reads and additions share one outer transaction,
    ''' which is committed only after every tagged circle has been processed.
    ''' </summary>
    Sub ispuni_LISTE_kanalima()

        ' Lists are emptied first, so after the call they hold only what this drawing contains. A
        ' number found on two tagged circles is added once.
        LISTA_BROJEVA.Clear()
        LISTA_IMENA.Clear()
        LISTA_TIPA.Clear()

        Dim item As New System.Windows.Forms.ListViewItem

        Dim acCurDb As Database
        Dim acDoc As Document
        ' Works only on the document that is active at call time; every selection below also uses
        ' that document's editor.
        acDoc = Application.DocumentManager.MdiActiveDocument
        acCurDb = acDoc.Database

        Dim enBroj As Integer

        ' Settings circles and application names created below become permanent only at the Commit
        ' near the end. An early Exit Sub disposes this transaction uncommitted, which discards
        ' them.
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            'NADI IME I TIP    

            Dim ids As New ObjectIdCollection

            ' Two-part filter: the entity type must be circle and the entity must carry xdata
            ' registered as ESScad_KANAL, so untagged circles never reach the loop.
            Dim acSelFtr As TypedValue() = New TypedValue(1) {}

            acSelFtr.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
            acSelFtr.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL"), 1)

            Dim sfilter As New SelectionFilter(acSelFtr)
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            ' SelectAll does not prompt the user. A status other than OK, such as when nothing
            ' matches, leaves the lists empty and goes straight to the commit.
            Dim psr As PromptSelectionResult = ed.SelectAll(sfilter)

            If psr.Status = PromptStatus.OK Then
                Dim SS As SelectionSet = psr.Value
                ids = New ObjectIdCollection(SS.GetObjectIds())
                For Each ObjectId As Object In ids

                    Dim acEnt As Entity = acTrans.GetObject(ObjectId, OpenMode.ForRead)

                    Dim PREDZADNJI As ResultBuffer
                    Dim ZADNJI As ResultBuffer

                    ' Position counter into the xdata, reset for each circle; position 0 holds the
                    ' application name itself.
                    enBroj = 0

                    ZADNJI = acEnt.GetXDataForApplication("ESScad_KANAL")

                    ' If a circle's xdata cannot be read, the whole method ends. Channels
                    ' collected from earlier circles stay in the lists, later circles are never
                    ' read, and nothing created so far is committed.
                    If ZADNJI Is Nothing Then
                        acTrans.Dispose()
                        Exit Sub
                    End If

                    Dim _broj As String = ""
                    ' Only the value at position 1 is kept: xdata of ESScad_KANAL then "7" gives
                    ' _broj = "7". With no value after the name, _broj stays empty and the circle
                    ' adds nothing.
                    For Each tv As TypedValue In ZADNJI
                        If enBroj = 1 Then
                            _broj = tv.Value.ToString
                        End If

                        enBroj += 1
                    Next

                    ' A number with no semicolon is a single channel. Any semicolon, even a
                    ' trailing one, sends the text to the split branch below.
                    If InStr(1, _broj, ";") = 0 Then

                        _broj = _broj

                        If _broj <> "" AndAlso Not LISTA_BROJEVA.Contains(_broj) Then
                            ' Defaults for when no settings circle exists: number "7" gives name
                            ' "Kanal_7", type "Mjesoviti" and water kind "0".
                            Dim _ime As String = "Kanal_" & _broj
                            Dim _tip As String = "Mjesoviti"
                            Dim _vrsta_vode As String = "0"

                            Dim ids2 As New ObjectIdCollection

                            Dim acSelFtr_postav As TypedValue() = New TypedValue(1) {}

                            acSelFtr_postav.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                            ' Each channel's settings use their own application name built from
                            ' the number, so this selection finds only that channel's settings
                            ' circles.
                            acSelFtr_postav.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL_POSTAVKE_" & _broj), 1)

                            Dim sfilter_postav As New SelectionFilter(acSelFtr_postav)
                            Dim ed_postav As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                            Dim psr_postav As PromptSelectionResult = ed_postav.SelectAll(sfilter_postav)

                            If psr_postav.Status = PromptStatus.OK Then
                                Dim SS_postav As SelectionSet = psr_postav.Value
                                ids2 = New ObjectIdCollection(SS_postav.GetObjectIds())
                                ' When several settings circles match, each one overwrites the
                                ' values, so the last circle selected decides.
                                For Each ObjectId2 As Object In ids2

                                    Dim acEnt2 As Entity = acTrans.GetObject(ObjectId2, OpenMode.ForRead)

                                    Dim enBroj_kanal As Integer
                                    Dim PREDZADNJI_kanal As ResultBuffer
                                    Dim ZADNJI_kanal As ResultBuffer

                                    enBroj_kanal = 0

                                    ZADNJI_kanal = acEnt2.GetXDataForApplication("ESScad_KANAL_POSTAVKE_" & _broj)

                                    If ZADNJI_kanal Is Nothing Then
                                        acTrans.Dispose()
                                        Exit Sub
                                    End If

                                    ' Positions 1, 2 and 3 hold name, type and water kind, in the
                                    ' order used when a settings circle is created. Any missing
                                    ' position keeps its default.
                                    For Each tv_kanal As TypedValue In ZADNJI_kanal
                                        If enBroj_kanal = 1 Then
                                            _ime = tv_kanal.Value.ToString
                                        End If

                                        If enBroj_kanal = 2 Then
                                            _tip = tv_kanal.Value.ToString
                                        End If

                                        If enBroj_kanal = 3 Then
                                            _vrsta_vode = tv_kanal.Value.ToString
                                        End If
                                        enBroj_kanal += 1
                                    Next

                                Next
                            Else
                                ' No settings circle was found, so one is created with the
                                ' defaults. Model space is opened for write so the circle can be
                                ' appended.
                                Dim acBlkTbl As BlockTable = DirectCast(acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead), BlockTable)

                                Dim acBlkTblRcd As BlockTableRecord = DirectCast(acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

                                Dim regAppTbl As RegAppTable = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)

                                ' An application name must be registered in the RegAppTable before
                                ' xdata can be attached under it. The table is upgraded to write
                                ' only when a new name has to be added.
                                If regAppTbl.Has("ESScad_KANAL_POSTAVKE_" & _broj) = False Then
                                    If Not regAppTbl.IsWriteEnabled Then regAppTbl.UpgradeOpen()
                                    Dim regAppTblRcd As New RegAppTableRecord
                                    regAppTblRcd.Name = "ESScad_KANAL_POSTAVKE_" & _broj
                                    regAppTbl.Add(regAppTblRcd)
                                    acTrans.AddNewlyCreatedDBObject(regAppTblRcd, True)
                                End If

                                '===============BLOK KRUG==========================

                                Dim acCirc As New Circle()
                                ' The invisible circle sits at the origin with radius 2 on layer
                                ' TELVILIO_RO; nothing here reads its geometry, because it only
                                ' carries the settings xdata.
                                acCirc.SetDatabaseDefaults(acCurDb)
                                acCirc.Center = New Point3d(0, 0, 0)
                                acCirc.Radius = 2
                                acCirc.Visible = False
                                acCirc.Layer = "TELVILIO_RO"
                                acBlkTblRcd.AppendEntity(acCirc)
                                acTrans.AddNewlyCreatedDBObject(acCirc, True)

                                '======================================================

                                Dim acXDataRb_POSTAVKE As ResultBuffer
                                Dim acRegAppTbl_POSTAVKE As RegAppTable
                                Dim acRegAppTblRec_POSTAVKE As RegAppTableRecord

                                ' Four values: the application name, then name, type and water
                                ' kind at positions 1 to 3, matching what the reading loop expects
                                ' on later calls.
                                Dim acXDatTvs_POSTAVKE(3) As TypedValue

                                acXDatTvs_POSTAVKE.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL_POSTAVKE_" & _broj), 0)
                                acXDatTvs_POSTAVKE.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, _ime), 1)
                                acXDatTvs_POSTAVKE.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, _tip), 2)
                                acXDatTvs_POSTAVKE.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, _vrsta_vode), 3)

                                acXDataRb_POSTAVKE = New ResultBuffer(acXDatTvs_POSTAVKE)
                                acCirc.XData = acXDataRb_POSTAVKE
                            End If

                            ' Becomes 1 when at least one circle tagged with ESScad_U plus this
                            ' channel number is found in the drawing.
                            Dim POSTOJI As Integer = 0

                            ' This second transaction, opened inside the outer one, serves only
                            ' the selection query and changes nothing in the database.
                            Using acTrans_kanal As Transaction = acCurDb.TransactionManager.StartTransaction()

                                Dim ids3 As New ObjectIdCollection

                                Dim acSelFtr_kanal As TypedValue() = New TypedValue(1) {}

                                acSelFtr_kanal.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                                acSelFtr_kanal.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_U" & _broj), 1)

                                Dim sfilter_kanal As New SelectionFilter(acSelFtr_kanal)
                                Dim ed_kanal As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                                Dim psr_kanal As PromptSelectionResult = ed.SelectAll(sfilter_kanal)

                                If psr_kanal.Status = PromptStatus.OK Then
                                    POSTOJI = 1
                                End If

                                acTrans_kanal.Dispose() 'end transaction for block redefinition
                            End Using

                            ' One entry goes into each of the three lists together, keeping their
                            ' indexes aligned.
                            LISTA_BROJEVA.Add(_broj)
                            LISTA_IMENA.Add(_ime)
                            LISTA_TIPA.Add(_tip)

                        End If

                    Else

                        Dim predlozak() As String
                        ' Empty pieces are skipped here. For example, "3;" yields only the
                        ' channel "3".
                        predlozak = _broj.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)

                        ' Each piece is handled like a single number above: if it is already
                        ' listed it is skipped; otherwise its settings are read or created and one
                        ' entry goes into each list. "3;5;3" yields channels 3 and 5, and the
                        ' second 3 is skipped. Pieces are not trimmed, so "3; 5" gives " 5", which
                        ' is a different number from "5".
                        For i_WC = 0 To UBound(predlozak)
                            If LISTA_BROJEVA.Contains(predlozak(i_WC)) Then Continue For

                            Dim _ime As String = "Kanal_" & predlozak(i_WC)
                            Dim _tip As String = "Mjesoviti"
                            Dim _vrsta_vode As String = "0"

                            Dim ids2 As New ObjectIdCollection

                            Dim acSelFtr_postav As TypedValue() = New TypedValue(1) {}

                            acSelFtr_postav.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                            acSelFtr_postav.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL_POSTAVKE_" & predlozak(i_WC)), 1)

                            Dim sfilter_postav As New SelectionFilter(acSelFtr_postav)
                            Dim ed_postav As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                            Dim psr_postav As PromptSelectionResult = ed_postav.SelectAll(sfilter_postav)

                            If psr_postav.Status = PromptStatus.OK Then
                                Dim SS_postav As SelectionSet = psr_postav.Value
                                ids2 = New ObjectIdCollection(SS_postav.GetObjectIds())
                                For Each ObjectId2 As Object In ids2

                                    Dim acEnt2 As Entity = acTrans.GetObject(ObjectId2, OpenMode.ForRead)

                                    Dim enBroj_kanal As Integer
                                    Dim PREDZADNJI_kanal As ResultBuffer
                                    Dim ZADNJI_kanal As ResultBuffer

                                    enBroj_kanal = 0

                                    ' Same lookup as in the single-number branch, but keyed by
                                    ' this piece; unreadable xdata again ends the method without
                                    ' committing.
                                    ZADNJI_kanal = acEnt2.GetXDataForApplication("ESScad_KANAL_POSTAVKE_" & predlozak(i_WC))

                                    If ZADNJI_kanal Is Nothing Then
                                        acTrans.Dispose()
                                        Exit Sub
                                    End If

                                    For Each tv_kanal As TypedValue In ZADNJI_kanal
                                        If enBroj_kanal = 1 Then
                                            _ime = tv_kanal.Value.ToString
                                        End If

                                        If enBroj_kanal = 2 Then
                                            _tip = tv_kanal.Value.ToString
                                        End If

                                        If enBroj_kanal = 3 Then
                                            _vrsta_vode = tv_kanal.Value.ToString
                                        End If
                                        enBroj_kanal += 1
                                    Next

                                Next
                            Else
                                Dim acBlkTbl As BlockTable = DirectCast(acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead), BlockTable)

                                Dim acBlkTblRcd As BlockTableRecord = DirectCast(acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

                                Dim regAppTbl As RegAppTable = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)

                                ' The application name is registered only if it is missing, so a
                                ' name left over from an earlier run is reused.
                                If regAppTbl.Has("ESScad_KANAL_POSTAVKE_" & predlozak(i_WC)) = False Then
                                    If Not regAppTbl.IsWriteEnabled Then regAppTbl.UpgradeOpen()
                                    Dim regAppTblRcd As New RegAppTableRecord
                                    regAppTblRcd.Name = "ESScad_KANAL_POSTAVKE_" & predlozak(i_WC)
                                    regAppTbl.Add(regAppTblRcd)
                                    acTrans.AddNewlyCreatedDBObject(regAppTblRcd, True)
                                End If

                                '===============BLOK KRUG==========================

                                Dim acCirc As New Circle()
                                acCirc.SetDatabaseDefaults(acCurDb)
                                acCirc.Center = New Point3d(0, 0, 0)
                                acCirc.Radius = 2
                                acCirc.Visible = False
                                acCirc.Layer = "TELVILIO_RO"
                                acBlkTblRcd.AppendEntity(acCirc)
                                acTrans.AddNewlyCreatedDBObject(acCirc, True)

                                '======================================================

                                Dim acXDataRb_POSTAVKE As ResultBuffer
                                Dim acRegAppTbl_POSTAVKE As RegAppTable
                                Dim acRegAppTblRec_POSTAVKE As RegAppTableRecord

                                Dim acXDatTvs_POSTAVKE(3) As TypedValue

                                ' Written in the same layout the reading loop above uses, so the
                                ' next call finds this piece's defaults instead of creating
                                ' another circle.
                                acXDatTvs_POSTAVKE.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL_POSTAVKE_" & predlozak(i_WC)), 0)
                                acXDatTvs_POSTAVKE.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, _ime), 1)
                                acXDatTvs_POSTAVKE.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, _tip), 2)
                                acXDatTvs_POSTAVKE.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, _vrsta_vode), 3)

                                acXDataRb_POSTAVKE = New ResultBuffer(acXDatTvs_POSTAVKE)
                                acCirc.XData = acXDataRb_POSTAVKE
                            End If

                            Dim POSTOJI As Integer = 0

                            Using acTrans_kanal As Transaction = acCurDb.TransactionManager.StartTransaction()

                                Dim ids3 As New ObjectIdCollection

                                Dim acSelFtr_kanal As TypedValue() = New TypedValue(1) {}

                                acSelFtr_kanal.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                                ' Like the single-number branch, this checks for a circle tagged
                                ' with ESScad_U plus the piece.
                                acSelFtr_kanal.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_U" & predlozak(i_WC)), 1)

                                Dim sfilter_kanal As New SelectionFilter(acSelFtr_kanal)
                                Dim ed_kanal As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                                Dim psr_kanal As PromptSelectionResult = ed.SelectAll(sfilter_kanal)

                                If psr_kanal.Status = PromptStatus.OK Then
                                    POSTOJI = 1
                                End If

                                acTrans_kanal.Dispose() 'end transaction for block redefinition
                            End Using

                            ' The piece, not the whole semicolon text, is stored as the number, so
                            ' each channel from a multi-number circle gets its own aligned entry.
                            LISTA_BROJEVA.Add(predlozak(i_WC))
                            LISTA_IMENA.Add(_ime)
                            LISTA_TIPA.Add(_tip)

                        Next

                    End If

                Next
            End If

            ' Commit makes the settings circles and application names created during this call
            ' part of the drawing. The lists are filled in memory whether or not anything was
            ' created.
            acTrans.Commit()

            acTrans.Dispose() 'end transaction for block redefinition

        End Using

    End Sub

End Module
