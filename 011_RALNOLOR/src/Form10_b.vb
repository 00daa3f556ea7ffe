' Shows a six-column grid and draws it as a table of lines and single-line texts in the model
' space of the active drawing. Load rewrites the last column's decimal points as commas, and Shown
' moves the form onto a screen named in the registry. Button2_Click asks for a corner point, then
' draws a header block of six cells, each 400 wide and 200 tall. Below the header it draws one row
' 100 tall for each grid row except the last. All of this runs in one transaction under a document
' lock, after which the form closes and two ESC characters are sent. Button1_Click only hides the
' form.
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.EditorInput
Imports System.Math
''' <summary>
''' The handlers share only DataGridView1 and the form's visibility: Load rewrites grid values in
''' place, and Button2_Click later prints those same values into the drawing.
''' </summary>
Public Class Form10_b

    ''' <summary>
    ''' Hide keeps the form object and its grid rows alive, so they are still there if the form is
    ''' shown again; Button2_Click ends with Close instead.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Hide()
    End Sub

    Private Sub Form10_b_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With Resume Next, a statement that fails is skipped, so a row whose cell 5 cannot be
        ' compared or has no Replace (for example a Value of Nothing) keeps its value and the loop
        ' moves on to the next row.
        On Error Resume Next

        'grid u necijelom broju
        For i = 0 To DataGridView1.Rows.Count - 1
            ' The value is rewritten inside the grid itself, and every "." is replaced: "12.5"
            ' becomes "12,5" and "1.2.3" becomes "1,2,3". Button2_Click prints this comma form in
            ' the last column.
            If DataGridView1.Rows(i).Cells(5).Value <> VariantType.Empty Or DataGridView1.Rows(i).Cells(5).Value <> "" Then DataGridView1.Rows(i).Cells(5).Value = DataGridView1.Rows(i).Cells(5).Value.Replace(".", ",")
        Next

    End Sub

    ''' <summary>
    ''' Order of work: hide the form, lock the document, open the block table for read and model
    ''' space for write, ask for the corner point, draw the header, draw one row per grid row, then
    ''' commit. Any run-time error jumps to greska, which skips the Close and the ESC at the end, so
    ''' the form stays hidden.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        'ispis tablice na crtež
        On Error GoTo greska
        ' The document active at click time supplies both the editor used for the point prompt and
        ' the database that receives every entity.
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim AcBlkTab As BlockTable
        Dim AcBlkTblRcd As BlockTableRecord
        Dim n_line As Line

        'definiram pocetnu visinu slova
        Dim visina_slova As Integer = 100
        Dim dd As DBText

        'sklonim formu s ekrana
        Me.Hide()

        'postavljam fokus na Gcad
        SetFocus(Core.Application.MainWindow.Handle)

        ' All lines and texts go into one transaction on model space. They are kept only by the
        ' Commit after the loop, so leaving before it adds nothing to the drawing.
        ' Form10_b is modeless: the drawing is locked for the table.
        Using lock As DocumentLock = doc.LockDocument()
        Using tr As Transaction = db.TransactionManager.StartTransaction
            AcBlkTab = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            ' Model space is opened ForWrite because every Line and DBText below is appended to it
            ' through this one record.
            AcBlkTblRcd = tr.GetObject(AcBlkTab.Item(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

            Dim ptStart As Point3d, pt As Point3d
            Dim Pkz As New PromptPointOptions("")
            Pkz.Message = vbLf & "Oznacite gornju lijevu tocku tablice (ili pritisnite ESC za izlaz): "
            Dim PP As PromptPointResult
            ' Only a Cancel status leaves early. Any other status goes on with whatever point
            ' PP.Value holds.
            PP = doc.Editor.GetPoint(Pkz)
            pt = PP.Value
            ' Z is forced to 0, so the whole table lies in the Z = 0 plane whatever the elevation
            ' of the picked point.
            ptStart = New Point3d(pt.X, pt.Y, 0)
            If PP.Status = PromptStatus.Cancel Then
                ' Exit Sub also leaves both Using blocks, which releases the lock. It skips
                ' Me.Close and the ESC at the end, so after a cancel the form is hidden but not
                ' closed.
                tr.Dispose()
                Exit Sub
            End If

            'crtam crte

            Dim pTC1, pTC2, pTC3, pTC4, pTC5, pTC6, pTC7, pTC8, pTC9, pTC10, pTC11, pTC12, pTC13, pTC14, pTC15 As Point3d

            ' Every size is a multiple of visina_slova (100): cell width 4 × 100 = 400, header
            ' height 200, row height 100, header text 25, row text 20. pTC1 to pTC6 step 400 each
            ' along angle 0, so the header's top edge from ptStart to pTC6 is six segments and
            ' 2400 long.
            pTC1 = PolarPoint(ptStart, 0, 4 * visina_slova)
            n_line = New Line(ptStart, pTC1)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            pTC2 = PolarPoint(pTC1, 0, 4 * visina_slova)
            n_line = New Line(pTC1, pTC2)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            pTC3 = PolarPoint(pTC2, 0, 4 * visina_slova)
            n_line = New Line(pTC2, pTC3)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            pTC4 = PolarPoint(pTC3, 0, 4 * visina_slova)
            n_line = New Line(pTC3, pTC4)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            ' pTC6, the header's far top corner, is computed here, but its top segment pTC5–pTC6
            ' is drawn further down, together with the rest of the last cell.
            pTC5 = PolarPoint(pTC4, 0, 4 * visina_slova)
            pTC6 = PolarPoint(pTC5, 0, 4 * visina_slova)
            n_line = New Line(pTC4, pTC5)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            ' 4.71238898 is 3π/2 radians. pTC7 to pTC13 each lie 200 from the matching top corner
            ' (ptStart, pTC1 … pTC6) at that angle, which gives the header's bottom corners and
            ' its vertical dividers.
            pTC7 = PolarPoint(ptStart, 4.71238898, 2 * visina_slova)
            n_line = New Line(ptStart, pTC7)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            pTC8 = PolarPoint(pTC1, 4.71238898, 2 * visina_slova)
            n_line = New Line(pTC1, pTC8)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            pTC9 = PolarPoint(pTC2, 4.71238898, 2 * visina_slova)
            n_line = New Line(pTC2, pTC9)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            pTC10 = PolarPoint(pTC3, 4.71238898, 2 * visina_slova)
            n_line = New Line(pTC3, pTC10)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            pTC11 = PolarPoint(pTC4, 4.71238898, 2 * visina_slova)
            n_line = New Line(pTC4, pTC11)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            ' pTC12 and pTC13 are both needed before the last cell can be closed: its top, bottom,
            ' right and left sides are the four lines that follow.
            pTC12 = PolarPoint(pTC5, 4.71238898, 2 * visina_slova)
            pTC13 = PolarPoint(pTC6, 4.71238898, 2 * visina_slova)
            n_line = New Line(pTC5, pTC6)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)


            n_line = New Line(pTC12, pTC13)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            n_line = New Line(pTC6, pTC13)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            n_line = New Line(pTC5, pTC12)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            ' These segments join pTC7 to pTC12 along the header's bottom. The corner points pTC7
            ' to pTC13 are reused as the top of the first data row.
            n_line = New Line(pTC7, pTC8)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            n_line = New Line(pTC8, pTC9)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            n_line = New Line(pTC9, pTC10)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            n_line = New Line(pTC10, pTC11)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            n_line = New Line(pTC11, pTC12)
            n_line.SetDatabaseDefaults(db)
            n_line.Visible = True
            AcBlkTblRcd.AppendEntity(n_line)
            tr.AddNewlyCreatedDBObject(n_line, True)

            Dim pTV1, pTV2, pTV3, pTV4, pTV5, pTV6, pTV7 As Point3d

            ' pTV1 is 100 below ptStart, halfway down the 200-tall header. pTV2 is 200 along from
            ' it, the centre of the first 400-wide cell, and each later point adds 400. So the
            ' label points sit 200, 600, 1000, 1400, 1800 and 2200 from the left edge, while the
            ' right edge is at 2400.
            pTV1 = PolarPoint(ptStart, 4.71238898, 1 * visina_slova)
            pTV2 = PolarPoint(pTV1, 0, 2 * visina_slova)
            pTV3 = PolarPoint(pTV2, 0, 4 * visina_slova)
            pTV4 = PolarPoint(pTV3, 0, 4 * visina_slova)
            pTV5 = PolarPoint(pTV4, 0, 4 * visina_slova)
            pTV6 = PolarPoint(pTV5, 0, 4 * visina_slova)
            pTV7 = PolarPoint(pTV6, 0, 4 * visina_slova)

            ' With TextCenter and TextVerticalMid the text is positioned by AlignmentPoint, so
            ' each label is centred on its cell's centre point. Labels are 25 high with a 0.8
            ' width factor.
            dd = New DBText()
            dd.SetDatabaseDefaults(db)
            dd.HorizontalMode = TextHorizontalMode.TextCenter
            dd.VerticalMode = TextVerticalMode.TextVerticalMid
            dd.AlignmentPoint = pTV2
            dd.Rotation = 0
            dd.Height = 0.25 * visina_slova
            dd.WidthFactor = 0.8
            dd.TextString = "NAZIV OBJEKTA"
            AcBlkTblRcd.AppendEntity(dd)
            tr.AddNewlyCreatedDBObject(dd, True)

            dd = New DBText()
            dd.SetDatabaseDefaults(db)
            dd.HorizontalMode = TextHorizontalMode.TextCenter
            dd.VerticalMode = TextVerticalMode.TextVerticalMid
            dd.AlignmentPoint = pTV3
            dd.Rotation = 0
            dd.Height = 0.25 * visina_slova
            dd.WidthFactor = 0.8
            dd.TextString = "PROMJER OBJEKTA"
            AcBlkTblRcd.AppendEntity(dd)
            tr.AddNewlyCreatedDBObject(dd, True)

            dd = New DBText()
            dd.SetDatabaseDefaults(db)
            dd.HorizontalMode = TextHorizontalMode.TextCenter
            dd.VerticalMode = TextVerticalMode.TextVerticalMid
            dd.AlignmentPoint = pTV4
            dd.Rotation = 0
            dd.Height = 0.25 * visina_slova
            dd.WidthFactor = 0.8
            dd.TextString = "MATERIJAL"
            AcBlkTblRcd.AppendEntity(dd)
            tr.AddNewlyCreatedDBObject(dd, True)

            dd = New DBText()
            dd.SetDatabaseDefaults(db)
            dd.HorizontalMode = TextHorizontalMode.TextCenter
            dd.VerticalMode = TextVerticalMode.TextVerticalMid
            dd.AlignmentPoint = pTV5
            dd.Rotation = 0
            dd.Height = 0.25 * visina_slova
            dd.WidthFactor = 0.8
            dd.TextString = "TIP KANALIZACIJE"
            AcBlkTblRcd.AppendEntity(dd)
            tr.AddNewlyCreatedDBObject(dd, True)

            dd = New DBText()
            dd.SetDatabaseDefaults(db)
            dd.HorizontalMode = TextHorizontalMode.TextCenter
            dd.VerticalMode = TextVerticalMode.TextVerticalMid
            dd.AlignmentPoint = pTV6
            dd.Rotation = 0
            dd.Height = 0.25 * visina_slova
            dd.WidthFactor = 0.8
            dd.TextString = "PROIZVODAC"
            AcBlkTblRcd.AppendEntity(dd)
            tr.AddNewlyCreatedDBObject(dd, True)

            ' The last cell holds two labels at the same point pTV7. TextBottom puts the first
            ' label's bottom on the cell's middle line and TextTop hangs the second below it, so
            ' the two stack above and below the middle.
            dd = New DBText()
            dd.SetDatabaseDefaults(db)
            dd.HorizontalMode = TextHorizontalMode.TextCenter
            dd.VerticalMode = TextVerticalMode.TextBottom
            dd.AlignmentPoint = pTV7
            dd.Rotation = 0
            dd.Height = 0.25 * visina_slova
            dd.WidthFactor = 0.8
            dd.TextString = "BROJ OBJEKATA"
            AcBlkTblRcd.AppendEntity(dd)
            tr.AddNewlyCreatedDBObject(dd, True)

            dd = New DBText()
            dd.SetDatabaseDefaults(db)
            dd.HorizontalMode = TextHorizontalMode.TextCenter
            dd.VerticalMode = TextVerticalMode.TextTop
            dd.AlignmentPoint = pTV7
            dd.Rotation = 0
            dd.Height = 0.25 * visina_slova
            dd.WidthFactor = 0.8
            dd.TextString = "DULJINA CIJEVI[m]"
            AcBlkTblRcd.AppendEntity(dd)
            tr.AddNewlyCreatedDBObject(dd, True)

            ' pTRT1 to pTRT7 hold the top corners of the row being drawn. They start at the
            ' header's bottom corners and move down one row per pass.
            Dim pTRT1, pTRT2, pTRT3, pTRT4, pTRT5, pTRT6, pTRT7 As Point3d
            pTRT1 = pTC7
            pTRT2 = pTC8
            pTRT3 = pTC9
            pTRT4 = pTC10
            pTRT5 = pTC11
            pTRT6 = pTC12
            pTRT7 = pTC13


            Dim pTRB1, pTRB2, pTRB3, pTRB4, pTRB5, pTRB6, pTRB7 As Point3d
            ' The bound RowCount - 2 leaves the grid's last row undrawn. A grid with 4 rows draws
            ' rows 0 to 2. With 0 or 1 rows the loop does not run, and only the header is
            ' committed.
            For i As Integer = 0 To DataGridView1.RowCount - 2 Step 1

                ' Each bottom corner is 100 below its top corner at the same 3π/2 angle, which
                ' makes each data row half as tall as the header.
                pTRB1 = PolarPoint(pTRT1, 4.71238898, 1 * visina_slova)
                pTRB2 = PolarPoint(pTRT2, 4.71238898, 1 * visina_slova)
                pTRB3 = PolarPoint(pTRT3, 4.71238898, 1 * visina_slova)
                pTRB4 = PolarPoint(pTRT4, 4.71238898, 1 * visina_slova)
                pTRB5 = PolarPoint(pTRT5, 4.71238898, 1 * visina_slova)
                pTRB6 = PolarPoint(pTRT6, 4.71238898, 1 * visina_slova)
                pTRB7 = PolarPoint(pTRT7, 4.71238898, 1 * visina_slova)

                ' Each pass draws the row's left edge, the bottom of every cell and every
                ' right-hand divider. The row's top is already in place as the header's bottom or
                ' the previous row's bottom.
                n_line = New Line(pTRT1, pTRB1)
                n_line.SetDatabaseDefaults(db)
                n_line.Visible = True
                AcBlkTblRcd.AppendEntity(n_line)
                tr.AddNewlyCreatedDBObject(n_line, True)

                n_line = New Line(pTRB1, pTRB2)
                n_line.SetDatabaseDefaults(db)
                n_line.Visible = True
                AcBlkTblRcd.AppendEntity(n_line)
                tr.AddNewlyCreatedDBObject(n_line, True)

                n_line = New Line(pTRT2, pTRB2)
                n_line.SetDatabaseDefaults(db)
                n_line.Visible = True
                AcBlkTblRcd.AppendEntity(n_line)
                tr.AddNewlyCreatedDBObject(n_line, True)

                n_line = New Line(pTRB2, pTRB3)
                n_line.SetDatabaseDefaults(db)
                n_line.Visible = True
                AcBlkTblRcd.AppendEntity(n_line)
                tr.AddNewlyCreatedDBObject(n_line, True)

                n_line = New Line(pTRT3, pTRB3)
                n_line.SetDatabaseDefaults(db)
                n_line.Visible = True
                AcBlkTblRcd.AppendEntity(n_line)
                tr.AddNewlyCreatedDBObject(n_line, True)

                n_line = New Line(pTRB3, pTRB4)
                n_line.SetDatabaseDefaults(db)
                n_line.Visible = True
                AcBlkTblRcd.AppendEntity(n_line)
                tr.AddNewlyCreatedDBObject(n_line, True)

                n_line = New Line(pTRT4, pTRB4)
                n_line.SetDatabaseDefaults(db)
                n_line.Visible = True
                AcBlkTblRcd.AppendEntity(n_line)
                tr.AddNewlyCreatedDBObject(n_line, True)

                n_line = New Line(pTRB4, pTRB5)
                n_line.SetDatabaseDefaults(db)
                n_line.Visible = True
                AcBlkTblRcd.AppendEntity(n_line)
                tr.AddNewlyCreatedDBObject(n_line, True)

                n_line = New Line(pTRT5, pTRB5)
                n_line.SetDatabaseDefaults(db)
                n_line.Visible = True
                AcBlkTblRcd.AppendEntity(n_line)
                tr.AddNewlyCreatedDBObject(n_line, True)


                n_line = New Line(pTRB5, pTRB6)
                n_line.SetDatabaseDefaults(db)
                n_line.Visible = True
                AcBlkTblRcd.AppendEntity(n_line)
                tr.AddNewlyCreatedDBObject(n_line, True)

                n_line = New Line(pTRT6, pTRB6)
                n_line.SetDatabaseDefaults(db)
                n_line.Visible = True
                AcBlkTblRcd.AppendEntity(n_line)
                tr.AddNewlyCreatedDBObject(n_line, True)

                n_line = New Line(pTRT7, pTRB7)
                n_line.SetDatabaseDefaults(db)
                n_line.Visible = True
                AcBlkTblRcd.AppendEntity(n_line)
                tr.AddNewlyCreatedDBObject(n_line, True)

                n_line = New Line(pTRT6, pTRT7)
                n_line.SetDatabaseDefaults(db)
                n_line.Visible = True
                AcBlkTblRcd.AppendEntity(n_line)
                tr.AddNewlyCreatedDBObject(n_line, True)

                n_line = New Line(pTRB6, pTRB7)
                n_line.SetDatabaseDefaults(db)
                n_line.Visible = True
                AcBlkTblRcd.AppendEntity(n_line)
                tr.AddNewlyCreatedDBObject(n_line, True)


                ''################    TEKST U TABLICI   #######################

                Dim pT1, pT2, pT3, pT4, pT5, pT6 As Point3d
                ' pT1 is first moved 50 down (the row's middle), then 200 along, which is the
                ' centre of the first cell. pT2 to pT6 then step 400 each, matching the header
                ' label columns.
                pT1 = PolarPoint(pTRT1, 4.71238898, 0.5 * visina_slova)
                pT1 = PolarPoint(pT1, 0, 2 * visina_slova)

                dd = New DBText()
                dd.SetDatabaseDefaults(db)
                dd.HorizontalMode = TextHorizontalMode.TextCenter
                dd.VerticalMode = TextVerticalMode.TextVerticalMid
                dd.AlignmentPoint = pT1
                dd.Rotation = 0
                ' Row text is 20 high, smaller than the 25 used for header labels, so it fits
                ' inside the 100-tall row.
                dd.Height = 0.2 * visina_slova
                dd.WidthFactor = 0.8
                ' Cell indexes follow the order the columns were added in the designer, so
                ' Cells(2) is Column6 (material) and Cells(3) is Column3 (sewer type). A cell
                ' whose Value is Nothing gives an empty string, and the text is still appended.
                dd.TextString = Convert.ToString(DataGridView1.Rows(i).Cells(0).Value)
                AcBlkTblRcd.AppendEntity(dd)
                tr.AddNewlyCreatedDBObject(dd, True)

                pT2 = PolarPoint(pT1, 0, 4 * visina_slova)

                dd = New DBText()
                dd.SetDatabaseDefaults(db)
                dd.HorizontalMode = TextHorizontalMode.TextCenter
                dd.VerticalMode = TextVerticalMode.TextVerticalMid
                dd.AlignmentPoint = pT2
                dd.Rotation = 0
                dd.Height = 0.2 * visina_slova
                dd.WidthFactor = 0.8
                dd.TextString = Convert.ToString(DataGridView1.Rows(i).Cells(1).Value)
                AcBlkTblRcd.AppendEntity(dd)
                tr.AddNewlyCreatedDBObject(dd, True)

                pT3 = PolarPoint(pT2, 0, 4 * visina_slova)

                dd = New DBText()
                dd.SetDatabaseDefaults(db)
                dd.HorizontalMode = TextHorizontalMode.TextCenter
                dd.VerticalMode = TextVerticalMode.TextVerticalMid
                dd.AlignmentPoint = pT3
                dd.Rotation = 0
                dd.Height = 0.2 * visina_slova
                dd.WidthFactor = 0.8
                dd.TextString = Convert.ToString(DataGridView1.Rows(i).Cells(2).Value)
                AcBlkTblRcd.AppendEntity(dd)
                tr.AddNewlyCreatedDBObject(dd, True)

                pT4 = PolarPoint(pT3, 0, 4 * visina_slova)

                dd = New DBText()
                dd.SetDatabaseDefaults(db)
                dd.HorizontalMode = TextHorizontalMode.TextCenter
                dd.VerticalMode = TextVerticalMode.TextVerticalMid
                dd.AlignmentPoint = pT4
                dd.Rotation = 0
                dd.Height = 0.2 * visina_slova
                dd.WidthFactor = 0.8
                dd.TextString = Convert.ToString(DataGridView1.Rows(i).Cells(3).Value)
                AcBlkTblRcd.AppendEntity(dd)
                tr.AddNewlyCreatedDBObject(dd, True)

                pT5 = PolarPoint(pT4, 0, 4 * visina_slova)

                dd = New DBText()
                dd.SetDatabaseDefaults(db)
                dd.HorizontalMode = TextHorizontalMode.TextCenter
                dd.VerticalMode = TextVerticalMode.TextVerticalMid
                dd.AlignmentPoint = pT5
                dd.Rotation = 0
                dd.Height = 0.2 * visina_slova
                dd.WidthFactor = 0.8
                dd.TextString = Convert.ToString(DataGridView1.Rows(i).Cells(4).Value)
                AcBlkTblRcd.AppendEntity(dd)
                tr.AddNewlyCreatedDBObject(dd, True)

                pT6 = PolarPoint(pT5, 0, 4 * visina_slova)

                dd = New DBText()
                dd.SetDatabaseDefaults(db)
                dd.HorizontalMode = TextHorizontalMode.TextCenter
                dd.VerticalMode = TextVerticalMode.TextVerticalMid
                dd.AlignmentPoint = pT6
                dd.Rotation = 0
                dd.Height = 0.2 * visina_slova
                dd.WidthFactor = 0.8
                ' Cells(5) is the value Load rewrote with commas. It lands in the last column,
                ' under the stacked pair of header labels.
                dd.TextString = Convert.ToString(DataGridView1.Rows(i).Cells(5).Value)
                AcBlkTblRcd.AppendEntity(dd)
                tr.AddNewlyCreatedDBObject(dd, True)

                ' The current bottom corners become the next row's top, so rows stack 100 apart.
                ' After n rows the table's bottom is 200 + 100·n from ptStart: for example, 3 rows
                ' end 500 down.
                pTRT1 = pTRB1
                pTRT2 = pTRB2
                pTRT3 = pTRB3
                pTRT4 = pTRB4
                pTRT5 = pTRB5
                pTRT6 = pTRB6
                pTRT7 = pTRB7

            Next

            ' Commit makes every appended line and text permanent in one step, so the header and
            ' all rows appear together.
            tr.Commit()
            tr.Dispose()
        End Using
        End Using


        ' Close runs only after both Using blocks have ended, so the document lock is already
        ' released when the form goes away.
        Me.Close()
        'postavljam fokus na Gcad
        SetFocus(Core.Application.MainWindow.Handle)

        Dim doc2 As Document = Core.Application.DocumentManager.MdiActiveDocument
        ' Two ESC characters (Chr(27)) are queued as command-line input to the document that is
        ' active now, after the form has closed.
        doc2.SendStringToExecute(Chr(27) + Chr(27), True, False, False)

        Exit Sub

' Reached from any run-time error after On Error GoTo greska. The error text is shown as an
' exclamation message box, and the form is left hidden rather than closed.
greska:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)


    End Sub

    ''' <summary>
    ''' The registry value, when present, names the screen on which the form is centred. With no
    ''' matching screen the form keeps the location it already has.
    ''' </summary>
    Private Sub Form10_b_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        'centriranje forme na ekran
        Dim ekran_naziv As String = "0"
        Dim scrn As Screen
        ' GetValue returns Nothing both when the key is missing and when the value is missing (the
        ' default passed is Nothing), and then ekran_naziv keeps "0".
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", Nothing) IsNot Nothing Then
            ekran_naziv = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", Nothing)

        End If
        For Each scrn In Screen.AllScreens
            ' An exact string comparison against each screen's DeviceName. Only the first match
            ' moves the form, because Exit For follows.
            If scrn.DeviceName.ToString = ekran_naziv Then
                Me.StartPosition = FormStartPosition.Manual
                ' Offsets are taken from the working area, rounded to Integer, and added to the
                ' working area's origin. For example, a 1920 x 1040 working area and an 872 x 468
                ' form give l = 524 and T = 286, and a screen at (1920, 0) puts the form at (2444,
                ' 286).
                Dim T As Integer = (scrn.WorkingArea.Height / 2) - (Me.Height / 2)
                Dim l As Integer = (scrn.WorkingArea.Width / 2) - (Me.Width / 2)
                ' The working area's location is the screen's origin in desktop coordinates, so
                ' adding the centred offsets places the form on that particular monitor.
                Me.Location = scrn.WorkingArea.Location + New Point(l, T)
                Exit For
            End If
        Next
    End Sub

End Class
