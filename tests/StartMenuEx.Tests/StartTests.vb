''' <summary>The start: the menu file loader of StartMenuEx and the hook program.</summary>
Public Class StartTests

    Public Sub New()
        ProgramFolder.Enter()
        Dim menu = SharedIpc.Menu
    End Sub

    <Fact>
    Public Sub DefaultMenuLoadsEveryItem()
        Dim messages As List(Of String) = Nothing
        Dim items = MenuFile.Load(IO.File.ReadAllText(ProgramFolder.Folder & "/user data/menus/1. Normal.ini"), messages)
        Assert.Empty(messages)
        Assert.Equal(17, items.Count)
        Dim network = CType(items(6), ToolStripMenuItem)
        Assert.Equal({"Connections", "NetworkComputers", "NetworkInfo", "MSNMessenger", "RSS"}, network.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.GetType.Name))
    End Sub

    <Fact>
    Public Sub MenuLinesNestSeparateSizeAndReportErrors()
        Dim messages As List(Of String) = Nothing
        Dim items = MenuFile.Load(String.Join(vbCrLf, {
            "// a comment", "# another", "",
            "[popup]Text=Outer", "[IconSize]=Large", "[Exec]Text=Inner,Path=taskmgr.exe", "[sep]", "[end]",
            "[NoSuchType]Text=Broken",
            "[Run]Text=Run..."}), messages)
        Assert.Equal(1, messages.Count)
        Assert.Contains("line 9", messages(0))
        Assert.Equal({"Popup", "Run"}, items.Select(Function(i) i.GetType.Name))
        Dim outer = CType(items(0), smx.MenuSystem.StartMenuExMenuItem)
        Assert.Equal("Outer", outer.Text)
        Assert.Equal({"Exec", "ToolStripSeparator"}, outer.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.GetType.Name))
        ' nested items take the parent's submenu size; [IconSize] sets the size of later top-level items
        Assert.Equal(outer.SubMenuIconSize, CType(outer.DropDownItems(0), smx.MenuSystem.StartMenuExMenuItem).IconSize)
        Assert.Equal(smx.Shell.Icons.IconSizes.Large, CType(items(1), smx.MenuSystem.StartMenuExMenuItem).IconSize)
        ' a menu file with no lines makes an empty menu
        Assert.Empty(MenuFile.Load("", messages))
        Assert.Empty(messages)
    End Sub

    ''' <summary>Closes the start menu, which opens over the Start button at a press that the tray's own StartMenuHook sees.</summary>
    Private Shared Sub CloseStartMenu()
        SharedIpc.OnTrayThread(Sub() SharedIpc.Menu.Close())
    End Sub

    ''' <summary>Starts StartMenuHook.exe from the program folder and presses the left button at a point.</summary>
    Private Shared Function PressAt(ByVal point As Point, Optional ByVal tempFolder As String = Nothing) As Process
        Dim start As New ProcessStartInfo("mono", """" & ProgramFolder.Folder & "/StartMenuHook.exe""") With {.UseShellExecute = False}
        ' Mono's IPC channel is a socket in the temp folder: an empty one has no server.
        If tempFolder IsNot Nothing Then start.EnvironmentVariables("TMPDIR") = tempFolder
        Dim hook As Process = Process.Start(start)
        ' time for mono to start it and for its hook to follow the buttons
        Threading.Thread.Sleep(6000)
        CloseStartMenu()
        Desktop.XDoTool("mousemove " & point.X & " " & point.Y & " mousedown 1 sleep 0.2 mouseup 1")
        Return hook
    End Function

    <Fact>
    Public Sub HookProgramAsksForTheMenuOnAStartButtonPress()
        Desktop.EnsureTaskbar()
        Dim button As Rectangle = smx.Shell.TaskBar.StartButtonRectangle
        Dim received As New Threading.ManualResetEvent(False)
        Dim handler As smx.IPC.IPCServer.MessageReceivedEventHandler = Sub() received.Set()
        AddHandler SharedIpc.Server.MessageReceived, handler
        Dim hook As Process = PressAt(New Point(button.Right + 40, button.Y + 5))
        Assert.False(received.WaitOne(2000))
        CloseStartMenu()
        Desktop.XDoTool("mousemove " & (button.X + 10) & " " & (button.Y + 5) & " mousedown 1 sleep 0.2 mouseup 1")
        Assert.True(received.WaitOne(10000))
        RemoveHandler SharedIpc.Server.MessageReceived, handler
        hook.Kill()
        CloseStartMenu()
    End Sub

    <Fact>
    Public Sub HookProgramExitsWhenNoServerAnswers()
        Desktop.EnsureTaskbar()
        Dim button As Rectangle = smx.Shell.TaskBar.StartButtonRectangle
        Dim temp As String = IO.Directory.CreateDirectory(Path.Combine(StandInData.Root, "no-server")).FullName
        Dim hook As Process = PressAt(New Point(button.X + 10, button.Y + 5), temp)
        Dim exited As Boolean = hook.WaitForExit(10000)
        If Not exited Then hook.Kill()
        CloseStartMenu()
        Assert.True(exited)
    End Sub

End Class
