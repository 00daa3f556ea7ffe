' Inserts one opening into model space of the active drawing as a reference to a block. The
' block's definition is built from the size and shape inputs the first time that name is needed,
' and reused after that. The numeric inputs are first rewritten to the current culture's decimal
' separator so the later text-to-number conversions can parse them. Everything else happens in one
' transaction: find or create the definition, create the reference, attach two extended data
' groups, then place, layer, rotate and append it. Nothing is kept unless the transaction reaches
' Commit.
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Bricscad.ApplicationServices

Module Module1_h

    ''' <summary>
    ''' Places one opening as a reference to a block named after its size and shape (Podatak17) and stores the inputs
    ''' as extended data on it. All inputs arrive as text. Podatak11 is the width or diameter
    ''' and Podatak12 the height, both in hundredths of a drawing unit: "40" gives 0.4. rotacija
    ''' is the block rotation in radians. broj_s is appended to the target layer name.
    ''' </summary>
    Public Sub ro_import(ByVal Podatak1 As String, ByVal Podatak2 As String, ByVal Podatak3 As String, ByVal Podatak4 As String, ByVal Podatak5 As String, ByVal Podatak6 As String, ByVal Podatak7 As String, ByVal Podatak8 As String, _
                              ByVal Podatak9 As String, ByVal Podatak10 As String, ByVal Podatak11 As String, ByVal Podatak12 As String, ByVal Podatak13 As String, ByVal Podatak14 As String, _
                              ByVal Podatak15 As String, ByVal Podatak16 As String, ByVal Podatak17 As String, ByVal Podatak18 As String, ByVal Podatak19 As String, ByVal Podatak20 As String, _
                              ByVal Podatak21 As String, ByVal Podatak22 As String, ByVal Podatak23 As String, ByVal Podatak24 As String, ByVal Podatak25 As String, ByVal Podatak26 As String, _
                              ByVal Podatak27 As String, ByVal Podatak28 As String, ByVal Podatak29 As String, ByVal Podatak30 As String, ByVal tocka_x As String, ByVal tocka_y As String, ByVal rotacija As String, ByVal broj_s As String)

        '**********************************************************************************************************************************
        '* RO                                                                                                                             *
        '**********************************************************************************************************************************

        Dim acDoc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        ' All table lookups and the new reference go into the database of the active document
        ' only.
        Dim acCurDb As Database = acDoc.Database

        Dim smjer As String
        ' Fixed suffix after the size in every block name built below.
        smjer = "m"

        ' Scale factor multiplied into every size and offset below. At 1 the geometry is in the
        ' drawing's own units, so "40" hundredths gives 0.4.
        Dim mjerilo As Integer
        mjerilo = 1

        ' Used only as a probe. Its text form under the current culture is "0.6" or "0,6", and the
        ' second character shows the decimal separator.
        Dim mj As Double
        mj = 0.6

        '************************************************************************************************************************
        '* Slijedi ubacivanje bloka prema prosljedjenim vrijednostima                                                           *
        '************************************************************************************************************************

        If Mid(mj.ToString, 2, 1) = "." Then
            ' The culture uses a point, so any comma in the inputs becomes a point. Podatak1 and
            ' broj_s are left as given. Podatak11, Podatak12 and Podatak17 are rewritten before
            ' they go into the block name, so "0,5" and "0.5" lead to the same name.
            Podatak2 = Podatak2.Replace(",", ".")
            Podatak3 = Podatak3.Replace(",", ".")
            Podatak4 = Podatak4.Replace(",", ".")
            Podatak5 = Podatak5.Replace(",", ".")
            Podatak6 = Podatak6.Replace(",", ".")
            Podatak7 = Podatak7.Replace(",", ".")
            Podatak8 = Podatak8.Replace(",", ".")
            Podatak9 = Podatak9.Replace(",", ".")
            Podatak10 = Podatak10.Replace(",", ".")
            Podatak11 = Podatak11.Replace(",", ".")
            Podatak12 = Podatak12.Replace(",", ".")
            Podatak13 = Podatak13.Replace(",", ".")
            Podatak14 = Podatak14.Replace(",", ".")
            Podatak15 = Podatak15.Replace(",", ".")
            Podatak16 = Podatak16.Replace(",", ".")
            Podatak17 = Podatak17.Replace(",", ".")
            Podatak18 = Podatak18.Replace(",", ".")
            Podatak19 = Podatak19.Replace(",", ".")
            Podatak20 = Podatak20.Replace(",", ".")
            Podatak21 = Podatak21.Replace(",", ".")
            Podatak22 = Podatak22.Replace(",", ".")
            Podatak23 = Podatak23.Replace(",", ".")
            Podatak24 = Podatak24.Replace(",", ".")
            Podatak25 = Podatak25.Replace(",", ".")
            Podatak26 = Podatak26.Replace(",", ".")
            Podatak27 = Podatak27.Replace(",", ".")
            Podatak28 = Podatak28.Replace(",", ".")
            Podatak29 = Podatak29.Replace(",", ".")
            Podatak30 = Podatak30.Replace(",", ".")
            tocka_x = tocka_x.Replace(",", ".")
            tocka_y = tocka_y.Replace(",", ".")
            rotacija = rotacija.Replace(",", ".")

        End If
        ' The culture uses a comma, so the reverse mapping runs. At most one of the two branches
        ' runs, because the probe has one second character. Under a culture with any other
        ' separator neither runs and the inputs stay as given.
        If Mid(mj.ToString, 2, 1) = "," Then
            Podatak2 = Podatak2.Replace(".", ",")
            Podatak3 = Podatak3.Replace(".", ",")
            Podatak4 = Podatak4.Replace(".", ",")
            Podatak5 = Podatak5.Replace(".", ",")
            Podatak6 = Podatak6.Replace(".", ",")
            Podatak7 = Podatak7.Replace(".", ",")
            Podatak8 = Podatak8.Replace(".", ",")
            Podatak9 = Podatak9.Replace(".", ",")
            Podatak10 = Podatak10.Replace(".", ",")
            Podatak11 = Podatak11.Replace(".", ",")
            Podatak12 = Podatak12.Replace(".", ",")
            Podatak13 = Podatak13.Replace(".", ",")
            Podatak14 = Podatak14.Replace(".", ",")
            Podatak15 = Podatak15.Replace(".", ",")
            Podatak16 = Podatak16.Replace(".", ",")
            Podatak17 = Podatak17.Replace(".", ",")
            Podatak18 = Podatak18.Replace(".", ",")
            Podatak19 = Podatak19.Replace(".", ",")
            Podatak20 = Podatak20.Replace(".", ",")
            Podatak21 = Podatak21.Replace(".", ",")
            Podatak22 = Podatak22.Replace(".", ",")
            Podatak23 = Podatak23.Replace(".", ",")
            Podatak24 = Podatak24.Replace(".", ",")
            Podatak25 = Podatak25.Replace(".", ",")
            Podatak26 = Podatak26.Replace(".", ",")
            Podatak27 = Podatak27.Replace(".", ",")
            Podatak28 = Podatak28.Replace(".", ",")
            Podatak29 = Podatak29.Replace(".", ",")
            Podatak30 = Podatak30.Replace(".", ",")
            tocka_x = tocka_x.Replace(".", ",")
            tocka_y = tocka_y.Replace(".", ",")
            rotacija = rotacija.Replace(".", ",")
        End If


        Dim tr As Point3d

        ' Point3d takes Doubles, so tocka_x and tocka_y are converted from text implicitly under
        ' the current culture, which is why the separator rewrite must come first. Non-numeric
        ' text throws here, before any transaction starts.
        tr = New Point3d(tocka_x, tocka_y, 0.0)

        Dim ins_kut As Double
        ' The value is used as given, in radians: "1.5708" turns the reference about a quarter
        ' turn. Text that is not a number throws here, before anything is written to the drawing.
        ins_kut = CDbl(rotacija)
        Dim ins_tocka As Point3d
        ' The block geometry is built around the origin and the reference is first created there.
        ' The real position tr is applied later.
        ins_tocka = New Point3d(0, 0, 0)

        '************************************************************************************************************************
        '* POKRETANJE TRANSAKCIJE                                                                                               *
        '************************************************************************************************************************
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim acBlkTbl As BlockTable
            ' Opened for read. It is upgraded to write only when a new definition has to be added.
            acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, _
                                           OpenMode.ForRead)


            '************************************************************************************************************************
            '* ACAD BLOCK KREIRANJE    Provjerava se postoji li trazeni blok                                                        *
            '************************************************************************************************************************

            If Not acBlkTbl.Has("TELVILIOOro_" & Podatak11 & "x" & Podatak12 & smjer & Podatak17) Then
                ' The name is the key for reusing definitions. Width 40, height 30 and shape
                ' OKRUGLO give TELVILIOOro_40x30mOKRUGLO. Any later call with the same three texts
                ' takes the Else branch and reuses that definition. Upgrading to write is required
                ' before Add.
                acBlkTbl.UpgradeOpen()

                Dim acBlkTblRec As BlockTableRecord
                acBlkTblRec = New BlockTableRecord
                acBlkTblRec.Name = "TELVILIOOro_" & Podatak11 & "x" & Podatak12 & smjer & Podatak17
                ' Keeps references of this block from being exploded into loose entities.
                acBlkTblRec.Explodable = False
                acBlkTbl.Add(acBlkTblRec)

                ' Registering the new record with the transaction makes it part of the commit, or
                ' of the rollback if the transaction is never committed.
                acTrans.AddNewlyCreatedDBObject(acBlkTblRec, True)

                ' Only the exact uppercase text OKRUGLO gives circles. Any other value of
                ' Podatak17, including lowercase, gives the rectangular outline.
                If Podatak17 = "OKRUGLO" Then
                    Dim Okrugli As New Circle
                    Okrugli.SetDatabaseDefaults(acCurDb)
                    Okrugli.Center = ins_tocka
                    ' Podatak11 is a diameter in hundredths: "40" gives 0.4 and a radius of 0.2.
                    ' CDec throws on non-numeric text. The definition is already added at that
                    ' point, and it is discarded only because the transaction is left uncommitted.
                    Okrugli.Radius = CDec(Podatak11) / 100 * mjerilo / 2
                    Okrugli.Layer = "TELVILIO_RO"
                    acBlkTblRec.AppendEntity(Okrugli)
                    acTrans.AddNewlyCreatedDBObject(Okrugli, True)

                    ' Diameters above 10 hundredths get a second concentric circle 0.06 larger in
                    ' radius, so "40" gives radii 0.2 and 0.26. A value of exactly "10" or less
                    ' gives only the inner circle.
                    If CDec(Podatak11) > 10 Then
                        Dim okrugli2 As New Circle
                        okrugli2.SetDatabaseDefaults(acCurDb)
                        okrugli2.Center = ins_tocka
                        okrugli2.Radius = CDec(Podatak11) / 100 * mjerilo / 2 + 0.06 * mjerilo
                        okrugli2.Layer = "TELVILIO_RO"
                        acBlkTblRec.AppendEntity(okrugli2)
                        acTrans.AddNewlyCreatedDBObject(okrugli2, True)
                    End If
                Else

                    Dim Pravo_1 As Line
                    Dim t1 As Point3d
                    Dim t2 As Point3d
                    Dim t3 As Point3d
                    Dim t4 As Point3d
                    ' The inner outline comes from a chain of PolarPoint steps. Half height along
                    ' kut90, then half width along kut180 reaches corner t2. Then full width along
                    ' angle 0, full height along kut270 and full width along kut180 follow. For 40
                    ' x 30 the steps are 0.15, 0.2, 0.4, 0.3 and 0.4.
                    t1 = PolarPoint(ins_tocka, kut90, CDec(Podatak12) / 100 * mjerilo / 2)
                    t2 = PolarPoint(t1, kut180, CDec(Podatak11) / 100 * mjerilo / 2)
                    t3 = PolarPoint(t2, 0, CDec(Podatak11) / 100 * mjerilo)
                    t4 = PolarPoint(t3, kut270, CDec(Podatak12) / 100 * mjerilo)
                    Dim kraj As Point3d
                    kraj = PolarPoint(t4, kut180, CDec(Podatak11) / 100 * mjerilo)
                    ' Four Lines join t2, t3, t4, kraj and back to t2. t1 is only a stepping point
                    ' and is not drawn. Each Line gets database defaults before its layer, so the
                    ' fixed layer replaces the current one.
                    Pravo_1 = New Line(t2, t3)
                    Pravo_1.SetDatabaseDefaults(acCurDb)
                    Pravo_1.Layer = "TELVILIO_RO"
                    acBlkTblRec.AppendEntity(Pravo_1)
                    acTrans.AddNewlyCreatedDBObject(Pravo_1, True)
                    Pravo_1 = New Line(t3, t4)
                    Pravo_1.SetDatabaseDefaults(acCurDb)
                    Pravo_1.Layer = "TELVILIO_RO"
                    acBlkTblRec.AppendEntity(Pravo_1)
                    acTrans.AddNewlyCreatedDBObject(Pravo_1, True)
                    Pravo_1 = New Line(t4, kraj)
                    Pravo_1.SetDatabaseDefaults(acCurDb)
                    Pravo_1.Layer = "TELVILIO_RO"
                    acBlkTblRec.AppendEntity(Pravo_1)
                    acTrans.AddNewlyCreatedDBObject(Pravo_1, True)
                    Pravo_1 = New Line(kraj, t2)
                    Pravo_1.SetDatabaseDefaults(acCurDb)
                    Pravo_1.Layer = "TELVILIO_RO"
                    acBlkTblRec.AppendEntity(Pravo_1)
                    acTrans.AddNewlyCreatedDBObject(Pravo_1, True)

                    Dim t5 As Point3d
                    Dim t6 As Point3d
                    Dim t7 As Point3d
                    Dim t8 As Point3d
                    Dim t9 As Point3d
                    ' The outer outline follows the same path, adding 0.1 to each half step and
                    ' 0.2 to each full step. For 40 x 30 the steps become 0.25, 0.3, 0.6, 0.5 and
                    ' 0.6, so its sides are 0.2 longer than the inner loop's.
                    t5 = PolarPoint(ins_tocka, kut90, CDec(Podatak12) / 100 * mjerilo / 2 + 0.1 * mjerilo)
                    t6 = PolarPoint(t5, kut180, CDec(Podatak11) / 100 * mjerilo / 2 + 0.1 * mjerilo)
                    t7 = PolarPoint(t6, 0, CDec(Podatak11) / 100 * mjerilo + 0.2 * mjerilo)
                    t8 = PolarPoint(t7, kut270, CDec(Podatak12) / 100 * mjerilo + 0.2 * mjerilo)
                    t9 = PolarPoint(t8, kut180, CDec(Podatak11) / 100 * mjerilo + 0.2 * mjerilo)

                    Pravo_1 = New Line(t6, t7)
                    Pravo_1.SetDatabaseDefaults(acCurDb)
                    ' As with the circle, the outer loop is added only for widths above 10
                    ' hundredths; the height is not tested. A width of 10 or less leaves a single
                    ' rectangle.
                    If CDec(Podatak11) > 10 Then
                        Pravo_1.Layer = "TELVILIO_RO"
                        acBlkTblRec.AppendEntity(Pravo_1)
                        acTrans.AddNewlyCreatedDBObject(Pravo_1, True)
                        Pravo_1 = New Line(t7, t8)
                        Pravo_1.SetDatabaseDefaults(acCurDb)
                        Pravo_1.Layer = "TELVILIO_RO"
                        acBlkTblRec.AppendEntity(Pravo_1)
                        acTrans.AddNewlyCreatedDBObject(Pravo_1, True)
                        Pravo_1 = New Line(t8, t9)
                        Pravo_1.SetDatabaseDefaults(acCurDb)
                        Pravo_1.Layer = "TELVILIO_RO"
                        acBlkTblRec.AppendEntity(Pravo_1)
                        acTrans.AddNewlyCreatedDBObject(Pravo_1, True)
                        Pravo_1 = New Line(t9, t6)
                        Pravo_1.SetDatabaseDefaults(acCurDb)
                        Pravo_1.Layer = "TELVILIO_RO"
                        acBlkTblRec.AppendEntity(Pravo_1)
                        acTrans.AddNewlyCreatedDBObject(Pravo_1, True)
                    End If


                End If

                Dim acBlkTblId As ObjectId
                ' The id of the new definition is read back from the table by name for the
                ' reference to point at.
                acBlkTblId = acBlkTbl(acBlkTblRec.Name)


                '************************************************************************************************************************
                '* ACAD BLOCK spust        ACAD BLOCK je spremljen u blokovsku bazu, treba ga ubaciti                                   *
                '************************************************************************************************************************
                Dim oKanal As BlockReference
                ' Created at the origin. Position, defaults, layer and rotation are set further
                ' down.
                oKanal = New BlockReference(ins_tocka, acBlkTblId)


                '*
                '*      *************** Ubacivanje podataka
                '*

                Dim reApp1 As RegAppTable
                reApp1 = acTrans.GetObject(acCurDb.RegAppTableId, _
                                           OpenMode.ForRead)
                ' An app name must be in the RegApp table before extended data under it can be
                ' attached. It is added once per drawing and found by later calls.
                If Not reApp1.Has("ESScad") Then

                    reApp1.UpgradeOpen()
                    Dim TELVILIORegAppTableRecord1 As RegAppTableRecord
                    TELVILIORegAppTableRecord1 = New RegAppTableRecord
                    TELVILIORegAppTableRecord1.Name = "ESScad"

                    reApp1.Add(TELVILIORegAppTableRecord1)
                    acTrans.AddNewlyCreatedDBObject(TELVILIORegAppTableRecord1, True)
                End If

                ' Array of 31 slots. Slot 0 names the ESScad app, and slots 1 to 30 hold Podatak1
                ' to Podatak30 as strings in order, so input n sits at position n. Values 2 to 30
                ' are stored after the separator rewrite.
                Dim rb1(30) As TypedValue
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad"), 0)

                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak1), 1)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak2), 2)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak3), 3)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak4), 4)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak5), 5)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak6), 6)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak7), 7)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak8), 8)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak9), 9)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak10), 10)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak11), 11)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak12), 12)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak13), 13)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak14), 14)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak15), 15)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak16), 16)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak17), 17)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak18), 18)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak19), 19)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak20), 20)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak21), 21)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak22), 22)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak23), 23)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak24), 24)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak25), 25)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak26), 26)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak27), 27)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak28), 28)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak29), 29)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak30), 30)


                Dim rb As ResultBuffer = New ResultBuffer(rb1)

                oKanal.XData = rb


                Dim reApp2 As RegAppTable
                reApp2 = acTrans.GetObject(acCurDb.RegAppTableId, _
                                        OpenMode.ForRead)
                ' Podatak1 itself is used as a second app name and is registered the same way if
                ' the drawing lacks it.
                If Not reApp2.Has(Podatak1) Then

                    reApp2.UpgradeOpen()
                    Dim TELVILIORegAppTableRecord2 As RegAppTableRecord
                    TELVILIORegAppTableRecord2 = New RegAppTableRecord
                    TELVILIORegAppTableRecord2.Name = Podatak1

                    reApp2.Add(TELVILIORegAppTableRecord2)
                    acTrans.AddNewlyCreatedDBObject(TELVILIORegAppTableRecord2, True)
                End If

                Dim rb2(1) As TypedValue
                ' The second group holds only Podatak1 under its own app name. If Podatak1 is
                ' ESScad, this group takes the place of the 30-value group set above.
                rb2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, Podatak1), 0)
                rb2.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak1), 1)

                Dim rb5 As ResultBuffer = New ResultBuffer(rb2)

                ' Assigning XData replaces only the groups of apps named in the new buffer. The
                ' ESScad group from rb therefore stays on the reference beside this one.
                oKanal.XData = rb5


                ' Moves the reference from the origin to the input point.
                oKanal.Position = tr
                ' Defaults are applied before the layer so the fixed layer name is not replaced by
                ' the current layer.
                oKanal.SetDatabaseDefaults(acCurDb)
                ' Nothing in this method creates this layer or TELVILIO_RO. Both must already exist
                ' in the drawing.
                oKanal.Layer = "TELVILIO_KANAL_" + broj_s

                Dim acBlkTblRec1 As BlockTableRecord
                ' Model space is opened for write to receive the reference.
                acBlkTblRec1 = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                acBlkTblRec1.AppendEntity(oKanal)
                ' Rotation about the insertion point, in radians, set after the reference is in
                ' model space.
                oKanal.Rotation = ins_kut
                ' Only the exact text HIDEN, in capitals, in Podatak26 makes the reference
                ' invisible. The value is still stored in the extended data.
                If Podatak26 = "HIDEN" Then
                    oKanal.Visible = False
                End If
                acTrans.AddNewlyCreatedDBObject(oKanal, True)

                reApp1.Dispose()

                ' Commit keeps the definition, app names and reference together. If any step above
                ' throws, the transaction is disposed uncommitted and none of them stay in the
                ' drawing.
                acTrans.Commit()
                acTrans.Dispose()

            Else
                ' The definition already exists and its geometry is reused as first drawn. The
                ' shape therefore follows from the name alone, and nothing is redrawn here.
                Dim acBlkName As String = "TELVILIOOro_" & Podatak11 & "x" & Podatak12 & smjer & Podatak17
                Dim acTblId As ObjectId = acBlkTbl.Item(acBlkName)

                Dim oKanal As BlockReference
                ' From here the steps match the new-definition branch: the same extended data,
                ' position, layer, rotation and visibility. A change to one branch has to be made
                ' in the other too.
                oKanal = New BlockReference(ins_tocka, acTblId)


                '*
                '*      *************** Ubacivanje podataka
                '*

                Dim reApp1 As RegAppTable
                reApp1 = acTrans.GetObject(acCurDb.RegAppTableId, _
                                           OpenMode.ForRead)
                If Not reApp1.Has("ESScad") Then

                    reApp1.UpgradeOpen()
                    Dim TELVILIORegAppTableRecord1 As RegAppTableRecord
                    TELVILIORegAppTableRecord1 = New RegAppTableRecord
                    TELVILIORegAppTableRecord1.Name = "ESScad"

                    reApp1.Add(TELVILIORegAppTableRecord1)
                    acTrans.AddNewlyCreatedDBObject(TELVILIORegAppTableRecord1, True)
                End If

                Dim rb1(30) As TypedValue
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad"), 0)

                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak1), 1)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak2), 2)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak3), 3)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak4), 4)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak5), 5)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak6), 6)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak7), 7)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak8), 8)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak9), 9)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak10), 10)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak11), 11)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak12), 12)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak13), 13)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak14), 14)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak15), 15)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak16), 16)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak17), 17)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak18), 18)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak19), 19)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak20), 20)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak21), 21)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak22), 22)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak23), 23)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak24), 24)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak25), 25)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak26), 26)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak27), 27)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak28), 28)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak29), 29)
                rb1.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak30), 30)


                Dim rb As ResultBuffer = New ResultBuffer(rb1)

                oKanal.XData = rb


                Dim reApp2 As RegAppTable
                reApp2 = acTrans.GetObject(acCurDb.RegAppTableId, _
                                        OpenMode.ForRead)
                If Not reApp2.Has(Podatak1) Then

                    reApp2.UpgradeOpen()
                    Dim TELVILIORegAppTableRecord3 As RegAppTableRecord
                    TELVILIORegAppTableRecord3 = New RegAppTableRecord
                    TELVILIORegAppTableRecord3.Name = Podatak1

                    reApp2.Add(TELVILIORegAppTableRecord3)
                    acTrans.AddNewlyCreatedDBObject(TELVILIORegAppTableRecord3, True)
                End If

                Dim rb2(1) As TypedValue
                rb2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, Podatak1), 0)
                rb2.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak1), 1)

                Dim rb5 As ResultBuffer = New ResultBuffer(rb2)

                oKanal.XData = rb5

                oKanal.Position = tr
                oKanal.SetDatabaseDefaults(acCurDb)
                ' The layer must already exist in the drawing, as in the other branch.
                oKanal.Layer = "TELVILIO_KANAL_" + broj_s

                Dim acBlkTblRec1 As BlockTableRecord
                acBlkTblRec1 = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                acBlkTblRec1.AppendEntity(oKanal)
                oKanal.Rotation = ins_kut
                If Podatak26 = "HIDEN" Then
                    oKanal.Visible = False
                End If
                acTrans.AddNewlyCreatedDBObject(oKanal, True)

                reApp1.Dispose()

                ' Commits the reference and any newly registered app names, as in the other
                ' branch.
                acTrans.Commit()
                acTrans.Dispose()

            End If
        End Using


    End Sub

End Module
