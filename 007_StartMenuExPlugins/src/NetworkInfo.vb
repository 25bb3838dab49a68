' Shows a read-only submenu with the local IP address and the network byte counts. The submenu is
' rebuilt on every open, so the figures are current at that moment. Clicking any line copies that
' line's text to the clipboard. SetProperties supplies the text and icon path, and GetIconIndex
' turns the icon path into an index, returning 0 while none is set.
Imports smx.MenuSystem
Imports smx.Shell
Imports smx.Shell.Icons
Imports smx.Language.Language
Imports System.Windows.Forms

Public Class NetworkInfo
    Inherits StartMenuExMenuItem

    ''' <summary>
    ''' Icon path; Nothing until SetProperties receives the icon property.
    ''' </summary>
    Private icon As String

    Public Overrides ReadOnly Property AutoClearItems() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function ContainsSubMenus() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Description() As String
        Get
            Return GetString("NETWORKINFO", "Description")
        End Get
    End Property

    Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
        If icon IsNot Nothing Then
            Return Icons.ExtractIcon(icon, IconSize)
        End If
    End Function

    Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean
        Return False
    End Function

    Public Overrides Sub LeftDoubleClick()

    End Sub

    Public Overrides Sub LeftMouseDown()

    End Sub

    Public Overrides Sub LeftMouseUp()

    End Sub

    Public Overrides Sub MenuClosing()

    End Sub

    Public Overrides Sub MenuOpening()
        Me.DropDownItems.Clear()
        AddHeaderItem()
        ' The image column is hidden because none of these items carries an image.
        DirectCast(Me.DropDown, ToolStripDropDownMenu).ShowImageMargin = False

        ' Each localized template holds a placeholder, %IP% or %BYTES%, that is replaced with the
        ' live value. Byte counts are formatted by GetByteSizeString.
        Dim MenuIP As New ToolStripMenuItem(GetString("NETWORKINFO", "IPAddress").Replace("%IP%", smx.Networking.NetworkInfo.LocalIP.ToString()))
        AddHandler MenuIP.Click, AddressOf Menu_Click
        Me.DropDownItems.Add(MenuIP)
        Dim MenuBytesTransmitted As New ToolStripMenuItem(GetString("NETWORKINFO", "BytesTransmitted").Replace("%BYTES%", smx.FileSystem.FileFunctions.GetByteSizeString(smx.Networking.NetworkInfo.GetBytesTransmitted())))
        AddHandler MenuBytesTransmitted.Click, AddressOf Menu_Click
        Me.DropDownItems.Add(MenuBytesTransmitted)
        Dim MenuBytesRecieved As New ToolStripMenuItem(GetString("NETWORKINFO", "BytesRecieved").Replace("%BYTES%", smx.FileSystem.FileFunctions.GetByteSizeString(smx.Networking.NetworkInfo.GetBytesReceived())))
        AddHandler MenuBytesRecieved.Click, AddressOf Menu_Click
        Me.DropDownItems.Add(MenuBytesRecieved)
        ' The combined line reads both counters again, so its total can differ from the sum of the
        ' two lines above if traffic occurs between the reads.
        Dim MenuBytesCombined As New ToolStripMenuItem(GetString("NETWORKINFO", "BytesCombined").Replace("%BYTES%", smx.FileSystem.FileFunctions.GetByteSizeString(smx.Networking.NetworkInfo.GetBytesReceived() + smx.Networking.NetworkInfo.GetBytesTransmitted())))
        AddHandler MenuBytesCombined.Click, AddressOf Menu_Click
        Me.DropDownItems.Add(MenuBytesCombined)
    End Sub

    Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
        Get
            Dim propertieSet As New List(Of StartMenuExMenuItem.ItemProperty)
            With propertieSet
                .Add(New StartMenuExMenuItem.ItemProperty(GetString("PLUGINS", "Text"), "", GetString("PLUGINS", "TextDescription")))
                .Add(New StartMenuExMenuItem.ItemProperty(GetString("PLUGINS", "Icon"), "", GetString("PLUGINS", "IconDescription")))
            End With

            Return propertieSet
        End Get
    End Property

    Public Overrides Sub RightMouseDown()

    End Sub

    Public Overrides Sub RightMouseUp()

    End Sub

    ''' <summary>
    ''' Only the text and icon properties are recognized, matched case-insensitively against the
    ''' localized names; others are ignored.
    ''' </summary>
    Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty))
        For Each p In Properties
            Dim name = p.Name.ToLower()
            If name = GetString("PLUGINS", "Text").ToLower() Then
                'Text
                MyBase.Text = p.Value
            ElseIf name = GetString("PLUGINS", "Icon").ToLower() Then
                'Icon
                icon = p.Value
            End If
        Next
    End Sub

    Private Sub Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The copied text is the whole caption, label included, not just the number or address.
        My.Computer.Clipboard.SetText(CType(sender, ToolStripMenuItem).Text)
    End Sub

    Public Overrides Sub OnMenuReLoaded()

    End Sub

    Public Overrides Sub OnApplicationExit()

    End Sub
End Class
