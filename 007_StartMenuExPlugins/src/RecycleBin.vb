''' <summary>
''' Shows the Recycle Bin as one start-menu item whose label carries the bin's current item count
''' and size and whose icon switches between a full and an empty image. Text keeps the configured
''' label in plainText and builds the counted label on each read. When the owning drop-down opens,
''' Menu_Opening pushes that counted label into the base Text. The iconIndex getter recomputes the
''' icon from the bin's state on every read through GetIconIndex. A left click opens the bin, and a
''' right click builds a small Open/Empty drop-down.
''' </summary>
Public Class RecycleBin
	Inherits smx.MenuSystem.StartMenuExMenuItem
	''' <summary>
	''' Icon path for a non-empty bin, set through SetProperties; while it is Nothing, GetIconIndex
	''' returns 0 in that state.
	''' </summary>
	Private fullIcon As String
	Private emptyIcon As String
	Public Sub New()

	End Sub
	Public Sub New(ByVal text As String, ByVal iconSize As smx.Shell.Icons.IconSizes)
		MyBase.New(text, iconSize, iconSize)
	End Sub

	Public Overrides Function ContainsSubMenus() As Boolean
		Return False
	End Function

	Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
		Dim path As String = Nothing
		' Any item in the bin selects fullIcon, and zero items selects emptyIcon.
		If smx.Shell.RecycleBin.GetRecycleBinInfo.Items > 0 Then
			path = fullIcon
		Else
			path = emptyIcon
		End If
		' When the chosen path is Nothing, the function ends without Return and yields 0, the
		' Integer default.
		If path IsNot Nothing Then
			Return Icons.ExtractIcon(path, Me.IconSize)
		End If
	End Function

	Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean
	End Function

	Public Overrides Sub LeftDoubleClick()
	End Sub

	Public Overrides Sub LeftMouseDown()
	End Sub

	Public Overrides Sub LeftMouseUp()
		smx.Shell.RecycleBin.OpenRecycleBin()
	End Sub

	Public Overrides Sub MenuOpening()
	End Sub

	Public Overrides Sub RightMouseDown()
	End Sub

	Public Overrides Sub RightMouseUp()
		' The drop-down is rebuilt on each right click, so whether Empty appears follows the bin's
		' count at that moment.
		Me.DropDownItems.Clear()
		' The cast requires DropDown to be a ToolStripDropDownMenu. The margin is hidden because
		' none of these entries has an image.
		CType(Me.DropDown, System.Windows.Forms.ToolStripDropDownMenu).ShowImageMargin = False
		Dim openMenuItem As New System.Windows.Forms.ToolStripMenuItem(smx.Language.Language.GetString("RECYCLEBIN", "Open"))
		' Open is shown in bold and does the same as a left click on the item.
		openMenuItem.Font = New System.Drawing.Font(openMenuItem.Font, System.Drawing.FontStyle.Bold)
		AddHandler openMenuItem.Click, AddressOf Open_Click
		Me.DropDownItems.Add(openMenuItem)
		' Empty is offered only when the bin holds at least one item.
		If smx.Shell.RecycleBin.GetRecycleBinInfo.Items <> 0 Then
			Dim emptyRecycleBinMenuItem As New System.Windows.Forms.ToolStripMenuItem(smx.Language.Language.GetString("RECYCLEBIN", "Empty"))
			AddHandler emptyRecycleBinMenuItem.Click, AddressOf Empty_Click
			Me.DropDownItems.Add(emptyRecycleBinMenuItem)
		End If
		Me.ShowDropDown()
	End Sub

	''' <summary>
	''' Configured label without the count suffix; the Text getter builds on it, and Menu_Opening
	''' leaves it untouched.
	''' </summary>
	Private plainText As String

	''' <summary>
	''' Mono lays an item out by the text last given to the base setter: when the owning menu
	''' opens, it is given the counted text.
	''' </summary>
	Private Sub RecycleBin_OwnerChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.OwnerChanged
		' If Owner is Nothing or is not a ToolStripDropDown, no Opening handler is attached.
		Dim menu As ToolStripDropDown = TryCast(Owner, ToolStripDropDown)
		If menu IsNot Nothing Then AddHandler menu.Opening, AddressOf Menu_Opening
	End Sub
	Private Sub Menu_Opening(ByVal sender As Object, ByVal e As EventArgs)
		' Writes through MyBase so plainText keeps the bare label. Writing Me.Text would store the
		' counted text, and the next read would append a second count.
		MyBase.Text = Me.Text
	End Sub

	Public Overrides Property Text() As String
		Get
			' plainText & "" turns Nothing into an empty string, and & is doubled so WinForms
			' shows it literally rather than as a mnemonic. For example, "Bin & Trash" with 3
			' items gives "Bin && Trash", a space, then the Items template with %ITEMCOUNT% as 3
			' and %SIZE% from GetByteSizeString.
			Return (plainText & "").Replace("&", "&&") & " " & smx.Language.Language.GetString("RECYCLEBIN", "Items").Replace("%ITEMCOUNT%", smx.Shell.RecycleBin.GetRecycleBinInfo.Items.ToString). _
			   Replace("%SIZE%", smx.FileSystem.FileFunctions.GetByteSizeString(smx.Shell.RecycleBin.GetRecycleBinInfo.Bytes))
		End Get
		Set(ByVal value As String)
			' Both copies get the bare text, so the label has no count until the owner next opens.
			plainText = value
			MyBase.Text = value
		End Set
	End Property

	Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
		Get
			Dim itemProperties As New List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
			With itemProperties
				.Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty(smx.Language.Language.GetString("PLUGINS", "Text"), "", smx.Language.Language.GetString("PLUGINS", "TextDescription")))
				.Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty(smx.Language.Language.GetString("RECYCLEBIN", "FullIcon"), "", smx.Language.Language.GetString("RECYCLEBIN", "FullIconDescription")))
				.Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty(smx.Language.Language.GetString("RECYCLEBIN", "EmptyIcon"), "", smx.Language.Language.GetString("RECYCLEBIN", "EmptyIconDescription")))
			End With
			Return itemProperties
		End Get
	End Property

	Public Overrides Sub MenuClosing()
	End Sub

	Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty))
		For Each prop As smx.MenuSystem.StartMenuExMenuItem.ItemProperty In Properties
			Select Case prop.Name.ToLower
				Case smx.Language.Language.GetString("PLUGINS", "Text").ToLower
					Me.Text = prop.Value

				Case smx.Language.Language.GetString("RECYCLEBIN", "FullIcon").ToLower
					fullIcon = prop.Value

				Case smx.Language.Language.GetString("RECYCLEBIN", "EmptyIcon").ToLower
					emptyIcon = prop.Value

			End Select
		Next
	End Sub

	Public Overrides ReadOnly Property Description() As String
		Get
			Return smx.Language.Language.GetString("RECYCLEBIN", "Description")
		End Get
	End Property

	Public Overrides ReadOnly Property AutoClearItems() As Boolean
		Get
			Return True
		End Get
	End Property

	Public Overrides Property iconIndex() As Integer
		Get
			' A new Icons at IconSize is created and disposed on every read, so each read reflects
			' the bin's state at that moment.
			Dim icons As New smx.Shell.Icons(Me.IconSize)
			Dim returnValue As Integer = GetIconIndex(icons)
			icons.Dispose()
			Return returnValue
		End Get
		Set(ByVal value As Integer)
			MyBase.iconIndex = value
		End Set
	End Property

	Private Sub Open_Click(ByVal sender As Object, ByVal e As EventArgs)
		smx.Shell.RecycleBin.OpenRecycleBin()
	End Sub
	Private Sub Empty_Click(ByVal sender As Object, ByVal e As EventArgs)
		' Empties the bin directly; this handler shows no confirmation of its own.
		smx.Shell.RecycleBin.EmptyRecycleBin()
	End Sub

#Region "Events"
	Public Overrides Sub OnMenuReLoaded()
	End Sub
	Public Overrides Sub OnApplicationExit()
	End Sub
#End Region
End Class
