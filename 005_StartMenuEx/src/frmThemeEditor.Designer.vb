<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmThemeEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmThemeEditor))
        Me.cmnuTester = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuItem3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItem4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem5ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem6ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem7ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlBottomArea = New System.Windows.Forms.Panel
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnRandom3 = New System.Windows.Forms.Button
        Me.btnSaveAs = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnRandom2 = New System.Windows.Forms.Button
        Me.btnRandom1 = New System.Windows.Forms.Button
        Me.lblHelp = New System.Windows.Forms.Label
        Me.themeEditor = New StartMenuEx.ThemeEditor
        Me.cmnuTester.SuspendLayout()
        Me.pnlBottomArea.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmnuTester
        '
        Me.cmnuTester.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem3ToolStripMenuItem, Me.ToolStripSeparator2, Me.MenuItem4ToolStripMenuItem, Me.MenuItem5ToolStripMenuItem, Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6})
        Me.cmnuTester.Name = "cmnuTester"
        Me.cmnuTester.Size = New System.Drawing.Size(137, 208)
        '
        'MenuItem3ToolStripMenuItem
        '
        Me.MenuItem3ToolStripMenuItem.Name = "MenuItem3ToolStripMenuItem"
        Me.MenuItem3ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.MenuItem3ToolStripMenuItem.Text = "Menu Item"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(133, 6)
        '
        'MenuItem4ToolStripMenuItem
        '
        Me.MenuItem4ToolStripMenuItem.Name = "MenuItem4ToolStripMenuItem"
        Me.MenuItem4ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.MenuItem4ToolStripMenuItem.Text = "Menu Item"
        '
        'MenuItem5ToolStripMenuItem
        '
        Me.MenuItem5ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem6ToolStripMenuItem, Me.MenuItem7ToolStripMenuItem})
        Me.MenuItem5ToolStripMenuItem.Name = "MenuItem5ToolStripMenuItem"
        Me.MenuItem5ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.MenuItem5ToolStripMenuItem.Text = "Menu Item"
        '
        'MenuItem6ToolStripMenuItem
        '
        Me.MenuItem6ToolStripMenuItem.Name = "MenuItem6ToolStripMenuItem"
        Me.MenuItem6ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.MenuItem6ToolStripMenuItem.Text = "Menu Item"
        '
        'MenuItem7ToolStripMenuItem
        '
        Me.MenuItem7ToolStripMenuItem.Name = "MenuItem7ToolStripMenuItem"
        Me.MenuItem7ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.MenuItem7ToolStripMenuItem.Text = "Menu Item"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(136, 22)
        Me.ToolStripMenuItem1.Text = "Menu Item"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(136, 22)
        Me.ToolStripMenuItem2.Text = "Menu Item"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(136, 22)
        Me.ToolStripMenuItem3.Text = "Menu Item"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(136, 22)
        Me.ToolStripMenuItem4.Text = "Menu Item"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(136, 22)
        Me.ToolStripMenuItem5.Text = "Menu Item"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(136, 22)
        Me.ToolStripMenuItem6.Text = "Menu Item"
        '
        'pnlBottomArea
        '
        Me.pnlBottomArea.Controls.Add(Me.btnSave)
        Me.pnlBottomArea.Controls.Add(Me.btnRandom3)
        Me.pnlBottomArea.Controls.Add(Me.btnSaveAs)
        Me.pnlBottomArea.Controls.Add(Me.btnClose)
        Me.pnlBottomArea.Controls.Add(Me.btnRandom2)
        Me.pnlBottomArea.Controls.Add(Me.btnRandom1)
        Me.pnlBottomArea.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottomArea.Location = New System.Drawing.Point(0, 346)
        Me.pnlBottomArea.Name = "pnlBottomArea"
        Me.pnlBottomArea.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlBottomArea.Size = New System.Drawing.Size(540, 35)
        Me.pnlBottomArea.TabIndex = 4
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(310, 5)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 25)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = Global.smx.Language.Language.GetString("THEMEEDITOR", "Save")
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnRandom3
        '
        Me.btnRandom3.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnRandom3.Location = New System.Drawing.Point(155, 5)
        Me.btnRandom3.Name = "btnRandom3"
        Me.btnRandom3.Size = New System.Drawing.Size(75, 25)
        Me.btnRandom3.TabIndex = 7
        Me.btnRandom3.Text = Global.smx.Language.Language.GetString("THEMEEDITOR", "Random3")
        Me.btnRandom3.UseVisualStyleBackColor = True
        '
        'btnSaveAs
        '
        Me.btnSaveAs.Location = New System.Drawing.Point(385, 5)
        Me.btnSaveAs.Name = "btnSaveAs"
        Me.btnSaveAs.Size = New System.Drawing.Size(75, 25)
        Me.btnSaveAs.TabIndex = 1
        Me.btnSaveAs.Text = Global.smx.Language.Language.GetString("THEMEEDITOR", "SaveAs")
        Me.btnSaveAs.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(460, 5)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 25)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = Global.smx.Language.Language.GetString("THEMEEDITOR", "Close")
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnRandom2
        '
        Me.btnRandom2.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnRandom2.Location = New System.Drawing.Point(80, 5)
        Me.btnRandom2.Name = "btnRandom2"
        Me.btnRandom2.Size = New System.Drawing.Size(75, 25)
        Me.btnRandom2.TabIndex = 6
        Me.btnRandom2.Text = Global.smx.Language.Language.GetString("THEMEEDITOR", "Random2")
        Me.btnRandom2.UseVisualStyleBackColor = True
        '
        'btnRandom1
        '
        Me.btnRandom1.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnRandom1.Location = New System.Drawing.Point(5, 5)
        Me.btnRandom1.Name = "btnRandom1"
        Me.btnRandom1.Size = New System.Drawing.Size(75, 25)
        Me.btnRandom1.TabIndex = 5
        Me.btnRandom1.Text = Global.smx.Language.Language.GetString("THEMEEDITOR", "Random1")
        Me.btnRandom1.UseVisualStyleBackColor = True
        '
        'lblHelp
        '
        Me.lblHelp.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblHelp.Location = New System.Drawing.Point(0, 272)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(540, 74)
        Me.lblHelp.TabIndex = 8
        Me.lblHelp.Text = Global.smx.Language.Language.GetString("THEMEEDITOR", "Help")
        Me.lblHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'themeEditor
        '
        Me.themeEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.themeEditor.Location = New System.Drawing.Point(0, 0)
        Me.themeEditor.Name = "themeEditor"
        Me.themeEditor.Padding = New System.Windows.Forms.Padding(5)
        Me.themeEditor.Size = New System.Drawing.Size(540, 272)
        Me.themeEditor.TabIndex = 8
        Me.themeEditor.Theme = Nothing
        '
        'frmThemeEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(540, 381)
        Me.ContextMenuStrip = Me.cmnuTester
        Me.Controls.Add(Me.themeEditor)
        Me.Controls.Add(Me.lblHelp)
        Me.Controls.Add(Me.pnlBottomArea)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmThemeEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.cmnuTester.ResumeLayout(False)
        Me.pnlBottomArea.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmnuTester As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuItem3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem5ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem7ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pnlBottomArea As System.Windows.Forms.Panel
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSaveAs As System.Windows.Forms.Button
    Friend WithEvents btnRandom1 As System.Windows.Forms.Button
    Friend WithEvents btnRandom2 As System.Windows.Forms.Button
    Friend WithEvents btnRandom3 As System.Windows.Forms.Button
    Friend WithEvents themeEditor As StartMenuEx.ThemeEditor
    Friend WithEvents lblHelp As System.Windows.Forms.Label
End Class
