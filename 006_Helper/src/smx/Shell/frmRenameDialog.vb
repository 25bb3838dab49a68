' A dialog that renames one existing file or directory while keeping it in the same parent folder.
' The constructor fills the name box from the path. The OK handler joins the parent folder with
' the typed name and calls Rename.
Namespace smx.Shell
Public Class frmRenameDialog

    Private FullPath As String
    Public Sub New(ByVal FullPath As String)
        InitializeComponent()
        Me.FullPath = FullPath
        ' Directories are tested before files. If the path is neither, the name box keeps whatever
        ' the designer set.
        If IO.Directory.Exists(Me.FullPath) Then
            Dim di As New IO.DirectoryInfo(Me.FullPath)

            txtName.Text = di.Name
        ElseIf IO.File.Exists(Me.FullPath) Then
            Dim fi As New IO.FileInfo(Me.FullPath)
            txtName.Text = fi.Name
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If IO.Directory.Exists(Me.FullPath) Then
            Try
                Dim di As New IO.DirectoryInfo(Me.FullPath)
                ' The new path is the parent's full name, a backslash and the typed text. For
                ' example, C:\a\b with the text c becomes C:\a\c.
                Rename(Me.FullPath, di.Parent.FullName & "\" & txtName.Text)
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message, Language.Language.GetString("RENAME", "Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' The dialog stays open, so OK is never returned for a failed rename.
                Exit Sub
            End Try
        ElseIf IO.File.Exists(Me.FullPath) Then
            Try
                Dim fi As New IO.FileInfo(Me.FullPath)
                Rename(Me.FullPath, fi.Directory.FullName & "\" & txtName.Text)
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message, Language.Language.GetString("RENAME", "Error"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        ' This point is reached after a successful rename. It is also reached when the path exists
        ' as neither a file nor a directory, in which case nothing is renamed.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
