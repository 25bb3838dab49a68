''' <summary>
''' Provides a start-menu item whose submenu lists the currently open task windows and is rebuilt on
''' each opening. MenuOpening calls GetTasks, which takes a new TaskWindows snapshot and wraps each
''' window in a nested Task item sized by SubMenuIconSize. Each Task has its own submenu, rebuilt
''' when it opens, with Close and an always-on-top toggle, and it activates its window on
''' left-button release. A double click on the parent item starts taskmgr.exe.
''' </summary>
Public Class Tasks
	Inherits smx.MenuSystem.StartMenuExMenuItem
	''' <summary>
	''' Icon path from the constructor or SetProperties; while it is Nothing, GetIconIndex returns
	''' 0.
	''' </summary>
	Private icon As String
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
		If icon IsNot Nothing Then
			Return Icons.ExtractIcon(icon, IconSize)
		Else
			Return Nothing
		End If
	End Function

	Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean
	End Function

	Public Overrides Sub LeftDoubleClick()
		Try
			' Any failure to start the process is discarded, so the double click then does nothing
			' visible.
			Process.Start("taskmgr.exe")
		Catch ex As Exception

		End Try
	End Sub

	Public Overrides Sub LeftMouseDown()
	End Sub

	Public Overrides Sub LeftMouseUp()
	End Sub

	Public Overrides Sub MenuOpening()
		' Clearing first stops windows from an earlier opening from staying in the list.
		Me.DropDownItems.Clear()
		Me.DropDownItems.AddRange(GetTasks.ToArray)
	End Sub

	Public Overrides Sub RightMouseDown()
	End Sub

	Public Overrides Sub RightMouseUp()
	End Sub

	Private Function GetTasks() As List(Of ToolStripItem)
		Dim items As New List(Of ToolStripItem)
		Dim taskWindows As smx.Shell.TaskWindows = New smx.Shell.TaskWindows

		' When Windows is Nothing, an empty list is returned and the submenu stays empty.
		If taskWindows.Windows IsNot Nothing Then
			For Each window As smx.Shell.TaskWindows.Window In taskWindows.Windows
				' The window's text becomes the label, and the Window object is kept for the
				' actions in Task.
				Dim tsk As Task = New Task(window.Text, window, Me.SubMenuIconSize)
				items.Add(tsk)
			Next
		End If
		' Only the local reference is dropped; each Task still holds its own Window.
		taskWindows = Nothing
		Return items
	End Function

	''' <summary>
	''' Submenu entry for one task window. It takes its image from the window's icon, brings the
	''' window forward on left-button release, and offers Close and always-on-top commands in its
	''' own submenu.
	''' </summary>
	Private Class Task
		Inherits smx.MenuSystem.StartMenuExMenuItem
		Private taskWindow As smx.Shell.TaskWindows.Window

		Public Sub New(ByVal text As String, ByVal taskWindow As smx.Shell.TaskWindows.Window, ByVal iconSize As smx.Shell.Icons.IconSizes)
			MyBase.New(text, iconSize, iconSize)
			Me.taskWindow = taskWindow
			Dim icon As System.Drawing.Icon = Nothing
			' Medium uses the large icon. Any size not listed here leaves icon Nothing, and no
			' image is set.
			Select Case IconSize
				Case smx.Shell.Icons.IconSizes.Large, smx.Shell.Icons.IconSizes.Medium
					icon = Me.taskWindow.LargeIcon
				Case smx.Shell.Icons.IconSizes.Small
					icon = Me.taskWindow.SmallIcon
			End Select
			If icon IsNot Nothing Then
				' The image comes from this bitmap rather than from GetIconIndex, which returns
				' -1.
				Me.Image = icon.ToBitmap
			End If
		End Sub

		Public Overrides Function ContainsSubMenus() As Boolean
			Return True
		End Function

		Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
			Return -1
		End Function

		Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean
		End Function

		Public Overrides Sub LeftDoubleClick()
		End Sub

		Public Overrides Sub LeftMouseDown()
		End Sub

		Public Overrides Sub LeftMouseUp()
			taskWindow.Activate()
		End Sub

		Public Overrides Sub MenuOpening()
			Me.DropDownItems.Clear()
			' The same cast as in RecycleBin applies; these entries also carry no images.
			CType(Me.DropDown, System.Windows.Forms.ToolStripDropDownMenu).ShowImageMargin = False
			Dim closeMenuItem As New System.Windows.Forms.ToolStripMenuItem(smx.Language.Language.GetString("TASKS", "Close"))
			AddHandler closeMenuItem.Click, AddressOf Close_Click
			Me.DropDownItems.Add(closeMenuItem)
			' %VALUE% is replaced by TopMost.ToString, for example "True" for a topmost window.
			' The label stays fixed until the submenu opens again.
			Dim alwaysOnTopMenuItem As New System.Windows.Forms.ToolStripMenuItem(smx.Language.Language.GetString("TASKS", "AlwaysOnTop").Replace("%VALUE%", taskWindow.TopMost.ToString))
			AddHandler alwaysOnTopMenuItem.Click, AddressOf AlwaysOnTop_Click
			Me.DropDownItems.Add(alwaysOnTopMenuItem)
		End Sub
		Private Sub AlwaysOnTop_Click(ByVal sender As Object, ByVal e As EventArgs)
			' Flips the current state; the label shows the new value the next time MenuOpening
			' rebuilds it.
			taskWindow.TopMost = Not taskWindow.TopMost
		End Sub

		Private Sub Close_Click(ByVal sender As Object, ByVal e As EventArgs)
			' Closing is requested only by setting Closed; this item stays in the list until the
			' parent menu is rebuilt.
			taskWindow.Closed = True
		End Sub

		Public Overrides Sub RightMouseDown()
		End Sub

		Public Overrides Sub RightMouseUp()
		End Sub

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
				Return True
			End Get
		End Property

#Region "Events"
		Public Overrides Sub OnMenuReLoaded()
		End Sub
		Public Overrides Sub OnApplicationExit()
		End Sub
#End Region
	End Class


	Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
		Get
			Dim itemProperties As New List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
			With itemProperties
				.Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty(smx.Language.Language.GetString("PLUGINS", "Text"), "", smx.Language.Language.GetString("PLUGINS", "TextDescription")))
				.Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty(smx.Language.Language.GetString("PLUGINS", "Icon"), "", smx.Language.Language.GetString("PLUGINS", "IconDescription")))
				' SubMenuSize defaults to the localized Small, the first case matched in
				' SetProperties.
				.Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty(smx.Language.Language.GetString("PLUGINS", "SubMenuSize"), smx.Language.Language.GetString("PLUGINS", "Small"), smx.Language.Language.GetString("PLUGINS", "SubMenuSizeDescription")))
			End With
			Return itemProperties
		End Get
	End Property

	Public Overrides Sub MenuClosing()
	End Sub

	Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty))
		For Each prop As smx.MenuSystem.StartMenuExMenuItem.ItemProperty In Properties
			' Names are compared in lower case against localized strings; unknown names, and size
			' values other than Small, Medium or Large, change nothing.
			Select Case prop.Name.ToLower
				Case smx.Language.Language.GetString("PLUGINS", "Text").ToLower
					Me.Text = prop.Value
				Case smx.Language.Language.GetString("PLUGINS", "Icon").ToLower
					icon = prop.Value
				Case smx.Language.Language.GetString("PLUGINS", "SubMenuSize").ToLower
					Select Case prop.Value.ToLower
						Case smx.Language.Language.GetString("PLUGINS", "Small").ToLower
							SubMenuIconSize = smx.Shell.Icons.IconSizes.Small
						Case smx.Language.Language.GetString("PLUGINS", "Medium").ToLower
							SubMenuIconSize = smx.Shell.Icons.IconSizes.Medium
						Case smx.Language.Language.GetString("PLUGINS", "Large").ToLower
							SubMenuIconSize = smx.Shell.Icons.IconSizes.Large
					End Select
			End Select
		Next
	End Sub

	Public Overrides ReadOnly Property Description() As String
		Get
			Return smx.Language.Language.GetString("TASKS", "Description")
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
End Class
