Imports smx.Language

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenuEditor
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
        Me.lblLineNumber = New System.Windows.Forms.Label
        Me.txtAutoComplete = New System.Windows.Forms.TextBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btnAdd = New System.Windows.Forms.ToolStripDropDownButton
        Me.mnuAddSeperator = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddPopupMenuEnd = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeperator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.btnSave = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btnUndo = New System.Windows.Forms.ToolStripButton
        Me.btnRedo = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btnCut = New System.Windows.Forms.ToolStripButton
        Me.btnCopy = New System.Windows.Forms.ToolStripButton
        Me.btnPaste = New System.Windows.Forms.ToolStripButton
        Me.btnDelete = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.btnFind = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.btnHelp = New System.Windows.Forms.ToolStripButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblPathBox = New System.Windows.Forms.Label
        Me.rtbMain = New smx.Controls.SyntaxHighlightingRichTextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.txtMenuName = New System.Windows.Forms.TextBox
        Me.lblMenuName = New System.Windows.Forms.Label
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLineNumber
        '
        Me.lblLineNumber.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblLineNumber.Location = New System.Drawing.Point(0, 445)
        Me.lblLineNumber.Name = "lblLineNumber"
        Me.lblLineNumber.Size = New System.Drawing.Size(797, 22)
        Me.lblLineNumber.TabIndex = 8
        Me.lblLineNumber.Text = Language.GetString("MENUEDITOR", "LineNumber").Replace("%LINE%", "0")
        Me.lblLineNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtAutoComplete
        '
        Me.txtAutoComplete.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.txtAutoComplete.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.AllSystemSources
        Me.txtAutoComplete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAutoComplete.Location = New System.Drawing.Point(63, 3)
        Me.txtAutoComplete.Name = "txtAutoComplete"
        Me.txtAutoComplete.Size = New System.Drawing.Size(731, 20)
        Me.txtAutoComplete.TabIndex = 9
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AllowItemReorder = True
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAdd, Me.ToolStripSeparator4, Me.btnSave, Me.ToolStripSeparator1, Me.btnUndo, Me.btnRedo, Me.ToolStripSeparator3, Me.btnCut, Me.btnCopy, Me.btnPaste, Me.btnDelete, Me.ToolStripSeparator9, Me.btnFind, Me.ToolStripSeparator5, Me.btnHelp})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(797, 39)
        Me.ToolStrip1.TabIndex = 15
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnAdd
        '
        Me.btnAdd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddSeperator, Me.mnuAddPopupMenuEnd, Me.mnuSeperator1})
        Me.btnAdd.Image = My.Resources.Resources.add
        Me.btnAdd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(71, 36)
        Me.btnAdd.Text = Language.GetString("MENUEDITOR", "Add")
        '
        'mnuAddSeperator
        '
        Me.mnuAddSeperator.Name = "mnuAddSeperator"
        Me.mnuAddSeperator.Size = New System.Drawing.Size(194, 22)
        Me.mnuAddSeperator.Text = Language.GetString("MENUEDITOR", "Seperator")
        '
        'mnuAddPopupMenuEnd
        '
        Me.mnuAddPopupMenuEnd.Name = "mnuAddPopupMenuEnd"
        Me.mnuAddPopupMenuEnd.Size = New System.Drawing.Size(194, 22)
        Me.mnuAddPopupMenuEnd.Text = Language.GetString("MENUEDITOR", "PopupMenuEnd")
        '
        'mnuSeperator1
        '
        Me.mnuSeperator1.Name = "mnuSeperator1"
        Me.mnuSeperator1.Size = New System.Drawing.Size(191, 6)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'btnSave
        '
        Me.btnSave.Image = My.Resources.Resources.save
        Me.btnSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(67, 36)
        Me.btnSave.Text = Language.GetString("MENUEDITOR", "Save")
        Me.btnSave.ToolTipText = Language.GetString("MENUEDITOR", "SaveToolTip")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'btnUndo
        '
        Me.btnUndo.Image = My.Resources.Resources.undo
        Me.btnUndo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(68, 36)
        Me.btnUndo.Text = Language.GetString("MENUEDITOR", "Undo")
        Me.btnUndo.ToolTipText = Language.GetString("MENUEDITOR", "UndoToolTip")
        '
        'btnRedo
        '
        Me.btnRedo.Image = My.Resources.Resources.redo
        Me.btnRedo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRedo.Name = "btnRedo"
        Me.btnRedo.Size = New System.Drawing.Size(68, 36)
        Me.btnRedo.Text = Language.GetString("MENUEDITOR", "Redo")
        Me.btnRedo.ToolTipText = Language.GetString("MENUEDITOR", "RedoToolTip")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'btnCut
        '
        Me.btnCut.Image = My.Resources.Resources.cut
        Me.btnCut.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCut.Name = "btnCut"
        Me.btnCut.Size = New System.Drawing.Size(60, 36)
        Me.btnCut.Text = Language.GetString("MENUEDITOR", "Cut")
        Me.btnCut.ToolTipText = Language.GetString("MENUEDITOR", "CutToolTip")
        '
        'btnCopy
        '
        Me.btnCopy.Image = My.Resources.Resources.copy
        Me.btnCopy.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(68, 36)
        Me.btnCopy.Text = Language.GetString("MENUEDITOR", "Copy")
        Me.btnCopy.ToolTipText = Language.GetString("MENUEDITOR", "CopyToolTip")
        '
        'btnPaste
        '
        Me.btnPaste.Image = My.Resources.Resources.paste
        Me.btnPaste.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(70, 36)
        Me.btnPaste.Text = Language.GetString("MENUEDITOR", "Paste")
        Me.btnPaste.ToolTipText = Language.GetString("MENUEDITOR", "PasteToolTip")
        '
        'btnDelete
        '
        Me.btnDelete.Image = My.Resources.Resources.delete
        Me.btnDelete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(74, 36)
        Me.btnDelete.Text = Language.GetString("MENUEDITOR", "Delete")
        Me.btnDelete.ToolTipText = Language.GetString("MENUEDITOR", "DeleteToolTip")
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 39)
        '
        'btnFind
        '
        Me.btnFind.Image = My.Resources.Resources.menuEditor_find
        Me.btnFind.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(105, 36)
        Me.btnFind.Text = Language.GetString("MENUEDITOR", "FindReplace")
        Me.btnFind.ToolTipText = Language.GetString("MENUEDITOR", "FindReplaceToolTip")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        '
        'btnHelp
        '
        Me.btnHelp.Image = My.Resources.Resources.menuEditor_help
        Me.btnHelp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 36)
        Me.btnHelp.Text = Language.GetString("MENUEDITOR", "Help")
        Me.btnHelp.ToolTipText = Language.GetString("MENUEDITOR", "HelpToolTip")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtAutoComplete)
        Me.Panel1.Controls.Add(Me.lblPathBox)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 66)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel1.Size = New System.Drawing.Size(797, 27)
        Me.Panel1.TabIndex = 16
        '
        'lblPathBox
        '
        Me.lblPathBox.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblPathBox.Location = New System.Drawing.Point(3, 3)
        Me.lblPathBox.Name = "lblPathBox"
        Me.lblPathBox.Size = New System.Drawing.Size(60, 21)
        Me.lblPathBox.TabIndex = 10
        Me.lblPathBox.Text = Language.GetString("MENUEDITOR", "PathBox")
        Me.lblPathBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rtbMain
        '
        Me.rtbMain.AcceptsTab = True
        Me.rtbMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbMain.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbMain.HideSelection = False
        Me.rtbMain.Location = New System.Drawing.Point(0, 93)
        Me.rtbMain.Name = "rtbMain"
        Me.rtbMain.Size = New System.Drawing.Size(797, 352)
        Me.rtbMain.TabIndex = 1
        Me.rtbMain.Text = ""
        Me.rtbMain.WordWrap = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.txtMenuName)
        Me.Panel2.Controls.Add(Me.lblMenuName)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 39)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(3)
        Me.Panel2.Size = New System.Drawing.Size(797, 27)
        Me.Panel2.TabIndex = 17
        '
        'txtMenuName
        '
        Me.txtMenuName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMenuName.Location = New System.Drawing.Point(63, 3)
        Me.txtMenuName.Name = "txtMenuName"
        Me.txtMenuName.Size = New System.Drawing.Size(731, 20)
        Me.txtMenuName.TabIndex = 9
        '
        'lblMenuName
        '
        Me.lblMenuName.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblMenuName.Location = New System.Drawing.Point(3, 3)
        Me.lblMenuName.Name = "lblMenuName"
        Me.lblMenuName.Size = New System.Drawing.Size(60, 21)
        Me.lblMenuName.TabIndex = 10
        Me.lblMenuName.Text = Language.GetString("MENUEDITOR", "Menu")
        Me.lblMenuName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmMenuEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(797, 467)
        Me.Controls.Add(Me.rtbMain)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lblLineNumber)
        Me.Controls.Add(Me.ToolStrip1)
        Me.KeyPreview = True
        Me.Name = "frmMenuEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = Language.GetString("MENUEDITOR", "MenuEditorTitle").Replace("%MENU%", Nothing)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLineNumber As System.Windows.Forms.Label
    Friend WithEvents txtAutoComplete As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAdd As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuAddSeperator As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddPopupMenuEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeperator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblPathBox As System.Windows.Forms.Label
    Friend WithEvents rtbMain As smx.Controls.SyntaxHighlightingRichTextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtMenuName As System.Windows.Forms.TextBox
    Friend WithEvents lblMenuName As System.Windows.Forms.Label
End Class
