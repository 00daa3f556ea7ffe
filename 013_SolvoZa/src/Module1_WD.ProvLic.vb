Imports Newtonsoft.Json
Imports System.Net
Partial Module Module1_WD

    ''' <summary>
    ''' Base URL prefix that both license queries in prov_lic extend with a key; it must be set
    ''' first, since the concatenation must form an absolute URI.
    ''' </summary>
    Public POM_SERVER_TEKST As String
    Public POM_SERVER_EMAIL As String
    ''' <summary>
    ''' Returns "0" if the server lists any license for the settings-derived key or, failing that,
    ''' the drive serial; otherwise "XXX". Network and parse errors surface as exceptions.
    ''' </summary>
    Function prov_lic() As String
        Dim pomkod As String
        Dim server_result As LicenseInfo()

        Err.Number = 0

        Dim klasa_postavke As Object = CreateObject("WDdllv04.klasa_postavke")
        Dim sKljuc As String = klasa_postavke.racunanje_bc1

        pomkod = sKljuc
        Dim sUrl As Uri = New Uri(POM_SERVER_TEKST & pomkod & "/" & "solvoza" & "?emailFilter=" & POM_SERVER_EMAIL)

        Dim objWebClient As New WebClient()
        objWebClient.Encoding = System.Text.Encoding.UTF8

        objWebClient.Headers.Add("Accept: application/json")
        Dim strPageCode As String = objWebClient.DownloadString(sUrl)

        server_result = JsonConvert.DeserializeObject(Of LicenseInfo())(strPageCode)

        ' Any non-empty array counts as licensed; its entries are not inspected.
        If server_result.Length >= 1 Then
            Return "0"
        Else
            ' The fallback lookup keeps the same URL shape with the volume serial in the key's
            ' place.
            Dim volumeSerial As String = GetDriveSerialNumber()

            Dim sUrl2 As Uri = New Uri(POM_SERVER_TEKST & volumeSerial & "/" & "solvoza" & "?emailFilter=" & POM_SERVER_EMAIL)
            Dim objWebClient2 As New WebClient()
            objWebClient2.Encoding = System.Text.Encoding.UTF8

            objWebClient2.Headers.Add("Accept: application/json")
            Dim strPageCode2 As String = objWebClient2.DownloadString(sUrl2)

            Dim server_result2() As LicenseInfo = JsonConvert.DeserializeObject(Of LicenseInfo())(strPageCode2)

            If server_result2.Length >= 1 Then
                Return "0"
            Else

                Return "XXX"
            End If
        End If

    End Function

    Function GetDriveSerialNumber() As String
        Dim myfso As Object
        Dim mydrive As Object
        myfso = CreateObject("Scripting.FileSystemObject")
        mydrive = myfso.GetDrive(myfso.GetDriveName(System.AppDomain.CurrentDomain.BaseDirectory))
        Dim volumeSerial As Long

        If mydrive.IsReady Then
            volumeSerial = mydrive.SerialNumber
        Else
            volumeSerial = -1
        End If

        mydrive = Nothing
        myfso = Nothing

        ' Right keeps the low 32 bits of the Long's hex: -1 gives FFFFFFFF, and 255 gives just FF
        ' because Hex does not pad.
        Return Right(Hex(volumeSerial), 8)

    End Function

End Module
