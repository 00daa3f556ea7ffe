Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Colors

Partial Module Module1_WD

    ''' <summary>
    ''' This field is overwritten for every labelled line. The SAN, TEH and HID suffixes are read
    ''' here but are never set in this routine.
    ''' </summary>
    Public CIJEV_SUFIKS_PROFILA As String
    Public CIJEV_SUFIKS_PROFILA_SAN As String
    Public CIJEV_SUFIKS_PROFILA_TEH As String
    Public CIJEV_SUFIKS_PROFILA_HID As String
    ''' <summary>
    ''' Only the value 1 is checked at the end of tekstcijevi, and it enables gasi_lejere after
    ''' labelling.
    ''' </summary>
    Public INT_GASI_LEJERE As Integer


    ''' <summary>
    ''' tekstcijevi labels each picked SolvoZa line from its xdata. For two or three parallel runs it
    ''' first finds the partner line near the start point, so that the label is placed correctly.
    ''' </summary>
    Sub tekstcijevi()

        Dim acDoc As Document = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        ' With Resume Next, a statement that throws inside the Using blocks leaves them: the
        ' transaction ends without a commit, so no label of this run is kept. For example, a
        ' non-numeric RB_TACKA2_X makes CDbl fail. The error is reported after the Using blocks.
        On Error Resume Next
        KREIRAJ_POTREBNE_LEJERE()

        Using acLckDoc As DocumentLock = acDoc.LockDocument()
            Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

                Dim oTypedValuesB(1) As TypedValue
                ' Only lines that carry xdata registered under SolvoZa are offered to the user for
                ' picking.
                oTypedValuesB.SetValue(New TypedValue(DxfCode.Start, "Line,"), 0)
                oTypedValuesB.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa"), 1) 'fil selekcije
                Dim filterTB As SelectionFilter = New SelectionFilter(oTypedValuesB)
                Dim acSSPromptTB As PromptSelectionResult
                Dim acSSetTB As SelectionSet
                acSSPromptTB = acDoc.Editor.GetSelection(filterTB)

                If acSSPromptTB.Status = PromptStatus.OK Then
                    ' Postavite ID-eve selekcije u polje
                    acSSetTB = acSSPromptTB.Value

                    Dim acObjColl As ObjectIdCollection = New ObjectIdCollection()
                    acObjColl = New ObjectIdCollection(acSSetTB.GetObjectIds())
                    ' Steping kroz kolection id-eve objekata selekcije
                    Dim idObj As ObjectId
                    For Each idObj In acObjColl
                        Dim acEnt As Entity = acTrans.GetObject(idObj, OpenMode.ForRead)
                        ' This type check still guards the cast to Line below, even though the
                        ' selection filter already asks for lines.
                        If (TypeOf acEnt Is Line) Then
                            Dim acLine As Line = acEnt

                            ' The suffix is reset to "d" for every line. It is replaced only when
                            ' the layer is one of the listed SAN, TEH or HID layers, so the value
                            ' from a previous line never carries over.
                            CIJEV_SUFIKS_PROFILA = "d"
                            If acLine.Layer = "SolvoZa_SAN_HL_VOD" Or acLine.Layer = "SolvoZa_SAN_TL_VOD" Or acLine.Layer = "SolvoZa_SAN_CIR_VOD" Then
                                CIJEV_SUFIKS_PROFILA = CIJEV_SUFIKS_PROFILA_SAN
                            End If
                            If acLine.Layer = "SolvoZa_TEH_HL_VOD" Or acLine.Layer = "SolvoZa_TEH_TL_VOD" Or acLine.Layer = "SolvoZa_TEH_CIR_VOD" Then
                                CIJEV_SUFIKS_PROFILA = CIJEV_SUFIKS_PROFILA_TEH
                            End If
                            If acLine.Layer = "SolvoZa_HID_VOD" Then
                                CIJEV_SUFIKS_PROFILA = CIJEV_SUFIKS_PROFILA_HID
                            End If

                            ' A line without SolvoZa xdata ends the whole command. The transaction
                            ' is disposed without Commit, so its changes are rolled back, later
                            ' picked lines get no label, and the gasi_lejere step at the end is
                            ' skipped.
                            Dim rb As ResultBuffer = acLine.GetXDataForApplication("SolvoZa")
                            If rb Is Nothing Then
                                acTrans.Dispose()
                                Return
                            End If
                            ' Every field starts as "0", so a short xdata buffer leaves the rest
                            ' at "0" instead of Nothing.
                            Dim RB_sDUZINA1 As String = "0"
                            Dim RB_RDN_TEXT1 As String = "0"
                            Dim RB_TACKA1_X As String = "0"
                            Dim RB_TACKA1_Y As String = "0"
                            Dim RB_TACKA2_X As String = "0"
                            Dim RB_TACKA2_Y As String = "0"
                            Dim RB_LAYER1_ZA_PROVJERU As String = "0"
                            Dim RB_LAYER1_BOJA As String = "0"
                            Dim RB_LAYER12_LTP As String = "0"
                            Dim RB_LAYER12_LTSC As String = "0"
                            Dim RB_LAYER12_LTW As String = "0"
                            Dim RB_DPI_TEXTA As String = "0"
                            Dim RB_TEXT_PROMJER_CIJEVI As String = "0"
                            Dim RB_LAYER12_ZA_PROVJERU As String = "0"
                            Dim RB_LAYER12_LTW_TIP_LINIJE As String = "0"
                            Dim RB_LAYER12_LTW_TIP_TEKSTA As String = "0"

                            ' Fields are mapped purely by position 0 to 15, so the order must
                            ' match whatever wrote the xdata. Items past position 15 are ignored,
                            ' and missing trailing items keep the "0" default. The first item of
                            ' an application's xdata is its registered name, so position 0 holds
                            ' that name.
                            Dim brojac As Integer = 0
                            For Each rbItem In rb
                                If brojac = 0 Then RB_sDUZINA1 = rbItem.Value.ToString
                                If brojac = 1 Then RB_RDN_TEXT1 = rbItem.Value.ToString
                                If brojac = 2 Then RB_TACKA1_X = rbItem.Value.ToString
                                If brojac = 3 Then RB_TACKA1_Y = rbItem.Value.ToString
                                If brojac = 4 Then RB_TACKA2_X = rbItem.Value.ToString
                                If brojac = 5 Then RB_TACKA2_Y = rbItem.Value.ToString
                                If brojac = 6 Then RB_LAYER1_ZA_PROVJERU = rbItem.Value.ToString
                                If brojac = 7 Then RB_LAYER1_BOJA = rbItem.Value.ToString
                                If brojac = 8 Then RB_LAYER12_LTP = rbItem.Value.ToString
                                If brojac = 9 Then RB_LAYER12_LTSC = rbItem.Value.ToString
                                If brojac = 10 Then RB_LAYER12_LTW = rbItem.Value.ToString
                                If brojac = 11 Then RB_DPI_TEXTA = rbItem.Value.ToString
                                If brojac = 12 Then RB_TEXT_PROMJER_CIJEVI = rbItem.Value.ToString
                                If brojac = 13 Then RB_LAYER12_ZA_PROVJERU = rbItem.Value.ToString
                                If brojac = 14 Then RB_LAYER12_LTW_TIP_LINIJE = rbItem.Value.ToString
                                If brojac = 15 Then RB_LAYER12_LTW_TIP_TEKSTA = rbItem.Value.ToString

                                brojac += 1 'uvijek na kraju foreacha uvecavamo brojac (mora jer da nam ne bi bile nul duzine itema)
                            Next

                            ' The current culture formats 0.6 as "0.6" or "0,6", so character 2 is
                            ' the decimal separator. Every stored field is rewritten to that
                            ' separator so CDbl, which is culture aware, can parse it. Example:
                            ' stored "12.5" becomes "12,5" on a comma culture.
                            Dim dot_or_coma As String = (0.6).ToString()
                            If Mid(dot_or_coma, 2, 1) = "." Then
                                ' The swap is applied to every field, including the label text in
                                ' RB_RDN_TEXT1, so any dot or comma inside the label is changed
                                ' too. The markers JEDNA_LINIJA, DVIJE_LINIJE and TRI_LINIJE
                                ' contain neither character, so they survive the swap.
                                RB_sDUZINA1 = RB_sDUZINA1.Replace(",", ".")
                                RB_RDN_TEXT1 = RB_RDN_TEXT1.Replace(",", ".")
                                RB_TACKA1_X = RB_TACKA1_X.Replace(",", ".")
                                RB_TACKA1_Y = RB_TACKA1_Y.Replace(",", ".")
                                RB_TACKA2_X = RB_TACKA2_X.Replace(",", ".")
                                RB_TACKA2_Y = RB_TACKA2_Y.Replace(",", ".")
                                RB_LAYER1_ZA_PROVJERU = RB_LAYER1_ZA_PROVJERU.Replace(",", ".")
                                RB_LAYER1_BOJA = RB_LAYER1_BOJA.Replace(",", ".")
                                RB_LAYER12_LTP = RB_LAYER12_LTP.Replace(",", ".")
                                RB_LAYER12_LTSC = RB_LAYER12_LTSC.Replace(",", ".")
                                RB_LAYER12_LTW = RB_LAYER12_LTW.Replace(",", ".")
                                RB_DPI_TEXTA = RB_DPI_TEXTA.Replace(",", ".")
                                RB_TEXT_PROMJER_CIJEVI = RB_TEXT_PROMJER_CIJEVI.Replace(",", ".")
                                RB_LAYER12_ZA_PROVJERU = RB_LAYER12_ZA_PROVJERU.Replace(",", ".")
                                RB_LAYER12_LTW_TIP_LINIJE = RB_LAYER12_LTW_TIP_LINIJE.Replace(",", ".")
                                RB_LAYER12_LTW_TIP_TEKSTA = RB_LAYER12_LTW_TIP_TEKSTA.Replace(",", ".")
                            End If
                            ' If the culture separator is neither a dot nor a comma, neither swap
                            ' runs and the stored text is used as it is.
                            If Mid(dot_or_coma, 2, 1) = "," Then
                                RB_sDUZINA1 = RB_sDUZINA1.Replace(".", ",")
                                RB_RDN_TEXT1 = RB_RDN_TEXT1.Replace(".", ",")
                                RB_TACKA1_X = RB_TACKA1_X.Replace(".", ",")
                                RB_TACKA1_Y = RB_TACKA1_Y.Replace(".", ",")
                                RB_TACKA2_X = RB_TACKA2_X.Replace(".", ",")
                                RB_TACKA2_Y = RB_TACKA2_Y.Replace(".", ",")
                                RB_LAYER1_ZA_PROVJERU = RB_LAYER1_ZA_PROVJERU.Replace(".", ",")
                                RB_LAYER1_BOJA = RB_LAYER1_BOJA.Replace(".", ",")
                                RB_LAYER12_LTP = RB_LAYER12_LTP.Replace(".", ",")
                                RB_LAYER12_LTSC = RB_LAYER12_LTSC.Replace(".", ",")
                                RB_LAYER12_LTW = RB_LAYER12_LTW.Replace(".", ",")
                                RB_DPI_TEXTA = RB_DPI_TEXTA.Replace(".", ",")
                                RB_TEXT_PROMJER_CIJEVI = RB_TEXT_PROMJER_CIJEVI.Replace(".", ",")
                                RB_LAYER12_ZA_PROVJERU = RB_LAYER12_ZA_PROVJERU.Replace(".", ",")
                                RB_LAYER12_LTW_TIP_LINIJE = RB_LAYER12_LTW_TIP_LINIJE.Replace(".", ",")
                                RB_LAYER12_LTW_TIP_TEKSTA = RB_LAYER12_LTW_TIP_TEKSTA.Replace(".", ",")
                            End If

                            ' RB_TACKA2_Y holds the run type. Only JEDNA_LINIJA, DVIJE_LINIJE and
                            ' TRI_LINIJE produce a label, and any other value leaves the line
                            ' unlabelled. RB_TACKA2_X is passed as a number and depends on the
                            ' separator swap above.
                            If RB_TACKA2_Y = "JEDNA_LINIJA" Then
                                ispis_teksta_za_jednu_liniju_cijevi_Bez_checkboxa(acLine.StartPoint, acLine.EndPoint, acLine.Layer.ToString, RB_RDN_TEXT1, CDbl(RB_TACKA2_X))
                            End If

                            If RB_TACKA2_Y = "DVIJE_LINIJE" Then

                                ' For the HL layers the partner is searched under a "TL" name. For
                                ' every other layer the partner is searched under an "HL" name.
                                If acLine.Layer = "SolvoZa_SAN_HL_VOD" Or acLine.Layer = "SolvoZa_TEH_HL_VOD" Then
                                    Dim startB As Point3d = acLine.StartPoint 'start point linije u konkretnoj while petlji
                                    Dim endB As Point3d = acLine.EndPoint 'endpoint linije u konkretnoj while petlji

                                    Dim linijaNazivlayera_mijenja As String = acLine.Layer 'posto se kroz whilepetlju mjenja aktivni tekst za cilj nam je da imamo staru vrijednost stringa linije da ne bi rusili postojeci kod, to je ova varijabla
                                    ' sadrzi u sebi staru vrijednost naziva layera obe linije

                                    Dim linijaNazivlayera_noviHL As String   ' ovaj string koristimo za upijanje cetvornog znaka sa pocetka imena linije jednog texta

                                    ' Right drops the first two characters of the label text and
                                    ' the next line puts "TL" in front. Example: "HL12" gives
                                    ' "TL12". With fewer than two characters Right throws, the
                                    ' name stays Nothing, and the filter becomes just "TL".
                                    linijaNazivlayera_noviHL = Right(RB_RDN_TEXT1, RB_RDN_TEXT1.Length - 2) '(-2) na velicinu linije vise da bi izbacili HT sa imena texta i uposlimo ga za filtriranje
                                    linijaNazivlayera_noviHL = "TL" & linijaNazivlayera_noviHL

                                    Dim idSetC As ObjectIdCollection = New ObjectIdCollection() 'Inicijalizujemo selekcionisanje layera
                                    Dim filterC(1) As TypedValue
                                    ' Partners are found by their xdata application names, not by
                                    ' layer. The name derived from the label text must exist as a
                                    ' registered application on the partner line.
                                    filterC.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, linijaNazivlayera_noviHL), 0) 'uzimamo naziv layera iz teksta
                                    filterC.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_CIJEV"), 1)
                                    Dim poljeC As SelectionFilter = New SelectionFilter(filterC)
                                    ' SelectAll searches the whole drawing without prompting the
                                    ' user. The distance test below narrows the result to the line
                                    ' next to the picked one.
                                    Dim acSSPromptC As PromptSelectionResult = acDoc.Editor.SelectAll(poljeC) 'selektujemo sve sa gore navedenim filterom
                                    If acSSPromptC.Status = PromptStatus.OK Then
                                        Dim acSSetC As SelectionSet = acSSPromptC.Value
                                        idSetC = New ObjectIdCollection(acSSetC.GetObjectIds())
                                        For Each objektId2 As Object In idSetC
                                            Dim acEntB As Entity = acTrans.GetObject(objektId2, OpenMode.ForWrite)
                                            If TypeOf acEntB Is Line Then
                                                Dim acLineB As Line = acEntB

                                                ' A partner is accepted only if its start point lies
                                                ' strictly within 28 drawing units of the picked
                                                ' line's start point, on both X and Y. Only start
                                                ' points are compared, so the partner must be drawn
                                                ' in the same direction or it is not found.
                                                If (acLineB.StartPoint.Y < (acLine.StartPoint.Y + 28)) And (acLineB.StartPoint.Y > (acLine.StartPoint.Y - 28)) Then
                                                    If (acLineB.StartPoint.X < (acLine.StartPoint.X + 28)) And (acLineB.StartPoint.X > (acLine.StartPoint.X - 28)) Then

                                                        Dim startLinijeB As Point3d = acLineB.StartPoint 'Get the start point
                                                        Dim endLinijeB As Point3d = acLineB.EndPoint

                                                        ' This step and the next two, with PolarPoint below,
                                                        ' move startB half the distance toward the partner's
                                                        ' start point, which is the midpoint between the two
                                                        ' runs. Example: startB (0,0) and partner start
                                                        ' (0,10) give dist 10, angle 90 degrees, new startB
                                                        ' (0,5).
                                                        Dim dX As Double = Math.Pow(startLinijeB.X - startB.X, 2)
                                                        Dim dY As Double = Math.Pow(startLinijeB.Y - startB.Y, 2)
                                                        Dim dist As Double = Math.Sqrt(dX + dY)

                                                        Dim Angle As Double = (New Point2d(startB.X, startB.Y)).GetVectorTo(New Point2d(startLinijeB.X, startLinijeB.Y)).Angle()


                                                        Dim dX2 As Double = Math.Pow(endLinijeB.X - endB.X, 2)
                                                        Dim dY2 As Double = Math.Pow(endLinijeB.Y - endB.Y, 2)
                                                        Dim dist2 As Double = Math.Sqrt(dX2 + dY2)

                                                        Dim Angle2 As Double = (New Point2d(endB.X, endB.Y)).GetVectorTo(New Point2d(endLinijeB.X, endLinijeB.Y)).Angle()

                                                        ' startB and endB are updated in place, so every
                                                        ' further match halves from the already moved point.
                                                        ' It is not an average. Example: from (0,0), a
                                                        ' partner at (0,10) gives (0,5), then a second
                                                        ' partner at (0,20) gives dist 15 and (0,12.5).
                                                        startB = PolarPoint(startB, Angle, (dist / 2))
                                                        endB = PolarPoint(endB, Angle2, (dist2 / 2))

                                                        linijaNazivlayera_mijenja = acLineB.Layer  'uzimam naziv layera linije koja dodje kao prva u whileu

                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                    ' If no partner matched, startB and endB are still the picked
                                    ' line's own points, and the label is placed on that line
                                    ' alone. The original layer is passed twice, along with the
                                    ' picked line's own endpoints.
                                    ispis_teksta_za_dvije_linije_cijevi_Bez_Checkboxa_ISPIS(startB, endB, acLine.Layer, RB_RDN_TEXT1, CDbl(RB_TACKA2_X), acLine.Layer, acLine.StartPoint, acLine.EndPoint)
                                Else

                                    Dim startB As Point3d = acLine.StartPoint 'start point linije u konkretnoj while petlji
                                    Dim endB As Point3d = acLine.EndPoint 'endpoint linije u konkretnoj while petlji
                                    Dim linijaNazivlayera_mijenja As String = acLine.Layer 'posto se kroz whilepetlju mjenja aktivni tekst za cilj nam je da imamo staru vrijednost stringa linije da ne bi rusili postojeci kod, to je ova varijabla
                                    Dim linijaNazivlayera_noviHL As String   ' ovaj string koristimo za upijanje cetvornog znaka sa pocetka imena linije jednog texta

                                    linijaNazivlayera_noviHL = Right(RB_RDN_TEXT1, RB_RDN_TEXT1.Length - 2) '(-2) na velicinu linije vise da bi izbacili HT sa imena texta i uposlimo ga za filtriranje
                                    linijaNazivlayera_noviHL = "HL" & linijaNazivlayera_noviHL

                                    Dim idSetC As ObjectIdCollection = New ObjectIdCollection() 'Inicijalizujemo selekcionisanje layera
                                    Dim filterC(1) As TypedValue
                                    filterC.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, linijaNazivlayera_noviHL), 0) 'uzimamo naziv layera iz teksta
                                    filterC.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_CIJEV"), 1)
                                    Dim poljeC As SelectionFilter = New SelectionFilter(filterC)
                                    Dim acSSPromptC As PromptSelectionResult = acDoc.Editor.SelectAll(poljeC) 'selektujemo sve sa gore navedenim filterom
                                    If acSSPromptC.Status = PromptStatus.OK Then
                                        Dim acSSetC As SelectionSet = acSSPromptC.Value
                                        idSetC = New ObjectIdCollection(acSSetC.GetObjectIds())
                                        For Each objektId2 As Object In idSetC
                                            Dim acEntB As Entity = acTrans.GetObject(objektId2, OpenMode.ForWrite)
                                            If TypeOf acEntB Is Line Then
                                                Dim acLineB As Line = acEntB

                                                If (acLineB.StartPoint.Y < (acLine.StartPoint.Y + 28)) And (acLineB.StartPoint.Y > (acLine.StartPoint.Y - 28)) Then
                                                    If (acLineB.StartPoint.X < (acLine.StartPoint.X + 28)) And (acLineB.StartPoint.X > (acLine.StartPoint.X - 28)) Then

                                                        Dim startLinijeB As Point3d = acLineB.StartPoint 'Get the start point
                                                        Dim endLinijeB As Point3d = acLineB.EndPoint

                                                        Dim dX As Double = Math.Pow(startLinijeB.X - startB.X, 2)
                                                        Dim dY As Double = Math.Pow(startLinijeB.Y - startB.Y, 2)
                                                        Dim dist As Double = Math.Sqrt(dX + dY)

                                                        Dim Angle As Double = (New Point2d(startB.X, startB.Y)).GetVectorTo(New Point2d(startLinijeB.X, startLinijeB.Y)).Angle()


                                                        Dim dX2 As Double = Math.Pow(endLinijeB.X - endB.X, 2)
                                                        Dim dY2 As Double = Math.Pow(endLinijeB.Y - endB.Y, 2)
                                                        Dim dist2 As Double = Math.Sqrt(dX2 + dY2)

                                                        Dim Angle2 As Double = (New Point2d(endB.X, endB.Y)).GetVectorTo(New Point2d(endLinijeB.X, endLinijeB.Y)).Angle()

                                                        startB = PolarPoint(startB, Angle, (dist / 2))
                                                        endB = PolarPoint(endB, Angle2, (dist2 / 2))

                                                        linijaNazivlayera_mijenja = acLineB.Layer  'uzimam naziv layera linije koja dodje kao prva u whileu

                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                    ispis_teksta_za_dvije_linije_cijevi_Bez_Checkboxa_ISPIS(startB, endB, acLine.Layer, RB_RDN_TEXT1, CDbl(RB_TACKA2_X), acLine.Layer, acLine.StartPoint, acLine.EndPoint)

                                End If

                            End If

                            If RB_TACKA2_Y = "TRI_LINIJE" Then

                                If acLine.Layer = "SolvoZa_SAN_HL_VOD" Or acLine.Layer = "SolvoZa_TEH_HL_VOD" Then

                                    Dim startC As Point3d = acLine.StartPoint 'start point linije u konkretnoj while petlji
                                    Dim endC As Point3d = acLine.EndPoint 'endpoint linije u konkretnoj while petlji


                                    Dim linijaNazivlayera_mijenjaC As String = acLine.Layer 'posto se kroz whilepetlju mjenja aktivni tekst za cilj nam je da imamo staru vrijednost stringa linije da ne bi rusili postojeci kod, to je ova varijabla
                                    ' sadrzi u sebi staru vrijednost naziva layera obe linije

                                    Dim linijaNazivlayera_noviHT As String   ' ovaj string koristimo za upijanje cetvornog znaka sa pocetka imena linije jednog texta

                                    ' Same two-character strip as for two runs, but with the "HT"
                                    ' prefix. Example: "HL12" gives "HT12".
                                    linijaNazivlayera_noviHT = Right(RB_RDN_TEXT1, RB_RDN_TEXT1.Length - 2) '(-2) na velicinu linije vise da bi izbacili HT sa imena texta i uposlimo ga za filtriranje
                                    linijaNazivlayera_noviHT = "HT" & linijaNazivlayera_noviHT

                                    Dim idSetC As ObjectIdCollection = New ObjectIdCollection() 'Inicijalizujemo selekcionisanje layera
                                    Dim filterC(1) As TypedValue
                                    filterC.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, linijaNazivlayera_noviHT), 0) 'uzimamo naziv layera iz teksta
                                    filterC.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_CIJEV"), 1)
                                    Dim poljeC As SelectionFilter = New SelectionFilter(filterC)
                                    Dim acSSPromptC As PromptSelectionResult = acDoc.Editor.SelectAll(poljeC) 'selektujemo sve sa gore navedenim filterom
                                    If acSSPromptC.Status = PromptStatus.OK Then
                                        Dim acSSetC As SelectionSet = acSSPromptC.Value
                                        idSetC = New ObjectIdCollection(acSSetC.GetObjectIds())
                                        For Each objektId2 As Object In idSetC
                                            Dim acEntB As Entity = acTrans.GetObject(objektId2, OpenMode.ForWrite)
                                            If TypeOf acEntB Is Line Then
                                                Dim acLineB As Line = acEntB

                                                If (acLineB.StartPoint.Y < (acLine.StartPoint.Y + 28)) And (acLineB.StartPoint.Y > (acLine.StartPoint.Y - 28)) Then
                                                    If (acLineB.StartPoint.X < (acLine.StartPoint.X + 28)) And (acLineB.StartPoint.X > (acLine.StartPoint.X - 28)) Then

                                                        ' With three runs the partner's points are taken as
                                                        ' they are, not as a midpoint. If several lines
                                                        ' match, the last one in the loop wins.
                                                        startC = acLineB.StartPoint 'Get the start point
                                                        endC = acLineB.EndPoint

                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                    ispis_teksta_za_TRI_linije_cijevi_Bez_Checkboxa_ISPIS(startC, endC, acLine.Layer, RB_RDN_TEXT1, CDbl(RB_TACKA2_X), acLine.Layer, acLine.StartPoint, acLine.EndPoint)

                                Else
                                    '**************ovo gore u IF linui pitai sam da li je layer HL pa idem u ovakavu proceduru a za drugacije except layer TL iste selekcije u if line dbelou i onda ide ovakva proc


                                    Dim startC As Point3d = acLine.StartPoint 'start point linije u konkretnoj while petlji
                                    Dim endC As Point3d = acLine.EndPoint 'endpoint linije u konkretnoj while petlji


                                    Dim linijaNazivlayera_mijenjaC As String = acLine.Layer 'posto se kroz whilepetlju mjenja aktivni tekst za cilj nam je da imamo staru vrijednost stringa linije da ne bi rusili postojeci kod, to je ova varijabla
                                    ' sadrzi u sebi staru vrijednost naziva layera obe linije

                                    Dim linijaNazivlayera_noviHT As String   ' ovaj string koristimo za upijanje cetvornog znaka sa pocetka imena linije jednog texta

                                    ' For non-HL layers, if the label text already starts with
                                    ' "HT", no partner search is made. The label then uses the
                                    ' picked line's own points.
                                    linijaNazivlayera_noviHT = Left(RB_RDN_TEXT1, 2)

                                    If linijaNazivlayera_noviHT <> "HT" Then

                                        linijaNazivlayera_noviHT = Right(RB_RDN_TEXT1, RB_RDN_TEXT1.Length - 2) '(-2) na velicinu linije vise da bi izbacili HT sa imena texta i uposlimo ga za filtriranje
                                        linijaNazivlayera_noviHT = "HT" & linijaNazivlayera_noviHT


                                        Dim idSetC As ObjectIdCollection = New ObjectIdCollection() 'Inicijalizujemo selekcionisanje layera
                                        Dim filterC(1) As TypedValue
                                        filterC.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, linijaNazivlayera_noviHT), 0) 'uzimamo naziv layera iz teksta
                                        filterC.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_CIJEV"), 1)
                                        Dim poljeC As SelectionFilter = New SelectionFilter(filterC)
                                        Dim acSSPromptC As PromptSelectionResult = acDoc.Editor.SelectAll(poljeC) 'selektujemo sve sa gore navedenim filterom
                                        If acSSPromptC.Status = PromptStatus.OK Then
                                            Dim acSSetC As SelectionSet = acSSPromptC.Value
                                            idSetC = New ObjectIdCollection(acSSetC.GetObjectIds())
                                            For Each objektId2 As Object In idSetC
                                                Dim acEntB As Entity = acTrans.GetObject(objektId2, OpenMode.ForWrite)
                                                If TypeOf acEntB Is Line Then
                                                    Dim acLineB As Line = acEntB

                                                    If (acLineB.StartPoint.Y < (acLine.StartPoint.Y + 28)) And (acLineB.StartPoint.Y > (acLine.StartPoint.Y - 28)) Then
                                                        If (acLineB.StartPoint.X < (acLine.StartPoint.X + 28)) And (acLineB.StartPoint.X > (acLine.StartPoint.X - 28)) Then

                                                            startC = acLineB.StartPoint 'Get the start point
                                                            endC = acLineB.EndPoint

                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                    ispis_teksta_za_TRI_linije_cijevi_Bez_Checkboxa_ISPIS(startC, endC, acLine.Layer, RB_RDN_TEXT1, CDbl(RB_TACKA2_X), acLine.Layer, acLine.StartPoint, acLine.EndPoint)
                                End If
                            End If
                        End If
                    Next

                End If
                ' Commit runs once, after all picked lines are processed. The early Return above
                ' never reaches it.
                acTrans.Commit()
                acTrans.Dispose()

            End Using
        End Using
        If Err.Number <> 0 Then
            acDoc.Editor.WriteMessage(vbLf & Err.Description)
        End If
        ' Only the value 1 triggers gasi_lejere. It runs after the lock and the transaction are
        ' closed.
        If INT_GASI_LEJERE = 1 Then
            gasi_lejere()
        End If
    End Sub


End Module
