''' <summary>
''' Shows an RSS feed as a start menu entry whose drop-down holds one child entry per feed item,
''' with read state kept in the ReadRSSEntries setting. Configuration arrives through SetProperties
''' or the full constructor, which store the icon paths and build an RSSReader for the URL.
''' MenuOpening then pulls the reader's current feed through GetRSSItems and swaps in the new
''' drop-down contents. A double click asks the reader to reload, and the FeedRefreshed handler
''' repopulates the menu. The nested Item class opens its link on left click and toggles read state
''' on right click, and both classes use the same ReadRSSEntries list, which ties checkmarks to
''' persisted links.
''' </summary>
Public Class RSS
    Inherits smx.MenuSystem.StartMenuExMenuItem

    Private icon As String
    Private url As String

    ''' <summary>
    ''' Declared WithEvents so the FeedRefreshed handler stays attached to whichever reader is
    ''' currently assigned, including the replacement created when the URL property changes.
    ''' </summary>
    Private WithEvents rssReader As smx.Networking.RSS.RSSReader
    ''' <summary>
    ''' Set only by the "itemicon" property and handed to every child Item; if it is never set, the
    ''' children have no icon path and skip icon extraction.
    ''' </summary>
    Private rssItemIcon As String

    ''' <summary>
    ''' Leaves url and the reader unset; GetRSSItems creates the reader lazily, and SetProperties
    ''' normally supplies the URL first.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' iconSize sizes this entry itself, while subMenuIconSize is later passed to each feed item
    ''' built in GetRSSItems.
    ''' </summary>
    Public Sub New(ByVal text As String, ByVal icon As String, ByVal url As String, ByVal iconSize As smx.Shell.Icons.IconSizes, ByVal subMenuIconSize As smx.Shell.Icons.IconSizes)
        MyBase.New(text, iconSize, subMenuIconSize)
        Me.url = url
        Me.icon = icon
        Me.rssReader = New smx.Networking.RSS.RSSReader(Me.url)
    End Sub

    Public Overrides Function ContainsSubMenus() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' When no icon path is set, the function ends without a Return, so VB yields the Integer
    ''' default 0.
    ''' </summary>
    Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
        If (icon IsNot Nothing) Then
            Return Icons.ExtractIcon(icon, Me.IconSize)
        End If
    End Function

    Public Overrides Function ItemDrag(ByRef data As DataObject) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Triggers a reload; the menu is rebuilt only when the reader raises FeedRefreshed.
    ''' </summary>
    Public Overrides Sub LeftDoubleClick()
        If (Me.rssReader IsNot Nothing) Then
            Me.rssReader.ReloadFeed()
        End If
    End Sub

    Public Overrides Sub LeftMouseDown()

    End Sub

    Public Overrides Sub LeftMouseUp()

    End Sub

    ''' <summary>
    ''' An empty result returns early and keeps the current drop-down items, so a feed with no
    ''' loaded items does not wipe out entries that are already shown.
    ''' </summary>
    Public Overrides Sub MenuOpening()
        Dim items As Generic.List(Of ToolStripItem) = GetRSSItems()
        If (items.Count = 0) Then
            Return
        End If
        Me.DropDownItems.Clear()
        Me.DropDownItems.AddRange(items.ToArray())
    End Sub

    Public Overrides Sub RightMouseDown()

    End Sub

    Public Overrides Sub RightMouseUp()


    End Sub

    ''' <summary>
    ''' Flattens every channel into one list in feed order; for example, channels holding 3 and 2
    ''' items give 5 entries, the first channel's items first.
    ''' </summary>
    Private Function GetRSSItems() As Generic.List(Of ToolStripItem)
        Dim items As New Generic.List(Of ToolStripItem)

        ' Covers instances made with the parameterless constructor, where no reader exists until
        ' the first menu opening.
        If (Me.rssReader Is Nothing) Then
            Me.rssReader = New smx.Networking.RSS.RSSReader(Me.url)
        End If

        Dim feed As smx.Networking.RSS.RssFeed = Me.rssReader.Feed
        If (feed IsNot Nothing) Then
            For Each channel As smx.Networking.RSS.RssChannel In feed.Channels
                For Each feedItem As smx.Networking.RSS.RssItem In channel.Items
                    Dim text As String = feedItem.Title
                    Dim menuItem As New Item(text, Me.rssItemIcon, feedItem.Link, Me.SubMenuIconSize)
                    ' Checked means unread: a link already in ReadRSSEntries is shown unchecked,
                    ' and any other link is shown checked.
                    If My.Settings.ReadRSSEntries.Contains(feedItem.Link) Then
                        menuItem.Checked = False
                    Else
                        menuItem.Checked = True
                    End If
                    items.Add(menuItem)
                Next
            Next
        End If
        Return items
    End Function

    ''' <summary>
    ''' Rebuilds the drop-down from the refreshed feed.
    ''' </summary>
    Private Sub rssReader_FeedRefreshed() Handles rssReader.FeedRefreshed
        Me.RePopulateMenu()
    End Sub

    Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
        Get
            Dim propertyList As New Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
            With propertyList
                .Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty("Text", "", "The text which will be used for this menu item."))
                .Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty("Icon", "", "The icon which will be used for this menu item."))
                .Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty("SubMenuSize", "Small", "The icon size for sub menus. Can be either Small, Medium or Large."))
                .Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty("URL", "", "The URL of the RSS Feed."))
                .Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty("ItemIcon", "", "The icon used for RSS items."))
            End With
            Return propertyList
        End Get
    End Property

    Public Overrides Sub MenuClosing()

    End Sub

    ''' <summary>
    ''' Property names are matched case-insensitively, and unknown names are ignored.
    ''' </summary>
    Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty))
        For Each prop As smx.MenuSystem.StartMenuExMenuItem.ItemProperty In Properties
            Select Case prop.Name.ToLower
                Case "text"
                    Me.Text = prop.Value
                Case "icon"
                    Me.icon = prop.Value
                Case "submenusize"
                    ' A value other than small, medium or large leaves the current sub menu size
                    ' unchanged.
                    Select Case prop.Value.ToLower
                        Case "small"
                            Me.SubMenuIconSize = smx.Shell.Icons.IconSizes.Small
                        Case "medium"
                            Me.SubMenuIconSize = smx.Shell.Icons.IconSizes.Medium
                        Case "large"
                            Me.SubMenuIconSize = smx.Shell.Icons.IconSizes.Large
                    End Select
                Case "url"
                    Me.url = prop.Value
                    ' Replaces the reader so later menu openings read the new feed; because the
                    ' field is WithEvents, VB moves the FeedRefreshed handler to the new instance.
                    Me.rssReader = New smx.Networking.RSS.RSSReader(Me.url)
                Case "itemicon"
                    Me.rssItemIcon = prop.Value
            End Select
        Next
    End Sub

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Displays an RSS feed, and it's items." & _
                   vbNewLine & _
                   vbNewLine & _
                   "Click on a feed item to browse to its link." & _
                   vbNewLine & _
                   vbNewLine & _
                   "When a feed item is checked it's unread, and when it's unchecked it is read. Right-Click on a feed item to mark it as read, without having to read it."
        End Get
    End Property

    Public Overrides ReadOnly Property AutoClearItems() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' A single feed entry that has no children and identifies itself by its link URL, which is
    ''' also its key in ReadRSSEntries.
    ''' </summary>
    Private Class Item
        Inherits smx.MenuSystem.StartMenuExMenuItem

        Private icon As String
        Private url As String

        Public Sub New(ByVal text As String, ByVal icon As String, ByVal url As String, ByVal iconSize As smx.Shell.Icons.IconSizes)
            ' The same size is used for both the item and its unused sub menu.
            MyBase.New(text, iconSize, iconSize)
            Me.icon = icon
            Me.url = url
        End Sub

        Public Overrides Function ContainsSubMenus() As Boolean
            Return False
        End Function

        Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
            If (icon IsNot Nothing) Then
                Return Icons.ExtractIcon(icon, Me.IconSize)
            End If
        End Function

        ''' <summary>
        ''' Dragging an entry exports its link as plain text and reports that data was supplied.
        ''' </summary>
        Public Overrides Function ItemDrag(ByRef data As DataObject) As Boolean
            data.SetText(url, TextDataFormat.Text)
            Return True
        End Function

        Public Overrides Sub LeftDoubleClick()

        End Sub

        Public Overrides Sub LeftMouseDown()

        End Sub

        Public Overrides Sub LeftMouseUp()
            Try
                Dim link As Uri = Nothing
                ' Only absolute http or https links are opened; a relative link or another scheme
                ' such as file does nothing and stays unread.
                If Uri.TryCreate(Me.url, UriKind.Absolute, link) AndAlso (link.Scheme = Uri.UriSchemeHttp OrElse link.Scheme = Uri.UriSchemeHttps) Then
                    Process.Start(Me.url)
                    ' The link is recorded as read only after Process.Start returns, so a failed
                    ' launch jumps to the catch and the entry stays unread. It is recorded once, so
                    ' a right click marks it unread again.
                    If Not My.Settings.ReadRSSEntries.Contains(Me.url) Then My.Settings.ReadRSSEntries.Add(Me.url)
                    My.Settings.Save()
                End If
            Catch ex As Exception
                'cant start the url
            End Try
        End Sub

        Public Overrides Sub MenuOpening()

        End Sub

        Public Overrides Sub RightMouseDown()

        End Sub

        ''' <summary>
        ''' Toggles read state; for example, a checked (unread) entry whose link is not stored gets
        ''' its link added and saved, then becomes unchecked.
        ''' </summary>
        Public Overrides Sub RightMouseUp()
            If My.Settings.ReadRSSEntries.Contains(Me.url) Then
                My.Settings.ReadRSSEntries.Remove(Me.url)
                My.Settings.Save()
            Else
                My.Settings.ReadRSSEntries.Add(Me.url)
                My.Settings.Save()
            End If
            Me.Checked = Not Me.Checked
        End Sub

        Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
            Get

            End Get
        End Property

        Public Overrides Sub MenuClosing()

        End Sub

        Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty))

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

    Public Overrides Sub OnMenuReLoaded()

    End Sub

    Public Overrides Sub OnApplicationExit()

    End Sub
End Class
