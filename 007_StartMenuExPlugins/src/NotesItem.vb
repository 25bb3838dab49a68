' Provides a rich-text notes editor that loads its notes from an RTF file under the startup path
' and writes the whole document back on every text change. A toolbar mirrors the formatting at the
' caret. Selection changes refresh the buttons and combos, and toolbar actions apply font, size,
' style, colour, alignment and bullets to the selection. The blnInit flag links both directions:
' while it is raised, programmatic changes neither re-apply fonts nor save the file.
Imports System.IO

Friend Class NotesItem

    ''' <summary>
    ''' The same path is read once on load and rewritten on each text change.
    ''' </summary>
    Private notesFile As String = Application.StartupPath & "\user data\notes.rtf"

    ''' <summary>
    ''' True while code, not the user, is changing the editor or toolbar; handlers check it before
    ''' applying fonts or saving.
    ''' </summary>
    Private blnInit As Boolean = False

    Public Sub New()
        'Plugin Init
        InitializeComponent()
        Dock = DockStyle.Fill
    End Sub

    Private Sub LoadFonts()
        For Each fam As System.Drawing.FontFamily In System.Drawing.FontFamily.Families
            comboFont.Items.Add(fam.Name)
        Next
    End Sub

    Private Sub rtbMain_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbMain.SelectionChanged
        ' Skipped when the refresh itself is already running.
        If Not blnInit Then ReloadToolBar()
    End Sub

    Private Sub ReloadToolBar()
        ' Setting SelectedItem below raises the combo handlers; with the flag raised, ApplyFont
        ' ignores them, so reading the format never rewrites it.
        blnInit = True
        ' SelectionFont is Nothing when the selection mixes fonts, so the toolbar then keeps its
        ' previous state.
        If rtbMain.SelectionFont IsNot Nothing Then
            With rtbMain
                comboFont.SelectedItem = .SelectionFont.Name.ToString()
                ' The size is truncated to a whole number, so a 10.5 point selection looks for the
                ' item "10".
                comboFontSize.SelectedItem = CInt(.SelectionFont.Size).ToString()
                btnBold.Checked = .SelectionFont.Bold
                btnItalic.Checked = .SelectionFont.Italic
                btnUnderline.Checked = .SelectionFont.Underline
                btnAlignLeft.Checked = .SelectionAlignment = HorizontalAlignment.Left
                btnAlignCenter.Checked = .SelectionAlignment = HorizontalAlignment.Center
                btnAlignRight.Checked = .SelectionAlignment = HorizontalAlignment.Right
                btnBullets.Checked = .SelectionBullet
            End With
        End If
        blnInit = False
    End Sub

    Private Sub ApplyFont()
        If Not blnInit Then
            ' Starts from Regular and ORs in each checked button, e.g. Bold and Underline checked
            ' gives Bold Or Underline; unchecked buttons drop their style.
            Dim Style As FontStyle = FontStyle.Regular
            If btnBold.Checked Then
                Style = Style Or FontStyle.Bold
            End If
            If btnItalic.Checked Then
                Style = Style Or FontStyle.Italic
            End If
            If btnUnderline.Checked Then
                Style = Style Or FontStyle.Underline
            End If
            Try
                ' With no font or size selected this throws; the exception is swallowed, so the
                ' selection keeps its current font.
                rtbMain.SelectionFont = New Font(comboFont.SelectedItem.ToString, CInt(comboFontSize.SelectedItem), Style)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub comboFont_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboFont.SelectedIndexChanged
        ApplyFont()
    End Sub

    Private Sub comboFontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboFontSize.SelectedIndexChanged
        ApplyFont()
    End Sub

    Private Sub btnBold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBold.Click
        ApplyFont()
    End Sub

    Private Sub btnUnderline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnderline.Click
        ApplyFont()
    End Sub

    Private Sub btnItalic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItalic.Click
        ApplyFont()
    End Sub

    Private Sub btnFontColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFontColour.Click
        Dim clr As New ColorDialog
        ' The dialog starts at the selection's colour, and the colour changes only on OK.
        clr.Color = rtbMain.SelectionColor
        If clr.ShowDialog = Windows.Forms.DialogResult.OK Then
            rtbMain.SelectionColor = clr.Color
        End If
    End Sub

    Private Sub btnAlignLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignLeft.Click
        ' If the click left the button unchecked, alignment stays as it was and the reload
        ' re-checks the button matching it.
        If btnAlignLeft.Checked Then
            rtbMain.SelectionAlignment = HorizontalAlignment.Left
        End If
        ReloadToolBar()
    End Sub

    Private Sub btnAlignCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignCenter.Click
        If btnAlignCenter.Checked Then
            rtbMain.SelectionAlignment = HorizontalAlignment.Center
        End If
        ReloadToolBar()
    End Sub

    Private Sub btnAlignRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignRight.Click
        If btnAlignRight.Checked Then
            rtbMain.SelectionAlignment = HorizontalAlignment.Right
        End If
        ReloadToolBar()
    End Sub

    Private Sub btnBullets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBullets.Click
        ' Toggles from the editor's own state rather than the button's, so the two cannot drift
        ' apart.
        rtbMain.SelectionBullet = Not rtbMain.SelectionBullet
        ReloadToolBar()
    End Sub

    ''' <summary>
    ''' While the menu is open, Mono sends typed keys to the menu unless the editor has focus,
    ''' which a click does not give it.
    ''' </summary>
    Private Sub rtbMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtbMain.MouseDown
        rtbMain.Focus()
    End Sub

    Private Sub rtbMain_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtbMain.TextChanged
        ' Rewrites the entire document as RTF, so every keystroke costs a full save.
        If Not blnInit Then rtbMain.SaveFile(notesFile, RichTextBoxStreamType.RichText)
    End Sub

    Private Sub NotesItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Raised so the TextChanged from LoadFile does not save back, and filling the combos does
        ' not apply fonts.
        blnInit = True
        ' With no file the editor starts empty, and the first edit creates the file.
        If IO.File.Exists(notesFile) Then rtbMain.LoadFile(notesFile, RichTextBoxStreamType.RichText)
        LoadFonts()
        blnInit = False
    End Sub
End Class
