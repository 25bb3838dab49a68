''' <summary>
''' Under Mono, Application.StartupPath is the folder of the process's first argument, which is
''' the test host's. Setting it to a file of the test folder makes the test folder, which holds
''' a copy of the program folder bin/, the program folder of the code under test.
''' </summary>
Public Module ProgramFolder

    <Runtime.InteropServices.DllImport("__Internal", CharSet:=Runtime.InteropServices.CharSet.Ansi)>
    Private Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    Public ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)

    ''' <summary>Makes the test folder the program folder; args are the program's arguments.</summary>
    Public Sub Enter(ByVal ParamArray args As String())
        Dim argv As New List(Of String)
        argv.Add(Folder & "/StartMenuEx.exe")
        argv.AddRange(args)
        mono_runtime_set_main_args(argv.Count, argv.ToArray)
    End Sub

End Module
