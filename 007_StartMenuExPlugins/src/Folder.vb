' A start-menu item that stands for a folder on disk and rebuilds its submenu from the folder's
' contents each time it opens. The five-argument constructor and SetProperties both pass the
' stored path through FixPath, which expands placeholder tokens to special folders and normalizes
' trailing backslashes. The four-argument constructor keeps the path exactly as given;
' GetFolderItems uses it to create child folders from real directory names. Opening a menu creates
' nested Folder items for subfolders and File items for files, so browsing goes one level deeper
' with each submenu opened.
Imports smx.Shell
Imports smx
Imports smx.MenuSystem
Imports smx.Shell.Icons
Imports smx.FileSystem
Imports Language = smx.Language.Language

Imports System.IO
Imports System.Windows.Forms


Public Class Folder
    Inherits StartMenuExMenuItem

    ''' <summary>
    ''' Folder path after token expansion; drag, double-click, the context menu and submenu listing
    ''' all read it.
    ''' </summary>
    Private path As String
    ''' <summary>
    ''' Optional path to an icon file; if no file exists there, GetIconIndex uses the drive or
    ''' folder icon instead.
    ''' </summary>
    Private icon As String

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Stores the path verbatim, with no token expansion or backslash trimming.
    ''' </summary>
    Public Sub New(ByVal text As String, ByVal path As String, ByVal iconSize As Icons.IconSizes, ByVal subMenuIconSize As Icons.IconSizes)
        MyBase.New(text, iconSize, subMenuIconSize)
        Me.path = path
    End Sub
    Public Sub New(ByVal text As String, ByVal path As String, ByVal icon As String, ByVal iconSize As Icons.IconSizes, ByVal subMenuIconSize As Icons.IconSizes)
        MyBase.New(text, iconSize, subMenuIconSize)
        Me.path = path
        Me.icon = icon
        FixPath()
    End Sub
    ''' <summary>
    ''' Each token is replaced in turn, so "#MYDOCUMENTS#\Projects\" becomes the user's documents
    ''' folder plus "\Projects". String.Replace is case-sensitive, so "#desktop#" stays as literal
    ''' text.
    ''' </summary>
    Private Sub FixPath()
        Me.path = path.Replace("#APPLICATIONDATA#", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
        Me.path = path.Replace("#COMMONAPPLICATIONDATA#", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData))
        Me.path = path.Replace("#COMMONPROGRAMFILES#", Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles))
        Me.path = path.Replace("#COOKIES#", Environment.GetFolderPath(Environment.SpecialFolder.Cookies))
        Me.path = path.Replace("#DESKTOP#", Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        Me.path = path.Replace("#FAVORITES#", Environment.GetFolderPath(Environment.SpecialFolder.Favorites))
        Me.path = path.Replace("#HISTORY#", Environment.GetFolderPath(Environment.SpecialFolder.History))
        Me.path = path.Replace("#INTERNETCACHE#", Environment.GetFolderPath(Environment.SpecialFolder.InternetCache))
        Me.path = path.Replace("#LOCALAPPLICATIONDATA#", Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))
        Me.path = path.Replace("#MYMUSIC#", Environment.GetFolderPath(Environment.SpecialFolder.MyMusic))
        Me.path = path.Replace("#MYPICTURES#", Environment.GetFolderPath(Environment.SpecialFolder.MyPictures))
        Me.path = path.Replace("#MYDOCUMENTS#", Environment.GetFolderPath(Environment.SpecialFolder.Personal))
        Me.path = path.Replace("#PROGRAMFILES#", Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles))
        Me.path = path.Replace("#PROGRAMS#", Environment.GetFolderPath(Environment.SpecialFolder.Programs))
        Me.path = path.Replace("#RECENT#", Environment.GetFolderPath(Environment.SpecialFolder.Recent))
        Me.path = path.Replace("#SENDTO#", Environment.GetFolderPath(Environment.SpecialFolder.SendTo))
        Me.path = path.Replace("#STARTMENU#", Environment.GetFolderPath(Environment.SpecialFolder.StartMenu))
        Me.path = path.Replace("#STARTUP#", Environment.GetFolderPath(Environment.SpecialFolder.Startup))
        Me.path = path.Replace("#SYSTEM#", Environment.GetFolderPath(Environment.SpecialFolder.System))
        Me.path = path.Replace("#TEMPLATES#", Environment.GetFolderPath(Environment.SpecialFolder.Templates))
        ' Trailing backslashes are dropped, so "C:\Data\" becomes "C:\Data"; a drive root keeps
        ' one, "C:\", as "C:" would name the current folder on that drive.
        Me.path = Me.path.TrimEnd("\".ToCharArray)
        If Me.path.Length = 2 AndAlso Me.path.EndsWith(":") Then Me.path &= "\"
    End Sub
    ''' <summary>
    ''' Always True, so every folder gets a submenu even when empty; MenuOpening then shows a single
    ''' "Empty" entry.
    ''' </summary>
    Public Overrides Function ContainsSubMenus() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Checked in order: an existing icon file wins; otherwise a three-character path such as "C:\"
    ''' is treated as a drive root; otherwise an existing directory supplies its own icon. If none
    ''' of these match, the function reaches its end and returns the Integer default of 0.
    ''' </summary>
    Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
        If Not IO.File.Exists(icon) Then
            If (path.Length = 3) Then
                ' For "C:\", DriveInfo.Name is also "C:\", so the drive's icon is extracted.
                Dim driveInfo As New DriveInfo(path)
                Return Icons.ExtractIcon(driveInfo.Name, Me.IconSize)
            ElseIf Directory.Exists(path) Then
                Return Icons.ExtractIcon(path, Me.IconSize)
            End If
        Else
            Return Icons.ExtractIcon(icon, Me.IconSize)
        End If
    End Function
    ''' <summary>
    ''' Puts this one folder path into the file-drop list so drop targets receive it as a dragged
    ''' folder, then returns True.
    ''' </summary>
    Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean
        Dim strList As New System.Collections.Specialized.StringCollection
        strList.Add(path)
        data.SetFileDropList(strList)
        Return True
    End Function
    Public Overrides Sub LeftDoubleClick()
        ' The folder path is handed to ProcessStarter.StartProcess.
        ProcessStarter.StartProcess(path)
    End Sub
    Public Overrides Sub LeftMouseDown()

    End Sub
    Public Overrides Sub LeftMouseUp()
    End Sub
    ''' <summary>
    ''' The items are rebuilt on every opening, so files added or removed since the last opening
    ''' show up; the old entries are cleared first. An empty folder gets only the "Empty" item and
    ''' no header, while a non-empty folder gets AddHeaderItem followed by its entries.
    ''' </summary>
    Public Overrides Sub MenuOpening()
        Dim items As List(Of ToolStripItem) = GetFolderItems()

        MyBase.DropDownItems.Clear()

        If items IsNot Nothing Then
            If items.Count = 0 Then
                MyBase.DropDownItems.Add(New ToolStripMenuItem("Empty"))
            Else
                AddHeaderItem()
                MyBase.DropDownItems.AddRange(items.ToArray)
            End If
        End If
        items.Clear()
        items = Nothing
    End Sub
    ''' <summary>
    ''' Directories come first and files after them, each group in the order PathEnumerator returns.
    ''' For a folder holding "Docs" and "Readme.txt", the result is Folder("Docs") followed by
    ''' File("Readme.txt"). Children get SubMenuIconSize as both their own and their submenu size,
    ''' so deeper levels keep this level's submenu size.
    ''' </summary>
    Private Function GetFolderItems() As List(Of ToolStripItem)
        Dim dirs As List(Of DirectoryInfo) = PathEnumerator.GetDirectories(path)
        Dim files As List(Of FileInfo) = PathEnumerator.GetFiles(path)
        Dim itemCount As Integer = dirs.Count + files.Count
        Dim toolStripItems As New List(Of ToolStripItem)

        If itemCount <> 0 Then
            Dim dirEnum As List(Of DirectoryInfo).Enumerator = dirs.GetEnumerator
            Dim fileEnum As List(Of FileInfo).Enumerator = files.GetEnumerator

            Do While dirEnum.MoveNext
                Dim tsFolder As New Folder(dirEnum.Current.Name, dirEnum.Current.FullName, Me.SubMenuIconSize, Me.SubMenuIconSize)
                toolStripItems.Add(tsFolder)
            Loop

            Dim text As String
            Do While fileEnum.MoveNext
                text = fileEnum.Current.Name
                ' Shortcuts are shown without their extension, so "Word.lnk" is listed as "Word".
                If Shortcuts.IsShortcut(fileEnum.Current.FullName) Then
                    text = text.Replace(fileEnum.Current.Extension, "")
                End If
                Dim tsFile As New File(text, fileEnum.Current.FullName, Me.SubMenuIconSize, Me.SubMenuIconSize)
                toolStripItems.Add(tsFile)
            Loop

        End If

        ' The enumeration lists are emptied once the items are built; each item already holds its
        ' own name and path strings.
        dirs.Clear()
        files.Clear()

        dirs = Nothing
        files = Nothing

        Return toolStripItems
    End Function
    Public Overrides Sub RightMouseDown()

    End Sub
    Public Overrides Sub RightMouseUp()
        ' Releasing the right button shows the shell context menu for the folder path.
        Me.ShowShellContextMenu(path.ToString())
    End Sub
    ''' <summary>
    ''' Lists the four editable settings under localized names. SetProperties compares incoming
    ''' names against these same strings. The defaults are empty, except the submenu size, which
    ''' defaults to "Small".
    ''' </summary>
    Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of ItemProperty)
        Get
            Dim l As New List(Of ItemProperty)
            With l
                .Add(New ItemProperty(Language.GetString("PLUGINS", "Text"), "", Language.GetString("PLUGINS", "TextDescription")))
                .Add(New ItemProperty(Language.GetString("PLUGINS", "Icon"), "", Language.GetString("PLUGINS", "IconDescription")))
                .Add(New ItemProperty(Language.GetString("PLUGINS", "SubMenuSize"), Language.GetString("PLUGINS", "Small"), Language.GetString("PLUGINS", "SubMenuSizeDescription")))
                .Add(New ItemProperty(Language.GetString("FOLDER", "Path"), "", Language.GetString("FOLDER", "PathDescription")))
            End With
            Return l
        End Get
    End Property
    Public Overrides Sub MenuClosing()

    End Sub
    ''' <summary>
    ''' Property names and size values are compared case-insensitively with the localized strings.
    ''' Unknown names are ignored, and an unrecognized size leaves SubMenuIconSize unchanged. A new
    ''' path goes through FixPath again, so tokens typed into settings are expanded.
    ''' </summary>
    Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of ItemProperty))
        For Each prop As ItemProperty In Properties
            Select Case prop.Name.ToLower
                Case Language.GetString("PLUGINS", "Text").ToLower
                    Text = prop.Value
                Case Language.GetString("PLUGINS", "Icon").ToLower
                    Me.icon = prop.Value
                Case Language.GetString("PLUGINS", "SubMenuSize").ToLower
                    Select Case prop.Value.ToLower
                        Case Language.GetString("PLUGINS", "Small").ToLower
                            Me.SubMenuIconSize = IconSizes.Small
                        Case Language.GetString("PLUGINS", "Medium").ToLower
                            Me.SubMenuIconSize = IconSizes.Medium
                        Case Language.GetString("PLUGINS", "Large").ToLower
                            Me.SubMenuIconSize = IconSizes.Large
                    End Select
                Case Language.GetString("FOLDER", "Path").ToLower
                    Me.path = prop.Value
                    FixPath()
            End Select
        Next
    End Sub
    Public Overrides ReadOnly Property Description() As String
        Get
            ' The text comes from the localized "FOLDER" section, so it follows the current
            ' language.
            Return Language.GetString("FOLDER", "Description")
        End Get
    End Property
    Overrides ReadOnly Property AutoClearItems() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Sub OnMenuReLoaded()

    End Sub
    Public Overrides Sub OnApplicationExit()

    End Sub
End Class
