Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

' 012_WelnoNo: the storeys of the palette and the insertion of a 3D fitting.
Public Class WelnoNoTests
    ' A drawing whose marker circle holds three storeys (names, levels, then the x and y of three
    ' points), and the palette shown on its storeys (or, with trodimenzionalno, on its 3D objects).
    Private Shared Function Otvori(ByVal trodimenzionalno As Boolean, Optional ByVal prva As String = "Prizemlje") As Circle
        NewDrawing(GetType(WelnoNo.WelnoNoCommands))
        Dim krug = Add(New Circle(Point3d.Origin, Vector3d.ZAxis, 1))
        ' After the reg-app name come eight semicolon lists with one entry per storey; only the
        ' first storey's name varies, which lets StoreyAfterNivo0IsEdited start the drawing at
        ' Nivo0.
        krug.XData = New ResultBuffer({New TypedValue(DxfCode.ExtendedDataRegAppName, "ISScad_INFO")}.Concat({prva & ";Kat1;Kat2", "0.00;3.20;6.40", "0;0;0", "0;0;0", "10;10;10", "10;10;10", "5;6;7", "5;6;7"}.Select(Function(s) New TypedValue(DxfCode.ExtendedDataAsciiString, s))).ToArray())
        Command("Paleta1")
        Nadji(Of CheckBox)("CheckBox3").Checked = trodimenzionalno
        Return krug
    End Function

    Private Shared Function Paleta() As Control
        ' Single throws unless exactly one control named Paleta1 exists across all open forms, so
        ' each test must leave only one palette open.
        Return System.Windows.Forms.Application.OpenForms.Cast(Of Form)().SelectMany(Function(f) f.Controls.Find("Paleta1", True)).Single()
    End Function

    Private Shared Function Nadji(Of T As Control)(ByVal name As String) As T
        Return CType(Paleta().Controls.Find(name, True).Single(), T)
    End Function

    ' A palette button, then the command it queued.
    Private Shared Sub Gumb(ByVal name As String, ByVal ParamArray answers As String())
        Click(Paleta(), name)
        ' The answers are typed before RunPending, so the queued command reads them in order at
        ' its prompts; with no answers nothing is typed.
        CadHost.Type(answers)
        CadHost.RunPending()
    End Sub

    Private Shared Function Liste(ByVal krug As Circle) As String
        ' Skip(1) drops the reg-app name and Take(8) keeps the eight lists, joined with " | " as
        ' the asserts expect.
        Return String.Join(" | ", krug.GetXDataForApplication("ISScad_INFO").Cast(Of TypedValue)().Skip(1).Take(8).Select(Function(v) v.Value))
    End Function

    Private Shared Function Redovi() As String
        Return String.Join(" ", Nadji(Of ListView)("ListView1").Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text & "@" & i.SubItems(2).Text))
    End Function

    <Fact>
    Public Sub StoreyMovesUpAndDownInTheRowsAndInEveryList()
        Dim krug As Circle = Nothing
        Dim gore As String = Nothing, redovi_gore As String = Nothing
        Ui.Run(Sub()
                   krug = Otvori(False)
                   ' Row 2 is Kat2, the last storey.
                   Nadji(Of ListView)("ListView1").Items(2).Selected = True
                   Gumb("Button3")
                   gore = Liste(krug)
                   redovi_gore = Redovi()
                   ' No row is selected again before Button4, so the final restore shows that the
                   ' selection stayed on the moved storey, now in row 1.
                   Gumb("Button4")
               End Sub)
        ' Kat2 swaps with Kat1 in every list, not only in names and levels: the last two lists go
        ' from 5;6;7 to 5;7;6.
        Assert.Equal("Prizemlje;Kat2;Kat1 | 0.00;6.40;3.20 | 0;0;0 | 0;0;0 | 10;10;10 | 10;10;10 | 5;7;6 | 5;7;6", gore)
        Assert.Equal("Prizemlje@0.00 Kat2@6.40 Kat1@3.20", redovi_gore)
        Assert.Equal("Prizemlje;Kat1;Kat2 | 0.00;3.20;6.40 | 0;0;0 | 0;0;0 | 10;10;10 | 10;10;10 | 5;6;7 | 5;6;7", Liste(krug))
    End Sub

    <Fact>
    Public Sub StoreyEditNeedsARowAndWritesTheStoreyBack()
        Dim krug As Circle = Nothing
        Dim prikazano As String = Nothing, redovi_sada As String = Nothing
        Ui.Run(Sub()
                   krug = Otvori(False)
                   ' Pressed with no row selected, this gives the single message asserted below,
                   ' and the message box takes its first button.
                   Gumb("Button2")
                   OnForm(Sub(f)
                              ' The handler ignores every other form, so only the storey dialog is
                              ' filled and confirmed.
                              If Not TypeOf f Is WelnoNo.Form_n1 Then Return
                              ' Read before editing, this gives Kat1's name and its values from
                              ' the third, fourth, fifth and seventh lists: Kat1 0 0 10 6.
                              prikazano = String.Join(" ", {"TextBox1", "TextBox2", "TextBox3", "TextBox5", "TextBox8"}.Select(Function(n) f.Controls(n).Text))
                              f.Controls("TextBox1").Text = "Kat 1"
                              ' The level 3.3 is written back as "3.3", not padded like 3.20, as
                              ' the lists and rows below show.
                              CType(f.Controls("NumericUpDown1"), NumericUpDown).Value = 3.3D
                              ' TextBox5 writes the fifth list, whose middle entry goes from 10 to
                              ' 12.
                              f.Controls("TextBox5").Text = "12"
                              Click(f, "Button1")
                          End Sub)
                   Nadji(Of ListView)("ListView1").Items(1).Selected = True
                   Gumb("Button2")
                   redovi_sada = Redovi()
               End Sub)
        ' Only the first Button2 press gave a message; the second press, with row 1 selected,
        ' opened the dialog without one.
        Assert.Equal({"Označite etazu u izborniku prije pritiska na alat!"}, Ui.Messages)
        Assert.Equal("Kat1 0 0 10 6", prikazano)
        Assert.Equal("Prizemlje;Kat 1;Kat2 | 0.00;3.3;6.40 | 0;0;0 | 0;0;0 | 10;12;10 | 10;10;10 | 5;6;7 | 5;6;7", Liste(krug))
        Assert.Equal("Prizemlje@0.00 Kat 1@3.3 Kat2@6.40", redovi_sada)
    End Sub

    ' Only the base level Nivo0 itself is refused, not the storeys after it.
    <Fact>
    Public Sub StoreyAfterNivo0IsEdited()
        Dim krug As Circle = Nothing
        Ui.Run(Sub()
                   krug = Otvori(False, "Nivo0")
                   OnForm(Sub(f)
                              If Not TypeOf f Is WelnoNo.Form_n1 Then Return
                              f.Controls("TextBox1").Text = "Kat 1"
                              Click(f, "Button1")
                          End Sub)
                   Nadji(Of ListView)("ListView1").Items(1).Selected = True
                   Gumb("Button2")
               End Sub)
        ' Ui.Messages is cleared at the start of each run, so an empty list means this edit showed
        ' no message at all.
        Assert.Empty(Ui.Messages)
        Assert.StartsWith("Nivo0;Kat 1;Kat2 |", Liste(krug))
    End Sub

    <Fact>
    Public Sub InsertPlacesTheFittingBlockAtTheChosenEndWithItsXdata()
        Ui.Run(Sub()
                   Otvori(True)
                   Click(Paleta(), "Button34")
                   Nadji(Of ListView)("ListView2").Items(3).Selected = True
                   Nadji(Of RadioButton)("RadioButton11").Checked = True
                   ' Without its file in the library the user is told, and nothing is added.
                   Dim datoteka = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "3D_Blokovi", "Blokovi", "PVC", "Luk_451.dwg")
                   ' The library file is renamed away and put back in Finally, so even a failing
                   ' insert leaves the library complete for later tests.
                   File.Move(datoteka, datoteka & ".x")
                   Try
                       Gumb("Button46")
                   Finally
                       File.Move(datoteka & ".x", datoteka)
                   End Try
                   Assert.StartsWith("Nije moguće ubaciti blok ", Ui.Messages.Single())
                   ' Nothing typed and no block added: the missing file stops the insert before
                   ' any point is asked for.
                   Assert.Empty(Entities().OfType(Of BlockReference)())
                   ' This time the picked point 100,50 is typed ahead for the insert.
                   Gumb("Button46", "100,50")
                   ' The same in vertical: the V1_ block, its legs in the XZ plane.
                   Nadji(Of CheckBox)("CheckBox1").Checked = False
                   Nadji(Of CheckBox)("CheckBox2").Checked = True
                   Click(Paleta(), "Button34")
                   Nadji(Of ListView)("ListView2").Items(3).Selected = True
                   Nadji(Of RadioButton)("RadioButton11").Checked = True
                   Gumb("Button46", "200,50")
               End Sub)
        Dim luk = Entities().OfType(Of BlockReference)().First()
        ' The block lies 12.73 along X from the picked point 100,50 and its definition holds two
        ' entities.
        Assert.Equal("Luk_451_0 (112.73,50,0) 2", luk.Name & " " & luk.Position.ToString() & " " & CType(luk.BlockTableRecord.GetObject(OpenMode.ForRead), BlockTableRecord).Cast(Of ObjectId)().Count())
        ' Its legs run back from there: end 1 on the picked point, end 2 beyond the bend.
        Assert.Equal("(100,50,0) (117.26,45.47,0)", Krajevi(luk))
        ' The reg-app name comes first, then the fitting's fields in order, each compared as text.
        Assert.Equal("MELREMEXObjekt3D|0|0|0|0|0|0|DN 110|Netlacna|PVC|Vargon|L45|MELREMEXOe45_|0|MelremexObjekt|MelremexObjekt",
                     String.Join("|", luk.GetXDataForApplication("MELREMEXObjekt3D").Cast(Of TypedValue)().Select(Function(v) v.Value)))
        ' The failed insert added no block, so the last block reference is the vertical one.
        Dim vertikalni = Entities().OfType(Of BlockReference)().Last()
        ' The vertical block reuses the horizontal offsets with axes turned: end 2 lies 17.26
        ' along X and 4.53 down Y from 100,50, but 4.53 along X and 17.26 up Z from 200,50.
        Assert.Equal("V1_Luk_451_0 (200,50,0) (204.53,50,17.26)", vertikalni.Name & " " & Krajevi(vertikalni))
    End Sub

    ' The ends of the block's lines but its origin, in the drawing.
    Private Shared Function Krajevi(ByVal blok As BlockReference) As String
        ' Line ends exactly at the block origin are skipped, so only the two outer leg ends
        ' remain; rounding to two decimals keeps the text stable across floating-point noise.
        Return String.Join(" ", CType(blok.BlockTableRecord.GetObject(OpenMode.ForRead), BlockTableRecord).Cast(Of ObjectId)().Select(Function(i) i.GetObject(OpenMode.ForRead)).OfType(Of Line)().
            SelectMany(Function(l) {l.StartPoint, l.EndPoint}).Where(Function(p) p <> Point3d.Origin).Select(Function(p) p.TransformBy(blok.BlockTransform)).
            Select(Function(p) New Point3d(Math.Round(p.X, 2), Math.Round(p.Y, 2), Math.Round(p.Z, 2)).ToString()))
    End Function

    <Fact>
    Public Sub CoefficientDialogKeepsItsValuesForTheCalculation()
        ' Nothing stored to begin with; what was stored is put back at the end.
        Dim mapa = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ISSdllv17")
        ' Each coefficient file path maps to its text, or Nothing when it did not exist, so the
        ' Finally block can restore the folder exactly.
        Dim prije = {"din", "saming_K", "saming_Q"}.Select(Function(n) Path.Combine(mapa, n & ".txt")).ToDictionary(Function(d) d, Function(d) If(File.Exists(d), File.ReadAllText(d), Nothing))
        Reflection.Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ComStandIns.dll"))
        ' The defaults that PROVJERI_koeficijente calculates with: DIN 1986, then Saming's K and Q.
        Dim din = {2.5, 1.0, 0.5, 1.0, 1.0, 1.0, 0.5, 1.0, 1.0, 1.0, 2.0, 2.0, 1.0, 1.0, 1.0}.Select(Function(v) CStr(v)).ToArray()
        ' Each K is paired with its Q as K/Q, the same form that is read from the dialog's second
        ' and third columns.
        Dim saming = {3.6, 0.5, 0.5, 0.7, 2.0, 2.0, 0.5, 0.5, 2.71, 2.62, 2.0, 2.0, 0.5, 0.5, 1.0}.Zip({1.2, 0.17, 0.17, 0.22, 0.67, 0.67, 0.17, 0.17, 0.89, 0.86, 0.67, 0.67, 0.17, 0.17, 1.0}, Function(k, q) CStr(k) & "/" & CStr(q)).ToArray()
        ' The expected saved column is the default DIN column with only row 3 changed to 3, the
        ' edit made on the first showing.
        Dim spremljeno = din.Select(Function(v, i) If(i = 3, "3", v)).ToArray()
        Dim prikazano As String() = Nothing, ponovo As String() = Nothing, prikazano_saming As String() = Nothing
        ' Counts the showings of Form_din, so the same handler can edit on the first and only read
        ' on the second.
        Dim otvaranja = 0
        Try
            For Each d In prije.Keys.Where(AddressOf File.Exists)
                File.Delete(d)
            Next
            Ui.Run(Sub()
                       Otvori(False)
                       ' The first showing shows the defaults and saves one edit, the second only shows them.
                       OnForm(Sub(f)
                                  Dim grid = CType(f.Controls("DataGridView1"), DataGridView)
                                  ' This form also has a DataGridView1, read before the check; the
                                  ' handler then falls through to the Form_din test and returns
                                  ' there.
                                  If TypeOf f Is WelnoNo.Form1_KOEFICJENTI Then
                                      prikazano_saming = grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value) & "/" & CStr(r.Cells(2).Value)).ToArray()
                                      Click(f, "Button2")
                                  End If
                                  If Not TypeOf f Is WelnoNo.Form_din Then Return
                                  otvaranja += 1
                                  Dim stupac = grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)).ToArray()
                                  If otvaranja = 1 Then
                                      prikazano = stupac
                                      grid.Rows(3).Cells(1).Value = "3"
                                      Click(f, "Button1")
                                  Else
                                      ponovo = stupac
                                      Click(f, "Button2")
                                  End If
                              End Sub)
                       ' The two Button30 clicks are the two Form_din showings, so the second
                       ' shows what the first saved.
                       Click(Paleta(), "Button30")
                       Click(Paleta(), "Button30")
                       Click(Paleta(), "Button31")
                   End Sub)
            Assert.Equal(din, prikazano)
            ' The calculation class, created late-bound by its ProgID, returns the stored DIN
            ' column joined with semicolons, which shows Button1 saved the edit where the
            ' calculation reads it.
            Assert.Equal(String.Join(";", spremljeno), CallByName(CreateObject("ISSdllv17.klasa_racunanje1"), "ocitaj_din", CallType.Method))
            Assert.Equal(spremljeno, ponovo)
            Assert.Equal(saming, prikazano_saming)
        Finally
            ' Files that existed are written back, and files the test created are deleted, even
            ' when an assert fails.
            For Each d In prije
                If d.Value IsNot Nothing Then
                    File.WriteAllText(d.Key, d.Value)
                ElseIf File.Exists(d.Key) Then
                    File.Delete(d.Key)
                End If
            Next
        End Try
    End Sub
End Class
