Imports Microsoft.Win32

' 007_CPactiveX: "DA" points the LocalServer32 entries of the three ProgIDs at the program's folder.
Public Class CPactiveXTests
    Const ProgId As String = "ISSdllv17.klasa_racunanje1"
    Const Clsid As String = "{6F1C2E8A-0000-4000-8000-00000000007A}"

    ' Seeds the entries and returns the keys to delete afterwards: the test's own, and the parents it created.
    Private Shared Function Seed() As String()
        ' The list is taken before any key is created, so it sees the registry as it was: the two
        ' keys that contain "{" are always deleted, while the ProgID, WOW6432Node and CLSID keys
        ' are deleted only if they were absent, and each child comes ahead of its parent.
        Dim created = {ProgId, "CLSID\" & Clsid, "WOW6432Node\CLSID\" & Clsid, "WOW6432Node", "CLSID"}.Where(Function(k) k.Contains("{") OrElse Registry.ClassesRoot.OpenSubKey(k) Is Nothing).ToArray
        ' Both LocalServer32 entries start at the same old path, so each button's effect shows on
        ' both registry views.
        For Each entry In {({ProgId & "\CLSID", Clsid}), ({"CLSID\" & Clsid & "\LocalServer32", "C:\old\ISSdllv17.exe"}), ({"WOW6432Node\CLSID\" & Clsid & "\LocalServer32", "C:\old\ISSdllv17.exe"})}
            Using key = Registry.ClassesRoot.CreateSubKey(entry(0))
                key.SetValue("", entry(1))
            End Using
        Next
        Return created
    End Function

    Private Shared Function Value(ByVal key As String) As String
        Using k = Registry.ClassesRoot.OpenSubKey(key)
            Return k.GetValue("")
        End Using
    End Function

    Private Shared Sub Click(ByVal button As String)
        ' Runs the click in ChildProcess, since these buttons end their whole process with End;
        ' the arguments name the form and the button.
        Dim p = Process.Start(New ProcessStartInfo("mono", """" & GetType(ChildProcess).Assembly.Location & """ CPactiveX " & button) With {.UseShellExecute = False})
        ' WaitForExit returns False if the child has not exited within 60 seconds, which fails the
        ' test.
        Assert.True(p.WaitForExit(60000))
    End Sub

    <Fact>
    Public Sub DaRewritesBothViewsAndNeLeavesThem()
        Dim keys = Seed()
        Try
            Click("Button1")
            Assert.Equal("C:\old\ISSdllv17.exe", Value("CLSID\" & Clsid & "\LocalServer32"))
            Click("Button2")
            Dim expected = """" & Path.GetDirectoryName(GetType(CP_activeX.Form1).Assembly.Location) & "\ISSdllv17.exe"""
            Assert.Equal(expected, Value("CLSID\" & Clsid & "\LocalServer32"))
            Assert.Equal(expected, Value("WOW6432Node\CLSID\" & Clsid & "\LocalServer32"))
        Finally
            For Each k In keys
                ' DeleteSubKeyTree with False does not throw for a key that is already gone.
                Registry.ClassesRoot.DeleteSubKeyTree(k, False)
            Next
        End Try
    End Sub
End Class
