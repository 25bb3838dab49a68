''' <summary>
''' Provides a start-menu item whose submenu lists files from the user's Recent folder and is
''' rebuilt on every opening. MenuOpening asks GetRecentDocumentsItems for a new list. That method
''' sorts the folder's files with FileInfoDateSorter, numbers them, wraps each in a File item and
''' stops at itemCount entries. SetProperties fills icon, itemCount, clearIcon and SubMenuIconSize
''' from localized property names, and these fields are read when icons are extracted or items are
''' built. The nested ClearRecentDocuments entry can sit above the documents and deletes the
''' folder's files after a Yes/No prompt.
''' </summary>
Public Class RecentDocuments
	Inherits smx.MenuSystem.StartMenuExMenuItem
	''' <summary>
	''' Optional icon path; when it is Nothing, GetIconIndex extracts the Recent folder's own icon
	''' instead.
	''' </summary>
	Private icon As String
	''' <summary>
	''' Upper bound on listed documents. It stays 25 until a Count property parses, and a failed
	''' parse keeps the value it had before.
	''' </summary>
	Private itemCount As Integer = 25
	''' <summary>
	''' Icon path handed to ClearRecentDocuments; while it is Nothing, that entry's GetIconIndex
	''' returns 0.
	''' </summary>
	Private clearIcon As String

	''' <summary>
	''' Leaves every field at its default until SetProperties supplies values.
	''' </summary>
	Public Sub New()
	End Sub
	Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As smx.Shell.Icons.IconSizes, ByVal subMenuIconSize As smx.Shell.Icons.IconSizes)
		MyBase.New(text, iconSize, subMenuIconSize)
		Me.icon = icon
	End Sub

	Public Overrides Function ContainsSubMenus() As Boolean
		Return True
	End Function

	Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
		If icon Is Nothing Then
			Return Icons.ExtractIcon(Environment.GetFolderPath(Environment.SpecialFolder.Recent), IconSize)
		Else
			Return Icons.ExtractIcon(icon, IconSize)
		End If
	End Function

	''' <summary>
	''' The empty body returns False, the Boolean default.
	''' </summary>
	Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean
	End Function

	Public Overrides Sub LeftDoubleClick()
		smx.Shell.ProcessStarter.StartProcess(Environment.GetFolderPath(Environment.SpecialFolder.Recent))
	End Sub

	Public Overrides Sub LeftMouseDown()
	End Sub

	Public Overrides Sub LeftMouseUp()
	End Sub

	Public Overrides Sub MenuOpening()
		' The list is built before the clear below, so GetRecentDocumentsItems still sees the
		' previous drop-down contents when it decides whether to add the clear entry.
		Dim items As List(Of ToolStripItem) = GetRecentDocumentsItems()
		Me.DropDownItems.Clear()
		If items IsNot Nothing Then
			' A count of zero means there were no files and no clear entry, so a single localized
			' Empty item replaces the header and the list.
			If items.Count = 0 Then
				Me.DropDownItems.Add(New System.Windows.Forms.ToolStripMenuItem(smx.Language.Language.GetString("COMMON", "Empty")))
			Else
				AddHeaderItem()
				Me.DropDownItems.AddRange(items.ToArray)
			End If
		End If
	End Sub

	Public Overrides Sub RightMouseDown()
	End Sub

	Public Overrides Sub RightMouseUp()
		' Passes the Recent folder path, not a single document, to ShowShellContextMenu.
		ShowShellContextMenu(Environment.GetFolderPath(Environment.SpecialFolder.Recent))
	End Sub

	Private Function GetRecentDocumentsItems() As List(Of ToolStripItem)
		Dim count As Integer
		' The list is sorted in place before numbering, so the numbers follow FileInfoDateSorter's
		' order.
		Dim files As List(Of IO.FileInfo) = smx.FileSystem.PathEnumerator.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.Recent))
		files.Sort(New smx.FileSystem.FileInfoDateSorter)

		Dim items As New List(Of ToolStripItem)
		For Each fileInfo As IO.FileInfo In files
			' The label is the one-based position, then the name with its extension text removed.
			' With count 0, report.txt becomes "1. report".
			Dim itemText As String = [String].Concat(count + 1, ". ", fileInfo.Name.Replace(fileInfo.Extension, Nothing))
			' Both icon sizes of the File item come from SubMenuIconSize, and it receives the
			' file's full path.
			Dim fileItem As File = New File(itemText, fileInfo.FullName, SubMenuIconSize, SubMenuIconSize)
			items.Add(fileItem)

			count = count + 1
			' Equality is tested after the increment, so with itemCount 25 the 25th file ends the
			' loop. A Count of zero or less never matches, and every file is listed.
			If count = itemCount Then
				Exit For
			End If
		Next

		' Here DropDownItems still holds the previous opening's items because MenuOpening clears
		' them only after this call. The clear entry and separator are therefore added only when
		' the last drop-down was not empty.
		If Me.DropDownItems.Count > 0 Then
			Dim clearAllMenuItem As ClearRecentDocuments = New ClearRecentDocuments(smx.Language.Language.GetString("RECENTDOCUMENTS", "ClearRecentDocuments"), clearIcon, Me.SubMenuIconSize)
			' Inserting at 0 and then 1 puts the clear entry first and the separator directly
			' under it, above document number one.
			items.Insert(0, clearAllMenuItem)
			items.Insert(1, New ToolStripSeparator)
		End If

		Return items
	End Function

	''' <summary>
	''' The names returned here must match the localized names SetProperties compares against. The
	''' default "25" for Count matches itemCount's initial value.
	''' </summary>
	Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
		Get
			Dim itemProperties As New List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
			With itemProperties
				.Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty(smx.Language.Language.GetString("PLUGINS", "Text"), "", smx.Language.Language.GetString("PLUGINS", "TextDescription")))
				.Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty(smx.Language.Language.GetString("PLUGINS", "Icon"), "", smx.Language.Language.GetString("PLUGINS", "IconDescription")))
				.Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty(smx.Language.Language.GetString("PLUGINS", "SubMenuSize"), smx.Language.Language.GetString("PLUGINS", "Small"), smx.Language.Language.GetString("PLUGINS", "SubMenuSizeDescription")))
				.Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty(smx.Language.Language.GetString("RECENTDOCUMENTS", "Count"), "25", smx.Language.Language.GetString("RECENTDOCUMENTS", "CountDescription")))
				.Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty(smx.Language.Language.GetString("RECENTDOCUMENTS", "ClearIcon"), "", smx.Language.Language.GetString("RECENTDOCUMENTS", "ClearIconDescription")))
			End With
			Return itemProperties
		End Get
	End Property

	Public Overrides Sub MenuClosing()
	End Sub

	Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty))
		For Each prop As smx.MenuSystem.StartMenuExMenuItem.ItemProperty In Properties
			' Names are compared in lower case against strings from the current language, and
			' unrecognized names are ignored.
			Select Case prop.Name.ToLower
				'pre 0.4.9.2
				Case smx.Language.Language.GetString("PLUGINS", "Text").ToLower
					Me.Text = prop.Value
				Case smx.Language.Language.GetString("PLUGINS", "Icon").ToLower
					icon = prop.Value
				Case smx.Language.Language.GetString("PLUGINS", "SubMenuSize").ToLower
					' A value other than the localized Small, Medium or Large leaves
					' SubMenuIconSize unchanged.
					Select Case prop.Value.ToLower
						Case smx.Language.Language.GetString("PLUGINS", "Small").ToLower
							SubMenuIconSize = smx.Shell.Icons.IconSizes.Small
						Case smx.Language.Language.GetString("PLUGINS", "Medium").ToLower
							SubMenuIconSize = smx.Shell.Icons.IconSizes.Medium
						Case smx.Language.Language.GetString("PLUGINS", "Large").ToLower
							SubMenuIconSize = smx.Shell.Icons.IconSizes.Large
					End Select

					'v0.4.9.2
				Case smx.Language.Language.GetString("RECENTDOCUMENTS", "Count").ToLower
					Try
						' A non-numeric value throws and the exception is discarded, so the
						' earlier count stays; for example "abc" leaves 25.
						itemCount = Integer.Parse(prop.Value)
					Catch ex As Exception

					End Try
				Case smx.Language.Language.GetString("RECENTDOCUMENTS", "ClearIcon").ToLower
					clearIcon = prop.Value
			End Select
		Next
	End Sub

	Public Overrides ReadOnly Property Description() As String
		Get
			Return smx.Language.Language.GetString("RECENTDOCUMENTS", "Description")
		End Get
	End Property

	Public Overrides ReadOnly Property AutoClearItems() As Boolean
		Get
			Return True
		End Get
	End Property

#Region "Events"
	Public Overrides Sub OnMenuReLoaded()
	End Sub
	Public Overrides Sub OnApplicationExit()
	End Sub
#End Region

	''' <summary>
	''' Entry that deletes the Recent folder's files on left-button release after confirmation; it
	''' has no submenu, and its configuration members return defaults.
	''' </summary>
	Private Class ClearRecentDocuments
		Inherits smx.MenuSystem.StartMenuExMenuItem
		Private icon As String
		Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As smx.Shell.Icons.IconSizes)
			MyBase.New(text, iconSize, iconSize)
			Me.icon = icon
		End Sub

		Public Overrides Function ContainsSubMenus() As Boolean
			Return False
		End Function

		Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
			' Without an icon path, Return Nothing yields 0 for the Integer result.
			If icon IsNot Nothing Then
				Return Icons.ExtractIcon(icon, IconSize)
			Else
				Return Nothing
			End If
		End Function

		Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean
		End Function

		Public Overrides Sub LeftDoubleClick()
		End Sub

		Public Overrides Sub LeftMouseDown()
		End Sub

		Public Overrides Sub LeftMouseUp()
			' Nothing is deleted unless the user answers Yes. The folder is listed once, and each
			' file is then handled on its own.
			If MessageBox.Show(smx.Language.Language.GetString("RECENTDOCUMENTS", "AreYouSureYouWantToClearAllRecentDocuments"), smx.Language.Language.GetString("RECENTDOCUMENTS", "ClearRecentDocuments"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
				For Each f As String In System.IO.Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.Recent))
					Try
						' Desktop.ini is kept, whatever its letter case. The test is a suffix
						' match on the full path.
						If Not f.EndsWith("Desktop.ini", StringComparison.OrdinalIgnoreCase) Then
							System.IO.File.Delete(f)
						End If
					Catch ex As Exception
						' A failure on one file shows its message, and the loop continues with the
						' next file.
						MessageBox.Show(ex.Message)
					End Try
				Next
			End If
		End Sub

		Public Overrides Sub MenuOpening()
		End Sub

		Public Overrides Sub RightMouseDown()
		End Sub

		Public Overrides Sub RightMouseUp()
		End Sub

		''' <summary>
		''' These empty getters return Nothing, and the empty AutoClearItems getter below returns
		''' False.
		''' </summary>
		Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
			Get

			End Get
		End Property

		Public Overrides Sub MenuClosing()
		End Sub

		Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty))
		End Sub

		Public Overrides ReadOnly Property Description() As String
			Get

			End Get
		End Property

		Public Overrides ReadOnly Property AutoClearItems() As Boolean
			Get

			End Get
		End Property

		Public Overrides Sub OnMenuReLoaded()
		End Sub
		Public Overrides Sub OnApplicationExit()
		End Sub
	End Class
End Class
