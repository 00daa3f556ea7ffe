Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

' 005_WindowsApplication1: the statics sheet of one pipe and the sheets of a channel's sections.
' The expected values are a hand calculation of the code's formulas for the same inputs.
Public Class StatikaTests
    Private Shared Sub Postavi(ByVal f As Form, ByVal name As String, ByVal value As Object)
        Dim c = f.Controls.Find(name, True).Single()
        If TypeOf c Is NumericUpDown Then CType(c, NumericUpDown).Value = CDec(value) Else c.Text = CStr(value)
    End Sub

    ' Runs Form1_stat with the dialog's defaults (PVC DN 200 SN 8, B 1 m, β 90°, bed 120°, 20 kN/m3,
    ' non-cohesive soil at 95 %, 26 t regular traffic, no water, no layers) changed by the pairs
    ' given, then presses the button and takes the typed answers; returns the drawn texts.
    Private Shared Function Crtaj(ByVal button As String, ByVal answers As String(), ByVal ParamArray values As Object()) As List(Of String)
        Ui.Run(Sub()
                   OnForm(Sub(f)
                              For i = 0 To values.Length - 1 Step 2
                                  Postavi(f, CStr(values(i)), values(i + 1))
                              Next
                              CadHost.Type(answers)
                              Click(f, button)
                          End Sub)
                   Command("Form1_stat")
               End Sub)
        Return Entities().OfType(Of DBText)().Select(Function(t) t.TextString).ToList()
    End Function

    Private Shared Sub PoRedu(ByVal expected As String(), ByVal texts As List(Of String))
        Dim at = 0
        For Each e In expected
            Dim found = texts.IndexOf(e, at)
            Assert.True(found >= 0, "missing """ & e & """ after text " & at & " in: " & String.Join(" | ", texts))
            at = found + 1
        Next
    End Sub

    <Fact>
    Public Sub PipeButtonDrawsTheSheetOfOnePipe()
        Ui.Run(Sub() NewDrawing(GetType(WindowsApplication1.WindowsApplication1Commands)))
        ' Ht 1 m; wall 6.03 mm from SN 8; E 16 for mQ, mP, mV and 40 for mVO. The long-term safety
        ' factors fall below the required 2.
        Dim texts = Crtaj("Button2", {"10,20"}, "NumericUpDown3", 1)
        PoRedu({"Stranica 1 / 1", "Materijal cijevi : PVC", "Promjer cijevi : DN 200",
                "qv = " & 11.87, "Pvc = " & 36.96, "qv = " & 11.27, "Pvc = " & 36.96,
                "∆Dv = " & 1.37, "δv = " & 0.71, "< 5%", "U redu", "∆Dv = " & 1.64, "δv = " & 0.85, "< 5%", "U redu",
                "σ = " & 15.95, "σ = " & 14.7, "σ = " & 17.17, "σ = " & 50, "U redu",
                "σ = " & 15.84, "σ = " & 14.62, "σ = " & 17.05, "σ = " & 25, "U redu",
                "η = " & 3.13, "η = " & 3.4, "η = " & 2.91, "η = " & 2, "U redu",
                "η = " & 1.58, "η = " & 1.71, "η = " & 1.47, "η = " & 2, "Nije u redu"}, texts)
        Assert.Equal(New Point3d(10, 20, 0), Entities().OfType(Of Line)().First().StartPoint)
        ' PVC DN 400: the SN class sets the wall (9.63 mm at SN 4, 12.05 mm at SN 8), so the stiffer ring deflects less.
        For Each sn In {4, 8}
            Ui.Run(Sub() NewDrawing(GetType(WindowsApplication1.WindowsApplication1Commands)))
            texts = Crtaj("Button2", {"0,0"}, "ComboBox2", "400", "NumericUpDown1", sn)
            PoRedu({"Obodna krutost cijevi [Sn] : " & sn & " kN/m2", "∆Dv = " & If(sn = 4, 1.9, 1.52), "δv = " & If(sn = 4, 0.49, 0.39)}, texts)
        Next
    End Sub

    <Fact>
    Public Sub PipeButtonEscapeAtThePointDrawsNothing()
        Ui.Run(Sub() NewDrawing(GetType(WindowsApplication1.WindowsApplication1Commands)))
        Assert.Empty(Crtaj("Button2", {"ESC"}))
        Assert.Empty(Entities())
    End Sub

    ' Each compaction reads its own column of the modulus table: 90 % gives E 6, 100 % gives 40.
    <Theory>
    <InlineData("90 %", 1.44)>
    <InlineData("100 %", 0.4)>
    Public Sub CompactionPicksItsModulus(ByVal zbijenost As String, ByVal deformacija As Double)
        Ui.Run(Sub() NewDrawing(GetType(WindowsApplication1.WindowsApplication1Commands)))
        Dim texts = Crtaj("Button2", {"0,0"}, "NumericUpDown3", 1, "ComboBox5", zbijenost, "ComboBox7", zbijenost)
        Assert.Contains("δv = " & deformacija, texts)
    End Sub

    ' One object of a channel as 003's import writes it: 30 ESScad fields, then its id as an application.
    Private Shared Sub Objekt(ByVal ent As Entity, ByVal ParamArray polja As String())
        Dim rb As New ResultBuffer(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad"))
        For i = 0 To 29
            rb.Add(New TypedValue(DxfCode.ExtendedDataAsciiString, If(i < polja.Length AndAlso polja(i) IsNot Nothing, polja(i), "0")))
        Next
        ent.XData = rb
        ent.XData = New ResultBuffer(New TypedValue(DxfCode.ExtendedDataRegAppName, polja(0)), New TypedValue(DxfCode.ExtendedDataAsciiString, polja(0)))
        Add(ent)
    End Sub

    Private Shared Sub Okno(ByVal id As String, ByVal ime As String, ByVal kota As String, ByVal dno As String)
        Dim polja(29) As String
        polja(0) = id : polja(1) = "REVIZIJSKO OKNO" : polja(4) = ime : polja(6) = kota : polja(23) = dno
        Objekt(New BlockReference(Point3d.Origin, ObjectId.Null), polja)
    End Sub

    Private Shared Sub Cijev(ByVal id As String, ByVal materijal As String, ByVal dn As String, ByVal sn As String, ByVal stjenka As String, ByVal dn_id As String)
        Dim polja(29) As String
        polja(0) = id : polja(1) = "CIJEV" : polja(3) = materijal : polja(4) = dn : polja(5) = sn : polja(28) = stjenka : polja(29) = dn_id
        Objekt(New Line(Point3d.Origin, New Point3d(10, 0, 0)), polja)
    End Sub

    <Fact>
    Public Sub ChannelButtonDrawsASheetPerSectionOfTheChannel()
        Ui.Run(Sub()
                   NewDrawing(GetType(WindowsApplication1.WindowsApplication1Commands))
                   Dim kanal As New Circle(Point3d.Origin, Vector3d.ZAxis, 2)
                   kanal.XData = New ResultBuffer(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL1"), New TypedValue(DxfCode.ExtendedDataAsciiString, "R1_d;C1_d;R2_d;C2_d;R3_d"))
                   Add(kanal)
                   Okno("R1_d", "RO1", "102.50", "100.00")
                   Cijev("C1_d", "PVC", "300", "8", "9.2", "ID")
                   Okno("R2_d", "RO2", "102.80", "99.80")
                   Cijev("C2_d", "PE-HD KOR", "400", "4", "0", "0")
                   Okno("R3_d", "RO3", "103.00", "99.60")
               End Sub)
        ' Section 1: PVC 300 of SN 8 (wall 9.04 from SN 8, not the recorded 9.2), trench 0.9 m (3.1 m
        ' deep), cover 3.0 - 0.3 m. Section 2: profiled 400 of SN 4, trench 0.4 + 0.7 m, cover 3.4 - 0.4 m.
        Dim texts = Crtaj("Button1", {"0,0"}, "NumericUpDown13", 1, "NumericUpDown14", 0.1)
        PoRedu({"Stranica 1 / 2", "ULAZNI PODACI ZA STATIČKI PRORAČUN CIJEVI: DIONICA RO1 do RO2", "Materijal cijevi : PVC",
                "Promjer cijevi : DN 300", "qv = " & 19.75, "Pvc = " & 9.04, "∆Dv = " & 0.93, "δv = " & 0.32, "η = " & 8.9,
                "Stranica 2 / 2", "ULAZNI PODACI ZA STATIČKI PRORAČUN CIJEVI: DIONICA RO2 do RO3",
                "Materijal cijevi : PE-HD KOR - KORUGIRANA CIJEV", "Promjer cijevi : DN 400", "Obodna krutost cijevi [Sn] : 4 kN/m2",
                "qv = " & 23.05, "qv = " & 20.91, "∆Dv = " & 1.66, "δv = " & 0.42, "∆Dv = " & 3.23, "δv = " & 0.81}, texts)
    End Sub
End Class
