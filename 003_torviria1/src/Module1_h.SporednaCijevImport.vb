' Draws one line in model space of the active drawing between two points passed as text, then tags
' the line with extended data. A single transaction wraps every step. It makes sure the
' application name "ESScad" is registered and rewrites the decimal separator in the numeric text
' to match the current culture. It then creates the line and attaches thirty strings under
' "ESScad", plus a second group under an application named by the first string. Everything is
' committed together at the end, so an exception before Commit leaves the drawing unchanged when
' the Using block disposes the transaction.
Imports System.Math
Imports BricsCad
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.Runtime
Imports System.Runtime.InteropServices
Imports Teigha.Colors

Partial Module Module1_h

    ''' <summary>
    ''' Podatak1 is both the first stored string and an application name, so it must be a valid
    ''' symbol-table name; it is also the one value left out of separator rewriting. The line runs
    ''' from (tocka_x1, tocka_y1) to (tocka_x2, tocka_y2) at z = 0.
    ''' </summary>
    Sub SPOREDNA_CIJEV_IMPORT(ByVal Podatak1 As String, ByVal Podatak2 As String, ByVal Podatak3 As String, ByVal Podatak4 As String, ByVal Podatak5 As String, _
                             ByVal Podatak6 As String, ByVal Podatak7 As String, ByVal Podatak8 As String, ByVal Podatak9 As String, ByVal Podatak10 As String, _
                             ByVal Podatak11 As String, ByVal Podatak12 As String, ByVal Podatak13 As String, ByVal Podatak14 As String, ByVal Podatak15 As String, _
                             ByVal Podatak16 As String, ByVal Podatak17 As String, ByVal Podatak18 As String, ByVal Podatak19 As String, ByVal Podatak20 As String, _
                             ByVal Podatak21 As String, ByVal Podatak22 As String, ByVal Podatak23 As String, ByVal Podatak24 As String, ByVal Podatak25 As String, _
                             ByVal Podatak26 As String, ByVal Podatak27 As String, ByVal Podatak28 As String, ByVal Podatak29 As String, ByVal Podatak30 As String, _
                             ByVal tocka_x1 As String, ByVal tocka_y1 As String, ByVal tocka_x2 As String, ByVal tocka_y2 As String)
        Dim i As Integer = 1
        ' Zarez holds a probe number; its text form reveals which decimal separator the current
        ' culture uses.
        Dim Zarez As Double

        ' Get the current document and database
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database
        acCurDb = acDoc.Database

        ' Every object below is opened, created and committed through this one transaction.
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            Dim acBlkTbl As BlockTable
            acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)

            ' Open the Block table record Model space for write
            Dim acBlkTblRec As BlockTableRecord
            ' Model space is opened for write because the new line is appended to it; the block
            ' table itself is only read.
            acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
            Dim acRegAppTbl As RegAppTable
            acRegAppTbl = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)

            ' Extended data may only name registered applications, so "ESScad" has to exist in the
            ' table before the line's XData is assigned.
            If acRegAppTbl.Has("ESScad") = False Then
                ' The table was opened for read; it is upgraded to write only when a record must
                ' be added, and the transaction takes ownership of the new record.
                acRegAppTbl.UpgradeOpen()
                Dim acRegAppTblRec As RegAppTableRecord
                acRegAppTblRec = New RegAppTableRecord
                acRegAppTblRec.Name = "ESScad"
                acRegAppTbl.Add(acRegAppTblRec)
                acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
            End If


            ' Create the Extended Entity Data
            Zarez = 0.6
            ' 0.6 formats as "0.6" or "0,6", so the second character is the culture's separator
            ' and at most one of the two branches runs. Under a dot culture, "12,5" becomes
            ' "12.5".
            If Mid(Zarez.ToString, 2, 1) = "." Then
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
            ' Under a comma culture, "12.5" becomes "12,5", so the text matches what the implicit
            ' string-to-Double conversion expects.
            If Mid(Zarez.ToString, 2, 1) = "," Then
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

            ' Create the line
            Dim point1 As New Point3d(tocka_x2, tocka_y2, 0)
            ' The line is built here, after the separator adjustment above, so "," and "." in
            ' the coordinate strings both read as the decimal separator.
            Dim point2 As New Point3d(tocka_x1, tocka_y1, 0)
            ' The Point3d constructors receive strings, which Visual Basic converts to Double
            ' using the current culture; this is why the separator rewriting has to come first.
            ' The line starts at point2 (x1, y1) and ends at point1 (x2, y2).
            Dim acLine1 As Line = New Line(point2, point1)


            ' Database defaults are applied first so that the explicit layer assignment after them
            ' is not overwritten.
            acLine1.SetDatabaseDefaults(acCurDb)
            acLine1.Visible = True
            ' The layer is set by name alone, so the drawing is expected to contain
            ' "TELVILIO_S_CIJEV".
            acLine1.Layer = "TELVILIO_S_CIJEV"

            ' The line is appended to model space and registered with the transaction, so it is
            ' committed or discarded together with the rest.
            acBlkTblRec.AppendEntity(acLine1)
            acTrans.AddNewlyCreatedDBObject(acLine1, True)


            ' The array bound 30 gives 31 slots. Slot 0 holds the application name and slots 1 to
            ' 30 hold Podatak1 to Podatak30, so each index equals its Podatak number.
            Dim points(30) As TypedValue
            points.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "ESScad"), 0)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak1), 1)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak2), 2)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak3), 3)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak4), 4)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak5), 5)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak6), 6)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak7), 7)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak8), 8)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak9), 9)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak10), 10)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak11), 11)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak12), 12)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak13), 13)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak14), 14)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak15), 15)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak16), 16)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak17), 17)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak18), 18)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak19), 19)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak20), 20)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak21), 21)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak22), 22)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak23), 23)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak24), 24)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak25), 25)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak26), 26)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak27), 27)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak28), 28)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak29), 29)
            points.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak30), 30)

            Dim rb As New ResultBuffer(points)

            ' This assignment stores the "ESScad" group: the application name followed by the
            ' thirty strings in order.
            acLine1.XData = rb
            Dim acRegAppTblSpom As RegAppTable
            ' The application table is fetched again through the same transaction. If it was
            ' upgraded above, it is already open for write.
            acRegAppTblSpom = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
            ' Podatak1 is registered as its own application name so that the second XData group
            ' below is accepted. When the name already exists, nothing is added.
            If acRegAppTblSpom.Has(Podatak1) = False Then
                acRegAppTblSpom.UpgradeOpen()
                Dim acRegAppTblRecSpom As RegAppTableRecord
                acRegAppTblRecSpom = New RegAppTableRecord
                acRegAppTblRecSpom.Name = Podatak1
                acRegAppTblSpom.Add(acRegAppTblRecSpom)
                acTrans.AddNewlyCreatedDBObject(acRegAppTblRecSpom, True)
            End If

            ' Create the Extended Entity Data
            Dim pointsSpomen(1) As TypedValue
            ' The second group is just the application name Podatak1 followed by the same value as
            ' a string.
            pointsSpomen.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, Podatak1), 0)
            pointsSpomen.SetValue(New TypedValue(DxfCode.ExtendedDataAsciiString, Podatak1), 1)

            Dim rbSpom As New ResultBuffer(pointsSpomen)

            ' Assigning XData for a different application adds that group and leaves the "ESScad"
            ' group in place, so the line ends up carrying both groups.
            acLine1.XData = rbSpom

            ' Only Commit makes the line, its XData and any new application records permanent.
            acTrans.Commit()
            acTrans.Dispose()
        End Using

    End Sub

End Module
