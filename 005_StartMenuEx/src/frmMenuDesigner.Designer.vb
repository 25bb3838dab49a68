<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenuDesigner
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
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.comboMenuTypes = New System.Windows.Forms.ComboBox
        Me.tvMenuItems = New System.Windows.Forms.TreeView
        Me.btnAddPlugin = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.btnMoveDown = New System.Windows.Forms.Button
        Me.btnMoveUp = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Right
        Me.RichTextBox1.Location = New System.Drawing.Point(520, 40)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(261, 290)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'comboMenuTypes
        '
        Me.comboMenuTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboMenuTypes.FormattingEnabled = True
        Me.comboMenuTypes.Items.AddRange(New Object() {"-=Select a plugin to add=-"})
        Me.comboMenuTypes.Location = New System.Drawing.Point(12, 12)
        Me.comboMenuTypes.Name = "comboMenuTypes"
        Me.comboMenuTypes.Size = New System.Drawing.Size(216, 21)
        Me.comboMenuTypes.TabIndex = 1
        '
        'tvMenuItems
        '
        Me.tvMenuItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvMenuItems.FullRowSelect = True
        Me.tvMenuItems.HideSelection = False
        Me.tvMenuItems.ItemHeight = 24
        Me.tvMenuItems.Location = New System.Drawing.Point(0, 40)
        Me.tvMenuItems.Name = "tvMenuItems"
        Me.tvMenuItems.Size = New System.Drawing.Size(509, 290)
        Me.tvMenuItems.TabIndex = 2
        '
        'btnAddPlugin
        '
        Me.btnAddPlugin.Location = New System.Drawing.Point(234, 10)
        Me.btnAddPlugin.Name = "btnAddPlugin"
        Me.btnAddPlugin.Size = New System.Drawing.Size(75, 23)
        Me.btnAddPlugin.TabIndex = 3
        Me.btnAddPlugin.Text = "Add"
        Me.btnAddPlugin.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(315, 10)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 4
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(396, 10)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(509, 40)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(11, 290)
        Me.Splitter1.TabIndex = 5
        Me.Splitter1.TabStop = False
        '
        'btnMoveDown
        '
        Me.btnMoveDown.Location = New System.Drawing.Point(558, 12)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(75, 23)
        Me.btnMoveDown.TabIndex = 6
        Me.btnMoveDown.Text = "Down"
        Me.btnMoveDown.UseVisualStyleBackColor = True
        '
        'btnMoveUp
        '
        Me.btnMoveUp.Location = New System.Drawing.Point(477, 11)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(75, 23)
        Me.btnMoveUp.TabIndex = 7
        Me.btnMoveUp.Text = "Up"
        Me.btnMoveUp.UseVisualStyleBackColor = True
        '
        'frmMenuDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(781, 330)
        Me.Controls.Add(Me.btnMoveUp)
        Me.Controls.Add(Me.btnMoveDown)
        Me.Controls.Add(Me.tvMenuItems)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnAddPlugin)
        Me.Controls.Add(Me.comboMenuTypes)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Name = "frmMenuDesigner"
        Me.Padding = New System.Windows.Forms.Padding(0, 40, 0, 0)
        Me.Text = "frmMenuDesigner"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents comboMenuTypes As System.Windows.Forms.ComboBox
    Friend WithEvents tvMenuItems As System.Windows.Forms.TreeView
    Friend WithEvents btnAddPlugin As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents btnMoveDown As System.Windows.Forms.Button
    Friend WithEvents btnMoveUp As System.Windows.Forms.Button
End Class
