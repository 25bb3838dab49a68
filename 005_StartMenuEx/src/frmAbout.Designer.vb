<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.llStartMenuExForums = New System.Windows.Forms.LinkLabel()
        Me.llStartMenuExSite = New System.Windows.Forms.LinkLabel()
        Me.lblText = New System.Windows.Forms.Label()
        Me.llSupport = New System.Windows.Forms.LinkLabel()
        Me.llMelraTixSite = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'llStartMenuExForums
        '
        Me.llStartMenuExForums.Location = New System.Drawing.Point(12, 301)
        Me.llStartMenuExForums.Name = "llStartMenuExForums"
        Me.llStartMenuExForums.Size = New System.Drawing.Size(353, 24)
        Me.llStartMenuExForums.TabIndex = 2
        Me.llStartMenuExForums.TabStop = True
        Me.llStartMenuExForums.Text = smx.Language.Language.GetString("ABOUT", "StartMenuExForums")
        Me.llStartMenuExForums.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'llStartMenuExSite
        '
        Me.llStartMenuExSite.Location = New System.Drawing.Point(12, 325)
        Me.llStartMenuExSite.Name = "llStartMenuExSite"
        Me.llStartMenuExSite.Size = New System.Drawing.Size(353, 24)
        Me.llStartMenuExSite.TabIndex = 3
        Me.llStartMenuExSite.TabStop = True
        Me.llStartMenuExSite.Text = smx.Language.Language.GetString("ABOUT", "StartMenuExHome")
        Me.llStartMenuExSite.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblText
        '
        Me.lblText.Location = New System.Drawing.Point(12, 9)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(353, 245)
        Me.lblText.TabIndex = 1
        Me.lblText.Text = smx.Language.Language.GetString("ABOUT", "About")
        '
        'llSupport
        '
        Me.llSupport.Location = New System.Drawing.Point(12, 277)
        Me.llSupport.Name = "llSupport"
        Me.llSupport.Size = New System.Drawing.Size(353, 24)
        Me.llSupport.TabIndex = 1
        Me.llSupport.TabStop = True
        Me.llSupport.Text = smx.Language.Language.GetString("ABOUT", "MelraTixSupport")
        Me.llSupport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'llMelraTixSite
        '
        Me.llMelraTixSite.Location = New System.Drawing.Point(12, 253)
        Me.llMelraTixSite.Name = "llMelraTixSite"
        Me.llMelraTixSite.Size = New System.Drawing.Size(353, 24)
        Me.llMelraTixSite.TabIndex = 0
        Me.llMelraTixSite.TabStop = True
        Me.llMelraTixSite.Text = smx.Language.Language.GetString("ABOUT", "MelraTixHome")
        Me.llMelraTixSite.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(377, 370)
        Me.Controls.Add(Me.llMelraTixSite)
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.llSupport)
        Me.Controls.Add(Me.llStartMenuExSite)
        Me.Controls.Add(Me.llStartMenuExForums)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "StartMenuEx"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents llStartMenuExForums As System.Windows.Forms.LinkLabel
    Friend WithEvents llStartMenuExSite As System.Windows.Forms.LinkLabel
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents llSupport As System.Windows.Forms.LinkLabel
    Friend WithEvents llMelraTixSite As System.Windows.Forms.LinkLabel

End Class
