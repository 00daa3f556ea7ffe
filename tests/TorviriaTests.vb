Imports System.Text.RegularExpressions
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

' 003_torviria1 and 002_torviria: two channels imported from a hand-made .esscad file (channel 2
' branches off channel 1 at RO2), the palette, the labels, the export, the slope marker and the
' manhole data dialog.
Public Class TorviriaTests
    ''' <summary>
    ''' Builds one import record of 30 fields joined by "ß". The arguments after the filler come in
    ''' pairs of a 1-based field position and its text, and every field not named keeps the filler.
    ''' For example, Polja("0", "1", "R1", "2", "CIJEV") gives "R1ßCIJEVß" followed by 28 fields of
    ''' "0". A position outside 1 to 30 throws.
    ''' </summary>
    Private Shared Function Polja(ByVal ostalo As String, ByVal ParamArray mjesta As String()) As String
        Dim p = Enumerable.Repeat(ostalo, 30).ToArray()
        For i = 0 To mjesta.Length - 1 Step 2
            ' Positions are 1-based, hence the minus one. A later pair for the same position
            ' overwrites an earlier one.
            p(CInt(mjesta(i)) - 1) = mjesta(i + 1)
        Next
        Return String.Join("ß", p)
    End Function

    ''' <summary>
    ''' A manhole record. Field 7 is the rim level and field 9 the inlet level. Field 24 is the
    ''' bottom level and field 22 the semicolon list of channels the manhole belongs to, so RO2,
    ''' shared by both channels, gets "1;2". Field 12 holds "#" so that a test can put a size there.
    ''' </summary>
    Private Shared Function Okno(ByVal id As String, ByVal ime As String, ByVal kt As String, ByVal ki As String, ByVal kd As String, ByVal kanali As String) As String
        Return Polja("0", "1", id, "2", "REVIZIJSKO OKNO", "3", "Okno", "4", "Beton", "5", ime, "7", kt, "9", ki, "11", "100", "12", "#",
                     "13", "60", "14", "Ljevano zeljezo", "15", "D400", "17", "OKRUGLO", "18", "m", "22", kanali, "24", kd)
    End Function

    ''' <summary>
    ''' A pipe record, always PVC 300. Fields 9 and 10 are its levels at start and end, and field 22
    ''' is its channel.
    ''' </summary>
    Private Shared Function Cijev(ByVal id As String, ByVal pocetak As String, ByVal kraj As String, ByVal kanal As String) As String
        Return Polja("0", "1", id, "2", "CIJEV", "4", "PVC", "5", "300", "9", pocetak, "10", kraj, "22", kanal)
    End Function

    ''' <summary>The records in the order in which ESSEXPORT writes them.</summary>
    Private Shared ReadOnly Zapisi As String() = {
        "*K 1;2",
        "/P 1 @Glavni@Oborinski@0",
        "/O 1 @R1;C1;R2@Color [A=255, R=255, G=0, B=0]",
        "-R 1 @" & Okno("R1", "RO1", "105.5", "103.2", "103", "1") & "@10@20@0",
        "-T 1 @" & Polja("#", "1", "R1", "2", "TEKST RO") & "@10@20@0@RO1@0+000.00",
        "-C 1 @" & Cijev("C1", "103.2", "102.9", "1") & "@10@20@40@60",
        "-R 1 @" & Okno("R2", "RO2", "105", "102.9", "102.7", "1;2") & "@40@60@0",
        "/P 2 @Sporedni@Oborinski@0",
        "/O 2 @R2;C2;R3@Color [A=255, R=0, G=0, B=255]",
        "-C 2 @" & Cijev("C2", "103.4", "102.9", "2") & "@70@60@40@60",
        "-R 2 @" & Okno("R3", "RO3", "105.8", "103.4", "103.3", "2") & "@70@60@1",
        "ESSCAD FILE"}

    ''' <summary>A new drawing with both parts, the file imported into it.</summary>
    Private Shared Sub Uvoz()
        ' Both command classes are loaded, so the commands of either part can be run on the
        ' imported drawing.
        NewDrawing(GetType(torviria_1.TELVILIOCommands), GetType(torviria.TorviriaCommands))
        Uvezi()
    End Sub

    ''' <summary>ESSIMPORT of a file holding the records given, else Zapisi.</summary>
    Private Shared Sub Uvezi(Optional ByVal zapisi As IEnumerable(Of String) = Nothing)
        ' A fresh name in the temp folder for each call, so runs never read each other's file.
        Dim datoteka = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".esscad")
        ' VB names ignore case, so the parameter zapisi hides the field Zapisi; the field needs
        ' the class name. Nothing falls back to the shared records.
        File.WriteAllLines(datoteka, If(zapisi, TorviriaTests.Zapisi))
        ' The path is queued as the answer to the file dialog, so it must be set before ESSIMPORT
        ' asks for it.
        AnswerFiles(datoteka)
        Command("ESSIMPORT")
    End Sub

    ''' <summary>The palette; made with the first drawing, so only asked for once one is open.</summary>
    Private Shared Function Paleta() As Control
        Return torviria_1.Module1_h.mypalleteWD
    End Function

    ''' <summary>
    ''' The index into the returned array equals the field position used by Polja. The tests read
    ''' the kind at 2 and the manhole name at 5.
    ''' </summary>
    Private Shared Function Esscad(ByVal ent As Entity) As String()
        Return torviria_1.Module1_h.esscad_polja(ent)
    End Function

    ''' <summary>
    ''' The search goes through nested controls. Single throws if the name is missing or appears
    ''' more than once.
    ''' </summary>
    Private Shared Function Kontrola(Of T As Control)(ByVal f As Control, ByVal ime As String) As T
        Return CType(f.Controls.Find(ime, True).Single(), T)
    End Function

    ''' <summary>The base point of model space.</summary>
    Private Shared Function Ishodiste() As Point3d
        Return CType(HostApplicationServices.WorkingDatabase.CurrentSpaceId.GetObject(OpenMode.ForRead), BlockTableRecord).Origin
    End Function

    Private Shared Function Vrste(ByVal vrsta As String) As List(Of Entity)
        Return Entities().Where(Function(e) Esscad(e)(2) = vrsta).ToList()
    End Function

    ''' <summary>The kinds of entity in a manhole's block.</summary>
    Private Shared Function Oblik(ByVal o As Entity) As String
        ' Each type name is listed once, in the order first met. A round manhole gives "Circle"
        ' and a rectangular one gives "Line".
        Return String.Join(" ", CType(CType(o, BlockReference).BlockTableRecord.GetObject(OpenMode.ForRead), BlockTableRecord).Cast(Of ObjectId)().Select(Function(i) i.GetObject(OpenMode.ForRead).GetType().Name).Distinct())
    End Function

    <Fact>
    Public Sub ExportWritesBackTheImportedRecords()
        Dim izvoz = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".esscad")
        Ui.Run(Sub()
                   Uvoz()
                   AnswerFiles(izvoz)
                   Command("ESSEXPORT")
               End Sub)
        ' The import marks ids with "_<date>" and channel names with " (<date>)".
        Dim zapisi = File.ReadAllLines(izvoz).Select(Function(l) Regex.Replace(l, "_\d+| \(\d+\)", ""))
        ' The comparison is element by element, so the export must keep the order of Zapisi as
        ' well as the content.
        Assert.Equal(Zapisi, zapisi.ToArray())
    End Sub

    <Fact>
    Public Sub ImportNumbersItsChannelsAfterTheHighestInTheDrawing()
        Ui.Run(Sub()
                   NewDrawing(GetType(torviria_1.TELVILIOCommands))
                   ' Channel markers numbered 5 and 3 already exist, so the import must continue
                   ' from the highest, 5, and not from the count of two.
                   For Each broj In {"5", "3"}
                       Dim krug = Add(New Circle(Point3d.Origin, Vector3d.ZAxis, 2))
                       krug.XData = New ResultBuffer(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad_KANAL"), New TypedValue(DxfCode.ExtendedDataAsciiString, broj))
                   Next
                   Uvezi()
                   Command("ESSultimate")
               End Sub)
        Dim okna = Vrste("REVIZIJSKO OKNO")
        ' RO1 and RO2 are placed on the layer of the first imported channel, 6, and RO3 on the
        ' layer of the branch, 7.
        Assert.Equal({"TELVILIO_KANAL_6", "TELVILIO_KANAL_6", "TELVILIO_KANAL_7"}, okna.Select(Function(o) o.Layer).ToArray())
        ' RO2's channel list "1;2" from the file is renumbered to the new numbers.
        Assert.Equal("6;7", Esscad(okna(1))(22))
        ' Both lists got the new channels; the palette counts and shows each once.
        Dim palette = Paleta()
        ' Four: the two markers drawn before the import plus the two channels it brought in.
        Assert.Equal("4", Kontrola(Of TextBox)(palette, "TextBox4").Text)
        Dim stablo = Kontrola(Of TreeView)(palette, "TreeView1")
        ' One root node with one child: channel 7 branches off channel 6.
        Assert.Equal({1, 1}, {stablo.Nodes.Count, stablo.Nodes(0).Nodes.Count})
    End Sub

    <Fact>
    Public Sub ImportReadsPipeEndsWrittenWithDecimalCommas()
        Ui.Run(Sub()
                   NewDrawing(GetType(torviria_1.TELVILIOCommands))
                   ' The first pipe's start x and end y are given as "10,5" and "60,5", and an
                   ' extra "-S" record uses commas in two of its four coordinates. All of them
                   ' must come out as 10.5, 60.5, 1.5 and 4.5.
                   Uvezi(Zapisi.Select(Function(l) l.Replace("@10@20@40@60", "@10,5@20@40@60,5")).
                         Concat({"-S 1 @" & Polja("0") & "@1,5@2@3@4,5"}))
               End Sub)
        ' The trailing numbers of a pipe record are start x, start y, end x, end y. C2 therefore
        ' runs from (70,60) to (40,60).
        Assert.Equal({"(10.5,20,0)-(40,60.5,0)", "(70,60,0)-(40,60,0)", "(1.5,2,0)-(3,4.5,0)"},
                     Entities().OfType(Of Line)().Select(Function(l) l.StartPoint.ToString() & "-" & l.EndPoint.ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub ImportDrawsARoundAndARectangularManholeOfOneSizeInTheirShapes()
        Ui.Run(Sub()
                   NewDrawing(GetType(torviria_1.TELVILIOCommands))
                   ' The StartsWith filter is needed because the label record "-T" is made of "#"
                   ' fields too. Only the manholes' field 12 becomes 80, and RO2 alone turns
                   ' rectangular.
                   Uvezi(Zapisi.Select(Function(l) If(l.StartsWith("-R"), l.Replace("ß#ß", "ß80ß"), l)).
                         Select(Function(l) If(l.Contains("RO2"), l.Replace("OKRUGLO", "PRAVOKUTNO"), l)))
               End Sub)
        Assert.Equal({"Circle", "Line", "Circle"}, Vrste("REVIZIJSKO OKNO").Select(AddressOf Oblik).ToArray())
    End Sub

    <Fact>
    Public Sub PaletteShowsTheBranchUnderItsChannelAndTheChannelsManholes()
        Dim palette = torviria_1.Module1_h.mypalleteWD
        Dim stablo = Kontrola(Of TreeView)(palette, "TreeView1")
        Ui.Run(Sub()
                   Uvoz()
                   Command("ESSultimate")
                   ' The grid is read after the node is selected and pending work has run, so its
                   ' rows belong to the first channel.
                   Kontrola(Of CheckBox)(palette, "CheckBox8").Checked = True
                   stablo.SelectedNode = stablo.Nodes(0)
                   CadHost.RunPending()
               End Sub)
        Assert.Equal("2", Kontrola(Of TextBox)(palette, "TextBox4").Text)
        Assert.StartsWith("Glavni (", stablo.Nodes.Cast(Of TreeNode).Single().Text)
        Assert.StartsWith("Sporedni (", stablo.Nodes(0).Nodes.Cast(Of TreeNode).Single().Text)
        Dim redovi = Kontrola(Of DataGridView)(palette, "DataGridView1").Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).
            Select(Function(r) String.Join(" ", Enumerable.Range(0, 6).Select(Function(i) r.Cells(i).Value))).ToArray()
        ' Depth is rim minus bottom: 105.5 - 103 = 2.5 for RO1 and 105 - 102.7 = 2.3 for RO2. The
        ' middle row has six empty cells joined by five spaces. RO3 belongs only to channel 2 and
        ' is not listed.
        Assert.Equal({"1 RO1 2.5 105.5 103.2 103", "     ", "2 RO2 2.3 105 102.9 102.7"}, redovi)
    End Sub

    <Fact>
    Public Sub LabelsAreWrittenAtTheManholesAndTurnedOverForTheirRotation()
        Dim stac As DBText = Nothing
        Ui.Run(Sub()
                   Uvoz()
                   ' ESSBRISITO removes the label imported with the "-T" record, and ESSTO then
                   ' writes one label per manhole, three in all.
                   Command("ESSBRISITO", "ALL")
                   Assert.Empty(Vrste("TEKST RO"))
                   Command("ESSTO", "ALL")
                   Dim oznaka = CType(Vrste("TEKST RO").Last(), BlockReference)
                   Dim blok = CType(oznaka.BlockTableRecord.GetObject(OpenMode.ForRead), BlockTableRecord)
                   stac = blok.Cast(Of ObjectId).Select(Function(i) i.GetObject(OpenMode.ForRead)).OfType(Of DBText)().
                       Single(Function(t) t.GetXDataForApplication("STAC") IsNot Nothing)
                   Assert.Equal(New Point3d(70, 60, 0), oznaka.Position)
                   ' The last label sits at RO3, whose record ends in "@70@60@1"; its rotation is
                   ' 1.0.
                   Assert.Equal(1.0, oznaka.Rotation)
               End Sub)
        Assert.Equal(3, Vrste("TEKST RO").Count)
        ' 4.71238898 is 3π/2 to six places: the station text is turned and left-aligned.
        Assert.Equal(4.71238898, stac.Rotation, 6)
        Assert.Equal(TextHorizontalMode.TextLeft, stac.HorizontalMode)
    End Sub

    <Fact>
    Public Sub LevelTextsShowRimAndOutletLevelsAndAreErased()
        Dim teksti As String() = Nothing
        Ui.Run(Sub()
                   Uvoz()
                   Command("ESSTOKTKN", "ALL")
                   teksti = Entities().OfType(Of DBText)().Select(Function(t) t.Layer & " " & t.TextString).ToArray()
                   Command("ESSBRISITOKTKN", "ALL")
               End Sub)
        ' The levels are written with two decimals, so 105.5 and 103.2 come out as "105.50" and
        ' "103.20".
        Assert.Equal({"TELVILIO_KANAL_1_T_RO1 KT=105.50", "TELVILIO_KANAL_1_T_RO1 KN=103.20"}, teksti)
        Assert.Empty(Entities().OfType(Of DBText)())
    End Sub

    <Fact>
    Public Sub SlopeMarkerShowsThePipesFallTowardTheChosenEnd()
        Dim oznaka As String() = Nothing
        Ui.Run(Sub()
                   Reflection.Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ComStandIns.dll"))
                   Uvoz()
                   Dim c1 = Vrste("CIJEV").First()
                   OnForm(Sub(f)
                              ' C1's handle is typed as the answer to the pick. Its slope is
                              ' (103.2 - 102.9) / 50 = 0.006, shown as 6.00‰, where 50 is the
                              ' distance from (10,20) to (40,60).
                              Kontrola(Of RadioButton)(f, "RadioButton2").Checked = True
                              CadHost.Type(c1.Handle.ToString())
                              Click(f, "Button1")
                              oznaka = Vrste("OZNAKA PADA").Select(Function(e) e.GetType().Name & " " & e.Layer & " " & TryCast(e, DBText)?.TextString).ToArray()
                              CadHost.Type("ALL")
                              Click(f, "Button2")
                              Click(f, "Button3")
                          End Sub)
                   Command("ESSISPAD")
               End Sub)
        ' An empty trailing part means the Polyline is not a DBText; the text carries the slope.
        Assert.Equal({"Polyline TELVILIO_KANAL_1_T_CIJEVI ", "DBText TELVILIO_KANAL_1_T_CIJEVI I=6.00‰"}, oznaka)
        Assert.Empty(Vrste("OZNAKA PADA"))
    End Sub

    <Fact>
    Public Sub ManholeTableWritesItsRowsToCsv()
        ' The file dialog's answer is queued before Button2 is clicked.
        Dim csv = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".csv")
        Ui.Run(Sub()
                   Uvoz()
                   OnForm(Sub(f)
                              AnswerFiles(csv)
                              Click(f, "Button2")
                          End Sub)
                   Command("Form_h2")
               End Sub)
        ' Skip(1) drops the header line. The depth column uses rim minus bottom, as in the palette
        ' grid.
        Assert.Equal({"1,RO1,2.5,Okno,100,Beton,60,Ljevano zeljezo,D400", "2,RO2,2.3,Okno,100,Beton,60,Ljevano zeljezo,D400"},
                     File.ReadAllLines(csv).Skip(1).ToArray())
    End Sub

    <Fact>
    Public Sub ManholeTableSavesMaterialAndSizeIntoTheManhole()
        Dim prije As Point3d
        Ui.Run(Sub()
                   Uvoz()
                   ' RO2 is rectangular; it gets the same size as the round RO1 below.
                   Dim ro2 = Vrste("REVIZIJSKO OKNO").Single(Function(o) Esscad(o)(5) = "RO2")
                   ' Index 0 of the XData is the application name, so index 17 is the shape field;
                   ' 1000 is the code for an ASCII string.
                   ro2.XData = New ResultBuffer(ro2.GetXDataForApplication("ESScad").AsArray().Select(Function(v, i) If(i = 17, New TypedValue(1000, "PRAVOKUTNO"), v)).ToArray())
                   prije = Ishodiste()
                   OnForm(Sub(f)
                              ' Three values are entered and confirmed in turn. Only one message
                              ' is raised, and PVC and 80x60 are both found stored below, so the
                              ' refused entry is 100.5.
                              Kontrola(Of TextBox)(f, "TextBox4").Text = "PVC"
                              Click(f, "Button3")
                              Kontrola(Of RadioButton)(f, "RadioButton2").Checked = True
                              Kontrola(Of TextBox)(f, "TextBox4").Text = "100.5"
                              Click(f, "Button3")
                              Kontrola(Of TextBox)(f, "TextBox4").Text = "80x60"
                              Click(f, "Button3")
                              Click(f, "Button4")
                              Click(f, "Button1")
                          End Sub)
                   Command("Form_h2")
               End Sub)
        Dim ro1 = CType(Vrste("REVIZIJSKO OKNO").Single(Function(o) Esscad(o)(5) = "RO1"), BlockReference)
        Dim p = Esscad(ro1)
        ' Field 4 is the material, and the size "80x60" is split into fields 11 and 12.
        Assert.Equal({"PVC", "80", "60"}, {p(4), p(11), p(12)})
        Assert.Equal("TELVILIOOro_80x60mOKRUGLO", ro1.Name)
        ' RO2 receives the same size but keeps its rectangular block.
        Assert.Equal({"Circle", "Line"}, {Oblik(ro1), Oblik(Vrste("REVIZIJSKO OKNO").Single(Function(o) Esscad(o)(5) = "RO2"))})
        Assert.Equal(New Point3d(10, 20, 0), ro1.Position)
        ' The data stored under the manhole's own id is kept after the rewrite.
        Assert.NotNull(ro1.GetXDataForApplication(p(1)))
        Assert.Equal({"Neispravno upisan podatak!"}, Messages)
        Assert.Equal(Point3d.Origin, prije)
        ' The dialog leaves the model space origin where it was before.
        Assert.Equal(prije, Ishodiste())
    End Sub
End Class
