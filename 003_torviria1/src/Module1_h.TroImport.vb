' Builds or reuses a shaft marker block definition and inserts one reference of it into model
' space of the active drawing, all inside a single transaction. Numeric inputs arrive as strings
' and are first rewritten to the current culture's decimal separator so that CDbl can parse the
' insertion point and rotation. When the definition is new, its line, circle and three texts are
' created, and each is tagged with XData under its own registered application name. When the
' definition already exists, the IME- and STAC-tagged texts inside it are re-rotated and
' re-aligned. After the commit, each collected reference ID is passed to rotacija_tekstokna
' together with the parsed rotation.
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Math
Imports System.Runtime.InteropServices
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.Runtime
Imports Bricscad.EditorInput
Imports CadApplication = Bricscad.ApplicationServices.Application
Imports db = Teigha.DatabaseServices
Imports bg = Teigha.Geometry



Partial Module Module1_h
    ''' <summary>
    ''' Places one shaft marker reference in model space at (tocka_x, tocka_y). The block is named
    ''' "TELVILIOOroT_" + Podatak1 + "m". If that name is missing, the definition is built first.
    ''' Otherwise the existing definition is reused and its texts are reoriented. Podatak1 is used
    ''' unchanged both as a block name and as a registered application name, so it must be valid for
    ''' both. Of the Podatak values only Podatak1 and Podatak9 end up in the XData.
    ''' </summary>
    Public Sub Tro_import(Podatak1 As String, Podatak2 As String, Podatak3 As String _
                                   , Podatak4 As String, Podatak5 As String, Podatak6 As String _
                                   , Podatak7 As String, Podatak8 As String, Podatak9 As String _
                                   , Podatak10 As String, Podatak11 As String, Podatak12 As String _
                                   , Podatak13 As String, Podatak14 As String, Podatak15 As String _
                                   , Podatak16 As String, Podatak17 As String, Podatak18 As String _
                                   , Podatak19 As String, Podatak20 As String, Podatak21 As String _
                                   , Podatak22 As String, Podatak23 As String, Podatak24 As String _
                                   , Podatak25 As String, Podatak26 As String, Podatak27 As String _
                                   , Podatak28 As String, Podatak29 As String, Podatak30 As String _
                                   , tocka_x As String, tocka_y As String, rotacija As String _
                                   , broj_s As String, ime As String, stac As String)
        ' Collects the IDs of references inserted in the transaction. Each branch adds exactly one
        ' ID, and the list is only read after Commit, in the final loop.
        Dim blokovi As New List(Of db.ObjectId)
        Dim acDoc As Document = CadApplication.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim trenutna_skala_broj As String = "m"
        ' Unit multiplier for every size in the definition. At 1 the line is 2.5 long, the circle
        ' radius is 0.65 and the text height is 0.25.
        Dim trenutna_velicina As Integer = 1
        Dim as_linear As Double = 0.6
        ' 0.6 is a probe: ToString formats it with the current culture, giving "0.6" or "0,6". Mid
        ' is 1-based, so character 2 is the culture's decimal separator.
        If Mid(as_linear.ToString, 2, 1) = "." Then
            ' Example with a dot culture: "12,5" becomes "12.5". Podatak1, broj_s, ime and stac
            ' are not touched, because they are used as names and text, not numbers.
            Podatak2 = Podatak2.Replace(",", ".") : Podatak3 = Podatak3.Replace(",", ".")
            Podatak4 = Podatak4.Replace(",", ".") : Podatak5 = Podatak5.Replace(",", ".")
            Podatak6 = Podatak6.Replace(",", ".") : Podatak7 = Podatak7.Replace(",", ".")
            Podatak8 = Podatak8.Replace(",", ".") : Podatak9 = Podatak9.Replace(",", ".")
            Podatak10 = Podatak10.Replace(",", ".") : Podatak11 = Podatak11.Replace(",", ".")
            Podatak12 = Podatak12.Replace(",", ".") : Podatak13 = Podatak13.Replace(",", ".")
            Podatak14 = Podatak14.Replace(",", ".") : Podatak15 = Podatak15.Replace(",", ".")
            Podatak16 = Podatak16.Replace(",", ".") : Podatak17 = Podatak17.Replace(",", ".")
            Podatak18 = Podatak18.Replace(",", ".") : Podatak19 = Podatak19.Replace(",", ".")
            Podatak20 = Podatak20.Replace(",", ".") : Podatak21 = Podatak21.Replace(",", ".")
            Podatak22 = Podatak22.Replace(",", ".") : Podatak23 = Podatak23.Replace(",", ".")
            Podatak24 = Podatak24.Replace(",", ".") : Podatak25 = Podatak25.Replace(",", ".")
            Podatak26 = Podatak26.Replace(",", ".") : Podatak27 = Podatak27.Replace(",", ".")
            Podatak28 = Podatak28.Replace(",", ".") : Podatak29 = Podatak29.Replace(",", ".")
            Podatak30 = Podatak30.Replace(",", ".") : tocka_x = tocka_x.Replace(",", ".")
            tocka_y = tocka_y.Replace(",", ".") : rotacija = rotacija.Replace(",", ".")
        End If
        ' This is the inverse rewrite for comma cultures, where "12.5" becomes "12,5". Only one of
        ' the two blocks can run. With any other separator, the strings reach CDbl unchanged.
        If Mid(as_linear.ToString, 2, 1) = "," Then
            Podatak2 = Podatak2.Replace(".", ",") : Podatak3 = Podatak3.Replace(".", ",")
            Podatak4 = Podatak4.Replace(".", ",") : Podatak5 = Podatak5.Replace(".", ",")
            Podatak6 = Podatak6.Replace(".", ",") : Podatak7 = Podatak7.Replace(".", ",")
            Podatak8 = Podatak8.Replace(".", ",") : Podatak9 = Podatak9.Replace(".", ",")
            Podatak10 = Podatak10.Replace(".", ",") : Podatak11 = Podatak11.Replace(".", ",")
            Podatak12 = Podatak12.Replace(".", ",") : Podatak13 = Podatak13.Replace(".", ",")
            Podatak14 = Podatak14.Replace(".", ",") : Podatak15 = Podatak15.Replace(".", ",")
            Podatak16 = Podatak16.Replace(".", ",") : Podatak17 = Podatak17.Replace(".", ",")
            Podatak18 = Podatak18.Replace(".", ",") : Podatak19 = Podatak19.Replace(".", ",")
            Podatak20 = Podatak20.Replace(".", ",") : Podatak21 = Podatak21.Replace(".", ",")
            Podatak22 = Podatak22.Replace(".", ",") : Podatak23 = Podatak23.Replace(".", ",")
            Podatak24 = Podatak24.Replace(".", ",") : Podatak25 = Podatak25.Replace(".", ",")
            Podatak26 = Podatak26.Replace(".", ",") : Podatak27 = Podatak27.Replace(".", ",")
            Podatak28 = Podatak28.Replace(".", ",") : Podatak29 = Podatak29.Replace(".", ",")
            Podatak30 = Podatak30.Replace(".", ",") : tocka_x = tocka_x.Replace(".", ",")
            tocka_y = tocka_y.Replace(".", ",") : rotacija = rotacija.Replace(".", ",")
        End If

        ' CDbl parses with the current culture. An empty or non-numeric string throws
        ' InvalidCastException here, before the transaction starts, so the drawing is left
        ' unchanged.
        Dim unos_tockaX As Double = CDbl(tocka_x)
        Dim unos_tockaY As Double = CDbl(tocka_y)
        Dim blok_tocka As Point3d = New Point3d(unos_tockaX, unos_tockaY, 0)
        Dim blok_skala As Double = CDbl(rotacija)
        ' posXY below, at (0,0,0), is the definition's base point, so it lands on blok_tocka when
        ' the reference is inserted.
        Dim pocetna_tocka As Point3d = New Point3d(0, 0, 0)
        ' Definition, reference, registered applications and text edits all share this
        ' transaction. An exception before Commit discards all of them together.
        Using acTrans As Teigha.DatabaseServices.Transaction = acCurDb.TransactionManager.StartTransaction
            Dim posXY As Point3d
            posXY = New Point3d(0, 0, 0)
            Dim acBlkTbl As db.BlockTable
            ' The table is opened ForRead and upgraded to write only when a new definition has to
            ' be added.
            acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
            ' The same name string is built again for the new record and in the Else lookup. All
            ' three must stay identical, or a second definition or a failed lookup results.
            If acBlkTbl.Has("TELVILIOOroT_" + Podatak1 + "m") = False Then
                acBlkTbl.UpgradeOpen()
                Dim acBlkTblRec As db.BlockTableRecord
                acBlkTblRec = New BlockTableRecord
                acBlkTblRec.Name = "TELVILIOOroT_" + Podatak1 + "m"
                acBlkTblRec.Explodable = True
                ' The record must be added to the table before AddNewlyCreatedDBObject hands it to
                ' the transaction.
                acBlkTbl.Add(acBlkTblRec)
                acTrans.AddNewlyCreatedDBObject(acBlkTblRec, True)
                'dodaj prvi line od bloka
                Dim kraj_linije As Point3d = PolarPoint(posXY, kut90, 2.5 * trenutna_velicina)
                ' The line starts at the block base point and runs 2.5 × trenutna_velicina along
                ' angle kut90, as computed by PolarPoint.
                Dim Line_de1 As db.Line = New Line(posXY, kraj_linije)
                Line_de1.SetDatabaseDefaults(acCurDb)
                Line_de1.Visible = True
                ' Layers are assigned by name, so the TELVILIO_KANAL_ layers for broj_s must already
                ' exist in the drawing.
                Line_de1.Layer = "TELVILIO_KANAL_" + broj_s + "_T_RO"
                ' Entities are appended to the definition and registered with the transaction
                ' before their XData is set.
                acBlkTblRec.AppendEntity(Line_de1)
                acTrans.AddNewlyCreatedDBObject(Line_de1, True)

                Dim acRegAppTbl As RegAppTable
                acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)

                acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                ' XData can only name applications that exist in the RegApp table. Each Has check
                ' below therefore registers its name before the matching XData assignment.
                If acRegAppTbl.Has("LINIJA") = False Then
                    acRegAppTbl.UpgradeOpen()
                    Dim acRegAppTblRec As RegAppTableRecord
                    acRegAppTblRec = New RegAppTableRecord
                    acRegAppTblRec.Name = "LINIJA"
                    acRegAppTbl.Add(acRegAppTblRec)
                    acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                End If

                ' A two-element array (upper bound 1) is reused for each sub-entity tag. A new
                ' ResultBuffer is built right after each refill, so every entity gets its own
                ' application name followed by "#".
                Dim acDataLin(1) As TypedValue
                acDataLin.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataRegAppName, "LINIJA"), 0)
                acDataLin.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 1)
                Dim rb As New db.ResultBuffer(acDataLin)
                Line_de1.XData = rb
                'dodaj krug od bloka
                Dim centar_kruga As Point3d = PolarPoint(kraj_linije, kut90, 0.65 * trenutna_velicina)
                Dim Krug_1 As db.Circle = New Circle
                Krug_1.SetDatabaseDefaults(acCurDb)
                Krug_1.Center = centar_kruga
                Krug_1.Layer = "TELVILIO_KANAL_" + broj_s + "_T_RO"
                ' The centre lies 0.65 beyond the line end and the radius is also 0.65, so the
                ' circle touches the line end. With size 1 it spans 2.5 to 3.8 from the base point
                ' along kut90.
                Krug_1.Radius = CDbl(0.65 * trenutna_velicina)
                ' With TELVILIO_I_OKNA = 0 the circle is shown and the name sits centred inside it.
                ' Otherwise the circle is hidden and the name moves beside the line, right-aligned
                ' at (-0.3,2.3).
                If TELVILIO_I_OKNA = 0 Then
                    Krug_1.Visible = True
                Else
                    Krug_1.Visible = False
                End If
                acBlkTblRec.AppendEntity(Krug_1)
                acTrans.AddNewlyCreatedDBObject(Krug_1, True)

                If acRegAppTbl.Has("KRUG") = False Then
                    acRegAppTbl.UpgradeOpen()
                    Dim acRegAppTblRec As RegAppTableRecord
                    acRegAppTblRec = New RegAppTableRecord
                    acRegAppTblRec.Name = "KRUG"
                    acRegAppTbl.Add(acRegAppTblRec)
                    acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                End If
                acDataLin.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataRegAppName, "KRUG"), 0)
                acDataLin.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 1)
                Dim rb2 As New db.ResultBuffer(acDataLin)
                Krug_1.XData = rb2

                'dodaj tekst od bloka 
                Dim Tekst_1 As db.DBText = New db.DBText
                Tekst_1.SetDatabaseDefaults(acCurDb)
                Tekst_1.HorizontalMode = db.TextHorizontalMode.TextCenter
                Tekst_1.VerticalMode = db.TextVerticalMode.TextVerticalMid
                ' Centre alignment on the circle centre is the default. The If below keeps it for
                ' TELVILIO_I_OKNA = 0 and replaces it otherwise.
                Tekst_1.AlignmentPoint = centar_kruga
                If TELVILIO_I_OKNA = 0 Then
                    Tekst_1.HorizontalMode = db.TextHorizontalMode.TextCenter
                    Tekst_1.VerticalMode = db.TextVerticalMode.TextVerticalMid
                    Tekst_1.AlignmentPoint = centar_kruga
                Else
                    Tekst_1.HorizontalMode = db.TextHorizontalMode.TextRight
                    Tekst_1.VerticalMode = db.TextVerticalMode.TextVerticalMid
                    Tekst_1.AlignmentPoint = New Point3d(-0.3, 2.3, 0)
                End If
                Tekst_1.Rotation = kut90
                Tekst_1.Height = CDbl(0.25 * trenutna_velicina)
                Tekst_1.WidthFactor = 0.8
                Tekst_1.TextString = ime
                ' The name text goes on "TELVILIO_KANAL_" + broj_s, without the "_T_RO" suffix
                ' used by the other parts. Both layers must therefore exist.
                Tekst_1.Layer = "TELVILIO_KANAL_" + broj_s
                acBlkTblRec.AppendEntity(Tekst_1)
                acTrans.AddNewlyCreatedDBObject(Tekst_1, True)

                If acRegAppTbl.Has("IME") = False Then
                    acRegAppTbl.UpgradeOpen()
                    Dim acRegAppTblRec As RegAppTableRecord
                    acRegAppTblRec = New RegAppTableRecord
                    acRegAppTblRec.Name = "IME"
                    acRegAppTbl.Add(acRegAppTblRec)
                    acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                End If
                acDataLin.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataRegAppName, "IME"), 0)
                acDataLin.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 1)
                Dim rb3 As New db.ResultBuffer(acDataLin)
                ' The IME tag is what the Else branch's loop later uses to find this text in an
                ' existing definition.
                Tekst_1.XData = rb3

                Dim pos_tekst As Point3d
                ' pos_tekst is 2.3 along kut90, which is 0.2 short of the line end at 2.5. The
                ' stationing text is then moved 0.3 along angle 0 and right-aligned there.
                pos_tekst = PolarPoint(posXY, kut90, 2.3 * trenutna_velicina)
                Dim pos_tekst2 As Point3d
                pos_tekst2 = PolarPoint(pos_tekst, 0.0, 0.3 * trenutna_velicina)
                Dim Tekst_2 As db.DBText = New db.DBText
                Tekst_2.SetDatabaseDefaults(acCurDb)
                Tekst_2.HorizontalMode = db.TextHorizontalMode.TextRight
                Tekst_2.VerticalMode = db.TextVerticalMode.TextVerticalMid
                Tekst_2.AlignmentPoint = pos_tekst2
                Tekst_2.Rotation = kut90
                Tekst_2.Height = CDbl(0.25 * trenutna_velicina)
                Tekst_2.WidthFactor = 0.8
                Tekst_2.TextString = stac
                Tekst_2.Layer = "TELVILIO_KANAL_" + broj_s + "_T_RO"
                acBlkTblRec.AppendEntity(Tekst_2)
                acTrans.AddNewlyCreatedDBObject(Tekst_2, True)

                If acRegAppTbl.Has("STAC") = False Then
                    acRegAppTbl.UpgradeOpen()
                    Dim acRegAppTblRec As RegAppTableRecord
                    acRegAppTblRec = New RegAppTableRecord
                    acRegAppTblRec.Name = "STAC"
                    acRegAppTbl.Add(acRegAppTblRec)
                    acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                End If
                acDataLin.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataRegAppName, "STAC"), 0)
                acDataLin.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 1)
                Dim rb4 As New db.ResultBuffer(acDataLin)
                ' The STAC tag marks this text for the Else branch's loop, which flips it
                ' according to the reference rotation.
                Tekst_2.XData = rb4

                Dim pos_tekst3 As Point3d
                ' This placeholder text is placed 0.3 from pos_tekst at angle 3.141111111 and is
                ' hidden. Its STAC0 tag is neither IME nor STAC, so the Else branch's loop never
                ' changes it.
                pos_tekst3 = PolarPoint(pos_tekst, 3.141111111, 0.3 * trenutna_velicina)
                Dim Tekst_3 As db.DBText = New db.DBText
                Tekst_3.SetDatabaseDefaults(acCurDb)
                Tekst_3.HorizontalMode = db.TextHorizontalMode.TextRight
                Tekst_3.VerticalMode = db.TextVerticalMode.TextVerticalMid
                Tekst_3.AlignmentPoint = pos_tekst3
                Tekst_3.Rotation = kut90
                Tekst_3.Height = CDbl(0.25 * trenutna_velicina)
                Tekst_3.WidthFactor = 0.8
                Tekst_3.TextString = "0+000,00"
                Tekst_3.Layer = "TELVILIO_KANAL_" + broj_s + "_T_RO"
                Tekst_3.Visible = False
                acBlkTblRec.AppendEntity(Tekst_3)
                acTrans.AddNewlyCreatedDBObject(Tekst_3, True)

                If acRegAppTbl.Has("STAC0") = False Then
                    acRegAppTbl.UpgradeOpen()
                    Dim acRegAppTblRec As RegAppTableRecord
                    acRegAppTblRec = New RegAppTableRecord
                    acRegAppTblRec.Name = "STAC0"
                    acRegAppTbl.Add(acRegAppTblRec)
                    acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                End If
                acDataLin.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataRegAppName, "STAC0"), 0)
                acDataLin.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 1)
                Dim rb5 As New db.ResultBuffer(acDataLin)
                Tekst_3.XData = rb5

                Dim btrid As db.ObjectId
                ' The record was added to the table in this transaction, so a lookup by name
                ' returns its ObjectId.
                btrid = acBlkTbl(acBlkTblRec.Name)
                ' The reference is inserted at blok_tocka, and the definition's base point at the
                ' origin maps onto that point.
                Dim oWipe2Blk As db.BlockReference = New BlockReference(blok_tocka, btrid)
                Dim acBlkTblRec222 As BlockTableRecord
                acBlkTblRec222 = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                ' Appending gives the reference its ObjectId and database. XData and layer are set
                ' after this, and AddNewlyCreatedDBObject follows once scaling is done.
                acBlkTblRec222.AppendEntity(oWipe2Blk)
                If acRegAppTbl.Has("ESScad") = False Then
                    acRegAppTbl.UpgradeOpen()
                    Dim acRegAppTblRec As RegAppTableRecord
                    acRegAppTblRec = New RegAppTableRecord
                    acRegAppTblRec.Name = "ESScad"
                    acRegAppTbl.Add(acRegAppTblRec)
                    acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                End If
                ' The upper bound 30 gives 31 entries, indices 0 to 30.
                Dim acDataTr(30) As TypedValue

                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataRegAppName, "ESScad"), 0)
                ' The positions are fixed. Index 0 is the ESScad application name, 1 is Podatak1,
                ' 2 is "TEKST RO", 9 is Podatak9, and every other index holds "#".
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, Podatak1), 1)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "TEKST RO"), 2)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 3)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 4)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 5)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 6)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 7)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 8)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, Podatak9), 9)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 10)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 11)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 12)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 13)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 14)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 15)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 16)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 17)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 18)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 19)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 20)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 21)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 22)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 23)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 24)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 25)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 26)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 27)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 28)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 29)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 30)
                Dim rb22 As New db.ResultBuffer(acDataTr)
                oWipe2Blk.XData = rb22
                ' The reference uses the same "_T_RO" layer as the line, circle and stationing
                ' texts in its definition.
                oWipe2Blk.Layer = "TELVILIO_KANAL_" + broj_s + "_T_RO"

                'samo zapis podataka kao layer u reg app i dodiljivanje matix3d
                Dim acRegAppTbl1 As RegAppTable
                acRegAppTbl1 = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                ' Podatak1 is registered as an application name so that the next XData group can
                ' carry it.
                If acRegAppTbl1.Has(Podatak1) = False Then
                    acRegAppTbl1.UpgradeOpen()
                    Dim acRegAppTblRec As RegAppTableRecord
                    acRegAppTblRec = New RegAppTableRecord
                    acRegAppTblRec.Name = Podatak1
                    acRegAppTbl1.Add(acRegAppTblRec)
                    acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                End If
                Dim acDatadev(1) As TypedValue
                acDatadev.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataRegAppName, Podatak1), 0)
                acDatadev.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, Podatak1), 1)
                Dim rb11 As New ResultBuffer(acDatadev)
                ' This buffer names only Podatak1. AutoCAD-style XData assignment replaces data
                ' per application, so the ESScad group set above stays on the reference alongside
                ' it.
                oWipe2Blk.XData = rb11
                ' Scaling about the reference's own position keeps the insertion point at
                ' blok_tocka. Only the size of the marker changes, by TELVILIO_V_RO1_TEKSTA.
                oWipe2Blk.TransformBy(Matrix3d.Scaling(TELVILIO_V_RO1_TEKSTA, oWipe2Blk.Position))
                ' The ObjectId is valid because the reference was already appended to model space.
                blokovi.Add(oWipe2Blk.ObjectId)
                acTrans.AddNewlyCreatedDBObject(oWipe2Blk, True)
            Else
                'samo insert novog bloka u model space, menja mu se atribut layera i skida se matri3d
                Dim btrid As db.ObjectId = acBlkTbl("TELVILIOOroT_" + Podatak1 + "m")

                ' The reference receives the same insertion point, XData, layer and scaling as in
                ' the new-definition branch. Only the text reorientation below is extra.
                Dim oWipe2Blk As db.BlockReference = New BlockReference(blok_tocka, btrid)
                Dim acBlkTblRec222 As BlockTableRecord
                acBlkTblRec222 = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                acBlkTblRec222.AppendEntity(oWipe2Blk)
                Dim acRegAppTbl As RegAppTable
                acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                If acRegAppTbl.Has("ESScad") = False Then
                    acRegAppTbl.UpgradeOpen()
                    Dim acRegAppTblRec As RegAppTableRecord
                    acRegAppTblRec = New RegAppTableRecord
                    acRegAppTblRec.Name = "ESScad"
                    acRegAppTbl.Add(acRegAppTblRec)
                    acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                End If
                Dim acDataTr(30) As TypedValue

                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataRegAppName, "ESScad"), 0)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, Podatak1), 1)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "TEKST RO"), 2)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 3)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 4)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 5)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 6)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 7)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 8)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, Podatak9), 9)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 10)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 11)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 12)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 13)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 14)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 15)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 16)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 17)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 18)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 19)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 20)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 21)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 22)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 23)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 24)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 25)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 26)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 27)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 28)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 29)
                acDataTr.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, "#"), 30)
                Dim rb22 As New db.ResultBuffer(acDataTr)
                oWipe2Blk.XData = rb22
                oWipe2Blk.Layer = "TELVILIO_KANAL_" + broj_s + "_T_RO"

                'samo zapis podataka kao layer u reg app i dodiljivanje matix3d
                Dim acRegAppTbl1 As RegAppTable
                acRegAppTbl1 = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                If acRegAppTbl1.Has(Podatak1) = False Then
                    acRegAppTbl1.UpgradeOpen()
                    Dim acRegAppTblRec As RegAppTableRecord
                    acRegAppTblRec = New RegAppTableRecord
                    acRegAppTblRec.Name = Podatak1
                    acRegAppTbl1.Add(acRegAppTblRec)
                    acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                End If
                Dim acDatadev(1) As TypedValue
                acDatadev.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataRegAppName, Podatak1), 0)
                acDatadev.SetValue(New db.TypedValue(db.DxfCode.ExtendedDataAsciiString, Podatak1), 1)
                Dim rb11 As New ResultBuffer(acDatadev)
                oWipe2Blk.XData = rb11
                oWipe2Blk.TransformBy(Matrix3d.Scaling(TELVILIO_V_RO1_TEKSTA, oWipe2Blk.Position))
                ' One reference is added here as well, so blokovi holds exactly one ID in either
                ' branch.
                blokovi.Add(oWipe2Blk.ObjectId)
                acTrans.AddNewlyCreatedDBObject(oWipe2Blk, True)

                '****** nova deklaracia transakcionog niza
                Dim acBlkRef As New ObjectIdCollection
                ' The collection holds only this new reference, so the outer loop runs once.
                acBlkRef.Add(oWipe2Blk.ObjectId)
                'ovo sam ubacio za 1.4. verziju TELVILIO CADa u zimu 2010 2011
                For Each fground As Object In acBlkRef
                    ' Only block references are walked. Any other entity type in the collection is
                    ' skipped by the TypeOf test.
                    Dim foreground_de As db.Entity = acTrans.GetObject(fground, OpenMode.ForWrite)
                    If TypeOf (foreground_de) Is db.BlockReference Then
                        Dim fgnd_br As BlockReference = foreground_de
                        ' The definition is opened ForWrite and its texts are edited in place. The
                        ' new orientation therefore shows in every reference of this block in the
                        ' drawing, not only the one just inserted.
                        Dim acBlkTblRec11 As BlockTableRecord = acTrans.GetObject(fgnd_br.BlockTableRecord, OpenMode.ForWrite)
                        ' opet po specifikaciji blokova, svaki kreira transakcioni niz u koji stavlja objekte koje nadje u blok zapisima
                        ' blokova i nastavlja dalje da trazi po spiscima i da puni svoj transakcioni niz u koji smesta sve objekte
                        ' koje nadje u svom blok zapisu. kod nas su to dodatni objekti koji cine spec. grupu sa blokom, dok su kod
                        ' vlasnosti AutoCAD-da pravih blokova formira razne editabilne oblike.
                        ' ovo je tzv. rekluzivnost, a koristi se kad god treba uci u dubinu neke strukture podataka koja je u obliku
                        ' svojih podstruktura

                        For Each sub_elementi_td_bloka As ObjectId In acBlkTblRec11
                            ' Each entity of the definition is opened ForWrite, even those that
                            ' turn out to carry neither tag.
                            Dim sub_element As db.Entity = acTrans.GetObject(sub_elementi_td_bloka, OpenMode.ForWrite)
                            Dim xdata_podaci As ResultBuffer
                            Dim acRegAppTbl11 As RegAppTable
                            acRegAppTbl11 = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                            ' IME is registered before the lookup, so the name exists in the
                            ' RegApp table even in a drawing whose definition came from elsewhere.
                            If acRegAppTbl11.Has("IME") = False Then
                                acRegAppTbl11.UpgradeOpen()
                                Dim acRegAppTblRec As RegAppTableRecord
                                acRegAppTblRec = New RegAppTableRecord
                                acRegAppTblRec.Name = "IME"
                                acRegAppTbl11.Add(acRegAppTblRec)
                                acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                            End If
                            ' The result is Nothing when the entity carries no IME data. That is
                            ' the case for the line, the circle, the STAC text and the STAC0 text.
                            xdata_podaci = sub_element.GetXDataForApplication("IME")
                            If xdata_podaci Is Nothing Then
                                If acRegAppTbl11.Has("STAC") = False Then
                                    acRegAppTbl11.UpgradeOpen()
                                    Dim acRegAppTblRec As RegAppTableRecord
                                    acRegAppTblRec = New RegAppTableRecord
                                    acRegAppTblRec.Name = "STAC"
                                    acRegAppTbl11.Add(acRegAppTblRec)
                                    acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                                End If
                                xdata_podaci = sub_element.GetXDataForApplication("STAC")
                                ' An entity with neither tag, such as the line, the circle or the
                                ' hidden STAC0 text, is left unchanged.
                                If xdata_podaci Is Nothing Then Continue For
                                If TypeOf (sub_element) Is db.DBText Then
                                    Dim tr_na_stazu As db.DBText = sub_element
                                    ' Rotation is in radians. A value strictly between 0 and
                                    ' kut180 turns the text by a further kut180 and left-aligns
                                    ' it. For example, a reference at Rotation 0, as a freshly
                                    ' inserted one is here, takes the Else path with kut90 and
                                    ' right alignment.
                                    If oWipe2Blk.Rotation > 0 And oWipe2Blk.Rotation < kut180 Then
                                        tr_na_stazu.Rotation = kut90 + kut180
                                        tr_na_stazu.HorizontalMode = TextHorizontalMode.TextLeft
                                        tr_na_stazu.VerticalMode = TextVerticalMode.TextVerticalMid
                                        ' The two alignment points mirror each other across the
                                        ' line: left-aligned at (-0.3,2.3) or right-aligned at
                                        ' (0.3,2.3). Either way the text stays clear of the line.
                                        tr_na_stazu.AlignmentPoint = New Point3d(-0.3, 2.3, 0)
                                    Else
                                        tr_na_stazu.Rotation = kut90
                                        tr_na_stazu.HorizontalMode = TextHorizontalMode.TextRight
                                        tr_na_stazu.VerticalMode = TextVerticalMode.TextVerticalMid
                                        tr_na_stazu.AlignmentPoint = New Point3d(0.3, 2.3, 0)
                                    End If
                                End If
                            Else
                                ' The name text follows the same rotation test. With TELVILIO_I_OKNA =
                                ' 0 it stays centred on its existing point inside the circle.
                                ' Otherwise it is placed at the side of the line, mirrored to the
                                ' stationing text.
                                If TypeOf (sub_element) Is db.DBText Then
                                    ' The IME text uses the same rotation test as the STAC text.
                                    ' Only when TELVILIO_I_OKNA is nonzero is its alignment point
                                    ' moved.
                                    Dim tree As db.DBText = sub_element
                                    If oWipe2Blk.Rotation > 0 And oWipe2Blk.Rotation < kut180 Then
                                        If TELVILIO_I_OKNA = 0 Then
                                            tree.Rotation = kut90 + kut180
                                            tree.HorizontalMode = TextHorizontalMode.TextCenter
                                            tree.VerticalMode = TextVerticalMode.TextVerticalMid
                                        Else
                                            tree.Rotation = kut90 + kut180
                                            tree.HorizontalMode = TextHorizontalMode.TextLeft
                                            tree.VerticalMode = TextVerticalMode.TextVerticalMid
                                            tree.AlignmentPoint = New Point3d(0.3, 2.3, 0)
                                        End If
                                    Else
                                        If TELVILIO_I_OKNA = 0 Then
                                            tree.Rotation = kut90
                                            tree.HorizontalMode = TextHorizontalMode.TextCenter
                                            tree.VerticalMode = TextVerticalMode.TextVerticalMid
                                        Else
                                            tree.Rotation = kut90
                                            tree.HorizontalMode = TextHorizontalMode.TextRight
                                            tree.VerticalMode = TextVerticalMode.TextVerticalMid
                                            tree.AlignmentPoint = New Point3d(-0.3, 2.3, 0)
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            End If
            ' Commit makes the definition edits, the registered applications and the reference
            ' permanent before rotacija_tekstokna runs on the reference.
            acTrans.Commit()
            acTrans.Dispose()
        End Using
        ' ovo nam treba samo ako skeniranjem bloka razdelnika u njemu nadjemo uredjen tekst layer na montaznu ploču koja je
        'rotirana za neki ugao. On se ne okrece jer se okrene tako odmah na pocetku, kad smo ga pozicionirali
        'kao foreground element, ali ono sto je bio na njemu iz vjesanja td razdelnika, to ostaje pa tako nasa ploca kad se
        'montira na stazu vise nije u redu - treba joj vratiti ugao input i zato idemo u ovu provjeru koja se prosljedjuje
        'u jedan servis koji koristim u vise reziima rada na td razdelnicima

        For cnt = 0 To blokovi.Count - 1
            ' Each inserted reference ID is passed together with the rotation from rotacija. In
            ' this method that means exactly one call per Tro_import.
            rotacija_tekstokna(blokovi(cnt), CDbl(rotacija))
        Next
    End Sub
End Module
