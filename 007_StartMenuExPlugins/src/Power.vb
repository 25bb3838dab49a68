' Builds a menu entry whose submenu offers log off, turn off, restart, standby and hibernate, each
' invoking the matching smx.Shell.Power call when the left mouse button is released. The outer
' Power item holds all configuration: SetProperties fills its caption, its own icon path, the
' submenu icon size and one icon path per action. Each time the menu opens, MenuOpening discards
' the previous submenu and GetPowerItems builds fresh private child items from those fields, so
' configuration changes appear on the next opening. The children receive everything through their
' constructor and keep only an icon path.
Imports smx.Shell.Icons
Imports smx.MenuSystem
Imports smx.Shell
Imports smx.Language

Public Class Power
    Inherits StartMenuExMenuItem

    ''' <summary>
    ''' Path for the Power entry's own icon, read by GetIconIndex.
    ''' </summary>
    Private icon As String
    ''' <summary>
    ''' Per-action icon paths, each set only through SetProperties and handed to the matching child
    ''' when MenuOpening rebuilds the submenu; a path never set stays Nothing, which makes that
    ''' child's GetIconIndex skip extraction.
    ''' </summary>
    Private logOffIcon As String
    Private turnOffIcon As String
    Private restartIcon As String
    Private standbyIcon As String
    Private hibernateIcon As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Only the outer icon is taken here; the five action icon paths stay Nothing until
    ''' SetProperties runs.
    ''' </summary>
    Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As IconSizes, ByVal subMenuIconSize As IconSizes)
        MyBase.New(text, iconSize, subMenuIconSize)
        Me.icon = icon
    End Sub

    ''' <summary>
    ''' True marks this entry as opening a submenu, whose items are created lazily in MenuOpening
    ''' rather than in the constructor.
    ''' </summary>
    Public Overrides Function ContainsSubMenus() As Boolean
        Return True
    End Function

    Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
        ' A Nothing path skips ExtractIcon and the function falls through to Integer's default 0;
        ' an empty string set by SetProperties still goes to ExtractIcon.
        If icon IsNot Nothing Then
            Return Icons.ExtractIcon(icon, IconSize)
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
    ''' Runs on every opening: clearing first keeps the five actions and the separator from being
    ''' appended again each time, and rebuilding picks up icon paths and SubMenuIconSize changed
    ''' since the last opening.
    ''' </summary>
    Public Overrides Sub MenuOpening()
        DropDownItems.Clear()
        ' ToArray is needed because ToolStripItemCollection.AddRange takes an array of
        ' ToolStripItem, not a List.
        DropDownItems.AddRange(GetPowerItems.ToArray)
    End Sub

    Public Overrides Sub RightMouseDown()

    End Sub

    Public Overrides Sub RightMouseUp()

    End Sub

    ''' <summary>
    ''' Returns six items in display order: three session actions, a separator, then the two sleep
    ''' actions. Captions come from the POWER language section, and every child gets the parent's
    ''' SubMenuIconSize as its own icon size.
    ''' </summary>
    Private Function GetPowerItems() As List(Of System.Windows.Forms.ToolStripItem)
        Dim items As New List(Of System.Windows.Forms.ToolStripItem)
        items.Add(New PowerLogOff(Language.GetString("POWER", "LogOff"), logOffIcon, SubMenuIconSize))
        items.Add(New PowerTurnOff(Language.GetString("POWER", "TurnOff"), turnOffIcon, SubMenuIconSize))
        items.Add(New PowerRestart(Language.GetString("POWER", "Restart"), restartIcon, SubMenuIconSize))
        ' The separator is a plain ToolStripSeparator rather than a StartMenuExMenuItem, which is
        ' why the list is typed as ToolStripItem.
        items.Add(New System.Windows.Forms.ToolStripSeparator())
        items.Add(New PowerStandby(Language.GetString("POWER", "Standby"), standbyIcon, SubMenuIconSize))
        items.Add(New PowerHibernate(Language.GetString("POWER", "Hibernate"), hibernateIcon, SubMenuIconSize))
        Return items
    End Function

    ''' <summary>
    ''' Child action item for log off; it and its four siblings differ only in caption, icon path
    ''' and the smx.Shell.Power method called from LeftMouseUp.
    ''' </summary>
    Private Class PowerLogOff
        Inherits StartMenuExMenuItem

        Private icon As String

        Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As IconSizes)
            ' The single size argument is passed as both the icon size and the submenu icon size;
            ' this leaf item reports no submenus, so only the first is used for its own icon.
            MyBase.New(text, iconSize, iconSize)
            Me.icon = icon
        End Sub

        Public Overrides Function ContainsSubMenus() As Boolean
            Return False
        End Function

        Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
            ' Same Nothing check as the parent: with no log off icon path configured, no
            ' extraction happens and 0 is returned.
            If icon IsNot Nothing Then
                Return Icons.ExtractIcon(icon, IconSize)
            End If
        End Function

        Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean
            Return False
        End Function

        Public Overrides Sub LeftDoubleClick()

        End Sub

        Public Overrides Sub LeftMouseDown()

        End Sub

        ''' <summary>
        ''' The action runs on button release; LeftMouseDown and LeftDoubleClick are empty, so
        ''' pressing or double-clicking triggers nothing here.
        ''' </summary>
        Public Overrides Sub LeftMouseUp()
            smx.Shell.Power.LogOff()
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

        Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty))

        End Sub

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

    ''' <summary>
    ''' Child item that turns the machine off on left-button release; GetPowerItems builds it with
    ''' the TurnOff caption and turnOffIcon.
    ''' </summary>
    Private Class PowerTurnOff
        Inherits StartMenuExMenuItem

        Private icon As String

        Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As IconSizes)
            MyBase.New(text, iconSize, iconSize)
            Me.icon = icon
        End Sub

        Public Overrides Function ContainsSubMenus() As Boolean
            Return False
        End Function

        Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
            If icon IsNot Nothing Then
                Return Icons.ExtractIcon(icon, IconSize)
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
            smx.Shell.Power.TurnOff()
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

        Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty))

        End Sub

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

    ''' <summary>
    ''' Child item for restart, placed last before the separator in GetPowerItems and built with
    ''' restartIcon.
    ''' </summary>
    Private Class PowerRestart
        Inherits StartMenuExMenuItem

        Private icon As String

        Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As IconSizes)
            MyBase.New(text, iconSize, iconSize)
            Me.icon = icon
        End Sub

        Public Overrides Function ContainsSubMenus() As Boolean
            Return False
        End Function

        Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
            If icon IsNot Nothing Then
                Return Icons.ExtractIcon(icon, IconSize)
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
            smx.Shell.Power.Restart()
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

        Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty))

        End Sub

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

    ''' <summary>
    ''' Child item for standby, the first entry after the separator, built with standbyIcon.
    ''' </summary>
    Private Class PowerStandby
        Inherits StartMenuExMenuItem

        Private icon As String

        Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As IconSizes)
            MyBase.New(text, iconSize, iconSize)
            Me.icon = icon
        End Sub

        Public Overrides Function ContainsSubMenus() As Boolean
            Return False
        End Function

        Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
            If icon IsNot Nothing Then
                Return Icons.ExtractIcon(icon, IconSize)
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
            smx.Shell.Power.Standby()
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

        Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty))

        End Sub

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

    ''' <summary>
    ''' Child item for hibernate, the last entry in the submenu, built with hibernateIcon.
    ''' </summary>
    Private Class PowerHibernate
        Inherits StartMenuExMenuItem

        Private icon As String

        Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As IconSizes)
            MyBase.New(text, iconSize, iconSize)
            Me.icon = icon
        End Sub

        Public Overrides Function ContainsSubMenus() As Boolean
            Return False
        End Function

        Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
            If icon IsNot Nothing Then
                Return Icons.ExtractIcon(icon, IconSize)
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
            smx.Shell.Power.Hibernate()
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

        Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty))

        End Sub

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

    ''' <summary>
    ''' Extends the three generic entries also used by Popup with five per-action icon entries;
    ''' every name here must match a Case in SetProperties, which compares against the same
    ''' GetString keys.
    ''' </summary>
    Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty)
        Get
            Dim props As New List(Of StartMenuExMenuItem.ItemProperty)
            With props
                .Add(New ItemProperty(Language.GetString("PLUGINS", "Text"), "", Language.GetString("PLUGINS", "TextDescription")))
                .Add(New ItemProperty(Language.GetString("PLUGINS", "Icon"), "", Language.GetString("PLUGINS", "IconDescription")))
                ' SubMenuSize defaults to the localized Small string, which SetProperties maps
                ' back to IconSizes.Small.
                .Add(New ItemProperty(Language.GetString("PLUGINS", "SubMenuSize"), Language.GetString("PLUGINS", "Small"), Language.GetString("PLUGINS", "SubMenuSizeDescription")))
                ' The five action icon entries default to empty strings; once passed back through
                ' SetProperties, an empty string is stored rather than Nothing, so ExtractIcon is
                ' then called for that child.
                .Add(New ItemProperty(Language.GetString("POWER", "LogOffIcon"), "", Language.GetString("POWER", "LogOffIconDescription")))
                .Add(New ItemProperty(Language.GetString("POWER", "TurnOffIcon"), "", Language.GetString("POWER", "TurnOffIconDescription")))
                .Add(New ItemProperty(Language.GetString("POWER", "RestartIcon"), "", Language.GetString("POWER", "RestartIconDescription")))
                .Add(New ItemProperty(Language.GetString("POWER", "StandbyIcon"), "", Language.GetString("POWER", "StandbyIconDescription")))
                .Add(New ItemProperty(Language.GetString("POWER", "HibernateIcon"), "", Language.GetString("POWER", "HibernateIconDescription")))
            End With

            Return props
        End Get
    End Property

    Public Overrides Sub MenuClosing()

    End Sub

    Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty))
        For Each p As StartMenuExMenuItem.ItemProperty In Properties
            ' Names are lowercased on both sides, so matching ignores case; entries with unknown
            ' names are skipped, and a later entry with the same name overwrites an earlier one.
            Select Case p.Name.ToLower
                Case Language.GetString("PLUGINS", "Text").ToLower
                    Me.Text = p.Value
                Case Language.GetString("PLUGINS", "Icon").ToLower
                    Me.icon = p.Value
                Case Language.GetString("PLUGINS", "SubMenuSize").ToLower
                    ' A size value matching none of Small, Medium or Large leaves SubMenuIconSize
                    ' as it was; a new size reaches the children only when MenuOpening next
                    ' rebuilds them.
                    Select Case p.Value.ToLower
                        Case Language.GetString("PLUGINS", "Small").ToLower
                            Me.SubMenuIconSize = IconSizes.Small
                        Case Language.GetString("PLUGINS", "Medium").ToLower
                            Me.SubMenuIconSize = IconSizes.Medium
                        Case Language.GetString("PLUGINS", "Large").ToLower
                            Me.SubMenuIconSize = IconSizes.Large
                    End Select
                ' Each action icon path is only stored here; the existing children keep their old
                ' path until the menu opens again.
                Case Language.GetString("POWER", "LogOffIcon").ToLower
                    Me.logOffIcon = p.Value
                Case Language.GetString("POWER", "TurnOffIcon").ToLower
                    Me.turnOffIcon = p.Value
                Case Language.GetString("POWER", "RestartIcon").ToLower
                    Me.restartIcon = p.Value
                Case Language.GetString("POWER", "StandbyIcon").ToLower
                    Me.standbyIcon = p.Value
                Case Language.GetString("POWER", "HibernateIcon").ToLower
                    Me.hibernateIcon = p.Value
            End Select
        Next
    End Sub

    Public Overrides ReadOnly Property Description() As String
        Get
            Return Language.GetString("POWER", "Description")
        End Get
    End Property

    ''' <summary>
    ''' Returns True, whereas Popup returns False; MenuOpening clears its own DropDownItems before
    ''' adding new ones in either case.
    ''' </summary>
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
