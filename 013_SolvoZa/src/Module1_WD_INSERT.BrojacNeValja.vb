Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.EditorInput

Partial Module Module1_WD_INSERT
    ''' <summary>
    ''' Prompts for tagged pipe lines, totals pipe length per diameter, and counts bends, tees,
    ''' crosses and reducers at shared endpoints. The results are shown in Form11. None of the shown
    ''' steps change the drawing.
    ''' </summary>
    Public Sub WDBROJAC_NE_VALJA()

        ' Endpoint list. Each kept line adds its start point and then its end point, so line k
        ' among the kept lines owns entries 2k and 2k+1. The list is never shortened. The second
        ' pass reads it by position through the matching ID list.
        Dim PIPE_CRTA_iz As List(Of Point3d) = New List(Of Point3d)()
        ' Holds, per endpoint, the ObjectId of the line it came from. The second pass overwrites
        ' entries with ObjectId.Null as nodes are classified, so once a line has been handled its
        ' own two entries read Null. The points in PIPE_CRTA_iz are left in place.
        Dim PIPE_CRTA_iz_ID As List(Of ObjectId) = New List(Of ObjectId)()
        ' Diameter text per endpoint, copied from the line's XData with no numeric conversion. It
        ' is joined with ';' into the per-node strings, which are later split and parsed with
        ' CDbl.
        Dim PIPE_CRTA_iz_OD As List(Of String) = New List(Of String)()
        ' Bend sizes, one entry per two-line node. The grid turns repeated texts into one row per
        ' size with a count.
        Dim LUK_iz As List(Of String) = New List(Of String)()
        ' Tee sizes, one entry per three-line node and one per free endpoint. The grid counts the
        ' entries per size text.
        Dim T_KOMAD_iz As List(Of String) = New List(Of String)()
        ' Cross sizes, one entry per four-line node, counted per text in the grid.
        Dim X_KOMAD_iz As List(Of String) = New List(Of String)()
        ' Reducer entries written as "larger/smaller" text. A node can add several, and each one
        ' adds 1 to its grid row.
        Dim REDUKCIJA_iz As List(Of String) = New List(Of String)()

        Dim PIPE_CRTA_iz_DN As List(Of String) = New List(Of String)()
        Dim PIPE_CRTA_iz_DN1 As List(Of String) = New List(Of String)()
        ' Scaled and rounded length of each kept line, in selection order. The grid sums these per
        ' diameter label.
        Dim PIPE_CRTA_iz_DUZINA As List(Of Double) = New List(Of Double)()
        ' Diameter text of each kept line, at the same index as its length in PIPE_CRTA_iz_DUZINA.
        ' The grid builds the pipe label from it.
        Dim PIPE_CRTA_iz_DN0 As List(Of String) = New List(Of String)()

        ' PIPE_CRTA_iz_DN and PIPE_CRTA_iz_DN1 are parallel: entry i is one reducer from DN(i)
        ' down to DN1(i), larger size first. Both lists are matched as exact strings, and a new
        ' pair must be added to both at the same position.
        PIPE_CRTA_iz_DN.Add("25")
        ' The table holds 23 pairs. Each size is listed only with smaller sizes in the second
        ' column, so a lookup must put the larger size first, as every fitting branch below does.
        PIPE_CRTA_iz_DN1.Add("20")
        PIPE_CRTA_iz_DN.Add("32")
        PIPE_CRTA_iz_DN1.Add("20")
        PIPE_CRTA_iz_DN.Add("32")
        PIPE_CRTA_iz_DN1.Add("25")
        PIPE_CRTA_iz_DN.Add("40")
        PIPE_CRTA_iz_DN1.Add("20")
        PIPE_CRTA_iz_DN.Add("40")
        PIPE_CRTA_iz_DN1.Add("25")
        PIPE_CRTA_iz_DN.Add("40")
        PIPE_CRTA_iz_DN1.Add("32")

        ' Size 50 reduces directly to every smaller size in the table, so no pair starting at 50
        ' needs a chain.
        PIPE_CRTA_iz_DN.Add("50")
        PIPE_CRTA_iz_DN1.Add("20")
        PIPE_CRTA_iz_DN.Add("50")
        PIPE_CRTA_iz_DN1.Add("25")
        PIPE_CRTA_iz_DN.Add("50")
        PIPE_CRTA_iz_DN1.Add("32")
        PIPE_CRTA_iz_DN.Add("50")
        PIPE_CRTA_iz_DN1.Add("40")

        ' Size 63 has direct entries to 25, 32, 40 and 50 only. The pair 63 to 20 is resolved by a
        ' chain in the fitting branches.
        PIPE_CRTA_iz_DN.Add("63")
        PIPE_CRTA_iz_DN1.Add("25")
        PIPE_CRTA_iz_DN.Add("63")
        PIPE_CRTA_iz_DN1.Add("32")
        PIPE_CRTA_iz_DN.Add("63")
        PIPE_CRTA_iz_DN1.Add("40")
        PIPE_CRTA_iz_DN.Add("63")
        PIPE_CRTA_iz_DN1.Add("50")


        ' From 75 the table goes directly only to 40, 50 and 63. Targets of 20, 25 or 32 are built
        ' as chains through 40.
        PIPE_CRTA_iz_DN.Add("75")
        PIPE_CRTA_iz_DN1.Add("40")
        PIPE_CRTA_iz_DN.Add("75")
        PIPE_CRTA_iz_DN1.Add("50")
        PIPE_CRTA_iz_DN.Add("75")
        PIPE_CRTA_iz_DN1.Add("63")

        ' From 90 the table goes directly only to 50, 63 and 75. Smaller targets are chained
        ' through 50.
        PIPE_CRTA_iz_DN.Add("90")
        PIPE_CRTA_iz_DN1.Add("50")
        PIPE_CRTA_iz_DN.Add("90")
        PIPE_CRTA_iz_DN1.Add("63")
        PIPE_CRTA_iz_DN.Add("90")
        PIPE_CRTA_iz_DN1.Add("75")

        ' From 110 the table goes directly only to 63, 75 and 90. Smaller targets are chained
        ' through 63.
        PIPE_CRTA_iz_DN.Add("110")
        PIPE_CRTA_iz_DN1.Add("63")
        PIPE_CRTA_iz_DN.Add("110")
        PIPE_CRTA_iz_DN1.Add("75")
        PIPE_CRTA_iz_DN.Add("110")
        PIPE_CRTA_iz_DN1.Add("90")


        Dim DAT_Pocetak As String
        DAT_Pocetak = Timedate()

        ' Prompting, database reading and the final dialog all use the document that is active
        ' when the command starts.
        Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument

        Dim acDocCurrDb As Database
        acDocCurrDb = acDoc.Database

        Dim pt As PromptPointOptions = New PromptPointOptions("")

        Dim entSel As PromptSelectionResult

        ' The first entry sits outside the OR group. Top-level entries are combined with AND, so
        ' only entities with XData registered under SolvoZa pass.
        Dim filList(3) As TypedValue
        ' ExtendedDataRegAppName matches entities that carry XData under the given registered
        ' application name.
        filList(0) = New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa")
        filList(1) = New TypedValue(DxfCode.Operator, "<OR")
        filList(2) = New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa")
        filList(3) = New TypedValue(DxfCode.Operator, "OR>")

        ' The filter is passed to GetSelection, so objects that fail it are left out of the
        ' result. The Line test and the XData test below deal with whatever still passes.
        Dim AR_cij As SelectionFilter = New SelectionFilter(filList)

        ' Any status other than OK, such as a cancelled prompt, skips both passes and ends at the
        ' empty-list check below.
        entSel = acDoc.Editor.GetSelection(AR_cij)

        ' Check the status of the prompt
        If entSel.Status = PromptStatus.OK Then

            ' Selection order sets the processing order and so decides which line classifies each
            ' shared node. The resulting counts are the same for any order, because sizes come
            ' from the maximum and the reducers from the remaining values.
            Dim selectedIds As New ObjectIdCollection()
            ' The IDs keep the selection-set order, and this one collection drives both passes.
            ' Both passes therefore see the lines in the same sequence, which the consumption
            ' scheme in the second pass relies on.
            selectedIds = New ObjectIdCollection(entSel.Value.GetObjectIds())

            ' One transaction spans both passes. Every object returned by GetObject stays usable
            ' until Commit, or until the transaction is disposed on an early exit or an exception.
            Using tr As Transaction = acDocCurrDb.TransactionManager.StartTransaction()
                ' The block table is opened only to look up the model-space record.
                Dim bt As BlockTable = CType(tr.GetObject(acDocCurrDb.BlockTableId, OpenMode.ForRead), BlockTable)

                Dim btr As BlockTableRecord = CType(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

                ' First pass. It fills the endpoint lists and the per-line lists before any node
                ' is classified, because the second pass must already know every endpoint in the
                ' selection.
                For Each NoviID In selectedIds
                    ' Each entity is opened by ID through the transaction. The second pass opens
                    ' the same entity again in the same transaction.
                    Dim entNovi As Entity = tr.GetObject(NoviID, OpenMode.ForWrite)
                    ' Entities other than Line can pass the filter, but both passes ignore them.
                    If TypeOf (entNovi) Is Line Then
                        ' Assigning an Entity to a Line variable without CType compiles only under
                        ' Option Strict Off. The TypeOf test just above makes the conversion
                        ' succeed.
                        Dim cijOBJ As Line = entNovi
                        ' The result is Nothing when the line has no XData under that application
                        ' name, and the check below relies on this.
                        Dim rb_SolvoZa As ResultBuffer = cijOBJ.GetXDataForApplication("SolvoZa")
                        ' A selected Line without SolvoZa XData ends the command at once. Nothing is
                        ' committed and no dialog is shown, even for lines already read.
                        If rb_SolvoZa Is Nothing Then
                            tr.Dispose()
                            Exit Sub
                        End If

                        ' These defaults are declared inside the loop, so each line starts from
                        ' "0" and no value carries over from the previous line.
                        Dim RISEFITTINGSCODE As String = "0"
                        Dim RISEFITTINGSODNAS As String = "0"
                        Dim RISENAGIB As String = "0"
                        Dim RISEFITTINGSKOLNAS As String = "0"
                        Dim RISEOBUJMAP As String = "0"
                        Dim RISEEXPZAPREMINAMREZA As String = "0"
                        Dim RISEPOSTAV As String = "0"
                        Dim RISETECAJ As String = "0"
                        Dim RISETECAJVODA1 As String = "0"
                        Dim RISETECAJVODA2 As String = "0"
                        Dim RISEMODUL As String = "0"
                        Dim RISEDUBLsoketna As String = "0"
                        Dim RISETRIPLsoketna As String = "0"
                        Dim RISEQUDRsoketna As String = "0"
                        Dim RISEDPHT As String = "0"
                        Dim RISEPure As String = "0"
                        ' Zero-based position of the current buffer entry. Each If below compares
                        ' it against one fixed position.
                        Dim BrojVarijabli As Integer
                        BrojVarijabli = 0


                        ' Values are read by position. The buffer from GetXDataForApplication
                        ' begins with the application-name entry, which fills RISEFITTINGSCODE, so
                        ' RISEOBUJMAP takes the fifth entry. Entries past the sixteenth are
                        ' ignored, and a shorter buffer leaves the remaining variables at "0".
                        For Each rb As TypedValue In rb_SolvoZa
                            If BrojVarijabli = 0 Then
                                ' A buffer entry's Value can be of any XData type. ToString turns
                                ' each one into text, and a numeric entry is formatted with the
                                ' current culture, which is one reason the decimal separators are
                                ' rewritten below.
                                RISEFITTINGSCODE = rb.Value.ToString
                            End If
                            If BrojVarijabli = 1 Then
                                RISEFITTINGSODNAS = rb.Value.ToString
                            End If
                            If BrojVarijabli = 2 Then
                                RISENAGIB = rb.Value.ToString
                            End If
                            If BrojVarijabli = 3 Then
                                RISEFITTINGSKOLNAS = rb.Value.ToString
                            End If
                            If BrojVarijabli = 4 Then
                                ' Only this position feeds the later steps. A buffer with fewer
                                ' than five entries leaves the diameter at "0", so all such lines
                                ' are grouped under one "CIJEV DN0" row.
                                RISEOBUJMAP = rb.Value.ToString
                            End If
                            If BrojVarijabli = 5 Then
                                RISEEXPZAPREMINAMREZA = rb.Value.ToString
                            End If
                            If BrojVarijabli = 6 Then
                                RISEPOSTAV = rb.Value.ToString
                            End If
                            If BrojVarijabli = 7 Then
                                RISETECAJ = rb.Value.ToString
                            End If
                            If BrojVarijabli = 8 Then
                                RISETECAJVODA1 = rb.Value.ToString
                            End If
                            If BrojVarijabli = 9 Then
                                RISETECAJVODA2 = rb.Value.ToString
                            End If
                            If BrojVarijabli = 10 Then
                                RISEMODUL = rb.Value.ToString
                            End If
                            If BrojVarijabli = 11 Then
                                RISEDUBLsoketna = rb.Value.ToString
                            End If
                            If BrojVarijabli = 12 Then
                                RISETRIPLsoketna = rb.Value.ToString
                            End If
                            If BrojVarijabli = 13 Then
                                RISEQUDRsoketna = rb.Value.ToString
                            End If
                            If BrojVarijabli = 14 Then
                                RISEDPHT = rb.Value.ToString
                            End If
                            If BrojVarijabli = 15 Then
                                RISEPure = rb.Value.ToString
                            End If
                            ' This runs for every entry, including those past the sixteenth, so
                            ' the counter ends equal to the buffer length.
                            BrojVarijabli = BrojVarijabli + 1
                        Next

                        ' Zar.ToString formats 0.6 with the current culture, so its second
                        ' character is the decimal separator, "." or ",". Every XData value is
                        ' rewritten to use that separator so the culture-aware CDbl calls below
                        ' read "0.6" and "0,6" alike. The two blocks exclude each other, and a
                        ' culture using any other separator leaves the values unchanged.
                        Dim Zar As Double = 0.6
                        If Mid(Zar.ToString, 2, 1) = "." Then
                            ' Example with a dot culture: a stored "32,5" becomes "32.5", so CDbl
                            ' reads 32.5. The rewritten text is what gets stored in the lists, so
                            ' the grid label later shows "CIJEV DN32.5".
                            RISEFITTINGSCODE = RISEFITTINGSCODE.Replace(",", ".")
                            RISEFITTINGSODNAS = RISEFITTINGSODNAS.Replace(",", ".")
                            RISENAGIB = RISENAGIB.Replace(",", ".")

                            RISEFITTINGSKOLNAS = RISEFITTINGSKOLNAS.Replace(",", ".")
                            RISEOBUJMAP = RISEOBUJMAP.Replace(",", ".")
                            RISEEXPZAPREMINAMREZA = RISEEXPZAPREMINAMREZA.Replace(",", ".")

                            RISEPOSTAV = RISEPOSTAV.Replace(",", ".")
                            RISETECAJ = RISETECAJ.Replace(",", ".")
                            RISETECAJVODA1 = RISETECAJVODA1.Replace(",", ".")

                            RISETECAJVODA2 = RISETECAJVODA2.Replace(",", ".")
                            RISEMODUL = RISEMODUL.Replace(",", ".")
                            RISEDUBLsoketna = RISEDUBLsoketna.Replace(",", ".")

                            RISETRIPLsoketna = RISETRIPLsoketna.Replace(",", ".")
                            RISEQUDRsoketna = RISEQUDRsoketna.Replace(",", ".")
                            RISEDPHT = RISEDPHT.Replace(",", ".")
                            RISEPure = RISEPure.Replace(",", ".")

                        End If
                        If Mid(Zar.ToString, 2, 1) = "," Then
                            ' Example with a comma culture: "32.5" becomes "32,5". Two lines whose
                            ' XData holds "32.5" and "32,5" therefore end up with the same text
                            ' and share one grid row.
                            RISEFITTINGSCODE = RISEFITTINGSCODE.Replace(".", ",")
                            RISEFITTINGSODNAS = RISEFITTINGSODNAS.Replace(".", ",")
                            RISENAGIB = RISENAGIB.Replace(".", ",")

                            RISEFITTINGSKOLNAS = RISEFITTINGSKOLNAS.Replace(".", ",")
                            RISEOBUJMAP = RISEOBUJMAP.Replace(".", ",")
                            RISEEXPZAPREMINAMREZA = RISEEXPZAPREMINAMREZA.Replace(".", ",")

                            RISEPOSTAV = RISEPOSTAV.Replace(".", ",")
                            RISETECAJ = RISETECAJ.Replace(".", ",")
                            RISETECAJVODA1 = RISETECAJVODA1.Replace(".", ",")

                            RISETECAJVODA2 = RISETECAJVODA2.Replace(".", ",")
                            RISEMODUL = RISEMODUL.Replace(".", ",")
                            RISEDUBLsoketna = RISEDUBLsoketna.Replace(".", ",")

                            RISETRIPLsoketna = RISETRIPLsoketna.Replace(".", ",")
                            RISEQUDRsoketna = RISEQUDRsoketna.Replace(".", ",")
                            RISEDPHT = RISEDPHT.Replace(".", ",")
                            RISEPure = RISEPure.Replace(".", ",")
                        End If

                        ' A line whose endpoints coincide is left out of both passes. Kept in,
                        ' both of its entries would sit on one point and both would match the
                        ' own-ID test.
                        If cijOBJ.StartPoint.X = cijOBJ.EndPoint.X And cijOBJ.StartPoint.Y = cijOBJ.EndPoint.Y And cijOBJ.StartPoint.Z = cijOBJ.EndPoint.Z Then
                            ' Continue For skips the list updates below, so such a line gets no
                            ' endpoint entries and no length row.
                            Continue For
                        End If

                        ' PIPE_CRTA_iz, PIPE_CRTA_iz_ID and PIPE_CRTA_iz_OD stay parallel. Each
                        ' line adds its start point and then its end point, both carrying the
                        ' line's ID and diameter, and the second pass relies on these indices
                        ' lining up.
                        PIPE_CRTA_iz.Add(cijOBJ.StartPoint)
                        ' Both of the line's entries get the same ID. The second pass tells a
                        ' line's own entries from other lines' entries by this ID together with
                        ' the coordinates.
                        PIPE_CRTA_iz_ID.Add(cijOBJ.ObjectId)
                        ' RISEOBUJMAP is the only XData value used below. It is the diameter text
                        ' for both endpoints and for the pipe-length row, and it is compared as
                        ' text against the reducer table and the grid labels, so "25" and "25.0"
                        ' produce separate rows and only the first matches the table.
                        PIPE_CRTA_iz_OD.Add(RISEOBUJMAP)

                        ' Example: for the third kept line, the start point sits at index 4 and
                        ' the end point at index 5.
                        PIPE_CRTA_iz.Add(cijOBJ.EndPoint)
                        PIPE_CRTA_iz_ID.Add(cijOBJ.ObjectId)
                        PIPE_CRTA_iz_OD.Add(RISEOBUJMAP)

                        ' Length is measured in the XY plane only, so Z differences add nothing,
                        ' although node matching below compares Z.
                        Dim XRazlika2 As Double = (cijOBJ.StartPoint.X - cijOBJ.EndPoint.X) ^ 2
                        ' Worked numbers for a line from (0,0) to (300,400): 300 squared is 90000
                        ' and 400 squared is 160000. Their sum, 250000, has the root 500, and 500
                        ' times 0.01 gives 5.
                        Dim YRazlika2 As Double = (cijOBJ.StartPoint.Y - cijOBJ.EndPoint.Y) ^ 2

                        Dim Dist As Double = Math.Sqrt(XRazlika2 + YRazlika2)
                        Dist = Dist * 0.01

                        ' The distance is scaled by 0.01 and rounded to two decimals. Example: a
                        ' line from (0,0) to (300,400) measures 500 and is stored as 5.
                        Dim Dist1 As Double = Math.Round(Dist, 2)
                        ' Math.Round with a digit count sends midpoints to the even neighbour by
                        ' default. Because of binary representation, a value printed as an exact
                        ' midpoint may still round either way.
                        PIPE_CRTA_iz_DUZINA.Add(Dist1)
                        ' PIPE_CRTA_iz_DUZINA and PIPE_CRTA_iz_DN0 hold one entry per line, unlike
                        ' the endpoint lists, which hold two.
                        PIPE_CRTA_iz_DN0.Add(RISEOBUJMAP)
                    End If

                Next


                ' Second pass: each line inspects the node at its start point and then the node at
                ' its end point. It classifies the fitting there by how many other unconsumed
                ' endpoints share the point: 0 means no other line, 1 a bend, 2 a tee, 3 or more a
                ' cross.
                For Each CijID In selectedIds
                    ' Example of consumption: lines A, B and C in that order, with A's end point
                    ' and the start points of B and C at point P. A's end-point scan finds B and C
                    ' unconsumed, so UslovaSE is 2 and one tee is recorded. When B later scans its
                    ' start point, its own entry and C's are already Null. UslovaID stays 0 with
                    ' an empty PIPE_CRTA_iz_OD1, and nothing is added. C behaves the same.
                    Dim UslovaID As Integer = 0
                    Dim UslovaSE As Integer = 0
                    ' Semicolon-joined diameter texts found at the start point, in list index
                    ' order. PIPE_CRTA_iz_OD2 does the same for the end point.
                    Dim PIPE_CRTA_iz_OD1 As String = ""
                    Dim PIPE_CRTA_iz_OD2 As String = ""
                    ' The coordinates read here are the same values stored in PIPE_CRTA_iz during
                    ' the first pass, so the exact comparisons below can match them.
                    Dim entNovi As Entity = tr.GetObject(CijID, OpenMode.ForWrite)
                    If TypeOf (entNovi) Is Line Then
                        Dim cijOBJ As Line = entNovi

                        ' This must mirror the first-pass test. Such a line has no entries in the
                        ' endpoint lists, so a scan for it would find nothing of its own.
                        If cijOBJ.StartPoint.X = cijOBJ.EndPoint.X And cijOBJ.StartPoint.Y = cijOBJ.EndPoint.Y And cijOBJ.StartPoint.Z = cijOBJ.EndPoint.Z Then
                            Continue For
                        End If

                        Dim ind1, ind2 As Integer
                        ' The upper bound is taken once. The second pass only overwrites entries,
                        ' so the list length does not change while it runs.
                        ind2 = PIPE_CRTA_iz_ID.Count - 1
                        ' Only endpoints are compared. A line that ends on the middle of another
                        ' line does not form a node with it, and the other line is not split at
                        ' that point.
                        For ind1 = 0 To ind2

                            ' Every endpoint of the selection is scanned. An entry with this
                            ' line's own ID at the start point adds this line's diameter to
                            ' PIPE_CRTA_iz_OD1 without counting. Zero-length lines were skipped,
                            ' so exactly one own entry matches, and PIPE_CRTA_iz_OD1 ends with
                            ' UslovaID + 1 values. Points must be exactly equal in X, Y and Z with
                            ' no tolerance, so endpoints that differ by any amount count as
                            ' separate nodes.
                            If PIPE_CRTA_iz_ID(ind1) = cijOBJ.ObjectId Then
                                ' The own end-point entry carries the same ID but different
                                ' coordinates, because zero-length lines are excluded. Only the
                                ' start-point entry passes these three tests.
                                If cijOBJ.StartPoint.X = PIPE_CRTA_iz(ind1).X Then
                                    If cijOBJ.StartPoint.Y = PIPE_CRTA_iz(ind1).Y Then
                                        If cijOBJ.StartPoint.Z = PIPE_CRTA_iz(ind1).Z Then
                                            ' The own entry is consumed too, so later lines do not
                                            ' count this line's start point as one of their
                                            ' neighbours.
                                            PIPE_CRTA_iz_ID(ind1) = ObjectId.Null
                                            ' Every line earlier in the order has already consumed
                                            ' all entries at both of its points. Any unconsumed
                                            ' entry here therefore belongs to a later line and
                                            ' sits at a higher index. This line's own diameter
                                            ' always ends up first, so spl2(0) in the branches
                                            ' below is this line's diameter.
                                            If PIPE_CRTA_iz_OD1 = "" Then
                                                PIPE_CRTA_iz_OD1 = PIPE_CRTA_iz_OD(ind1)
                                            Else
                                                PIPE_CRTA_iz_OD1 = PIPE_CRTA_iz_OD1 & ";" & PIPE_CRTA_iz_OD(ind1)
                                            End If
                                        End If
                                    End If
                                End If



                            Else


                                ' Setting an entry to ObjectId.Null consumes it, so each node is
                                ' classified once, by the first line in selection order whose
                                ' start or end reaches it. A later line at the same node finds its
                                ' own entry already Null, so PIPE_CRTA_iz_OD1 stays empty and no
                                ' fitting is added for it. The Null check must stay ahead of the
                                ' coordinate test, or a shared node would be counted again from
                                ' every line that touches it.
                                If PIPE_CRTA_iz_ID(ind1) <> ObjectId.Null Then
                                    If cijOBJ.StartPoint.X = PIPE_CRTA_iz(ind1).X Then
                                        If cijOBJ.StartPoint.Y = PIPE_CRTA_iz(ind1).Y Then
                                            If cijOBJ.StartPoint.Z = PIPE_CRTA_iz(ind1).Z Then
                                                ' Each other endpoint at this point adds one. Two
                                                ' overlapping lines that share this endpoint
                                                ' therefore count as two neighbours.
                                                UslovaID += 1
                                                If PIPE_CRTA_iz_OD1 = "" Then
                                                    PIPE_CRTA_iz_OD1 = PIPE_CRTA_iz_OD(ind1)
                                                Else
                                                    PIPE_CRTA_iz_OD1 = PIPE_CRTA_iz_OD1 & ";" & PIPE_CRTA_iz_OD(ind1)
                                                End If
                                                ' The entry is consumed only after its diameter has
                                                ' been appended, so the text is read before the
                                                ' entry is marked.
                                                PIPE_CRTA_iz_ID(ind1) = ObjectId.Null
                                            End If
                                        End If
                                    End If
                                End If

                            End If

                        Next

                        ' With no other line at this point, PIPE_CRTA_iz_OD1 holds only this
                        ' line's diameter, and that single value is added to T_KOMAD_iz. An empty
                        ' PIPE_CRTA_iz_OD1 means the node was already classified from another
                        ' line.
                        If UslovaID = 0 Then
                            If PIPE_CRTA_iz_OD1 <> "" Then
                                ' InStr with vbBinaryCompare returns the 1-based position of ';',
                                ' or 0 when there is none. A single diameter has no ';' unless the
                                ' XData text itself contains one, and in that case nothing is
                                ' added.
                                If InStr(1, PIPE_CRTA_iz_OD1, ";", vbBinaryCompare) = 0 Then
                                    T_KOMAD_iz.Add(PIPE_CRTA_iz_OD1)
                                End If
                            End If
                        End If


                        ' Two lines meet. Equal diameters count as one bend of that size. Unequal
                        ' ones count a bend of the larger size plus the reducer entries from
                        ' larger to smaller. Example: "50;32" gives LUK 50 and Redukcija 50/32.
                        If UslovaID = 1 Then
                            ' This guards the split against an empty or single-value string. With
                            ' UslovaID at 1 the string normally holds two values.
                            If InStr(1, PIPE_CRTA_iz_OD1, ";", vbBinaryCompare) <> 0 Then

                                Dim pocetaica As String
                                pocetaica = PIPE_CRTA_iz_OD1
                                ' Example: "50;32" splits into "50" and "32", which gives UBound
                                ' 1.
                                Dim spl2 = pocetaica.Split(";"c)

                                ' This holds whenever UslovaID is 1, because this line's own
                                ' diameter makes two values.
                                If UBound(spl2) = 1 Then
                                    ' CDbl parses with the current culture, which is why the
                                    ' separators were rewritten earlier. A diameter it cannot
                                    ' parse throws here. The exception leaves the Using block,
                                    ' which disposes the transaction without Commit, and no dialog
                                    ' appears.
                                    If CDbl(spl2(0)) = CDbl(spl2(1)) Then
                                        ' Equality is tested on the numbers, but the label keeps
                                        ' the text. "25" and "25.0" meeting here count as one bend
                                        ' under this line's own text.
                                        LUK_iz.Add(spl2(0))
                                    Else
                                        ' After this test minod holds the larger diameter and
                                        ' maxod1 the smaller, in the same column order as
                                        ' PIPE_CRTA_iz_DN and PIPE_CRTA_iz_DN1.
                                        Dim minod As String = spl2(0)
                                        Dim maxod1 As String = spl2(1)

                                        ' Strict greater-than is enough, because equal values were
                                        ' taken by the branch above. The larger text goes first
                                        ' whichever line it came from.
                                        If CDbl(spl2(0)) > CDbl(spl2(1)) Then
                                            minod = spl2(0)
                                            maxod1 = spl2(1)
                                        Else
                                            minod = spl2(1)
                                            maxod1 = spl2(0)
                                        End If
                                        ' The bend is sized by the larger of the two diameters.
                                        LUK_iz.Add(minod)
                                        Dim pronadjen1 As Integer = 0
                                        ' A direct reducer from the table comes first. The table
                                        ' has no repeated pair, so at most one entry is added here
                                        ' even though the loop does not stop at a match.
                                        For in1 As Integer = 0 To PIPE_CRTA_iz_DN.Count - 1
                                            ' Example: minod "63" with maxod1 "40" matches the
                                            ' table entry 63/40 and adds "63/40". Both columns
                                            ' must match exactly, so the reversed order would find
                                            ' nothing.
                                            If minod = PIPE_CRTA_iz_DN(in1) And maxod1 = PIPE_CRTA_iz_DN1(in1) Then
                                                REDUKCIJA_iz.Add(minod & "/" & maxod1)
                                                pronadjen1 = 1
                                            End If
                                        Next
                                        ' A pair with no single reducer in the table is built as a
                                        ' chain of table reducers. Example: 110 down to 20 becomes
                                        ' 110/63, 63/25 and 25/20, three entries. The table plus
                                        ' these chains covers every pair drawn from 20, 25, 32,
                                        ' 40, 50, 63, 75, 90 and 110. The same chain list is
                                        ' repeated in every fitting branch below, and any change
                                        ' must be made in all of them.
                                        If pronadjen1 = 0 Then
                                            If minod = "110" And maxod1 = "20" Then
                                                REDUKCIJA_iz.Add("110/63")
                                                REDUKCIJA_iz.Add("63/25")
                                                REDUKCIJA_iz.Add("25/20")
                                                pronadjen1 = 1
                                            End If
                                            ' Example: 110 to 25 gives two entries, 110/63 and
                                            ' 63/25, and both are direct table pairs.
                                            If minod = "110" And maxod1 = "25" Then
                                                REDUKCIJA_iz.Add("110/63")
                                                REDUKCIJA_iz.Add("63/25")
                                                pronadjen1 = 1
                                            End If
                                            ' The pairs 110 to 32, 40 and 50 take the same first
                                            ' step to 63, then one direct reducer from 63.
                                            If minod = "110" And maxod1 = "32" Then
                                                REDUKCIJA_iz.Add("110/63")
                                                REDUKCIJA_iz.Add("63/32")
                                                pronadjen1 = 1
                                            End If
                                            If minod = "110" And maxod1 = "40" Then
                                                REDUKCIJA_iz.Add("110/63")
                                                REDUKCIJA_iz.Add("63/40")
                                                pronadjen1 = 1
                                            End If
                                            If minod = "110" And maxod1 = "50" Then
                                                REDUKCIJA_iz.Add("110/63")
                                                REDUKCIJA_iz.Add("63/50")
                                                pronadjen1 = 1
                                            End If

                                            ' Pairs from 90 to any size below 50 step through 50
                                            ' first, and both steps are table pairs.
                                            If minod = "90" And maxod1 = "20" Then
                                                REDUKCIJA_iz.Add("90/50")
                                                REDUKCIJA_iz.Add("50/20")
                                                pronadjen1 = 1
                                            End If
                                            If minod = "90" And maxod1 = "25" Then
                                                REDUKCIJA_iz.Add("90/50")
                                                REDUKCIJA_iz.Add("50/25")
                                                pronadjen1 = 1
                                            End If
                                            If minod = "90" And maxod1 = "32" Then
                                                REDUKCIJA_iz.Add("90/50")
                                                REDUKCIJA_iz.Add("50/32")
                                                pronadjen1 = 1
                                            End If
                                            If minod = "90" And maxod1 = "40" Then
                                                REDUKCIJA_iz.Add("90/50")
                                                REDUKCIJA_iz.Add("50/40")
                                                pronadjen1 = 1
                                            End If

                                            ' Pairs from 75 to any size below 40 step through 40
                                            ' first.
                                            If minod = "75" And maxod1 = "20" Then
                                                REDUKCIJA_iz.Add("75/40")
                                                REDUKCIJA_iz.Add("40/20")
                                                pronadjen1 = 1
                                            End If
                                            If minod = "75" And maxod1 = "25" Then
                                                REDUKCIJA_iz.Add("75/40")
                                                REDUKCIJA_iz.Add("40/25")
                                                pronadjen1 = 1
                                            End If
                                            If minod = "75" And maxod1 = "32" Then
                                                REDUKCIJA_iz.Add("75/40")
                                                REDUKCIJA_iz.Add("40/32")
                                                pronadjen1 = 1
                                            End If

                                            ' The pair 63 to 20 steps through 25, as 63/25 and
                                            ' then 25/20.
                                            If minod = "63" And maxod1 = "20" Then
                                                REDUKCIJA_iz.Add("63/25")
                                                REDUKCIJA_iz.Add("25/20")
                                                pronadjen1 = 1
                                            End If
                                        End If
                                        ' Reached only for sizes outside that set, for text that
                                        ' does not match it exactly, or for two equal sizes in the
                                        ' tee and cross branches. The pair is then listed as a
                                        ' single reducer as it stands.
                                        If pronadjen1 = 0 Then
                                            ' Example: "125" against "110" matches neither a table
                                            ' pair nor a chain, so it is added as the single entry
                                            ' "125/110".
                                            REDUKCIJA_iz.Add(minod & "/" & maxod1)
                                            pronadjen1 = 1
                                        End If

                                    End If

                                End If
                            End If
                        End If

                        ' Three lines meet. All equal gives one tee of that size. Otherwise a tee
                        ' of the largest size is added, plus reducers from it to each of the other
                        ' two. Example: "63;50;32" gives T 63 and Redukcija 63/50 and 63/32.
                        If UslovaID = 2 Then
                            If InStr(1, PIPE_CRTA_iz_OD1, ";", vbBinaryCompare) <> 0 Then

                                Dim pocetaica As String
                                pocetaica = PIPE_CRTA_iz_OD1
                                Dim spl2 = pocetaica.Split(";"c)

                                ' Three values are expected here: this line's diameter plus the
                                ' two neighbours counted in UslovaID.
                                If UBound(spl2) = 2 Then
                                    ' VB's And evaluates every operand, so all three texts are
                                    ' parsed even when the first comparison already fails. Any
                                    ' text CDbl cannot read throws at this point.
                                    If CDbl(spl2(0)) = CDbl(spl2(1)) And CDbl(spl2(0)) = CDbl(spl2(2)) Then
                                        ' All three sizes are equal, so the tee label takes this
                                        ' line's own text from spl2(0).
                                        T_KOMAD_iz.Add(spl2(0))
                                    Else
                                        Dim nizOD As List(Of Double) = New List(Of Double)()
                                        nizOD.Clear()

                                        ' These starting values are always replaced. The largest
                                        ' value passes its own test below, so at least one branch
                                        ' runs and nizOD holds at least two values before the loop
                                        ' reads them.
                                        Dim minod As String = spl2(0)
                                        Dim maxod1 As String = spl2(1)

                                        ' Each branch whose value is not below the other two sets
                                        ' minod and appends the remaining values to nizOD. When
                                        ' the largest value is tied, more than one branch fires
                                        ' and nizOD grows past two values, but only nizOD(0) and
                                        ' nizOD(1) are read below. Example: "50;50;32" fills nizOD
                                        ' with 50, 32, 50, 32 and gives T 50 plus Redukcija 50/50
                                        ' (through the last fallback) and 50/32.
                                        If CDbl(spl2(0)) >= CDbl(spl2(1)) And CDbl(spl2(0)) >= CDbl(spl2(2)) Then
                                            minod = spl2(0)
                                            nizOD.Add(CDbl(spl2(1)))
                                            nizOD.Add(CDbl(spl2(2)))
                                        End If
                                        ' Example without ties: "32;63;50" passes only this test,
                                        ' so minod is "63" and nizOD holds 32 and 50.
                                        If CDbl(spl2(1)) >= CDbl(spl2(0)) And CDbl(spl2(1)) >= CDbl(spl2(2)) Then
                                            minod = spl2(1)
                                            nizOD.Add(CDbl(spl2(0)))
                                            nizOD.Add(CDbl(spl2(2)))

                                        End If
                                        If CDbl(spl2(2)) >= CDbl(spl2(0)) And CDbl(spl2(2)) >= CDbl(spl2(1)) Then
                                            minod = spl2(2)
                                            nizOD.Add(CDbl(spl2(0)))
                                            nizOD.Add(CDbl(spl2(1)))
                                        End If

                                        ' The tee is sized by the largest diameter at the node,
                                        ' whichever line it belongs to.
                                        T_KOMAD_iz.Add(minod)
                                        Dim jkx As Integer
                                        jkx = 0
                                        ' The loop runs twice, with jkx 0 and then 1. Each pass
                                        ' adds one reducer set from the tee size to nizOD(0) and
                                        ' then to nizOD(1).
                                        Do
                                            ' maxod1 is a String filled from a Double, so the
                                            ' value is converted with the current culture. Whole
                                            ' numbers such as 32 become "32" and still match the
                                            ' table.
                                            maxod1 = nizOD(jkx)
                                            ' The flag is reset for each value, so each neighbour
                                            ' gets its own table lookup, chain and fallback.
                                            Dim pronadjen1 As Integer = 0
                                            For in1 As Integer = 0 To PIPE_CRTA_iz_DN.Count - 1
                                                ' This is the same lookup as in the bend branch.
                                                ' minod always holds the larger size, so the pair
                                                ' order matches the table columns.
                                                If minod = PIPE_CRTA_iz_DN(in1) And maxod1 = PIPE_CRTA_iz_DN1(in1) Then
                                                    REDUKCIJA_iz.Add(minod & "/" & maxod1)
                                                    pronadjen1 = 1
                                                End If
                                            Next
                                            If pronadjen1 = 0 Then
                                                If minod = "110" And maxod1 = "20" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/25")
                                                    REDUKCIJA_iz.Add("25/20")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "110" And maxod1 = "25" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/25")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "110" And maxod1 = "32" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/32")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "110" And maxod1 = "40" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/40")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "110" And maxod1 = "50" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/50")
                                                    pronadjen1 = 1
                                                End If

                                                If minod = "90" And maxod1 = "20" Then
                                                    REDUKCIJA_iz.Add("90/50")
                                                    REDUKCIJA_iz.Add("50/20")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "90" And maxod1 = "25" Then
                                                    REDUKCIJA_iz.Add("90/50")
                                                    REDUKCIJA_iz.Add("50/25")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "90" And maxod1 = "32" Then
                                                    REDUKCIJA_iz.Add("90/50")
                                                    REDUKCIJA_iz.Add("50/32")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "90" And maxod1 = "40" Then
                                                    REDUKCIJA_iz.Add("90/50")
                                                    REDUKCIJA_iz.Add("50/40")
                                                    pronadjen1 = 1
                                                End If

                                                If minod = "75" And maxod1 = "20" Then
                                                    REDUKCIJA_iz.Add("75/40")
                                                    REDUKCIJA_iz.Add("40/20")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "75" And maxod1 = "25" Then
                                                    REDUKCIJA_iz.Add("75/40")
                                                    REDUKCIJA_iz.Add("40/25")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "75" And maxod1 = "32" Then
                                                    REDUKCIJA_iz.Add("75/40")
                                                    REDUKCIJA_iz.Add("40/32")
                                                    pronadjen1 = 1
                                                End If

                                                If minod = "63" And maxod1 = "20" Then
                                                    REDUKCIJA_iz.Add("63/25")
                                                    REDUKCIJA_iz.Add("25/20")
                                                    pronadjen1 = 1
                                                End If
                                            End If
                                            If pronadjen1 = 0 Then
                                                REDUKCIJA_iz.Add(minod & "/" & maxod1)
                                                pronadjen1 = 1
                                            End If
                                            jkx = jkx + 1
                                        Loop Until jkx > 1

                                    End If

                                End If
                            End If
                        End If

                        ' Four lines meet. The rules are the same as for the tee, with a cross (X
                        ' komad) and three reducers. UBound must be exactly 3, so a node with five
                        ' or more lines passes UslovaID >= 3 but adds nothing.
                        If UslovaID >= 3 Then
                            If InStr(1, PIPE_CRTA_iz_OD1, ";", vbBinaryCompare) <> 0 Then

                                Dim pocetaica As String
                                pocetaica = PIPE_CRTA_iz_OD1
                                Dim spl2 = pocetaica.Split(";"c)

                                ' Four values are expected here: this line's diameter plus three
                                ' neighbours.
                                If UBound(spl2) = 3 Then
                                    ' All four sizes are equal, so one cross is recorded under
                                    ' this line's own text.
                                    If CDbl(spl2(0)) = CDbl(spl2(1)) And CDbl(spl2(0)) = CDbl(spl2(2)) And CDbl(spl2(0)) = CDbl(spl2(3)) Then
                                        X_KOMAD_iz.Add(spl2(0))
                                    Else
                                        Dim nizOD As List(Of Double) = New List(Of Double)()
                                        nizOD.Clear()

                                        ' As with the tee, the largest value passes its own test.
                                        ' minod is always replaced, and nizOD gets at least three
                                        ' values.
                                        Dim minod As String = spl2(0)
                                        Dim maxod1 As String = spl2(1)


                                        ' Example with a tie: "63;63;40;32" passes the tests for
                                        ' positions 0 and 1, so nizOD becomes 63, 40, 32, 63, 40,
                                        ' 32. The loop reads the first three. It adds X 63, then
                                        ' "63/63" through the last fallback, then the table pairs
                                        ' 63/40 and 63/32.
                                        If CDbl(spl2(0)) >= CDbl(spl2(1)) And CDbl(spl2(0)) >= CDbl(spl2(2)) And CDbl(spl2(0)) >= CDbl(spl2(3)) Then
                                            minod = spl2(0)
                                            nizOD.Add(CDbl(spl2(1)))
                                            nizOD.Add(CDbl(spl2(2)))
                                            nizOD.Add(CDbl(spl2(3)))
                                        End If
                                        If CDbl(spl2(1)) >= CDbl(spl2(0)) And CDbl(spl2(1)) >= CDbl(spl2(2)) And CDbl(spl2(1)) >= CDbl(spl2(3)) Then
                                            minod = spl2(1)
                                            nizOD.Add(CDbl(spl2(0)))
                                            nizOD.Add(CDbl(spl2(2)))
                                            nizOD.Add(CDbl(spl2(3)))
                                        End If
                                        If CDbl(spl2(2)) >= CDbl(spl2(0)) And CDbl(spl2(2)) >= CDbl(spl2(1)) And CDbl(spl2(2)) >= CDbl(spl2(3)) Then
                                            minod = spl2(2)
                                            nizOD.Add(CDbl(spl2(0)))
                                            nizOD.Add(CDbl(spl2(1)))
                                            nizOD.Add(CDbl(spl2(3)))
                                        End If
                                        ' This branch lists the other values in the order 1, 2, 0.
                                        ' That order only decides which reducer entry is added
                                        ' first.
                                        If CDbl(spl2(3)) >= CDbl(spl2(1)) And CDbl(spl2(3)) >= CDbl(spl2(2)) And CDbl(spl2(3)) >= CDbl(spl2(0)) Then
                                            minod = spl2(3)
                                            nizOD.Add(CDbl(spl2(1)))
                                            nizOD.Add(CDbl(spl2(2)))
                                            nizOD.Add(CDbl(spl2(0)))
                                        End If

                                        ' The cross is sized by the largest diameter at the node,
                                        ' whichever line it belongs to.
                                        X_KOMAD_iz.Add(minod)
                                        Dim jkx As Integer
                                        jkx = 0
                                        ' The loop runs three times, with jkx 0, 1 and 2, giving
                                        ' one reducer set per neighbour value.
                                        Do
                                            ' This is the same Double-to-String conversion as in
                                            ' the tee branch. A whole number such as 40 becomes
                                            ' "40" and still matches the table.
                                            maxod1 = nizOD(jkx)
                                            Dim pronadjen1 As Integer = 0
                                            For in1 As Integer = 0 To PIPE_CRTA_iz_DN.Count - 1
                                                If minod = PIPE_CRTA_iz_DN(in1) And maxod1 = PIPE_CRTA_iz_DN1(in1) Then
                                                    REDUKCIJA_iz.Add(minod & "/" & maxod1)
                                                    pronadjen1 = 1
                                                End If
                                            Next
                                            If pronadjen1 = 0 Then
                                                If minod = "110" And maxod1 = "20" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/25")
                                                    REDUKCIJA_iz.Add("25/20")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "110" And maxod1 = "25" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/25")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "110" And maxod1 = "32" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/32")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "110" And maxod1 = "40" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/40")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "110" And maxod1 = "50" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/50")
                                                    pronadjen1 = 1
                                                End If

                                                If minod = "90" And maxod1 = "20" Then
                                                    REDUKCIJA_iz.Add("90/50")
                                                    REDUKCIJA_iz.Add("50/20")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "90" And maxod1 = "25" Then
                                                    REDUKCIJA_iz.Add("90/50")
                                                    REDUKCIJA_iz.Add("50/25")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "90" And maxod1 = "32" Then
                                                    REDUKCIJA_iz.Add("90/50")
                                                    REDUKCIJA_iz.Add("50/32")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "90" And maxod1 = "40" Then
                                                    REDUKCIJA_iz.Add("90/50")
                                                    REDUKCIJA_iz.Add("50/40")
                                                    pronadjen1 = 1
                                                End If

                                                If minod = "75" And maxod1 = "20" Then
                                                    REDUKCIJA_iz.Add("75/40")
                                                    REDUKCIJA_iz.Add("40/20")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "75" And maxod1 = "25" Then
                                                    REDUKCIJA_iz.Add("75/40")
                                                    REDUKCIJA_iz.Add("40/25")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "75" And maxod1 = "32" Then
                                                    REDUKCIJA_iz.Add("75/40")
                                                    REDUKCIJA_iz.Add("40/32")
                                                    pronadjen1 = 1
                                                End If

                                                If minod = "63" And maxod1 = "20" Then
                                                    REDUKCIJA_iz.Add("63/25")
                                                    REDUKCIJA_iz.Add("25/20")
                                                    pronadjen1 = 1
                                                End If
                                            End If
                                            If pronadjen1 = 0 Then
                                                REDUKCIJA_iz.Add(minod & "/" & maxod1)
                                                pronadjen1 = 1
                                            End If
                                            jkx = jkx + 1
                                        Loop Until jkx > 2

                                    End If

                                End If
                            End If
                        End If


                        ' The end point is handled by the same rules as the start point, filling
                        ' PIPE_CRTA_iz_OD2 and UslovaSE. Any change to the start-point scan or its
                        ' fitting branches must be repeated here.
                        Dim ind11, ind12 As Integer
                        ' The end-point scan runs after the start-point fittings are recorded.
                        ' Entries consumed during the start-point scan stay Null here and are not
                        ' counted again.
                        ind12 = PIPE_CRTA_iz_ID.Count - 1
                        For ind11 = 0 To ind12

                            ' For the line at position k, the own end-point entry sits at index
                            ' 2k+1. Its start-point entry at 2k was set to Null in the start-point
                            ' scan, so it now fails this ID test.
                            If PIPE_CRTA_iz_ID(ind11) = cijOBJ.ObjectId Then
                                If cijOBJ.EndPoint.X = PIPE_CRTA_iz(ind11).X Then
                                    If cijOBJ.EndPoint.Y = PIPE_CRTA_iz(ind11).Y Then
                                        If cijOBJ.EndPoint.Z = PIPE_CRTA_iz(ind11).Z Then
                                            ' Consuming the own end-point entry keeps later lines
                                            ' that meet here from counting this line again.
                                            PIPE_CRTA_iz_ID(ind11) = ObjectId.Null
                                            If PIPE_CRTA_iz_OD2 = "" Then
                                                PIPE_CRTA_iz_OD2 = PIPE_CRTA_iz_OD(ind11)
                                            Else
                                                PIPE_CRTA_iz_OD2 = PIPE_CRTA_iz_OD2 & ";" & PIPE_CRTA_iz_OD(ind11)
                                            End If
                                        End If
                                    End If
                                End If

                            Else
                                If PIPE_CRTA_iz_ID(ind11) <> ObjectId.Null Then
                                    If cijOBJ.EndPoint.X = PIPE_CRTA_iz(ind11).X Then
                                        If cijOBJ.EndPoint.Y = PIPE_CRTA_iz(ind11).Y Then
                                            If cijOBJ.EndPoint.Z = PIPE_CRTA_iz(ind11).Z Then
                                                ' This counts other lines' unconsumed endpoints at
                                                ' the end point. UslovaSE is compared against the
                                                ' same thresholds as UslovaID to choose the fitting.
                                                UslovaSE += 1
                                                If PIPE_CRTA_iz_OD2 = "" Then
                                                    PIPE_CRTA_iz_OD2 = PIPE_CRTA_iz_OD(ind11)
                                                Else
                                                    PIPE_CRTA_iz_OD2 = PIPE_CRTA_iz_OD2 & ";" & PIPE_CRTA_iz_OD(ind11)
                                                End If
                                                PIPE_CRTA_iz_ID(ind11) = ObjectId.Null
                                            End If
                                        End If
                                    End If
                                End If


                            End If

                        Next

                        ' Same classification as for the start point. A free end point also adds
                        ' its diameter to T_KOMAD_iz.
                        If UslovaSE = 0 Then
                            ' An empty PIPE_CRTA_iz_OD2 means an earlier line already classified
                            ' this node, so nothing is added.
                            If PIPE_CRTA_iz_OD2 <> "" Then
                                If InStr(1, PIPE_CRTA_iz_OD2, ";", vbBinaryCompare) = 0 Then
                                    T_KOMAD_iz.Add(PIPE_CRTA_iz_OD2)
                                End If
                            End If
                        End If


                        If UslovaSE = 1 Then
                            ' Example: an end point shared with one other line, giving "40;40",
                            ' adds LUK 40 and no reducer.
                            If InStr(1, PIPE_CRTA_iz_OD2, ";", vbBinaryCompare) <> 0 Then

                                Dim pocetaica As String
                                pocetaica = PIPE_CRTA_iz_OD2
                                Dim spl2 = pocetaica.Split(";"c)

                                If UBound(spl2) = 1 Then
                                    ' As at the start point, spl2(0) is this line's own diameter
                                    ' text, so an equal pair is labelled with it.
                                    If CDbl(spl2(0)) = CDbl(spl2(1)) Then
                                        LUK_iz.Add(spl2(0))
                                    Else
                                        Dim minod As String = spl2(0)
                                        Dim maxod1 As String = spl2(1)

                                        ' The larger size goes first, the same order the reducer
                                        ' table uses.
                                        If CDbl(spl2(0)) > CDbl(spl2(1)) Then
                                            minod = spl2(0)
                                            maxod1 = spl2(1)
                                        Else
                                            minod = spl2(1)
                                            maxod1 = spl2(0)
                                        End If
                                        ' The bend at the end point is also sized by the larger
                                        ' diameter.
                                        LUK_iz.Add(minod)
                                        Dim pronadjen1 As Integer = 0
                                        ' Example: "90;40" at the end point finds no 90/40 pair in
                                        ' the table, so the chain below adds 90/50 and 50/40.
                                        For in1 As Integer = 0 To PIPE_CRTA_iz_DN.Count - 1
                                            If minod = PIPE_CRTA_iz_DN(in1) And maxod1 = PIPE_CRTA_iz_DN1(in1) Then
                                                REDUKCIJA_iz.Add(minod & "/" & maxod1)
                                                pronadjen1 = 1
                                            End If
                                        Next
                                        If pronadjen1 = 0 Then
                                            If minod = "110" And maxod1 = "20" Then
                                                REDUKCIJA_iz.Add("110/63")
                                                REDUKCIJA_iz.Add("63/25")
                                                REDUKCIJA_iz.Add("25/20")
                                                pronadjen1 = 1
                                            End If
                                            If minod = "110" And maxod1 = "25" Then
                                                REDUKCIJA_iz.Add("110/63")
                                                REDUKCIJA_iz.Add("63/25")
                                                pronadjen1 = 1
                                            End If
                                            If minod = "110" And maxod1 = "32" Then
                                                REDUKCIJA_iz.Add("110/63")
                                                REDUKCIJA_iz.Add("63/32")
                                                pronadjen1 = 1
                                            End If
                                            If minod = "110" And maxod1 = "40" Then
                                                REDUKCIJA_iz.Add("110/63")
                                                REDUKCIJA_iz.Add("63/40")
                                                pronadjen1 = 1
                                            End If
                                            If minod = "110" And maxod1 = "50" Then
                                                REDUKCIJA_iz.Add("110/63")
                                                REDUKCIJA_iz.Add("63/50")
                                                pronadjen1 = 1
                                            End If

                                            If minod = "90" And maxod1 = "20" Then
                                                REDUKCIJA_iz.Add("90/50")
                                                REDUKCIJA_iz.Add("50/20")
                                                pronadjen1 = 1
                                            End If
                                            If minod = "90" And maxod1 = "25" Then
                                                REDUKCIJA_iz.Add("90/50")
                                                REDUKCIJA_iz.Add("50/25")
                                                pronadjen1 = 1
                                            End If
                                            If minod = "90" And maxod1 = "32" Then
                                                REDUKCIJA_iz.Add("90/50")
                                                REDUKCIJA_iz.Add("50/32")
                                                pronadjen1 = 1
                                            End If
                                            If minod = "90" And maxod1 = "40" Then
                                                REDUKCIJA_iz.Add("90/50")
                                                REDUKCIJA_iz.Add("50/40")
                                                pronadjen1 = 1
                                            End If

                                            If minod = "75" And maxod1 = "20" Then
                                                REDUKCIJA_iz.Add("75/40")
                                                REDUKCIJA_iz.Add("40/20")
                                                pronadjen1 = 1
                                            End If
                                            If minod = "75" And maxod1 = "25" Then
                                                REDUKCIJA_iz.Add("75/40")
                                                REDUKCIJA_iz.Add("40/25")
                                                pronadjen1 = 1
                                            End If
                                            If minod = "75" And maxod1 = "32" Then
                                                REDUKCIJA_iz.Add("75/40")
                                                REDUKCIJA_iz.Add("40/32")
                                                pronadjen1 = 1
                                            End If

                                            If minod = "63" And maxod1 = "20" Then
                                                REDUKCIJA_iz.Add("63/25")
                                                REDUKCIJA_iz.Add("25/20")
                                                pronadjen1 = 1
                                            End If
                                        End If
                                        ' This fallback is reached for sizes outside the table set
                                        ' or for text that does not match it exactly. The pair is
                                        ' then recorded as it stands.
                                        If pronadjen1 = 0 Then
                                            REDUKCIJA_iz.Add(minod & "/" & maxod1)
                                            pronadjen1 = 1
                                        End If

                                    End If

                                End If
                            End If
                        End If

                        ' Example: "40;40;40" at the end point gives one T 40. "40;32;25" gives T
                        ' 40 with the reducers 40/32 and 40/25.
                        If UslovaSE = 2 Then
                            If InStr(1, PIPE_CRTA_iz_OD2, ";", vbBinaryCompare) <> 0 Then

                                Dim pocetaica As String
                                pocetaica = PIPE_CRTA_iz_OD2
                                Dim spl2 = pocetaica.Split(";"c)

                                If UBound(spl2) = 2 Then
                                    ' Example with a dot culture: "50;50.0;50" compares as all
                                    ' equal and gives one T labelled "50", this line's own text.
                                    If CDbl(spl2(0)) = CDbl(spl2(1)) And CDbl(spl2(0)) = CDbl(spl2(2)) Then
                                        T_KOMAD_iz.Add(spl2(0))
                                    Else
                                        Dim nizOD As List(Of Double) = New List(Of Double)()
                                        nizOD.Clear()

                                        Dim minod As String = spl2(0)
                                        Dim maxod1 As String = spl2(1)

                                        If CDbl(spl2(0)) >= CDbl(spl2(1)) And CDbl(spl2(0)) >= CDbl(spl2(2)) Then
                                            minod = spl2(0)
                                            nizOD.Add(CDbl(spl2(1)))
                                            nizOD.Add(CDbl(spl2(2)))
                                        End If
                                        If CDbl(spl2(1)) >= CDbl(spl2(0)) And CDbl(spl2(1)) >= CDbl(spl2(2)) Then
                                            minod = spl2(1)
                                            nizOD.Add(CDbl(spl2(0)))
                                            nizOD.Add(CDbl(spl2(2)))

                                        End If
                                        If CDbl(spl2(2)) >= CDbl(spl2(0)) And CDbl(spl2(2)) >= CDbl(spl2(1)) Then
                                            minod = spl2(2)
                                            nizOD.Add(CDbl(spl2(0)))
                                            nizOD.Add(CDbl(spl2(1)))
                                        End If

                                        ' The tee at the end point is sized by the largest
                                        ' diameter found there.
                                        T_KOMAD_iz.Add(minod)
                                        Dim jkx As Integer
                                        jkx = 0
                                        ' The loop runs twice, once for each of the two remaining
                                        ' values.
                                        Do
                                            maxod1 = nizOD(jkx)
                                            Dim pronadjen1 As Integer = 0
                                            For in1 As Integer = 0 To PIPE_CRTA_iz_DN.Count - 1
                                                If minod = PIPE_CRTA_iz_DN(in1) And maxod1 = PIPE_CRTA_iz_DN1(in1) Then
                                                    REDUKCIJA_iz.Add(minod & "/" & maxod1)
                                                    pronadjen1 = 1
                                                End If
                                            Next
                                            If pronadjen1 = 0 Then
                                                If minod = "110" And maxod1 = "20" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/25")
                                                    REDUKCIJA_iz.Add("25/20")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "110" And maxod1 = "25" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/25")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "110" And maxod1 = "32" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/32")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "110" And maxod1 = "40" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/40")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "110" And maxod1 = "50" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/50")
                                                    pronadjen1 = 1
                                                End If

                                                If minod = "90" And maxod1 = "20" Then
                                                    REDUKCIJA_iz.Add("90/50")
                                                    REDUKCIJA_iz.Add("50/20")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "90" And maxod1 = "25" Then
                                                    REDUKCIJA_iz.Add("90/50")
                                                    REDUKCIJA_iz.Add("50/25")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "90" And maxod1 = "32" Then
                                                    REDUKCIJA_iz.Add("90/50")
                                                    REDUKCIJA_iz.Add("50/32")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "90" And maxod1 = "40" Then
                                                    REDUKCIJA_iz.Add("90/50")
                                                    REDUKCIJA_iz.Add("50/40")
                                                    pronadjen1 = 1
                                                End If

                                                If minod = "75" And maxod1 = "20" Then
                                                    REDUKCIJA_iz.Add("75/40")
                                                    REDUKCIJA_iz.Add("40/20")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "75" And maxod1 = "25" Then
                                                    REDUKCIJA_iz.Add("75/40")
                                                    REDUKCIJA_iz.Add("40/25")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "75" And maxod1 = "32" Then
                                                    REDUKCIJA_iz.Add("75/40")
                                                    REDUKCIJA_iz.Add("40/32")
                                                    pronadjen1 = 1
                                                End If

                                                If minod = "63" And maxod1 = "20" Then
                                                    REDUKCIJA_iz.Add("63/25")
                                                    REDUKCIJA_iz.Add("25/20")
                                                    pronadjen1 = 1
                                                End If
                                            End If
                                            If pronadjen1 = 0 Then
                                                REDUKCIJA_iz.Add(minod & "/" & maxod1)
                                                pronadjen1 = 1
                                            End If
                                            jkx = jkx + 1
                                        Loop Until jkx > 1

                                    End If

                                End If
                            End If
                        End If

                        ' Example: a fifth line at this point makes UslovaSE 4 and gives five
                        ' values. The UBound test below fails and nothing is recorded, yet all
                        ' five entries are already consumed, so no later line records this node
                        ' either.
                        If UslovaSE >= 3 Then
                            If InStr(1, PIPE_CRTA_iz_OD2, ";", vbBinaryCompare) <> 0 Then

                                Dim pocetaica As String
                                pocetaica = PIPE_CRTA_iz_OD2
                                Dim spl2 = pocetaica.Split(";"c)

                                ' Four values are expected: this line's diameter plus three
                                ' neighbours.
                                If UBound(spl2) = 3 Then
                                    If CDbl(spl2(0)) = CDbl(spl2(1)) And CDbl(spl2(0)) = CDbl(spl2(2)) And CDbl(spl2(0)) = CDbl(spl2(3)) Then
                                        X_KOMAD_iz.Add(spl2(0))
                                    Else
                                        Dim nizOD As List(Of Double) = New List(Of Double)()
                                        nizOD.Clear()

                                        Dim minod As String = spl2(0)
                                        Dim maxod1 As String = spl2(1)


                                        ' The tests use greater-or-equal, so a tied largest value
                                        ' passes in more than one branch. Only the first three
                                        ' nizOD values are read.
                                        If CDbl(spl2(0)) >= CDbl(spl2(1)) And CDbl(spl2(0)) >= CDbl(spl2(2)) And CDbl(spl2(0)) >= CDbl(spl2(3)) Then
                                            minod = spl2(0)
                                            nizOD.Add(CDbl(spl2(1)))
                                            nizOD.Add(CDbl(spl2(2)))
                                            nizOD.Add(CDbl(spl2(3)))
                                        End If
                                        If CDbl(spl2(1)) >= CDbl(spl2(0)) And CDbl(spl2(1)) >= CDbl(spl2(2)) And CDbl(spl2(1)) >= CDbl(spl2(3)) Then
                                            minod = spl2(1)
                                            nizOD.Add(CDbl(spl2(0)))
                                            nizOD.Add(CDbl(spl2(2)))
                                            nizOD.Add(CDbl(spl2(3)))
                                        End If
                                        If CDbl(spl2(2)) >= CDbl(spl2(0)) And CDbl(spl2(2)) >= CDbl(spl2(1)) And CDbl(spl2(2)) >= CDbl(spl2(3)) Then
                                            minod = spl2(2)
                                            nizOD.Add(CDbl(spl2(0)))
                                            nizOD.Add(CDbl(spl2(1)))
                                            nizOD.Add(CDbl(spl2(3)))
                                        End If
                                        If CDbl(spl2(3)) >= CDbl(spl2(1)) And CDbl(spl2(3)) >= CDbl(spl2(2)) And CDbl(spl2(3)) >= CDbl(spl2(0)) Then
                                            minod = spl2(3)
                                            nizOD.Add(CDbl(spl2(1)))
                                            nizOD.Add(CDbl(spl2(2)))
                                            nizOD.Add(CDbl(spl2(0)))
                                        End If

                                        ' The cross at the end point is sized by the largest
                                        ' diameter found there.
                                        X_KOMAD_iz.Add(minod)
                                        Dim jkx As Integer
                                        jkx = 0
                                        ' The loop runs three times, once for each neighbour
                                        ' value.
                                        Do
                                            maxod1 = nizOD(jkx)
                                            Dim pronadjen1 As Integer = 0
                                            For in1 As Integer = 0 To PIPE_CRTA_iz_DN.Count - 1
                                                If minod = PIPE_CRTA_iz_DN(in1) And maxod1 = PIPE_CRTA_iz_DN1(in1) Then
                                                    REDUKCIJA_iz.Add(minod & "/" & maxod1)
                                                    pronadjen1 = 1
                                                End If
                                            Next

                                            If pronadjen1 = 0 Then
                                                If minod = "110" And maxod1 = "20" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/25")
                                                    REDUKCIJA_iz.Add("25/20")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "110" And maxod1 = "25" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/25")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "110" And maxod1 = "32" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/32")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "110" And maxod1 = "40" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/40")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "110" And maxod1 = "50" Then
                                                    REDUKCIJA_iz.Add("110/63")
                                                    REDUKCIJA_iz.Add("63/50")
                                                    pronadjen1 = 1
                                                End If

                                                If minod = "90" And maxod1 = "20" Then
                                                    REDUKCIJA_iz.Add("90/50")
                                                    REDUKCIJA_iz.Add("50/20")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "90" And maxod1 = "25" Then
                                                    REDUKCIJA_iz.Add("90/50")
                                                    REDUKCIJA_iz.Add("50/25")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "90" And maxod1 = "32" Then
                                                    REDUKCIJA_iz.Add("90/50")
                                                    REDUKCIJA_iz.Add("50/32")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "90" And maxod1 = "40" Then
                                                    REDUKCIJA_iz.Add("90/50")
                                                    REDUKCIJA_iz.Add("50/40")
                                                    pronadjen1 = 1
                                                End If

                                                If minod = "75" And maxod1 = "20" Then
                                                    REDUKCIJA_iz.Add("75/40")
                                                    REDUKCIJA_iz.Add("40/20")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "75" And maxod1 = "25" Then
                                                    REDUKCIJA_iz.Add("75/40")
                                                    REDUKCIJA_iz.Add("40/25")
                                                    pronadjen1 = 1
                                                End If
                                                If minod = "75" And maxod1 = "32" Then
                                                    REDUKCIJA_iz.Add("75/40")
                                                    REDUKCIJA_iz.Add("40/32")
                                                    pronadjen1 = 1
                                                End If

                                                If minod = "63" And maxod1 = "20" Then
                                                    REDUKCIJA_iz.Add("63/25")
                                                    REDUKCIJA_iz.Add("25/20")
                                                    pronadjen1 = 1
                                                End If
                                            End If
                                            If pronadjen1 = 0 Then
                                                REDUKCIJA_iz.Add(minod & "/" & maxod1)
                                                pronadjen1 = 1
                                            End If
                                            jkx = jkx + 1
                                        Loop Until jkx > 2

                                    End If

                                End If
                            End If
                        End If
                    End If
                Next

                ' This is reached only when both passes finish without an exception and without
                ' the early exit for a line that lacks XData. The lists are then final, and the
                ' grid is built after the transaction ends.
                tr.Commit()

            End Using

        End If

        ' A cancelled selection, or one with no usable lines, leaves every list empty and ends
        ' here with no dialog.
        If PIPE_CRTA_iz_DUZINA.Count = 0 And LUK_iz.Count = 0 And T_KOMAD_iz.Count = 0 And X_KOMAD_iz.Count = 0 And REDUKCIJA_iz.Count = 0 Then
            Exit Sub
        End If

        ' Rows are keyed by the label text in column 0, and column 1 holds the sum of lengths or
        ' the count. Example: two DN25 lines of 5 and 2.5 give one row "CIJEV DN25" with 7.5. Rows
        ' appear grouped as pipes, bends, tees, crosses and reducers, each group in
        ' first-occurrence order.
        Dim nova As New Form11
        ' Index of the next row to write. It grows by one for each new label and is shared by all
        ' five groups, so each group's rows follow the rows of the groups before it.
        Dim numRED As Integer = 0
        ' Set to 1 when the scan finds an existing row with the label. Left at 0, it means a new
        ' row is needed.
        Dim uslova As Integer = 0
        Dim varBook5 As Integer
        ' Walks PIPE_CRTA_iz_DUZINA and PIPE_CRTA_iz_DN0 together, one index per kept line.
        For varBook5 = 0 To PIPE_CRTA_iz_DUZINA.Count - 1
            uslova = 0
            ' The upper bound is evaluated once when the loop starts. Rows are added only after
            ' the scan ends, so the bound covers every row present.
            For kx = 0 To nova.DataGridView1.RowCount - 1
                ' Each label is added once, so at most one row matches even though the scan does
                ' not stop at a match.
                If nova.DataGridView1.Rows(kx).Cells(0).Value = "CIJEV DN" & PIPE_CRTA_iz_DN0(varBook5) Then
                    ' Cell values are Objects, so this addition is late-bound under Option Strict
                    ' Off. The cell holds the Double stored when the row was created.
                    nova.DataGridView1.Rows(kx).Cells(1).Value = nova.DataGridView1.Rows(kx).Cells(1).Value + PIPE_CRTA_iz_DUZINA(varBook5)
                    uslova = 1
                End If
            Next
            If uslova = 0 Then
                nova.DataGridView1.Rows.Add()
                ' numRED must be the index of the row that Rows.Add just created. That holds only
                ' if the grid has no data rows before the first Add.
                nova.DataGridView1.Rows(numRED).Cells(0).Value = "CIJEV DN" & PIPE_CRTA_iz_DN0(varBook5)
                ' The first length of a diameter seeds the row. Later lines with the same label
                ' add their lengths to it in the scan above.
                nova.DataGridView1.Rows(numRED).Cells(1).Value = PIPE_CRTA_iz_DUZINA(varBook5)
                numRED += 1
            End If
        Next

        ' Each LUK_iz entry is one bend. A size met at several nodes shows as one row holding the
        ' number of those nodes.
        For varBook2 = 0 To LUK_iz.Count - 1
            uslova = 0
            For kx = 0 To nova.DataGridView1.RowCount - 1
                If nova.DataGridView1.Rows(kx).Cells(0).Value = "LUK DN" & LUK_iz(varBook2) Then
                    ' Count cells start at the Integer 1 and rise by one per repeat, using the
                    ' same late-bound addition as the length sums.
                    nova.DataGridView1.Rows(kx).Cells(1).Value = nova.DataGridView1.Rows(kx).Cells(1).Value + 1
                    uslova = 1
                End If
            Next
            If uslova = 0 Then
                nova.DataGridView1.Rows.Add()
                nova.DataGridView1.Rows(numRED).Cells(0).Value = "LUK DN" & LUK_iz(varBook2)
                nova.DataGridView1.Rows(numRED).Cells(1).Value = 1
                numRED += 1
            End If

        Next

        ' Tee rows also count the free ends added when UslovaID or UslovaSE is 0.
        For varBook3 = 0 To T_KOMAD_iz.Count - 1
            uslova = 0
            For kx = 0 To nova.DataGridView1.RowCount - 1
                ' Example: T_KOMAD_iz holding "50", "32", "50" yields the row "T komad DN50" with
                ' 2 and the row "T komad DN32" with 1.
                If nova.DataGridView1.Rows(kx).Cells(0).Value = "T komad DN" & T_KOMAD_iz(varBook3) Then
                    nova.DataGridView1.Rows(kx).Cells(1).Value = nova.DataGridView1.Rows(kx).Cells(1).Value + 1
                    uslova = 1
                End If
            Next
            If uslova = 0 Then
                nova.DataGridView1.Rows.Add()
                nova.DataGridView1.Rows(numRED).Cells(0).Value = "T komad DN" & T_KOMAD_iz(varBook3)
                nova.DataGridView1.Rows(numRED).Cells(1).Value = 1
                numRED += 1
            End If
        Next

        For varBook4 = 0 To X_KOMAD_iz.Count - 1
            uslova = 0
            For kx = 0 To nova.DataGridView1.RowCount - 1
                ' Cross rows are counted the same way under the "X komad DN" label.
                If nova.DataGridView1.Rows(kx).Cells(0).Value = "X komad DN" & X_KOMAD_iz(varBook4) Then
                    nova.DataGridView1.Rows(kx).Cells(1).Value = nova.DataGridView1.Rows(kx).Cells(1).Value + 1
                    uslova = 1
                End If
            Next
            If uslova = 0 Then
                nova.DataGridView1.Rows.Add()
                nova.DataGridView1.Rows(numRED).Cells(0).Value = "X komad DN" & X_KOMAD_iz(varBook4)
                nova.DataGridView1.Rows(numRED).Cells(1).Value = 1
                numRED += 1
            End If
        Next

        ' A single node can add several reducer entries, for example three for 110 down to 20.
        ' Each entry adds 1 to its row.
        For varBook7 = 0 To REDUKCIJA_iz.Count - 1
            uslova = 0
            For kx = 0 To nova.DataGridView1.RowCount - 1
                ' The label puts the larger size first, for example "Redukcija DN110/63". A
                ' chained reduction therefore spreads over several rows, one per step.
                If nova.DataGridView1.Rows(kx).Cells(0).Value = "Redukcija DN" & REDUKCIJA_iz(varBook7) Then
                    nova.DataGridView1.Rows(kx).Cells(1).Value = nova.DataGridView1.Rows(kx).Cells(1).Value + 1
                    uslova = 1
                End If
            Next
            If uslova = 0 Then
                nova.DataGridView1.Rows.Add()
                nova.DataGridView1.Rows(numRED).Cells(0).Value = "Redukcija DN" & REDUKCIJA_iz(varBook7)
                nova.DataGridView1.Rows(numRED).Cells(1).Value = 1
                numRED += 1
            End If
        Next


        ' The dialog is modeless, so this call returns at once and the user can keep working in
        ' the drawing. The grid is filled once and does not follow later edits.
        Application.ShowModelessDialog(nova)

    End Sub


End Module
