Imports smx.SmxEvents

Namespace smx.MenuSystem

''' <summary>Base class for every StartMenuItem class</summary>
Public MustInherit Class StartMenuExMenuItem

  Inherits ToolStripMenuItem

  ''' <summary>Description of the StartMenuItem shown in the "Start Menu" dialog at the bottom of the list</summary>
  Public MustOverride ReadOnly Property Description() As String

  Private _iconIndex As Integer = -1
  Private initIconIndex As Boolean = False


  ''' <summary>
  ''' Looked up once on the first read; -1 means no icon was found.
  ''' </summary>
  Public Overridable Property iconIndex() As Integer
    Get
      ' Initialize it the first time, otherwise return us the already found index
      If Not initIconIndex Then
        ' Only the index is kept, so the Icons object can be disposed right away.
        Dim icons As New Shell.Icons(IconSize)
        _iconIndex = GetIconIndex(icons)
        icons.Dispose()
        initIconIndex = True
      End If
      Return _iconIndex
    End Get
    Set(ByVal Value As Integer)
      _iconIndex = Value
      ' An assigned index stands; the lookup is not run over it.
      initIconIndex = True
    End Set
  End Property

  ''' <summary>Base properties used internally by the StartMenuItems for editing/SQL handling/etc..</summary>
  Public MustOverride ReadOnly Property Properties() As List(Of ItemProperty)

  ''' <summary>Perform an action when the left mouse button is down on the menu item</summary>
  Public MustOverride Sub LeftMouseDown()

  ''' <summary>Perform an action when the left mouse button is released on the menu item</summary>
  Public MustOverride Sub LeftMouseUp()

  ''' <summary>Perform an action when the right mouse button is down on the menu item</summary>
  Public MustOverride Sub RightMouseDown()

  ''' <summary>Perform an action when the right mouse button is released on the menu item</summary>
  Public MustOverride Sub RightMouseUp()

  ''' <summary>Perform an action when the left mouse button is double clicked on the menu item</summary>
  Public MustOverride Sub LeftDoubleClick()

  ''' <summary>Returns the icon index of Windows System Ilist (16x16 bitmap)</summary>

  Public MustOverride Function GetIconIndex(ByVal Icons As Shell.Icons) As Integer

  ''' <summary>When the menu is opened</summary>
  Public MustOverride Sub MenuOpening()

  ''' <summary>When the menu is closing</summary>
  Public MustOverride Sub MenuClosing()

  ''' <summary>When the user wants to drag an item from the xmenu, you can return a DataObject here</summary>

  Public MustOverride Function ItemDrag(ByRef data As DataObject) As Boolean

  ''' <summary>When the menu closes, clear the subitems or not?</summary>
  Public MustOverride ReadOnly Property AutoClearItems() As Boolean

  ''' <summary>When the application exits</summary>
  Public MustOverride Sub OnApplicationExit() Handles SmxEvents.OnApplicationExit

  ''' <summary>When the menu has been reloaded</summary>
  Public MustOverride Sub OnMenuReLoaded() Handles SmxEvents.OnMenuReloaded

  Public WithEvents SmxEvents As smx.SmxEvents.SmxEvents
  Public MyParent As ToolStripMenuItem

  ''' <summary>
  ''' The item owns its image, including one assigned through Image, and disposes it here.
  ''' </summary>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    MyBase.Dispose(disposing)

    If _image IsNot Nothing Then
      _image.Dispose()
      _image = Nothing
    End If

  End Sub

  Private objText As String = Nothing
  Private objIconSize As Shell.Icons.IconSizes = Shell.Icons.IconSizes.Small 'in case MenuItem is created dynamically: sizes are ALWAYS loaded at startup!
  Private objSubMenuIconSize As Shell.Icons.IconSizes = Shell.Icons.IconSizes.Small
  Private mouseButtonDown As Boolean = False
  Private mouseDownLocation As Point
  Private doubleClickRun As Boolean = False
  Private mouseUpRaised As Boolean = False
  ''' <summary>Set once the closing list has been handled, until it opens again.</summary>
  Private listClosed As Boolean = False

  Private _image As System.Drawing.Image = Nothing

  Protected Overrides Function CreateDefaultDropDown() As System.Windows.Forms.ToolStripDropDown
    ' Mono's ToolStripMenuItem sets the drop-down's owner here, where .NET sets it later.
    Return New ScrollableToolStripDropDownMenu With {.OwnerItem = Me}
  End Function

  Public Sub New()
    ImageScaling = ToolStripItemImageScaling.None
    DoubleClickEnabled = True
    ' ContainsSubMenus runs inside the base constructor, before a derived class's fields are
    ' initialized, so overrides must not rely on instance state. The placeholder gives the item a
    ' drop-down until MenuOpening fills it.
    If ContainsSubMenus() Then
      DropDownItems.Add(New System.Windows.Forms.ToolStripMenuItem("Empty")) 'add single menuitem
    End If
  End Sub

  Public Sub New(ByVal text As String, ByVal iconSize As Shell.Icons.IconSizes, ByVal subMenuIconSize As Shell.Icons.IconSizes)

    Me.Text = text
    Me.IconSize = iconSize
    Me.SubMenuIconSize = subMenuIconSize

    ImageScaling = ToolStripItemImageScaling.None
    DoubleClickEnabled = True

    If ContainsSubMenus() Then
      DropDownItems.Add(New ToolStripMenuItem("Empty")) 'add single menuitem
    End If

  End Sub

  ''' <summary>When does the item automatically show submenu's?</summary>
  Public MustOverride Function ContainsSubMenus() As Boolean

  ''' <summary>
  ''' Hands keyboard focus back to the menu that holds this item once its submenu closes.
  ''' </summary>
  Protected Overrides Sub OnDropDownClosed(ByVal e As System.EventArgs)
    ' Mono calls OnDropDownHide only from HideDropDown, not when the list closes after a click.
    If Not listClosed Then OnDropDownHide(e)
    If Me.IsOnDropDown Then
      SetFocus(DirectCast(Parent, ToolStripDropDown).Handle)
    End If
    MyBase.OnDropDownClosed(e)
  End Sub

  <System.Runtime.InteropServices.DllImport("user32.dll", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
  Public Shared Function SetFocus(ByVal hWnd As IntPtr) As IntPtr
  End Function

  Public MustOverride Sub SetProperties(ByVal Properties As List(Of ItemProperty))

  ''' <summary>Flag to let us know if we are in design mode or not</summary>
  Public ReadOnly Property MenuDesignMode() As Boolean
    Get
      Return True
    End Get
  End Property

  ''' <summary>Used internal to add a header item to the TaskBarItem</summary>
  Public Sub AddHeaderItem()
    ' Placed ahead of every existing item.
    Me.DropDownItems.Insert(0, New StartMenuExHeaderItem())
  End Sub

  ''' <summary>Icon Size used by the menu</summary>
  Public Overridable Property IconSize() As Shell.Icons.IconSizes
    Get
      Return objIconSize
    End Get
    Set(ByVal Value As Shell.Icons.IconSizes)
      objIconSize = Value
    End Set
  End Property

  ''' <summary>Icon Size used by the menu</summary>
  Public Property SubMenuIconSize() As Shell.Icons.IconSizes
    Get
      Return objSubMenuIconSize
    End Get
    Set(ByVal Value As Shell.Icons.IconSizes)
      objSubMenuIconSize = Value
    End Set
  End Property

  ''' <summary>Used to determine if a Drag will be handled</summary>
  Private Function DoDrag(ByVal Location1 As Point, ByVal Location2 As Point) As Boolean
    ' Only the length matters, so the negative sizes and the swapped Y order have no effect. A
    ' move of (3,4) gives 5, which does not start a drag; (4,4) gives about 5.66, which does.
    ' Otherwise False is returned.
    Dim r As New Rectangle(0, 0, Location2.X - Location1.X, Location1.Y - Location2.Y)
    Dim distance As Double = Math.Sqrt(r.Width * r.Width + r.Height * r.Height)
    If distance > 5 Then
      Return True
    End If

  End Function

  Private Delegate Sub RepopulateMenuDelegate()
  ''' <summary>Rebuilds this menu, usually used when a ContextMenu was opened and then closed by the user on a selected file (means that a file could be deleted, renamed, created/etc)</summary>
  Public Sub RePopulateMenu()
    Try
      ' Runs MenuOpening on the thread that owns the drop-down. Any failure, such as a handle not
      ' yet created, is swallowed and the menu stays as it was.
      Me.DropDown.Invoke(New RepopulateMenuDelegate(AddressOf MenuOpening))
    Catch ex As Exception
    End Try
  End Sub

  Private Sub StartMenuItem_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
    mouseDownLocation = e.Location
    Select Case e.Button
      Case Windows.Forms.MouseButtons.Left
        mouseButtonDown = True
        If HasDropDownItems Then
          ShowDropDown()
        End If
        LeftMouseDown()
        ' Mono never raises DoubleClick: the second press of a double click runs it, once.
        If e.Clicks = 2 Then
          doubleClickRun = True
          LeftDoubleClick()
        End If
      Case Windows.Forms.MouseButtons.Right
        RightMouseDown()
    End Select
  End Sub

  Private Sub StartMenuItem_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
    ' check to see if we can do a drag
    If (e.Button = Windows.Forms.MouseButtons.Left) Or _
        (e.Button = Windows.Forms.MouseButtons.Right) Then
      If mouseButtonDown = True Then
        ' has the mouse moved far enought o initiate a drag?
        If DoDrag(mouseDownLocation, e.Location) = True Then
          Dim data As New DataObject
          If ItemDrag(data) Then
            ' Blocks until the drop completes or is cancelled.
            Me.DoDragDrop(data, DragDropEffects.All)
          End If
        End If
      End If
    End If
  End Sub

  Private Sub StartMenuItem_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
    mouseUpRaised = True
    Select Case e.Button
      Case Windows.Forms.MouseButtons.Left
        LeftMouseUp()
      Case Windows.Forms.MouseButtons.Right
        RightMouseUp()
    End Select
  End Sub

  Private Sub StartMenuItem_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
    If Not doubleClickRun Then LeftDoubleClick()
    doubleClickRun = False
  End Sub

  ''' <summary>
  ''' Always reports True, whatever value was set; the setter still passes the value to the base.
  ''' </summary>
  Public Overrides Property AllowDrop() As Boolean
    Get
      Return True
    End Get
    Set(ByVal value As Boolean)
      MyBase.AllowDrop = value
    End Set
  End Property

  ''' <summary>Shows the icon of the menu item</summary>
  Public Overrides Property Image() As System.Drawing.Image
    Get
      ' Built once and cached until Dispose or a new value is assigned.
      If _image Is Nothing Then
        Dim icons As New Shell.Icons(IconSize)
        _image = icons.GetImage
        icons.Dispose()
      End If
      Return _image
    End Get
    Set(ByVal value As Drawing.Image)
      _image = value
    End Set
  End Property

  ''' <summary>
  ''' While the owning menu is scrolling, items refuse selection.
  ''' </summary>
  Public Overrides ReadOnly Property CanSelect() As Boolean
    Get
      Dim tsddm As ScrollableToolStripDropDownMenu = TryCast(Owner, ScrollableToolStripDropDownMenu)
      If Not tsddm Is Nothing Then
        If tsddm.IsScrolling Then
          Return False
        End If
      End If
      Return True
    End Get
  End Property

  ''' <summary>Shows the ContextMenu of the specified file or folder, used in IXMenuitem_File and IXMenuItem_Folder</summary>
  ''' <param name="Path">Directory Path to Subitems</param>
  Public Sub ShowShellContextMenu(ByVal Path As String)
    Dim cm As New Shell.ShellContextMenu

    ' show the displayTargetMenuItem
    Select Case cm.PopupMenu(Path, Application.OpenForms(0).Handle)
      Case Shell.ShellContextMenu.ContextMenuResult.CreateShortcut
        Call RePopulateMenu()
      Case Shell.ShellContextMenu.ContextMenuResult.Cut
        'DO NOTHING
      Case Shell.ShellContextMenu.ContextMenuResult.Delete
        ' A deleted target is hidden rather than rebuilding the menu.
        Visible = False
      Case Shell.ShellContextMenu.ContextMenuResult.Paste
        Call RePopulateMenu()
      Case Shell.ShellContextMenu.ContextMenuResult.Properties
        Call RePopulateMenu()
      Case Shell.ShellContextMenu.ContextMenuResult.Rename
        Using renameDialog As New Shell.frmRenameDialog(Path)
        renameDialog.ShowDialog()
        End Using
        Call RePopulateMenu()
    End Select
  End Sub

  ''' <summary>When someone hovers over the selected StartMenuItem</summary>
  Protected Overrides Sub OnDropDownShow(ByVal e As EventArgs)
    ' Items are filled before the base lays out and shows the drop-down.
    listClosed = False
    MenuOpening()
    MyBase.OnDropDownShow(e)
  End Sub

  ''' <summary>when everyone moves away from a hovered StartMenuItem</summary>
  Protected Overrides Sub OnDropDownHide(ByVal e As EventArgs)
    If listClosed Then
      MyBase.OnDropDownHide(e)
      Exit Sub
    End If
    listClosed = True
    MenuClosing()
    If AutoClearItems Then
      DropDownItems.Clear()
      ' The placeholder is put back so the item still shows a submenu after clearing.
      If ContainsSubMenus() Then
        DropDownItems.Add("Empty") 'add single menuitem
      End If
    End If
    MyBase.OnDropDownHide(e)
  End Sub

  ''' <summary>
  ''' A right press only sets the drag flag; the base is skipped, so MouseDown handlers are not
  ''' raised for it.
  ''' </summary>
  Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
    If e.Button = Windows.Forms.MouseButtons.Right Then
      mouseButtonDown = True
    Else
      MyBase.OnMouseDown(e)
    End If
  End Sub

  Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
    mouseUpRaised = False
    If e.Button = Windows.Forms.MouseButtons.Right Then
      ' AutoClose is off only while the base handles the release, so the drop-down is not closed
      ' by it, then restored.
      DropDown.AutoClose = False
      MyBase.OnMouseUp(e)
      DropDown.AutoClose = True
      mouseButtonDown = False
    Else
      MyBase.OnMouseUp(e)
    End If
    ' Mono's ToolStripMenuItem raises MouseUp only for an item without a submenu.
    If Not mouseUpRaised Then StartMenuItem_MouseUp(Me, e)
  End Sub

  Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
    MyBase.OnPaint(e)
    ' The first paint triggers the icon lookup.
    If iconIndex <> -1 Then ' -1 means the icon never got found
      ' Nothing may draw through e.Graphics until ReleaseHdc.
      Dim hDC As System.IntPtr = e.Graphics.GetHdc
      ' The same offset is used for x and y. CInt rounds halves to even: Height 21 with a 16 pixel
      ' image gives CInt(10.5) = 10, minus 8, so 2.
      Dim y As Integer = CInt((Height / 2)) - CInt((Image.Height / 2))
      Dim Icons As New Shell.Icons(IconSize)
      Icons.DrawImage(hDC, iconIndex, y, y)
      Icons.Dispose()
      e.Graphics.ReleaseHdc(hDC)
    End If
  End Sub

  ''' <summary>
  ''' Reading Text and assigning it back doubles ampersands again: "A&amp;B" reads as
  ''' "A&amp;&amp;B", and after a round trip it reads as "A&amp;&amp;&amp;&amp;B".
  ''' </summary>
  Public Overrides Property Text() As String
    Get
      'if you use & in the menu it treats it as a menuitem selection, so escape it!
      ' Mono's base Text is Nothing until set (.NET gives ""); & "" reads it as .NET does.
      Return (MyBase.Text & "").Replace("&", "&&")
    End Get
    Set(ByVal Value As String)
      MyBase.Text = Value
    End Set
  End Property

  ''' <summary>Main Object used for Property handling</summary>
  Public Class ItemProperty

    ''' <summary>Name of a property</summary>
    Public Name As String

    ''' <summary>Value of a property</summary>
    Public Value As String

    ' Description of the property, Used for (nice) user prompts
    Public Description As String

    Sub New(ByVal Name As String, ByVal Value As String, ByVal Description As String)
      Me.Name = Name
      Me.Value = Value
      Me.Description = Description
    End Sub

  End Class

End Class
End Namespace
