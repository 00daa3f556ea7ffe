' Same cursor-tracking handler as EditorSample, narrowed to the layers SolvoZa_SAN_HL_VOD and
' SolvoZa_TEH_HL_VOD: a match draws a radius-3 circle at din_pt3_druga_t_crtanje, sets the tooltip
' to the layer name and records the line in pokazatelj, objekt and ES_LIN_PM_ID.
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.Colors
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad

Class EditorSample_2
    Shared Sub OnPointMonitor(sender As Object, eventArgs As PointMonitorEventArgs)
        'ubacio ovaj kod da odstampa tooltip si pored objekta

        Dim idEnt As ObjectId = ObjectId.Null
        Dim ed As Editor = CType(sender, Editor)
        Dim acDoc As Document = ed.Document
        Dim ctx As InputPointContext = eventArgs.Context

        Try
            Dim toolTip As String = Nothing
            Dim fullpath() As FullSubentityPath = eventArgs.Context.GetPickedEntities()

            ' Objects are opened only for reading here, so committing just ends the transaction.
            Using acTrans As Transaction = acDoc.TransactionManager.StartTransaction()
                pokazatelj = 0
                ' We want to process segments in ID (= index) order
                Array.Sort(Of FullSubentityPath)(fullpath, AddressOf sortByIds)

                For Each curPath As FullSubentityPath In fullpath
                    Dim Ids() As ObjectId = curPath.GetObjectIds()

                    If Ids.Length > 0 Then
                        Dim linija As Line = TryCast(acTrans.GetObject(Ids(Ids.GetLowerBound(0)), OpenMode.ForRead), Line)
                        If Not (linija Is Nothing) Then

                            If (linija.Layer = "SolvoZa_SAN_HL_VOD" Or linija.Layer = "SolvoZa_TEH_HL_VOD") = True Then
                                pokazatelj = 1
                                ctx.DrawContext.Geometry.Circle(din_pt3_druga_t_crtanje, 3, Vector3d.ZAxis)
                                objekt = linija
                                ES_LIN_PM_ID = linija.ObjectId
                                toolTip = linija.Layer
                            End If

                            Exit For
                        End If
                    End If
                Next
                acTrans.Commit()
            End Using

            ' toolTip is still Nothing here when no qualifying line was found.
            eventArgs.AppendToolTipText(toolTip)

        Catch ex As System.Exception
            ed.WriteMessage(vbLf & "Error: {0}" + vbLf + "StackTrace: {1}", ex.Message, ex.StackTrace)
        End Try
    End Sub

    Shared Function sortByIds(a As FullSubentityPath, b As FullSubentityPath) As Integer
        ' Sorts ascending by subentity index: paths with indices 2, 0, 1 come out as 0, 1, 2, so
        ' the loop meets the lowest index first.
        Return a.SubentId.Index.CompareTo(b.SubentId.Index)
    End Function

End Class
