<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Dim run As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Đang chạy")
        Dim stop1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Đang dừng")
        Dim Node2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Trạng thái", New System.Windows.Forms.TreeNode() {run, stop1})
        Dim auto As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Tự động")
        Dim manual As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Bằng tay")
        Dim disable As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Vô hiệu")
        Dim Node3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Kiểu khởi động", New System.Windows.Forms.TreeNode() {auto, manual, disable})
        Dim microsoft As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Microsoft")
        Dim other As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("#")
        Dim Node4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Nhà sản xuất", New System.Windows.Forms.TreeNode() {microsoft, other})
        Dim systemNode As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Hệ thống")
        Dim user As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Người dùng")
        Dim Node0 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Kiểu cài đặt", New System.Windows.Forms.TreeNode() {systemNode, user})
        Dim all As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Tất cả", New System.Windows.Forms.TreeNode() {Node2, Node3, Node4, Node0})
        Me.ServiceList = New System.Windows.Forms.ListView
        Me.NameColumn = New System.Windows.Forms.ColumnHeader
        Me.StatusColumn = New System.Windows.Forms.ColumnHeader
        Me.StartupColumn = New System.Windows.Forms.ColumnHeader
        Me.PathColumn = New System.Windows.Forms.ColumnHeader
        Me.ExistsColumn = New System.Windows.Forms.ColumnHeader
        Me.IconList = New System.Windows.Forms.ImageList(Me.components)
        Me.MainSplit = New System.Windows.Forms.SplitContainer
        Me.TBcount = New System.Windows.Forms.TextBox
        Me.GroupTree = New System.Windows.Forms.TreeView
        Me.ServiceSplit = New System.Windows.Forms.SplitContainer
        Me.PathBox = New System.Windows.Forms.TextBox
        Me.Butedit = New System.Windows.Forms.Button
        Me.DescriptionBox = New System.Windows.Forms.TextBox
        Me.Toolbar = New System.Windows.Forms.ToolStrip
        Me.Butoptimize = New System.Windows.Forms.ToolStripButton
        Me.Butrefresh = New System.Windows.Forms.ToolStripButton
        Me.Butstart = New System.Windows.Forms.ToolStripButton
        Me.Butstop = New System.Windows.Forms.ToolStripButton
        Me.Butauto = New System.Windows.Forms.ToolStripButton
        Me.Butmanual = New System.Windows.Forms.ToolStripButton
        Me.Butdisable = New System.Windows.Forms.ToolStripButton
        Me.Butbrowse = New System.Windows.Forms.ToolStripButton
        Me.ProgressBar = New System.Windows.Forms.ToolStripProgressBar
        Me.Butdel = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.MainSplit.Panel1.SuspendLayout()
        Me.MainSplit.Panel2.SuspendLayout()
        Me.MainSplit.SuspendLayout()
        Me.ServiceSplit.Panel1.SuspendLayout()
        Me.ServiceSplit.Panel2.SuspendLayout()
        Me.ServiceSplit.SuspendLayout()
        Me.Toolbar.SuspendLayout()
        Me.SuspendLayout()
        '
        'ServiceList
        '
        Me.ServiceList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.NameColumn, Me.StatusColumn, Me.StartupColumn, Me.PathColumn, Me.ExistsColumn})
        Me.ServiceList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ServiceList.FullRowSelect = True
        Me.ServiceList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ServiceList.HideSelection = False
        Me.ServiceList.Location = New System.Drawing.Point(0, 0)
        Me.ServiceList.Name = "ServiceList"
        Me.ServiceList.Size = New System.Drawing.Size(556, 291)
        Me.ServiceList.SmallImageList = Me.IconList
        Me.ServiceList.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ServiceList.TabIndex = 0
        Me.ServiceList.TabStop = False
        Me.ServiceList.UseCompatibleStateImageBehavior = False
        Me.ServiceList.View = System.Windows.Forms.View.Details
        '
        'NameColumn
        '
        Me.NameColumn.Text = "Tên"
        Me.NameColumn.Width = 100
        '
        'StatusColumn
        '
        Me.StatusColumn.Text = "Trạng thái"
        '
        'StartupColumn
        '
        Me.StartupColumn.Text = "Kiểu khởi động"
        Me.StartupColumn.Width = 84
        '
        'PathColumn
        '
        Me.PathColumn.Text = "Đường dẫn"
        Me.PathColumn.Width = 223
        '
        'ExistsColumn
        '
        Me.ExistsColumn.Text = "Tồn tại"
        '
        'IconList
        '
        Me.IconList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.IconList.ImageSize = New System.Drawing.Size(16, 16)
        Me.IconList.TransparentColor = System.Drawing.Color.Transparent
        '
        'MainSplit
        '
        Me.MainSplit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainSplit.Location = New System.Drawing.Point(0, 0)
        Me.MainSplit.Name = "MainSplit"
        '
        'MainSplit.Panel1
        '
        Me.MainSplit.Panel1.Controls.Add(Me.TBcount)
        Me.MainSplit.Panel1.Controls.Add(Me.GroupTree)
        '
        'MainSplit.Panel2
        '
        Me.MainSplit.Panel2.Controls.Add(Me.ServiceSplit)
        Me.MainSplit.Size = New System.Drawing.Size(744, 433)
        Me.MainSplit.SplitterDistance = 184
        Me.MainSplit.TabIndex = 7
        Me.MainSplit.TabStop = False
        '
        'TBcount
        '
        Me.TBcount.BackColor = System.Drawing.Color.AliceBlue
        Me.TBcount.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TBcount.Location = New System.Drawing.Point(0, 413)
        Me.TBcount.Name = "TBcount"
        Me.TBcount.ReadOnly = True
        Me.TBcount.Size = New System.Drawing.Size(184, 20)
        Me.TBcount.TabIndex = 1
        Me.TBcount.TabStop = False
        '
        'GroupTree
        '
        Me.GroupTree.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupTree.FullRowSelect = True
        Me.GroupTree.HideSelection = False
        Me.GroupTree.Location = New System.Drawing.Point(0, 0)
        Me.GroupTree.Name = "GroupTree"
        run.Name = "run"
        run.Text = "Đang chạy"
        stop1.Name = "stop"
        stop1.Text = "Đang dừng"
        Node2.Name = "Node2"
        Node2.Text = "Trạng thái"
        auto.Name = "auto"
        auto.Text = "Tự động"
        manual.Name = "manual"
        manual.Text = "Bằng tay"
        disable.Name = "disable"
        disable.Text = "Vô hiệu"
        Node3.Name = "Node3"
        Node3.Text = "Kiểu khởi động"
        microsoft.Name = "microsoft"
        microsoft.Text = "Microsoft"
        other.Name = "other"
        other.Text = "#"
        Node4.Name = "Node4"
        Node4.Text = "Nhà sản xuất"
        systemNode.Name = "system"
        systemNode.Text = "Hệ thống"
        user.Name = "user"
        user.Text = "Người dùng"
        Node0.Name = "Node0"
        Node0.Text = "Kiểu cài đặt"
        all.Name = "all"
        all.Text = "Tất cả"
        Me.GroupTree.Nodes.AddRange(New System.Windows.Forms.TreeNode() {all})
        Me.GroupTree.ShowRootLines = False
        Me.GroupTree.Size = New System.Drawing.Size(184, 410)
        Me.GroupTree.TabIndex = 0
        '
        'ServiceSplit
        '
        Me.ServiceSplit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ServiceSplit.Location = New System.Drawing.Point(0, 0)
        Me.ServiceSplit.Name = "ServiceSplit"
        Me.ServiceSplit.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'ServiceSplit.Panel1
        '
        Me.ServiceSplit.Panel1.Controls.Add(Me.ServiceList)
        Me.ServiceSplit.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'ServiceSplit.Panel2
        '
        Me.ServiceSplit.Panel2.Controls.Add(Me.PathBox)
        Me.ServiceSplit.Panel2.Controls.Add(Me.Butedit)
        Me.ServiceSplit.Panel2.Controls.Add(Me.DescriptionBox)
        Me.ServiceSplit.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ServiceSplit.Size = New System.Drawing.Size(556, 433)
        Me.ServiceSplit.SplitterDistance = 291
        Me.ServiceSplit.TabIndex = 0
        Me.ServiceSplit.TabStop = False
        '
        'PathBox
        '
        Me.PathBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PathBox.Location = New System.Drawing.Point(34, 115)
        Me.PathBox.Name = "PathBox"
        Me.PathBox.Size = New System.Drawing.Size(429, 20)
        Me.PathBox.TabIndex = 16
        Me.PathBox.TabStop = False
        '
        'Butedit
        '
        Me.Butedit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Butedit.Location = New System.Drawing.Point(469, 113)
        Me.Butedit.Name = "Butedit"
        Me.Butedit.Size = New System.Drawing.Size(75, 23)
        Me.Butedit.TabIndex = 15
        Me.Butedit.TabStop = False
        Me.Butedit.Text = "Chấp nhận"
        Me.Butedit.UseVisualStyleBackColor = True
        '
        'DescriptionBox
        '
        Me.DescriptionBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionBox.BackColor = System.Drawing.Color.AliceBlue
        Me.DescriptionBox.Location = New System.Drawing.Point(0, 0)
        Me.DescriptionBox.Multiline = True
        Me.DescriptionBox.Name = "DescriptionBox"
        Me.DescriptionBox.ReadOnly = True
        Me.DescriptionBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DescriptionBox.Size = New System.Drawing.Size(556, 107)
        Me.DescriptionBox.TabIndex = 0
        Me.DescriptionBox.TabStop = False
        '
        'Toolbar
        '
        Me.Toolbar.AutoSize = False
        Me.Toolbar.BackColor = System.Drawing.Color.Transparent
        Me.Toolbar.BackgroundImage = My.Resources.Resources.toobar
        Me.Toolbar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Toolbar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Toolbar.GripMargin = New System.Windows.Forms.Padding(0)
        Me.Toolbar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.Toolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Butoptimize, Me.Butrefresh, Me.ToolStripSeparator1, Me.Butstart, Me.Butstop, Me.ToolStripSeparator2, Me.Butauto, Me.Butmanual, Me.Butdisable, Me.ToolStripSeparator3, Me.Butbrowse, Me.Butdel, Me.ProgressBar})
        Me.Toolbar.Location = New System.Drawing.Point(0, 438)
        Me.Toolbar.Name = "Toolbar"
        Me.Toolbar.Size = New System.Drawing.Size(744, 30)
        Me.Toolbar.TabIndex = 16
        '
        'Butoptimize
        '
        Me.Butoptimize.ForeColor = System.Drawing.Color.White
        Me.Butoptimize.Image = My.Resources.Resources.Properties
        Me.Butoptimize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Butoptimize.Name = "Butoptimize"
        Me.Butoptimize.Size = New System.Drawing.Size(57, 27)
        Me.Butoptimize.Text = "&Tối ưu"
        '
        'Butrefresh
        '
        Me.Butrefresh.ForeColor = System.Drawing.Color.White
        Me.Butrefresh.Image = My.Resources.Resources.Refresh
        Me.Butrefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Butrefresh.Name = "Butrefresh"
        Me.Butrefresh.Size = New System.Drawing.Size(68, 27)
        Me.Butrefresh.Text = "Làm tươi"
        '
        'Butstart
        '
        Me.Butstart.ForeColor = System.Drawing.Color.White
        Me.Butstart.Image = My.Resources.Resources.Run
        Me.Butstart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Butstart.Name = "Butstart"
        Me.Butstart.Size = New System.Drawing.Size(52, 27)
        Me.Butstart.Text = "Chạy"
        '
        'Butstop
        '
        Me.Butstop.ForeColor = System.Drawing.Color.White
        Me.Butstop.Image = My.Resources.Resources._stop
        Me.Butstop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Butstop.Name = "Butstop"
        Me.Butstop.Size = New System.Drawing.Size(53, 27)
        Me.Butstop.Text = "Dừng"
        '
        'Butauto
        '
        Me.Butauto.ForeColor = System.Drawing.Color.White
        Me.Butauto.Image = My.Resources.Resources._auto
        Me.Butauto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Butauto.Name = "Butauto"
        Me.Butauto.Size = New System.Drawing.Size(67, 27)
        Me.Butauto.Text = "Tự động"
        '
        'Butmanual
        '
        Me.Butmanual.ForeColor = System.Drawing.Color.White
        Me.Butmanual.Image = My.Resources.Resources.Manual
        Me.Butmanual.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Butmanual.Name = "Butmanual"
        Me.Butmanual.Size = New System.Drawing.Size(70, 27)
        Me.Butmanual.Text = "Bằng tay"
        '
        'Butdisable
        '
        Me.Butdisable.ForeColor = System.Drawing.Color.White
        Me.Butdisable.Image = My.Resources.Resources.disable
        Me.Butdisable.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Butdisable.Name = "Butdisable"
        Me.Butdisable.Size = New System.Drawing.Size(62, 27)
        Me.Butdisable.Text = "Vô hiệu"
        '
        'Butbrowse
        '
        Me.Butbrowse.ForeColor = System.Drawing.Color.White
        Me.Butbrowse.Image = My.Resources.Resources.Explorer
        Me.Butbrowse.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Butbrowse.Name = "Butbrowse"
        Me.Butbrowse.Size = New System.Drawing.Size(83, 27)
        Me.Butbrowse.Text = "Mở thư mục"
        '
        'ProgressBar
        '
        Me.ProgressBar.AutoSize = False
        Me.ProgressBar.Margin = New System.Windows.Forms.Padding(0)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(100, 20)
        Me.ProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'Butdel
        '
        Me.Butdel.ForeColor = System.Drawing.Color.White
        Me.Butdel.Image = My.Resources.Resources.Del
        Me.Butdel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Butdel.Name = "Butdel"
        Me.Butdel.Size = New System.Drawing.Size(45, 27)
        Me.Butdel.Text = "Xóa"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 30)
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(744, 468)
        Me.Controls.Add(Me.Toolbar)
        Me.Controls.Add(Me.MainSplit)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Main"
        Me.Text = "RegToy - Service Manager"
        Me.MainSplit.Panel1.ResumeLayout(False)
        Me.MainSplit.Panel1.PerformLayout()
        Me.MainSplit.Panel2.ResumeLayout(False)
        Me.MainSplit.ResumeLayout(False)
        Me.ServiceSplit.Panel1.ResumeLayout(False)
        Me.ServiceSplit.Panel2.ResumeLayout(False)
        Me.ServiceSplit.Panel2.PerformLayout()
        Me.ServiceSplit.ResumeLayout(False)
        Me.Toolbar.ResumeLayout(False)
        Me.Toolbar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ServiceList As System.Windows.Forms.ListView
    Friend WithEvents NameColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents StatusColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents StartupColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents PathColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents ExistsColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents MainSplit As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupTree As System.Windows.Forms.TreeView
    Friend WithEvents ServiceSplit As System.Windows.Forms.SplitContainer
    Friend WithEvents DescriptionBox As System.Windows.Forms.TextBox
    Friend WithEvents PathBox As System.Windows.Forms.TextBox
    Friend WithEvents Butedit As System.Windows.Forms.Button
    Friend WithEvents IconList As System.Windows.Forms.ImageList
    Friend WithEvents TBcount As System.Windows.Forms.TextBox
    Friend WithEvents Toolbar As System.Windows.Forms.ToolStrip
    Friend WithEvents Butoptimize As System.Windows.Forms.ToolStripButton
    Friend WithEvents Butrefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents Butstart As System.Windows.Forms.ToolStripButton
    Friend WithEvents Butstop As System.Windows.Forms.ToolStripButton
    Friend WithEvents Butauto As System.Windows.Forms.ToolStripButton
    Friend WithEvents Butmanual As System.Windows.Forms.ToolStripButton
    Friend WithEvents Butdisable As System.Windows.Forms.ToolStripButton
    Friend WithEvents Butbrowse As System.Windows.Forms.ToolStripButton
    Friend WithEvents ProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Butdel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator

End Class
