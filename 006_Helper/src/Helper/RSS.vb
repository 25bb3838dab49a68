' Parses RSS XML into a feed of channels, each holding items with a title, a description and a
' link, and keeps one such feed refreshed in the background. RssFeed is built from a URL, a file
' or a string; its constructor turns each child of the root "rss" element into a channel, and each
' channel turns its "item" children into items. RSSReader starts a BackgroundWorker download when
' it is constructed and every five minutes after that, swaps in the new feed when the download
' completes and raises FeedRefreshed. Until a download arrives, Feed can read a temp file named
' after the URL.
Imports System
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml

Imports System.Collections

Imports System.Net
Imports System.Timers
Imports System.ComponentModel

Imports System.Windows.Forms

Namespace Helper
Public Class RSS
    Public Class RssFeed
        Private m_channels As Generic.List(Of RssChannel) = New Generic.List(Of RssChannel)

        Public ReadOnly Property Channels() As Generic.IList(Of RssChannel)
            Get
                Return Me.m_channels
            End Get
        End Property
        Public ReadOnly Property MainChannel() As RssChannel
            Get
                ' If the rss element had no children, the list is empty and this indexer throws
                ' ArgumentOutOfRangeException.
                Return Me.Channels(0)
            End Get
        End Property

        Private Sub New(ByVal xmlNode As XmlNode)
            ' Every child node of the root becomes a channel, not only channel elements;
            ' RssChannel's constructor then needs a title and a link on each one.
            Dim rssNode As XmlNode = xmlNode.SelectSingleNode("rss")
            Dim channelsNodeList As XmlNodeList = rssNode.ChildNodes
            For Each channelNode As XmlNode In channelsNodeList
                Dim channel As New RssChannel(channelNode)
                Me.m_channels.Add(channel)
            Next
        End Sub

        Public Shared Function FromUri(ByVal uri As String) As RssFeed
            Dim wc As New WebClient()
            Dim doc As New XmlDocument()
            ' Loading completes inside the Using, so the stream is closed only after the whole
            ' document has been read. With XmlResolver set to Nothing, no external DTDs or
            ' entities are fetched.
            Using stream As Stream = wc.OpenRead(uri)
                Dim sr As New StreamReader(stream)
                Dim xtr As New XmlTextReader(sr)
                xtr.XmlResolver = Nothing
                doc.Load(xtr)
            End Using
            ' The constructor is private, so these three factories are the only way to build a
            ' feed.
            Return New RssFeed(doc)
        End Function
        Public Shared Function FromFile(ByVal path As String) As RssFeed
            Dim doc As New XmlDocument()
            doc.XmlResolver = Nothing
            doc.Load(path)
            Return New RssFeed(doc)
        End Function
        Public Shared Function FromText(ByVal rssText As String) As RssFeed
            Dim doc As New XmlDocument()
            doc.XmlResolver = Nothing
            doc.LoadXml(rssText)
            Return New RssFeed(doc)
        End Function
    End Class
    Public Class RssChannel
        Private m_title As String
        Private m_link As String
        Private m_items As Generic.List(Of RssItem) = New Generic.List(Of RssItem)

        Public ReadOnly Property Title() As String
            Get
                Return Me.m_title
            End Get
        End Property
        Public ReadOnly Property Link() As String
            Get
                Return Me.m_link
            End Get
        End Property
        Public ReadOnly Property Items() As Generic.IList(Of RssItem)
            Get
                ' Items returns a read-only wrapper, while RssFeed.Channels hands out its list
                ' itself.
                Return Me.m_items.AsReadOnly()
            End Get
        End Property

        Friend Sub New(ByVal channelNode As XmlNode)
            ' Title and link are required: if either is missing, SelectSingleNode returns Nothing,
            ' InnerText throws and the whole feed fails to load.
            Me.m_title = channelNode.SelectSingleNode("title").InnerText
            Me.m_link = channelNode.SelectSingleNode("link").InnerText
            ' Only direct "item" children match; a channel without them gets an empty list.
            Dim xmlItems As XmlNodeList = channelNode.SelectNodes("item")
            Dim xmlItem As XmlNode
            For Each xmlItem In xmlItems
                Me.m_items.Add(New RssItem(xmlItem))
            Next
        End Sub
    End Class
    Public Class RssItem
        Private m_title As String
        Private m_description As String
        Private m_link As String

        Public ReadOnly Property Title() As String
            Get
                Return Me.m_title
            End Get
        End Property
        Public ReadOnly Property Description() As String
            Get
                Return Me.m_description
            End Get
        End Property
        Public ReadOnly Property Link() As String
            Get
                Return Me.m_link
            End Get
        End Property

        Friend Sub New(ByVal itemNode As XmlNode)
            ' Title, description and link are optional, and a missing one leaves its field
            ' Nothing. The same variable is reused for all three lookups.
            Dim titleNode As XmlNode = itemNode.SelectSingleNode("title")
            If (Not titleNode Is Nothing) Then
                Me.m_title = titleNode.InnerText
            End If
            titleNode = itemNode.SelectSingleNode("description")
            If (Not titleNode Is Nothing) Then
                Me.m_description = titleNode.InnerText
            End If
            titleNode = itemNode.SelectSingleNode("link")
            If (Not titleNode Is Nothing) Then
                Me.m_link = titleNode.InnerText
            End If
        End Sub
    End Class

    Public Class RSSReader
        Private objFeed As RssFeed = Nothing
        ''' <summary>
        ''' 1000 * 60 * 5 = 300000 ms, so Elapsed fires every five minutes once the constructor
        ''' enables the timer.
        ''' </summary>
        Private WithEvents tmrUpdate As New Timers.Timer(1000 * 60 * 5)
        Private WithEvents bwFeedRefresher As New BackgroundWorker
        Private blnReloadingFeed As Boolean = False
        ''' <summary>
        ''' The thread that made the reader, where the timer asks for its reloads.
        ''' </summary>
        Private ReadOnly creatorContext As Threading.SynchronizationContext = Threading.SynchronizationContext.Current

        Public URL As String = Nothing
        Event FeedRefreshed()

        ''' <summary>
        ''' The first download only starts here and its result arrives later in RunWorkerCompleted,
        ''' so Feed may still be empty right after construction.
        ''' </summary>
        Public Sub New(ByVal URL As String)
            Me.URL = URL
            Me.ReloadFeed()
            tmrUpdate.Enabled = True
        End Sub
        Public ReadOnly Property Feed() As RssFeed
            Get
                'this should be used for the initial load
                If (objFeed Is Nothing) Then
                    ' When no download has arrived yet, the cache file is read synchronously if it
                    ' exists. Otherwise another background reload starts and Nothing is returned
                    ' for now.
                    If (File.Exists(Me.CacheFile)) Then
                        objFeed = RssFeed.FromFile(Me.CacheFile)
                    Else
                        Me.ReloadFeed()
                    End If
                End If
                Return objFeed
            End Get
        End Property

        Private ReadOnly Property CacheFile() As String
            Get
                ' The path is the temp folder plus the URL stripped of characters that file names
                ' forbid, plus ".tmp"; for example, "a:b/c?d" becomes "abcd.tmp".
                Return My.Computer.FileSystem.SpecialDirectories.Temp & "\" & FixFileName(Me.URL) & ".tmp"
            End Get
        End Property
        Public Sub ReloadFeed()
            ' RunWorkerAsync throws while the worker is running, so the IsBusy check turns an
            ' overlapping request into a no-op.
            If (Not Me.bwFeedRefresher.IsBusy) Then : Me.bwFeedRefresher.RunWorkerAsync() : End If
        End Sub
        Private Function FixFileName(ByVal FileName As String) As String
            ' Replacing a character with Nothing removes it.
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

        Private Sub tmrUpdate_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrUpdate.Elapsed
            ' Runs on a thread-pool thread; the timer is paused while the reload is requested on
            ' the reader's own thread, so the busy check and FeedRefreshed stay there.
            tmrUpdate.Enabled = False
            ' Send waits until ReloadFeed has run on the creating thread. ReloadFeed only starts
            ' the worker, so the wait is short. Without a context, the call runs on the pool
            ' thread.
            If creatorContext IsNot Nothing Then creatorContext.Send(Sub(state) Me.ReloadFeed(), Nothing) Else Me.ReloadFeed()
            tmrUpdate.Enabled = True
        End Sub
        Private Sub bwFeedRefresher_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bwFeedRefresher.DoWork
            ' If this flag is already set, the run ends with no result, so RunWorkerCompleted
            ' keeps the current feed.
            If (Me.blnReloadingFeed) Then : Return : End If
            Me.blnReloadingFeed = True

            Try
                Dim newFeed As RssFeed = RssFeed.FromUri(Me.URL)
                If (Not newFeed Is Nothing) Then : e.Result = newFeed : End If
            Catch ex As Exception
                ' Any failure, such as a network error, bad XML or a channel without a title or
                ' link, leaves the result Nothing and keeps the previous feed.
                e.Result = Nothing
            End Try

            Me.blnReloadingFeed = False
        End Sub
        Private Sub bwFeedRefresher_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bwFeedRefresher.RunWorkerCompleted
            ' RunWorkerCompleted runs on the thread that started the worker when that thread had a
            ' synchronization context, so objFeed changes and FeedRefreshed is raised there, and
            ' only when a new feed came back.
            If (Not e.Result Is Nothing) Then
                Me.objFeed = CType(e.Result, RssFeed)
                RaiseEvent FeedRefreshed()
            End If
        End Sub
    End Class
End Class
End Namespace
