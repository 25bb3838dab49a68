' Shows a borderless pop-up at the bottom right of the screen that pages through a list of Bread
' items one at a time. Each item's heading and title go in a link label and its text is rendered
' as HTML in a browser. The constructor only creates the controls, and SetupControls places them
' all from the form size. AddBread, RemoveBread, RemoveAllBread and the arrow buttons change the
' list or breadItemIndex, then call RefreshCurrentItemInfo to clamp the index and reload the
' display. Show sizes, lays out and slides the form up, and title or close clicks are raised as
' events carrying the current item.
Imports System.Threading
Imports System.IO

Namespace smx.Toaster
  Public Class Toaster
    Private WithEvents toastForm As Toast
    Private WithEvents hideToastForm As System.Windows.Forms.Timer
    Private WithEvents browser As WebBrowser
    Public Event TitleClicked(ByVal selectedBread As Bread)
    Public Event Closed(ByVal selectedBread As Bread)
    Public Event Vanished(ByVal selectedBread As Bread)
    Private WithEvents btnClose As New ToastButton(ToastButton.ToastButtonType.Close)
    Private WithEvents btnArrowLeft As New ToastButton(ToastButton.ToastButtonType.ArrowLeft)
    Private WithEvents btnArrowRight As New ToastButton(ToastButton.ToastButtonType.ArrowRight)
    Private WithEvents lblHeading As New Label
    Private WithEvents llTitle As New LinkLabel
    Private lblCurrentItem As New Label
    Private _breadItems As New List(Of Bread)
    ''' <summary>
    ''' Zero-based position of the shown item in _breadItems, kept at or below Count - 1 by
    ''' RefreshCurrentItemInfo and left at 0 when the list is empty.
    ''' </summary>
    Private breadItemIndex As Integer = 0
    Private padding As Integer = 10
    Private spacing As Integer = 3
    Private buttonSize As Integer = 15
    Private pageAreaSize As Integer = 60
    ''' <summary>
    ''' Overwritten by SetupControls with the tallest footer label's height, so it becomes 0 once
    ''' layout runs with no footer items.
    ''' </summary>
    Private footer As Integer = 20
#Region "Footer"
    ''' <summary>
    ''' Wraps an auto-sized LinkLabel and re-raises its LinkClicked as Click with the FooterItem
    ''' itself as sender, so handlers can tell which item was clicked.
    ''' </summary>
    Public Class FooterItem

      Private linkLabelToolTip As ToolTip
      Private _control As New LinkLabel
      Public Event OnFooterItemSizeChanged()

      Private _text As String
      Public Property Text() As String
        Get
          Return _text
        End Get
        Set(ByVal value As String)
          _text = value
          Me.Control.Text = value
          ' The owning Toaster subscribes to this and re-runs its layout, because an AutoSize
          ' label changes width with its text and later footer items must shift.
          RaiseEvent OnFooterItemSizeChanged()
        End Set
      End Property

      Private _toolTip As String
      Public Property ToolTip() As String
        Get
          Return _toolTip
        End Get
        Set(ByVal value As String)
          _toolTip = value
          ' Needs linkLabelToolTip to exist, which is why the constructor creates it before
          ' assigning ToolTip.
          linkLabelToolTip.SetToolTip(Control, value)
        End Set
      End Property

      Public Event Click(ByVal sender As Object, ByVal e As EventArgs)

      Public ReadOnly Property Control() As LinkLabel
        Get
          Return _control
        End Get
      End Property

      Private Sub LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        RaiseEvent Click(Me, New EventArgs)
      End Sub

      Public Sub New(ByVal text As String, ByVal toolTip As String)
        AddHandler _control.LinkClicked, AddressOf LinkClicked
        Me._control.AutoSize = True
        linkLabelToolTip = New ToolTip
        ' Raises OnFooterItemSizeChanged before anyone can be subscribed, so this first assignment
        ' triggers no relayout; AddFooterItems lays out after subscribing.
        Me.Text = text
        Me.ToolTip = toolTip
      End Sub
    End Class
#End Region
    Private FooterItems As New List(Of FooterItem)

    ''' <summary>
    ''' Only builds and attaches the controls; nothing is positioned until SetupControls runs from
    ''' Show or AddFooterItems.
    ''' </summary>
    Public Sub New()
      toastForm = New Toast
      browser = New WebBrowser
      lblCurrentItem.AutoSize = False
      lblCurrentItem.TextAlign = ContentAlignment.MiddleRight
      llTitle.AutoEllipsis = True
      llTitle.TextAlign = ContentAlignment.MiddleLeft
      browser.IsWebBrowserContextMenuEnabled = False
      browser.ScriptErrorsSuppressed = True
      browser.AllowWebBrowserDrop = False
      toastForm.Controls.Add(btnClose)
      toastForm.Controls.Add(btnArrowLeft)
      toastForm.Controls.Add(btnArrowRight)
      toastForm.Controls.Add(lblCurrentItem)
      toastForm.Controls.Add(llTitle)
      toastForm.Controls.Add(browser)
    End Sub

    ''' <summary>
    ''' Lays controls out from the current form size: the close button and arrows right to left from
    ''' the top right corner, the page counter left of them, the title across the remaining width,
    ''' the browser below it and the footer links in a row beneath the browser. For a 300-pixel-wide
    ''' form, close sits at X 275, the right arrow at 257, the left arrow at 239, the counter at 176
    ''' (60 wide), and the title at X 11 with width 300 - 45 - 20 - 12 - 60 = 163, both 35 high.
    ''' </summary>
    Private Sub SetupControls()
      Dim maxHighOfALinkLabel As Integer
      For Each item As FooterItem In FooterItems
        If item.Control.Height > maxHighOfALinkLabel Then
          maxHighOfALinkLabel = item.Control.Height
        End If
      Next
      footer = maxHighOfALinkLabel
      btnClose.SetBounds(toastForm.Width - buttonSize - padding, padding, buttonSize, buttonSize)
      btnArrowRight.SetBounds(btnClose.Bounds.X - spacing - buttonSize, padding, buttonSize, buttonSize)
      btnArrowLeft.SetBounds(btnArrowRight.Bounds.X - spacing - buttonSize, padding, buttonSize, buttonSize)
      lblCurrentItem.SetBounds(btnArrowLeft.Bounds.X - pageAreaSize - spacing, 1, pageAreaSize, buttonSize + padding * 2)
      llTitle.SetBounds(1 + padding, 1, toastForm.Width - buttonSize * 3 - padding * 2 - spacing * 4 - pageAreaSize, buttonSize + padding * 2)
      ' The browser starts 3 pixels below the title bar and fills the height left after the title,
      ' one spacing, the bottom padding and the footer row.
      browser.SetBounds(padding, llTitle.Bottom + spacing, toastForm.Width - padding * 2, toastForm.Height - llTitle.Height - spacing - padding - footer)
      Dim left As Integer = padding
      For Each item As FooterItem In FooterItems
        With item.Control
          ' Each footer link starts one spacing past the right edge of the previous one, the first
          ' at padding + spacing.
          .Location = New Point(left + spacing, browser.Bottom + spacing)
          left = .Right
        End With
      Next
    End Sub
    Private Sub OnFooterItemSizeChanged()
      SetupControls()
    End Sub

    Public Sub AddFooterItems(ByVal items As List(Of FooterItem))
      For Each item As FooterItem In items
        ' Each item's text change re-runs SetupControls so widths and positions stay in step with
        ' the labels.
        AddHandler item.OnFooterItemSizeChanged, AddressOf OnFooterItemSizeChanged
        toastForm.Controls.Add(item.Control)
      Next
      FooterItems.AddRange(items)
      SetupControls()
    End Sub
    ''' <summary>
    ''' The temporary file the browser shows, deleted when the next one replaces it.
    ''' </summary>
    Private htmlFile As String
    ''' <summary>
    ''' Wraps the fragment in html tags, writes it to a new temporary file and navigates to it. Only
    ''' then does it delete the file shown before, so the browser never points at a deleted file and
    ''' at most one temporary file is left behind.
    ''' </summary>
    Private Sub LoadHtml(ByVal html As String)
      Dim name As String = Path.GetTempFileName()
      Using sw As StreamWriter = New StreamWriter(name)
      sw.Write("<html>" + vbCrLf + html + vbCrLf + "</html>")
      End Using
      browser.Navigate(name)
      If htmlFile IsNot Nothing Then File.Delete(htmlFile)
      htmlFile = name
    End Sub

    Public ReadOnly Property Visible() As Boolean
      Get
        Return toastForm.Visible
      End Get
    End Property

    Public Sub Show(ByVal size As Size, ByVal speedOfAnimation As TimeSpan)
      toastForm.Size = size
      SetupControls()
      RefreshCurrentItemInfo()
      Animate(speedOfAnimation)
    End Sub
    ''' <summary>
    ''' Places the form just below the working area of the screen under the mouse, 10 pixels from
    ''' its right edge, then moves it up 10 pixels per step until its top reaches the working area
    ''' bottom minus its height. The loop blocks the calling thread, and with a height that is not a
    ''' multiple of 10 it stops up to 9 pixels higher. TopMost is held off while sliding and set
    ''' once it has arrived.
    ''' </summary>
    Private Sub Animate(ByVal speedOfAnimation As TimeSpan)
      Dim workingArea As Rectangle = System.Windows.Forms.Screen.GetWorkingArea(Control.MousePosition)

      toastForm.Location = New System.Drawing.Point(workingArea.Right - toastForm.Width - 10, workingArea.Bottom)
      toastForm.Show()
      toastForm.TopMost = False

      Dim completed As Boolean = False
      While completed = False
        toastForm.Location = New System.Drawing.Point(toastForm.Location.X, toastForm.Location.Y - 10)
        toastForm.Refresh()
        Thread.Sleep(1)
        If toastForm.Location.Y <= workingArea.Bottom - toastForm.Height Then
          completed = True
        End If
      End While
      toastForm.TopMost = True
    End Sub
    Public ReadOnly Property BreadItems() As List(Of Bread)
      Get
        Return _breadItems
      End Get
    End Property
    ''' <summary>
    ''' Ignores an item for which any stored item's IsSameItem returns True; otherwise appends it
    ''' and refreshes, which does not show a hidden form.
    ''' </summary>
    Public Sub AddBread(ByVal item As Bread)
      For Each bread As Bread In BreadItems
        If bread.IsSameItem(item) = True Then
          Exit Sub
        End If
      Next
      BreadItems.Add(item)
      RefreshCurrentItemInfo()
    End Sub
    Public Sub RemoveBread(ByVal item As Bread)
      For Each bread As Bread In BreadItems
        If bread.IsSameItem(item) = True Then
          ' Leaving the loop right after Remove is required, since continuing a For Each over a
          ' list that has just changed throws InvalidOperationException.
          _breadItems.Remove(bread)
          Exit For
        End If
      Next
      RefreshCurrentItemInfo()
    End Sub
    Public Sub RemoveAllBread()
      _breadItems.Clear()
      RefreshCurrentItemInfo()
    End Sub
    ''' <summary>
    ''' Hides the form when the list is empty, then walks breadItemIndex down until it is a valid
    ''' index or 0. With the index at 3 and two items left, the loop stops at 1, and the counter
    ''' reads "2/2" with only the left arrow enabled.
    ''' </summary>
    Private Sub RefreshCurrentItemInfo()
      If BreadItems.Count = 0 Then
        toastForm.Hide()
      End If
      While Not ((breadItemIndex <= BreadItems.Count - 1) Or (breadItemIndex = 0))
        breadItemIndex -= 1
      End While
      btnArrowLeft.Enabled = Not (breadItemIndex = 0)
      btnArrowRight.Enabled = Not (breadItemIndex = BreadItems.Count - 1)
      lblCurrentItem.Text = (breadItemIndex + 1).ToString + "/" + BreadItems.Count.ToString
      ' Title and browser content are only reloaded when an item exists, so with an empty list
      ' they keep showing the last item.
      If BreadItems.Count <> 0 Then
        With BreadItems(breadItemIndex)
          llTitle.Text = .Heading + vbCrLf + .Title
          LoadHtml(.Text)
        End With
      End If
    End Sub
    Private Sub toastForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles toastForm.Paint
      e.Graphics.Clear(toastForm.BackColor)
      ' Width and height are reduced by one because DrawRectangle includes the right and bottom
      ' edge pixels, which would otherwise fall outside the client area.
      Dim rec As Rectangle = New Rectangle(0, 0, toastForm.Width - 1, toastForm.Height - 1)
      e.Graphics.DrawRectangle(Pens.Gray, rec)
    End Sub

    Public ReadOnly Property SelectedBread() As Bread
      Get
        ' With an empty list the List indexer throws ArgumentOutOfRangeException, as do the close
        ' and title click handlers below.
        Return BreadItems.Item(breadItemIndex)
      End Get
    End Property


#Region "Buttonclick"
    Private Sub btnArrowLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnArrowLeft.Click
      ' The left arrow stops at the first item and the right arrow at the last, so the index never
      ' wraps.
      If breadItemIndex <> 0 Then breadItemIndex -= 1
      RefreshCurrentItemInfo()
    End Sub

    Private Sub btnArrowRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnArrowRight.Click
      If breadItemIndex <> BreadItems.Count - 1 Then breadItemIndex += 1
      RefreshCurrentItemInfo()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
      toastForm.Hide()
      RaiseEvent Closed(BreadItems(breadItemIndex))
    End Sub
#End Region

    Private Sub llTitle_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llTitle.LinkClicked
      RaiseEvent TitleClicked(BreadItems(breadItemIndex))
    End Sub

    ''' <summary>
    ''' Button painted with the visual style parts of a scroll bar arrow or a small window close
    ''' button, chosen by its type, whether it is enabled and the mouse state it tracks itself.
    ''' </summary>
    Private Class ToastButton
      Inherits Button
      Public Enum ToastButtonType
        ArrowLeft
        ArrowRight
        Close
      End Enum
      Private type As ToastButtonType
      Public Sub New(ByVal type As ToastButtonType)
        Me.type = type
      End Sub
      Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pevent)
        Dim element As System.Windows.Forms.VisualStyles.VisualStyleElement
        Select Case type
          Case ToastButtonType.ArrowLeft
            If Me.Enabled = True Then
              Select Case Me.State
                Case ButtonState.Normal
                  element = System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.LeftNormal
                Case ButtonState.Hot
                  element = System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.LeftHot
                Case ButtonState.Down
                  element = System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.LeftPressed
              End Select
            Else
              element = System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.LeftDisabled
            End If

          Case ToastButtonType.ArrowRight
            If Me.Enabled = True Then
              Select Case Me.State
                Case ButtonState.Normal
                  element = System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.RightNormal
                Case ButtonState.Hot
                  element = System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.RightHot
                Case ButtonState.Down
                  element = System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.RightPressed
              End Select
            Else
              element = System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.RightDisabled
            End If
          Case ToastButtonType.Close
            If Me.Enabled = True Then
              Select Case Me.State
                Case ButtonState.Normal
                  element = System.Windows.Forms.VisualStyles.VisualStyleElement.Window.SmallCloseButton.Normal
                Case ButtonState.Hot
                  element = System.Windows.Forms.VisualStyles.VisualStyleElement.Window.SmallCloseButton.Hot
                Case ButtonState.Down
                  element = System.Windows.Forms.VisualStyles.VisualStyleElement.Window.SmallCloseButton.Pressed
              End Select
            Else
              element = System.Windows.Forms.VisualStyles.VisualStyleElement.Window.SmallCloseButton.Disabled
            End If
        End Select
        ' VisualStyleRenderer needs visual styles to be active for this element and draws over
        ' what the base Button painted.
        Dim visual As New System.Windows.Forms.VisualStyles.VisualStyleRenderer(element)

        visual.DrawBackground(pevent.Graphics, Me.ClientRectangle)
      End Sub
      Private Enum ButtonState
        Hot
        Down
        Normal
      End Enum
      Private _state As ButtonState = ButtonState.Normal
      Private Property State() As ButtonState
        Get
          Return _state
        End Get
        Set(ByVal value As ButtonState)
          _state = value
          ' Refresh forces an immediate repaint so the hot or pressed look appears as soon as the
          ' mouse state changes.
          Me.Refresh()
        End Set
      End Property

      Private Sub ToastButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        State = ButtonState.Hot
      End Sub

      Private Sub ToastButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        State = ButtonState.Normal
      End Sub

      Private Sub ToastButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        State = ButtonState.Down
      End Sub

      Private Sub ToastButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' A release outside the button, after dragging off it, returns to Normal rather than Hot.
        If Me.ClientRectangle.Contains(e.Location) Then
          State = ButtonState.Hot
        Else
          State = ButtonState.Normal
        End If
      End Sub
    End Class
    ''' <summary>
    ''' Form without border or taskbar entry whose painting all goes through the Paint event, double
    ''' buffered. The Manual start position lets Animate set Location itself.
    ''' </summary>
    Private Class Toast
      Inherits Form
      Public Sub New()
        With Me
          .SetStyle(ControlStyles.UserPaint, True)
          .SetStyle(ControlStyles.AllPaintingInWmPaint, True)
          .SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
          .ShowInTaskbar = False
          .FormBorderStyle = Windows.Forms.FormBorderStyle.None
          .BackColor = Color.White
          .StartPosition = FormStartPosition.Manual
        End With
      End Sub
    End Class
  End Class
End Namespace
