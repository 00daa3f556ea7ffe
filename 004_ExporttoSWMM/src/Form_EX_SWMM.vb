''' <summary>
''' Exports a sewer network drawn in BricsCAD to a SWMM input (.inp) file when Button1 is clicked.
''' The click handler asks the user to select lines and block inserts carrying "ESScad" extended
''' data. It turns inserts typed "REVIZIJSKO OKNO" into junctions and lines typed "CIJEV" into
''' conduits, then writes the [TITLE], [OPTIONS], [JUNCTIONS], [CONDUITS], [XSECTIONS] and
''' [COORDINATES] sections. Nodes are collected in a first pass over the selection because the
''' second pass finds each conduit's end nodes by comparing line endpoints with the stored node
''' coordinates. Every output line goes through dodaj_upis_u_datoteku, which appends only to a file
''' that already exists, and when the form is shown it is centred on the monitor named in a registry
''' value.
''' </summary>
Public Class Form_EX_SWMM
    ''' <summary>
    ''' Builds the whole export in one pass of control: selection, node collection, conduit
    ''' collection inside one transaction, then a save dialog and sequential appends of each
    ''' section, reading only the collected lists after the transaction has ended.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any statement that raises a run-time error is skipped and execution goes on with the
        ' next one, so a failing conversion such as CType on non-numeric text does not stop the
        ' export; the effect of that one statement is simply lost.
        On Error Resume Next
        ' The form is hidden before the selection prompt and closed at the end, so the user works
        ' in the drawing while the handler runs.
        Me.Hide()
        '=================================================================================================================
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        '=================================================================================================================
        Dim doc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db As Teigha.DatabaseServices.Database = doc.Database

        ' Counts the nodes added in the first pass.
        Dim iCount As Double = 0
        ' Node lists, kept in step by index: entry i of sObjectIDs, tzk, tx, ty, tz, tdd, oms,
        ' oms1, pnid, ispust, slo and okid all describe the same manhole.
        Dim sObjectIDs As List(Of String) = New List(Of String)
        ' Set to 0 when a node is added and to 1 when a conduit end lands on it.
        Dim tzk As List(Of Integer) = New List(Of Integer)
        ' tx and ty hold the insertion point rounded to two decimals; they are the reference
        ' positions for both the duplicate check and the endpoint matching.
        Dim tx As List(Of Double) = New List(Of Double)
        Dim ty As List(Of Double) = New List(Of Double)
        ' Node bottom elevation from xdata item 24, rounded to two decimals; it is the junction
        ' invert and the base for both conduit offsets.
        Dim tz As List(Of Double) = New List(Of Double)

        ' Maximum depth per node, the top elevation (item 7) minus the bottom elevation (item 24).
        Dim tdd As List(Of Double) = New List(Of Double)
        ' Channel number per node, taken from the insert's layer name.
        Dim pnid As List(Of String) = New List(Of String)
        ' Item 9 text per node, read later as the inlet height of a conduit starting at that node.
        Dim okid As List(Of String) = New List(Of String)
        Dim oms As List(Of Double) = New List(Of Double)
        ' Item 23 text per node: one height, or a ";" list of heights paired by position with the
        ' ispust list.
        Dim slo As List(Of String) = New List(Of String)
        ' Item 22 text per node: either a single value or a ";" list of channel numbers matched
        ' against pnid.
        Dim ispust As List(Of String) = New List(Of String)
        Dim wsl As List(Of String) = New List(Of String)
        ' Conduit lists, kept in step by index: entry i of sve, dod, sve1, os, wpr, vrlt and jstr
        ' describe one conduit; wpr holds the diameter as text.
        Dim wpr As List(Of String) = New List(Of String)
        ' Outlet offset per conduit, the end node's height from slo minus its bottom elevation.
        Dim vrlt As List(Of Double) = New List(Of Double)
        ' Inlet offset per conduit, the start node's okid height minus its bottom elevation.
        Dim jstr As List(Of Double) = New List(Of Double)
        ' Conduit name built as "from-to", with sve1 the end node and dod the start node.
        Dim sve As List(Of String) = New List(Of String)
        Dim sve1 As List(Of String) = New List(Of String)
        Dim dod As List(Of String) = New List(Of String)
        ' Plan length of each conduit in drawing units, rounded to two decimals.
        Dim os As List(Of Double) = New List(Of Double)
        Dim oms1 As List(Of Double) = New List(Of Double)
        Dim brojac As Integer = 0

        ' s1 to s30 hold one entity's xdata items as text and are reused for every entity in both
        ' passes.
        Dim tiprev As String = "0"
        Dim s1 As String = "0"
        Dim s2 As String = "0"
        Dim s3 As String = "0"
        Dim s4 As String = "0"
        Dim s5 As String = "0"
        Dim s6 As String = "0"
        Dim s7 As String = "0"
        Dim s8 As String = "0"
        Dim s9 As String = "0"
        Dim s10 As String = "0"
        Dim s11 As String = "0"
        Dim s12 As String = "0"
        Dim s13 As String = "0"
        Dim s14 As String = "0"
        Dim s15 As String = "0"
        Dim s16 As String = "0"
        Dim s17 As String = "0"
        Dim s18 As String = "0"
        Dim s19 As String = "0"
        Dim s20 As String = "0"
        Dim s21 As String = "0"
        Dim s22 As String = "0"
        Dim s23 As String = "0"
        Dim s24 As String = "0"
        Dim s25 As String = "0"
        Dim s26 As String = "0"
        Dim s27 As String = "0"
        Dim s28 As String = "0"
        Dim s29 As String = "0"
        Dim s30 As String = "0"

        ' All entity reads of both passes happen inside this single transaction.
        Using Transaction1 As Teigha.DatabaseServices.Transaction = db.TransactionManager.StartTransaction()

            Dim ObjectIdCollection1 As Teigha.DatabaseServices.ObjectIdCollection = New Teigha.DatabaseServices.ObjectIdCollection
            ' Five filter entries (indexes 0 to 4): the xdata application name, then an OR group
            ' of two entity types.
            Dim TypedValueArray(4) As Teigha.DatabaseServices.TypedValue
            ' Only entities that carry xdata registered under "ESScad" pass the filter.
            TypedValueArray.SetValue(New Teigha.DatabaseServices.TypedValue(Teigha.DatabaseServices.DxfCode.ExtendedDataRegAppName, "ESScad"), 0)
            ' The "<or" and "or>" operator entries bracket the two type conditions so an entity of
            ' either type is accepted.
            TypedValueArray.SetValue(New Teigha.DatabaseServices.TypedValue(Teigha.DatabaseServices.DxfCode.Operator, "<or"), 1)
            TypedValueArray.SetValue(New Teigha.DatabaseServices.TypedValue(Teigha.DatabaseServices.DxfCode.Start, "Line,"), 2)
            TypedValueArray.SetValue(New Teigha.DatabaseServices.TypedValue(Teigha.DatabaseServices.DxfCode.Start, "INSERT"), 3)
            TypedValueArray.SetValue(New Teigha.DatabaseServices.TypedValue(Teigha.DatabaseServices.DxfCode.Operator, "or>"), 4)
            Dim SelectionFilter1 As Bricscad.EditorInput.SelectionFilter = New Bricscad.EditorInput.SelectionFilter(TypedValueArray)
            Dim Editor1 As Bricscad.EditorInput.Editor = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
            ' Prompts the user in the drawing; the filter applies to whatever the user picks.
            Dim SelectionResult1 As Bricscad.EditorInput.PromptSelectionResult = Editor1.GetSelection(SelectionFilter1)
            ' A cancelled or empty selection ends the handler before the save dialog, so no file
            ' is created.
            If SelectionResult1.Status <> Bricscad.EditorInput.PromptStatus.OK Then
                Transaction1.Dispose()
                Return
            End If
            If SelectionResult1.Status = Bricscad.EditorInput.PromptStatus.OK Then
                Dim SelectionSet1 As Bricscad.EditorInput.SelectionSet = SelectionResult1.Value
                ' Both passes below iterate this same id collection.
                ObjectIdCollection1 = New Teigha.DatabaseServices.ObjectIdCollection(SelectionSet1.GetObjectIds)
                ' First pass: only block references are handled here, so the node lists are
                ' complete before any line is matched against them.
                For Each id As Object In ObjectIdCollection1
                    Dim ent As Teigha.DatabaseServices.Entity = Transaction1.GetObject(id, Teigha.DatabaseServices.OpenMode.ForRead)

                    If TypeOf ent Is Teigha.DatabaseServices.BlockReference Then
                        Dim insertt As Teigha.DatabaseServices.BlockReference = ent

                        Dim n As Integer = 0
                        Dim xData As Teigha.DatabaseServices.ResultBuffer
                        xData = ent.GetXDataForApplication("ESScad")
                        ' An insert without "ESScad" xdata ends the whole handler, discarding
                        ' anything already collected, and no file dialog is shown.
                        If (xData Is Nothing) Then
                            Transaction1.Dispose()
                            Return
                        End If

                        ' Xdata items are read by position. Item 0 is the application name entry,
                        ' items 1 to 30 go to s1..s30, and anything past item 30 is ignored.
                        ' s1..s30 are reset to "0" before each entity, so a record with fewer items
                        ' leaves the later fields at "0".
                        s1 = "0" : s2 = "0" : s3 = "0" : s4 = "0" : s5 = "0" : s6 = "0" : s7 = "0" : s8 = "0" : s9 = "0" : s10 = "0" : s11 = "0" : s12 = "0" : s13 = "0" : s14 = "0" : s15 = "0" : s16 = "0" : s17 = "0" : s18 = "0" : s19 = "0" : s20 = "0" : s21 = "0" : s22 = "0" : s23 = "0" : s24 = "0" : s25 = "0" : s26 = "0" : s27 = "0" : s28 = "0" : s29 = "0" : s30 = "0"
                        ' n is the position of the current item within the xdata buffer, counting
                        ' from 0.
                        For Each xDataValue As Teigha.DatabaseServices.TypedValue In xData
                            If n = 1 Then
                                ' rg
                                s1 = xDataValue.Value.ToString
                            End If
                            If n = 2 Then
                                'tiprev
                                s2 = xDataValue.Value.ToString
                            End If
                            If n = 3 Then
                                'razina 
                                s3 = xDataValue.Value.ToString
                            End If
                            If n = 4 Then
                                ' dimenzija PN 
                                s4 = xDataValue.Value.ToString
                            End If
                            If n = 5 Then
                                'id PN 
                                s5 = xDataValue.Value.ToString
                            End If
                            If n = 6 Then
                                '"moze slobodno" 
                                s6 = xDataValue.Value.ToString
                            End If
                            If n = 7 Then
                                'cota okna 
                                s7 = xDataValue.Value.ToString
                            End If
                            If n = 8 Then
                                ' duboki slobodni preljev
                                s8 = xDataValue.Value.ToString
                            End If
                            If n = 9 Then
                                'nazivni ili ispušni cjevovod 
                                s9 = xDataValue.Value.ToString
                            End If
                            If n = 10 Then
                                ' ID NO
                                s10 = xDataValue.Value.ToString
                            End If
                            If n = 11 Then
                                ' ID LO
                                s11 = xDataValue.Value.ToString
                            End If
                            If n = 12 Then
                                '   dolazna kota cijevi 
                                s12 = xDataValue.Value.ToString
                            End If
                            If n = 13 Then
                                ' postojeci - prelivni brid
                                s13 = xDataValue.Value.ToString
                            End If
                            If n = 14 Then
                                ' postojeci slobodna razina vode
                                s14 = xDataValue.Value.ToString
                            End If
                            If n = 15 Then
                                ' postojeci profil cijevi
                                s15 = xDataValue.Value.ToString
                            End If
                            If n = 16 Then
                                ' SN id
                                s16 = xDataValue.Value.ToString
                            End If
                            If n = 17 Then
                                '   smjer kretanja
                                s17 = xDataValue.Value.ToString
                            End If
                            If n = 18 Then
                                '  dimenzija izlazne cijevi
                                s18 = xDataValue.Value.ToString
                            End If
                            If n = 19 Then
                                '   kota ispusta [m]
                                s19 = xDataValue.Value.ToString
                            End If
                            If n = 20 Then
                                ' OBJECT ID
                                s20 = xDataValue.Value.ToString
                            End If
                            If n = 21 Then
                                '   šifra_izgradnje 
                                s21 = xDataValue.Value.ToString
                            End If
                            If n = 22 Then
                                '  PLANIRANI MATERIJAL
                                s22 = xDataValue.Value.ToString
                            End If
                            If n = 23 Then
                                '  tip okna
                                s23 = xDataValue.Value.ToString
                            End If
                            If n = 24 Then
                                '   kota dna okna [m]
                                s24 = xDataValue.Value.ToString
                            End If
                            If n = 25 Then
                                '   razlika kote upornog ruba i dna okna[m]
                                s25 = xDataValue.Value.ToString
                            End If
                            If n = 26 Then
                                '      Manipulativno okno-šifra (inventarni broj) postojeceg objekta
                                s26 = xDataValue.Value.ToString
                            End If
                            If n = 27 Then
                                '    vrsta uređaja
                                s27 = xDataValue.Value.ToString
                            End If
                            If n = 28 Then
                                ' kanal
                                s28 = xDataValue.Value.ToString
                            End If
                            If n = 29 Then
                                ' dolazna kota - kanal
                                s29 = xDataValue.Value.ToString
                            End If
                            If n = 30 Then
                                ' PL98
                                s30 = xDataValue.Value.ToString
                            End If

                            n = n + 1
                        Next

                        ' Formats 0.6 with the current culture and reads its second character to
                        ' learn the decimal separator, "0.6" giving "." and "0,6" giving ",".
                        Dim M As Double = 0.6
                        ' On a dot culture, commas become dots so later numeric conversions
                        ' succeed: "100,20" becomes "100.20"; s1 is never converted.
                        If Mid(M.ToString, 2, 1) = "." Then

                            s2 = s2.Replace(",", ".")
                            s3 = s3.Replace(",", ".")
                            s4 = s4.Replace(",", ".")
                            s5 = s5.Replace(",", ".")
                            s6 = s6.Replace(",", ".")
                            s7 = s7.Replace(",", ".")
                            s8 = s8.Replace(",", ".")
                            s9 = s9.Replace(",", ".")
                            s10 = s10.Replace(",", ".")
                            s11 = s11.Replace(",", ".")
                            s12 = s12.Replace(",", ".")

                            s13 = s13.Replace(",", ".")
                            s14 = s14.Replace(",", ".")
                            s15 = s15.Replace(",", ".")
                            s16 = s16.Replace(",", ".")
                            s17 = s17.Replace(",", ".")
                            s18 = s18.Replace(",", ".")
                            s19 = s19.Replace(",", ".")
                            s20 = s20.Replace(",", ".")
                            s21 = s21.Replace(",", ".")
                            s22 = s22.Replace(",", ".")
                            s23 = s23.Replace(",", ".")
                            s24 = s24.Replace(",", ".")
                            s25 = s25.Replace(",", ".")
                            s26 = s26.Replace(",", ".")

                            s27 = s27.Replace(",", ".")
                            s28 = s28.Replace(",", ".")
                            s29 = s29.Replace(",", ".")
                            s30 = s30.Replace(",", ".")

                        End If

                        ' On a comma culture, dots become commas instead: "100.20" becomes
                        ' "100,20", which CType then reads as one hundred point two.
                        If Mid(M.ToString, 2, 1) = "," Then

                            s2 = s2.Replace(".", ",")
                            s3 = s3.Replace(".", ",")
                            s4 = s4.Replace(".", ",")
                            s5 = s5.Replace(".", ",")
                            s6 = s6.Replace(".", ",")
                            s7 = s7.Replace(".", ",")
                            s8 = s8.Replace(".", ",")
                            s9 = s9.Replace(".", ",")
                            s10 = s10.Replace(".", ",")
                            s11 = s11.Replace(".", ",")
                            s12 = s12.Replace(".", ",")

                            s13 = s13.Replace(".", ",")
                            s14 = s14.Replace(".", ",")
                            s15 = s15.Replace(".", ",")
                            s16 = s16.Replace(".", ",")
                            s17 = s17.Replace(".", ",")
                            s18 = s18.Replace(".", ",")
                            s19 = s19.Replace(".", ",")
                            s20 = s20.Replace(".", ",")
                            s21 = s21.Replace(".", ",")
                            s22 = s22.Replace(".", ",")
                            s23 = s23.Replace(".", ",")
                            s24 = s24.Replace(".", ",")
                            s25 = s25.Replace(".", ",")
                            s26 = s26.Replace(".", ",")

                            s27 = s27.Replace(".", ",")
                            s28 = s28.Replace(".", ",")
                            s29 = s29.Replace(".", ",")
                            s30 = s30.Replace(".", ",")

                        End If

                        ' Only inserts whose item 2 is exactly "REVIZIJSKO OKNO" become nodes;
                        ' other inserts are read and skipped.
                        If s2 = "REVIZIJSKO OKNO" Then
                            Dim PCDD As Integer = 0
                            ' Looks for an already stored node at the same place; PCDD becomes 1
                            ' on the first one found.
                            For i As Integer = 0 To sObjectIDs.Count - 1

                                ' The strict comparisons form an open box of 0.15 drawing units
                                ' around each stored point: an insert at X 10.14 beside a node at
                                ' 10.00 counts as the same place, one at 10.15 does not.
                                If insertt.Position.Y < ty(i) + 0.15 And insertt.Position.Y > ty(i) - 0.15 Then
                                    If insertt.Position.X < tx(i) + 0.15 And insertt.Position.X > tx(i) - 0.15 Then
                                        PCDD = 1
                                        Exit For
                                    End If
                                End If

                            Next
                            ' A node is added only when no stored node lies in the box and item
                            ' 24, the bottom elevation, is numeric.
                            If PCDD = 0 And IsNumeric(s24) Then
                                ' Item 5 becomes the node name used in every output section and in
                                ' conduit names.
                                sObjectIDs.Add(s5) ' id ob
                                tzk.Add(0) ' broj vodova
                                tx.Add(Math.Round(insertt.Position.X, 2)) 'koord
                                ty.Add(Math.Round(insertt.Position.Y, 2)) 'koord
                                ' Worked example: s24 "100.204" gives a bottom elevation of 100.2.
                                tz.Add(Math.Round(CType(s24, Double), 2)) 'kota dna okana
                                oms.Add(CType(s7, Double)) ' kota tereta [m]
                                ' With s7 "102.40" and s24 "100.20" the maximum depth is 102.40 -
                                ' 100.20 = 2.20.
                                Dim TDD1 As Double = CType(s7, Double) - CType(s24, Double)
                                tdd.Add(Math.Round(TDD1, 2))
                                oms1.Add(1) 'broj okana
                                iCount = iCount + 1
                                ' Keeps the channel number after the layer prefix "TELVILIO_KANAL_":
                                ' "TELVILIO_KANAL_2" yields "2", a layer no longer than the prefix yields "". This
                                ' value is what the ";" lists in ispust are matched against.
                                Dim _Name As String = Mid(insertt.Layer, Len("TELVILIO_KANAL_") + 1)
                                pnid.Add(_Name) 'postojeniPN
                                ' ispust, slo and okid keep raw text so the second pass can split
                                ' or convert them when a conduit touches this node.
                                ispust.Add(s22)
                                slo.Add(s23)
                                okid.Add(s9)
                            End If

                        End If


                    End If

                Next
                ' Second pass: only lines are handled, matched against the nodes collected above.
                For Each id As Object In ObjectIdCollection1

                    Dim ent As Teigha.DatabaseServices.Entity = Transaction1.GetObject(id, Teigha.DatabaseServices.OpenMode.ForRead)

                    If TypeOf ent Is Teigha.DatabaseServices.Line Then

                        Dim line As Teigha.DatabaseServices.Line = CType(ent, Teigha.DatabaseServices.Line)
                        Dim n As Integer = 0
                        Dim xData As Teigha.DatabaseServices.ResultBuffer
                        xData = ent.GetXDataForApplication("ESScad")
                        ' As in the first pass, a line without "ESScad" xdata ends the handler and
                        ' nothing is exported.
                        If (xData Is Nothing) Then

                            Transaction1.Dispose()
                            Return
                        End If

                        s1 = "0" : s2 = "0" : s3 = "0" : s4 = "0" : s5 = "0" : s6 = "0" : s7 = "0" : s8 = "0" : s9 = "0" : s10 = "0" : s11 = "0" : s12 = "0" : s13 = "0" : s14 = "0" : s15 = "0" : s16 = "0" : s17 = "0" : s18 = "0" : s19 = "0" : s20 = "0" : s21 = "0" : s22 = "0" : s23 = "0" : s24 = "0" : s25 = "0" : s26 = "0" : s27 = "0" : s28 = "0" : s29 = "0" : s30 = "0"
                        For Each xDataValue As Teigha.DatabaseServices.TypedValue In xData
                            If n = 1 Then
                                ' rg
                                s1 = xDataValue.Value.ToString
                            End If
                            If n = 2 Then
                                'tiprev
                                s2 = xDataValue.Value.ToString
                            End If
                            If n = 3 Then
                                'razina 
                                s3 = xDataValue.Value.ToString
                            End If
                            If n = 4 Then
                                ' dimenzija PN 
                                s4 = xDataValue.Value.ToString
                            End If
                            If n = 5 Then
                                'id PN 
                                s5 = xDataValue.Value.ToString
                            End If
                            If n = 6 Then
                                '"moze slobodno" 
                                s6 = xDataValue.Value.ToString
                            End If
                            If n = 7 Then
                                'cota okna 
                                s7 = xDataValue.Value.ToString
                            End If
                            If n = 8 Then
                                ' duboki slobodni preljev
                                s8 = xDataValue.Value.ToString
                            End If
                            If n = 9 Then
                                'nazivni ili ispušni cjevovod 
                                s9 = xDataValue.Value.ToString
                            End If
                            If n = 10 Then
                                ' ID NO
                                s10 = xDataValue.Value.ToString
                            End If
                            If n = 11 Then
                                ' ID LO
                                s11 = xDataValue.Value.ToString
                            End If
                            If n = 12 Then
                                '   dolazna kota cijevi 
                                s12 = xDataValue.Value.ToString
                            End If
                            If n = 13 Then
                                ' postojeci - prelivni brid
                                s13 = xDataValue.Value.ToString
                            End If
                            If n = 14 Then
                                ' postojeci slobodna razina vode
                                s14 = xDataValue.Value.ToString
                            End If
                            If n = 15 Then
                                ' postojeci profil cijevi
                                s15 = xDataValue.Value.ToString
                            End If
                            If n = 16 Then
                                ' SN id
                                s16 = xDataValue.Value.ToString
                            End If
                            If n = 17 Then
                                '   smjer kretanja
                                s17 = xDataValue.Value.ToString
                            End If
                            If n = 18 Then
                                '  dimenzija izlazne cijevi
                                s18 = xDataValue.Value.ToString
                            End If
                            If n = 19 Then
                                '   kota ispusta [m]
                                s19 = xDataValue.Value.ToString
                            End If
                            If n = 20 Then
                                ' OBJECT ID
                                s20 = xDataValue.Value.ToString
                            End If
                            If n = 21 Then
                                '   šifra_izgradnje 
                                s21 = xDataValue.Value.ToString
                            End If
                            If n = 22 Then
                                '  PLANIRANI MATERIJAL
                                s22 = xDataValue.Value.ToString
                            End If
                            If n = 23 Then
                                '  tip okna
                                s23 = xDataValue.Value.ToString
                            End If
                            If n = 24 Then
                                '   kota dna okna [m]
                                s24 = xDataValue.Value.ToString
                            End If
                            If n = 25 Then
                                '   razlika kote upornog ruba i dna okna[m]
                                s25 = xDataValue.Value.ToString
                            End If
                            If n = 26 Then
                                '      Manipulativno okno-šifra (inventarni broj) postojeceg objekta
                                s26 = xDataValue.Value.ToString
                            End If
                            If n = 27 Then
                                '    vrsta uređaja
                                s27 = xDataValue.Value.ToString
                            End If
                            If n = 28 Then
                                ' kanal
                                s28 = xDataValue.Value.ToString

                            End If
                            If n = 29 Then
                                ' dolazna kota - kanal
                                s29 = xDataValue.Value.ToString

                            End If
                            If n = 30 Then
                                ' PL98
                                s30 = xDataValue.Value.ToString
                            End If

                            n = n + 1
                        Next

                        ' The same separator check as for inserts, so values from lines convert
                        ' with the current culture.
                        Dim N1 As Double = 0.6
                        If Mid(N1.ToString, 2, 1) = "." Then

                            s2 = s2.Replace(",", ".")
                            s3 = s3.Replace(",", ".")
                            s4 = s4.Replace(",", ".")
                            s5 = s5.Replace(",", ".")
                            s6 = s6.Replace(",", ".")
                            s7 = s7.Replace(",", ".")
                            s8 = s8.Replace(",", ".")
                            s9 = s9.Replace(",", ".")
                            s10 = s10.Replace(",", ".")
                            s11 = s11.Replace(",", ".")
                            s12 = s12.Replace(",", ".")

                            s13 = s13.Replace(",", ".")
                            s14 = s14.Replace(",", ".")
                            s15 = s15.Replace(",", ".")
                            s16 = s16.Replace(",", ".")
                            s17 = s17.Replace(",", ".")
                            s18 = s18.Replace(",", ".")
                            s19 = s19.Replace(",", ".")
                            s20 = s20.Replace(",", ".")
                            s21 = s21.Replace(",", ".")
                            s22 = s22.Replace(",", ".")
                            s23 = s23.Replace(",", ".")
                            s24 = s24.Replace(",", ".")
                            s25 = s25.Replace(",", ".")
                            s26 = s26.Replace(",", ".")

                            s27 = s27.Replace(",", ".")
                            s28 = s28.Replace(",", ".")
                            s29 = s29.Replace(",", ".")
                            s30 = s30.Replace(",", ".")

                        End If

                        If Mid(N1.ToString, 2, 1) = "," Then

                            s2 = s2.Replace(".", ",")
                            s3 = s3.Replace(".", ",")
                            s4 = s4.Replace(".", ",")
                            s5 = s5.Replace(".", ",")
                            s6 = s6.Replace(".", ",")
                            s7 = s7.Replace(".", ",")
                            s8 = s8.Replace(".", ",")
                            s9 = s9.Replace(".", ",")
                            s10 = s10.Replace(".", ",")
                            s11 = s11.Replace(".", ",")
                            s12 = s12.Replace(".", ",")

                            s13 = s13.Replace(".", ",")
                            s14 = s14.Replace(".", ",")
                            s15 = s15.Replace(".", ",")
                            s16 = s16.Replace(".", ",")
                            s17 = s17.Replace(".", ",")
                            s18 = s18.Replace(".", ",")
                            s19 = s19.Replace(".", ",")
                            s20 = s20.Replace(".", ",")
                            s21 = s21.Replace(".", ",")
                            s22 = s22.Replace(".", ",")
                            s23 = s23.Replace(".", ",")
                            s24 = s24.Replace(".", ",")
                            s25 = s25.Replace(".", ",")
                            s26 = s26.Replace(".", ",")

                            s27 = s27.Replace(".", ",")
                            s28 = s28.Replace(".", ",")
                            s29 = s29.Replace(".", ",")
                            s30 = s30.Replace(".", ",")

                        End If

                        ' Only lines typed "CIJEV" become conduits, and lines on layer
                        ' "TELVILIO_S_CIJEV" are excluded.
                        If s2 = "CIJEV" Then

                            ' tzzz becomes the outlet offset and tizdis the inlet offset; both
                            ' stay 0 unless a matching node sets them.
                            Dim tzzz As Double = 0
                            Dim tizdis As Double = 0
                            If line.Layer <> "TELVILIO_S_CIJEV" Then
                                ' tzz and tzz1 receive the start and end node names; tz1 counts
                                ' how many endpoint matches occurred.
                                Dim tzz As String = ""
                                Dim tzz1 As String = ""
                                Dim tz1 As Integer = 0

                                ' Every node is checked against both endpoints without stopping
                                ' early, so when several nodes match, the last one found sets the
                                ' name and offset.
                                For i As Integer = 0 To sObjectIDs.Count - 1

                                    ' The same open 0.15 box test as the duplicate check, applied
                                    ' to the line's start point.
                                    If line.StartPoint.Y < ty(i) + 0.15 And line.StartPoint.Y > ty(i) - 0.15 Then
                                        If line.StartPoint.X < tx(i) + 0.15 And line.StartPoint.X > tx(i) - 0.15 Then

                                            ' Inlet offset: okid "101.50" with a bottom of 100.20
                                            ' gives 1.30.
                                            tizdis = CType(okid(i), Double) - tz(i)
                                            tzz = sObjectIDs(i)
                                            tzk(i) = 1
                                            tz1 = tz1 + 1
                                        End If
                                    End If

                                    If line.EndPoint.Y < ty(i) + 0.15 And line.EndPoint.Y > ty(i) - 0.15 Then
                                        If line.EndPoint.X < tx(i) + 0.15 And line.EndPoint.X > tx(i) - 0.15 Then

                                            ' InStr returns 0 when the node's ispust text has no
                                            ' ";", so one height from slo applies to every conduit
                                            ' ending there.
                                            If InStr(1, ispust.Item(i), ";") = 0 Then
                                                ' slo(i) is text, so the subtraction relies on
                                                ' implicit conversion to Double with the current
                                                ' culture, which is why the separator was normalised
                                                ' when the node was read.
                                                tzzz = slo(i) - tz(i)
                                            Else
                                                Dim valuesi() As String
                                                Dim values() As String
                                                Dim spac As String
                                                spac = ispust.Item(i)

                                                Dim spac2 As String
                                                spac2 = slo.Item(i)

                                                ' ispust and slo are split in parallel; position Q
                                                ' of one list pairs with position Q of the other.
                                                values = spac.Split(";")
                                                valuesi = spac2.Split(";")
                                                For Q As Integer = 0 To UBound(values)
                                                    ' Worked example: ispust "1;2", slo "99.80;99.60"
                                                    ' and a channel "2" match at Q = 1, giving tzzz =
                                                    ' 99.60 minus the bottom elevation.
                                                    If pnid.Item(i) = values(Q) Then

                                                        ' When no list entry equals the node's channel, tzzz
                                                        ' keeps its previous value, which is 0 unless an
                                                        ' earlier node matched.
                                                        tzzz = valuesi(Q) - tz(i)

                                                    End If
                                                Next
                                            End If
                                            tzz1 = sObjectIDs(i)
                                            tzk(i) = 1
                                            tz1 = tz1 + 1
                                        End If
                                    End If


                                Next

                                ' A conduit is written only when exactly two matches occurred,
                                ' normally start on one node and end on another; both ends on one
                                ' node also give 2, and a line with a free end is dropped.
                                If tz1 = 2 Then
                                    ' Nodes "O1" and "O2" give the name "O1-O2", so two lines
                                    ' drawn between the same nodes in the same direction share one
                                    ' name.
                                    sve.Add(tzz & "-" & tzz1)
                                    dod.Add(tzz)
                                    sve1.Add(tzz1)
                                    Dim x1 As Double = line.StartPoint.X
                                    Dim x2 As Double = line.EndPoint.X
                                    Dim y1 As Double = line.StartPoint.Y
                                    Dim y2 As Double = line.EndPoint.Y
                                    ' Plan length from the two endpoints, ignoring Z: from (0,0)
                                    ' to (3,4) gives sqrt(9 + 16) = 5.00.
                                    Dim p1 As Double = Math.Pow((x1 - x2), 2.0)
                                    Dim p2 As Double = Math.Pow((y1 - y2), 2.0)

                                    Dim p3 As Double = Math.Sqrt(p1 + p2)

                                    Dim p4 As Double = Math.Round(p3, 2)
                                    os.Add(p4)

                                    ' Item 5 on a line is divided by 1000, so "300" becomes 0.3 as
                                    ' the circular diameter.
                                    Dim vult As Double = CType(s5, Double) / 1000

                                    ' The Double is stored as text formatted with the current
                                    ' culture, for example "0,3", and the comma is replaced when
                                    ' the section is written.
                                    wpr.Add(vult)
                                    vrlt.Add(Math.Round(tzzz, 2))
                                    jstr.Add(Math.Round(tizdis, 2))
                                End If
                            End If

                        End If


                    End If
                Next
            End If
            ' Only reads were made, so committing changes nothing in the drawing.
            Transaction1.Commit()
            Transaction1.Dispose()
        End Using


        ' file_content is empty at this point; writing it below creates the file or truncates an
        ' existing one.
        Dim file_content As String = ""
        ' The dialog offers .inp files only.
        SaveFileDialog1.Filter = "INP Files (*.inp*)|*.inp"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The file must exist before the first append, since dodaj_upis_u_datoteku writes
            ' nothing to a missing file.
            My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, file_content, False, System.Text.Encoding.Default)
        Else
            ' Cancelling the dialog leaves the collected data unused and no file is written.
            Exit Sub
        End If

        ' Every later append goes to this path.
        Dim ime_dokumenta As String = SaveFileDialog1.FileName

        ' Sections are appended in a fixed order; a blank line separates each section from the
        ' next.
        dodaj_upis_u_datoteku("[TITLE]", ime_dokumenta)
        dodaj_upis_u_datoteku("ESSCAD UPIS SWMM", ime_dokumenta)
        dodaj_upis_u_datoteku("", ime_dokumenta)
        dodaj_upis_u_datoteku("[OPTIONS]", ime_dokumenta)
        ' Flow in litres per second, dynamic wave routing and the Hazen-Williams equation for
        ' force mains.
        dodaj_upis_u_datoteku("FLOW_UNITS           LPS", ime_dokumenta)
        dodaj_upis_u_datoteku("FLOW_ROUTING         DYNWAVE", ime_dokumenta)
        dodaj_upis_u_datoteku("FORCE_MAIN_EQUATION  H-W", ime_dokumenta)


        dodaj_upis_u_datoteku("", ime_dokumenta)
        ' Nodes appear in the order they were found in the first pass.
        dodaj_upis_u_datoteku("[JUNCTIONS]", ime_dokumenta)
        Dim stringg As String
        For i As Integer = 0 To sObjectIDs.Count - 1
            ' Name, invert elevation and maximum depth, then zeros for initial depth, surcharge
            ' depth and ponded area, for example "O1   100.2   2.2   0   0   0".
            stringg = sObjectIDs(i) & "   " & tz(i).ToString() & "   " & tdd(i).ToString & "   0   0   0"
            file_content = stringg
            ' Numbers were formatted with the current culture; replacing every comma with a dot
            ' gives the dot decimals SWMM reads, and also turns any comma in a node name into a
            ' dot.
            file_content = file_content.Replace(",", ".")
            dodaj_upis_u_datoteku(file_content, ime_dokumenta)
        Next

        dodaj_upis_u_datoteku("", ime_dokumenta)
        dodaj_upis_u_datoteku("[CONDUITS]", ime_dokumenta)
        Dim stringg1 As String
        For i As Integer = 0 To sve.Count - 1
            ' Name, start node, end node, length, roughness 0.01, inlet offset, outlet offset,
            ' then zero initial flow and zero maximum flow.
            stringg1 = sve(i) & "   " & dod(i) & "   " & sve1(i) & "   " & os(i).ToString & "   0.01  " & jstr(i).ToString & "    " & vrlt(i).ToString & "   0   0"
            file_content = stringg1
            file_content = file_content.Replace(",", ".")
            dodaj_upis_u_datoteku(file_content, ime_dokumenta)
        Next

        dodaj_upis_u_datoteku("", ime_dokumenta)
        dodaj_upis_u_datoteku("[XSECTIONS]", ime_dokumenta)
        Dim stringg2 As String
        For i As Integer = 0 To sve.Count - 1

            ' Circular shape whose first geometry value is the diameter from wpr, zeros for the
            ' other three values and one barrel.
            stringg2 = sve(i) & "   CIRCULAR   " & wpr(i) & "   0   0   0   1"
            file_content = stringg2
            file_content = file_content.Replace(",", ".")
            dodaj_upis_u_datoteku(file_content, ime_dokumenta)

        Next


        dodaj_upis_u_datoteku("", ime_dokumenta)
        dodaj_upis_u_datoteku("[COORDINATES]", ime_dokumenta)
        Dim stringg4 As String
        For i As Integer = 0 To sObjectIDs.Count - 1
            ' Node positions use the rounded insertion coordinates stored in the first pass.
            stringg4 = sObjectIDs(i) & "   " & tx(i).ToString & "   " & ty(i).ToString
            file_content = stringg4
            file_content = file_content.Replace(",", ".")
            dodaj_upis_u_datoteku(file_content, ime_dokumenta)
        Next

        'COORDINATES
        '  J20     -24560       1340   


        '[XSECTIONS]
        ';;Link           Shape        Geom1            Geom2      Geom3      Geom4      Barrels
        't        CIRCULAR     1             0          0          0          1

        '=================================================================================================================
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        '=================================================================================================================
        Me.Close()

    End Sub
    ''' <summary>
    ''' Appends one line of text to the named file, opening and closing a writer on each call so
    ''' each line is on disk before the next; a missing file gets nothing, and True is returned
    ''' either way.
    ''' </summary>
    Public Function dodaj_upis_u_datoteku(ByVal red_teksta As String, ByVal ime_dokumenta As String) As Object
        If My.Computer.FileSystem.FileExists(ime_dokumenta) Then
            ' File.AppendText opens the file for appending, so earlier sections are kept.
            Dim objWriter As System.IO.StreamWriter = System.IO.File.AppendText(ime_dokumenta)
            objWriter.WriteLine(red_teksta)
            objWriter.Flush()
            objWriter.Close()
        End If
        Return True
    End Function

    Private Sub Form_EX_SWMM_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load


    End Sub

    ''' <summary>
    ''' Places the form on the monitor whose device name is stored in the registry, centred in that
    ''' monitor's working area.
    ''' </summary>
    Private Sub Form_EX_SWMM_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Dim ekrantext As String = "0"

        ' When the value is missing, ekrantext stays "0", and the form keeps its default position
        ' unless a screen's device name equals that text.
        If (My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitorTELVILIO", Nothing) Is Nothing) Then
        Else
            ekrantext = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitorTELVILIO", Nothing)
        End If
        Dim x, y As Integer
        For Each scr As Screen In Screen.AllScreens
            ' The first screen with an exactly equal device name is used.
            If scr.DeviceName.ToString = ekrantext Then
                Me.StartPosition = FormStartPosition.Manual
                ' Assigning the Double result to an Integer rounds half to even: a working area
                ' 1041 high and a form 300 high give 520.5 - 150 = 370.5, stored as 370.
                y = scr.WorkingArea.Height / 2 - Me.Height / 2
                x = scr.WorkingArea.Width / 2 - Me.Width / 2
                ' The offset is added to the working area's origin so the form lands on that monitor in
                ' virtual-desktop coordinates.
                Me.Location = scr.WorkingArea.Location + New Point(x, y)
                Exit For
            End If
        Next
    End Sub
End Class
