' Runs a start-menu replacement as a ContextMenuStrip whose entries come from an .ini-style menu
' file and whose look comes from a theme file, both picked by name in the application settings.
' The constructor creates a hidden 1×1 container form that owns the strip, then applies the theme
' and builds the menu. MenuDotINILoader reads the file line by line, turning each bracketed line
' into an item of a type found by name in the DLLs beside the executable, nested by [popup]/[end]
' pairs. Any IPC message toggles the menu on the container form's thread, and each showing is
' placed at the taskbar start button.
Imports System.IO
Imports System.IO.Path
Imports smx.MenuSystem.StartMenuExMenuItem
Imports smx.Shell.Icons
Imports smx.SmxEvents
Imports smx.Shell

Public Class StartMenu
    Inherits ContextMenuStrip

    Private msg_ShowMenu As String = "MelraTix_StartMenuEx_ShowMenu"
    Private msg_AppShutDown As String = "MelraTix_StartMenuEx_ShutDownApp"

    Dim containerForm As StartMenuContainerForm
    Dim iconSize As IconSizes = IconSizes.small

    ''' <summary>
    ''' Declared WithEvents so that ipcServer_MessageReceived below is wired to its MessageReceived
    ''' event.
    ''' </summary>
    Private WithEvents ipcServer As New smx.IPC.IPCServer

    Dim startMenuHookService As Process

    ''' <summary>
    ''' One shared events object: the loader hands this same instance to every created item, and
    ''' LoadMenu raises the reload notification through it.
    ''' </summary>
    Public SmxEvents As New SmxEvents
    ''' <summary>
    ''' The container form is created and shown before anything else so its window handle exists
    ''' when IPC messages are marshalled through it; theme and menu loading follow.
    ''' </summary>
    Public Sub New()
        If containerForm Is Nothing Then
            containerForm = New StartMenuContainerForm(Me)
            containerForm.Show()
        End If

        LoadTheme()
        LoadMenu()
    End Sub

    Public Sub LoadMenu()
        Items.Clear()

        Dim MenuFileName As String = Application.StartupPath & "\user data\menus\" & My.Settings.Menu & ".ini"
        Dim menu As New MenuDotINILoader(MenuFileName, Me.SmxEvents)
        Me.Items.AddRange(menu.Items.ToArray)

        ' Raised only after the new items are on the strip and each has been given the shared
        ' SmxEvents instance.
        Me.SmxEvents.RaiseOnMenuReloaded()
    End Sub

    ''' <summary>
    ''' Acts as a toggle: a second request while the menu is open closes it.
    ''' </summary>
    Public Sub ShowMenu()
        ' The invisible form is moved onto the start button first, so showing the strip at (0,0)
        ' relative to the form puts the menu at the button.
        containerForm.FollowStartButton()
        If Visible Then
            Me.Close()
        Else
            ' When the container form lacks focus it is activated through smx.Fixes first, then
            ' through Form.Activate.
            If Not containerForm.Focused Then smx.Fixes.SetForegroundWindowEx.Activate(containerForm.Handle)
            containerForm.Activate()

            Me.Show(containerForm, New Point(0, 0))
        End If
    End Sub

    ''' <summary>
    ''' On any failure while loading or applying the chosen theme, the user is asked whether to
    ''' delete that file, and the setting is switched and saved to the "-=Smx Classic=-" theme. That
    ''' fallback load sits outside the Try, so an error there leaves LoadTheme.
    ''' </summary>
    Public Sub LoadTheme()
        Dim ThemeFile As String = Application.StartupPath & "\user data\themes\" & My.Settings.Theme & ".smxTheme"
        Try
            Dim theme = smx.Themes.Theme.Load(ThemeFile)
            Dim colorTable As New smx.Themes.StartMenuExColorTable(theme)

            Renderer = New smx.Themes.StartMenuExMenuItemRenderer(colorTable)
        Catch ex As Exception
            If MessageBox.Show(smx.Language.Language.GetString("STARTMENU", "ThereWasAnErrorReadingFromTheTheme").Replace("%THEME%", My.Settings.Theme), smx.Language.Language.GetString("STARTMENU", "ErrorLoadingTheme"), MessageBoxButtons.YesNo, MessageBoxIcon.Error) = System.Windows.Forms.DialogResult.Yes Then
                File.Delete(ThemeFile)
            End If

            My.Settings.Theme = "-=Smx Classic=-"
            My.Settings.Save()

            ThemeFile = Application.StartupPath & "\user data\themes\" & My.Settings.Theme & ".smxTheme"
            Dim defaultTheme = smx.Themes.Theme.Load(ThemeFile)
            Dim defaultColorTable As New smx.Themes.StartMenuExColorTable(defaultTheme)
            Renderer = New smx.Themes.StartMenuExMenuItemRenderer(defaultColorTable)
        End Try
    End Sub

    Public Sub EnableStartMenuHookService()
        ' Keeps the Process so DisableStartMenuHookService can end it; calling Disable before
        ' Enable finds no process to kill.
        startMenuHookService = Process.Start(Application.StartupPath & "\StartMenuHook.exe")
    End Sub
    Public Sub DisableStartMenuHookService()
        startMenuHookService.Kill()
    End Sub

    Protected Overloads Overrides Sub OnClosed(ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs)
        MyBase.OnClosed(e)

        smx.Fixes.CosmeticMemoryManagement.FlushMemory(False)
    End Sub


    Private Delegate Sub ShowMenuDelegate()
    ''' <summary>
    ''' Every message, whatever it carries, triggers ShowMenu; Invoke runs it on the container
    ''' form's UI thread, because the strip and form must be touched from the thread that created
    ''' them.
    ''' </summary>
    Private Sub ipcServer_MessageReceived() Handles ipcServer.MessageReceived
        containerForm.Invoke(New ShowMenuDelegate(AddressOf ShowMenu))
    End Sub

    ''' <summary>
    ''' Zero opacity, 1×1 size, no taskbar button and no control box make this form an unseen anchor
    ''' that owns the menu strip and gives it a window to show against.
    ''' </summary>
    Private Class StartMenuContainerForm
        Inherits Form

        Public Sub New(ByVal StartMenu As StartMenu)
            ShowIcon = False
            ControlBox = False

            ContextMenuStrip = StartMenu

            ShowInTaskbar = False
            Opacity = 0

            FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            Size = New Size(1, 1)

            Text = "Container"
        End Sub

        Public Sub FollowStartButton()
            With smx.Shell.TaskBar.StartButtonRectangle
                Location = New Point(.X, .Y)
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Parses one menu file in its constructor and leaves the top-level items in Items; IconSize
    ''' holds the size most recently set by an [IconSize]= line and applies to top-level items only.
    ''' </summary>
    Friend Class MenuDotINILoader
        Public IconSize As IconSizes = IconSizes.small

        Dim myBaseItem As ToolStripMenuItem
        Public Items As New List(Of ToolStripItem)

        Dim SmxEvents As SmxEvents

        ''' <summary>
        ''' Serves only as the invisible root whose DropDownItems collect top-level entries during
        ''' parsing; every override is empty, so getters return default values.
        ''' </summary>
        Private Class BaseItem
            Inherits smx.MenuSystem.StartMenuExMenuItem

            Public Overrides ReadOnly Property AutoClearItems() As Boolean
                Get
                End Get
            End Property
            Public Overrides Function ContainsSubMenus() As Boolean
            End Function
            Public Overrides ReadOnly Property Description() As String
                Get
                End Get
            End Property
            Public Overrides Function GetIconIndex(ByVal Icons As Icons) As Integer
            End Function
            Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean
            End Function
            Public Overrides Sub LeftDoubleClick()
            End Sub
            Public Overrides Sub LeftMouseDown()
            End Sub
            Public Overrides Sub LeftMouseUp()
            End Sub
            Public Overrides Sub MenuClosing()
            End Sub
            Public Overrides Sub MenuOpening()
            End Sub
            Public Overrides ReadOnly Property Properties() As List(Of ItemProperty)
                Get
                End Get
            End Property
            Public Overrides Sub RightMouseDown()
            End Sub
            Public Overrides Sub RightMouseUp()
            End Sub
            Public Overrides Sub SetProperties(ByVal Properties As List(Of ItemProperty))
            End Sub
            Public Overrides Sub OnMenuReLoaded()
            End Sub
            Public Overrides Sub OnApplicationExit()
            End Sub
        End Class

        Private Sub AddMenuLine(ByVal Line As String)
            Dim IconFolder As String = Application.StartupPath & "\user data\icons"
            ' Static, so the current nesting level survives from one line to the next within this
            ' loader; it starts at the root on the first line.
            Static CurrentMenu As ToolStripMenuItem

            If myBaseItem Is Nothing Then
                myBaseItem = New BaseItem
                CurrentMenu = myBaseItem
            End If

            Line = Line.Trim
            ' A [popup] line creates an item of type "popup", links it to the current menu as
            ' parent, and makes it the target for following lines until the matching [end] steps
            ' back up through MyParent.
            If Line.StartsWith("[popup]", StringComparison.OrdinalIgnoreCase) Then
                Dim CreatedItem As ToolStripMenuItem = AddMenuItem(Line, CurrentMenu)
                CType(CreatedItem, smx.MenuSystem.StartMenuExMenuItem).MyParent = CurrentMenu
                CurrentMenu = CreatedItem
            ElseIf Line.StartsWith("[end]", StringComparison.OrdinalIgnoreCase) Then
                CurrentMenu = CType(CurrentMenu, smx.MenuSystem.StartMenuExMenuItem).MyParent
            ElseIf Line.StartsWith("[sep]", StringComparison.OrdinalIgnoreCase) Then
                CurrentMenu.DropDownItems.Add(New ToolStripSeparator)
            ElseIf Line.StartsWith("[IconSize]=Small", StringComparison.OrdinalIgnoreCase) Then
                IconSize = IconSizes.small
            ElseIf Line.StartsWith("[IconSize]=Medium", StringComparison.OrdinalIgnoreCase) Then
                IconSize = IconSizes.medium
            ElseIf Line.StartsWith("[IconSize]=Large", StringComparison.OrdinalIgnoreCase) Then
                IconSize = IconSizes.large
            ElseIf Line = "" Then
            ElseIf Line.StartsWith("//", StringComparison.OrdinalIgnoreCase) Then
            ElseIf Line.StartsWith("#", StringComparison.OrdinalIgnoreCase) Then
            Else
                AddMenuItem(Line, CurrentMenu)
            End If
        End Sub

        ''' <summary>
        ''' If no item type matches, CreateMenuItem returns Nothing and setting SmxEvents on it
        ''' throws; the constructor's Catch then reports that line and parsing goes on.
        ''' </summary>
        Private Function AddMenuItem(ByVal TextLine As String, ByVal CurrentMenu As ToolStripMenuItem) As ToolStripMenuItem
            Dim MenuItemToAdd As ToolStripMenuItem = CreateMenuItem(TextLine, CurrentMenu)
            CType(MenuItemToAdd, smx.MenuSystem.StartMenuExMenuItem).SmxEvents = SmxEvents

            CurrentMenu.DropDownItems.Add(MenuItemToAdd)

            Return MenuItemToAdd
        End Function

        ''' <summary>
        ''' Scans every *.dll in the startup folder in the order GetFiles returns them and creates,
        ''' through its parameterless constructor, the first public type whose direct base type is
        ''' named StartMenuExMenuItem and whose name equals TypeName ignoring case. A DLL that fails
        ''' to load or to list its types is skipped; the scan repeats for every item line.
        ''' </summary>
        Private Function LoadMenuItem(ByVal TypeName As String) As smx.MenuSystem.StartMenuExMenuItem
            For Each dllFileName As String In Directory.GetFiles(Application.StartupPath, "*.dll")
                Dim pluginAssembly As Reflection.Assembly = Nothing

                Try
                    pluginAssembly = Reflection.Assembly.LoadFrom(dllFileName)
                Catch ex As Exception
                End Try

                Try
                    If Not pluginAssembly Is Nothing Then
                        With pluginAssembly
                            For Each t As Type In .GetTypes
                                If t.IsPublic Then
                                    If Not (t.BaseType Is Nothing) Then
                                        If t.BaseType.Name = "StartMenuExMenuItem" Then
                                            If t.Name.ToLower = TypeName.ToLower Then
                                                Return CType(t.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing, Nothing), smx.MenuSystem.StartMenuExMenuItem)
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End With
                    End If
                Catch ex As Exception
                End Try
            Next

            Return Nothing
        End Function

        Private Function CreateMenuItem(ByVal TextLine As String, ByVal CurrentMenu As ToolStripMenuItem) As ToolStripMenuItem
            ' The type name is the text between the first character and the first "]": "[Program]
            ' Name=Notepad,Path=x" gives "Program".
            Dim TypeName As String = TextLine.Substring(1, TextLine.IndexOf("]") - 1)

            Dim LoadedItem As smx.MenuSystem.StartMenuExMenuItem = LoadMenuItem(TypeName)
            If LoadedItem Is Nothing Then
                Return Nothing
            End If

            ' Items directly under the root take the file-level IconSize; items inside a popup
            ' take that popup's SubMenuIconSize.
            If CurrentMenu.GetType.Equals(GetType(BaseItem)) Then
                LoadedItem.IconSize = IconSize
            Else
                LoadedItem.IconSize = CType(CurrentMenu, smx.MenuSystem.StartMenuExMenuItem).SubMenuIconSize
            End If

            ' A line holding only "[Program]" (length 7 + 2) has no properties, so the item is
            ' returned as created.
            If TextLine.Length = TypeName.Length + 2 Then
                Return LoadedItem
            End If

            TextLine = TextLine.Remove(0, TypeName.Length + 2)
            TextLine = TextLine.Trim

            Dim Properties As New List(Of ItemProperty)

            ' Properties are comma-separated Name=Value pairs, so a value cannot contain a comma;
            ' a segment without "=" makes Substring throw and the line is reported.
            Dim PropertyValues As String() = TextLine.Split(",".ToCharArray)
            If Not PropertyValues Is Nothing Then
                For Each PropertyValue As String In PropertyValues
                    Dim PropertyName As String = PropertyValue.Substring(0, PropertyValue.IndexOf("="))
                    ' The name runs up to the first "=", so later "=" signs stay in the value;
                    ' "|ICONPATH|" is replaced by the icons folder followed by the IconSet
                    ' setting.
                    Dim PropertyText As String = PropertyValue.Remove(0, PropertyName.Length + 1).Replace("|ICONPATH|", Application.StartupPath & "\user data\icons\" & My.Settings.IconSet)

                    Properties.Add(New ItemProperty(PropertyName, PropertyText, Nothing))
                Next
            End If

            LoadedItem.SetProperties(Properties)

            Return LoadedItem
        End Function

        ''' <summary>
        ''' Each line is parsed on its own: an exception shows a message naming its 1-based line
        ''' number, and reading continues with the next line, so one bad line loses only its own
        ''' item.
        ''' </summary>
        Public Sub New(ByVal iniFile As String, ByVal menuEvents As SmxEvents)
            SmxEvents = menuEvents
            Dim sr As New StreamReader(iniFile)

            Dim line As Integer = 1
            While sr.Peek <> -1
                Dim LineText As String = sr.ReadLine
                Try
                    AddMenuLine(LineText)
                Catch ex As Exception
                    MessageBox.Show("There was an error in the menu file on line " & line.ToString & "." & vbCrLf & "The menu may appear differently than expected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                line = line + 1
            End While

            sr.Close()

            ' The root item only holds top-level items while the file is parsed. Its children are
            ' handed to the caller, which puts them on the strip. A file with no lines makes none.
            If myBaseItem IsNot Nothing Then
            For Each i As ToolStripItem In myBaseItem.DropDownItems
                Items.Add(i)
            Next
            End If
        End Sub
    End Class
End Class
