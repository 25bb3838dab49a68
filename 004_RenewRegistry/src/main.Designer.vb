<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(main))
        Me.LV = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.Lb = New System.Windows.Forms.Label
        Me.Butbuild = New System.Windows.Forms.Button
        Me.Butok = New System.Windows.Forms.Button
        Me.SS = New System.Windows.Forms.StatusStrip
        Me.SLb = New System.Windows.Forms.ToolStripStatusLabel
        Me.PB = New System.Windows.Forms.ToolStripProgressBar
        Me.SS.SuspendLayout()
        Me.SuspendLayout()
        '
        'LV
        '
        Me.LV.CheckBoxes = True
        Me.LV.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.LV.FullRowSelect = True
        Me.LV.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LV.HideSelection = False
        Me.LV.Location = New System.Drawing.Point(15, 81)
        Me.LV.MultiSelect = False
        Me.LV.Name = "LV"
        Me.LV.Size = New System.Drawing.Size(617, 273)
        Me.LV.TabIndex = 0
        Me.LV.UseCompatibleStateImageBehavior = False
        Me.LV.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Tên"
        Me.ColumnHeader1.Width = 150
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Đường dẫn"
        Me.ColumnHeader2.Width = 300
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Kích thước hiện giờ KB"
        Me.ColumnHeader3.Width = 77
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Kích thước mới KB"
        Me.ColumnHeader4.Width = 66
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Tỉ lệ %"
        '
        'Lb
        '
        Me.Lb.BackColor = System.Drawing.Color.Transparent
        Me.Lb.Location = New System.Drawing.Point(12, 3)
        Me.Lb.Name = "Lb"
        Me.Lb.Size = New System.Drawing.Size(620, 75)
        Me.Lb.TabIndex = 2
        Me.Lb.Text = resources.GetString("Lb.Text")
        '
        'Butbuild
        '
        Me.Butbuild.Location = New System.Drawing.Point(119, 360)
        Me.Butbuild.Name = "Butbuild"
        Me.Butbuild.Size = New System.Drawing.Size(200, 23)
        Me.Butbuild.TabIndex = 3
        Me.Butbuild.Text = "Tạo Registry mới"
        Me.Butbuild.UseVisualStyleBackColor = True
        '
        'Butok
        '
        Me.Butok.Location = New System.Drawing.Point(325, 360)
        Me.Butok.Name = "Butok"
        Me.Butok.Size = New System.Drawing.Size(200, 23)
        Me.Butok.TabIndex = 4
        Me.Butok.Text = "Chấp nhận Registry mới"
        Me.Butok.UseVisualStyleBackColor = True
        '
        'SS
        '
        Me.SS.AutoSize = False
        Me.SS.BackColor = System.Drawing.Color.RoyalBlue
        Me.SS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SLb, Me.PB})
        Me.SS.Location = New System.Drawing.Point(0, 396)
        Me.SS.Name = "SS"
        Me.SS.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.SS.Size = New System.Drawing.Size(644, 32)
        Me.SS.TabIndex = 5
        '
        'SLb
        '
        Me.SLb.AutoSize = False
        Me.SLb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.SLb.ForeColor = System.Drawing.Color.White
        Me.SLb.Name = "SLb"
        Me.SLb.Size = New System.Drawing.Size(430, 27)
        Me.SLb.Text = "Bạn nên kiểm tra lại tất cả các đường dẫn"
        Me.SLb.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PB
        '
        Me.PB.Maximum = 1000
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(200, 26)
        Me.PB.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(644, 428)
        Me.Controls.Add(Me.SS)
        Me.Controls.Add(Me.Butok)
        Me.Controls.Add(Me.Butbuild)
        Me.Controls.Add(Me.Lb)
        Me.Controls.Add(Me.LV)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "main"
        Me.Text = "RegToy - Renew Registry"
        Me.SS.ResumeLayout(False)
        Me.SS.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LV As System.Windows.Forms.ListView
    Friend WithEvents Lb As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Butbuild As System.Windows.Forms.Button
    Friend WithEvents Butok As System.Windows.Forms.Button
    Friend WithEvents SS As System.Windows.Forms.StatusStrip
    Friend WithEvents PB As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents SLb As System.Windows.Forms.ToolStripStatusLabel

End Class
