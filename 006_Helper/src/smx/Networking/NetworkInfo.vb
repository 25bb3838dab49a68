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
                Using byteCounter As New Diagnostics.PerformanceCounter("RAS Total", "Bytes Transmitted")
                    Return byteCounter.RawValue
                End Using
            Catch ex As Exception
                ' On failure this returns -1, as GetBytesReceived does.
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
                Using byteCounter As New Diagnostics.PerformanceCounter("RAS Total", "Bytes Received")
                    Return byteCounter.RawValue
                End Using
            Catch ex As Exception
                ' On failure this returns -1, as GetBytesTransmitted does, never a real count.
                Return -1
            End Try
        End Function

#End Region

    End Class

End Namespace
