' Draws a flow label for one pipe section into the active drawing and stores its calculation
' values on it. crtaj_oznaku_protoka2 builds a block definition around the origin, holding two
' text lines and a rectangular frame, or reuses a definition of the same name. It then inserts a
' reference at the shared point pt_proracun, turned by crt_ident_rotacija and flipped when needed
' so the text reads upright. It passes the new reference to XDATA_upisi_u_objekt_PRORACUN, which
' writes the values as extended data under "WDproracun". Finally it moves pt_proracun on, so the
' next call places its label further along the same direction.
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports Application = Gssoft.Gscad.ApplicationServices.Core.Application

Partial Module Module1_WD
    ''' <summary>
    ''' Nonzero enables label drawing; when it is 0, crtaj_oznaku_protoka2 exits at once and draws
    ''' nothing.
    ''' </summary>
    Public crt_ident_oznaka As Integer
    ''' <summary>
    ''' Angle that sets both the label's rotation and the direction in which pt_proracun advances
    ''' after each label.
    ''' </summary>
    Public crt_ident_rotacija As Double
    ''' <summary>
    ''' World point where the next label is inserted; only X and Y are used, and each drawn label
    ''' moves it 250 units on.
    ''' </summary>
    Public pt_proracun As Point3d
    ''' <summary>
    ''' Angles used as PolarPoint directions and as bounds of the rotation ranges in
    ''' crtaj_oznaku_protoka2.
    ''' </summary>
    Public kut270 As Double
    Public kut180 As Double
    Public kut0 As Double

    ''' <summary>
    ''' Parameters are untyped and reach the XData call as strings, so any value convertible to
    ''' String works. Returns Nothing when drawing is disabled, otherwise 0.
    ''' </summary>
    Public Function crtaj_oznaku_protoka2(Protok, Profil_cijevi, podatak2_ukupno, podatak10_ukupno, JO_ukupno, oznaka, brzina, profil_bez_d)
        If crt_ident_oznaka = 0 Then
            Exit Function
        End If
        ' Every entity below goes on SolvoZa_PRORACUN, so this call comes before the transaction
        ' that assigns that layer.
        Call kreiraj_lejer("SolvoZa_PRORACUN", 7)
        Dim pozicija_stih As String = "lijeva"
        Dim vrij_1 As Double = 0
        Dim vrij_2 As Integer = 0
        Dim vrij_3 As Double = crt_ident_rotacija
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim acBlkTbl As BlockTable
        Dim doc1 As Document = Application.DocumentManager.MdiActiveDocument
        Dim db1 As Database = doc1.Database
        ' The block name joins the Timedate() result with oznaka. If a later call builds the same
        ' name, it reuses the first definition, so the first call's texts and frame stay even when
        ' Protok or the profile differ.
        Dim ime_bloka As String = Timedate() & oznaka
        Dim p3d As New Point3d(0, 0, 0)
        ' These defaults cover angles outside the four ranges below, such as negative angles or
        ' exactly kut270+kut90: the label stays left-aligned and is turned only by
        ' crt_ident_rotacija.
        pozicija_stih = "lijeva"
        vrij_1 = vrij_3
        ' Angles in (kut90, kut270] switch the label to right alignment and turn it by
        ' kut180 more, so its text reads upright. For example, an angle of 135 gives 315.
        If vrij_3 >= kut0 And vrij_3 <= kut90 Then
            pozicija_stih = "lijeva"
            vrij_1 = vrij_3
        End If
        If vrij_3 > kut90 And vrij_3 <= kut180 Then
            pozicija_stih = "desna"
            vrij_1 = vrij_3 + kut180
        End If
        If vrij_3 > kut180 And vrij_3 <= kut270 Then
            pozicija_stih = "desna"
            vrij_1 = vrij_3 + kut180
        End If
        If vrij_3 > kut270 And vrij_3 < kut270 + kut90 Then
            pozicija_stih = "lijeva"
            vrij_1 = vrij_3
        End If
        Using docLock As DocumentLock = doc1.LockDocument
            Using acTrans As Transaction = db1.TransactionManager.StartTransaction
                acBlkTbl = acTrans.GetObject(db1.BlockTableId, OpenMode.ForRead)
                ' Only a new name gets a definition built here; the Else branch just inserts
                ' another reference to the existing one.
                If acBlkTbl.Has("OZN_PR_" & ime_bloka) = False Then
                    ' The table was opened for read, so it must be upgraded to write before Add.
                    acBlkTbl.UpgradeOpen()
                    Dim acBlkTblRec As New BlockTableRecord
                    With acBlkTblRec
                        .Name = "OZN_PR_" & ime_bloka
                        .Explodable = True
                    End With
                    acBlkTbl.Add(acBlkTblRec)
                    acTrans.AddNewlyCreatedDBObject(acBlkTblRec, True)

                    'NASLOV za  podatke -------------------------------------------------------------------------------------------------	
                    Dim txt_stith As New DBText
                    txt_stith.SetDatabaseDefaults(db)
                    If pozicija_stih = "lijeva" Then
                        txt_stith.HorizontalMode = TextHorizontalMode.TextLeft
                        txt_stith.VerticalMode = TextVerticalMode.TextBottom
                    Else
                        txt_stith.HorizontalMode = TextHorizontalMode.TextRight
                        txt_stith.VerticalMode = TextVerticalMode.TextBottom
                    End If
                    ' The heading anchor is 3 units above the origin and 10 units sideways, toward
                    ' kut0 when left-aligned or kut180 when right-aligned. Its bottom edge sits on
                    ' that point, so the heading stays above the frame's centre line.
                    Dim p1_naslov As Point3d
                    p1_naslov = PolarPoint(p3d, kut90, 3)
                    p1_naslov = PolarPoint(p1_naslov, kut0, 10)
                    If pozicija_stih = "desna" Then
                        p1_naslov = PolarPoint(p3d, kut90, 3)
                        p1_naslov = PolarPoint(p1_naslov, kut180, 10)
                    End If
                    txt_stith.Position = p1_naslov
                    ' With left/right and bottom/top justification, the alignment point decides
                    ' where the text lands, so both points get the same value.
                    txt_stith.AlignmentPoint = p1_naslov
                    ' Text has rotation 0 in block coordinates; the block reference's rotation
                    ' turns it together with the frame.
                    txt_stith.Rotation = 0
                    txt_stith.Height = 18
                    txt_stith.WidthFactor = 0.7
                    txt_stith.TextString = oznaka & " " & Profil_cijevi
                    txt_stith.Layer = "SolvoZa_PRORACUN"
                    acBlkTblRec.AppendEntity(txt_stith)
                    acTrans.AddNewlyCreatedDBObject(txt_stith, True)

                    Dim txt_stithh As New DBText
                    txt_stithh.SetDatabaseDefaults(db)
                    If pozicija_stih = "lijeva" Then
                        txt_stithh.HorizontalMode = TextHorizontalMode.TextLeft
                        txt_stithh.VerticalMode = TextVerticalMode.TextTop
                    Else
                        txt_stithh.HorizontalMode = TextHorizontalMode.TextRight
                        txt_stithh.VerticalMode = TextVerticalMode.TextTop
                    End If
                    ' The data line hangs top-aligned from a point 8 units below the origin, so
                    ' the two lines sit on either side of the origin with an 11-unit gap.
                    Dim p1_podaci As Point3d
                    p1_podaci = PolarPoint(p3d, kut270, 8)
                    p1_podaci = PolarPoint(p1_podaci, kut0, 10)
                    If pozicija_stih = "desna" Then
                        p1_podaci = PolarPoint(p3d, kut270, 8)
                        p1_podaci = PolarPoint(p1_podaci, kut180, 10)
                    End If
                    txt_stithh.Position = p1_podaci
                    txt_stithh.AlignmentPoint = p1_podaci
                    txt_stithh.Rotation = 0
                    txt_stithh.Height = 18
                    txt_stithh.WidthFactor = 0.7
                    txt_stithh.TextString = "J.O.= " & JO_ukupno & ", q=" & Protok.ToString & " l/s"
                    txt_stithh.Layer = "SolvoZa_PRORACUN"
                    acBlkTblRec.AppendEntity(txt_stithh)
                    acTrans.AddNewlyCreatedDBObject(txt_stithh, True)

                    ' Frame corners: p21 and p22 are 40 above and below the origin, and p23 and
                    ' p24 lie 240 further along kut0, or along kut180 when right-aligned. Together
                    ' they give an 80 by 240 rectangle with one short side through the insertion
                    ' point.
                    Dim p21 As Point3d
                    p21 = PolarPoint(p3d, kut90, 40)
                    Dim p22 As Point3d
                    p22 = PolarPoint(p3d, kut270, 40)
                    Dim p23 As Point3d
                    p23 = PolarPoint(p21, kut0, 240)
                    Dim p24 As Point3d
                    p24 = PolarPoint(p22, kut0, 240)
                    If pozicija_stih = "desna" Then
                        p21 = PolarPoint(p3d, kut90, 40)
                        p22 = PolarPoint(p3d, kut270, 40)
                        p23 = PolarPoint(p21, kut180, 240)
                        p24 = PolarPoint(p22, kut180, 240)
                    End If
                    Dim hollineamk11 As New Line(p21, p22)
                    hollineamk11.SetDatabaseDefaults(db)
                    hollineamk11.Visible = True
                    hollineamk11.Layer = "SolvoZa_PRORACUN"
                    hollineamk11.ColorIndex = 6
                    acBlkTblRec.AppendEntity(hollineamk11)
                    acTrans.AddNewlyCreatedDBObject(hollineamk11, True)


                    Dim hollineamk12 As New Line(p21, p23)
                    hollineamk12.SetDatabaseDefaults(db)
                    hollineamk12.Visible = True
                    hollineamk12.Layer = "SolvoZa_PRORACUN"
                    hollineamk12.ColorIndex = 6
                    acBlkTblRec.AppendEntity(hollineamk12)
                    acTrans.AddNewlyCreatedDBObject(hollineamk12, True)


                    Dim hollineamk13 As New Line(p22, p24)
                    hollineamk13.SetDatabaseDefaults(db)
                    hollineamk13.Visible = True
                    hollineamk13.Layer = "SolvoZa_PRORACUN"
                    hollineamk13.ColorIndex = 6
                    acBlkTblRec.AppendEntity(hollineamk13)
                    acTrans.AddNewlyCreatedDBObject(hollineamk13, True)


                    Dim hollineamk14 As New Line(p24, p23)
                    hollineamk14.SetDatabaseDefaults(db)
                    hollineamk14.Visible = True
                    hollineamk14.Layer = "SolvoZa_PRORACUN"
                    hollineamk14.ColorIndex = 6
                    acBlkTblRec.AppendEntity(hollineamk14)
                    acTrans.AddNewlyCreatedDBObject(hollineamk14, True)

                    ' The reference sits at pt_proracun with rotation vrij_1. For a right-aligned
                    ' label the frame runs toward kut180 inside the block, and the extra kut180
                    ' turn makes it run along crt_ident_rotacija in the drawing, just as a
                    ' left-aligned frame does.
                    Dim blkId As ObjectId = acBlkTbl(acBlkTblRec.Name)
                    Dim acBlkRef As New BlockReference(p3d, blkId)
                    crt_ident = 0
                    acBlkRef.Rotation = vrij_1
                    With pt_proracun
                        acBlkRef.Position = New Point3d(pt_proracun.X, pt_proracun.Y, 0)
                    End With
                    acBlkRef.SetDatabaseDefaults(db1)
                    acBlkRef.Layer = "SolvoZa_PRORACUN"
                    Dim acBlkTblRec2 As BlockTableRecord
                    acBlkTblRec2 = acTrans.GetObject(acBlkTbl.Item(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    acBlkTblRec2.AppendEntity(acBlkRef)
                    ' The reference is appended to model space first, so it has an ObjectId before
                    ' the XData call. The eight trailing "0" strings fill slots 8 to 15.
                    XDATA_upisi_u_objekt_PRORACUN(acBlkRef.ObjectId, "WDproracun", Protok, Profil_cijevi, podatak2_ukupno, podatak10_ukupno, JO_ukupno, brzina, profil_bez_d, "0", "0", "0", "0", "0", "0", "0", "0")
                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)

                    acTrans.Commit()
                    acTrans.Dispose()
                Else

                    ' For a reused definition no geometry is added, only a new reference with this
                    ' call's position, rotation and XData.
                    Dim blk_nast As String = "OZN_PR_" & ime_bloka
                    Dim blkId As ObjectId = acBlkTbl(blk_nast)
                    Dim acBlkRef As New BlockReference(p3d, blkId)
                    crt_ident = 0
                    acBlkRef.Rotation = vrij_1
                    With pt_proracun
                        acBlkRef.Position = New Point3d(pt_proracun.X, pt_proracun.Y, 0)
                    End With
                    acBlkRef.SetDatabaseDefaults(db1)
                    acBlkRef.Layer = "SolvoZa_PRORACUN"
                    Dim acBlkTblRec2 As BlockTableRecord
                    acBlkTblRec2 = acTrans.GetObject(acBlkTbl.Item(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    acBlkTblRec2.AppendEntity(acBlkRef)
                    XDATA_upisi_u_objekt_PRORACUN(acBlkRef.ObjectId, "WDproracun", Protok, Profil_cijevi, podatak2_ukupno, podatak10_ukupno, JO_ukupno, brzina, profil_bez_d, "0", "0", "0", "0", "0", "0", "0", "0")
                    acTrans.AddNewlyCreatedDBObject(acBlkRef, True)
                    acTrans.Commit()
                    acTrans.Dispose()
                End If

            End Using
        End Using
        ' Advance 250 along the unflipped crt_ident_rotacija, which is 10 more than the frame
        ' length, so successive frames line up with a 10-unit gap. For example, angle 0 and point
        ' (100, 50) give (350, 50) for the next label.
        pt_proracun = PolarPoint(pt_proracun, crt_ident_rotacija, 250)
        Return 0
    End Function
    ''' <summary>
    ''' Stores podatak1 to podatak15 as ASCII string XData on the given object under the application
    ''' name podatak0, in its own transaction and document lock. Returns True.
    ''' </summary>
    Public Function XDATA_upisi_u_objekt_PRORACUN(ID_objekta As ObjectId, ByVal podatak0 As String, ByVal podatak1 As String, ByVal podatak2 As String, ByVal podatak3 As String, ByVal podatak4 As String, ByVal podatak5 As String, ByVal podatak6 As String, ByVal podatak7 As String, ByVal podatak8 As String, ByVal podatak9 As String, ByVal podatak10 As String, ByVal podatak11 As String, ByVal podatak12 As String, ByVal podatak13 As String, ByVal podatak14 As String, ByVal podatak15 As String) As Object
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim bt As BlockTable
        Using docLock As DocumentLock = doc.LockDocument
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                bt = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
                Dim obj_with_xdata As DBObject = tr.GetObject(ID_objekta, OpenMode.ForWrite)
                Dim regAppTbl As RegAppTable
                regAppTbl = DirectCast(tr.GetObject(db.RegAppTableId, OpenMode.ForRead), RegAppTable)
                ' XData with an unregistered application name is not accepted, so the name is
                ' added to the RegApp table before it is used.
                If Not regAppTbl.Has(podatak0) Then
                    regAppTbl.UpgradeOpen()
                    Dim ra As New RegAppTableRecord()
                    ra.Name = podatak0
                    regAppTbl.Add(ra)
                    tr.AddNewlyCreatedDBObject(ra, True)
                End If
                ' An upper bound of 15 gives 16 entries: index 0 holds the application name and
                ' indexes 1 to 15 hold the strings in order.
                Dim xdVvar As TypedValue() = New TypedValue(15) {}
                xdVvar.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataRegAppName), podatak0), 0)
                xdVvar.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), podatak1), 1)
                xdVvar.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), podatak2), 2)
                xdVvar.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), podatak3), 3)
                xdVvar.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), podatak4), 4)
                xdVvar.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), podatak5), 5)
                xdVvar.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), podatak6), 6)
                xdVvar.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), podatak7), 7)
                xdVvar.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), podatak8), 8)
                xdVvar.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), podatak9), 9)
                xdVvar.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), podatak10), 10)
                xdVvar.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), podatak11), 11)
                xdVvar.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), podatak12), 12)
                xdVvar.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), podatak13), 13)
                xdVvar.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), podatak14), 14)
                xdVvar.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), podatak15), 15)
                Dim rb As New ResultBuffer(xdVvar)
                ' Assigning XData replaces whatever the object already held under this application
                ' name.
                obj_with_xdata.XData = rb
                tr.Commit()
                regAppTbl.Dispose()
                rb.Dispose()
                tr.Dispose()
            End Using
        End Using
        Return True
    End Function

End Module
