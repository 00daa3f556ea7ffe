' Prompts for SolvoZa fixture block inserts and reads each block's XData into text fields. It adds
' a flow per fixture to two running lists and sums: one for twelve recognised fixture types and
' one for a seven-type subset. The panel's CheckBox8, CheckBox9 and CheckBox10 then decide which
' sums are sized. The first box uses the full sum and the other two use the subset sum, each
' scaled by its own NumericUpDown value. A diameter is picked from a fixed ascending threshold
' ladder and passed, with the lists and sum, to crtaj_oznaku_protoka1 or crtaj_oznaku_protoka2.
' Inside the transaction, the only write is adding the SolvoZa registered-application record when
' the drawing lacks it.
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.Colors
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Interop

Partial Module Module1_WD

    ''' <summary>
    ''' Sums the flows stored on the selected SolvoZa fixture blocks. For each water type checked on
    ''' the panel, it then picks a pipe diameter and draws a flow label.
    ''' </summary>
    Public Sub proracun_()

        ' These fifteen text fields hold the XData values of the block being read. They are
        ' declared here and reset per block further down, so each block starts from "0", the value
        ' the flow logic treats as "no override stored".
        Dim sirina As String = "0"
        Dim vrsta_objekta As String = "0"
        Dim sirina_reduk As String = "0"
        Dim tip_cijevi As String = "0"
        Dim duzina_veze As String = "0"
        Dim minimalna_kota As String = "0"
        Dim maksimalna_kota As String = "0"
        Dim maksimalna_dubina As String = "0"
        Dim LR As String = "0"
        Dim DN_W As String = "0"
        Dim eksp As String = "0"
        Dim suf As String = "0"
        Dim odv As String = "0"
        Dim DN_C As String = "0"
        Dim DN_H As String = "0"

        ' Q_P is the flow of the fixture currently being processed. It is set only inside the
        ' fixture branches below, so it is meaningful only for blocks whose type is recognised
        ' there.
        Dim Q_P As Double = 0
        ' These three values build up the result for the full fixture group: a ';'-joined list of
        ' fixture types, a ';'-joined list of their flows in the same order, and the numeric
        ' total. The panel section later reads them for the CheckBox8 water type.
        Dim lista_potrosaca_s As String = ""
        Dim lista_protoka_s As String = ""
        Dim sume_protoka_s As Double = 0

        ' These three values are the same kind of accumulators for the seven-type subset. Both the
        ' CheckBox9 and CheckBox10 water types are sized from them.
        Dim lista_potrosaca_st As String = ""
        Dim lista_protoka_st As String = ""
        Dim sume_protoka_st As Double = 0

        Dim sume_protoka As Double = 0

        ' The selection prompt, the XData reads and the registered-application check all work on
        ' the drawing that is active when the command runs.
        Dim acDoc1 As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb1 As Database = acDoc1.Database

        ' Only block inserts that carry XData registered under SolvoZa are offered for selection.
        Dim aTypes(1) As TypedValue
        aTypes.SetValue(New TypedValue(DxfCode.Start, "INSERT"), 0)
        aTypes.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa"), 1)
        Dim SelFilt As SelectionFilter = New SelectionFilter(aTypes)
        ' The prompt offers only entities that pass the two-part filter built above. If the user
        ' cancels or picks nothing, the status is not OK.
        Dim aResult As PromptSelectionResult = acDoc1.Editor.GetSelection(SelFilt)

        ' When the status is not OK, the loop is skipped, the sums stay 0 and the lists stay
        ' empty. The panel section after End If still runs with those values.
        If aResult.Status = PromptStatus.OK Then

            ' Every object below is opened through this transaction. The registered-application
            ' record added inside the loop becomes permanent only through the Commit at the end of
            ' the Using block. An exception before Commit leaves the transaction uncommitted when
            ' it is disposed.
            Using Tr As Transaction = acCurDb1.TransactionManager.StartTransaction

                Dim SS As SelectionSet = aResult.Value


                Dim colObjIds As ObjectIdCollection = New ObjectIdCollection

                ' broji_s and broji_t count how many fixtures have joined each list. A count of
                ' zero means the next entry starts the list, so no leading ';' is written.
                Dim broji_s As Integer = 0
                Dim broji_t As Integer = 0

                ' The selected object ids are copied into a collection, and that collection drives
                ' the loop.
                colObjIds = New ObjectIdCollection(SS.GetObjectIds)

                Dim objId As ObjectId

                For Each objId In colObjIds

                    ' Entities are opened read-only. This loop only reads XData and never modifies
                    ' the blocks themselves.
                    Dim acEnt As Entity = Tr.GetObject(objId, OpenMode.ForRead)


                    ' The filter already limits the selection to INSERT entities, so this check is
                    ' expected to pass. It also allows the plain assignment to BlockReference on
                    ' the next line.
                    If TypeOf acEnt Is BlockReference Then

                        Dim acBlkRef As BlockReference = acEnt

                        ' Open the Registered Application table for read
                        Dim acRegAppTbl As RegAppTable

                        ' The table is reopened for every selected block. After the first pass
                        ' adds SolvoZa, Has returns True and later iterations skip the add.
                        acRegAppTbl = Tr.GetObject(acCurDb1.RegAppTableId, _
                                                   OpenMode.ForRead)

                        ' The SolvoZa application record is added only when the drawing lacks it.
                        ' UpgradeOpen is reached only in that case, so otherwise the table stays
                        ' open for read.
                        If Not acRegAppTbl.Has("SolvoZa") Then

                            acRegAppTbl.UpgradeOpen()

                            ' Create a new registered application table 
                            ' record and set its name property
                            Dim acRegAppTblRec As RegAppTableRecord = New RegAppTableRecord

                            acRegAppTblRec.Name = "SolvoZa"

                            ' Add the new registered application table
                            ' record to the table and the transaction
                            acRegAppTbl.Add(acRegAppTblRec)

                            ' AddNewlyCreatedDBObject hands the new record to the transaction, so
                            ' it is committed together with it, or discarded if Commit is never
                            ' reached.
                            Tr.AddNewlyCreatedDBObject(acRegAppTblRec, True)

                        End If


                        ' The selection filter admits only inserts that carry SolvoZa XData, so this
                        ' buffer is present for every selected block.
                        Dim rbResult As ResultBuffer = acBlkRef.GetXDataForApplication("SolvoZa")
                        ' Set a counter to check for the position of the value 
                        ' for each DXF code.
                        Dim i2 As Integer = 0
                        ' Item 0 of the buffer is the application name, so the stored fields start
                        ' at position 1, and anything past position 15 is ignored. The fields are
                        ' reset to "0" for each block, so no value carries over from the previous
                        ' block.
                        sirina = "0" : vrsta_objekta = "0" : sirina_reduk = "0" : tip_cijevi = "0" : duzina_veze = "0"
                        minimalna_kota = "0" : maksimalna_kota = "0" : maksimalna_dubina = "0" : LR = "0" : DN_W = "0"
                        eksp = "0" : suf = "0" : odv = "0" : DN_C = "0" : DN_H = "0"
                        ' Value.ToString turns each stored value into text whatever its XData
                        ' type. Numeric values are written with the current culture's decimal
                        ' separator, and text values keep whatever separator they were saved with.
                        For Each rb1 As TypedValue In rbResult

                            If i2 = 1 Then sirina = rb1.Value.ToString()
                            If i2 = 2 Then vrsta_objekta = rb1.Value.ToString()
                            If i2 = 3 Then sirina_reduk = rb1.Value.ToString()
                            If i2 = 4 Then tip_cijevi = rb1.Value.ToString()
                            If i2 = 5 Then duzina_veze = rb1.Value.ToString()
                            If i2 = 6 Then minimalna_kota = rb1.Value.ToString()
                            If i2 = 7 Then maksimalna_kota = rb1.Value.ToString()
                            If i2 = 8 Then maksimalna_dubina = rb1.Value.ToString()
                            If i2 = 9 Then LR = rb1.Value.ToString()
                            If i2 = 10 Then DN_W = rb1.Value.ToString()
                            If i2 = 11 Then eksp = rb1.Value.ToString()
                            If i2 = 12 Then suf = rb1.Value.ToString()
                            If i2 = 13 Then odv = rb1.Value.ToString()
                            If i2 = 14 Then DN_C = rb1.Value.ToString()
                            If i2 = 15 Then DN_H = rb1.Value.ToString()

                            ' i2 counts items in buffer order, so each field is tied to a fixed
                            ' position and not to a DXF code. A buffer shorter than fifteen items
                            ' leaves the remaining fields at "0".
                            i2 = i2 + 1
                        Next
                        ' 0.6 is formatted under the current culture to find its decimal
                        ' separator, and the second character of the result is that separator. For
                        ' example, "0.6" gives "." and "0,6" gives ",".
                        Dim broj2 As Double = 0.6

                        ' Under a dot culture, every comma in the fields becomes a dot. A stored
                        ' DN_W of "1,5" becomes "1.5", which the implicit Double conversion
                        ' further down reads as 1.5.
                        If Mid(broj2.ToString, 2, 1) = "." Then

                            sirina = sirina.Replace(",", ".")
                            vrsta_objekta = vrsta_objekta.Replace(",", ".")
                            sirina_reduk = sirina_reduk.Replace(",", ".")
                            tip_cijevi = tip_cijevi.Replace(",", ".")
                            duzina_veze = duzina_veze.Replace(",", ".")
                            minimalna_kota = minimalna_kota.Replace(",", ".")
                            maksimalna_kota = maksimalna_kota.Replace(",", ".")
                            maksimalna_dubina = maksimalna_dubina.Replace(",", ".")
                            LR = LR.Replace(",", ".")
                            DN_W = DN_W.Replace(",", ".")
                            eksp = eksp.Replace(",", ".")
                            suf = suf.Replace(",", ".")
                            odv = odv.Replace(",", ".")
                            DN_C = DN_C.Replace(",", ".")
                            DN_H = DN_H.Replace(",", ".")

                        End If

                        ' Under a comma culture, the dots are turned into commas instead. Only one
                        ' of these two blocks can run, since the separator probe returns one
                        ' character. Under a culture whose separator is neither, the fields stay
                        ' as stored.
                        If Mid(broj2.ToString, 2, 1) = "," Then

                            sirina = sirina.Replace(".", ",")
                            vrsta_objekta = vrsta_objekta.Replace(".", ",")
                            sirina_reduk = sirina_reduk.Replace(".", ",")
                            tip_cijevi = tip_cijevi.Replace(".", ",")
                            duzina_veze = duzina_veze.Replace(".", ",")
                            minimalna_kota = minimalna_kota.Replace(".", ",")
                            maksimalna_kota = maksimalna_kota.Replace(".", ",")
                            maksimalna_dubina = maksimalna_dubina.Replace(".", ",")
                            LR = LR.Replace(".", ",")
                            DN_W = DN_W.Replace(".", ",")
                            eksp = eksp.Replace(".", ",")
                            suf = suf.Replace(".", ",")
                            odv = odv.Replace(".", ",")
                            DN_C = DN_C.Replace(".", ",")
                            DN_H = DN_H.Replace(".", ",")

                        End If


                        ' This first group lists the twelve fixture types added to the full-group
                        ' accumulators. Comparison is an exact, case-sensitive string match, so
                        ' any other spelling of the type leaves the block out of both groups.
                        If vrsta_objekta = "WC" Or vrsta_objekta = "PISOAR" Or _
                            vrsta_objekta = "BIDE" Or vrsta_objekta = "TUS" Or _
                             vrsta_objekta = "KADA" Or vrsta_objekta = "JAKUZZI" Or _
                             vrsta_objekta = "UMIVAONIK" Or vrsta_objekta = "VES_MASINA" Or _
                         vrsta_objekta = "SUD_MASINA" Or vrsta_objekta = "SUDOPER" Or _
                            vrsta_objekta = "TROCADERO" Or vrsta_objekta = "HOLENDER" Then

                            ' Each type has a built-in default flow that applies only when DN_W is
                            ' exactly the text "0". Any other text is converted to a number and
                            ' used as the fixture's flow. A stored "0.0", for example, converts to
                            ' 0 and adds nothing to the sum.
                            If vrsta_objekta = "WC" Then

                                If DN_W = "0" Then

                                    Q_P = 0.25

                                Else

                                    ' Assigning the String to the Double uses VB's implicit
                                    ' conversion under the current culture, which is why the
                                    ' separators were aligned above. Text that is not a number
                                    ' raises an exception here, and the transaction is then
                                    ' disposed without Commit.
                                    Q_P = DN_W

                                End If

                            End If

                            ' PISOAR and BIDE share the 0.25 default with WC.
                            If vrsta_objekta = "PISOAR" Then
                                If DN_W = "0" Then

                                    Q_P = 0.25

                                Else

                                    Q_P = DN_W

                                End If
                            End If

                            If vrsta_objekta = "BIDE" Then
                                If DN_W = "0" Then

                                    Q_P = 0.25

                                Else

                                    Q_P = DN_W

                                End If
                            End If

                            ' TUS, KADA and JAKUZZI default to 1.
                            If vrsta_objekta = "TUS" Then
                                If DN_W = "0" Then

                                    Q_P = 1

                                Else

                                    Q_P = DN_W

                                End If
                            End If

                            If vrsta_objekta = "KADA" Then
                                If DN_W = "0" Then

                                    Q_P = 1

                                Else

                                    Q_P = DN_W

                                End If
                            End If

                            If vrsta_objekta = "JAKUZZI" Then
                                If DN_W = "0" Then

                                    Q_P = 1

                                Else

                                    Q_P = DN_W

                                End If
                            End If

                            ' UMIVAONIK defaults to 0.5.
                            If vrsta_objekta = "UMIVAONIK" Then
                                If DN_W = "0" Then

                                    Q_P = 0.5

                                Else

                                    Q_P = DN_W

                                End If
                            End If
                            ' VES_MASINA and SUD_MASINA default to 1.5.
                            If vrsta_objekta = "VES_MASINA" Then
                                If DN_W = "0" Then

                                    Q_P = 1.5

                                Else

                                    Q_P = DN_W

                                End If
                            End If
                            If vrsta_objekta = "SUD_MASINA" Then
                                If DN_W = "0" Then

                                    Q_P = 1.5

                                Else

                                    Q_P = DN_W

                                End If
                            End If
                            ' SUDOPER and TROCADERO default to 1.
                            If vrsta_objekta = "SUDOPER" Then
                                If DN_W = "0" Then

                                    Q_P = 1

                                Else

                                    Q_P = DN_W

                                End If
                            End If
                            If vrsta_objekta = "TROCADERO" Then
                                If DN_W = "0" Then

                                    Q_P = 1

                                Else

                                    Q_P = DN_W

                                End If
                            End If
                            ' HOLENDER has the largest default, 2.5.
                            If vrsta_objekta = "HOLENDER" Then
                                If DN_W = "0" Then

                                    Q_P = 2.5

                                Else

                                    Q_P = DN_W

                                End If
                            End If

                            ' The first recognised fixture starts the lists without a separator.
                            ' For example, WC, then UMIVAONIK, then TUS, all with DN_W "0" under a
                            ' dot culture, give the lists "WC;UMIVAONIK;TUS" and "0.25;0.5;1" and
                            ' a sum of 1.75.
                            If broji_s = 0 Then

                                lista_potrosaca_s = vrsta_objekta
                                lista_protoka_s = Q_P.ToString
                                sume_protoka_s = Q_P

                            Else

                                ' Entries are joined with ';', so a comma decimal separator in
                                ' Q_P.ToString stays inside its own entry. The two lists stay
                                ' aligned by position, because each fixture appends exactly one
                                ' item to both.
                                lista_potrosaca_s = lista_potrosaca_s + _
                                    ";" + vrsta_objekta
                                lista_protoka_s = lista_protoka_s + _
                                       ";" + Q_P.ToString

                                ' The running total adds the numeric Q_P itself and not its text,
                                ' so culture formatting has no effect on the sum.
                                sume_protoka_s = sume_protoka_s + Q_P

                            End If

                            ' The counter is incremented only after the append, so it equals the
                            ' number of entries now in the lists.
                            broji_s = broji_s + 1

                        End If

                        ' This second check is independent of the first, so a fixture in this
                        ' seven-type subset is counted in both groups. WC, PISOAR, VES_MASINA,
                        ' SUD_MASINA and HOLENDER reach only the full group.
                        If vrsta_objekta = "BIDE" Or _
                            vrsta_objekta = "TUS" Or _
                         vrsta_objekta = "KADA" Or _
                         vrsta_objekta = "JAKUZZI" Or _
                         vrsta_objekta = "UMIVAONIK" Or _
                        vrsta_objekta = "SUDOPER" Or _
                        vrsta_objekta = "TROCADERO" Then

                            ' The defaults and the DN_W override rule repeat those of the first
                            ' group, so one fixture contributes the same flow to both sums. For
                            ' example, the earlier WC, UMIVAONIK and TUS selection gives this
                            ' group "UMIVAONIK;TUS", "0.5;1" and a sum of 1.5.
                            If vrsta_objekta = "BIDE" Then
                                If DN_W = "0" Then

                                    Q_P = 0.25

                                Else

                                    Q_P = DN_W

                                End If
                            End If

                            If vrsta_objekta = "TUS" Then
                                If DN_W = "0" Then

                                    Q_P = 1

                                Else

                                    Q_P = DN_W

                                End If
                            End If

                            If vrsta_objekta = "KADA" Then
                                If DN_W = "0" Then

                                    Q_P = 1

                                Else

                                    Q_P = DN_W

                                End If
                            End If

                            If vrsta_objekta = "JAKUZZI" Then
                                If DN_W = "0" Then

                                    Q_P = 1

                                Else

                                    Q_P = DN_W

                                End If
                            End If

                            If vrsta_objekta = "UMIVAONIK" Then
                                If DN_W = "0" Then

                                    Q_P = 0.5

                                Else

                                    Q_P = DN_W

                                End If
                            End If
                            If vrsta_objekta = "SUDOPER" Then
                                If DN_W = "0" Then

                                    Q_P = 1

                                Else

                                    Q_P = DN_W

                                End If
                            End If
                            If vrsta_objekta = "TROCADERO" Then
                                If DN_W = "0" Then

                                    Q_P = 1

                                Else

                                    Q_P = DN_W

                                End If
                            End If

                            ' This is the same first-entry rule as broji_s, applied to the subset
                            ' lists.
                            If broji_t = 0 Then

                                lista_potrosaca_st = vrsta_objekta
                                lista_protoka_st = Q_P.ToString
                                sume_protoka_st = Q_P

                            Else

                                ' The subset lists use the same ';' joining and stay
                                ' position-aligned in the same way.
                                lista_potrosaca_st = lista_potrosaca_st + _
                                    ";" + vrsta_objekta
                                lista_protoka_st = lista_protoka_st + _
                                       ";" + Q_P.ToString

                                sume_protoka_st = sume_protoka_st + Q_P

                            End If

                            ' broji_t counts only subset fixtures, so it can be smaller than
                            ' broji_s for the same selection.
                            broji_t = broji_t + 1

                        End If


                    End If

                Next

                ' Commit runs after every block has been read. It makes the SolvoZa record
                ' permanent if one was added, and otherwise commits a transaction that only read
                ' data.
                Tr.Commit()

            End Using

        End If


        ' The sizing section runs only when at least one water-type box is checked. It reads the
        ' totals built above, which are zero when the selection was cancelled.
        If mypalleteWD.CheckBox8.Checked Or mypalleteWD.CheckBox9.Checked Or mypalleteWD.CheckBox10.Checked Then

            ' The number of checked boxes picks which label routine each water type uses, so it is
            ' counted before any sizing.
            Dim myCheckBoxCount As Integer = 0
            If mypalleteWD.CheckBox8.Checked = True Then myCheckBoxCount += 1
            If mypalleteWD.CheckBox9.Checked = True Then myCheckBoxCount += 1
            If mypalleteWD.CheckBox10.Checked = True Then myCheckBoxCount += 1

            ' With one box checked, the If/Else chain below finds that single box. All outputs go
            ' into shared locals that are passed to crtaj_oznaku_protoka1 once, after the chain.
            If myCheckBoxCount = 1 Then

                ' These initial values are passed on only if none of the three branches below
                ' matches. The enclosing condition guarantees that one of them does.
                Dim vrsta_vode As String = "Hv"
                Dim a_lista_potrosaca As String = ""
                Dim a_lista_protoka As String = ""
                Dim a_protok As Double = 0
                Dim A_m_s As Double = 0
                Dim a_odabrani_dn As String = "20"
                Dim a_odabrani_dn_tekst As String = "d20"
                ' a_kol_grijanje carries the text of the NumericUpDown used as the divisor for the
                ' chosen water type. It is passed along with the sizing results.
                Dim a_kol_grijanje As String = "1"

                ' CheckBox8 selects the "Hv" water type. It is sized from the full-group sum and
                ' divided by NumericUpDown2.
                If mypalleteWD.CheckBox8.Checked = True Then

                    a_kol_grijanje = mypalleteWD.NumericUpDown2.Value.ToString

                    vrsta_vode = "Hv"
                    a_protok = sume_protoka_s
                    a_lista_potrosaca = lista_potrosaca_s
                    a_lista_protoka = lista_protoka_s

                    ' For example, a sum of 1.75 gives 0.25 × √1.75 ≈ 0.33072. A sum of 0 gives 0,
                    ' and that value then falls through to the smallest diameter.
                    A_m_s = 0.25 * Math.Sqrt(a_protok)

                    ' 4 × A_m_s cancels the 0.25 factor, so this value equals √Q. For a sum of
                    ' 1.75 it is ≈ 1.32288.
                    Dim povrsina_m_cijev = 4 * A_m_s
                    ' The divisor is the panel value × π × 1000. A panel value of 1 gives ≈
                    ' 3141.59.
                    Dim povrsina_san_pr_cijev = _
                        Convert.ToDouble(mypalleteWD.NumericUpDown2.Value) * Math.PI * 1000

                    ' In the running example, 1.32288 / 3141.59 ≈ 0.00042109.
                    Dim povrsina_ukupno = povrsina_m_cijev / povrsina_san_pr_cijev

                    ' The square root of that ratio, times 1000, is the value compared with the
                    ' ladder. In the example, √0.00042109 ≈ 0.02052, so m_PT ≈ 20.52.
                    Dim m_PT As Double = Math.Sqrt(povrsina_ukupno) * 1000

                    ' The value is rounded to two decimals before the comparisons, so the ladder
                    ' sees 20.52.
                    m_PT = Math.Round(m_PT, 2)

                    ' A_m_s is rounded only after it has fed the area calculation. The 0.331
                    ' passed on is a rounded copy and did not affect the diameter.
                    A_m_s = Math.Round(A_m_s, 3)

                    ' "20" is the result when m_PT does not exceed 16.2, which includes a zero
                    ' sum.
                    a_odabrani_dn = "20"

                    ' The thresholds ascend and each later If overwrites the earlier one, so the
                    ' result is the step for the largest threshold exceeded. In the example, 20.52
                    ' passes 16.2 and 20.4 but not 26.2, giving "32". Anything above 114.6 gives
                    ' "160".
                    If m_PT > 16.2 Then a_odabrani_dn = "25"
                    If m_PT > 20.4 Then a_odabrani_dn = "32"
                    If m_PT > 26.2 Then a_odabrani_dn = "40"
                    If m_PT > 32.6 Then a_odabrani_dn = "50"
                    If m_PT > 40.8 Then a_odabrani_dn = "63"
                    If m_PT > 51.4 Then a_odabrani_dn = "75"
                    If m_PT > 61.4 Then a_odabrani_dn = "90"
                    If m_PT > 73.6 Then a_odabrani_dn = "110"
                    If m_PT > 90 Then a_odabrani_dn = "125"
                    If m_PT > 102.2 Then a_odabrani_dn = "140"
                    If m_PT > 114.6 Then a_odabrani_dn = "160"

                    ' The label text is the module constant CIJEV_SUFIKS_PROFILA_SAN followed by
                    ' the chosen number. It replaces the "d20" initial value.
                    a_odabrani_dn_tekst = CIJEV_SUFIKS_PROFILA_SAN + _
                    a_odabrani_dn

                Else
                    ' CheckBox9 selects the "Tv" water type. It uses the subset sum and divides by
                    ' NumericUpDown3.
                    If mypalleteWD.CheckBox9.Checked = True Then

                        a_kol_grijanje = mypalleteWD.NumericUpDown3.Value.ToString

                        vrsta_vode = "Tv"
                        a_protok = sume_protoka_st
                        a_lista_potrosaca = lista_potrosaca_st
                        a_lista_protoka = lista_protoka_st

                        ' With the earlier subset sum of 1.5, A_m_s ≈ 0.30619.
                        A_m_s = 0.25 * Math.Sqrt(a_protok)

                        Dim povrsina_m_cijev = 4 * A_m_s
                        Dim povrsina_san_pr_cijev = _
                            Convert.ToDouble(mypalleteWD.NumericUpDown3.Value) * Math.PI * 1000

                        ' With NumericUpDown3 at 1, √1.5 / 3141.59 ≈ 0.00038984.
                        Dim povrsina_ukupno = povrsina_m_cijev / povrsina_san_pr_cijev

                        ' That ratio gives m_PT ≈ 19.74.
                        Dim m_PT As Double = Math.Sqrt(povrsina_ukupno) * 1000

                        m_PT = Math.Round(m_PT, 2)

                        A_m_s = Math.Round(A_m_s, 3)

                        a_odabrani_dn = "20"

                        ' In that example, 19.74 passes only 16.2, so the result is "25".
                        If m_PT > 16.2 Then a_odabrani_dn = "25"
                        If m_PT > 20.4 Then a_odabrani_dn = "32"
                        If m_PT > 26.2 Then a_odabrani_dn = "40"
                        If m_PT > 32.6 Then a_odabrani_dn = "50"
                        If m_PT > 40.8 Then a_odabrani_dn = "63"
                        If m_PT > 51.4 Then a_odabrani_dn = "75"
                        If m_PT > 61.4 Then a_odabrani_dn = "90"
                        If m_PT > 73.6 Then a_odabrani_dn = "110"
                        If m_PT > 90 Then a_odabrani_dn = "125"
                        If m_PT > 102.2 Then a_odabrani_dn = "140"
                        If m_PT > 114.6 Then a_odabrani_dn = "160"

                        a_odabrani_dn_tekst = CIJEV_SUFIKS_PROFILA_SAN + _
                        a_odabrani_dn

                    Else
                        ' CheckBox10 selects the "Cv" water type. It uses the same subset sum as
                        ' "Tv" but divides by NumericUpDown4.
                        If mypalleteWD.CheckBox10.Checked = True Then

                            vrsta_vode = "Cv"

                            a_kol_grijanje = mypalleteWD.NumericUpDown4.Value.ToString

                            a_protok = sume_protoka_st
                            a_lista_potrosaca = lista_potrosaca_st
                            a_lista_protoka = lista_protoka_st

                            A_m_s = 0.25 * Math.Sqrt(a_protok)

                            Dim povrsina_m_cijev = 4 * A_m_s
                            Dim povrsina_san_pr_cijev = _
                                Convert.ToDouble(mypalleteWD.NumericUpDown4.Value) * Math.PI * 1000

                            Dim povrsina_ukupno = povrsina_m_cijev / povrsina_san_pr_cijev

                            Dim m_PT As Double = Math.Sqrt(povrsina_ukupno) * 1000

                            m_PT = Math.Round(m_PT, 2)

                            A_m_s = Math.Round(A_m_s, 3)

                            a_odabrani_dn = "20"

                            ' CheckBox11 decides between two ladders for "Cv" only. When it is
                            ' unchecked, "Cv" uses the same steps as the other water types.
                            If mypalleteWD.CheckBox11.Checked = False Then

                                If m_PT > 16.2 Then a_odabrani_dn = "25"
                                If m_PT > 20.4 Then a_odabrani_dn = "32"
                                If m_PT > 26.2 Then a_odabrani_dn = "40"
                                If m_PT > 32.6 Then a_odabrani_dn = "50"
                                If m_PT > 40.8 Then a_odabrani_dn = "63"
                                If m_PT > 51.4 Then a_odabrani_dn = "75"
                                If m_PT > 61.4 Then a_odabrani_dn = "90"
                                If m_PT > 73.6 Then a_odabrani_dn = "110"
                                If m_PT > 90 Then a_odabrani_dn = "125"
                                If m_PT > 102.2 Then a_odabrani_dn = "140"
                                If m_PT > 114.6 Then a_odabrani_dn = "160"

                            Else
                                ' When it is checked, every step is one size smaller and tops out
                                ' at "140". Since the first step assigns "20" again, values up to
                                ' 20.4 all give "20". The 19.74 example therefore gives "20"
                                ' instead of "25".
                                If m_PT > 16.2 Then a_odabrani_dn = "20"
                                If m_PT > 20.4 Then a_odabrani_dn = "25"
                                If m_PT > 26.2 Then a_odabrani_dn = "32"
                                If m_PT > 32.6 Then a_odabrani_dn = "40"
                                If m_PT > 40.8 Then a_odabrani_dn = "50"
                                If m_PT > 51.4 Then a_odabrani_dn = "63"
                                If m_PT > 61.4 Then a_odabrani_dn = "75"
                                If m_PT > 73.6 Then a_odabrani_dn = "90"
                                If m_PT > 90 Then a_odabrani_dn = "110"
                                If m_PT > 102.2 Then a_odabrani_dn = "125"
                                If m_PT > 114.6 Then a_odabrani_dn = "140"
                            End If

                            a_odabrani_dn_tekst = CIJEV_SUFIKS_PROFILA_SAN + _
                            a_odabrani_dn

                        End If
                    End If
                End If

                ' The call is reached once with whichever water type the chain selected. The
                ' sizing section always uses crtaj_oznaku_protoka1 when only one box is checked.
                crtaj_oznaku_protoka1(A_m_s, a_odabrani_dn_tekst, a_lista_potrosaca, a_lista_protoka, a_protok, vrsta_vode, a_kol_grijanje, a_odabrani_dn)

            End If
            ' With two boxes checked, each checked water type is sized and labelled inside its own
            ' If block. Each block overwrites the shared locals before its call, so no value
            ' carries from one type to the next.
            If myCheckBoxCount = 2 Then

                Dim vrsta_vode = "Hv"
                Dim a_lista_potrosaca As String = ""
                Dim a_lista_protoka As String = ""
                Dim a_protok As Double = 0
                Dim A_m_s As Double = 0
                Dim a_odabrani_dn As String = "20"
                Dim a_odabrani_dn_tekst As String = "d20"

                ' "Hv" is the first of any pair it belongs to, so it always goes to
                ' crtaj_oznaku_protoka1.
                If mypalleteWD.CheckBox8.Checked = True Then
                    vrsta_vode = "Hv"
                    a_protok = sume_protoka_s
                    a_lista_potrosaca = lista_potrosaca_s
                    a_lista_protoka = lista_protoka_s

                    A_m_s = 0.25 * Math.Sqrt(a_protok)

                    Dim povrsina_m_cijev = 4 * A_m_s
                    Dim povrsina_san_pr_cijev = _
                        Convert.ToDouble(mypalleteWD.NumericUpDown2.Value) * Math.PI * 1000

                    Dim povrsina_ukupno = povrsina_m_cijev / povrsina_san_pr_cijev

                    Dim m_PT As Double = Math.Sqrt(povrsina_ukupno) * 1000

                    m_PT = Math.Round(m_PT, 2)

                    A_m_s = Math.Round(A_m_s, 3)

                    a_odabrani_dn = "20"

                    If m_PT > 16.2 Then a_odabrani_dn = "25"
                    If m_PT > 20.4 Then a_odabrani_dn = "32"
                    If m_PT > 26.2 Then a_odabrani_dn = "40"
                    If m_PT > 32.6 Then a_odabrani_dn = "50"
                    If m_PT > 40.8 Then a_odabrani_dn = "63"
                    If m_PT > 51.4 Then a_odabrani_dn = "75"
                    If m_PT > 61.4 Then a_odabrani_dn = "90"
                    If m_PT > 73.6 Then a_odabrani_dn = "110"
                    If m_PT > 90 Then a_odabrani_dn = "125"
                    If m_PT > 102.2 Then a_odabrani_dn = "140"
                    If m_PT > 114.6 Then a_odabrani_dn = "160"

                    a_odabrani_dn_tekst = CIJEV_SUFIKS_PROFILA_SAN + _
                    a_odabrani_dn

                    ' The NumericUpDown2 text is passed directly here instead of through
                    ' a_kol_grijanje.
                    crtaj_oznaku_protoka1(A_m_s, a_odabrani_dn_tekst, a_lista_potrosaca, a_lista_protoka, a_protok, vrsta_vode, mypalleteWD.NumericUpDown2.Value.ToString, a_odabrani_dn)

                End If

                ' "Tv" is sized exactly as in the single-box case, from the subset sum and
                ' NumericUpDown3.
                If mypalleteWD.CheckBox9.Checked = True Then
                    vrsta_vode = "Tv"
                    a_protok = sume_protoka_st
                    a_lista_potrosaca = lista_potrosaca_st
                    a_lista_protoka = lista_protoka_st

                    A_m_s = 0.25 * Math.Sqrt(a_protok)

                    Dim povrsina_m_cijev = 4 * A_m_s
                    Dim povrsina_san_pr_cijev = _
                        Convert.ToDouble(mypalleteWD.NumericUpDown3.Value) * Math.PI * 1000

                    Dim povrsina_ukupno = povrsina_m_cijev / povrsina_san_pr_cijev

                    Dim m_PT As Double = Math.Sqrt(povrsina_ukupno) * 1000

                    m_PT = Math.Round(m_PT, 2)

                    A_m_s = Math.Round(A_m_s, 3)

                    a_odabrani_dn = "20"

                    If m_PT > 16.2 Then a_odabrani_dn = "25"
                    If m_PT > 20.4 Then a_odabrani_dn = "32"
                    If m_PT > 26.2 Then a_odabrani_dn = "40"
                    If m_PT > 32.6 Then a_odabrani_dn = "50"
                    If m_PT > 40.8 Then a_odabrani_dn = "63"
                    If m_PT > 51.4 Then a_odabrani_dn = "75"
                    If m_PT > 61.4 Then a_odabrani_dn = "90"
                    If m_PT > 73.6 Then a_odabrani_dn = "110"
                    If m_PT > 90 Then a_odabrani_dn = "125"
                    If m_PT > 102.2 Then a_odabrani_dn = "140"
                    If m_PT > 114.6 Then a_odabrani_dn = "160"

                    a_odabrani_dn_tekst = CIJEV_SUFIKS_PROFILA_SAN + _
                    a_odabrani_dn

                    ' Which routine "Tv" uses depends on its partner. When paired with "Hv" it is
                    ' the second label and goes to crtaj_oznaku_protoka2. When paired with "Cv" it
                    ' is the first and goes to crtaj_oznaku_protoka1.
                    If mypalleteWD.CheckBox8.Checked = True Then
                        crtaj_oznaku_protoka2(A_m_s, a_odabrani_dn_tekst, a_lista_potrosaca, a_lista_protoka, a_protok, vrsta_vode, mypalleteWD.NumericUpDown3.Value.ToString, a_odabrani_dn)
                    Else
                        crtaj_oznaku_protoka1(A_m_s, a_odabrani_dn_tekst, a_lista_potrosaca, a_lista_protoka, a_protok, vrsta_vode, mypalleteWD.NumericUpDown3.Value.ToString, a_odabrani_dn)
                    End If

                End If
                ' In any pair that includes "Cv", the other checked box is "Hv" or "Tv", each of
                ' which has already been labelled above.
                If mypalleteWD.CheckBox10.Checked = True Then
                    vrsta_vode = "Cv"
                    a_protok = sume_protoka_st
                    a_lista_potrosaca = lista_potrosaca_st
                    a_lista_protoka = lista_protoka_st

                    A_m_s = 0.25 * Math.Sqrt(a_protok)

                    Dim povrsina_m_cijev = 4 * A_m_s
                    Dim povrsina_san_pr_cijev = _
                    Convert.ToDouble(mypalleteWD.NumericUpDown4.Value) * Math.PI * 1000

                    Dim povrsina_ukupno = povrsina_m_cijev / povrsina_san_pr_cijev

                    Dim m_PT As Double = Math.Sqrt(povrsina_ukupno) * 1000

                    m_PT = Math.Round(m_PT, 2)

                    A_m_s = Math.Round(A_m_s, 3)

                    a_odabrani_dn = "20"

                    ' The CheckBox11 ladder choice applies here just as in the single-box case.
                    If mypalleteWD.CheckBox11.Checked = False Then

                        If m_PT > 16.2 Then a_odabrani_dn = "25"
                        If m_PT > 20.4 Then a_odabrani_dn = "32"
                        If m_PT > 26.2 Then a_odabrani_dn = "40"
                        If m_PT > 32.6 Then a_odabrani_dn = "50"
                        If m_PT > 40.8 Then a_odabrani_dn = "63"
                        If m_PT > 51.4 Then a_odabrani_dn = "75"
                        If m_PT > 61.4 Then a_odabrani_dn = "90"
                        If m_PT > 73.6 Then a_odabrani_dn = "110"
                        If m_PT > 90 Then a_odabrani_dn = "125"
                        If m_PT > 102.2 Then a_odabrani_dn = "140"
                        If m_PT > 114.6 Then a_odabrani_dn = "160"

                    Else
                        If m_PT > 16.2 Then a_odabrani_dn = "20"
                        If m_PT > 20.4 Then a_odabrani_dn = "25"
                        If m_PT > 26.2 Then a_odabrani_dn = "32"
                        If m_PT > 32.6 Then a_odabrani_dn = "40"
                        If m_PT > 40.8 Then a_odabrani_dn = "50"
                        If m_PT > 51.4 Then a_odabrani_dn = "63"
                        If m_PT > 61.4 Then a_odabrani_dn = "75"
                        If m_PT > 73.6 Then a_odabrani_dn = "90"
                        If m_PT > 90 Then a_odabrani_dn = "110"
                        If m_PT > 102.2 Then a_odabrani_dn = "125"
                        If m_PT > 114.6 Then a_odabrani_dn = "140"
                    End If

                    a_odabrani_dn_tekst = CIJEV_SUFIKS_PROFILA_SAN + _
                    a_odabrani_dn

                    ' Since "Cv" always comes second in a pair, it is passed to
                    ' crtaj_oznaku_protoka2.
                    crtaj_oznaku_protoka2(A_m_s, a_odabrani_dn_tekst, a_lista_potrosaca, a_lista_protoka, a_protok, vrsta_vode, mypalleteWD.NumericUpDown4.Value.ToString, a_odabrani_dn)

                End If

            End If

            ' With all three boxes checked, the three blocks run in turn. "Hv" goes to
            ' crtaj_oznaku_protoka1, and "Tv" and "Cv" both go to crtaj_oznaku_protoka2.
            If myCheckBoxCount = 3 Then

                Dim vrsta_vode = "Hv"
                Dim a_lista_potrosaca As String = ""
                Dim a_lista_protoka As String = ""
                Dim a_protok As Double = 0
                Dim A_m_s As Double = 0
                Dim a_odabrani_dn As String = "20"
                Dim a_odabrani_dn_tekst As String = "d20"
                ' This block repeats the "Hv" sizing from the full-group sum and NumericUpDown2.
                If mypalleteWD.CheckBox8.Checked = True Then
                    vrsta_vode = "Hv"
                    a_protok = sume_protoka_s
                    a_lista_potrosaca = lista_potrosaca_s
                    a_lista_protoka = lista_protoka_s

                    A_m_s = 0.25 * Math.Sqrt(a_protok)

                    Dim povrsina_m_cijev = 4 * A_m_s
                    Dim povrsina_san_pr_cijev = _
                        Convert.ToDouble(mypalleteWD.NumericUpDown2.Value) * Math.PI * 1000

                    Dim povrsina_ukupno = povrsina_m_cijev / povrsina_san_pr_cijev

                    Dim m_PT As Double = Math.Sqrt(povrsina_ukupno) * 1000

                    m_PT = Math.Round(m_PT, 2)

                    A_m_s = Math.Round(A_m_s, 3)

                    a_odabrani_dn = "20"

                    If m_PT > 16.2 Then a_odabrani_dn = "25"
                    If m_PT > 20.4 Then a_odabrani_dn = "32"
                    If m_PT > 26.2 Then a_odabrani_dn = "40"
                    If m_PT > 32.6 Then a_odabrani_dn = "50"
                    If m_PT > 40.8 Then a_odabrani_dn = "63"
                    If m_PT > 51.4 Then a_odabrani_dn = "75"
                    If m_PT > 61.4 Then a_odabrani_dn = "90"
                    If m_PT > 73.6 Then a_odabrani_dn = "110"
                    If m_PT > 90 Then a_odabrani_dn = "125"
                    If m_PT > 102.2 Then a_odabrani_dn = "140"
                    If m_PT > 114.6 Then a_odabrani_dn = "160"

                    a_odabrani_dn_tekst = CIJEV_SUFIKS_PROFILA_SAN + _
                    a_odabrani_dn

                    ' As the first of the three labels, "Hv" uses crtaj_oznaku_protoka1.
                    crtaj_oznaku_protoka1(A_m_s, a_odabrani_dn_tekst, a_lista_potrosaca, a_lista_protoka, a_protok, vrsta_vode, mypalleteWD.NumericUpDown2.Value.ToString, a_odabrani_dn)

                End If

                ' "Tv" and "Cv" both read the subset sum. They differ only in their NumericUpDown
                ' divisor and in the CheckBox11 ladder, which applies to "Cv" alone.
                If mypalleteWD.CheckBox9.Checked = True Then
                    vrsta_vode = "Tv"
                    a_protok = sume_protoka_st
                    a_lista_potrosaca = lista_potrosaca_st
                    a_lista_protoka = lista_protoka_st

                    A_m_s = 0.25 * Math.Sqrt(a_protok)

                    Dim povrsina_m_cijev = 4 * A_m_s
                    Dim povrsina_san_pr_cijev = _
                        Convert.ToDouble(mypalleteWD.NumericUpDown3.Value) * Math.PI * 1000

                    Dim povrsina_ukupno = povrsina_m_cijev / povrsina_san_pr_cijev

                    Dim m_PT As Double = Math.Sqrt(povrsina_ukupno) * 1000

                    m_PT = Math.Round(m_PT, 2)

                    A_m_s = Math.Round(A_m_s, 3)

                    a_odabrani_dn = "20"

                    If m_PT > 16.2 Then a_odabrani_dn = "25"
                    If m_PT > 20.4 Then a_odabrani_dn = "32"
                    If m_PT > 26.2 Then a_odabrani_dn = "40"
                    If m_PT > 32.6 Then a_odabrani_dn = "50"
                    If m_PT > 40.8 Then a_odabrani_dn = "63"
                    If m_PT > 51.4 Then a_odabrani_dn = "75"
                    If m_PT > 61.4 Then a_odabrani_dn = "90"
                    If m_PT > 73.6 Then a_odabrani_dn = "110"
                    If m_PT > 90 Then a_odabrani_dn = "125"
                    If m_PT > 102.2 Then a_odabrani_dn = "140"
                    If m_PT > 114.6 Then a_odabrani_dn = "160"

                    a_odabrani_dn_tekst = CIJEV_SUFIKS_PROFILA_SAN + _
                    a_odabrani_dn

                    ' Here "Tv" is not first, so it is passed to crtaj_oznaku_protoka2 regardless
                    ' of CheckBox8.
                    crtaj_oznaku_protoka2(A_m_s, a_odabrani_dn_tekst, a_lista_potrosaca, a_lista_protoka, a_protok, vrsta_vode, mypalleteWD.NumericUpDown3.Value.ToString, a_odabrani_dn)

                End If
                If mypalleteWD.CheckBox10.Checked = True Then
                    vrsta_vode = "Cv"
                    a_protok = sume_protoka_st
                    a_lista_potrosaca = lista_potrosaca_st
                    a_lista_protoka = lista_protoka_st

                    A_m_s = 0.25 * Math.Sqrt(a_protok)

                    Dim povrsina_m_cijev = 4 * A_m_s
                    Dim povrsina_san_pr_cijev = _
                    Convert.ToDouble(mypalleteWD.NumericUpDown4.Value) * Math.PI * 1000

                    Dim povrsina_ukupno = povrsina_m_cijev / povrsina_san_pr_cijev

                    Dim m_PT As Double = Math.Sqrt(povrsina_ukupno) * 1000

                    m_PT = Math.Round(m_PT, 2)

                    A_m_s = Math.Round(A_m_s, 3)

                    a_odabrani_dn = "20"

                    ' Whether CheckBox11 is checked or not decides which ladder sizes "Cv", as in
                    ' the other cases.
                    If mypalleteWD.CheckBox11.Checked = False Then

                        If m_PT > 16.2 Then a_odabrani_dn = "25"
                        If m_PT > 20.4 Then a_odabrani_dn = "32"
                        If m_PT > 26.2 Then a_odabrani_dn = "40"
                        If m_PT > 32.6 Then a_odabrani_dn = "50"
                        If m_PT > 40.8 Then a_odabrani_dn = "63"
                        If m_PT > 51.4 Then a_odabrani_dn = "75"
                        If m_PT > 61.4 Then a_odabrani_dn = "90"
                        If m_PT > 73.6 Then a_odabrani_dn = "110"
                        If m_PT > 90 Then a_odabrani_dn = "125"
                        If m_PT > 102.2 Then a_odabrani_dn = "140"
                        If m_PT > 114.6 Then a_odabrani_dn = "160"

                    Else
                        If m_PT > 16.2 Then a_odabrani_dn = "20"
                        If m_PT > 20.4 Then a_odabrani_dn = "25"
                        If m_PT > 26.2 Then a_odabrani_dn = "32"
                        If m_PT > 32.6 Then a_odabrani_dn = "40"
                        If m_PT > 40.8 Then a_odabrani_dn = "50"
                        If m_PT > 51.4 Then a_odabrani_dn = "63"
                        If m_PT > 61.4 Then a_odabrani_dn = "75"
                        If m_PT > 73.6 Then a_odabrani_dn = "90"
                        If m_PT > 90 Then a_odabrani_dn = "110"
                        If m_PT > 102.2 Then a_odabrani_dn = "125"
                        If m_PT > 114.6 Then a_odabrani_dn = "140"
                    End If

                    a_odabrani_dn_tekst = CIJEV_SUFIKS_PROFILA_SAN + _
                    a_odabrani_dn

                    ' This is the second call to crtaj_oznaku_protoka2 in this case, made with the
                    ' "Cv" values.
                    crtaj_oznaku_protoka2(A_m_s, a_odabrani_dn_tekst, a_lista_potrosaca, a_lista_protoka, a_protok, vrsta_vode, mypalleteWD.NumericUpDown4.Value.ToString, a_odabrani_dn)

                End If

            End If

        End If

    End Sub


End Module
