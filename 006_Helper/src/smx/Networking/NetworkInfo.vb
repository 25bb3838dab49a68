Imports System.Net

Namespace smx.Networking

    Public Class NetworkInfo

#Region "Class Properties"

        ''' <summary>
        ''' Gets the local IP.
        ''' </summary>
        ''' <value>The local IP.</value>
        ''' <remarks></remarks>
        Public Shared ReadOnly Property LocalIP() As IPAddress
            Get
                Dim strHostName As String = Dns.GetHostName()
                ' Takes the first address the resolver returns. Its address family depends on
                ' resolver order, and an empty list throws.
                Return Dns.GetHostEntry(strHostName).AddressList(0)
            End Get
        End Property

#End Region

#Region "Class Methods"

        ''' <summary>
        ''' Gets the bytes transmitted through the internet by your computer.
        ''' </summary>
        ''' <returns>Amount of bytes transmitted by your computer.</returns>
        ''' <remarks></remarks>
        Public Shared Function GetBytesTransmitted() As Long
            Try
                ' Reads the cumulative RawValue of the "RAS Total" counter, not a rate. Any
                ' failure, such as a missing category, is caught.
                Dim byteCounter As New Diagnostics.PerformanceCounter("RAS Total", "Bytes Transmitted")
                Dim val As Long = byteCounter.RawValue
                byteCounter.Dispose()
                Return val
            Catch ex As Exception
                ' On failure this returns -1, whereas GetBytesReceived returns 0.
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Gets the bytes received by your computer from the internet.
        ''' </summary>
        ''' <returns>Amount of bytes received by your computer.</returns>
        ''' <remarks></remarks>
        Public Shared Function GetBytesReceived() As Long
            Try
                Dim byteCounter As New Diagnostics.PerformanceCounter("RAS Total", "Bytes Received")
                Dim val As Long = byteCounter.RawValue
                byteCounter.Dispose()
                Return val
            Catch ex As Exception
                ' On failure this returns 0, the same value as a real zero count.
                Return 0
            End Try
        End Function

#End Region

    End Class

End Namespace
