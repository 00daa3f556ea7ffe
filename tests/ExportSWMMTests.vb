Imports Teigha.DatabaseServices
Imports Teigha.Geometry

' 004_ExporttoSWMM: the SWMM export of manholes and pipes that carry ESScad xdata.
Public Class ExportSWMMTests
    ' The 30 ESScad strings as 003 writes them (items by position, the rest "0"), then item 1
    ' again under its own application, on the channel's layer TELVILIO_KANAL_<n>.
    Private Shared Function Tagged(Of T As Entity)(ByVal ent As T, ByVal channel As Integer, ByVal items As Dictionary(Of Integer, String)) As T
        ' Positions 1 to 30 in order, each the given item or "0".
        Dim data = Enumerable.Range(1, 30).Select(Function(i) New TypedValue(DxfCode.ExtendedDataAsciiString, If(items.ContainsKey(i), items(i), "0")))
        ent.XData = New ResultBuffer({New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad")}.Concat(data).ToArray())
        ' items(1) must be present, or the lookup throws; Manhole and Pipe both give it.
        ent.XData = New ResultBuffer(New TypedValue(DxfCode.ExtendedDataRegAppName, items(1)), New TypedValue(DxfCode.ExtendedDataAsciiString, items(1)))
        ent.Layer = "TELVILIO_KANAL_" & channel
        ' Add appends the entity to the current space in its own transaction and returns it.
        Return Add(ent)
    End Function

    Private Shared Sub Manhole(ByVal block As ObjectId, ByVal x As Double, ByVal y As Double, ByVal channel As Integer, ByVal id As String, ByVal rim As String, ByVal inlet As String, ByVal channels As String, ByVal outlets As String, ByVal invert As String)
        Tagged(New BlockReference(New Point3d(x, y, 0), block), channel, New Dictionary(Of Integer, String) From {
               {1, id & "_20240101"}, {2, "REVIZIJSKO OKNO"}, {5, id}, {7, rim}, {9, inlet}, {22, channels}, {23, outlets}, {24, invert}})
    End Sub

    Private Shared Sub Pipe(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal channel As Integer, ByVal diameter As String)
        ' Item 1 comes from x1 alone, so the two pipes that start at x 40 share "C40_20240101".
        Tagged(New Line(New Point3d(x1, y1, 0), New Point3d(x2, y2, 0)), channel, New Dictionary(Of Integer, String) From {
               {1, "C" & x1 & "_20240101"}, {2, "CIJEV"}, {5, diameter}, {22, channel.ToString()}})
    End Sub

    <Fact>
    Public Sub ExportWritesTheNetworkSectionBySection()
        ' A fresh temp path, which the save dialog is given below.
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".inp")
        Ui.Run(Sub()
                   Dim db = NewDrawing(GetType(Export_to_SWMM.ExportSWMMCommands))
                   Dim block As ObjectId
                   Using tr = db.TransactionManager.StartTransaction()
                       Dim def As New BlockTableRecord() With {.Name = "TELVILIOOro_100x100m"}
                       block = CType(tr.GetObject(db.BlockTableId, OpenMode.ForWrite), BlockTable).Add(def)
                       tr.AddNewlyCreatedDBObject(def, True)
                       tr.Commit()
                   End Using
                   ' RO2 takes both channels; its outlet level for its own channel 1 is 100.6.
                   Manhole(block, 0, 0, 1, "RO1", "104", "101.2", "1", "101.5", "101")
                   Manhole(block, 40, 30, 1, "RO2", "103.5", "100.7", "2;1", "100.9;100.6", "100.5")
                   Manhole(block, 40, 60, 2, "RO3", "104.2", "101.4", "2", "101.3", "101.1")
                   ' RO4 lies on a layer shorter than the channel prefix "TELVILIO_KANAL_".
                   Manhole(block, 80, 30, 1, "RO4", "103", "100.4", "1", "100.3", "100.2")
                   ' Last() is RO4, the entity just added; its layer is changed after Tagged has
                   ' set TELVILIO_KANAL_1.
                   Entities().Last().Layer = "OBORINSKI_12"
                   ' Each pipe runs from one manhole's insertion point to another's, and the
                   ' expected conduits follow the line's direction: 0,0 to 40,30 gives RO1-RO2
                   ' with length 50.
                   Pipe(0, 0, 40, 30, 1, "300")
                   Pipe(40, 60, 40, 30, 2, "250")
                   Pipe(40, 30, 80, 30, 1, "200")
                   ' The handler is set before the command because the form is shown while the
                   ' command runs; it queues the output file and the ALL selection, then clicks
                   ' Button1.
                   OnForm(Sub(f)
                              AnswerFiles(file)
                              Bricscad.ApplicationServices.CadHost.Type("ALL")
                              Click(f, "Button1")
                          End Sub)
                   Command("Form_EX_SWMM")
               End Sub)
        ' Dropping CR and splitting at blank lines gives one string per section.
        Dim sections = IO.File.ReadAllText(file).Replace(vbCr, "").Split({vbLf & vbLf}, StringSplitOptions.None)
        Assert.Equal("[TITLE]" & vbLf & "ESSCAD UPIS SWMM", sections(0))
        Assert.Equal("[OPTIONS]" & vbLf & "FLOW_UNITS           LPS" & vbLf & "FLOW_ROUTING         DYNWAVE" & vbLf & "FORCE_MAIN_EQUATION  H-W", sections(1))
        ' The third column equals item 7 less item 24: RO1 104−101=3, RO3 104.2−101.1=3.1, RO4
        ' 103−100.2=2.8.
        Assert.Equal("[JUNCTIONS]" & vbLf & "RO1   101   3   0   0   0" & vbLf & "RO2   100.5   3   0   0   0" & vbLf & "RO3   101.1   3.1   0   0   0" & vbLf & "RO4   100.2   2.8   0   0   0", sections(2))
        ' The offsets agree with the upstream item 9 less its item 24 (RO1 101.2−101=0.2, RO3
        ' 101.4−101.1=0.3) and the downstream outlet for its own channel less its item 24 (RO2
        ' 100.6−100.5=0.1, RO4 100.3−100.2=0.1).
        Assert.Equal("[CONDUITS]" & vbLf & "RO1-RO2   RO1   RO2   50   0.01  0.2    0.1   0   0" & vbLf & "RO3-RO2   RO3   RO2   30   0.01  0.3    0.1   0   0" & vbLf & "RO2-RO4   RO2   RO4   40   0.01  0.2    0.1   0   0", sections(3))
        ' The diameters of item 5 appear divided by 1000: 300 gives 0.3 and 250 gives 0.25.
        Assert.Equal("[XSECTIONS]" & vbLf & "RO1-RO2   CIRCULAR   0.3   0   0   0   1" & vbLf & "RO3-RO2   CIRCULAR   0.25   0   0   0   1" & vbLf & "RO2-RO4   CIRCULAR   0.2   0   0   0   1", sections(4))
        ' Only the last section keeps the file's final line break.
        Assert.Equal("[COORDINATES]" & vbLf & "RO1   0   0" & vbLf & "RO2   40   30" & vbLf & "RO3   40   60" & vbLf & "RO4   80   30" & vbLf, sections(5))
    End Sub
End Class
