' Adds layers to the active BricsCAD drawing, resets the current layer, and draws one imported
' line carrying extended data. New layers get a true-colour RGB value or a colour index taken from
' a number. Every method fetches the active document when it is called and works in its own
' transaction, so the methods share no state and can be called in any order. CIJEV_IMPORT sets its
' line's layer to TELVILIO_KANAL_ followed by a number but does not create that layer; the layer
' helpers here can create one under any name.
Imports System.Text
Imports System.Security.Cryptography
Imports Teigha.Runtime
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.Colors

Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Partial Module Module1_h

    ''' <summary>
    ''' Adds a layer named ime_l with an RGB colour if the drawing lacks it; an existing layer keeps
    ''' its colour. No return type is declared, so the result is an Object that is always True, and
    ''' callers can't tell whether a layer was added.
    ''' </summary>
    Function kreiraj_lejer_rgb(ByVal ime_l As String, ByVal red As Byte, ByVal green As Byte, ByVal blue As Byte)


        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db As Teigha.DatabaseServices.Database = doc.Database
        ' The lock is taken because the layer table may be written, and it is held until the
        ' transaction has ended.
        Using lock As DocumentLock = doc.LockDocument()


            Using trans As Transaction = db.TransactionManager.StartTransaction()

                Dim lt As LayerTable = TryCast(trans.GetObject(db.LayerTableId, OpenMode.ForRead), LayerTable)

                If lt.Has(ime_l) = False Then
                    ' The table is opened for read and upgraded only when a record must be added,
                    ' so an existing layer causes no write.
                    lt.UpgradeOpen()
                    Dim ltr As LayerTableRecord = New LayerTableRecord
                    ltr.Name = ime_l
                    ltr.Color = Teigha.Colors.Color.FromRgb(red, green, blue)

                    lt.Add(ltr)
                    db.TransactionManager.AddNewlyCreatedDBObject(ltr, True)
                    ' Commit sits inside the If, so when the layer already exists the transaction
                    ' is disposed uncommitted; nothing was changed, so aborting loses nothing.
                    trans.Commit()
                End If
            End Using
        End Using
        Return True

    End Function

    ''' <summary>
    ''' Returns the string as UTF-16 little-endian bytes, two per character; for example "AB" gives
    ''' the four bytes 65, 0, 66, 0.
    ''' </summary>
    Function KONVERTToBytes(ByVal str As String) As Byte()
        Return System.Text.Encoding.Unicode.GetBytes(str)
    End Function



    ''' <summary>
    ''' Works like kreiraj_lejer_rgb, but the colour comes from the index number broj_s, reduced as
    ''' shown below. It returns True on every path.
    ''' </summary>
    Function kreiraj_lejer1(ByVal ime_l As String, ByVal broj_s As Integer)
        Dim pomocni As Integer

        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db As Teigha.DatabaseServices.Database = doc.Database
        Using lock As DocumentLock = doc.LockDocument()


            Using trans As Transaction = db.TransactionManager.StartTransaction()

                Dim lt As LayerTable = TryCast(trans.GetObject(db.LayerTableId, OpenMode.ForRead), LayerTable)

                If lt.Has(ime_l) = False Then
                    lt.UpgradeOpen()

                    Dim ltr As LayerTableRecord = New LayerTableRecord

                    ltr.Name = ime_l
                    ' Values up to 256 are used directly as the colour index.
                    If broj_s <= 256 Then

                        ltr.Color = Teigha.Colors.Color.FromColorIndex(ColorMethod.ByAci, CShort(broj_s))
                    Else
                        ' Larger values wrap around modulo 260; for example 300 gives index 40 and
                        ' 261 gives index 1. A remainder above 256 wraps again modulo 256.
                        pomocni = broj_s Mod 260
                        ' For example, 517 Mod 260 gives 257, which is above 256, and 257 Mod 256
                        ' gives index 1. Only remainders 257 to 259 are changed by this step.
                        If pomocni > 256 Then pomocni = pomocni Mod 256
                        ltr.Color = Teigha.Colors.Color.FromColorIndex(ColorMethod.ByAci, CShort(pomocni))

                    End If

                    lt.Add(ltr)
                    db.TransactionManager.AddNewlyCreatedDBObject(ltr, True)
                    trans.Commit()
                End If
            End Using
        End Using
        Return True

    End Function
    ''' <summary>
    ''' Looks up the drawing's current layer and makes it shown, unlocked and on. It returns True
    ''' once the change is committed and False when no layer record has the current layer's id.
    ''' </summary>
    Function provjera_GL_lejera(ByVal strlejer As String)

        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db As Teigha.DatabaseServices.Database = doc.Database
        Dim str_lejer As Object
        ' Clayer is the ObjectId of the current layer; it is held as an Object and cast back for
        ' the comparison inside the loop.
        str_lejer = db.Clayer
        Using trans As Transaction = db.TransactionManager.StartTransaction()

            Dim lt As LayerTable = TryCast(trans.GetObject(db.LayerTableId, OpenMode.ForRead), LayerTable)
            For Each ltId As ObjectId In lt
                ' Every record is opened for write, including those that don't match; on the False
                ' path the transaction is never committed, so none of them is saved.
                Dim ltr As LayerTableRecord = _
                    TryCast(trans.GetObject(ltId, OpenMode.ForWrite), LayerTableRecord)
                If ltId = CType(str_lejer, ObjectId) Then
                    strlejer = ltr.Name
                    ltr.IsHidden = False
                    ltr.IsLocked = False
                    ltr.IsOff = False
                    ' The commit must come before the Return, because leaving the Using disposes
                    ' the transaction, and an uncommitted one would drop the three flag changes.
                    trans.Commit()

                    trans.Dispose()
                    Return True
                End If

            Next
            ' Reached only after every record has been compared without a match.
            Return False
        End Using

    End Function

    ''' <summary>
    ''' Draws one line on layer TELVILIO_KANAL_&lt;broj_s&gt;. It attaches Podatak1 to Podatak30 under
    ''' the ESScad application, then a second group under an application named by Podatak1.
    ''' </summary>
    Public Sub CIJEV_IMPORT(ByVal Podatak1 As String, ByVal Podatak2 As String, ByVal Podatak3 As String, _
                           ByVal Podatak4 As String, ByVal Podatak5 As String, ByVal Podatak6 As String, _
                           ByVal Podatak7 As String, ByVal Podatak8 As String, ByVal Podatak9 As String, _
                           ByVal Podatak10 As String, ByVal Podatak11 As String, ByVal Podatak12 As String, ByVal Podatak13 As String, _
                           ByVal Podatak14 As String, ByVal Podatak15 As String, ByVal Podatak16 As String, ByVal Podatak17 As String, _
                           ByVal Podatak18 As String, ByVal Podatak19 As String, ByVal Podatak20 As String, ByVal Podatak21 As String, _
                           ByVal Podatak22 As String, ByVal Podatak23 As String, ByVal Podatak24 As String, ByVal Podatak25 As String, _
                           ByVal Podatak26 As String, ByVal Podatak27 As String, ByVal Podatak28 As String, ByVal Podatak29 As String, ByVal Podatak30 As String, _
                            ByVal tocka_x1 As String, ByVal tocka_y1 As String, ByVal tocka_x2 As String, ByVal tocka_y2 As String, ByVal broj_s As String)

        Dim broj_linija As Integer = 1
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db As Teigha.DatabaseServices.Database = doc.Database


        ' The line, both application registrations and the extended data are committed together at
        ' the end. An exception before that, such as a coordinate that can't be parsed, leaves the
        ' transaction uncommitted, so nothing is added.
        Using trans As Transaction = db.TransactionManager.StartTransaction()

            ' Model space is opened for write so the new line can be appended to it.
            Dim bt As BlockTable = DirectCast(trans.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)

            ' Open the Block table record Model space for write
            Dim btr As BlockTableRecord = DirectCast(trans.GetObject(bt.Item(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)


            Dim rat As RegAppTable, taid As RegAppTableRecord
            rat = trans.GetObject(db.RegAppTableId, OpenMode.ForRead)

            ' ESScad has to be registered as an application before the extended data below names
            ' it; the table is upgraded only when the name is missing.
            If rat.Has("ESScad") = False Then
                rat.UpgradeOpen()
                taid = New RegAppTableRecord()
                taid.Name = "ESScad"
                rat.Add(taid)
                trans.AddNewlyCreatedDBObject(taid, True)
            End If


            Dim lentx As Double
            ' Formatting 0.6 with the current culture shows its decimal separator: "0.6" has "."
            ' as its second character (Mid is 1-based) and "0,6" has ",".
            lentx = 0.6
            If Mid(lentx.ToString, 2, 1) = "." Then

                ' In a culture that uses "." every comma in Podatak2 to Podatak30 and in the
                ' coordinates becomes a point; for example "12,5" becomes "12.5". Podatak1 is left
                ' as it is because it also serves as an application name.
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
                tocka_x1 = tocka_x1.Replace(",", ".")
                tocka_y1 = tocka_y1.Replace(",", ".")
                tocka_x2 = tocka_x2.Replace(",", ".")
                tocka_y2 = tocka_y2.Replace(",", ".")

            End If

            ' This is the reverse for cultures that use ","; for example "12.5" becomes "12,5".
            ' The CType conversions below parse with the current culture, so both spellings read
            ' as the same number.
            If Mid(lentx.ToString, 2, 1) = "," Then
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

                tocka_x1 = tocka_x1.Replace(".", ",")
                tocka_y1 = tocka_y1.Replace(".", ",")
                tocka_x2 = tocka_x2.Replace(".", ",")
                tocka_y2 = tocka_y2.Replace(".", ",")
            End If

            ' The coordinates are converted here, after the separator normalisation above, so
            ' "," and "." both read as the decimal separator.
            Dim ptStart As New Point3d(CType(tocka_x2, Double), CType(tocka_y2, Double), 0)
            ' x1,y1 are passed first to the Line constructor, which takes the start point first,
            ' so the line runs from (x1,y1) to (x2,y2) even though the variables are named the
            ' other way round. Both ends have Z 0.
            Dim ptEnd As New Point3d(CType(tocka_x1, Double), CType(tocka_y1, Double), 0)
            Dim blkLine As Line = New Line(ptEnd, ptStart)

            ' The drawing's defaults are applied first, so the layer and visibility set after this
            ' call override them.
            blkLine.SetDatabaseDefaults(db)
            ' Only the exact, case-sensitive text "HIDEN" hides the line; any other value,
            ' "HIDDEN" included, leaves it visible. Podatak26 is still stored in the extended data
            ' either way.
            If Podatak26 = "HIDEN" Then
                blkLine.Visible = False
            Else
                blkLine.Visible = True
            End If

            ' For example, broj_s "5" gives the layer name TELVILIO_KANAL_5.
            blkLine.Layer = "TELVILIO_KANAL_" & broj_s
            ' Add the new object to the block table record and the transaction
            btr.AppendEntity(blkLine)
            trans.AddNewlyCreatedDBObject(blkLine, True)

            ' The upper bound 30 gives 31 slots: slot 0 holds the application name and slots 1 to
            ' 30 hold Podatak1 to Podatak30 in order, all stored as ASCII strings, including the
            ' separator-normalised numbers.
            Dim list As TypedValue() = New TypedValue(30) {}
            list.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad"), 0)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak1), 1)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak2), 2)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak3), 3)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak4), 4)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak5), 5)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak6), 6)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak7), 7)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak8), 8)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak9), 9)

            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak10), 10)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak11), 11)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak12), 12)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak13), 13)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak14), 14)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak15), 15)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak16), 16)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak17), 17)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak18), 18)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak19), 19)

            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak20), 20)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak21), 21)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak22), 22)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak23), 23)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak24), 24)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak25), 25)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak26), 26)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak27), 27)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak28), 28)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak29), 29)
            list.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak30), 30)
            Dim rbpolja As New ResultBuffer(list)
            blkLine.XData = rbpolja

            Dim txx As RegAppTable, ta As RegAppTableRecord
            txx = trans.GetObject(db.RegAppTableId, OpenMode.ForRead)

            ' Podatak1 is also used as an application name, so it is registered here before the
            ' second group below uses it. Registration is skipped when the name already exists,
            ' for example from an earlier line with the same Podatak1.
            If txx.Has(Podatak1) = False Then

                txx.UpgradeOpen()
                ta = New RegAppTableRecord()
                ta.Name = Podatak1
                txx.Add(ta)
                trans.AddNewlyCreatedDBObject(ta, True)
            End If

            ' Two slots: the application name Podatak1, followed by Podatak1 again as its only
            ' string.
            Dim lista As TypedValue() = New TypedValue(1) {}

            lista.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, Podatak1), 0)
            lista.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak1), 1)
            ' Setting XData again replaces only the group of the application named in the new
            ' buffer, so the ESScad group stays on the line. If Podatak1 were "ESScad", this
            ' two-slot group would replace the 30-field one.
            Dim rbgrupa As New ResultBuffer(lista)

            ' Add Extended Data
            blkLine.XData = rbgrupa

            ' Save the new object to the database
            trans.Commit()
            trans.Dispose()

        End Using


    End Sub

End Module
