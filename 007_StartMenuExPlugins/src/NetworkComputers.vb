' Builds a two-level network menu. Opening the top entry asks the networking helper for visible
' computers and adds one nested NetworkComputer item for each. Opening a computer asks for that
' computer's shares and lists each one as a folder item. The computer icon stored by SetProperties
' is passed to each nested item when it is created, so a changed icon reaches only items built
' afterwards. Double-clicking a computer starts its UNC root; the top entry itself ignores clicks.
Imports smx.MenuSystem
Imports smx.Shell
Imports smx.Shell.Icons
Imports smx.Language.Language

Public Class NetworkComputers
    Inherits StartMenuExMenuItem

    ''' <summary>
    ''' Represents one remote machine. It is created only by GetNetworkComputersItems and exposes no
    ''' editable properties.
    ''' </summary>
    Private Class NetworkComputer
        Inherits StartMenuExMenuItem

        ''' <summary>
        ''' One size serves both the item's own icon and its share submenu.
        ''' </summary>
        Public Sub New(ByVal text As String, ByVal icon As String, ByVal computer As String, ByVal iconSize As IconSizes)
            MyBase.New(text, iconSize, iconSize)
            _icon = icon
            _computer = computer
        End Sub

        Private _icon As String
        Private _computer As String

        Public Overrides Function ContainsSubMenus() As Boolean
            Return True
        End Function

        Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
            If _icon IsNot Nothing Then
                Return Icons.ExtractIcon(_icon, IconSize)
            End If
        End Function

        Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean

        End Function

        Public Overrides Sub LeftDoubleClick()
            ' For example, computer "SERVER1" starts the path "\\SERVER1".
            ProcessStarter.StartProcess("\\" + _computer)
        End Sub

        Public Overrides Sub LeftMouseDown()

        End Sub

        Public Overrides Sub LeftMouseUp()

        End Sub

        Public Overrides Sub MenuOpening()
            Dim items As List(Of ToolStripItem) = GetNetworkComputerItems()
            ' This check comes before any Clear, so when no shares come back, the shares shown
            ' last time stay in the submenu.
            If items.Count = 0 Then 'don't change the menu when empty
                Return
            End If

            Me.DropDownItems.Clear()
            Me.DropDownItems.AddRange(items.ToArray())
        End Sub

        Public Overrides Sub RightMouseDown()

        End Sub

        Public Overrides Sub RightMouseUp()

        End Sub

        Private Function GetNetworkComputerItems() As List(Of ToolStripItem)
            Dim items As New List(Of ToolStripItem)

            Dim shares As List(Of String) = smx.Networking.Shares.GetNetworkShares(_computer)

            For Each share In shares
                ' For example, share "docs" on "SERVER1" becomes "\\SERVER1\docs". That string is
                ' the folder path, while the bare share name is the label.
                Dim path As String = "\\" + _computer + "\" + share
                Dim f As New Folder(share, path, SubMenuIconSize, SubMenuIconSize)
                items.Add(f)
            Next

            Return items
        End Function

        ''' <summary>
        ''' Returning Nothing here goes with the empty SetProperties below: a single computer has
        ''' nothing to configure.
        ''' </summary>
        Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
            Get
                Return Nothing
            End Get
        End Property

        Public Overrides Sub MenuClosing()

        End Sub

        Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty))

        End Sub

        ''' <summary>
        ''' This getter and AutoClearItems below have no Return, so they yield Nothing and False.
        ''' </summary>
        Public Overrides ReadOnly Property Description() As String
            Get

            End Get
        End Property

        Public Overrides ReadOnly Property AutoClearItems() As Boolean
            Get

            End Get
        End Property

        Public Overrides Sub OnMenuReLoaded()

        End Sub

        Public Overrides Sub OnApplicationExit()

        End Sub
    End Class

    Public Sub New()

    End Sub

    Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As IconSizes, ByVal subMenuIconSize As IconSizes)
        MyBase.New(text, iconSize, subMenuIconSize)
        _icon = icon
    End Sub

    Private _icon As String
    ''' <summary>
    ''' Icon path given to every NetworkComputer item. It stays Nothing until SetProperties sees the
    ''' computer-icon property.
    ''' </summary>
    Private computerIcon As String

    Public Overrides Function ContainsSubMenus() As Boolean
        Return True
    End Function

    Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
        If _icon IsNot Nothing Then
            Return Icons.ExtractIcon(_icon, IconSize)
        End If
    End Function

    Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean

    End Function

    Public Overrides Sub LeftDoubleClick()

    End Sub

    Public Overrides Sub LeftMouseDown()

    End Sub

    Public Overrides Sub LeftMouseUp()

    End Sub

    Public Overrides Sub MenuOpening()
        ' Clearing comes before the empty check, so when no computers are found the submenu ends
        ' up with no items at all, not even the header.
        Me.DropDownItems.Clear()

        Dim items As List(Of ToolStripItem) = GetNetworkComputersItems()
        If items.Count = 0 Then 'don't change the menu when empty
            Return
        End If

        ' The header is added only after at least one computer has been found.
        AddHeaderItem()
        Me.DropDownItems.AddRange(items.ToArray())
    End Sub

    Public Overrides Sub RightMouseDown()

    End Sub

    Public Overrides Sub RightMouseUp()

    End Sub

    Private Function GetNetworkComputersItems() As List(Of ToolStripItem)
        Dim items As New List(Of ToolStripItem)

        ' A Nothing result is treated like an empty list, which leaves the returned list empty.
        Dim computers As List(Of String) = smx.Networking.Shares.GetNetworkComputers()

        If computers IsNot Nothing Then
            For Each computer In computers
                ' The computer name serves as both the label and the address used for shares and
                ' double-click.
                Dim n As New NetworkComputer(computer, computerIcon, computer, SubMenuIconSize)
                items.Add(n)
            Next
        End If

        Return items
    End Function

    Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
        Get
            Dim propertieSet As New List(Of StartMenuExMenuItem.ItemProperty)
            With propertieSet
                .Add(New StartMenuExMenuItem.ItemProperty(GetString("PLUGINS", "Text"), "", GetString("PLUGINS", "TextDescription")))
                .Add(New StartMenuExMenuItem.ItemProperty(GetString("PLUGINS", "Icon"), "", GetString("PLUGINS", "IconDescription")))
                .Add(New StartMenuExMenuItem.ItemProperty(GetString("PLUGINS", "SubMenuSize"), GetString("PLUGINS", "Small"), GetString("PLUGINS", "SubMenuSizeDescription")))

                ' This fourth property extends the three shared with the other plugins;
                ' SetProperties stores its value in computerIcon.
                .Add(New StartMenuExMenuItem.ItemProperty(GetString("NETWORKCOMPUTERS", "ComputerIcon"), "", GetString("NETWORKCOMPUTERS", "ComputerIconDescription")))
            End With
            Return propertieSet
        End Get
    End Property

    Public Overrides Sub MenuClosing()

    End Sub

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
                ' A value other than the three known sizes leaves SubMenuIconSize as it was.
                If value = GetString("PLUGINS", "Small").ToLower() Then
                    SubMenuIconSize = IconSizes.Small
                ElseIf value = GetString("PLUGINS", "Medium").ToLower() Then
                    SubMenuIconSize = IconSizes.Medium
                ElseIf value = GetString("PLUGINS", "Large").ToLower() Then
                    SubMenuIconSize = IconSizes.Large
                End If
            ElseIf name = GetString("NETWORKCOMPUTERS", "ComputerIcon").ToLower() Then
                computerIcon = p.Value
            End If
        Next
    End Sub

    Public Overrides ReadOnly Property Description() As String
        Get
            Return GetString("NETWORKCOMPUTERS", "Description")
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
