' Provides BricsCAD commands for block references that carry extended data under the application
' name VcadShema. One command labels a single picked block. It reads the block's data values in
' order, can draw a two-segment leader from the block through two picked points, and places a text
' whose content and size come from the module-level settings int_Ispis_Teksta and
' dbl_Vel_Ispis_Teksta. Another command tallies the selected blocks into the grid of frm_zbroj by
' their Oznaka, Kolicina and Kota values, then shows that form. Two short routines open dialogs
' modally, and a helper builds a digit string from the current time.
Imports System
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports System.Windows.Forms
Imports Bricscad.EditorInput
Imports Bricscad.Windows
Imports BricscadApp = Bricscad.ApplicationServices.Application
Imports Teigha.Geometry
Imports Teigha.Runtime


Partial Module FM_Module1

    '--------------------------------------------------SUBRUTINE-------------------------------------------------------------------

    Public Sub ispis_teksta2()
        ' KOOR is set to 1 only when the first stage reaches its end without leaving the Select
        ' early. It gates the second transaction, which asks for the second point and writes the
        ' text.
        Dim KOOR As Integer = 0
        Dim Oznaka As String = ""
        Dim Naziv As String = ""
        Dim Kolicina As String = ""
        Dim Kota As String = ""
        Dim Pozicija As String = ""
        Dim Lista As String = ""
        Dim Zona As String = ""
        Dim Dimenzije As String = ""

        Dim visine As String = ""
        Dim Zaok As String = ""
        Dim Proi As String = ""

        Dim doc As Document = BricscadApp.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim Pt1 As Point3d
        Dim Pt2 As Point3d
        '--------------------------------------------------------------------------------
        Dim PO As PromptEntityOptions = New PromptEntityOptions(vbLf & "Oznacite objekat sheme:")
        Dim ed As Editor = doc.Editor
        PO.SetRejectMessage("Niste oznacili dobar objekat:" + vbCrLf)
        ' The True argument asks for an exact class match, so only plain BlockReference objects
        ' can be picked.
        PO.AddAllowedClass(GetType(BlockReference), True)
        Dim per As PromptEntityResult
        per = ed.GetEntity(PO)
        Dim stt As PromptStatus
        stt = per.Status
        '--------------------------------------------------------------------------------
        Dim lin1 As Line
        ' Only a successful pick continues. Every other prompt status ends the command with
        ' nothing written.
        Select Case stt
            Case PromptStatus.OK
                Using trans As Transaction = db.TransactionManager.StartTransaction
                    Dim etsel As Teigha.DatabaseServices.Entity = trans.GetObject(per.ObjectId, OpenMode.ForRead)
                    If TypeOf etsel Is BlockReference Then
                        Dim bref As BlockReference = etsel
                        Dim bpoint As Point3d = bref.Position
                        '-----------------------RegApp-----------------------------'
                        Dim rat As RegAppTable = trans.GetObject(db.RegAppTableId, OpenMode.ForRead)
                        Dim ratr As RegAppTableRecord
                        ' Ako postoji 'VcadShema' registrirana aplikacija, onda nastavi, ako ne postoji appid kreiraju novu 'VcadShema'
                        If Not rat.Has("VcadShema") Then
                            rat.UpgradeOpen()
                            ratr = New RegAppTableRecord
                            ratr.Name = "VcadShema"
                            rat.Add(ratr)
                            trans.AddNewlyCreatedDBObject(ratr, True)
                        End If
                        '------------------XDATA-------------------------
                        Dim resb As ResultBuffer
                        resb = etsel.GetXDataForApplication("VcadShema")
                        ' A block without VcadShema data ends the command. Leaving the Select
                        ' disposes the transaction uncommitted, and KOOR stays 0.
                        If resb Is Nothing Then
                            rat.Dispose()
                            trans.Dispose()
                            Exit Select
                        End If

                        Dim countp As Integer = 0
                        Dim resb1 As ResultBuffer = bref.GetXDataForApplication("VcadShema")
                        ' GetXDataForApplication returns the registered application name as the
                        ' first value. Index 0 is therefore that name, and indexes 1 to 10 fill
                        ' Naziv through Proi in order. Values past index 10 are ignored, and
                        ' missing ones stay empty strings.
                        For Each om As TypedValue In resb1
                            If countp = 0 Then Oznaka = om.Value.ToString
                            If countp = 1 Then Naziv = om.Value.ToString
                            If countp = 2 Then Kolicina = om.Value.ToString
                            If countp = 3 Then Kota = om.Value.ToString
                            If countp = 4 Then Pozicija = om.Value.ToString
                            If countp = 5 Then Lista = om.Value.ToString
                            If countp = 6 Then Zona = om.Value.ToString
                            If countp = 7 Then Dimenzije = om.Value.ToString
                            If countp = 8 Then visine = om.Value.ToString()
                            If countp = 9 Then Zaok = om.Value.ToString()
                            If countp = 10 Then Proi = om.Value.ToString()
                            countp = countp + 1
                        Next

                        ' The first value must be exactly "VcadShema". Otherwise the command stops
                        ' without committing anything.
                        If Oznaka <> "VcadShema" Then
                            trans.Dispose()
                            Exit Select
                        End If
                        ' A Pozicija of "NOVI" skips both leader segments. The text is then placed
                        ' at the single picked point with angle 0.
                        If Pozicija <> "NOVI" Then
                            Dim ppo As New PromptPointOptions("")
                            ppo.Message = vbLf & "Oznacite prvu tocku: "
                            ppo.UseBasePoint = True
                            ppo.BasePoint = bpoint
                            Dim pdr As PromptPointResult
                            pdr = BricscadApp.DocumentManager.MdiActiveDocument.Editor.GetPoint(ppo)
                            Pt2 = pdr.Value
                            ' Pt1 is the first pick flattened to Z = 0, while Pt2 keeps the raw
                            ' pick. A cancel here leaves KOOR at 0, so nothing is committed.
                            Pt1 = New Point3d(Pt2.X, Pt2.Y, 0)
                            If pdr.Status = PromptStatus.Cancel Then
                                Exit Select
                            End If
                        End If
                        KOOR = 1
                        If Pozicija <> "NOVI" Then
                            Dim btb As BlockTable = trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                            Dim btr As BlockTableRecord = trans.GetObject(btb(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                            ' The first leader segment runs from the block's insertion point to
                            ' the flattened first pick.
                            lin1 = New Line(bpoint, Pt1)
                            lin1.SetDatabaseDefaults(db)
                            lin1.Visible = True
                            btr.AppendEntity(lin1)
                            trans.AddNewlyCreatedDBObject(lin1, True)
                        End If
                        ' Committing here keeps the application record and the first segment
                        ' before the second prompt appears. They remain in the drawing even if the
                        ' second point is cancelled.
                        trans.Commit()
                        trans.Dispose()
                    End If
                End Using
            Case PromptStatus.Cancel
                Exit Sub
            Case PromptStatus.Error
                Exit Sub
            Case Else
                Exit Sub
        End Select

        If KOOR = 1 Then
            Using trans As Transaction = db.TransactionManager.StartTransaction
                Dim btb As BlockTable = trans.GetObject(db.BlockTableId, OpenMode.ForRead)
                Dim btr As BlockTableRecord = trans.GetObject(btb(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                Dim PO2 As PromptPointOptions = New PromptPointOptions("")
                PO2.Message = vbLf & "Oznacite drugu tocku: "
                If Pozicija <> "NOVI" Then
                    PO2.UseBasePoint = True
                    PO2.BasePoint = Pt1
                End If
                Dim PD2 As PromptPointResult = doc.Editor.GetPoint(PO2)
                ' From here on the roles swap: Pt1 is the second pick and Pt2 is the first pick
                ' flattened to Z = 0.
                Pt1 = PD2.Value
                Pt2 = New Point3d(Pt2.X, Pt2.Y, 0)
                Dim lin2 As Line
                Dim angtx As Double

                ' On cancel the Using block disposes this transaction uncommitted. The second
                ' segment and the text are not added, but the segment committed earlier stays.
                If PD2.Status = PromptStatus.Cancel Then
                    Exit Sub
                End If
                If Pozicija <> "NOVI" Then
                    ' The second leader segment runs from the first pick to the second pick,
                    ' continuing the first segment.
                    lin2 = New Line(Pt2, Pt1)
                    lin2.SetDatabaseDefaults(db)
                    lin2.Visible = True
                    btr.AppendEntity(lin2)
                    trans.AddNewlyCreatedDBObject(lin2, True)
                End If
                angtx = 0
                If Pozicija <> "NOVI" Then
                    Dim p2d As Point2d = New Point2d(Pt1.X, Pt1.Y)
                    Dim p1d As Point2d = New Point2d(Pt2.X, Pt2.Y)
                    ' The vector runs from the first pick to the second, and its Angle is measured
                    ' counterclockwise from the X axis. For example, a segment pointing straight
                    ' up the Y axis gives π/2.
                    Dim v2 As Vector2d = p1d.GetVectorTo(p2d)
                    angtx = v2.Angle
                End If
                Dim stran As String = "lijeva"
                Dim RA As Double = angtx
                Dim St As String = Naziv

                ' The ranges bounded by KUT0, KUT90, KUT180 and KUT270 choose the justification.
                ' In the two middle ranges the text is right-justified and rotated by angtx +
                ' KUT180. In the outer ranges it keeps angtx and is left-justified. An angle
                ' outside every range keeps the initial "lijeva" and RA = angtx.
                If angtx >= KUT0 And angtx <= KUT90 Then
                    stran = "lijeva"
                    RA = angtx
                End If
                If angtx > KUT90 And angtx <= KUT180 Then
                    stran = "desna"
                    RA = angtx + KUT180
                End If
                If angtx > KUT180 And angtx <= KUT270 Then
                    stran = "desna"
                    RA = angtx + KUT180
                End If
                If angtx > KUT270 And angtx < (KUT270 + KUT90) Then
                    stran = "lijeva"
                    RA = angtx
                End If

                ' int_Ispis_Teksta picks the label content. For example, with Naziv "V1", Kolicina
                ' "2", Kota "6" and mode 3, the text is "V1 2, 6 bara". Any other mode leaves St
                ' as Naziv.
                If int_Ispis_Teksta = 0 Then
                    St = Naziv
                End If
                If int_Ispis_Teksta = 1 Then
                    St = Naziv + " " + Kolicina
                End If
                If int_Ispis_Teksta = 2 Then
                    St = Naziv + ", " + Kota + " bara"
                End If
                If int_Ispis_Teksta = 3 Then
                    St = Naziv + " " + Kolicina + ", " + Kota + " bara"
                End If
                Dim txt As DBText = New DBText
                txt.SetDatabaseDefaults(db)

                ' Both branches centre the text vertically; only the horizontal justification
                ' changes. The text therefore starts or ends at the alignment point, on the far
                ' side from the leader.
                If stran = "lijeva" Then
                    txt.HorizontalMode = TextHorizontalMode.TextLeft
                    txt.VerticalMode = TextVerticalMode.TextVerticalMid
                Else
                    txt.HorizontalMode = TextHorizontalMode.TextRight
                    txt.VerticalMode = TextVerticalMode.TextVerticalMid
                End If

                ' With these justification modes DBText is positioned by AlignmentPoint. The text
                ' therefore sits at the second picked point.
                txt.AlignmentPoint = Pt1
                txt.Rotation = RA
                ' The height scales linearly with the setting. A setting of 1 gives 0.18, and a
                ' setting of 2.5 gives 0.45.
                txt.Height = 0.18 * dbl_Vel_Ispis_Teksta
                txt.WidthFactor = 0.8
                txt.TextString = St
                btr.AppendEntity(txt)
                trans.AddNewlyCreatedDBObject(txt, True)
                trans.Commit()
                trans.Dispose()
            End Using
        End If

    End Sub

    ''' <summary>
    ''' ShowModalDialog blocks until Form_OBJEKT is closed.
    ''' </summary>
    Public Sub kreiraj_objekt()
        Dim Form_objekt As Form_OBJEKT
        Form_objekt = New Form_OBJEKT
        Bricscad.ApplicationServices.Application.ShowModalDialog(Form_objekt)
    End Sub
    ''' <summary>
    ''' F_elem1 is shown modally, so the call returns only after the dialog closes.
    ''' </summary>
    Public Sub tekst_postavke()
        Dim F_elem1 As F_elem1
        F_elem1 = New F_elem1
        Bricscad.ApplicationServices.Application.ShowModalDialog(F_elem1)
    End Sub

    '----------------------------------------FUNKCIJE-----------------------------------------------------------------------------------

    Function Timedate() As String
        ' The parts are joined with no separators or zero padding, so the length of the result
        ' varies. Each Now and TimeOfDay read happens separately, so the parts are sampled at
        ' slightly different moments.
        Dim s1 As String = DateTime.Now.Day.ToString
        Dim s2 As String = DateTime.Now.Month.ToString
        Dim s3 As String = DateTime.Now.Year.ToString
        Dim s4 As String = TimeOfDay.Hour.ToString
        Dim s5 As String = TimeOfDay.Minute.ToString
        Dim s6 As String = TimeOfDay.Second.ToString
        Dim s7 As String = DateTime.Now.Millisecond.ToString
        Dim sr As String = s1 + s2 + s3 + s4 + s5 + s6 + s7
        Return sr
    End Function

    ''' <summary>
    ''' Tallies the selected VcadShema blocks into frm_zbroj's grid. Column 0 holds Oznaka, column 1
    ''' Kolicina, column 2 Kota and column 3 the count of blocks sharing that triple. The form is
    ''' shown once the transaction commits.
    ''' </summary>
    Public Sub specifikacija_cvor()
        Dim Oznaka As String = "0"
        Dim Naziv As String
        Dim Kolicina As String = "0"
        Dim Kota As String = "0"
        Dim Pozicija As String = "0"
        Dim Lista As String = "0"
        Dim Zona As String = "0"
        Dim Dimenzije As String = "0"
        Dim visine As String = "0"
        Dim Zaok As String = "0"
        Naziv = "0"
        ' Clearing the grid first lets the counter j match the index of each newly added row,
        ' starting at 0.
        frm_zbroj.DataGridView1.Rows.Clear()

        Dim doc As Document = BricscadApp.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        '---------------------------kreiranje filtera--------------------------------------'
        Dim diatypedVals(1) As TypedValue
        ' The start code INSERT limits the selection to block references. Group 1001 with
        ' "VcadShema" further requires extended data registered under that name.
        diatypedVals.SetValue(New TypedValue(DxfCode.Start, "INSERT"), 0)
        diatypedVals.SetValue(New TypedValue(1001, "VcadShema"), 1)

        Dim dfilter As New SelectionFilter(diatypedVals)

        Dim prds As PromptSelectionResult
        prds = doc.Editor.GetSelection(dfilter)
        ' A cancelled or empty selection skips everything, including showing the form.
        If prds.Status = PromptStatus.OK Then
            Using trans As Transaction = db.TransactionManager.StartTransaction
                Dim sset As SelectionSet = prds.Value

                Dim polazna(sset.Count) As String
                Dim tekst(sset.Count) As String
                Dim tekst2(sset.Count) As String
                Dim tekst3(sset.Count) As String
                Dim oids As ObjectIdCollection = New ObjectIdCollection

                Dim j As Integer = 0
                Dim q As Integer = 0
                oids = New ObjectIdCollection(sset.GetObjectIds)
                For Each soid As ObjectId In oids
                    Dim ents As Teigha.DatabaseServices.Entity = trans.GetObject(soid, OpenMode.ForRead)
                    If TypeOf ents Is BlockReference Then
                        Dim brf As BlockReference = ents
                        '-----------------------RegApp-----------------------------'
                        Dim rat As RegAppTable = trans.GetObject(db.RegAppTableId, OpenMode.ForRead)
                        Dim ratr As RegAppTableRecord
                        ' Ako postoji 'VcadShema' registrirana aplikacija, onda nastavi, ako ne postoji appid kreiraju novu 'VcadShema'
                        If Not rat.Has("VcadShema") Then
                            rat.UpgradeOpen()
                            ratr = New RegAppTableRecord
                            ratr.Name = "VcadShema"
                            rat.Add(ratr)
                            trans.AddNewlyCreatedDBObject(ratr, True)
                        End If
                        '------------------XDATA-------------------------
                        Dim countp As Integer = 0
                        Dim resb As ResultBuffer
                        resb = brf.GetXDataForApplication("VcadShema")
                        ' Here the mapping differs from ispis_teksta2: index 0 (the application
                        ' name) is skipped, index 1 goes to Oznaka, and index 10 goes to Naziv.
                        ' The variables live outside the loop, so a block with fewer values keeps
                        ' the previous block's values in the missing slots.
                        For Each om As TypedValue In resb
                            If countp = 1 Then Oznaka = om.Value.ToString
                            If countp = 2 Then Kolicina = om.Value.ToString
                            If countp = 3 Then Kota = om.Value.ToString
                            If countp = 4 Then Pozicija = om.Value.ToString
                            If countp = 5 Then Lista = om.Value.ToString
                            If countp = 6 Then Zona = om.Value.ToString
                            If countp = 7 Then Dimenzije = om.Value.ToString
                            If countp = 8 Then visine = om.Value.ToString()
                            If countp = 9 Then Zaok = om.Value.ToString()
                            If countp = 10 Then Naziv = om.Value.ToString()
                            countp = countp + 1
                        Next

                        ' Formatting 0.6 under the current culture shows the decimal separator as
                        ' the second character. With "0.6", commas in the values become dots, so
                        ' "2,5" becomes "2.5". With "0,6", dots become commas.
                        Dim varr As Double = 0.6
                        If Mid(varr.ToString, 2, 1) = "." Then
                            Oznaka = Oznaka.Replace(",", ".")
                            Kolicina = Kolicina.Replace(",", ".")
                            Kota = Kota.Replace(",", ".")
                            Pozicija = Pozicija.Replace(",", ".")
                            Lista = Lista.Replace(",", ".")
                            Zona = Zona.Replace(",", ".")
                            Dimenzije = Dimenzije.Replace(",", ".")
                            visine = visine.Replace(",", ".")
                            Zaok = Zaok.Replace(",", ".")
                            Naziv = Naziv.Replace(",", ".")

                        End If
                        If Mid(varr.ToString, 2, 1) = "," Then
                            Oznaka = Oznaka.Replace(".", ",")
                            Kolicina = Kolicina.Replace(".", ",")
                            Kota = Kota.Replace(".", ",")
                            Pozicija = Pozicija.Replace(".", ",")
                            Lista = Lista.Replace(".", ",")
                            Zona = Zona.Replace(".", ",")
                            Dimenzije = Dimenzije.Replace(".", ",")
                            visine = visine.Replace(".", ",")
                            Zaok = Zaok.Replace(".", ",")
                            Naziv = Naziv.Replace(".", ",")

                        End If

                        ' q counts processed objects, so the first object always starts a new row.
                        ' Later objects are first matched against existing rows.
                        If q = 0 Then
                            frm_zbroj.DataGridView1.Rows.Add()
                            frm_zbroj.DataGridView1.Rows(j).Cells(0).Value = Oznaka
                            frm_zbroj.DataGridView1.Rows(j).Cells(1).Value = Kolicina
                            frm_zbroj.DataGridView1.Rows(j).Cells(2).Value = Kota
                            frm_zbroj.DataGridView1.Rows(j).Cells(3).Value = "1"
                            j = j + 1

                        Else
                            Dim form As Boolean = False
                            For i = 0 To frm_zbroj.DataGridView1.RowCount - 1
                                ' Rows match only on identical text in all three columns after
                                ' separator normalisation. For example, "2.5" and "2.50" end up in
                                ' separate rows.
                                If (frm_zbroj.DataGridView1.Rows(i).Cells(0).Value = Oznaka) And (frm_zbroj.DataGridView1.Rows(i).Cells(1).Value = Kolicina) And (frm_zbroj.DataGridView1.Rows(i).Cells(2).Value = Kota) Then
                                    ' A repeated triple increases the count in column 3 instead of
                                    ' adding a row.
                                    frm_zbroj.DataGridView1.Rows(i).Cells(3).Value = frm_zbroj.DataGridView1.Rows(i).Cells(3).Value + 1
                                    form = True
                                    Exit For
                                End If
                            Next
                            ' No row matched, so a new row is written at index j with a count of
                            ' 1.
                            If form = False Then
                                frm_zbroj.DataGridView1.Rows.Add()
                                frm_zbroj.DataGridView1.Rows(j).Cells(0).Value = Oznaka
                                frm_zbroj.DataGridView1.Rows(j).Cells(1).Value = Kolicina
                                frm_zbroj.DataGridView1.Rows(j).Cells(2).Value = Kota
                                frm_zbroj.DataGridView1.Rows(j).Cells(3).Value = "1"
                                j = j + 1

                            End If
                        End If
                    End If
                    q = q + 1
                Next


                trans.Commit()
                trans.Dispose()
            End Using
            ' The grid is shown only after the transaction commits, so any newly registered
            ' application record has been saved by then.
            Bricscad.ApplicationServices.Application.ShowModalDialog(frm_zbroj)
        End If

    End Sub
End Module
