Namespace smx.Shell
''' <summary>
''' Starts files, folders and programs through the shell, as a double click in Explorer would.
''' </summary>
Public Class ProcessStarter

    Public Shared Sub StartProcess(ByVal file As String)
        StartProcess(file, "")
    End Sub

    ''' <summary>
    ''' A file that can't be started is written to the debug log rather than ending the menu.
    ''' </summary>
    Public Shared Sub StartProcess(ByVal file As String, ByVal arguments As String)
        Try
            Dim info As New ProcessStartInfo(file, arguments)
            info.UseShellExecute = True
            Process.Start(info)
        Catch ex As Exception
            smx.Debugging.DebugLog.WriteLine("Could not start " & file & " " & arguments & ": " & ex.Message)
        End Try
    End Sub

End Class
End Namespace
