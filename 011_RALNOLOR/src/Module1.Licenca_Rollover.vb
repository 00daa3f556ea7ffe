Imports System.Net
Imports Newtonsoft.Json
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput

Partial Module Module1

    ''' <summary>
    ''' Asks the licence server (POM_SERVER_TEKST) for MELREMEX licences of this machine's code
    ''' (ISSdllv17's racunanje_bc1), then of the drive's serial number, filtered by the user's
    ''' e-mail. "0" when one is found, "XXX" when none; a failed request raises.
    ''' </summary>
    Function prov_lic() As String
        Dim klase As Object = CreateObject("ISSdllv17.klasa_racunanje1")
        For i As Integer = 1 To 2
            Dim kod As String = If(i = 1, klase.racunanje_bc1, GetDriveSerialNumber())
            Dim klijent As New WebClient()
            klijent.Encoding = System.Text.Encoding.UTF8
            klijent.Headers.Add("Accept: application/json")
            Dim odgovor As String = klijent.DownloadString(New Uri(POM_SERVER_TEKST & kod & "/" & "melremex" & "?emailFilter=" & POM_SERVER_EMAIL))
            If JsonConvert.DeserializeObject(Of LicenseInfo())(odgovor).Length >= 1 Then Return "0"
        Next
        Return "XXX"
    End Function

    ''' <summary>
    ''' Turns the rollover on in the current drawing: the name of the MELREMEX object under the
    ''' cursor shows beside it. Added once however often it is called.
    ''' </summary>
    Sub UKLJUCI_ROLLOVER()
        Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        RemoveHandler ed.PointMonitor, AddressOf rollover_objekta
        AddHandler ed.PointMonitor, AddressOf rollover_objekta
    End Sub

    ''' <summary>
    ''' Turns the rollover off in the current drawing, and in the drawings that become current.
    ''' </summary>
    Sub GASI_ROLLOVER()
        Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        RemoveHandler ed.PointMonitor, AddressOf rollover_objekta
        RemoveHandler Core.Application.DocumentManager.DocumentBecameCurrent, AddressOf UKLJUCI_ROLLOVER_dokumenta
    End Sub

    ''' <summary>
    ''' ISSPROLL's handler: the rollover goes on in each drawing that becomes current, until
    ''' GASI_ROLLOVER. One handler however often ISSPROLL runs.
    ''' </summary>
    Sub UKLJUCI_ROLLOVER_dokumenta(ByVal sender As Object, ByVal e As DocumentCollectionEventArgs)
        UKLJUCI_ROLLOVER()
    End Sub

    ''' <summary>
    ''' The name of the first MELREMEX object under the cursor: its type, size and drain
    ''' (MELREMEXObjekt strings 11, 7 and 14).
    ''' </summary>
    Private Sub rollover_objekta(ByVal sender As Object, ByVal e As PointMonitorEventArgs)
        Dim db As Database = CType(sender, Editor).Document.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            For Each put As FullSubentityPath In e.Context.GetPickedEntities()
                Dim rb As ResultBuffer = tr.GetObject(put.GetObjectIds()(0), OpenMode.ForRead).GetXDataForApplication("MELREMEXObjekt")
                If rb Is Nothing Then Continue For
                Dim podaci As TypedValue() = rb.AsArray()
                If podaci.Length < 15 Then Continue For
                e.AppendToolTipText("MELREMEX: " & podaci(11).Value & " " & podaci(7).Value & If(podaci(14).Value = "MelremexObjekt", "", " - " & podaci(14).Value))
                Exit For
            Next
        End Using
    End Sub
End Module
