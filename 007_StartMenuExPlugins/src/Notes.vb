' Shows a NotesItem control hosted directly inside the drop-down in place of ordinary menu
' entries. On each open, MenuOpening disposes the previous contents and hosts a fresh NotesItem
' from GetNotesItems under a new header. SetProperties supplies the text and icon path, and
' GetIconIndex turns the icon path into an index, returning 0 while none is set.
Imports smx.MenuSystem
Imports smx.Shell
Imports smx.Shell.Icons
Imports smx.Language.Language

Public Class Notes
    Inherits StartMenuExMenuItem

    Public Sub New()

    End Sub

    ''' <summary>
    ''' One size serves both the item's icon and its submenu.
    ''' </summary>
    Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As IconSizes)
        MyBase.New(text, iconSize, iconSize)
        _icon = icon
    End Sub

    Private _icon As String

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
        ' Clearing is required because each open would otherwise add another header and
        ' another notes control. The earlier ones are disposed, hosted control and all.
        For Each earlier As ToolStripItem In Me.DropDownItems.Cast(Of ToolStripItem).ToArray
            earlier.Dispose()
        Next
        ' Clear then empties whatever the collection still holds before the new header is added.
        Me.DropDownItems.Clear()
        AddHeaderItem()
        ' The image column is hidden so the hosted control is not pushed right by an empty icon
        ' area.
        DirectCast(Me.DropDown, ToolStripDropDownMenu).ShowImageMargin = False

        'add notes item
        Me.DropDownItems.AddRange(GetNotesItems().ToArray())
    End Sub

    Public Overrides Sub RightMouseDown()

    End Sub

    Public Overrides Sub RightMouseUp()

    End Sub

    ''' <summary>
    ''' ToolStripControlHost wraps the control so it can sit in the drop-down like a menu item. Each
    ''' call creates a new NotesItem, so each open gets its own control instance.
    ''' </summary>
    Private Function GetNotesItems() As List(Of ToolStripItem)
        Dim items As New List(Of ToolStripItem)

        'notes item
        items.Add(New ToolStripControlHost(New NotesItem()))

        Return items
    End Function

    Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
        Get
            Dim propertieSet As New List(Of StartMenuExMenuItem.ItemProperty)
            With propertieSet
                .Add(New StartMenuExMenuItem.ItemProperty(GetString("PLUGINS", "Text"), "", GetString("PLUGINS", "TextDescription")))
                .Add(New StartMenuExMenuItem.ItemProperty(GetString("PLUGINS", "Icon"), "", GetString("PLUGINS", "IconDescription")))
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
            End If
        Next
    End Sub

    Public Overrides ReadOnly Property Description() As String
        Get
            Return GetString("NOTES", "Description")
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
