<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
            ' Mono's NotifyIcon doesn't join components; left to its finalizer, it keeps the process from ending.
            NI.Dispose()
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
        Me.components = New System.ComponentModel.Container()
        Me.PB = New System.Windows.Forms.PictureBox()
        Me.Tm = New System.Windows.Forms.Timer(Me.components)
        Me.GBram = New System.Windows.Forms.GroupBox()
        Me.Lbram2 = New System.Windows.Forms.Label()
        Me.Lbram1 = New System.Windows.Forms.Label()
        Me.Lbram = New System.Windows.Forms.Label()
        Me.GBpf = New System.Windows.Forms.GroupBox()
        Me.Lbpf2 = New System.Windows.Forms.Label()
        Me.Lbpf1 = New System.Windows.Forms.Label()
        Me.Lbpf = New System.Windows.Forms.Label()
        Me.Butclear = New System.Windows.Forms.Button()
        Me.Butopt = New System.Windows.Forms.Button()
        Me.GBoption = New System.Windows.Forms.GroupBox()
        Me.P3 = New System.Windows.Forms.Panel()
        Me.NUDauto = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.P2 = New System.Windows.Forms.Panel()
        Me.NUDcpu = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Pinterval = New System.Windows.Forms.Panel()
        Me.P1 = New System.Windows.Forms.Panel()
        Me.NUDinterval = New System.Windows.Forms.NumericUpDown()
        Me.Lbintervalunit = New System.Windows.Forms.Label()
        Me.Lbinterval = New System.Windows.Forms.Label()
        Me.Lbrate = New System.Windows.Forms.Label()
        Me.TBar = New System.Windows.Forms.TrackBar()
        Me.Lbfree = New System.Windows.Forms.Label()
        Me.Butcancel = New System.Windows.Forms.Button()
        Me.ButOK = New System.Windows.Forms.Button()
        Me.Butrcm = New System.Windows.Forms.Button()
        Me.CBauto = New System.Windows.Forms.CheckBox()
        Me.CBcpu = New System.Windows.Forms.CheckBox()
        Me.NI = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.CMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TSopen = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSopt = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSclear = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSexit = New System.Windows.Forms.ToolStripMenuItem()
        Me.TS = New System.Windows.Forms.ToolStrip()
        Me.TSlb = New System.Windows.Forms.ToolStripLabel()
        Me.TSpb = New System.Windows.Forms.ToolStripProgressBar()
        Me.Tmauto = New System.Windows.Forms.Timer(Me.components)
        Me.PC = New System.Diagnostics.PerformanceCounter()
        CType(Me.PB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBram.SuspendLayout()
        Me.GBpf.SuspendLayout()
        Me.GBoption.SuspendLayout()
        Me.P3.SuspendLayout()
        CType(Me.NUDauto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.P2.SuspendLayout()
        CType(Me.NUDcpu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pinterval.SuspendLayout()
        Me.P1.SuspendLayout()
        CType(Me.NUDinterval, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CMS.SuspendLayout()
        Me.TS.SuspendLayout()
        CType(Me.PC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PB
        '
        Me.PB.BackColor = System.Drawing.Color.Black
        Me.PB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PB.Location = New System.Drawing.Point(12, 12)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(420, 134)
        Me.PB.TabIndex = 0
        Me.PB.TabStop = False
        '
        'GBram
        '
        Me.GBram.Controls.Add(Me.Lbram2)
        Me.GBram.Controls.Add(Me.Lbram1)
        Me.GBram.Controls.Add(Me.Lbram)
        Me.GBram.Location = New System.Drawing.Point(12, 152)
        Me.GBram.Name = "GBram"
        Me.GBram.Size = New System.Drawing.Size(200, 70)
        Me.GBram.TabIndex = 2
        Me.GBram.TabStop = False
        Me.GBram.Text = "Bộ nhớ vật lý"
        '
        'Lbram2
        '
        Me.Lbram2.Location = New System.Drawing.Point(89, 20)
        Me.Lbram2.Name = "Lbram2"
        Me.Lbram2.Size = New System.Drawing.Size(105, 13)
        Me.Lbram2.TabIndex = 2
        Me.Lbram2.Text = "Label2"
        Me.Lbram2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbram1
        '
        Me.Lbram1.Location = New System.Drawing.Point(86, 46)
        Me.Lbram1.Name = "Lbram1"
        Me.Lbram1.Size = New System.Drawing.Size(108, 13)
        Me.Lbram1.TabIndex = 1
        Me.Lbram1.Text = "con lai"
        Me.Lbram1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbram
        '
        Me.Lbram.AutoSize = True
        Me.Lbram.Location = New System.Drawing.Point(6, 20)
        Me.Lbram.Name = "Lbram"
        Me.Lbram.Size = New System.Drawing.Size(47, 39)
        Me.Lbram.TabIndex = 0
        Me.Lbram.Text = "Toàn bộ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Còn lại"
        '
        'GBpf
        '
        Me.GBpf.Controls.Add(Me.Lbpf2)
        Me.GBpf.Controls.Add(Me.Lbpf1)
        Me.GBpf.Controls.Add(Me.Lbpf)
        Me.GBpf.Location = New System.Drawing.Point(232, 152)
        Me.GBpf.Name = "GBpf"
        Me.GBpf.Size = New System.Drawing.Size(200, 70)
        Me.GBpf.TabIndex = 3
        Me.GBpf.TabStop = False
        Me.GBpf.Text = "Bộ nhớ ảo"
        '
        'Lbpf2
        '
        Me.Lbpf2.Location = New System.Drawing.Point(89, 20)
        Me.Lbpf2.Name = "Lbpf2"
        Me.Lbpf2.Size = New System.Drawing.Size(105, 13)
        Me.Lbpf2.TabIndex = 3
        Me.Lbpf2.Text = "Label2"
        Me.Lbpf2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbpf1
        '
        Me.Lbpf1.Location = New System.Drawing.Point(86, 46)
        Me.Lbpf1.Name = "Lbpf1"
        Me.Lbpf1.Size = New System.Drawing.Size(108, 13)
        Me.Lbpf1.TabIndex = 2
        Me.Lbpf1.Text = "con lai"
        Me.Lbpf1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbpf
        '
        Me.Lbpf.AutoSize = True
        Me.Lbpf.Location = New System.Drawing.Point(6, 20)
        Me.Lbpf.Name = "Lbpf"
        Me.Lbpf.Size = New System.Drawing.Size(47, 39)
        Me.Lbpf.TabIndex = 1
        Me.Lbpf.Text = "Toàn bộ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Còn lại"
        '
        'Butclear
        '
        Me.Butclear.Location = New System.Drawing.Point(12, 437)
        Me.Butclear.Name = "Butclear"
        Me.Butclear.Size = New System.Drawing.Size(420, 23)
        Me.Butclear.TabIndex = 4
        Me.Butclear.Text = "Xóa toàn bộ bộ nhớ và Cache hệ thống"
        Me.Butclear.UseVisualStyleBackColor = True
        '
        'Butopt
        '
        Me.Butopt.Location = New System.Drawing.Point(12, 408)
        Me.Butopt.Name = "Butopt"
        Me.Butopt.Size = New System.Drawing.Size(420, 23)
        Me.Butopt.TabIndex = 5
        Me.Butopt.Text = "Giảm bộ nhớ của tất cả các ứng dụng , xóa DLL không còn dùng"
        Me.Butopt.UseVisualStyleBackColor = True
        '
        'GBoption
        '
        Me.GBoption.Controls.Add(Me.P3)
        Me.GBoption.Controls.Add(Me.P2)
        Me.GBoption.Controls.Add(Me.Pinterval)
        Me.GBoption.Controls.Add(Me.Lbrate)
        Me.GBoption.Controls.Add(Me.TBar)
        Me.GBoption.Controls.Add(Me.Lbfree)
        Me.GBoption.Controls.Add(Me.Butcancel)
        Me.GBoption.Controls.Add(Me.ButOK)
        Me.GBoption.Controls.Add(Me.Butrcm)
        Me.GBoption.Controls.Add(Me.CBauto)
        Me.GBoption.Controls.Add(Me.CBcpu)
        Me.GBoption.Location = New System.Drawing.Point(12, 228)
        Me.GBoption.Name = "GBoption"
        Me.GBoption.Size = New System.Drawing.Size(420, 165)
        Me.GBoption.TabIndex = 6
        Me.GBoption.TabStop = False
        Me.GBoption.Text = "Lựa chọn"
        '
        'P3
        '
        Me.P3.AutoSize = True
        Me.P3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.P3.Controls.Add(Me.NUDauto)
        Me.P3.Controls.Add(Me.Label2)
        Me.P3.Location = New System.Drawing.Point(293, 42)
        Me.P3.Name = "P3"
        Me.P3.Size = New System.Drawing.Size(77, 23)
        Me.P3.TabIndex = 22
        '
        'NUDauto
        '
        Me.NUDauto.Location = New System.Drawing.Point(0, 0)
        Me.NUDauto.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUDauto.Name = "NUDauto"
        Me.NUDauto.Size = New System.Drawing.Size(50, 20)
        Me.NUDauto.TabIndex = 5
        Me.NUDauto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUDauto.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(51, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "MB"
        '
        'P2
        '
        Me.P2.AutoSize = True
        Me.P2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.P2.Controls.Add(Me.NUDcpu)
        Me.P2.Controls.Add(Me.Label1)
        Me.P2.Location = New System.Drawing.Point(269, 13)
        Me.P2.Name = "P2"
        Me.P2.Size = New System.Drawing.Size(74, 23)
        Me.P2.TabIndex = 21
        '
        'NUDcpu
        '
        Me.NUDcpu.Location = New System.Drawing.Point(0, 0)
        Me.NUDcpu.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.NUDcpu.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUDcpu.Name = "NUDcpu"
        Me.NUDcpu.Size = New System.Drawing.Size(50, 20)
        Me.NUDcpu.TabIndex = 1
        Me.NUDcpu.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUDcpu.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(56, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(15, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "%"
        '
        'Pinterval
        '
        Me.Pinterval.AutoSize = True
        Me.Pinterval.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Pinterval.Controls.Add(Me.P1)
        Me.Pinterval.Controls.Add(Me.Lbinterval)
        Me.Pinterval.Enabled = False
        Me.Pinterval.Location = New System.Drawing.Point(22, 68)
        Me.Pinterval.Name = "Pinterval"
        Me.Pinterval.Size = New System.Drawing.Size(206, 26)
        Me.Pinterval.TabIndex = 20
        '
        'P1
        '
        Me.P1.AutoSize = True
        Me.P1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.P1.Controls.Add(Me.NUDinterval)
        Me.P1.Controls.Add(Me.Lbintervalunit)
        Me.P1.Location = New System.Drawing.Point(114, 0)
        Me.P1.Name = "P1"
        Me.P1.Size = New System.Drawing.Size(89, 23)
        Me.P1.TabIndex = 21
        '
        'NUDinterval
        '
        Me.NUDinterval.Location = New System.Drawing.Point(0, 0)
        Me.NUDinterval.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.NUDinterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUDinterval.Name = "NUDinterval"
        Me.NUDinterval.Size = New System.Drawing.Size(50, 20)
        Me.NUDinterval.TabIndex = 18
        Me.NUDinterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUDinterval.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Lbintervalunit
        '
        Me.Lbintervalunit.AutoSize = True
        Me.Lbintervalunit.Location = New System.Drawing.Point(57, 4)
        Me.Lbintervalunit.Name = "Lbintervalunit"
        Me.Lbintervalunit.Size = New System.Drawing.Size(29, 13)
        Me.Lbintervalunit.TabIndex = 19
        Me.Lbintervalunit.Text = "Phút"
        '
        'Lbinterval
        '
        Me.Lbinterval.AutoSize = True
        Me.Lbinterval.Location = New System.Drawing.Point(-3, 4)
        Me.Lbinterval.Name = "Lbinterval"
        Me.Lbinterval.Size = New System.Drawing.Size(111, 13)
        Me.Lbinterval.TabIndex = 17
        Me.Lbinterval.Text = "Kiểm tra RAM sau mỗi"
        '
        'Lbrate
        '
        Me.Lbrate.AutoSize = True
        Me.Lbrate.Location = New System.Drawing.Point(366, 116)
        Me.Lbrate.Name = "Lbrate"
        Me.Lbrate.Size = New System.Drawing.Size(30, 13)
        Me.Lbrate.TabIndex = 16
        Me.Lbrate.Text = "75 %"
        '
        'TBar
        '
        Me.TBar.AutoSize = False
        Me.TBar.Location = New System.Drawing.Point(60, 116)
        Me.TBar.Maximum = 100
        Me.TBar.Minimum = 50
        Me.TBar.Name = "TBar"
        Me.TBar.Size = New System.Drawing.Size(300, 20)
        Me.TBar.TabIndex = 15
        Me.TBar.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TBar.Value = 75
        '
        'Lbfree
        '
        Me.Lbfree.AutoSize = True
        Me.Lbfree.Location = New System.Drawing.Point(19, 100)
        Me.Lbfree.Name = "Lbfree"
        Me.Lbfree.Size = New System.Drawing.Size(257, 13)
        Me.Lbfree.TabIndex = 14
        Me.Lbfree.Text = "Lượng RAM được phục hồi ; 100 % = hết mức có thể"
        '
        'Butcancel
        '
        Me.Butcancel.Location = New System.Drawing.Point(173, 138)
        Me.Butcancel.Name = "Butcancel"
        Me.Butcancel.Size = New System.Drawing.Size(75, 23)
        Me.Butcancel.TabIndex = 9
        Me.Butcancel.Text = "Hủy bỏ"
        Me.Butcancel.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        Me.ButOK.Location = New System.Drawing.Point(92, 138)
        Me.ButOK.Name = "ButOK"
        Me.ButOK.Size = New System.Drawing.Size(75, 23)
        Me.ButOK.TabIndex = 8
        Me.ButOK.Text = "Đồng ý"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'Butrcm
        '
        Me.Butrcm.Location = New System.Drawing.Point(11, 138)
        Me.Butrcm.Name = "Butrcm"
        Me.Butrcm.Size = New System.Drawing.Size(75, 23)
        Me.Butrcm.TabIndex = 7
        Me.Butrcm.Text = "Khuyên"
        Me.Butrcm.UseVisualStyleBackColor = True
        '
        'CBauto
        '
        Me.CBauto.AutoSize = True
        Me.CBauto.Location = New System.Drawing.Point(6, 45)
        Me.CBauto.Name = "CBauto"
        Me.CBauto.Size = New System.Drawing.Size(281, 17)
        Me.CBauto.TabIndex = 4
        Me.CBauto.Text = "Tự động xóa RAM khi bộ nhớ còn dư xuống dưới mức"
        Me.CBauto.UseVisualStyleBackColor = True
        '
        'CBcpu
        '
        Me.CBcpu.AutoSize = True
        Me.CBcpu.Checked = True
        Me.CBcpu.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBcpu.Location = New System.Drawing.Point(6, 19)
        Me.CBcpu.Name = "CBcpu"
        Me.CBcpu.Size = New System.Drawing.Size(259, 17)
        Me.CBcpu.TabIndex = 0
        Me.CBcpu.Text = "Chỉ xóa RAM khi CPU đang được dùng dưới mức"
        Me.CBcpu.UseVisualStyleBackColor = True
        '
        'NI
        '
        Me.NI.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.NI.ContextMenuStrip = Me.CMS
        Me.NI.Text = "RegToy - Clear Memory"
        Me.NI.Visible = True
        '
        'CMS
        '
        Me.CMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSopen, Me.TSopt, Me.TSclear, Me.TSexit})
        Me.CMS.Name = "CMS"
        Me.CMS.Size = New System.Drawing.Size(248, 92)
        Me.CMS.Text = "RegToy - Clear Memory"
        '
        'TSopen
        '
        Me.TSopen.Name = "TSopen"
        Me.TSopen.Size = New System.Drawing.Size(247, 22)
        Me.TSopen.Text = "RegToy - Clear Memory"
        '
        'TSopt
        '
        Me.TSopt.Name = "TSopt"
        Me.TSopt.Size = New System.Drawing.Size(247, 22)
        Me.TSopt.Text = "Giảm bộ nhớ của các chương trình"
        '
        'TSclear
        '
        Me.TSclear.Name = "TSclear"
        Me.TSclear.Size = New System.Drawing.Size(247, 22)
        Me.TSclear.Text = "Xóa bộ nhớ , cache hệ thống"
        '
        'TSexit
        '
        Me.TSexit.Name = "TSexit"
        Me.TSexit.Size = New System.Drawing.Size(247, 22)
        Me.TSexit.Text = "Nghỉ"
        '
        'TS
        '
        Me.TS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TS.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSlb, Me.TSpb})
        Me.TS.Location = New System.Drawing.Point(0, 463)
        Me.TS.Name = "TS"
        Me.TS.Size = New System.Drawing.Size(444, 25)
        Me.TS.TabIndex = 7
        '
        'TSlb
        '
        Me.TSlb.AutoSize = False
        Me.TSlb.Name = "TSlb"
        Me.TSlb.Size = New System.Drawing.Size(130, 22)
        '
        'TSpb
        '
        Me.TSpb.AutoSize = False
        Me.TSpb.Name = "TSpb"
        Me.TSpb.Size = New System.Drawing.Size(300, 15)
        Me.TSpb.Step = 1
        '
        'Tmauto
        '
        Me.Tmauto.Interval = 10000
        '
        'PC
        '
        Me.PC.CategoryName = "Processor"
        Me.PC.CounterName = "% Processor Time"
        Me.PC.InstanceName = "_Total"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(444, 488)
        Me.Controls.Add(Me.TS)
        Me.Controls.Add(Me.GBoption)
        Me.Controls.Add(Me.GBpf)
        Me.Controls.Add(Me.Butopt)
        Me.Controls.Add(Me.GBram)
        Me.Controls.Add(Me.Butclear)
        Me.Controls.Add(Me.PB)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "Main"
        Me.Text = "RegToy - Clear Memory"
        CType(Me.PB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBram.ResumeLayout(False)
        Me.GBram.PerformLayout()
        Me.GBpf.ResumeLayout(False)
        Me.GBpf.PerformLayout()
        Me.GBoption.ResumeLayout(False)
        Me.GBoption.PerformLayout()
        Me.P3.ResumeLayout(False)
        Me.P3.PerformLayout()
        CType(Me.NUDauto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.P2.ResumeLayout(False)
        Me.P2.PerformLayout()
        CType(Me.NUDcpu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pinterval.ResumeLayout(False)
        Me.Pinterval.PerformLayout()
        Me.P1.ResumeLayout(False)
        Me.P1.PerformLayout()
        CType(Me.NUDinterval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CMS.ResumeLayout(False)
        Me.TS.ResumeLayout(False)
        Me.TS.PerformLayout()
        CType(Me.PC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PB As System.Windows.Forms.PictureBox
    Friend WithEvents Tm As System.Windows.Forms.Timer
    Friend WithEvents GBram As System.Windows.Forms.GroupBox
    Friend WithEvents Lbram1 As System.Windows.Forms.Label
    Friend WithEvents Lbram As System.Windows.Forms.Label
    Friend WithEvents GBpf As System.Windows.Forms.GroupBox
    Friend WithEvents Lbpf As System.Windows.Forms.Label
    Friend WithEvents Lbram2 As System.Windows.Forms.Label
    Friend WithEvents Lbpf2 As System.Windows.Forms.Label
    Friend WithEvents Lbpf1 As System.Windows.Forms.Label
    Friend WithEvents Butclear As System.Windows.Forms.Button
    Friend WithEvents Butopt As System.Windows.Forms.Button
    Friend WithEvents GBoption As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NUDauto As System.Windows.Forms.NumericUpDown
    Friend WithEvents CBauto As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NUDcpu As System.Windows.Forms.NumericUpDown
    Friend WithEvents Butcancel As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents Butrcm As System.Windows.Forms.Button
    Friend WithEvents CBcpu As System.Windows.Forms.CheckBox
    Friend WithEvents NI As System.Windows.Forms.NotifyIcon
    Friend WithEvents CMS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TSopt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSclear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Lbfree As System.Windows.Forms.Label
    Friend WithEvents TSopen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSexit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TS As System.Windows.Forms.ToolStrip
    Friend WithEvents TSlb As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TSpb As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents TBar As System.Windows.Forms.TrackBar
    Friend WithEvents Lbrate As System.Windows.Forms.Label
    Friend WithEvents Tmauto As System.Windows.Forms.Timer
    Friend WithEvents Lbintervalunit As System.Windows.Forms.Label
    Friend WithEvents NUDinterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lbinterval As System.Windows.Forms.Label
    Friend WithEvents Pinterval As System.Windows.Forms.Panel
    Friend WithEvents P1 As System.Windows.Forms.Panel
    Friend WithEvents P3 As System.Windows.Forms.Panel
    Friend WithEvents P2 As System.Windows.Forms.Panel
    Friend WithEvents PC As System.Diagnostics.PerformanceCounter
End Class
