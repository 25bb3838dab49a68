' Builds a live submenu of messenger contacts, using MessengerAPI to read the signed-in user's
' status, groups and contacts each time the menu opens. MenuOpening calls GetMessengerItems, which
' picks one of three shapes from the Groups and OnlineOffline settings: one submenu per contact
' group, an Online/Offline split, or a flat list. It falls back to a launch item when the
' messenger process is not running, and to a sign-in item when the user is not signed in. Contact
' items open an instant message on left click and, on right click, fill their own dropdown from
' MSNContactMenuItems. SetProperties stores settings, including status icon paths, that
' GetContactIcon later reads for each contact's icon.
Imports smx.MenuSystem
Imports smx.Shell
Imports smx.Networking
Imports MessengerAPI
Imports smx.Language
Imports System.Collections.Generic
Imports System.Windows.Forms

Public Class MSNMessenger

    Inherits StartMenuExMenuItem

#Region " Private Variables "
    ''' <summary>
    ''' Icon file path for this item itself, passed to Icons.ExtractIcon in GetIconIndex.
    ''' </summary>
    Private icon As String
    ''' <summary>
    ''' When True, GetMessengerItems builds one submenu per contact group, and OnlineOffline is then
    ''' ignored.
    ''' </summary>
    Private groups As Boolean = False
    ''' <summary>
    ''' Splits contacts into an Online and an Offline submenu; only read when groups is False.
    ''' </summary>
    Private onlineOfflineGroups As Boolean = False
    ''' <summary>
    ''' Negated and passed to MSN.GetContacts by the group and flat branches; the Online/Offline
    ''' branch does not read it.
    ''' </summary>
    Private showOffline As Boolean = True
    ''' <summary>
    ''' Status icon paths chosen by GetContactIcon; onlineIcon also serves as the icon for group,
    ''' launch and sign-in items.
    ''' </summary>
    Private onlineIcon As String
    Private offlineIcon As String
    Private idleIcon As String
    Private busyIcon As String
    Private mobileIcon As String
#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Leaves text, sizes and icon unset, so the fields keep their declared defaults until
    ''' SetProperties assigns them.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As Icons.IconSizes, ByVal subMenuIconSize As Icons.IconSizes)
        MyBase.new(text, iconSize, subMenuIconSize)
        Me.icon = icon
    End Sub

    Public Overrides Function ContainsSubMenus() As Boolean
        Return True
    End Function

    Public Overrides Function GetIconIndex(ByVal Icons As Icons) As Integer
        ' When no icon path is set, the function falls through and returns Integer's default of 0.
        If icon IsNot Nothing Then Return Icons.ExtractIcon(icon, IconSize)
    End Function

    Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean

    End Function

    Public Overrides Sub LeftDoubleClick()
        ' Double-clicking the root item starts the messenger client by executable name, whatever
        ' state the submenu shows.
        ProcessStarter.StartProcess("msnmsgr.exe")
    End Sub

    Public Overrides Sub LeftMouseDown()

    End Sub

    Public Overrides Sub LeftMouseUp()

    End Sub

    Public Overrides Sub MenuOpening()
        ' The submenu is rebuilt from scratch on every opening, so status changes since the last
        ' opening are picked up.
        DropDownItems.Clear()
        Dim msnItems As List(Of ToolStripItem) = GetMessengerItems()
        ' The header goes in only when there is at least one item, and before the range, so it
        ' precedes the contacts. An empty list comes from a signed-in user with no groups or no
        ' matching contacts.
        If msnItems.Count <> 0 Then
            AddHeaderItem()
            DropDownItems.AddRange(msnItems.ToArray)
        End If
    End Sub

    Public Overrides Sub RightMouseDown()

    End Sub

    Public Overrides Sub RightMouseUp()

    End Sub

    Public Overrides ReadOnly Property Properties() As List(Of ItemProperty)
        Get
            ' Each entry is a localized name, a default value and a description. SetProperties
            ' matches the same localized names, so a key changed here must change there too. The
            ' defaults False, False, True match the initial values of groups, onlineOfflineGroups
            ' and showOffline.
            Dim props As New List(Of ItemProperty)
            With props
                .Add(New ItemProperty(Language.GetString("PLUGINS", "Text"), "", Language.GetString("PLUGINS", "TextDescription")))
                .Add(New ItemProperty(Language.GetString("PLUGINS", "Icon"), "", Language.GetString("PLUGINS", "IconDescription")))
                .Add(New ItemProperty(Language.GetString("PLUGINS", "SubMenuSize"), Language.GetString("PLUGINS", "Small"), Language.GetString("PLUGINS", "SubMenuSizeDescription")))
                .Add(New ItemProperty(Language.GetString("MSNMessenger", "Groups"), Language.GetString("MSNMessenger", "False"), Language.GetString("MSNMessenger", "GroupsDescription")))
                .Add(New ItemProperty(Language.GetString("MSNMessenger", "OnlineOffline"), Language.GetString("MSNMessenger", "False"), Language.GetString("MSNMessenger", "OnlineOfflineDescription")))
                .Add(New ItemProperty(Language.GetString("MSNMessenger", "ShowOffline"), Language.GetString("MSNMessenger", "True"), Language.GetString("MSNMessenger", "ShowOfflineDescription")))
                .Add(New ItemProperty(Language.GetString("MSNMessenger", "OnlineIcon"), "", Language.GetString("MSNMessenger", "OnlineIconDescription")))
                .Add(New ItemProperty(Language.GetString("MSNMessenger", "OfflineIcon"), "", Language.GetString("MSNMessenger", "OfflineIconDescription")))
                .Add(New ItemProperty(Language.GetString("MSNMessenger", "IdleIcon"), "", Language.GetString("MSNMessenger", "IdleIconDescription")))
                .Add(New ItemProperty(Language.GetString("MSNMessenger", "BusyIcon"), "", Language.GetString("MSNMessenger", "BusyIconDescription")))
                .Add(New ItemProperty(Language.GetString("MSNMessenger", "MobileIcon"), "", Language.GetString("MSNMessenger", "MobileIconDescription")))
            End With
            Return props
        End Get
    End Property

    Public Overrides Sub MenuClosing()

    End Sub

    Public Overrides Sub SetProperties(ByVal Properties As List(Of ItemProperty))
        For Each prop As ItemProperty In Properties
            ' Names are compared lower-cased against the localized strings, so matching ignores
            ' case but depends on the current language. Unknown names are skipped silently.
            Select Case prop.Name.ToLower
                Case Language.GetString("PLUGINS", "Text").ToLower
                    Text = prop.Value
                Case Language.GetString("PLUGINS", "Icon").ToLower
                    icon = prop.Value
                Case Language.GetString("PLUGINS", "SubMenuSize").ToLower
                    ' A size value that matches none of Small, Medium or Large leaves
                    ' SubMenuIconSize unchanged.
                    Select Case prop.Value.ToLower
                        Case Language.GetString("PLUGINS", "Small").ToLower
                            SubMenuIconSize = Icons.IconSizes.Small
                        Case Language.GetString("PLUGINS", "Medium").ToLower
                            SubMenuIconSize = Icons.IconSizes.Medium
                        Case Language.GetString("PLUGINS", "Large").ToLower
                            SubMenuIconSize = Icons.IconSizes.Large
                    End Select
                Case Language.GetString("MSNMessenger", "Groups").ToLower
                    ' Any value other than the localized True, such as an empty string or a
                    ' misspelling, sets the flag to False.
                    groups = (prop.Value.ToLower = Language.GetString("MSNMessenger", "True").ToLower)
                Case Language.GetString("MSNMessenger", "OnlineOffline").ToLower
                    onlineOfflineGroups = (prop.Value.ToLower = Language.GetString("MSNMessenger", "True").ToLower)
                Case Language.GetString("MSNMessenger", "ShowOffline").ToLower
                    showOffline = (prop.Value.ToLower = Language.GetString("MSNMessenger", "True").ToLower)
                Case Language.GetString("MSNMessenger", "OnlineIcon").ToLower
                    onlineIcon = prop.Value
                Case Language.GetString("MSNMessenger", "OfflineIcon").ToLower
                    offlineIcon = prop.Value
                Case Language.GetString("MSNMessenger", "IdleIcon").ToLower
                    idleIcon = prop.Value
                Case Language.GetString("MSNMessenger", "BusyIcon").ToLower
                    busyIcon = prop.Value
                Case Language.GetString("MSNMessenger", "MobileIcon").ToLower
                    mobileIcon = prop.Value
            End Select
        Next
    End Sub

    Public Overrides ReadOnly Property Description() As String
        Get
            Return Language.GetString("MSNMessenger", "Description")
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

#End Region

#Region " Private Methods "

    Private Function GetMessengerItems() As List(Of ToolStripItem)

        Dim items As New List(Of ToolStripItem)
        ' When the process is not running, no Messenger object is created; the only item offered
        ' launches the client.
        If MSN.IsMessengerRunning = False Then
            Dim mSignIn As New MessengerLaunch(Language.GetString("MSNMessenger", "LaunchMessenger"), onlineIcon, SubMenuIconSize)
            items.Add(mSignIn)
            Return items
        End If

        Dim msnMsgr As New Messenger
        ' These statuses all count as signed in, Invisible included. Offline or any other status
        ' yields the single sign-in item.
        Select Case msnMsgr.MyStatus
            Case MISTATUS.MISTATUS_ONLINE, MISTATUS.MISTATUS_BUSY, _
                MISTATUS.MISTATUS_AWAY_FROM_COMPUTER, MISTATUS.MISTATUS_BE_RIGHT_BACK, _
                MISTATUS.MISTATUS_IDLE, MISTATUS.MISTATUS_INVISIBLE, MISTATUS.MISTATUS_OUT_TO_LUNCH, _
                MISTATUS.MISTATUS_ON_THE_PHONE

                ' groups is tested first, so with both Groups and OnlineOffline set to True, the
                ' per-group layout wins.
                If groups = True Then
                    Dim messengerGroups As IMessengerGroups = DirectCast(msnMsgr.MyGroups, IMessengerGroups)

                    Dim messengerGroup As IMessengerGroup
                    Dim groupContacts As List(Of IMessengerContact)
                    Dim mnuGroup As MessengerGroup

                    ' Groups are read by zero-based index from 0 to Count - 1. A group whose
                    ' contact list comes back empty still gets an empty submenu.
                    For i As Integer = 0 To messengerGroups.Count - 1
                        messengerGroup = DirectCast(messengerGroups.Item(i), IMessengerGroup)
                        groupContacts = MSN.GetContacts(messengerGroup, Not showOffline)

                        ' Group submenus use onlineIcon and SubMenuIconSize for both their own
                        ' size and their children's.
                        mnuGroup = New MessengerGroup(messengerGroup.Name, onlineIcon, SubMenuIconSize, SubMenuIconSize)

                        For Each contact As MessengerAPI.IMessengerContact In groupContacts
                            Dim mnuContact As New MessengerContact(contact.FriendlyName, GetContactIcon(contact), contact, SubMenuIconSize)

                            mnuGroup.DropDownItems.Add(mnuContact)
                        Next

                        items.Add(mnuGroup)

                    Next
                ElseIf onlineOfflineGroups Then
                    ' Passes False, unlike the other branches' Not showOffline, so this branch's
                    ' request does not depend on ShowOffline.
                    Dim contacts As List(Of IMessengerContact) = MSN.GetContacts(False)
                    Dim mnuOnline As MessengerGroup = New MessengerGroup(Language.GetString("MSNMessenger", "Online"), onlineIcon, SubMenuIconSize, SubMenuIconSize)
                    Dim mnuOffline As MessengerGroup = New MessengerGroup(Language.GetString("MSNMessenger", "Offline"), offlineIcon, SubMenuIconSize, SubMenuIconSize)

                    For Each contact As IMessengerContact In contacts

                        Dim mnuContact As New MessengerContact(contact.FriendlyName, GetContactIcon(contact), contact, SubMenuIconSize)
                        ' Only contacts that are offline and cannot be paged go under Offline. An
                        ' offline contact with CanPage True is listed under Online and, by
                        ' GetContactIcon, shows mobileIcon.
                        If contact.Status = MISTATUS.MISTATUS_OFFLINE And contact.CanPage = False Then
                            mnuOffline.DropDownItems.Add(mnuContact)
                        Else
                            mnuOnline.DropDownItems.Add(mnuContact)
                        End If
                    Next
                    
                    ' Both submenus are added even when one of them has no contacts.
                    items.Add(mnuOnline)
                    items.Add(mnuOffline)
                Else
                    ' Flat layout: contacts go straight into the root submenu, with no grouping
                    ' items.
                    Dim contacts As List(Of IMessengerContact) = MSN.GetContacts(Not showOffline)
                    For Each contact As IMessengerContact In contacts
                        Dim mnuContact As New MessengerContact(contact.FriendlyName, GetContactIcon(contact), contact, SubMenuIconSize)
                        items.Add(mnuContact)
                    Next
                End If
            Case Else
                ' Reached for any status outside the signed-in list above, such as offline.
                Dim mSignIn As New MessengerSignIn(Language.GetString("MSNMessenger", "SignIn"), onlineIcon, SubMenuIconSize)
                items.Add(mSignIn)
        End Select
        Return items

    End Function

    ''' <summary>
    ''' Maps a contact's status to one of the configured icon paths. Example: Away, Be Right Back,
    ''' Out To Lunch, Busy and On The Phone all give busyIcon. Offline gives mobileIcon when CanPage
    ''' is True, else offlineIcon. Any status not listed, such as Invisible, falls through to
    ''' offlineIcon.
    ''' </summary>
    Private Function GetContactIcon(ByVal contact As IMessengerContact) As String
        Select Case contact.Status
            Case MISTATUS.MISTATUS_ONLINE
                Return onlineIcon
            Case MISTATUS.MISTATUS_OFFLINE
                If contact.CanPage Then
                    Return mobileIcon
                Else
                    Return offlineIcon
                End If
            Case MISTATUS.MISTATUS_IDLE
                Return idleIcon
            Case MISTATUS.MISTATUS_AWAY_FROM_COMPUTER, MISTATUS.MISTATUS_BE_RIGHT_BACK, _
                MISTATUS.MISTATUS_OUT_TO_LUNCH, MISTATUS.MISTATUS_BUSY, _
                MISTATUS.MISTATUS_ON_THE_PHONE
                Return busyIcon
        End Select
        Return offlineIcon
    End Function

#Region " Contact "

    ''' <summary>
    ''' Menu item for one contact; it holds the MessengerAPI contact so that clicks can act on it
    ''' later.
    ''' </summary>
    Private Class MessengerContact

        Inherits StartMenuExMenuItem

#Region " Variables "
        Private contact As IMessengerContact
        Private icon As String
#End Region

        Public Sub New(ByVal text As String, ByVal icon As String, ByVal contact As IMessengerContact, ByVal iconSize As Icons.IconSizes)
            MyBase.new(text, iconSize, iconSize)
            Me.icon = icon
            Me.contact = contact
        End Sub

        Public Overrides Function ContainsSubMenus() As Boolean
            Return False
        End Function

        Public Overrides Function GetIconIndex(ByVal Icons As Icons) As Integer
            Return Icons.ExtractIcon(icon, IconSize)
        End Function

        Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean

        End Function

        Public Overrides Sub LeftDoubleClick()

        End Sub

        Public Overrides Sub LeftMouseDown()

        End Sub

        Public Overrides Sub LeftMouseUp()
            ' A new Messenger object is created per click; no connection object is kept between
            ' clicks.
            Dim msnMsgr As New Messenger
            msnMsgr.InstantMessage(contact)
            msnMsgr = Nothing
        End Sub

        Public Overrides Sub MenuOpening()

        End Sub

        Public Overrides Sub RightMouseDown()

        End Sub

        Public Overrides Sub RightMouseUp()
            ' The dropdown is emptied before filling, so repeated right clicks do not stack
            ' duplicate context entries.
            DropDownItems.Clear()
            ' The context entries are text-only, so the image margin is hidden to remove the empty
            ' icon column.
            CType(DropDown, ToolStripDropDownMenu).ShowImageMargin = False
            ' The instance is not kept in a field. It stays reachable because its WithEvents
            ' fields hook Click handlers on the items added to this dropdown, and those handlers
            ' refer to it.
            Dim contextMenuItems As New MSNContactMenuItems
            contextMenuItems.AddItems(contact, Me)
            Me.ShowDropDown()
        End Sub

        Public Overrides ReadOnly Property Properties() As List(Of ItemProperty)
            Get

            End Get
        End Property

        Public Overrides Sub MenuClosing()
            ' Clears the context entries on close, so the next right click starts from an empty
            ' dropdown.
            DropDownItems.Clear()
        End Sub

        Public Overrides Sub SetProperties(ByVal Properties As List(Of ItemProperty))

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

#End Region

#Region " Messenger Sign In "

    ''' <summary>
    ''' Offered while the client runs but the user is not signed in; a left click asks the client to
    ''' sign in automatically.
    ''' </summary>
    Private Class MessengerSignIn

        Inherits StartMenuExMenuItem

        Private icon As String

#Region " Public Methods "
        Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As Icons.IconSizes)
            MyBase.New(text, iconSize, iconSize)
            Me.icon = icon
        End Sub


        Public Overrides Function ContainsSubMenus() As Boolean
            Return False

        End Function

        Public Overrides Function GetIconIndex(ByVal Icons As Icons) As Integer
            If icon IsNot Nothing Then Return Icons.ExtractIcon(icon, IconSize)
        End Function

        Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean

        End Function

        Public Overrides Sub LeftDoubleClick()

        End Sub

        Public Overrides Sub LeftMouseDown()

        End Sub

        Public Overrides Sub LeftMouseUp()
            Dim msnMsgr As New Messenger
            Try
                ' Any failure of AutoSignin is swallowed, so the click has no visible effect when
                ' sign-in cannot start.
                msnMsgr.AutoSignin()
            Catch ex As Exception
            End Try
            msnMsgr = Nothing
        End Sub

        Public Overrides Sub MenuOpening()

        End Sub

        Public Overrides Sub RightMouseDown()

        End Sub

        Public Overrides Sub RightMouseUp()

        End Sub

        Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of MenuSystem.StartMenuExMenuItem.ItemProperty)
            Get

            End Get
        End Property

        Public Overrides Sub MenuClosing()

        End Sub

        Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of MenuSystem.StartMenuExMenuItem.ItemProperty))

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
#End Region
    End Class
#End Region

#Region " Messenger Launch "

    ''' <summary>
    ''' Offered when the messenger process is not running; a left click starts the client, the same
    ''' as double-clicking the root item.
    ''' </summary>
    Private Class MessengerLaunch

        Inherits StartMenuExMenuItem

        Private icon As String

        Public Sub New(ByVal Text As String, ByVal icon As String, ByVal iconSize As Icons.IconSizes)
            MyBase.New(Text, iconSize, iconSize)
            Me.icon = icon
        End Sub

        Public Overrides Function ContainsSubMenus() As Boolean
            Return False
        End Function

        Public Overrides Function GetIconIndex(ByVal Icons As Icons) As Integer
            If icon IsNot Nothing Then Return Icons.ExtractIcon(icon, IconSize)
        End Function

        Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean

        End Function

        Public Overrides Sub LeftDoubleClick()
        End Sub

        Public Overrides Sub LeftMouseDown()
        End Sub

        Public Overrides Sub LeftMouseUp()
            ProcessStarter.StartProcess("msnmsgr.exe")
        End Sub

        Public Overrides Sub MenuOpening()
        End Sub

        Public Overrides Sub RightMouseDown()
        End Sub

        Public Overrides Sub RightMouseUp()
        End Sub

        Public Overrides ReadOnly Property Properties() As List(Of MenuSystem.StartMenuExMenuItem.ItemProperty)
            Get

            End Get
        End Property

        Public Overrides Sub MenuClosing()
        End Sub

        Public Overrides Sub SetProperties(ByVal Properties As List(Of MenuSystem.StartMenuExMenuItem.ItemProperty))
            Exit Sub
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

#End Region

#Region " Contact Group "

    ''' <summary>
    ''' Container item for a group or for the Online/Offline split. GetMessengerItems fills its
    ''' DropDownItems directly with contact items.
    ''' </summary>
    Private Class MessengerGroup

        Inherits StartMenuExMenuItem

#Region " Private Variables "
        Private icon As String
#End Region

        Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As Icons.IconSizes, ByVal subMenuIconSize As Icons.IconSizes)
            MyBase.new(text, iconSize, subMenuIconSize)
            Me.icon = icon
        End Sub

        Public Overrides Function ContainsSubMenus() As Boolean
            Return False
        End Function

        Public Overrides Function GetIconIndex(ByVal Icons As Icons) As Integer
            ' Returns Integer's default of 0 when no icon path is set.
            If icon IsNot Nothing Then
                Return Icons.ExtractIcon(icon, IconSize)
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

        End Sub

        Public Overrides Sub RightMouseDown()

        End Sub

        Public Overrides Sub RightMouseUp()

        End Sub

        Public Overrides ReadOnly Property Properties() As List(Of MenuSystem.StartMenuExMenuItem.ItemProperty)
            Get

            End Get
        End Property

        Public Overrides Sub MenuClosing()

        End Sub

        Public Overrides Sub SetProperties(ByVal Properties As List(Of MenuSystem.StartMenuExMenuItem.ItemProperty))

        End Sub

        Public Overrides ReadOnly Property Description() As String
            Get

            End Get
        End Property

        Public Overrides ReadOnly Property AutoClearItems() As Boolean
            Get
                ' Returns False, unlike the root item's True.
                Return False
            End Get
        End Property

        Public Overrides Sub OnMenuReLoaded()

        End Sub

        Public Overrides Sub OnApplicationExit()

        End Sub
    End Class

#End Region

#End Region

#Region "ContextMenu for Messenger"

    ''' <summary>
    ''' Supplies a contact's right-click actions. AddItems puts the entries into another item's
    ''' dropdown, not into this object's own items, and the Click handlers below act on the stored
    ''' contact.
    ''' </summary>
    Public Class MSNContactMenuItems


        Inherits System.Windows.Forms.ToolStripMenuItem


        ''' <summary>
        ''' Set by AddItems and read by every Click handler, so AddItems must run before any entry
        ''' can be clicked.
        ''' </summary>
        Private msnContact As IMessengerContact


        Private WithEvents mnuSendMessage As ToolStripMenuItem


        Private WithEvents mnuStartVideo As ToolStripMenuItem


        Private WithEvents mnuStartVoice As ToolStripMenuItem


        Private WithEvents mnuSeperator1 As System.Windows.Forms.ToolStripSeparator


        Private WithEvents mnuSendFile As ToolStripMenuItem


        Private WithEvents mnuSendMail As ToolStripMenuItem


        ''' <summary>
        ''' Builds six fresh entries on each call: message, video, voice, a separator, file and
        ''' mail, appended in that order to MenuItem's dropdown. MessengerContact.RightMouseUp
        ''' clears that dropdown first.
        ''' </summary>
        Public Function AddItems(ByVal msnContact As IMessengerContact, ByVal MenuItem As ToolStripMenuItem) As ToolStripItemCollection


            Me.msnContact = msnContact


            Me.mnuSendMessage = New System.Windows.Forms.ToolStripMenuItem(Language.GetString("MSNMessenger", "SendAnInstantMessage"))


            Me.mnuSendMessage.DisplayStyle = ToolStripItemDisplayStyle.Text


            ' Bold marks instant messaging as the main action, the same one a left click on the
            ' contact performs.
            mnuSendMessage.Font = New System.Drawing.Font(mnuSendMessage.Font, System.Drawing.FontStyle.Bold)


            Me.mnuStartVideo = New System.Windows.Forms.ToolStripMenuItem(Language.GetString("MSNMessenger", "StartAVideoConversation"))


            Me.mnuStartVideo.DisplayStyle = ToolStripItemDisplayStyle.Text


            Me.mnuStartVoice = New System.Windows.Forms.ToolStripMenuItem(Language.GetString("MSNMessenger", "StartAVoiceConversation"))


            Me.mnuStartVoice.DisplayStyle = ToolStripItemDisplayStyle.Text


            Me.mnuSeperator1 = New System.Windows.Forms.ToolStripSeparator


            Me.mnuSeperator1.DisplayStyle = ToolStripItemDisplayStyle.Text


            Me.mnuSendFile = New System.Windows.Forms.ToolStripMenuItem(Language.GetString("MSNMessenger", "SendASingleFile"))


            Me.mnuSendFile.DisplayStyle = ToolStripItemDisplayStyle.Text


            Me.mnuSendMail = New System.Windows.Forms.ToolStripMenuItem(Language.GetString("MSNMessenger", "SendEmailTo").Replace("%NAME%", Me.msnContact.SigninName))


            Me.mnuSendMail.DisplayStyle = ToolStripItemDisplayStyle.Text

            ' Order of addition is the order shown: the separator splits the three conversation
            ' actions from file and mail.
            MenuItem.DropDownItems.Add(mnuSendMessage)
            MenuItem.DropDownItems.Add(mnuStartVideo)
            MenuItem.DropDownItems.Add(mnuStartVoice)
            MenuItem.DropDownItems.Add(mnuSeperator1)
            MenuItem.DropDownItems.Add(mnuSendFile)
            MenuItem.DropDownItems.Add(mnuSendMail)

        End Function


        Private Sub mnuSendMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendMessage.Click

            ' Each handler makes its own Messenger object and passes the contact stored by
            ' AddItems.
            Dim msnMsgr As New Messenger


            msnMsgr.InstantMessage(Me.msnContact)

        End Sub


        Private Sub mnuStartVideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStartVideo.Click

            Dim msnMsgr As New Messenger


            msnMsgr.StartVideo(Me.msnContact)

        End Sub


        Private Sub mnuStartVoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStartVoice.Click

            Dim msnMsgr As New Messenger


            msnMsgr.StartVoice(Me.msnContact)

        End Sub


        Private Sub mnuSendFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendFile.Click

            ' The Using block disposes the dialog once the handler finishes, whether or not a file
            ' was chosen.
            Using ofd As New System.Windows.Forms.OpenFileDialog

            ' Cancelling the dialog sends nothing and creates no Messenger object.
            If ofd.ShowDialog() = DialogResult.OK Then

                ' Only NotImplementedException is caught here; any other exception from SendFile
                ' reaches the caller.
                Try

                    Dim msnMsgr As New Messenger


                    msnMsgr.SendFile(Me.msnContact, ofd.FileName)

                Catch ex As NotImplementedException

                    'MSN Messenger versions 7.x does not appear to support file-sending

                End Try

            End If
            End Using

        End Sub


        Private Sub mnuSendMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendMail.Click

            Dim msnMsgr As New Messenger


            ' Hands the contact to the client's mail action; the sign-in name shown in the entry's
            ' text is not passed separately.
            msnMsgr.SendMail(Me.msnContact)

        End Sub

    End Class

#End Region

End Class
