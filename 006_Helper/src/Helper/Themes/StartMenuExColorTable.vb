' Supplies ToolStrip colours from a Theme. Each property reads the theme on every access rather
' than copying it at construction. The extra properties that ProfessionalColorTable does not have
' are read by StartMenuExMenuItemRenderer after it casts its ColorTable.
Imports System.Drawing

Namespace Helper.Themes

Public Class StartMenuExColorTable
    Inherits ProfessionalColorTable

    ''' <summary>
    ''' A Nothing theme fails on the first colour read.
    ''' </summary>
    Dim currentTheme As Theme

    Public Sub New(theme As Theme)
        Me.currentTheme = theme
    End Sub

    ''' <summary>
    ''' This property and the next three are not overrides, so only code that casts to this type can
    ''' see them.
    ''' </summary>
    Public ReadOnly Property MenuText As Color
        Get
            Return currentTheme.Text
        End Get
    End Property

    Public ReadOnly Property MenuTextHighlighted As Color
        Get
            Return currentTheme.TextHighlighted
        End Get
    End Property

    Public ReadOnly Property Arrow As Color
        Get
            Return currentTheme.Arrow
        End Get
    End Property

    Public ReadOnly Property ArrowHighlighted As Color
        Get
            Return currentTheme.ArrowHighlighted
        End Get
    End Property

    ''' <summary>
    ''' The professional renderer blends the image margin from begin through middle to end.
    ''' </summary>
    Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
        Get
            Return currentTheme.ImageGradientBegin
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
        Get
            Return currentTheme.ImageGradientEnd
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
        Get
            Return currentTheme.ImageGradientMiddle
        End Get
    End Property

    Public Overrides ReadOnly Property MenuBorder As Color
        Get
            Return currentTheme.MenuBorder
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemBorder As Color
        Get
            Return currentTheme.MenuItemBorder
        End Get
    End Property

    ''' <summary>
    ''' The selected item background takes the theme's Highlight.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemSelected As Color
        Get
            Return currentTheme.Highlight
        End Get
    End Property

    ''' <summary>
    ''' Only the dark separator colour comes from the theme, and SeparatorLight keeps the base
    ''' value.
    ''' </summary>
    Public Overrides ReadOnly Property SeparatorDark As Color
        Get
            Return currentTheme.Seperator
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
        Get
            Return currentTheme.MenuBackground
        End Get
    End Property

End Class

End Namespace
