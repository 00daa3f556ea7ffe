Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports SolvoZa

' 013_SolvoZa: the floors (palette, edit, up, down, delete), the counter, and the pipes: drawing,
' labels, sizes, fixtures, flow, 3D, copy and move.
Public Class SolvoZaTests
    ' A drawing whose floor circle holds three floors: names, heights and the boundary and base
    ' points, each a ";"-list.
    Private Shared Function Floors() As Circle
        GstarCad.NewDrawing(GetType(SolvoZaCommands))
        ' Eight lists, one value per floor in the order P, 1K, 2K: names, heights, boundary
        ' corners as x1, y1, x2, y2, then the base point's X and Y. Floor P spans 0,0 to 50,40
        ' with base 1,4.
        Dim info = {"P;1K;2K", "0;3;6", "0;100;200", "0;0;0", "50;150;250", "40;40;40", "1;2;3", "4;5;6"}
        Dim c = New Circle(New Point3d(0, 0, 0), Vector3d.ZAxis, 1)
        ' The eight lists are followed by seven "0" strings; every value is an ASCII string under
        ' SolvoZa_INFO.
        c.XData = New ResultBuffer({New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_INFO")}.Concat(info.Concat(Enumerable.Repeat("0", 7)).Select(Function(s) New TypedValue(DxfCode.ExtendedDataAsciiString, s))).ToArray())
        GstarCad.Add(c)
        ' Control1_Nivo is run after the circle is in the drawing, and the palette mypalleteWD it
        ' shows lists the circle's three floors.
        GstarCad.Command("Control1_Nivo")
        Return c
    End Function

    Private Shared Function Info(ByVal c As Circle) As String()
        ' Skip(1) drops the application name and Take(8) drops the seven trailing zeros.
        Return c.GetXDataForApplication("SolvoZa_INFO").AsArray().Skip(1).Take(8).Select(Function(v) v.Value.ToString()).ToArray()
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal owner As Control, ByVal name As String) As T
        Return CType(owner.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function Box(ByVal owner As Control, ByVal name As String) As TextBox
        Return Ctl(Of TextBox)(owner, name)
    End Function

    Private Shared Function List() As ListView
        Return Ctl(Of ListView)(mypalleteWD, "ListView1")
    End Function

    Private Shared Function Rows() As String
        ' Each palette row as index=name/height, e.g. "1=1K/3".
        Return String.Join(" ", List().Items.Cast(Of ListViewItem).Select(Function(r) r.SubItems(0).Text & "=" & r.SubItems(1).Text & "/" & r.SubItems(2).Text))
    End Function

    <Fact>
    Public Sub PaletteShowsTheFloorsAndEditWritesOneBack()
        Ui.Run(Sub()
                   Dim c = Floors()
                   Assert.Equal("0=P/0 1=1K/3 2=2K/6", Rows())
                   ' The selected palette row is the floor that WDCADCOM2 opens for editing.
                   List().Items(1).Selected = True
                   GstarCad.Command("WDCADCOM2")
                   ' Floor 1's entries from lists 0 and 2 to 7: name 1K, boundary 100,0 to 150,40,
                   ' base 2,5; its height 3 goes to NumericUpDown1.
                   Assert.Equal({"1K", "100", "0", "150", "40", "2", "5"}, {Box(frm_nivo, "TextBox1").Text, Box(frm_nivo, "TextBox2").Text, Box(frm_nivo, "TextBox3").Text, Box(frm_nivo, "TextBox5").Text, Box(frm_nivo, "TextBox6").Text, Box(frm_nivo, "TextBox8").Text, Box(frm_nivo, "TextBox9").Text})
                   Assert.Equal(3D, Ctl(Of NumericUpDown)(frm_nivo, "NumericUpDown1").Value)
                   Box(frm_nivo, "TextBox1").Text = "Kat 1"
                   Ctl(Of NumericUpDown)(frm_nivo, "NumericUpDown1").Value = 3.5D
                   Box(frm_nivo, "TextBox9").Text = "7"
                   Click(frm_nivo, "Button1")
                   ' Only floor 1's entries change: name, height written as "3.5", and base Y 7 in
                   ' the last list.
                   Assert.Equal({"P;Kat 1;2K", "0;3.5;6", "0;100;200", "0;0;0", "50;150;250", "40;40;40", "1;2;3", "4;7;6"}, Info(c))
                   Assert.Equal("0=P/0 1=Kat 1/3.5 2=2K/6", Rows())
               End Sub)
    End Sub

    <Fact>
    Public Sub FloorsMoveUpAndDownAndAreDeleted()
        Ui.Run(Sub()
                   Dim c = Floors()
                   List().Items(1).Selected = True
                   ' WDCADCOM3 moves 1K up one place, and each of the eight lists is reordered the
                   ' same way.
                   GstarCad.Command("WDCADCOM3")
                   Assert.Equal({"1K;P;2K", "3;0;6", "100;0;200", "0;0;0", "150;50;250", "40;40;40", "2;1;3", "5;4;6"}, Info(c))
                   Assert.Equal("0=1K/3 1=P/0 2=2K/6", Rows())
                   ' The selection follows 1K to index 0, so two moves down take it to the end:
                   ' first P;1K;2K, then P;2K;1K.
                   GstarCad.Command("WDCADCOM4")
                   GstarCad.Command("WDCADCOM4")
                   Assert.Equal({"P;2K;1K", "0;6;3", "0;200;100", "0;0;0", "50;250;150", "40;40;40", "1;3;2", "4;6;5"}, Info(c))
                   Assert.Equal("0=P/0 1=2K/6 2=1K/3", Rows())
                   List().Items(0).Selected = True
                   ' WDCADCOM5 deletes the selected floor P, removing its entry from every list.
                   GstarCad.Command("WDCADCOM5")
                   Assert.Equal({"2K;1K", "6;3", "200;100", "0;0", "250;150", "40;40", "3;2", "6;5"}, Info(c))
                   Assert.Equal("0=2K/6 1=1K/3", Rows())
               End Sub)
    End Sub

    <Fact>
    Public Sub FloorCommandsNeedASelectedFloor()
        Ui.Run(Sub()
                   Dim c = Floors()
                   ' With no palette row selected the command only shows its message, and the
                   ' lists stay as they were.
                   GstarCad.Command("WDCADCOM5")
                   Assert.Equal("Označite etazu u izborniku prije pritiska na alat!", Ui.Messages.Single())
                   Assert.Equal("P;1K;2K", Info(c)(0))
               End Sub)
    End Sub

    ' A SAN pipe (line with SolvoZa xdata: [1] run, [4] size) or fixture (block with [2] type, [3] count).
    Private Shared Function Pipe(ByVal a As Point3d, ByVal b As Point3d, ByVal size As String) As String
        Dim l = New Line(a, b) With {.Layer = "SolvoZa_SAN_HL_VOD"}
        ' After the application name: run "HL1", "0", "0", the size, then "JEDNA_LINIJA".
        l.XData = New ResultBuffer(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa"), New TypedValue(DxfCode.ExtendedDataAsciiString, "HL1"), New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), New TypedValue(DxfCode.ExtendedDataAsciiString, "0"), New TypedValue(DxfCode.ExtendedDataAsciiString, size), New TypedValue(DxfCode.ExtendedDataAsciiString, "JEDNA_LINIJA"))
        ' The handle comes back as text, ready to be typed as a selection answer.
        Return GstarCad.Add(l).Handle.ToString()
    End Function

    Private Shared Function Fixture(ByVal type As String, ByVal db As Database) As String
        Dim b As BlockTableRecord
        ' An empty block definition named after the fixture type is committed first, so the
        ' reference below can use its id.
        Using tr = db.TransactionManager.StartTransaction()
            Dim bt = CType(tr.GetObject(db.BlockTableId, OpenMode.ForWrite), BlockTable)
            b = New BlockTableRecord() With {.Name = type}
            bt.Add(b)
            tr.AddNewlyCreatedDBObject(b, True)
            tr.Commit()
        End Using
        ' Every fixture goes to 500,500, away from the pipes.
        Dim r = New BlockReference(New Point3d(500, 500, 0), b.ObjectId)
        r.XData = New ResultBuffer(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa"), New TypedValue(DxfCode.ExtendedDataAsciiString, "S1"), New TypedValue(DxfCode.ExtendedDataAsciiString, type), New TypedValue(DxfCode.ExtendedDataAsciiString, "1"))
        Return GstarCad.Add(r).Handle.ToString()
    End Function

    ' Runs the counter on the SAN network with the mode (RadioButton1 plan, 2 3D) and the selection
    ' typed; returns the table's rows.
    Private Shared Function Count(ByVal mode As String, ByVal selection As String) As String
        GstarCad.Command("Form_brojac1")
        ' Last() takes the counter form that the command just opened.
        Dim f = Application.OpenForms.OfType(Of Form_brojac1)().Last()
        ' RadioButton3 is checked before the mode button.
        Ctl(Of RadioButton)(f, "RadioButton3").Checked = True
        Ctl(Of RadioButton)(f, mode).Checked = True
        ' Typed before Button2, whose handler asks for the selection.
        Gssoft.Gscad.ApplicationServices.CadHost.Type(selection)
        Click(f, "Button2")
        f.Close()
        ' The options form is already closed; the table is read from frm_b_pub, each row as first
        ' cell=second cell.
        Return String.Join(" ", Ctl(Of DataGridView)(frm_b_pub, "DataGridView1").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value & "=" & r.Cells(1).Value))
    End Function

    <Fact>
    Public Sub CounterBooksPipesFittingsAndFixturesInBothModes()
        Ui.Run(Sub()
                   Dim db = GstarCad.NewDrawing(GetType(SolvoZaCommands))
                   Pipe(New Point3d(0, 0, 0), New Point3d(100, 0, 0), "32")
                   Pipe(New Point3d(100, 0, 0), New Point3d(100, 200, 0), "32")
                   Pipe(New Point3d(100, 200, 0), New Point3d(100, 200, 300), "25")
                   Fixture("WC", db)
                   Fixture("UMIVAONIK", db)
                   ' Pipe lengths are booked per 100 units: the flat 100 and 200 of the d32 pipes
                   ' give 3, while the d25 pipe's 300 rise gives 0 in plan mode and 3 in 3D.
                   Assert.Equal("CIJEV d32=3 CIJEV d25=0 LUK d32=2 T komad d32=1 T komad d25=1 Redukcija d32/25=1 WC=1 UMIVAONIK=1", Count("RadioButton1", "ALL"))
                   Assert.Equal("CIJEV d32=3 CIJEV d25=3 LUK d32=2 T komad d32=1 T komad d25=1 Redukcija d32/25=1 WC=1 UMIVAONIK=1", Count("RadioButton2", "ALL"))
                   ' A 32 tee with a 25 branch and a 32 cross with 25 and 20 branches, at either end of the first pipe: no 32/32 reducer.
                   For Each x In {0, 100}
                       GstarCad.NewDrawing(GetType(SolvoZaCommands))
                       ' With x=0 the first pipe runs from 0 to 100, with x=100 from 100 to 0;
                       ' both directions must give the same table.
                       Pipe(New Point3d(x, 0, 0), New Point3d(100 - x, 0, 0), "32")
                       ' At the origin the d32 run goes on to -100 with a d25 branch up; at 100,0
                       ' it goes on to 200 with d25 up and d20 down.
                       Pipe(New Point3d(0, 0, 0), New Point3d(-100, 0, 0), "32")
                       Pipe(New Point3d(0, 0, 0), New Point3d(0, 100, 0), "25")
                       Pipe(New Point3d(100, 0, 0), New Point3d(200, 0, 0), "32")
                       Pipe(New Point3d(100, 0, 0), New Point3d(100, 100, 0), "25")
                       Pipe(New Point3d(100, 0, 0), New Point3d(100, -100, 0), "20")
                       For Each mode In {"RadioButton1", "RadioButton2"}
                           ' Both modes agree because every pipe lies flat: d32 totals 300 units,
                           ' d25 200 and d20 100.
                           Assert.Equal("CIJEV d32=3 CIJEV d25=2 CIJEV d20=1 T komad d32=3 T komad d25=2 T komad d20=1 X komad d32=1 Redukcija d32/25=2 Redukcija d32/20=1", Count(mode, "ALL"))
                       Next
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub CounterShowsFixturesWithoutPipes()
        Ui.Run(Sub()
                   Dim db = GstarCad.NewDrawing(GetType(SolvoZaCommands))
                   Dim wc = Fixture("WC", db)
                   ' The selection is the fixture alone, so its row appears with no pipe rows.
                   Assert.Equal("WC=1", Count("RadioButton1", wc))
                   Assert.Equal("WC=1", Count("RadioButton2", wc))
               End Sub)
    End Sub

    <Fact>
    Public Sub CounterDoesNotDependOnSelectionOrder()
        Ui.Run(Sub()
                   GstarCad.NewDrawing(GetType(SolvoZaCommands))
                   Dim a = Pipe(New Point3d(0, 0, 0), New Point3d(100, 0, 0), "32")
                   Dim b = Pipe(New Point3d(100, 0, 0), New Point3d(200, 0, 0), "32")
                   For Each mode In {"RadioButton1", "RadioButton2"}
                       ' The same two handles, typed in either order, must give the same table.
                       Assert.Equal(Count(mode, b & " " & a), Count(mode, a & " " & b))
                   Next
               End Sub)
    End Sub

    ' The values of an entity's xdata for the application, without its name.
    Private Shared Function XD(ByVal e As Entity, ByVal app As String) As String()
        Dim rb = e.GetXDataForApplication(app)
        ' Nothing when the entity has no xdata for app; otherwise Skip(1) drops the application
        ' name.
        Return If(rb Is Nothing, Nothing, rb.AsArray().Skip(1).Select(Function(v) v.Value.ToString()).ToArray())
    End Function

    Private Shared Function EntitiesOf(Of T As Entity)() As List(Of T)
        Return GstarCad.Entities().OfType(Of T)().ToList()
    End Function

    Private Shared Function Ends(ByVal l As Line) As String
        ' Coordinates with at most two decimals, e.g. "57.74".
        Return String.Format("{0:0.##},{1:0.##} {2:0.##},{3:0.##}", l.StartPoint.X, l.StartPoint.Y, l.EndPoint.X, l.EndPoint.Y)
    End Function

    <Fact>
    Public Sub AngleLockSnapsThePipeToTheNearestRay()
        Ui.Run(Sub()
                   GstarCad.NewDrawing(GetType(SolvoZaCommands))
                   GstarCad.Command("Control1_Nivo")
                   ' CheckBox1 turns the angle lock on, with 60 in NumericUpDown1 as its step.
                   Ctl(Of CheckBox)(mypalleteWD, "CheckBox1").Checked = True
                   Ctl(Of NumericUpDown)(mypalleteWD, "NumericUpDown1").Value = 60
                   ' Finally clears the lock even if a command fails, so the shared palette does
                   ' not keep it on for later tests.
                   Try
                       ' Each command takes a start, an end and an empty answer; the end is moved
                       ' onto a ray of the lock.
                       GstarCad.Command("jig_din_crtanje_cijevovoda", "0,0", "0,100", "")
                       GstarCad.Command("jig_din_crtanje_cijevovoda", "0,0", "100,1", "")
                   Finally
                       Ctl(Of CheckBox)(mypalleteWD, "CheckBox1").Checked = False
                   End Try
                   ' The end 0,100 keeps its Y and becomes 57.74,100; the end 100,1 keeps its X
                   ' and becomes 100,-57.74. 57.74 is 100 / tan 60° rounded.
                   Assert.Equal({"0,0 57.74,100", "0,0 100,-57.74"}, EntitiesOf(Of Line)().Select(AddressOf Ends))
               End Sub)
    End Sub

    ' Two two-run pipes: A turns a corner, B ends on A's first HL line.
    Private Shared Function TwoRunPipes() As List(Of Line)
        GstarCad.NewDrawing(GetType(SolvoZaCommands))
        ' Pipe A: 0,0 to 200,0, then up to 200,300 (two runs); the empty answer ends it.
        GstarCad.Command("jig_din_crtanje_cijevovoda_2", "0,0", "200,0", "200,300", "")
        ' Pipe B runs down from 100,150 and ends at 100,0 on A's first HL line.
        GstarCad.Command("jig_din_crtanje_cijevovoda_2", "100,150", "100,0", "")
        Return EntitiesOf(Of Line)()
    End Function

    <Fact>
    Public Sub TwoRunPipeIsDrawnWithItsXdataCornersAndEnd()
        Ui.Run(Sub()
                   Dim l = TwoRunPipes()
                   ' Each run is an HL line followed by its TL partner 9 units off; at A's corner
                   ' the TL lines meet at 191,-9, and B's TL line ends on A's TL line at y -9.
                   Assert.Equal({"0,0 200,0", "0,-9 191,-9", "200,0 200,300", "191,-9 191,300", "100,150 100,0", "91,150 91,-9"}, l.Select(AddressOf Ends))
                   ' The id is "HL" plus the first line's handle; its TL partner uses the same
                   ' suffix after "TL".
                   Dim id = "HL" & l(0).Handle.ToString()
                   ' The first five values: id, "0", "0", the default size "20", "DVIJE_LINIJE".
                   Assert.Equal({id, "0", "0", "20", "DVIJE_LINIJE"}, XD(l(0), "SolvoZa").Take(5))
                   Assert.Equal({"SolvoZa_SAN_HL_VOD", "SolvoZa_SAN_TL_VOD"}, {l(0).Layer, l(1).Layer})
                   Assert.Equal("TL" & id.Substring(2), XD(l(1), "SolvoZa")(0))
                   Assert.NotNull(XD(l(1), "SolvoZa_CIJEV"))
                   ' The TL line also holds xdata under SolvoZa_CIJEV and under an application
                   ' named after its TL id.
                   Assert.NotNull(XD(l(1), "TL" & id.Substring(2)))
                   ' After drawing, the palette's Button27 is disabled.
                   Assert.False(Ctl(Of Button)(mypalleteWD, "Button27").Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub LabelsAndSizeOfATwoRunPipe()
        Ui.Run(Sub()
                   Dim l = TwoRunPipes()
                   ' The HL line and its TL partner of A's first run are labelled together.
                   GstarCad.Command("tekstcijevi", l(0).Handle.ToString() & " " & l(1).Handle.ToString())
                   ' L= is the HL line's own length (200), as while drawing, not the trimmed middle's (195.5).
                   Assert.Equal({"L=2m 97.75,1 TextCenter", "d20 79.75,-22 TextRight", "d20 115.75,-22 TextLeft"}, Texts())

                   ' specijevi on the TL line opens Form_cijev.
                   GstarCad.Command("specijevi", l(1).Handle.ToString())
                   Dim f = Application.OpenForms.OfType(Of Form_cijev)().Last()
                   ' For this pipe RadioButton2 and RadioButton18 start checked and GroupBox2
                   ' disabled.
                   Assert.True(Ctl(Of RadioButton)(f, "RadioButton2").Checked And Ctl(Of RadioButton)(f, "RadioButton18").Checked)
                   Assert.False(Ctl(Of GroupBox)(f, "GroupBox2").Enabled)
                   Ctl(Of RadioButton)(f, "RadioButton4").Checked = True
                   Ctl(Of RadioButton)(f, "RadioButton24").Checked = True
                   Ctl(Of NumericUpDown)(f, "NumericUpDown4").Value = 28
                   Click(f, "Button1")
                   Assert.Equal({"32", "28", "20"}, {XD(l(0), "SolvoZa")(3), XD(l(1), "SolvoZa")(3), XD(l(2), "SolvoZa")(3)})
               End Sub)
    End Sub

    ' The drawing's texts: string, alignment point and horizontal mode.
    Private Shared Function Texts() As IEnumerable(Of String)
        ' Each text's alignment point, formatted with at most two decimals, and its HorizontalMode
        ' name.
        Return EntitiesOf(Of DBText)().Select(Function(t) String.Format("{0} {1:0.##},{2:0.##} {3}", t.TextString, t.AlignmentPoint.X, t.AlignmentPoint.Y, t.HorizontalMode))
    End Function

    <Fact>
    Public Sub LabelsOfAThreeRunPipePutTheHTSizeUnderTheOthers()
        Ui.Run(Sub()
                   GstarCad.NewDrawing(GetType(SolvoZaCommands))
                   ' A three-run pipe drawn along the same points as pipe A.
                   GstarCad.Command("jig_din_crtanje_cijevovoda_3", "0,0", "200,0", "200,300", "")
                   Dim l = EntitiesOf(Of Line)()
                   GstarCad.Command("tekstcijevi", l(0).Handle.ToString() & " " & l(1).Handle.ToString() & " " & l(2).Handle.ToString())
                   ' The same three labels as the two-run pipe, plus a fourth centred 27 below the
                   ' side labels, at y -49.
                   Assert.Equal({"L=2m 97.75,1 TextCenter", "d20 79.75,-22 TextRight", "d20 115.75,-22 TextLeft", "d20 97.75,-49 TextCenter"}, Texts())
               End Sub)
    End Sub

    <Fact>
    Public Sub FixturesAndFittingsAreInsertedAndEdited()
        Ui.Run(Sub()
                   GstarCad.NewDrawing(GetType(SolvoZaCommands))
                   ' Insert_Block2 and insertBlock each take a block name, then an insertion
                   ' point.
                   GstarCad.Command("Insert_Block2", "WC", "50,60")
                   GstarCad.Command("insertBlock", "VENTIL", "70,60")
                   Dim b = EntitiesOf(Of BlockReference)()
                   Assert.Equal({"(50,60,0) SolvoZa_SAN_HL_VOD", "(70,60,0) SolvoZa_SAN_HL_VOD"}, b.Select(Function(r) r.Position.ToString() & " " & r.Layer))
                   ' After the first value: the fixture's name, count "1" and seven zeros.
                   Assert.Equal({"WC", "1", "0", "0", "0", "0", "0", "0", "0"}, XD(b(0), "SolvoZa").Skip(1).Take(9))
                   ' The fitting's values: name, "1", size "20" and "JEDNA_LINIJA".
                   Assert.Equal({"VENTIL", "1", "20", "JEDNA_LINIJA"}, XD(b(1), "SolvoZa").Skip(1).Take(4))
                   Assert.NotNull(XD(b(1), "SolvoZa_VENTIL"))

                   GstarCad.Command("sanitarije", b(0).Handle.ToString())
                   Dim frm_sanitarije = Application.OpenForms.OfType(Of Form_VRSTA_SAN)().Single()
                   ' For a WC, NumericUpDown14 opens at 0.25.
                   Assert.Equal(0.25D, Ctl(Of NumericUpDown)(frm_sanitarije, "NumericUpDown14").Value)
                   Ctl(Of NumericUpDown)(frm_sanitarije, "NumericUpDown1").Value = 3
                   Ctl(Of NumericUpDown)(frm_sanitarije, "NumericUpDown14").Value = 0.3D
                   Click(frm_sanitarije, "Button1")
                   ' The count 3 lands at index 2 and 0.3 at index 9; index 0 is "S" plus the
                   ' block's handle.
                   Assert.Equal({"S" & b(0).Handle.ToString(), "WC", "3", "0", "0", "0", "0", "0", "0", "0.3"}, XD(b(0), "SolvoZa").Take(10))
               End Sub)
    End Sub

    <Fact>
    Public Sub FlowLabelShowsTheDiameterForTheFixtures()
        Ui.Run(Sub()
                   GstarCad.NewDrawing(GetType(SolvoZaCommands))
                   For Each f In {"HOLENDER", "UMIVAONIK", "TUS"}
                       GstarCad.Command("Insert_Block2", f, "10,10")
                   Next
                   ' CheckBox8 is on for this run only; Finally clears it on the shared palette.
                   Ctl(Of CheckBox)(mypalleteWD, "CheckBox8").Checked = True
                   Try
                       ' All three fixtures are selected and the label is placed at 500,400.
                       GstarCad.Command("proracun_", "ALL", "500,400")
                   Finally
                       Ctl(Of CheckBox)(mypalleteWD, "CheckBox8").Checked = False
                   End Try
                   Dim label = EntitiesOf(Of BlockReference)().Last()
                   Assert.Equal("(500,400,0) SolvoZa_PRORACUN", label.Position.ToString() & " " & label.Layer)
                   ' The fixtures' values 2.5, 0.5 and 1 sum to the "4" stored after them; "0.5"
                   ' and the diameter "d32" come first.
                   Assert.Equal({"0.5", "d32", "HOLENDER;UMIVAONIK;TUS", "2.5;0.5;1", "4", "1"}, XD(label, "WDproracun").Take(6))
                   Assert.EndsWith("Hv", label.Name)
               End Sub)
    End Sub

    <Fact>
    Public Sub ThreeDMakesASolidPerPipeAndAFittingAtTheJoint()
        Ui.Run(Sub()
                   GstarCad.NewDrawing(GetType(SolvoZaCommands))
                   ' One pipe with a corner at 100,100, so two runs.
                   GstarCad.Command("jig_din_crtanje_cijevovoda", "0,100", "100,100", "100,200", "")
                   ' With ALL selected, each run becomes a Solid3d and the corner gets a third.
                   GstarCad.Command("otkrij_poziciju_luka", "ALL")
                   Dim s = EntitiesOf(Of Solid3d)()
                   Assert.Equal(3, s.Count)
                   ' Index 3 of WDObjekt3D holds the size 20 on every solid.
                   Assert.Equal({"20", "20", "20"}, s.Select(Function(x) XD(x, "WDObjekt3D")(3)))
                   Assert.Equal({"LUK", "1"}, XD(s(2), "WDObjekt3D").Take(2))
                   ' The bend's centroid lies at 99,101, one unit from the corner toward both
                   ' runs.
                   Assert.Equal("(99,101,0)", s(2).MassProperties.Centroid.ToString())
               End Sub)
    End Sub

    <Fact>
    Public Sub CopyToAFloorAndMove()
        Ui.Run(Sub()
                   Dim c = Floors()
                   Dim p = Pipe(New Point3d(10, 10, 0), New Point3d(40, 10, 0), "25")
                   GstarCad.Command("kopirajnaslojeve")
                   Dim f = Application.OpenForms.OfType(Of Form_kopiraj_na_sloj)().Last()
                   ' Row 2 is floor 2K; ticking its first cell makes it the target.
                   Ctl(Of DataGridView)(f, "DataGridView1").Rows(2).Cells(0).Value = True
                   ' The pipe's handle is typed before Button1 asks for the objects.
                   Gssoft.Gscad.ApplicationServices.CadHost.Type(p)
                   Click(f, "Button1")
                   Dim l = EntitiesOf(Of Line)()
                   ' The copy is offset by 2,2, which is 2K's base point minus P's: 3-1 and 6-4.
                   Assert.Equal({"10,10 40,10", "12,12 42,12"}, l.Select(AddressOf Ends))
                   ' The copy keeps the size 25 at index 3.
                   Assert.Equal("25", XD(l(1), "SolvoZa")(3))

                   ' Base 0,0 and second point 5,-2 move the copy by 5,-2: 12,12 becomes 17,10.
                   GstarCad.Command("pomakniobjekte", l(1).Handle.ToString(), "0,0", "5,-2")
                   Assert.Equal("17,10 47,10", Ends(l(1)))
               End Sub)
    End Sub

    <Fact>
    Public Sub NewFloorDrawsItsBoundary()
        Ui.Run(Sub()
                   GstarCad.NewDrawing(GetType(SolvoZaCommands))
                   ' Two opposite corners of the new floor's boundary.
                   GstarCad.Command("jig_granica_obuhvata", "10,20", "310,220")
                   Dim g = EntitiesOf(Of Polyline)().Single()
                   Assert.Equal("SolvoZa_SIMBOLI", g.Layer)
                   ' The vertices start at the first corner and go up, across, then down.
                   Assert.Equal({"10,20", "10,220", "310,220", "310,20"}, Enumerable.Range(0, 4).Select(Function(i) String.Format("{0},{1}", g.GetPoint2dAt(i).X, g.GetPoint2dAt(i).Y)))
                   ' The floor form is filled in: the corners in TextBox2, 3, 5 and 6, and the
                   ' first corner again as the base point in TextBox8 and 9.
                   Assert.Equal({"10", "20", "310", "220", "10", "20"}, {Box(frm_nivo, "TextBox2").Text, Box(frm_nivo, "TextBox3").Text, Box(frm_nivo, "TextBox5").Text, Box(frm_nivo, "TextBox6").Text, Box(frm_nivo, "TextBox8").Text, Box(frm_nivo, "TextBox9").Text})
                   Click(frm_nivo, "Button1")
                   ' Skip(2) passes the names and heights lists; the next six values hold this one
                   ' floor's boundary and base.
                   Assert.Equal("10;20;310;220;10;20", String.Join(";", XD(EntitiesOf(Of Circle)().Single(), "SolvoZa_INFO").Skip(2).Take(6)))
               End Sub)
    End Sub
End Class
