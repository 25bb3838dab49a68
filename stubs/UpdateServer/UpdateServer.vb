Imports System.Net
Imports System.Net.Sockets

' Stand-in for the web servers the program asks, which can't be had: the maker's update server
' and the default menu's news feed. A small HTTP server on 127.0.0.1 that answers a GET with the
' file of a folder named by the last part of the address (currentVersion, news.rss), or 404.
' The program's web requests reach it as their proxy (stubs/run sets http_proxy).
' UpdateServer.exe <port> <folder>
Module UpdateServer
    Sub Main(ByVal args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New IO.StreamReader(stream)
                Dim request As String = reader.ReadLine()
                ' A connection that sends no request (a port probe) gets no answer.
                If request Is Nothing Then Continue Do
                Do While Not String.IsNullOrEmpty(reader.ReadLine())
                Loop
                Console.Error.WriteLine("update server: " & request)
                Dim address As String = request.Split(" "c)(1)
                Dim file As String = IO.Path.Combine(args(1), address.Substring(address.LastIndexOf("/"c) + 1))
                Dim found As Boolean = IO.File.Exists(file)
                Dim body As Byte() = If(found, IO.File.ReadAllBytes(file), New Byte() {})
                Dim status As String = If(found, "200 OK", "404 Not Found")
                Dim head As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.0 " & status & vbCrLf & "Content-Type: text/plain" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub
End Module
