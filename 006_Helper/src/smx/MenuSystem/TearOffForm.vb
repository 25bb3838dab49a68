Namespace smx.MenuSystem
Partial Friend Class TearOffForm

  Public Sub New(ByVal dropDown As System.Windows.Forms.ToolStripDropDown, ByVal text As String)
    MyBase.new()

    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
    Me.StartPosition = Windows.Forms.FormStartPosition.Manual
    ' Opens at the pointer.
    Me.Location = System.Windows.Forms.Cursor.Position
    Me.Text = text
    Me.TopMost = True
    Me.ShowInTaskbar = False
    Me.MaximizeBox = False
    Me.MinimizeBox = False

    Me.tornOffMenu = New ScrollableToolStripDropDownMenu
    ' Without this the menu would close as soon as it loses focus.
    tornOffMenu.AutoClose = False
    tornOffMenu.Renderer = dropDown.Renderer

    dropDown.SuspendLayout()

    ' move to the new control
    While dropDown.Items.Count <> 1
      ' Under .NET adding an item to tornOffMenu takes it out of dropDown; Mono leaves it there,
      ' so it is removed first. The count drops each pass; the first item stays behind.
      Dim item As System.Windows.Forms.ToolStripItem = dropDown.Items(1)
      dropDown.Items.RemoveAt(1)
      tornOffMenu.Items.Add(item)
    End While

    ' resume layout
    dropDown.ResumeLayout(True)

    ' update the size of the form
    Me.ClientSize = tornOffMenu.GetPreferredSize(Me.Size)

    ' make the form match
    tornOffMenu.Top = 0
    tornOffMenu.Left = 0
    ' A top-level control cannot be added to Controls.
    tornOffMenu.TopLevel = False
    tornOffMenu.Visible = True
    Me.Controls.Add(tornOffMenu)

    Me.Show()
    Me.Focus()
    tornOffMenu.Focus()

  End Sub

  ''' <summary>
  ''' Mono hides a drop-down that has no owner item when one of its entries is clicked, whatever
  ''' AutoClose says; the torn-off list stays shown while the form is.
  ''' </summary>
  Private Sub dd_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tornOffMenu.VisibleChanged
    If Not tornOffMenu.Visible AndAlso Me.Visible Then tornOffMenu.Visible = True
  End Sub

  End Class
End Namespace
