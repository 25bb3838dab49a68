<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Optimize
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
        Me.Lb = New System.Windows.Forms.Label()
        Me.Butok = New System.Windows.Forms.Button()
        Me.CBAudioSrv = New System.Windows.Forms.CheckBox()
        Me.CBehRecvr = New System.Windows.Forms.CheckBox()
        Me.CBSpooler = New System.Windows.Forms.CheckBox()
        Me.CBhelpsvc = New System.Windows.Forms.CheckBox()
        Me.CBCiSvc = New System.Windows.Forms.CheckBox()
        Me.CBsrservice = New System.Windows.Forms.CheckBox()
        Me.CBSchedule = New System.Windows.Forms.CheckBox()
        Me.CBThemes = New System.Windows.Forms.CheckBox()
        Me.Butdf = New System.Windows.Forms.Button()
        Me.GBnetwork = New System.Windows.Forms.GroupBox()
        Me.RB1 = New System.Windows.Forms.RadioButton()
        Me.RB2 = New System.Windows.Forms.RadioButton()
        Me.CBRemoteRegistry = New System.Windows.Forms.CheckBox()
        Me.RB3 = New System.Windows.Forms.RadioButton()
        Me.CBRDSessMgr = New System.Windows.Forms.CheckBox()
        Me.CBSSDPSRV = New System.Windows.Forms.CheckBox()
        Me.CBW32Time = New System.Windows.Forms.CheckBox()
        Me.CBERSvc = New System.Windows.Forms.CheckBox()
        Me.CBWZCSVC = New System.Windows.Forms.CheckBox()
        Me.CBSharedAccess = New System.Windows.Forms.CheckBox()
        Me.CBwuauserv = New System.Windows.Forms.CheckBox()
        Me.CB1user = New System.Windows.Forms.CheckBox()
        Me.Butgeneral = New System.Windows.Forms.Button()
        Me.GBwd = New System.Windows.Forms.GroupBox()
        Me.CBwscsvc = New System.Windows.Forms.CheckBox()
        Me.CBProtectedStorage = New System.Windows.Forms.CheckBox()
        Me.GBnetwork.SuspendLayout()
        Me.GBwd.SuspendLayout()
        Me.SuspendLayout()
        '
        'Lb
        '
        Me.Lb.Dock = System.Windows.Forms.DockStyle.Top
        Me.Lb.Location = New System.Drawing.Point(0, 0)
        Me.Lb.Name = "Lb"
        Me.Lb.Size = New System.Drawing.Size(694, 50)
        Me.Lb.TabIndex = 1
        Me.Lb.Text = "Được thiết kế cho người dùng không rành Windows , nếu bạn là pro hoặc IT thì đừng " & _
            "dùng" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Chỉ hỗ trợ Windows XP và MCE , bạn nên xem qua tất cả trước k" & _
            "hi bấm chấp nhận" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Cần khởi động lại"
        '
        'Butok
        '
        Me.Butok.Location = New System.Drawing.Point(62, 420)
        Me.Butok.Name = "Butok"
        Me.Butok.Size = New System.Drawing.Size(570, 23)
        Me.Butok.TabIndex = 4
        Me.Butok.Text = "Chấp nhận những lựa chọn trên"
        Me.Butok.UseVisualStyleBackColor = True
        '
        'CBAudioSrv
        '
        Me.CBAudioSrv.AutoSize = True
        Me.CBAudioSrv.Location = New System.Drawing.Point(6, 19)
        Me.CBAudioSrv.Name = "CBAudioSrv"
        Me.CBAudioSrv.Size = New System.Drawing.Size(140, 17)
        Me.CBAudioSrv.TabIndex = 6
        Me.CBAudioSrv.Text = "Không có cạc âm thanh"
        Me.CBAudioSrv.UseVisualStyleBackColor = True
        '
        'CBehRecvr
        '
        Me.CBehRecvr.AutoSize = True
        Me.CBehRecvr.Location = New System.Drawing.Point(6, 65)
        Me.CBehRecvr.Name = "CBehRecvr"
        Me.CBehRecvr.Size = New System.Drawing.Size(225, 17)
        Me.CBehRecvr.TabIndex = 6
        Me.CBehRecvr.Text = "Không dùng Media Center để thu TV , FM"
        Me.CBehRecvr.UseVisualStyleBackColor = True
        '
        'CBSpooler
        '
        Me.CBSpooler.AutoSize = True
        Me.CBSpooler.Location = New System.Drawing.Point(6, 42)
        Me.CBSpooler.Name = "CBSpooler"
        Me.CBSpooler.Size = New System.Drawing.Size(105, 17)
        Me.CBSpooler.TabIndex = 9
        Me.CBSpooler.Text = "Không có máy in"
        Me.CBSpooler.UseVisualStyleBackColor = True
        '
        'CBhelpsvc
        '
        Me.CBhelpsvc.AutoSize = True
        Me.CBhelpsvc.Location = New System.Drawing.Point(6, 88)
        Me.CBhelpsvc.Name = "CBhelpsvc"
        Me.CBhelpsvc.Size = New System.Drawing.Size(125, 17)
        Me.CBhelpsvc.TabIndex = 12
        Me.CBhelpsvc.Text = "Bỏ Help and Support"
        Me.CBhelpsvc.UseVisualStyleBackColor = True
        '
        'CBCiSvc
        '
        Me.CBCiSvc.AutoSize = True
        Me.CBCiSvc.Location = New System.Drawing.Point(315, 88)
        Me.CBCiSvc.Name = "CBCiSvc"
        Me.CBCiSvc.Size = New System.Drawing.Size(293, 17)
        Me.CBCiSvc.TabIndex = 11
        Me.CBCiSvc.Text = "Bỏ 'Index Serive' dùng để tìm kiếm nhanh hơn ( khuyên )"
        Me.CBCiSvc.UseVisualStyleBackColor = True
        '
        'CBsrservice
        '
        Me.CBsrservice.AutoSize = True
        Me.CBsrservice.Location = New System.Drawing.Point(315, 65)
        Me.CBsrservice.Name = "CBsrservice"
        Me.CBsrservice.Size = New System.Drawing.Size(116, 17)
        Me.CBsrservice.TabIndex = 10
        Me.CBsrservice.Text = "Bỏ System Restore"
        Me.CBsrservice.UseVisualStyleBackColor = True
        '
        'CBSchedule
        '
        Me.CBSchedule.AutoSize = True
        Me.CBSchedule.Location = New System.Drawing.Point(315, 42)
        Me.CBSchedule.Name = "CBSchedule"
        Me.CBSchedule.Size = New System.Drawing.Size(239, 17)
        Me.CBSchedule.TabIndex = 7
        Me.CBSchedule.Text = "Bỏ chức năng 'Prefetch' và 'Tác vụ theo lịch'"
        Me.CBSchedule.UseVisualStyleBackColor = True
        '
        'CBThemes
        '
        Me.CBThemes.AutoSize = True
        Me.CBThemes.Location = New System.Drawing.Point(315, 19)
        Me.CBThemes.Name = "CBThemes"
        Me.CBThemes.Size = New System.Drawing.Size(96, 17)
        Me.CBThemes.TabIndex = 5
        Me.CBThemes.Text = "Bỏ Visual Style"
        Me.CBThemes.UseVisualStyleBackColor = True
        '
        'Butdf
        '
        Me.Butdf.Location = New System.Drawing.Point(62, 483)
        Me.Butdf.Name = "Butdf"
        Me.Butdf.Size = New System.Drawing.Size(570, 23)
        Me.Butdf.TabIndex = 8
        Me.Butdf.Text = "Phục hồi mặc định của Windows"
        Me.Butdf.UseVisualStyleBackColor = True
        '
        'GBnetwork
        '
        Me.GBnetwork.Controls.Add(Me.RB1)
        Me.GBnetwork.Controls.Add(Me.RB2)
        Me.GBnetwork.Controls.Add(Me.CBRemoteRegistry)
        Me.GBnetwork.Controls.Add(Me.RB3)
        Me.GBnetwork.Controls.Add(Me.CBRDSessMgr)
        Me.GBnetwork.Controls.Add(Me.CBSSDPSRV)
        Me.GBnetwork.Controls.Add(Me.CBW32Time)
        Me.GBnetwork.Controls.Add(Me.CBERSvc)
        Me.GBnetwork.Controls.Add(Me.CBWZCSVC)
        Me.GBnetwork.Controls.Add(Me.CBSharedAccess)
        Me.GBnetwork.Controls.Add(Me.CBwuauserv)
        Me.GBnetwork.Location = New System.Drawing.Point(12, 132)
        Me.GBnetwork.Name = "GBnetwork"
        Me.GBnetwork.Size = New System.Drawing.Size(670, 140)
        Me.GBnetwork.TabIndex = 9
        Me.GBnetwork.TabStop = False
        Me.GBnetwork.Text = "Kết nối mạng"
        '
        'RB1
        '
        Me.RB1.AutoSize = True
        Me.RB1.Checked = True
        Me.RB1.Location = New System.Drawing.Point(15, 19)
        Me.RB1.Name = "RB1"
        Me.RB1.Size = New System.Drawing.Size(180, 17)
        Me.RB1.TabIndex = 14
        Me.RB1.TabStop = True
        Me.RB1.Text = "Không đổi những Setting hiện tại"
        Me.RB1.UseVisualStyleBackColor = True
        '
        'RB2
        '
        Me.RB2.AutoSize = True
        Me.RB2.Location = New System.Drawing.Point(255, 19)
        Me.RB2.Name = "RB2"
        Me.RB2.Size = New System.Drawing.Size(102, 17)
        Me.RB2.TabIndex = 13
        Me.RB2.Text = "Có kết nối mạng"
        Me.RB2.UseVisualStyleBackColor = True
        '
        'CBRemoteRegistry
        '
        Me.CBRemoteRegistry.AutoSize = True
        Me.CBRemoteRegistry.Location = New System.Drawing.Point(315, 71)
        Me.CBRemoteRegistry.Name = "CBRemoteRegistry"
        Me.CBRemoteRegistry.Size = New System.Drawing.Size(200, 17)
        Me.CBRemoteRegistry.TabIndex = 6
        Me.CBRemoteRegistry.Text = "Không dùng 'Thay đổi Registry từ xa'"
        Me.CBRemoteRegistry.UseVisualStyleBackColor = True
        '
        'RB3
        '
        Me.RB3.AutoSize = True
        Me.RB3.Location = New System.Drawing.Point(458, 19)
        Me.RB3.Name = "RB3"
        Me.RB3.Size = New System.Drawing.Size(135, 17)
        Me.RB3.TabIndex = 12
        Me.RB3.Text = "Không có kết nối mạng"
        Me.RB3.UseVisualStyleBackColor = True
        '
        'CBRDSessMgr
        '
        Me.CBRDSessMgr.AutoSize = True
        Me.CBRDSessMgr.Location = New System.Drawing.Point(315, 48)
        Me.CBRDSessMgr.Name = "CBRDSessMgr"
        Me.CBRDSessMgr.Size = New System.Drawing.Size(154, 17)
        Me.CBRDSessMgr.TabIndex = 5
        Me.CBRDSessMgr.Text = "Không có người dùng từ xa"
        Me.CBRDSessMgr.UseVisualStyleBackColor = True
        '
        'CBSSDPSRV
        '
        Me.CBSSDPSRV.AutoSize = True
        Me.CBSSDPSRV.Location = New System.Drawing.Point(6, 71)
        Me.CBSSDPSRV.Name = "CBSSDPSRV"
        Me.CBSSDPSRV.Size = New System.Drawing.Size(216, 17)
        Me.CBSSDPSRV.TabIndex = 4
        Me.CBSSDPSRV.Text = "Không có thiết bị 'Plug n Play' trên mạng"
        Me.CBSSDPSRV.UseVisualStyleBackColor = True
        '
        'CBW32Time
        '
        Me.CBW32Time.AutoSize = True
        Me.CBW32Time.Location = New System.Drawing.Point(315, 117)
        Me.CBW32Time.Name = "CBW32Time"
        Me.CBW32Time.Size = New System.Drawing.Size(185, 17)
        Me.CBW32Time.TabIndex = 3
        Me.CBW32Time.Text = "Bỏ đồng bộ thời gian với máy chủ"
        Me.CBW32Time.UseVisualStyleBackColor = True
        '
        'CBERSvc
        '
        Me.CBERSvc.AutoSize = True
        Me.CBERSvc.Location = New System.Drawing.Point(315, 94)
        Me.CBERSvc.Name = "CBERSvc"
        Me.CBERSvc.Size = New System.Drawing.Size(190, 17)
        Me.CBERSvc.TabIndex = 2
        Me.CBERSvc.Text = "Không dùng 'Báo lỗi cho Microsoft'"
        Me.CBERSvc.UseVisualStyleBackColor = True
        '
        'CBWZCSVC
        '
        Me.CBWZCSVC.AutoSize = True
        Me.CBWZCSVC.Location = New System.Drawing.Point(6, 48)
        Me.CBWZCSVC.Name = "CBWZCSVC"
        Me.CBWZCSVC.Size = New System.Drawing.Size(189, 17)
        Me.CBWZCSVC.TabIndex = 1
        Me.CBWZCSVC.Text = "Không có kết nối mạng không dây"
        Me.CBWZCSVC.UseVisualStyleBackColor = True
        '
        'CBSharedAccess
        '
        Me.CBSharedAccess.AutoSize = True
        Me.CBSharedAccess.Location = New System.Drawing.Point(6, 117)
        Me.CBSharedAccess.Name = "CBSharedAccess"
        Me.CBSharedAccess.Size = New System.Drawing.Size(124, 17)
        Me.CBSharedAccess.TabIndex = 0
        Me.CBSharedAccess.Text = "Bỏ Windows Firewall"
        Me.CBSharedAccess.UseVisualStyleBackColor = True
        '
        'CBwuauserv
        '
        Me.CBwuauserv.AutoSize = True
        Me.CBwuauserv.Location = New System.Drawing.Point(6, 94)
        Me.CBwuauserv.Name = "CBwuauserv"
        Me.CBwuauserv.Size = New System.Drawing.Size(179, 17)
        Me.CBwuauserv.TabIndex = 0
        Me.CBwuauserv.Text = "Bỏ Windows Automatic Updates"
        Me.CBwuauserv.UseVisualStyleBackColor = True
        '
        'CB1user
        '
        Me.CB1user.AutoSize = True
        Me.CB1user.Location = New System.Drawing.Point(27, 109)
        Me.CB1user.Name = "CB1user"
        Me.CB1user.Size = New System.Drawing.Size(224, 17)
        Me.CB1user.TabIndex = 1
        Me.CB1user.Text = "Bạn là người dùng duy nhất trên Windows"
        Me.CB1user.ThreeState = True
        Me.CB1user.UseVisualStyleBackColor = True
        '
        'Butgeneral
        '
        Me.Butgeneral.Location = New System.Drawing.Point(62, 53)
        Me.Butgeneral.Name = "Butgeneral"
        Me.Butgeneral.Size = New System.Drawing.Size(570, 23)
        Me.Butgeneral.TabIndex = 10
        Me.Butgeneral.Text = "Chọn Setting tốt nhất cho 1 số Service"
        Me.Butgeneral.UseVisualStyleBackColor = True
        '
        'GBwd
        '
        Me.GBwd.Controls.Add(Me.CBehRecvr)
        Me.GBwd.Controls.Add(Me.CBwscsvc)
        Me.GBwd.Controls.Add(Me.CBSpooler)
        Me.GBwd.Controls.Add(Me.CBCiSvc)
        Me.GBwd.Controls.Add(Me.CBAudioSrv)
        Me.GBwd.Controls.Add(Me.CBhelpsvc)
        Me.GBwd.Controls.Add(Me.CBThemes)
        Me.GBwd.Controls.Add(Me.CBSchedule)
        Me.GBwd.Controls.Add(Me.CBProtectedStorage)
        Me.GBwd.Controls.Add(Me.CBsrservice)
        Me.GBwd.Location = New System.Drawing.Point(12, 278)
        Me.GBwd.Name = "GBwd"
        Me.GBwd.Size = New System.Drawing.Size(670, 136)
        Me.GBwd.TabIndex = 11
        Me.GBwd.TabStop = False
        Me.GBwd.Text = "Windows"
        '
        'CBwscsvc
        '
        Me.CBwscsvc.AutoSize = True
        Me.CBwscsvc.Location = New System.Drawing.Point(6, 111)
        Me.CBwscsvc.Name = "CBwscsvc"
        Me.CBwscsvc.Size = New System.Drawing.Size(114, 17)
        Me.CBwscsvc.TabIndex = 13
        Me.CBwscsvc.Text = "Bỏ Security Center"
        Me.CBwscsvc.UseVisualStyleBackColor = True
        '
        'CBProtectedStorage
        '
        Me.CBProtectedStorage.AutoSize = True
        Me.CBProtectedStorage.Location = New System.Drawing.Point(315, 111)
        Me.CBProtectedStorage.Name = "CBProtectedStorage"
        Me.CBProtectedStorage.Size = New System.Drawing.Size(128, 17)
        Me.CBProtectedStorage.TabIndex = 10
        Me.CBProtectedStorage.Text = "Bỏ Protected Storage"
        Me.CBProtectedStorage.UseVisualStyleBackColor = True
        '
        'Optimize
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(694, 518)
        Me.Controls.Add(Me.CB1user)
        Me.Controls.Add(Me.GBwd)
        Me.Controls.Add(Me.Butgeneral)
        Me.Controls.Add(Me.GBnetwork)
        Me.Controls.Add(Me.Butdf)
        Me.Controls.Add(Me.Butok)
        Me.Controls.Add(Me.Lb)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Optimize"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "RegToy - Service Optimizer"
        Me.GBnetwork.ResumeLayout(False)
        Me.GBnetwork.PerformLayout()
        Me.GBwd.ResumeLayout(False)
        Me.GBwd.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lb As System.Windows.Forms.Label
    Friend WithEvents Butok As System.Windows.Forms.Button
    Friend WithEvents CBAudioSrv As System.Windows.Forms.CheckBox
    Friend WithEvents Butdf As System.Windows.Forms.Button
    Friend WithEvents CBSchedule As System.Windows.Forms.CheckBox
    Friend WithEvents CBThemes As System.Windows.Forms.CheckBox
    Friend WithEvents GBnetwork As System.Windows.Forms.GroupBox
    Friend WithEvents CB1user As System.Windows.Forms.CheckBox
    Friend WithEvents CBsrservice As System.Windows.Forms.CheckBox
    Friend WithEvents CBSpooler As System.Windows.Forms.CheckBox
    Friend WithEvents CBwuauserv As System.Windows.Forms.CheckBox
    Friend WithEvents CBSharedAccess As System.Windows.Forms.CheckBox
    Friend WithEvents CBhelpsvc As System.Windows.Forms.CheckBox
    Friend WithEvents CBCiSvc As System.Windows.Forms.CheckBox
    Friend WithEvents CBWZCSVC As System.Windows.Forms.CheckBox
    Friend WithEvents CBERSvc As System.Windows.Forms.CheckBox
    Friend WithEvents CBW32Time As System.Windows.Forms.CheckBox
    Friend WithEvents Butgeneral As System.Windows.Forms.Button
    Friend WithEvents CBSSDPSRV As System.Windows.Forms.CheckBox
    Friend WithEvents CBRDSessMgr As System.Windows.Forms.CheckBox
    Friend WithEvents GBwd As System.Windows.Forms.GroupBox
    Friend WithEvents CBwscsvc As System.Windows.Forms.CheckBox
    Friend WithEvents CBehRecvr As System.Windows.Forms.CheckBox
    Friend WithEvents CBRemoteRegistry As System.Windows.Forms.CheckBox
    Friend WithEvents CBProtectedStorage As System.Windows.Forms.CheckBox
    Friend WithEvents RB3 As System.Windows.Forms.RadioButton
    Friend WithEvents RB2 As System.Windows.Forms.RadioButton
    Friend WithEvents RB1 As System.Windows.Forms.RadioButton
End Class
