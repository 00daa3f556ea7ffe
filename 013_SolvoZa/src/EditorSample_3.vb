Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Colors
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.Geometry

Imports System.Runtime.InteropServices


Friend Class EditorSample_3

    Public Shared Sub OnPointMonitor(ByVal sender As Object, ByVal eventArgs As PointMonitorEventArgs)

        Dim id As ObjectId = ObjectId.Null


        ' Retrieve an editor and a document using the passed in arguments
        Dim editor As Editor = DirectCast(sender, Editor)
        Dim document As Document = editor.Document

        ' Retrieve an input point context from the passed in point params to get the point location and picked entities
        Dim context As InputPointContext = eventArgs.Context


        Try
            Dim toolTip As String = Nothing

            ' Retrieve picked entities using the context
            Dim picked_entities As FullSubentityPath() = eventArgs.Context.GetPickedEntities()

            ' Starts a new transaction with the transaction manager
            Using tr As Transaction = document.TransactionManager.StartTransaction()


                ' Reset on every cursor move, so pokazatelj is 1 only while a matching line is
                ' under the cursor.
                pokazatelj = 0
                ' Sort entities by subentity index since the picked entities are not in order.

                Array.Sort(picked_entities, AddressOf sortByIds)

                ' Get objectIds of picked entities
                For Each path As FullSubentityPath In picked_entities


                    Dim entIds() As ObjectId = path.GetObjectIds()

                    ' Open an entity for read using the first objectId entity in the entIds array
                    If entIds.Length > 0 Then


                        ' Entities that are not a Line give Nothing and are skipped.
                        Dim ent As Line = TryCast(tr.GetObject(entIds(entIds.GetLowerBound(0)), OpenMode.ForRead), Line)


                        If ent IsNot Nothing Then

                            If ent.Layer = "SolvoZa_SAN_HL_VOD" Or ent.Layer = "SolvoZa_TEH_HL_VOD" Then

                                pokazatelj = 1
                                ' The radius-3 marker is drawn at din_pt3_druga_t_crtanje, not at
                                ' the cursor, and lasts only for this monitor event.
                                context.DrawContext.Geometry.Circle(din_pt3_druga_t_crtanje, 3, Vector3d.ZAxis)
                                ' objekt and ES_LIN_PM_ID are not cleared here, so they keep the
                                ' last matched line after the cursor leaves it.
                                objekt = ent
                                ES_LIN_PM_ID = ent.ObjectId
                                toolTip = ent.Layer
                            End If


                            ' The exit sits outside the layer check, so only the first Line in
                            ' index order is examined. A Line on any other layer ends the search
                            ' without setting pokazatelj.
                            Exit For
                        End If

                    End If
                Next

                ' Commit the transaction
                tr.Commit()

            End Using

            ' Append toolTip with the descriptions of the hovered entity picked from the context
            eventArgs.AppendToolTipText(toolTip)

        Catch ex As System.Exception
            editor.WriteMessage(vbLf & "Error: {0}" & vbLf & "StackTrace: {1}", ex.Message, ex.StackTrace)

        End Try

    End Sub

    Public Shared Function sortByIds(ByVal a As FullSubentityPath, ByVal b As FullSubentityPath) As Integer

        Return a.SubentId.Index.CompareTo(b.SubentId.Index)

    End Function
End Class
