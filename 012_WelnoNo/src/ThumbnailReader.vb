Imports Teigha.DatabaseServices
Imports Teigha.Geometry

''' <summary>
''' The preview of a block file, for the palette's PictureBox1.
''' </summary>
Public Class ThumbnailReader

    ''' <summary>
    ''' Draws the lines and circles of the drawing's model space, seen from above, fitted into a
    ''' 100 x 100 picture. A file that cannot be read gives a white picture, never Nothing.
    ''' </summary>
    Public Shared Function GetBitmap(ByVal putanja As String) As Bitmap
        Dim slika As New Bitmap(100, 100)
        Using g As Graphics = Graphics.FromImage(slika)
            g.Clear(System.Drawing.Color.White)
            Try
                Using db As New Database(False, True)
                    db.ReadDwgFile(putanja, IO.FileShare.Read, True, "")
                    Using tr As Transaction = db.TransactionManager.StartTransaction()
                        Dim entiteti As New List(Of Entity)
                        For Each id As ObjectId In CType(tr.GetObject(db.CurrentSpaceId, OpenMode.ForRead), BlockTableRecord)
                            entiteti.Add(tr.GetObject(id, OpenMode.ForRead))
                        Next
                        ' Each line by its two ends, each circle by its centre and radius.
                        Dim tocke As New List(Of Point3d)
                        For Each ent In entiteti
                            If TypeOf ent Is Line Then tocke.AddRange({CType(ent, Line).StartPoint, CType(ent, Line).EndPoint})
                            If TypeOf ent Is Circle Then
                                Dim c As Circle = ent
                                tocke.AddRange({c.Center + New Vector3d(c.Radius, c.Radius, 0), c.Center - New Vector3d(c.Radius, c.Radius, 0)})
                            End If
                        Next
                        If tocke.Count = 0 Then Return slika
                        Dim minX = tocke.Min(Function(p) p.X), maxY = tocke.Max(Function(p) p.Y)
                        Dim mjerilo = 90 / Math.Max(1.0E-9, Math.Max(tocke.Max(Function(p) p.X) - minX, maxY - tocke.Min(Function(p) p.Y)))
                        Dim piksel = Function(p As Point3d) New PointF(CSng(5 + (p.X - minX) * mjerilo), CSng(5 + (maxY - p.Y) * mjerilo))
                        For Each ent In entiteti
                            If TypeOf ent Is Line Then g.DrawLine(Pens.Black, piksel(CType(ent, Line).StartPoint), piksel(CType(ent, Line).EndPoint))
                            If TypeOf ent Is Circle Then
                                Dim c As Circle = ent
                                Dim kut = piksel(c.Center + New Vector3d(-c.Radius, c.Radius, 0))
                                g.DrawEllipse(Pens.Black, kut.X, kut.Y, CSng(2 * c.Radius * mjerilo), CSng(2 * c.Radius * mjerilo))
                            End If
                        Next
                    End Using
                End Using
            Catch ex As System.Exception
                ' Unreadable or missing: the white picture stays.
            End Try
        End Using
        Return slika
    End Function

End Class
