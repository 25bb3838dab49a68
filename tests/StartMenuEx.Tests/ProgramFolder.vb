<Assembly: Xunit.TestCollectionOrderer("StartMenuEx.Tests.ExitLastOrderer", "StartMenuEx.Tests")>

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

''' <summary>The stand-in desktop the programs run on: the taskbar of stubs/win32, and input.</summary>
Public Module Desktop

    ''' <summary>Starts the stand-in taskbar of the program folder when it isn't running.</summary>
    Public Sub EnsureTaskbar()
        If smx.Shell.TaskBar.StartButtonHandle <> IntPtr.Zero Then Exit Sub
        Process.Start(ProgramFolder.Folder & "/taskbar")
        Dim until As Date = Now.AddSeconds(10)
        While smx.Shell.TaskBar.StartButtonHandle = IntPtr.Zero AndAlso Now < until
            Threading.Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>Runs xdotool with the arguments and waits for it.</summary>
    Public Sub XDoTool(ByVal arguments As String)
        Process.Start("xdotool", arguments).WaitForExit()
    End Sub

    ''' <summary>Pumps the message loop until done gives True or five seconds pass.</summary>
    Public Function PumpUntil(ByVal done As Func(Of Boolean)) As Boolean
        Dim until As Date = Now.AddSeconds(5)
        While Not done() AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return done()
    End Function

End Module

''' <summary>The stand-ins' data (stubs/data), copied to a fresh folder once per test run.</summary>
Public Module StandInData

    Public ReadOnly Root As String = MakeRoot()

    Public ReadOnly Property Shell As String
        Get
            Return Root & "/shell"
        End Get
    End Property

    Private Function MakeRoot() As String
        Dim stubs As String = IO.Path.GetFullPath(ProgramFolder.Folder & "/../../../stubs")
        Dim target As String = IO.Path.Combine(IO.Path.GetTempPath, "smx-tests-" & Process.GetCurrentProcess.Id)
        Process.Start("cp", "-r """ & stubs & "/data"" """ & target & """").WaitForExit()
        ' as stubs/run: the phone book to Mono's common application data folder
        Process.Start("cp", "-rn """ & stubs & "/data/common/."" /usr/share/").WaitForExit()
        ' and the network computers' shares to /COMPUTER/share, where MONO_IOMAP finds \\COMPUTER\share
        Process.Start("cp", "-rn """ & stubs & "/data/shell/Computers Near Me/."" /").WaitForExit()
        For Each file As String In IO.Directory.GetFiles(target & "/registry", "*.xml", IO.SearchOption.AllDirectories)
            IO.File.WriteAllText(file, IO.File.ReadAllText(file).Replace("@BIN@", ProgramFolder.Folder))
        Next
        Environment.SetEnvironmentVariable("SMX_SHELL", target & "/shell")
        Environment.SetEnvironmentVariable("SMX_MESSENGER", target & "/messenger/contacts.txt")
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", target & "/registry")
        Environment.SetEnvironmentVariable("PATH", stubs & "/bin:" & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("MONO_PATH", ProgramFolder.Folder)
        Return target
    End Function

End Module

''' <summary>Answers the modal message boxes a step shows, and keeps their texts.</summary>
Public Class MessageBoxes
    Public ReadOnly Texts As New List(Of String)
    Private WithEvents timer As New Timer With {.Interval = 100}

    ''' <summary>Runs the step; each message box it shows is answered with answer.</summary>
    Public Sub Run(ByVal stepToRun As Action, Optional ByVal answer As DialogResult = DialogResult.OK)
        Me.answer = answer
        timer.Start()
        Try
            stepToRun()
        Finally
            timer.Stop()
        End Try
    End Sub

    Private answer As DialogResult

    Private Sub Answer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            If f.GetType.Name = "MessageBoxForm" Then
                ' Mono's message box draws its text itself, from the field msgbox_text.
                Texts.Add(f.Text & ": " & CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                f.DialogResult = answer
            End If
        Next
    End Sub
End Class

''' <summary>
''' The program's tray as Main.Main sets it up: the start menu, whose IPC server is the one a
''' process can have, StartMenuHook beside it, and the tray icon with its menu, on a thread of
''' their own whose message loop serves the start menu's windows.
''' </summary>
Public Module SharedIpc
    Private ReadOnly mainType As Type = GetType(StartMenuEx.Main)
    Public ReadOnly Menu As StartMenuEx.StartMenu = StartTray()

    Private Function StartTray() As StartMenuEx.StartMenu
        ProgramFolder.Enter()
        Dim data As String = StandInData.Root
        Dim menu As StartMenuEx.StartMenu = Nothing
        Dim ready As New Threading.ManualResetEvent(False)
        ' The thread reads no field of this module, whose initialization waits for it.
        Dim main As Type = GetType(StartMenuEx.Main)
        ' The program's settings start from their defaults, whatever an earlier run saved.
        For Each name As String In {"Menu", "Theme", "IconSet"}
            Settings(name) = Settings.Properties(name).DefaultValue
        Next
        Dim failure As Exception = Nothing
        Dim tray As New Threading.Thread(Sub()
                                             Try
                                                 menu = New StartMenuEx.StartMenu
                                                 main.GetField("startMenu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, menu)
                                                 menu.EnableStartMenuHookService()
                                                 main.GetMethod("InitControls", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
                                             Catch ex As Exception
                                                 failure = ex
                                             End Try
                                             ready.Set()
                                             If failure Is Nothing Then Application.Run()
                                         End Sub) With {.IsBackground = True}
        tray.SetApartmentState(Threading.ApartmentState.STA)
        tray.Start()
        ready.WaitOne()
        If failure IsNot Nothing Then Throw failure
        Return menu
    End Function

    Public ReadOnly Property Server As smx.IPC.IPCServer
        Get
            Return GetType(StartMenuEx.StartMenu).GetProperty("ipcServer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Menu)
        End Get
    End Property

    ''' <summary>Runs a step on the tray's thread, where the program runs all of its windows.</summary>
    Public Sub OnTrayThread(ByVal stepToRun As Action)
        TrayWindow.Invoke(stepToRun)
    End Sub

    ''' <summary>Starts a step on the tray's thread, such as one that waits in a menu of its own, and returns.</summary>
    Public Function StartOnTrayThread(ByVal stepToRun As Action) As IAsyncResult
        Return TrayWindow.BeginInvoke(stepToRun)
    End Function

    Private ReadOnly Property TrayWindow As Control
        Get
            Return GetType(StartMenuEx.StartMenu).GetField("containerForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Menu)
        End Get
    End Property

    ''' <summary>The program's settings (My.Settings of StartMenuEx).</summary>
    Public ReadOnly Property Settings As Configuration.ApplicationSettingsBase
        Get
            Return mainType.Assembly.GetType("StartMenuEx.My.MySettings").GetProperty("Default", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static).GetValue(Nothing)
        End Get
    End Property

    ''' <summary>A member of Main's tray (notifyIcon, mnuExit, ...), by name.</summary>
    Public Function TrayPart(ByVal name As String) As Object
        Return mainType.GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
    End Function
End Module

''' <summary>Runs the test classes in their usual order, but the start's first, on a desktop no other test has used, and the one that ends the program last.</summary>
Public Class ExitLastOrderer
    Implements Xunit.ITestCollectionOrderer
    Public Function OrderTestCollections(ByVal collections As IEnumerable(Of Xunit.Abstractions.ITestCollection)) As IEnumerable(Of Xunit.Abstractions.ITestCollection) Implements Xunit.ITestCollectionOrderer.OrderTestCollections
        Return collections.OrderBy(Function(c) If(c.DisplayName.EndsWith(".StartTests"), 0, If(c.DisplayName.EndsWith("ExitTests"), 2, 1)))
    End Function
End Class

''' <summary>The controls and components of a program's form, which are Friend, by name.</summary>
Public Module FormParts
    ''' <summary>A new form of a program, shown as the program shows it.</summary>
    Public Function Shown(Of T As {Form, New})() As T
        Dim form As New T
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Public Function Part(ByVal form As Form, ByVal name As String) As Object
        Return form.GetType.GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)
    End Function
End Module

''' <summary>Menu lines read as StartMenu.LoadMenu reads a menu file, on the tray's thread, where the program makes its menu items.</summary>
Public Module MenuFile
    ''' <summary>Loads the lines; returns the items and the messages shown.</summary>
    Public Function Load(ByVal lines As String, ByRef messages As List(Of String)) As List(Of ToolStripItem)
        Dim file As String = Path.Combine(Path.GetTempPath, "smx-menu-" & Guid.NewGuid.ToString & ".ini")
        IO.File.WriteAllText(file, lines)
        Dim loaderType As Type = GetType(StartMenuEx.StartMenu).GetNestedType("MenuDotINILoader", Reflection.BindingFlags.NonPublic)
        Dim loader As Object = Nothing
        Dim boxes As New MessageBoxes
        SharedIpc.OnTrayThread(Sub() boxes.Run(Sub() loader = Activator.CreateInstance(loaderType, file, New smx.SmxEvents.SmxEvents)))
        messages = boxes.Texts
        Return CType(loaderType.GetField("Items").GetValue(loader), List(Of ToolStripItem))
    End Function

    ''' <summary>The item of one menu line, such as "[Tasks]Text=Tasks".</summary>
    Public Function Item(ByVal line As String) As smx.MenuSystem.StartMenuExMenuItem
        Return CType(Load(line, Nothing).Single, smx.MenuSystem.StartMenuExMenuItem)
    End Function
End Module

''' <summary>The process's standard error, which the programs it starts inherit: where the Windows stand-ins print the calls they get.</summary>
Public Module StandardError
    <Runtime.InteropServices.DllImport("libc")>
    Private Function open(ByVal path As String, ByVal flags As Integer, ByVal mode As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libc")>
    Private Function dup(ByVal fd As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libc")>
    Private Function dup2(ByVal fd As Integer, ByVal fd2 As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libc")>
    Private Function close(ByVal fd As Integer) As Integer
    End Function

    ''' <summary>Runs the step with standard error going to a file; returns what was written there once it holds expected, or after five seconds.</summary>
    Public Function During(ByVal stepToRun As Action, ByVal expected As String) As String
        Dim file As String = Path.Combine(Path.GetTempPath, "smx-stderr-" & Guid.NewGuid.ToString)
        Dim saved As Integer = dup(2)
        ' O_WRONLY Or O_CREAT Or O_APPEND
        Dim fd As Integer = open(file, &H441, &O644)
        dup2(fd, 2)
        close(fd)
        Try
            stepToRun()
            Dim until As Date = Now.AddSeconds(5)
            While Not IO.File.ReadAllText(file).Contains(expected) AndAlso Now < until
                Threading.Thread.Sleep(50)
            End While
        Finally
            dup2(saved, 2)
            close(saved)
        End Try
        Return IO.File.ReadAllText(file)
    End Function
End Module
