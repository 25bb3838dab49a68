''' <summary>
''' Lets the user edit the colours of an smx.Themes.Theme through twelve colour pickers, and keeps
''' fourteen custom colour swatches stored in application settings. Assigning Theme copies its
''' colours into the pickers. After that, any picker change copies all twelve picker colours back
''' into Theme and raises ThemeChanged so listeners can redraw. The blnRaiseEvents flag is shared by
''' the constructor, updateThemeColours and OnColourChanged, and it stops picker colours set by code
''' from being written back into the theme. Custom swatches are loaded from My.Settings once at
''' construction, and the whole set is saved whenever any swatch changes.
''' </summary>
Public Class ThemeEditor

    ''' <summary>
    ''' Backing field that holds whatever was last assigned, including Nothing.
    ''' </summary>
    Private _Theme As smx.Themes.Theme

    Public Property Theme As smx.Themes.Theme
        Get
            Return _Theme
        End Get
        Set(value As smx.Themes.Theme)
            _Theme = value


            ' This runs after the field is set because updateThemeColours reads through the Theme
            ' property; assigning Nothing leaves the pickers showing their previous colours.
            updateThemeColours()

        End Set
    End Property


    Sub New()

        ' Suppressed during designer initialisation so that colours the designer gives the pickers
        ' are not treated as user edits, which would run OnColourChanged before any theme has been
        ' assigned.
        blnRaiseEvents = False

        ' This call is required by the designer.
        InitializeComponent()

        ' Re-enabled before LoadColours, which only touches the custom swatches and not the theme
        ' pickers.
        blnRaiseEvents = True

        ' Add any initialization after the InitializeComponent() call.
        LoadColours()

    End Sub

    Private Sub updateThemeColours()

        If Not Theme Is Nothing Then

            ' Suppress write-back while the pickers are filled one by one; otherwise a
            ' ColourChanged raised by an early picker would copy the not-yet-updated colours of
            ' later pickers back into the theme.
            blnRaiseEvents = False

            With Theme

                cpText.Colour = .Text
                cpTextHighlight.Colour = .TextHighlighted

                cpArrowNormal.Colour = .Arrow
                cpArrowHighlighted.Colour = .ArrowHighlighted

                cpHighlight.Colour = .Highlight

                cpImageGradientBegin.Colour = .ImageGradientBegin
                cpImageGradientEnd.Colour = .ImageGradientEnd
                cpImageGradientMiddle.Colour = .ImageGradientMiddle

                cpMenuBackground.Colour = .MenuBackground
                cpMenuBorderLine.Colour = .MenuBorder
                cpMenuItemBorderLine.Colour = .MenuItemBorder

                cpSeperator.Colour = .Seperator

            End With

            ' Restored inside the If, so assigning a Nothing theme never changes the flag.
            blnRaiseEvents = True

        End If


    End Sub

    ''' <summary>
    ''' Shared gate that is False while code, not the user, is setting picker colours; it starts
    ''' True here and is toggled by the constructor and updateThemeColours.
    ''' </summary>
    Dim blnRaiseEvents As Boolean = True

    ''' <summary>
    ''' Parameterless, so handlers read the edited colours from the Theme property rather than from
    ''' event arguments.
    ''' </summary>
    Delegate Sub ThemeChangedEventHandler()
    Event ThemeChanged As ThemeChangedEventHandler

    Private Sub OnColourChanged()

        ' A single picker change rewrites all twelve theme colours from the pickers; for example,
        ' changing only cpArrowNormal also reassigns Text and the other ten to their unchanged
        ' picker values.
        If blnRaiseEvents Then

            With Theme

                .Text = cpText.Colour
                .TextHighlighted = cpTextHighlight.Colour

                .Arrow = cpArrowNormal.Colour
                .ArrowHighlighted = cpArrowHighlighted.Colour

                .Highlight = cpHighlight.Colour

                .ImageGradientBegin = cpImageGradientBegin.Colour
                .ImageGradientEnd = cpImageGradientEnd.Colour
                .ImageGradientMiddle = cpImageGradientMiddle.Colour

                .MenuBackground = cpMenuBackground.Colour
                .MenuBorder = cpMenuBorderLine.Colour
                .MenuItemBorder = cpMenuItemBorderLine.Colour

                .Seperator = cpSeperator.Colour

            End With

            ' Raised once per handled change, after every theme property has been updated, so
            ' listeners never see a half-copied theme.
            RaiseEvent ThemeChanged()

        End If

    End Sub

    ''' <summary>
    ''' The sender and colour arguments go unused here and in the other picker handlers, because
    ''' OnColourChanged reads every picker directly.
    ''' </summary>
    Private Sub cpText_ColourChanged(sender As Object, e As System.Drawing.Color) Handles cpText.ColourChanged

        OnColourChanged()

    End Sub

    Private Sub cpTextHighlight_ColourChanged(sender As Object, e As System.Drawing.Color) Handles cpTextHighlight.ColourChanged

        OnColourChanged()

    End Sub

    Private Sub cpArrowNormal_ColourChanged(sender As Object, e As System.Drawing.Color) Handles cpArrowNormal.ColourChanged

        OnColourChanged()

    End Sub

    Private Sub cpArrowHighlighted_ColourChanged(sender As Object, e As System.Drawing.Color) Handles cpArrowHighlighted.ColourChanged

        OnColourChanged()

    End Sub

    Private Sub cpHighlight_ColourChanged(sender As Object, e As System.Drawing.Color) Handles cpHighlight.ColourChanged, cpText.ColourChanged

        OnColourChanged()

    End Sub

    Private Sub cpImageGradientBegin_ColourChanged(sender As Object, e As System.Drawing.Color) Handles cpImageGradientBegin.ColourChanged, cpTextHighlight.ColourChanged

        OnColourChanged()

    End Sub

    Private Sub cpImageGradientEnd_ColourChanged(sender As Object, e As System.Drawing.Color) Handles cpImageGradientEnd.ColourChanged

        OnColourChanged()

    End Sub

    Private Sub cpImageGradientMiddle_ColourChanged(sender As Object, e As System.Drawing.Color) Handles cpImageGradientMiddle.ColourChanged

        OnColourChanged()

    End Sub

    Private Sub cpMenuBackground_ColourChanged(sender As Object, e As System.Drawing.Color) Handles cpMenuBackground.ColourChanged

        OnColourChanged()

    End Sub

    Private Sub cpMenuBorderLine_ColourChanged(sender As Object, e As System.Drawing.Color) Handles cpMenuBorderLine.ColourChanged

        OnColourChanged()

    End Sub

    Private Sub cpMenuItemBorderLine_ColourChanged(sender As Object, e As System.Drawing.Color) Handles cpMenuItemBorderLine.ColourChanged

        OnColourChanged()

    End Sub

    Private Sub cpSeperator_ColourChanged(sender As Object, e As System.Drawing.Color) Handles cpSeperator.ColourChanged

        OnColourChanged()

    End Sub

    ''' <summary>
    ''' Writes all fourteen swatch colours, not just the one that changed, then persists them; for
    ''' example, editing swatch 3 still rewrites settings 1 through 14 before Save.
    ''' </summary>
    Private Sub SaveColours()

        My.Settings.MenuEditorCustomColour1 = CustomColourBox1.BackColor
        My.Settings.MenuEditorCustomColour2 = CustomColourBox2.BackColor
        My.Settings.MenuEditorCustomColour3 = CustomColourBox3.BackColor
        My.Settings.MenuEditorCustomColour4 = CustomColourBox4.BackColor
        My.Settings.MenuEditorCustomColour5 = CustomColourBox5.BackColor
        My.Settings.MenuEditorCustomColour6 = CustomColourBox6.BackColor
        My.Settings.MenuEditorCustomColour7 = CustomColourBox7.BackColor
        My.Settings.MenuEditorCustomColour8 = CustomColourBox8.BackColor
        My.Settings.MenuEditorCustomColour9 = CustomColourBox9.BackColor
        My.Settings.MenuEditorCustomColour10 = CustomColourBox10.BackColor
        My.Settings.MenuEditorCustomColour11 = CustomColourBox11.BackColor
        My.Settings.MenuEditorCustomColour12 = CustomColourBox12.BackColor
        My.Settings.MenuEditorCustomColour13 = CustomColourBox13.BackColor
        My.Settings.MenuEditorCustomColour14 = CustomColourBox14.BackColor

        ' Without Save, the new values would stay in memory for this run only and would not be
        ' there the next time settings load.
        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' Called once from the constructor, after InitializeComponent has created the swatch controls;
    ''' swatch n takes its colour from setting MenuEditorCustomColourn.
    ''' </summary>
    Private Sub LoadColours()

        CustomColourBox1.BackColor = My.Settings.MenuEditorCustomColour1
        CustomColourBox2.BackColor = My.Settings.MenuEditorCustomColour2
        CustomColourBox3.BackColor = My.Settings.MenuEditorCustomColour3
        CustomColourBox4.BackColor = My.Settings.MenuEditorCustomColour4
        CustomColourBox5.BackColor = My.Settings.MenuEditorCustomColour5
        CustomColourBox6.BackColor = My.Settings.MenuEditorCustomColour6
        CustomColourBox7.BackColor = My.Settings.MenuEditorCustomColour7
        CustomColourBox8.BackColor = My.Settings.MenuEditorCustomColour8
        CustomColourBox9.BackColor = My.Settings.MenuEditorCustomColour9
        CustomColourBox10.BackColor = My.Settings.MenuEditorCustomColour10
        CustomColourBox11.BackColor = My.Settings.MenuEditorCustomColour11
        CustomColourBox12.BackColor = My.Settings.MenuEditorCustomColour12
        CustomColourBox13.BackColor = My.Settings.MenuEditorCustomColour13
        CustomColourBox14.BackColor = My.Settings.MenuEditorCustomColour14

    End Sub

    ''' <summary>
    ''' Each swatch handler ignores its colour argument, since SaveColours reads BackColor from
    ''' every box.
    ''' </summary>
    Private Sub CustomColourBox1_ColourChanged(sender As Object, colour As System.Drawing.Color) Handles CustomColourBox1.ColourChanged

        SaveColours()

    End Sub

    Private Sub CustomColourBox2_ColourChanged(sender As Object, colour As System.Drawing.Color) Handles CustomColourBox2.ColourChanged

        SaveColours()

    End Sub

    Private Sub CustomColourBox3_ColourChanged(sender As Object, colour As System.Drawing.Color) Handles CustomColourBox3.ColourChanged

        SaveColours()

    End Sub

    Private Sub CustomColourBox4_ColourChanged(sender As Object, colour As System.Drawing.Color) Handles CustomColourBox4.ColourChanged

        SaveColours()

    End Sub

    Private Sub CustomColourBox5_ColourChanged(sender As Object, colour As System.Drawing.Color) Handles CustomColourBox5.ColourChanged

        SaveColours()

    End Sub

    Private Sub CustomColourBox6_ColourChanged(sender As Object, colour As System.Drawing.Color) Handles CustomColourBox6.ColourChanged

        SaveColours()

    End Sub

    Private Sub CustomColourBox7_ColourChanged(sender As Object, colour As System.Drawing.Color) Handles CustomColourBox7.ColourChanged

        SaveColours()

    End Sub

    Private Sub CustomColourBox8_ColourChanged(sender As Object, colour As System.Drawing.Color) Handles CustomColourBox8.ColourChanged

        SaveColours()

    End Sub

    Private Sub CustomColourBox9_ColourChanged(sender As Object, colour As System.Drawing.Color) Handles CustomColourBox9.ColourChanged

        SaveColours()

    End Sub

    Private Sub CustomColourBox10_ColourChanged(sender As Object, colour As System.Drawing.Color) Handles CustomColourBox10.ColourChanged

        SaveColours()

    End Sub

    Private Sub CustomColourBox11_ColourChanged(sender As Object, colour As System.Drawing.Color) Handles CustomColourBox11.ColourChanged

        SaveColours()

    End Sub

    Private Sub CustomColourBox12_ColourChanged(sender As Object, colour As System.Drawing.Color) Handles CustomColourBox12.ColourChanged

        SaveColours()

    End Sub

    Private Sub CustomColourBox13_ColourChanged(sender As Object, colour As System.Drawing.Color) Handles CustomColourBox13.ColourChanged

        SaveColours()

    End Sub

    ''' <summary>
    ''' Last of the fourteen swatch handlers; adding a fifteenth swatch also needs a new setting, a
    ''' handler and matching lines in SaveColours and LoadColours.
    ''' </summary>
    Private Sub CustomColourBox14_ColourChanged(sender As Object, colour As System.Drawing.Color) Handles CustomColourBox14.ColourChanged

        SaveColours()

    End Sub

End Class
