' Builds the All Programs submenu by merging the shared and per-user Start Menu program folders
' into one list of ToolStrip items. Opening the root item calls GetAllProgramsItems. That method
' turns folders into nested AllProgramsItem entries and files into File entries, drops entries
' whose text repeats, and sorts them by text. Files from the per-user Programs folder go on top,
' above a separator. Each nested AllProgramsItem fills its own dropdown the same way through
' GetFolderItems when it opens, so the tree is read from disk one level at a time on every
' opening. Settings reach the root item as localized name and value pairs through Properties and
' SetProperties.
Option Strict On
Imports smx
Imports smx.MenuSystem
Imports smx.Shell
Imports System.IO
Imports smx.FileSystem

''' <summary>
''' Root entry of the submenu; its dropdown is rebuilt from disk each time MenuOpening runs, and its
''' icon comes from the optional icon setting.
''' </summary>
Public Class AllPrograms
    Inherits StartMenuExMenuItem

    ''' <summary>
    ''' Icon file path taken from the Icon setting; Nothing or empty means GetIconIndex falls back
    ''' to the personal Programs folder icon.
    ''' </summary>
    Private icon As String

    ''' <summary>
    ''' Orders items by Text with String.Compare, which is culture-aware and case-sensitive, so
    ''' folders and files end up mixed alphabetically rather than grouped.
    ''' </summary>
    Private Class AllProgramsItemSorter
        Inherits System.Collections.Generic.Comparer(Of ToolStripItem)

        Public Overrides Function Compare(ByVal x As System.Windows.Forms.ToolStripItem, ByVal y As System.Windows.Forms.ToolStripItem) As Integer
            Return String.Compare(x.Text, y.Text)
        End Function
    End Class

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal text As String, ByVal iconSize As Shell.Icons.IconSizes, ByVal subMenuIconSize As Shell.Icons.IconSizes)
        MyBase.New(text, iconSize, subMenuIconSize)
    End Sub

    ''' <summary>
    ''' Only this constructor sets a custom icon; the others leave it Nothing, which GetIconIndex
    ''' treats like an empty setting.
    ''' </summary>
    Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As Shell.Icons.IconSizes, ByVal subMenuIconSize As Shell.Icons.IconSizes)
        MyBase.New(text, iconSize, subMenuIconSize)
        Me.icon = icon
    End Sub

    ''' <summary>
    ''' Reports a submenu unconditionally; its entries only exist once MenuOpening has run.
    ''' </summary>
    Public Overrides Function ContainsSubMenus() As Boolean
        Return True
    End Function

    Public Overrides Function GetIconIndex(ByVal Icons As Icons) As Integer
        ' With no custom icon set, the icon of the personal Programs folder is shown. SetProperties
        ' gives an empty text for an icon left unset.
        If String.IsNullOrEmpty(icon) Then
            Return Icons.ExtractIcon(System.Environment.GetFolderPath(Environment.SpecialFolder.Programs), Me.IconSize)
        Else
            Return Icons.ExtractIcon(icon, Me.IconSize)
        End If
    End Function

    Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean
        Return False
    End Function

    Public Overrides Sub LeftDoubleClick()
    End Sub

    Public Overrides Sub LeftMouseDown()
    End Sub

    Public Overrides Sub LeftMouseUp()
    End Sub

    ''' <summary>
    ''' Old entries are cleared before adding the new ones so they never pile up across openings,
    ''' and an empty result shows a single placeholder item instead of an empty dropdown.
    ''' </summary>
    Public Overrides Sub MenuOpening()
        Dim allProgramsItems As List(Of System.Windows.Forms.ToolStripItem) = GetAllProgramsItems()
        Me.DropDownItems.Clear()
        If allProgramsItems IsNot Nothing Then
            If allProgramsItems.Count = 0 Then
                Me.DropDownItems.Add(New ToolStripMenuItem("Empty"))
            Else
                Me.DropDownItems.AddRange(allProgramsItems.ToArray)
            End If
        End If
    End Sub

    Public Overrides Sub RightMouseDown()
    End Sub

    Public Overrides Sub RightMouseUp()
    End Sub

    ''' <summary>
    ''' Keeps the first item of each Text and removes the later ones, in one quadratic pass. For
    ''' example, with A, B and C all titled Word, A is not marked, so it marks B and C; B and C are
    ''' then skipped as already marked, and only A remains.
    ''' </summary>
    Public Shared Sub RemoveDuplicateItems(ByVal items As List(Of ToolStripItem))
        'Remove duplicate menu items
        Dim itemsToRemove As New List(Of System.Windows.Forms.ToolStripItem)
        For Each item In items
            If itemsToRemove.Contains(item) = False Then
                For Each child In items
                    ' Hash codes tell the item apart from the other entries; comparing Text alone
                    ' would also mark the item being checked.
                    If item.GetHashCode <> child.GetHashCode AndAlso item.Text = child.Text Then
                        itemsToRemove.Add(child)
                    End If
                Next
            End If
        Next
        ' Removal runs after the scan because changing the list inside the For Each over it would
        ' throw.
        For Each item In itemsToRemove
            items.Remove(item)
        Next
    End Sub

    ''' <summary>
    ''' Collects folders and files from the shared Programs folder and the user Start Menu folder.
    ''' It removes repeated names, sorts by text, and then prepends the files of the user Programs
    ''' folder as a separate sorted block.
    ''' </summary>
    Private Function GetAllProgramsItems() As List(Of ToolStripItem)
        Dim items As New List(Of ToolStripItem)

        Dim programsPath As String = SpecialFolders.GetFolderPath(SpecialFolders.SpecialFolder.AllUsers_Programs)
        Dim userProgramsPath As String = SpecialFolders.GetFolderPath(SpecialFolders.SpecialFolder.User_Programs)

        Dim startMenuDirectoryPath As String = SpecialFolders.GetFolderPath(SpecialFolders.SpecialFolder.User_StartMenu)
        Dim programsDirectoryPath As String = SpecialFolders.GetFolderPath(SpecialFolders.SpecialFolder.User_Programs)

        Dim directories As New List(Of DirectoryInfo)
        directories.AddRange(PathEnumerator.GetDirectories(programsPath))
        directories.AddRange(PathEnumerator.GetDirectories(startMenuDirectoryPath))
        ' This sort fixes which of two same-named folders comes first and so which one
        ' RemoveDuplicateItems keeps; the displayed order comes from the later sort by text.
        directories.Sort(New DirectoryInfoNameSorter)
        For Each directory In directories
            Dim item As New AllProgramsItem(directory.Name, directory.FullName, SubMenuIconSize, SubMenuIconSize)
            items.Add(item)
        Next

        Dim files As New List(Of FileInfo)
        files.AddRange(PathEnumerator.GetFiles(programsPath))
        files.AddRange(PathEnumerator.GetFiles(startMenuDirectoryPath))
        files.Sort(New FileInfoNameSorter)
        For Each file In files
            Dim name As String = file.Name
            If Shortcuts.IsShortcut(file.FullName) Then
                ' Shortcuts show without their extension, e.g. Notepad.lnk becomes Notepad;
                ' Replace removes every occurrence of the extension text in the name.
                name = name.Replace(file.Extension, Nothing)
            End If
            Dim item As New File(name, file.FullName, SubMenuIconSize, SubMenuIconSize)
            items.Add(item)
        Next

        ' Folders were added before files, so when a folder and a file share a name, the folder
        ' entry survives.
        RemoveDuplicateItems(items)
        items.Sort(New AllProgramsItemSorter)

        'User Start Menu Programs
        Dim userItems As New List(Of ToolStripItem)
        Dim userFiles As New List(Of FileInfo)
        ' Both userProgramsPath and programsDirectoryPath come from User_Programs, so each file is
        ' listed twice here and RemoveDuplicateItems below keeps one copy.
        userFiles.AddRange(PathEnumerator.GetFiles(userProgramsPath))
        userFiles.AddRange(PathEnumerator.GetFiles(programsDirectoryPath))
        userFiles.Sort(New FileInfoNameSorter)
        For Each file In userFiles
            Dim name As String = file.Name
            If Shortcuts.IsShortcut(file.FullName) Then
                name = name.Replace(file.Extension, Nothing)
            End If
            Dim item As New File(name, file.FullName, SubMenuIconSize, SubMenuIconSize)
            userItems.Add(item)
        Next
        RemoveDuplicateItems(userItems)
        userItems.Sort(New AllProgramsItemSorter)

        'Add User Start Menu Programs on top, followed by a separator
        If userItems.Count > 0 Then
            ' The separator is added only when user entries exist, and InsertRange at index 0
            ' places the block and its separator before the shared entries.
            userItems.Add(New ToolStripSeparator)
            items.InsertRange(0, userItems)
        End If
        Return items
    End Function

    ''' <summary>
    ''' Lists three settings under localized names, with defaults of empty text, empty icon and the
    ''' localized word for Small. SetProperties matches on these same localized names, so both
    ''' depend on the current language strings.
    ''' </summary>
    Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of MenuSystem.StartMenuExMenuItem.ItemProperty)
        Get
            Dim list As New System.Collections.Generic.List(Of MenuSystem.StartMenuExMenuItem.ItemProperty)
            With list
                .Add(New MenuSystem.StartMenuExMenuItem.ItemProperty(Language.Language.GetString("PLUGINS", "Text"), "", Language.Language.GetString("PLUGINS", "TextDescription")))
                .Add(New MenuSystem.StartMenuExMenuItem.ItemProperty(Language.Language.GetString("PLUGINS", "Icon"), "", Language.Language.GetString("PLUGINS", "IconDescription")))
                .Add(New MenuSystem.StartMenuExMenuItem.ItemProperty(Language.Language.GetString("PLUGINS", "SubMenuSize"), Language.Language.GetString("PLUGINS", "Small"), Language.Language.GetString("PLUGINS", "SubMenuSizeDescription")))
            End With
            Return list
        End Get
    End Property

    Public Overrides Sub MenuClosing()
    End Sub

    Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of MenuSystem.StartMenuExMenuItem.ItemProperty))
        For Each [property] In Properties
            ' Names and values are compared lower-cased against the localized strings, so matching
            ' ignores case; a name that matches none of the cases is skipped.
            Select Case [property].Name.ToLower
                Case Language.Language.GetString("PLUGINS", "Text").ToLower
                    Me.Text = [property].Value
                Case Language.Language.GetString("PLUGINS", "Icon").ToLower
                    Me.icon = [property].Value
                Case Language.Language.GetString("PLUGINS", "SubMenuSize").ToLower
                    ' A size value other than Small, Medium or Large leaves SubMenuIconSize
                    ' unchanged.
                    Select Case [property].Value.ToLower
                        Case Language.Language.GetString("PLUGINS", "Small").ToLower
                            Me.SubMenuIconSize = Shell.Icons.IconSizes.Small
                        Case Language.Language.GetString("PLUGINS", "Medium").ToLower
                            Me.SubMenuIconSize = Shell.Icons.IconSizes.Medium
                        Case Language.Language.GetString("PLUGINS", "Large").ToLower
                            Me.SubMenuIconSize = Shell.Icons.IconSizes.Large
                    End Select
            End Select
        Next
    End Sub

    ''' <summary>
    ''' One folder level of the menu. Its path is the full folder path it was created from. That
    ''' path supplies the icon, the drag data, the double-click target and the shell context menu,
    ''' and it is where GetFolderItems starts.
    ''' </summary>
    Private Class AllProgramsItem
        Inherits StartMenuExMenuItem

        Private path As String

        Public Sub New(ByVal text As String, ByVal path As String, ByVal iconSize As Shell.Icons.IconSizes, ByVal subMenuIconSize As Shell.Icons.IconSizes)
            MyBase.New(text, iconSize, subMenuIconSize)
            Me.path = path
        End Sub

        Public Overrides Function ContainsSubMenus() As Boolean
            Return True
        End Function

        Public Overrides Function GetIconIndex(ByVal Icons As Icons) As Integer
            Return Icons.ExtractIcon(path, Me.IconSize)
        End Function

        ''' <summary>
        ''' Puts the single folder path on the data object in the standard file-drop format and
        ''' returns True to report that drag data was supplied.
        ''' </summary>
        Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean
            Dim collection As New System.Collections.Specialized.StringCollection
            collection.Add(path)
            data.SetFileDropList(collection)
            Return True
        End Function

        Public Overrides Sub LeftDoubleClick()
            ' Double-clicking hands the folder path to ProcessStarter.
            ProcessStarter.StartProcess(path)
        End Sub

        Public Overrides Sub LeftMouseDown()
        End Sub

        Public Overrides Sub LeftMouseUp()
        End Sub

        ''' <summary>
        ''' Clears the dropdown first so each opening shows only the current folder contents read
        ''' from disk.
        ''' </summary>
        Public Overrides Sub MenuOpening()
            Me.DropDownItems.Clear()
            Dim folderItems As List(Of ToolStripItem) = GetFolderItems()
            folderItems.Sort(New AllProgramsItemSorter)
            If folderItems IsNot Nothing Then
                If folderItems.Count = 0 Then
                    Me.DropDownItems.Add(New ToolStripMenuItem(Language.Language.GetString("COMMON", "Empty")))
                Else
                    Me.DropDownItems.AddRange(folderItems.ToArray)
                End If
            End If
            ' Clearing the local list leaves the dropdown filled, since AddRange has already put
            ' the items into DropDownItems.
            folderItems.Clear()
            folderItems = Nothing
        End Sub

        ''' <summary>
        ''' Lists the same relative folder under both the shared Programs root and the user Start
        ''' Menu root, so a folder present in both shows the combined contents. Folders become
        ''' nested AllProgramsItem entries and files become File entries, with repeated names
        ''' removed and the result sorted by text.
        ''' </summary>
        Private Function GetFolderItems() As List(Of ToolStripItem)
            Dim allProgramsPath As String = smx.FileSystem.SpecialFolders.GetFolderPath(smx.FileSystem.SpecialFolders.SpecialFolder.AllUsers_Programs)
            Dim userProgramsPath As String = smx.FileSystem.SpecialFolders.GetFolderPath(smx.FileSystem.SpecialFolders.SpecialFolder.User_Programs)

            Dim allProgramsDirectoryPath As String = smx.FileSystem.SpecialFolders.GetFolderPath(smx.FileSystem.SpecialFolders.SpecialFolder.User_StartMenu)
            Dim userProgramsDirectoryPath As String = smx.FileSystem.SpecialFolders.GetFolderPath(smx.FileSystem.SpecialFolders.SpecialFolder.User_Programs)

            ' Stripping both roots from the path leaves the part below whichever root it came
            ' from. That remainder is appended to each root, so a folder reached through either
            ' root lists both copies.
            Dim programsPath As String = allProgramsPath + "\" + Me.path.Replace(allProgramsPath, Nothing).Replace(allProgramsDirectoryPath, Nothing)
            Dim programsDirectoryPath As String = allProgramsDirectoryPath + "\" + Me.path.Replace(allProgramsPath, Nothing).Replace(allProgramsDirectoryPath, Nothing)

            Dim directoriesProgramsPath As List(Of DirectoryInfo) = smx.FileSystem.PathEnumerator.GetDirectories(programsPath)
            Dim directoriesProgramsDirectoryPath As List(Of DirectoryInfo) = smx.FileSystem.PathEnumerator.GetDirectories(programsDirectoryPath)

            'Put together 
            Dim directories As New List(Of DirectoryInfo)
            ' Merges the shared and user folder lists, shared first, so for repeated names the
            ' shared entry is the one RemoveDuplicateItems keeps.
            If directoriesProgramsPath.Count <> 0 Then
                directories.AddRange(directoriesProgramsPath)
            End If
            If directoriesProgramsDirectoryPath.Count <> 0 Then
                directories.AddRange(directoriesProgramsDirectoryPath)
            End If

            Dim filesProgramsPath As List(Of FileInfo) = smx.FileSystem.PathEnumerator.GetFiles(programsPath)
            Dim filesProgramsDirectoryPath As List(Of FileInfo) = smx.FileSystem.PathEnumerator.GetFiles(programsDirectoryPath)

            'Put together 
            Dim files As New List(Of FileInfo)
            If filesProgramsPath.Count <> 0 Then files.AddRange(filesProgramsPath)
            If filesProgramsDirectoryPath.Count <> 0 Then files.AddRange(filesProgramsDirectoryPath)

            Dim itemCount As Integer = directories.Count + files.Count
            Dim menuItems As New List(Of ToolStripItem)
            If itemCount <> 0 Then
                Dim dirEnum As IEnumerator(Of DirectoryInfo) = directories.GetEnumerator
                Dim fileEnum As IEnumerator(Of FileInfo) = files.GetEnumerator
                ' Folders are added before files, so a folder wins over a same-named shortcut when
                ' duplicates are removed.
                While dirEnum.MoveNext
                    Dim currentItem As New AllProgramsItem(dirEnum.Current.Name, dirEnum.Current.FullName, Me.SubMenuIconSize, Me.SubMenuIconSize)
                    menuItems.Add(currentItem)
                End While
                While fileEnum.MoveNext
                    Dim name As String = fileEnum.Current.Name
                    If smx.FileSystem.Shortcuts.IsShortcut(fileEnum.Current.FullName) Then
                        ' Same extension stripping as at the top level: a shortcut named Paint.lnk
                        ' is shown as Paint.
                        name = name.Replace(fileEnum.Current.Extension, Nothing)
                    End If
                    Dim currentItem As New File(name, fileEnum.Current.FullName, Me.SubMenuIconSize, Me.SubMenuIconSize)
                    menuItems.Add(currentItem)
                End While
            End If
            ' Dropping these lists only releases local references; menuItems holds its own list of
            ' newly created items.
            directories.Clear()
            files.Clear()
            directories = Nothing
            files = Nothing
            AllPrograms.RemoveDuplicateItems(menuItems)
            menuItems.Sort(New AllProgramsItemSorter)
            Return menuItems
        End Function

        Public Overrides Sub RightMouseDown()
        End Sub

        Public Overrides Sub RightMouseUp()
            ' Releasing the right button opens the shell context menu for the folder path.
            Call Me.ShowShellContextMenu(path.ToString)
        End Sub

        ''' <summary>
        ''' The getter assigns nothing, so it returns Nothing; nested folder entries expose no
        ''' settings.
        ''' </summary>
        Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of MenuSystem.StartMenuExMenuItem.ItemProperty)
            Get

            End Get
        End Property

        Public Overrides Sub MenuClosing()
        End Sub

        Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of MenuSystem.StartMenuExMenuItem.ItemProperty))
        End Sub

        ''' <summary>
        ''' The getter assigns nothing, so the description is Nothing for nested folder entries.
        ''' </summary>
        Public Overrides ReadOnly Property Description() As String
            Get

            End Get
        End Property

        Public Overrides ReadOnly Property AutoClearItems() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides Sub OnApplicationExit()
        End Sub

        Public Overrides Sub OnMenuReLoaded()
        End Sub
    End Class

    ''' <summary>
    ''' The description text comes from the ALLPROGRAMS section of the language strings.
    ''' </summary>
    Public Overrides ReadOnly Property Description() As String
        Get
            Return Language.Language.GetString("ALLPROGRAMS", "Description")
        End Get
    End Property

    Public Overrides ReadOnly Property AutoClearItems() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub OnApplicationExit()
    End Sub

    Public Overrides Sub OnMenuReLoaded()
    End Sub
End Class
