' Draws menu item text and arrows in colours from StartMenuExColorTable. A selected or pressed
' item gets the highlighted colour, any other item gets the normal one, and then the base renderer
' draws.
Imports System.Windows.Forms

Namespace Helper.Themes

''' <summary>
''' Professionalish Theme, to fit it's environment
''' </summary>
''' <remarks></remarks>
Public Class StartMenuExMenuItemRenderer
    Inherits ToolStripProfessionalRenderer

    ''' <summary>
    ''' Any ProfessionalColorTable is accepted here, but both overrides cast ColorTable to
    ''' StartMenuExColorTable. Any other table throws on the first text render.
    ''' </summary>
    Public Sub New(professionalColorTable As ProfessionalColorTable)
        MyBase.New(professionalColorTable)
    End Sub

    Protected Overrides Sub OnRenderItemText(e As ToolStripItemTextRenderEventArgs)
        ' The colour is set before the base call so the base draws with it.
        If (e.Item.Selected OrElse e.Item.Pressed) Then
            e.TextColor = DirectCast(Me.ColorTable, StartMenuExColorTable).MenuTextHighlighted
        Else
            e.TextColor = DirectCast(Me.ColorTable, StartMenuExColorTable).MenuText
        End If
        MyBase.OnRenderItemText(e)
    End Sub

    Protected Overrides Sub OnRenderArrow(e As ToolStripArrowRenderEventArgs)
        ' Arrows follow the same rule as text, using the arrow colours.
        If (e.Item.Selected OrElse e.Item.Pressed) Then
            e.ArrowColor = DirectCast(Me.ColorTable, StartMenuExColorTable).ArrowHighlighted
        Else
            e.ArrowColor = DirectCast(Me.ColorTable, StartMenuExColorTable).Arrow
        End If
        MyBase.OnRenderArrow(e)
    End Sub

End Class

End Namespace
