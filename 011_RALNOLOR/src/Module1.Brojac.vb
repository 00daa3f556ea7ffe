Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput

''' <summary>
''' The counters MELREMEXBrojacO and MELREMEXBrojacsanO: the MELREMEX objects of a selection in
''' Form10_b, one row for each name, size, material, type of sewer and producer.
''' </summary>
Partial Module Module1

    ''' <summary>
    ''' MELREMEXBrojacO: the objects named by their type (string 11), the pipes (type "Cijev") by
    ''' their length in metres, the others by their number.
    ''' </summary>
    Public Sub brojac()
        prikazi_brojac(False)
    End Sub

    ''' <summary>
    ''' MELREMEXBrojacsanO: the sanitary objects, those with a drain (string 14, set by
    ''' ISSodvodO), named by their drain.
    ''' </summary>
    Public Sub brojac_san()
        prikazi_brojac(True)
    End Sub

    Private Sub prikazi_brojac(ByVal sanitarije As Boolean)
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim rez As PromptSelectionResult = doc.Editor.GetSelection(filtar_objekata())
        If rez.Status <> PromptStatus.OK Then Exit Sub
        ' Name, size, material, type, producer (Form10_b's columns) joined by tabs, and the sum.
        Dim zbroj As New SortedDictionary(Of String, Double)
        Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
            For Each id As ObjectId In rez.Value.GetObjectIds()
                Dim ent As Entity = tr.GetObject(id, OpenMode.ForRead)
                Dim podaci As String() = podaci_objekta(ent)
                If podaci Is Nothing Then Continue For
                Dim naziv As String = podaci(10)
                If sanitarije Then
                    If podaci(13) = "MelremexObjekt" Then Continue For
                    naziv = podaci(13)
                End If
                Dim kljuc As String = String.Join(vbTab, {naziv, podaci(6), podaci(8), podaci(7), podaci(9)})
                Dim kolicina As Double = 1
                If naziv = "Cijev" AndAlso TypeOf ent Is Line Then kolicina = CType(ent, Line).Length
                If zbroj.ContainsKey(kljuc) Then kolicina += zbroj(kljuc)
                zbroj(kljuc) = kolicina
            Next
        End Using
        ' The numbers with a point, which Form10_b's Load turns into a comma.
        Dim frm_b As New Form10_b
        For Each red As KeyValuePair(Of String, Double) In zbroj
            Dim stupci As New List(Of Object)(red.Key.Split(vbTab))
            stupci.Add(Math.Round(red.Value, 2).ToString(Globalization.CultureInfo.InvariantCulture))
            frm_b.DataGridView1.Rows.Add(stupci.ToArray())
        Next
        Application.ShowModelessDialog(frm_b)
    End Sub
End Module
