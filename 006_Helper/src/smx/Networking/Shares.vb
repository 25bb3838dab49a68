Imports smx.Internal.ShellDll

Namespace smx.Networking

    Public Class Shares

        ''' <summary>
        ''' Gets the list of computers in your network.
        ''' </summary>
        ''' <returns>List&lt;String&gt; with the list of computers in network.</returns>
        ''' <remarks></remarks>
        Public Shared Function GetNetworkComputers() As List(Of String)
            Dim Computers As New List(Of String)
            ' Lists the shell's "computers near me" folder, so the names are shell display names,
            ' not DNS names.
            Dim NetworkComputers As New Internal.CShItem(CSIDL.COMPUTERSNEARME)
            For Each Computer As Internal.CShItem In NetworkComputers.GetDirectories(False)
                Computers.Add(Computer.DisplayName)
            Next
            Return Computers
        End Function

        ''' <summary>
        ''' Gets the list of shares for a computer in your network.
        ''' </summary>
        ''' <param name="computer">The computer name to retrieve the shares (Without \\).</param>
        ''' <returns>List&lt;String&gt; with the list of shares for that computer.</returns>
        ''' <remarks></remarks>
        Public Shared Function GetNetworkShares(ByVal computer As String) As List(Of String)
            Dim Shares As New List(Of String)
            Dim NetworkComputers As New Internal.CShItem(CSIDL.COMPUTERSNEARME)
            For Each NetworkComputer As Internal.CShItem In NetworkComputers.GetDirectories(False)
                If NetworkComputer.DisplayName = computer Then
                    For Each Share As Internal.CShItem In NetworkComputer.GetDirectories(False)
                        ' Only items flagged IsFileSystem are returned.
                        If Share.IsFileSystem = True Then
                            ' Strips the leading "\\", the computer name and the following "\".
                            ' Example: computer "PC1" with path "\\PC1\Docs" removes 3 + 3 = 6
                            ' characters, giving "Docs".
                            Dim shareName As String = Share.Path.Remove(0, 3 + computer.Length)
                            Shares.Add(shareName)
                        End If
                    Next
                End If
            Next
            Return Shares
        End Function

    End Class

End Namespace
