Namespace smx.MenuSystem
Partial Friend Class TearOffForm

  Inherits System.Windows.Forms.Form

  Private WithEvents tornOffMenu As New ScrollableToolStripDropDownMenu

  End Class
End Namespace
