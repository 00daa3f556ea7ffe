Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

Partial Module FM_Module1

    ''' <summary>
    ''' The steps of every fitting routine: builds the block "Vcad" + NAREDBA + IME_LEJERA from the
    ''' entities that crtez draws about the origin (only the first time for each command and layer),
    ''' lets the user drag a reference with Class_jig and, when identifikator is 1 after the drag,
    ''' tags it with the VcadShema XData and adds it to model space on IME_LEJERA. Otherwise the
    ''' transaction is disposed uncommitted, and a definition built in this call is discarded too.
    ''' </summary>
    Private Sub ubaci_blok(ByVal crtez As Func(Of Point3d, IEnumerable(Of Entity)))
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ins_pt As New Point3d(0, 0, 0)

        Using trans As Transaction = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = trans.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim bl_ime As String = "Vcad" + NAREDBA + IME_LEJERA

            If bt.Has(bl_ime) = False Then
                bt.UpgradeOpen()
                Dim btr As New BlockTableRecord()
                btr.Name = bl_ime
                btr.Explodable = False
                bt.Add(btr)
                trans.AddNewlyCreatedDBObject(btr, True)
                For Each ent As Entity In crtez(ins_pt)
                    ' Layer is set after SetDatabaseDefaults, which would overwrite it.
                    ent.SetDatabaseDefaults(db)
                    ent.Layer = IME_LEJERA
                    btr.AppendEntity(ent)
                    trans.AddNewlyCreatedDBObject(ent, True)
                Next
            End If

            Dim blkRef As New BlockReference(ins_pt, bt(bl_ime))
            identifikator = 0
            blkRef.Rotation = ROTACIJA_OBJEKTA
            doc.Editor.Drag(New Class_jig(blkRef))

            'Zapisi podatke o naracenom elementu
            If identifikator = 1 Then
                Dim regAppTbl As RegAppTable = trans.GetObject(db.RegAppTableId, OpenMode.ForRead)
                If regAppTbl.Has("VcadShema") = False Then
                    regAppTbl.UpgradeOpen()
                    Dim RegAppTblRcd As New RegAppTableRecord()
                    RegAppTblRcd.Name = "VcadShema"
                    regAppTbl.Add(RegAppTblRcd)
                    trans.AddNewlyCreatedDBObject(RegAppTblRcd, True)
                End If

                ' The same eleven items as the other routines: application name, name, profile,
                ' working pressure and seven "0" strings.
                Dim resBufr As New List(Of TypedValue) From {New TypedValue(1001, "VcadShema"), New TypedValue(1000, IME_OBJEKTA), New TypedValue(1000, PROFIL_OBJEKTA), New TypedValue(1000, RADNI_TLAK)}
                For i = 4 To 10
                    resBufr.Add(New TypedValue(1000, "0"))
                Next
                blkRef.XData = New ResultBuffer(resBufr.ToArray())
                blkRef.Position = New Point3d(blkRef.Position.X, blkRef.Position.Y, 0)
                blkRef.SetDatabaseDefaults(db)
                blkRef.Layer = IME_LEJERA
                Dim btrGeomBlock As BlockTableRecord = trans.GetObject(bt.Item(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                btrGeomBlock.AppendEntity(blkRef)
                trans.AddNewlyCreatedDBObject(blkRef, True)
                trans.Commit()
            Else
                blkRef.Dispose()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The valve body that the gate valves and valves share: two diagonals between the ends 0.3
    ''' from the origin, 0.2 off the axis, and the end bars 0.24 to each side.
    ''' </summary>
    Private Function tijelo_ventila(ByVal o As Point3d) As Entity()
        Dim p1 As Point3d = PolarPoint(o, KUT0, 0.3)
        Dim p2 As Point3d = PolarPoint(o, KUT180, 0.3)
        Return {New Line(PolarPoint(p1, KUT270, 0.2), PolarPoint(p2, KUT90, 0.2)),
                New Line(PolarPoint(p1, KUT90, 0.2), PolarPoint(p2, KUT270, 0.2)),
                kuka(p1, KUT0), kuka(p2, KUT180)}
    End Function

    ''' <summary>
    ''' The bar across the end p of a leg that runs along kut: 0.24 to each side, as the flanged
    ''' ends and the valve ends are drawn.
    ''' </summary>
    Private Function kuka(ByVal p As Point3d, ByVal kut As Double) As Line
        Return New Line(PolarPoint(p, kut - KUT90, 0.24), PolarPoint(p, kut + KUT90, 0.24))
    End Function

    ''' <summary>
    ''' A socket (kolcak) at the end c of a leg that runs along kut: a half circle of radius 0.15
    ''' about c that bulges back toward the origin, as in MMK_22_KOMAD.
    ''' </summary>
    Private Function kolcak(ByVal c As Point3d, ByVal kut As Double) As Arc
        Return New Arc(c, 0.15, kut + KUT90, kut + KUT270)
    End Function

    ''' <summary>A flanged bend: legs of 0.3 along KUT180 and kut with a bar at each end.</summary>
    Private Function flanse_koljeno(ByVal o As Point3d, ByVal kut As Double) As Entity()
        Dim p1 As Point3d = PolarPoint(o, kut, 0.3)
        Dim p2 As Point3d = PolarPoint(o, KUT180, 0.3)
        Return {New Line(o, p1), New Line(p2, o), kuka(p1, kut), kuka(p2, KUT180)}
    End Function

    ''' <summary>
    ''' A four-sided outline along the axis: the bar across p1, h1 to each side, the bar across p2,
    ''' h2 to each side, and the two sides that join their ends.
    ''' </summary>
    Private Function okvir(ByVal p1 As Point3d, ByVal h1 As Double, ByVal p2 As Point3d, ByVal h2 As Double) As Entity()
        Return {New Line(PolarPoint(p1, KUT270, h1), PolarPoint(p1, KUT90, h1)),
                New Line(PolarPoint(p2, KUT270, h2), PolarPoint(p2, KUT90, h2)),
                New Line(PolarPoint(p1, KUT90, h1), PolarPoint(p2, KUT90, h2)),
                New Line(PolarPoint(p1, KUT270, h1), PolarPoint(p2, KUT270, h2))}
    End Function

    ''' <summary>A PE collar: the pipe from the KUT180 end to a collar 0.05 wide and 0.3 high at the KUT0 end.</summary>
    Private Function tuljak(ByVal o As Point3d) As Entity()
        Dim k1 As Point3d = PolarPoint(o, KUT0, 0.25)
        Return okvir(k1, 0.15, PolarPoint(o, KUT0, 0.3), 0.15).Concat({New Line(PolarPoint(o, KUT180, 0.3), k1)}).ToArray()
    End Function

    ''' <summary>
    ''' A flange at the KUT0 end, d1 out, and a socket about the KUT180 end, d2 out, joined along the
    ''' axis.
    ''' </summary>
    Private Function prirubnica_kolcak(ByVal o As Point3d, ByVal d1 As Double, ByVal d2 As Double) As Entity()
        Dim p1 As Point3d = PolarPoint(o, KUT0, d1)
        Dim c As Point3d = PolarPoint(o, KUT180, d2)
        Return {New Line(PolarPoint(c, KUT0, 0.15), p1), kuka(p1, KUT0), kolcak(c, KUT180)}
    End Function

    ''' <summary>Round gate valve: the valve body with a circle of radius 0.15 in the middle.</summary>
    Public Sub OKRUGLI_ZASUN()
        ubaci_blok(Function(o) tijelo_ventila(o).Concat({New Circle(o, Vector3d.ZAxis, 0.15)}))
    End Sub

    ''' <summary>Check valve: the valve body with an arrow along the axis toward KUT0.</summary>
    Public Sub POVRATNI_VENTIL()
        ubaci_blok(Function(o)
                       Dim vrh As Point3d = PolarPoint(o, KUT0, 0.15)
                       Return tijelo_ventila(o).Concat({New Line(PolarPoint(o, KUT180, 0.15), vrh),
                                                        New Line(vrh, PolarPoint(vrh, KUT180 - 0.5, 0.12)),
                                                        New Line(vrh, PolarPoint(vrh, KUT180 + 0.5, 0.12))})
                   End Function)
    End Sub

    ''' <summary>Above-ground hydrant: a circle of radius 0.3 crossed by two diagonals.</summary>
    Public Sub NADZEMNI_HIDRANT()
        ubaci_blok(Function(o) {New Circle(o, Vector3d.ZAxis, 0.3),
                                New Line(PolarPoint(o, KUT45, 0.3), PolarPoint(o, KUT45 + KUT180, 0.3)),
                                New Line(PolarPoint(o, KUT90 + KUT45, 0.3), PolarPoint(o, KUT315, 0.3))})
    End Sub

    ''' <summary>PE reducer: a taper from 0.1 off the axis at the KUT180 end to 0.05 at the KUT0 end.</summary>
    Public Sub PE_REDUKCIJA()
        ubaci_blok(Function(o) okvir(PolarPoint(o, KUT180, 0.3), 0.1, PolarPoint(o, KUT0, 0.3), 0.05))
    End Sub

    ''' <summary>PE tee: the run from end to end 0.3 each side and the branch of 0.3 along KUT90.</summary>
    Public Sub PE_T_KOMAD()
        ubaci_blok(Function(o) {New Line(PolarPoint(o, KUT180, 0.3), PolarPoint(o, KUT0, 0.3)),
                                New Line(o, PolarPoint(o, KUT90, 0.3))})
    End Sub

    Public Sub PE_TULJAK()
        ubaci_blok(AddressOf tuljak)
    End Sub

    ''' <summary>PE collar with a loose flange: the collar and a flange bar just behind it.</summary>
    Public Sub PE_TULJAK_S_PRIRUBNICOM()
        ubaci_blok(Function(o) tuljak(o).Concat({kuka(PolarPoint(o, KUT0, 0.22), KUT0)}))
    End Sub

    ''' <summary>Flanged socket piece: a flange at the KUT0 end and a socket at the KUT180 end.</summary>
    Public Sub F_KOMAD()
        ubaci_blok(Function(o) prirubnica_kolcak(o, 0.3, 0.34))
    End Sub

    ''' <summary>Double-flanged pipe: the axis from end to end, 0.3 each side, with a flange at each end.</summary>
    Private Function ravna_s_prirubnicama(ByVal o As Point3d) As Entity()
        Dim p1 As Point3d = PolarPoint(o, KUT0, 0.3)
        Dim p2 As Point3d = PolarPoint(o, KUT180, 0.3)
        Return {New Line(p2, p1), kuka(p1, KUT0), kuka(p2, KUT180)}
    End Function

    Public Sub FF_KOMAD()
        ubaci_blok(AddressOf ravna_s_prirubnicama)
    End Sub

    Public Sub FFK_45_KOMAD()
        ubaci_blok(Function(o) flanse_koljeno(o, KUT45))
    End Sub

    Public Sub FFK_11_KOMAD()
        ubaci_blok(Function(o) flanse_koljeno(o, KUT11))
    End Sub

    ''' <summary>Flanged 90° bend: legs along KUT90 and KUT180 joined by an arc, as N_KOMAD without its foot.</summary>
    Public Sub Q_KOMAD()
        ubaci_blok(Function(o)
                       Dim p1 As Point3d = PolarPoint(o, KUT90, 0.3)
                       Dim p2 As Point3d = PolarPoint(o, KUT180, 0.3)
                       Return {New Arc(PolarPoint(o, KUT90 + KUT45, 0.1414), 0.1, KUT270, KUT0),
                               New Line(PolarPoint(o, KUT90, 0.1), p1), New Line(p2, PolarPoint(o, KUT180, 0.1)),
                               kuka(p1, KUT90), kuka(p2, KUT180)}
                   End Function)
    End Sub

    ''' <summary>Flanged tee: TT_KOMAD without the leg along KUT270.</summary>
    Public Sub T_KOMAD()
        ubaci_blok(Function(o)
                       Dim p3 As Point3d = PolarPoint(o, KUT90, 0.3)
                       Return ravna_s_prirubnicama(o).Concat({New Line(o, p3), kuka(p3, KUT90)})
                   End Function)
    End Sub

    ''' <summary>Socket adapter: a socket at the KUT180 end and a flange at the KUT0 end, both 0.3559 out.</summary>
    Public Sub ALK2()
        ubaci_blok(Function(o) prirubnica_kolcak(o, 0.3559, 0.3559))
    End Sub

    ''' <summary>Flanged spigot: a plain end at KUT180 (0.3) and a flange at the KUT0 end.</summary>
    Public Sub E_KOMAD()
        ubaci_blok(Function(o)
                       Dim p1 As Point3d = PolarPoint(o, KUT0, 0.3)
                       Return {New Line(PolarPoint(o, KUT180, 0.3), p1), kuka(p1, KUT0)}
                   End Function)
    End Sub

    ''' <summary>Double socket tee with a flanged branch along KUT90.</summary>
    Public Sub MMA_KOMAD()
        ubaci_blok(Function(o)
                       Dim p3 As Point3d = PolarPoint(o, KUT90, 0.3)
                       Return {kolcak(PolarPoint(o, KUT0, 0.3), KUT0), kolcak(PolarPoint(o, KUT180, 0.3), KUT180),
                               New Line(PolarPoint(o, KUT180, 0.15), PolarPoint(o, KUT0, 0.15)),
                               New Line(o, p3), kuka(p3, KUT90)}
                   End Function)
    End Sub

    ''' <summary>All-socket tee: sockets at the KUT0, KUT180 and KUT90 ends.</summary>
    Public Sub MMB_KOMAD()
        ubaci_blok(Function(o) {kolcak(PolarPoint(o, KUT0, 0.3), KUT0), kolcak(PolarPoint(o, KUT180, 0.3), KUT180),
                                kolcak(PolarPoint(o, KUT90, 0.3), KUT90),
                                New Line(PolarPoint(o, KUT180, 0.15), PolarPoint(o, KUT0, 0.15)),
                                New Line(o, PolarPoint(o, KUT90, 0.15))})
    End Sub

    ''' <summary>
    ''' Double socket 11° bend, as MMK_22_KOMAD, with the second socket 0.34 out where Class_jig puts
    ''' that end.
    ''' </summary>
    Public Sub MMK_11_KOMAD()
        ubaci_blok(Function(o) {kolcak(PolarPoint(o, KUT180, 0.3), KUT180), kolcak(PolarPoint(o, KUT11, 0.34), KUT11),
                                New Line(o, PolarPoint(o, KUT11, 0.19)), New Line(PolarPoint(o, KUT180, 0.15), o)})
    End Sub

    ''' <summary>Collar: a sleeve between two sockets at the ends 0.3 out.</summary>
    Public Sub U_KOMAD()
        ubaci_blok(Function(o)
                       Dim c1 As Point3d = PolarPoint(o, KUT0, 0.3)
                       Dim c2 As Point3d = PolarPoint(o, KUT180, 0.3)
                       Return {kolcak(c1, KUT0), kolcak(c2, KUT180),
                               New Line(PolarPoint(c2, KUT90, 0.15), PolarPoint(c1, KUT90, 0.15)),
                               New Line(PolarPoint(c2, KUT270, 0.15), PolarPoint(c1, KUT270, 0.15))}
                   End Function)
    End Sub

    ''' <summary>Short collar: a box 0.3 high from 0.075 along KUT180 to 0.115 along KUT0.</summary>
    Public Sub UEM_KOMAD()
        ubaci_blok(Function(o) okvir(PolarPoint(o, KUT180, 0.075), 0.15, PolarPoint(o, KUT0, 0.115), 0.15))
    End Sub

End Module
