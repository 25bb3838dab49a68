Imports Microsoft.Win32

''' <summary>StartMenuEx's tray commands, reached as the program reaches them: PerformClick on the tray menu's items.</summary>
Public Class TrayTests

    ''' <summary>
    ''' The test class reads SharedIpc.Menu before every test; the value is not kept.
    ''' </summary>
    Public Sub New()
        ProgramFolder.Enter()
        Dim menu = SharedIpc.Menu
    End Sub

    Private Shared Function TrayItem(ByVal name As String) As ToolStripMenuItem
        ' The CType fails with InvalidCastException for tray parts that are not menu items.
        Return CType(TrayPart(name), ToolStripMenuItem)
    End Function

    Private Shared Function Text(ByVal section As String, ByVal key As String) As String
        ' Expected texts come from the language file, so the assertions follow whatever language
        ' is loaded.
        Return smx.Language.Language.GetString(section, key)
    End Function

    <Fact>
    Public Sub ThemeFromTheCommandLineInstallsOnce()
        Dim theme As String = Path.Combine(StandInData.Root, "Blue.smxTheme")
        IO.File.Copy(ProgramFolder.Folder & "/user data/themes/-=Smx Classic=-.smxTheme", theme)
        ' The copy of the classic theme, named Blue, is handed to the program as its command-line
        ' argument.
        ProgramFolder.Enter(theme)
        ' MustExit is private and Shared, so it is reached by reflection.
        Dim mustExit As Reflection.MethodInfo = GetType(StartMenuEx.Main).GetMethod("MustExit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim boxes As New MessageBoxes
        boxes.Run(Sub()
                      ' The first call installs the theme and the second finds one with the same
                      ' name. Each returns True and shows one box, which gives the two texts
                      ' checked below.
                      Assert.True(CBool(mustExit.Invoke(Nothing, Nothing)))
                      Assert.True(CBool(mustExit.Invoke(Nothing, Nothing)))
                  End Sub)
        ' Entering again without an argument clears the theme from the command line for later
        ' tests.
        ProgramFolder.Enter()
        Assert.True(IO.File.Exists(ProgramFolder.Folder & "/user data/themes/Blue.smxTheme"))
        Assert.Equal(2, boxes.Texts.Count)
        ' %THEMENAME% is replaced by the file name without its extension, "Blue".
        Assert.Contains(Text("MAIN", "InstalledTheNewTheme").Replace("%THEMENAME%", "Blue"), boxes.Texts(0))
        Assert.Contains(Text("MAIN", "ThemeWithSameNameAlreadyInstalled"), boxes.Texts(1))
        IO.File.Delete(ProgramFolder.Folder & "/user data/themes/Blue.smxTheme")
    End Sub

    <Fact>
    Public Sub ChoosingAMenuSavesItAndReloadsItsItems()
        ' The tray menu's controls belong to the tray thread, so the whole test runs there.
        SharedIpc.OnTrayThread(Sub()
            Dim other As String = ProgramFolder.Folder & "/user data/menus/2. Small.ini"
            IO.File.WriteAllText(other, "[Run]Text=Run..." & vbCrLf & "[sep]" & vbCrLf & "[Power]Text=Power")
            Dim menus As ToolStripMenuItem = TrayItem("mnuMenus")
            Dim tray As ContextMenuStrip = TrayPart("cmnuMain")
            ' The tray must be shown before the Menus drop-down can open.
            tray.Show(0, 0)
            menus.ShowDropDown()
            Dim current As ToolStripItem = menus.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = "1. Normal")
            ' The menu in use is the one drawn in blue.
            Assert.Equal(Color.Blue, current.ForeColor)
            menus.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = "2. Small").PerformClick()
            menus.HideDropDown()
            ' Choosing a menu stores its item text in the Menu setting.
            Assert.Equal("2. Small", SharedIpc.Settings("Menu"))
            ' the saved file gives a new start the other settings' defaults
            Dim fresh = CType(Activator.CreateInstance(SharedIpc.Settings.GetType), Configuration.ApplicationSettingsBase)
            Assert.Equal("2. Small", fresh("Menu"))
            For Each p As Configuration.SettingsProperty In fresh.Properties
                If p.Name <> "Menu" Then Assert.Equal(ComponentModel.TypeDescriptor.GetConverter(p.PropertyType).ConvertFromInvariantString(p.DefaultValue), fresh(p.Name))
            Next
            ' The start menu is rebuilt from the three lines written to the file.
            Assert.Equal({"Run", "ToolStripSeparator", "Power"}, SharedIpc.Menu.Items.Cast(Of ToolStripItem).Select(Function(i) i.GetType.Name))
            ' back to the default menu, the way it was chosen
            menus.ShowDropDown()
            menus.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = "1. Normal").PerformClick()
            tray.Close()
            SharedIpc.Menu.Close()
            IO.File.Delete(other)
            ' Choosing "1. Normal" again restores the default menu's 17 items.
            Assert.Equal(17, SharedIpc.Menu.Items.Count)
                               End Sub)
    End Sub

    <Fact>
    Public Sub RegistryFixesWriteTheirValues()
        ' the icon fix mends a missing PersistentHandler key too
        Registry.ClassesRoot.DeleteSubKeyTree(".ico\PersistentHandler", False)
        TrayItem("mnuFixIcons").PerformClick()
        TrayItem("mnuFixShortcuts").PerformClick()
        TrayItem("mnuFixInternetShortcuts").PerformClick()
        Assert.Equal("icofile", Registry.ClassesRoot.OpenSubKey(".ico").GetValue(""))
        Assert.Equal("{098f2470-bae0-11cd-b579-08002b30bfeb}", Registry.ClassesRoot.OpenSubKey(".ico\PersistentHandler").GetValue(""))
        Assert.Equal("%1", Registry.ClassesRoot.OpenSubKey("icofile\DefaultIcon").GetValue(""))
        Assert.Equal("", Registry.ClassesRoot.OpenSubKey("lnkfile").GetValue("IsShortcut"))
        Assert.Equal("", Registry.ClassesRoot.OpenSubKey("InternetShortcut").GetValue("IsShortcut"))
    End Sub

    ''' <summary>Runs Check for updates against the update server stand-in answering version (none: no server); returns the message shown.</summary>
    Private Shared Function CheckForUpdates(ByVal version As String) As String
        ' The same port is given to the server and to the proxy variable, so the program's
        ' requests reach this server.
        Dim port As Integer = 18931
        Dim server As Process = Nothing
        ' With no version, no server is started, so the proxy points at a port with nothing
        ' listening and the request fails.
        If version IsNot Nothing Then
            IO.File.WriteAllText(StandInData.Root & "/web/currentVersion", version)
            server = Process.Start("mono", """" & ProgramFolder.Folder & "/UpdateServer.exe"" " & port & " """ & StandInData.Root & "/web""")
            Threading.Thread.Sleep(1500)
        End If
        ' as stubs/run routes the program's web requests
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port & "/")
        ' DefaultWebProxy is read again so the variable set just above applies to this process.
        Net.WebRequest.DefaultWebProxy = Net.WebRequest.GetSystemWebProxy()
        Dim boxes As New MessageBoxes
        ' Each box is answered No.
        boxes.Run(Sub() TrayItem("mnuCheckForUpdates").PerformClick(), DialogResult.No)
        If server IsNot Nothing AndAlso Not server.HasExited Then server.Kill()
        ' Single requires exactly one box; none or more throws.
        Return boxes.Texts.Single
    End Function

    <Fact>
    Public Sub UpdateCheckAnswersForEachReply()
        ' The current version gives the latest-release text, 99.0.0 gives the new-version text,
        ' and no server gives the connection-error text.
        Assert.Contains(Text("CHECKFORUPDATES", "YouHaveTheLatestRelease"), CheckForUpdates(Application.ProductVersion))
        Assert.Contains(Text("CHECKFORUPDATES", "ThereIsANewVersionOut"), CheckForUpdates("99.0.0"))
        Assert.Contains(Text("CHECKFORUPDATES", "ErrorConnectingToDatabase"), CheckForUpdates(Nothing))
    End Sub

End Class

''' <summary>Exit, which ends the program: it runs after every other test.</summary>
Public Class TrayExitTests

    Public Sub New()
        ProgramFolder.Enter()
        Dim menu = SharedIpc.Menu
    End Sub

    <Fact>
    Public Sub ExitEndsTheHookProgram()
        ' The private startMenuHookService field holds the hook program's process.
        Dim hook As Process = GetType(StartMenuEx.StartMenu).GetField("startMenuHookService", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(SharedIpc.Menu)
        Assert.False(hook.HasExited)
        Dim exitRaised As Boolean = False
        AddHandler SharedIpc.Menu.SmxEvents.OnApplicationExit, Sub() exitRaised = True
        ' Exit must end the hook process within 5 seconds, hide the tray icon and raise
        ' OnApplicationExit.
        CType(TrayPart("mnuExit"), ToolStripMenuItem).PerformClick()
        Assert.True(hook.WaitForExit(5000))
        Assert.False(CType(TrayPart("notifyIcon"), NotifyIcon).Visible)
        Assert.True(exitRaised)
    End Sub

End Class
