' Builds a menu entry whose submenu lists every drive the machine reports. Each drive becomes a
' folder item labelled with its volume label or drive type, its root name and a size line. The
' host drives it through overrides: SetProperties stores the text, icon path and submenu icon
' size, MenuOpening rebuilds the drop-down from GetMyComputerItems on every open, and GetIconIndex
' turns the stored icon path into an index. Double-click and right-click pass one identifier
' string to Explorer and to the shell context menu, so the two calls must keep the same value.
Imports smx.MenuSystem
Imports smx.Shell
Imports smx.Shell.Icons
Imports smx.Language.Language

Public Class MyComputer
    Inherits StartMenuExMenuItem

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Only this constructor sets the icon path; the parameterless one leaves it Nothing until
    ''' SetProperties supplies one.
    ''' </summary>
    Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As IconSizes, ByVal subMenuIconSize As IconSizes)
        MyBase.New(text, iconSize, subMenuIconSize)
        _icon = icon
    End Sub

    Private _icon As String

    Public Overrides Function ContainsSubMenus() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' With no icon path set, the function ends without a Return, so Visual Basic yields 0.
    ''' </summary>
    Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
        If _icon IsNot Nothing Then
            Return Icons.ExtractIcon(_icon, IconSize)
        End If
    End Function

    Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean

    End Function

    Public Overrides Sub LeftDoubleClick()
        ProcessStarter.StartProcess("explorer.exe", "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}")
    End Sub

    Public Overrides Sub LeftMouseDown()

    End Sub

    Public Overrides Sub LeftMouseUp()

    End Sub

    ''' <summary>
    ''' Clearing first rebuilds the header and the drive list from the current drive state on each
    ''' open, rather than appending to the previous list.
    ''' </summary>
    Public Overrides Sub MenuOpening()
        Me.DropDownItems.Clear()
        AddHeaderItem()

        'create my computer items
        Dim items As List(Of ToolStripItem) = GetMyComputerItems()

        'add items
        Me.DropDownItems.AddRange(items.ToArray())
    End Sub

    Public Overrides Sub RightMouseDown()

    End Sub

    Public Overrides Sub RightMouseUp()
        ShowShellContextMenu("::{20D04FE0-3AEA-1069-A2D8-08002B30309D}")
    End Sub

    Private Function GetMyComputerItems() As List(Of ToolStripItem)
        Dim items As New List(Of ToolStripItem)

        ' Each drive yields exactly one item whether or not it is ready, so the submenu has one
        ' entry per reported drive.
        For Each drive In My.Computer.FileSystem.Drives
            Dim driveName, size, newLine As String

            If drive.IsReady = True Then
                driveName = drive.VolumeLabel
                ' The localized template carries %SIZE% and %FREESPACE% placeholders, which are
                ' replaced by the formatted total bytes and free bytes.
                size = GetString("MYCOMPUTER", "Size").Replace("%SIZE%", smx.FileSystem.FileFunctions.GetByteSizeString(drive.TotalSize)).Replace("%FREESPACE%", smx.FileSystem.FileFunctions.GetByteSizeString(drive.AvailableFreeSpace))
                ' In Visual Basic, comparing a String to Nothing with = is also true for an empty
                ' string, so an unlabelled drive shows its DriveType name instead.
                If driveName = Nothing Then
                    driveName = drive.DriveType.ToString()
                End If

                If size Is Nothing Then
                    size = smx.FileSystem.FileFunctions.GetByteSizeString(0)
                End If
            Else
                ' A drive that is not ready is not asked for its label or sizes; it gets its type
                ' name and the zero-size string.
                driveName = drive.DriveType.ToString()
                size = smx.FileSystem.FileFunctions.GetByteSizeString(0)
            End If

            ' For example, label "Data", root "D:\" and a size line give "Data (D:\)", then a line
            ' break, then the size text.
            newLine = driveName + " (" + drive.Name + ")" + vbNewLine + size
            ' The root name becomes the folder path. Both size arguments use SubMenuIconSize, so
            ' drive items follow the size chosen in SetProperties.
            Dim f As New Folder(newLine, drive.Name, SubMenuIconSize, SubMenuIconSize)
            items.Add(f)
        Next

        Return items
    End Function

    Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
        Get
            Dim propertieSet As New List(Of StartMenuExMenuItem.ItemProperty)
            With propertieSet
                .Add(New StartMenuExMenuItem.ItemProperty(GetString("PLUGINS", "Text"), "", GetString("PLUGINS", "TextDescription")))
                .Add(New StartMenuExMenuItem.ItemProperty(GetString("PLUGINS", "Icon"), "", GetString("PLUGINS", "IconDescription")))
                ' The submenu size property defaults to the localized "Small" string, which
                ' SetProperties maps back to IconSizes.Small.
                .Add(New StartMenuExMenuItem.ItemProperty(GetString("PLUGINS", "SubMenuSize"), GetString("PLUGINS", "Small"), GetString("PLUGINS", "SubMenuSizeDescription")))
            End With

            Return propertieSet
        End Get
    End Property

    Public Overrides Sub MenuClosing()

    End Sub

    ''' <summary>
    ''' A property is recognized only when its name equals one of the localized names from
    ''' Properties, ignoring case; other names are skipped.
    ''' </summary>
    Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty))
        For Each p In Properties
            Dim name = p.Name.ToLower()
            If name = GetString("PLUGINS", "Text").ToLower() Then
                'Text
                MyBase.Text = p.Value
            ElseIf name = GetString("PLUGINS", "Icon").ToLower() Then
                'Icon
                _icon = p.Value
            ElseIf name = GetString("PLUGINS", "SubMenuSize").ToLower() Then
                'SubMenuIconSize
                Dim value = p.Value.ToLower()
                ' A value other than Small, Medium or Large leaves SubMenuIconSize unchanged.
                If value = GetString("PLUGINS", "Small").ToLower() Then
                    SubMenuIconSize = IconSizes.Small
                ElseIf value = GetString("PLUGINS", "Medium").ToLower() Then
                    SubMenuIconSize = IconSizes.Medium
                ElseIf value = GetString("PLUGINS", "Large").ToLower() Then
                    SubMenuIconSize = IconSizes.Large
                End If
            End If
        Next
    End Sub

    Public Overrides ReadOnly Property Description() As String
        Get
            Return GetString("MYCOMPUTER", "Description")
        End Get
    End Property

    Public Overrides ReadOnly Property AutoClearItems() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub OnMenuReLoaded()

    End Sub

    Public Overrides Sub OnApplicationExit()

    End Sub
End Class
