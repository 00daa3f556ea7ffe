Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad

Partial Public Class Form_brojac1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs one material count for the drawing. It checks that a network type is chosen, clears the
    ''' result grid on frm_b_pub, hides this form, lets the user pick SolvoZa lines and blocks, and
    ''' fills the grid with lengths, fittings and fixture counts. RadioButton2 runs the 3D count and
    ''' RadioButton1 the plan count, and each mode keeps its own lists. With neither checked, the
    ''' grid is only cleared and the form hidden. Both modes use the same size prefix, grana_vod_t,
    ''' which is worked out before them.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' At least one network type must be chosen. These buttons decide both which layers are
        ' counted and which size prefix goes into the labels.
        If RadioButton3.Checked = False And RadioButton4.Checked = False And RadioButton5.Checked = False Then
            ' Naziv_aplikacije is the message box caption. This check comes before the grid is
            ' cleared and the form hidden, so when it exits, the previous table and this form stay
            ' as they were and the user can pick a type and click again.
            MsgBox("Odaberite vrstu vodovoda!", MsgBoxStyle.OkOnly, Naziv_aplikacije)
            ' Nothing else runs for this click.
            Exit Sub
        End If


        ' This must come first: the rows below are written through a counter that starts at 0,
        ' which matches Rows.Add() only on an empty grid. Totals from an earlier run are dropped
        ' here as well.
        frm_b_pub.DataGridView1.Rows.Clear()

        ' The form is hidden so the drawing can be picked from. Nothing in this handler shows it
        ' again.
        Me.Hide()

        ' From here to the end of the handler every runtime error is skipped, and execution goes
        ' on with the next statement. A CDbl on non-numeric xdata text, a missing list item or a
        ' late-bound grid addition does not stop the count. The failing statement just has no
        ' effect, and the totals are built from whatever succeeded. Code added below inherits
        ' this, so its exceptions will not reach the user either.
        On Error Resume Next
        ' All four start as "d" and are set again just below. Because the check above requires at
        ' least one network button, grana_vod_t is always overwritten by one of the three network
        ' prefixes before any label is built.
        Dim san_hl_vod_t As String = "d"
        Dim teh_hl_vod_t As String = "d"
        Dim hid_vod_t As String = "d"
        Dim grana_vod_t As String = "d"
        ' Each network's size prefix is "d" when its CIJEV_SUFIKS_PROFILA_ value is "d", otherwise
        ' "fi". The prefix sits between the item name and the size: "CIJEV " & "d" & "32" = "CIJEV
        ' d32".
        If CIJEV_SUFIKS_PROFILA_SAN = "d" Then san_hl_vod_t = "d" Else san_hl_vod_t = "fi"
        ' Only the exact text "d" keeps the "d" prefix. Any other value of
        ' CIJEV_SUFIKS_PROFILA_TEH, an empty one included, gives "fi", so a technical network
        ' labelled "fi" prints "CIJEV fi32".
        If CIJEV_SUFIKS_PROFILA_TEH = "d" Then teh_hl_vod_t = "d" Else teh_hl_vod_t = "fi"
        ' The hydrant network follows the same rule with its own setting, independent of the
        ' sanitary and technical ones.
        If CIJEV_SUFIKS_PROFILA_HID = "d" Then hid_vod_t = "d" Else hid_vod_t = "fi"
        ' One prefix serves the whole table. If more than one of these buttons were checked, the
        ' last one in this order wins.
        If RadioButton3.Checked Then grana_vod_t = san_hl_vod_t
        ' With RadioButton3 and RadioButton4 both checked, the technical prefix replaces the
        ' sanitary one set on the line before. Every label in the table then carries the technical
        ' prefix, even for sanitary pipes.
        If RadioButton4.Checked Then grana_vod_t = teh_hl_vod_t
        ' Runs last, so when it is checked the hydrant prefix is used for the whole table.
        If RadioButton5.Checked Then grana_vod_t = hid_vod_t


        ' 3D count: pipe lengths include the Z difference. VERTIKALA and PROMJENA_VISINE blocks
        ' are not booked in this mode.
        If RadioButton2.Checked Then
            ' lista_pt3d holds every stored pipe endpoint. Together with lista_objectid and
            ' lista_duzcij_sve at the same indexes, it forms the joint table that the second pass
            ' reads and consumes.
            Dim lista_pt3d As New List(Of Gssoft.Gscad.Geometry.Point3d)
            Dim lista_objectid As New List(Of Gssoft.Gscad.DatabaseServices.ObjectId)
            Dim lista_duzcij_sve As New List(Of String)
            Dim lista_kut_zmaji As New List(Of String)
            Dim lista_kut_luka As New List(Of String)
            ' The four fitting lists below (tees, crosses, reducers, elbows above) hold size
            ' texts. Each entry later becomes one unit in the row whose label carries that text.
            Dim lista_t_komad As New List(Of String)
            Dim lista_x_komad As New List(Of String)
            Dim lista_redukcije As New List(Of String)
            Dim lista_tdpa30 As New List(Of String)
            Dim lista_tdpa60 As New List(Of String)
            ' lista_duzcij holds one rounded length per accepted line, and lista_cijevi the
            ' matching size text at the same index.
            Dim lista_duzcij As New List(Of Double)
            Dim lista_cijevi As New List(Of String)
            Dim lista_vodomjer_tip As New List(Of String)
            Dim lista_ventili As New List(Of String)
            ' From here on each fixture list gets the value 1 per matching block, and only its
            ' Count is read when the table is filled. lista_vodomjer is the one exception, because
            ' it stores the meter size.
            Dim lista_hidranti As New List(Of Double)
            Dim lista_vodomjer As New List(Of Double)
            Dim lista_wc As New List(Of Double)
            Dim lista_pisoar As New List(Of Double)
            Dim lista_bidet As New List(Of Double)
            Dim lista_tus As New List(Of Double)
            Dim lista_kada As New List(Of Double)
            Dim lista_jakuzzi As New List(Of Double)
            Dim lista_umivaonik As New List(Of Double)
            Dim lista_ves As New List(Of Double)
            Dim lista_sud As New List(Of Double)
            Dim lista_sudoper As New List(Of Double)
            Dim lista_trocadero As New List(Of Double)
            Dim lista_holender As New List(Of Double)
            Dim lista_bojler As New List(Of Double)

            ' Reducer pairs: the larger size in lista_tdpa30 and the smaller in lista_tdpa60 at
            ' the same index, 23 pairs in all. Both lists must always be added to in step. A
            ' reduction between two sizes paired here is booked as one piece. 63 to 20 and the
            ' larger gaps from 75, 90 and 110 are not paired; they are handled as chains further
            ' down.
            lista_tdpa30.Add("25")
            ' Each lista_tdpa60 entry pairs with the lista_tdpa30 entry at the same index. Index 0
            ' is 25 with 20, index 8 is 50 with 32, and the last, index 22, is 110 with 90.
            lista_tdpa60.Add("20")
            lista_tdpa30.Add("32")
            lista_tdpa60.Add("20")
            lista_tdpa30.Add("32")
            lista_tdpa60.Add("25")
            lista_tdpa30.Add("40")
            lista_tdpa60.Add("20")
            lista_tdpa30.Add("40")
            lista_tdpa60.Add("25")
            lista_tdpa30.Add("40")
            lista_tdpa60.Add("32")
            lista_tdpa30.Add("50")
            lista_tdpa60.Add("20")
            lista_tdpa30.Add("50")
            lista_tdpa60.Add("25")
            lista_tdpa30.Add("50")
            lista_tdpa60.Add("32")
            lista_tdpa30.Add("50")
            lista_tdpa60.Add("40")
            lista_tdpa30.Add("63")
            lista_tdpa60.Add("25")
            lista_tdpa30.Add("63")
            lista_tdpa60.Add("32")
            lista_tdpa30.Add("63")
            lista_tdpa60.Add("40")
            lista_tdpa30.Add("63")
            lista_tdpa60.Add("50")
            lista_tdpa30.Add("75")
            lista_tdpa60.Add("40")
            lista_tdpa30.Add("75")
            lista_tdpa60.Add("50")
            lista_tdpa30.Add("75")
            lista_tdpa60.Add("63")
            lista_tdpa30.Add("90")
            lista_tdpa60.Add("50")
            lista_tdpa30.Add("90")
            lista_tdpa60.Add("63")
            lista_tdpa30.Add("90")
            lista_tdpa60.Add("75")
            lista_tdpa30.Add("110")
            lista_tdpa60.Add("63")
            lista_tdpa30.Add("110")
            lista_tdpa60.Add("75")
            lista_tdpa30.Add("110")
            lista_tdpa60.Add("90")
            Dim ff As String = Timedate()
            ' Get the current document and database
            Dim acDoc As Gssoft.Gscad.ApplicationServices.Document = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            ' acDoc is the active drawing. Its Editor runs the pick below and its Database
            ' supplies the transaction that both passes read through.
            Dim acCurDb As Gssoft.Gscad.DatabaseServices.Database = acDoc.Database

            Dim pPtOpts As Gssoft.Gscad.EditorInput.PromptPointOptions
            pPtOpts = New Gssoft.Gscad.EditorInput.PromptPointOptions("")

            ' Request for objects to be selected in the drawing area
            Dim Xrecords(4) As Gssoft.Gscad.DatabaseServices.TypedValue

            ' Selection filter: only entities carrying xdata registered under "SolvoZa" (group
            ' 1001), and of those only block references (INSERT) or lines.
            Xrecords.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(1001, "SolvoZa"), 0)
            ' The -4 "<or" … "or>" pair groups the two type tests so that either type passes. The
            ' 1001 test outside the group applies to both.
            Xrecords.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(-4, "<or"), 1)
            ' DxfCode.Start is the entity-type group, so "INSERT" admits block references, and the
            ' next entry admits lines.
            Xrecords.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.Start, "INSERT"), 2)
            Xrecords.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.Start, "Line,"), 3)
            Xrecords.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(-4, "or>"), 4)

            ' The filter goes with the GetSelection call below, so entities that fail it cannot be
            ' picked at all. The type tests inside the loops only tell lines from blocks.
            Dim acSSF As Gssoft.Gscad.EditorInput.SelectionFilter = New Gssoft.Gscad.EditorInput.SelectionFilter(Xrecords)

            ' The user picks in the drawing. On cancel or an empty pick the status is not OK,
            ' every list stays empty, and the handler ends at the empty-result check below.
            Dim pPtRes As Gssoft.Gscad.EditorInput.PromptSelectionResult = acDoc.Editor.GetSelection(acSSF)

            ' Everything that reads the drawing sits inside this If. With any other status, both
            ' passes are skipped and the lists keep only the reducer pairs.
            If pPtRes.Status = Gssoft.Gscad.EditorInput.PromptStatus.OK Then


                Dim colObjByLayer As New Gssoft.Gscad.DatabaseServices.ObjectIdCollection
                ' Both passes below walk this one collection, so they see the same ids in the same
                ' order.
                colObjByLayer = New Gssoft.Gscad.DatabaseServices.ObjectIdCollection(pPtRes.Value.GetObjectIds())

                ' One transaction covers both passes. It is committed only when no early Exit Sub
                ' was taken.
                Using acTrans As Gssoft.Gscad.DatabaseServices.Transaction = acCurDb.TransactionManager.StartTransaction()

                    Dim Acbt As Gssoft.Gscad.DatabaseServices.BlockTable = CType(acTrans.GetObject(acCurDb.BlockTableId, Gssoft.Gscad.DatabaseServices.OpenMode.ForRead), Gssoft.Gscad.DatabaseServices.BlockTable)
                    Dim acCurSpaceBlkTblRec As Gssoft.Gscad.DatabaseServices.BlockTableRecord = CType(acTrans.GetObject(Acbt(Gssoft.Gscad.DatabaseServices.BlockTableRecord.ModelSpace), Gssoft.Gscad.DatabaseServices.OpenMode.ForWrite), Gssoft.Gscad.DatabaseServices.BlockTableRecord)

                    ' First pass: store every accepted line's size and endpoints, book its length,
                    ' and count the fixture blocks. No fitting is decided here, because that needs
                    ' all endpoints first.
                    For Each vobj In colObjByLayer

                        Dim acEntity As Gssoft.Gscad.DatabaseServices.Entity

                        ' Each selected id is opened through acTrans, so the entity may be read
                        ' only while the Using block is open.
                        acEntity = CType(acTrans.GetObject(vobj, Gssoft.Gscad.DatabaseServices.OpenMode.ForWrite),
                Gssoft.Gscad.DatabaseServices.Entity)

                        ' Entities on the layers of a network type that is not chosen are skipped.
                        ' Entities on any other layer are never filtered, so they are counted
                        ' under every choice.
                        If RadioButton3.Checked = False Then
                            ' VB's Or evaluates all three comparisons. Continue For then moves
                            ' straight to the next selected id, so no xdata is read for a skipped
                            ' entity and it adds nothing to any list.
                            If acEntity.Layer = "SolvoZa_SAN_HL_VOD" Or acEntity.Layer = "SolvoZa_SAN_TL_VOD" Or acEntity.Layer = "SolvoZa_SAN_CIR_VOD" Then Continue For
                        End If
                        If RadioButton4.Checked = False Then
                            If acEntity.Layer = "SolvoZa_TEH_HL_VOD" Or acEntity.Layer = "SolvoZa_TEH_TL_VOD" Or acEntity.Layer = "SolvoZa_TEH_CIR_VOD" Then Continue For
                        End If
                        If RadioButton5.Checked = False Then
                            ' The hydrant network has a single layer, so only this one name is
                            ' tested.
                            If acEntity.Layer = "SolvoZa_HID_VOD" Then Continue For
                        End If

                        ' A Line is a pipe segment. Of its xdata, only item 4 (tdpa140) is used
                        ' later, as its size.
                        If TypeOf acEntity Is Gssoft.Gscad.DatabaseServices.Line Then
                            ' The cast is safe here because the TypeOf test just passed. objLine
                            ' gives access to StartPoint and EndPoint.
                            Dim objLine As Gssoft.Gscad.DatabaseServices.Line = CType(acEntity, Gssoft.Gscad.DatabaseServices.Line)

                            ' Only the items registered under "SolvoZa" come back. The positional
                            ' reading below counts from the first item of this buffer.
                            Dim rbXrecords As Gssoft.Gscad.DatabaseServices.ResultBuffer = objLine.GetXDataForApplication("SolvoZa")
                            ' The selection filter already requires SolvoZa xdata, so this branch is
                            ' reached only if it cannot be read here. It disposes the transaction
                            ' without a commit and ends the handler, so no table is shown for the
                            ' whole selection.
                            If rbXrecords Is Nothing Then
                                acTrans.Dispose()
                                Exit Sub
                            End If
                            ' rbItem takes each buffer item in turn. Only its Value is read, never
                            ' its type code.
                            Dim rbItem As Gssoft.Gscad.DatabaseServices.TypedValue

                            ' Every value starts as "0". A buffer with fewer than five items
                            ' leaves tdpa140 at "0", so that line is booked as size 0 and joins
                            ' other pipes under the label ending in 0.
                            Dim tdpa30 As String = "0"
                            Dim tdpa60 As String = "0"
                            Dim tdpa110 As String = "0"
                            Dim tdpa125 As String = "0"
                            Dim tdpa140 As String = "0"
                            Dim tdpa180 As String = "0"
                            Dim kut_luka As String = "0"
                            Dim kut_dgl40 As String = "0"
                            Dim kut_zmaji As String = "0"
                            Dim t_komad As String = "0"
                            Dim x_komad As String = "0"
                            Dim tip_linije As String = "0"
                            Dim redukcija2 As String = "0"
                            Dim dodatak13 As String = "0"
                            Dim dodatak14 As String = "0"
                            Dim dodatak15 As String = "0"
                            ' y is the position of the current item, counted from 0. It decides
                            ' which variable receives the item's text.
                            Dim y As Integer = 0
                            ' Xdata is read by position only. Item 0 goes to tdpa30, item 1 to
                            ' tdpa60, and so on up to item 15. Items past 15 are ignored, and
                            ' missing ones keep "0". Changing the order in which xdata is written
                            ' changes which value is taken as the size.
                            For Each rbItem In rbXrecords
                                ' Exactly one of these sixteen tests can hold for a given y, so
                                ' each item lands in one variable at most. From the seventeenth
                                ' item on, y exceeds 15 and nothing is assigned.
                                If y = 0 Then
                                    tdpa30 = rbItem.Value.ToString
                                End If
                                If y = 1 Then
                                    tdpa60 = rbItem.Value.ToString
                                End If
                                If y = 2 Then
                                    tdpa110 = rbItem.Value.ToString
                                End If
                                If y = 3 Then
                                    tdpa125 = rbItem.Value.ToString
                                End If
                                If y = 4 Then
                                    ' rbItem.Value is an Object, and ToString gives its text. An
                                    ' integer 32 becomes "32", while a real 32.5 is written with
                                    ' the current culture's separator, which the step below then
                                    ' brings in line.
                                    tdpa140 = rbItem.Value.ToString
                                End If
                                If y = 5 Then
                                    tdpa180 = rbItem.Value.ToString
                                End If
                                If y = 6 Then
                                    kut_luka = rbItem.Value.ToString
                                End If
                                If y = 7 Then
                                    kut_dgl40 = rbItem.Value.ToString
                                End If
                                If y = 8 Then
                                    kut_zmaji = rbItem.Value.ToString
                                End If
                                If y = 9 Then
                                    t_komad = rbItem.Value.ToString
                                End If
                                If y = 10 Then
                                    x_komad = rbItem.Value.ToString
                                End If
                                If y = 11 Then
                                    tip_linije = rbItem.Value.ToString
                                End If
                                If y = 12 Then
                                    redukcija2 = rbItem.Value.ToString
                                End If
                                If y = 13 Then
                                    dodatak13 = rbItem.Value.ToString
                                End If
                                If y = 14 Then
                                    dodatak14 = rbItem.Value.ToString
                                End If
                                If y = 15 Then
                                    dodatak15 = rbItem.Value.ToString
                                End If
                                ' The counter moves on even for items past index 15, so their
                                ' position is still counted but their value is dropped.
                                y = y + 1
                            Next
                            ' Number text is brought to the current culture's decimal separator.
                            ' 0.6 prints as "0.6" or "0,6", so its second character is the
                            ' separator in use. The other separator is then replaced: "32,5"
                            ' becomes "32.5" where "." is used, so the CDbl calls later read it as
                            ' 32.5. All sixteen values are changed, text ones included.
                            Dim test As Double = 0.6
                            If Mid(test.ToString, 2, 1) = "." Then
                                tdpa30 = tdpa30.Replace(",", ".")
                                tdpa60 = tdpa60.Replace(",", ".")
                                tdpa110 = tdpa110.Replace(",", ".")
                                tdpa125 = tdpa125.Replace(",", ".")
                                tdpa140 = tdpa140.Replace(",", ".")
                                tdpa180 = tdpa180.Replace(",", ".")
                                kut_luka = kut_luka.Replace(",", ".")
                                kut_dgl40 = kut_dgl40.Replace(",", ".")
                                kut_zmaji = kut_zmaji.Replace(",", ".")
                                t_komad = t_komad.Replace(",", ".")
                                x_komad = x_komad.Replace(",", ".")
                                tip_linije = tip_linije.Replace(",", ".")
                                redukcija2 = redukcija2.Replace(",", ".")
                                dodatak13 = dodatak13.Replace(",", ".")
                                dodatak14 = dodatak14.Replace(",", ".")
                                dodatak15 = dodatak15.Replace(",", ".")
                            End If
                            ' At most one of the two branches runs. The first branch does not
                            ' change the test string, and its second character is either "." or
                            ' ",", never both. In a culture that prints 0.6 some other way, no
                            ' value is changed.
                            If Mid(test.ToString, 2, 1) = "," Then
                                tdpa30 = tdpa30.Replace(".", ",")
                                tdpa60 = tdpa60.Replace(".", ",")
                                tdpa110 = tdpa110.Replace(".", ",")
                                tdpa125 = tdpa125.Replace(".", ",")
                                tdpa140 = tdpa140.Replace(".", ",")
                                tdpa180 = tdpa180.Replace(".", ",")
                                kut_luka = kut_luka.Replace(".", ",")
                                kut_dgl40 = kut_dgl40.Replace(".", ",")
                                kut_zmaji = kut_zmaji.Replace(".", ",")
                                t_komad = t_komad.Replace(".", ",")
                                x_komad = x_komad.Replace(".", ",")
                                tip_linije = tip_linije.Replace(".", ",")
                                redukcija2 = redukcija2.Replace(".", ",")
                                dodatak13 = dodatak13.Replace(".", ",")
                                dodatak14 = dodatak14.Replace(".", ",")
                                dodatak15 = dodatak15.Replace(".", ",")
                            End If

                            ' A line of zero length is left out entirely: no endpoints, no length.
                            ' The second pass skips it by the same test, so it can never consume a
                            ' neighbour's endpoint.
                            If objLine.StartPoint.X = objLine.EndPoint.X And objLine.StartPoint.Y = objLine.EndPoint.Y And objLine.StartPoint.Z = objLine.EndPoint.Z Then Continue For

                            ' lista_pt3d, lista_objectid and lista_duzcij_sve are parallel lists.
                            ' Every accepted line adds two entries at the same indexes, its start
                            ' point then its end point. Each entry carries the line's ObjectId and
                            ' the text at xdata index 4. The second pass reads all three lists
                            ' through one index, so they must always be added to together and in
                            ' this order. A line with no index 4 item stores the default "0".
                            lista_pt3d.Add(objLine.StartPoint)
                            lista_objectid.Add(objLine.ObjectId)
                            lista_duzcij_sve.Add(tdpa140)

                            ' The end point goes right after the start point. For the first
                            ' accepted line, its start entry sits at index 0 and its end entry at
                            ' index 1, and the next line follows at 2 and 3.
                            lista_pt3d.Add(objLine.EndPoint)
                            lista_objectid.Add(objLine.ObjectId)
                            lista_duzcij_sve.Add(tdpa140)

                            ' 3D length in drawing units, scaled by 0.01 and rounded to 2
                            ' decimals. From (0,0,0) to (300,400,1200) the length is
                            ' √(90000+160000+1440000) = 1300, so 13.00 is booked.
                            Dim x As Double = objLine.StartPoint.X - objLine.EndPoint.X
                            Dim y1 As Double = objLine.StartPoint.Y - objLine.EndPoint.Y
                            Dim z As Double = objLine.StartPoint.Z - objLine.EndPoint.Z
                            ' a is the exponent passed to Math.Pow, so each difference is squared.
                            Dim a As Double = 2
                            Dim xpot As Double = Math.Pow(x, a)
                            Dim ypot As Double = Math.Pow(y1, a)
                            Dim zpot As Double = Math.Pow(z, a)
                            ' cmbr is the squared 3D length. For the example above it is 90000 +
                            ' 160000 + 1440000 = 1690000.
                            Dim cmbr As Double = xpot + ypot + zpot

                            ' The square root of 1690000 is 1300 drawing units, the segment's true
                            ' 3D length before scaling.
                            Dim sqrt As Double = Math.Sqrt(cmbr)

                            ' UmetriDEF is this segment's booked length before rounding. 1300
                            ' becomes 13.
                            Dim UmetriDEF As Double = sqrt * 0.01

                            ' Rounding happens per segment, before summing, so a total can differ
                            ' from the rounded sum. Two segments of 123.4 units book 1.23 + 1.23 =
                            ' 2.46, not 2.47.
                            Dim duzC As Double = Math.Round(UmetriDEF, 2)
                            lista_duzcij.Add(duzC)
                            ' lista_duzcij and lista_cijevi stay index-aligned: one length and one
                            ' size per line.
                            lista_cijevi.Add(tdpa140)
                        End If

                        ' Block references store no endpoints. They are only counted, by the type
                        ' text at xdata index 2 (TIP2).
                        If TypeOf acEntity Is Gssoft.Gscad.DatabaseServices.BlockReference Then
                            ' The cast follows the TypeOf test. Only the block's xdata is read,
                            ' never its name, position or attributes.
                            Dim blockRef3D As Gssoft.Gscad.DatabaseServices.BlockReference = CType(acEntity, Gssoft.Gscad.DatabaseServices.BlockReference)

                            ' Check to see if the block has extension records attached
                            Dim rbXrecords As Gssoft.Gscad.DatabaseServices.ResultBuffer = blockRef3D.GetXDataForApplication("SolvoZa")
                            ' Same rule for blocks: one block without readable SolvoZa xdata ends
                            ' the handler with no table.
                            If rbXrecords Is Nothing Then
                                acTrans.Dispose()
                                Exit Sub
                            End If
                            Dim rbItem As Gssoft.Gscad.DatabaseServices.TypedValue
                            ' TIP to TIP15 all default to "0". A block whose buffer has fewer than
                            ' three items keeps TIP2 at "0", matches no type below and adds
                            ' nothing to any list.
                            Dim TIP As String = "0"
                            Dim TIP1 As String = "0"
                            Dim TIP2 As String = "0"
                            Dim TIP3 As String = "0"
                            Dim TIP4 As String = "0"
                            Dim TIP5 As String = "0"
                            Dim TIP6 As String = "0"
                            Dim TIP7 As String = "0"
                            Dim TIP8 As String = "0"
                            Dim TIP9 As String = "0"
                            Dim TIP10 As String = "0"
                            Dim TIP11 As String = "0"
                            Dim TIP12 As String = "0"
                            Dim TIP13 As String = "0"
                            Dim TIP14 As String = "0"
                            Dim TIP15 As String = "0"
                            Dim y As Integer = 0
                            ' Same positional reading as for lines. TIP2 is the third item and
                            ' names the block type, and TIP4 is the fifth item and gives its size.
                            For Each rbItem In rbXrecords
                                If y = 0 Then
                                    TIP = rbItem.Value.ToString
                                End If
                                If y = 1 Then
                                    TIP1 = rbItem.Value.ToString
                                End If
                                If y = 2 Then
                                    TIP2 = rbItem.Value.ToString
                                End If
                                If y = 3 Then
                                    TIP3 = rbItem.Value.ToString
                                End If
                                If y = 4 Then
                                    TIP4 = rbItem.Value.ToString
                                End If
                                If y = 5 Then
                                    TIP5 = rbItem.Value.ToString
                                End If
                                If y = 6 Then
                                    TIP6 = rbItem.Value.ToString
                                End If
                                If y = 7 Then
                                    TIP7 = rbItem.Value.ToString
                                End If
                                If y = 8 Then
                                    TIP8 = rbItem.Value.ToString
                                End If
                                If y = 9 Then
                                    TIP9 = rbItem.Value.ToString
                                End If
                                If y = 10 Then
                                    TIP10 = rbItem.Value.ToString
                                End If
                                If y = 11 Then
                                    TIP11 = rbItem.Value.ToString
                                End If
                                If y = 12 Then
                                    TIP12 = rbItem.Value.ToString
                                End If
                                If y = 13 Then
                                    TIP13 = rbItem.Value.ToString
                                End If
                                If y = 14 Then
                                    TIP14 = rbItem.Value.ToString
                                End If
                                If y = 15 Then
                                    TIP15 = rbItem.Value.ToString
                                End If
                                y = y + 1
                            Next

                            ' The separator change also runs over the type text in TIP2. A type
                            ' name with no "." or "," is left as it is, so the exact comparisons
                            ' below still match.
                            Dim test As Double = 0.6
                            If Mid(test.ToString, 2, 1) = "." Then
                                TIP = TIP.Replace(",", ".")
                                TIP1 = TIP1.Replace(",", ".")
                                TIP2 = TIP2.Replace(",", ".")
                                TIP3 = TIP3.Replace(",", ".")
                                TIP4 = TIP4.Replace(",", ".")
                                TIP5 = TIP5.Replace(",", ".")
                                TIP6 = TIP6.Replace(",", ".")
                                TIP7 = TIP7.Replace(",", ".")
                                TIP8 = TIP8.Replace(",", ".")
                                TIP9 = TIP9.Replace(",", ".")
                                TIP10 = TIP10.Replace(",", ".")
                                TIP11 = TIP11.Replace(",", ".")
                                TIP12 = TIP12.Replace(",", ".")
                                TIP13 = TIP13.Replace(",", ".")
                                TIP14 = TIP14.Replace(",", ".")
                                TIP15 = TIP15.Replace(",", ".")
                            End If
                            If Mid(test.ToString, 2, 1) = "," Then
                                TIP = TIP.Replace(".", ",")
                                TIP1 = TIP1.Replace(".", ",")
                                TIP2 = TIP2.Replace(".", ",")
                                TIP3 = TIP3.Replace(".", ",")
                                TIP4 = TIP4.Replace(".", ",")
                                TIP5 = TIP5.Replace(".", ",")
                                TIP6 = TIP6.Replace(".", ",")
                                TIP7 = TIP7.Replace(".", ",")
                                TIP8 = TIP8.Replace(".", ",")
                                TIP9 = TIP9.Replace(".", ",")
                                TIP10 = TIP10.Replace(".", ",")
                                TIP11 = TIP11.Replace(".", ",")
                                TIP12 = TIP12.Replace(".", ",")
                                TIP13 = TIP13.Replace(".", ",")
                                TIP14 = TIP14.Replace(".", ",")
                                TIP15 = TIP15.Replace(".", ",")
                            End If

                            ' TIP2 names the block type. Only the exact texts below are counted,
                            ' and any other block is ignored. Valves and meters keep TIP4 as their
                            ' size; the rest only add to a count.
                            If TIP2 = "VENTIL" Then lista_ventili.Add(TIP4)
                            ' Each hydrant adds the value 1. When the table is filled, only
                            ' lista_hidranti.Count is read.
                            If TIP2 = "HIDRANT" Then lista_hidranti.Add(1)
                            ' lista_vodomjer is a List(Of Double), so TIP4 is converted here with
                            ' the current culture. If it is not numeric the conversion fails, and
                            ' under On Error Resume Next nothing is added for that meter.
                            If TIP2 = "VODOMJER" Then lista_vodomjer.Add(TIP4)
                            ' The TIP2 tests are independent Ifs. A block matches at most one of
                            ' them because TIP2 holds one text, so each block adds to one list at
                            ' most.
                            If TIP2 = "WC" Then lista_wc.Add(1)
                            If TIP2 = "PISOAR" Then lista_pisoar.Add(1)
                            If TIP2 = "BIDE" Then lista_bidet.Add(1)
                            If TIP2 = "TUS" Then lista_tus.Add(1)
                            If TIP2 = "KADA" Then lista_kada.Add(1)
                            If TIP2 = "JAKUZZI" Then lista_jakuzzi.Add(1)
                            If TIP2 = "UMIVAONIK" Then lista_umivaonik.Add(1)
                            ' VES_MASINA blocks are counted here and later shown under the label
                            ' "PERILICA RUBLJA", not under their xdata text.
                            If TIP2 = "VES_MASINA" Then lista_ves.Add(1)
                            ' SUD_MASINA blocks are later shown under "PERILICA SUDA".
                            If TIP2 = "SUD_MASINA" Then lista_sud.Add(1)
                            If TIP2 = "SUDOPER" Then lista_sudoper.Add(1)
                            If TIP2 = "TROCADERO" Then lista_trocadero.Add(1)
                            ' HOLENDER blocks are later shown under "HOLENDER SLAVINA".
                            If TIP2 = "HOLENDER" Then lista_holender.Add(1)
                            ' A VERTIKALA or PROMJENA_VISINE block matches none of these tests, so
                            ' in this mode it adds to no list.
                            If TIP2 = "BOJLER" Then lista_bojler.Add(1)
                        End If


                    Next
                    ' Second pass over the same selection. For each pipe line, the start point and
                    ' then the end point are matched against the endpoints stored in the first
                    ' pass. The number of other pipes meeting there decides the fitting. This pass
                    ' must use the same layer filter and the same zero-length test as the first
                    ' pass, or a line could match endpoints that were never stored for it. Each
                    ' joint is consumed by whichever line reaches it first, so the selection order
                    ' decides which line reports each joint.
                    For Each vobj In colObjByLayer
                        ' The counters and size strings are declared inside the loop. Each line
                        ' therefore starts with zero neighbours and empty size strings at both of
                        ' its ends.
                        Dim cijevid1 As Integer = 0
                        Dim cijevid2 As Integer = 0
                        ' tablice collects the size texts found at the start point, separated by
                        ' ";". tablice2 does the same for the end point.
                        Dim tablice As String = ""
                        Dim tablice2 As String = ""
                        Dim acEntity As Gssoft.Gscad.DatabaseServices.Entity

                        ' Opened again through the same transaction. The first pass changed
                        ' nothing in the drawing, only the lists.
                        acEntity = CType(acTrans.GetObject(vobj, Gssoft.Gscad.DatabaseServices.OpenMode.ForWrite),
                Gssoft.Gscad.DatabaseServices.Entity)

                        If RadioButton3.Checked = False Then
                            If acEntity.Layer = "SolvoZa_SAN_HL_VOD" Or acEntity.Layer = "SolvoZa_SAN_TL_VOD" Or acEntity.Layer = "SolvoZa_SAN_CIR_VOD" Then Continue For
                        End If
                        If RadioButton4.Checked = False Then
                            If acEntity.Layer = "SolvoZa_TEH_HL_VOD" Or acEntity.Layer = "SolvoZa_TEH_TL_VOD" Or acEntity.Layer = "SolvoZa_TEH_CIR_VOD" Then Continue For
                        End If
                        If RadioButton5.Checked = False Then
                            If acEntity.Layer = "SolvoZa_HID_VOD" Then Continue For
                        End If

                        ' Block references reach this test and fail it, so in the second pass they
                        ' do nothing.
                        If TypeOf acEntity Is Gssoft.Gscad.DatabaseServices.Line Then
                            Dim objLine As Gssoft.Gscad.DatabaseServices.Line = CType(acEntity, Gssoft.Gscad.DatabaseServices.Line)

                            If objLine.StartPoint.X = objLine.EndPoint.X And objLine.StartPoint.Y = objLine.EndPoint.Y And objLine.StartPoint.Z = objLine.EndPoint.Z Then Continue For
                            Dim ii As Integer
                            ' Each line is checked against every stored endpoint, its own two
                            ' included. Matching is exact equality of X, Y and Z with no
                            ' tolerance. Two pipes that only look joined, differing by a rounding
                            ' amount, are treated as not touching. This line's own entry at its
                            ' start point is consumed, and its size goes into tablice. Another
                            ' line's entry at the same point raises cijevid1 by one, adds its size
                            ' and is consumed too. A consumed entry is set to ObjectId.Null and
                            ' never matches again, which keeps a joint from being reported a
                            ' second time when the other line's turn comes.
                            For ii = 0 To (lista_objectid.Count - 1)
                                ' Entries already set to ObjectId.Null never equal this line's id.
                                ' They fall through to the Else branch, where the Null test skips
                                ' them.
                                If lista_objectid(ii) = objLine.ObjectId Then

                                    ' Zero-length lines were left out, so this line's own end
                                    ' entry can never equal its start point. Of its two entries,
                                    ' only the start entry can pass these three tests.
                                    If objLine.StartPoint.X = lista_pt3d(ii).X Then
                                        If objLine.StartPoint.Y = lista_pt3d(ii).Y Then
                                            If objLine.StartPoint.Z = lista_pt3d(ii).Z Then
                                                lista_objectid(ii) = ObjectId.Null
                                                ' Sizes join tablice in list order, because ii runs
                                                ' upward. A neighbour stored before this line comes
                                                ' ahead of the own size, so the order inside tablice
                                                ' follows list position, not ownership.
                                                If tablice = "" Then
                                                    tablice = lista_duzcij_sve(ii)
                                                Else
                                                    tablice = tablice & ";" & lista_duzcij_sve(ii)
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    If lista_objectid(ii) <> ObjectId.Null Then
                                        If objLine.StartPoint.X = lista_pt3d(ii).X Then
                                            If objLine.StartPoint.Y = lista_pt3d(ii).Y Then
                                                If objLine.StartPoint.Z = lista_pt3d(ii).Z Then
                                                    ' Trace: A (size 32) runs from P to Q, then B (size
                                                    ' 25) from Q to R, selected in that order. The
                                                    ' stored entries are 0 A@P, 1 A@Q, 2 B@Q and 3 B@R.
                                                    ' For A at P, only entry 0 matches, so tablice is
                                                    ' "32" and cijevid1 stays 0. At Q, entry 1 gives
                                                    ' "32" and entry 2 raises cijevid2 to 1, giving
                                                    ' "32;25", and both entries are consumed. When B's
                                                    ' turn comes, entry 2 is Null, so B's start point
                                                    ' finds nothing.
                                                    cijevid1 = cijevid1 + 1
                                                    If tablice = "" Then
                                                        tablice = lista_duzcij_sve(ii)
                                                    Else
                                                        tablice = tablice & ";" & lista_duzcij_sve(ii)
                                                    End If
                                                    lista_objectid(ii) = ObjectId.Null
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                            ' No other pipe at the start point. If this line's own start entry was
                            ' still free, tablice holds just its size, and that end is recorded in
                            ' lista_t_komad under that size.
                            If cijevid1 = 0 Then
                                ' An empty tablice means this start point was already consumed
                                ' while another line was handled. The jump goes on to this line's
                                ' end point.
                                If tablice = "" Then GoTo kraj_pocetka_3D
                                ' With cijevid1 at 0, only the own entry can be in tablice, so it
                                ' holds one size with no ";". In the trace above, A's free start
                                ' at P books one "T komad d32".
                                If InStr(1, tablice, ";", 0) = 0 Then
                                    lista_t_komad.Add(tablice)
                                End If
                            End If
                            ' Two pipes meet: one elbow, plus reducers when the sizes differ.
                            If cijevid1 = 1 Then
                                ' cijevid1 = 1 with no ";" means the own start entry had already
                                ' been consumed. The jump goes on to this line's end point.
                                If InStr(1, tablice, ";", 0) = 0 Then GoTo kraj_pocetka_3D
                                ' Split on ";" gives one text per size. "32;25" becomes {"32",
                                ' "25"}, with UBound 1.
                                Dim iastring() As String = tablice.Split(CChar(";"))
                                ' Exactly two sizes are needed: the own entry and one neighbour,
                                ' in list order, so either "32;25" or "25;32".
                                If UBound(iastring) = 1 Then
                                    ' Sizes are compared as numbers here, so "32" and "32.0" count
                                    ' as equal and give a plain elbow. With prefix "d", a d32 line
                                    ' meeting a d25 line gives one "LUK d32" and, since 32/25 is a
                                    ' listed pair, one "Redukcija d32/25".
                                    If CDbl(iastring(0)) = CDbl(iastring(1)) Then
                                        ' An equal-size elbow is booked under the first text. If
                                        ' "32" and "32.0" met here, the elbow's label would follow
                                        ' whichever of them came first in tablice.
                                        lista_kut_luka.Add(iastring(0))
                                    Else
                                        Dim SO10 As String = iastring(0)
                                        Dim SO11 As String = iastring(1)
                                        ' SO10 becomes the larger size and SO11 the smaller,
                                        ' because every reducer text is written larger first.
                                        If CDbl(iastring(0)) > CDbl(iastring(1)) Then
                                            SO10 = iastring(0)
                                            SO11 = iastring(1)
                                        Else
                                            SO10 = iastring(1)
                                            SO11 = iastring(0)
                                        End If
                                        ' The elbow is booked under the larger of the two sizes.
                                        lista_kut_luka.Add(SO10)
                                        ' ik records whether a reducer has been booked for this
                                        ' pair. While it stays 0, the chain step and then the
                                        ' plain fallback get their turn.
                                        Dim ik As Integer = 0
                                        ' Only the pairs listed at the top are accepted here, and
                                        ' only as text. SO10 must equal the lista_tdpa30 entry and
                                        ' SO11 the lista_tdpa60 entry at the same index. The pairs
                                        ' are unique, so at most one reducer is added; 63 down to
                                        ' 40 gives one "63/40". The test compares strings, so "63"
                                        ' and "63.0" do not match, even though the CDbl
                                        ' comparisons above treat them as equal.
                                        For i = 0 To (lista_tdpa30.Count - 1)
                                            ' Both comparisons run on every index, because And
                                            ' does not short-circuit. Example: SO10 "50" and SO11
                                            ' "32" match index 8 of the pair lists, which adds one
                                            ' "50/32".
                                            If SO10 = lista_tdpa30(i) And SO11 = lista_tdpa60(i) Then
                                                lista_redukcije.Add(SO10 & "/" & SO11)

                                                ik = 1
                                            End If
                                        Next
                                        If ik = 0 Then
                                            ' With no direct pair, these size gaps are covered by
                                            ' a chain of listed reducers, each added as its own
                                            ' piece. 110 down to 20 adds "110/63", "63/25" and
                                            ' "25/20", three reducer entries for one joint. 90
                                            ' down to 32 adds "90/50" and "50/32". Every link of
                                            ' every chain here is itself a pair from the list at
                                            ' the top.
                                            If SO10 = "110" And SO11 = "20" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/25")
                                                lista_redukcije.Add("25/20")
                                                ik = 1
                                            End If
                                            ' 110 down to 25 has no direct pair. It becomes
                                            ' "110/63" followed by "63/25", two reducer pieces for
                                            ' one joint.
                                            If SO10 = "110" And SO11 = "25" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/25")
                                                ik = 1
                                            End If
                                            If SO10 = "110" And SO11 = "32" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/32")
                                                ik = 1
                                            End If
                                            If SO10 = "110" And SO11 = "40" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/40")
                                                ik = 1
                                            End If
                                            If SO10 = "110" And SO11 = "50" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/50")
                                                ik = 1
                                            End If
                                            ' 90 down to 20 goes through 50: "90/50" then "50/20".
                                            If SO10 = "90" And SO11 = "20" Then
                                                lista_redukcije.Add("90/50")
                                                lista_redukcije.Add("50/20")
                                                ik = 1
                                            End If
                                            If SO10 = "90" And SO11 = "25" Then
                                                lista_redukcije.Add("90/50")
                                                lista_redukcije.Add("50/25")
                                                ik = 1
                                            End If
                                            If SO10 = "90" And SO11 = "32" Then
                                                lista_redukcije.Add("90/50")
                                                lista_redukcije.Add("50/32")
                                                ik = 1
                                            End If
                                            If SO10 = "90" And SO11 = "40" Then
                                                lista_redukcije.Add("90/50")
                                                lista_redukcije.Add("50/40")
                                                ik = 1
                                            End If
                                            ' 75 down to 20 goes through 40: "75/40" then "40/20".
                                            ' At most one chain test can hold, because each
                                            ' compares a fixed pair of texts.
                                            If SO10 = "75" And SO11 = "20" Then
                                                lista_redukcije.Add("75/40")
                                                lista_redukcije.Add("40/20")
                                                ik = 1
                                            End If
                                            If SO10 = "75" And SO11 = "25" Then
                                                lista_redukcije.Add("75/40")
                                                lista_redukcije.Add("40/25")
                                                ik = 1
                                            End If
                                            If SO10 = "75" And SO11 = "32" Then
                                                lista_redukcije.Add("75/40")
                                                lista_redukcije.Add("40/32")
                                                ik = 1
                                            End If
                                            ' 63 down to 20 goes through 25: "63/25" then "25/20".
                                            ' These two pieces add to the same labels that direct
                                            ' 63/25 and 25/20 joints use.
                                            If SO10 = "63" And SO11 = "20" Then
                                                lista_redukcije.Add("63/25")
                                                lista_redukcije.Add("25/20")
                                                ik = 1
                                            End If
                                        End If
                                        ' Any other pair ends here as a single reducer with the
                                        ' plain "larger/smaller" text. This covers sizes that are
                                        ' not in the list at all, such as 160 and 110.
                                        If ik = 0 Then
                                            ' Example: 160 meeting 110 gives one "160/110". 75
                                            ' meeting 63 never reaches this line, because 75/63 is
                                            ' a listed pair.
                                            lista_redukcije.Add(SO10 & "/" & SO11)
                                            ik = 1
                                        End If
                                    End If
                                End If
                            End If

                            ' Three pipes at one point: a tee under the largest size, plus a
                            ' reduction from that size to each smaller branch.
                            If cijevid1 = 2 Then
                                If InStr(1, tablice, ";", 0) = 0 Then GoTo kraj_pocetka_3D
                                Dim iastring() As String = tablice.Split(CChar(";"))
                                ' Exactly three sizes are needed. If the own start entry was
                                ' already consumed, only two sizes are present and nothing is
                                ' booked for this joint. The neighbours' entries stay consumed all
                                ' the same.
                                If UBound(iastring) = 2 Then
                                    ' Three equal sizes book one tee under that size and no
                                    ' reducer, so "32;32;32" gives a single "T komad d32".
                                    If CDbl(iastring(0)) = CDbl(iastring(1)) And CDbl(iastring(0)) = CDbl(iastring(2)) Then
                                        lista_t_komad.Add(iastring(0))
                                    Else
                                        ' SORT is a List(Of Double), so each size text is
                                        ' converted with the current culture. It becomes text
                                        ' again when read into SO11: "32" comes back as "32", and
                                        ' a fractional size comes back with the culture's
                                        ' separator.
                                        Dim SORT As New List(Of Double)
                                        SORT.Clear()
                                        Dim SO10 As String = iastring(0)
                                        Dim SO11 As String = iastring(1)
                                        ' Finds the largest size and puts the other two into SORT.
                                        ' With a tie for largest, more than one of these three
                                        ' tests is true. SO10 then takes the last match, and SORT
                                        ' gets the entries of every matching test. Only the first
                                        ' two of those are read below; the tied branch among them
                                        ' is as large as SO10 and books no reducer.
                                        If CDbl(iastring(0)) >= CDbl(iastring(1)) And CDbl(iastring(0)) >= CDbl(iastring(2)) Then
                                            SO10 = iastring(0)
                                            SORT.Add(iastring(1))
                                            SORT.Add(iastring(2))
                                        End If
                                        If CDbl(iastring(1)) >= CDbl(iastring(0)) And CDbl(iastring(1)) >= CDbl(iastring(2)) Then
                                            SO10 = iastring(1)
                                            SORT.Add(iastring(0))
                                            SORT.Add(iastring(2))
                                        End If
                                        If CDbl(iastring(2)) >= CDbl(iastring(0)) And CDbl(iastring(2)) >= CDbl(iastring(1)) Then
                                            SO10 = iastring(2)
                                            SORT.Add(iastring(0))
                                            SORT.Add(iastring(1))
                                        End If
                                        ' Example: "50;32;25" makes 50 the largest, gives SORT
                                        ' {32, 25} and books one "T komad d50", then "50/32" and
                                        ' "50/25" below. For "32;32;25" the first two tests both
                                        ' hold, so SO10 is "32" and SORT is {32, 25, 32, 25}. The
                                        ' loop reads 32, which books nothing, then 25, which books
                                        ' "32/25".
                                        lista_t_komad.Add(SO10)
                                        Dim ij As Integer = 0
                                        ' Runs twice, for ij 0 and 1, once per other branch.
                                        ' Each pass repeats the direct-pair, chain and fallback
                                        ' steps used for the elbow, so one tee can add several
                                        ' reducer entries. A branch of SO10's size sets ik at
                                        ' once and adds none.
                                        Do
                                            ' SORT holds Double, so SO11 receives the number as
                                            ' text: 32 becomes "32". That text, not the original
                                            ' xdata text, is then compared with the pair lists.
                                            SO11 = SORT.Item(ij)
                                            Dim ik As Integer = 0
                                            ' An equal branch sets ik to 1, but the pair loop
                                            ' still runs. Every listed pair has two different
                                            ' sizes, so it adds nothing for this branch.
                                            If CDbl(SO11) = CDbl(SO10) Then ik = 1
                                            For i = 0 To (lista_tdpa30.Count - 1)
                                                If SO10 = lista_tdpa30(i) And SO11 = lista_tdpa60(i) Then
                                                    lista_redukcije.Add(SO10 & "/" & SO11)
                                                    ik = 1
                                                End If
                                            Next
                                            If ik = 0 Then
                                                If SO10 = "110" And SO11 = "20" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/25")
                                                    lista_redukcije.Add("25/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "25" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "32" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "40" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/40")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "50" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/50")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "20" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "25" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "32" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "40" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/40")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "20" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "25" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "32" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "63" And SO11 = "20" Then
                                                    lista_redukcije.Add("63/25")
                                                    lista_redukcije.Add("25/20")
                                                    ik = 1
                                                End If
                                            End If
                                            If ik = 0 Then
                                                lista_redukcije.Add(SO10 & "/" & SO11)
                                                ik = 1
                                            End If
                                            ' The body has run for ij 0 and 1 when this point is
                                            ' reached for the second time. Any further SORT
                                            ' entries left over from a tie are never read.
                                            ij = ij + 1
                                        Loop Until ij > 1
                                    End If
                                End If
                            End If
                            ' A cross is booked only when tablice holds exactly four sizes (UBound
                            ' 3). Any other count books nothing here, though every entry found at
                            ' the point stays consumed.
                            If cijevid1 >= 3 Then
                                If InStr(1, tablice, ";", 0) = 0 Then GoTo kraj_pocetka_3D
                                Dim iastring() As String = tablice.Split(CChar(";"))
                                ' UBound 3 means four texts: this line's own entry plus three
                                ' neighbours.
                                If UBound(iastring) = 3 Then
                                    ' Four equal sizes give one "X komad" under that size and no
                                    ' reducer.
                                    If CDbl(iastring(0)) = CDbl(iastring(1)) And CDbl(iastring(0)) = CDbl(iastring(2)) And CDbl(iastring(0)) = CDbl(iastring(3)) Then
                                        lista_x_komad.Add(iastring(0))
                                    Else
                                        Dim SORT As New List(Of Double)
                                        SORT.Clear()
                                        Dim SO10 As String = iastring(0)
                                        Dim SO11 As String = iastring(1)
                                        ' Same largest-size pick as for the tee, over four values.
                                        ' SORT gets the three others, and the loop below reads all
                                        ' three (ij 0 to 2). One cross can therefore add up to
                                        ' three reducer sets.
                                        If CDbl(iastring(0)) >= CDbl(iastring(1)) And CDbl(iastring(0)) >= CDbl(iastring(2)) And CDbl(iastring(0)) >= CDbl(iastring(3)) Then
                                            SO10 = iastring(0)
                                            SORT.Add(iastring(1))
                                            SORT.Add(iastring(2))
                                            SORT.Add(iastring(3))
                                        End If
                                        If CDbl(iastring(1)) >= CDbl(iastring(0)) And CDbl(iastring(1)) >= CDbl(iastring(2)) And CDbl(iastring(1)) >= CDbl(iastring(3)) Then
                                            SO10 = iastring(1)
                                            SORT.Add(iastring(0))
                                            SORT.Add(iastring(2))
                                            SORT.Add(iastring(3))
                                        End If
                                        If CDbl(iastring(2)) >= CDbl(iastring(0)) And CDbl(iastring(2)) >= CDbl(iastring(1)) And CDbl(iastring(2)) >= CDbl(iastring(3)) Then
                                            SO10 = iastring(2)
                                            SORT.Add(iastring(0))
                                            SORT.Add(iastring(1))
                                            SORT.Add(iastring(3))
                                        End If
                                        ' This test compares index 3 with indexes 1, 2 and 0, and
                                        ' fills SORT in that order. The order only changes which
                                        ' branch is handled first, not which pieces are booked.
                                        If CDbl(iastring(3)) >= CDbl(iastring(1)) And CDbl(iastring(3)) >= CDbl(iastring(2)) And CDbl(iastring(3)) >= CDbl(iastring(0)) Then
                                            SO10 = iastring(3)
                                            SORT.Add(iastring(1))
                                            SORT.Add(iastring(2))
                                            SORT.Add(iastring(0))
                                        End If
                                        ' Example: "63;63;50;40" passes the first two tests, so
                                        ' SORT gets {63, 50, 40} twice. The loop reads 63
                                        ' (nothing), 50 ("63/50") and 40 ("63/40"), and the cross
                                        ' is booked as one "X komad d63".
                                        lista_x_komad.Add(SO10)
                                        Dim ij As Integer = 0
                                        Do
                                            SO11 = SORT.Item(ij)
                                            Dim ik As Integer = 0
                                            ' In a cross, up to three branches can share SO10's
                                            ' size. Each of them books no reducer, and only the
                                            ' smaller branches add pieces.
                                            If CDbl(SO11) = CDbl(SO10) Then ik = 1
                                            For i = 0 To (lista_tdpa30.Count - 1)
                                                If SO10 = lista_tdpa30(i) And SO11 = lista_tdpa60(i) Then
                                                    lista_redukcije.Add(SO10 & "/" & SO11)
                                                    ik = 1
                                                End If
                                            Next
                                            If ik = 0 Then
                                                If SO10 = "110" And SO11 = "20" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/25")
                                                    lista_redukcije.Add("25/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "25" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "32" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "40" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/40")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "50" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/50")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "20" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "25" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "32" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "40" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/40")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "20" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "25" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "32" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "63" And SO11 = "20" Then
                                                    lista_redukcije.Add("63/25")
                                                    lista_redukcije.Add("25/20")
                                                    ik = 1
                                                End If
                                            End If
                                            If ik = 0 Then
                                                lista_redukcije.Add(SO10 & "/" & SO11)
                                                ik = 1
                                            End If
                                            ij = ij + 1
                                        Loop Until ij > 2
                                    End If
                                End If
                            End If
                            ' Same matching for the end point, collected in tablice2 and counted
                            ' in cijevid2. The own end entry is consumed here exactly as the start
                            ' entry was above.
                        kraj_pocetka_3D:
                            ' The code below is reached both by falling through from the
                            ' start-point steps and by the jumps above. Either way, tablice2 and
                            ' cijevid2 still hold their starting values here.
                            For i = 0 To (lista_objectid.Count - 1)
                                ' The own end entry sits right after the own start entry in the
                                ' lists, unless another line already consumed it. Only that entry
                                ' can pass the tests in this branch.
                                If lista_objectid(i) = objLine.ObjectId Then

                                    If objLine.EndPoint.X = lista_pt3d(i).X Then
                                        If objLine.EndPoint.Y = lista_pt3d(i).Y Then
                                            If objLine.EndPoint.Z = lista_pt3d(i).Z Then
                                                ' Setting the entry to Null keeps this end from
                                                ' being offered to any later line as a neighbour.
                                                lista_objectid(i) = ObjectId.Null
                                                If tablice2 = "" Then
                                                    tablice2 = lista_duzcij_sve(i)
                                                Else
                                                    tablice2 = tablice2 & ";" & lista_duzcij_sve(i)
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    If lista_objectid(i) <> ObjectId.Null Then
                                        If objLine.EndPoint.X = lista_pt3d(i).X Then
                                            If objLine.EndPoint.Y = lista_pt3d(i).Y Then
                                                If objLine.EndPoint.Z = lista_pt3d(i).Z Then
                                                    ' Continuing the trace: at Q, entry 2 (B's start)
                                                    ' passes these tests and raises cijevid2 to 1.
                                                    cijevid2 = cijevid2 + 1
                                                    If tablice2 = "" Then
                                                        tablice2 = lista_duzcij_sve(i)
                                                    Else
                                                        ' Neighbour sizes join tablice2 in list order, so
                                                        ' both "25;32" and "32;25" can occur. The steps
                                                        ' below sort them by value.
                                                        tablice2 = tablice2 & ";" & lista_duzcij_sve(i)
                                                    End If
                                                    lista_objectid(i) = ObjectId.Null
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                            ' Same free-end rule as at the start point.
                            If cijevid2 = 0 Then
                                ' An empty tablice2 only moves on to the next line; nothing of
                                ' this line is left to do.
                                If tablice2 = "" Then Continue For
                                If InStr(1, tablice2, ";", 0) = 0 Then
                                    ' In the trace, B's end at R is free, so "25" books one "T
                                    ' komad d25". The two lines together give one elbow, one
                                    ' reducer and two free-end entries.
                                    lista_t_komad.Add(tablice2)
                                End If
                            End If
                            ' End-point elbow, by the same rules as at the start point, read from
                            ' tablice2.
                            If cijevid2 = 1 Then
                                ' With one neighbour, tablice2 holds the own size and the
                                ' neighbour's, unless another line already consumed the own end
                                ' entry. In that case there is no ";" and nothing more is done for
                                ' this line.
                                If InStr(1, tablice2, ";", 0) = 0 Then Continue For
                                Dim iastring() As String = tablice2.Split(CChar(";"))
                                If UBound(iastring) = 1 Then
                                    ' Equal sizes at the end point: "25;25" books "LUK d25" only.
                                    If CDbl(iastring(0)) = CDbl(iastring(1)) Then
                                        lista_kut_luka.Add(iastring(0))
                                    Else
                                        Dim SO10 As String = iastring(0)
                                        Dim SO11 As String = iastring(1)
                                        If CDbl(iastring(0)) > CDbl(iastring(1)) Then
                                            SO10 = iastring(0)
                                            SO11 = iastring(1)
                                        Else
                                            SO10 = iastring(1)
                                            SO11 = iastring(0)
                                        End If
                                        ' Here the trace ends for A at Q: "32;25" books "LUK d32"
                                        ' and, through the pair list, one "Redukcija d32/25".
                                        lista_kut_luka.Add(SO10)
                                        Dim ik As Integer = 0
                                        For i = 0 To (lista_tdpa30.Count - 1)
                                            If SO10 = lista_tdpa30(i) And SO11 = lista_tdpa60(i) Then
                                                lista_redukcije.Add(SO10 & "/" & SO11)

                                                ik = 1
                                            End If
                                        Next
                                        If ik = 0 Then
                                            ' Same chains as at the start point. For example, 110
                                            ' meeting 40 books "110/63" and "63/40".
                                            If SO10 = "110" And SO11 = "20" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/25")
                                                lista_redukcije.Add("25/20")
                                                ik = 1
                                            End If
                                            If SO10 = "110" And SO11 = "25" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/25")
                                                ik = 1
                                            End If
                                            If SO10 = "110" And SO11 = "32" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/32")
                                                ik = 1
                                            End If
                                            If SO10 = "110" And SO11 = "40" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/40")
                                                ik = 1
                                            End If
                                            If SO10 = "110" And SO11 = "50" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/50")
                                                ik = 1
                                            End If
                                            If SO10 = "90" And SO11 = "20" Then
                                                lista_redukcije.Add("90/50")
                                                lista_redukcije.Add("50/20")
                                                ik = 1
                                            End If
                                            If SO10 = "90" And SO11 = "25" Then
                                                lista_redukcije.Add("90/50")
                                                lista_redukcije.Add("50/25")
                                                ik = 1
                                            End If
                                            If SO10 = "90" And SO11 = "32" Then
                                                lista_redukcije.Add("90/50")
                                                lista_redukcije.Add("50/32")
                                                ik = 1
                                            End If
                                            If SO10 = "90" And SO11 = "40" Then
                                                lista_redukcije.Add("90/50")
                                                lista_redukcije.Add("50/40")
                                                ik = 1
                                            End If
                                            If SO10 = "75" And SO11 = "20" Then
                                                lista_redukcije.Add("75/40")
                                                lista_redukcije.Add("40/20")
                                                ik = 1
                                            End If
                                            If SO10 = "75" And SO11 = "25" Then
                                                lista_redukcije.Add("75/40")
                                                lista_redukcije.Add("40/25")
                                                ik = 1
                                            End If
                                            If SO10 = "75" And SO11 = "32" Then
                                                lista_redukcije.Add("75/40")
                                                lista_redukcije.Add("40/32")
                                                ik = 1
                                            End If
                                            If SO10 = "63" And SO11 = "20" Then
                                                lista_redukcije.Add("63/25")
                                                lista_redukcije.Add("25/20")
                                                ik = 1
                                            End If
                                        End If
                                        ' Any pair not caught by the list or a chain gets one
                                        ' plain "larger/smaller" piece here.
                                        If ik = 0 Then
                                            lista_redukcije.Add(SO10 & "/" & SO11)
                                            ik = 1
                                        End If
                                    End If
                                End If
                            End If

                            ' End-point tee, by the same rules as at the start point.
                            If cijevid2 = 2 Then
                                ' A tee at the end point needs two neighbours here, just as
                                ' cijevid1 = 2 did at the start point.
                                If InStr(1, tablice2, ";", 0) = 0 Then Continue For
                                Dim iastring() As String = tablice2.Split(CChar(";"))
                                If UBound(iastring) = 2 Then
                                    If CDbl(iastring(0)) = CDbl(iastring(1)) And CDbl(iastring(0)) = CDbl(iastring(2)) Then
                                        lista_t_komad.Add(iastring(0))
                                    Else
                                        Dim SORT As New List(Of Double)
                                        SORT.Clear()
                                        Dim SO10 As String = iastring(0)
                                        Dim SO11 As String = iastring(1)
                                        ' Example at an end point: "25;40;32" makes index 1 the
                                        ' largest, so SO10 is "40" and SORT is {25, 32}. The loop
                                        ' then books "40/25" and "40/32".
                                        If CDbl(iastring(0)) >= CDbl(iastring(1)) And CDbl(iastring(0)) >= CDbl(iastring(2)) Then
                                            SO10 = iastring(0)
                                            SORT.Add(iastring(1))
                                            SORT.Add(iastring(2))
                                        End If
                                        If CDbl(iastring(1)) >= CDbl(iastring(0)) And CDbl(iastring(1)) >= CDbl(iastring(2)) Then
                                            SO10 = iastring(1)
                                            SORT.Add(iastring(0))
                                            SORT.Add(iastring(2))
                                        End If
                                        If CDbl(iastring(2)) >= CDbl(iastring(0)) And CDbl(iastring(2)) >= CDbl(iastring(1)) Then
                                            SO10 = iastring(2)
                                            SORT.Add(iastring(0))
                                            SORT.Add(iastring(1))
                                        End If
                                        ' One tee is booked before any reducer, so a tee whose
                                        ' branches all fail the CDbl reads still leaves its "T
                                        ' komad" entry.
                                        lista_t_komad.Add(SO10)
                                        Dim ij As Integer = 0
                                        Do
                                            SO11 = SORT.Item(ij)
                                            Dim ik As Integer = 0
                                            ' A branch of the tee's own size books no reducer, so
                                            ' "40;40;25" gives one "T komad d40" and one "40/25".
                                            If CDbl(SO11) = CDbl(SO10) Then ik = 1
                                            For i = 0 To (lista_tdpa30.Count - 1)
                                                If SO10 = lista_tdpa30(i) And SO11 = lista_tdpa60(i) Then
                                                    lista_redukcije.Add(SO10 & "/" & SO11)
                                                    ik = 1
                                                End If
                                            Next
                                            If ik = 0 Then
                                                If SO10 = "110" And SO11 = "20" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/25")
                                                    lista_redukcije.Add("25/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "25" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "32" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "40" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/40")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "50" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/50")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "20" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "25" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "32" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "40" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/40")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "20" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "25" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "32" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "63" And SO11 = "20" Then
                                                    lista_redukcije.Add("63/25")
                                                    lista_redukcije.Add("25/20")
                                                    ik = 1
                                                End If
                                            End If
                                            If ik = 0 Then
                                                lista_redukcije.Add(SO10 & "/" & SO11)
                                                ik = 1
                                            End If
                                            ij = ij + 1
                                        Loop Until ij > 1
                                    End If
                                End If
                            End If
                            ' End-point cross, by the same rules as at the start point.
                            If cijevid2 >= 3 Then
                                If InStr(1, tablice2, ";", 0) = 0 Then Continue For
                                Dim iastring() As String = tablice2.Split(CChar(";"))
                                If UBound(iastring) = 3 Then
                                    If CDbl(iastring(0)) = CDbl(iastring(1)) And CDbl(iastring(0)) = CDbl(iastring(2)) And CDbl(iastring(0)) = CDbl(iastring(3)) Then
                                        ' Four equal sizes at the end point book one cross under
                                        ' that size.
                                        lista_x_komad.Add(iastring(0))
                                    Else
                                        Dim SORT As New List(Of Double)
                                        SORT.Clear()
                                        Dim SO10 As String = iastring(0)
                                        Dim SO11 As String = iastring(1)
                                        If CDbl(iastring(0)) >= CDbl(iastring(1)) And CDbl(iastring(0)) >= CDbl(iastring(2)) And CDbl(iastring(0)) >= CDbl(iastring(3)) Then
                                            SO10 = iastring(0)
                                            SORT.Add(iastring(1))
                                            SORT.Add(iastring(2))
                                            SORT.Add(iastring(3))
                                        End If
                                        If CDbl(iastring(1)) >= CDbl(iastring(0)) And CDbl(iastring(1)) >= CDbl(iastring(2)) And CDbl(iastring(1)) >= CDbl(iastring(3)) Then
                                            SO10 = iastring(1)
                                            SORT.Add(iastring(0))
                                            SORT.Add(iastring(2))
                                            SORT.Add(iastring(3))
                                        End If
                                        If CDbl(iastring(2)) >= CDbl(iastring(0)) And CDbl(iastring(2)) >= CDbl(iastring(1)) And CDbl(iastring(2)) >= CDbl(iastring(3)) Then
                                            SO10 = iastring(2)
                                            SORT.Add(iastring(0))
                                            SORT.Add(iastring(1))
                                            SORT.Add(iastring(3))
                                        End If
                                        If CDbl(iastring(3)) >= CDbl(iastring(1)) And CDbl(iastring(3)) >= CDbl(iastring(2)) And CDbl(iastring(3)) >= CDbl(iastring(0)) Then
                                            SO10 = iastring(3)
                                            SORT.Add(iastring(1))
                                            SORT.Add(iastring(2))
                                            SORT.Add(iastring(0))
                                        End If
                                        ' Sizes not in the pair lists fall through to one plain
                                        ' piece each. "160;110;110;110" books "X komad d160" and
                                        ' three "160/110" pieces, all counted in one "Redukcija
                                        ' d160/110" row.
                                        lista_x_komad.Add(SO10)
                                        Dim ij As Integer = 0
                                        Do
                                            SO11 = SORT.Item(ij)
                                            Dim ik As Integer = 0
                                            If CDbl(SO11) = CDbl(SO10) Then ik = 1
                                            For i = 0 To (lista_tdpa30.Count - 1)
                                                If SO10 = lista_tdpa30(i) And SO11 = lista_tdpa60(i) Then
                                                    lista_redukcije.Add(SO10 & "/" & SO11)
                                                    ik = 1
                                                End If
                                            Next
                                            If ik = 0 Then
                                                If SO10 = "110" And SO11 = "20" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/25")
                                                    lista_redukcije.Add("25/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "25" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "32" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "40" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/40")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "50" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/50")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "20" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "25" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "32" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "40" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/40")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "20" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "25" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "32" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "63" And SO11 = "20" Then
                                                    lista_redukcije.Add("63/25")
                                                    lista_redukcije.Add("25/20")
                                                    ik = 1
                                                End If
                                            End If
                                            If ik = 0 Then
                                                lista_redukcije.Add(SO10 & "/" & SO11)
                                                ik = 1
                                            End If
                                            ij = ij + 1
                                        Loop Until ij > 2
                                    End If
                                End If
                            End If
                        End If
                    Next

                    ' Reached only when every line and block had readable SolvoZa xdata.
                    acTrans.Commit()
                End Using
            End If

            ' With no pipe length, elbow, tee, cross or reducer and no fixture block, the handler
            ' shows nothing: the grid stays cleared and this form stays hidden. Otherwise the
            ' table is filled and shown.
            If lista_duzcij.Count = 0 And
                lista_kut_luka.Count = 0 And
                lista_t_komad.Count = 0 And
                lista_x_komad.Count = 0 And
                lista_redukcije.Count = 0 Then

                ' Exit Sub also skips the RadioButton1 block further down. Leaving this If without
                ' it does not skip that block.
                If (lista_ventili.Count = 0 And
                        lista_hidranti.Count = 0 And
                        lista_vodomjer.Count = 0 And
                        lista_wc.Count = 0 And
                        lista_pisoar.Count = 0 And
                        lista_bidet.Count = 0 And
                        lista_tus.Count = 0 And
                        lista_kada.Count = 0 And
                        lista_jakuzzi.Count = 0 And
                        lista_umivaonik.Count = 0 And
                        lista_ves.Count = 0 And
                        lista_sud.Count = 0 And
                        lista_sudoper.Count = 0 And
                        lista_trocadero.Count = 0 And
                        lista_holender.Count = 0 And
                        lista_bojler.Count = 0) Then Exit Sub
            End If
                ' i1 is the index of the next new row. It is right only because the grid was
                ' cleared before the selection, so row i1 is always the row that Rows.Add() just
                ' created. The grid must get no rows from elsewhere while this runs.
                Dim i1 As Integer = 0
                ' i2 flags whether the entry being placed has found an existing row. It is 0 until
                ' a row with the same label is found.
                Dim i2 As Integer = 0
                ' Lengths are summed per label. A label gets a row the first time it appears, and
                ' later segments are added to its cell. With prefix "d", segments of 5.00 and
                ' 13.00 of size 32 give one row "CIJEV d32" holding 18.
                For i = 0 To (lista_duzcij.Count - 1)
                    ' Reset for each entry, so a match for one size does not stop a new row for
                    ' the next.
                    i2 = 0
                    ' The inner scan does not stop at a match. It can match at most once, because
                    ' a row is added only when no row has that label yet.
                    For a = 0 To (frm_b_pub.DataGridView1.RowCount - 1)
                        ' Rows are keyed by the whole label text, prefix included. Entries from
                        ' different sources merge only when the text is identical; that is how
                        ' risers join pipe rows in the plan count.
                        If frm_b_pub.DataGridView1.Rows(a).Cells(0).Value = "CIJEV " & grana_vod_t & lista_cijevi(i) Then
                            ' Cells(1).Value is an Object, so this addition is late-bound on
                            ' whatever the cell holds.
                            frm_b_pub.DataGridView1.Rows(a).Cells(1).Value = frm_b_pub.DataGridView1.Rows(a).Cells(1).Value + lista_duzcij(i)

                            ' Once set, i2 keeps the entry from creating a second row with the
                            ' same label.
                            i2 = 1
                        End If
                    Next

                    If i2 = 0 Then
                        ' Rows.Add() appends one empty row at the end of the grid. With no other
                        ' rows added, its index equals i1.
                        frm_b_pub.DataGridView1.Rows.Add()
                        ' Row i1 is the row Rows.Add() just created; see i1 above.
                        frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "CIJEV " & grana_vod_t & lista_cijevi(i)
                        ' The first segment's Double becomes the cell value, and later segments
                        ' with the same label add onto it. The total is not rounded again after
                        ' summing.
                        frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_duzcij(i)
                        i1 = i1 + 1
                    End If
                Next
                ' Each elbow adds 1 to the count of its label, with the same merge as for lengths.
                For i = 0 To (lista_kut_luka.Count - 1)
                    ' Elbow labels follow the same scheme: "LUK " & prefix & size, which gives
                    ' "LUK d32".
                    i2 = 0
                    For a = 0 To (frm_b_pub.DataGridView1.RowCount - 1)
                        If frm_b_pub.DataGridView1.Rows(a).Cells(0).Value = "LUK " & grana_vod_t & lista_kut_luka(i) Then
                            ' The count cell was set to the Integer 1 when its row was made. Each
                            ' further elbow with the same label adds 1 to it, late-bound.
                            frm_b_pub.DataGridView1.Rows(a).Cells(1).Value = frm_b_pub.DataGridView1.Rows(a).Cells(1).Value + 1

                            i2 = 1
                        End If
                    Next

                    If i2 = 0 Then
                        frm_b_pub.DataGridView1.Rows.Add()
                        frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "LUK " & grana_vod_t & lista_kut_luka(i)
                        frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = 1

                        i1 = i1 + 1
                    End If
                Next


                ' Tee rows also include the free-end entries booked earlier, since both go into
                ' lista_t_komad. A single straight pipe with two free ends gives its "T komad" row
                ' a count of 2.
                For i = 0 To (lista_t_komad.Count - 1)
                    i2 = 0
                    For a = 0 To (frm_b_pub.DataGridView1.RowCount - 1)
                        If frm_b_pub.DataGridView1.Rows(a).Cells(0).Value = "T komad " & grana_vod_t & lista_t_komad(i) Then
                            frm_b_pub.DataGridView1.Rows(a).Cells(1).Value = frm_b_pub.DataGridView1.Rows(a).Cells(1).Value + 1

                            i2 = 1
                        End If
                    Next

                    If i2 = 0 Then
                        frm_b_pub.DataGridView1.Rows.Add()
                        frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "T komad " & grana_vod_t & lista_t_komad(i)
                        frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = 1

                        i1 = i1 + 1
                    End If
                Next
                ' Cross rows are merged by label the same way, one unit per "X komad" entry.
                For i = 0 To (lista_x_komad.Count - 1)
                    i2 = 0
                    For a = 0 To (frm_b_pub.DataGridView1.RowCount - 1)
                        If frm_b_pub.DataGridView1.Rows(a).Cells(0).Value = "X komad " & grana_vod_t & lista_x_komad(i) Then
                            frm_b_pub.DataGridView1.Rows(a).Cells(1).Value = frm_b_pub.DataGridView1.Rows(a).Cells(1).Value + 1

                            i2 = 1
                        End If
                    Next

                    If i2 = 0 Then
                        frm_b_pub.DataGridView1.Rows.Add()
                        frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "X komad " & grana_vod_t & lista_x_komad(i)
                        frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = 1

                        i1 = i1 + 1
                    End If
                Next
                ' Each reducer piece counts 1. A chain such as 110 to 20 adds to three different
                ' labels.
                For i = 0 To (lista_redukcije.Count - 1)
                    i2 = 0
                    For a = 0 To (frm_b_pub.DataGridView1.RowCount - 1)
                        ' Reducer labels read, for example, "Redukcija d32/25". The prefix is
                        ' written once, before the larger size.
                        If frm_b_pub.DataGridView1.Rows(a).Cells(0).Value = "Redukcija " & grana_vod_t & lista_redukcije(i) Then
                            frm_b_pub.DataGridView1.Rows(a).Cells(1).Value = frm_b_pub.DataGridView1.Rows(a).Cells(1).Value + 1

                            i2 = 1
                        End If
                    Next

                    If i2 = 0 Then
                        frm_b_pub.DataGridView1.Rows.Add()
                        frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "Redukcija " & grana_vod_t & lista_redukcije(i)
                        frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = 1

                        i1 = i1 + 1
                    End If
                Next
                ' Valve labels use TIP4 as read from the block's xdata, after the separator
                ' change.
                For i = 0 To (lista_ventili.Count - 1)
                    i2 = 0
                    For a = 0 To (frm_b_pub.DataGridView1.RowCount - 1)
                        ' A valve row's label is "VENTIL " & prefix & TIP4, so TIP4 "20" gives
                        ' "VENTIL d20". A valve with no fifth xdata item is counted under "VENTIL
                        ' d0".
                        If frm_b_pub.DataGridView1.Rows(a).Cells(0).Value = "VENTIL " & grana_vod_t & lista_ventili(i) Then
                            frm_b_pub.DataGridView1.Rows(a).Cells(1).Value = frm_b_pub.DataGridView1.Rows(a).Cells(1).Value + 1

                            i2 = 1
                        End If
                    Next

                    If i2 = 0 Then
                        frm_b_pub.DataGridView1.Rows.Add()
                        frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "VENTIL " & grana_vod_t & lista_ventili(i)
                        frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = 1

                        i1 = i1 + 1
                    End If
                Next

                ' Meter labels print the stored number again in the current culture. With prefix
                ' "d", TIP4 "25" gives "VODOMJER d25".
                For i = 0 To (lista_vodomjer.Count - 1)
                    i2 = 0
                    For a = 0 To (frm_b_pub.DataGridView1.RowCount - 1)
                        ' lista_vodomjer(i) is a Double, and & turns it back into text. 25 gives
                        ' "VODOMJER d25", and 25.5 prints with the current culture's separator.
                        If frm_b_pub.DataGridView1.Rows(a).Cells(0).Value = "VODOMJER " & grana_vod_t & lista_vodomjer(i) Then
                            frm_b_pub.DataGridView1.Rows(a).Cells(1).Value = frm_b_pub.DataGridView1.Rows(a).Cells(1).Value + 1

                            i2 = 1
                        End If
                    Next

                    If i2 = 0 Then
                        frm_b_pub.DataGridView1.Rows.Add()
                        frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "VODOMJER " & grana_vod_t & lista_vodomjer(i)
                        frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = 1

                        i1 = i1 + 1
                    End If
                Next
                ' Fixtures get one row each, holding their count, with no size or prefix in the
                ' label. They come after all merged rows, so i1 still points at the next free row.
                If lista_hidranti.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "HIDRANT"
                    ' Count is an Integer, so the cell holds the number of HIDRANT blocks, for
                    ' example 3 for three hydrants.
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_hidranti.Count
                    i1 = i1 + 1
                End If
                ' Each fixture row is written at most once, because these are plain Ifs on the
                ' list counts, not merge loops.
                If lista_wc.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "WC"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_wc.Count
                    i1 = i1 + 1
                End If

                If lista_pisoar.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "PISOAR"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_pisoar.Count
                    i1 = i1 + 1
                End If


                If lista_bidet.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "BIDE"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_bidet.Count
                    i1 = i1 + 1
                End If

                If lista_tus.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "TUS"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_tus.Count
                    i1 = i1 + 1
                End If

                If lista_kada.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "KADA"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_kada.Count
                    i1 = i1 + 1
                End If

                If lista_jakuzzi.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "JAKUZZI"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_jakuzzi.Count
                    i1 = i1 + 1
                End If

                If lista_umivaonik.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "UMIVAONIK"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_umivaonik.Count
                    i1 = i1 + 1
                End If

                If lista_ves.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    ' The label differs from the xdata type text VES_MASINA that was counted.
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "PERILICA RUBLJA"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_ves.Count
                    i1 = i1 + 1
                End If

                If lista_sud.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    ' SUD_MASINA blocks appear under this label.
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "PERILICA SUDA"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_sud.Count
                    i1 = i1 + 1
                End If

                If lista_sudoper.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "SUDOPER"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_sudoper.Count
                    i1 = i1 + 1
                End If

                If lista_trocadero.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "TROCADERO"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_trocadero.Count
                    i1 = i1 + 1
                End If

                If lista_holender.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    ' HOLENDER blocks appear under this longer label.
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "HOLENDER SLAVINA"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_holender.Count
                    i1 = i1 + 1
                End If

                If lista_bojler.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "BOJLER"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_bojler.Count
                    i1 = i1 + 1
                End If

                ' Shown modeless, so the CAD window stays usable while the table is open.
                Gssoft.Gscad.ApplicationServices.Application.ShowModelessDialog(frm_b_pub)

        End If

        ' Plan count: pipe lengths use X and Y only. Height is added back from VERTIKALA and
        ' PROMJENA_VISINE blocks, with the lengths set in NumericUpDown1 and NumericUpDown2.
        ' Everything else follows the same steps as the 3D count above.
        If RadioButton1.Checked Then
            ' The plan count builds its own set of lists. Nothing from the 3D block carries over,
            ' and its lists are all empty at this point.
            Dim lista_pt3d As New List(Of Gssoft.Gscad.Geometry.Point3d)
            Dim lista_objectid As New List(Of Gssoft.Gscad.DatabaseServices.ObjectId)
            Dim lista_duzcij_sve As New List(Of String)
            Dim lista_kut_luka As New List(Of String)
            Dim lista_t_komad As New List(Of String)
            Dim lista_x_komad As New List(Of String)
            Dim lista_redukcije As New List(Of String)
            Dim lista_tdpa30 As New List(Of String)
            Dim lista_tdpa60 As New List(Of String)
            Dim lista_duzcij As New List(Of Double)
            Dim lista_cijevi As New List(Of String)
            Dim lista_ventili As New List(Of String)
            Dim lista_hidranti As New List(Of Double)
            Dim lista_vodomjer As New List(Of Double)
            Dim lista_wc As New List(Of Double)
            Dim lista_pisoar As New List(Of Double)
            Dim lista_bidet As New List(Of Double)
            Dim lista_tus As New List(Of Double)
            Dim lista_kada As New List(Of Double)
            Dim lista_jakuzzi As New List(Of Double)
            Dim lista_umivaonik As New List(Of Double)
            Dim lista_ves As New List(Of Double)
            Dim lista_sud As New List(Of Double)
            Dim lista_sudoper As New List(Of Double)
            Dim lista_trocadero As New List(Of Double)
            Dim lista_holender As New List(Of Double)
            Dim lista_bojler As New List(Of Double)

            ' Sizes (TIP4) of riser and height-change blocks. One entry is added per block, and
            ' each adds a fixed length below.
            Dim lista_visina_vertik As New List(Of String)
            ' lista_prom_visine is filled only by PROMJENA_VISINE blocks. Its entries are read
            ' after the riser entries when the table is filled.
            Dim lista_prom_visine As New List(Of String)

            ' Same reducer pairs as in the 3D count, added in step with the same pairing rule.
            lista_tdpa30.Add("25")
            lista_tdpa60.Add("20")
            lista_tdpa30.Add("32")
            lista_tdpa60.Add("20")
            lista_tdpa30.Add("32")
            lista_tdpa60.Add("25")
            lista_tdpa30.Add("40")
            lista_tdpa60.Add("20")
            lista_tdpa30.Add("40")
            lista_tdpa60.Add("25")
            lista_tdpa30.Add("40")
            lista_tdpa60.Add("32")
            lista_tdpa30.Add("50")
            lista_tdpa60.Add("20")
            lista_tdpa30.Add("50")
            lista_tdpa60.Add("25")
            lista_tdpa30.Add("50")
            lista_tdpa60.Add("32")
            lista_tdpa30.Add("50")
            lista_tdpa60.Add("40")
            lista_tdpa30.Add("63")
            lista_tdpa60.Add("25")
            lista_tdpa30.Add("63")
            lista_tdpa60.Add("32")
            lista_tdpa30.Add("63")
            lista_tdpa60.Add("40")
            lista_tdpa30.Add("63")
            lista_tdpa60.Add("50")
            lista_tdpa30.Add("75")
            lista_tdpa60.Add("40")
            lista_tdpa30.Add("75")
            lista_tdpa60.Add("50")
            lista_tdpa30.Add("75")
            lista_tdpa60.Add("63")
            lista_tdpa30.Add("90")
            lista_tdpa60.Add("50")
            lista_tdpa30.Add("90")
            lista_tdpa60.Add("63")
            lista_tdpa30.Add("90")
            lista_tdpa60.Add("75")
            lista_tdpa30.Add("110")
            lista_tdpa60.Add("63")
            lista_tdpa30.Add("110")
            lista_tdpa60.Add("75")
            lista_tdpa30.Add("110")
            lista_tdpa60.Add("90")
            Dim ff As String = Timedate()
            ' Get the current document and database
            Dim acDoc As Gssoft.Gscad.ApplicationServices.Document = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim acCurDb As Gssoft.Gscad.DatabaseServices.Database = acDoc.Database

            Dim pPtOpts As Gssoft.Gscad.EditorInput.PromptPointOptions
            pPtOpts = New Gssoft.Gscad.EditorInput.PromptPointOptions("")

            ' Request for objects to be selected in the drawing area
            Dim Xrecords(4) As Gssoft.Gscad.DatabaseServices.TypedValue

            ' Same selection filter as in the 3D count: SolvoZa xdata, and either a block
            ' reference or a line.
            Xrecords.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(1001, "SolvoZa"), 0)
            Xrecords.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(-4, "<or"), 1)
            Xrecords.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.Start, "INSERT"), 2)
            Xrecords.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.Start, "Line,"), 3)
            Xrecords.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(-4, "or>"), 4)

            Dim acSSF As Gssoft.Gscad.EditorInput.SelectionFilter = New Gssoft.Gscad.EditorInput.SelectionFilter(Xrecords)

            ' A cancelled or empty pick leaves every list empty, so the check after this block
            ' ends the handler with no table.
            Dim pPtRes As Gssoft.Gscad.EditorInput.PromptSelectionResult = acDoc.Editor.GetSelection(acSSF)

            If pPtRes.Status = Gssoft.Gscad.EditorInput.PromptStatus.OK Then


                Dim colObjByLayer As New Gssoft.Gscad.DatabaseServices.ObjectIdCollection
                colObjByLayer = New Gssoft.Gscad.DatabaseServices.ObjectIdCollection(pPtRes.Value.GetObjectIds())

                ' One transaction spans both passes of the plan count. It is committed only if no
                ' line or block lacked readable xdata.
                Using acTrans As Gssoft.Gscad.DatabaseServices.Transaction = acCurDb.TransactionManager.StartTransaction()

                    Dim Acbt As Gssoft.Gscad.DatabaseServices.BlockTable = CType(acTrans.GetObject(acCurDb.BlockTableId, Gssoft.Gscad.DatabaseServices.OpenMode.ForRead), Gssoft.Gscad.DatabaseServices.BlockTable)
                    Dim acCurSpaceBlkTblRec As Gssoft.Gscad.DatabaseServices.BlockTableRecord = CType(acTrans.GetObject(Acbt(Gssoft.Gscad.DatabaseServices.BlockTableRecord.ModelSpace), Gssoft.Gscad.DatabaseServices.OpenMode.ForWrite), Gssoft.Gscad.DatabaseServices.BlockTableRecord)

                    ' First pass of the plan count. It stores endpoints and plan lengths, and
                    ' counts fixtures, risers and height changes.
                    For Each vobj In colObjByLayer

                        Dim acEntity As Gssoft.Gscad.DatabaseServices.Entity

                        acEntity = CType(acTrans.GetObject(vobj, Gssoft.Gscad.DatabaseServices.OpenMode.ForWrite),
                Gssoft.Gscad.DatabaseServices.Entity)

                        ' Same layer filter as in the 3D count. It must match the filter in this
                        ' mode's second pass.
                        If RadioButton3.Checked = False Then
                            If acEntity.Layer = "SolvoZa_SAN_HL_VOD" Or acEntity.Layer = "SolvoZa_SAN_TL_VOD" Or acEntity.Layer = "SolvoZa_SAN_CIR_VOD" Then Continue For
                        End If
                        If RadioButton4.Checked = False Then
                            If acEntity.Layer = "SolvoZa_TEH_HL_VOD" Or acEntity.Layer = "SolvoZa_TEH_TL_VOD" Or acEntity.Layer = "SolvoZa_TEH_CIR_VOD" Then Continue For
                        End If
                        If RadioButton5.Checked = False Then
                            If acEntity.Layer = "SolvoZa_HID_VOD" Then Continue For
                        End If

                        ' A pipe line as in the 3D count; only the length below is worked out
                        ' differently.
                        If TypeOf acEntity Is Gssoft.Gscad.DatabaseServices.Line Then
                            Dim objLine As Gssoft.Gscad.DatabaseServices.Line = CType(acEntity, Gssoft.Gscad.DatabaseServices.Line)

                            Dim rbXrecords As Gssoft.Gscad.DatabaseServices.ResultBuffer = objLine.GetXDataForApplication("SolvoZa")
                            ' As in the 3D count, one line without readable SolvoZa xdata ends the
                            ' handler with no table.
                            If rbXrecords Is Nothing Then
                                acTrans.Dispose()
                                Exit Sub
                            End If
                            Dim rbItem As Gssoft.Gscad.DatabaseServices.TypedValue

                            ' tdpa140, the fifth buffer item, again gives the size. A line without
                            ' that item keeps "0" and is booked as size 0.
                            Dim tdpa30 As String = "0"
                            Dim tdpa60 As String = "0"
                            Dim tdpa110 As String = "0"
                            Dim tdpa125 As String = "0"
                            Dim tdpa140 As String = "0"
                            Dim tdpa180 As String = "0"
                            Dim kut_luka As String = "0"
                            Dim kut_dgl40 As String = "0"
                            Dim kut_zmaji As String = "0"
                            Dim t_komad As String = "0"
                            Dim x_komad As String = "0"
                            Dim tip_linije As String = "0"
                            Dim redukcija2 As String = "0"
                            Dim dodatak13 As String = "0"
                            Dim dodatak14 As String = "0"
                            Dim dodatak15 As String = "0"
                            Dim y As Integer = 0
                            For Each rbItem In rbXrecords
                                If y = 0 Then
                                    tdpa30 = rbItem.Value.ToString
                                End If
                                If y = 1 Then
                                    tdpa60 = rbItem.Value.ToString
                                End If
                                If y = 2 Then
                                    tdpa110 = rbItem.Value.ToString
                                End If
                                If y = 3 Then
                                    tdpa125 = rbItem.Value.ToString
                                End If
                                If y = 4 Then
                                    tdpa140 = rbItem.Value.ToString
                                End If
                                If y = 5 Then
                                    tdpa180 = rbItem.Value.ToString
                                End If
                                If y = 6 Then
                                    kut_luka = rbItem.Value.ToString
                                End If
                                If y = 7 Then
                                    kut_dgl40 = rbItem.Value.ToString
                                End If
                                If y = 8 Then
                                    kut_zmaji = rbItem.Value.ToString
                                End If
                                If y = 9 Then
                                    t_komad = rbItem.Value.ToString
                                End If
                                If y = 10 Then
                                    x_komad = rbItem.Value.ToString
                                End If
                                If y = 11 Then
                                    tip_linije = rbItem.Value.ToString
                                End If
                                If y = 12 Then
                                    redukcija2 = rbItem.Value.ToString
                                End If
                                If y = 13 Then
                                    dodatak13 = rbItem.Value.ToString
                                End If
                                If y = 14 Then
                                    dodatak14 = rbItem.Value.ToString
                                End If
                                If y = 15 Then
                                    dodatak15 = rbItem.Value.ToString
                                End If
                                y = y + 1
                            Next
                            ' Same separator change as above, so CDbl reads these values in the
                            ' current culture.
                            Dim test As Double = 0.6
                            ' Only one of the two branches can run, because the second character
                            ' of the test string is a single character.
                            If Mid(test.ToString, 2, 1) = "." Then
                                tdpa30 = tdpa30.Replace(",", ".")
                                tdpa60 = tdpa60.Replace(",", ".")
                                tdpa110 = tdpa110.Replace(",", ".")
                                tdpa125 = tdpa125.Replace(",", ".")
                                tdpa140 = tdpa140.Replace(",", ".")
                                tdpa180 = tdpa180.Replace(",", ".")
                                kut_luka = kut_luka.Replace(",", ".")
                                kut_dgl40 = kut_dgl40.Replace(",", ".")
                                kut_zmaji = kut_zmaji.Replace(",", ".")
                                t_komad = t_komad.Replace(",", ".")
                                x_komad = x_komad.Replace(",", ".")
                                tip_linije = tip_linije.Replace(",", ".")
                                redukcija2 = redukcija2.Replace(",", ".")
                                dodatak13 = dodatak13.Replace(",", ".")
                                dodatak14 = dodatak14.Replace(",", ".")
                                dodatak15 = dodatak15.Replace(",", ".")
                            End If
                            If Mid(test.ToString, 2, 1) = "," Then
                                tdpa30 = tdpa30.Replace(".", ",")
                                tdpa60 = tdpa60.Replace(".", ",")
                                tdpa110 = tdpa110.Replace(".", ",")
                                tdpa125 = tdpa125.Replace(".", ",")
                                tdpa140 = tdpa140.Replace(".", ",")
                                tdpa180 = tdpa180.Replace(".", ",")
                                kut_luka = kut_luka.Replace(".", ",")
                                kut_dgl40 = kut_dgl40.Replace(".", ",")
                                kut_zmaji = kut_zmaji.Replace(".", ",")
                                t_komad = t_komad.Replace(".", ",")
                                x_komad = x_komad.Replace(".", ",")
                                tip_linije = tip_linije.Replace(".", ",")
                                redukcija2 = redukcija2.Replace(".", ",")
                                dodatak13 = dodatak13.Replace(".", ",")
                                dodatak14 = dodatak14.Replace(".", ",")
                                dodatak15 = dodatak15.Replace(".", ",")
                            End If

                            ' Zero-length lines are skipped here by exact 3D equality. A purely
                            ' vertical line, with the same X and Y but a different Z, is kept and
                            ' books a plan length of 0.
                            If objLine.StartPoint.X = objLine.EndPoint.X And objLine.StartPoint.Y = objLine.EndPoint.Y And objLine.StartPoint.Z = objLine.EndPoint.Z Then Continue For

                            ' Both endpoints are stored with their Z, even though the length below
                            ' ignores it, so joints in this mode are still matched in 3D.
                            lista_pt3d.Add(objLine.StartPoint)
                            lista_objectid.Add(objLine.ObjectId)
                            lista_duzcij_sve.Add(tdpa140)

                            lista_pt3d.Add(objLine.EndPoint)
                            lista_objectid.Add(objLine.ObjectId)
                            lista_duzcij_sve.Add(tdpa140)


                            ' Plan length: Z is ignored. The segment from (0,0,0) to
                            ' (300,400,1200) books 5.00 here, against 13.00 in the 3D count.
                            Dim UmetriDEF As Double = Math.Sqrt((objLine.StartPoint.X -
                    objLine.EndPoint.X) ^
                    2 +
                    (objLine.StartPoint.Y -
                    objLine.EndPoint.Y) ^
                    2)


                            ' Same 0.01 scale and per-segment rounding to 2 decimals as the 3D
                            ' count.
                            UmetriDEF = UmetriDEF * 0.01

                            ' Example: a line from (0,0,0) to (0,0,300) passes the zero-length
                            ' test but books Math.Round(0, 2) = 0 under its size. It still counts
                            ' as a line for the joints.
                            Dim duzC As Double = Math.Round(UmetriDEF, 2)
                            lista_duzcij.Add(duzC)
                            lista_cijevi.Add(tdpa140)
                        End If

                        If TypeOf acEntity Is Gssoft.Gscad.DatabaseServices.BlockReference Then
                            Dim blockRef3D As Gssoft.Gscad.DatabaseServices.BlockReference = CType(acEntity, Gssoft.Gscad.DatabaseServices.BlockReference)

                            ' Check to see if the block has extension records attached
                            Dim rbXrecords As Gssoft.Gscad.DatabaseServices.ResultBuffer = blockRef3D.GetXDataForApplication("SolvoZa")
                            ' One block without readable SolvoZa xdata ends the handler with no
                            ' table.
                            If rbXrecords Is Nothing Then
                                acTrans.Dispose()
                                Exit Sub
                            End If
                            Dim rbItem As Gssoft.Gscad.DatabaseServices.TypedValue
                            ' A block whose buffer has fewer than five items keeps TIP4 at "0". A
                            ' riser of that kind then books its length under size 0.
                            Dim TIP As String = "0"
                            Dim TIP1 As String = "0"
                            Dim TIP2 As String = "0"
                            Dim TIP3 As String = "0"
                            Dim TIP4 As String = "0"
                            Dim TIP5 As String = "0"
                            Dim TIP6 As String = "0"
                            Dim TIP7 As String = "0"
                            Dim TIP8 As String = "0"
                            Dim TIP9 As String = "0"
                            Dim TIP10 As String = "0"
                            Dim TIP11 As String = "0"
                            Dim TIP12 As String = "0"
                            Dim TIP13 As String = "0"
                            Dim TIP14 As String = "0"
                            Dim TIP15 As String = "0"
                            Dim y As Integer = 0
                            For Each rbItem In rbXrecords
                                If y = 0 Then
                                    TIP = rbItem.Value.ToString
                                End If
                                If y = 1 Then
                                    TIP1 = rbItem.Value.ToString
                                End If
                                If y = 2 Then
                                    TIP2 = rbItem.Value.ToString
                                End If
                                If y = 3 Then
                                    TIP3 = rbItem.Value.ToString
                                End If
                                If y = 4 Then
                                    TIP4 = rbItem.Value.ToString
                                End If
                                If y = 5 Then
                                    TIP5 = rbItem.Value.ToString
                                End If
                                If y = 6 Then
                                    TIP6 = rbItem.Value.ToString
                                End If
                                If y = 7 Then
                                    TIP7 = rbItem.Value.ToString
                                End If
                                If y = 8 Then
                                    TIP8 = rbItem.Value.ToString
                                End If
                                If y = 9 Then
                                    TIP9 = rbItem.Value.ToString
                                End If
                                If y = 10 Then
                                    TIP10 = rbItem.Value.ToString
                                End If
                                If y = 11 Then
                                    TIP11 = rbItem.Value.ToString
                                End If
                                If y = 12 Then
                                    TIP12 = rbItem.Value.ToString
                                End If
                                If y = 13 Then
                                    TIP13 = rbItem.Value.ToString
                                End If
                                If y = 14 Then
                                    TIP14 = rbItem.Value.ToString
                                End If
                                If y = 15 Then
                                    TIP15 = rbItem.Value.ToString
                                End If
                                y = y + 1
                            Next

                            Dim test As Double = 0.6
                            If Mid(test.ToString, 2, 1) = "." Then
                                TIP = TIP.Replace(",", ".")
                                TIP1 = TIP1.Replace(",", ".")
                                TIP2 = TIP2.Replace(",", ".")
                                TIP3 = TIP3.Replace(",", ".")
                                TIP4 = TIP4.Replace(",", ".")
                                TIP5 = TIP5.Replace(",", ".")
                                TIP6 = TIP6.Replace(",", ".")
                                TIP7 = TIP7.Replace(",", ".")
                                TIP8 = TIP8.Replace(",", ".")
                                TIP9 = TIP9.Replace(",", ".")
                                TIP10 = TIP10.Replace(",", ".")
                                TIP11 = TIP11.Replace(",", ".")
                                TIP12 = TIP12.Replace(",", ".")
                                TIP13 = TIP13.Replace(",", ".")
                                TIP14 = TIP14.Replace(",", ".")
                                TIP15 = TIP15.Replace(",", ".")
                            End If
                            If Mid(test.ToString, 2, 1) = "," Then
                                TIP = TIP.Replace(".", ",")
                                TIP1 = TIP1.Replace(".", ",")
                                TIP2 = TIP2.Replace(".", ",")
                                TIP3 = TIP3.Replace(".", ",")
                                TIP4 = TIP4.Replace(".", ",")
                                TIP5 = TIP5.Replace(".", ",")
                                TIP6 = TIP6.Replace(".", ",")
                                TIP7 = TIP7.Replace(".", ",")
                                TIP8 = TIP8.Replace(".", ",")
                                TIP9 = TIP9.Replace(".", ",")
                                TIP10 = TIP10.Replace(".", ",")
                                TIP11 = TIP11.Replace(".", ",")
                                TIP12 = TIP12.Replace(".", ",")
                                TIP13 = TIP13.Replace(".", ",")
                                TIP14 = TIP14.Replace(".", ",")
                                TIP15 = TIP15.Replace(".", ",")
                            End If

                            ' Fixture counting matches the 3D count.
                            If TIP2 = "VENTIL" Then lista_ventili.Add(TIP4)
                            ' Fixture counting uses the same exact TIP2 texts as the 3D count, so
                            ' both modes list the same fixtures for the same selection.
                            If TIP2 = "HIDRANT" Then lista_hidranti.Add(1)
                            ' TIP4 is converted to Double here as well; text that does not parse
                            ' adds no meter.
                            If TIP2 = "VODOMJER" Then lista_vodomjer.Add(TIP4)
                            If TIP2 = "WC" Then lista_wc.Add(1)
                            If TIP2 = "PISOAR" Then lista_pisoar.Add(1)
                            If TIP2 = "BIDE" Then lista_bidet.Add(1)
                            If TIP2 = "TUS" Then lista_tus.Add(1)
                            If TIP2 = "KADA" Then lista_kada.Add(1)
                            If TIP2 = "JAKUZZI" Then lista_jakuzzi.Add(1)
                            If TIP2 = "UMIVAONIK" Then lista_umivaonik.Add(1)
                            If TIP2 = "VES_MASINA" Then lista_ves.Add(1)
                            If TIP2 = "SUD_MASINA" Then lista_sud.Add(1)
                            If TIP2 = "SUDOPER" Then lista_sudoper.Add(1)
                            If TIP2 = "TROCADERO" Then lista_trocadero.Add(1)
                            If TIP2 = "HOLENDER" Then lista_holender.Add(1)
                            If TIP2 = "BOJLER" Then lista_bojler.Add(1)

                            ' Plan count only. Each VERTIKALA or PROMJENA_VISINE block books a
                            ' pipe length of size TIP4. That length is taken from NumericUpDown1
                            ' or NumericUpDown2, not measured from the drawing.
                            If TIP2 = "VERTIKALA" Then lista_visina_vertik.Add(TIP4)
                            If TIP2 = "PROMJENA_VISINE" Then lista_prom_visine.Add(TIP4)

                        End If


                    Next
                    ' Same joint matching as in the 3D count. Only the booked lengths differ
                    ' between the two modes.
                    For Each vobj In colObjByLayer
                        ' As in the 3D count, both ends of each line start with no neighbours and
                        ' empty size strings.
                        Dim cijevid1 As Integer = 0
                        Dim cijevid2 As Integer = 0
                        Dim tablice As String = ""
                        Dim tablice2 As String = ""
                        Dim acEntity As Gssoft.Gscad.DatabaseServices.Entity

                        acEntity = CType(acTrans.GetObject(vobj, Gssoft.Gscad.DatabaseServices.OpenMode.ForWrite),
                Gssoft.Gscad.DatabaseServices.Entity)

                        ' Must match the layer filter of the first pass above.
                        If RadioButton3.Checked = False Then
                            If acEntity.Layer = "SolvoZa_SAN_HL_VOD" Or acEntity.Layer = "SolvoZa_SAN_TL_VOD" Or acEntity.Layer = "SolvoZa_SAN_CIR_VOD" Then Continue For
                        End If
                        If RadioButton4.Checked = False Then
                            If acEntity.Layer = "SolvoZa_TEH_HL_VOD" Or acEntity.Layer = "SolvoZa_TEH_TL_VOD" Or acEntity.Layer = "SolvoZa_TEH_CIR_VOD" Then Continue For
                        End If
                        If RadioButton5.Checked = False Then
                            If acEntity.Layer = "SolvoZa_HID_VOD" Then Continue For
                        End If

                        ' Only lines are matched. Risers and height-change blocks take no part in
                        ' the joints, so they add no fittings.
                        If TypeOf acEntity Is Gssoft.Gscad.DatabaseServices.Line Then
                            Dim objLine As Gssoft.Gscad.DatabaseServices.Line = CType(acEntity, Gssoft.Gscad.DatabaseServices.Line)

                            ' Same zero-length test as the first pass, so only lines with stored
                            ' endpoints are matched.
                            If objLine.StartPoint.X = objLine.EndPoint.X And objLine.StartPoint.Y = objLine.EndPoint.Y And objLine.StartPoint.Z = objLine.EndPoint.Z Then Continue For
                            Dim ii As Integer
                            ' Exact coordinate matching and consumption as in the 3D count. A
                            ' vertical line still joins by its full 3D endpoints here, even though
                            ' its plan length is 0.
                            For ii = 0 To (lista_objectid.Count - 1)
                                If lista_objectid(ii) = objLine.ObjectId Then

                                    If objLine.StartPoint.X = lista_pt3d(ii).X Then
                                        If objLine.StartPoint.Y = lista_pt3d(ii).Y Then
                                            If objLine.StartPoint.Z = lista_pt3d(ii).Z Then
                                                lista_objectid(ii) = ObjectId.Null
                                                If tablice = "" Then
                                                    tablice = lista_duzcij_sve(ii)
                                                Else
                                                    tablice = tablice & ";" & lista_duzcij_sve(ii)
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    If lista_objectid(ii) <> ObjectId.Null Then
                                        If objLine.StartPoint.X = lista_pt3d(ii).X Then
                                            If objLine.StartPoint.Y = lista_pt3d(ii).Y Then
                                                If objLine.StartPoint.Z = lista_pt3d(ii).Z Then
                                                    ' Two pipes that cross in plan at different heights
                                                    ' do not match, because Z is part of the test. Only
                                                    ' a shared 3D point counts as a joint.
                                                    cijevid1 = cijevid1 + 1
                                                    If tablice = "" Then
                                                        tablice = lista_duzcij_sve(ii)
                                                    Else
                                                        tablice = tablice & ";" & lista_duzcij_sve(ii)
                                                    End If
                                                    lista_objectid(ii) = ObjectId.Null
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                            ' Free end: only the own size is present and goes to lista_t_komad.
                            If cijevid1 = 0 Then
                                ' The start point was already consumed; the jump goes on to
                                ' this line's end point.
                                If tablice = "" Then GoTo kraj_pocetka_tlocrt
                                If InStr(1, tablice, ";", 0) = 0 Then
                                    ' A free start books "T komad" under the own size, as in the
                                    ' 3D count.
                                    lista_t_komad.Add(tablice)
                                End If
                            End If
                            ' Elbow plus reducers, as in the 3D count.
                            If cijevid1 = 1 Then
                                If InStr(1, tablice, ";", 0) = 0 Then GoTo kraj_pocetka_tlocrt
                                Dim iastring() As String = tablice.Split(CChar(";"))
                                If UBound(iastring) = 1 Then
                                    ' Sizes are compared as numbers here and matched against the
                                    ' pair lists as text further down.
                                    If CDbl(iastring(0)) = CDbl(iastring(1)) Then
                                        lista_kut_luka.Add(iastring(0))
                                    Else
                                        Dim SO10 As String = iastring(0)
                                        Dim SO11 As String = iastring(1)
                                        If CDbl(iastring(0)) > CDbl(iastring(1)) Then
                                            SO10 = iastring(0)
                                            SO11 = iastring(1)
                                        Else
                                            SO10 = iastring(1)
                                            SO11 = iastring(0)
                                        End If
                                        lista_kut_luka.Add(SO10)
                                        Dim ik As Integer = 0
                                        For i = 0 To (lista_tdpa30.Count - 1)
                                            ' Example: "40;25" gives SO10 "40" and SO11 "25",
                                            ' which matches index 4 of the pair lists, so one
                                            ' "40/25" is added.
                                            If SO10 = lista_tdpa30(i) And SO11 = lista_tdpa60(i) Then
                                                lista_redukcije.Add(SO10 & "/" & SO11)

                                                ik = 1
                                            End If
                                        Next
                                        If ik = 0 Then
                                            If SO10 = "110" And SO11 = "20" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/25")
                                                lista_redukcije.Add("25/20")
                                                ik = 1
                                            End If
                                            If SO10 = "110" And SO11 = "25" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/25")
                                                ik = 1
                                            End If
                                            If SO10 = "110" And SO11 = "32" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/32")
                                                ik = 1
                                            End If
                                            If SO10 = "110" And SO11 = "40" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/40")
                                                ik = 1
                                            End If
                                            ' 110 down to 50 goes through 63: "110/63" then
                                            ' "63/50".
                                            If SO10 = "110" And SO11 = "50" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/50")
                                                ik = 1
                                            End If
                                            If SO10 = "90" And SO11 = "20" Then
                                                lista_redukcije.Add("90/50")
                                                lista_redukcije.Add("50/20")
                                                ik = 1
                                            End If
                                            If SO10 = "90" And SO11 = "25" Then
                                                lista_redukcije.Add("90/50")
                                                lista_redukcije.Add("50/25")
                                                ik = 1
                                            End If
                                            If SO10 = "90" And SO11 = "32" Then
                                                lista_redukcije.Add("90/50")
                                                lista_redukcije.Add("50/32")
                                                ik = 1
                                            End If
                                            If SO10 = "90" And SO11 = "40" Then
                                                lista_redukcije.Add("90/50")
                                                lista_redukcije.Add("50/40")
                                                ik = 1
                                            End If
                                            If SO10 = "75" And SO11 = "20" Then
                                                lista_redukcije.Add("75/40")
                                                lista_redukcije.Add("40/20")
                                                ik = 1
                                            End If
                                            If SO10 = "75" And SO11 = "25" Then
                                                lista_redukcije.Add("75/40")
                                                lista_redukcije.Add("40/25")
                                                ik = 1
                                            End If
                                            If SO10 = "75" And SO11 = "32" Then
                                                lista_redukcije.Add("75/40")
                                                lista_redukcije.Add("40/32")
                                                ik = 1
                                            End If
                                            ' 63 down to 20 becomes "63/25" and "25/20", the same
                                            ' two pieces as in the 3D count.
                                            If SO10 = "63" And SO11 = "20" Then
                                                lista_redukcije.Add("63/25")
                                                lista_redukcije.Add("25/20")
                                                ik = 1
                                            End If
                                        End If
                                        If ik = 0 Then
                                            lista_redukcije.Add(SO10 & "/" & SO11)
                                            ik = 1
                                        End If
                                    End If
                                End If
                            End If

                            ' Tee under the largest size, plus reductions to the smaller branches.
                            If cijevid1 = 2 Then
                                If InStr(1, tablice, ";", 0) = 0 Then GoTo kraj_pocetka_tlocrt
                                Dim iastring() As String = tablice.Split(CChar(";"))
                                If UBound(iastring) = 2 Then
                                    ' Three equal sizes give one tee and no reducer.
                                    If CDbl(iastring(0)) = CDbl(iastring(1)) And CDbl(iastring(0)) = CDbl(iastring(2)) Then
                                        lista_t_komad.Add(iastring(0))
                                    Else
                                        ' SORT holds Double, so sizes pass through a culture
                                        ' conversion before they are compared as text.
                                        Dim SORT As New List(Of Double)
                                        SORT.Clear()
                                        Dim SO10 As String = iastring(0)
                                        Dim SO11 As String = iastring(1)
                                        If CDbl(iastring(0)) >= CDbl(iastring(1)) And CDbl(iastring(0)) >= CDbl(iastring(2)) Then
                                            SO10 = iastring(0)
                                            SORT.Add(iastring(1))
                                            SORT.Add(iastring(2))
                                        End If
                                        If CDbl(iastring(1)) >= CDbl(iastring(0)) And CDbl(iastring(1)) >= CDbl(iastring(2)) Then
                                            SO10 = iastring(1)
                                            SORT.Add(iastring(0))
                                            SORT.Add(iastring(2))
                                        End If
                                        If CDbl(iastring(2)) >= CDbl(iastring(0)) And CDbl(iastring(2)) >= CDbl(iastring(1)) Then
                                            SO10 = iastring(2)
                                            SORT.Add(iastring(0))
                                            SORT.Add(iastring(1))
                                        End If
                                        ' Example: "90;63;32" gives "T komad d90", then "90/63"
                                        ' from the pair list, and "90/50" plus "50/32" from the
                                        ' chain.
                                        lista_t_komad.Add(SO10)
                                        Dim ij As Integer = 0
                                        Do
                                            SO11 = SORT.Item(ij)
                                            Dim ik As Integer = 0
                                            ' A branch equal to the largest size books nothing, so
                                            ' "50;50;32" adds one "T komad d50" and one "50/32".
                                            If CDbl(SO11) = CDbl(SO10) Then ik = 1
                                            For i = 0 To (lista_tdpa30.Count - 1)
                                                If SO10 = lista_tdpa30(i) And SO11 = lista_tdpa60(i) Then
                                                    lista_redukcije.Add(SO10 & "/" & SO11)
                                                    ik = 1
                                                End If
                                            Next
                                            If ik = 0 Then
                                                If SO10 = "110" And SO11 = "20" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/25")
                                                    lista_redukcije.Add("25/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "25" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "32" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "40" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/40")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "50" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/50")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "20" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "25" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "32" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "40" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/40")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "20" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "25" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "32" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "63" And SO11 = "20" Then
                                                    lista_redukcije.Add("63/25")
                                                    lista_redukcije.Add("25/20")
                                                    ik = 1
                                                End If
                                            End If
                                            If ik = 0 Then
                                                lista_redukcije.Add(SO10 & "/" & SO11)
                                                ik = 1
                                            End If
                                            ij = ij + 1
                                        Loop Until ij > 1
                                    End If
                                End If
                            End If
                            ' Cross only when exactly four sizes are present.
                            If cijevid1 >= 3 Then
                                If InStr(1, tablice, ";", 0) = 0 Then GoTo kraj_pocetka_tlocrt
                                Dim iastring() As String = tablice.Split(CChar(";"))
                                If UBound(iastring) = 3 Then
                                    ' Four equal sizes give one cross and no reducer.
                                    If CDbl(iastring(0)) = CDbl(iastring(1)) And CDbl(iastring(0)) = CDbl(iastring(2)) And CDbl(iastring(0)) = CDbl(iastring(3)) Then
                                        lista_x_komad.Add(iastring(0))
                                    Else
                                        Dim SORT As New List(Of Double)
                                        SORT.Clear()
                                        Dim SO10 As String = iastring(0)
                                        Dim SO11 As String = iastring(1)
                                        If CDbl(iastring(0)) >= CDbl(iastring(1)) And CDbl(iastring(0)) >= CDbl(iastring(2)) And CDbl(iastring(0)) >= CDbl(iastring(3)) Then
                                            SO10 = iastring(0)
                                            SORT.Add(iastring(1))
                                            SORT.Add(iastring(2))
                                            SORT.Add(iastring(3))
                                        End If
                                        If CDbl(iastring(1)) >= CDbl(iastring(0)) And CDbl(iastring(1)) >= CDbl(iastring(2)) And CDbl(iastring(1)) >= CDbl(iastring(3)) Then
                                            SO10 = iastring(1)
                                            SORT.Add(iastring(0))
                                            SORT.Add(iastring(2))
                                            SORT.Add(iastring(3))
                                        End If
                                        If CDbl(iastring(2)) >= CDbl(iastring(0)) And CDbl(iastring(2)) >= CDbl(iastring(1)) And CDbl(iastring(2)) >= CDbl(iastring(3)) Then
                                            SO10 = iastring(2)
                                            SORT.Add(iastring(0))
                                            SORT.Add(iastring(1))
                                            SORT.Add(iastring(3))
                                        End If
                                        If CDbl(iastring(3)) >= CDbl(iastring(1)) And CDbl(iastring(3)) >= CDbl(iastring(2)) And CDbl(iastring(3)) >= CDbl(iastring(0)) Then
                                            SO10 = iastring(3)
                                            SORT.Add(iastring(1))
                                            SORT.Add(iastring(2))
                                            SORT.Add(iastring(0))
                                        End If
                                        ' Example: "110;75;75;20" books "X komad d110", then
                                        ' "110/75" twice, and the chain "110/63", "63/25",
                                        ' "25/20".
                                        lista_x_komad.Add(SO10)
                                        Dim ij As Integer = 0
                                        Do
                                            SO11 = SORT.Item(ij)
                                            Dim ik As Integer = 0
                                            If CDbl(SO11) = CDbl(SO10) Then ik = 1
                                            For i = 0 To (lista_tdpa30.Count - 1)
                                                If SO10 = lista_tdpa30(i) And SO11 = lista_tdpa60(i) Then
                                                    lista_redukcije.Add(SO10 & "/" & SO11)
                                                    ik = 1
                                                End If
                                            Next
                                            If ik = 0 Then
                                                If SO10 = "110" And SO11 = "20" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/25")
                                                    lista_redukcije.Add("25/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "25" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "32" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "40" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/40")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "50" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/50")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "20" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "25" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "32" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "40" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/40")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "20" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "25" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "32" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "63" And SO11 = "20" Then
                                                    lista_redukcije.Add("63/25")
                                                    lista_redukcije.Add("25/20")
                                                    ik = 1
                                                End If
                                            End If
                                            If ik = 0 Then
                                                lista_redukcije.Add(SO10 & "/" & SO11)
                                                ik = 1
                                            End If
                                            ij = ij + 1
                                        Loop Until ij > 2
                                    End If
                                End If
                            End If
                            ' End-point matching, consuming entries as at the start point.
                        kraj_pocetka_tlocrt:
                            ' The label above this loop plays the same role as kraj_pocetka_3D.
                            ' The jumps above land there with tablice2 still empty.
                            For i = 0 To (lista_objectid.Count - 1)
                                If lista_objectid(i) = objLine.ObjectId Then

                                    If objLine.EndPoint.X = lista_pt3d(i).X Then
                                        If objLine.EndPoint.Y = lista_pt3d(i).Y Then
                                            If objLine.EndPoint.Z = lista_pt3d(i).Z Then
                                                lista_objectid(i) = ObjectId.Null
                                                If tablice2 = "" Then
                                                    tablice2 = lista_duzcij_sve(i)
                                                Else
                                                    tablice2 = tablice2 & ";" & lista_duzcij_sve(i)
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    If lista_objectid(i) <> ObjectId.Null Then
                                        If objLine.EndPoint.X = lista_pt3d(i).X Then
                                            If objLine.EndPoint.Y = lista_pt3d(i).Y Then
                                                If objLine.EndPoint.Z = lista_pt3d(i).Z Then
                                                    ' Example: riser R runs from (0,0,0) to (0,0,300)
                                                    ' and pipe P from (0,0,300) to (500,0,300), both
                                                    ' d25, selected in that order. R's end meets P's
                                                    ' start here, so "25;25" books "LUK d25", while R's
                                                    ' plan length is 0 and P's is 5.
                                                    cijevid2 = cijevid2 + 1
                                                    If tablice2 = "" Then
                                                        tablice2 = lista_duzcij_sve(i)
                                                    Else
                                                        tablice2 = tablice2 & ";" & lista_duzcij_sve(i)
                                                    End If
                                                    lista_objectid(i) = ObjectId.Null
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                            ' Free end point: one entry under the own size.
                            If cijevid2 = 0 Then
                                ' Nothing left at this end; move on to the next line.
                                If tablice2 = "" Then Continue For
                                If InStr(1, tablice2, ";", 0) = 0 Then
                                    ' A free end point books "T komad" under the own size.
                                    lista_t_komad.Add(tablice2)
                                End If
                            End If
                            ' End-point elbow, by the same rules as at the start point.
                            If cijevid2 = 1 Then
                                ' With no ";", the own end entry was already taken by another
                                ' line, and nothing more is done for this line.
                                If InStr(1, tablice2, ";", 0) = 0 Then Continue For
                                Dim iastring() As String = tablice2.Split(CChar(";"))
                                If UBound(iastring) = 1 Then
                                    ' Equal sizes give a plain elbow with no reducer.
                                    If CDbl(iastring(0)) = CDbl(iastring(1)) Then
                                        lista_kut_luka.Add(iastring(0))
                                    Else
                                        Dim SO10 As String = iastring(0)
                                        Dim SO11 As String = iastring(1)
                                        If CDbl(iastring(0)) > CDbl(iastring(1)) Then
                                            SO10 = iastring(0)
                                            SO11 = iastring(1)
                                        Else
                                            SO10 = iastring(1)
                                            SO11 = iastring(0)
                                        End If
                                        ' The elbow is booked under the larger size, before any
                                        ' reducer.
                                        lista_kut_luka.Add(SO10)
                                        Dim ik As Integer = 0
                                        For i = 0 To (lista_tdpa30.Count - 1)
                                            If SO10 = lista_tdpa30(i) And SO11 = lista_tdpa60(i) Then
                                                lista_redukcije.Add(SO10 & "/" & SO11)

                                                ik = 1
                                            End If
                                        Next
                                        If ik = 0 Then
                                            If SO10 = "110" And SO11 = "20" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/25")
                                                lista_redukcije.Add("25/20")
                                                ik = 1
                                            End If
                                            If SO10 = "110" And SO11 = "25" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/25")
                                                ik = 1
                                            End If
                                            If SO10 = "110" And SO11 = "32" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/32")
                                                ik = 1
                                            End If
                                            If SO10 = "110" And SO11 = "40" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/40")
                                                ik = 1
                                            End If
                                            If SO10 = "110" And SO11 = "50" Then
                                                lista_redukcije.Add("110/63")
                                                lista_redukcije.Add("63/50")
                                                ik = 1
                                            End If
                                            If SO10 = "90" And SO11 = "20" Then
                                                lista_redukcije.Add("90/50")
                                                lista_redukcije.Add("50/20")
                                                ik = 1
                                            End If
                                            If SO10 = "90" And SO11 = "25" Then
                                                lista_redukcije.Add("90/50")
                                                lista_redukcije.Add("50/25")
                                                ik = 1
                                            End If
                                            If SO10 = "90" And SO11 = "32" Then
                                                lista_redukcije.Add("90/50")
                                                lista_redukcije.Add("50/32")
                                                ik = 1
                                            End If
                                            If SO10 = "90" And SO11 = "40" Then
                                                lista_redukcije.Add("90/50")
                                                lista_redukcije.Add("50/40")
                                                ik = 1
                                            End If
                                            If SO10 = "75" And SO11 = "20" Then
                                                lista_redukcije.Add("75/40")
                                                lista_redukcije.Add("40/20")
                                                ik = 1
                                            End If
                                            If SO10 = "75" And SO11 = "25" Then
                                                lista_redukcije.Add("75/40")
                                                lista_redukcije.Add("40/25")
                                                ik = 1
                                            End If
                                            If SO10 = "75" And SO11 = "32" Then
                                                lista_redukcije.Add("75/40")
                                                lista_redukcije.Add("40/32")
                                                ik = 1
                                            End If
                                            If SO10 = "63" And SO11 = "20" Then
                                                lista_redukcije.Add("63/25")
                                                lista_redukcije.Add("25/20")
                                                ik = 1
                                            End If
                                        End If
                                        If ik = 0 Then
                                            lista_redukcije.Add(SO10 & "/" & SO11)
                                            ik = 1
                                        End If
                                    End If
                                End If
                            End If

                            ' End-point tee, by the same rules as at the start point.
                            If cijevid2 = 2 Then
                                If InStr(1, tablice2, ";", 0) = 0 Then Continue For
                                Dim iastring() As String = tablice2.Split(CChar(";"))
                                If UBound(iastring) = 2 Then
                                    ' Three equal sizes at the end point give one tee.
                                    If CDbl(iastring(0)) = CDbl(iastring(1)) And CDbl(iastring(0)) = CDbl(iastring(2)) Then
                                        lista_t_komad.Add(iastring(0))
                                    Else
                                        Dim SORT As New List(Of Double)
                                        SORT.Clear()
                                        Dim SO10 As String = iastring(0)
                                        Dim SO11 As String = iastring(1)
                                        If CDbl(iastring(0)) >= CDbl(iastring(1)) And CDbl(iastring(0)) >= CDbl(iastring(2)) Then
                                            SO10 = iastring(0)
                                            SORT.Add(iastring(1))
                                            SORT.Add(iastring(2))
                                        End If
                                        If CDbl(iastring(1)) >= CDbl(iastring(0)) And CDbl(iastring(1)) >= CDbl(iastring(2)) Then
                                            SO10 = iastring(1)
                                            SORT.Add(iastring(0))
                                            SORT.Add(iastring(2))
                                        End If
                                        If CDbl(iastring(2)) >= CDbl(iastring(0)) And CDbl(iastring(2)) >= CDbl(iastring(1)) Then
                                            SO10 = iastring(2)
                                            SORT.Add(iastring(0))
                                            SORT.Add(iastring(1))
                                        End If
                                        ' Example: "32;20;25" makes index 0 the largest, so SORT
                                        ' is {20, 25}. The loop books "32/20" and "32/25", both
                                        ' listed pairs.
                                        lista_t_komad.Add(SO10)
                                        Dim ij As Integer = 0
                                        Do
                                            SO11 = SORT.Item(ij)
                                            Dim ik As Integer = 0
                                            If CDbl(SO11) = CDbl(SO10) Then ik = 1
                                            For i = 0 To (lista_tdpa30.Count - 1)
                                                If SO10 = lista_tdpa30(i) And SO11 = lista_tdpa60(i) Then
                                                    lista_redukcije.Add(SO10 & "/" & SO11)
                                                    ik = 1
                                                End If
                                            Next
                                            If ik = 0 Then
                                                If SO10 = "110" And SO11 = "20" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/25")
                                                    lista_redukcije.Add("25/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "25" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "32" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "40" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/40")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "50" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/50")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "20" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "25" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "32" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "40" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/40")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "20" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "25" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "32" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "63" And SO11 = "20" Then
                                                    lista_redukcije.Add("63/25")
                                                    lista_redukcije.Add("25/20")
                                                    ik = 1
                                                End If
                                            End If
                                            If ik = 0 Then
                                                lista_redukcije.Add(SO10 & "/" & SO11)
                                                ik = 1
                                            End If
                                            ij = ij + 1
                                        Loop Until ij > 1
                                    End If
                                End If
                            End If
                            ' End-point cross, by the same rules as at the start point.
                            If cijevid2 >= 3 Then
                                If InStr(1, tablice2, ";", 0) = 0 Then Continue For
                                Dim iastring() As String = tablice2.Split(CChar(";"))
                                If UBound(iastring) = 3 Then
                                    ' Four equal sizes at the end point give one cross.
                                    If CDbl(iastring(0)) = CDbl(iastring(1)) And CDbl(iastring(0)) = CDbl(iastring(2)) And CDbl(iastring(0)) = CDbl(iastring(3)) Then
                                        lista_x_komad.Add(iastring(0))
                                    Else
                                        Dim SORT As New List(Of Double)
                                        SORT.Clear()
                                        Dim SO10 As String = iastring(0)
                                        Dim SO11 As String = iastring(1)
                                        If CDbl(iastring(0)) >= CDbl(iastring(1)) And CDbl(iastring(0)) >= CDbl(iastring(2)) And CDbl(iastring(0)) >= CDbl(iastring(3)) Then
                                            SO10 = iastring(0)
                                            SORT.Add(iastring(1))
                                            SORT.Add(iastring(2))
                                            SORT.Add(iastring(3))
                                        End If
                                        If CDbl(iastring(1)) >= CDbl(iastring(0)) And CDbl(iastring(1)) >= CDbl(iastring(2)) And CDbl(iastring(1)) >= CDbl(iastring(3)) Then
                                            SO10 = iastring(1)
                                            SORT.Add(iastring(0))
                                            SORT.Add(iastring(2))
                                            SORT.Add(iastring(3))
                                        End If
                                        If CDbl(iastring(2)) >= CDbl(iastring(0)) And CDbl(iastring(2)) >= CDbl(iastring(1)) And CDbl(iastring(2)) >= CDbl(iastring(3)) Then
                                            SO10 = iastring(2)
                                            SORT.Add(iastring(0))
                                            SORT.Add(iastring(1))
                                            SORT.Add(iastring(3))
                                        End If
                                        If CDbl(iastring(3)) >= CDbl(iastring(1)) And CDbl(iastring(3)) >= CDbl(iastring(2)) And CDbl(iastring(3)) >= CDbl(iastring(0)) Then
                                            SO10 = iastring(3)
                                            SORT.Add(iastring(1))
                                            SORT.Add(iastring(2))
                                            SORT.Add(iastring(0))
                                        End If
                                        ' One cross is booked before the reducers for its three
                                        ' other branches.
                                        lista_x_komad.Add(SO10)
                                        Dim ij As Integer = 0
                                        Do
                                            SO11 = SORT.Item(ij)
                                            Dim ik As Integer = 0
                                            If CDbl(SO11) = CDbl(SO10) Then ik = 1
                                            For i = 0 To (lista_tdpa30.Count - 1)
                                                If SO10 = lista_tdpa30(i) And SO11 = lista_tdpa60(i) Then
                                                    lista_redukcije.Add(SO10 & "/" & SO11)
                                                    ik = 1
                                                End If
                                            Next
                                            If ik = 0 Then
                                                If SO10 = "110" And SO11 = "20" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/25")
                                                    lista_redukcije.Add("25/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "25" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "32" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "40" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/40")
                                                    ik = 1
                                                End If
                                                If SO10 = "110" And SO11 = "50" Then
                                                    lista_redukcije.Add("110/63")
                                                    lista_redukcije.Add("63/50")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "20" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "25" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "32" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "90" And SO11 = "40" Then
                                                    lista_redukcije.Add("90/50")
                                                    lista_redukcije.Add("50/40")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "20" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/20")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "25" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/25")
                                                    ik = 1
                                                End If
                                                If SO10 = "75" And SO11 = "32" Then
                                                    lista_redukcije.Add("75/40")
                                                    lista_redukcije.Add("40/32")
                                                    ik = 1
                                                End If
                                                If SO10 = "63" And SO11 = "20" Then
                                                    lista_redukcije.Add("63/25")
                                                    lista_redukcije.Add("25/20")
                                                    ik = 1
                                                End If
                                            End If
                                            If ik = 0 Then
                                                lista_redukcije.Add(SO10 & "/" & SO11)
                                                ik = 1
                                            End If
                                            ij = ij + 1
                                        Loop Until ij > 2
                                    End If
                                End If
                            End If
                        End If
                    Next

                    ' Reached only when every line and block had readable SolvoZa xdata.
                    acTrans.Commit()
                End Using
            End If

            ' Riser and height-change entries count as pipe results here, so a selection holding
            ' only those still produces a table.
            If lista_duzcij.Count = 0 And
                lista_kut_luka.Count = 0 And
                lista_t_komad.Count = 0 And
                lista_x_komad.Count = 0 And
                lista_redukcije.Count = 0 And
                lista_visina_vertik.Count = 0 And
                lista_prom_visine.Count = 0 Then

                ' As in the 3D count, only a selection with no fixtures either shows no table.
                If (lista_ventili.Count = 0 And
                        lista_hidranti.Count = 0 And
                        lista_vodomjer.Count = 0 And
                        lista_wc.Count = 0 And
                        lista_pisoar.Count = 0 And
                        lista_bidet.Count = 0 And
                        lista_tus.Count = 0 And
                        lista_kada.Count = 0 And
                        lista_jakuzzi.Count = 0 And
                        lista_umivaonik.Count = 0 And
                        lista_ves.Count = 0 And
                        lista_sud.Count = 0 And
                        lista_sudoper.Count = 0 And
                        lista_trocadero.Count = 0 And
                        lista_holender.Count = 0 And
                        lista_bojler.Count = 0) Then Exit Sub
            End If
                ' i1 again relies on the grid having been cleared at the start of the handler.
                Dim i1 As Integer = 0
                ' As in the 3D count, i2 flags whether the entry being placed has found an
                ' existing row.
                Dim i2 As Integer = 0
                ' Measured plan lengths go in first, so riser rows of the same size add onto them.
                For i = 0 To (lista_duzcij.Count - 1)
                    i2 = 0
                    For a = 0 To (frm_b_pub.DataGridView1.RowCount - 1)
                        ' A vertical line's 0 still creates or joins a "CIJEV" row of its size, so
                        ' a row can show 0 when only vertical lines of that size were picked.
                        If frm_b_pub.DataGridView1.Rows(a).Cells(0).Value = "CIJEV " & grana_vod_t & lista_cijevi(i) Then
                            frm_b_pub.DataGridView1.Rows(a).Cells(1).Value = frm_b_pub.DataGridView1.Rows(a).Cells(1).Value + lista_duzcij(i)

                            i2 = 1
                        End If
                    Next

                    If i2 = 0 Then
                        frm_b_pub.DataGridView1.Rows.Add()
                        frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "CIJEV " & grana_vod_t & lista_cijevi(i)
                        frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_duzcij(i)
                        i1 = i1 + 1
                    End If
                Next

                ' Each VERTIKALA block adds NumericUpDown1.Value to the "CIJEV" row of its size,
                ' merging with measured lengths under the same label. Two d32 risers with
                ' NumericUpDown1 set to 3 add 6 to "CIJEV d32".
                For i = 0 To (lista_visina_vertik.Count - 1)
                    i2 = 0
                    For a = 0 To (frm_b_pub.DataGridView1.RowCount - 1)
                        ' Risers join measured rows only by identical label text. A riser with
                        ' TIP4 "32" and pipes of size "32" share "CIJEV d32", but a TIP4 of "32.0"
                        ' makes a row of its own.
                        If frm_b_pub.DataGridView1.Rows(a).Cells(0).Value = "CIJEV " & grana_vod_t & lista_visina_vertik(i) Then
                            ' NumericUpDown.Value is a Decimal and is added late-bound to whatever
                            ' the cell already holds.
                            frm_b_pub.DataGridView1.Rows(a).Cells(1).Value = frm_b_pub.DataGridView1.Rows(a).Cells(1).Value + NumericUpDown1.Value

                            i2 = 1
                        End If
                    Next

                    If i2 = 0 Then
                        frm_b_pub.DataGridView1.Rows.Add()
                        frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "CIJEV " & grana_vod_t & lista_visina_vertik(i)
                        ' A new row takes the Decimal value as it is, and later lengths of the
                        ' same size are added to it.
                        frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = NumericUpDown1.Value
                        i1 = i1 + 1
                    End If
                Next

                ' Same as for risers, but each PROMJENA_VISINE block adds NumericUpDown2.Value.
                For i = 0 To (lista_prom_visine.Count - 1)
                    i2 = 0
                    For a = 0 To (frm_b_pub.DataGridView1.RowCount - 1)
                        ' Example with prefix "d": one height change of size 25, NumericUpDown2
                        ' set to 0.5 and no other d25 pipe make a new row "CIJEV d25" holding 0.5.
                        If frm_b_pub.DataGridView1.Rows(a).Cells(0).Value = "CIJEV " & grana_vod_t & lista_prom_visine(i) Then
                            ' The value added is NumericUpDown2.Value, not a measured length.
                            ' Moving the block in the drawing does not change it.
                            frm_b_pub.DataGridView1.Rows(a).Cells(1).Value = frm_b_pub.DataGridView1.Rows(a).Cells(1).Value + NumericUpDown2.Value

                            i2 = 1
                        End If
                    Next

                    If i2 = 0 Then
                        frm_b_pub.DataGridView1.Rows.Add()
                        frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "CIJEV " & grana_vod_t & lista_prom_visine(i)
                        frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = NumericUpDown2.Value
                        i1 = i1 + 1
                    End If
                Next


                ' Elbow counts, merged by label.
                For i = 0 To (lista_kut_luka.Count - 1)
                    i2 = 0
                    For a = 0 To (frm_b_pub.DataGridView1.RowCount - 1)
                        ' Elbow rows come after all pipe rows, so they never merge with a "CIJEV"
                        ' label.
                        If frm_b_pub.DataGridView1.Rows(a).Cells(0).Value = "LUK " & grana_vod_t & lista_kut_luka(i) Then
                            frm_b_pub.DataGridView1.Rows(a).Cells(1).Value = frm_b_pub.DataGridView1.Rows(a).Cells(1).Value + 1

                            i2 = 1
                        End If
                    Next

                    If i2 = 0 Then
                        frm_b_pub.DataGridView1.Rows.Add()
                        frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "LUK " & grana_vod_t & lista_kut_luka(i)
                        frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = 1

                        i1 = i1 + 1
                    End If
                Next


                For i = 0 To (lista_t_komad.Count - 1)
                    i2 = 0
                    For a = 0 To (frm_b_pub.DataGridView1.RowCount - 1)
                        ' Free-end and tee entries share the "T komad" label, as in the 3D count.
                        If frm_b_pub.DataGridView1.Rows(a).Cells(0).Value = "T komad " & grana_vod_t & lista_t_komad(i) Then
                            frm_b_pub.DataGridView1.Rows(a).Cells(1).Value = frm_b_pub.DataGridView1.Rows(a).Cells(1).Value + 1

                            i2 = 1
                        End If
                    Next

                    If i2 = 0 Then
                        frm_b_pub.DataGridView1.Rows.Add()
                        frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "T komad " & grana_vod_t & lista_t_komad(i)
                        frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = 1

                        i1 = i1 + 1
                    End If
                Next
                For i = 0 To (lista_x_komad.Count - 1)
                    i2 = 0
                    For a = 0 To (frm_b_pub.DataGridView1.RowCount - 1)
                        ' Cross counts merge by label.
                        If frm_b_pub.DataGridView1.Rows(a).Cells(0).Value = "X komad " & grana_vod_t & lista_x_komad(i) Then
                            frm_b_pub.DataGridView1.Rows(a).Cells(1).Value = frm_b_pub.DataGridView1.Rows(a).Cells(1).Value + 1

                            i2 = 1
                        End If
                    Next

                    If i2 = 0 Then
                        frm_b_pub.DataGridView1.Rows.Add()
                        frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "X komad " & grana_vod_t & lista_x_komad(i)
                        frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = 1

                        i1 = i1 + 1
                    End If
                Next
                For i = 0 To (lista_redukcije.Count - 1)
                    i2 = 0
                    For a = 0 To (frm_b_pub.DataGridView1.RowCount - 1)
                        ' Each reducer piece counts 1 under its "Redukcija" label.
                        If frm_b_pub.DataGridView1.Rows(a).Cells(0).Value = "Redukcija " & grana_vod_t & lista_redukcije(i) Then
                            frm_b_pub.DataGridView1.Rows(a).Cells(1).Value = frm_b_pub.DataGridView1.Rows(a).Cells(1).Value + 1

                            i2 = 1
                        End If
                    Next

                    If i2 = 0 Then
                        frm_b_pub.DataGridView1.Rows.Add()
                        frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "Redukcija " & grana_vod_t & lista_redukcije(i)
                        frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = 1

                        i1 = i1 + 1
                    End If
                Next
                ' Valve counts by TIP4 text.
                For i = 0 To (lista_ventili.Count - 1)
                    i2 = 0
                    For a = 0 To (frm_b_pub.DataGridView1.RowCount - 1)
                        ' Valve rows use the TIP4 text as stored, after the separator change.
                        If frm_b_pub.DataGridView1.Rows(a).Cells(0).Value = "VENTIL " & grana_vod_t & lista_ventili(i) Then
                            frm_b_pub.DataGridView1.Rows(a).Cells(1).Value = frm_b_pub.DataGridView1.Rows(a).Cells(1).Value + 1

                            i2 = 1
                        End If
                    Next

                    If i2 = 0 Then
                        frm_b_pub.DataGridView1.Rows.Add()
                        frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "VENTIL " & grana_vod_t & lista_ventili(i)
                        frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = 1

                        i1 = i1 + 1
                    End If
                Next

                ' Meter labels show the Double value printed again in the current culture.
                For i = 0 To (lista_vodomjer.Count - 1)
                    i2 = 0
                    For a = 0 To (frm_b_pub.DataGridView1.RowCount - 1)
                        ' Meter rows are keyed by the Double printed back as text.
                        If frm_b_pub.DataGridView1.Rows(a).Cells(0).Value = "VODOMJER " & grana_vod_t & lista_vodomjer(i) Then
                            frm_b_pub.DataGridView1.Rows(a).Cells(1).Value = frm_b_pub.DataGridView1.Rows(a).Cells(1).Value + 1

                            i2 = 1
                        End If
                    Next

                    If i2 = 0 Then
                        frm_b_pub.DataGridView1.Rows.Add()
                        frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "VODOMJER " & grana_vod_t & lista_vodomjer(i)
                        frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = 1

                        i1 = i1 + 1
                    End If
                Next
                ' Fixture rows follow all merged rows, so i1 still points at the next free row.
                If lista_hidranti.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "HIDRANT"
                    ' Each fixture row holds its Count, written once.
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_hidranti.Count
                    i1 = i1 + 1
                End If
                If lista_wc.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "WC"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_wc.Count
                    i1 = i1 + 1
                End If

                If lista_pisoar.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "PISOAR"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_pisoar.Count
                    i1 = i1 + 1
                End If


                If lista_bidet.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "BIDE"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_bidet.Count
                    i1 = i1 + 1
                End If

                If lista_tus.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "TUS"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_tus.Count
                    i1 = i1 + 1
                End If

                If lista_kada.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "KADA"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_kada.Count
                    i1 = i1 + 1
                End If

                If lista_jakuzzi.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "JAKUZZI"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_jakuzzi.Count
                    i1 = i1 + 1
                End If

                If lista_umivaonik.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "UMIVAONIK"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_umivaonik.Count
                    i1 = i1 + 1
                End If

                If lista_ves.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    ' VES_MASINA blocks appear under this label here too.
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "PERILICA RUBLJA"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_ves.Count
                    i1 = i1 + 1
                End If

                If lista_sud.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "PERILICA SUDA"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_sud.Count
                    i1 = i1 + 1
                End If

                If lista_sudoper.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "SUDOPER"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_sudoper.Count
                    i1 = i1 + 1
                End If

                If lista_trocadero.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "TROCADERO"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_trocadero.Count
                    i1 = i1 + 1
                End If

                If lista_holender.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    ' HOLENDER blocks appear under this label.
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "HOLENDER SLAVINA"
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_holender.Count
                    i1 = i1 + 1
                End If

                If lista_bojler.Count > 0 Then
                    frm_b_pub.DataGridView1.Rows.Add()
                    frm_b_pub.DataGridView1.Rows(i1).Cells(0).Value = "BOJLER"
                    ' This is the last row written. The grid then holds pipe rows, fitting rows,
                    ' valve and meter rows, and fixture rows, in that order.
                    frm_b_pub.DataGridView1.Rows(i1).Cells(1).Value = lista_bojler.Count
                    i1 = i1 + 1
                End If


                ' Shown modeless, as in the 3D count.
                Gssoft.Gscad.ApplicationServices.Application.ShowModelessDialog(frm_b_pub)

        End If
    End Sub
End Class
