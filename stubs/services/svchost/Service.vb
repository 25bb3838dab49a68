' Stand-in for Windows' service host svchost.exe, the program file (ImagePath) of services in the stand-in
' registry: prints the request it got, one line on stderr, and ends.
Module Service
    Sub Main(ByVal args As String())
        Console.Error.WriteLine(Process.GetCurrentProcess.ProcessName & " " & String.Join(" ", args))
    End Sub
End Module
