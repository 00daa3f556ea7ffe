Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices

Partial Module Module1_h

    ''' <summary>The index of the last row of Form_h2's grid (-1 when it is empty).</summary>
    Public BROJ_OKNA_IDENT As Integer

    ''' <summary>Collapses every run of spaces into one.</summary>
    Function brisi_visak_razmaka(ByVal str_string As String) As String
        Do While str_string.Contains("  ")
            str_string = str_string.Replace("  ", " ")
        Loop
        Return str_string
    End Function

    ''' <summary>
    ''' The name of the manhole with this id (ESScad slot 5). Adds its row to the grid's lists, in
    ''' step with LISTA_IMENA_OKNA: node type, size, material, cover size, cover material, cover
    ''' load class, id, rim level and invert (slots 3, 11/12, 4, 13, 14, 15, 1, 7, 24); a manhole
    ''' the drawing lacks adds empty entries.
    ''' </summary>
    Function saznaj_ime_ro_a(ByVal oib As String, ByVal broj_s As String) As String
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim p() As String = Enumerable.Repeat("", 31).ToArray()
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim okno As BlockReference = nadji_okno(tr, oib)
            If okno IsNot Nothing Then p = esscad_polja(okno)
        End Using
        LISTA_TIP_CVORA.Add(p(3))
        LISTA_DIMENZIJA.Add(dimenzija_okna(p))
        LISTA_MATERIJAL.Add(p(4))
        LISTA_DIMENZIJA_POKLOPCA.Add(p(13))
        LISTA_MATERIJAL_POKLOPCA.Add(p(14))
        LISTA_NOSIVOST.Add(p(15))
        LISTA_SIFRA.Add(oib)
        LISTA_KT.Add(p(7))
        LISTA_KD.Add(p(24))
        Return p(5)
    End Function

    ''' <summary>
    ''' Writes a new material, size ("100" or "80x60"; empty keeps the old one) and cover size into
    ''' the manhole with this id: the manhole is replaced by ro_zamjeni with the same id, place,
    ''' rotation, layer and other data, so that its block follows the size.
    ''' </summary>
    Sub promjeni_podatke_ro_materijal(ByVal oib As String, ByVal materijal As String, ByVal dimenzija As String, ByVal dimenzija_poklopca As String)
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim okno As BlockReference = nadji_okno(tr, oib)
            If okno Is Nothing Then Exit Sub
            Dim p() As String = esscad_polja(okno)
            p(4) = materijal
            If dimenzija <> "" Then
                Dim d() As String = dimenzija.Split("x"c)
                p(11) = d(0)
                p(12) = If(d.Length > 1, d(1), "#")
            End If
            p(13) = dimenzija_poklopca
            okno.UpgradeOpen()
            okno.Erase()
            ro_zamjeni(okno.Position, okno.Rotation, oib, "ESScad", p(1), p(2), p(3), p(4), p(5), p(6), p(7), p(8), p(9), p(10),
                       p(11), p(12), p(13), p(14), p(15), p(16), p(17), p(18), p(19), p(20), p(21), p(22), p(23), p(24), p(25),
                       p(26), p(27), p(28), p(29), p(30), okno.Layer)
            tr.Commit()
        End Using
    End Sub

End Module
