' Defines four menu item types: a connections submenu, a control panel submenu, a configurable
' program launcher and a file item, each overriding the StartMenuExMenuItem hooks. The two submenu
' types fill their drop-downs in MenuOpening with nested private item classes, and those children
' act on LeftMouseUp. Configuration goes through a Properties list of localized names with
' defaults and a matching SetProperties. SetProperties compares incoming names with the same
' localized labels to fill private fields. GetIconIndex turns those fields into an icon index with
' Icons.ExtractIcon at the item's IconSize.
Imports System.IO
Imports smx.Language
Imports smx.MenuSystem
Imports System.Windows.Forms
Imports smx.Shell
Imports smx.Networking

''' <summary>
''' Submenu that lists the named network connections in sorted order, followed by an entry that
''' opens the full connections view. Its three icon fields are set through SetProperties and read
''' again on every opening.
''' </summary>
Public Class Connections
    Inherits StartMenuExMenuItem

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' iconSize sizes this item's own icon, and subMenuIconSize is handed to every child built in
    ''' GetConnectToItems, so children draw at that size rather than at the parent's.
    ''' </summary>
    Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As Icons.IconSizes, ByVal subMenuIconSize As Icons.IconSizes)
        MyBase.New(text, iconSize, subMenuIconSize)
        Me.icon = icon
    End Sub

    Public Overrides Function ContainsSubMenus() As Boolean
        Return True
    End Function

    Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
        If Not (icon Is Nothing) Then
            Return Icons.ExtractIcon(icon, Me.IconSize)
        End If
    End Function

    Public Overrides Function ItemDrag(ByRef data As DataObject) As Boolean

    End Function

    Public Overrides Sub LeftDoubleClick()
        ' Opens the same shell target as ShowAllConnections.LeftMouseUp, so a double click on the
        ' parent and a click on the last child do the same thing.
        ProcessStarter.StartProcess("explorer.exe", "::{7007ACC7-3202-11D1-AAD2-00805FC1270E}")
    End Sub

    Public Overrides Sub LeftMouseDown()
    End Sub

    Public Overrides Sub LeftMouseUp()

    End Sub

    Public Overrides Sub MenuOpening()
        ' The new items are gathered before Clear runs, so if GetConnectToItems throws, the old
        ' drop-down contents are still in place. The list is rebuilt on every opening, which
        ' matches AutoClearItems returning True.
        Dim ConnectionItems As List(Of ToolStripItem) = GetConnectToItems()
        Me.DropDownItems.Clear()
        AddHeaderItem()
        Me.DropDownItems.AddRange(ConnectionItems.ToArray)
    End Sub

    Public Overrides Sub RightMouseDown()

    End Sub

    Public Overrides Sub RightMouseUp()

    End Sub

    ''' <summary>
    ''' Builds one Connection per name, then a separator, then the show-all entry. For example,
    ''' names {"VPN", "Dial"} are sorted to Dial, VPN, giving four entries: Dial, VPN, separator,
    ''' show-all. With no names, the only entry is show-all.
    ''' </summary>
    Private Function GetConnectToItems() As List(Of ToolStripItem)
        Dim ConnectionItems As New List(Of ToolStripItem)
        Dim ConnectionNames As String() = smx.Networking.Connections.GetConnectionNames

        If Not ConnectionNames Is Nothing Then
            ' Array.Sort sorts the returned array in place with the default string comparer, so
            ' menu order does not depend on the order the names come back in.
            Array.Sort(ConnectionNames)

            If Not ConnectionNames Is Nothing Then
                For Each ConnectionName As String In ConnectionNames
                    ' connectionIcon is read here at build time, so a value changed through
                    ' SetProperties shows up the next time the menu opens.
                    Dim ConnectionItem As New Connection(ConnectionName, connectionIcon, SubMenuIconSize)
                    ConnectionItems.Add(ConnectionItem)
                Next
            End If
        End If

        ' The separator is added only when at least one connection precedes it, so the show-all
        ' entry never sits below a bare separator.
        If ConnectionItems.Count > 0 Then
            ConnectionItems.Add(New ToolStripSeparator)
        End If

        ' The caption comes from the CONNECTIONS language section, so it follows the current
        ' language rather than the Text property.
        Dim ShowAllConnectionItem As New ShowAllConnections(Language.GetString("CONNECTIONS", "ShowAllConnections"), showAllConnectionsIcon, SubMenuIconSize)
        ConnectionItems.Add(ShowAllConnectionItem)

        Return ConnectionItems
    End Function

    ''' <summary>
    ''' Each entry's name is a localized label, and SetProperties recognises the same labels. A key
    ''' changed here must also change there, or the setting is silently ignored. Defaults are empty
    ''' except the submenu size, which defaults to the localized word for Small.
    ''' </summary>
    Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty)
        Get
            Dim props As List(Of StartMenuExMenuItem.ItemProperty) = New List(Of StartMenuExMenuItem.ItemProperty)
            With props
                .Add(New ItemProperty(Language.GetString("PLUGINS", "Text"), "", Language.GetString("PLUGINS", "TextDescription")))
                .Add(New ItemProperty(Language.GetString("PLUGINS", "Icon"), "", Language.GetString("PLUGINS", "IconDescription")))
                .Add(New ItemProperty(Language.GetString("PLUGINS", "SubMenuSize"), Language.GetString("PLUGINS", "Small"), Language.GetString("PLUGINS", "SubMenuSizeDescription")))
                .Add(New ItemProperty(Language.GetString("CONNECTIONS", "ConnectionIcon"), "", Language.GetString("CONNECTIONS", "ConnectionIconDescription")))
                .Add(New ItemProperty(Language.GetString("CONNECTIONS", "ShowAllIcon"), "", Language.GetString("CONNECTIONS", "ShowAllIconDescription")))
            End With
            Return props
        End Get
    End Property

    Public Overrides Sub MenuClosing()

    End Sub

    Public Overrides Sub SetProperties(Properties As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty))
        For Each p As ItemProperty In Properties
            ' Names are compared after lowercasing both sides, so matching against the current
            ' language's labels ignores case. Names that match no label fall through every branch
            ' and are ignored.
            Dim pname As String = p.Name.ToLower
            If pname = Language.GetString("PLUGINS", "Text").ToLower Then
                Me.Text = p.Value
            ElseIf pname = Language.GetString("PLUGINS", "Icon").ToLower Then
                icon = p.Value
            ElseIf pname = Language.GetString("PLUGINS", "SubMenuSize").ToLower Then
                ' The value is matched the same way. For example, "MEDIUM" against a label
                ' "Medium" gives Icons.IconSizes.Medium, while a value matching none of the three
                ' labels leaves SubMenuIconSize as it was.
                Dim iSize As String = p.Value.ToLower
                If iSize = Language.GetString("PLUGINS", "Small").ToLower Then
                    SubMenuIconSize = Icons.IconSizes.Small
                ElseIf iSize = Language.GetString("PLUGINS", "Medium").ToLower Then
                    SubMenuIconSize = Icons.IconSizes.Medium
                ElseIf iSize = Language.GetString("PLUGINS", "Large").ToLower Then
                    SubMenuIconSize = Icons.IconSizes.Large
                End If
            ElseIf pname = Language.GetString("CONNECTIONS", "ConnectionIcon").ToLower Then
                connectionIcon = p.Value
            ElseIf pname = Language.GetString("CONNECTIONS", "ShowAllIcon").ToLower Then
                showAllConnectionsIcon = p.Value
            End If
        Next
    End Sub

    Public Overrides ReadOnly Property Description() As String
        Get
            Return Language.GetString("CONNECTIONS", "Description")
        End Get
    End Property

    ''' <summary>
    ''' True here pairs with MenuOpening rebuilding the whole drop-down each time it opens.
    ''' </summary>
    Public Overrides ReadOnly Property AutoClearItems() As Boolean
        Get
            Return True
        End Get
    End Property

#Region "Connection & ShowAllConnections classes"
    ''' <summary>
    ''' A single connection entry whose Text is the connection name. That name is all it needs to
    ''' launch the connection on click.
    ''' </summary>
    Private Class Connection
        Inherits StartMenuExMenuItem

        Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As Icons.IconSizes)
            ' The same size is used for the item and for its submenu argument, since the entry has
            ' no submenu of its own.
            MyBase.New(text, iconSize, iconSize)
            Me.icon = icon
        End Sub

        Public Overrides Function ContainsSubMenus() As Boolean
            Return False
        End Function

        Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
            If Not (icon Is Nothing) Then
                Return Icons.ExtractIcon(icon, Me.IconSize)
            End If
        End Function

        Private icon As String

        Public Overrides Function ItemDrag(ByRef data As DataObject) As Boolean

        End Function

        Public Overrides Sub LeftDoubleClick()

        End Sub

        Public Overrides Sub LeftMouseDown()

        End Sub

        Public Overrides Sub LeftMouseUp()
            Dim con As String = Text
            ' The name is wrapped in double quotes after -d so that a name containing spaces
            ' reaches rasphone.exe as one argument.
            ProcessStarter.StartProcess("rasphone.exe", "-d """ & con & """")
        End Sub

        Public Overrides Sub MenuOpening()

        End Sub

        Public Overrides Sub RightMouseDown()

        End Sub

        Public Overrides Sub RightMouseUp()

        End Sub

        Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty)
            Get

            End Get
        End Property

        Public Overrides Sub MenuClosing()

        End Sub

        Public Overrides Sub SetProperties(Properties As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty))

        End Sub

        Public Overrides ReadOnly Property Description() As String
            Get

            End Get
        End Property

        Public Overrides ReadOnly Property AutoClearItems() As Boolean
            Get

            End Get
        End Property

        Public Overrides Sub OnApplicationExit()

        End Sub

        Public Overrides Sub OnMenuReLoaded()

        End Sub
    End Class


    ''' <summary>
    ''' Last entry of the connections submenu. A single click opens the same shell target the parent
    ''' opens on double click.
    ''' </summary>
    Private Class ShowAllConnections
        Inherits StartMenuExMenuItem

        Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As Icons.IconSizes)
            MyBase.New(text, iconSize, iconSize)
            Me.icon = icon
        End Sub

        Public Overrides Function ContainsSubMenus() As Boolean
            Return False
        End Function

        Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
            If Not (icon Is Nothing) Then
                Return Icons.ExtractIcon(icon, Me.IconSize)
            End If
        End Function

        Private icon As String

        Public Overrides Function ItemDrag(ByRef data As DataObject) As Boolean

        End Function

        Public Overrides Sub LeftDoubleClick()

        End Sub

        Public Overrides Sub LeftMouseDown()

        End Sub

        Public Overrides Sub LeftMouseUp()
            ProcessStarter.StartProcess("explorer.exe", "::{7007ACC7-3202-11D1-AAD2-00805FC1270E}")
        End Sub

        Public Overrides Sub MenuOpening()

        End Sub

        Public Overrides Sub RightMouseDown()

        End Sub

        Public Overrides Sub RightMouseUp()

        End Sub

        Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty)
            Get

            End Get
        End Property

        Public Overrides Sub MenuClosing()

        End Sub

        Public Overrides Sub SetProperties(Properties As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty))

        End Sub

        Public Overrides ReadOnly Property Description() As String
            Get

            End Get
        End Property

        Public Overrides ReadOnly Property AutoClearItems() As Boolean
            Get

            End Get
        End Property

        Public Overrides Sub OnApplicationExit()

        End Sub

        Public Overrides Sub OnMenuReLoaded()

        End Sub
    End Class

#End Region


    Public Overrides Sub OnApplicationExit()

    End Sub

    Public Overrides Sub OnMenuReLoaded()

    End Sub

    ''' <summary>
    ''' Icon path for the submenu item itself. The two fields below hold the icon paths passed to
    ''' each Connection child and to the show-all child when the drop-down is built.
    ''' </summary>
    Private icon As String
    Private connectionIcon As String
    Private showAllConnectionsIcon As String
End Class

''' <summary>
''' Submenu of shell control panel items. It loads them on the first opening and keeps them
''' afterwards, in contrast to Connections, which rebuilds every time.
''' </summary>
Public Class ControlPanel
    Inherits StartMenuExMenuItem

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' A single iconSize serves both as this item's size and as the initial SubMenuIconSize.
    ''' SetProperties can later change the submenu size on its own.
    ''' </summary>
    Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As Icons.IconSizes)
        MyBase.New(text, iconSize, iconSize)
        Me.icon = icon
    End Sub

    Public Overrides Function ContainsSubMenus() As Boolean
        Return True
    End Function

    Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
        If Not (icon Is Nothing) Then
            Return Icons.ExtractIcon(icon, Me.IconSize)
        End If
        ' -1 is the result when no icon path has been configured.
        Return -1
    End Function

    Private icon As String

    Public Overrides Function ItemDrag(ByRef data As DataObject) As Boolean
        Return False
    End Function

    Public Overrides Sub LeftDoubleClick()
        ' A double click on the parent launches "Control" through ProcessStarter, while single
        ' clicks on children open individual items.
        ProcessStarter.StartProcess("Control")
    End Sub

    Public Overrides Sub LeftMouseDown()

    End Sub

    Public Overrides Sub LeftMouseUp()

    End Sub

    Public Overrides Sub MenuOpening()
        ' Items are loaded only while the drop-down holds exactly one entry. Once it has been
        ' filled and holds more than one, later openings reuse it instead of querying the shell
        ' again. Because of that, a SubMenuIconSize changed after the first load does not resize
        ' the existing children.
        If DropDownItems.Count = 1 Then
            Dim items As List(Of ControlPanelItem) = Me.GetItems
            DropDownItems.Clear()
            Me.AddHeaderItem()
            DropDownItems.AddRange(items.ToArray)
        End If
    End Sub

    Public Overrides Sub RightMouseDown()

    End Sub

    Public Overrides Sub RightMouseUp()

    End Sub

    Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty)
        Get
            Dim props As List(Of StartMenuExMenuItem.ItemProperty) = New List(Of StartMenuExMenuItem.ItemProperty)
            With props
                .Add(New ItemProperty(Language.GetString("PLUGINS", "Text"), "", Language.GetString("PLUGINS", "TextDescription")))
                .Add(New ItemProperty(Language.GetString("PLUGINS", "Icon"), "", Language.GetString("PLUGINS", "IconDescription")))
                .Add(New ItemProperty(Language.GetString("PLUGINS", "SubMenuSize"), Language.GetString("PLUGINS", "Small"), Language.GetString("PLUGINS", "SubMenuSizeDescription")))
            End With
            Return props
        End Get
    End Property

    Public Overrides Sub MenuClosing()

    End Sub

    Public Overrides Sub SetProperties(Properties As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty))
        For Each p As ItemProperty In Properties
            Dim pname As String = p.Name.ToLower
            If pname = Language.GetString("PLUGINS", "Text").ToLower Then
                Me.Text = p.Value
            ElseIf pname = Language.GetString("PLUGINS", "Icon").ToLower Then
                icon = p.Value
            ElseIf pname = Language.GetString("PLUGINS", "SubMenuSize").ToLower Then
                Dim iSize As String = p.Value.ToLower
                If iSize = Language.GetString("PLUGINS", "Small").ToLower Then
                    SubMenuIconSize = Icons.IconSizes.Small
                ElseIf iSize = Language.GetString("PLUGINS", "Medium").ToLower Then
                    SubMenuIconSize = Icons.IconSizes.Medium
                ElseIf iSize = Language.GetString("PLUGINS", "Large").ToLower Then
                    SubMenuIconSize = Icons.IconSizes.Large
                End If
            End If
        Next
    End Sub

    Public Overrides ReadOnly Property Description() As String
        Get
            Return Language.GetString("CONTROLPANEL", "Description")
        End Get
    End Property

    ''' <summary>
    ''' False keeps the drop-down filled by MenuOpening between openings, and the count check in
    ''' MenuOpening relies on that.
    ''' </summary>
    Public Overrides ReadOnly Property AutoClearItems() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Creates a fresh smx.Shell.ControlPanel on each call and wraps every item it reports. Each
    ''' wrapper uses the SubMenuIconSize in effect at the moment of the call.
    ''' </summary>
    Private Function GetItems() As List(Of ControlPanelItem)
        Dim itms As New List(Of ControlPanelItem)
        Dim cp As New smx.Shell.ControlPanel()
        For Each CPItem As smx.Shell.ControlPanel.ControlPanelItem In cp.GetControlPanelItems
            Dim pItem As New ControlPanelItem(CPItem, SubMenuIconSize)
            itms.Add(pItem)
        Next
        Return itms
    End Function

    ''' <summary>
    ''' Wraps one shell control panel item. It takes its caption, its icon index and its open action
    ''' from the wrapped item rather than from properties.
    ''' </summary>
    Private Class ControlPanelItem
        Inherits StartMenuExMenuItem
        Private Item As smx.Shell.ControlPanel.ControlPanelItem

        Public Sub New(ByVal Item As smx.Shell.ControlPanel.ControlPanelItem, ByVal IconSize As Icons.IconSizes)
            MyBase.New(Item.Text, IconSize, IconSize)
            ' The wrapped item is kept for the lifetime of the menu entry, because both
            ' GetIconIndex and LeftMouseUp read it later.
            Me.Item = Item
        End Sub

        Public Overrides ReadOnly Property AutoClearItems() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides Function ContainsSubMenus() As Boolean
            Return False
        End Function

        Public Overrides ReadOnly Property Description() As String
            Get

            End Get
        End Property

        Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
            ' The index comes straight from the wrapped item. The Icons argument is not used, so
            ' no extraction happens for these entries.
            Return Item.IconIndex
        End Function

        Public Overrides Function ItemDrag(ByRef data As DataObject) As Boolean
            Return False
        End Function

        Public Overrides Sub LeftDoubleClick()

        End Sub

        Public Overrides Sub LeftMouseDown()

        End Sub

        Public Overrides Sub LeftMouseUp()
            ' A single click delegates opening to the wrapped shell item.
            Item.Open()
        End Sub

        Public Overrides Sub MenuClosing()

        End Sub

        Public Overrides Sub MenuOpening()

        End Sub

        Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty)
            Get

            End Get
        End Property

        Public Overrides Sub RightMouseDown()

        End Sub

        Public Overrides Sub RightMouseUp()

        End Sub

        Public Overrides Sub SetProperties(Properties As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty))

        End Sub

        Public Overrides Sub OnApplicationExit()

        End Sub

        Public Overrides Sub OnMenuReLoaded()

        End Sub
    End Class

    Public Overrides Sub OnApplicationExit()

    End Sub

    Public Overrides Sub OnMenuReLoaded()

    End Sub
End Class

''' <summary>
''' Launcher item configured entirely through properties: text, icon, executable path and arguments.
''' It has no submenu.
''' </summary>
Public Class Exec
    Inherits StartMenuExMenuItem

    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Function ContainsSubMenus() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' With no icon configured (SetProperties gives an empty text for it), the icon is taken
    ''' from the executable at path.
    ''' </summary>
    Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
        If String.IsNullOrEmpty(icon) Then
            Return Icons.ExtractIcon(path, Me.IconSize)
        Else
            Return Icons.ExtractIcon(icon, Me.IconSize)
        End If
    End Function

    Public Overrides Function ItemDrag(ByRef data As DataObject) As Boolean
        Return False
    End Function

    Public Overrides Sub LeftDoubleClick()

    End Sub

    Public Overrides Sub LeftMouseDown()

    End Sub

    Public Overrides Sub LeftMouseUp()
        ' Exceptions from Process.Start are caught and not rethrown, so a click on a bad path ends
        ' here without further effect.
        Try
            System.Diagnostics.Process.Start(path, arguments)
        Catch ex As Exception

        End Try
    End Sub

    Public Overrides Sub MenuOpening()

    End Sub

    Public Overrides Sub RightMouseDown()

    End Sub

    Public Overrides Sub RightMouseUp()
        ' The shell context menu appears only when path names an existing file. A directory or a
        ' bare command name fails File.Exists, so no menu is shown for it.
        If IO.File.Exists(path) Then
            Me.ShowShellContextMenu(path)
        End If
    End Sub

    ''' <summary>
    ''' Path and Arguments come from the EXEC language section, while Text and Icon share the
    ''' PLUGINS labels used by the other items. SetProperties must be kept matching these names.
    ''' </summary>
    Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty)
        Get
            Dim props As List(Of StartMenuExMenuItem.ItemProperty) = New List(Of StartMenuExMenuItem.ItemProperty)
            With props
                .Add(New ItemProperty(Language.GetString("PLUGINS", "Text"), "", Language.GetString("PLUGINS", "TextDescription")))
                .Add(New ItemProperty(Language.GetString("PLUGINS", "Icon"), "", Language.GetString("PLUGINS", "IconDescription")))
                .Add(New ItemProperty(Language.GetString("EXEC", "Path"), "", Language.GetString("EXEC", "PathDescription")))
                .Add(New ItemProperty(Language.GetString("EXEC", "Arguments"), "", Language.GetString("EXEC", "ArgumentsDescription")))
            End With
            Return props
        End Get
    End Property

    Public Overrides Sub MenuClosing()

    End Sub

    Public Overrides Sub SetProperties(Properties As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty))
        ' Same case-insensitive matching against localized labels as the other items. Unmatched
        ' names are skipped, and a field that is never set stays Nothing.
        For Each p As ItemProperty In Properties
            Dim pname As String = p.Name.ToLower
            If pname = Language.GetString("PLUGINS", "Text").ToLower Then
                Me.Text = p.Value
            ElseIf pname = Language.GetString("PLUGINS", "Icon").ToLower Then
                icon = p.Value
            ElseIf pname = Language.GetString("EXEC", "Path").ToLower Then
                path = p.Value
            ElseIf pname = Language.GetString("EXEC", "Arguments").ToLower Then
                arguments = p.Value
            End If
        Next
    End Sub

    Public Overrides ReadOnly Property Description() As String
        Get
            Return Language.GetString("EXEC", "Description")
        End Get
    End Property

    Public Overrides ReadOnly Property AutoClearItems() As Boolean
        Get
            Return False
        End Get
    End Property

    Private path As String
    Private arguments As String
    Private icon As String

    Public Overrides Sub OnMenuReLoaded()

    End Sub

    Public Overrides Sub OnApplicationExit()

    End Sub

End Class

''' <summary>
''' Friend item for a single file path. A click opens the file, a right click shows its shell
''' context menu, and a drag carries it as a file drop. It has no properties of its own, so it is
''' built through its constructors.
''' </summary>
Friend Class File
    Inherits StartMenuExMenuItem

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Without an icon argument, the icon field stays Nothing, and GetIconIndex works from path
    ''' alone.
    ''' </summary>
    Public Sub New(ByVal text As String, ByVal path As String, ByVal iconSize As Icons.IconSizes, ByVal subMenuIconSize As Icons.IconSizes)
        MyBase.New(text, iconSize, subMenuIconSize)
        Me.path = path
    End Sub

    Public Sub New(ByVal text As String, ByVal path As String, ByVal icon As String, ByVal iconSize As Icons.IconSizes, ByVal subMenuIconSize As Icons.IconSizes)
        MyBase.New(text, iconSize, subMenuIconSize)
        Me.icon = icon
        Me.path = path
    End Sub

    Public Overrides Function ContainsSubMenus() As Boolean
        Return False
    End Function

    Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
        ' An icon is extracted from the file itself, and only when the path exists on disk at the
        ' time of the call.
        If IO.File.Exists(path) Then
            Return Icons.ExtractIcon(path, Me.IconSize)
        End If
    End Function

    Private path As String

    Private icon As String

    Public Overrides Function ItemDrag(ByRef data As DataObject) As Boolean
        ' Puts the single path into the data object as a file drop list. This is the only ItemDrag
        ' here that fills data and returns True. The others return False or have an empty body.
        Dim files As New System.Collections.Specialized.StringCollection
        files.Add(path)
        data.SetFileDropList(files)
        Return True
    End Function

    Public Overrides Sub LeftDoubleClick()

    End Sub

    Public Overrides Sub LeftMouseDown()

    End Sub

    Public Overrides Sub LeftMouseUp()
        ' ProcessStarter receives the path with no arguments.
        ProcessStarter.StartProcess(path)
    End Sub

    Public Overrides Sub MenuOpening()

    End Sub

    Public Overrides Sub RightMouseDown()

    End Sub

    Public Overrides Sub RightMouseUp()
        ' Unlike Exec.RightMouseUp, there is no File.Exists check before the shell menu is
        ' requested.
        Me.ShowShellContextMenu(path)
    End Sub

    Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty)
        Get

        End Get
    End Property

    Public Overrides Sub MenuClosing()

    End Sub

    Public Overrides Sub SetProperties(Properties As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty))

    End Sub

    Public Overrides ReadOnly Property Description() As String
        Get

        End Get
    End Property

    Public Overrides ReadOnly Property AutoClearItems() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Sub OnMenuReLoaded()

    End Sub

    Public Overrides Sub OnApplicationExit()

    End Sub

End Class
