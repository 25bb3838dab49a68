' Runs a tray-icon application that keeps one running instance and drives a StartMenu object
' through a notify-icon context menu. Main first handles theme files passed on the command line
' and exits if it installed one. Otherwise it takes a named mutex, starts the menu hook, registers
' a hotkey, builds the tray menu and runs a message loop with no form. Menu handlers write the
' chosen menu, theme or icon set to My.Settings, save it and call a Reload routine that reloads
' the StartMenu and shows a balloon tip. Close undoes the startup in reverse and ends the message
' loop.
Imports System.Threading
Imports smx
Public Class Main

#Region "Variables"
    ''' <summary>
    ''' Created in Main before InitControls and used by every Reload routine and by Close, so the
    ''' menu handlers rely on Main having set it.
    ''' </summary>
    Private Shared startMenu As StartMenu
#End Region

#Region "Single Instance control"
    ''' <summary>
    ''' Kept in a shared field so this process owns the mutex for as long as it runs; a second
    ''' process that tests the same name then fails to acquire it.
    ''' </summary>
    Private Shared objMutex As Mutex
    ''' <summary>
    ''' The mutex name is CompanyName &amp; ":" &amp; ProductName, so only processes with the same
    ''' company and product names count as instances. WaitOne(0) tests without blocking: it returns
    ''' True when this process now owns the mutex and False when another process holds it. On False
    ''' the handle is closed and the field cleared, and the function returns True.
    ''' </summary>
    Public Shared Function AnotherInstanceExists() As Boolean
        objMutex = New Mutex(False, System.Windows.Forms.Application.CompanyName & ":" & System.Windows.Forms.Application.ProductName)
        If Not objMutex.WaitOne(0, False) Then
            objMutex.Close() : objMutex = Nothing
            Return True
        End If
        Return False
    End Function
#End Region

    ''' <summary>
    ''' STAThread is required for Windows Forms and the shell dialogs and components it uses.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        ' Must run before any control is created, so that InitControls builds the tray menu with
        ' visual styles.
        System.Windows.Forms.Application.EnableVisualStyles()

        ' Theme installation is checked before the single-instance test, so opening a theme file
        ' works while another instance is running; that second process installs the theme and
        ' quits.
        If MustExit() Then Exit Sub

        'Only run if no other instance is running
        If AnotherInstanceExists() Then Exit Sub

        ' The hook service starts before the tray menu exists; Close stops it again.
        startMenu = New StartMenu
        startMenu.EnableStartMenuHookService()

        ' Ctrl+Shift+D raises HotkeyPressed, which opens the debug log window.
        hotKey = New smx.Shell.Hotkey(smx.Shell.Hotkey.Modifier.Control Or smx.Shell.Hotkey.Modifier.Shift, Keys.D)
        InitControls()
        ' Run without a form keeps the message loop alive until Application.Exit is called from
        ' Close.
        System.Windows.Forms.Application.Run()
    End Sub

    ''' <summary>
    ''' Stops the hook, then hides the tray icon so it does not stay in the notification area after
    ''' exit, then raises the exit event, then ends the message loop.
    ''' </summary>
    Public Shared Sub Close()
        If startMenu IsNot Nothing Then startMenu.DisableStartMenuHookService()
        notifyIcon.Visible = False
        If startMenu IsNot Nothing Then startMenu.SmxEvents.RaiseOnApplicationExit()
        System.Windows.Forms.Application.Exit()
    End Sub

    ''' <summary>
    ''' Returns True as soon as one argument names an existing file with a .smxtheme extension, in
    ''' any letter case, so only the first such file is handled. The executable path that
    ''' GetCommandLineArgs returns first fails the extension test. Other arguments are ignored, and
    ''' False lets startup continue.
    ''' </summary>
    Private Shared Function MustExit() As Boolean
        For Each arg As String In Environment.GetCommandLineArgs
            If System.IO.File.Exists(arg) Then
                Dim fi As New System.IO.FileInfo(arg)
                If fi.Extension.ToLower = ".smxtheme" Then
                    Dim themepath As String = Windows.Forms.Application.StartupPath & "\user data\themes\" & fi.Name
                    If Not System.IO.File.Exists(themepath) Then
                        System.IO.File.Copy(arg, themepath)
                        ' Strips the extension by text replacement, so Blue.smxtheme shows as Blue
                        ' and replaces %THEMENAME% in the message.
                        Dim ThemeName As String = fi.Name.Replace(fi.Extension, vbNullString)
                        MessageBox.Show(Language.Language.GetString("MAIN", "InstalledTheNewTheme").Replace("%THEMENAME%", ThemeName), Language.Language.GetString("MAIN", "InstalledTheme"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show(Language.Language.GetString("MAIN", "ThemeWithSameNameAlreadyInstalled"), Language.Language.GetString("MAIN", "ThemeAlreadyInstalled"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    Return True
                End If
            End If
        Next

        Return False
    End Function

#Region "Menu and controls"
    Private Shared WithEvents hotKey As smx.Shell.Hotkey

    Private Shared WithEvents notifyIcon As System.Windows.Forms.NotifyIcon
    Private Shared WithEvents cmnuMain As System.Windows.Forms.ContextMenuStrip
    Private Shared WithEvents mnuStartMenuEx As System.Windows.Forms.ToolStripMenuItem 'This will display the Version number of the program
    Private Shared WithEvents mnuCheckForUpdates As System.Windows.Forms.ToolStripMenuItem
    Private Shared WithEvents mnuSubmitBugReport As System.Windows.Forms.ToolStripMenuItem
    Private Shared WithEvents mnuMenus As System.Windows.Forms.ToolStripMenuItem
    Private Shared WithEvents mnuThemes As System.Windows.Forms.ToolStripMenuItem
    Private Shared WithEvents mnuIconSets As System.Windows.Forms.ToolStripMenuItem

    Private Shared WithEvents mnuEditTheme As System.Windows.Forms.ToolStripMenuItem
    Private Shared WithEvents mnuEditMenu As System.Windows.Forms.ToolStripMenuItem
    Private Shared WithEvents mnuPlugins As System.Windows.Forms.ToolStripMenuItem
    Private Shared WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem

    Private Shared WithEvents mnuOptimizeMemory As System.Windows.Forms.ToolStripMenuItem
    Private Shared WithEvents mnuFixIcons As System.Windows.Forms.ToolStripMenuItem
    Private Shared WithEvents mnuFixShortcuts As System.Windows.Forms.ToolStripMenuItem
    Private Shared WithEvents mnuFixInternetShortcuts As System.Windows.Forms.ToolStripMenuItem

    Private Shared WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Private Shared WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem

    Private Shared Sub InitControls()
        'Base menu
        notifyIcon = New NotifyIcon
        notifyIcon.Text = "StartMenuEx " & System.Windows.Forms.Application.ProductVersion
        notifyIcon.Icon = My.Resources.MelraTix
        notifyIcon.Visible = True

        cmnuMain = New System.Windows.Forms.ContextMenuStrip
        cmnuMain.ShowImageMargin = False

        mnuStartMenuEx = New System.Windows.Forms.ToolStripMenuItem("StartMenuEx " & System.Windows.Forms.Application.ProductVersion)
        mnuCheckForUpdates = New System.Windows.Forms.ToolStripMenuItem(Language.Language.GetString("MAIN", "CheckForUpdates"))
        mnuSubmitBugReport = New System.Windows.Forms.ToolStripMenuItem(Language.Language.GetString("MAIN", "SubmitBugReport"))

        mnuMenus = New System.Windows.Forms.ToolStripMenuItem(Language.Language.GetString("MAIN", "Menus"))
        ' The placeholder separator gives the item a submenu, which is needed for the dropdown to
        ' open and raise DropDownOpening. The handler clears it and fills the list each time.
        mnuMenus.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)
        CType(mnuMenus.DropDown, ToolStripDropDownMenu).ShowImageMargin = False
        mnuThemes = New System.Windows.Forms.ToolStripMenuItem(Language.Language.GetString("MAIN", "Themes"))
        mnuIconSets = New System.Windows.Forms.ToolStripMenuItem(Language.Language.GetString("MAIN", "IconSets"))
        ' Same placeholder as for menus; mnuIconSets_DropDownOpening replaces it.
        mnuIconSets.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)
        CType(mnuIconSets.DropDown, ToolStripDropDownMenu).ShowImageMargin = False
        mnuEditTheme = New System.Windows.Forms.ToolStripMenuItem(Language.Language.GetString("MAIN", "EditTheme"))
        mnuEditMenu = New System.Windows.Forms.ToolStripMenuItem(Language.Language.GetString("MAIN", "EditMenu"))
        mnuPlugins = New System.Windows.Forms.ToolStripMenuItem(Language.Language.GetString("MAIN", "Plugins"))

        mnuTools = New System.Windows.Forms.ToolStripMenuItem(Language.Language.GetString("MAIN", "Tools"))
        CType(mnuTools.DropDown, ToolStripDropDownMenu).ShowImageMargin = False
        mnuOptimizeMemory = New System.Windows.Forms.ToolStripMenuItem(Language.Language.GetString("MAIN", "OptimizeMemory"))
        mnuFixIcons = New System.Windows.Forms.ToolStripMenuItem(Language.Language.GetString("MAIN", "FixIcons"))
        mnuFixShortcuts = New System.Windows.Forms.ToolStripMenuItem(Language.Language.GetString("MAIN", "FixShortcuts"))
        mnuFixInternetShortcuts = New System.Windows.Forms.ToolStripMenuItem(Language.Language.GetString("MAIN", "FixInternetShortcuts"))

        mnuHelp = New System.Windows.Forms.ToolStripMenuItem(Language.Language.GetString("MAIN", "Help"))
        mnuExit = New System.Windows.Forms.ToolStripMenuItem(Language.Language.GetString("MAIN", "Exit"))


        ' Separators between groups are added in the order the menu is shown. The Tools submenu is
        ' filled right after its item is added.
        cmnuMain.Items.Add(mnuStartMenuEx)
        cmnuMain.Items.Add(New System.Windows.Forms.ToolStripSeparator)

        cmnuMain.Items.Add(mnuCheckForUpdates)
        cmnuMain.Items.Add(mnuSubmitBugReport)

        cmnuMain.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        cmnuMain.Items.Add(mnuMenus)
        cmnuMain.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        cmnuMain.Items.Add(mnuThemes)
        cmnuMain.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        cmnuMain.Items.Add(mnuIconSets)
        cmnuMain.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        cmnuMain.Items.Add(mnuEditTheme)
        cmnuMain.Items.Add(mnuEditMenu)
        cmnuMain.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        cmnuMain.Items.Add(mnuPlugins)
        cmnuMain.Items.Add(New System.Windows.Forms.ToolStripSeparator)

        cmnuMain.Items.Add(mnuTools)
        mnuTools.DropDownItems.Add(mnuOptimizeMemory)
        mnuTools.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)
        mnuTools.DropDownItems.Add(mnuFixIcons)
        mnuTools.DropDownItems.Add(mnuFixShortcuts)
        mnuTools.DropDownItems.Add(mnuFixInternetShortcuts)

        cmnuMain.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        cmnuMain.Items.Add(mnuHelp)
        cmnuMain.Items.Add(New System.Windows.Forms.ToolStripSeparator)
        cmnuMain.Items.Add(mnuExit)

        ' The context menu belongs to the tray icon only; there is no other window to show it.
        notifyIcon.ContextMenuStrip = cmnuMain
    End Sub

    ''' <summary>
    ''' Called by Menu_Click and by the menu editor's Apply event, after the setting has been saved.
    ''' The balloon shows for 5000 ms with the menu name in place of %MENU%, and then the reloaded
    ''' menu is shown.
    ''' </summary>
    Private Shared Sub ReloadMenu()
        startMenu.LoadMenu()
        notifyIcon.ShowBalloonTip(5000, Language.Language.GetString("MAIN", "ReloadedMenu"), Language.Language.GetString("MAIN", "YourStartMenuExMenuHasBeenReloaded").Replace("%MENU%", My.Settings.Menu), ToolTipIcon.Info)
        startMenu.ShowMenu()
    End Sub

    ''' <summary>
    ''' Called by Theme_Click, by the preview's ThemeChanged event and by the theme editor's Apply
    ''' event; it reads the theme name from My.Settings for the balloon.
    ''' </summary>
    Private Shared Sub ReloadTheme()
        startMenu.LoadTheme()
        notifyIcon.ShowBalloonTip(5000, Language.Language.GetString("MAIN", "ReloadedTheme"), Language.Language.GetString("MAIN", "YourStartMenuExThemeHasBeenReloaded").Replace("%THEME%", My.Settings.Theme), ToolTipIcon.Info)
        startMenu.ShowMenu()
    End Sub

    ''' <summary>
    ''' An icon set change is applied through LoadMenu, since this code has no separate call that
    ''' loads icon sets.
    ''' </summary>
    Private Shared Sub ReloadIconSet()
        startMenu.LoadMenu()
        notifyIcon.ShowBalloonTip(5000, Language.Language.GetString("MAIN", "ReloadedIconSet"), Language.Language.GetString("MAIN", "YourStartMenuExIconSetHasBeenReloaded").Replace("%ICONSET%", My.Settings.IconSet), ToolTipIcon.Info)
        startMenu.ShowMenu()
    End Sub

    ''' <summary>
    ''' Rebuilt on every opening, so files added to or removed from user data\menus show up without
    ''' a restart. Each file's name without extension becomes an item, and the item matching
    ''' My.Settings.Menu exactly, case-sensitively, is shown in blue.
    ''' </summary>
    Private Shared Sub mnuMenus_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMenus.DropDownOpening
        mnuMenus.DropDownItems.Clear()

        Dim dir As New System.IO.DirectoryInfo(System.Windows.Forms.Application.StartupPath & "\user data\menus")
        Dim files() As System.IO.FileInfo = dir.GetFiles
        For Each FILE In files
            Dim Name As String = System.IO.Path.GetFileNameWithoutExtension(FILE.Name)
            Dim mnuItem As New System.Windows.Forms.ToolStripMenuItem(Name)
            mnuItem.DisplayStyle = ToolStripItemDisplayStyle.Text
            If mnuItem.Text = My.Settings.Menu Then mnuItem.ForeColor = Color.Blue
            AddHandler mnuItem.Click, AddressOf Menu_Click
            mnuMenus.DropDownItems.Add(mnuItem)
        Next
    End Sub
    ''' <summary>
    ''' Each subdirectory of user data\icons is one icon set. The list is rebuilt on every opening,
    ''' and the item matching My.Settings.IconSet is shown in blue.
    ''' </summary>
    Private Shared Sub mnuIconSets_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIconSets.DropDownOpening
        mnuIconSets.DropDownItems.Clear()
        Dim dir As New System.IO.DirectoryInfo(System.Windows.Forms.Application.StartupPath & "\user data\icons")
        Dim dirs() As System.IO.DirectoryInfo = dir.GetDirectories
        For Each D In dirs
            Dim Name As String = D.Name
            Dim mnuItem As New System.Windows.Forms.ToolStripMenuItem(Name)
            mnuItem.DisplayStyle = ToolStripItemDisplayStyle.Text
            If mnuItem.Text = My.Settings.IconSet Then mnuItem.ForeColor = Color.Blue
            AddHandler mnuItem.Click, AddressOf IconSet_Click
            mnuIconSets.DropDownItems.Add(mnuItem)
        Next
    End Sub
    ''' <summary>
    ''' The item text is the file name without extension, so that is the value stored in
    ''' My.Settings.Menu. Save runs before the reload so that the new choice is on disk.
    ''' </summary>
    Private Shared Sub Menu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        My.Settings.Menu = CType(sender, System.Windows.Forms.ToolStripMenuItem).Text
        My.Settings.Save()
        ReloadMenu()
    End Sub
    ''' <summary>
    ''' Stores the clicked item's text as the theme name, saves it, then reloads.
    ''' </summary>
    Private Shared Sub Theme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        My.Settings.Theme = CType(sender, System.Windows.Forms.ToolStripMenuItem).Text
        My.Settings.Save()
        ReloadTheme()
    End Sub
    ''' <summary>
    ''' Held in a WithEvents field so that the ThemeChanged handler below is wired to each preview
    ''' form assigned here.
    ''' </summary>
    Private Shared WithEvents ThemePreview As frmThemePreview

    Private Shared Sub mnuStartMenuEx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStartMenuEx.Click
        Dim showme As New frmAbout
        showme.Show()
    End Sub
    ''' <summary>
    ''' The modal dialog blocks until the preview closes, and any ThemeChanged raised meanwhile
    ''' reloads the theme at once. The form is disposed afterwards.
    ''' </summary>
    Private Shared Sub mnuThemes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThemes.Click
        ThemePreview = New frmThemePreview
        ThemePreview.ShowDialog()
        ThemePreview.Dispose()
    End Sub
    Private Shared Sub ThemePreview_ThemeChanged(ByVal Theme As String) Handles ThemePreview.ThemeChanged
        ReloadTheme()
    End Sub

    Private Shared Sub IconSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        My.Settings.IconSet = CType(sender, System.Windows.Forms.ToolStripMenuItem).Text
        My.Settings.Save()
        ReloadIconSet()
    End Sub

    ''' <summary>
    ''' The Apply handler is attached before ShowDialog, which blocks, so every Apply in the editor
    ''' reloads the menu. Using disposes the editor when it closes.
    ''' </summary>
    Private Shared Sub mnuEditMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditMenu.Click
        Using showMe As New frmMenuEditor
        AddHandler showMe.Apply, AddressOf ReloadMenu
        showMe.ShowDialog()
        End Using
    End Sub
    ''' <summary>
    ''' Same pattern as the menu editor; each Apply reloads the theme.
    ''' </summary>
    Private Shared Sub mnuEditTheme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditTheme.Click
        Using showme As New frmThemeEditor
        AddHandler showme.Apply, AddressOf ReloadTheme
        showme.ShowDialog()
        End Using
    End Sub
    Private Shared Sub mnuPlugins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlugins.Click
        ' Shown modelessly, so the tray menu stays usable while the plugin window is open.
        Dim showme As New frmPlugins
        showme.Show()
    End Sub

    Private Shared Sub mnuOptimizeMemory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptimizeMemory.Click
        smx.Fixes.CosmeticMemoryManagement.FlushMemory(True)
    End Sub
    Private Shared Sub mnuFixIcons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFixIcons.Click
        smx.Fixes.IcoAssociation.FixAssociation()
    End Sub
    Private Shared Sub mnuFixShortcuts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFixShortcuts.Click
        smx.Fixes.Shortcuts.FixLnkAssociation()
    End Sub
    Private Shared Sub mnuFixInternetShortcuts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFixInternetShortcuts.Click
        smx.Fixes.Shortcuts.FixUrlAssociation()
    End Sub
    ''' <summary>
    ''' Any exception from starting the browser, such as no registered handler, is caught and
    ''' ignored, so the click then does nothing.
    ''' </summary>
    Private Shared Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        Try
            System.Diagnostics.Process.Start("http://www.help-portal.example")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Goes through Close so that the hook is stopped and the exit event raised before the loop
    ''' ends.
    ''' </summary>
    Private Shared Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Close()
    End Sub

    ''' <summary>
    ''' Opens the default mail client with the product version in the subject; failures are ignored,
    ''' as for Help.
    ''' </summary>
    Private Shared Sub mnuSubmitBugReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSubmitBugReport.Click
        Try
            System.Diagnostics.Process.Start("mailto:support@vendor.example?subject=BUG:Smx " & Windows.Forms.Application.ProductVersion)
        Catch ex As Exception

        End Try
    End Sub
    Private Shared Sub mnuCheckForUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckForUpdates.Click
        Dim showme As New frmCheckForUpdates
        showme.ShowDialog()
    End Sub

    ''' <summary>
    ''' Fires for the Ctrl+Shift+D combination registered in Main.
    ''' </summary>
    Private Shared Sub hotKey_HotkeyPressed(ByVal sender As Object, ByVal e As System.EventArgs) Handles hotKey.HotkeyPressed
        smx.Debugging.DebugLog.ShowDebugWindow()
    End Sub
#End Region

End Class
