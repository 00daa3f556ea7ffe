Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry

''' <summary>
''' The fittings of one size that Form2 draws ("DN 110"). Form2 sets their measures: the pipe
''' width sirinaDN, the legs of the 45° fittings udaljenost1 (to M) and udaljenost2 (to G), of the
''' 90° ones udaljenost3 and udaljenost4, and the text height kf * decRazlika.
''' </summary>
Partial Module Module1

    Public Sub Elbow45(ByVal dimm As String, ByVal decRazlika As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        luk(dimm, 3 * KUT_45, udaljenost1, udaljenost2, "L45", "MELREMEXOe45_", decRazlika, rotacija, strTocka, strLejer)
    End Sub

    Public Sub ReverseElbow45(ByVal dimm As String, ByVal decRazlika As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        luk(dimm, -3 * KUT_45, udaljenost1, udaljenost2, "L45", "MELREMEXOre45_", decRazlika, rotacija, strTocka, strLejer)
    End Sub

    Public Sub Elbow90(ByVal dimm As String, ByVal decRazlika As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        luk(dimm, 2 * KUT_45, udaljenost3, udaljenost4, "L90", "MELREMEXOe90_", decRazlika, rotacija, strTocka, strLejer)
    End Sub

    Public Sub ReverseElbow90(ByVal dimm As String, ByVal decRazlika As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        luk(dimm, -2 * KUT_45, udaljenost3, udaljenost4, "L90", "MELREMEXOre90_", decRazlika, rotacija, strTocka, strLejer)
    End Sub

    ''' <summary>
    ''' An elbow: the leg to M on +X and the leg to G at kut_G.
    ''' </summary>
    Private Sub luk(ByVal dimm As String, ByVal kut_G As Double, ByVal duljina_M As Double, ByVal duljina_G As Double, ByVal tip As String, ByVal prefiks As String, ByVal decRazlika As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        Dim dijelovi As New List(Of Entity)
        Dim M As Point3d = krak(dijelovi, Point3d.Origin, 0, duljina_M, sirinaDN)
        Dim G As Point3d = krak(dijelovi, Point3d.Origin, kut_G, duljina_G, sirinaDN)
        crtaj_fiting(dimm, tip, prefiks, dijelovi, tocke_fitinga(M, G), kf * decRazlika, rotacija, strTocka, strLejer)
    End Sub

    ''' <summary>
    ''' Two 45° elbows in a row (an offset): from R the leg to M, and at 135° a piece as long as
    ''' the G leg that turns back parallel to +X into the G leg.
    ''' </summary>
    Public Sub DxElbow45(ByVal dimm As String, ByVal decRazlika As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        dvostruki_luk(dimm, 1, "MELREMEXOdxe45_", decRazlika, rotacija, strTocka, strLejer)
    End Sub

    ''' <summary>
    ''' The same offset to the other side (225°).
    ''' </summary>
    Public Sub DxElbow45_1(ByVal dimm As String, ByVal decRazlika As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        dvostruki_luk(dimm, -1, "MELREMEXOdxe451_", decRazlika, rotacija, strTocka, strLejer)
    End Sub

    Private Sub dvostruki_luk(ByVal dimm As String, ByVal strana As Integer, ByVal prefiks As String, ByVal decRazlika As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        Dim dijelovi As New List(Of Entity)
        Dim M As Point3d = krak(dijelovi, Point3d.Origin, 0, udaljenost1, sirinaDN)
        Dim pregib As Point3d = PolarPoint(Point3d.Origin, strana * 3 * KUT_45, udaljenost2)
        dijelovi.Add(New Line(Point3d.Origin, pregib))
        Dim G As Point3d = krak(dijelovi, pregib, 4 * KUT_45, udaljenost2, sirinaDN)
        crtaj_fiting(dimm, "L45+L45", prefiks, dijelovi, tocke_fitinga(M, G), kf * decRazlika, rotacija, strTocka, strLejer)
    End Sub

    ''' <summary>
    ''' A 90° elbow turning down: the G leg, and at R the pipe leaving the plan (a circle with a
    ''' cross: the flow goes away from the viewer).
    ''' </summary>
    Public Sub Spustanje(ByVal dimm As String, ByVal decRazlika As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        Dim dijelovi As New List(Of Entity)
        Dim G As Point3d = krak(dijelovi, Point3d.Origin, 4 * KUT_45, udaljenost4, sirinaDN)
        dijelovi.Add(New Circle(Point3d.Origin, Vector3d.ZAxis, sirinaDN))
        dijelovi.Add(New Line(PolarPoint(Point3d.Origin, KUT_45, sirinaDN), PolarPoint(Point3d.Origin, 5 * KUT_45, sirinaDN)))
        dijelovi.Add(New Line(PolarPoint(Point3d.Origin, 3 * KUT_45, sirinaDN), PolarPoint(Point3d.Origin, 7 * KUT_45, sirinaDN)))
        crtaj_fiting(dimm, "L90", "MELREMEXOrc1_", dijelovi, tocke_fitinga(Point3d.Origin, G), kf * decRazlika, rotacija, strTocka, strLejer)
    End Sub

    ''' <summary>
    ''' A 90° elbow turning up: the G leg, and at R a circle with a dot (the flow comes towards the
    ''' viewer).
    ''' </summary>
    Public Sub Dizanje(ByVal dimm As String, ByVal decRazlika As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        Dim dijelovi As New List(Of Entity)
        Dim G As Point3d = krak(dijelovi, Point3d.Origin, 4 * KUT_45, udaljenost4, sirinaDN)
        dijelovi.Add(New Circle(Point3d.Origin, Vector3d.ZAxis, sirinaDN))
        dijelovi.Add(New Circle(Point3d.Origin, Vector3d.ZAxis, sirinaDN / 4))
        crtaj_fiting(dimm, "L90", "MELREMEXOrc2_", dijelovi, tocke_fitinga(Point3d.Origin, G), kf * decRazlika, rotacija, strTocka, strLejer)
    End Sub

    ''' <summary>
    ''' A vertical pipe seen from above: a circle at R, alike in every direction.
    ''' </summary>
    Public Sub vc(ByVal dimm As String, ByVal decRazlika As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        Dim dijelovi As New List(Of Entity) From {New Circle(Point3d.Origin, Vector3d.ZAxis, udaljenost1 / 2)}
        crtaj_fiting(dimm, "VC", "MELREMEXOvc_", dijelovi, tocke_fitinga(Point3d.Origin, Point3d.Origin), kf * decRazlika, rotacija, strTocka, strLejer)
    End Sub

    ''' <summary>
    ''' The cap on a vertical pipe: the pipe's circle and the cap's wider one around it.
    ''' </summary>
    Public Sub Kapa(ByVal dimm As String, ByVal decRazlika As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        Dim dijelovi As New List(Of Entity) From {New Circle(Point3d.Origin, Vector3d.ZAxis, udaljenost1 / 2), New Circle(Point3d.Origin, Vector3d.ZAxis, udaljenost1)}
        crtaj_fiting(dimm, "K", "MELREMEXOkapa_", dijelovi, tocke_fitinga(Point3d.Origin, Point3d.Origin), kf * decRazlika, rotacija, strTocka, strLejer)
    End Sub

    ''' <summary>
    ''' A cleaning piece: the straight run from G to M with the cleaning opening's short stub and
    ''' its lid at R, on the left.
    ''' </summary>
    Public Sub Revizija(ByVal dimm As String, ByVal decRazlika As Double, ByVal rotacija As Double, ByVal strTocka As String, ByVal strLejer As String)
        Dim dijelovi As New List(Of Entity)
        Dim M As Point3d = krak(dijelovi, Point3d.Origin, 0, udaljenost1, sirinaDN)
        Dim G As Point3d = krak(dijelovi, Point3d.Origin, 4 * KUT_45, udaljenost2, sirinaDN)
        krak(dijelovi, Point3d.Origin, 2 * KUT_45, 2 * sirinaDN, 2 * sirinaDN)
        crtaj_fiting(dimm, "R", "MELREMEXOrev_", dijelovi, tocke_fitinga(M, G), kf * decRazlika, rotacija, strTocka, strLejer)
    End Sub
End Module
