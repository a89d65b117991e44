' Stand-in for the download server (downloads.example): a small HTTP server on 127.0.0.1 that serves the files
' below the current folder (stubs/files) by the URL's path, 404 for a missing one. It answers requests in proxy
' form, so the program's own URLs reach it when http_proxy points here. The port is the first argument.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module DownloadServer
    Sub Main(args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, If(args.Length > 0, CInt(args(0)), 8931))
        listener.Start()
        Do
            Using client = listener.AcceptTcpClient(), stream = client.GetStream()
                Dim reader As New StreamReader(stream)
                Dim file = "." & New Uri(reader.ReadLine().Split(" "c)(1)).AbsolutePath
                Do Until reader.ReadLine() = ""
                Loop
                Dim found = IO.File.Exists(file)
                Dim body = If(found, IO.File.ReadAllBytes(file), New Byte() {})
                Dim head = Encoding.ASCII.GetBytes(If(found, "HTTP/1.1 200 OK", "HTTP/1.1 404 Not Found") &
                    vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub
End Module
