' Updates the stored diameter of one pipe, found by its identifier OIB_C, across a drawing layer,
' then relabels its diameter texts. It makes two passes over the active drawing, each in its own
' transaction. The first pass selects lines on layer LEJER_C that carry xdata under the
' application LEJER_C & "_P" and reads their seven positional xdata values. For lines of the
' matching pipe it shifts them vertically by the change in diameter or wall thickness and rewrites
' the xdata with the new values. The second pass rewrites matching TDN texts.
Imports Teigha.Runtime
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Bricscad.EditorInput
Imports Teigha.Colors

Partial Module Module1_h

    ''' <summary>
    ''' OIB_C is compared with xdata field 1, and LEJER_C is both the layer filter and the xdata
    ''' application prefix. DN_CIJEVI is the new diameter, DN_ID is "ID" or "OD", and DEB_ST is the
    ''' new wall thickness. The numeric inputs must parse with CDbl in the current culture. No
    ''' return type is declared, and every exit path returns False.
    ''' </summary>
    Public Function PROMJENA_DIMENZIJE_CIJEVI_U_UZDUZNOM_PRESJEKU(OIB_C As String, LEJER_C As String, DN_CIJEVI As String, DN_ID As String, DEB_ST As String)
        ' These are declared once for the whole function. An entity whose xdata holds fewer than
        ' seven values therefore keeps the previous entity's values in the missing positions. The
        ' text pass also starts with whatever the last line left here.
        Dim RAZRED_p As String = "0" : Dim OIB_C_p As String = "0" : Dim TIP_C_p As String = "0" : Dim DN_DE_p As String = "0" : Dim MATERIJAL_p As String = "0" : Dim DEBLJINA_STIJENKE_p As String = "0" : Dim KOTA_DNA_p As String = "0"
        ' Works only on the drawing that is active when called.
        Dim acDoc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database
        acCurDb = acDoc.Database

        ' First pass, lines only. It commits before the text pass starts, so line edits survive
        ' even if the text pass exits early.
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim acObjIdColl As ObjectIdCollection = New ObjectIdCollection
            Dim aTypes(2) As TypedValue
            ' All three filter entries must match: xdata registered under LEJER_C & "_P", layer
            ' exactly LEJER_C, and entity type LINE.
            aTypes.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, LEJER_C & "_P"), 0)
            aTypes.SetValue(New TypedValue(DxfCode.LayerName, LEJER_C), 1)
            aTypes.SetValue(New TypedValue(DxfCode.Start, "Line,"), 2)
            Dim sfilter As SelectionFilter = New SelectionFilter(aTypes)
            Dim ed As Editor = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
            ' SelectAll searches the whole drawing without prompting. With no match the status is
            ' not OK, and the pass commits nothing changed.
            Dim AcSSPrompt As PromptSelectionResult = ed.SelectAll(sfilter)
            If AcSSPrompt.Status = PromptStatus.OK Then
                Dim sset As SelectionSet = AcSSPrompt.Value
                acObjIdColl = New ObjectIdCollection(sset.GetObjectIds())
                For Each ObjID As Object In acObjIdColl

                    ' Opened for write because both geometry and xdata may be rewritten below.
                    Dim test_properties As Entity = acTrans.GetObject(ObjID, OpenMode.ForWrite)
                    If TypeOf (test_properties) Is Line Then

                        Dim acLine As Line = test_properties

                        Dim brojevi As Integer = 0
                        Dim xdataRb = test_properties.GetXDataForApplication(LEJER_C & "_P")
                        ' Leaving here disposes the transaction without a commit. That rolls back
                        ' every line already moved in this pass and skips the text pass entirely.
                        If xdataRb Is Nothing Then
                            acTrans.Dispose()
                            Return False
                        End If
                        ' Xdata is read by position. Index 0 is the application name, then OIB,
                        ' type tag, diameter, the ID/OD flag (held in MATERIJAL_p), wall thickness
                        ' and bottom level. Values past index 6 are ignored.
                        For Each brojec As TypedValue In xdataRb
                            If brojevi = 1 Then OIB_C_p = brojec.Value.ToString
                            If brojevi = 2 Then TIP_C_p = brojec.Value.ToString
                            If brojevi = 3 Then DN_DE_p = brojec.Value.ToString
                            If brojevi = 4 Then MATERIJAL_p = brojec.Value.ToString
                            If brojevi = 5 Then DEBLJINA_STIJENKE_p = brojec.Value.ToString
                            If brojevi = 6 Then KOTA_DNA_p = brojec.Value.ToString
                            brojevi += 1
                        Next

                        ' 0.6 formatted under the current culture puts the decimal separator at
                        ' character 2. Every field after the OIB is switched to that separator so
                        ' CDbl can parse it, including the non-numeric type field. Any other
                        ' separator leaves the fields unchanged.
                        Dim decimalis_brojki As Double = 0.6

                        If Mid(decimalis_brojki.ToString, 2, 1) = "." Then
                            TIP_C_p = TIP_C_p.Replace(",", ".")
                            DN_DE_p = DN_DE_p.Replace(",", ".")
                            MATERIJAL_p = MATERIJAL_p.Replace(",", ".")
                            DEBLJINA_STIJENKE_p = DEBLJINA_STIJENKE_p.Replace(",", ".")
                            KOTA_DNA_p = KOTA_DNA_p.Replace(",", ".")
                        End If
                        If Mid(decimalis_brojki.ToString, 2, 1) = "," Then
                            TIP_C_p = TIP_C_p.Replace(".", ",")
                            DN_DE_p = DN_DE_p.Replace(".", ",")
                            MATERIJAL_p = MATERIJAL_p.Replace(".", ",")
                            DEBLJINA_STIJENKE_p = DEBLJINA_STIJENKE_p.Replace(".", ",")
                            KOTA_DNA_p = KOTA_DNA_p.Replace(".", ",")
                        End If

                        ' Both the identifier and the exact type tag must match. The tag is
                        ' compared after the separator swap, so a tag containing "." or "," would
                        ' no longer match.
                        If OIB_C_p = OIB_C And TIP_C_p = "GLC" Then
                            ' A stored flag other than "ID" or "OD" is treated as "ID" with a zero
                            ' wall. The stored diameter is then taken as the inner diameter.
                            If MATERIJAL_p = "ID" Or MATERIJAL_p = "OD" Then

                            Else
                                MATERIJAL_p = "ID"
                                DEBLJINA_STIJENKE_p = "0"
                            End If

                            'naso sam u xdatama bas to (prvo)

                            Dim R_datum As Double = CDbl(DN_CIJEVI)
                            ' Both the stored and the new sizes are reduced to an inner diameter
                            ' before comparing. With GLC, an OD value loses two wall thicknesses.
                            Dim R_id_od As Double = CDbl(DN_DE_p)
                            If MATERIJAL_p = "ID" Then R_id_od = CDbl(DN_DE_p)
                            If DN_ID = "ID" Then R_datum = CDbl(DN_CIJEVI)
                            ' Example: stored 200 OD with wall 10 gives 180. New 160 ID stays 160,
                            ' so the difference is -20.
                            If MATERIJAL_p = "OD" Then R_id_od = CDbl(DN_DE_p) - (CDbl(DEBLJINA_STIJENKE_p) * 2)
                            If DN_ID = "OD" Then R_datum = CDbl(DN_CIJEVI) - (CDbl(DEB_ST) * 2)

                            ' The difference is scaled by 0.001 before it is used as a Y offset.
                            ' From the example, -20 becomes -0.02, moving the line down by 0.02. A
                            ' zero difference leaves the line in place.
                            Dim razlika_promjene As Double = R_datum - R_id_od
                            If razlika_promjene = 0 Then
                            Else
                                razlika_promjene = razlika_promjene * 0.001
                            End If

                            ' Only Y changes. X is kept, and Z is forced to 0 on both ends.
                            acLine.StartPoint = New Point3d(acLine.StartPoint.X, acLine.StartPoint.Y + razlika_promjene, 0)
                            acLine.EndPoint = New Point3d(acLine.EndPoint.X, acLine.EndPoint.Y + razlika_promjene, 0)

                            ' Identifier, type and bottom level are kept from the old xdata, while
                            ' diameter, flag and wall come from the inputs. A repeat call with the
                            ' same inputs therefore computes a zero shift.
                            Dim aTypesDV(6) As TypedValue
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, LEJER_C & "_P"), 0)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, OIB_C_p), 1)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, TIP_C_p), 2)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, DN_CIJEVI), 3)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, DN_ID), 4)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, DEB_ST), 5)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, KOTA_DNA_p), 6)
                            Dim xDataDV As New ResultBuffer(aTypesDV)
                            ' Assigning XData replaces this application's existing xdata on the
                            ' line with the new seven values.
                            acLine.XData = xDataDV
                        End If

                        ' GLC1 differs from GLC by using one wall thickness, not two. It adds the
                        ' wall for ID values and subtracts it for OD values. Example: stored 200
                        ' OD wall 10 gives 190. New 160 ID wall 8 gives 168, so the difference -22
                        ' becomes a shift of -0.022.
                        If OIB_C_p = OIB_C And TIP_C_p = "GLC1" Then
                            If MATERIJAL_p = "ID" Or MATERIJAL_p = "OD" Then

                            Else
                                MATERIJAL_p = "ID"
                                DEBLJINA_STIJENKE_p = "0"
                            End If

                            'naso sam u xdatama bas to (prvo)

                            Dim R_datum As Double = CDbl(DN_CIJEVI)
                            Dim R_id_od As Double = CDbl(DN_DE_p)
                            If MATERIJAL_p = "ID" Then R_id_od = CDbl(DN_DE_p) + CDbl(DEBLJINA_STIJENKE_p)
                            If DN_ID = "ID" Then R_datum = CDbl(DN_CIJEVI) + CDbl(DEB_ST)
                            If MATERIJAL_p = "OD" Then R_id_od = CDbl(DN_DE_p) - CDbl(DEBLJINA_STIJENKE_p)
                            If DN_ID = "OD" Then R_datum = CDbl(DN_CIJEVI) - CDbl(DEB_ST)

                            Dim razlika_promjene As Double = R_datum - R_id_od
                            If razlika_promjene = 0 Then
                            Else
                                razlika_promjene = razlika_promjene * 0.001
                            End If

                            acLine.StartPoint = New Point3d(acLine.StartPoint.X, acLine.StartPoint.Y + razlika_promjene, 0)
                            acLine.EndPoint = New Point3d(acLine.EndPoint.X, acLine.EndPoint.Y + razlika_promjene, 0)

                            Dim aTypesDV(6) As TypedValue
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, LEJER_C & "_P"), 0)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, OIB_C_p), 1)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, TIP_C_p), 2)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, DN_CIJEVI), 3)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, DN_ID), 4)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, DEB_ST), 5)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, KOTA_DNA_p), 6)
                            Dim xDataDV As New ResultBuffer(aTypesDV)
                            acLine.XData = xDataDV
                        End If

                        ' DLC lines are never moved. Only their xdata is refreshed with the new
                        ' diameter, flag and wall.
                        If OIB_C_p = OIB_C And TIP_C_p = "DLC" Then
                            Dim aTypesDV3(6) As TypedValue
                            aTypesDV3.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, LEJER_C & "_P"), 0)
                            aTypesDV3.SetValue(New TypedValue(DxfCode.ExtendedDataString, OIB_C_p), 1)
                            aTypesDV3.SetValue(New TypedValue(DxfCode.ExtendedDataString, TIP_C_p), 2)
                            aTypesDV3.SetValue(New TypedValue(DxfCode.ExtendedDataString, DN_CIJEVI), 3)
                            aTypesDV3.SetValue(New TypedValue(DxfCode.ExtendedDataString, DN_ID), 4)
                            aTypesDV3.SetValue(New TypedValue(DxfCode.ExtendedDataString, DEB_ST), 5)
                            aTypesDV3.SetValue(New TypedValue(DxfCode.ExtendedDataString, KOTA_DNA_p), 6)
                            Dim xDataDV3 As New ResultBuffer(aTypesDV3)
                            acLine.XData = xDataDV3
                        End If

                        ' DLC1 moves only by the change in wall thickness, and the offset is
                        ' subtracted. Example: stored wall 10, new wall 12 gives 2, so Y drops by
                        ' 0.002.
                        If OIB_C_p = OIB_C And TIP_C_p = "DLC1" Then

                            If MATERIJAL_p = "ID" Or MATERIJAL_p = "OD" Then

                            Else
                                ' Resetting the stored wall to 0 here means the full new thickness
                                ' DEB_ST becomes the shift.
                                MATERIJAL_p = "ID"
                                DEBLJINA_STIJENKE_p = "0"
                            End If

                            'naso sam u xdatama bas to (prvo)

                            Dim razlika_promjene As Double = CDbl(DEB_ST) - CDbl(DEBLJINA_STIJENKE_p)
                            If razlika_promjene = 0 Then
                            Else
                                razlika_promjene = razlika_promjene * 0.001
                            End If

                            ' Subtracting means a thicker wall lowers the line and a thinner wall
                            ' raises it.
                            acLine.StartPoint = New Point3d(acLine.StartPoint.X, acLine.StartPoint.Y - razlika_promjene, 0)
                            acLine.EndPoint = New Point3d(acLine.EndPoint.X, acLine.EndPoint.Y - razlika_promjene, 0)

                            Dim aTypesDV(6) As TypedValue
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, LEJER_C & "_P"), 0)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, OIB_C_p), 1)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, TIP_C_p), 2)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, DN_CIJEVI), 3)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, DN_ID), 4)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, DEB_ST), 5)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, KOTA_DNA_p), 6)
                            Dim xDataDV As New ResultBuffer(aTypesDV)
                            acLine.XData = xDataDV
                        End If

                        ' DEBS uses the same wall-thickness shift as DLC1. It also passes the
                        ' moved line's new heights on to the neighbouring pipes.
                        If OIB_C_p = OIB_C And TIP_C_p = "DEBS" Then

                            If MATERIJAL_p = "ID" Or MATERIJAL_p = "OD" Then

                            Else
                                MATERIJAL_p = "ID"
                                DEBLJINA_STIJENKE_p = "0"
                            End If

                            'naso sam u xdatama bas to (prvo)

                            Dim razlika_promjene As Double = CDbl(DEB_ST) - CDbl(DEBLJINA_STIJENKE_p)
                            If razlika_promjene = 0 Then
                            Else
                                razlika_promjene = razlika_promjene * 0.001
                            End If

                            ' These moves must come before the calls below, because the calls
                            ' receive the already shifted end and start Y values.
                            acLine.StartPoint = New Point3d(acLine.StartPoint.X, acLine.StartPoint.Y - razlika_promjene, 0)
                            acLine.EndPoint = New Point3d(acLine.EndPoint.X, acLine.EndPoint.Y - razlika_promjene, 0)

                            Dim aTypesDV(6) As TypedValue
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, LEJER_C & "_P"), 0)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, OIB_C_p), 1)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, TIP_C_p), 2)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, DN_CIJEVI), 3)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, DN_ID), 4)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, DEB_ST), 5)
                            aTypesDV.SetValue(New TypedValue(DxfCode.ExtendedDataString, KOTA_DNA_p), 6)
                            Dim xDataDV As New ResultBuffer(aTypesDV)
                            acLine.XData = xDataDV

                            ' The channel number: the layer name after "TELVILIO_KANAL_".
                            Dim oibc_tocka_ulaz As String = Right(LEJER_C, LEJER_C.Length - Len("TELVILIO_KANAL_"))

                            ' The pipe returned by oib_cijevi_poslije receives the shifted end Y
                            ' through PROMJENA_DUB_ISKOPA_L.
                            Dim oibc_ispred As String = oib_cijevi_poslije(OIB_C_p, oibc_tocka_ulaz)
                            PROMJENA_DUB_ISKOPA_L(oibc_ispred, LEJER_C, acLine.EndPoint.Y)

                            ' The pipe returned by oib_cijevi_prije receives the shifted start Y
                            ' through PROMJENA_DUB_ISKOPA_D.
                            Dim oibc_poslije As String = oib_cijevi_prije(OIB_C_p, oibc_tocka_ulaz)
                            PROMJENA_DUB_ISKOPA_D(oibc_poslije, LEJER_C, acLine.StartPoint.Y)
                        End If
                    End If
                Next


            End If
            ' Commit keeps all line edits from this pass.
            acTrans.Commit()
            acTrans.Dispose()
        End Using

        ' Second pass, texts only. It is reached only if no line lacked xdata in the first pass.
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            Dim acObjIdColl As ObjectIdCollection = New ObjectIdCollection
            Dim aTypes(2) As TypedValue
            aTypes.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, LEJER_C & "_P"), 0)
            aTypes.SetValue(New TypedValue(DxfCode.LayerName, LEJER_C), 1)
            ' Same filter as the first pass, but selecting TEXT entities, so multiline text is not
            ' included.
            aTypes.SetValue(New TypedValue(DxfCode.Start, "Text,"), 2)
            Dim sfilter As SelectionFilter = New SelectionFilter(aTypes)
            Dim ed As Editor = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
            Dim AcSSPrompt As PromptSelectionResult = ed.SelectAll(sfilter)
            If AcSSPrompt.Status = PromptStatus.OK Then
                Dim sset As SelectionSet = AcSSPrompt.Value
                acObjIdColl = New ObjectIdCollection(sset.GetObjectIds())
                For Each ObjID As Object In acObjIdColl

                    Dim test_properties As Entity = acTrans.GetObject(ObjID, OpenMode.ForWrite)
                    If TypeOf (test_properties) Is DBText Then

                        Dim acText As DBText = test_properties

                        Dim brojevi As Integer = 0
                        Dim xdataRb = test_properties.GetXDataForApplication(LEJER_C & "_P")
                        ' An early exit here discards text changes made so far in this pass, while
                        ' the committed line edits remain.
                        If xdataRb Is Nothing Then
                            acTrans.Dispose()
                            Return False
                        End If
                        ' The same positional read as for lines is used here. Only the identifier
                        ' and type tag matter for texts.
                        For Each brojec As TypedValue In xdataRb
                            If brojevi = 1 Then OIB_C_p = brojec.Value.ToString
                            If brojevi = 2 Then TIP_C_p = brojec.Value.ToString
                            If brojevi = 3 Then DN_DE_p = brojec.Value.ToString
                            If brojevi = 4 Then MATERIJAL_p = brojec.Value.ToString
                            If brojevi = 5 Then DEBLJINA_STIJENKE_p = brojec.Value.ToString
                            If brojevi = 6 Then KOTA_DNA_p = brojec.Value.ToString
                            brojevi += 1
                        Next

                        Dim decimalis_brojki As Double = 0.6

                        If Mid(decimalis_brojki.ToString, 2, 1) = "." Then
                            TIP_C_p = TIP_C_p.Replace(",", ".")
                            DN_DE_p = DN_DE_p.Replace(",", ".")
                            MATERIJAL_p = MATERIJAL_p.Replace(",", ".")
                            DEBLJINA_STIJENKE_p = DEBLJINA_STIJENKE_p.Replace(",", ".")
                            KOTA_DNA_p = KOTA_DNA_p.Replace(",", ".")
                        End If
                        If Mid(decimalis_brojki.ToString, 2, 1) = "," Then
                            TIP_C_p = TIP_C_p.Replace(".", ",")
                            DN_DE_p = DN_DE_p.Replace(".", ",")
                            MATERIJAL_p = MATERIJAL_p.Replace(".", ",")
                            DEBLJINA_STIJENKE_p = DEBLJINA_STIJENKE_p.Replace(".", ",")
                            KOTA_DNA_p = KOTA_DNA_p.Replace(".", ",")
                        End If

                        ' Only the label string changes, and the text's own xdata is not
                        ' rewritten. Example: DN_CIJEVI "160" gives "DN160" whether DN_ID is "ID"
                        ' or "OD".
                        If OIB_C_p = OIB_C And TIP_C_p = "TDN" Then

                            acText.TextString = "DN" & DN_CIJEVI

                        End If


                    End If
                Next


            End If
            acTrans.Commit()
            acTrans.Dispose()
        End Using

        ' The result is always False, so callers cannot use it to tell whether anything was
        ' changed.
        Return False
    End Function


End Module
