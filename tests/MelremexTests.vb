Imports System.Reflection
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports RALNOLOR

' 011_RALNOLOR: the licence block against the licence stand-ins, and the fittings palette Form1
' with its size dialogs drawing the fittings.
Public Class MelremexTests
    Private Shared licencePort As Integer

    ' A new drawing with MELREMEX loaded, the licence stand-in reached through http_proxy and the
    ' licence block due again.
    Private Shared Sub NewMelremex(Optional ByVal material As String = Nothing)
        If licencePort = 0 Then
            licencePort = LicenceServer.Start(0)
            Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & licencePort)
            Net.WebRequest.DefaultWebProxy = Net.WebRequest.GetSystemWebProxy()
        End If
        GstarCad.NewDrawing(GetType(MelremexCommands))
        brojac_puta = 0
        VIPkorisnik = ""
        Mat_kan = material
    End Sub

    ' Opens the palette, picks the fitting button, the insertion point and the direction box.
    Private Shared Sub Pick(ByVal fitting As String, ByVal point As String, ByVal direction As String)
        GstarCad.Command("ISSobjektO")
        Click(frm, fitting)
        CType(frm.Controls.Find(point, True).Single(), RadioButton).Checked = True
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm.Controls.Find(direction, True).Single(), {EventArgs.Empty})
    End Sub

    ' Clicks a size in the size dialog that the direction opened, the insertion point typed.
    Private Shared Sub Size(Of T As Form)(ByVal button As String, ByVal at As String)
        Dim dialog = Application.OpenForms.OfType(Of T)().Last()
        Gssoft.Gscad.ApplicationServices.CadHost.Type(at)
        Click(dialog, button)
        Gssoft.Gscad.ApplicationServices.CadHost.RunPending()
    End Sub

    Private Shared Function Fitting() As BlockReference
        Return CType(GstarCad.Entities().Single(), BlockReference)
    End Function

    Private Shared Function Data(ByVal ref As BlockReference) As String()
        Return ref.GetXDataForApplication("MELREMEXObjekt").AsArray().Skip(1).Select(Function(v) CStr(v.Value)).ToArray()
    End Function

    <Fact>
    Public Sub FreeUserIsRefusedTheSchema()
        Ui.Run(Sub()
                   NewMelremex()
                   GstarCad.Command("ISSshemaO")
                   Assert.Equal("NE", VIPkorisnik)
                   Assert.Equal("Naredba dostupna samo korisnicima MELREMEX Professional i MELREMEX Online Premium verzija!", Ui.Messages.Single())
                   Dim db = Gssoft.Gscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database
                   Assert.False(CType(db.LayerTableId.GetObject(OpenMode.ForRead), LayerTable).Has("MELREMEX_SHEMA"))
               End Sub)
    End Sub

    <Fact>
    Public Sub ElbowIsDrawnAtTheSizeItsButtonShows()
        Ui.Run(Sub()
                   NewMelremex("SML")
                   Pick("Button1", "RadioButton1", "PictureBox3")
                   Assert.False(frm.Controls.Find("Button4", True).Single().Enabled)
                   Size(Of Form2)("Button3", "10,10")
                   Dim ref = Fitting()
                   Assert.Equal("MELREMEXOe45_80", ref.Name)
                   Assert.Equal(New Point3d(10, 10, 0), ref.Position)
                   Assert.Equal(Math.PI / 2, ref.Rotation, 6)
                   Assert.Equal({"0", "0", "0", "0", "0", "0", "DN 80", "", "SML", "", "L45", "MELREMEXOe45_", "0", "MelremexObjekt", "MelremexObjekt"}, Data(ref))
                   Dim symbol = CType(ref.BlockTableRecord.GetObject(OpenMode.ForRead), BlockTableRecord).Cast(Of ObjectId)().Select(Function(i) i.GetObject(OpenMode.ForRead)).ToList()
                   Assert.Equal(New Point3d(11.3448, 0, 0), symbol.OfType(Of Line)().First().EndPoint)
                   Assert.Equal("DN 80", symbol.OfType(Of DBText)().Single().TextString)
                   Assert.False(frm.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub SiphonIsDrawnAtOnceWithItsOutletOnThePoint()
        Ui.Run(Sub()
                   NewMelremex()
                   Gssoft.Gscad.ApplicationServices.CadHost.Type("0,0")
                   Pick("Button11", "RadioButton2", "PictureBox1")
                   Gssoft.Gscad.ApplicationServices.CadHost.RunPending()
                   Dim ref = Fitting()
                   Assert.Equal("MELREMEXOsif_50", ref.Name)
                   Assert.Equal(New Point3d(-7.8125, 0, 0), ref.Position)
                   Assert.Equal(0, ref.Rotation)
                   Assert.Equal({"DN 50", "SS", "MELREMEXOsif_"}, {Data(ref)(6), Data(ref)(10), Data(ref)(11)})
               End Sub)
    End Sub

    <Fact>
    Public Sub ReductionComesFromForm4()
        Ui.Run(Sub()
                   NewMelremex()
                   Pick("Button16", "RadioButton3", "PictureBox5")
                   Size(Of Form4)("Button4", "20,0")
                   Dim ref = Fitting()
                   Assert.Equal("MELREMEXOred_110x75", ref.Name)
                   Assert.Equal(Math.PI, ref.Rotation, 6)
                   ' The wide end G, 4 * 110/32 behind R, lies on the point.
                   Assert.Equal({6.25, 0}, {Math.Round(ref.Position.X, 6), Math.Round(ref.Position.Y, 6)})
                   Assert.Equal({"DN 110/75", "Red"}, {Data(ref)(6), Data(ref)(10)})
               End Sub)
    End Sub

    <Fact>
    Public Sub ClosedPaletteOpensAgain()
        Ui.Run(Sub()
                   NewMelremex()
                   GstarCad.Command("ISSobjektO")
                   frm.Close()
                   Assert.False(frm.IsDisposed)
                   GstarCad.Command("ISSobjektO")
                   Assert.True(frm.Visible)
               End Sub)
    End Sub
End Class
