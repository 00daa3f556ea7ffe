' Stand-in for the vendors' licence web servers (www.vendor.example, www.primjer-softver.example
' and the licence query of prov_lic), answering as they do for a user without a licence: the
' internet check notepad.txt is found, the "version discontinued" mark notepadv15.txt is not,
' every korisnik/<code>.txt is refused (404) and every licence query gets an empty list ([]).
' It listens on 127.0.0.1 as an HTTP proxy: http_proxy=http://127.0.0.1:PORT points the parts'
' requests at it, their URLs unchanged. mono licenceserver.exe [PORT] prints the port it took.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Module LicenceServer

    Sub Main(ByVal args As String())
        Console.WriteLine(Start(If(args.Length > 0, CInt(args(0)), 0)))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>Starts serving on a background thread (port 0: any free one); returns the port.</summary>
    Public Function Start(ByVal port As Integer) As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim worker As New Thread(Sub()
                                     Do
                                         Dim client = listener.AcceptTcpClient()
                                         ThreadPool.QueueUserWorkItem(Sub() Answer(client))
                                     Loop
                                 End Sub) With {.IsBackground = True}
        worker.Start()
        Return CType(listener.LocalEndpoint, IPEndPoint).Port
    End Function

    ''' <summary>What the servers answer to a GET of this URL: status and body.</summary>
    Public Function Reply(ByVal url As String) As Tuple(Of Integer, String)
        Dim path = url
        If path.Contains("://") Then path = path.Substring(path.IndexOf("/"c, path.IndexOf("://") + 3) + 1)
        path = "/" & path.TrimStart("/"c).Split("?"c)(0)
        If path.Equals("/notepad.txt", StringComparison.OrdinalIgnoreCase) Then Return Tuple.Create(200, "OK")
        If path.EndsWith(".txt", StringComparison.OrdinalIgnoreCase) Then Return Tuple.Create(404, "Not Found")
        Return Tuple.Create(200, "[]")
    End Function

    Private Sub Answer(ByVal client As TcpClient)
        Using client
            Dim stream = client.GetStream()
            Dim reader As New StreamReader(stream)
            Dim request = reader.ReadLine()
            Dim header = reader.ReadLine()
            While Not String.IsNullOrEmpty(header)
                header = reader.ReadLine()
            End While
            If request Is Nothing Then Return
            Dim parts = request.Split(" "c)
            Dim answer = Reply(If(parts.Length > 1, parts(1), "/"))
            Dim body = Text.Encoding.UTF8.GetBytes(answer.Item2)
            Dim head = "HTTP/1.1 " & answer.Item1 & If(answer.Item1 = 200, " OK", " Not Found") & vbCrLf &
                       "Content-Type: " & If(answer.Item2 = "[]", "application/json", "text/plain") & vbCrLf &
                       "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
            Dim bytes = Text.Encoding.ASCII.GetBytes(head)
            stream.Write(bytes, 0, bytes.Length)
            stream.Write(body, 0, body.Length)
        End Using
    End Sub
End Module
