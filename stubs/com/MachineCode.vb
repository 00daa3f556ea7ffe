' Stand-in helper of the COM stand-ins: the machine code that the vendor's components compute
' (here from the machine's name), and their stored settings.
Friend Module MachineCode
    ''' <summary>A code that names this machine: 16 hex digits of the MD5 of its name.</summary>
    Function OfThisMachine() As String
        Using md5 = Security.Cryptography.MD5.Create()
            Dim bytes = md5.ComputeHash(Text.Encoding.UTF8.GetBytes(Environment.MachineName))
            Return String.Concat(bytes.Take(8).Select(Function(b) b.ToString("X2")))
        End Using
    End Function

    ''' <summary>A setting that the user stored for a component (a file in its settings folder);
    ''' without one the call fails, as it does when the component is missing.</summary>
    Function Setting(ByVal component As String, ByVal name As String) As String
        Dim file = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), component, name & ".txt")
        If Not IO.File.Exists(file) Then Throw New COMException("Setting " & name & " of " & component & " is not stored.")
        Return IO.File.ReadAllText(file).Trim()
    End Function

    ''' <summary>Stores a setting for a component, where Setting finds it.</summary>
    Sub Store(ByVal component As String, ByVal name As String, ByVal value As String)
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), component)
        Directory.CreateDirectory(folder)
        IO.File.WriteAllText(Path.Combine(folder, name & ".txt"), value)
    End Sub
End Module
