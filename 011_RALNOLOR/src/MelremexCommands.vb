Imports System.IO
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.ApplicationServices

''' <summary>
''' Holds the plugin's command entry points as shared subs. They share the state brojac_puta,
''' VIPkorisnik, POM_SERVER, Mat_kan, Pro_kan, Tip_kan and the form instances frm, frm_c and frm_P.
''' Because of that, a license check made by any one command covers later runs of every other
''' command until brojac_puta reaches its limit again.
''' </summary>
Public Class MelremexCommands

    ''' <summary>
    ''' Reads the per-user rollover setting and, when it is on, enables rollover for the current
    ''' document and for each document that becomes current afterwards.
    ''' </summary>
    <Gssoft.Gscad.Runtime.CommandMethod("ISSPROLL")> _
    Public Shared Sub ISScadISSPROLL()

        ' With Resume Next, a failing statement such as a denied registry read is skipped and the
        ' next one runs. The command therefore never raises an error into the host.
        On Error Resume Next

        ' Gives keyboard focus back to the host's main window, so the command line keeps input
        ' after the command runs.
        Call SetFocus(Core.Application.MainWindow.Handle)

        ' GetValue returns Nothing when either the key or the value is absent. A machine that has
        ' never stored the setting therefore gets rollover switched on.
        If (My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ROLLOVER_MELREMEX", Nothing)) Is Nothing Then
            ROLLOVER_ = "1"
        Else
            ' The stored value is converted with CStr and compared as text. Any value other than
            ' "1", for example "0", leaves rollover off for this run.
            ROLLOVER_ = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ROLLOVER_MELREMEX", Nothing))
        End If

        ' Only the exact string "1" enables rollover; this also covers the default assigned above.
        If ROLLOVER_ = "1" Then

            ' Applies rollover to the document that is already current, because
            ' DocumentBecameCurrent fires only when the active document changes, not for the one
            ' active now.
            Call UKLJUCI_ROLLOVER()
            ' The handler is removed before it is added, so it stays registered exactly once.
            ' RemoveHandler does nothing when the handler is not attached, so a first run is
            ' harmless, and repeated runs do not make UKLJUCI_ROLLOVER_dokumenta fire several
            ' times per switch.
            RemoveHandler Core.Application.DocumentManager.DocumentBecameCurrent, AddressOf UKLJUCI_ROLLOVER_dokumenta
            AddHandler Core.Application.DocumentManager.DocumentBecameCurrent, AddressOf UKLJUCI_ROLLOVER_dokumenta
        End If

    End Sub

    ''' <summary>
    ''' Runs the license check when it is due, sets frm's buttons for the resulting status, enforces
    ''' the object limit for restricted users, checks the host with lejer and then shows frm.
    ''' </summary>
    <Gssoft.Gscad.Runtime.CommandMethod("ISSobjektO")> _
    Public Shared Sub ISScadOBJEKTO()

        ' All failures below are passed over. Each check therefore clears Err.Number first and
        ' reads it right after the call it guards.
        On Error Resume Next
        Call SetFocus(Core.Application.MainWindow.Handle)


        ' The check runs on the first command (counter 0) and again once the counter reaches 35.
        ' Trace: the check sets the counter to 1 and the successful run adds 1, giving 2. The next
        ' 33 runs (2 through 34) skip the check. The run that finds 35 checks again. The counter
        ' is shared, so runs of all commands count together.
        If (brojac_puta = 0 Or brojac_puta >= 35) Then

            ' Clears any earlier error so the tests below react only to calls made inside this
            ' block.
            Err.Number = 0

            ' A serial read through USB_Serial2.USBinformacija with USB_SERIJSKI that equals the
            ' fixed literal grants full status at once, skipping the registry, server and network
            ' steps.
            Dim serial As String = USB_Serial2.USBinformacija(USB_SERIJSKI)
            If serial = "KoRiSnIk" Then

                ' "DA" is the full status that the button and limit blocks further down test for.
                VIPkorisnik = "DA"
                Err.Number = 0

                ' Each default fills a value only when it is still empty, so a choice the user has
                ' already made is kept.
                If Mat_kan = "" Then Mat_kan = "PP"
                If Pro_kan = "" Then Pro_kan = "Vargon"
                If Tip_kan = "" Then Tip_kan = "Netlacna"

            Else

                ' If the server-mode value is absent, POM_SERVER becomes 0 and the prov_lic step
                ' is skipped.
                If (My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing)) Is Nothing Then
                    POM_SERVER = 0
                Else
                    ' CInt raises an error on non-numeric text. Under Resume Next that assignment
                    ' is then skipped and POM_SERVER keeps its previous value. The email value is
                    ' read only when the server value exists.
                    POM_SERVER = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing))
                    POM_SERVER_EMAIL = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMemail_MELREMEX", Nothing))
                End If

                ' Clears a conversion error from the registry reads, so it cannot be mistaken
                ' below for a failure of prov_lic.
                Err.Number = 0

                '*********************FUNKCIJA PROVJERE LICENCI************************************
                If POM_SERVER = 1 Then

                    ' prov_lic is consulted only in server mode (POM_SERVER = 1). Its string
                    ' result decides between full status and falling back to the online checks.
                    Dim PROVJERA As String = prov_lic()

                    ' If prov_lic raised an error, the error is cleared and control moves to the
                    ' online checks instead of failing the command.
                    If Err.Number <> 0 Then
                        Err.Number = 0
                        GoTo preskoci_pom
                    End If

                    ' The sentinel "XXX" is treated the same as a failure and leads to the online
                    ' checks.
                    If PROVJERA = "XXX" Then GoTo preskoci_pom

                    ' Any other answer from prov_lic counts as a valid license and grants full
                    ' status.
                    VIPkorisnik = "DA"

                    If Mat_kan = "" Then Mat_kan = "PP"
                    If Pro_kan = "" Then Pro_kan = "Vargon"
                    If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Err.Number = 0

                    ' Skips every network step; kraj_provjere then restarts the counter.
                    GoTo kraj_provjere
                End If

' Reached when server mode is off, or when prov_lic failed or returned the sentinel.
preskoci_pom:

                Dim objRequest1 As System.Net.HttpWebRequest
                Dim objResponse1 As System.Net.HttpWebResponse

                ' WebRequest.Create only builds the request object. No network traffic happens
                ' until GetResponse is called further down.
                objRequest1 = System.Net.WebRequest.Create("http://www.vendor.example/notepadv15.txt")
                objResponse1 = Nothing
                '**********************************************
                Dim objRequest4 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/notepad.txt")
                Dim objResponse4 As System.Net.HttpWebResponse = Nothing

                Err.Number = 0

                ' CreateObject binds late to the COM class by its ProgID and raises an error when
                ' that class is not registered on the machine.
                Dim klase As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                ' Only whether creating the object or this late-bound call raised an error is
                ' tested; the returned string is not examined.
                Dim provjera_klase As String = klase.racunanje_proba

                ' An error from either step shows the incomplete-installation message and ends the
                ' command. brojac_puta is left untouched, so the next command checks again.
                If Err.Number <> 0 Then
                    MsgBox("Nepotpuna instalacija aplikacije", 0, "MELREMEX")
                    Err.Number = 0
                    Exit Sub
                End If

                Err.Number = 0

                ' GetResponse raises a WebException both when no connection can be made and when
                ' the server answers with an error status. Either case is reported as having no
                ' internet connection.
                objResponse4 = objRequest4.GetResponse()
                If Err.Number <> 0 Then
                    MsgBox("MELREMEX Online nije u mogućnosti pronaći internet vezu", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If


                ' Closing the response and aborting the request releases the connection before the
                ' next request is sent.
                objResponse4.Close()
                objRequest4.Abort()

                Err.Number = 0

                ' The test is inverted compared with the probe above. A successful response means
                ' this remote file exists, which the code treats as the signal that this build has
                ' been withdrawn, so the command stops. When the request fails, for example
                ' because the file is not there, execution continues.
                objResponse1 = objRequest1.GetResponse()
                If Err.Number = 0 Then
                    MsgBox("Trenutna verzija MELREMEX-a je ukinuta, potrebno je preuzeti novu verziju!", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                ' Only the failure path reaches this point, so objResponse1 is Nothing. The errors
                ' these calls raise are passed over, and the reset that follows clears them.
                objResponse1.Close()
                objRequest1.Abort()

                Err.Number = 0

                ' The per-user lookup runs only while the status is still unknown. Once
                ' VIPkorisnik is "DA" or "NE", later checks keep that value and only repeat the
                ' steps above.
                If VIPkorisnik = "" Then

                    Err.Number = 0

                    ' A fresh instance of the same COM class supplies, through racunanje_bc1, the
                    ' string that names the per-user file.
                    Dim klase1 As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                    Dim racunanje1 As String = klase1.racunanje_bc1
                    Dim config As String = racunanje1

                    ' If the COM call failed, the command ends before any request is built.
                    ' VIPkorisnik stays empty, so the lookup is tried again on the next check.
                    If Err.Number <> 0 Then Exit Sub

                    ' The file name is the COM string plus ".txt" under a fixed remote folder. The
                    ' file's existence alone decides the status; its contents are not read.
                    Dim objRequest3 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/korisnik/" & config & ".txt")
                    Dim objResponse3 As System.Net.HttpWebResponse = Nothing

                    objResponse3 = objRequest3.GetResponse()
                    ' Err.Number is still 0 only if GetResponse returned a response, that is, only
                    ' if the per-user file was found.
                    If Err.Number = 0 Then
                        VIPkorisnik = "DA"

                        If Mat_kan = "" Then Mat_kan = "PP"
                        If Pro_kan = "" Then Pro_kan = "Vargon"
                        If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Else
                        ' Any failure of the lookup, including a network error, marks the user as
                        ' restricted ("NE").
                        VIPkorisnik = "NE"

                        If Mat_kan = "" Then Mat_kan = ""
                        If Pro_kan = "" Then Pro_kan = ""
                        If Tip_kan = "" Then Tip_kan = ""

                    End If

                    ' On the "NE" path the response is Nothing, and the error from Close is passed
                    ' over.
                    objResponse3.Close()
                    objRequest3.Abort()

                End If

            End If

' All paths of a completed check meet here. Setting the counter to 1 lets the next runs skip the
' check until it counts up to 35 again.
kraj_provjere:
            ' The increment at the end of a successful run then brings it to 2.
            brojac_puta = 1

        End If

        ' Restricted users get eight of frm's buttons disabled before the form is shown. frm is
        ' one shared instance, so this state stays on it between runs.
        If VIPkorisnik = "NE" Then
            frm.Button17.Enabled = False
            frm.Button18.Enabled = False
            frm.Button19.Enabled = False
            frm.Button20.Enabled = False
            frm.Button30.Enabled = False
            frm.Button4.Enabled = False
            frm.Button5.Enabled = False
            frm.Button8.Enabled = False

            ' broj_objekta_MELREMEX supplies the object count that the free tier is measured
            ' against.
            Dim br_obj As Double = broj_objekta_MELREMEX()

            ' The limit is strict: 50 objects still pass and 51 are refused. The refusal exits
            ' before the dialog appears and before the counter is incremented.
            If br_obj > 50 Then
                MsgBox("U besplatnoj verziji moguće je koristiti samo 50 objekata, ukoliko želite koristiti potpunu aplikaciju potrebno je kupiti licencu!", 0, "MELREMEX - Upozorenje")
                Err.Number = 0
                Exit Sub
            End If

        End If

        ' Full status re-enables the same eight buttons, which a restricted run on the shared frm
        ' may have disabled. When VIPkorisnik is still "", neither block runs and the buttons keep
        ' whatever state they had.
        If VIPkorisnik = "DA" Then
            frm.Button17.Enabled = True
            frm.Button18.Enabled = True
            frm.Button19.Enabled = True
            frm.Button20.Enabled = True
            frm.Button30.Enabled = True
            frm.Button4.Enabled = True
            frm.Button5.Enabled = True
            frm.Button8.Enabled = True
        End If

        ' Clearing the error first makes the test below reflect lejer alone.
        Err.Number = 0
        ' An error from lejer is taken to mean the host version is not supported, and the form is
        ' not shown.
        lejer()

        If Err.Number <> 0 Then
            MsgBox("MELREMEX ne podržava ovu verziju programa!", 0, "MELREMEX - Upozorenje")
            Err.Number = 0
            Exit Sub
        End If

        '*******************************************
        Err.Number = 0
        ' A modeless dialog keeps the drawing editor usable while the form is open. The same frm
        ' instance is shown on every run.
        Application.ShowModelessDialog(frm)
        ' Only runs that reach the dialog advance the counter toward the re-check at 35.
        brojac_puta = brojac_puta + 1

        ' Focus goes back to the main window after the form opens, so typed input reaches the
        ' host.
        Call SetFocus(Core.Application.MainWindow.Handle)


    End Sub

    ''' <summary>
    ''' Runs the shared license gate, refuses restricted users, draws the schema on its own layer
    ''' through ISshema (falling back to ISshema1), and then puts the previous layer back.
    ''' </summary>
    <Gssoft.Gscad.Runtime.CommandMethod("ISSshemaO")> _
    Public Shared Sub ISScadSHEMAO()

        ' Errors are passed over here as in the other commands. This is what lets the schema step
        ' fall back when ISshema fails.
        On Error Resume Next
        Call SetFocus(Core.Application.MainWindow.Handle)

        ' The active document and its database are fetched before the license gate runs.
        Dim doc As Gssoft.Gscad.ApplicationServices.Document = _
            Gssoft.Gscad.ApplicationServices.Core. _
                Application.DocumentManager.MdiActiveDocument
        Dim db As Gssoft.Gscad.DatabaseServices.Database = doc.Database

        ' The license gate is the same as in ISScadOBJEKTO and shares its counter, so a check done
        ' there also covers this command.
        If (brojac_puta = 0 Or brojac_puta >= 35) Then

            Err.Number = 0

            ' A serial matching the fixed literal grants full status at once.
            Dim serial As String = USB_Serial2.USBinformacija(USB_SERIJSKI)
            If serial = "KoRiSnIk" Then

                VIPkorisnik = "DA"
                Err.Number = 0

                If Mat_kan = "" Then Mat_kan = "PP"
                If Pro_kan = "" Then Pro_kan = "Vargon"
                If Tip_kan = "" Then Tip_kan = "Netlacna"

            Else

                ' An absent server-mode value gives POM_SERVER = 0; a present one is converted
                ' with CInt, and its failure is passed over.
                If (My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing)) Is Nothing Then
                    POM_SERVER = 0
                Else
                    POM_SERVER = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing))
                    POM_SERVER_EMAIL = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMemail_MELREMEX", Nothing))
                End If

                Err.Number = 0

                '*********************FUNKCIJA PROVJERE LICENCI************************************
                If POM_SERVER = 1 Then

                    ' In server mode, prov_lic's answer decides between full status and the online
                    ' path.
                    Dim PROVJERA As String = prov_lic()

                    If Err.Number <> 0 Then
                        Err.Number = 0
                        GoTo preskoci_pom
                    End If

                    ' The sentinel "XXX" leads to the online checks, just as an error does.
                    If PROVJERA = "XXX" Then GoTo preskoci_pom

                    VIPkorisnik = "DA"

                    If Mat_kan = "" Then Mat_kan = "PP"
                    If Pro_kan = "" Then Pro_kan = "Vargon"
                    If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Err.Number = 0

                    ' A valid server answer skips the network steps.
                    GoTo kraj_provjere
                End If

' Entry point of the online checks when server mode did not settle the status.
preskoci_pom:

                Dim objRequest1 As System.Net.HttpWebRequest
                Dim objResponse1 As System.Net.HttpWebResponse

                objRequest1 = System.Net.WebRequest.Create("http://www.vendor.example/notepadv15.txt")
                objResponse1 = Nothing
                '**********************************************
                Dim objRequest4 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/notepad.txt")
                Dim objResponse4 As System.Net.HttpWebResponse = Nothing

                Err.Number = 0

                ' COM object creation by ProgID; a failure here or in racunanje_proba is reported
                ' as an incomplete installation.
                Dim klase As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                Dim provjera_klase As String = klase.racunanje_proba

                If Err.Number <> 0 Then
                    MsgBox("Nepotpuna instalacija aplikacije", 0, "MELREMEX")
                    Err.Number = 0
                    Exit Sub
                End If

                Err.Number = 0

                ' Reachability probe: any failure, including an HTTP error status, ends the
                ' command with the no-connection message.
                objResponse4 = objRequest4.GetResponse()
                If Err.Number <> 0 Then
                    MsgBox("MELREMEX Online nije u mogućnosti pronaći internet vezu", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse4.Close()
                objRequest4.Abort()

                Err.Number = 0

                ' Success here means the withdrawn-version marker exists, so the command stops;
                ' only a failed request lets it go on.
                objResponse1 = objRequest1.GetResponse()
                If Err.Number = 0 Then
                    MsgBox("Trenutna verzija MELREMEX-a je ukinuta, potrebno je preuzeti novu verziju!", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse1.Close()
                objRequest1.Abort()

                Err.Number = 0

                ' The per-user lookup runs only while VIPkorisnik is empty.
                If VIPkorisnik = "" Then

                    Err.Number = 0

                    Dim klase1 As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                    Dim racunanje1 As String = klase1.racunanje_bc1
                    Dim config As String = racunanje1

                    ' A failed COM call leaves the status empty and ends the command.
                    If Err.Number <> 0 Then Exit Sub

                    Dim objRequest3 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/korisnik/" & config & ".txt")
                    Dim objResponse3 As System.Net.HttpWebResponse = Nothing

                    ' Finding the per-user file gives "DA"; any failure gives "NE".
                    objResponse3 = objRequest3.GetResponse()
                    If Err.Number = 0 Then
                        VIPkorisnik = "DA"

                        If Mat_kan = "" Then Mat_kan = "PP"
                        If Pro_kan = "" Then Pro_kan = "Vargon"
                        If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Else
                        VIPkorisnik = "NE"

                        If Mat_kan = "" Then Mat_kan = ""
                        If Pro_kan = "" Then Pro_kan = ""
                        If Tip_kan = "" Then Tip_kan = ""

                    End If

                    objResponse3.Close()
                    objRequest3.Abort()

                End If
            End If

' All completed check paths arrive here and restart the counter at 1.
kraj_provjere:
            brojac_puta = 1
        End If


        ' Only "NE" is refused. An empty status, which is possible after the early exits above, is
        ' let through.
        If VIPkorisnik = "NE" Then
            MsgBox("Naredba dostupna samo korisnicima MELREMEX Professional i MELREMEX Online Premium verzija!", 0, "MELREMEX - Upozorenje")
            Exit Sub
        End If

        Err.Number = 0
        ' lejer must succeed before any layer is touched. Otherwise the command exits with the
        ' unsupported-version message and the drawing is left unchanged.
        lejer()

        If Err.Number <> 0 Then
            MsgBox("MELREMEX ne podržava ovu verziju programa!", 0, "MELREMEX - Upozorenje")
            Err.Number = 0
            Exit Sub
        End If

        ' strLejer is copied right after lejer succeeds. postavi_lejer(GL_LEJER) uses that copy at
        ' the end of the command, so the setting changed here is restored.
        GL_LEJER = strLejer

        ' kreiraj_lejer, provjera_SP_lejera and postavi_lejer are called in this order on the same
        ' layer name, before anything is drawn.
        kreiraj_lejer("MELREMEX_SHEMA", 6)
        provjera_SP_lejera("MELREMEX_SHEMA")
        postavi_lejer("MELREMEX_SHEMA")
        '*******************************************

        Err.Number = 0
        ' Clearing the error first makes the test below react only to ISshema.
        ISshema()

        ' If ISshema raises an error, ISshema1 is run in its place. A failure of ISshema1 is
        ' passed over silently.
        If Err.Number <> 0 Then
            Err.Number = 0
            ISshema1()
        End If

        ' These lines run whether or not either drawing routine succeeded, because Resume Next
        ' continues past failures. The layer is therefore always switched back.
        brojac_puta = brojac_puta + 1
        ' Restores the value saved in GL_LEJER after the drawing step.
        postavi_lejer(GL_LEJER)

        Call SetFocus(Core.Application.MainWindow.Handle)

    End Sub

    ''' <summary>
    ''' Runs the shared license gate, configures frm_c for the resulting status, enforces the object
    ''' limit for restricted users, and shows frm_c modelessly.
    ''' </summary>
    <Gssoft.Gscad.Runtime.CommandMethod("ISScijevO")> _
    Public Shared Sub ISScadCIJEVO()

        ' Failures are passed over; each guarded call is preceded by an Err.Number reset.
        On Error Resume Next
        Call SetFocus(Core.Application.MainWindow.Handle)

        ' Same counter gate as the other commands: check on 0 or on 35 and above.
        If (brojac_puta = 0 Or brojac_puta >= 35) Then

            Err.Number = 0

            ' The fixed-literal serial match grants full status without network access.
            Dim serial As String = USB_Serial2.USBinformacija(USB_SERIJSKI)
            If serial = "KoRiSnIk" Then

                VIPkorisnik = "DA"
                Err.Number = 0

                If Mat_kan = "" Then Mat_kan = "PP"
                If Pro_kan = "" Then Pro_kan = "Vargon"
                If Tip_kan = "" Then Tip_kan = "Netlacna"

            Else

                ' Missing server-mode value gives 0; a present value is converted with CInt, and a
                ' conversion failure is passed over.
                If (My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing)) Is Nothing Then
                    POM_SERVER = 0
                Else
                    POM_SERVER = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing))
                    POM_SERVER_EMAIL = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMemail_MELREMEX", Nothing))
                End If

                Err.Number = 0

                '*********************FUNKCIJA PROVJERE LICENCI************************************
                If POM_SERVER = 1 Then

                    ' prov_lic is consulted in server mode; an error or the "XXX" sentinel falls
                    ' through to the online checks.
                    Dim PROVJERA As String = prov_lic()

                    If Err.Number <> 0 Then
                        Err.Number = 0
                        GoTo preskoci_pom
                    End If

                    If PROVJERA = "XXX" Then GoTo preskoci_pom

                    VIPkorisnik = "DA"

                    If Mat_kan = "" Then Mat_kan = "PP"
                    If Pro_kan = "" Then Pro_kan = "Vargon"
                    If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Err.Number = 0

                    ' A valid server answer goes straight to the counter reset.
                    GoTo kraj_provjere
                End If

' Online checks: first the installation check, then the reachability probe, then the
' withdrawn-version marker.
preskoci_pom:

                Dim objRequest1 As System.Net.HttpWebRequest
                Dim objResponse1 As System.Net.HttpWebResponse

                objRequest1 = System.Net.WebRequest.Create("http://www.vendor.example/notepadv15.txt")
                objResponse1 = Nothing
                '**********************************************
                Dim objRequest4 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/notepad.txt")
                Dim objResponse4 As System.Net.HttpWebResponse = Nothing

                Err.Number = 0

                ' CreateObject fails when the COM class is not registered, and the command then
                ' reports an incomplete installation.
                Dim klase As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                Dim provjera_klase As String = klase.racunanje_proba

                If Err.Number <> 0 Then
                    MsgBox("Nepotpuna instalacija aplikacije", 0, "MELREMEX")
                    Err.Number = 0
                    Exit Sub
                End If

                Err.Number = 0

                ' Any failure of the probe request ends the command with the no-connection
                ' message.
                objResponse4 = objRequest4.GetResponse()
                If Err.Number <> 0 Then
                    MsgBox("MELREMEX Online nije u mogućnosti pronaći internet vezu", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse4.Close()
                objRequest4.Abort()

                Err.Number = 0

                ' An inverted test: a response means the withdrawn-version marker exists, so the
                ' command stops here.
                objResponse1 = objRequest1.GetResponse()
                If Err.Number = 0 Then
                    MsgBox("Trenutna verzija MELREMEX-a je ukinuta, potrebno je preuzeti novu verziju!", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse1.Close()
                objRequest1.Abort()

                Err.Number = 0

                ' The per-user lookup runs only while the status is still empty.
                If VIPkorisnik = "" Then

                    Err.Number = 0

                    Dim klase1 As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                    Dim racunanje1 As String = klase1.racunanje_bc1
                    Dim config As String = racunanje1

                    If Err.Number <> 0 Then Exit Sub

                    Dim objRequest3 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/korisnik/" & config & ".txt")
                    Dim objResponse3 As System.Net.HttpWebResponse = Nothing

                    ' The per-user file's existence gives "DA"; any failure gives "NE".
                    objResponse3 = objRequest3.GetResponse()
                    If Err.Number = 0 Then
                        VIPkorisnik = "DA"

                        If Mat_kan = "" Then Mat_kan = "PP"
                        If Pro_kan = "" Then Pro_kan = "Vargon"
                        If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Else
                        VIPkorisnik = "NE"

                        If Mat_kan = "" Then Mat_kan = ""
                        If Pro_kan = "" Then Pro_kan = ""
                        If Tip_kan = "" Then Tip_kan = ""

                    End If

                    objResponse3.Close()
                    objRequest3.Abort()

                End If

            End If

' Completed checks restart the counter at 1.
kraj_provjere:
            brojac_puta = 1
        End If

        ' Full status enables RadioButton2 and shows the three labels on the shared frm_c.
        If VIPkorisnik = "DA" Then

            frm_c.RadioButton2.Enabled = True

            frm_c.Label1.Visible = True
            frm_c.Label2.Visible = True
            frm_c.Label3.Visible = True
        End If

        ' Restricted status disables RadioButton2 and hides the labels, and then applies the same
        ' object limit as ISScadOBJEKTO. An empty status triggers neither block, so the controls
        ' keep their previous state.
        If VIPkorisnik = "NE" Then

            frm_c.RadioButton2.Enabled = False

            frm_c.Label1.Visible = False
            frm_c.Label2.Visible = False
            frm_c.Label3.Visible = False

            Dim br_obj As Double = broj_objekta_MELREMEX()

            ' More than 50 objects refuses the form; exactly 50 is still accepted.
            If br_obj > 50 Then
                MsgBox("U besplatnoj verziji moguće je koristiti samo 50 objekata, ukoliko želite koristiti potpunu aplikaciju potrebno je kupiti licencu!", 0, "MELREMEX - Upozorenje")
                Err.Number = 0
                Exit Sub
            End If

        End If

        '*******************************************
        Err.Number = 0
        ' An error from lejer stops the command before frm_c is shown.
        lejer()

        If Err.Number <> 0 Then
            MsgBox("MELREMEX ne podržava ovu verziju programa!", 0, "MELREMEX - Upozorenje")
            Err.Number = 0
            Exit Sub
        End If

        Err.Number = 0

        ' frm_c is a single shared instance, so the control states set above remain on it after
        ' the dialog is shown.
        Application.ShowModelessDialog(frm_c)
        ' Only runs that reach the dialog advance the shared counter.
        brojac_puta = brojac_puta + 1
        Call SetFocus(Core.Application.MainWindow.Handle)


    End Sub

    ''' <summary>
    ''' Runs the shared license gate and the lejer host check, then calls grupa1. After the gate,
    ''' this command does not vary by status: "DA", "NE" and an empty status all reach grupa1, and
    ''' no object limit is applied.
    ''' </summary>
    <Gssoft.Gscad.Runtime.CommandMethod("ISSodvodO")> _
    Public Shared Sub ISScadODVODO()

        ' Failures are passed over; Err.Number is cleared before each guarded call.
        On Error Resume Next
        Call SetFocus(Core.Application.MainWindow.Handle)

        ' Same shared counter gate: check when the counter is 0 or at least 35.
        If (brojac_puta = 0 Or brojac_puta >= 35) Then

            Err.Number = 0

            ' A serial equal to the fixed literal grants full status at once.
            Dim serial As String = USB_Serial2.USBinformacija(USB_SERIJSKI)
            If serial = "KoRiSnIk" Then

                VIPkorisnik = "DA"
                Err.Number = 0

                If Mat_kan = "" Then Mat_kan = "PP"
                If Pro_kan = "" Then Pro_kan = "Vargon"
                If Tip_kan = "" Then Tip_kan = "Netlacna"

            Else

                ' Server-mode setting; an absent value disables the prov_lic step.
                If (My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing)) Is Nothing Then
                    POM_SERVER = 0
                Else
                    POM_SERVER = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing))
                    POM_SERVER_EMAIL = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMemail_MELREMEX", Nothing))
                End If

                Err.Number = 0

                '*********************FUNKCIJA PROVJERE LICENCI************************************
                If POM_SERVER = 1 Then

                    ' In server mode, a usable prov_lic answer grants full status, while an error
                    ' or "XXX" falls through to the online path.
                    Dim PROVJERA As String = prov_lic()

                    If Err.Number <> 0 Then
                        Err.Number = 0
                        GoTo preskoci_pom
                    End If

                    If PROVJERA = "XXX" Then GoTo preskoci_pom

                    VIPkorisnik = "DA"

                    If Mat_kan = "" Then Mat_kan = "PP"
                    If Pro_kan = "" Then Pro_kan = "Vargon"
                    If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Err.Number = 0

                    GoTo kraj_provjere
                End If

' Online path: installation check, reachability probe, withdrawn-version marker, then the per-user
' lookup.
preskoci_pom:

                Dim objRequest1 As System.Net.HttpWebRequest
                Dim objResponse1 As System.Net.HttpWebResponse

                objRequest1 = System.Net.WebRequest.Create("http://www.vendor.example/notepadv15.txt")
                objResponse1 = Nothing
                '**********************************************
                Dim objRequest4 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/notepad.txt")
                Dim objResponse4 As System.Net.HttpWebResponse = Nothing

                Err.Number = 0

                ' COM creation by ProgID doubles as the installation check.
                Dim klase As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                Dim provjera_klase As String = klase.racunanje_proba

                If Err.Number <> 0 Then
                    MsgBox("Nepotpuna instalacija aplikacije", 0, "MELREMEX")
                    Err.Number = 0
                    Exit Sub
                End If

                Err.Number = 0

                ' A failed probe ends the command before any status is set.
                objResponse4 = objRequest4.GetResponse()
                If Err.Number <> 0 Then
                    MsgBox("MELREMEX Online nije u mogućnosti pronaći internet vezu", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse4.Close()
                objRequest4.Abort()

                Err.Number = 0

                ' A successful response means the withdrawn-version marker exists, and the command
                ' stops.
                objResponse1 = objRequest1.GetResponse()
                If Err.Number = 0 Then
                    MsgBox("Trenutna verzija MELREMEX-a je ukinuta, potrebno je preuzeti novu verziju!", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                ' This extra reset comes before the Close and Abort calls, which act on a Nothing
                ' response on this path.
                Err.Number = 0

                objResponse1.Close()
                objRequest1.Abort()

                Err.Number = 0

                ' The per-user lookup runs only while the status is empty.
                If VIPkorisnik = "" Then

                    Err.Number = 0

                    Dim klase1 As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                    Dim racunanje1 As String = klase1.racunanje_bc1
                    Dim config As String = racunanje1

                    If Err.Number <> 0 Then Exit Sub

                    Dim objRequest3 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/korisnik/" & config & ".txt")
                    Dim objResponse3 As System.Net.HttpWebResponse = Nothing

                    ' A found per-user file gives "DA"; a failure gives "NE".
                    objResponse3 = objRequest3.GetResponse()
                    If Err.Number = 0 Then
                        VIPkorisnik = "DA"

                        If Mat_kan = "" Then Mat_kan = "PP"
                        If Pro_kan = "" Then Pro_kan = "Vargon"
                        If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Else
                        VIPkorisnik = "NE"

                        If Mat_kan = "" Then Mat_kan = ""
                        If Pro_kan = "" Then Pro_kan = ""
                        If Tip_kan = "" Then Tip_kan = ""

                    End If

                    objResponse3.Close()
                    objRequest3.Abort()

                End If
            End If

' Completed checks restart the counter at 1.
kraj_provjere:
            brojac_puta = 1
        End If
        '*******************************************
        Err.Number = 0
        ' lejer acts as the host-version check, and grupa1 runs only when it succeeds.
        lejer()

        If Err.Number <> 0 Then
            MsgBox("MELREMEX ne podržava ovu verziju programa!", 0, "MELREMEX - Upozorenje")
            Err.Number = 0
            Exit Sub
        End If

        Err.Number = 0

        ' grupa1 does this command's work; errors from it are passed over.
        grupa1()
        ' The counter advances even if grupa1 failed, since Resume Next carried on.
        brojac_puta = brojac_puta + 1

        Call SetFocus(Core.Application.MainWindow.Handle)

    End Sub

    ''' <summary>
    ''' Runs the shared license gate and the lejer host check, then calls grupa2. As in
    ''' ISScadODVODO, no status-specific restriction follows the gate.
    ''' </summary>
    <Gssoft.Gscad.Runtime.CommandMethod("ISSvgrupaO")> _
    Public Shared Sub ISScadVGRUPAO()

        ' Failures are passed over; each guarded call is preceded by an Err.Number reset.
        On Error Resume Next
        Call SetFocus(Core.Application.MainWindow.Handle)

        ' Shared counter gate, identical to the other commands.
        If (brojac_puta = 0 Or brojac_puta >= 35) Then

            Err.Number = 0

            Dim serial As String = USB_Serial2.USBinformacija(USB_SERIJSKI)
            ' Full status through the fixed-literal serial match.
            If serial = "KoRiSnIk" Then

                VIPkorisnik = "DA"
                Err.Number = 0

                If Mat_kan = "" Then Mat_kan = "PP"
                If Pro_kan = "" Then Pro_kan = "Vargon"
                If Tip_kan = "" Then Tip_kan = "Netlacna"

            Else

                ' Server-mode setting read; missing means 0.
                If (My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing)) Is Nothing Then
                    POM_SERVER = 0
                Else
                    POM_SERVER = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing))
                    POM_SERVER_EMAIL = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMemail_MELREMEX", Nothing))
                End If

                Err.Number = 0

                '*********************FUNKCIJA PROVJERE LICENCI************************************
                If POM_SERVER = 1 Then

                    ' prov_lic answer in server mode; an error or the "XXX" sentinel falls back to
                    ' the online checks.
                    Dim PROVJERA As String = prov_lic()

                    If Err.Number <> 0 Then
                        Err.Number = 0
                        GoTo preskoci_pom
                    End If

                    If PROVJERA = "XXX" Then GoTo preskoci_pom

                    VIPkorisnik = "DA"

                    If Mat_kan = "" Then Mat_kan = "PP"
                    If Pro_kan = "" Then Pro_kan = "Vargon"
                    If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Err.Number = 0

                    GoTo kraj_provjere
                End If

' Online checks in the same order as in the other commands.
preskoci_pom:

                Dim objRequest1 As System.Net.HttpWebRequest
                Dim objResponse1 As System.Net.HttpWebResponse

                objRequest1 = System.Net.WebRequest.Create("http://www.vendor.example/notepadv15.txt")
                objResponse1 = Nothing
                '**********************************************
                Dim objRequest4 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/notepad.txt")
                Dim objResponse4 As System.Net.HttpWebResponse = Nothing

                Err.Number = 0

                ' Installation check through COM creation by ProgID.
                Dim klase As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                Dim provjera_klase As String = klase.racunanje_proba

                If Err.Number <> 0 Then
                    MsgBox("Nepotpuna instalacija aplikacije", 0, "MELREMEX")
                    Err.Number = 0
                    Exit Sub
                End If

                Err.Number = 0

                ' Reachability probe; a failure ends the command.
                objResponse4 = objRequest4.GetResponse()
                If Err.Number <> 0 Then
                    MsgBox("MELREMEX Online nije u mogućnosti pronaći internet vezu", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse4.Close()
                objRequest4.Abort()

                Err.Number = 0

                ' Inverted test: a response means the withdrawn-version marker exists.
                objResponse1 = objRequest1.GetResponse()
                If Err.Number = 0 Then
                    MsgBox("Trenutna verzija MELREMEX-a je ukinuta, potrebno je preuzeti novu verziju!", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse1.Close()
                objRequest1.Abort()

                Err.Number = 0

                ' The per-user lookup runs only while the status is empty.
                If VIPkorisnik = "" Then

                    Err.Number = 0

                    Dim klase1 As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                    Dim racunanje1 As String = klase1.racunanje_bc1
                    Dim config As String = racunanje1

                    If Err.Number <> 0 Then Exit Sub

                    Dim objRequest3 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/korisnik/" & config & ".txt")
                    Dim objResponse3 As System.Net.HttpWebResponse = Nothing

                    ' The per-user file's existence decides between "DA" and "NE".
                    objResponse3 = objRequest3.GetResponse()
                    If Err.Number = 0 Then
                        VIPkorisnik = "DA"

                        If Mat_kan = "" Then Mat_kan = "PP"
                        If Pro_kan = "" Then Pro_kan = "Vargon"
                        If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Else
                        VIPkorisnik = "NE"

                        If Mat_kan = "" Then Mat_kan = ""
                        If Pro_kan = "" Then Pro_kan = ""
                        If Tip_kan = "" Then Tip_kan = ""

                    End If

                    objResponse3.Close()
                    objRequest3.Abort()

                End If

            End If

' Completed checks restart the counter at 1.
kraj_provjere:
            brojac_puta = 1
        End If
        '*******************************************
        Err.Number = 0
        ' lejer must succeed before grupa2 runs.
        lejer()

        If Err.Number <> 0 Then
            MsgBox("MELREMEX ne podržava ovu verziju programa!", 0, "MELREMEX - Upozorenje")
            Err.Number = 0
            Exit Sub
        End If

        Err.Number = 0

        ' grupa2 does this command's work.
        grupa2()
        ' Advances the shared counter after the work step, whether or not it failed.
        brojac_puta = brojac_puta + 1

        Call SetFocus(Core.Application.MainWindow.Handle)

    End Sub
    ''' <summary>
    ''' Runs the shared license gate, enables frm_P's controls for full status, enforces the object
    ''' limit otherwise, checks the host with lejer and then calls text.
    ''' </summary>
    <Gssoft.Gscad.Runtime.CommandMethod("ISSpropertiesO")> _
    Public Shared Sub ISScadPROPERTIESO()

        ' Failures are passed over; errors are read right after the calls they guard.
        On Error Resume Next
        Call SetFocus(Core.Application.MainWindow.Handle)

        ' Same shared counter gate as the other commands.
        If (brojac_puta = 0 Or brojac_puta >= 35) Then

            Err.Number = 0

            Dim serial As String = USB_Serial2.USBinformacija(USB_SERIJSKI)
            ' The fixed-literal serial match grants full status at once.
            If serial = "KoRiSnIk" Then

                VIPkorisnik = "DA"
                Err.Number = 0

                If Mat_kan = "" Then Mat_kan = "PP"
                If Pro_kan = "" Then Pro_kan = "Vargon"
                If Tip_kan = "" Then Tip_kan = "Netlacna"

            Else

                ' Server-mode value; absent means 0.
                If (My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing)) Is Nothing Then
                    POM_SERVER = 0
                Else
                    POM_SERVER = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing))
                    POM_SERVER_EMAIL = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMemail_MELREMEX", Nothing))
                End If

                Err.Number = 0

                '*********************FUNKCIJA PROVJERE LICENCI************************************
                If POM_SERVER = 1 Then

                    ' prov_lic decides in server mode; an error or "XXX" leads to the online
                    ' checks.
                    Dim PROVJERA As String = prov_lic()

                    If Err.Number <> 0 Then
                        Err.Number = 0
                        GoTo preskoci_pom
                    End If

                    If PROVJERA = "XXX" Then GoTo preskoci_pom

                    VIPkorisnik = "DA"

                    If Mat_kan = "" Then Mat_kan = "PP"
                    If Pro_kan = "" Then Pro_kan = "Vargon"
                    If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Err.Number = 0

                    GoTo kraj_provjere
                End If

' Start of the online checks.
preskoci_pom:

                Dim objRequest1 As System.Net.HttpWebRequest
                Dim objResponse1 As System.Net.HttpWebResponse

                objRequest1 = System.Net.WebRequest.Create("http://www.vendor.example/notepadv15.txt")
                objResponse1 = Nothing
                '**********************************************
                Dim objRequest4 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/notepad.txt")
                Dim objResponse4 As System.Net.HttpWebResponse = Nothing

                Err.Number = 0

                ' Installation check through COM creation.
                Dim klase As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                Dim provjera_klase As String = klase.racunanje_proba

                If Err.Number <> 0 Then
                    MsgBox("Nepotpuna instalacija aplikacije", 0, "MELREMEX")
                    Err.Number = 0
                    Exit Sub
                End If

                Err.Number = 0

                ' Reachability probe; a failure ends the command.
                objResponse4 = objRequest4.GetResponse()
                If Err.Number <> 0 Then
                    MsgBox("MELREMEX Online nije u mogućnosti pronaći internet vezu", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse4.Close()
                objRequest4.Abort()

                Err.Number = 0

                ' Inverted test: a response means the withdrawn-version marker exists.
                objResponse1 = objRequest1.GetResponse()
                If Err.Number = 0 Then
                    MsgBox("Trenutna verzija MELREMEX-a je ukinuta, potrebno je preuzeti novu verziju!", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse1.Close()
                objRequest1.Abort()

                Err.Number = 0

                ' The per-user lookup runs only while the status is empty.
                If VIPkorisnik = "" Then

                    Err.Number = 0

                    Dim klase1 As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                    Dim racunanje1 As String = klase1.racunanje_bc1
                    Dim config As String = racunanje1

                    If Err.Number <> 0 Then Exit Sub

                    Dim objRequest3 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/korisnik/" & config & ".txt")
                    Dim objResponse3 As System.Net.HttpWebResponse = Nothing

                    ' The per-user file's existence gives "DA"; a failure gives "NE".
                    objResponse3 = objRequest3.GetResponse()
                    If Err.Number = 0 Then
                        VIPkorisnik = "DA"

                        If Mat_kan = "" Then Mat_kan = "PP"
                        If Pro_kan = "" Then Pro_kan = "Vargon"
                        If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Else
                        VIPkorisnik = "NE"

                        If Mat_kan = "" Then Mat_kan = ""
                        If Pro_kan = "" Then Pro_kan = ""
                        If Tip_kan = "" Then Tip_kan = ""

                    End If

                    objResponse3.Close()
                    objRequest3.Abort()

                End If
            End If

' Completed checks restart the counter at 1.
kraj_provjere:
            brojac_puta = 1
        End If
        '*******************************************
        Err.Number = 0

        ' Full status enables three combo boxes and three buttons on frm_P. The Else branch does
        ' not change those controls, so they keep whatever state they had before.
        If VIPkorisnik = "DA" Then

            frm_P.ComboBox1.Enabled = True
            frm_P.ComboBox2.Enabled = True
            frm_P.ComboBox3.Enabled = True
            frm_P.Button4.Enabled = True
            frm_P.Button5.Enabled = True
            frm_P.Button6.Enabled = True
        Else

            ' The Else branch covers both "NE" and an empty status, so both are held to the
            ' 50-object limit.
            Dim br_obj As Double = broj_objekta_MELREMEX()

            ' More than 50 objects refuses the command; exactly 50 passes.
            If br_obj > 50 Then
                MsgBox("U besplatnoj verziji moguće je koristiti samo 50 objekata, ukoliko želite koristiti potpunu aplikaciju potrebno je kupiti licencu!", 0, "MELREMEX - Upozorenje")
                Err.Number = 0
                Exit Sub
            End If

        End If

        Err.Number = 0
        ' An error from lejer is taken as an unsupported host, and text is not called.
        lejer()

        If Err.Number <> 0 Then
            MsgBox("MELREMEX ne podržava ovu verziju programa!", 0, "MELREMEX - Upozorenje")
            Err.Number = 0
            Exit Sub
        End If

        ' text does the command's work; errors from it are passed over.
        text()
        ' The shared counter advances toward the next check.
        brojac_puta = brojac_puta + 1

        Call SetFocus(Core.Application.MainWindow.Handle)

    End Sub
    ''' <summary>
    ''' Runs the shared license gate, refuses restricted users, checks the host with lejer, and
    ''' opens a new Form9 modelessly.
    ''' </summary>
    <Gssoft.Gscad.Runtime.CommandMethod("MELREMEXMaterijalO")> _
    Public Shared Sub ISScadMATERIJALO()

        ' Failures are passed over; Err.Number is cleared before each guarded call.
        On Error Resume Next
        Call SetFocus(Core.Application.MainWindow.Handle)

        ' Shared counter gate: check on 0 or on 35 and above.
        If (brojac_puta = 0 Or brojac_puta >= 35) Then

            Err.Number = 0

            Dim serial As String = USB_Serial2.USBinformacija(USB_SERIJSKI)
            ' A fixed-literal serial match grants full status.
            If serial = "KoRiSnIk" Then

                VIPkorisnik = "DA"
                Err.Number = 0

                If Mat_kan = "" Then Mat_kan = "PP"
                If Pro_kan = "" Then Pro_kan = "Vargon"
                If Tip_kan = "" Then Tip_kan = "Netlacna"

            Else

                ' Server-mode value; missing means 0.
                If (My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing)) Is Nothing Then
                    POM_SERVER = 0
                Else
                    POM_SERVER = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing))
                    POM_SERVER_EMAIL = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMemail_MELREMEX", Nothing))
                End If

                Err.Number = 0

                '*********************FUNKCIJA PROVJERE LICENCI************************************
                If POM_SERVER = 1 Then

                    ' prov_lic in server mode; an error or "XXX" falls back to the online checks.
                    Dim PROVJERA As String = prov_lic()

                    If Err.Number <> 0 Then
                        Err.Number = 0
                        GoTo preskoci_pom
                    End If

                    If PROVJERA = "XXX" Then GoTo preskoci_pom

                    VIPkorisnik = "DA"

                    If Mat_kan = "" Then Mat_kan = "PP"
                    If Pro_kan = "" Then Pro_kan = "Vargon"
                    If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Err.Number = 0

                    GoTo kraj_provjere
                End If

' Online checks: installation, reachability, withdrawn-version marker, per-user lookup.
preskoci_pom:

                Dim objRequest1 As System.Net.HttpWebRequest
                Dim objResponse1 As System.Net.HttpWebResponse

                objRequest1 = System.Net.WebRequest.Create("http://www.vendor.example/notepadv15.txt")
                objResponse1 = Nothing
                '**********************************************
                Dim objRequest4 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/notepad.txt")
                Dim objResponse4 As System.Net.HttpWebResponse = Nothing

                Err.Number = 0

                ' COM creation by ProgID serves as the installation check.
                Dim klase As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                Dim provjera_klase As String = klase.racunanje_proba

                If Err.Number <> 0 Then
                    MsgBox("Nepotpuna instalacija aplikacije", 0, "MELREMEX")
                    Err.Number = 0
                    Exit Sub
                End If

                Err.Number = 0

                ' A failed probe ends the command.
                objResponse4 = objRequest4.GetResponse()
                If Err.Number <> 0 Then
                    MsgBox("MELREMEX Online nije u mogućnosti pronaći internet vezu", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse4.Close()
                objRequest4.Abort()

                Err.Number = 0

                ' A response means the withdrawn-version marker exists, and the command stops.
                objResponse1 = objRequest1.GetResponse()
                If Err.Number = 0 Then
                    MsgBox("Trenutna verzija MELREMEX-a je ukinuta, potrebno je preuzeti novu verziju!", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                Err.Number = 0

                objResponse1.Close()
                objRequest1.Abort()

                Err.Number = 0

                ' The per-user lookup runs only while the status is empty.
                If VIPkorisnik = "" Then

                    Err.Number = 0

                    Dim klase1 As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                    Dim racunanje1 As String = klase1.racunanje_bc1
                    Dim config As String = racunanje1

                    If Err.Number <> 0 Then Exit Sub

                    Dim objRequest3 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/korisnik/" & config & ".txt")
                    Dim objResponse3 As System.Net.HttpWebResponse = Nothing

                    ' The per-user file's existence decides between "DA" and "NE".
                    objResponse3 = objRequest3.GetResponse()
                    If Err.Number = 0 Then
                        VIPkorisnik = "DA"

                        If Mat_kan = "" Then Mat_kan = "PP"
                        If Pro_kan = "" Then Pro_kan = "Vargon"
                        If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Else
                        VIPkorisnik = "NE"

                        If Mat_kan = "" Then Mat_kan = ""
                        If Pro_kan = "" Then Pro_kan = ""
                        If Tip_kan = "" Then Tip_kan = ""

                    End If

                    objResponse3.Close()
                    objRequest3.Abort()

                End If
            End If

' Completed checks restart the counter at 1.
kraj_provjere:
            brojac_puta = 1
        End If

        ' Only "NE" is refused; an empty status passes, as in ISScadSHEMAO.
        If VIPkorisnik = "NE" Then
            MsgBox("Naredba dostupna samo korisnicima MELREMEX Professional i MELREMEX Online Premium verzija!", 0, "MELREMEX - Upozorenje")
            Exit Sub
        End If

        Err.Number = 0
        ' lejer acts as the host check before the form is created.
        lejer()

        If Err.Number <> 0 Then
            MsgBox("MELREMEX ne podržava ovu verziju programa!", 0, "MELREMEX - Upozorenje")
            Err.Number = 0
            Exit Sub
        End If
        Err.Number = 0
        ' A new Form9 is created on every run rather than reusing a shared instance, so no state
        ' carries over from an earlier run.
        Dim provjera_materijal As New Form9()
        ' Shown modelessly, so the drawing editor stays usable.
        Application.ShowModelessDialog(provjera_materijal)
        ' Only runs that reach the form advance the shared counter.
        brojac_puta = brojac_puta + 1

        Call SetFocus(Core.Application.MainWindow.Handle)

    End Sub
    ''' <summary>
    ''' Runs the shared license gate and the lejer host check, then calls brojac. No status-specific
    ''' restriction follows the gate.
    ''' </summary>
    <Gssoft.Gscad.Runtime.CommandMethod("MELREMEXBrojacO")> _
    Public Shared Sub ISScadBROJACO()

        ' Failures are passed over; each guarded call is preceded by a reset.
        On Error Resume Next
        Call SetFocus(Core.Application.MainWindow.Handle)

        ' Shared counter gate, identical to the other commands.
        If (brojac_puta = 0 Or brojac_puta >= 35) Then

            Err.Number = 0

            Dim serial As String = USB_Serial2.USBinformacija(USB_SERIJSKI)
            ' The fixed-literal serial match grants full status at once.
            If serial = "KoRiSnIk" Then

                VIPkorisnik = "DA"
                Err.Number = 0

                If Mat_kan = "" Then Mat_kan = "PP"
                If Pro_kan = "" Then Pro_kan = "Vargon"
                If Tip_kan = "" Then Tip_kan = "Netlacna"

            Else

                ' Server-mode value; absent means 0.
                If (My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing)) Is Nothing Then
                    POM_SERVER = 0
                Else
                    POM_SERVER = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing))
                    POM_SERVER_EMAIL = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMemail_MELREMEX", Nothing))
                End If

                Err.Number = 0

                '*********************FUNKCIJA PROVJERE LICENCI************************************
                If POM_SERVER = 1 Then

                    ' prov_lic answer in server mode; an error or "XXX" falls through.
                    Dim PROVJERA As String = prov_lic()

                    If Err.Number <> 0 Then
                        Err.Number = 0
                        GoTo preskoci_pom
                    End If

                    If PROVJERA = "XXX" Then GoTo preskoci_pom

                    VIPkorisnik = "DA"

                    If Mat_kan = "" Then Mat_kan = "PP"
                    If Pro_kan = "" Then Pro_kan = "Vargon"
                    If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Err.Number = 0

                    GoTo kraj_provjere
                End If

' Online checks in the usual order.
preskoci_pom:

                Dim objRequest1 As System.Net.HttpWebRequest
                Dim objResponse1 As System.Net.HttpWebResponse

                objRequest1 = System.Net.WebRequest.Create("http://www.vendor.example/notepadv15.txt")
                objResponse1 = Nothing
                '**********************************************
                Dim objRequest4 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/notepad.txt")
                Dim objResponse4 As System.Net.HttpWebResponse = Nothing

                Err.Number = 0

                ' Installation check through COM creation.
                Dim klase As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                Dim provjera_klase As String = klase.racunanje_proba

                If Err.Number <> 0 Then
                    MsgBox("Nepotpuna instalacija aplikacije", 0, "MELREMEX")
                    Err.Number = 0
                    Exit Sub
                End If

                Err.Number = 0

                ' Reachability probe; a failure ends the command.
                objResponse4 = objRequest4.GetResponse()
                If Err.Number <> 0 Then
                    MsgBox("MELREMEX Online nije u mogućnosti pronaći internet vezu", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse4.Close()
                objRequest4.Abort()

                Err.Number = 0

                ' Inverted test for the withdrawn-version marker.
                objResponse1 = objRequest1.GetResponse()
                If Err.Number = 0 Then
                    MsgBox("Trenutna verzija MELREMEX-a je ukinuta, potrebno je preuzeti novu verziju!", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                Err.Number = 0

                objResponse1.Close()
                objRequest1.Abort()

                Err.Number = 0

                ' The per-user lookup runs only while the status is empty.
                If VIPkorisnik = "" Then

                    Err.Number = 0

                    Dim klase1 As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                    Dim racunanje1 As String = klase1.racunanje_bc1
                    Dim config As String = racunanje1

                    If Err.Number <> 0 Then Exit Sub

                    Dim objRequest3 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/korisnik/" & config & ".txt")
                    Dim objResponse3 As System.Net.HttpWebResponse = Nothing

                    ' The per-user file's existence gives "DA"; a failure gives "NE".
                    objResponse3 = objRequest3.GetResponse()
                    If Err.Number = 0 Then
                        VIPkorisnik = "DA"

                        If Mat_kan = "" Then Mat_kan = "PP"
                        If Pro_kan = "" Then Pro_kan = "Vargon"
                        If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Else
                        VIPkorisnik = "NE"

                        If Mat_kan = "" Then Mat_kan = ""
                        If Pro_kan = "" Then Pro_kan = ""
                        If Tip_kan = "" Then Tip_kan = ""

                    End If

                    objResponse3.Close()
                    objRequest3.Abort()

                End If
            End If

' Completed checks restart the counter at 1.
kraj_provjere:
            brojac_puta = 1
        End If
        ' Clears leftovers from the check so the test after lejer reflects only lejer.
        Err.Number = 0
        '*******************************************
        lejer()

        If Err.Number <> 0 Then
            MsgBox("MELREMEX ne podržava ovu verziju programa!", 0, "MELREMEX - Upozorenje")
            Err.Number = 0
            Exit Sub
        End If

        Err.Number = 0

        ' brojac does this command's work.
        brojac()
        ' The shared counter advances after the work step.
        brojac_puta = brojac_puta + 1

        Call SetFocus(Core.Application.MainWindow.Handle)

    End Sub
    ''' <summary>
    ''' Runs the shared license gate and the lejer host check, then calls brojac_san. No
    ''' status-specific restriction follows the gate.
    ''' </summary>
    <Gssoft.Gscad.Runtime.CommandMethod("MELREMEXBrojacsanO")> _
    Public Shared Sub ISScadBROJACSANO()

        ' Failures are passed over; each guarded call is preceded by a reset.
        On Error Resume Next
        Call SetFocus(Core.Application.MainWindow.Handle)

        ' Shared counter gate: check on 0 or on 35 and above.
        If (brojac_puta = 0 Or brojac_puta >= 35) Then

            Err.Number = 0

            Dim serial As String = USB_Serial2.USBinformacija(USB_SERIJSKI)
            ' The fixed-literal serial match grants full status.
            If serial = "KoRiSnIk" Then

                VIPkorisnik = "DA"
                Err.Number = 0

                If Mat_kan = "" Then Mat_kan = "PP"
                If Pro_kan = "" Then Pro_kan = "Vargon"
                If Tip_kan = "" Then Tip_kan = "Netlacna"

            Else

                ' Server-mode value; absent means 0.
                If (My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing)) Is Nothing Then
                    POM_SERVER = 0
                Else
                    POM_SERVER = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing))
                    POM_SERVER_EMAIL = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMemail_MELREMEX", Nothing))
                End If

                Err.Number = 0

                '*********************FUNKCIJA PROVJERE LICENCI************************************
                If POM_SERVER = 1 Then

                    ' prov_lic in server mode; an error or "XXX" leads to the online checks.
                    Dim PROVJERA As String = prov_lic()

                    If Err.Number <> 0 Then
                        Err.Number = 0
                        GoTo preskoci_pom
                    End If

                    If PROVJERA = "XXX" Then GoTo preskoci_pom

                    VIPkorisnik = "DA"

                    If Mat_kan = "" Then Mat_kan = "PP"
                    If Pro_kan = "" Then Pro_kan = "Vargon"
                    If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Err.Number = 0

                    GoTo kraj_provjere
                End If

' Online checks in the usual order.
preskoci_pom:

                Dim objRequest1 As System.Net.HttpWebRequest
                Dim objResponse1 As System.Net.HttpWebResponse

                objRequest1 = System.Net.WebRequest.Create("http://www.vendor.example/notepadv15.txt")
                objResponse1 = Nothing
                '**********************************************
                Dim objRequest4 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/notepad.txt")
                Dim objResponse4 As System.Net.HttpWebResponse = Nothing

                Err.Number = 0

                ' Installation check through COM creation.
                Dim klase As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                Dim provjera_klase As String = klase.racunanje_proba

                If Err.Number <> 0 Then
                    MsgBox("Nepotpuna instalacija aplikacije", 0, "MELREMEX")
                    Err.Number = 0
                    Exit Sub
                End If

                Err.Number = 0

                ' Reachability probe; a failure ends the command.
                objResponse4 = objRequest4.GetResponse()
                If Err.Number <> 0 Then
                    MsgBox("MELREMEX Online nije u mogućnosti pronaći internet vezu", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse4.Close()
                objRequest4.Abort()

                Err.Number = 0

                ' A response means the withdrawn-version marker exists.
                objResponse1 = objRequest1.GetResponse()
                If Err.Number = 0 Then
                    MsgBox("Trenutna verzija MELREMEX-a je ukinuta, potrebno je preuzeti novu verziju!", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse1.Close()
                objRequest1.Abort()

                Err.Number = 0

                ' The per-user lookup runs only while the status is empty.
                If VIPkorisnik = "" Then

                    Err.Number = 0

                    Dim klase1 As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                    Dim racunanje1 As String = klase1.racunanje_bc1
                    Dim config As String = racunanje1

                    If Err.Number <> 0 Then Exit Sub

                    Dim objRequest3 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/korisnik/" & config & ".txt")
                    Dim objResponse3 As System.Net.HttpWebResponse = Nothing

                    ' The per-user file's existence decides the status.
                    objResponse3 = objRequest3.GetResponse()
                    If Err.Number = 0 Then
                        VIPkorisnik = "DA"

                        If Mat_kan = "" Then Mat_kan = "PP"
                        If Pro_kan = "" Then Pro_kan = "Vargon"
                        If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Else
                        VIPkorisnik = "NE"

                        If Mat_kan = "" Then Mat_kan = ""
                        If Pro_kan = "" Then Pro_kan = ""
                        If Tip_kan = "" Then Tip_kan = ""

                    End If

                    objResponse3.Close()
                    objRequest3.Abort()

                End If
            End If

' Completed checks restart the counter at 1.
kraj_provjere:
            brojac_puta = 1
        End If
        ' Clears leftovers from the check before lejer is tested.
        Err.Number = 0
        '*******************************************
        lejer()

        If Err.Number <> 0 Then
            MsgBox("MELREMEX ne podržava ovu verziju programa!", 0, "MELREMEX - Upozorenje")
            Err.Number = 0
            Exit Sub
        End If

        Err.Number = 0


        ' brojac_san does this command's work.
        brojac_san()
        ' The shared counter advances after the work step.
        brojac_puta = brojac_puta + 1

        Call SetFocus(Core.Application.MainWindow.Handle)

    End Sub
    ''' <summary>
    ''' Runs the shared license gate and the lejer host check, then calls odabir. No status-specific
    ''' restriction follows the gate.
    ''' </summary>
    <Gssoft.Gscad.Runtime.CommandMethod("ISSodabirO")> _
    Public Shared Sub ISScadODABIRO()

        ' Failures are passed over; each guarded call is preceded by a reset.
        On Error Resume Next
        Call SetFocus(Core.Application.MainWindow.Handle)

        ' Shared counter gate, identical to the other commands.
        If (brojac_puta = 0 Or brojac_puta >= 35) Then

            Err.Number = 0

            Dim serial As String = USB_Serial2.USBinformacija(USB_SERIJSKI)
            ' The fixed-literal serial match grants full status.
            If serial = "KoRiSnIk" Then

                VIPkorisnik = "DA"
                Err.Number = 0

                If Mat_kan = "" Then Mat_kan = "PP"
                If Pro_kan = "" Then Pro_kan = "Vargon"
                If Tip_kan = "" Then Tip_kan = "Netlacna"

            Else

                ' Server-mode value; absent means 0.
                If (My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing)) Is Nothing Then
                    POM_SERVER = 0
                Else
                    POM_SERVER = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing))
                    POM_SERVER_EMAIL = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMemail_MELREMEX", Nothing))
                End If

                Err.Number = 0

                '*********************FUNKCIJA PROVJERE LICENCI************************************
                If POM_SERVER = 1 Then

                    ' prov_lic in server mode; an error or "XXX" falls through.
                    Dim PROVJERA As String = prov_lic()

                    If Err.Number <> 0 Then
                        Err.Number = 0
                        GoTo preskoci_pom
                    End If

                    If PROVJERA = "XXX" Then GoTo preskoci_pom

                    VIPkorisnik = "DA"

                    If Mat_kan = "" Then Mat_kan = "PP"
                    If Pro_kan = "" Then Pro_kan = "Vargon"
                    If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Err.Number = 0

                    GoTo kraj_provjere
                End If

' Online checks in the usual order.
preskoci_pom:

                Dim objRequest1 As System.Net.HttpWebRequest
                Dim objResponse1 As System.Net.HttpWebResponse

                objRequest1 = System.Net.WebRequest.Create("http://www.vendor.example/notepadv15.txt")
                objResponse1 = Nothing
                '**********************************************
                Dim objRequest4 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/notepad.txt")
                Dim objResponse4 As System.Net.HttpWebResponse = Nothing

                Err.Number = 0

                ' Installation check through COM creation.
                Dim klase As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                Dim provjera_klase As String = klase.racunanje_proba

                If Err.Number <> 0 Then
                    MsgBox("Nepotpuna instalacija aplikacije", 0, "MELREMEX")
                    Err.Number = 0
                    Exit Sub
                End If

                Err.Number = 0

                ' Reachability probe; a failure ends the command.
                objResponse4 = objRequest4.GetResponse()
                If Err.Number <> 0 Then
                    MsgBox("MELREMEX Online nije u mogućnosti pronaći internet vezu", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse4.Close()
                objRequest4.Abort()

                Err.Number = 0

                ' A response means the withdrawn-version marker exists.
                objResponse1 = objRequest1.GetResponse()
                If Err.Number = 0 Then
                    MsgBox("Trenutna verzija MELREMEX-a je ukinuta, potrebno je preuzeti novu verziju!", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse1.Close()
                objRequest1.Abort()

                Err.Number = 0
                Err.Number = 0

                ' The per-user lookup runs only while the status is empty.
                If VIPkorisnik = "" Then

                    Err.Number = 0

                    Dim klase1 As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                    Dim racunanje1 As String = klase1.racunanje_bc1
                    Dim config As String = racunanje1

                    If Err.Number <> 0 Then Exit Sub

                    Dim objRequest3 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/korisnik/" & config & ".txt")
                    Dim objResponse3 As System.Net.HttpWebResponse = Nothing

                    ' The per-user file's existence gives "DA"; a failure gives "NE".
                    objResponse3 = objRequest3.GetResponse()
                    If Err.Number = 0 Then
                        VIPkorisnik = "DA"

                        If Mat_kan = "" Then Mat_kan = "PP"
                        If Pro_kan = "" Then Pro_kan = "Vargon"
                        If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Else
                        VIPkorisnik = "NE"

                        If Mat_kan = "" Then Mat_kan = ""
                        If Pro_kan = "" Then Pro_kan = ""
                        If Tip_kan = "" Then Tip_kan = ""

                    End If

                    objResponse3.Close()
                    objRequest3.Abort()

                End If
            End If

' Completed checks restart the counter at 1.
kraj_provjere:
            brojac_puta = 1
        End If
        ' Clears leftovers from the check before lejer is tested.
        Err.Number = 0
        '*******************************************
        lejer()

        If Err.Number <> 0 Then
            MsgBox("MELREMEX ne podržava ovu verziju programa!", 0, "MELREMEX - Upozorenje")
            Err.Number = 0
            Exit Sub
        End If

        Err.Number = 0

        ' odabir does this command's work.
        odabir()
        ' The shared counter advances after the work step.
        brojac_puta = brojac_puta + 1

        Call SetFocus(Core.Application.MainWindow.Handle)

    End Sub
    ''' <summary>
    ''' Runs the shared license gate and the lejer host check, then calls linija. No status-specific
    ''' restriction follows the gate.
    ''' </summary>
    <Gssoft.Gscad.Runtime.CommandMethod("ISSlinijaO")> _
    Public Shared Sub ISScadlinijaO()

        ' Failures are passed over; each guarded call is preceded by a reset.
        On Error Resume Next
        Call SetFocus(Core.Application.MainWindow.Handle)

        ' Shared counter gate: check on 0 or on 35 and above.
        If (brojac_puta = 0 Or brojac_puta >= 35) Then

            Err.Number = 0

            Dim serial As String = USB_Serial2.USBinformacija(USB_SERIJSKI)
            ' The fixed-literal serial match grants full status.
            If serial = "KoRiSnIk" Then

                VIPkorisnik = "DA"
                Err.Number = 0

                If Mat_kan = "" Then Mat_kan = "PP"
                If Pro_kan = "" Then Pro_kan = "Vargon"
                If Tip_kan = "" Then Tip_kan = "Netlacna"

            Else

                ' Server-mode value; absent means 0.
                If (My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing)) Is Nothing Then
                    POM_SERVER = 0
                Else
                    POM_SERVER = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing))
                    POM_SERVER_EMAIL = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMemail_MELREMEX", Nothing))
                End If

                Err.Number = 0

                '*********************FUNKCIJA PROVJERE LICENCI************************************
                If POM_SERVER = 1 Then

                    ' prov_lic in server mode; an error or "XXX" falls through.
                    Dim PROVJERA As String = prov_lic()

                    If Err.Number <> 0 Then
                        Err.Number = 0
                        GoTo preskoci_pom
                    End If

                    If PROVJERA = "XXX" Then GoTo preskoci_pom

                    VIPkorisnik = "DA"

                    If Mat_kan = "" Then Mat_kan = "PP"
                    If Pro_kan = "" Then Pro_kan = "Vargon"
                    If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Err.Number = 0

                    GoTo kraj_provjere
                End If

' Online checks in the usual order.
preskoci_pom:

                Dim objRequest1 As System.Net.HttpWebRequest
                Dim objResponse1 As System.Net.HttpWebResponse

                objRequest1 = System.Net.WebRequest.Create("http://www.vendor.example/notepadv15.txt")
                objResponse1 = Nothing
                '**********************************************
                Dim objRequest4 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/notepad.txt")
                Dim objResponse4 As System.Net.HttpWebResponse = Nothing

                Err.Number = 0

                ' Installation check through COM creation.
                Dim klase As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                Dim provjera_klase As String = klase.racunanje_proba

                If Err.Number <> 0 Then
                    MsgBox("Nepotpuna instalacija aplikacije", 0, "MELREMEX")
                    Err.Number = 0
                    Exit Sub
                End If

                Err.Number = 0

                ' Reachability probe; a failure ends the command.
                objResponse4 = objRequest4.GetResponse()
                If Err.Number <> 0 Then
                    MsgBox("MELREMEX Online nije u mogućnosti pronaći internet vezu", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse4.Close()
                objRequest4.Abort()

                Err.Number = 0

                ' A response means the withdrawn-version marker exists.
                objResponse1 = objRequest1.GetResponse()
                If Err.Number = 0 Then
                    MsgBox("Trenutna verzija MELREMEX-a je ukinuta, potrebno je preuzeti novu verziju!", 0, "MELREMEX - Upozorenje")
                    Err.Number = 0
                    Exit Sub
                End If

                objResponse1.Close()
                objRequest1.Abort()

                Err.Number = 0

                ' The per-user lookup runs only while the status is empty.
                If VIPkorisnik = "" Then

                    Err.Number = 0

                    Dim klase1 As Object = CreateObject("ISSdllv17.klasa_racunanje1")

                    Dim racunanje1 As String = klase1.racunanje_bc1
                    Dim config As String = racunanje1

                    If Err.Number <> 0 Then Exit Sub

                    Dim objRequest3 As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.vendor.example/korisnik/" & config & ".txt")
                    Dim objResponse3 As System.Net.HttpWebResponse = Nothing

                    ' The per-user file's existence decides the status.
                    objResponse3 = objRequest3.GetResponse()
                    If Err.Number = 0 Then
                        VIPkorisnik = "DA"

                        If Mat_kan = "" Then Mat_kan = "PP"
                        If Pro_kan = "" Then Pro_kan = "Vargon"
                        If Tip_kan = "" Then Tip_kan = "Netlacna"

                    Else
                        VIPkorisnik = "NE"

                        If Mat_kan = "" Then Mat_kan = ""
                        If Pro_kan = "" Then Pro_kan = ""
                        If Tip_kan = "" Then Tip_kan = ""

                    End If

                    objResponse3.Close()
                    objRequest3.Abort()

                End If
            End If

' Completed checks restart the counter at 1.
kraj_provjere:
            brojac_puta = 1
        End If
        ' Clears leftovers from the check before lejer is tested.
        Err.Number = 0
        '*******************************************
        lejer()

        If Err.Number <> 0 Then
            MsgBox("MELREMEX ne podržava ovu verziju programa!", 0, "MELREMEX - Upozorenje")
            Err.Number = 0
            Exit Sub
        End If

        Err.Number = 0

        ' linija does this command's work.
        linija()
        ' The shared counter advances after the work step.
        brojac_puta = brojac_puta + 1

        Call SetFocus(Core.Application.MainWindow.Handle)

    End Sub
    ''' <summary>
    ''' Opens a new Form_mail modelessly. This is the only command here with no license gate, no
    ''' lejer check and no change to brojac_puta, so it works whatever the status is.
    ''' </summary>
    <Gssoft.Gscad.Runtime.CommandMethod("ISSregO")> _
    Public Shared Sub ISScadregO()

        On Error Resume Next
        Call SetFocus(Core.Application.MainWindow.Handle)
        Err.Number = 0

        ' A new form instance is created on every run, so no state carries over between runs.
        Dim FMAIL As New Form_mail()

        ' Modeless, so the host stays usable while the form is open.
        Application.ShowModelessDialog(FMAIL)

        Call SetFocus(Core.Application.MainWindow.Handle)

    End Sub

End Class
