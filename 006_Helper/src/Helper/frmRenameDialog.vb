' Dialog that renames one file or folder in place. The constructor stores the full path and shows
' its last segment in txtName. OK renames the item to that text inside the same parent folder and
' closes with DialogResult.OK. Cancel closes with DialogResult.Cancel.
Imports System.IO

Namespace Helper
Public Class frmRenameDialog

	Private FullPath As String
	Public Sub New(ByVal FullPath As String)

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		Me.FullPath = FullPath

		If Directory.Exists(Me.FullPath) Then

			Dim myInfo As New DirectoryInfo(Me.FullPath)
			txtName.Text = myInfo.Name

		ElseIf File.Exists(Me.FullPath) Then

			Dim myInfo As New FileInfo(Me.FullPath)
			txtName.Text = myInfo.Name

		End If
	End Sub

	Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click


		If Directory.Exists(FullPath) Then

			Try
				Dim myInfo As New DirectoryInfo(FullPath)

				' The new path is the parent folder plus the typed name. A root folder has no
				' Parent, so the exception this raises is handled by the Catch below.
				Rename(FullPath, myInfo.Parent.FullName & "\" & txtName.Text)
			Catch ex As Exception
				MessageBox.Show(ex.Message, "Error renaming file or folder.", _
				  MessageBoxButtons.OK, MessageBoxIcon.Error)
				' The dialog stays open, so OK is never returned for a failed rename.
				Exit Sub
			End Try


		ElseIf File.Exists(FullPath) Then

			Try
				Dim myInfo As New FileInfo(FullPath)

				Rename(FullPath, myInfo.Directory.FullName & "\" & txtName.Text)
			Catch ex As Exception
				MessageBox.Show(ex.Message, "Error renaming file or folder.", _
				  MessageBoxButtons.OK, MessageBoxIcon.Error)
				Exit Sub
			End Try

		End If

		' This is also reached when the path no longer exists as a file or folder; in that case
		' nothing is renamed.
		Me.DialogResult = Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub

	Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub
End Class
End Namespace
