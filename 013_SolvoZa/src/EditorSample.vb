' Reacts to cursor movement over the drawing: when the first line under the cursor lies on one of
' seven SolvoZa piping layers, it draws a radius-3 circle at din_pt3_druga_t_crtanje, shows the
' layer name in the tooltip and records the line in the shared pokazatelj, objekt and
' ES_LIN_PM_ID. The picked paths are first put in order by sortByIds.
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.Colors
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad

Class EditorSample
    Shared Sub OnPointMonitor(sender As Object, eventArgs As PointMonitorEventArgs)
        'ubacio ovaj kod da odstampa tooltip si pored objekta

        Dim idEnt As ObjectId = ObjectId.Null
        ' CType throws if the sender is not an Editor, and because this runs before the Try, the
        ' Catch below does not report that failure.
        Dim ed As Editor = CType(sender, Editor)
        Dim acDoc As Document = ed.Document
        Dim ctx As InputPointContext = eventArgs.Context

        Try
            Dim toolTip As String = Nothing
            Dim fullpath() As FullSubentityPath = eventArgs.Context.GetPickedEntities()

            Using acTrans As Transaction = acDoc.TransactionManager.StartTransaction()
                ' Reset on every cursor move so a 1 left from an earlier hover does not remain
                ' when nothing qualifies now.
                pokazatelj = 0
                ' We want to process segments in ID (= index) order
                Array.Sort(Of FullSubentityPath)(fullpath, AddressOf sortByIds)

                For Each curPath As FullSubentityPath In fullpath
                    Dim Ids() As ObjectId = curPath.GetObjectIds()

                    If Ids.Length > 0 Then
                        Dim linija As Line = TryCast(acTrans.GetObject(Ids(Ids.GetLowerBound(0)), OpenMode.ForRead), Line)
                        If Not (linija Is Nothing) Then
                            If (linija.Layer = "SolvoZa_SAN_HL_VOD" Or linija.Layer = "SolvoZa_SAN_TL_VOD" Or linija.Layer = "SolvoZa_SAN_CIR_VOD" Or linija.Layer = "SolvoZa_TEH_HL_VOD" Or linija.Layer = "SolvoZa_TEH_TL_VOD" Or linija.Layer = "SolvoZa_TEH_CIR_VOD" Or linija.Layer = "SolvoZa_HID_VOD") = True Then
                                pokazatelj = 1
                                ctx.DrawContext.Geometry.Circle(din_pt3_druga_t_crtanje, 3, Vector3d.ZAxis)
                                objekt = linija
                                ES_LIN_PM_ID = linija.ObjectId
                                toolTip = linija.Layer
                            End If

                            ' Only the first Line found is judged: if it is on another layer, the
                            ' loop still stops, so a qualifying line at a higher index is ignored.
                            Exit For
                        End If
                    End If
                Next
                acTrans.Commit()
            End Using

            eventArgs.AppendToolTipText(toolTip)

        Catch ex As System.Exception
            ed.WriteMessage(vbLf & "Error: {0}" + vbLf + "StackTrace: {1}", ex.Message, ex.StackTrace)
        End Try
    End Sub

    Shared Function sortByIds(a As FullSubentityPath, b As FullSubentityPath) As Integer
        Return a.SubentId.Index.CompareTo(b.SubentId.Index)
    End Function


End Class
