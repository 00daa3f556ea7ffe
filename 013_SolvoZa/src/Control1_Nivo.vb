Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports GcadApp = Gssoft.Gscad.ApplicationServices.Core.Application

''' <summary>
''' The SolvoZa palette: the floors of the drawing, the drawing options (profile, angle, labels,
''' Z = 0), the flow options (Hv, Tv, Cv and their velocities) and one button per command.
''' </summary>
Partial Public Class Control1_Nivo

    ''' <summary>
    ''' Fills ListView1 with the floors of the SolvoZa_INFO circle (index, name, height) and selects
    ''' row oznaci (or the last row). A drawing without floors shows the one row Nivo0.
    ''' </summary>
    Public Sub ucitaj_etaze(Optional ByVal oznaci As Integer = -1)
        ' These defaults stay when no SolvoZa_INFO circle is found, so the list is never empty and
        ' the selection at the end always has a row to clamp to.
        Dim nazivi() As String = {"Nivo0"}
        Dim visine() As String = {"0"}
        Dim doc As Document = GcadApp.DocumentManager.MdiActiveDocument
        ' The filter asks for circles that carry extended data registered under SolvoZa_INFO.
        Dim MyTypes() As TypedValue = {New TypedValue(DxfCode.Start, "Circle,"), New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_INFO")}
        Dim res As PromptSelectionResult = doc.Editor.SelectAll(New SelectionFilter(MyTypes))
        If res.Status = PromptStatus.OK Then
            Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
                ' Only the first matching circle is read; any further ones are ignored.
                Dim krug As Entity = tr.GetObject(res.Value.GetObjectIds()(0), OpenMode.ForRead)
                ' Entry 0 of the returned array is the application name, so entry 1 holds the
                ' floor names and entry 2 the heights, each joined by semicolons; "P;K1" with
                ' "0;3" gives two floors.
                Dim xdata() As TypedValue = krug.GetXDataForApplication("SolvoZa_INFO").AsArray()
                nazivi = xdata(1).Value.ToString.Split(";")
                visine = xdata(2).Value.ToString.Split(";")
            End Using
        End If
        ' The list is cleared only after reading, so an error in the xdata lookup leaves the old
        ' rows in place.
        ListView1.Items.Clear()
        For i = 0 To nazivi.Length - 1
            ' Heights pair with names by position: with three names and two heights the third row
            ' gets an empty height, and extra heights are dropped. Empty parts, such as one after
            ' a trailing semicolon, still become rows.
            ListView1.Items.Add(New ListViewItem({i.ToString, nazivi(i), If(i < visine.Length, visine(i), "")}))
        Next
        ' The default -1 selects nothing; a value past the end is clamped, so 5 with three rows
        ' selects row 2.
        If oznaci >= 0 Then ListView1.Items(Math.Min(oznaci, ListView1.Items.Count - 1)).Selected = True
    End Sub

    ' The buttons start their commands as if typed, after cancelling a running one.
    Private Sub posalji(ByVal naredba As String)
        ' Focus goes back to the main window first, so the palette click does not keep the
        ' keyboard.
        SetFocus(GcadApp.MainWindow.Handle)
        Dim acDoc As Document = GcadApp.DocumentManager.MdiActiveDocument
        ' Two ESC characters are queued ahead of the command text; the flags activate the document
        ' and turn off echo, so neither shows on the command line.
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        ' The trailing space acts as Enter and makes the command name run.
        acDoc.SendStringToExecute(naredba & " ", True, False, False)
    End Sub

    ''' <summary>
    ''' Each button hands posalji one name, which is typed as it stands, so it must match a command
    ''' name exactly.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        posalji("WDCADCOM2")
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        posalji("WDCADCOM3")
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        posalji("WDCADCOM4")
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        posalji("WDCADCOM5")
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        posalji("kopirajnaslojeve")
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        posalji("pomakniobjekte")
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        posalji("tekstcijevi")
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        posalji("specijevi")
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        posalji("sanitarije")
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        posalji("proracun_")
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        posalji("Form_brojac1")
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        posalji("konvertwd3d")
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        posalji("otkrij_poziciju_luka")
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        posalji("jig_din_crtanje_cijevovoda")
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        posalji("jig_din_crtanje_cijevovoda_2")
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        posalji("jig_din_crtanje_cijevovoda_3")
    End Sub

    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        posalji("Insert_Block2")
    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        posalji("insertBlock")
    End Sub

    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        posalji("jig_granica_obuhvata")
    End Sub

    ' Kraj crtanja: ends the pipe drawing, as ESC does.
    Private Sub Button27_Click(sender As Object, e As EventArgs) Handles Button27.Click
        SetFocus(GcadApp.MainWindow.Handle)
        ' Only the ESC pair is sent, with no command after it.
        GcadApp.DocumentManager.MdiActiveDocument.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
    End Sub
End Class
