' An abstract start-menu item. Subclasses supply behaviour through MustOverride hooks for mouse
' buttons, menu opening and closing, icons, drag data and properties, and the base class routes
' WinForms events into them. An item with submenus gets an "Empty" placeholder child, so it shows
' an arrow and can open. MenuOpening runs before each show. On hide, MenuClosing runs, and when
' AutoClearItems is set, the children are cleared and the placeholder is added back. A drag starts
' once the pointer moves more than 5 pixels with a button held.
Imports System.Windows.Forms
Imports MelraTix.ShellContextMenu

Namespace Helper
    Public MustInherit Class StartMenuExMenuItem
        Inherits ToolStripMenuItem

        ''' <summary>
        ''' CanSelect reads IsScrolling from this drop-down type.
        ''' </summary>
        Protected Overrides Function CreateDefaultDropDown() As ToolStripDropDown
            Return New ScrollableToolStripDropDownMenu
        End Function

        ''' <summary>
        ''' A value of -1 means OnPaint draws no icon. initIconIndex records that GetIconIndex has
        ''' already been asked.
        ''' </summary>
        Private _iconIndex As Integer = -1
        Private initIconIndex As Boolean = False
        ''' <summary>
        ''' OnMouseDown sets this flag and OnMouseUp clears it. The mouse-move handler starts a drag
        ''' only while it is set, measuring from mouseDownLocation.
        ''' </summary>
        Private mouseButtonDown As Boolean = False
        Private mouseDownLocation As Point

        Public MyParent As ToolStripMenuItem
        Private objText As String = Nothing

        Public MustOverride Sub SetProperties(Properties As List(Of ItemProperty))
        Public MustOverride ReadOnly Property Description As String
        Public MustOverride Function ContainsSubMenus() As Boolean
        Public MustOverride ReadOnly Property Properties As List(Of ItemProperty)

        Public MustOverride Sub LeftMouseDown()
        Public MustOverride Sub LeftMouseUp()

        Public MustOverride Sub RightMouseDown()
        Public MustOverride Sub RightMouseUp()

        Public MustOverride Sub LeftDoubleClick()

        Public MustOverride Function GetIconIndex(Icons As Icons) As Integer
        Public MustOverride Sub MenuOpening()
        Public MustOverride Sub MenuClosing()

        Public MustOverride Function ItemDrag(ByRef data As DataObject) As Boolean
        Public MustOverride ReadOnly Property AutoClearItems As Boolean

        ''' <summary>
        ''' ContainsSubMenus runs from the base constructor, before the derived class's field
        ''' initialisers and constructor body. The override must not depend on that state.
        ''' </summary>
        Public Sub New()
            Me.ImageScaling = ToolStripItemImageScaling.None
            Me.DoubleClickEnabled = True
            If ContainsSubMenus() Then Me.DropDownItems.Add(New ToolStripMenuItem("Empty"))
        End Sub

        ''' <summary>
        ''' The cached image is disposed too, including one assigned through the Image setter.
        ''' </summary>
        Protected Overrides Sub Dispose(disposing As Boolean)
            MyBase.Dispose(disposing)
            If _image IsNot Nothing Then
                _image.Dispose()
                _image = Nothing
            End If
        End Sub

        Public Sub New(text As String, iconSize As Icons.IconSizes, subMenuIconSize As Icons.IconSizes)
            Me.Text = text
            Me.IconSize = iconSize
            Me.SubMenuIconSize = subMenuIconSize
            Me.ImageScaling = ToolStripItemImageScaling.None
            Me.DoubleClickEnabled = True
            If ContainsSubMenus() Then Me.DropDownItems.Add(New ToolStripMenuItem("Empty"))
        End Sub

        ''' <summary>
        ''' The index is fetched on the first read and then cached. A value set before that first
        ''' read is replaced by GetIconIndex. Values set afterwards are kept.
        ''' </summary>
        Public Overridable Property iconIndex As Integer
            Get
                If initIconIndex = False Then
                    Dim Icons = New Icons(IconSize)
                    _iconIndex = GetIconIndex(Icons)
                    Icons.Dispose()
                    initIconIndex = True
                End If
                Return _iconIndex
            End Get
            Set(value As Integer)
                _iconIndex = value
            End Set
        End Property

        ''' <summary>
        ''' When this item sits inside a drop-down, the foreground is handed back to that containing
        ''' drop-down after its own drop-down closes.
        ''' </summary>
        Protected Overrides Sub OnDropDownClosed(e As EventArgs)
            MyBase.OnDropDownClosed(e)
            If Me.IsOnDropDown Then
                SetForegroundWindowEx.SetForeground(DirectCast(Me.Parent, ToolStripDropDown).Handle)
            End If
        End Sub

        Private objIconSize As Icons.IconSizes = Icons.IconSizes.Small
        Public Overridable Property IconSize As Icons.IconSizes
            Get
                Return objIconSize
            End Get
            Set(value As Icons.IconSizes)
                objIconSize = value
            End Set
        End Property

        Private objSubMenuIconSize As Icons.IconSizes = Icons.IconSizes.Small
        Public Property SubMenuIconSize As Icons.IconSizes
            Get
                Return objSubMenuIconSize
            End Get
            Set(value As Icons.IconSizes)
                objSubMenuIconSize = value
            End Set
        End Property

        ''' <summary>
        ''' Returns True when the straight-line distance is over 5. From (10,10) to (13,14) the
        ''' distance is exactly 5, so no drag starts. To (14,14) it is about 5.66, so a drag starts.
        ''' Otherwise the function falls through to the default False.
        ''' </summary>
        Private Function DoDrag(Location1 As Point, Location2 As Point) As Boolean
            Dim hled As New Rectangle(0, 0, Location2.X - Location1.X, Location1.Y - Location2.Y)
            Dim dragOffset As Double = System.Math.Sqrt((hled.Width * hled.Width) + (hled.Height * hled.Height))
            hled = Nothing

            If (dragOffset > 5) Then
                Return True
            End If
        End Function

        Private Delegate Sub RepopulateMenuDelegate()
        ''' <summary>
        ''' MenuOpening runs on the drop-down's UI thread through Invoke. Any exception, including
        ''' one from MenuOpening, is ignored.
        ''' </summary>
        Public Sub RePopulateMenu()
            Try
                Me.DropDown.Invoke(New RepopulateMenuDelegate(AddressOf MenuOpening))
            Catch ex As Exception

            End Try
        End Sub

        Private Sub StartMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
            mouseDownLocation = e.Location
            Select Case e.Button
                Case Windows.Forms.MouseButtons.Left
                    LeftMouseDown()
                Case Windows.Forms.MouseButtons.Right
                    RightMouseDown()
            End Select
        End Sub

        Private Sub StartMenuItem_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
            ' A drag needs the left or right button, a press recorded by OnMouseDown, and movement
            ' past the DoDrag threshold. ItemDrag fills the data and returns True to allow the
            ' drag.
            If (e.Button = Windows.Forms.MouseButtons.Left Or e.Button = Windows.Forms.MouseButtons.Right) AndAlso mouseButtonDown = True Then
                If DoDrag(mouseDownLocation, e.Location) = True Then
                    Dim data As New DataObject
                    If ItemDrag(data) = True Then
                        Me.DoDragDrop(data, DragDropEffects.All)
                    End If
                End If
            End If
        End Sub

        Private Sub StartMenuItem_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
            Select Case e.Button
                Case Windows.Forms.MouseButtons.Left
                    LeftMouseUp()
                Case Windows.Forms.MouseButtons.Right
                    RightMouseUp()
            End Select
        End Sub

        Private Sub StartMenuItem_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
            LeftDoubleClick()
        End Sub

        ''' <summary>
        ''' The getter reports True whatever value was set. The setter only reaches the base
        ''' property.
        ''' </summary>
        Public Overrides Property AllowDrop As Boolean
            Get
                Return True
            End Get
            Set(value As Boolean)
                MyBase.AllowDrop = value
            End Set
        End Property

        Private _image As Image = Nothing
        ''' <summary>
        ''' The image is fetched once at the current IconSize and kept until it is replaced or the
        ''' item is disposed.
        ''' </summary>
        Public Overrides Property Image As Image
            Get
                If _image Is Nothing Then
                    Dim i = New Icons(IconSize)
                    _image = i.GetImage()
                    i.Dispose()
                End If
                Return _image
            End Get
            Set(value As Image)
                _image = value
            End Set
        End Property

        ''' <summary>
        ''' While the owning scrollable drop-down is scrolling, items report that they cannot be
        ''' selected. Inside any other owner they stay selectable.
        ''' </summary>
        Public Overrides ReadOnly Property CanSelect As Boolean
            Get
                Dim myscrollableparent = TryCast(Me.Owner, ScrollableToolStripDropDownMenu)
                If myscrollableparent Is Nothing Then Return True
                Return Not myscrollableparent.IsScrolling
            End Get
        End Property

        ''' <summary>
        ''' Shows the shell context menu for Path at the cursor, owned by the first open form, so at
        ''' least one form must be open. Cut, Paste, PasteShortcut and Rename refresh the menu,
        ''' Delete hides this item, and any other result does nothing.
        ''' </summary>
        Public Sub ShowShellContextMenu(Path As String)
            Dim res As ContextMenuResult
            res = ShowContextMenu(Application.OpenForms(0).Handle, {Path}, Cursor.Position.X, Cursor.Position.Y)

            Select Case res
                Case ContextMenuResult.Cut
                    RePopulateMenu()
                Case ContextMenuResult.Unknown
                Case ContextMenuResult.Delete
                    Me.Visible = False
                Case ContextMenuResult.Paste
                    RePopulateMenu()
                Case ContextMenuResult.PasteShortcut
                    RePopulateMenu()
                Case ContextMenuResult.Rename
                    ' The rename dialog is modal, so the refresh runs only after it closes.
                    Using dlg = New frmRenameDialog(Path)
                    dlg.ShowDialog()
                    End Using
                    RePopulateMenu()
            End Select
        End Sub

        Protected Overrides Sub OnDropDownShow(e As System.EventArgs)
            ' The subclass fills the items before the base shows the drop-down, so the drop-down
            ' is sized with the real items.
            MenuOpening()
            MyBase.OnDropDownShow(e)
        End Sub

        ''' <summary>
        ''' Re-adding the placeholder keeps the arrow, so the next show calls MenuOpening again.
        ''' </summary>
        Protected Overrides Sub OnDropDownHide(e As System.EventArgs)
            MenuClosing()
            If AutoClearItems Then
                Me.DropDownItems.Clear()
                If ContainsSubMenus() Then
                    Me.DropDownItems.Add("Empty")
                End If
            End If
            MyBase.OnDropDownHide(e)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            mouseButtonDown = True
        End Sub

        Protected Overrides Sub OnMouseUp(e As System.Windows.Forms.MouseEventArgs)
            ' AutoClose is off while the base handles the release, so the click does not close the
            ' drop-down. It is switched back on right after.
            Me.DropDown.AutoClose = False
            MyBase.OnMouseUp(e)
            Me.DropDown.AutoClose = True
            mouseButtonDown = False
        End Sub

        Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)

            ' Icons paints on a raw HDC, which is released before the method ends. The value
            ' topIcon is used for both x and y. With Height 32 and Image.Height 16 it is 16 - 8 =
            ' 8. CInt rounds half to even, so a height of 25 gives 12.
            If iconIndex <> -1 Then

                Dim hdc As IntPtr = e.Graphics.GetHdc()
                Dim paintIcons As Icons

                Dim topIcon As Integer = CInt(Me.Height / 2) - CInt(Image.Height / 2)
                paintIcons = New Icons(IconSize)
                paintIcons.DrawImage(hdc, iconIndex, topIcon, topIcon)
                paintIcons.Dispose()

                e.Graphics.ReleaseHdc(hdc)

            End If
        End Sub

        ''' <summary>
        ''' A name, value and description triple, passed through Properties and SetProperties.
        ''' </summary>
        Public Class ItemProperty
            Public Name, Value, Description As String
            Public Sub New(Name As String, Value As String, Description As String)
                Me.Name = Name
                Me.Value = Value
                Me.Description = Description
            End Sub
        End Class

        ''' <summary>
        ''' The getter doubles ampersands so the ToolStrip shows them literally instead of as
        ''' mnemonics. The setter stores the raw value, so reading Text and writing it back doubles
        ''' them again: "A&amp;B" becomes "A&amp;&amp;B".
        ''' </summary>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text.Replace("&", "&&")
            End Get
            Set(value As String)
                MyBase.Text = value
            End Set
        End Property

    End Class
End Namespace
