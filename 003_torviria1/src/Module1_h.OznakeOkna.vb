Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

Partial Module Module1_h

    ''' <summary>
    ''' Turns a manhole label to the manhole's rotation (in radians). The name and chainage texts
    ''' of its block are then turned over when the rotation lies strictly between 0 and kut180, so
    ''' that they read from below or from the right, as the label commands lay them out.
    ''' </summary>
    Public Sub rotacija_tekstokna(ByVal id As ObjectId, ByVal kut As Double)
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim oznaka As BlockReference = tr.GetObject(id, OpenMode.ForWrite)
            oznaka.Rotation = kut
            Dim okrenuto As Boolean = kut > 0 And kut < kut180
            Dim btr As BlockTableRecord = tr.GetObject(oznaka.BlockTableRecord, OpenMode.ForRead)
            For Each eid As ObjectId In btr
                Dim tekst As DBText = TryCast(tr.GetObject(eid, OpenMode.ForWrite), DBText)
                If tekst Is Nothing Then Continue For
                If tekst.GetXDataForApplication("STAC") IsNot Nothing Then
                    tekst.Rotation = If(okrenuto, kut90 + kut180, kut90)
                    tekst.HorizontalMode = If(okrenuto, TextHorizontalMode.TextLeft, TextHorizontalMode.TextRight)
                    tekst.AlignmentPoint = New Point3d(If(okrenuto, -1, 1) * Math.Abs(tekst.AlignmentPoint.X), tekst.AlignmentPoint.Y, 0)
                ElseIf tekst.GetXDataForApplication("IME") IsNot Nothing Then
                    tekst.Rotation = If(okrenuto, kut90 + kut180, kut90)
                    If TELVILIO_I_OKNA <> 0 Then
                        tekst.HorizontalMode = If(okrenuto, TextHorizontalMode.TextLeft, TextHorizontalMode.TextRight)
                        tekst.AlignmentPoint = New Point3d(If(okrenuto, 1, -1) * Math.Abs(tekst.AlignmentPoint.X), tekst.AlignmentPoint.Y, 0)
                    End If
                End If
            Next
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Erases the labels ("TEKST RO" references of block TELVILIOOroT_&lt;id&gt;&lt;unit&gt;) that
    ''' a manhole on this layer already has, before ESSTO writes a new one.
    ''' </summary>
    Public Sub brisanje_TEKST_RO(ByVal lejer As String, ByVal broj_predmeta As String, ByVal oznaka_ro3 As String)
        Dim filter(2) As TypedValue
        filter.SetValue(New TypedValue(DxfCode.Start, "INSERT"), 0)
        filter.SetValue(New TypedValue(DxfCode.BlockName, "TELVILIOOroT_" & broj_predmeta & oznaka_ro3), 1)
        filter.SetValue(New TypedValue(DxfCode.LayerName, lejer & "_T_RO"), 2)
        brisi_odabrane(filter, "TEKST RO")
    End Sub

    ''' <summary>
    ''' Erases the KT and KN texts ("TEKST RO1 TEKST1" and "TEKST RO1 TEKST2") of the manhole with
    ''' this id from the layer &lt;lejer&gt;_T_RO1.
    ''' </summary>
    Public Sub BRISI_TEKST_RO1(ByVal broj_predmeta As String, ByVal lejer As String)
        Dim filter(2) As TypedValue
        filter.SetValue(New TypedValue(DxfCode.Start, "Text,"), 0)
        filter.SetValue(New TypedValue(DxfCode.LayerName, lejer & "_T_RO1"), 1)
        filter.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, broj_predmeta), 2)
        brisi_odabrane(filter, "TEKST RO1 TEKST1", "TEKST RO1 TEKST2")
    End Sub

    ''' <summary>Erases every entity the filter selects whose ESScad slot 2 is one of the types.</summary>
    Private Sub brisi_odabrane(ByVal filter As TypedValue(), ByVal ParamArray tipovi As String())
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim psr As PromptSelectionResult = doc.Editor.SelectAll(New SelectionFilter(filter))
        If psr.Status <> PromptStatus.OK Then Exit Sub
        Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
            For Each oid As ObjectId In psr.Value.GetObjectIds()
                Dim ent As Entity = tr.GetObject(oid, OpenMode.ForWrite)
                If tipovi.Contains(esscad_polja(ent)(2)) Then ent.Erase()
            Next
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Writes the chainage into the STAC text of the label block TELVILIOOroT_&lt;id&gt;&lt;unit&gt;
    ''' that already exists, on the layer &lt;lejer&gt;_T_RO.
    ''' </summary>
    Public Sub promjena_TEKST_RO(ByVal lejer As String, ByVal broj_predmeta As String, ByVal oznaka_ro3 As String, ByVal stacionaza As String)
        promijeni_tekst_oznake("TELVILIOOroT_" & broj_predmeta & oznaka_ro3, "STAC", stacionaza, lejer & "_T_RO")
    End Sub

    ''' <summary>
    ''' Writes the manhole's name into the IME text of its existing label block, on the manhole's
    ''' layer.
    ''' </summary>
    Public Sub promjena_TEKST_RO_ime_RO_A(ByVal lejer As String, ByVal broj_predmeta As String, ByVal oznaka_ro3 As String, ByVal ime_RO As String)
        promijeni_tekst_oznake("TELVILIOOroT_" & broj_predmeta & oznaka_ro3, "IME", ime_RO, lejer)
    End Sub

    Private Sub promijeni_tekst_oznake(ByVal blok As String, ByVal aplikacija As String, ByVal tekst As String, ByVal lejer As String)
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            If Not bt.Has(blok) Then Exit Sub
            Dim btr As BlockTableRecord = tr.GetObject(bt(blok), OpenMode.ForRead)
            For Each eid As ObjectId In btr
                Dim dio As DBText = TryCast(tr.GetObject(eid, OpenMode.ForWrite), DBText)
                If dio IsNot Nothing AndAlso dio.GetXDataForApplication(aplikacija) IsNot Nothing Then
                    dio.TextString = tekst
                    dio.Layer = lejer
                End If
            Next
            tr.Commit()
        End Using
    End Sub

    ''' <summary>The rim level (KT, slot 7) of the manhole with this id; "" when there is none.</summary>
    Public Function VRATI_PODATAK_KT(ByVal broj_predmeta As String) As String
        Return podatak_okna(broj_predmeta, 7)
    End Function

    ''' <summary>The outlet level (slot 9), the grade line at the manhole; "" when there is none.</summary>
    Public Function VRATI_PODATAK_KN(ByVal broj_predmeta As String) As String
        Return podatak_okna(broj_predmeta, 9)
    End Function

    Private Function podatak_okna(ByVal broj_predmeta As String, ByVal mjesto As Integer) As String
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim okno As BlockReference = nadji_okno(tr, broj_predmeta)
            If okno Is Nothing Then Return ""
            Return esscad_polja(okno)(mjesto)
        End Using
    End Function

End Module
