' Edits the theme named in My.Settings.Theme: the constructor loads it from the user data\themes
' folder under the startup path, hands it to the themeEditor control and renders the cmnuTester
' preview menu with a colour table built from it. Each Random button overwrites the colours of
' that same Theme object in place, passes it back to the editor and pops up the preview menu. Save
' writes it back over its own file. Save As can write anywhere, but only switches the current
' theme setting when the file lands in the themes folder. Both saves raise Apply so the owner can
' pick up the change.
Imports smx.Themes

Public Class frmThemeEditor
    Dim theme As smx.Themes.Theme

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Icon = My.Resources.MelraTix

        Dim fileLoc As String = Application.StartupPath & "\user data\themes\" & My.Settings.Theme & ".smxTheme"
        theme = smx.Themes.Theme.Load(fileLoc)
        themeEditor.Theme = theme

        Me.Text = smx.Language.Language.GetString("THEMEEDITOR", "ThemeEditorTitle").Replace("%THEME%", My.Settings.Theme)

        ApplyThemeToTestMenu()
    End Sub

    Private Sub ApplyThemeToTestMenu()
        ' RenderMode is set before the renderer so the preview menu draws with
        ' StartMenuExMenuItemRenderer, whose colour table wraps the shared theme object.
        cmnuTester.RenderMode = ToolStripRenderMode.Professional
        cmnuTester.Renderer = New StartMenuExMenuItemRenderer(New StartMenuExColorTable(Me.theme))
    End Sub

    Private Sub themeEditor_ThemeChanged()
        ApplyThemeToTestMenu()
    End Sub

#Region " S a v e "

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim themeLoc As String = Application.StartupPath & "\user data\themes\" & My.Settings.Theme & ".smxTheme"

        ' Save only overwrites a file that already exists, and only after a Yes; when the file is
        ' missing or the answer is No, nothing is written and Apply is not raised.
        If IO.File.Exists(themeLoc) Then
            Dim response As Windows.Forms.DialogResult = MessageBox.Show(smx.Language.Language.GetString("THEMEEDITOR", "DoYouWantToOverwrite").Replace("%THEME%", themeLoc), smx.Language.Language.GetString("THEMEEDITOR", "OverwriteFile"), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
            If response = Windows.Forms.DialogResult.Yes Then
                theme.Save(themeLoc)
                RaiseEvent Apply()
            End If
        End If
    End Sub

#End Region

#Region " S a v e   A s "

    Private Sub btnSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAs.Click
        Dim themeDir As String = Application.StartupPath & "\user data\themes"

        Dim diag As New SaveFileDialog()
        diag.InitialDirectory = themeDir
        diag.Filter = "Themes|*.smxTheme"
        If diag.ShowDialog() = Windows.Forms.DialogResult.OK Then
            theme.Save(diag.FileName)

            Dim fi As New IO.FileInfo(diag.FileName)
            If fi.DirectoryName.ToLower = New IO.DirectoryInfo(themeDir).FullName.ToLower() Then
                My.Settings.Theme = fi.Name.Replace(fi.Extension, Nothing)
                My.Settings.Save()
                RaiseEvent Apply()
            End If
        End If

        ' Runs even when the dialog is cancelled, refreshing the title from whatever the setting
        ' now holds.
        Me.Text = smx.Language.Language.GetString("THEMEEDITOR", "ThemeEditorTitle").Replace("%THEME%", My.Settings.Theme)
    End Sub

#End Region

    ''' <summary>
    ''' Raised after a save that affects the active theme file, so the form's owner can reapply it.
    ''' </summary>
    Public Event Apply()

#Region " C l o s e "

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

#End Region

#Region "  R a n d o m "
    Private Function GetRandomColour(ByVal UseAlpha As Boolean) As Color
        ' Static keeps one generator across calls, so successive colours continue one sequence
        ' instead of coming from a new generator each time.
        Static Random As New Random()

        Dim r, g, b, a As Integer
        ' Next(0, 255) excludes its upper bound, so each component falls in 0 to 254. Alpha is
        ' drawn even when unused, and without UseAlpha the colour is fully opaque.
        a = Random.Next(0, 255)
        r = Random.Next(0, 255)
        g = Random.Next(0, 255)
        b = Random.Next(0, 255)

        If UseAlpha Then
            Return Color.FromArgb(a, r, g, b)
        Else
            Return Color.FromArgb(r, g, b)
        End If
    End Function

    Private Sub btnRandom1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRandom1.Click
        With Me.theme
            .Text = GetRandomColour(False)
            .TextHighlighted = GetRandomColour(False)
            ' Only Highlight gets a random alpha; every other colour here is opaque and drawn
            ' independently.
            .Highlight = GetRandomColour(True)
            .ImageGradientBegin = GetRandomColour(False)
            .ImageGradientEnd = GetRandomColour(False)
            .ImageGradientMiddle = GetRandomColour(False)
            .MenuBackground = GetRandomColour(False)
            .MenuBorder = GetRandomColour(False)
            .MenuItemBorder = GetRandomColour(False)
            .Seperator = GetRandomColour(False)
        End With

        ' Hands the modified theme back to the editor control, then shows the preview menu at the
        ' button's bottom-right corner.
        themeEditor.Theme = Me.theme
        cmnuTester.Show(btnRandom1, btnRandom1.Width, btnRandom1.Height)
    End Sub

    Private Sub btnRandom2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRandom2.Click
        Dim menuBackground, Seperator As Color
        ' Drawn once up front so each value can be reused across several properties below.
        menuBackground = GetRandomColour(False)
        Seperator = GetRandomColour(False)
        With Me.theme
            .Text = GetRandomColour(False)
            .TextHighlighted = GetRandomColour(False)
            .Highlight = GetRandomColour(True)
            ' The image gradient is one solid colour, the menu background's, and the two borders
            ' share the separator's.
            .ImageGradientBegin = menuBackground
            .ImageGradientEnd = menuBackground
            .ImageGradientMiddle = menuBackground
            .MenuBackground = menuBackground
            .MenuBorder = Seperator
            .MenuItemBorder = Seperator
            .Seperator = Seperator
        End With

        themeEditor.Theme = Me.theme
        cmnuTester.Show(btnRandom2, btnRandom2.Width, btnRandom2.Height)
    End Sub

    Private Sub btnRandom3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRandom3.Click
        Dim menuBackground As Color = GetRandomColour(False)

        With Me.theme
            .Text = GetRandomColour(False)
            .TextHighlighted = GetRandomColour(False)
            .Highlight = GetRandomColour(True)
            .ImageGradientBegin = GetRandomColour(False)
            ' The gradient ends on the menu background colour, so it finishes in the background;
            ' begin and middle stay random.
            .ImageGradientEnd = menuBackground
            .ImageGradientMiddle = GetRandomColour(False)
            .MenuBackground = menuBackground
            .MenuBorder = GetRandomColour(False)
            .MenuItemBorder = GetRandomColour(False)
            .Seperator = GetRandomColour(False)
        End With

        themeEditor.Theme = Me.theme
        cmnuTester.Show(btnRandom3, btnRandom3.Width, btnRandom3.Height)
    End Sub
#End Region

End Class
