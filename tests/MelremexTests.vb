Imports System.Reflection
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports RALNOLOR

' 011_RALNOLOR: the licence block against the licence stand-ins, and the fittings palette Form1
' with its size dialogs drawing the fittings.
Public Class MelremexTests
    ''' <summary>
    ''' Shared by every test in the class: zero until the first NewMelremex starts the licence
    ''' server, after which each later call reuses the same port and proxy setting.
    ''' </summary>
    Private Shared licencePort As Integer

    ' A new drawing with MELREMEX loaded, the licence stand-in reached through http_proxy and the
    ' licence block due again.
    Private Shared Sub NewMelremex(Optional ByVal material As String = Nothing)
        If licencePort = 0 Then
            ' LicenceServer.Start is given 0 and returns the port it listens on; that number goes
            ' straight into the proxy address below.
            licencePort = LicenceServer.Start(0)
            Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & licencePort)
            ' The default proxy is rebuilt only after http_proxy is set, so it is built while the
            ' variable already names the local port.
            Net.WebRequest.DefaultWebProxy = Net.WebRequest.GetSystemWebProxy()
        End If
        ' Each call starts a fresh drawing, so entities of an earlier test are gone, while the
        ' plug-in's shared fields below survive and must be reset here.
        GstarCad.NewDrawing(GetType(MelremexCommands))
        ' Resetting these shared fields gives each test the same plug-in state. The material comes
        ' from the caller, so a test can preset it ("SML" or "PP") before the palette or Form9
        ' reads it.
        brojac_puta = 0
        VIPkorisnik = ""
        Mat_kan = material
        Tip_kan = Nothing
        Pro_kan = Nothing
    End Sub

    ' Opens the palette, picks the fitting button, the insertion point and the direction box.
    Private Shared Sub Pick(ByVal fitting As String, ByVal point As String, ByVal direction As String)
        ' ISSobjektO shows the palette held in frm, and the steps below act on that instance in
        ' the order the palette is used: fitting, insertion point, direction.
        GstarCad.Command("ISSobjektO")
        Click(frm, fitting)
        CType(frm.Controls.Find(point, True).Single(), RadioButton).Checked = True
        ' PictureBox has no PerformClick, so the protected Control.OnClick is found by reflection
        ' and invoked with EventArgs.Empty; this raises Click as a user's click would and opens
        ' the size dialog.
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm.Controls.Find(direction, True).Single(), {EventArgs.Empty})
    End Sub

    ' Clicks a size in the size dialog that the direction opened, the insertion point typed.
    Private Shared Sub Size(Of T As Form)(ByVal button As String, ByVal at As String)
        ' Last() takes the most recently opened dialog of type T, in case an earlier one is still
        ' listed in OpenForms.
        Dim dialog = Application.OpenForms.OfType(Of T)().Last()
        ' The point is typed before the click because the size button's handler asks for the
        ' insertion point and reads the queued answer.
        Gssoft.Gscad.ApplicationServices.CadHost.Type(at)
        Click(dialog, button)
        ' Runs what the click left pending in CadHost, so the fitting is in the drawing before the
        ' caller reads it with Fitting.
        Gssoft.Gscad.ApplicationServices.CadHost.RunPending()
    End Sub

    Private Shared Function Fitting() As BlockReference
        ' Single() fails the test unless the drawing holds exactly one entity, and the cast fails
        ' unless that entity is a block reference.
        Return CType(GstarCad.Entities().Single(), BlockReference)
    End Function

    Private Shared Function Data(ByVal ent As Entity) As String()
        ' Skip(1) drops the application name, so index 6 is the size, 10 the type, 11 the block
        ' prefix, 12 the group and 13 the drain, matching the order Objekt writes.
        Return ent.GetXDataForApplication("MELREMEXObjekt").AsArray().Skip(1).Select(Function(v) CStr(v.Value)).ToArray()
    End Function

    ' A MELREMEX object in the drawing: a point with a fitting's strings, or a line with a pipe's.
    Private Shared Function Objekt(ByVal ent As Entity, ByVal type As String, ByVal size As String, Optional ByVal drain As String = "MelremexObjekt", Optional ByVal group As String = "0") As Entity
        ' Fifteen strings in the plug-in's order; the fixed ones reappear in the counter rows,
        ' such as "PP", "Netlacna" and "Vargon".
        Dim strings = {"0", "0", "0", "0", "0", "0", size, "Netlacna", "PP", "Vargon", type, "MELREMEXO_", group, drain, "MelremexObjekt"}
        ' Group code 1001 names the registered application and 1000 marks each ASCII string, the
        ' usual xdata layout; the xdata is set before the entity is added.
        ent.XData = New ResultBuffer({New TypedValue(1001, "MELREMEXObjekt")}.Concat(strings.Select(Function(v) New TypedValue(1000, v))).ToArray())
        Return GstarCad.Add(ent)
    End Function

    Private Shared Function Find(Of T As Control)(ByVal form As Control, ByVal name As String) As T
        ' Searches nested controls too; Single() fails if the name is missing or appears twice.
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function Texts() As String()
        Return GstarCad.Entities().OfType(Of DBText)().Select(Function(t) t.TextString).ToArray()
    End Function

    Private Shared Function Rows(ByVal table As Form10_b) As String()
        ' The grid's placeholder new row is left out; each other row becomes its cells joined by
        ' "|", e.g. "L45|DN 50|PP|Netlacna|Vargon|1".
        Return Find(Of DataGridView)(table, "DataGridView1").Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))).ToArray()
    End Function

    <Fact>
    Public Sub FreeUserIsRefusedTheSchema()
        Ui.Run(Sub()
                   NewMelremex()
                   GstarCad.Command("ISSshemaO")
                   ' The schema command runs the licence check first; against the licence server
                   ' the user comes back as "NE", and the refusal is the only message shown.
                   Assert.Equal("NE", VIPkorisnik)
                   Assert.Equal("Naredba dostupna samo korisnicima MELREMEX Professional i MELREMEX Online Premium verzija!", Ui.Messages.Single())
                   Dim db = Gssoft.Gscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database
                   ' Refused before drawing anything: the schema layer is never created.
                   Assert.False(CType(db.LayerTableId.GetObject(OpenMode.ForRead), LayerTable).Has("MELREMEX_SHEMA"))
               End Sub)
    End Sub

    <Fact>
    Public Sub ElbowIsDrawnAtTheSizeItsButtonShows()
        Ui.Run(Sub()
                   ' Material "SML" ends up in the fitting's strings at index 8, where Objekt
                   ' writes "PP".
                   NewMelremex("SML")
                   Pick("Button1", "RadioButton1", "PictureBox3")
                   ' After the elbow pick with material SML, the palette's Button4 is disabled.
                   Assert.False(frm.Controls.Find("Button4", True).Single().Enabled)
                   ' Button3 of Form2 gives the size this test expects: the block name ends in _80
                   ' and index 6 holds "DN 80".
                   Size(Of Form2)("Button3", "10,10")
                   Dim ref = Fitting()
                   ' The block name is the prefix stored at index 11 followed by the nominal size:
                   ' "MELREMEXOe45_" and "80".
                   Assert.Equal("MELREMEXOe45_80", ref.Name)
                   Assert.Equal(New Point3d(10, 10, 0), ref.Position)
                   ' Direction PictureBox3 gives a rotation of π/2, compared to six decimals.
                   Assert.Equal(Math.PI / 2, ref.Rotation, 6)
                   ' Unlike Objekt's strings, indices 7 and 9 stay empty and index 8 holds the
                   ' material "SML".
                   Assert.Equal({"0", "0", "0", "0", "0", "0", "DN 80", "", "SML", "", "L45", "MELREMEXOe45_", "0", "MelremexObjekt", "MelremexObjekt"}, Data(ref))
                   ' Reads the block definition behind the reference, so the drawn symbol itself,
                   ' its line and its size text, is checked and not only the insert.
                   Dim symbol = CType(ref.BlockTableRecord.GetObject(OpenMode.ForRead), BlockTableRecord).Cast(Of ObjectId)().Select(Function(i) i.GetObject(OpenMode.ForRead)).ToList()
                   Assert.Equal(New Point3d(11.3448, 0, 0), symbol.OfType(Of Line)().First().EndPoint)
                   Assert.Equal("DN 80", symbol.OfType(Of DBText)().Single().TextString)
                   ' Drawing the fitting leaves the palette hidden.
                   Assert.False(frm.Visible)
               End Sub)
    End Sub

    ' A line drawn right to left (180°, whole 45° steps) adds no angle. Its button is premium: the
    ' routine is called directly, behind the licence check.
    <Fact>
    Public Sub LineAlongAWholeStepAddsNoAngle()
        Ui.Run(Sub()
                   NewMelremex()
                   ' Drawn from (10,0) to the origin, the line points along 180°, a whole multiple
                   ' of 45°.
                   Dim line = GstarCad.Add(New Line(New Point3d(10, 0, 0), Point3d.Origin))
                   GstarCad.Command("ISSobjektO")
                   ' The line's handle is typed first as the answer to stari_select's selection
                   ' prompt.
                   Gssoft.Gscad.ApplicationServices.CadHost.Type(line.Handle.ToString())
                   ' Called on the palette directly instead of through its button, which sits
                   ' behind the licence check.
                   frm.stari_select()
                   Pick("Button1", "RadioButton1", "PictureBox3")
                   Size(Of Form2)("Button3", "10,10")
                   ' The rotation equals the π/2 of the elbow test drawn with no line, so a 180°
                   ' line adds nothing.
                   Assert.Equal(Math.PI / 2, GstarCad.Entities().OfType(Of BlockReference)().Single().Rotation, 6)
               End Sub)
    End Sub

    <Fact>
    Public Sub SiphonIsDrawnAtOnceWithItsOutletOnThePoint()
        Ui.Run(Sub()
                   NewMelremex()
                   ' Typed before the pick because the siphon opens no size dialog: its point
                   ' prompt follows the direction click at once.
                   Gssoft.Gscad.ApplicationServices.CadHost.Type("0,0")
                   Pick("Button11", "RadioButton2", "PictureBox1")
                   ' With no Size call here, this is what runs the queued drawing.
                   Gssoft.Gscad.ApplicationServices.CadHost.RunPending()
                   Dim ref = Fitting()
                   Assert.Equal("MELREMEXOsif_50", ref.Name)
                   ' The insert lies 7.8125 left of the typed origin, so the block's base point is
                   ' not where its outlet sits; the rotation stays 0.
                   Assert.Equal(New Point3d(-7.8125, 0, 0), ref.Position)
                   Assert.Equal(0, ref.Rotation)
                   ' Only size, type and prefix are compared; "SS" is the siphon's type string.
                   Assert.Equal({"DN 50", "SS", "MELREMEXOsif_"}, {Data(ref)(6), Data(ref)(10), Data(ref)(11)})
               End Sub)
    End Sub

    <Fact>
    Public Sub ReductionComesFromForm4()
        Ui.Run(Sub()
                   NewMelremex()
                   Pick("Button16", "RadioButton3", "PictureBox5")
                   ' Form4 holds the reduction sizes; its Button4 gives 110 to 75, and 20,0 is
                   ' typed for the point.
                   Size(Of Form4)("Button4", "20,0")
                   Dim ref = Fitting()
                   Assert.Equal("MELREMEXOred_110x75", ref.Name)
                   ' With the insert turned by π, the offset 4 * 110 / 32 = 13.75 is taken off the
                   ' typed X: 20 - 13.75 = 6.25, checked below after rounding to six decimals.
                   Assert.Equal(Math.PI, ref.Rotation, 6)
                   ' The wide end G, 4 * 110/32 behind R, lies on the point.
                   Assert.Equal({6.25, 0}, {Math.Round(ref.Position.X, 6), Math.Round(ref.Position.Y, 6)})
                   ' Index 6 shows both sizes, "DN 110/75", and index 10 the type "Red".
                   Assert.Equal({"DN 110/75", "Red"}, {Data(ref)(6), Data(ref)(10)})
               End Sub)
    End Sub

    <Fact>
    Public Sub ClosedPaletteOpensAgain()
        Ui.Run(Sub()
                   NewMelremex()
                   GstarCad.Command("ISSobjektO")
                   ' Close leaves the palette undisposed, so frm stays the same instance and the
                   ' next ISSobjektO shows it again.
                   frm.Close()
                   Assert.False(frm.IsDisposed)
                   GstarCad.Command("ISSobjektO")
                   Assert.True(frm.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub RolloverIsTurnedOnOnceAndInEachDrawingThatBecomesCurrent()
        Ui.Run(Sub()
                   ' ROLLOVER_MELREMEX is written under the current user's key before the plug-in
                   ' runs, so the commands find the setting "1".
                   Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ROLLOVER_MELREMEX", "1")
                   NewMelremex()
                   GstarCad.Command("ISSPROLL")
                   ' Run twice on purpose: the handler count below must still be one.
                   GstarCad.Command("ISSPROLL")
                   ' DocumentBecameCurrent's delegate is read by reflection from its private
                   ' backing field on the DocumentCollection.
                   Dim handlers = CType(GetType(Gssoft.Gscad.ApplicationServices.DocumentCollection).GetField("DocumentBecameCurrentEvent", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Gssoft.Gscad.ApplicationServices.Application.DocumentManager), [Delegate])
                   ' Only handlers whose method lives in the plug-in's assembly are counted, so
                   ' handlers added by other code don't change the result.
                   Assert.Single(handlers.GetInvocationList().Where(Function(d) d.Method.Module.Assembly Is GetType(MelremexCommands).Assembly))
                   ' A second drawing becomes current; the rollover check below runs in it.
                   Gssoft.Gscad.ApplicationServices.CadHost.NewDrawing()
                   Objekt(New DBPoint(New Point3d(10, 10, 0)), "L45", "DN 110")
                   ' The LINE starts at 11,10, one unit from the point object at 10,10, and the
                   ' command output must then name that object's type and size.
                   GstarCad.Command("LINE", "11,10", "20,20")
                   Assert.Contains("MELREMEX: L45 DN 110", Gssoft.Gscad.ApplicationServices.CadHost.Output.ToString())
                   GASI_ROLLOVER()
               End Sub)
    End Sub

    <Fact>
    Public Sub PipeIsDrawnPieceByPieceWithItsStrings()
        Ui.Run(Sub()
                   NewMelremex()
                   ' ISScijevO shows the pipe palette held in frm_c.
                   GstarCad.Command("ISScijevO")
                   Assert.True(frm_c.Visible)
                   ' For the user set up by NewMelremex, RadioButton2 is disabled and Label1
                   ' hidden.
                   Assert.False(Find(Of RadioButton)(frm_c, "RadioButton2").Enabled)
                   Assert.False(Find(Of Label)(frm_c, "Label1").Visible)
                   Find(Of ComboBox)(frm_c, "ComboBox1").SelectedItem = "DN 75"
                   ' Three points, then an empty answer that ends the point prompts; typed before
                   ' Button1 because its handler asks for them.
                   Gssoft.Gscad.ApplicationServices.CadHost.Type("0,0", "3,4", "3,10", "")
                   Click(frm_c, "Button1")
                   Gssoft.Gscad.ApplicationServices.CadHost.RunPending()
                   Dim pipes = GstarCad.Entities().Cast(Of Line)().ToList()
                   ' Each piece between consecutive points is its own line: (0,0) to (3,4) is 5
                   ' long, (3,4) to (3,10) is 6.
                   Assert.Equal({5.0, 6.0}, pipes.Select(Function(l) l.Length))
                   ' Every piece carries the chosen size "DN 75" at index 6 and the type "Cijev"
                   ' at index 10.
                   Assert.Equal({"DN 75", "Cijev"}, {Data(pipes(1))(6), Data(pipes(1))(10)})
                   Assert.False(frm_c.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub FreeVersionStopsAtFiftyObjects()
        Ui.Run(Sub()
                   NewMelremex()
                   ' Hidden first, so Visible after the command shows that ISScijevO opened it
                   ' again.
                   frm_c.Hide()
                   ' Fifty objects still fall within the limit: the palette opens.
                   For i = 1 To 50
                       Objekt(New DBPoint(New Point3d(i, 0, 0)), "L45", "DN 110")
                   Next
                   GstarCad.Command("ISScijevO")
                   Assert.True(frm_c.Visible)
                   frm_c.Hide()
                   ' The 51st object passes the limit; the command leaves the palette hidden and
                   ' shows one message.
                   Objekt(New DBPoint(New Point3d(51, 0, 0)), "L45", "DN 110")
                   GstarCad.Command("ISScijevO")
                   Assert.False(frm_c.Visible)
                   Assert.StartsWith("U besplatnoj verziji moguće je koristiti samo 50 objekata", Ui.Messages.Single())
               End Sub)
    End Sub

    <Fact>
    Public Sub LineIsDrawnOnTheMelremexLayer()
        Ui.Run(Sub()
                   NewMelremex()
                   ' Two points and an empty answer end the line command.
                   GstarCad.Command("ISSlinijaO", "0,0", "10,0", "")
                   Dim line = CType(GstarCad.Entities().Single(), Line)
                   ' CStr of the length 10.0 gives "10".
                   Assert.Equal({"MELREMEX", "10"}, {line.Layer, CStr(line.Length)})
                   ' A plain line: it gets no xdata under the object application.
                   Assert.Null(line.GetXDataForApplication("MELREMEXObjekt"))
               End Sub)
    End Sub

    <Fact>
    Public Sub DrainIsWrittenIntoThePickedObject()
        Ui.Run(Sub()
                   NewMelremex()
                   ' A point object of type "S", size DN 50, whose drain string at index 13 starts
                   ' as "MelremexObjekt".
                   Dim sink = Objekt(New DBPoint(Point3d.Origin), "S", "DN 50")
                   ' The handle answers the pick prompt; the command opens Form6_g1 for that
                   ' object.
                   GstarCad.Command("ISSodvodO", sink.Handle.ToString())
                   Dim form = Application.OpenForms.OfType(Of Form6_g1)().Single()
                   ' RadioButton15 is checked when the form opens for this object.
                   Assert.True(Find(Of RadioButton)(form, "RadioButton15").Checked)
                   Find(Of RadioButton)(form, "RadioButton7").Checked = True
                   ' Button2 writes the chosen drain "Umivaonik" into index 13 and leaves the
                   ' other fourteen strings as they were.
                   Click(form, "Button2")
                   Assert.Equal({"0", "0", "0", "0", "0", "0", "DN 50", "Netlacna", "PP", "Vargon", "S", "MELREMEXO_", "0", "Umivaonik", "MelremexObjekt"}, Data(sink))
               End Sub)
    End Sub

    <Fact>
    Public Sub SelectedObjectsMakeTheNextVerticalGroup()
        Ui.Run(Sub()
                   NewMelremex()
                   ' An object already in group V1 makes V2 the next group.
                   Objekt(New DBPoint(Point3d.Origin), "S", "DN 50", group:="V1")
                   Dim wc = Objekt(New DBPoint(Point3d.Origin), "S", "DN 110")
                   Dim pipe = Objekt(New Line(Point3d.Origin, New Point3d(0, 3, 0)), "Cijev", "DN 110")
                   ' Both handles go in one answer, separated by a space, as the selection.
                   GstarCad.Command("ISSvgrupaO", wc.Handle.ToString() & " " & pipe.Handle.ToString())
                   ' Index 12 holds the group: the picked point and the picked line both get V2.
                   Assert.Equal({"V2", "V2"}, {Data(wc)(12), Data(pipe)(12)})
               End Sub)
    End Sub

    <Fact>
    Public Sub PipeTextIsWrittenAlongThePipe()
        Ui.Run(Sub()
                   NewMelremex()
                   ' A line from (0,5) to the origin: 5 long and pointing down.
                   Dim pipe = Objekt(New Line(New Point3d(0, 5, 0), Point3d.Origin), "Cijev", "DN 110")
                   GstarCad.Command("ISSpropertiesO", pipe.Handle.ToString())
                   Assert.True(frm_P.Visible)
                   ' Or is true if either control is enabled, so both the material combo and
                   ' Button4 must be disabled.
                   Assert.False(Find(Of ComboBox)(frm_P, "ComboBox1").Enabled Or Find(Of Button)(frm_P, "Button4").Enabled)
                   Assert.Equal("PP", Find(Of ComboBox)(frm_P, "ComboBox1").Text)
                   ' The text's insertion point, typed before Button1 asks for it.
                   Gssoft.Gscad.ApplicationServices.CadHost.Type("1,1")
                   Click(frm_P, "Button1")
                   Dim text = GstarCad.Entities().OfType(Of DBText)().Single()
                   ' Material, size and length with two decimals and a decimal comma: a length of
                   ' 5 gives "5,00".
                   Assert.Equal("PP DN 110 L=5,00 m", text.TextString)
                   ' The text lies at π/2 although the line runs from top to bottom.
                   Assert.Equal(Math.PI / 2, text.Rotation, 6)
               End Sub)
    End Sub

    <Fact>
    Public Sub CounterCountsFittingsAndMeasuresPipes()
        Ui.Run(Sub()
                   NewMelremex()
                   Objekt(New DBPoint(Point3d.Origin), "L45", "DN 110")
                   ' Same type and size but another drain: the fitting counter still books it in
                   ' the L45 DN 110 row.
                   Objekt(New DBPoint(Point3d.Origin), "L45", "DN 110", "WC skoljka")
                   Objekt(New DBPoint(Point3d.Origin), "L45", "DN 50")
                   ' Pipes 2.5 and 1.25 long: the pipe row sums them to 3.75.
                   Objekt(New Line(Point3d.Origin, New Point3d(2.5, 0, 0)), "Cijev", "DN 110")
                   Objekt(New Line(Point3d.Origin, New Point3d(0, 1.25, 0)), "Cijev", "DN 110")
                   ' "ALL" answers the selection prompt; the counter opens Form10_b.
                   GstarCad.Command("MELREMEXBrojacO", "ALL")
                   Dim table = Application.OpenForms.OfType(Of Form10_b)().Last()
                   ' Pipes are measured by summed length and fittings counted per type and size: 2
                   ' for L45 DN 110, 1 for DN 50, each with Objekt's fixed strings.
                   Assert.Equal({"Cijev|DN 110|PP|Netlacna|Vargon|3,75", "L45|DN 110|PP|Netlacna|Vargon|2", "L45|DN 50|PP|Netlacna|Vargon|1"}, Rows(table))
                   ' The table's insertion point, typed before Button2 writes the table as texts.
                   Gssoft.Gscad.ApplicationServices.CadHost.Type("0,100")
                   Click(table, "Button2")
                   ' The written texts include the summed length and the header "NAZIV OBJEKTA".
                   Assert.Contains("3,75", Texts())
                   Assert.Contains("NAZIV OBJEKTA", Texts())
               End Sub)
    End Sub

    <Fact>
    Public Sub SanitaryCounterCountsByDrain()
        Ui.Run(Sub()
                   NewMelremex()
                   Objekt(New DBPoint(Point3d.Origin), "S", "DN 50", "Umivaonik")
                   Objekt(New DBPoint(Point3d.Origin), "S", "DN 50", "Umivaonik")
                   Objekt(New DBPoint(Point3d.Origin), "S", "DN 110", "WC skoljka")
                   ' An L45 fitting, not type "S": the sanitary counter leaves it out.
                   Objekt(New DBPoint(Point3d.Origin), "L45", "DN 110")
                   GstarCad.Command("MELREMEXBrojacsanO", "ALL")
                   ' Rows are keyed by drain and size: the two "Umivaonik" DN 50 objects give 2,
                   ' the "WC skoljka" DN 110 gives 1.
                   Assert.Equal({"Umivaonik|DN 50|PP|Netlacna|Vargon|2", "WC skoljka|DN 110|PP|Netlacna|Vargon|1"}, Rows(Application.OpenForms.OfType(Of Form10_b)().Last()))
               End Sub)
    End Sub

    <Fact>
    Public Sub UnmarkEmptiesTheSelection()
        Ui.Run(Sub()
                   NewMelremex()
                   Dim ed = Gssoft.Gscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
                   ' The point object is put in the implied selection before the command runs.
                   ed.SetImpliedSelection({Objekt(New DBPoint(Point3d.Origin), "L45", "DN 110").ObjectId})
                   GstarCad.Command("ISSodabirO")
                   ' After ISSodabirO the implied selection is gone, so SelectImplied no longer
                   ' returns OK.
                   Assert.NotEqual(Gssoft.Gscad.EditorInput.PromptStatus.OK, ed.SelectImplied().Status)
               End Sub)
    End Sub

    ' ISSshemaO is premium: its routines are called directly, behind the licence check.
    <Fact>
    Public Sub SchemaTemplateDrawsAStackPerVerticalGroup()
        Ui.Run(Sub()
                   NewMelremex()
                   ' Group V2 is added before V1, so the order of the texts below comes from the
                   ' groups, not the drawing order.
                   Objekt(New DBPoint(Point3d.Origin), "S", "DN 50", "Umivaonik", "V2")
                   Objekt(New DBPoint(Point3d.Origin), "L45", "DN 110", group:="V1")
                   ' The placement point, typed before ISshema asks for it.
                   Gssoft.Gscad.ApplicationServices.CadHost.Type("0,0")
                   ISshema()
                   ' Groups come out in order, V1 before V2, each followed by its object's label:
                   ' type and size for the default drain ("L45 DN 110"), drain and size otherwise
                   ' ("Umivaonik DN 50").
                   Assert.Equal({"V1", "L45 DN 110", "V2", "Umivaonik DN 50"}, Texts())
                   Assert.Equal(New Point3d(40, -20, 0), GstarCad.Entities().OfType(Of Line)().ElementAt(2).EndPoint)
               End Sub)
    End Sub

    <Fact>
    Public Sub SchemaWithoutGroupsIsDrawnOfASelection()
        Ui.Run(Sub()
                   NewMelremex()
                   ' Group "0", the default, so the drawing holds no vertical group.
                   Dim wc = Objekt(New DBPoint(Point3d.Origin), "S", "DN 110", "WC skoljka")
                   ' Without groups ISshema throws InvalidOperationException; ISshema1 draws from
                   ' a selection.
                   Assert.Throws(Of InvalidOperationException)(Sub() ISshema())
                   ' The handle answers ISshema1's selection prompt and 0,0 places the schema.
                   Gssoft.Gscad.ApplicationServices.CadHost.Type(wc.Handle.ToString(), "0,0")
                   ISshema1()
                   ' The selected objects are drawn as group V1.
                   Assert.Equal({"V1", "WC skoljka DN 110"}, Texts())
               End Sub)
    End Sub

    ' MELREMEXMaterijalO is premium: the free user gets its refusal, Form9 is opened directly.
    <Fact>
    Public Sub MaterialFormSetsTheDefaults()
        Ui.Run(Sub()
                   NewMelremex("PP")
                   ' With NewMelremex's user the command stops at the refusal and no Form9 is
                   ' opened.
                   GstarCad.Command("MELREMEXMaterijalO")
                   Assert.Equal("Naredba dostupna samo korisnicima MELREMEX Professional i MELREMEX Online Premium verzija!", Ui.Messages.Single())
                   Assert.Empty(Application.OpenForms.OfType(Of Form9)())
                   Dim form As New Form9()
                   form.Show()
                   ' ComboBox1 starts from the preset material "PP".
                   Assert.Equal("PP", Find(Of ComboBox)(form, "ComboBox1").Text)
                   Find(Of ComboBox)(form, "ComboBox1").Text = "SML"
                   Find(Of ComboBox)(form, "ComboBox3").Text = "Vargon"
                   ' Button1 copies ComboBox1 and ComboBox3 into Mat_kan and Pro_kan and closes
                   ' the form; closing a form shown modeless disposes it.
                   Click(form, "Button1")
                   Assert.Equal({"SML", "Vargon"}, {Mat_kan, Pro_kan})
                   Assert.True(form.IsDisposed)
               End Sub)
    End Sub

    <Fact>
    Public Sub RegistrationShowsTheOnlineVersionAndSavesTheSettings()
        Ui.Run(Sub()
                   NewMelremex()
                   ' ISSregO runs the licence check, leaving VIPkorisnik "NE", and opens
                   ' Form_mail.
                   GstarCad.Command("ISSregO")
                   Dim form = Application.OpenForms.OfType(Of Form_mail)().Single()
                   Assert.Equal("Trenutno koristite Online verziju!", Find(Of Label)(form, "Label3").Text)
                   Assert.Equal("NE", VIPkorisnik)
                   ' Unchecked, CheckBox1 is saved as "0" under POMserver_MELREMEX, and TextBox3's
                   ' text under POMemail_MELREMEX, both when Button1 is clicked.
                   Find(Of CheckBox)(form, "CheckBox1").Checked = False
                   Find(Of TextBox)(form, "TextBox3").Text = "projektant@primjer.example"
                   Click(form, "Button1")
                   Assert.Equal({"0", "projektant@primjer.example"}, {Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing), Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMemail_MELREMEX", Nothing)})
                   Assert.True(form.IsDisposed)
               End Sub)
    End Sub
End Class
