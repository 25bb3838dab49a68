''' <summary>
''' Provides a start-menu item with a configurable label and icon and no submenu, which passes the
''' Start button's window handle to ShowRunDialog when the left button is released.
''' </summary>
Public Class Run
	Inherits smx.MenuSystem.StartMenuExMenuItem
	''' <summary>
	''' Icon path from the constructor or SetProperties; while it is Nothing, GetIconIndex returns
	''' 0.
	''' </summary>
	Private icon As String

	Public Sub New()

	End Sub
	Public Sub New(ByVal text As String, ByVal icon As String, ByVal iconSize As smx.Shell.Icons.IconSizes)
		MyBase.New(text, iconSize, iconSize)
		Me.icon = icon
	End Sub

	Public Overrides Function ContainsSubMenus() As Boolean
		Return False
	End Function

	Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
		If icon IsNot Nothing Then
			Return Icons.ExtractIcon(icon, IconSize)
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' The empty body returns False, the Boolean default.
	''' </summary>
	Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean
	End Function

	Public Overrides Sub LeftDoubleClick()
	End Sub

	Public Overrides Sub LeftMouseDown()
	End Sub

	Public Overrides Sub LeftMouseUp()
		' Only the release of the left button acts; every other mouse handler here is empty.
		smx.Shell.Run.ShowRunDialog(smx.Shell.TaskBar.StartButtonHandle)
	End Sub

	Public Overrides Sub MenuOpening()
	End Sub

	Public Overrides Sub RightMouseDown()
	End Sub

	Public Overrides Sub RightMouseUp()
	End Sub

	''' <summary>
	''' Text and Icon are the only settings, and both default to an empty string.
	''' </summary>
	Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
		Get
			Dim itemProperties As New List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
			With itemProperties
				.Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty(smx.Language.Language.GetString("PLUGINS", "Text"), "", smx.Language.Language.GetString("PLUGINS", "TextDescription")))
				.Add(New smx.MenuSystem.StartMenuExMenuItem.ItemProperty(smx.Language.Language.GetString("PLUGINS", "Icon"), "", smx.Language.Language.GetString("PLUGINS", "IconDescription")))
			End With
			Return itemProperties
		End Get
	End Property

	Public Overrides Sub MenuClosing()
	End Sub

	Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty))
		For Each prop As smx.MenuSystem.StartMenuExMenuItem.ItemProperty In Properties
			' Lower-cased names are matched against the localized Text and Icon names; any other
			' property is ignored.
			Select Case prop.Name.ToLower
				Case smx.Language.Language.GetString("PLUGINS", "Text").ToLower
					Me.Text = prop.Value
				Case smx.Language.Language.GetString("PLUGINS", "Icon").ToLower
					icon = prop.Value
			End Select
		Next
	End Sub

	Public Overrides ReadOnly Property Description() As String
		Get
			Return smx.Language.Language.GetString("RUN", "Description")
		End Get
	End Property

	Public Overrides ReadOnly Property AutoClearItems() As Boolean
		Get
			' Returns False, whereas RecentDocuments, RecycleBin and Tasks return True.
			Return False
		End Get
	End Property

#Region "Events"
	Public Overrides Sub OnMenuReLoaded()
	End Sub
	Public Overrides Sub OnApplicationExit()
	End Sub
#End Region
End Class
