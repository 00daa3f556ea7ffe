' Updates a pipe's longitudinal section after its size, wall or excavation depth changes, by
' moving the drawing lines tagged with the pipe's identifier and rewriting their extended data. A
' first transaction selects each Line on layer LEJER_C carrying xdata under LEJER_C & "_P", reads
' six stored fields from it, and picks a case by the type code in field 2. GLC and GLC1 lines
' shift up by the change in inner size, DLC1 and DEBS lines shift down by the change in depth, and
' DLC lines only get new data. DEBS lines also pass their new end heights to
' oib_cijevi_poslije/oib_cijevi_prije and PROMJENA_DUB_ISKOPA_L/_D. A second transaction, started
' after the first commits, relabels DBText entities with code TDN.
Imports Teigha.Runtime
Imports Teigha.Colors
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Bricscad.EditorInput
Imports Teigha.Geometry
Imports Bricscad.Windows
Imports System.Math

Partial Module Module1_h

    ''' <summary>
    ''' Takes the pipe identifier, the layer name, the new size with its ID/OD flag, and DEB_ST,
    ''' which acts as wall thickness for GLC/GLC1 and as a depth for DLC1/DEBS. The return type is
    ''' implicit Object and every Return gives False, so callers get no success signal from it.
    ''' </summary>
    Public Function PROMJENA_DIMENZIJE_CIJEVI_U_UZDUZNOM_PRESJEKU(ByVal OIB_C As String, ByVal LEJER_C As String, ByVal DN_CIJEVI As String, ByVal DN_ID As String, ByVal DEB_ST As String)

        ' red is the position within an xdata list; index 0 is the application name, so items 1 to
        ' 6 land in NAME_P through O3_P. These variables start as "0" and are not reset per
        ' entity, so a shorter xdata list keeps values left from the previous entity.
        Dim red As Integer
        Dim NAME_P As String = "0"
        Dim X0_P As String = "0"
        Dim Y0_P As String = "0"
        Dim O1_P As String = "0"
        Dim O2_P As String = "0"
        Dim O3_P As String = "0"
        Dim O4_P As String = "0"

        Dim acDoc As Document
        acDoc = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database
        acCurDb = acDoc.Database
        Dim TM As TransactionManager = acCurDb.TransactionManager


        ' Lines are handled in their own transaction and committed before the text pass starts, so
        ' an early return in the text pass cannot undo line changes.
        Using myT As Transaction = TM.StartTransaction()

            Dim Ed As Editor
            Dim Filter1 As SelectionFilter
            Dim Res1 As PromptSelectionResult
            Dim Ids1 As ObjectIdCollection = New ObjectIdCollection()
            Dim FilterList1(2) As TypedValue

            ' An entity matches only if it has xdata for the LEJER_C & "_P" application, lies on
            ' layer LEJER_C, and is a Line; the same application name is written back on every
            ' rewrite below.
            FilterList1.SetValue(New TypedValue(1001, LEJER_C & "_P"), 0)
            FilterList1.SetValue(New TypedValue(8, LEJER_C), 1)
            FilterList1.SetValue(New TypedValue(0, "Line,"), 2)


            Filter1 = New SelectionFilter(FilterList1)
            Ed = Application.DocumentManager.MdiActiveDocument.Editor
            ' SelectAll searches the whole drawing without prompting; if nothing matches, Status
            ' is not OK and this pass changes nothing.
            Res1 = Ed.SelectAll(Filter1)

            If Res1.Status = PromptStatus.OK Then

                Dim ss As SelectionSet = Res1.Value
                Ids1 = New ObjectIdCollection(ss.GetObjectIds())
                'Ids1.Count  broj linija sa definisanim layerom
                For Each oId As ObjectId In Ids1
                    ' Opened ForWrite because a matched line may have both its points and its
                    ' xdata replaced.
                    Dim acEnt2 As Entity = myT.GetObject(oId, OpenMode.ForWrite)

                    If TypeOf (acEnt2) Is Line Then

                        Dim L As Line
                        L = acEnt2

                        'CITANJE XDATA
                        red = 0

                        Dim rb10 As ResultBuffer
                        rb10 = acEnt2.GetXDataForApplication(LEJER_C & "_P")
                        ' A line without this xdata ends the whole function: disposing the
                        ' uncommitted transaction abandons edits already made to earlier lines,
                        ' and the text pass never runs.
                        If rb10 Is Nothing Then
                            myT.Dispose()
                            Return False
                        End If

                        ' Go throug the selected entity's Extended data
                        For Each tv As TypedValue In rb10
                            ' Field 3 holds the stored size, 4 its ID/OD flag, 5 a wall thickness
                            ' or depth, and 6 a value that is copied back into the new xdata
                            ' unchanged.
                            If red = 1 Then NAME_P = tv.Value.ToString
                            If red = 2 Then X0_P = tv.Value.ToString
                            If red = 3 Then Y0_P = tv.Value.ToString 'rn_cijevi
                            If red = 4 Then O1_P = tv.Value.ToString ' "DN/OD"
                            If red = 5 Then O2_P = tv.Value.ToString 'debljina stijenke
                            If red = 6 Then O3_P = tv.Value.ToString ' "PRODUZ/UVLAK"
                            ' Step to the next element in the Xdata list
                            red += 1
                        Next

                        ' A value of 0.6 formats as "0.6" or "0,6", so its second character is the
                        ' current decimal separator. The five fields after the pipe name are
                        ' rewritten to use it so CDbl parses them. For example, "12.5" becomes
                        ' "12,5" under a comma culture.
                        Dim debeo As Double = 0.6
                        If Mid(debeo.ToString, 2, 1) = "." Then
                            X0_P = X0_P.Replace(",", ".")
                            Y0_P = Y0_P.Replace(",", ".")
                            O1_P = O1_P.Replace(",", ".")
                            O2_P = O2_P.Replace(",", ".")
                            O3_P = O3_P.Replace(",", ".")
                        End If
                        If Mid(debeo.ToString, 2, 1) = "," Then
                            X0_P = X0_P.Replace(".", ",")
                            Y0_P = Y0_P.Replace(".", ",")
                            O1_P = O1_P.Replace(".", ",")
                            O2_P = O2_P.Replace(".", ",")
                            O3_P = O3_P.Replace(".", ",")
                        End If

                        ' 1)GLC objekti (horizonatalni objekti: kanali, tuneli)

                        ' 1.1)----------------------------------- PRODUZIVANJE I UVLACENJE GLC OBJEKATA (OBLIK CIJEVI)------------------------------
                        If NAME_P = OIB_C And X0_P = "GLC" Then
                            ' Any stored flag other than ID or OD is treated as an inside size
                            ' with zero wall, so Y0_P is then used as the inner diameter directly.
                            If O1_P = "ID" Or O1_P = "OD" Then
                            Else
                                O1_P = "ID"
                                O2_P = "0"
                            End If

                            Dim DN_ As Double 'dn cijevi
                            Dim DN__ As Double 'dn cijevi
                            Dim PRIR_DN_CIJ_SA_DES As Double

                            ' DN_CIJEVI and DEB_ST are converted with the current culture; unlike
                            ' the stored fields they get no separator rewrite first.
                            DN_ = DN_CIJEVI
                            DN__ = CDbl(Y0_P)
                            If O1_P = "ID" Then
                                DN__ = CDbl(Y0_P)
                            End If

                            If DN_ID = "ID" Then
                                DN_ = DN_CIJEVI
                            End If

                            ' For a round pipe an outside diameter loses the wall twice, once per
                            ' side, to reach the inner diameter.
                            If O1_P = "OD" Then
                                DN__ = CDbl(Y0_P) - (CDbl(O2_P) * 2)
                            End If

                            If DN_ID = "OD" Then
                                DN_ = CDbl(DN_CIJEVI) - (CDbl(DEB_ST) * 2)
                            End If

                            ' Old inner size is subtracted from new, so a larger pipe moves the
                            ' line up. Example: stored 300 OD with wall 10 gives 280; new 400 ID
                            ' gives 400; the difference 120 becomes 0.12 added to both Y values.
                            PRIR_DN_CIJ_SA_DES = DN_ - DN__

                            ' The size difference is scaled by 0.001 before being applied to
                            ' coordinates; the zero check alters nothing, since 0 times 0.001 is
                            ' still 0.
                            If PRIR_DN_CIJ_SA_DES <> 0 Then
                                PRIR_DN_CIJ_SA_DES = PRIR_DN_CIJ_SA_DES * 0.001

                            End If
                            ' Both ends move by the same amount, so the line keeps its slope and X
                            ' positions; Z is forced to 0.
                            L.StartPoint = New Point3d(L.StartPoint.X, L.StartPoint.Y + PRIR_DN_CIJ_SA_DES, 0)
                            L.EndPoint = New Point3d(L.EndPoint.X, L.EndPoint.Y + PRIR_DN_CIJ_SA_DES, 0)

                            'TYPED VALUE
                            Dim typedvalues(6) As TypedValue

                            ' The xdata is replaced by seven items with the new size, flag and
                            ' DEB_ST in fields 3 to 5, so a later call measures its change from
                            ' these values rather than the original ones.
                            typedvalues.SetValue(New TypedValue(1001, LEJER_C & "_P"), 0) 'UVIJEK 1001
                            typedvalues.SetValue(New TypedValue(1000, NAME_P), 1)
                            typedvalues.SetValue(New TypedValue(1000, X0_P), 2)
                            typedvalues.SetValue(New TypedValue(1000, DN_CIJEVI), 3)
                            typedvalues.SetValue(New TypedValue(1000, DN_ID), 4)
                            typedvalues.SetValue(New TypedValue(1000, DEB_ST), 5)
                            typedvalues.SetValue(New TypedValue(1000, O3_P), 6)

                            'POPUNJAVANJE RESULT BUFFER NITIJU PUNJENJA
                            Dim rb11 As ResultBuffer
                            rb11 = New ResultBuffer(typedvalues)
                            acEnt2.XData = rb11

                        End If

                        ' 1.2)------------------------------------ PRODUZIVANJE I UVLACENJE GLC1 OBJEKATA (PRAVOKUTNI OBLIK)-----------------------------
                        If NAME_P = OIB_C And X0_P = "GLC1" Then

                            If O1_P = "ID" Or O1_P = "OD" Then
                            Else
                                O1_P = "ID"
                                O2_P = "0"
                            End If

                            Dim DN_ As Double 'dn cijevi
                            Dim DN__ As Double 'dn cijevi
                            Dim PRIR_DN_CIJ_SA_DES As Double

                            ' If DN_ID is neither ID nor OD, the new size is used without any wall
                            ' adjustment.
                            DN_ = CDbl(DN_CIJEVI)
                            DN__ = CDbl(Y0_P)
                            If O1_P = "ID" Then
                                DN__ = CDbl(Y0_P) + CDbl(O2_P)
                            End If

                            'ovo sam dodao 17.10.2009
                            If DN_ID = "ID" Then
                                DN_ = CDbl(DN_CIJEVI) + CDbl(DEB_ST)
                            End If

                            If O1_P = "OD" Then
                                DN__ = CDbl(Y0_P) - CDbl(O2_P)
                            End If

                            If DN_ID = "OD" Then
                                DN_ = CDbl(DN_CIJEVI) - CDbl(DEB_ST)
                            End If

                            ' Example: stored 500 ID with wall 20 gives 520; new 600 OD with wall
                            ' 25 gives 575; 575 minus 520 is 55, so the line rises 0.055.
                            PRIR_DN_CIJ_SA_DES = DN_ - DN__

                            If PRIR_DN_CIJ_SA_DES <> 0 Then
                                PRIR_DN_CIJ_SA_DES = PRIR_DN_CIJ_SA_DES * 0.001
                            End If
                            L.StartPoint = New Point3d(L.StartPoint.X, L.StartPoint.Y + PRIR_DN_CIJ_SA_DES, 0)
                            L.EndPoint = New Point3d(L.EndPoint.X, L.EndPoint.Y + PRIR_DN_CIJ_SA_DES, 0)

                            'TYPED VALUE
                            Dim typedvalues(6) As TypedValue

                            typedvalues.SetValue(New TypedValue(1001, LEJER_C & "_P"), 0) 'UVIJEK 1001
                            typedvalues.SetValue(New TypedValue(1000, NAME_P), 1)
                            typedvalues.SetValue(New TypedValue(1000, X0_P), 2)
                            typedvalues.SetValue(New TypedValue(1000, DN_CIJEVI), 3)
                            typedvalues.SetValue(New TypedValue(1000, DN_ID), 4)
                            typedvalues.SetValue(New TypedValue(1000, DEB_ST), 5)
                            typedvalues.SetValue(New TypedValue(1000, O3_P), 6)

                            'POPUNJAVANJE RESULT BUFFER NITIJU PUNJENJA
                            Dim rb11 As ResultBuffer
                            rb11 = New ResultBuffer(typedvalues)
                            acEnt2.XData = rb11

                        End If

                        ' 1.3)--------------------------------------- PROMJENA DUBINE ISKOPA KOD GLC I GLC1 OBJEKATA-------------------------------
                        ' 1.3.1)----------------------------------1.3.1--------------------------------------------------------------------------------
                        If NAME_P = OIB_C And X0_P = "DLC" Then
                            'TYPED VALUE
                            Dim typedvalues(6) As TypedValue

                            typedvalues.SetValue(New TypedValue(1001, LEJER_C & "_P"), 0) 'UVIJEK 1001
                            typedvalues.SetValue(New TypedValue(1000, NAME_P), 1)
                            typedvalues.SetValue(New TypedValue(1000, X0_P), 2)
                            typedvalues.SetValue(New TypedValue(1000, DN_CIJEVI), 3)
                            typedvalues.SetValue(New TypedValue(1000, DN_ID), 4)
                            typedvalues.SetValue(New TypedValue(1000, DEB_ST), 5) 'dubina iskopa
                            typedvalues.SetValue(New TypedValue(1000, O3_P), 6) 'pad cijevi

                            'POPUNJAVANJE RESULT BUFFER NITIJU PUNJENJA
                            Dim rb11 As ResultBuffer
                            rb11 = New ResultBuffer(typedvalues)
                            acEnt2.XData = rb11

                        End If

                        ' 1.3.2)------------------------------------------1.3.2------------------------------------------------------------
                        If NAME_P = OIB_C And X0_P = "DLC1" Then

                            ' Normalising an unknown flag also sets O2_P to 0, so such a line is
                            ' then moved by the whole new DEB_ST.
                            If O1_P = "ID" Or O1_P = "OD" Then
                            Else
                                O1_P = "ID"
                                O2_P = "0"
                            End If

                            Dim DL_ As Double


                            ' New depth minus stored depth; the line moves down by it, so a deeper
                            ' value lowers the line. Example: stored 1200, new 1500 gives 300,
                            ' scaled to 0.3 and subtracted from both Y values.
                            DL_ = CDbl(DEB_ST) - CDbl(O2_P)

                            If DL_ <> 0 Then
                                DL_ = DL_ * 0.001
                            End If

                            L.StartPoint = New Point3d(L.StartPoint.X, L.StartPoint.Y - DL_, 0)
                            L.EndPoint = New Point3d(L.EndPoint.X, L.EndPoint.Y - DL_, 0)

                            'TYPED VALUE
                            Dim typedvalues(6) As TypedValue

                            typedvalues.SetValue(New TypedValue(1001, LEJER_C & "_P"), 0) 'UVIJEK 1001
                            typedvalues.SetValue(New TypedValue(1000, NAME_P), 1)
                            typedvalues.SetValue(New TypedValue(1000, X0_P), 2)
                            typedvalues.SetValue(New TypedValue(1000, DN_CIJEVI), 3)
                            typedvalues.SetValue(New TypedValue(1000, DN_ID), 4)
                            typedvalues.SetValue(New TypedValue(1000, DEB_ST), 5) 'dubina iskopa
                            typedvalues.SetValue(New TypedValue(1000, O3_P), 6) 'pad cijevi(vrijednost +,-)

                            'POPUNJAVANJE RESULT BUFFER NITIJU PUNJENJA
                            Dim rb11 As ResultBuffer
                            rb11 = New ResultBuffer(typedvalues)
                            acEnt2.XData = rb11

                        End If

                        ' 1.3.3)-------------------------------------1.3.3---------------------------------------------------------------------------------

                        If NAME_P = OIB_C And X0_P = "DEBS" Then


                            If O1_P = "ID" Or O1_P = "OD" Then
                            Else
                                O1_P = "ID"
                                O2_P = "0"
                            End If

                            Dim DL_ As Double


                            DL_ = CDbl(DEB_ST) - CDbl(O2_P)

                            If DL_ <> 0 Then
                                DL_ = DL_ * 0.001
                            End If
                            L.StartPoint = New Point3d(L.StartPoint.X, L.StartPoint.Y - DL_, 0)
                            L.EndPoint = New Point3d(L.EndPoint.X, L.EndPoint.Y - DL_, 0)

                            'TYPED VALUE
                            Dim typedvalues(6) As TypedValue

                            typedvalues.SetValue(New TypedValue(1001, LEJER_C & "_P"), 0) 'UVIJEK 1001
                            typedvalues.SetValue(New TypedValue(1000, NAME_P), 1)
                            typedvalues.SetValue(New TypedValue(1000, X0_P), 2)
                            typedvalues.SetValue(New TypedValue(1000, DN_CIJEVI), 3)
                            typedvalues.SetValue(New TypedValue(1000, DN_ID), 4)
                            typedvalues.SetValue(New TypedValue(1000, DEB_ST), 5) 'dubina iskopa
                            typedvalues.SetValue(New TypedValue(1000, O3_P), 6) 'pad cijevi(vrijednost +,-)

                            'POPUNJAVANJE RESULT BUFFER NITIJU PUNJENJA
                            Dim rb11 As ResultBuffer
                            rb11 = New ResultBuffer(typedvalues)
                            acEnt2.XData = rb11

                            'sada pozivamo funkcije koje ce unijeti nove vrijednosti dubine iskopa u attribute blokova tacaka
                            Dim GEO As String = Right((LEJER_C), (LEJER_C.Length - Len("TELVILIO_KANAL_")))
                            Dim UZ As String
                            ' These calls run inside the still open transaction after the line has
                            ' moved, so the new end Y goes with oib_cijevi_poslije's result and
                            ' the new start Y with oib_cijevi_prije's.
                            UZ = oib_cijevi_poslije(NAME_P, GEO)
                            PROMJENA_DUB_ISKOPA_L(UZ, LEJER_C, L.EndPoint.Y)

                            Dim NIZ As String
                            NIZ = oib_cijevi_prije(NAME_P, GEO)
                            PROMJENA_DUB_ISKOPA_D(NIZ, LEJER_C, L.StartPoint.Y)

                        End If

                    End If

                Next
            End If
            ' Commit makes every line move and xdata change of this pass permanent together; the
            ' explicit Dispose runs before the one done by Using.
            myT.Commit()
            myT.Dispose()

        End Using


        'pobrisati naziv cijevi
        '-------------------------------------TEKST sa NAZIVOM CIJEVI------------------------------

        Using myT As Transaction = TM.StartTransaction()

            Dim Ed As Editor
            Dim Filter1 As SelectionFilter
            Dim Res1 As PromptSelectionResult
            Dim Ids1 As ObjectIdCollection = New ObjectIdCollection()
            Dim FilterList1(2) As TypedValue

            ' Second pass uses the same application and layer criteria but selects text objects,
            ' looking for labels of this pipe.
            FilterList1.SetValue(New TypedValue(1001, LEJER_C & "_P"), 0)
            FilterList1.SetValue(New TypedValue(8, LEJER_C), 1)
            FilterList1.SetValue(New TypedValue(0, "Text,"), 2)


            Filter1 = New SelectionFilter(FilterList1)
            Ed = Application.DocumentManager.MdiActiveDocument.Editor
            Res1 = Ed.SelectAll(Filter1)


            If Res1.Status = PromptStatus.OK Then
                ' If you made it this far then we have successfully
                ' selected some entities.

                ' Get an ObjectIdCollection of the entities that are selected
                Dim ss As SelectionSet = Res1.Value
                Ids1 = New ObjectIdCollection(ss.GetObjectIds())

                For Each oId As ObjectId In Ids1
                    ' Opened ForWrite because a matching label's text string may be replaced.
                    Dim acEnt2 As Entity = myT.GetObject(oId, OpenMode.ForWrite)


                    If TypeOf (acEnt2) Is DBText Then
                        Dim Tx As DBText
                        Tx = acEnt2

                        'CITANJE XDATA

                        red = 0

                        Dim rb10 As ResultBuffer
                        rb10 = acEnt2.GetXDataForApplication(LEJER_C & "_P")
                        ' A text without this xdata returns False here; the line edits are already
                        ' committed, and only label changes made earlier in this pass are lost.
                        If rb10 Is Nothing Then
                            myT.Dispose()

                            Return False
                        End If

                        ' Go throug the selected entity's Extended data
                        For Each tv As TypedValue In rb10
                            ' The same function-level fields are reused, so values read from the
                            ' last line processed remain until overwritten here.
                            If red = 1 Then NAME_P = tv.Value.ToString
                            If red = 2 Then X0_P = tv.Value.ToString
                            If red = 3 Then Y0_P = tv.Value.ToString
                            If red = 4 Then O1_P = tv.Value.ToString
                            If red = 5 Then O2_P = tv.Value.ToString
                            If red = 6 Then O3_P = tv.Value.ToString

                            ' Step to the next element in the Xdata list
                            red += 1
                        Next

                        ' Same separator rewrite as in the line pass; it leaves the TDN code test
                        ' unaffected because codes contain no separators.
                        Dim debeo As Double = 0.6

                        If Mid(debeo.ToString, 2, 1) = "." Then


                            X0_P = X0_P.Replace(",", ".")
                            Y0_P = Y0_P.Replace(",", ".")
                            O1_P = O1_P.Replace(",", ".")
                            O2_P = O2_P.Replace(",", ".")
                            O3_P = O3_P.Replace(",", ".")

                        End If
                        If Mid(debeo.ToString, 2, 1) = "," Then

                            X0_P = X0_P.Replace(".", ",")
                            Y0_P = Y0_P.Replace(".", ",")
                            O1_P = O1_P.Replace(".", ",")
                            O2_P = O2_P.Replace(".", ",")
                            O3_P = O3_P.Replace(".", ",")

                        End If

                        ' Only TDN labels of the given pipe change, and their xdata is left as is.
                        ' With DN_CIJEVI "400" the text becomes "DN400"; DN_ID and DEB_ST do not
                        ' appear in the label.
                        If NAME_P = OIB_C And X0_P = "TDN" Then

                            Tx.TextString = "DN" & DN_CIJEVI

                        End If


                    End If

                Next
            End If
            ' Commits the label changes; if no text matched, the transaction holds no edits and
            ' the commit changes nothing.
            myT.Commit()
            myT.Dispose()

        End Using

        ' Normal completion also gives False, so the result is the same whether or not any entity
        ' changed.
        Return False

    End Function

End Module
