' Builds a theme picker window with one preview panel for each file in the "user data\themes"
' folder under the startup path. Each panel shows a caption with the file name and a fixed,
' non-closing dropdown menu drawn by the renderer loaded from that file. The panels are placed in
' a three-column grid. Clicking a panel or either of its children clears the other panels'
' selection, saves the theme name to My.Settings.Theme and raises ThemeSelected, which the form
' passes on as ThemeChanged.
Imports smx.Themes

Public Class frmThemePreview
    Private Class ThemePreviewPanel
        Inherits Panel

        Private Class SelectedMenuItem
            Inherits System.Windows.Forms.ToolStripMenuItem

            Public Sub New(ByVal text As String)
                MyBase.New(text)
            End Sub

            ''' <summary>
            ''' Always reports True, so the renderer draws this item highlighted whatever the mouse
            ''' is doing.
            ''' </summary>
            Public Overrides ReadOnly Property Selected() As Boolean
                Get
                    Return True
                End Get
            End Property
        End Class

        Private Class SelectedMenuItemWithSubItems
            Inherits System.Windows.Forms.ToolStripMenuItem

            Public Sub New(ByVal text As String)
                MyBase.New(text)
            End Sub

            ''' <summary>
            ''' Reporting True makes the item count as having a submenu even though none is ever
            ''' added.
            ''' </summary>
            Public Overrides ReadOnly Property HasDropDownItems() As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Overrides ReadOnly Property Selected() As Boolean
                Get
                    Return True
                End Get
            End Property
        End Class

        Private Class MenuItemWithSubItems
            Inherits System.Windows.Forms.ToolStripMenuItem

            Public Sub New(ByVal text As String)
                MyBase.New(text)
            End Sub

            Public Overrides ReadOnly Property HasDropDownItems() As Boolean
                Get
                    Return True
                End Get
            End Property
        End Class

        Public Event ThemeSelected(ByVal Theme As String)
        Private _hover As Boolean = False
        Public ThemeName As String
        Private _selected As Boolean = False

        ''' <summary>
        ''' The label and menu strip are wired to these handlers, so pointer activity over them
        ''' affects this panel as well as activity over the panel itself.
        ''' </summary>
        Public Sub Control_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
            Hover = True
        End Sub

        Public Sub Control_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        End Sub

        Public Sub Control_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            ' Passes Nothing, so any Click handler gets Nothing as its EventArgs.
            Me.OnClick(Nothing)
        End Sub

        Public Sub New(ByVal themeFile As String)
            Me.BorderStyle = BorderStyle.None
            Dim mnuStrip As New ToolStripDropDownMenu
            mnuStrip.Renderer = LoadTheme(themeFile)
            ' Keeps the dropdown open when focus moves elsewhere, so the preview stays visible.
            mnuStrip.AutoClose = False
            AddHandler mnuStrip.MouseEnter, AddressOf Control_MouseEnter
            AddHandler mnuStrip.MouseClick, AddressOf Control_MouseClick
            AddHandler mnuStrip.MouseLeave, AddressOf Control_MouseLeave

            Dim menuItem1 = New MenuItemWithSubItems("Menu Item 1")
            mnuStrip.Items.Add(menuItem1)
            Dim menuItem2 = New MenuItemWithSubItems("Menu Item 2")
            mnuStrip.Items.Add(menuItem2)
            Dim menuItem3 = New MenuItemWithSubItems("Menu Item 3")
            mnuStrip.Items.Add(menuItem3)
            Dim menuItem4 = New ToolStripMenuItem("Menu Item 4")
            mnuStrip.Items.Add(menuItem4)
            Dim menuItem5 = New ToolStripMenuItem("Menu Item 5")
            mnuStrip.Items.Add(menuItem5)

            Dim fi As New System.IO.FileInfo(themeFile)
            ' The theme name is the file name without its extension, for example "Blue" for
            ' "Blue.xml", and it is compared with My.Settings.Theme on load.
            ThemeName = IO.Path.GetFileNameWithoutExtension(fi.Name)

            Dim lbl As New Label()
            AddHandler lbl.MouseEnter, AddressOf Control_MouseEnter
            AddHandler lbl.MouseClick, AddressOf Control_MouseClick
            AddHandler lbl.MouseLeave, AddressOf Control_MouseLeave
            lbl.Text = ThemeName
            lbl.AutoSize = False
            lbl.TextAlign = ContentAlignment.MiddleCenter
            lbl.Dock = DockStyle.Top

            Me.Controls.Add(lbl)
            ' Leaves a 5-pixel margin on each side of the menu. For example, a 150x120 menu under
            ' a 23-pixel label gives a 160x153 panel.
            Me.Size = New Size(mnuStrip.Width + 10, mnuStrip.Height + 10 + lbl.Height)

            ' A ToolStripDropDown is a top-level window by default, and WinForms will not add a
            ' top-level control as a child, so this must be set before Controls.Add.
            mnuStrip.TopLevel = False
            Me.Controls.Add(mnuStrip)
            ' Places the menu just below the docked label, inside the 5-pixel margin.
            mnuStrip.Show(5, 5 + lbl.Height)
        End Sub

        Public Property Hover() As Boolean
            Get
                Return _hover
            End Get
            Set(ByVal value As Boolean)
                ' Only a real change triggers a border update.
                If value <> _hover Then
                    _hover = value
                    UpdateBorder()
                End If
            End Set
        End Property

        Public Property Selected() As Boolean
            Get
                Return _selected
            End Get
            Set(ByVal value As Boolean)
                If value <> _selected Then
                    _selected = value
                    UpdateBorder()
                End If
            End Set
        End Property

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            MyBase.OnMouseEnter(e)
            Hover = True
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            Hover = False
        End Sub

        Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
            MyBase.OnClick(e)
            ' Clears every sibling panel first, so at most one panel shows the selection border.
            For Each p As ThemePreviewPanel In Me.Parent.Controls
                If p.Selected Then p.Selected = False
            Next

            ' The choice is saved before the event is raised, so handlers already see the new
            ' setting.
            My.Settings.Theme = ThemeName
            My.Settings.Save()
            Selected = True
            RaiseEvent ThemeSelected(ThemeName)
        End Sub

        Private Sub UpdateBorder()
            ' The border depends only on Selected. Hover changes also call this method but do not
            ' change the outcome.
            If Selected Then
                Me.BorderStyle = BorderStyle.FixedSingle
            Else
                Me.BorderStyle = BorderStyle.None
            End If
        End Sub

        Public Function LoadTheme(ByVal themeFile As String) As StartMenuExMenuItemRenderer
            Try
                ' Any exception while loading or building the renderer makes this return Nothing
                ' instead of propagating.
                Return New smx.Themes.StartMenuExMenuItemRenderer(New smx.Themes.StartMenuExColorTable(smx.Themes.Theme.Load(themeFile)))
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
    End Class

    Public Event ThemeChanged(ByVal Theme As String)

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub frmThemePreview_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.Icon = My.Resources.MelraTix
        Me.SuspendLayout()
        Dim di As New System.IO.DirectoryInfo(Application.StartupPath & "\user data\themes")
        Dim files As System.IO.FileInfo() = di.GetFiles()
        For Each f In files
            Dim p As New ThemePreviewPanel(f.FullName)
            Me.Controls.Add(p)
            ' Marks the panel whose name matches the saved setting, so the current theme is
            ' outlined when the window opens.
            If p.ThemeName = My.Settings.Theme Then
                p.Selected = True
            End If
            AddHandler p.ThemeSelected, AddressOf Panel_ThemeChanged
        Next

        Dim col As Integer = 0
        Dim row As Integer = 0
        ' Places each child of the form row by row, three per row, using each panel's own size.
        ' For example, the fifth panel lands at col 1, row 1, at (Width, Height). This grid only
        ' lines up when all panels are the same size.
        For Each p As ThemePreviewPanel In Me.Controls
            p.Location = New Point(p.Width * col, p.Height * row)
            If col = 2 Then
                col = 0
                row += 1
            Else
                col += 1
            End If
        Next

        Me.ResumeLayout(True)
    End Sub

    Private Sub Panel_ThemeChanged(ByVal Theme As String)
        ' Passes the panel's event on, so the form's owner subscribes once instead of to every
        ' panel.
        RaiseEvent ThemeChanged(Theme)
    End Sub
End Class
