' Edits one menu definition, stored as a plain-text .ini file under the application's "user
' data\menus" folder and named by the Menu setting. On load it scans assemblies in the startup
' folder for public types deriving from StartMenuExMenuItem. From them it builds an Add drop-down
' of insertable tokens and registers the same tokens with a highlighter that recolours the text
' box as it changes. originalText holds the text as last loaded or saved, and closing compares it
' and the name box with the settings to decide whether to prompt. Saving writes the file under the
' name in the name box, stores that name as the Menu setting and raises Apply.
Imports System.IO
Imports smx.Language

Public Class frmMenuEditor

#Region " Declerations "
    ''' <summary>
    ''' Created in LoadPluginInfo; rtbMain_TextChanged uses it on every non-empty change.
    ''' </summary>
    Private highlighter As smx.Controls.RTFHighlighter
    ''' <summary>
    ''' Baseline for the unsaved-changes check, set after loading and after each save.
    ''' </summary>
    Private originalText As String
#End Region

#Region " Form Code "

    Private Sub frmMenuEditor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Select Case e.CloseReason

            Case CloseReason.UserClosing
                ' Only user-initiated closes can prompt; the close is cancelled when CloseDown
                ' returns False.
                e.Cancel = (Not CloseDown())

        End Select

    End Sub

    ''' <summary>
    ''' Returns True when the form may close, asking to save only if the name or the text differs
    ''' from what was last loaded or saved.
    ''' </summary>
    Private Function CloseDown() As Boolean

        ' Renaming alone counts as a change, because the name box is compared with the stored Menu
        ' setting.
        If txtMenuName.Text = My.Settings.Menu AndAlso rtbMain.Text = originalText Then

            Return True

        End If

        Select Case MessageBox.Show(Language.GetString("MENUEDITOR", "SaveChangesToMenu"), Language.GetString("MENUEDITOR", "SaveChanges"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            Case DialogResult.Yes

                ' Runs the normal save handler, so the file is written and Apply is raised before
                ' the form closes.
                btnSave.PerformClick()

                Return True

            Case DialogResult.No

                Return True

            Case DialogResult.Cancel

                Return False

        End Select

    End Function

    Private lastTextLength As Integer
    ''' <summary>
    ''' Lets the first non-empty text change pass False to the highlighter and every later change
    ''' pass True.
    ''' </summary>
    Private doneFirstHighlight As Boolean = False

    Private Sub frmMenuEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' icon
        Me.Icon = My.Resources.MelraTix

        ' Must run before LoadFile, because loading the text fires TextChanged, which needs the
        ' highlighter and its tokens.
        LoadPluginInfo()

        ' Load the current menu
        Dim MenuPath As String = Application.StartupPath & "\user data\menus\" & My.Settings.Menu & ".ini"

        rtbMain.LoadFile(MenuPath, RichTextBoxStreamType.PlainText)

        ' Read back from the control, so the close check compares against exactly what the box
        ' holds.
        originalText = rtbMain.Text

        Me.DoubleBuffered = True

        Me.Text = Language.GetString("MENUEDITOR", "MenuEditorTitle").Replace("%MENU%", My.Settings.Menu)

        txtMenuName.Text = My.Settings.Menu

    End Sub

    ''' <summary>
    ''' Builds the Add drop-down and the highlight token list from menu item types found by
    ''' reflection in the startup folder.
    ''' </summary>
    Private Sub LoadPluginInfo()

        highlighter = New smx.Controls.RTFHighlighter(False)

        Dim list As New List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
        Dim names As New List(Of String)

        Dim menuItems As New List(Of ToolStripMenuItem)

        ' Every file is tried, not only libraries; files that are not assemblies fail LoadFrom and
        ' are skipped silently.
        For Each file As String In IO.Directory.GetFiles(Application.StartupPath)
            Dim asm As System.Reflection.Assembly = Nothing
            Try

                asm = System.Reflection.Assembly.LoadFrom(file)

            Catch ex As Exception
            End Try

            ' A failure in GetTypes or in creating an instance abandons the rest of that assembly,
            ' and the loop goes on to the next file.
            Try

                If asm IsNot Nothing Then

                    With asm

                        For Each t As Type In .GetTypes

                            If t.IsPublic Then
                                ' Matches by base type name, so only direct subclasses of
                                ' StartMenuExMenuItem are found.
                                If t.BaseType IsNot Nothing AndAlso t.BaseType.Name = "StartMenuExMenuItem" Then

                                    names.Add(t.Name)

                                    ' CreateInstance calls the type's public parameterless
                                    ' constructor so its Properties and Description can be read.
                                    Dim mei As smx.MenuSystem.StartMenuExMenuItem = DirectCast(t.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), smx.MenuSystem.StartMenuExMenuItem)

                                    If mei.Properties IsNot Nothing Then list.AddRange(mei.Properties)

                                    Dim sMenuItem As String = String.Format("[{0}]", t.Name)

                                    Dim mnuItem As New ToolStripMenuItem(sMenuItem)
                                    mnuItem.ToolTipText = mei.Description

                                    ' The first sub-entry inserts a whole line template. For a
                                    ' type Program with properties Path and Args, its tag becomes
                                    ' "[Program] Path=,Args=".
                                    Dim ts As ToolStripItem = mnuItem.DropDownItems.Add(sMenuItem)
                                    AddHandler ts.Click, AddressOf mei_Click

                                    ' Built as "[Program] Path=,Args=," and then trimmed. With no
                                    ' properties the tag stays "[Program] " with its trailing
                                    ' space.
                                    Dim SelText As String = sMenuItem & " "
                                    If mei.Properties IsNot Nothing Then

                                        For Each p As smx.MenuSystem.StartMenuExMenuItem.ItemProperty In mei.Properties

                                            Dim sp As String = String.Format("{0}=", p.Name)

                                            Dim ts2 As ToolStripItem = mnuItem.DropDownItems.Add(sp)
                                            ts2.ToolTipText = p.Description
                                            ' Each property entry inserts just "Name=" at the
                                            ' caret.
                                            ts2.Tag = sp
                                            AddHandler ts2.Click, AddressOf mei_Click

                                            SelText &= sp & ","

                                        Next

                                    End If
                                    SelText = SelText.Trim(",".ToCharArray)

                                    ts.Tag = SelText
                                    ts.ToolTipText = SelText

                                    menuItems.Add(mnuItem)

                                End If
                            End If

                        Next

                    End With

                End If

            Catch ex As Exception
            End Try


        Next

        ' sort menu items
        menuItems.Sort(New MenuItemSorter)

        ' add items to menu
        btnAdd.DropDownItems.AddRange(menuItems.ToArray)

        ' Shared set that keeps each token from being registered twice: types in blue, properties
        ' in green, so several types sharing a property name add it once.
        Dim tokens As New Specialized.StringCollection

        For Each s As String In names

            Dim token As String = String.Format("[{0}]", s)
            If tokens.Contains(token) = False Then
                tokens.Add(token)
                highlighter.Highlights.Add(New smx.Controls.RTFHighlighter.HighlightInfo(token, Color.Blue))
            End If

        Next

        For Each p As smx.MenuSystem.StartMenuExMenuItem.ItemProperty In list

            Dim sp As String = String.Format("{0}=", p.Name)
            If tokens.Contains(sp) = False Then
                tokens.Add(sp)

                highlighter.Highlights.Add(New smx.Controls.RTFHighlighter.HighlightInfo(sp, Color.Green))
            End If

        Next

    End Sub


#End Region

#Region " Menu Item Sorter "

    ''' <summary>
    ''' Orders the type entries in the Add drop-down by their bracketed text.
    ''' </summary>
    Private Class MenuItemSorter
        Inherits Comparer(Of ToolStripMenuItem)

        Public Overloads Overrides Function Compare(ByVal x As System.Windows.Forms.ToolStripMenuItem, _
                                                    ByVal y As System.Windows.Forms.ToolStripMenuItem) As Int32

            ' Culture-sensitive, case-sensitive comparison of the item captions.
            Return String.Compare(x.Text, y.Text)

        End Function

    End Class

#End Region

#Region " RTB Code "

    Private Sub rtbMain_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbMain.SelectionChanged

        ' GetLineFromCharIndex is zero-based, so 1 is added for the label; a caret on the first
        ' line shows 1.
        lblLineNumber.Text = Language.GetString("MENUEDITOR", "LineNumber").Replace("%LINE%", (rtbMain.GetLineFromCharIndex(rtbMain.SelectionStart) + 1).ToString)

    End Sub

    Private Sub rtbMain_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtbMain.TextChanged

        ' Empty text is never highlighted, so the first pass waits until text appears.
        If rtbMain.Text <> "" Then

            If doneFirstHighlight Then

                highlighter.Highlight(rtbMain, True)

            Else

                doneFirstHighlight = True
                highlighter.Highlight(rtbMain, False)

            End If

        End If

    End Sub

    Private Sub mnuCut_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        rtbMain.Cut()

    End Sub

    Private Sub mnuCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        rtbMain.Copy()

    End Sub

    Private Sub mnuPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        rtbMain.Paste()

    End Sub

    Private Sub mnuSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        rtbMain.SelectAll()

    End Sub

#End Region

#Region " Story Code "

    ''' <summary>
    ''' Inserts the clicked entry's tag at the caret, replacing any selection.
    ''' </summary>
    Private Sub mei_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        rtbMain.SelectedText = DirectCast(sender, ToolStripMenuItem).Tag.ToString

    End Sub

#End Region

#Region " Apply "

    ''' <summary>
    ''' Raised after every save so listeners can reload the menu.
    ''' </summary>
    Public Event Apply()

    Private Sub mnuAddSeperator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddSeperator.Click

        rtbMain.SelectedText = "[sep]"

    End Sub

    Private Sub mnuAddPopupMenuEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddPopupMenuEnd.Click

        rtbMain.SelectedText = "[end]"

    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.Close()

    End Sub

    Private Sub txtAutoComplete_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAutoComplete.GotFocus

        ' Inserts a placeholder space and selects it, so the first autocomplete text replaces it
        ' instead of being inserted beside it.
        rtbMain.SelectedText = " "
        rtbMain.SelectionStart -= 1
        rtbMain.SelectionLength = 1

    End Sub

    Private Sub txtAutoComplete_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAutoComplete.TextChanged

        ' Replaces the selection and then reselects what was inserted. Typing "a" then "ab" leaves
        ' "ab" in the editor with a two-character selection, ready for the next change.
        rtbMain.SelectedText = txtAutoComplete.Text
        rtbMain.SelectionStart -= txtAutoComplete.TextLength
        rtbMain.SelectionLength = txtAutoComplete.TextLength

    End Sub

#End Region

#Region " Button Code "

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        ' A new name writes a new file; the file under the old name is left in place.
        Dim MenuPath As String = Application.StartupPath & "\user data\menus\" & txtMenuName.Text & ".ini"

        rtbMain.SaveFile(MenuPath, RichTextBoxStreamType.PlainText)

        ' Resets the baseline so closing right after a save does not prompt.
        originalText = rtbMain.Text

        ' The edited name becomes the current menu and is persisted, which also keeps the close
        ' check in step.
        My.Settings.Menu = txtMenuName.Text
        My.Settings.Save()

        RaiseEvent Apply()

    End Sub

    Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click

        rtbMain.Undo2()

    End Sub

    Private Sub btnRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRedo.Click

        rtbMain.Redo2()


    End Sub

    Private Sub btnCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCut.Click

        rtbMain.Cut()

    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click

        rtbMain.Copy()

    End Sub

    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click

        rtbMain.Paste()

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        ' Removes the selected text without touching the clipboard.
        rtbMain.SelectedText = ""

    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click

        ' The dialog works directly on this editor's text box and is disposed when it closes.
        Using frmFind As New frmFindandReplace(rtbMain)
        frmFind.ShowDialog()
        End Using

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        Try

            ' Any failure to launch the help page is ignored.
            Process.Start("http://www.launcherhelp.example")

        Catch ex As Exception
        End Try

    End Sub

    Private Structure menuEditorItem

        Public InsertionText As String
        Public Text As String

        Sub New(ByVal Text As String, ByVal InsertionText As String)

            Me.Text = Text
            Me.InsertionText = InsertionText

        End Sub

    End Structure

#End Region

#Region " Key Down "

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)

        ' Ctrl+S, F3 and F1 route to the Save, Find and Help buttons, so the shortcuts behave
        ' exactly like the clicks.
        If e.Control And e.KeyCode = Keys.S Then

            btnSave.PerformClick()

        ElseIf e.KeyCode = Keys.F3 Then

            btnFind.PerformClick()

        ElseIf e.KeyCode = Keys.F1 Then

            btnHelp.PerformClick()

        End If


    End Sub

#End Region

#Region " Key Up "

    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyUp(e)
    End Sub

#End Region

    Private Sub txtMenuName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMenuName.TextChanged

        ' Keeps the window title in step with the name box, before any save.
        Me.Text = Language.GetString("MENUEDITOR", "MenuEditorTitle").Replace("%MENU%", txtMenuName.Text)

    End Sub
End Class
