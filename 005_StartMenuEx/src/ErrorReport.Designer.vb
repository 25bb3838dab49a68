<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ErrorReport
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
        Me.btnSend = New System.Windows.Forms.Button
        Me.btnDontSend = New System.Windows.Forms.Button
        Me.pbarSendProgress = New System.Windows.Forms.ProgressBar
        Me.lblDescription = New System.Windows.Forms.Label
        Me.bwSendMail = New System.ComponentModel.BackgroundWorker
        Me.SuspendLayout()
        '
        'btnSend
        '
        Me.btnSend.Location = New System.Drawing.Point(350, 72)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(75, 23)
        Me.btnSend.TabIndex = 0
        Me.btnSend.Text = "Send"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'btnDontSend
        '
        Me.btnDontSend.Location = New System.Drawing.Point(269, 72)
        Me.btnDontSend.Name = "btnDontSend"
        Me.btnDontSend.Size = New System.Drawing.Size(75, 23)
        Me.btnDontSend.TabIndex = 0
        Me.btnDontSend.Text = "Dont Send"
        Me.btnDontSend.UseVisualStyleBackColor = True
        '
        'pbarSendProgress
        '
        Me.pbarSendProgress.Location = New System.Drawing.Point(12, 12)
        Me.pbarSendProgress.Name = "pbarSendProgress"
        Me.pbarSendProgress.Size = New System.Drawing.Size(413, 23)
        Me.pbarSendProgress.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbarSendProgress.TabIndex = 1
        Me.pbarSendProgress.Visible = False
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(12, 12)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(413, 62)
        Me.lblDescription.TabIndex = 2
        Me.lblDescription.Text = "An error has occurred in StartMenuEx. Click ""Send"" to send the details of this e" & _
            "rror to us, and we will try our best to fix it in the next release. Thank you fo" & _
            "r your help."
        '
        'ErrorReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(437, 107)
        Me.Controls.Add(Me.btnDontSend)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.pbarSendProgress)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ErrorReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ErrorReport"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents btnDontSend As System.Windows.Forms.Button
    Friend WithEvents pbarSendProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents bwSendMail As System.ComponentModel.BackgroundWorker
End Class
