' Adds entities to the model space of the active document: a centred single-line text, a closed
' four-corner polyline, and that same polyline filled with a solid hatch. Each routine starts its
' own transaction, opens the block table for read and model space for write, appends new entities,
' registers them with the transaction and commits, so no state is kept between calls. The polyline
' and hatch routines keep only the X and Y of each corner point, so Z values are dropped and the
' shapes lie in the XY plane.
Imports System
Imports System.Management
Imports System.Security.Cryptography


Imports System.Runtime.InteropServices.Marshal


Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry


Imports System.Windows.Forms

Partial Module Module1_WD_INSERT


    ''' <summary>
    ''' Places TEKST so its centre, both horizontally and vertically, sits on POINTpt, turned by
    ''' ROTACIJA, which the Rotation property takes in radians.
    ''' </summary>
    Public Sub ispis_teksta_VISINE(ByVal POINTpt As Point3d, ByVal TEKST As String, ByVal ROTACIJA As Double)

        Dim doc As Document = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        Dim acBlkTbl As BlockTable

        Using acTrans As Transaction = db.TransactionManager.StartTransaction()

            acBlkTbl = acTrans.GetObject(db.BlockTableId, OpenMode.ForRead)

            Dim acBlkTblRec As BlockTableRecord

            acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

            Dim acText As New DBText
            acText.SetDatabaseDefaults(db)
            acText.HorizontalMode = TextHorizontalMode.TextCenter
            acText.VerticalMode = TextVerticalMode.TextVerticalMid
            ' With centre and middle justification set just above, AlignmentPoint is the anchor
            ' that positions the text.
            acText.AlignmentPoint = POINTpt
            acText.Rotation = ROTACIJA
            ' Height is a base of 18 scaled by the module value TEKST_VEL_TEKSTA, so a value of
            ' 0.5 gives a height of 9 drawing units.
            acText.Height = 18 * TEKST_VEL_TEKSTA
            acText.WidthFactor = TEKST_SIRINA_TEKSTA
            acText.TextString = TEKST
            ' The layer name is fixed here, while the other two routines take their layer as a
            ' parameter.
            acText.Layer = "SolvoZa_SIMBOLI"

            ' The text is appended to model space first, then registered with the transaction so
            ' that Commit writes it to the drawing.
            acBlkTblRec.AppendEntity(acText)
            acTrans.AddNewlyCreatedDBObject(acText, True)

            acTrans.Commit()

        End Using

    End Sub

    ''' <summary>
    ''' Builds one closed outline from the four corners in the order given, so they should run
    ''' around the shape; a crossing order gives a bow-tie outline. With no declared return type,
    ''' the function returns True as Object once the commit is done.
    ''' </summary>
    Public Function NAPRAVI_poliliniju(ByVal POINT3D_1 As Point3d, ByVal POINT3D_2 As Point3d, ByVal POINT3D_3 As Point3d, POINT3D_4 As Point3d, ByVal BOJA As Integer, ByVal INTdraworder As Integer, ByVal lajer As String)

        ' Called before the transaction opens, so whatever it changes is outside this routine's
        ' transaction.
        Call ukljuci_lejere()

        Dim ptWCS_1 As New Point2d(POINT3D_1.X, POINT3D_1.Y)
        Dim ptWCS_2 As New Point2d(POINT3D_2.X, POINT3D_2.Y)
        Dim ptWCS_3 As New Point2d(POINT3D_3.X, POINT3D_3.Y)
        Dim ptWCS_4 As New Point2d(POINT3D_4.X, POINT3D_4.Y)

        Dim doc As Document = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        Using trans As Transaction = db.TransactionManager.StartTransaction()

            Dim blkTbl As BlockTable = trans.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim blkTblRec As BlockTableRecord = trans.GetObject(blkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

            ' Create a closed polyline with four vertices
            Dim polLine As Polyline = New Polyline(4)
            ' Add the new object to the block table record and the transaction            
            Dim EntId1 As ObjectId

            With polLine

                .SetDatabaseDefaults(db)
                .Normal = Vector3d.ZAxis
                ' A bulge of 0 on every vertex makes each side a straight segment.
                .AddVertexAt(0, ptWCS_1, 0, -1, -1)
                .AddVertexAt(1, ptWCS_2, 0, -1, -1)
                .AddVertexAt(2, ptWCS_3, 0, -1, -1)
                .AddVertexAt(3, ptWCS_4, 0, -1, -1)

                ' Closing adds the fourth side, from the last vertex back to the first.
                .Closed = True
                .Layer = lajer
                .ColorIndex = BOJA

                EntId1 = blkTblRec.AppendEntity(polLine)

                trans.AddNewlyCreatedDBObject(polLine, True)

            End With

            Dim coll As ObjectIdCollection
            coll = New ObjectIdCollection()

            coll.Add(EntId1)


            trans.Commit()
            trans.Dispose()
        End Using

        Return True

    End Function

    ''' <summary>
    ''' Draws the same boundary polyline as NAPRAVI_poliliniju and fills it with a solid hatch on
    ''' the same layer and colour. When INTdraworder is 1 the hatch goes to the top of the draw
    ''' order; any other value, such as 0, sends it to the bottom.
    ''' </summary>
    Public Function NAPRAVI_HATCH(ByVal POINT3D_1 As Point3d, ByVal POINT3D_2 As Point3d, ByVal POINT3D_3 As Point3d, POINT3D_4 As Point3d, ByVal BOJA As Integer, ByVal INTdraworder As Integer, ByVal lajer As String)

        Call ukljuci_lejere()

        Dim ptWCS_1 As New Point2d(POINT3D_1.X, POINT3D_1.Y)
        Dim ptWCS_2 As New Point2d(POINT3D_2.X, POINT3D_2.Y)
        Dim ptWCS_3 As New Point2d(POINT3D_3.X, POINT3D_3.Y)
        Dim ptWCS_4 As New Point2d(POINT3D_4.X, POINT3D_4.Y)

        Dim doc As Document = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        Using trans As Transaction = db.TransactionManager.StartTransaction()

            Dim blkTbl As BlockTable = trans.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim blkTblRec As BlockTableRecord = trans.GetObject(blkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

            ' Create a closed polyline with four vertices
            Dim polLine As Polyline = New Polyline(4)
            ' Add the new object to the block table record and the transaction            
            Dim EntId1 As ObjectId

            With polLine

                .SetDatabaseDefaults(db)
                .Normal = Vector3d.ZAxis
                .AddVertexAt(0, ptWCS_1, 0, -1, -1)
                .AddVertexAt(1, ptWCS_2, 0, -1, -1)
                .AddVertexAt(2, ptWCS_3, 0, -1, -1)
                .AddVertexAt(3, ptWCS_4, 0, -1, -1)

                .Closed = True
                .Layer = lajer
                .ColorIndex = BOJA

                EntId1 = blkTblRec.AppendEntity(polLine)

                trans.AddNewlyCreatedDBObject(polLine, True)

            End With

            Dim coll As ObjectIdCollection
            coll = New ObjectIdCollection()

            coll.Add(EntId1)

            Dim hatch1 As Hatch = New Hatch()

            With hatch1

                .SetDatabaseDefaults(db)

                Dim normal1 As Vector3d = New Vector3d(0.0, 0.0, 1.0)

                .Normal = normal1

                .Elevation = 0.0

                .PatternScale = 2.0
                ' šrafure (patteri) se nalaze u acad.pat

                .SetHatchPattern(HatchPatternType.PreDefined, "Solid")

                .Layer = lajer
                .ColorIndex = BOJA

                blkTblRec.AppendEntity(hatch1)

                trans.AddNewlyCreatedDBObject(hatch1, True)

                ' Associative is set after the hatch is in the database and before AppendLoop, so
                ' the loop built from the polyline id ties the fill to that polyline.
                .Associative = True

                .AppendLoop(HatchLoopTypes.Default, coll)

                ' Computes the fill from the loop just appended, so it has to follow AppendLoop.
                .EvaluateHatch(True)

                Dim acBlkTbl As BlockTable = trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                Dim acBlkTblRec As BlockTableRecord = trans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                ' Draw order belongs to each block, so the table is taken from model space and
                ' opened for write to reorder it.
                Dim objDrawOrder As DrawOrderTable = trans.GetObject(acBlkTblRec.DrawOrderTableId, OpenMode.ForWrite)

                Dim oids As ObjectIdCollection = New ObjectIdCollection
                oids.Add(hatch1.ObjectId)

                ' DRAW ORDER
                If INTdraworder = 1 Then

                    ' Only the hatch id is moved; the boundary polyline keeps its place in the
                    ' draw order.
                    objDrawOrder.MoveToTop(oids)
                Else
                    objDrawOrder.MoveToBottom(oids)
                End If

            End With

            trans.Commit()
            trans.Dispose()
        End Using

        Return True

    End Function

End Module
