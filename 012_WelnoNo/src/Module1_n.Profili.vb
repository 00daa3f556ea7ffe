' Refills the palette's second list view with the pipe-size labels for one fitting kind, chosen by
' a string option, and relabels some sizes to suit the current pipe material. The sub first
' remembers which row is highlighted orange. It then reads material, profile and type strings from
' a late-bound COM class, falling back to fixed defaults when creating the object or calling it
' raises an error, and stores them in public module fields. After rebuilding the list it
' highlights the row whose text matches the remembered label, or the first row if none matches.
Imports System.Math
Imports BrxMgd

Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Imports Teigha.Geometry
Imports Teigha.Colors

Imports Bricscad.Runtime
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Bricscad.Internal
Imports Teigha.BoundaryRepresentation
Imports Teigha.Section
Imports System.Linq
Imports Newtonsoft.Json ' Json.NET
Imports System.Management

Imports HostMgd.ApplicationServices
Imports HostMgd.EditorInput
Imports HatchObject = Teigha.DatabaseServices.Hatch
Imports HostMgd.Windows

Module Module1_n

    ''' <summary>
    ''' Overwritten on every call of ISPUNI_LISTVIEW_SA_PROFILIMA, with either the COM value or the
    ''' default "PVC", "Vargon" or "Netlacna". Mat_kan alone drives the label changes below.
    ''' </summary>
    Public Tip_kan, Pro_kan, Mat_kan As String
    ''' <summary>
    ''' Must be assigned before the sub runs, because the first scan of ListView2 happens before any
    ''' error handling is switched on.
    ''' </summary>
    Public mypalleteWD As Paleta1


''' <summary>
''' Only "SIFON", "REDUKCIJA", "LUK" and "RACVA" rebuild the list. Any other value leaves the
''' current items in place, but the material is still reread and the highlight is still reapplied.
''' </summary>
Public Sub ISPUNI_LISTVIEW_SA_PROFILIMA(opcija As String)

    Dim ima_orange As Integer
    ' "DN 0" is never one of the added labels, so with no orange row beforehand the restore step
    ' falls back to the first row.
    Dim odabrani_profil As String = "DN 0"
    Dim i, j, k, l, t, m As Integer
    Dim Mat_kans, Pro_kans, Tip_kans As String

    t = 0
    ' If several rows are orange, the last one found wins.
    For i = t To mypalleteWD.ListView2.Items.Count - 1
        If mypalleteWD.ListView2.Items(i).SubItems(0).BackColor = System.Drawing.Color.Orange Then
            odabrani_profil = mypalleteWD.ListView2.Items(i).SubItems(0).Text
        End If
    Next

    ' ucitavanje materijala
    Mat_kan = "PVC"
    ' Resume Next stays in force for the rest of the procedure, so any later runtime error is
    ' skipped as well, not just the COM calls.
    On Error Resume Next
    Dim prProvjeraMater As Object
    Dim prPromjerK As Object
    Dim prPTip As Object
    ' If the ProgID is not registered, CreateObject fails and the variable stays Nothing. The call
    ' on the next line then fails too, and Err.Number is nonzero when checked.
    prProvjeraMater = CreateObject("ISSdllv17.klasa_racunanje1")
    Mat_kans = prProvjeraMater.ocitaj_materijal
    ' A nonzero error keeps the default. Only a clean call copies the returned value into the
    ' module field.
    If Err.Number <> 0 Then
        ' Clearing the error matters because each following block tests Err.Number again. A stale
        ' error would make a later successful read look failed and keep its default.
        Err.Number = 0
    Else
        Mat_kan = Mat_kans
    End If

    Pro_kan = "Vargon"
    On Error Resume Next
    ' Each setting is read through its own new instance, so one failed read does not stop the
    ' others.
    prPromjerK = CreateObject("ISSdllv17.klasa_racunanje1")
    Pro_kans = prPromjerK.ocitaj_pro_kan
    If Err.Number <> 0 Then
        Err.Number = 0
    Else
        Pro_kan = Pro_kans
    End If

    Tip_kan = "Netlacna"
    On Error Resume Next
    prPTip = CreateObject("ISSdllv17.klasa_racunanje1")
    Tip_kans = prPTip.ocitaj_tip_kan
    If Err.Number <> 0 Then
        Err.Number = 0
    Else
        Tip_kan = Tip_kans
    End If


    ' The siphon list has a single size and no material-specific labels.
    If opcija = "SIFON" Then

        mypalleteWD.ListView2.Items.Clear()
        mypalleteWD.ListView2.Items.Add("DN 50")

    End If


    ' Reduction labels are "large/small" nominal sizes. The loop below rewrites some of them in
    ' place for SML and As; any other material keeps them as added.
    If opcija = "REDUKCIJA" Then

        mypalleteWD.ListView2.Items.Clear()

        mypalleteWD.ListView2.Items.Add("DN 40/32")
        mypalleteWD.ListView2.Items.Add("DN 50/40")
        mypalleteWD.ListView2.Items.Add("DN 75/50")
        mypalleteWD.ListView2.Items.Add("DN 110/50")
        mypalleteWD.ListView2.Items.Add("DN 110/75")
        mypalleteWD.ListView2.Items.Add("DN 125/110")
        mypalleteWD.ListView2.Items.Add("DN 160/110")
        mypalleteWD.ListView2.Items.Add("DN 160/125")
        mypalleteWD.ListView2.Items.Add("DN 200/160")


        ' Each If tests the text as it stands after the previous If, but no renamed label matches
        ' a later test. So each row changes at most once: with Mat_kan "SML", "DN 110/75" becomes
        ' "DN 100/80" and stays so.
        For j = 0 To mypalleteWD.ListView2.Items.Count - 1
            mypalleteWD.ListView2.Items(j).SubItems(0).Text = mypalleteWD.ListView2.Items(j).SubItems(0).Text
            If mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 75/50" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 80/50"
            If mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 110/75" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 100/80"
            If mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 125/110" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 125/100"
            If mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 160/125" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 150/125"
            If mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 200/160" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 200/150"

            ' For As, both numbers can change, e.g. "DN 75/50" becomes "DN 70/56", while "DN
            ' 40/32" and "DN 110/50" keep their labels.
            If mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 50/40" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 56/40"
            If mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 75/50" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 70/56"
            If mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 110/75" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 100/70"
            If mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 125/110" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 125/100"
            If mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 160/125" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 150/125"
            If mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 200/160" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(j).SubItems(0).Text = "DN 200/150"
        Next

    End If

    ' Bend sizes are single diameters. "DN 32", "DN 125", "DN 200" and "DN 250" are never renamed,
    ' whatever the material.
    If opcija = "LUK" Then


        mypalleteWD.ListView2.Items.Clear()

        mypalleteWD.ListView2.Items.Add("DN 32")
        mypalleteWD.ListView2.Items.Add("DN 50")
        mypalleteWD.ListView2.Items.Add("DN 75")
        mypalleteWD.ListView2.Items.Add("DN 110")
        mypalleteWD.ListView2.Items.Add("DN 125")
        mypalleteWD.ListView2.Items.Add("DN 160")
        mypalleteWD.ListView2.Items.Add("DN 200")
        mypalleteWD.ListView2.Items.Add("DN 250")

        ' Example with Mat_kan "As": "DN 50" → "DN 56", "DN 75" → "DN 70", "DN 110" → "DN 100".
        ' The other five labels stay unchanged.
        For k = 0 To mypalleteWD.ListView2.Items.Count - 1
            If mypalleteWD.ListView2.Items(k).SubItems(0).Text = "DN 75" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(k).SubItems(0).Text = "DN 80"
            If mypalleteWD.ListView2.Items(k).SubItems(0).Text = "DN 110" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(k).SubItems(0).Text = "DN 100"
            If mypalleteWD.ListView2.Items(k).SubItems(0).Text = "DN 160" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(k).SubItems(0).Text = "DN 150"

            If mypalleteWD.ListView2.Items(k).SubItems(0).Text = "DN 50" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(k).SubItems(0).Text = "DN 56"
            If mypalleteWD.ListView2.Items(k).SubItems(0).Text = "DN 75" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(k).SubItems(0).Text = "DN 70"
            If mypalleteWD.ListView2.Items(k).SubItems(0).Text = "DN 110" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(k).SubItems(0).Text = "DN 100"
            If mypalleteWD.ListView2.Items(k).SubItems(0).Text = "DN 160" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(k).SubItems(0).Text = "DN 150"
        Next

    End If

    ' Branch labels pair the run size with the outlet size, giving eighteen rows before any
    ' renaming.
    If opcija = "RACVA" Then

        mypalleteWD.ListView2.Items.Clear()

        mypalleteWD.ListView2.Items.Add("DN 32/32")
        mypalleteWD.ListView2.Items.Add("DN 50/32")
        mypalleteWD.ListView2.Items.Add("DN 50/50")
        mypalleteWD.ListView2.Items.Add("DN 75/50")
        mypalleteWD.ListView2.Items.Add("DN 75/75")
        mypalleteWD.ListView2.Items.Add("DN 110/50")
        mypalleteWD.ListView2.Items.Add("DN 110/75")
        mypalleteWD.ListView2.Items.Add("DN 110/110")
        mypalleteWD.ListView2.Items.Add("DN 125/75")
        mypalleteWD.ListView2.Items.Add("DN 125/110")
        mypalleteWD.ListView2.Items.Add("DN 125/125")
        mypalleteWD.ListView2.Items.Add("DN 160/110")
        mypalleteWD.ListView2.Items.Add("DN 160/125")
        mypalleteWD.ListView2.Items.Add("DN 160/160")
        mypalleteWD.ListView2.Items.Add("DN 200/160")
        mypalleteWD.ListView2.Items.Add("DN 200/200")
        mypalleteWD.ListView2.Items.Add("DN 250/200")
        mypalleteWD.ListView2.Items.Add("DN 250/250")

        For l = 0 To mypalleteWD.ListView2.Items.Count - 1
            ' For SML, equal pairs are renamed first, then the unequal ones; each row still
            ' changes at most once. "DN 125/75" becomes "DN 125/80", whereas "DN 50/32" and the
            ' 250 sizes stay as added.
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 75/75" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 80/80"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 110/110" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 100/100"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 160/160" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 150/150"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 75/50" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 80/50"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 110/50" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 100/50"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 110/75" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 100/80"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 125/75" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 125/80"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 125/110" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 125/100"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 160/110" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 150/100"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 160/125" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 150/125"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 200/160" And Mat_kan = "SML" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 200/150"


            ' For As, the equal pairs "DN 50/50", "DN 75/75", "DN 110/110" and "DN 160/160" become
            ' 56/56, 70/70, 100/100 and 150/150.
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 50/50" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 56/56"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 75/75" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 70/70"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 110/110" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 100/100"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 160/160" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 150/150"

            ' The unequal As pairs rename each diameter on its own, e.g. "DN 110/50" → "DN
            ' 100/56".
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 50/32" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 56/32"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 75/50" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 70/56"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 110/50" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 100/56"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 110/75" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 100/70"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 125/75" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 125/70"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 125/110" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 125/100"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 160/110" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 150/100"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 160/125" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 150/125"
            If mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 200/160" And Mat_kan = "As" Then mypalleteWD.ListView2.Items(l).SubItems(0).Text = "DN 200/150"

        Next


    End If
    ' The match is on label text, so a selection survives only if the same label is in the new
    ' list. Example: "DN 110" picked under PVC and the list rebuilt for SML gives "DN 100", so
    ' nothing matches and the first row is highlighted.
    ima_orange = 0
    For m = 0 To mypalleteWD.ListView2.Items.Count - 1
        If mypalleteWD.ListView2.Items(m).SubItems(0).Text = odabrani_profil Then
            ' Every matching row is coloured; labels within one list are distinct, so at most one
            ' match is expected.
            mypalleteWD.ListView2.Items(m).SubItems(0).BackColor = System.Drawing.Color.Orange
            ima_orange = 1
        End If
    Next
    ' With an empty list, Items(0) raises, and Resume Next skips it, leaving nothing highlighted.
    If ima_orange = 0 Then mypalleteWD.ListView2.Items(0).SubItems(0).BackColor = System.Drawing.Color.Orange

End Sub


End Module
