' Moves drawing objects from one set of coordinates to another using two point lists loaded from
' text files, and can also export the coordinates of selected objects in the same text format.
' Button2 fills ListView1 with source rows and Button3 fills ListView2 with target rows, each row
' holding an id and x, y, z texts; the two lists are paired by row index. Button4 walks the user's
' selection and looks up each object's reference point in ListView1 by exact text; on a match it
' moves the point to the values in the same row of ListView2 and removes that row from both lists.
' Button5 writes "id x y z" lines for a selection through dodaj_upis_u_datoteku, and Str with
' brisi_visak_razmaka shapes numbers the same way on export and on lookup, so an exported file can
' be loaded back as a source list. Both lists must be loaded, with equal row counts, before
' Button4 changes anything.
Imports System.IO
Imports System.ComponentModel

Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Imports Teigha.Geometry
Imports Teigha.Colors
Imports Bricscad.EditorInput

''' <summary>
''' The form's state between clicks lives in its controls: ListView1 and ListView2 hold the paired
''' lists, SaveFileDialog1.FileName carries the export path from Button5 to dodaj_upis_u_datoteku,
''' and CheckBox1 decides in Button4 whether moved points get a zero Z.
''' </summary>
Public Class frm_Ins_Pnt

    ''' <summary>
    ''' VB's Str with the leading zero that it drops before the decimal point (" .5" gives " 0.5",
    ''' "-.5" gives "-0.5"), as the list loaders write such values, so that coordinates between -1
    ''' and 1 match their rows.
    ''' </summary>
    Private Function Str(ByVal value As Double) As String
        ' Inside this class an unqualified call to Str resolves to this function, because a class
        ' member takes precedence over the Str of the Conversion module. The module function is
        ' therefore named in full here, since a bare Str would call this function again.
        ' Conversion.Str formats with a period whatever the culture and puts a leading space
        ' before non-negative values, and callers later strip or collapse that space.
        Return Conversion.Str(value).Replace(" .", " 0.").Replace("-.", "-0.")
    End Function

    ''' <summary>
    ''' Passes the host application's main window handle to SetFocus and then closes the form; the
    ''' drawing and both lists are left unchanged.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        SetFocus(Application.MainWindow.Handle)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the source list into ListView1 from a text file holding one point per line as "id x y
    ''' z" separated by spaces. Each row's text is the id, and its three subitems are the coordinate
    ''' texts that Button4 compares with the formatted positions of selected objects.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        '   11.02.2016

        On Error Resume Next
        ' Under the On Error Resume Next above, a failing statement, such as reading a fourth word
        ' from a line that has fewer words, is passed over and execution continues, so a malformed
        ' line does not stop the load with an error. When several files are picked, FileName holds
        ' the first of them, and that file is the one read below.
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.DefaultExt = ".txt"
        OpenFileDialog1.Filter = "TXT Files (*.txt*)|*.txt"
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.RestoreDirectory = True

        Dim fs As FileStream
        Dim sr As StreamWriter
        Dim sw As StreamReader
        Dim zapis, Line As String
        Dim new_item As ListViewItem
        Dim Words As String
        Dim Separators As Char() = New Char() {" "}


        ' Nothing is cleared or read unless the dialog returns OK, so cancelling keeps the list
        ' that was already loaded.
        Dim result As DialogResult = OpenFileDialog1.ShowDialog()

        If result = DialogResult.OK Then

            ' Clearing first makes a load replace the list rather than add to it, so row indexes
            ' restart at 0. Button4 relies on this when it pairs ListView1 row i with ListView2
            ' row i.
            ListView1.Items.Clear()
            sw = File.OpenText(OpenFileDialog1.FileName)
            ' Peek returns -1 at the end of the stream, so the loop reads until no characters
            ' remain, including a last line that has no line break.
            Do While sw.Peek() >= 0
                Line = sw.ReadLine()
                ' Collapsing runs of spaces first lets Split on a single space give one word per
                ' value; "5   1.2    3.4 0" becomes "5 1.2 3.4 0" and splits into four words.
                ' Leading spaces are shortened but not trimmed, so a line that starts with a space
                ' gives an empty first word.
                Line = brisi_visak_razmaka(Line)
                ' A line with no space at all, such as an empty line or a lone word, is skipped by
                ' jumping to the label at the end of the loop.
                If InStr(1, Line, " ") = 0 Then GoTo next_i

                Words = Line : ' String je definiran iznad, prije While ponavljanja
                ' Separators je definiran iznad, prije While ponavljanja
                Dim Words2 As String() = Words.Split(Separators)

                new_item = New ListViewItem
                ' Items.Add returns the ListViewItem it creates with the id as its text, so the
                ' item made on the line above is replaced. Subitems added to the returned item
                ' become columns 1 to 3, which are the indexes Button4 reads.
                new_item = ListView1.Items.Add(Words2(0))
                ' A value written without a leading zero gets one, so ".75" becomes "0.75" and
                ' equals the text Str produces for 0.75 during lookup.
                If Strings.Left(Words2(1).ToString, 1) = "." Then
                    Words2(1) = "0" & Words2(1)
                    Words2(1) = Words2(1).Replace(" ", "")
                End If
                If Strings.Left(Words2(1).ToString, 2) = "-." Then
                    ' The minus sign is kept, a zero is inserted, and the rest is appended after
                    ' it. For "-.75", Left gives "-", Right with length 4 gives ".75", and the
                    ' result is "-0.75".
                    Words2(1) = Strings.Left(Words2(1).ToString, 1) & "0" & Strings.Right(Words2(1), Words2(1).Length - 1)
                    Words2(1) = Words2(1).Replace(" ", "")
                End If
                If Strings.Left(Words2(2).ToString, 1) = "." Then
                    Words2(2) = "0" & Words2(2)
                    Words2(2) = Words2(2).Replace(" ", "")
                End If
                If Strings.Left(Words2(2).ToString, 2) = "-." Then
                    Words2(2) = Strings.Left(Words2(2).ToString, 1) & "0" & Strings.Right(Words2(2), Words2(2).Length - 1)
                    Words2(2) = Words2(2).Replace(" ", "")
                End If
                If Strings.Left(Words2(3).ToString, 1) = "." Then
                    Words2(3) = "0" & Words2(3)
                    Words2(3) = Words2(3).Replace(" ", "")
                End If
                If Strings.Left(Words2(3).ToString, 2) = "-." Then
                    Words2(3) = Strings.Left(Words2(3).ToString, 1) & "0" & Strings.Right(Words2(3), Words2(3).Length - 1)
                    Words2(3) = Words2(3).Replace(" ", "")
                End If
                ' Only the first four words of a line are used; anything after the Z value is
                ' ignored.
                new_item.SubItems.Add(Words2(1))
                new_item.SubItems.Add(Words2(2))
                new_item.SubItems.Add(Words2(3))
next_i:
            Loop
            sw.Close()

        End If
    End Sub

    ''' <summary>
    ''' Exports the positions of selected drawing objects to a text file as "n x y z" lines, where n
    ''' is the object's 1-based position in the selection. A line's two ends and each polyline
    ''' vertex give one output line each, all with the same n. The spacing and number form match
    ''' what Button2 and Button3 load, so the file can be reopened as a list.
    ''' </summary>
    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        'TxtLista
        '   11.02.2016

        On Error Resume Next
        Dim txt As String
        txt = ""
        SaveFileDialog1.Filter = "TXT Files (*.txt*)|*.txt"

        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
            ' Writing an empty string with append set to False creates the file or empties an
            ' existing one. This step is needed because dodaj_upis_u_datoteku appends only to a
            ' file that already exists. Without it, nothing would be written to a new path, and
            ' old content would stay at the top of an existing file.
            My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, txt, False)
        Else
            ' Cancelling the dialog leaves the form visible and reads nothing from the drawing.
            Exit Sub
        End If

        '--------------------------------------------------------------------------------------
        Me.Hide()
        ' The form is hidden so the user can pick objects in the drawing; it is shown again at the
        ' end of the handler.
        SetFocus(Application.MainWindow.Handle)
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        ' Locking the document lets this form event open database objects; the Using below
        ' releases the lock after every selected object has been processed.
        Dim doclock As DocumentLock = acDoc.LockDocument
        Dim red_teksta As String
        '--------------------------------------------------------------------------------------

        Dim nReply As PromptSelectionResult
        Dim ssetEnt As SelectionSet
        Dim objId As ObjectId
        Dim IDs As ObjectIdCollection
        Dim br As Integer

        Using doclock
            'izaberi elemente-----------------------
            nReply = acDoc.Editor.GetSelection()
            ' If the selection prompt is cancelled, no lines are written and the file stays empty
            ' from the earlier truncation.
            If (nReply.Status = PromptStatus.OK) Then
                ssetEnt = nReply.Value
                IDs = New ObjectIdCollection
                IDs = New ObjectIdCollection(ssetEnt.GetObjectIds())
                ' br counts every selected object, including types that produce no output, so ids
                ' in the file can skip numbers. Selecting a circle, then a hatch, then a point
                ' writes rows with ids 1 and 3.
                br = 0
                For Each objId In IDs
                    br = br + 1
                    ' Each selected object is read in its own transaction, which is started and
                    ' committed on each pass of the loop.
                    Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
                        Dim acBlkTbl As BlockTable
                        acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
                        Dim acBlkTblRec As BlockTableRecord
                        acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                        Dim cadEnt As Entity
                        cadEnt = acTrans.GetObject(objId, OpenMode.ForWrite)

                        ' A block reference is reported by its insertion Position.
                        If TypeOf cadEnt Is BlockReference Then
                            Dim xx As BlockReference = CType(cadEnt, BlockReference)

                            ' Rounding to three decimals happens before formatting, and Math.Round
                            ' by default rounds a midpoint to the even neighbour, so 2.0625
                            ' becomes 2.062 rather than 2.063. Button4 rounds the same way, so
                            ' exported and looked-up texts agree.
                            Dim x As String = Str(Math.Round(xx.Position.X, 3))
                            Dim y As String = Str(Math.Round(xx.Position.Y, 3))
                            Dim z As String = Str(Math.Round(xx.Position.Z, 3))
                            x = x.Replace(",", ".")
                            y = y.Replace(",", ".")
                            z = z.Replace(",", ".")
                            ' Str puts a leading space before non-negative numbers, so the joined
                            ' text contains double spaces, which the next call collapses. For
                            ' object 3 at (12.346, -0.5, 0) the join is "3  12.346 -0.5  0" and
                            ' the result is "3 12.346 -0.5 0".
                            red_teksta = br & " " & x & " " & y & " " & z
                            red_teksta = brisi_visak_razmaka(red_teksta)
                            ' Each call opens the output file, appends one line and closes it
                            ' again, so every line is on disk as soon as it is written.
                            Call dodaj_upis_u_datoteku(red_teksta)
                        End If

                        ' A point object is reported by its Position, the same property Button4
                        ' uses to match it.
                        If TypeOf cadEnt Is DBPoint Then
                            Dim xx As DBPoint = CType(cadEnt, DBPoint)

                            Dim x As String = Str(Math.Round(xx.Position.X, 3))
                            Dim y As String = Str(Math.Round(xx.Position.Y, 3))
                            Dim z As String = Str(Math.Round(xx.Position.Z, 3))
                            x = x.Replace(",", ".")
                            y = y.Replace(",", ".")
                            z = z.Replace(",", ".")
                            red_teksta = br & " " & x & " " & y & " " & z
                            red_teksta = brisi_visak_razmaka(red_teksta)
                            Call dodaj_upis_u_datoteku(red_teksta)
                        End If

                        ' Single-line text is reported by its Position.
                        If TypeOf cadEnt Is DBText Then
                            Dim xx As DBText = CType(cadEnt, DBText)

                            Dim x As String = Str(Math.Round(xx.Position.X, 3))
                            Dim y As String = Str(Math.Round(xx.Position.Y, 3))
                            Dim z As String = Str(Math.Round(xx.Position.Z, 3))
                            x = x.Replace(",", ".")
                            y = y.Replace(",", ".")
                            z = z.Replace(",", ".")
                            red_teksta = br & " " & x & " " & y & " " & z
                            red_teksta = brisi_visak_razmaka(red_teksta)
                            Call dodaj_upis_u_datoteku(red_teksta)
                        End If

                        ' Multiline text exposes its point as Location rather than Position, so
                        ' this branch reads Location; Button4 matches multiline text on the same
                        ' property.
                        If TypeOf cadEnt Is MText Then
                            Dim xx As MText = CType(cadEnt, MText)

                            Dim x As String = Str(Math.Round(xx.Location.X, 3))
                            Dim y As String = Str(Math.Round(xx.Location.Y, 3))
                            Dim z As String = Str(Math.Round(xx.Location.Z, 3))
                            x = x.Replace(",", ".")
                            y = y.Replace(",", ".")
                            z = z.Replace(",", ".")
                            red_teksta = br & " " & x & " " & y & " " & z
                            red_teksta = brisi_visak_razmaka(red_teksta)
                            Call dodaj_upis_u_datoteku(red_teksta)
                        End If

                        ' Circles and arcs are reported by their centre only; radius and angles
                        ' are not written.
                        If TypeOf cadEnt Is Circle Then
                            Dim xx As Circle = CType(cadEnt, Circle)

                            Dim x As String = Str(Math.Round(xx.Center.X, 3))
                            Dim y As String = Str(Math.Round(xx.Center.Y, 3))
                            Dim z As String = Str(Math.Round(xx.Center.Z, 3))
                            x = x.Replace(",", ".")
                            y = y.Replace(",", ".")
                            z = z.Replace(",", ".")
                            red_teksta = br & " " & x & " " & y & " " & z
                            red_teksta = brisi_visak_razmaka(red_teksta)
                            Call dodaj_upis_u_datoteku(red_teksta)
                        End If

                        If TypeOf cadEnt Is Arc Then
                            Dim xx As Arc = CType(cadEnt, Arc)

                            Dim x As String = Str(Math.Round(xx.Center.X, 3))
                            Dim y As String = Str(Math.Round(xx.Center.Y, 3))
                            Dim z As String = Str(Math.Round(xx.Center.Z, 3))
                            x = x.Replace(",", ".")
                            y = y.Replace(",", ".")
                            z = z.Replace(",", ".")
                            red_teksta = br & " " & x & " " & y & " " & z
                            red_teksta = brisi_visak_razmaka(red_teksta)
                            Call dodaj_upis_u_datoteku(red_teksta)
                        End If

                        ' A line writes two rows with the same id, the start point first and the
                        ' end point second; Button4 searches for the two ends in the same order.
                        If TypeOf cadEnt Is Line Then
                            Dim xx As Line = CType(cadEnt, Line)

                            ' The start point is formatted and written in full before the end
                            ' point is read.
                            Dim x1 As String = Str(Math.Round(xx.StartPoint.X, 3))
                            Dim y1 As String = Str(Math.Round(xx.StartPoint.Y, 3))
                            Dim z1 As String = Str(Math.Round(xx.StartPoint.Z, 3))
                            x1 = x1.Replace(",", ".")
                            y1 = y1.Replace(",", ".")
                            z1 = z1.Replace(",", ".")
                            red_teksta = br & " " & x1 & " " & y1 & " " & z1
                            red_teksta = brisi_visak_razmaka(red_teksta)
                            Call dodaj_upis_u_datoteku(red_teksta)


                            Dim x2 As String = Str(Math.Round(xx.EndPoint.X, 3))
                            Dim y2 As String = Str(Math.Round(xx.EndPoint.Y, 3))
                            Dim z2 As String = Str(Math.Round(xx.EndPoint.Z, 3))
                            x2 = x2.Replace(",", ".")
                            y2 = y2.Replace(",", ".")
                            z2 = z2.Replace(",", ".")
                            red_teksta = br & " " & x2 & " " & y2 & " " & z2
                            red_teksta = brisi_visak_razmaka(red_teksta)
                            Call dodaj_upis_u_datoteku(red_teksta)
                        End If

                        ' A lightweight polyline gives one row per vertex in vertex order. Its
                        ' vertices are 2D, so the Z written is Str(0), which becomes "0" after the
                        ' spaces are collapsed, the exact text Button4 compares for these
                        ' polylines.
                        If TypeOf cadEnt Is Polyline Then
                            Dim xx As Polyline = CType(cadEnt, Polyline)
                            Dim po As Point2d
                            ' Bulge and widths are read for each vertex, but only X and Y go into
                            ' the file.
                            Dim brtjemena As Integer = xx.NumberOfVertices
                            Dim bug As Double, sw, ew As Double
                            For i As Integer = 0 To brtjemena - 1
                                po = xx.GetPoint2dAt(i)
                                bug = xx.GetBulgeAt(i)
                                sw = xx.GetStartWidthAt(i)
                                ew = xx.GetEndWidthAt(i)

                                Dim x As String = Str(Math.Round(po.X, 3))
                                Dim y As String = Str(Math.Round(po.Y, 3))
                                Dim z1 As Double = 0

                                x = x.Replace(",", ".")
                                y = y.Replace(",", ".")
                                red_teksta = br & " " & x & " " & y & " " & Str(z1)
                                red_teksta = brisi_visak_razmaka(red_teksta)
                                Call dodaj_upis_u_datoteku(red_teksta)

                            Next
                        End If

                        ' Old-style 2D polylines are enumerated as the ObjectIds of their vertex
                        ' objects. Each vertex is opened through the same transaction as the
                        ' polyline, so it is read inside it.
                        If TypeOf cadEnt Is Polyline2d Then
                            Dim xx As Polyline2d = CType(cadEnt, Polyline2d)

                            Dim vId As ObjectId, verTx As Vertex2d
                            For Each vId In xx
                                verTx = acTrans.GetObject(vId, OpenMode.ForWrite)

                                Dim x As String = Str(Math.Round(verTx.Position.X, 3))
                                Dim y As String = Str(Math.Round(verTx.Position.Y, 3))
                                Dim z As String = Str(Math.Round(verTx.Position.Z, 3))
                                x = x.Replace(",", ".")
                                y = y.Replace(",", ".")
                                z = z.Replace(",", ".")
                                red_teksta = br & " " & x & " " & y & " " & z
                                red_teksta = brisi_visak_razmaka(red_teksta)
                                Call dodaj_upis_u_datoteku(red_teksta)

                            Next
                        End If

                        ' 3D polyline vertices are handled the same way, and each row carries the
                        ' vertex's own Z.
                        If TypeOf cadEnt Is Polyline3d Then
                            Dim xx As Polyline3d = CType(cadEnt, Polyline3d)

                            Dim vId As ObjectId, verTx As PolylineVertex3d
                            For Each vId In xx
                                verTx = acTrans.GetObject(vId, OpenMode.ForWrite)

                                Dim x As String = Str(Math.Round(verTx.Position.X, 3))
                                Dim y As String = Str(Math.Round(verTx.Position.Y, 3))
                                Dim z As String = Str(Math.Round(verTx.Position.Z, 3))
                                x = x.Replace(",", ".")
                                y = y.Replace(",", ".")
                                z = z.Replace(",", ".")
                                red_teksta = br & " " & x & " " & y & " " & z
                                red_teksta = brisi_visak_razmaka(red_teksta)
                                Call dodaj_upis_u_datoteku(red_teksta)

                            Next
                        End If
                        ' Committing ends each per-object transaction normally; this handler sets
                        ' no properties on the objects it opens.
                        acTrans.Commit()
                        acTrans.Dispose()

                    End Using
                Next

            End If
        End Using
        '--------------------------------------------------------------------------------------
        Me.Show()

    End Sub


    ''' <summary>
    ''' Appends one line to the file named by SaveFileDialog1.FileName, so it depends on Button5
    ''' having chosen that name and created the file first. If the file does not exist, the line is
    ''' dropped without any message. The function has no declared return type, so it returns True as
    ''' an Object, and every caller ignores it.
    ''' </summary>
    Function dodaj_upis_u_datoteku(ByVal red_teksta As String)
        Dim sw As System.IO.StreamWriter
        If My.Computer.FileSystem.FileExists(SaveFileDialog1.FileName) Then
            sw = IO.File.AppendText(SaveFileDialog1.FileName)
            sw.WriteLine(red_teksta)
            sw.Flush()
            sw.Close()
        End If
        Return True
    End Function

    ''' <summary>
    ''' The handler leaves e.Cancel False, so the dialog closes normally and Button5 reads the
    ''' chosen name afterwards.
    ''' </summary>
    Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
    End Sub

    ''' <summary>
    ''' Nothing is done on load; the form is placed in the Shown handler instead.
    ''' </summary>
    Private Sub frm_Ins_Pnt_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
    End Sub


    ''' <summary>
    ''' Collapses runs of spaces by replacing runs of eight, then seven, and so on down to two with
    ''' a single space, longest first. For nine spaces the eight-space pass leaves two, and the
    ''' two-space pass leaves one; for three spaces only the three-space pass applies. Leading and
    ''' trailing runs are shortened but kept. The same function shapes loaded lines in Button2 and
    ''' Button3 and exported lines in Button5, which keeps both sides in one form.
    ''' </summary>
    Function brisi_visak_razmaka(ByVal str_string As String) As String
        str_string = str_string.Replace("        ", " ")
        str_string = str_string.Replace("       ", " ")
        str_string = str_string.Replace("      ", " ")
        str_string = str_string.Replace("     ", " ")
        str_string = str_string.Replace("    ", " ")
        str_string = str_string.Replace("   ", " ")
        str_string = str_string.Replace("  ", " ")
        Return str_string
    End Function


    ''' <summary>
    ''' Loads the target list into ListView2 with the same parsing as Button2, except that any file
    ''' type can be picked. Row i here is the destination for row i of ListView1, so the two files
    ''' must list their points in the same order.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        '   11.02.2016

        On Error Resume Next
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.DefaultExt = "*.*"
        ' The "All files" entry comes first in the filter string, so it is the one selected when
        ' the dialog opens.
        OpenFileDialog1.Filter = "All files (*.*)|*.*|Text files (*.txt)|*.txt"
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.RestoreDirectory = True

        Dim fs As FileStream
        Dim sr As StreamWriter
        Dim sw As StreamReader
        Dim zapis, Line As String
        Dim new_item As ListViewItem
        Dim Words As String
        Dim Separators As Char() = New Char() {" "}


        Dim result As DialogResult = OpenFileDialog1.ShowDialog()

        If result = DialogResult.OK Then

            ' Clearing restarts the row indexes at 0, so they line up with ListView1 after both
            ' loads.
            ListView2.Items.Clear()
            sw = File.OpenText(OpenFileDialog1.FileName)
            Do While sw.Peek() >= 0
                Line = sw.ReadLine()
                Line = brisi_visak_razmaka(Line)
                If InStr(1, Line, " ") = 0 Then GoTo next_i

                Words = Line : ' String je definiran iznad, prije While ponavljanja
                ' Separators je definiran iznad, prije While ponavljanja
                Dim Words2 As String() = Words.Split(Separators)

                new_item = New ListViewItem
                new_item = ListView2.Items.Add(Words2(0))
                If Strings.Left(Words2(1).ToString, 1) = "." Then
                    Words2(1) = "0" & Words2(1)
                    Words2(1) = Words2(1).Replace(" ", "")
                End If
                If Strings.Left(Words2(1).ToString, 2) = "-." Then
                    Words2(1) = Strings.Left(Words2(1).ToString, 1) & "0" & Strings.Right(Words2(1), Words2(1).Length - 1)
                    Words2(1) = Words2(1).Replace(" ", "")
                End If
                If Strings.Left(Words2(2).ToString, 1) = "." Then
                    Words2(2) = "0" & Words2(2)
                    Words2(2) = Words2(2).Replace(" ", "")
                End If
                If Strings.Left(Words2(2).ToString, 2) = "-." Then
                    Words2(2) = Strings.Left(Words2(2).ToString, 1) & "0" & Strings.Right(Words2(2), Words2(2).Length - 1)
                    Words2(2) = Words2(2).Replace(" ", "")
                End If
                If Strings.Left(Words2(3).ToString, 1) = "." Then
                    Words2(3) = "0" & Words2(3)
                    Words2(3) = Words2(3).Replace(" ", "")
                End If
                If Strings.Left(Words2(3).ToString, 2) = "-." Then
                    Words2(3) = Strings.Left(Words2(3).ToString, 1) & "0" & Strings.Right(Words2(3), Words2(3).Length - 1)
                    Words2(3) = Words2(3).Replace(" ", "")
                End If
                new_item.SubItems.Add(Words2(1))
                new_item.SubItems.Add(Words2(2))
                new_item.SubItems.Add(Words2(3))
next_i:
            Loop
            sw.Close()

        End If

    End Sub

    ''' <summary>
    ''' Moves selected objects so that each point found in ListView1 goes to the coordinates in the
    ''' same row of ListView2. Each object's reference point is rounded and formatted as in Button5
    ''' and compared as text with the ListView1 rows. On the first match the object or vertex is
    ''' moved, and that row is removed from both lists, which keeps them paired and uses each row at
    ''' most once. Objects with no matching row stay where they are.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        '   11.02.2016

        On Error GoTo greska

        Dim txt As String
        txt = ""
        ' Both checks run before the form is hidden, so after a warning the user can load the
        ' lists and click again.
        If ListView1.Items.Count = 0 Then
            MsgBox("Lista točaka je prazna!", MsgBoxStyle.OkOnly, "ESScad")
            Exit Sub
        End If
        ' The lists are paired by row index, so unequal counts are refused; equal counts alone do
        ' not prove that the rows belong together.
        If ListView1.Items.Count <> ListView2.Items.Count Then
            MsgBox("Liste točaka nemaju isti broj redova!", MsgBoxStyle.OkOnly, "ESScad")
            Exit Sub
        End If
        '--------------------------------------------------------------------------------------
        Me.Hide()
        SetFocus(Application.MainWindow.Handle)
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        ' The document is locked so this form event can open objects for write; the Using below
        ' releases the lock after the whole selection is processed.
        Dim doclock As DocumentLock = acDoc.LockDocument
        Dim red_teksta As String
        '--------------------------------------------------------------------------------------

        Dim nReply As PromptSelectionResult
        Dim ssetEnt As SelectionSet
        Dim objId As ObjectId
        Dim IDs As ObjectIdCollection
        ' br counts processed objects, and br_posto counts how many progress messages have been
        ' shown. br2 and br3 hold the index of the matched row for the current point, or -1 when
        ' none has matched.
        Dim br, br_posto, br2, br3 As Integer

        Using doclock
            'izaberi elemente-----------------------
            nReply = acDoc.Editor.GetSelection()
            If (nReply.Status = PromptStatus.OK) Then
                ssetEnt = nReply.Value
                IDs = New ObjectIdCollection
                IDs = New ObjectIdCollection(ssetEnt.GetObjectIds())
                ' Both counters start at zero for each run, so progress is measured against this
                ' selection only.
                br = 0 : br_posto = 0
                For Each objId In IDs
                    br = br + 1
                    ' Progress thresholds are tested in order, each only while br_posto equals its
                    ' step, so each message appears at most once. Several can appear in one pass
                    ' when the selection is small. With 5 objects, at br = 1 the 10 % test (1 ≥
                    ' 0.5) and the 20 % test (1 ≥ 1.0) both pass, while 30 % waits until br = 2.
                    If br_posto = 0 Then
                        If br >= ssetEnt.Count * 0.1 Then
                            acDoc.Editor.WriteMessage("Izvrseno 10 posto konvertiranja... pricekajte... " & vbNewLine)
                            br_posto = br_posto + 1
                        End If
                    End If

                    ' From the 20 % step on, UpdateScreen follows each message so the command line
                    ' is repainted during the long loop.
                    If br_posto = 1 Then
                        If br >= ssetEnt.Count * 0.2 Then
                            acDoc.Editor.WriteMessage("Izvrseno 20 posto konvertiranja... pricekajte... " & vbNewLine)
                            acDoc.Editor.UpdateScreen()
                            br_posto = br_posto + 1
                        End If
                    End If

                    If br_posto = 2 Then
                        If br >= ssetEnt.Count * 0.3 Then
                            acDoc.Editor.WriteMessage("Izvrseno 30 posto konvertiranja... pricekajte... " & vbNewLine)
                            acDoc.Editor.UpdateScreen()
                            br_posto = br_posto + 1
                        End If
                    End If

                    If br_posto = 3 Then
                        If br >= ssetEnt.Count * 0.4 Then
                            acDoc.Editor.WriteMessage("Izvrseno 40 posto konvertiranja... pricekajte... " & vbNewLine)
                            acDoc.Editor.UpdateScreen()
                            br_posto = br_posto + 1
                        End If
                    End If

                    If br_posto = 4 Then
                        If br >= ssetEnt.Count * 0.5 Then
                            acDoc.Editor.WriteMessage("Izvrseno 50 posto konvertiranja... pricekajte... " & vbNewLine)
                            acDoc.Editor.UpdateScreen()
                            br_posto = br_posto + 1
                        End If
                    End If

                    If br_posto = 5 Then
                        If br >= ssetEnt.Count * 0.6 Then
                            acDoc.Editor.WriteMessage("Izvrseno 60 posto konvertiranja... pricekajte... " & vbNewLine)
                            acDoc.Editor.UpdateScreen()
                            br_posto = br_posto + 1
                        End If
                    End If

                    If br_posto = 6 Then
                        If br >= ssetEnt.Count * 0.7 Then
                            acDoc.Editor.WriteMessage("Izvrseno 70 posto konvertiranja... pricekajte... " & vbNewLine)
                            acDoc.Editor.UpdateScreen()
                            br_posto = br_posto + 1
                        End If
                    End If

                    If br_posto = 7 Then
                        If br >= ssetEnt.Count * 0.8 Then
                            acDoc.Editor.WriteMessage("Izvrseno 80 posto konvertiranja... pricekajte... " & vbNewLine)
                            acDoc.Editor.UpdateScreen()
                            br_posto = br_posto + 1
                        End If
                    End If

                    If br_posto = 8 Then
                        If br >= ssetEnt.Count * 0.9 Then
                            acDoc.Editor.WriteMessage("Izvrseno 90 posto konvertiranja... pricekajte... " & vbNewLine)
                            acDoc.Editor.UpdateScreen()
                            br_posto = br_posto + 1
                        End If
                    End If

                    ' Each object gets its own transaction. If an error jumps to greska, objects
                    ' whose transactions were already committed keep their new positions.
                    Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
                        Dim acBlkTbl As BlockTable
                        acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId, OpenMode.ForRead)
                        Dim acBlkTblRec As BlockTableRecord
                        acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                        Dim cadEnt As Entity
                        cadEnt = acTrans.GetObject(objId, OpenMode.ForWrite)

                        ' Both indexes are reset for each object, so a match recorded for the
                        ' previous object is not removed a second time.
                        br2 = -1 : br3 = -1

                        If TypeOf cadEnt Is BlockReference Then
                            Dim xx As BlockReference = CType(cadEnt, BlockReference)

                            ' The position is formatted exactly as in Button5 and then has its
                            ' spaces stripped, so 12.346 becomes "12.346" and -0.5 becomes "-0.5",
                            ' the same texts that Button2 stores for those values.
                            Dim x As String = Str(Math.Round(xx.Position.X, 3))
                            Dim y As String = Str(Math.Round(xx.Position.Y, 3))
                            Dim z As String = Str(Math.Round(xx.Position.Z, 3))
                            x = x.Replace(",", ".")
                            y = y.Replace(",", ".")
                            z = z.Replace(",", ".")
                            x = x.Replace(" ", "")
                            y = y.Replace(" ", "")
                            z = z.Replace(" ", "")

                            'for listview 1 to listview 2
                            For i As Integer = 0 To ListView1.Items.Count - 1
                                ' All three texts must be equal, so a point at 12.346 does not
                                ' match a row holding "12.3460" or "12.35". Exit For makes the
                                ' first matching row the only one used.
                                If ListView1.Items(i).SubItems(1).Text() = x And ListView1.Items(i).SubItems(2).Text() = y And ListView1.Items(i).SubItems(3).Text() = z Then
                                    ' dec_sep finds the current culture's decimal separator:
                                    ' 0.6.ToString gives "0.6" or "0,6", and its second character
                                    ' is that separator. The target texts are rewritten to use it,
                                    ' so that CDbl, which parses by the current culture, reads
                                    ' them as written; under a comma culture "1.25" becomes "1,25"
                                    ' and CDbl gives 1.25.
                                    Dim dec_sep As Double = 0.6
                                    Dim lv_x As String = ListView2.Items(i).SubItems(1).Text()
                                    Dim lv_y As String = ListView2.Items(i).SubItems(2).Text()
                                    Dim lv_z As String = ListView2.Items(i).SubItems(3).Text()
                                    If Mid(dec_sep.ToString, 2, 1) = "." Then
                                        lv_x = lv_x.Replace(",", ".")
                                        lv_y = lv_y.Replace(",", ".")
                                        lv_z = lv_z.Replace(",", ".")
                                    End If
                                    If Mid(dec_sep.ToString, 2, 1) = "," Then
                                        lv_x = lv_x.Replace(".", ",")
                                        lv_y = lv_y.Replace(".", ",")
                                        lv_z = lv_z.Replace(".", ",")
                                    End If
                                    ' CDbl raises an error on text it cannot read, which sends the
                                    ' whole handler to greska.
                                    Dim NewPosition As New Point3d(CDbl(lv_x), CDbl(lv_y), CDbl(lv_z))
                                    ' With CheckBox1 checked, the target Z is replaced by 0 while
                                    ' X and Y still come from ListView2.
                                    If CheckBox1.Checked = True Then
                                        NewPosition = New Point3d(CDbl(lv_x), CDbl(lv_y), 0)
                                    End If
                                    ' The three vectors are the unit X, Y and Z axes, and the same
                                    ' triple is passed for both frames, so the rotation part
                                    ' cancels and AlignCoordinateSystem yields a pure translation
                                    ' from the current position to NewPosition. For a block at
                                    ' (10, 5, 0) sent to (12, 8, 0) the matrix shifts by (2, 3,
                                    ' 0).
                                    Dim BeforeMatrix As Vector3d = New Vector3d(1, 0, 0)
                                    Dim AfterMatrix As Vector3d = New Vector3d(0, 1, 0)
                                    Dim ToWorldMatrix As Vector3d = New Vector3d(0, 0, 1)
                                    Dim TheMatrix3d As Matrix3d = Teigha.Geometry.Matrix3d.AlignCoordinateSystem(xx.Position, AfterMatrix, BeforeMatrix, ToWorldMatrix, NewPosition, AfterMatrix, BeforeMatrix, ToWorldMatrix)
                                    ' TransformBy moves the whole object by that translation, so
                                    ' its size and orientation stay as they were and only its
                                    ' location changes.
                                    xx.TransformBy(TheMatrix3d)
                                    br2 = i
                                    Exit For
                                End If
                            Next i

                            ' Removing the used row from both lists at the same index keeps the
                            ' remaining rows paired, and a second object at the same coordinates
                            ' cannot use that row again. A repeated row in the file would still be
                            ' available to it.
                            If br2 >= 0 Then
                                ListView1.Items.Item(br2).Remove()
                                ListView2.Items.Item(br2).Remove()
                            End If
                        End If

                        ' Points follow the same match-and-move steps as block references, using
                        ' their Position.
                        If TypeOf cadEnt Is DBPoint Then
                            Dim xx As DBPoint = CType(cadEnt, DBPoint)

                            Dim x As String = Str(Math.Round(xx.Position.X, 3))
                            Dim y As String = Str(Math.Round(xx.Position.Y, 3))
                            Dim z As String = Str(Math.Round(xx.Position.Z, 3))
                            x = x.Replace(",", ".")
                            y = y.Replace(",", ".")
                            z = z.Replace(",", ".")
                            x = x.Replace(" ", "")
                            y = y.Replace(" ", "")
                            z = z.Replace(" ", "")

                            'for listview 1 to listview 2
                            For i As Integer = 0 To ListView1.Items.Count - 1
                                If ListView1.Items(i).SubItems(1).Text() = x And ListView1.Items(i).SubItems(2).Text() = y And ListView1.Items(i).SubItems(3).Text() = z Then
                                    Dim dec_sep As Double = 0.6
                                    Dim lv_x As String = ListView2.Items(i).SubItems(1).Text()
                                    Dim lv_y As String = ListView2.Items(i).SubItems(2).Text()
                                    Dim lv_z As String = ListView2.Items(i).SubItems(3).Text()
                                    If Mid(dec_sep.ToString, 2, 1) = "." Then
                                        lv_x = lv_x.Replace(",", ".")
                                        lv_y = lv_y.Replace(",", ".")
                                        lv_z = lv_z.Replace(",", ".")
                                    End If
                                    If Mid(dec_sep.ToString, 2, 1) = "," Then
                                        lv_x = lv_x.Replace(".", ",")
                                        lv_y = lv_y.Replace(".", ",")
                                        lv_z = lv_z.Replace(".", ",")
                                    End If
                                    Dim NewPosition As New Point3d(CDbl(lv_x), CDbl(lv_y), CDbl(lv_z))
                                    If CheckBox1.Checked = True Then
                                        NewPosition = New Point3d(CDbl(lv_x), CDbl(lv_y), 0)
                                    End If
                                    Dim BeforeMatrix As Vector3d = New Vector3d(1, 0, 0)
                                    Dim AfterMatrix As Vector3d = New Vector3d(0, 1, 0)
                                    Dim ToWorldMatrix As Vector3d = New Vector3d(0, 0, 1)
                                    Dim TheMatrix3d As Matrix3d = Teigha.Geometry.Matrix3d.AlignCoordinateSystem(xx.Position, AfterMatrix, BeforeMatrix, ToWorldMatrix, NewPosition, AfterMatrix, BeforeMatrix, ToWorldMatrix)
                                    xx.TransformBy(TheMatrix3d)
                                    br2 = i
                                    Exit For
                                End If
                            Next i

                            If br2 >= 0 Then
                                ListView1.Items.Item(br2).Remove()
                                ListView2.Items.Item(br2).Remove()
                            End If
                        End If

                        ' Single-line text follows the same steps, using its Position for matching
                        ' and as the origin of the translation.
                        If TypeOf cadEnt Is DBText Then
                            Dim xx As DBText = CType(cadEnt, DBText)

                            Dim x As String = Str(Math.Round(xx.Position.X, 3))
                            Dim y As String = Str(Math.Round(xx.Position.Y, 3))
                            Dim z As String = Str(Math.Round(xx.Position.Z, 3))
                            x = x.Replace(",", ".")
                            y = y.Replace(",", ".")
                            z = z.Replace(",", ".")
                            x = x.Replace(" ", "")
                            y = y.Replace(" ", "")
                            z = z.Replace(" ", "")

                            'for listview 1 to listview 2
                            For i As Integer = 0 To ListView1.Items.Count - 1
                                If ListView1.Items(i).SubItems(1).Text() = x And ListView1.Items(i).SubItems(2).Text() = y And ListView1.Items(i).SubItems(3).Text() = z Then
                                    Dim dec_sep As Double = 0.6
                                    Dim lv_x As String = ListView2.Items(i).SubItems(1).Text()
                                    Dim lv_y As String = ListView2.Items(i).SubItems(2).Text()
                                    Dim lv_z As String = ListView2.Items(i).SubItems(3).Text()
                                    If Mid(dec_sep.ToString, 2, 1) = "." Then
                                        lv_x = lv_x.Replace(",", ".")
                                        lv_y = lv_y.Replace(",", ".")
                                        lv_z = lv_z.Replace(",", ".")
                                    End If
                                    If Mid(dec_sep.ToString, 2, 1) = "," Then
                                        lv_x = lv_x.Replace(".", ",")
                                        lv_y = lv_y.Replace(".", ",")
                                        lv_z = lv_z.Replace(".", ",")
                                    End If
                                    Dim NewPosition As New Point3d(CDbl(lv_x), CDbl(lv_y), CDbl(lv_z))
                                    If CheckBox1.Checked = True Then
                                        NewPosition = New Point3d(CDbl(lv_x), CDbl(lv_y), 0)
                                    End If
                                    Dim BeforeMatrix As Vector3d = New Vector3d(1, 0, 0)
                                    Dim AfterMatrix As Vector3d = New Vector3d(0, 1, 0)
                                    Dim ToWorldMatrix As Vector3d = New Vector3d(0, 0, 1)
                                    Dim TheMatrix3d As Matrix3d = Teigha.Geometry.Matrix3d.AlignCoordinateSystem(xx.Position, AfterMatrix, BeforeMatrix, ToWorldMatrix, NewPosition, AfterMatrix, BeforeMatrix, ToWorldMatrix)
                                    xx.TransformBy(TheMatrix3d)
                                    br2 = i
                                    Exit For
                                End If
                            Next i

                            If br2 >= 0 Then
                                ListView1.Items.Item(br2).Remove()
                                ListView2.Items.Item(br2).Remove()
                            End If
                        End If

                        ' Multiline text is matched on Location, and Location is also the origin
                        ' of the translation.
                        If TypeOf cadEnt Is MText Then

                            Dim xx As MText = CType(cadEnt, MText)

                            Dim x As String = Str(Math.Round(xx.Location.X, 3))
                            Dim y As String = Str(Math.Round(xx.Location.Y, 3))
                            Dim z As String = Str(Math.Round(xx.Location.Z, 3))
                            x = x.Replace(",", ".")
                            y = y.Replace(",", ".")
                            z = z.Replace(",", ".")
                            x = x.Replace(" ", "")
                            y = y.Replace(" ", "")
                            z = z.Replace(" ", "")

                            'for listview 1 to listview 2
                            For i As Integer = 0 To ListView1.Items.Count - 1
                                If ListView1.Items(i).SubItems(1).Text() = x And ListView1.Items(i).SubItems(2).Text() = y And ListView1.Items(i).SubItems(3).Text() = z Then
                                    Dim dec_sep As Double = 0.6
                                    Dim lv_x As String = ListView2.Items(i).SubItems(1).Text()
                                    Dim lv_y As String = ListView2.Items(i).SubItems(2).Text()
                                    Dim lv_z As String = ListView2.Items(i).SubItems(3).Text()
                                    If Mid(dec_sep.ToString, 2, 1) = "." Then
                                        lv_x = lv_x.Replace(",", ".")
                                        lv_y = lv_y.Replace(",", ".")
                                        lv_z = lv_z.Replace(",", ".")
                                    End If
                                    If Mid(dec_sep.ToString, 2, 1) = "," Then
                                        lv_x = lv_x.Replace(".", ",")
                                        lv_y = lv_y.Replace(".", ",")
                                        lv_z = lv_z.Replace(".", ",")
                                    End If
                                    Dim NewPosition As New Point3d(CDbl(lv_x), CDbl(lv_y), CDbl(lv_z))
                                    If CheckBox1.Checked = True Then
                                        NewPosition = New Point3d(CDbl(lv_x), CDbl(lv_y), 0)
                                    End If
                                    Dim BeforeMatrix As Vector3d = New Vector3d(1, 0, 0)
                                    Dim AfterMatrix As Vector3d = New Vector3d(0, 1, 0)
                                    Dim ToWorldMatrix As Vector3d = New Vector3d(0, 0, 1)
                                    Dim TheMatrix3d As Matrix3d = Teigha.Geometry.Matrix3d.AlignCoordinateSystem(xx.Location, AfterMatrix, BeforeMatrix, ToWorldMatrix, NewPosition, AfterMatrix, BeforeMatrix, ToWorldMatrix)
                                    xx.TransformBy(TheMatrix3d)
                                    br2 = i
                                    Exit For
                                End If
                            Next i

                            If br2 >= 0 Then
                                ListView1.Items.Item(br2).Remove()
                                ListView2.Items.Item(br2).Remove()
                            End If

                        End If

                        ' A circle is matched and moved by its centre; since the transform is a
                        ' translation, its radius is unchanged.
                        If TypeOf cadEnt Is Circle Then
                            Dim xx As Circle = CType(cadEnt, Circle)

                            Dim x As String = Str(Math.Round(xx.Center.X, 3))
                            Dim y As String = Str(Math.Round(xx.Center.Y, 3))
                            Dim z As String = Str(Math.Round(xx.Center.Z, 3))
                            x = x.Replace(",", ".")
                            y = y.Replace(",", ".")
                            z = z.Replace(",", ".")
                            x = x.Replace(" ", "")
                            y = y.Replace(" ", "")
                            z = z.Replace(" ", "")

                            'for listview 1 to listview 2
                            For i As Integer = 0 To ListView1.Items.Count - 1
                                If ListView1.Items(i).SubItems(1).Text() = x And ListView1.Items(i).SubItems(2).Text() = y And ListView1.Items(i).SubItems(3).Text() = z Then
                                    Dim dec_sep As Double = 0.6
                                    Dim lv_x As String = ListView2.Items(i).SubItems(1).Text()
                                    Dim lv_y As String = ListView2.Items(i).SubItems(2).Text()
                                    Dim lv_z As String = ListView2.Items(i).SubItems(3).Text()
                                    If Mid(dec_sep.ToString, 2, 1) = "." Then
                                        lv_x = lv_x.Replace(",", ".")
                                        lv_y = lv_y.Replace(",", ".")
                                        lv_z = lv_z.Replace(",", ".")
                                    End If
                                    If Mid(dec_sep.ToString, 2, 1) = "," Then
                                        lv_x = lv_x.Replace(".", ",")
                                        lv_y = lv_y.Replace(".", ",")
                                        lv_z = lv_z.Replace(".", ",")
                                    End If
                                    Dim NewPosition As New Point3d(CDbl(lv_x), CDbl(lv_y), CDbl(lv_z))
                                    If CheckBox1.Checked = True Then
                                        NewPosition = New Point3d(CDbl(lv_x), CDbl(lv_y), 0)
                                    End If
                                    Dim BeforeMatrix As Vector3d = New Vector3d(1, 0, 0)
                                    Dim AfterMatrix As Vector3d = New Vector3d(0, 1, 0)
                                    Dim ToWorldMatrix As Vector3d = New Vector3d(0, 0, 1)
                                    Dim TheMatrix3d As Matrix3d = Teigha.Geometry.Matrix3d.AlignCoordinateSystem(xx.Center, AfterMatrix, BeforeMatrix, ToWorldMatrix, NewPosition, AfterMatrix, BeforeMatrix, ToWorldMatrix)
                                    xx.TransformBy(TheMatrix3d)
                                    br2 = i
                                    Exit For
                                End If
                            Next i

                            If br2 >= 0 Then
                                ListView1.Items.Item(br2).Remove()
                                ListView2.Items.Item(br2).Remove()
                            End If
                        End If

                        ' An arc is matched and moved by its centre, keeping its radius and
                        ' angles.
                        If TypeOf cadEnt Is Arc Then
                            Dim xx As Arc = CType(cadEnt, Arc)

                            Dim x As String = Str(Math.Round(xx.Center.X, 3))
                            Dim y As String = Str(Math.Round(xx.Center.Y, 3))
                            Dim z As String = Str(Math.Round(xx.Center.Z, 3))
                            x = x.Replace(",", ".")
                            y = y.Replace(",", ".")
                            z = z.Replace(",", ".")
                            x = x.Replace(" ", "")
                            y = y.Replace(" ", "")
                            z = z.Replace(" ", "")

                            'for listview 1 to listview 2
                            For i As Integer = 0 To ListView1.Items.Count - 1
                                If ListView1.Items(i).SubItems(1).Text() = x And ListView1.Items(i).SubItems(2).Text() = y And ListView1.Items(i).SubItems(3).Text() = z Then
                                    Dim dec_sep As Double = 0.6
                                    Dim lv_x As String = ListView2.Items(i).SubItems(1).Text()
                                    Dim lv_y As String = ListView2.Items(i).SubItems(2).Text()
                                    Dim lv_z As String = ListView2.Items(i).SubItems(3).Text()
                                    If Mid(dec_sep.ToString, 2, 1) = "." Then
                                        lv_x = lv_x.Replace(",", ".")
                                        lv_y = lv_y.Replace(",", ".")
                                        lv_z = lv_z.Replace(",", ".")
                                    End If
                                    If Mid(dec_sep.ToString, 2, 1) = "," Then
                                        lv_x = lv_x.Replace(".", ",")
                                        lv_y = lv_y.Replace(".", ",")
                                        lv_z = lv_z.Replace(".", ",")
                                    End If
                                    Dim NewPosition As New Point3d(CDbl(lv_x), CDbl(lv_y), CDbl(lv_z))
                                    If CheckBox1.Checked = True Then
                                        NewPosition = New Point3d(CDbl(lv_x), CDbl(lv_y), 0)
                                    End If
                                    Dim BeforeMatrix As Vector3d = New Vector3d(1, 0, 0)
                                    Dim AfterMatrix As Vector3d = New Vector3d(0, 1, 0)
                                    Dim ToWorldMatrix As Vector3d = New Vector3d(0, 0, 1)
                                    Dim TheMatrix3d As Matrix3d = Teigha.Geometry.Matrix3d.AlignCoordinateSystem(xx.Center, AfterMatrix, BeforeMatrix, ToWorldMatrix, NewPosition, AfterMatrix, BeforeMatrix, ToWorldMatrix)
                                    xx.TransformBy(TheMatrix3d)
                                    br2 = i
                                    Exit For
                                End If
                            Next i

                            If br2 >= 0 Then
                                ListView1.Items.Item(br2).Remove()
                                ListView2.Items.Item(br2).Remove()
                            End If
                        End If

                        ' A line's two ends are looked up separately, start first and then end.
                        ' The line is changed only when both ends are found, and its endpoints are
                        ' then set directly instead of being transformed.
                        If TypeOf cadEnt Is Line Then
                            Dim xx As Line = CType(cadEnt, Line)

                            Dim x1 As String = Str(Math.Round(xx.StartPoint.X, 3))
                            Dim y1 As String = Str(Math.Round(xx.StartPoint.Y, 3))
                            Dim z1 As String = Str(Math.Round(xx.StartPoint.Z, 3))
                            x1 = x1.Replace(",", ".")
                            y1 = y1.Replace(",", ".")
                            z1 = z1.Replace(",", ".")
                            x1 = x1.Replace(" ", "")
                            y1 = y1.Replace(" ", "")
                            z1 = z1.Replace(" ", "")
                            ' flag records whether the start point was found, and srch is the
                            ' index of the row being tested.
                            Dim flag As Boolean = False
                            Dim srch As Integer = 0

                            Dim lv_x1 As String = "0"
                            Dim lv_y1 As String = "0"
                            Dim lv_z1 As String = "0"

                            Do Until srch >= ListView1.Items.Count

                                ' The target values are read before the comparison on each pass,
                                ' so when the loop exits on a match they hold that row's values.
                                ' Without a match they hold the last row read, but flag stays
                                ' False and they are not used.
                                lv_x1 = ListView2.Items(srch).SubItems(1).Text()
                                lv_y1 = ListView2.Items(srch).SubItems(2).Text()
                                lv_z1 = ListView2.Items(srch).SubItems(3).Text()

                                If (ListView1.Items(srch).SubItems(1).Text() = x1 And ListView1.Items(srch).SubItems(2).Text() = y1 And ListView1.Items(srch).SubItems(3).Text() = z1) Then
                                    Dim dec_sep As Double = 0.6

                                    If Mid(dec_sep.ToString, 2, 1) = "." Then
                                        lv_x1 = lv_x1.Replace(",", ".")
                                        lv_y1 = lv_y1.Replace(",", ".")
                                        lv_z1 = lv_z1.Replace(",", ".")
                                    End If
                                    If Mid(dec_sep.ToString, 2, 1) = "," Then
                                        lv_x1 = lv_x1.Replace(".", ",")
                                        lv_y1 = lv_y1.Replace(".", ",")
                                        lv_z1 = lv_z1.Replace(".", ",")
                                    End If

                                    flag = True
                                    br2 = srch
                                    Exit Do
                                End If
                                srch += 1
                            Loop

                            ' The start row is removed as soon as it is found, before the end
                            ' search, so the end search runs on the shortened lists and cannot
                            ' reuse it. If no end row is found afterwards, the line keeps both old
                            ' points while its start row is already gone.
                            If br2 >= 0 Then
                                ListView1.Items.Item(br2).Remove()
                                ListView2.Items.Item(br2).Remove()
                                br2 = -1
                            End If

                            ' The end point is formatted the same way as the start point.
                            Dim x2 As String = Str(Math.Round(xx.EndPoint.X, 3))
                            Dim y2 As String = Str(Math.Round(xx.EndPoint.Y, 3))
                            Dim z2 As String = Str(Math.Round(xx.EndPoint.Z, 3))
                            x2 = x2.Replace(",", ".")
                            y2 = y2.Replace(",", ".")
                            z2 = z2.Replace(",", ".")
                            x2 = x2.Replace(" ", "")
                            y2 = y2.Replace(" ", "")
                            z2 = z2.Replace(" ", "")

                            ' The end point is searched for only after a start match; otherwise
                            ' the line is left unchanged and no row is consumed.
                            If flag = True Then
                                srch = 0
                                Do Until srch >= ListView1.Items.Count
                                    If ListView1.Items(srch).SubItems(1).Text() = x2 And ListView1.Items(srch).SubItems(2).Text() = y2 And ListView1.Items(srch).SubItems(3).Text() = z2 Then
                                        Dim dec_sep As Double = 0.6
                                        Dim lv_x As String = ListView2.Items(srch).SubItems(1).Text()
                                        Dim lv_y As String = ListView2.Items(srch).SubItems(2).Text()
                                        Dim lv_z As String = ListView2.Items(srch).SubItems(3).Text()
                                        If Mid(dec_sep.ToString, 2, 1) = "." Then
                                            lv_x = lv_x.Replace(",", ".")
                                            lv_y = lv_y.Replace(",", ".")
                                            lv_z = lv_z.Replace(",", ".")
                                        End If
                                        If Mid(dec_sep.ToString, 2, 1) = "," Then
                                            lv_x = lv_x.Replace(".", ",")
                                            lv_y = lv_y.Replace(".", ",")
                                            lv_z = lv_z.Replace(".", ",")
                                        End If
                                        ' Both ends are assigned together here; with CheckBox1
                                        ' checked they are then set again with Z 0.
                                        xx.StartPoint = New Point3d(CDbl(lv_x1), CDbl(lv_y1), CDbl(lv_z1))
                                        xx.EndPoint = New Point3d(CDbl(lv_x), CDbl(lv_y), CDbl(lv_z))
                                        If CheckBox1.Checked = True Then
                                            xx.StartPoint = New Point3d(CDbl(lv_x1), CDbl(lv_y1), 0)
                                            xx.EndPoint = New Point3d(CDbl(lv_x), CDbl(lv_y), 0)
                                        End If

                                        br3 = srch
                                        Exit Do
                                    End If
                                    srch += 1
                                Loop

                                ' The end row is removed in the same way and the index reset.
                                If br3 >= 0 Then
                                    ListView1.Items.Item(br3).Remove()
                                    ListView2.Items.Item(br3).Remove()
                                    br3 = -1
                                End If

                            End If


                        End If

                        ' Lightweight polyline vertices are matched one at a time with the Z text
                        ' fixed at "0", so only rows whose Z text is exactly "0" can match, which
                        ' is the form Button5 writes for these polylines. The vertices are 2D, so
                        ' neither the target Z nor CheckBox1 affects them.
                        If TypeOf cadEnt Is Polyline Then
                            Dim poc As Integer = 0
                            Dim xx As Polyline = CType(cadEnt, Polyline)
                            Dim po As Point2d
                            ' The vertex count is read once before the loop; replacing a vertex
                            ' removes one and adds one at the same index, so the count does not
                            ' change during the loop.
                            Dim brtjemena As Integer = xx.NumberOfVertices
                            Dim i As Integer
                            Dim bug As Double, sw, ew As Double
                            For i = 0 To brtjemena - 1
                                po = xx.GetPoint2dAt(i)
                                bug = xx.GetBulgeAt(i)
                                sw = xx.GetStartWidthAt(i)
                                ew = xx.GetEndWidthAt(i)

                                Dim x As String = Str(Math.Round(po.X, 3))
                                Dim y As String = Str(Math.Round(po.Y, 3))
                                Dim z As String = "0"
                                x = x.Replace(",", ".")
                                y = y.Replace(",", ".")
                                z = z.Replace(",", ".")
                                x = x.Replace(" ", "")
                                y = y.Replace(" ", "")
                                z = z.Replace(" ", "")
                                Dim i2 As Integer = 0

                                'for listview 1 to listview 2
                                For i2 = 0 To ListView1.Items.Count - 1
                                    ' Each vertex scans the whole current ListView1, so a polyline
                                    ' with many vertices against a long list takes vertices times
                                    ' rows comparisons.
                                    If ListView1.Items(i2).SubItems(1).Text() = x And ListView1.Items(i2).SubItems(2).Text() = y And ListView1.Items(i2).SubItems(3).Text() = z Then
                                        Dim dec_sep As Double = 0.6
                                        Dim lv_x As String = ListView2.Items(i2).SubItems(1).Text()
                                        Dim lv_y As String = ListView2.Items(i2).SubItems(2).Text()
                                        Dim lv_z As String = ListView2.Items(i2).SubItems(3).Text()
                                        If Mid(dec_sep.ToString, 2, 1) = "." Then
                                            lv_x = lv_x.Replace(",", ".")
                                            lv_y = lv_y.Replace(",", ".")
                                            lv_z = lv_z.Replace(",", ".")
                                        End If
                                        If Mid(dec_sep.ToString, 2, 1) = "," Then
                                            lv_x = lv_x.Replace(".", ",")
                                            lv_y = lv_y.Replace(".", ",")
                                            lv_z = lv_z.Replace(".", ",")
                                        End If
                                        ' The new vertex takes only the target X and Y.
                                        po = New Point2d(CDbl(lv_x), CDbl(lv_y))
                                        ' A lightweight polyline vertex is replaced by removing it
                                        ' and adding a new one at the same index with the bulge
                                        ' and widths read at the start of this pass, so the
                                        ' segment's arc and widths are kept.
                                        xx.RemoveVertexAt(i)
                                        xx.AddVertexAt(i, po, bug, sw, ew)

                                        br2 = i2
                                        Exit For
                                    End If
                                Next i2

                                ' The index is reset to -1 after the removal, so the next vertex
                                ' starts with no match recorded.
                                If br2 >= 0 Then
                                    ListView1.Items.Item(br2).Remove()
                                    ListView2.Items.Item(br2).Remove()
                                    br2 = -1
                                End If
                            Next i
                        End If

                        ' Old-style 2D polyline vertices are separate objects. Each is opened for
                        ' write through the same transaction and moved by setting its Position;
                        ' matching uses the vertex's own Z.
                        If TypeOf cadEnt Is Polyline2d Then
                            Dim xx As Polyline2d = CType(cadEnt, Polyline2d)

                            Dim vId As ObjectId, verTx As Vertex2d
                            For Each vId In xx
                                verTx = acTrans.GetObject(vId, OpenMode.ForWrite)

                                Dim x As String = Str(Math.Round(verTx.Position.X, 3))
                                Dim y As String = Str(Math.Round(verTx.Position.Y, 3))
                                ' Z is turned into text by plain assignment rather than by Str, so
                                ' it follows the current culture and includes the leading zero:
                                ' 0.5 gives "0.5" or "0,5", and the comma becomes a period on the
                                ' next lines. For values such as 0.5, -0.25 or 3 the result equals
                                ' the text Str gives after stripping its spaces.
                                Dim z As String = Math.Round(verTx.Position.Z, 3)
                                x = x.Replace(",", ".")
                                y = y.Replace(",", ".")
                                z = z.Replace(",", ".")
                                x = x.Replace(" ", "")
                                y = y.Replace(" ", "")
                                z = z.Replace(" ", "")

                                Dim i As Integer = 0

                                'for listview 1 to listview 2
                                For i = 0 To ListView1.Items.Count - 1
                                    If ListView1.Items(i).SubItems(1).Text() = x And ListView1.Items(i).SubItems(2).Text() = y And ListView1.Items(i).SubItems(3).Text() = z Then
                                        Dim dec_sep As Double = 0.6
                                        Dim lv_x As String = ListView2.Items(i).SubItems(1).Text()
                                        Dim lv_y As String = ListView2.Items(i).SubItems(2).Text()
                                        Dim lv_z As String = ListView2.Items(i).SubItems(3).Text()
                                        If Mid(dec_sep.ToString, 2, 1) = "." Then
                                            lv_x = lv_x.Replace(",", ".")
                                            lv_y = lv_y.Replace(",", ".")
                                            lv_z = lv_z.Replace(",", ".")
                                        End If
                                        If Mid(dec_sep.ToString, 2, 1) = "," Then
                                            lv_x = lv_x.Replace(".", ",")
                                            lv_y = lv_y.Replace(".", ",")
                                            lv_z = lv_z.Replace(".", ",")
                                        End If
                                        ' Setting Position replaces the vertex location; with
                                        ' CheckBox1 checked it is set again on the next line with
                                        ' Z 0.
                                        verTx.Position = New Point3d(CDbl(lv_x), CDbl(lv_y), CDbl(lv_z))
                                        If CheckBox1.Checked = True Then verTx.Position = New Point3d(CDbl(lv_x), CDbl(lv_y), 0)
                                        br2 = i
                                        Exit For
                                    End If
                                Next i

                                If br2 >= 0 Then
                                    ListView1.Items.Item(br2).Remove()
                                    ListView2.Items.Item(br2).Remove()
                                    br2 = -1
                                End If

                            Next
                        End If

                        ' 3D polyline vertices go through the same steps as the 2D ones, opened as
                        ' PolylineVertex3d.
                        If TypeOf cadEnt Is Polyline3d Then
                            Dim xx As Polyline3d = CType(cadEnt, Polyline3d)

                            Dim vId As ObjectId, verTx As PolylineVertex3d
                            For Each vId In xx
                                verTx = acTrans.GetObject(vId, OpenMode.ForWrite)

                                Dim x As String = Str(Math.Round(verTx.Position.X, 3))
                                Dim y As String = Str(Math.Round(verTx.Position.Y, 3))
                                ' As with the 2D vertices, Z is converted by assignment under the
                                ' current culture, and the replacements below bring a comma back
                                ' to a period.
                                Dim z As String = Math.Round(verTx.Position.Z, 3)
                                x = x.Replace(",", ".")
                                y = y.Replace(",", ".")
                                z = z.Replace(",", ".")
                                x = x.Replace(" ", "")
                                y = y.Replace(" ", "")
                                z = z.Replace(" ", "")

                                Dim i As Integer = 0

                                'for listview 1 to listview 2
                                For i = 0 To ListView1.Items.Count - 1
                                    If ListView1.Items(i).SubItems(1).Text() = x And ListView1.Items(i).SubItems(2).Text() = y And ListView1.Items(i).SubItems(3).Text() = z Then
                                        Dim dec_sep As Double = 0.6
                                        Dim lv_x As String = ListView2.Items(i).SubItems(1).Text()
                                        Dim lv_y As String = ListView2.Items(i).SubItems(2).Text()
                                        Dim lv_z As String = ListView2.Items(i).SubItems(3).Text()
                                        If Mid(dec_sep.ToString, 2, 1) = "." Then
                                            lv_x = lv_x.Replace(",", ".")
                                            lv_y = lv_y.Replace(",", ".")
                                            lv_z = lv_z.Replace(",", ".")
                                        End If
                                        If Mid(dec_sep.ToString, 2, 1) = "," Then
                                            lv_x = lv_x.Replace(".", ",")
                                            lv_y = lv_y.Replace(".", ",")
                                            lv_z = lv_z.Replace(".", ",")
                                        End If
                                        verTx.Position = New Point3d(CDbl(lv_x), CDbl(lv_y), CDbl(lv_z))
                                        If CheckBox1.Checked = True Then verTx.Position = New Point3d(CDbl(lv_x), CDbl(lv_y), 0)
                                        br2 = i
                                        Exit For
                                    End If
                                Next i

                                If br2 >= 0 Then
                                    ListView1.Items.Item(br2).Remove()
                                    ListView2.Items.Item(br2).Remove()
                                    br2 = -1
                                End If

                            Next
                        End If
                        ' Commit keeps the moves made to this object; a transaction disposed
                        ' without Commit would discard them.
                        acTrans.Commit()
                        acTrans.Dispose()
                    End Using
                Next
            End If
        End Using
        ' The message is printed once all selected objects are processed; the form is then closed
        ' rather than shown again as in Button5.
        acDoc.Editor.WriteMessage("KONVERTIRANJE ZAVRSENO!!!")
        acDoc.Editor.UpdateScreen()
        Me.Close()
        Exit Sub
' Any runtime error after On Error GoTo greska lands here: its description is shown and the form
' is closed, while objects committed earlier keep their moves.
greska:
        MsgBox(Err.Description, MsgBoxStyle.OkOnly, "ESScad")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Places the form on the screen whose device name is stored in the current user's registry
    ''' under the value read below; if no screen matches, the form stays where it first appeared. It
    ''' also removes the control box.
    ''' </summary>
    Private Sub frm_Ins_Pnt_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        Dim CurrentScreen As Screen
        Dim ime_ekrana As String = "0"
        Dim x As Integer
        Dim y As Integer
        ' GetValue returns Nothing when the key or the value is missing; ime_ekrana then stays
        ' "0", and the form moves only if a screen's device name is exactly that text.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitorTELVILIO", Nothing) Is Nothing Then
        Else
            ime_ekrana = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitorTELVILIO", Nothing)
        End If
        ' Screen.AllScreens lists the attached displays, and the loop stops at the first one whose
        ' DeviceName equals the stored text.
        For Each CurrentScreen In Screen.AllScreens
            If CurrentScreen.DeviceName.ToString = ime_ekrana Then
                ' The form is already visible when Shown fires, so it is the Location assignment
                ' below that moves it.
                Me.StartPosition = FormStartPosition.Manual
                ' The form is centred in that screen's working area. For example, a 1920 x 1080
                ' area and a 760 x 450 form give an offset of (580, 315) from the working area's
                ' top-left corner.
                y = CurrentScreen.WorkingArea.Height / 2 - Me.Height / 2
                x = CurrentScreen.WorkingArea.Width / 2 - Me.Width / 2
                ' WorkingArea.Location is added so the position is correct on screens that do not start
                ' at (0, 0).
                Me.Location = CurrentScreen.WorkingArea.Location + New Point(x, y)
                Exit For
            End If
        Next
        ' Without the control box the title bar has no close button, so the form is closed through
        ' its own buttons.
        Me.ControlBox = False
    End Sub
End Class
