''' <summary>
''' Exercises pieces of the smx library the programs share: a message from an IPC client reaching
''' the shared server, language lookup, the debug window, and the shell icon tool. The constructor
''' enters the program folder before each test. Each test waits or checks its result and then
''' removes or closes what it added, such as the message handler and the debug window.
''' </summary>
Public Class SmxTests

    Public Sub New()
        ProgramFolder.Enter()
    End Sub

    <Fact>
    Public Sub IpcClientMessageReachesServer()
        Dim received As New Threading.ManualResetEvent(False)
        Dim handler As smx.IPC.IPCServer.MessageReceivedEventHandler = Sub() received.Set()
        AddHandler SharedIpc.Server.MessageReceived, handler
        Dim client As New smx.IPC.IPCClient
        client.SendMessage()
        ' WaitOne returns False if no message arrives within 5 seconds, which fails the assertion.
        Assert.True(received.WaitOne(5000))
        RemoveHandler SharedIpc.Server.MessageReceived, handler
    End Sub

    <Fact>
    Public Sub LanguageGivesTheTextOrTheKey()
        Assert.Equal("Check for updates", smx.Language.Language.GetString("main", "CheckForUpdates"))
        ' For an unknown key the lookup returns the key itself, as "NoSuchKey" shows.
        Assert.Equal("NoSuchKey", smx.Language.Language.GetString("MAIN", "NoSuchKey"))
    End Sub

    <Fact>
    Public Sub DebugWindowShowsALineWrittenWhileOpen()
        smx.Debugging.DebugLog.ShowDebugWindow()
        Dim window As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.GetType.Name = "frmDebug")
        smx.Debugging.DebugLog.WriteLine("written while the window is open")
        Assert.Contains("written while the window is open", window.Controls.OfType(Of TextBox).Single.Text)
        window.Close()
    End Sub

    <Fact>
    Public Sub IconToolIndexesAndDrawsAnIcon()
        Dim icoFile As String = Path.Combine(Path.GetTempPath, "smx-test.ico")
        Using bmp As New Bitmap(32, 32)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.Red)
            End Using
            ' A 32 by 32 all-red bitmap is saved as an .ico in the temp folder, so any pixel of
            ' the drawn icon should be red.
            Using ico As Icon = Icon.FromHandle(bmp.GetHicon), fs As New FileStream(icoFile, FileMode.Create)
                ico.Save(fs)
            End Using
        End Using
        Dim tool As New smx.Shell.IconTool(smx.Shell.IconTool.IconSize.Medium)
        Dim index As Integer = tool.IconIndex(icoFile, True, smx.Shell.IconTool.ShellIconStateConstants.ShellIconStateLinkOverlay)
        Assert.True(index > 0)
        ' A path with no file gives -1, while the real icon above must give a positive index.
        Assert.Equal(-1, tool.IconIndex(Path.Combine(Path.GetTempPath, "no-such-file.ico"), True, smx.Shell.IconTool.ShellIconStateConstants.ShellIconStateLinkOverlay))
        Using target As New Bitmap(40, 40)
            Using g As Graphics = Graphics.FromImage(target)
                Dim hdc As IntPtr = g.GetHdc
                tool.DrawImage(hdc, index, 4, 4)
                g.ReleaseHdc(hdc)
            End Using
            ' The icon is drawn with its corner at (4, 4), so (20, 20) lies 16 pixels into the
            ' image and must be red.
            Assert.Equal(Color.Red.ToArgb, target.GetPixel(20, 20).ToArgb)
        End Using
    End Sub

End Class
