Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports SolvoZa

' 013_SolvoZa: the floors (palette, edit, up, down, delete) and the counter.
Public Class SolvoZaTests
    ' A drawing whose floor circle holds three floors: names, heights and the boundary and base
    ' points, each a ";"-list.
    Private Shared Function Floors() As Circle
        GstarCad.NewDrawing(GetType(SolvoZaCommands))
        Dim info = {"P;1K;2K", "0;3;6", "0;100;200", "0;0;0", "50;150;250", "40;40;40", "1;2;3", "4;5;6"}
        Dim c = New Circle(New Point3d(0, 0, 0), Vector3d.ZAxis, 1)
        c.XData = New ResultBuffer({New TypedValue(1001, "SolvoZa_INFO")}.Concat(info.Concat(Enumerable.Repeat("0", 7)).Select(Function(s) New TypedValue(1000, s))).ToArray())
        GstarCad.Add(c)
        GstarCad.Command("Control1_Nivo")
        Return c
    End Function

    Private Shared Function Info(ByVal c As Circle) As String()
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
        Return String.Join(" ", List().Items.Cast(Of ListViewItem).Select(Function(r) r.SubItems(0).Text & "=" & r.SubItems(1).Text & "/" & r.SubItems(2).Text))
    End Function

    <Fact>
    Public Sub PaletteShowsTheFloorsAndEditWritesOneBack()
        Ui.Run(Sub()
                   Dim c = Floors()
                   Assert.Equal("0=P/0 1=1K/3 2=2K/6", Rows())
                   List().Items(1).Selected = True
                   GstarCad.Command("WDCADCOM2")
                   Assert.Equal({"1K", "100", "0", "150", "40", "2", "5"}, {Box(frm_nivo, "TextBox1").Text, Box(frm_nivo, "TextBox2").Text, Box(frm_nivo, "TextBox3").Text, Box(frm_nivo, "TextBox5").Text, Box(frm_nivo, "TextBox6").Text, Box(frm_nivo, "TextBox8").Text, Box(frm_nivo, "TextBox9").Text})
                   Assert.Equal(3D, Ctl(Of NumericUpDown)(frm_nivo, "NumericUpDown1").Value)
                   Box(frm_nivo, "TextBox1").Text = "Kat 1"
                   Ctl(Of NumericUpDown)(frm_nivo, "NumericUpDown1").Value = 3.5D
                   Box(frm_nivo, "TextBox9").Text = "7"
                   Click(frm_nivo, "Button1")
                   Assert.Equal({"P;Kat 1;2K", "0;3.5;6", "0;100;200", "0;0;0", "50;150;250", "40;40;40", "1;2;3", "4;7;6"}, Info(c))
                   Assert.Equal("0=P/0 1=Kat 1/3.5 2=2K/6", Rows())
               End Sub)
    End Sub

    <Fact>
    Public Sub FloorsMoveUpAndDownAndAreDeleted()
        Ui.Run(Sub()
                   Dim c = Floors()
                   List().Items(1).Selected = True
                   GstarCad.Command("WDCADCOM3")
                   Assert.Equal({"1K;P;2K", "3;0;6", "100;0;200", "0;0;0", "150;50;250", "40;40;40", "2;1;3", "5;4;6"}, Info(c))
                   Assert.Equal("0=1K/3 1=P/0 2=2K/6", Rows())
                   GstarCad.Command("WDCADCOM4")
                   GstarCad.Command("WDCADCOM4")
                   Assert.Equal({"P;2K;1K", "0;6;3", "0;200;100", "0;0;0", "50;250;150", "40;40;40", "1;3;2", "4;6;5"}, Info(c))
                   Assert.Equal("0=P/0 1=2K/6 2=1K/3", Rows())
                   List().Items(0).Selected = True
                   GstarCad.Command("WDCADCOM5")
                   Assert.Equal({"2K;1K", "6;3", "200;100", "0;0", "250;150", "40;40", "3;2", "6;5"}, Info(c))
                   Assert.Equal("0=2K/6 1=1K/3", Rows())
               End Sub)
    End Sub

    <Fact>
    Public Sub FloorCommandsNeedASelectedFloor()
        Ui.Run(Sub()
                   Dim c = Floors()
                   GstarCad.Command("WDCADCOM5")
                   Assert.Equal("Označite etazu u izborniku prije pritiska na alat!", Ui.Messages.Single())
                   Assert.Equal("P;1K;2K", Info(c)(0))
               End Sub)
    End Sub

    ' A SAN pipe (line with SolvoZa xdata: [1] run, [4] size) or fixture (block with [2] type, [3] count).
    Private Shared Function Pipe(ByVal a As Point3d, ByVal b As Point3d, ByVal size As String) As String
        Dim l = New Line(a, b) With {.Layer = "SolvoZa_SAN_HL_VOD"}
        l.XData = New ResultBuffer(New TypedValue(1001, "SolvoZa"), New TypedValue(1000, "HL1"), New TypedValue(1000, "0"), New TypedValue(1000, "0"), New TypedValue(1000, size), New TypedValue(1000, "JEDNA_LINIJA"))
        Return GstarCad.Add(l).Handle.ToString()
    End Function

    Private Shared Function Fixture(ByVal type As String, ByVal db As Database) As String
        Dim b As BlockTableRecord
        Using tr = db.TransactionManager.StartTransaction()
            Dim bt = CType(tr.GetObject(db.BlockTableId, OpenMode.ForWrite), BlockTable)
            b = New BlockTableRecord() With {.Name = type}
            bt.Add(b)
            tr.AddNewlyCreatedDBObject(b, True)
            tr.Commit()
        End Using
        Dim r = New BlockReference(New Point3d(500, 500, 0), b.ObjectId)
        r.XData = New ResultBuffer(New TypedValue(1001, "SolvoZa"), New TypedValue(1000, "S1"), New TypedValue(1000, type), New TypedValue(1000, "1"))
        Return GstarCad.Add(r).Handle.ToString()
    End Function

    ' Runs the counter on the SAN network with the mode (RadioButton1 plan, 2 3D) and the selection
    ' typed; returns the table's rows.
    Private Shared Function Count(ByVal mode As String, ByVal selection As String) As String
        GstarCad.Command("Form_brojac1")
        Dim f = Application.OpenForms.OfType(Of Form_brojac1)().Last()
        Ctl(Of RadioButton)(f, "RadioButton3").Checked = True
        Ctl(Of RadioButton)(f, mode).Checked = True
        Gssoft.Gscad.ApplicationServices.CadHost.Type(selection)
        Click(f, "Button2")
        f.Close()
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
                   Assert.Equal("CIJEV d32=3 CIJEV d25=0 LUK d32=2 T komad d32=1 T komad d25=1 Redukcija d32/25=1 WC=1 UMIVAONIK=1", Count("RadioButton1", "ALL"))
                   Assert.Equal("CIJEV d32=3 CIJEV d25=3 LUK d32=2 T komad d32=1 T komad d25=1 Redukcija d32/25=1 WC=1 UMIVAONIK=1", Count("RadioButton2", "ALL"))
               End Sub)
    End Sub

    <Fact>
    Public Sub CounterShowsFixturesWithoutPipes()
        Ui.Run(Sub()
                   Dim db = GstarCad.NewDrawing(GetType(SolvoZaCommands))
                   Dim wc = Fixture("WC", db)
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
                       Assert.Equal(Count(mode, b & " " & a), Count(mode, a & " " & b))
                   Next
               End Sub)
    End Sub
End Class
