' Defines a plugin menu entry that carries only a caption and an icon, with no submenu, no drag
' data and no click action of its own. The host configures it in two steps: it reads the
' Properties list, which yields three localized entries, then passes edited entries back to
' SetProperties. SetProperties stores them into Text, the private icon path and SubMenuIconSize.
' GetIconIndex later turns the stored path into an icon index.
Imports smx.Shell.Icons
Imports smx.MenuSystem
Imports smx.Language

Public Class Popup
    Inherits StartMenuExMenuItem

    ''' <summary>
    ''' Icon path handed to Icons.ExtractIcon; it stays Nothing until the four-argument constructor
    ''' or SetProperties supplies one.
    ''' </summary>
    Private icon As String

    ''' <summary>
    ''' The parameterless constructor leaves icon as Nothing, so such an instance extracts no icon
    ''' until SetProperties sets a path.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As IconSizes, ByVal subMenuIconSize As IconSizes)
        MyBase.New(text, iconSize, subMenuIconSize)
        Me.icon = icon
    End Sub

    Public Overrides Function ContainsSubMenus() As Boolean
        Return False
    End Function

    Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
        ' Only Nothing skips extraction; an empty string stored by SetProperties still reaches
        ' ExtractIcon. When extraction is skipped, the function ends without a Return and yields
        ' Integer's default 0.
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

    Public Overrides Sub MenuOpening()

    End Sub

    Public Overrides Sub RightMouseDown()

    End Sub

    Public Overrides Sub RightMouseUp()

    End Sub

    Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty)
        Get
            Dim props As New List(Of StartMenuExMenuItem.ItemProperty)
            With props
                ' Names and defaults come from localized strings, and SetProperties matches
                ' against the same GetString keys, so the two members must change together.
                .Add(New ItemProperty(Language.GetString("PLUGINS", "Text"), "", Language.GetString("PLUGINS", "TextDescription")))
                .Add(New ItemProperty(Language.GetString("PLUGINS", "Icon"), "", Language.GetString("PLUGINS", "IconDescription")))
                .Add(New ItemProperty(Language.GetString("PLUGINS", "SubMenuSize"), Language.GetString("PLUGINS", "Small"), Language.GetString("PLUGINS", "SubMenuSizeDescription")))
            End With
            Return props
        End Get
    End Property

    Public Overrides Sub MenuClosing()

    End Sub

    Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of StartMenuExMenuItem.ItemProperty))
        For Each p As StartMenuExMenuItem.ItemProperty In Properties
            ' Both sides are lowercased, so matching ignores case. A name that matches no Case is
            ' silently ignored, and if two localized names were equal the first Case wins.
            Select Case p.Name.ToLower
                Case Language.GetString("PLUGINS", "Text").ToLower
                    Me.Text = p.Value
                Case Language.GetString("PLUGINS", "Icon").ToLower
                    Me.icon = p.Value
                Case Language.GetString("PLUGINS", "SubMenuSize").ToLower
                    ' A value matching none of the three sizes leaves SubMenuIconSize unchanged;
                    ' the Properties default, the localized Small string, maps back to
                    ' IconSizes.Small.
                    Select Case p.Value.ToLower
                        Case Language.GetString("PLUGINS", "Small").ToLower
                            Me.SubMenuIconSize = IconSizes.Small
                        Case Language.GetString("PLUGINS", "Medium").ToLower
                            Me.SubMenuIconSize = IconSizes.Medium
                        Case Language.GetString("PLUGINS", "Large").ToLower
                            Me.SubMenuIconSize = IconSizes.Large
                    End Select
            End Select
        Next
    End Sub

    Public Overrides ReadOnly Property Description() As String
        Get
            Return Language.GetString("POPUP", "Description")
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
