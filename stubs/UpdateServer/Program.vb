'Stand-in for the update server, which can't be reached here: serves the files of a folder over HTTP on
'127.0.0.1, also to requests that come through it as a proxy (http_proxy), so that the program's own
'address reaches it. Usage: mono UpdateServer.exe FOLDER PORT
Module Program
    Sub Main(ByVal args() As String)
        Dim Folder = Path.GetFullPath(args(0))
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, CInt(args(1)))
        Listener.Start()
        Console.WriteLine("Serving " & Folder & " on 127.0.0.1:" & args(1))
        Do
            Using Client = Listener.AcceptTcpClient(), Stream = Client.GetStream()
                Dim Reader As New StreamReader(Stream, Encoding.ASCII)
                Dim Target = Reader.ReadLine().Split(" "c)(1) 'GET http://host/path HTTP/1.1, or GET /path HTTP/1.1
                Do While Reader.ReadLine() <> "" 'The headers
                Loop
                Dim FileName = Path.Combine(Folder, Uri.UnescapeDataString(New Uri(New Uri("http://localhost/"), Target).AbsolutePath.TrimStart("/"c)))
                Dim Status = "200 OK", Body = Encoding.ASCII.GetBytes("Not found")
                If File.Exists(FileName) Then Body = File.ReadAllBytes(FileName) Else Status = "404 Not Found"
                Console.WriteLine(Status & " " & Target)
                Dim Head = Encoding.ASCII.GetBytes("HTTP/1.1 " & Status & vbCrLf & "Content-Length: " & Body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                Stream.Write(Head, 0, Head.Length)
                Stream.Write(Body, 0, Body.Length)
            End Using
        Loop
    End Sub
End Module
