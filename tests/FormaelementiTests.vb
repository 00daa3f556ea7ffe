Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Formaelementi

' 009_Formaelementi: the fittings palette and the commands that its buttons send.
Public Class FormaelementiTests
    ' A new drawing with the palette shown, as the user starts it.
    Private Shared Sub Paleta()
        NewDrawing(GetType(FormaelementiCommands))
        ' Every later helper reaches the palette through FM_Module1.myPalette, so this command
        ' runs first in each test.
        Command("Formaelementi")
    End Sub

    Private Shared Function Lista(ByVal name As String) As ListView
        ' Find with True also searches nested controls; Single fails the test unless exactly one
        ' control has the name.
        Return CType(FM_Module1.myPalette.Controls.Find(name, True).Single(), ListView)
    End Function

    ' Chooses the group, a click on the fitting and the profile row in the palette, then Vodubaci
    ' with the typed point.
    Private Shared Sub Ubaci(ByVal grupa As String, ByVal element As String, ByVal profil As Integer, ByVal tocka As String)
        Click(FM_Module1.myPalette, grupa)
        ' Single fails unless exactly one item in the group's list has this text.
        Dim item = Lista("ListView1").Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = element)
        item.Selected = True
        item.Focused = True
        ' Selecting and focusing the item raise no MouseClick, so the protected OnMouseClick is
        ' called by reflection with a single left click at 10,10.
        GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Lista("ListView1"), {New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0)})
        ' profil is a row index in ListView2, not a value: row 2 for Okrugli zasun gives DN 80
        ' below.
        Lista("ListView2").Items(profil).Selected = True
        ' The typed answer is the insertion point as x,y.
        Command("Vodubaci", tocka)
    End Sub

    ' Each placed symbol as "block: xdata strings".
    Private Shared Function Simboli() As String()
        ' The first xdata value is the application name itself, so every row starts with
        ' "VcadShema|" after the block name.
        Return Entities().OfType(Of BlockReference)().Select(Function(b) b.Name & ": " & String.Join("|", b.GetXDataForApplication("VcadShema").Cast(Of TypedValue)().Select(Function(v) v.Value))).ToArray()
    End Function

    <Fact>
    Public Sub GroupButtonFillsTheFittingList()
        Ui.Run(Sub()
                   Paleta()
                   Click(FM_Module1.myPalette, "Button2")
                   ' After Button2, the list must show Button6's group alone.
                   Click(FM_Module1.myPalette, "Button6")
               End Sub)
        Assert.Equal({"ALK", "Cijev", "E komad", "MMA komad", "MMB komad", "MMK 11 komad", "MMK 22 komad", "MMK 30 komad", "MMK 45 komad", "MMQ komad", "MMR komad", "U komad", "UEM komad"},
                     Lista("ListView1").Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
        ' Only the group button clicked last has UseVisualStyleBackColor off; Button2, clicked
        ' before it, is back on.
        Assert.Equal({True, True, True, True, True, False}, {"Button1", "Button2", "Button3", "Button4", "Button5", "Button6"}.Select(Function(n) CType(FM_Module1.myPalette.Controls.Find(n, True).Single(), Button).UseVisualStyleBackColor).ToArray())
    End Sub

    <Fact>
    Public Sub VodubaciPlacesTheChosenFittingOfEachGroupWithItsXdata()
        ' Declared outside Ui.Run so the layer can be checked after it.
        Dim sloj As LayerTableRecord = Nothing
        Ui.Run(Sub()
                   Paleta()
                   ' The current layer is off: placing a fitting turns it on.
                   sloj = CType(HostApplicationServices.WorkingDatabase.Clayer.GetObject(OpenMode.ForWrite), LayerTableRecord)
                   sloj.IsOff = True
                   Ubaci("Button1", "Okrugli zasun", 2, "1,0")
                   Ubaci("Button2", "Povratni ventil", 0, "2,0")
                   Ubaci("Button3", "PE Luk 90", 1, "3,0")
                   Ubaci("Button4", "Nadzemni hidrant", 0, "4,0")
                   Ubaci("Button5", "T komad", 0, "5,0")
                   ' Row 91 lies far down the MMA list and gives DN 1200x200.
                   Ubaci("Button6", "MMA komad", 91, "5,1")
                   Ubaci("Button6", "UEM komad", 0, "6,0")
               End Sub)
        ' Each block name is "Vcad", then the upper-cased name with spaces as underscores, then
        ' "0", so "PE Luk 90" gives VcadPE_LUK_900; the xdata holds the name, the profile, 10 and
        ' seven zeros.
        Assert.Equal({"VcadOKRUGLI_ZASUN0: VcadShema|Okrugli zasun|DN 80|10|0|0|0|0|0|0|0",
                      "VcadPOVRATNI_VENTIL0: VcadShema|Povratni ventil|DN 200|10|0|0|0|0|0|0|0",
                      "VcadPE_LUK_900: VcadShema|PE Luk 90|DN 63|10|0|0|0|0|0|0|0",
                      "VcadNADZEMNI_HIDRANT0: VcadShema|Nadzemni hidrant|NO 80|10|0|0|0|0|0|0|0",
                      "VcadT_KOMAD0: VcadShema|T komad|DN 80x50|10|0|0|0|0|0|0|0",
                      "VcadMMA_KOMAD0: VcadShema|MMA komad|DN 1200x200|10|0|0|0|0|0|0|0",
                      "VcadUEM_KOMAD0: VcadShema|UEM komad|DN 80|10|0|0|0|0|0|0|0"}, Simboli())
        ' The last reference is the UEM komad at the typed 6,0, with z 0.
        Assert.Equal("(6,0,0)", Entities().OfType(Of BlockReference)().Last().Position.ToString())
        Assert.False(sloj.IsOff)
    End Sub

    <Fact>
    Public Sub Vodtekst1LabelsThePickedFitting()
        Ui.Run(Sub()
                   Paleta()
                   Ubaci("Button1", "EV zasun", 0, "5,5")
                   ' The fitting is the only entity so far; its handle picks it, and 7,5 then
                   ' places the label.
                   Command("Vodtekst1", Entities().Single().Handle.ToString(), "7,5")
               End Sub)
        Dim leader = Entities().OfType(Of Line)().Single()
        Dim text = Entities().OfType(Of DBText)().Single()
        ' The leader runs from the fitting's insertion point to the typed point.
        Assert.Equal("(5,5,0) (7,5,0)", leader.StartPoint.ToString() & " " & leader.EndPoint.ToString())
        Assert.Equal("EV zasun (7,5,0)", text.TextString & " " & text.AlignmentPoint.ToString())
        ' Compared to six decimal places.
        Assert.Equal(0.18, text.Height, 6)
    End Sub

    <Fact>
    Public Sub VodzbrojCountsTheSymbolsByNameProfileAndPressure()
        ' Filled inside the form handler, before Button1 is clicked.
        Dim rows As String() = Nothing
        Ui.Run(Sub()
                   Paleta()
                   ' The two EV zasun at the same profile row make one row counted 2, and PE Luk
                   ' 45 at row 0 gives DN 50 counted 1.
                   Ubaci("Button1", "EV zasun", 2, "1,1")
                   Ubaci("Button1", "EV zasun", 2, "2,1")
                   Ubaci("Button3", "PE Luk 45", 0, "3,1")
                   OnForm(Sub(f)
                              rows = CType(f.Controls("DataGridView1"), DataGridView).Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))).ToArray()
                              Click(f, "Button1")
                          End Sub)
                   ' ALL answers the selection prompt.
                   Command("Vodzbroj", "ALL")
               End Sub)
        Assert.Equal({"EV zasun|DN 80|10|2", "PE Luk 45|DN 50|10|1"}, rows)
    End Sub

    <Fact>
    Public Sub VodblokMakesASymbolOfTheSelectedLines()
        Ui.Run(Sub()
                   Paleta()
                   ' Two lines that meet at the origin, to be selected by handle.
                   Dim l1 = Add(New Line(New Point3d(0, 0, 0), New Point3d(1, 0, 0)))
                   Dim l2 = Add(New Line(New Point3d(0, 0, 0), New Point3d(0, 1, 0)))
                   OnForm(Sub(f)
                              f.Controls.Find("TextBox1", True).Single().Text = "Okno"
                              f.Controls.Find("TextBox2", True).Single().Text = "DN 100"
                              ' The handles are typed, separated by a space, as the selection
                              ' before Button2 is clicked.
                              CadHost.Type(l1.Handle.ToString() & " " & l2.Handle.ToString())
                              Click(f, "Button2")
                          End Sub)
                   Command("Vodblok")
               End Sub)
        ' Cast fails on any entity that is not a block reference, so this also checks that the two
        ' lines left the current space.
        Dim ref = Entities().Cast(Of BlockReference)().Single()
        ' The block name is VS, then digits, then "block"; the two text boxes become xdata items 2
        ' and 3, and item 5 is NOVI.
        Assert.Matches("^VS\d+block: VcadShema\|Okno\|DN 100\|10\|NOVI\|0\|0\|0\|0\|0\|0$", Simboli().Single())
        Dim block = CType(ref.BlockTableRecord.GetObject(OpenMode.ForRead), BlockTableRecord)
        ' The definition holds the two selected lines.
        Assert.Equal(2, block.Cast(Of ObjectId)().Count(Function(i) TypeOf i.GetObject(OpenMode.ForRead) Is Line))
    End Sub
End Class
