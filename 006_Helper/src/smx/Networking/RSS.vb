' Reads RSS-style XML into a small object model and keeps one feed refreshed in the background.
' RssFeed loads an XmlDocument and turns each child of its rss element into an RssChannel, which
' builds an RssItem for each item child. RSSReader owns a timer that first fires about 10 ms after
' construction and then every five minutes. Each tick asks a BackgroundWorker to download the feed
' through RssFeed.FromUri. A successful download replaces the current feed and raises
' FeedRefreshed; until then Feed falls back to a cache file in the temp folder, or returns
' Nothing.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports System.Xml

Namespace smx.Networking

    Public Class RSS

#Region "RSSReader"

        ''' <summary>
        ''' The timer is a Windows Forms timer, so it ticks only on a thread running a message loop;
        ''' when the worker is started from a tick, its completion handler runs back on that thread.
        ''' </summary>
        Public Class RSSReader

            ''' <summary>
            ''' Holds the latest feed. It is Nothing until the cache is read or a download
            ''' completes, and it is never set back to Nothing, since only non-null results are
            ''' stored.
            ''' </summary>
            Private objFeed As RssFeed = Nothing

            Private WithEvents tmrUpdate As New Timer
            Private WithEvents bwFeedRefresher As New BackgroundWorker
            ''' <summary>
            ''' True only while DoWork runs, as a second guard beside the IsBusy check in
            ''' ReloadFeed.
            ''' </summary>
            Private blnReloadingFeed As Boolean = False
            ''' <summary>
            ''' Read on every download and to build the CacheFile name, so changing it moves both
            ''' the next refresh and the cache path.
            ''' </summary>
            Public URL As String = Nothing

            ''' <summary>
            ''' The event for when a new feed is done getting refreshed.
            ''' </summary>
            ''' <remarks></remarks>
            Public Event FeedRefreshed()

            ''' <summary>
            ''' Create an instance of this class to read RSS feeds.
            ''' </summary>
            ''' <param name="URL">The RSS feed url.</param>
            ''' <remarks></remarks>
            Public Sub New(ByVal URL As String)
                Me.URL = URL
                ' The first tick comes almost at once, so the feed loads right after construction;
                ' the tick handler then stretches the interval to five minutes.
                tmrUpdate.Interval = 10
                tmrUpdate.Enabled = True
            End Sub

            ''' <summary>
            ''' Gets the RSS feed XML.
            ''' </summary>
            ''' <value>The RSS feed XML.</value>
            ''' <remarks></remarks>
            Public ReadOnly Property Feed() As RssFeed
                Get
                    ' Only an access made while no feed is loaded does any work; later accesses
                    ' return the stored feed.
                    If objFeed Is Nothing Then
                        If IO.File.Exists(CacheFile) = True Then
                            objFeed = RssFeed.FromFile(CacheFile)
                        Else
                            ' ReloadFeed only starts the asynchronous download, so this access
                            ' still returns Nothing; callers must wait for FeedRefreshed.
                            ReloadFeed()
                        End If
                    End If
                    Return objFeed
                End Get
            End Property

            ''' <summary>
            ''' Gets the cache file.
            ''' </summary>
            ''' <value>The cache file.</value>
            ''' <remarks></remarks>
            Private ReadOnly Property CacheFile() As String
                Get
                    ' For a URL such as a:/b/c?x the name is abcx, giving Temp\abcx.tmp; two URLs
                    ' that differ only in stripped characters share one cache file.
                    Return My.Computer.FileSystem.SpecialDirectories.Temp & "\" & FixFileName(URL) & ".tmp"
                End Get
            End Property

            ''' <summary>
            ''' Reload the feed.
            ''' </summary>
            ''' <remarks></remarks>
            Public Sub ReloadFeed()
                ' RunWorkerAsync throws InvalidOperationException while the worker is still
                ' running, so an overlapping request is dropped instead.
                If bwFeedRefresher.IsBusy = False Then
                    bwFeedRefresher.RunWorkerAsync()
                End If
            End Sub

            ''' <summary>
            ''' Removes blacklisted characteres from file names.
            ''' </summary>
            ''' <param name="FileName">Name of the file.</param>
            ''' <returns>Legal name for file without the blacklisted characteres.</returns>
            ''' <remarks></remarks>
            Private Function FixFileName(ByVal FileName As String) As String
                ' Each Replace with Nothing deletes every occurrence of a character that Windows
                ' forbids in file names, so a/b:c becomes abc; other characters pass through
                ' unchanged.
                FileName = FileName.Replace("/", Nothing)
                FileName = FileName.Replace("\", Nothing)
                FileName = FileName.Replace(":", Nothing)
                FileName = FileName.Replace("*", Nothing)
                FileName = FileName.Replace("?", Nothing)
                FileName = FileName.Replace("""", Nothing)
                FileName = FileName.Replace("<", Nothing)
                FileName = FileName.Replace(">", Nothing)
                FileName = FileName.Replace("|", Nothing)
                Return FileName
            End Function

            Private Sub tmrUpdate_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrUpdate.Tick
                ' 60000 * 5 ms is five minutes. Setting the interval again on later ticks changes
                ' nothing.
                tmrUpdate.Interval = 60000 * 5
                ' Disabling the timer and enabling it again after ReloadFeed restarts the
                ' countdown, so the next tick comes a full interval after this one.
                tmrUpdate.Enabled = False

                ReloadFeed()

                tmrUpdate.Enabled = True
            End Sub

            Private Sub bwFeedRefresher_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwFeedRefresher.DoWork
                ' A run that finds the flag already set returns with e.Result left Nothing, so
                ' RunWorkerCompleted changes nothing.
                If blnReloadingFeed Then Exit Sub
                blnReloadingFeed = True

                Try
                    ' The field is only assigned in RunWorkerCompleted, on the thread that
                    ' started the worker.
                    Dim downloaded As RssFeed = RssFeed.FromUri(URL)
                    If Not downloaded Is Nothing Then
                        e.Result = downloaded
                    End If
                Catch ex As Exception
                    ' The exception is handled here, so a failed download or parse arrives as a
                    ' Nothing result, and the previous feed is kept.
                    e.Result = Nothing
                End Try

                blnReloadingFeed = False
            End Sub

            Private Sub bwFeedRefresher_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bwFeedRefresher.RunWorkerCompleted
                ' Only a non-null result replaces the feed and notifies listeners; failures raise
                ' no event.
                If e.Result Is Nothing = False Then
                    objFeed = CType(e.Result, RssFeed)
                    RaiseEvent FeedRefreshed()
                End If
            End Sub

        End Class

#End Region

#Region "RssChannel"

        ''' <summary>
        ''' Built only by RssFeed, from one child of the rss element. The title and link children
        ''' are required, because their InnerText is read without a null check. Item children may be
        ''' absent, which gives an empty list.
        ''' </summary>
        Public Class RssChannel
            Private m_title As String
            Private m_link As String

            Private m_items As New List(Of RssItem)()

            Public ReadOnly Property Title() As String
                Get
                    Return m_title
                End Get
            End Property

            Public ReadOnly Property Link() As String
                Get
                    Return m_link
                End Get
            End Property

            Public ReadOnly Property Items() As IList(Of RssItem)
                Get
                    ' AsReadOnly wraps the list without copying it, so callers see the items but
                    ' cannot add or remove any.
                    Return m_items.AsReadOnly()
                End Get
            End Property

            Friend Sub New(ByVal channelNode As XmlNode)
                m_title = channelNode.SelectSingleNode("title").InnerText
                m_link = channelNode.SelectSingleNode("link").InnerText

                ' A bare name in SelectNodes matches only direct item children, in document order.
                Dim itemsNodes As XmlNodeList = channelNode.SelectNodes("item")
                For Each node As XmlNode In itemsNodes
                    m_items.Add(New RssItem(node))
                Next
            End Sub
        End Class

#End Region

#Region "RssFeed"

        ''' <summary>
        ''' Created only through the three shared factories. Each loads an XmlDocument with no
        ''' resolver and passes it to the private constructor.
        ''' </summary>
        Public Class RssFeed

            Private m_channels As New List(Of RssChannel)()

            Private Sub New(ByVal xmlNode As XmlNode)
                ' Selects the root rss element. Each of its child nodes is treated as a channel,
                ' so any other element placed directly under rss is parsed as one too.
                Dim rssNode As XmlNode = xmlNode.SelectSingleNode("rss")
                Dim rssNodes As XmlNodeList = rssNode.ChildNodes
                For Each channel As XmlNode In rssNodes
                    Dim rssChannel As New RssChannel(channel)
                    m_channels.Add(rssChannel)
                Next
            End Sub

            Public Shared Function FromUri(ByVal uri As String) As RssFeed
                Dim client As New WebClient()
                Dim document As New XmlDocument()
                Using stream As Stream = client.OpenRead(uri)
                    Dim reader As New StreamReader(stream)
                    Dim xmlReader As New XmlTextReader(reader)
                    ' With no resolver set, DTDs or external entities referenced by the downloaded
                    ' XML are not fetched.
                    xmlReader.XmlResolver = Nothing

                    document.Load(xmlReader)
                End Using
                Return New RssFeed(document)
            End Function


            Public Shared Function FromFile(ByVal path As String) As RssFeed
                Dim document As New XmlDocument()
                document.XmlResolver = Nothing
                document.Load(path)
                Return New RssFeed(document)
            End Function

            Public Shared Function FromText(ByVal rssText As String) As RssFeed
                Dim document As New XmlDocument()
                document.XmlResolver = Nothing
                document.LoadXml(rssText)
                Return New RssFeed(document)
            End Function

            Public ReadOnly Property Channels() As IList(Of RssChannel)
                Get
                    ' Unlike RssChannel.Items, this returns the list itself, not a read-only
                    ' wrapper.
                    Return m_channels
                End Get
            End Property

            Public ReadOnly Property MainChannel() As RssChannel
                Get
                    ' Throws ArgumentOutOfRangeException when the rss element has no children.
                    Return Channels(0)
                End Get
            End Property
        End Class

#End Region

#Region "RssItem"

        ''' <summary>
        ''' Title, description and link are each optional and stay Nothing when the element is
        ''' missing.
        ''' </summary>
        Public Class RssItem
            Private m_title As String
            Private m_description As String
            Private m_link As String
            Private m_contentEncoded As String

            Public ReadOnly Property Title() As String
                Get
                    Return m_title
                End Get
            End Property

            Public ReadOnly Property Description() As String
                Get
                    Return m_description
                End Get
            End Property

            Public ReadOnly Property Link() As String
                Get
                    Return m_link
                End Get
            End Property

            Public ReadOnly Property ContentEncoded() As String
                Get
                    Return m_contentEncoded
                End Get
            End Property

            Friend Sub New(ByVal itemNode As XmlNode)
                Dim node As XmlNode = itemNode.SelectSingleNode("title")

                If node IsNot Nothing Then
                    m_title = node.InnerText
                End If

                node = itemNode.SelectSingleNode("description")
                If node IsNot Nothing Then
                    m_description = node.InnerText
                End If

                node = itemNode.SelectSingleNode("link")
                If node IsNot Nothing Then
                    m_link = node.InnerText
                End If

                ' content:encoded carries a namespace prefix, so it is found by comparing each
                ' child's qualified Name; an XPath query for it would need a namespace manager.
                ' The first match wins.
                For Each child As XmlNode In itemNode.ChildNodes
                    If child.Name = "content:encoded" Then
                        ' Reads only the first text or CDATA node inside the element.
                        m_contentEncoded = child.FirstChild.Value
                        Exit For
                    End If
                Next
            End Sub
        End Class

#End Region

    End Class

End Namespace
