''' <summary>StartMenuEx's editors as the tray commands open them: theme editor, menu editor, find and replace, plug-ins.</summary>
Public Class EditorTests

    ''' <summary>
    ''' Every test below builds its paths from ProgramFolder.Folder, and xUnit makes a new instance
    ''' of the class for each test, so ProgramFolder.Enter runs before each one.
    ''' </summary>
    Public Sub New()
        ProgramFolder.Enter()
        ' SharedIpc.Menu is read before any test body runs; the value itself is not used.
        Dim menu = SharedIpc.Menu
    End Sub

    ''' <summary>
    ''' Lists each public property of type Color as Name=ARGB, found by reflection on the theme's
    ''' runtime type, so two themes compare equal only when every colour property holds the same
    ''' ARGB value.
    ''' </summary>
    Private Shared Function Colours(ByVal theme As smx.Themes.Theme) As String()
        Return theme.GetType.GetProperties.Where(Function(p) p.PropertyType Is GetType(Color)).Select(Function(p) p.Name & "=" & CType(p.GetValue(theme), Color).ToArgb).ToArray
    End Function

    <Fact>
    Public Sub ThemeEditorSavesWhatThemeLoadReads()
        ' The theme in use is the file named by the Theme setting plus .smxTheme; its text is kept
        ' so it can be written back at the end.
        Dim file As String = ProgramFolder.Folder & "/user data/themes/" & SharedIpc.Settings("Theme") & ".smxTheme"
        Dim original As String = IO.File.ReadAllText(file)
        Using editor As New StartMenuEx.frmThemeEditor
            editor.Show()
            ' btnRandom1 changes the editor's colours; edited is read after the change, so it
            ' holds the colours the save must write.
            Part(editor, "btnRandom1").PerformClick()
            Dim edited As smx.Themes.Theme = CType(Part(editor, "themeEditor"), StartMenuEx.ThemeEditor).Theme
            Dim boxes As New MessageBoxes
            ' boxes.Run performs the Save click with the message box answered Yes, and Texts then
            ' gives the boxes shown, which must be exactly one.
            boxes.Run(Sub() Part(editor, "btnSave").PerformClick(), DialogResult.Yes)
            Assert.Single(boxes.Texts)
            ' This is the round trip: the colours the editor held must equal those that Theme.Load
            ' reads back from the written file.
            Assert.Equal(Colours(edited), Colours(smx.Themes.Theme.Load(file)))
            Assert.NotEqual(original, IO.File.ReadAllText(file))
        End Using
        ' The original text is written back after the editor is disposed, so later tests see the
        ' theme as it was.
        IO.File.WriteAllText(file, original)
    End Sub

    <Fact>
    Public Sub ThemesDialogNamesAThemeFileWithoutExtension()
        ' This is a copy of the classic theme with no extension at all, and the dialog must still
        ' list it under the bare name Plain.
        Dim plain As String = ProgramFolder.Folder & "/user data/themes/Plain"
        IO.File.Copy(ProgramFolder.Folder & "/user data/themes/-=Smx Classic=-.smxTheme", plain)
        Try
            SharedIpc.OnTrayThread(Sub()
                                       Using dialog As New StartMenuEx.frmThemePreview
                                           dialog.Show()
                                           ' Each control of the dialog that has a public
                                           ' ThemeName field adds that field's value; a control
                                           ' without the field gives Nothing through ?. and cannot
                                           ' match Plain.
                                           Assert.Contains("Plain", dialog.Controls.Cast(Of Control).Select(Function(p) CStr(p.GetType.GetField("ThemeName")?.GetValue(p))))
                                       End Using
                                   End Sub)
        Finally
            ' Finally removes the copy even when the assertion fails.
            IO.File.Delete(plain)
        End Try
    End Sub

    <Fact>
    Public Sub ThemeFileNamedInCapitalsLoadsItsColours()
        Dim themes As String = Application.StartupPath & "\user data\themes\"
        ' The copy's extension is in capitals, while the load below asks for Navy.smxTheme with
        ' Windows-style backslash paths; its colours must still match the classic theme's.
        IO.File.Copy(themes & "-=Smx Classic=-.smxTheme", ProgramFolder.Folder & "/user data/themes/Navy.SMXTHEME")
        Try
            Assert.Equal(Colours(smx.Themes.Theme.Load(themes & "-=Smx Classic=-.smxTheme")), Colours(smx.Themes.Theme.Load(themes & "Navy.smxTheme")))
        Finally
            IO.File.Delete(ProgramFolder.Folder & "/user data/themes/Navy.SMXTHEME")
        End Try
    End Sub

    <Fact>
    Public Sub ThemeEditorSaveAsInTheThemesFolderMakesItTheTheme()
        ' The current theme name is kept so it can be set back once Save As has switched the Theme
        ' setting to green.
        Dim current As String = SharedIpc.Settings("Theme")
        Dim file As String = ProgramFolder.Folder & "/user data/themes/green.smxTheme"
        ' A green theme left from an earlier run is removed first, so the File.Exists check below
        ' shows that this run wrote it.
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Using editor As New StartMenuEx.frmThemeEditor
            editor.Show()
            ' Mono's save dialog, in the themes folder: the name typed in its file name box, then Save.
            Dim answer As New Timer With {.Interval = 200}
            ' Every 200 ms the tick looks for an open form with a Save button; until one exists it
            ' does nothing, and once one does it stops the timer, so the dialog is answered only
            ' once.
            AddHandler answer.Tick, Sub()
                                        Dim dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Controls.OfType(Of Button).Any(Function(b) b.Text = "Save"))
                                        If dialog Is Nothing Then Exit Sub
                                        answer.Stop()
                                        ' The file name box is the one ComboBox with DropDown
                                        ' style; the name is typed without extension, and the file
                                        ' checked below is green.smxTheme.
                                        dialog.Controls.OfType(Of ComboBox).Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = "green"
                                        dialog.Controls.OfType(Of Button).Single(Function(b) b.Text = "Save").PerformClick()
                                    End Sub
            ' The timer is started before the click, so its ticks can answer the dialog while the
            ' click is still running.
            answer.Start()
            Part(editor, "btnSaveAs").PerformClick()
            Assert.True(IO.File.Exists(file))
            Assert.Equal("green", SharedIpc.Settings("Theme"))
        End Using
        ' The Theme setting and the new file are set back for the tests that follow.
        SharedIpc.Settings("Theme") = current
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub MenuEditorListsPluginTypesAndSaves()
        SharedIpc.OnTrayThread(Sub()
            Using editor As New StartMenuEx.frmMenuEditor
                editor.Show()
                Dim add As ToolStripDropDownButton = Part(editor, "btnAdd")
                ' The Add button's drop-down holds the item types written in brackets, as they
                ' appear in a menu file.
                Dim types = add.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToList
                Assert.Contains("[Exec]", types)
                Assert.Contains("[RSS]", types)
                Assert.Contains("[Tasks]", types)
                Dim text As RichTextBox = Part(editor, "rtbMain")
                ' The editor opens on the 1. Normal menu, so its text begins with that file's
                ' first line.
                Assert.StartsWith(IO.File.ReadAllLines(ProgramFolder.Folder & "/user data/menus/1. Normal.ini")(0), text.Text)
                ' The name box gives the file name: 3. Saved is written as menus/3. Saved.ini,
                ' which the assertion reads and the end of the test deletes.
                Part(editor, "txtMenuName").Text = "3. Saved"
                text.Text = "[Run]Text=Run..."
                Part(editor, "btnSave").PerformClick()
                Assert.Equal("[Run]Text=Run...", IO.File.ReadAllText(ProgramFolder.Folder & "/user data/menus/3. Saved.ini").Trim)
            End Using
            ' The Menu setting is set back to 1. Normal and the menu is loaded again, still on the
            ' tray's thread, before the saved file is deleted.
            SharedIpc.Settings("Menu") = "1. Normal"
            SharedIpc.Menu.LoadMenu()
                               End Sub)
        IO.File.Delete(ProgramFolder.Folder & "/user data/menus/3. Saved.ini")
    End Sub

    <Fact>
    Public Sub MenuEditorUndoAndRedoStepOneEditEach()
        SharedIpc.OnTrayThread(Sub()
            Using editor As New StartMenuEx.frmMenuEditor
                editor.Show()
                Dim text As RichTextBox = Part(editor, "rtbMain")
                ' The loaded text is kept for the second undo and to be put back at the end.
                Dim loaded As String = text.Text
                ' Mono's Rtf, which an undo step sets, ends the text with a line break
                text.Text = "[Run]Text=Run..."
                ' Two separate Text assignments make two undo steps.
                text.Text = "[Power]Text=Power"
                ' The first undo goes back one edit only, to the first text, not to the loaded
                ' one.
                Part(editor, "btnUndo").PerformClick()
                Assert.Equal("[Run]Text=Run...", text.Text.TrimEnd)
                Part(editor, "btnUndo").PerformClick()
                Assert.Equal(loaded.TrimEnd, text.Text.TrimEnd)
                ' After two undos, a redo replays only the first edit.
                Part(editor, "btnRedo").PerformClick()
                Assert.Equal("[Run]Text=Run...", text.Text.TrimEnd)
                text.Text = loaded
            End Using
                               End Sub)
    End Sub

    <Fact>
    Public Sub PluginsTreeDescribesEachItemType()
        SharedIpc.OnTrayThread(Sub()
                                   Using plugins As New StartMenuEx.frmPlugins
                                       plugins.Show()
                                       Dim tree As TreeView = Part(plugins, "tvPlugins")
                                       Dim names = tree.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToList
                                       Assert.Contains("Exec", names)
                                       Assert.Contains("RSS", names)
                                       ' The names must already be in current-culture order: the
                                       ' list is compared with its own sorted copy.
                                       Assert.Equal(names.OrderBy(Function(n) n, StringComparer.CurrentCulture), names)
                                       ' Selecting the Exec node fills txtDescription with that
                                       ' type's description.
                                       tree.SelectedNode = tree.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Exec")
                                       Dim description As String = CType(Part(plugins, "txtDescription"), RichTextBox).Text
                                       ' Carriage returns are removed first, so the check holds
                                       ' for CRLF or LF: the description opens with the type's
                                       ' name on a line of its own.
                                       Assert.StartsWith("Exec" & vbLf, description.Replace(vbCr, ""))
                                       Assert.Contains("Properties", description)
                                   End Using
                               End Sub)
    End Sub

    <Fact>
    Public Sub FindNextFindsWrapsAndReplaces()
        ' run occurs at 0 (Run) and at 10 (run), and the search must find both, so it ignores
        ' case.
        Dim text As New RichTextBox With {.Text = "Run calc; run notepad"}
        Dim host As New Form
        host.Controls.Add(text)
        host.Show()
        Using find As New StartMenuEx.frmFindandReplace(text)
            find.Show()
            Part(find, "txtFind").Text = "run"
            Part(find, "btnFindNext").PerformClick()
            Assert.Equal(0, text.SelectionStart)
            Part(find, "btnFindNext").PerformClick()
            Assert.Equal(10, text.SelectionStart)
            ' A third Find Next runs past the last match and wraps back to 0.
            Part(find, "btnFindNext").PerformClick()
            Assert.Equal(0, text.SelectionStart)
            Part(find, "txtReplace").Text = "Start"
            ' Replace swaps the selected Run at 0 for Start, then finds the next match: Start is
            ' two letters longer than Run, so run moves from 10 to 12.
            Part(find, "btnReplace").PerformClick()
            Assert.Equal("Start calc; run notepad", text.Text)
            Assert.Equal(12, text.SelectionStart)
            Part(find, "txtFind").Text = "missing"
            Dim boxes As New MessageBoxes
            ' Text that does not occur shows one message box, and its text must be ": Not Found".
            boxes.Run(Sub() Part(find, "btnFindNext").PerformClick())
            Assert.Equal({": Not Found"}, boxes.Texts)
        End Using
        ' The host form is not in a Using block, so it is closed here.
        host.Close()

    End Sub

End Class
