' Stand-in for the web update server www.updates.example: a small HTTP server on 127.0.0.1 that serves the
' files of a folder by the request's URL path. It answers proxy-form request lines too, so the program's own
' URLs reach it through the proxy setting (http_proxy under Mono).
' Usage: UpdateServer.exe PORT FOLDER
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module UpdateServer
    Sub Main(args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Using client As TcpClient = listener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim target As String = reader.ReadLine().Split(" "c)(1)
                Do While reader.ReadLine() <> ""
                Loop
                Dim urlPath As String = Uri.UnescapeDataString(New Uri(New Uri("http://localhost/"), target).AbsolutePath)
                Dim file As String = Path.Combine(args(1), urlPath.TrimStart("/"c))
                Dim body As Byte() = If(IO.File.Exists(file), IO.File.ReadAllBytes(file), New Byte() {})
                Dim status As String = If(IO.File.Exists(file), "200 OK", "404 Not Found")
                Dim header As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(header, 0, header.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub
End Module
