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

    Me.dd = New ScrollableToolStripDropDownMenu
    ' Without this the menu would close as soon as it loses focus.
    dd.AutoClose = False
    dd.Renderer = dropDown.Renderer

    dropDown.SuspendLayout()

    ' move to the new control
    While dropDown.Items.Count <> 1
      ' Under .NET adding an item to dd takes it out of dropDown; Mono leaves it there, so it is
      ' removed first. The count drops each pass; the first item stays behind.
      Dim item As System.Windows.Forms.ToolStripItem = dropDown.Items(1)
      dropDown.Items.RemoveAt(1)
      dd.Items.Add(item)
    End While

    ' resume layout
    dropDown.ResumeLayout(True)

    ' update the size of the form
    Me.ClientSize = dd.GetPreferredSize(Me.Size)

    ' make the form match
    dd.Top = 0
    dd.Left = 0
    ' A top-level control cannot be added to Controls.
    dd.TopLevel = False
    dd.Visible = True
    Me.Controls.Add(dd)

    Me.Show()
    Me.Focus()
    dd.Focus()

  End Sub

  ''' <summary>
  ''' Mono hides a drop-down that has no owner item when one of its entries is clicked, whatever
  ''' AutoClose says; the torn-off list stays shown while the form is.
  ''' </summary>
  Private Sub dd_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dd.VisibleChanged
    If Not dd.Visible AndAlso Me.Visible Then dd.Visible = True
  End Sub

  End Class
End Namespace
