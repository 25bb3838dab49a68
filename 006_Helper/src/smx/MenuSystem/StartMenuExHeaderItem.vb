Namespace smx.MenuSystem
''' <summary>
''' The first item of a submenu, drawn by the theme renderer as a band without text. A click on
''' it tears the submenu off into a floating TearOffForm.
''' </summary>
Public Class StartMenuExHeaderItem
  Inherits ToolStripMenuItem

  ''' <summary>
  ''' The submenu is torn off before the base click, which under Mono closes it, and an item
  ''' that clears its list on closing would leave nothing to tear off.
  ''' </summary>
  Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
    Dim dropDown As ToolStripDropDown = TryCast(Owner, ToolStripDropDown)
    If dropDown IsNot Nothing Then
      Dim text As String = ""
      If dropDown.OwnerItem IsNot Nothing Then text = dropDown.OwnerItem.Text
      Dim tearOff As New TearOffForm(dropDown, text)
    End If
    MyBase.OnClick(e)
  End Sub

End Class
End Namespace
