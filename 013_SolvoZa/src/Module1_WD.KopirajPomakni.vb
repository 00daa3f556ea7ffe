' Provides two commands for drawing objects tagged with SolvoZa extended data. kopirajnaslojeve
' reads floor records from SolvoZa_INFO extended data on circles. Each record is
' semicolon-separated text, which it converts to the current culture's decimal separator and loads
' into module-level parallel lists and the grid of a modeless copy dialog. pomakniobjekte lets the
' user select SolvoZa objects and pick a base point, and records each selected line's end points
' as a distance and angle from that base. It then runs a jig and translates the whole selection
' from the base point to point_KOPIRAJ, but only if ident_kopiraj was set nonzero in the meantime.
' Both commands first call KREIRAJ_POTREBNE_LEJERE and, unless they exit early, call gasi_lejere
' when INT_GASI_LEJERE is 1.
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.Colors
Imports System.Runtime.InteropServices
Imports System.Management
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Module Module1_WD

    ''' <summary>
    ''' Fills the copy dialog with floors read from circles that carry SolvoZa_INFO extended data. It
    ''' needs at least two floors in the palette list.
    ''' </summary>
    Public Sub kopirajnaslojeve()

        ' Any runtime error in the statements below is ignored, and execution continues with the
        ' next statement.
        On Error Resume Next

        KREIRAJ_POTREBNE_LEJERE()

        ' The floor count comes from the palette's list, not from the drawing, so this check
        ' depends on the palette already holding the floors.
        Dim Brojac_stranica As Integer = mypalleteWD.ListView1.Items.Count()
        If Brojac_stranica < 2 Then
            MsgBox("Nije moguće koristiti naredbu ukoliko ne postoje minimalno dvije etaže!", , Naziv_aplikacije)
            Exit Sub
        End If

        Dim myform2 As New Form_kopiraj_na_sloj

        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = doc.Database

        Using doc.LockDocument()
            Using tr As Transaction = acCurDb.TransactionManager.StartTransaction()

                Dim ColId As New ObjectIdCollection()
                Dim addValue(1) As TypedValue
                ' DxfCode.Start matches entity type names, so only circles are picked, and only
                ' those carrying SolvoZa_INFO data.
                addValue.SetValue(New TypedValue(DxfCode.Start, "Circle,"), 0)
                addValue.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_INFO"), 1)
                'define the filter
                Dim flt As SelectionFilter
                flt = New SelectionFilter(addValue)
                ' gets the editor for the active document
                Dim Eds As Editor
                Eds = Application.DocumentManager.MdiActiveDocument.Editor
                ' get all the ObjectIds of entities that meet the filter criteria
                Dim Res As PromptSelectionResult
                ' SelectAll searches the whole drawing without prompting. If nothing matches, the
                ' status is not OK, the grid and lists keep their previous contents, and the
                ' dialog still opens.
                Res = Eds.SelectAll(flt)
                ' if selection is ok
                If Res.Status = PromptStatus.OK Then
                    Dim Sset As SelectionSet
                    ' assign the selection set and iterate the objects
                    Sset = Res.Value
                    ColId = New ObjectIdCollection(Sset.GetObjectIds)

                    ' The grid and all eight lists are cleared together so their indexes stay
                    ' aligned; entries from every matching circle are then appended in selection
                    ' order.
                    myform2.DataGridView1.Rows.Clear()
                    LIST_Naziv_1.Clear()
                    LIST_Visina_2.Clear()
                    LIST_pt1_x_3.Clear()
                    LIST_pt1_y_4.Clear()
                    LIST_pt2_x_5.Clear()
                    LIST_pt2_y_6.Clear()
                    LIST_pt_x_7.Clear()
                    LIST_pt_y_8.Clear()

                    For Each objId As ObjectId In ColId

                        Dim ent As Entity = tr.GetObject(objId, OpenMode.ForRead)
                        ' i22 counts the position within the result buffer. Position 0 is the
                        ' application name entry, so only positions 1 to 8 are read and any
                        ' further items are ignored.
                        Dim i22 As Integer = 0
                        Dim rbt As ResultBuffer = ent.GetXDataForApplication("SolvoZa_INFO")
                        ' An entity with no SolvoZa_INFO data ends the command at once, and the
                        ' dialog is not shown.
                        If rbt Is Nothing Then
                            tr.Dispose()
                            Exit Sub
                        End If

                        Dim ID0 As String = ""
                        Dim ID1 As String = ""
                        Dim ID2 As String = ""
                        Dim ID3 As String = ""
                        Dim ID4 As String = ""
                        Dim ID5 As String = ""
                        Dim ID6 As String = ""
                        Dim ID7 As String = ""

                        For Each rb As TypedValue In rbt

                            If i22 = 1 Then
                                ID0 = rb.Value.ToString()
                            End If
                            If i22 = 2 Then
                                ID1 = rb.Value.ToString()
                            End If

                            If i22 = 3 Then
                                ID2 = rb.Value.ToString()
                            End If
                            If i22 = 4 Then
                                ID3 = rb.Value.ToString()
                            End If
                            If i22 = 5 Then
                                ID4 = rb.Value.ToString()
                            End If
                            If i22 = 6 Then
                                ID5 = rb.Value.ToString()
                            End If
                            If i22 = 7 Then
                                ID6 = rb.Value.ToString()
                            End If
                            If i22 = 8 Then
                                ID7 = rb.Value.ToString()
                            End If
                            i22 += 1

                        Next

                        ' Formatting 0.6 with the current culture yields "0.6" or "0,6". Its
                        ' second character reveals the local decimal separator, and every field is
                        ' rewritten to use it; for example "2,85" becomes "2.85" under a point
                        ' culture.
                        Dim xx As Double = 0.6

                        If Mid(xx.ToString(), 2, 1) = "." Then
                            ID0 = ID0.Replace(",", ".")
                            ID1 = ID1.Replace(",", ".")
                            ID2 = ID2.Replace(",", ".")
                            ID3 = ID3.Replace(",", ".")
                            ID4 = ID4.Replace(",", ".")
                            ID5 = ID5.Replace(",", ".")
                            ID6 = ID6.Replace(",", ".")
                            ID7 = ID7.Replace(",", ".")
                        End If

                        If Mid(xx.ToString(), 2, 1) = "," Then
                            ID0 = ID0.Replace(".", ",")
                            ID1 = ID1.Replace(".", ",")
                            ID2 = ID2.Replace(".", ",")
                            ID3 = ID3.Replace(".", ",")
                            ID4 = ID4.Replace(".", ",")
                            ID5 = ID5.Replace(".", ",")
                            ID6 = ID6.Replace(".", ",")
                            ID7 = ID7.Replace(".", ",")
                        End If

                        ' Each field holds one value per floor separated by semicolons, so item j
                        ' of every field describes the same floor; for example names "P;K1" with
                        ' heights "0;3" give two rows.
                        Dim linija() As String
                        linija = ID0.Split(";")
                        Dim linija_1() As String
                        linija_1 = ID1.Split(";")
                        Dim linija_2() As String
                        linija_2 = ID2.Split(";")

                        Dim linija_3() As String
                        linija_3 = ID3.Split(";")
                        Dim linija_4() As String
                        linija_4 = ID4.Split(";")
                        Dim linija_5() As String
                        linija_5 = ID5.Split(";")

                        Dim linija_6() As String
                        linija_6 = ID6.Split(";")
                        Dim linija_7() As String
                        linija_7 = ID7.Split(";")

                        ' The row count comes from the name field alone, and the other seven
                        ' arrays are indexed with the same j.
                        For j As Integer = 0 To UBound(linija)

                            Dim red As Integer = myform2.DataGridView1.Rows.Add()
                            ' Only the floor name is shown, in the grid's second column; the
                            ' remaining values live only in the lists.
                            myform2.DataGridView1.Rows(red).Cells(1).Value = linija(j)
                            LIST_Naziv_1.Add(linija(j))

                            LIST_Visina_2.Add(linija_1(j))
                            LIST_pt1_x_3.Add(linija_2(j))
                            LIST_pt1_y_4.Add(linija_3(j))

                            LIST_pt2_x_5.Add(linija_4(j))
                            LIST_pt2_y_6.Add(linija_5(j))

                            LIST_pt_x_7.Add(linija_6(j))
                            LIST_pt_y_8.Add(linija_7(j))

                        Next

                    Next

                End If

                ' Only reads were made, so the transaction is disposed without a commit.
                tr.Dispose()

            End Using

        End Using

        ' The dialog is modeless, so this call returns at once and the code below runs while the
        ' dialog stays open.
        Application.ShowModelessDialog(myform2)

        If INT_GASI_LEJERE = 1 Then
            Call gasi_lejere()
        End If

    End Sub

    ''' <summary>
    ''' Moves the selected SolvoZa objects from a picked base point to the target point held in
    ''' point_KOPIRAJ.
    ''' </summary>
    Public Sub pomakniobjekte()

        On Error Resume Next

        KREIRAJ_POTREBNE_LEJERE()

        Ident_shema = 0
        Dim EtazaID As String = "0"
        Dim NameID As String = "0"
        Dim Visina_ID As String = "0"
        Dim Nagib_ID As String = "0"
        Dim x1_ID As String = "0"
        Dim y1_ID As String = "0"
        Dim x2_ID As String = "0"
        Dim y2_ID As String = "0"
        Dim LJ_Broj_ID As String = "0"
        Dim LJ_Naziv_ID As String = "0"
        Dim LJ_Tip_ID As String = "0"
        Dim LJ_D_ID As String = "0"
        Dim LJ_N_ID As String = "0"
        Dim LJ_x_ID As String = "0"
        Dim LJ_y_ID As String = "0"

        Dim datetime1 As String = Timedate()

        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = doc.Database

        Dim PPR_u As PromptPointResult
        Dim prPtOpts_u As PromptPointOptions = New PromptPointOptions("")

        Dim values(0) As TypedValue
        ' Only entities carrying extended data under the SolvoZa application name can be selected.
        values.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa"), 0)
        '  assign selection property to the entity
        Dim filter As SelectionFilter = New SelectionFilter(values)
        ' The user selects interactively. If the selection is cancelled, the move is skipped but
        ' gasi_lejere below can still run.
        Dim res = doc.Editor.GetSelection(filter)

        If res.Status = PromptStatus.OK Then

            prPtOpts_u.Message = vbLf & "Oznacite baznu tocku (ili pritisnite ESC za izlaz): "
            prPtOpts_u.UseBasePoint = False
            PPR_u = doc.Editor.GetPoint(prPtOpts_u)
            Dim Temp_Dot As Point3d = PPR_u.Value
            Dim POINT_START As Point3d = New Point3d(Temp_Dot.X, Temp_Dot.Y, 0)
            ' When CheckBox7 is checked, the base point is flattened to Z = 0, so the final
            ' translation carries the target's full Z; otherwise the picked Z is kept.
            If mypalleteWD.CheckBox7.Checked = True Then
                POINT_START = New Point3d(Temp_Dot.X, Temp_Dot.Y, 0)
            Else
                POINT_START = New Point3d(Temp_Dot.X, Temp_Dot.Y, PPR_u.Value.Z)
            End If

            ' The base is stored in the module-level field because the offset loop below measures
            ' from that field.
            point_START_KOPIRAJ = POINT_START

            If PPR_u.Status = PromptStatus.Cancel Then
                Exit Sub
            End If

            ' Reset to 0 so the move below runs only if this flag is set nonzero before the check
            ' that follows StartJig.
            ident_kopiraj = 0

            Dim ColId_1 As New ObjectIdCollection()
            ColId_1 = New ObjectIdCollection(res.Value.GetObjectIds)

            ' This transaction only reads the selected lines. It is never committed, and the model
            ' space record opened here is not used.
            Using tr As Transaction = acCurDb.TransactionManager.StartTransaction()

                Dim bt As BlockTable = tr.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
                Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                ' The five lists are cleared together and gain one entry per selected Line, in
                ' selection order, so index k in each refers to the same line; other entity types
                ' add nothing.
                DULJ_LINIJE_1.Clear()
                DULJ_LINIJE_2.Clear()
                KUT_DULJ_LINIJE_1.Clear()
                KUT_DULJ_LINIJE_2.Clear()
                BOJA_LINIJE_KOPIRAJ.Clear()

                For Each objId As ObjectId In ColId_1

                    Dim ent As Entity = tr.GetObject(objId, OpenMode.ForWrite)

                    If TypeOf ent Is Line Then

                        Dim oLine As Line = CType(ent, Line)
                        Dim pt_START As Point3d = oLine.StartPoint
                        Dim pt_END As Point3d = oLine.EndPoint
                        Dim BOJA_LINIJE As Integer = ent.ColorIndex
                        BOJA_LINIJE_KOPIRAJ.Add(BOJA_LINIJE)

                        ' Distance is measured in the XY plane only. For example, base (0,0) and
                        ' start point (3,4) give sqrt(9+16) = 5, and a vector angle from the X
                        ' axis of about 0.927 radians.
                        Dim DX1 = (oLine.StartPoint.X - point_START_KOPIRAJ.X) ^ 2
                        Dim DY1 = (oLine.StartPoint.Y - point_START_KOPIRAJ.Y) ^ 2

                        DULJ_LINIJE_1.Add(Math.Sqrt((DX1 + DY1)))

                        KUT_DULJ_LINIJE_1.Add(New Point2d(point_START_KOPIRAJ.X, point_START_KOPIRAJ.Y).GetVectorTo(New Point2d(oLine.StartPoint.X, oLine.StartPoint.Y)).Angle)

                        ' The same distance and angle pair is computed for the end point and
                        ' stored at the same index in the second pair of lists.
                        Dim DX2 = (oLine.EndPoint.X - point_START_KOPIRAJ.X) ^ 2
                        Dim DY2 = (oLine.EndPoint.Y - point_START_KOPIRAJ.Y) ^ 2

                        DULJ_LINIJE_2.Add(Math.Sqrt((DX2 + DY2)))

                        KUT_DULJ_LINIJE_2.Add(New Point2d(point_START_KOPIRAJ.X, point_START_KOPIRAJ.Y).GetVectorTo(New Point2d(oLine.EndPoint.X, oLine.EndPoint.Y)).Angle)

                    End If

                Next

            End Using

            Dim myjig As New W_jig()
            myjig.StartJig()

            ' The selection is moved only if ident_kopiraj is nonzero once StartJig returns;
            ' otherwise the sub ends here without calling gasi_lejere.
            If ident_kopiraj = 0 Then
                Exit Sub
            End If

            Dim POINT_CILJ As Point3d
            ' The target is whatever point_KOPIRAJ holds after the jig.
            POINT_CILJ = point_KOPIRAJ

            Using tr As Transaction = acCurDb.TransactionManager.StartTransaction()
                Dim bt As BlockTable = tr.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
                Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                Dim selSet As SelectionSet = res.Value

                Dim ColId As New ObjectIdCollection()
                ColId = New ObjectIdCollection(selSet.GetObjectIds)

                For Each objId As ObjectId In ColId
                    Dim ent As Entity = tr.GetObject(objId, OpenMode.ForWrite)
                    ' Both coordinate systems use identical axes, so the matrix is a pure
                    ' translation by POINT_CILJ minus POINT_START. For example, base (1,2,0) and
                    ' target (4,6,0) shift each entity by (3,4,0) with no rotation.
                    Dim Translation As Matrix3d = Matrix3d.AlignCoordinateSystem(POINT_START, New Vector3d(0.0, 1.0, 0.0), New Vector3d(1.0, 0.0, 0.0), New Vector3d(0.0, 0.0, 1.0), POINT_CILJ, New Vector3d(0.0, 1.0, 0.0), New Vector3d(1.0, 0.0, 0.0), New Vector3d(0.0, 0.0, 1.0))
                    ent.TransformBy(Translation)
                Next

                ' The commit keeps the transformations. The original selection set is reused, so
                ' every selected entity moves, not only the lines that were measured.
                tr.Commit()
                tr.Dispose()

            End Using

        End If

        ' This runs when the selection failed as well as after a completed move, but not after the
        ' early exits above.
        If INT_GASI_LEJERE = 1 Then
            Call gasi_lejere()
        End If

    End Sub

#Region "VARIJABLE..................."

    ''' <summary>
    ''' Base point of the current move, set by pomakniobjekte from the picked point; the line
    ''' offsets are measured from it.
    ''' </summary>
    Public point_START_KOPIRAJ As Point3d
    ''' <summary>
    ''' Target point read by pomakniobjekte after the jig; the selection is translated from
    ''' point_START_KOPIRAJ to this point.
    ''' </summary>
    Public point_KOPIRAJ As Point3d
    ''' <summary>
    ''' Flag that pomakniobjekte resets to 0 before the jig and checks afterward; any nonzero value
    ''' lets the move go ahead.
    ''' </summary>
    Public ident_kopiraj As Integer
    ''' <summary>
    ''' Set to 0 at the start of pomakniobjekte.
    ''' </summary>
    Public Ident_shema As Integer
    ''' <summary>
    ''' Used as the title of the message box in kopirajnaslojeve.
    ''' </summary>
    Public Naziv_aplikacije As String
    ''' <summary>
    ''' Palette read by both commands: its ListView1 item count gates kopirajnaslojeve, and
    ''' CheckBox7 decides whether the base point is flattened to Z = 0.
    ''' </summary>
    Public mypalleteWD As Control1_Nivo
    ''' <summary>
    ''' XY distance from the base point to each selected line's start point. The angle list below
    ''' holds the matching direction at the same index, and the lists ending in 2 hold the same
    ''' values for end points.
    ''' </summary>
    Public DULJ_LINIJE_1 As List(Of Double)
    Public KUT_DULJ_LINIJE_1 As List(Of Double)
    Public DULJ_LINIJE_2 As List(Of Double)
    Public KUT_DULJ_LINIJE_2 As List(Of Double)
    ''' <summary>
    ''' ColorIndex of each selected line, at the same index as its distance and angle entries.
    ''' </summary>
    Public BOJA_LINIJE_KOPIRAJ As List(Of Integer)

    ''' <summary>
    ''' Parallel lists with one entry per floor. They are filled from SolvoZa_INFO and kept as text in
    ''' the local decimal format.
    ''' </summary>
    Public LIST_Naziv_1 As List(Of String)
    ''' <summary>
    ''' Each list's trailing number matches the extended data position it is read from. This list
    ''' comes from item 2, and pt1_x_3 through pt_y_8 come from items 3 to 8; only LIST_Naziv_1 is
    ''' also shown in the grid.
    ''' </summary>
    Public LIST_Visina_2 As List(Of String)
    Public LIST_pt1_x_3 As List(Of String)
    Public LIST_pt1_y_4 As List(Of String)
    Public LIST_pt2_x_5 As List(Of String)
    Public LIST_pt2_y_6 As List(Of String)
    Public LIST_pt_x_7 As List(Of String)
    Public LIST_pt_y_8 As List(Of String)

#End Region

End Module
