' Keeps program-wide state in public fields and provides drawing helpers for a BricsCAD plug-in.
' EV_ZASUN reads NAREDBA, IME_LEJERA, ROTACIJA_OBJEKTA, IME_OBJEKTA, PROFIL_OBJEKTA and
' RADNI_TLAK, so these must be set before it runs. lejer is one way to fill IME_LEJERA: it copies
' the current layer's name and makes that layer visible and editable. EV_ZASUN defines a four-line
' block once for each command-and-layer name pair and lets the user drag a reference through
' Class_jig. If the drag is accepted, it adds the reference to model space with XData registered
' under VcadShema.
Imports Teigha.Geometry
Imports System
Imports System.Reflection
Imports Bricscad.ApplicationServices
Imports Bricscad.Runtime
Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices
Imports Bricscad.BoundaryRepresentation
Imports classController
Imports System.Drawing

Partial Module FM_Module1
    ''' <summary>
    ''' Win32 SetFocus imported through P/Invoke; it takes a window handle and returns the handle
    ''' that had focus before.
    ''' </summary>
    Public Declare Auto Function SetFocus Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    ''' <summary>
    ''' Angles in radians, as PolarPoint passes them to Math.Cos and Math.Sin; KUT90, KUT180 and
    ''' KUT270 move a point along +Y, -X and -Y respectively.
    ''' </summary>
    Public KUT90 As Double = 1.57079633
    Public KUT0 As Double = 0.0
    Public KUT180 As Double = 3.14159265
    Public KUT270 As Double = 4.71238898
    Public KUT45 As Double = 0.7853981633
    Public KUT315 As Double = 5.497787143782138
    Public KUT112 As Double = 1.9547687622336491
    Public KUT11 As Double = 0.19198621771937624
    Public KUT22 As Double = 0.3839724354387525
    Public KUT30 As Double = 0.5235987755982988


    Public frm_zbroj As New FormZbroj

#Region "Public variables"
    Public alat_int As Integer
    Public TIP_OBJEKTA As String
    Public IME_OBJEKTA As String
    Public PROFIL_OBJEKTA As String
    Public BROJ_LW1 As Integer
    Public BROJ_LW2 As Integer
    Public PRITISAK As Integer
    Public BOJA As String
    ''' <summary>
    ''' Copied into BlockReference.Rotation, so it is read as radians.
    ''' </summary>
    Public ROTACIJA_OBJEKTA As Double
    ''' <summary>
    ''' EV_ZASUN sets this to 0 before each drag and writes the block reference only if it equals 1
    ''' afterwards.
    ''' </summary>
    Public identifikator As Integer
    Public NAREDBA As String
    ''' <summary>
    ''' Used both as part of the block name and as the layer of every entity EV_ZASUN creates.
    ''' </summary>
    Public IME_LEJERA As String
    Public RADNI_TLAK As String
#End Region

    Public myPalette As New Container1
    'Brojevi za nacrtaj txCaption naredbu:
    Public strTocka As String
    Public int_Ispis_Teksta As Integer
    ''' <summary>
    ''' Starts at 1 so a size is defined before anything assigns it.
    ''' </summary>
    Public dbl_Vel_Ispis_Teksta As Double = 1

    Public Function RotateImageByAngle(ByVal bmp As Bitmap, ByVal angle As Single) As Bitmap
        ' The output canvas is a fixed 100×100 pixels whatever the source size, so any rotated
        ' content falling outside it is clipped.
        Dim rotatedImage As Image = New Bitmap(100, 100)
        Dim g As Graphics = Graphics.FromImage(rotatedImage)
        ' rotirat cemo oko geometrijskog centra slike – izracunamo centar:
        g.TranslateTransform(bmp.Width / 2, bmp.Height / 2)
        ' rotacija za zadani kut
        g.RotateTransform(angle)
        ' vracanje u pocetni kordinat. sustav
        g.TranslateTransform(-bmp.Width / 2, -bmp.Height / 2)
        ' nacrtaj Sliku
        g.DrawImage(bmp, New Point(0, 0))
        ' Only the Graphics object is released; the returned bitmap belongs to the caller.
        g.Dispose()
        Return rotatedImage
    End Function

    Function PolarPoint(ByVal pPt As Point3d, ByVal dAng As Double, ByVal dDist As Double)
        ' Offsets pPt by dDist along direction dAng in the XY plane and keeps Z; for example (0.3,
        ' 0, 0) with KUT270 and 0.2 gives about (0.3, -0.2, 0).
        Dim p As New Point3d(pPt.X + dDist * Math.Cos(dAng), pPt.Y + dDist * Math.Sin(dAng), pPt.Z)
        Return p
    End Function


    Function lejer() As String
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim currentLayerId As System.Object = db.Clayer

        ' Every layer record is opened for write inside one transaction, so the changes below only
        ' persist if Commit runs.
        Dim trans As Transaction = db.TransactionManager.StartTransaction()
        Using (trans)
            ' Get the layer table from the drawing
            Dim layerTable As LayerTable = DirectCast(trans.GetObject(db.LayerTableId, OpenMode.ForRead), LayerTable)
            ' Get the layer table records
            Dim layerTableRecord As LayerTableRecord

            Dim layerId As ObjectId
            ' Step through every layer in the layertable
            For Each layerId In layerTable
                ' Open each layer to change them
                layerTableRecord = DirectCast(trans.GetObject(layerId, OpenMode.ForWrite), LayerTableRecord)

                ' test for current layer
                If (layerId = currentLayerId) Then
                    ' Only the record whose id matches CLAYER reaches here; its name becomes
                    ' IME_LEJERA and it is shown, unlocked and switched on.
                    IME_LEJERA = layerTableRecord.Name
                    layerTableRecord.IsHidden = False
                    layerTableRecord.IsLocked = False
                    layerTableRecord.IsOff = False
                    ' Commit happens before returning so the visibility changes to the current
                    ' layer are kept.
                    trans.Commit()
                    Return True
                End If

            Next

            ' Reached with no match; the transaction is disposed uncommitted, so nothing is
            ' changed and IME_LEJERA keeps its previous value.
            Return False
        End Using

    End Function

    Public Sub EV_ZASUN()

        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ins_pt As New Point3d(0, 0, 0)

        Dim trans As Transaction = db.TransactionManager.StartTransaction()

        Using (trans)
            Dim bt As BlockTable = DirectCast(trans.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)

            ' One definition per name pair, e.g. NAREDBA "A" and IME_LEJERA "B" give "VcadAB"; an
            ' existing definition is reused by the Else branch.
            If (bt.Has("Vcad" + NAREDBA + IME_LEJERA) = False) Then
                bt.UpgradeOpen()
                Dim btr As New BlockTableRecord()
                btr.Name = "Vcad" + NAREDBA + IME_LEJERA
                ' References to this block cannot be exploded into their separate lines.
                btr.Explodable = False

                ' Add the BlockTableRecord to the BlockTable
                bt.Add(btr)
                trans.AddNewlyCreatedDBObject(btr, True)

                ' ******************  Now add some content to the new btr  *******************
                'Unutarnja kuka
                Dim p1 As Point3d = PolarPoint(ins_pt, KUT0, 0.3)
                'Vanjska kuka
                Dim p5 As Point3d = PolarPoint(p1, KUT270, 0.2)
                Dim p6 As Point3d = PolarPoint(p1, KUT270, 0.24)
                Dim p7 As Point3d = PolarPoint(p1, KUT90, 0.2)
                Dim p8 As Point3d = PolarPoint(p1, KUT90, 0.24)
                'Unutarnja kuka
                Dim p2 As Point3d = PolarPoint(ins_pt, KUT180, 0.3)
                'Vanjska kuka
                Dim p9 As Point3d = PolarPoint(p2, KUT270, 0.2)
                Dim p10 As Point3d = PolarPoint(p2, KUT270, 0.24)
                Dim p11 As Point3d = PolarPoint(p2, KUT90, 0.2)
                Dim p12 As Point3d = PolarPoint(p2, KUT90, 0.24)

                ' p5 (0.3, -0.2) to p11 (-0.3, 0.2) and, below, p7 (0.3, 0.2) to p9 (-0.3, -0.2)
                ' are two diagonals crossing at the insertion point.
                Dim line1 As New Line(p5, p11)
                line1.SetDatabaseDefaults(db)
                line1.Layer = IME_LEJERA
                btr.AppendEntity(line1)
                trans.AddNewlyCreatedDBObject(line1, True)

                Dim line2 As New Line(p7, p9)
                line2.SetDatabaseDefaults(db)
                line2.Layer = IME_LEJERA
                btr.AppendEntity(line2)
                trans.AddNewlyCreatedDBObject(line2, True)

                ' p6 to p8 and p10 to p12 are vertical bars 0.48 long at x = 0.3 and x = -0.3, a
                ' little taller than the diagonals.
                Dim line3 As New Line(p6, p8)
                line3.SetDatabaseDefaults(db)
                line3.Layer = IME_LEJERA
                btr.AppendEntity(line3)
                trans.AddNewlyCreatedDBObject(line3, True)

                Dim line4 As New Line(p10, p12)
                line4.SetDatabaseDefaults(db)
                line4.Layer = IME_LEJERA
                btr.AppendEntity(line4)
                trans.AddNewlyCreatedDBObject(line4, True)

                Dim objID As ObjectId = bt(btr.Name)
                Dim blkRef As New BlockReference(ins_pt, objID)
                ' Reset so a value left from an earlier call cannot trigger the insert; only a
                ' change during ed.Drag leads to it.
                identifikator = 0
                blkRef.Rotation = ROTACIJA_OBJEKTA
                Dim je As New Class_jig(blkRef)
                Dim ed As Editor = doc.Editor
                ' The reference is still outside the database while the user drags it; its final
                ' position comes from the jig.
                ed.Drag(je)

                'Zapisi podatke o naracenom elementu
                If identifikator = 1 Then

                    ' The application name must exist in the RegApp table before XData tagged with
                    ' it can be attached, so it is recreated here if missing.
                    Dim regAppTbl As RegAppTable = DirectCast(trans.GetObject(db.RegAppTableId, OpenMode.ForRead), RegAppTable)

                    If (regAppTbl.Has("VcadShema") = False) Then
                        ' Maybe Regapp Table Record does not exist or has been deleted using -Purge 
                        ' Upgrade the table to Write Mode
                        regAppTbl.UpgradeOpen()

                        ' Create a new Regapp name record
                        Dim RegAppTblRcd As New RegAppTableRecord()
                        RegAppTblRcd.Name = "VcadShema"

                        ' Add it to names table
                        regAppTbl.Add(RegAppTblRcd)
                        trans.AddNewlyCreatedDBObject(RegAppTblRcd, True)
                    End If

                    ' Create Xdata - Strings
                    ' Hoce dodati "providnost"
                    Dim resBufr(10) As TypedValue
                    ' The eleven entries are the application name (1001), then object name,
                    ' profile and pressure as strings (1000), then seven "0" string slots.
                    resBufr.SetValue(New TypedValue(1001, "VcadShema"), 0)
                    resBufr.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    resBufr.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    resBufr.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    resBufr.SetValue(New TypedValue(1000, "0"), 4)
                    resBufr.SetValue(New TypedValue(1000, "0"), 5)
                    resBufr.SetValue(New TypedValue(1000, "0"), 6)
                    resBufr.SetValue(New TypedValue(1000, "0"), 7)
                    resBufr.SetValue(New TypedValue(1000, "0"), 8)
                    resBufr.SetValue(New TypedValue(1000, "0"), 9)
                    resBufr.SetValue(New TypedValue(1000, "0"), 10)

                    Dim XDataBuffer As ResultBuffer = New ResultBuffer(resBufr)
                    blkRef.XData = XDataBuffer
                    ' Forces the dragged position onto Z = 0.
                    blkRef.Position = New Point3d(blkRef.Position.X, blkRef.Position.Y, 0)
                    ' SetDatabaseDefaults assigns the current layer among other defaults, so the
                    ' layer is set after it.
                    blkRef.SetDatabaseDefaults(db)
                    blkRef.Layer = IME_LEJERA
                    Dim btrGeomBlock As BlockTableRecord = DirectCast(trans.GetObject(bt.Item(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

                    ' Add to the database
                    btrGeomBlock.AppendEntity(blkRef)
                    trans.AddNewlyCreatedDBObject(blkRef, True)
                    ' This single commit keeps the new block definition, the registered
                    ' application and the reference together.
                    trans.Commit()
                    regAppTbl.Dispose()
                    trans.Dispose()
                Else
                    ' The reference never entered the database, so it is disposed here; the
                    ' transaction is never committed, so a definition created above is rolled back
                    ' and built again on the next call.
                    blkRef.Dispose()
                End If
            Else

                Dim bl_ime As String
                ' The definition already exists, so no geometry is drawn; only a new reference is
                ' placed, following the same drag-and-record steps as the first branch.
                bl_ime = "Vcad" + NAREDBA + IME_LEJERA
                ' Add an instance of the block defintion to the model space
                Dim objID As ObjectId = bt(bl_ime)
                Dim blkRef As New BlockReference(ins_pt, objID)
                ' Same reset as in the first branch, so only a change during ed.Drag leads to the
                ' insert.
                identifikator = 0
                blkRef.Rotation = ROTACIJA_OBJEKTA
                Dim je As New Class_jig(blkRef)
                Dim ed As Editor = doc.Editor
                ed.Drag(je)


                'Zapisi podatke o naracenom elementu
                If identifikator = 1 Then

                    Dim regAppTbl As RegAppTable = DirectCast(trans.GetObject(db.RegAppTableId, OpenMode.ForRead), RegAppTable)

                    If (regAppTbl.Has("VcadShema") = False) Then
                        ' Maybe Regapp Table Record does not exist or has been deleted using -Purge 
                        ' Upgrade the table to Write Mode
                        regAppTbl.UpgradeOpen()

                        ' Create a new Regapp name record
                        Dim RegAppTblRcd As New RegAppTableRecord()
                        RegAppTblRcd.Name = "VcadShema"

                        ' Add it to names table
                        regAppTbl.Add(RegAppTblRcd)
                        trans.AddNewlyCreatedDBObject(RegAppTblRcd, True)
                    End If

                    ' Create Xdata - Strings
                    ' Hoce dodati "providnost"
                    Dim resBufr(10) As TypedValue
                    resBufr.SetValue(New TypedValue(1001, "VcadShema"), 0)
                    resBufr.SetValue(New TypedValue(1000, IME_OBJEKTA), 1)
                    resBufr.SetValue(New TypedValue(1000, PROFIL_OBJEKTA), 2)
                    resBufr.SetValue(New TypedValue(1000, RADNI_TLAK), 3)
                    resBufr.SetValue(New TypedValue(1000, "0"), 4)
                    resBufr.SetValue(New TypedValue(1000, "0"), 5)
                    resBufr.SetValue(New TypedValue(1000, "0"), 6)
                    resBufr.SetValue(New TypedValue(1000, "0"), 7)
                    resBufr.SetValue(New TypedValue(1000, "0"), 8)
                    resBufr.SetValue(New TypedValue(1000, "0"), 9)
                    resBufr.SetValue(New TypedValue(1000, "0"), 10)

                    Dim XDataBuffer As ResultBuffer = New ResultBuffer(resBufr)
                    blkRef.XData = XDataBuffer
                    blkRef.Position = New Point3d(blkRef.Position.X, blkRef.Position.Y, 0)
                    blkRef.SetDatabaseDefaults(db)
                    blkRef.Layer = IME_LEJERA
                    Dim btrGeomBlock As BlockTableRecord = DirectCast(trans.GetObject(bt.Item(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

                    btrGeomBlock.AppendEntity(blkRef)
                    trans.AddNewlyCreatedDBObject(blkRef, True)
                    ' The commit here stores the reference and, if it was missing, the VcadShema
                    ' registration.
                    trans.Commit()
                    regAppTbl.Dispose()
                    trans.Dispose()
                Else
                    ' Cancelled placement leaves the drawing unchanged because nothing was added
                    ' or committed.
                    blkRef.Dispose()
                End If
            End If
        End Using
    End Sub


End Module
