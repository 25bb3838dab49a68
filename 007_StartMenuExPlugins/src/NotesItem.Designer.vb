<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NotesItem
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NotesItem))
        Me.rtbMain = New System.Windows.Forms.RichTextBox
        Me.toolStrip = New System.Windows.Forms.ToolStrip
        Me.comboFont = New System.Windows.Forms.ToolStripComboBox
        Me.comboFontSize = New System.Windows.Forms.ToolStripComboBox
        Me.btnBold = New System.Windows.Forms.ToolStripButton
        Me.btnUnderline = New System.Windows.Forms.ToolStripButton
        Me.btnItalic = New System.Windows.Forms.ToolStripButton
        Me.btnFontColour = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btnAlignLeft = New System.Windows.Forms.ToolStripButton
        Me.btnAlignCenter = New System.Windows.Forms.ToolStripButton
        Me.btnAlignRight = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btnBullets = New System.Windows.Forms.ToolStripButton
        Me.toolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'rtbMain
        '
        Me.rtbMain.AutoWordSelection = True
        Me.rtbMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbMain.HideSelection = False
        Me.rtbMain.Location = New System.Drawing.Point(0, 31)
        Me.rtbMain.Name = "rtbMain"
        Me.rtbMain.ShowSelectionMargin = True
        Me.rtbMain.Size = New System.Drawing.Size(524, 274)
        Me.rtbMain.TabIndex = 0
        Me.rtbMain.Text = ""
        '
        'toolStrip
        '
        Me.toolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.comboFont, Me.comboFontSize, Me.btnBold, Me.btnUnderline, Me.btnItalic, Me.btnFontColour, Me.ToolStripSeparator1, Me.btnAlignLeft, Me.btnAlignCenter, Me.btnAlignRight, Me.ToolStripSeparator2, Me.btnBullets})
        Me.toolStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.toolStrip.Location = New System.Drawing.Point(0, 0)
        Me.toolStrip.Name = "toolStrip"
        Me.toolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.toolStrip.Size = New System.Drawing.Size(524, 31)
        Me.toolStrip.TabIndex = 1
        '
        'comboFont
        '
        Me.comboFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboFont.Name = "comboFont"
        Me.comboFont.Size = New System.Drawing.Size(121, 31)
        '
        'comboFontSize
        '
        Me.comboFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboFontSize.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.comboFontSize.Name = "comboFontSize"
        Me.comboFontSize.Size = New System.Drawing.Size(121, 31)
        '
        'btnBold
        '
        Me.btnBold.CheckOnClick = True
        Me.btnBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnBold.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBold.Image = CType(resources.GetObject("btnBold.Image"), System.Drawing.Image)
        Me.btnBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBold.Name = "btnBold"
        Me.btnBold.Size = New System.Drawing.Size(23, 28)
        Me.btnBold.Text = "B"
        '
        'btnUnderline
        '
        Me.btnUnderline.CheckOnClick = True
        Me.btnUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnUnderline.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUnderline.Image = CType(resources.GetObject("btnUnderline.Image"), System.Drawing.Image)
        Me.btnUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUnderline.Name = "btnUnderline"
        Me.btnUnderline.Size = New System.Drawing.Size(23, 28)
        Me.btnUnderline.Text = "U"
        '
        'btnItalic
        '
        Me.btnItalic.CheckOnClick = True
        Me.btnItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnItalic.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnItalic.Image = CType(resources.GetObject("btnItalic.Image"), System.Drawing.Image)
        Me.btnItalic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnItalic.Name = "btnItalic"
        Me.btnItalic.Size = New System.Drawing.Size(23, 28)
        Me.btnItalic.Text = "I"
        '
        'btnFontColour
        '
        Me.btnFontColour.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFontColour.Image = CType(resources.GetObject("btnFontColour.Image"), System.Drawing.Image)
        Me.btnFontColour.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnFontColour.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFontColour.Name = "btnFontColour"
        Me.btnFontColour.Size = New System.Drawing.Size(28, 28)
        Me.btnFontColour.Text = "ToolStripButton1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'btnAlignLeft
        '
        Me.btnAlignLeft.Checked = True
        Me.btnAlignLeft.CheckOnClick = True
        Me.btnAlignLeft.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnAlignLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignLeft.Image = CType(resources.GetObject("btnAlignLeft.Image"), System.Drawing.Image)
        Me.btnAlignLeft.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnAlignLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAlignLeft.Name = "btnAlignLeft"
        Me.btnAlignLeft.Size = New System.Drawing.Size(28, 28)
        Me.btnAlignLeft.Text = "ToolStripButton4"
        '
        'btnAlignCenter
        '
        Me.btnAlignCenter.CheckOnClick = True
        Me.btnAlignCenter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignCenter.Image = CType(resources.GetObject("btnAlignCenter.Image"), System.Drawing.Image)
        Me.btnAlignCenter.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnAlignCenter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAlignCenter.Name = "btnAlignCenter"
        Me.btnAlignCenter.Size = New System.Drawing.Size(28, 28)
        Me.btnAlignCenter.Text = "ToolStripButton5"
        '
        'btnAlignRight
        '
        Me.btnAlignRight.CheckOnClick = True
        Me.btnAlignRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignRight.Image = CType(resources.GetObject("btnAlignRight.Image"), System.Drawing.Image)
        Me.btnAlignRight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnAlignRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAlignRight.Name = "btnAlignRight"
        Me.btnAlignRight.Size = New System.Drawing.Size(28, 28)
        Me.btnAlignRight.Text = "ToolStripButton6"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'btnBullets
        '
        Me.btnBullets.CheckOnClick = True
        Me.btnBullets.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnBullets.Image = CType(resources.GetObject("btnBullets.Image"), System.Drawing.Image)
        Me.btnBullets.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnBullets.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBullets.Name = "btnBullets"
        Me.btnBullets.Size = New System.Drawing.Size(28, 28)
        Me.btnBullets.Text = "ToolStripButton1"
        '
        'NotesItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.rtbMain)
        Me.Controls.Add(Me.toolStrip)
        Me.MaximumSize = New System.Drawing.Size(524, 305)
        Me.MinimumSize = New System.Drawing.Size(524, 305)
        Me.Name = "NotesItem"
        Me.Size = New System.Drawing.Size(524, 305)
        Me.toolStrip.ResumeLayout(False)
        Me.toolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rtbMain As System.Windows.Forms.RichTextBox
    Friend WithEvents toolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents comboFont As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents comboFontSize As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnBold As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUnderline As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnItalic As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAlignLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAlignCenter As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAlignRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnBullets As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFontColour As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator

End Class
