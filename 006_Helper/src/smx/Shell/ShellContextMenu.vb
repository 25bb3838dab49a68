Namespace smx.Shell
''' <summary>
''' The shell's context menu of a file or folder: a menu at the cursor offering the verbs that
''' can be carried out here (Cut, Paste, Delete, Rename). PopupMenu returns the verb chosen;
''' Rename is left to the caller.
''' </summary>
Public Class ShellContextMenu

    Public Enum ContextMenuResult
        None
        Cut
        Paste
        Delete
        Rename
        CreateShortcut
        Properties
    End Enum

    Public Sub New()
    End Sub

    Public Function PopupMenu(ByVal path As String, ByVal owner As IntPtr) As ContextMenuResult
        Dim chosen As ContextMenuResult = ContextMenuResult.None
        Using menu As New ContextMenuStrip
            For Each verb As ContextMenuResult In New ContextMenuResult() {ContextMenuResult.Cut, ContextMenuResult.Paste, ContextMenuResult.Delete, ContextMenuResult.Rename}
                Dim item As ToolStripItem = menu.Items.Add(verb.ToString)
                item.Tag = verb
                If verb = ContextMenuResult.Paste Then item.Enabled = Clipboard.ContainsFileDropList
            Next
            AddHandler menu.ItemClicked, Sub(sender As Object, e As ToolStripItemClickedEventArgs) chosen = CType(e.ClickedItem.Tag, ContextMenuResult)
            menu.Show(Cursor.Position)
            While menu.Visible
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
            Application.DoEvents()
        End Using
        CarryOut(chosen, path)
        Return chosen
    End Function

    ''' <summary>Carries out Cut, Paste and Delete on path.</summary>
    Private Shared Sub CarryOut(ByVal verb As ContextMenuResult, ByVal path As String)
        Select Case verb
            Case ContextMenuResult.Cut
                Dim files As New Specialized.StringCollection
                files.Add(path)
                Clipboard.SetFileDropList(files)
            Case ContextMenuResult.Paste
                Dim folder As String = path
                If Not IO.Directory.Exists(folder) Then folder = IO.Path.GetDirectoryName(path)
                For Each source As String In Clipboard.GetFileDropList
                    Dim target As String = IO.Path.Combine(folder, IO.Path.GetFileName(source))
                    If IO.Directory.Exists(source) Then
                        IO.Directory.Move(source, target)
                    ElseIf IO.File.Exists(source) Then
                        IO.File.Move(source, target)
                    End If
                Next
                Clipboard.Clear()
            Case ContextMenuResult.Delete
                If IO.Directory.Exists(path) Then
                    IO.Directory.Delete(path, True)
                ElseIf IO.File.Exists(path) Then
                    IO.File.Delete(path)
                End If
        End Select
    End Sub

End Class
End Namespace
