Imports System.Net
Imports System.Net.Sockets

' Stand-in for the maker's update server, which can't be had: a small HTTP server on 127.0.0.1
' that answers every GET with the text of a file, the current version. The program's web
' requests reach it as their proxy (stubs/run sets http_proxy).
' UpdateServer.exe <port> <file>
Module UpdateServer
    Sub Main(ByVal args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New IO.StreamReader(stream)
                Dim request As String = reader.ReadLine()
                Do While Not String.IsNullOrEmpty(reader.ReadLine())
                Loop
                Console.Error.WriteLine("update server: " & request)
                Dim body As Byte() = IO.File.ReadAllBytes(args(1))
                Dim head As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Type: text/plain" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub
End Module
