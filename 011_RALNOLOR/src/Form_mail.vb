Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.Runtime
Imports System.IO
Imports Newtonsoft.Json
Public Class Form_mail
    ''' <summary>
    ''' Saves both checkbox choices to the current user's ESSmonitor registry key and applies the
    ''' rollover choice at once. It then closes the form and hands focus back to the CAD main
    ''' window.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' With On Error Resume Next, a failing registry write or call is skipped, and the
        ' remaining settings are still saved before the form closes.
        On Error Resume Next
        SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
        ' The rollover flag is stored as the string "1" or "0". UKLJUCI_ROLLOVER or GASI_ROLLOVER
        ' runs right after the write, so the running session matches the stored value.
        If CheckBox2.Checked = True Then
            ROLLOVER_ = "1"
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ROLLOVER_MELREMEX", ROLLOVER_)
            UKLJUCI_ROLLOVER()
        Else
            ROLLOVER_ = "0"
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ROLLOVER_MELREMEX", ROLLOVER_)
            GASI_ROLLOVER()
        End If
        ' Both branches store the text box address, so an address typed while the option is off is
        ' still remembered. Only the stored flag differs, as 1 or 0.
        If CheckBox1.Checked = True Then
            POM_SERVER = 1
            POM_SERVER_EMAIL = TextBox3.Text
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", POM_SERVER.ToString)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMemail_MELREMEX", POM_SERVER_EMAIL)
        Else
            POM_SERVER = 0
            POM_SERVER_EMAIL = TextBox3.Text
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", POM_SERVER.ToString)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMemail_MELREMEX", POM_SERVER_EMAIL)
        End If
        Me.Close()
        ' Focus is requested again after Close, once the dialog is no longer the active window.
        SetFocus(Gssoft.Gscad.ApplicationServices.Core.Application.MainWindow.Handle)
    End Sub

    ''' <summary>
    ''' Fills the form from the registry and from the license checks. The outcome sets VIPkorisnik,
    ''' brojac_puta, the defaults of Mat_kan, Pro_kan and Tip_kan, and the status text in Label3.
    ''' </summary>
    Private Sub Form_mail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next
        TextBox4.Text = GetDriveSerialNumber()
        ' A missing rollover value means rollover is on by default, the same as a stored "1".
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ROLLOVER_MELREMEX", Nothing) Is Nothing Then
            ROLLOVER_ = "1"
        Else
            ROLLOVER_ = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ROLLOVER_MELREMEX", Nothing)
        End If
        If ROLLOVER_ = "1" Then
            CheckBox2.Checked = True
        Else
            CheckBox2.Checked = False
        End If
        ' With no stored server flag, the server option stays off and the e-mail text box keeps
        ' its design-time value.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing) Is Nothing Then
            POM_SERVER = 0
        Else
            POM_SERVER = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMserver_MELREMEX", Nothing)
            POM_SERVER_EMAIL = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "POMemail_MELREMEX", Nothing)
        End If
        If POM_SERVER = "1" Then
            CheckBox1.Checked = True
            TextBox3.Text = POM_SERVER_EMAIL
        End If
        ' Clears any error from the registry reads, so later checks of Err.Number only see
        ' failures from the license steps.
        Err.Number = 0

        Dim Serial_Obj = CreateObject("ISSdllv17.klasa_racunanje1")
        Dim a2 As String = Serial_Obj.racunanje_bc1()

        TextBox1.Text = a2

        ' Any result other than the literal "KoRiSnIki" is treated as a professional USB license
        ' and is shown in TextBox2.
        Dim Sosti As String = USB_Serial2.USBinformacijaReg(USB_SERIJSKI)

        If Sosti <> "KoRiSnIki" Then
            TextBox2.Enabled = True
            TextBox2.Text = Sosti
            Label3.Text = "Trenutno koristite Professional verziju!"
            VIPkorisnik = "DA"
            brojac_puta = 0
            ' Defaults are filled only where a value is still empty, so choices made earlier in
            ' the session are kept.
            If Mat_kan = "" Then
                Mat_kan = "PP"
            End If
            If Pro_kan = "" Then
                Pro_kan = "Vargon"
            End If
            If Tip_kan = "" Then
                Tip_kan = "Netlacna"
            End If
        Else
            TextBox2.Enabled = False
            Err.Number = 0
            ' The server check runs only when the server option is on. If prov_lic raises an error
            ' or returns "XXX", flow falls through to the web check.
            If POM_SERVER = 1 Then
                Dim pom_prov_lic As String
                pom_prov_lic = prov_lic()
                If Err.Number <> 0 Then
                    Err.Number = 0

                Else
                    If pom_prov_lic <> "XXX" Then
                        VIPkorisnik = "DA"
                        Err.Number = 0
                        Label3.Text = "Trenutno koristite Online Premium verziju - PS!"
                        brojac_puta = 0
                        ' Exit Sub skips the web lookup, so a positive server result wins.
                        Exit Sub
                    End If
                End If
            End If
            Err.Number = 0
            Serial_Obj = CreateObject("ISSdllv17.klasa_racunanje1")
            Dim url As String
            ' The code from racunanje_bc1 becomes the name of the per-machine file requested from
            ' the server.
            url = "http://www.primjer-softver.example/korisnik/" & a2 & ".txt"
            Dim request As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)
            Dim reply As System.Net.HttpWebResponse = request.GetResponse
            ' Because errors are resumed, a failed request shows up here as a nonzero Err.Number,
            ' for example a missing file that GetResponse reports as an HTTP error. The user then
            ' stays on the basic online version.
            If Err.Number <> 0 Then
                VIPkorisnik = "NE"
                If Mat_kan = "" Then
                    Mat_kan = ""
                End If
                If Pro_kan = "" Then
                    Pro_kan = ""
                End If
                If Tip_kan = "" Then
                    Tip_kan = ""
                End If
                Label3.Text = "Trenutno koristite Online verziju!"
            Else
                VIPkorisnik = "DA"
                brojac_puta = 0
                If Mat_kan = "" Then
                    Mat_kan = "PP"
                End If
                If Pro_kan = "" Then
                    Pro_kan = "Vargon"
                End If
                If Tip_kan = "" Then
                    Tip_kan = "Netlacna"
                End If
                Label3.Text = "Trenutno koristite Online Premium verziju!"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Centers the form on the monitor whose device name is stored under ESSmonitor. When no screen
    ''' matches, including the default "0", the designer's position stays.
    ''' </summary>
    Private Sub Form_mail_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim Monitor1 As String = "0"
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", Nothing) IsNot Nothing Then
            Monitor1 = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", Nothing)
        End If
        Dim scrn As Screen
        For Each scrn In Screen.AllScreens
            If scrn.DeviceName.ToString = Monitor1 Then
                Me.StartPosition = FormStartPosition.Manual
                ' Example: a 1080-pixel-high working area and a 400-pixel form give y = 540 - 200
                ' = 340. The offset is added to the working area's top-left, so secondary monitors
                ' are placed correctly.
                Dim y As Integer = scrn.WorkingArea.Height / 2 - Me.Height / 2
                Dim x As Integer = scrn.WorkingArea.Width / 2 - Me.Width / 2
                Me.Location = scrn.WorkingArea.Location + New System.Drawing.Point(x, y)
                Exit For
            End If
        Next
    End Sub
End Class
