' Stand-in for the program's version server, which cannot be had here. It serves the bytes of a
' ver.dat file for an HTTP GET of /ver.dat and answers anything else with 404. The program reaches
' it through a proxy setting (http_proxy=http://127.0.0.1:PORT/), so a request line may carry the
' whole URL (GET http://host/ver.dat HTTP/1.1).
' Usage: verserver PORT [FILE]   (FILE defaults to ver.dat beside this program)
Module verserver
    Sub Main(args As String())
        Dim port = Integer.Parse(args(0))
        Dim file = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ver.dat"))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("verserver: serving " & file & " on 127.0.0.1:" & port)
        Do
            Using client = listener.AcceptTcpClient(), stream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim request = If(reader.ReadLine(), "").Split(" "c)
                Do While reader.ReadLine() <> ""
                Loop
                Dim target = If(request.Length > 1, request(1), "")
                If Uri.IsWellFormedUriString(target, UriKind.Absolute) Then target = New Uri(target).AbsolutePath
                Dim body As Byte()
                Dim status As String
                If request(0) = "GET" AndAlso target = "/ver.dat" AndAlso IO.File.Exists(file) Then
                    body = IO.File.ReadAllBytes(file)
                    status = "200 OK"
                Else
                    body = Encoding.ASCII.GetBytes("not found")
                    status = "404 Not Found"
                End If
                Dim head = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
                Console.WriteLine("verserver: " & String.Join(" ", request) & " -> " & status)
            End Using
        Loop
    End Sub
End Module
