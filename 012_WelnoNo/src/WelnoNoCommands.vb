Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Bricscad.Windows
Imports Teigha.DatabaseServices
Imports Teigha.Runtime

''' <summary>
''' The start of the part: the palette, and the commands that its buttons queue.
''' </summary>
Public Class WelnoNoCommands

    Friend Shared PaletteSet As Bricscad.Windows.PaletteSet = Nothing

    ''' <summary>
    ''' Shows the palette (made on the first call) with the storeys of the drawing.
    ''' </summary>
    <CommandMethod("Paleta1")> _
    Public Shared Sub Paleta1()
        If PaletteSet Is Nothing Then
            Naziv_aplikacije = "ISScad"
            Putanja_Glavnog_Foldera = IO.Path.GetDirectoryName(GetType(Paleta1).Assembly.Location) & "\"
            mypalleteWD = New Paleta1
            PaletteSet = New Bricscad.Windows.PaletteSet("ISScad")
            PaletteSet.Size = New System.Drawing.Size(350, 790)
            PaletteSet.Dock = DockSides.Right
            PaletteSet.DockEnabled = DockSides.Right
            PaletteSet.Add("ISScad", mypalleteWD)
            PaletteSet.KeepFocus = True
        End If
        frm_nivo = New Form_n1
        PopuniEtaze()
        PaletteSet.Visible = True
        SetFocus(Application.MainWindow.Handle)
    End Sub

    ''' <summary>
    ''' Fills the storey list from the ISScad_INFO circle: one row a storey, with its name (list 1)
    ''' and level (list 2).
    ''' </summary>
    Private Shared Sub PopuniEtaze()
        mypalleteWD.ListView1.Items.Clear()
        Dim Dok As Document = Application.DocumentManager.MdiActiveDocument
        Dim AcTypValBuff() As TypedValue = {New TypedValue(DxfCode.Start, "Circle,"), New TypedValue(DxfCode.ExtendedDataRegAppName, "ISScad_INFO")}
        Dim btres As PromptSelectionResult = Dok.Editor.SelectAll(New SelectionFilter(AcTypValBuff))
        If btres.Status <> PromptStatus.OK Then Exit Sub
        Using Trans As Transaction = Dok.Database.TransactionManager.StartTransaction()
            Dim ent As Entity = Trans.GetObject(btres.Value.GetObjectIds()(0), OpenMode.ForRead)
            Dim podaci() As TypedValue = ent.GetXDataForApplication("ISScad_INFO").AsArray()
            Dim nazivi() As String = podaci(1).Value.ToString().Split(";"c)
            Dim kote() As String = podaci(2).Value.ToString().Split(";"c)
            For i = 0 To nazivi.Length - 1
                mypalleteWD.ListView1.Items.Add(New ListViewItem({i.ToString(), nazivi(i), If(i < kote.Length, kote(i), "")}))
            Next
            Trans.Commit()
        End Using
    End Sub

    <CommandMethod("ISSCADCOM2")> _
    Public Shared Sub IzmjeniEtazu()
        ISSCADCOM2()
    End Sub

    <CommandMethod("ISSCADCOM3")> _
    Public Shared Sub EtazaGore()
        ISSCADCOM3()
    End Sub

    <CommandMethod("ISSCADCOM4")> _
    Public Shared Sub EtazaDolje()
        ISSCADCOM4()
    End Sub

    ''' <summary>
    ''' What Button46 sends: inserts the chosen fitting in the size marked orange, from the block
    ''' library of the material (3D_Blokovi\Blokovi\PVC, As or SML); the vertical view (CheckBox2)
    ''' inserts its V1_ block.
    ''' </summary>
    <CommandMethod("ISSCADCOM41")> _
    Public Shared Sub UbaciObjekt()
        For Each item As ListViewItem In mypalleteWD.ListView2.Items
            If item.SubItems(0).BackColor = System.Drawing.Color.Orange Then PROFIL_PUBLIC = item.SubItems(0).Text.Replace("DN ", "")
        Next
        ' crtaj_blok tags the block by either name, so in the plan view the V1_ name of an earlier
        ' vertical choice must not stay.
        If Not mypalleteWD.CheckBox2.Checked Then IME_OBJEKTA_3D_2 = ""
        Dim ime_bloka As String = If(mypalleteWD.CheckBox2.Checked, IME_OBJEKTA_3D_2, IME_OBJEKTA_3D)
        crtaj_blok(ime_bloka & ".dwg", Mat_kan)
    End Sub

End Class
