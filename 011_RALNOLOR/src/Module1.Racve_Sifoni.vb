Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry

''' <summary>
''' The fittings of a size pair that Form3 and Form4 draws ("110/75": the run, the branch or
''' smaller end), and the siphons that Form1 draws at once. Form3 sets their measures: the widths
''' kDNveci (run) and kDNmanji (branch), the run legs udaljenost5 (to M) and udaljenost6 (to G),
''' the 45° branch udaljenost7, starting udaljenost9 behind R, the 90° branch udaljenost8, and the
''' text height kf1 * kDNveci.
''' </summary>
Partial Module Module1

    Public Sub Branche45(ByVal ime As String, ByVal DnPr As Integer, ByVal DnDr As Integer, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        racva(ime, {3 * KUT_45}, "R45", "MELREMEXOb45_", rotacija, strTocka, strLejer)
    End Sub

    Public Sub ReverseBranche45(ByVal ime As String, ByVal DnPr As Integer, ByVal DnDr As Integer, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        racva(ime, {-3 * KUT_45}, "R45", "MELREMEXOrb45_", rotacija, strTocka, strLejer)
    End Sub

    Public Sub Branche90(ByVal ime As String, ByVal DnPr As Integer, ByVal DnDr As Integer, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        racva(ime, {2 * KUT_45}, "R90", "MELREMEXOb90_", rotacija, strTocka, strLejer)
    End Sub

    Public Sub ReverseBranche90(ByVal ime As String, ByVal DnPr As Integer, ByVal DnDr As Integer, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        racva(ime, {-2 * KUT_45}, "R90", "MELREMEXOrb90_", rotacija, strTocka, strLejer)
    End Sub

    Public Sub DoubleBranche45(ByVal ime As String, ByVal DnPr As Integer, ByVal DnDr As Integer, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        racva(ime, {3 * KUT_45, -3 * KUT_45}, "DR45", "MELREMEXOdb45_", rotacija, strTocka, strLejer)
    End Sub

    Public Sub DoubleBranche90(ByVal ime As String, ByVal DnPr As Integer, ByVal DnDr As Integer, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        racva(ime, {2 * KUT_45, -2 * KUT_45}, "DR90", "MELREMEXOdb90_", rotacija, strTocka, strLejer)
    End Sub

    ''' <summary>
    ''' A branch: the run from G to M and one branch (to B) or two (to B and O) at the given angles;
    ''' a 45° branch leaves the run udaljenost9 behind R.
    ''' </summary>
    Private Sub racva(ByVal ime As String, ByVal kutovi As Double(), ByVal tip As String, ByVal prefiks As String, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        Dim dijelovi As New List(Of Entity)
        Dim M As Point3d = krak(dijelovi, Point3d.Origin, 0, udaljenost5, kDNveci)
        Dim G As Point3d = krak(dijelovi, Point3d.Origin, 4 * KUT_45, udaljenost6, kDNveci)
        Dim ogranci As New List(Of Point3d)
        For Each kut As Double In kutovi
            If Math.Abs(kut) > 2 * KUT_45 Then
                ogranci.Add(krak(dijelovi, New Point3d(-udaljenost9, 0, 0), kut, udaljenost7, kDNmanji))
            Else
                ogranci.Add(krak(dijelovi, Point3d.Origin, kut, udaljenost8, kDNmanji))
            End If
        Next
        crtaj_fiting("DN " & ime, tip, prefiks, dijelovi, tocke_fitinga(M, G, ogranci(0), If(ogranci.Count > 1, ogranci(1), CType(Nothing, Point3d?))), kf1 * kDNveci, rotacija, strTocka, strLejer)
    End Sub

    ''' <summary>
    ''' A 45° branch with a 45° elbow on it (R45+L45): the branch leaves at 135° and turns to
    ''' meet the run at a right angle, on the left (Rg) or the right (Rt).
    ''' </summary>
    Public Sub Rg(ByVal ime As String, ByVal DnPr As Integer, ByVal DnDr As Integer, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        racva_s_lukom(ime, 1, "MELREMEXOrg_", rotacija, strTocka, strLejer)
    End Sub

    Public Sub Rt(ByVal ime As String, ByVal DnPr As Integer, ByVal DnDr As Integer, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        racva_s_lukom(ime, -1, "MELREMEXOrt_", rotacija, strTocka, strLejer)
    End Sub

    Private Sub racva_s_lukom(ByVal ime As String, ByVal strana As Integer, ByVal prefiks As String, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        Dim dijelovi As New List(Of Entity)
        Dim M As Point3d = krak(dijelovi, Point3d.Origin, 0, udaljenost5, kDNveci)
        Dim G As Point3d = krak(dijelovi, Point3d.Origin, 4 * KUT_45, udaljenost6, kDNveci)
        Dim pocetak As New Point3d(-udaljenost9, 0, 0)
        Dim pregib As Point3d = PolarPoint(pocetak, strana * 3 * KUT_45, udaljenost7)
        dijelovi.Add(New Line(pocetak, pregib))
        Dim B As Point3d = krak(dijelovi, pregib, strana * 2 * KUT_45, udaljenost8, kDNmanji)
        crtaj_fiting("DN " & ime, "R45+L45", prefiks, dijelovi, tocke_fitinga(M, G, B), kf1 * kDNveci, rotacija, strTocka, strLejer)
    End Sub

    ''' <summary>
    ''' An elbow with a branch at its corner: the run turns from G (90°) to M, the branch comes in
    ''' between them from behind (135°); BrancheElbow_1 is its mirror.
    ''' </summary>
    Public Sub BrancheElbow(ByVal ime As String, ByVal DnPr As Integer, ByVal DnDr As Integer, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        luk_s_racvom(ime, 1, "MELREMEXObe_", rotacija, strTocka, strLejer)
    End Sub

    Public Sub BrancheElbow_1(ByVal ime As String, ByVal DnPr As Integer, ByVal DnDr As Integer, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        luk_s_racvom(ime, -1, "MELREMEXObe1_", rotacija, strTocka, strLejer)
    End Sub

    Private Sub luk_s_racvom(ByVal ime As String, ByVal strana As Integer, ByVal prefiks As String, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        Dim dijelovi As New List(Of Entity)
        Dim M As Point3d = krak(dijelovi, Point3d.Origin, 0, udaljenost5, kDNveci)
        Dim G As Point3d = krak(dijelovi, Point3d.Origin, strana * 2 * KUT_45, udaljenost6, kDNveci)
        Dim B As Point3d = krak(dijelovi, Point3d.Origin, strana * 3 * KUT_45, udaljenost7, kDNmanji)
        crtaj_fiting("DN " & ime, "R90+L90", prefiks, dijelovi, tocke_fitinga(M, G, B), kf1 * kDNveci, rotacija, strTocka, strLejer)
    End Sub

    ''' <summary>
    ''' A 90° branch turned out of the plan: the run from G to M and the branch going up at R (a
    ''' circle as wide as the branch).
    ''' </summary>
    Public Sub RotBranche90_1(ByVal ime As String, ByVal DnPr As Integer, ByVal DnDr As Integer, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        Dim dijelovi As New List(Of Entity)
        Dim M As Point3d = krak(dijelovi, Point3d.Origin, 0, udaljenost5, kDNveci)
        Dim G As Point3d = krak(dijelovi, Point3d.Origin, 4 * KUT_45, udaljenost6, kDNveci)
        dijelovi.Add(New Circle(Point3d.Origin, Vector3d.ZAxis, kDNmanji))
        crtaj_fiting("DN " & ime, "R90", "MELREMEXOrotb_", dijelovi, tocke_fitinga(M, G), kf1 * kDNveci, rotacija, strTocka, strLejer)
    End Sub

    ''' <summary>
    ''' A reduction (Form4): the wide end to G (udaljenost5, kDNveci wide), the cone and the narrow
    ''' end to M (udaljenost6, kDNmanji wide).
    ''' </summary>
    Public Sub Redukcija(ByVal ime As String, ByVal DnPr As Integer, ByVal DnDr As Integer, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        Dim dijelovi As New List(Of Entity)
        Dim G As Point3d = krak(dijelovi, Point3d.Origin, 4 * KUT_45, udaljenost5, kDNveci)
        Dim kraj_konusa As New Point3d(kDNveci, 0, 0)
        dijelovi.Add(New Line(Point3d.Origin, kraj_konusa))
        dijelovi.Add(New Line(New Point3d(0, kDNveci / 2, 0), New Point3d(kDNveci, kDNmanji / 2, 0)))
        dijelovi.Add(New Line(New Point3d(0, -kDNveci / 2, 0), New Point3d(kDNveci, -kDNmanji / 2, 0)))
        Dim M As Point3d = krak(dijelovi, kraj_konusa, 0, udaljenost6, kDNmanji)
        crtaj_fiting("DN " & ime, "Red", "MELREMEXOred_", dijelovi, tocke_fitinga(M, G), kf1 * kDNveci, rotacija, strTocka, strLejer)
    End Sub

    ''' <summary>
    ''' The siphons, drawn at once at the size Form1 gives (DN 50): the trap at R, a circle twice
    ''' as wide as the pipe, which the fixture drains into from above, and the outlet to M, at 0°
    ''' (Sifon), 45° (Sifon1), 90° (Sifon2), -45° (Sifon3) or -90° (Sifon4). Text height kf1 *
    ''' DnPr / 32.
    ''' </summary>
    Public Sub Sifon(ByVal dimm As String, ByVal DnPr As Double, ByVal DnDr As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        sifon_(dimm, DnPr, DnDr, 0, "SS", "MELREMEXOsif_", rotacija, strTocka, strLejer)
    End Sub

    Public Sub Sifon1(ByVal dimm As String, ByVal DnPr As Double, ByVal DnDr As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        sifon_(dimm, DnPr, DnDr, KUT_45, "S", "MELREMEXOsif1_", rotacija, strTocka, strLejer)
    End Sub

    Public Sub Sifon2(ByVal dimm As String, ByVal DnPr As Double, ByVal DnDr As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        sifon_(dimm, DnPr, DnDr, 2 * KUT_45, "S", "MELREMEXOsif2_", rotacija, strTocka, strLejer)
    End Sub

    Public Sub Sifon3(ByVal dimm As String, ByVal DnPr As Double, ByVal DnDr As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        sifon_(dimm, DnPr, DnDr, -KUT_45, "S", "MELREMEXOsif3_", rotacija, strTocka, strLejer)
    End Sub

    Public Sub Sifon4(ByVal dimm As String, ByVal DnPr As Double, ByVal DnDr As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        sifon_(dimm, DnPr, DnDr, -2 * KUT_45, "S", "MELREMEXOsif4_", rotacija, strTocka, strLejer)
    End Sub

    Private Sub sifon_(ByVal dimm As String, ByVal DnPr As Double, ByVal DnDr As Double, ByVal kut_izlaza As Double, ByVal tip As String, ByVal prefiks As String, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        Dim dijelovi As New List(Of Entity) From {New Circle(Point3d.Origin, Vector3d.ZAxis, DnPr / 32)}
        Dim M As Point3d = krak(dijelovi, PolarPoint(Point3d.Origin, kut_izlaza, DnPr / 32), kut_izlaza, 4 * DnDr / 32, DnDr / 32)
        crtaj_fiting(dimm, tip, prefiks, dijelovi, tocke_fitinga(M, Point3d.Origin), kf1 * DnPr / 32, rotacija, strTocka, strLejer)
    End Sub
End Module
