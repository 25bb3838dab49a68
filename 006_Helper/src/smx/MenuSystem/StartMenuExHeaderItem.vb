Namespace smx.MenuSystem
''' <summary>
''' The first item of a submenu, drawn by the theme renderer as a band without text. A click on
''' it tears the submenu off into a floating TearOffForm.
''' </summary>
Public Class StartMenuExHeaderItem
  Inherits ToolStripMenuItem

  Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
    MyBase.OnClick(e)
    Dim dropDown As ToolStripDropDown = TryCast(Owner, ToolStripDropDown)
    If dropDown Is Nothing Then Exit Sub
    Dim text As String = ""
    If dropDown.OwnerItem IsNot Nothing Then text = dropDown.OwnerItem.Text
    Dim tearOff As New TearOffForm(dropDown, text)
  End Sub

End Class
End Namespace
