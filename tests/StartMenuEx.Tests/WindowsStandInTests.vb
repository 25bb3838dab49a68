''' <summary>smx through the Windows stand-in (stubs/win32), as the programs call it.</summary>
Public Class WindowsStandInTests

    ''' <summary>
    ''' Each test runs with the program folder entered and a taskbar present.
    ''' </summary>
    Public Sub New()
        ProgramFolder.Enter()
        Desktop.EnsureTaskbar()
    End Sub

    <Fact>
    Public Sub ThemeSavedThenLoadedKeepsItsColours()
        Dim file As String = Path.Combine(Path.GetTempPath, "smx test.smxTheme")
        Dim saved As New smx.Themes.Theme
        ' The twelve colours are all different, and the last has alpha 128, so swapped fields or a
        ' lost alpha show up.
        Dim colours() As Color = {Color.Red, Color.Green, Color.Blue, Color.Yellow, Color.Cyan, Color.Magenta, Color.Black, Color.White, Color.Gray, Color.Orange, Color.Purple, Color.FromArgb(128, 1, 2, 3)}
        With saved
            .Text = colours(0) : .TextHighlighted = colours(1) : .Arrow = colours(2) : .ArrowHighlighted = colours(3)
            .ImageGradientBegin = colours(4) : .ImageGradientEnd = colours(5) : .ImageGradientMiddle = colours(6)
            .MenuBorder = colours(7) : .MenuItemBorder = colours(8) : .Highlight = colours(9) : .Seperator = colours(10)
            .MenuBackground = colours(11)
        End With
        ' The theme is saved under a backslash path and loaded from the forward-slash form, so
        ' both forms must reach the same file.
        saved.Save(file.Replace("/", "\"))
        Dim loaded As smx.Themes.Theme = smx.Themes.Theme.Load(file)
        With loaded
            Dim read() As Color = {.Text, .TextHighlighted, .Arrow, .ArrowHighlighted, .ImageGradientBegin, .ImageGradientEnd, .ImageGradientMiddle, .MenuBorder, .MenuItemBorder, .Highlight, .Seperator, .MenuBackground}
            ' ARGB integers are compared because Color equality also compares names, and a named
            ' colour would differ from the same value read back.
            Assert.Equal(colours.Select(Function(c) c.ToArgb), read.Select(Function(c) c.ToArgb))
        End With
    End Sub

    <Fact>
    Public Sub StartButtonIsFoundOnTheTaskbar()
        Dim screenHeight As Integer = Screen.PrimaryScreen.Bounds.Height
        Dim button As Rectangle = smx.Shell.TaskBar.StartButtonRectangle
        ' The button sits 3 pixels from the left and 27 above the screen bottom, and is 60 by 26.
        Assert.Equal(New Rectangle(3, screenHeight - 27, 60, 26), button)
        Assert.True(smx.Shell.TaskBar.IsStartButton(New Point(button.X + 10, button.Y + 10)))
        ' A point 10 pixels inside is the button, while one 20 past its right edge is not.
        Assert.False(smx.Shell.TaskBar.IsStartButton(New Point(button.Right + 20, button.Y + 10)))
    End Sub

    <Fact>
    Public Sub HotkeyIsRaisedWhenItsKeysArePressed()
        Dim pressed As Boolean = False
        Dim hotkey As New smx.Shell.Hotkey(smx.Shell.Hotkey.Modifier.Control Or smx.Shell.Hotkey.Modifier.Shift, Keys.D)
        AddHandler hotkey.HotkeyPressed, Sub(sender As Object, e As EventArgs) pressed = True
        Desktop.XDoTool("key ctrl+shift+d")
        ' Typing ctrl+shift+d must set pressed while PumpUntil handles messages, or the assertion
        ' fails.
        Assert.True(Desktop.PumpUntil(Function() pressed))
        hotkey.Dispose()
    End Sub

    <Fact>
    Public Sub ActivateGivesAFormTheFocus()
        Dim first As New Form With {.Text = "first"}
        Dim second As New Form With {.Text = "second"}
        first.Show() : second.Show()
        Desktop.PumpUntil(Function() first.Focused)
        ' Activate must move the active form to each window in turn, first to first and then to
        ' second.
        smx.Fixes.SetForegroundWindowEx.Activate(first.Handle)
        Assert.True(Desktop.PumpUntil(Function() Form.ActiveForm Is first))
        smx.Fixes.SetForegroundWindowEx.Activate(second.Handle)
        Assert.True(Desktop.PumpUntil(Function() Form.ActiveForm Is second))
        first.Close() : second.Close()
    End Sub

End Class
