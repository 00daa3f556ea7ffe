' Points the LocalServer32 default value of three COM classes at executables in this program's own
' folder. Button2's handler repeats one block per class. Each block reads the class's CLSID from
' its ProgID key under HKEY_CLASSES_ROOT, then checks the WOW6432Node\CLSID entry and the plain
' CLSID entry. It writes the quoted executable path into whichever LocalServer32 key already
' exists and holds a different value. A class with no ProgID registration is skipped, and after
' the three blocks the program ends itself.
Imports Microsoft.Win32
Public Class Form1
    ''' <summary>
    ''' End stops the whole application at once, without touching the registry.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        End
    End Sub

    ''' <summary>
    ''' Each block rebuilds Putanja before its checks and reassigns the shared Vrijednost, REG_EX1
    ''' and REG_EX2, so no block depends on values left by another.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'KREIRANJE KLUC U REGISTRY-JU ZA MELREMEX
        Dim Putanja As String = Application.StartupPath
        ' The backslash is added only when missing, so a root folder such as C:\ doesn't become
        ' C:\\ before the file name is appended.
        If Strings.Right(Putanja, 1) <> "\" Then Putanja = Putanja + "\"
        ' Quoting turns C:\App\ into "C:\App\ISSdllv17.exe", keeping a path with spaces as one
        ' command; the stored value must match this exact quoted text to count as unchanged.
        Putanja = """" + Putanja + "ISSdllv17.exe" + """"

        Dim Vrijednost As String
        Dim REG_EX1, REG_EX2 As Object
        ' With Nothing as the default, a missing ProgID key yields Nothing, and the whole block
        ' for this class is skipped.
        REG_EX1 = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\ISSdllv17.klasa_racunanje1\CLSID", "", Nothing)

        If Not REG_EX1 Is Nothing Then
            ' The CLSID string read here builds every LocalServer32 path below.
            Dim Kljuc As RegistryKey = Registry.ClassesRoot.OpenSubKey("ISSdllv17.klasa_racunanje1\CLSID")
            Dim IDKLase As String = Kljuc.GetValue("")
            ' WOW6432Node holds the 32-bit view of class registrations on 64-bit Windows, so it is
            ' checked before the plain CLSID key.
            REG_EX2 = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\WOW6432Node\CLSID\" & IDKLase & "\LocalServer32", "", Nothing)

            'Provjera za 64 bitni operativni sistem
            If Not REG_EX2 Is Nothing Then
                Kljuc = Registry.ClassesRoot.OpenSubKey("WOW6432Node\CLSID\" & IDKLase & "\LocalServer32")
                Vrijednost = Kljuc.GetValue("")
                ' The value is written only when it differs, so an entry that already points at
                ' this folder is left as it is.
                If Vrijednost <> Putanja Then
                    My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\WOW6432Node\CLSID\" & IDKLase & "\LocalServer32", "", Putanja)
                End If
            Else

            End If

            'Provjera za 32 bitni operativni sistem
            Dim REG_EX4 As Object
            ' The plain CLSID key is checked whatever the WOW6432Node result was, so both views
            ' can be updated in the same run.
            REG_EX4 = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\CLSID\" & IDKLase & "\LocalServer32", "", Nothing)
            If Not REG_EX4 Is Nothing Then
                Kljuc = Registry.ClassesRoot.OpenSubKey("CLSID\" & IDKLase & "\LocalServer32")
                Vrijednost = Kljuc.GetValue("")
                If Vrijednost <> Putanja Then
                    My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\CLSID\" & IDKLase & "\LocalServer32", "", Putanja)
                End If
            Else

            End If

        End If


        Putanja = Application.StartupPath
        If Strings.Right(Putanja, 1) <> "\" Then Putanja = Putanja + "\"
        Putanja = """" + Putanja + "WDcaddllv04.exe" + """"

        'KREIRANJE KLJUCA U REGISTRY-JU ZA SOLVOZA
        REG_EX1 = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\WDdllv04.klasa_postavke\CLSID", "", Nothing)

        ' The same steps as the first block, for WDdllv04.klasa_postavke; its ProgID prefix
        ' differs from the WDcaddllv04.exe it is pointed at.
        If Not REG_EX1 Is Nothing Then
            Dim Kljuc As RegistryKey = Registry.ClassesRoot.OpenSubKey("WDdllv04.klasa_postavke\CLSID")
            Dim IDKLase As String = Kljuc.GetValue("")
            REG_EX2 = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\WOW6432Node\CLSID\" & IDKLase & "\LocalServer32", "", Nothing)

            'Provjera za 64 bitni operativni sistem
            If Not REG_EX2 Is Nothing Then
                Kljuc = Registry.ClassesRoot.OpenSubKey("WOW6432Node\CLSID\" & IDKLase & "\LocalServer32")
                Vrijednost = Kljuc.GetValue("")
                If Vrijednost <> Putanja Then
                    My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\WOW6432Node\CLSID\" & IDKLase & "\LocalServer32", "", Putanja)
                End If
            Else
            End If

            'Provjera za 32 bitni operativni sistem
            Dim REG_EX4 As Object
            REG_EX4 = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\CLSID\" & IDKLase & "\LocalServer32", "", Nothing)
            If Not REG_EX4 Is Nothing Then
                Kljuc = Registry.ClassesRoot.OpenSubKey("CLSID\" & IDKLase & "\LocalServer32")
                Vrijednost = Kljuc.GetValue("")
                If Vrijednost <> Putanja Then
                    My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\CLSID\" & IDKLase & "\LocalServer32", "", Putanja)
                End If
            Else

            End If

        End If

        Putanja = Application.StartupPath
        If Strings.Right(Putanja, 1) <> "\" Then Putanja = Putanja + "\"
        Putanja = """" + Putanja + "ESSdllv20.exe" + """"

        'KREIRANJE KLUC U REGISTRY-JU ZA EUSKOLA
        REG_EX1 = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\ESSdllv20.klasa_racunanje1\CLSID", "", Nothing)

        ' The third repetition, pointing ESSdllv20.klasa_racunanje1 at ESSdllv20.exe.
        If Not REG_EX1 Is Nothing Then
            Dim Kljuc As RegistryKey = Registry.ClassesRoot.OpenSubKey("ESSdllv20.klasa_racunanje1\CLSID")
            Dim IDKLase As String = Kljuc.GetValue("")
            REG_EX2 = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\WOW6432Node\CLSID\" & IDKLase & "\LocalServer32", "", Nothing)

            'Provjera za 64 bitni operativni sistem
            If Not REG_EX2 Is Nothing Then
                Kljuc = Registry.ClassesRoot.OpenSubKey("WOW6432Node\CLSID\" & IDKLase & "\LocalServer32")
                Vrijednost = Kljuc.GetValue("")
                If Vrijednost <> Putanja Then
                    My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\WOW6432Node\CLSID\" & IDKLase & "\LocalServer32", "", Putanja)
                End If
            Else

            End If

            'Provjera za 32 bitni operativni sistem
            Dim REG_EX4 As Object
            REG_EX4 = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\CLSID\" & IDKLase & "\LocalServer32", "", Nothing)
            If Not REG_EX4 Is Nothing Then
                Kljuc = Registry.ClassesRoot.OpenSubKey("CLSID\" & IDKLase & "\LocalServer32")
                Vrijednost = Kljuc.GetValue("")
                If Vrijednost <> Putanja Then
                    My.Computer.Registry.SetValue("HKEY_CLASSES_ROOT\CLSID\" & IDKLase & "\LocalServer32", "", Putanja)
                End If
            Else

            End If

        End If

        End


    End Sub

    ''' <summary>
    ''' The load handler is empty, so nothing happens until a button is pressed.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
