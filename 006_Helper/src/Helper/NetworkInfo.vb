Imports System.Net
Imports System.Net.Sockets
Imports System.Diagnostics

Namespace Helper
''' <summary>
''' Static helpers for the host's address and the dial-up byte counters of the "RAS Total"
''' performance category.
''' </summary>
Public Class NetworkInfo
    'Retrieves the local IP Address
    Public Shared ReadOnly Property LocalIP() As IPAddress
        Get
            Dim strHostName As String
            strHostName = Dns.GetHostName()
            Dim iphe As IPHostEntry = Dns.GetHostEntry(strHostName)
            ' Takes the first IPv4 address the resolver lists for this host name, else the first.
            Return If(iphe.AddressList.FirstOrDefault(Function(a) a.AddressFamily = Sockets.AddressFamily.InterNetwork), iphe.AddressList(0))
        End Get
    End Property

    Public Shared Function GetBytesTransmitted() As Long
        Try
            ' The counter is created, read and disposed on every call; nothing is cached between
            ' calls.
            Using p As New PerformanceCounter("RAS Total", "Bytes Transmitted")
                Return p.RawValue
            End Using
        Catch ex As Exception
            ' Returns -1 on failure, such as when the counter category is not present.
            Return -1
        End Try
    End Function
    Public Shared Function GetBytesReceived() As Long
        Try
            Using p As New PerformanceCounter("RAS Total", "Bytes Received")
                Return p.RawValue
            End Using
        Catch ex As Exception
            ' Returns -1 on failure, as GetBytesTransmitted does.
            Return -1
        End Try
    End Function
End Class
End Namespace
