<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlugins
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    '''<summary>
    ''' Erforderliche Methode für die Designerunterstützung. 
    ''' Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlugins))
        Me.tvPlugins = New System.Windows.Forms.TreeView
        Me.imgLstMain = New System.Windows.Forms.ImageList(Me.components)
        Me.Splitter = New System.Windows.Forms.Splitter
        Me.txtDescription = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'tvPlugins
        '
        Me.tvPlugins.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvPlugins.Dock = System.Windows.Forms.DockStyle.Left
        Me.tvPlugins.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvPlugins.FullRowSelect = True
        Me.tvPlugins.HideSelection = False
        Me.tvPlugins.ImageIndex = 0
        Me.tvPlugins.ImageList = Me.imgLstMain
        Me.tvPlugins.ItemHeight = 40
        Me.tvPlugins.Location = New System.Drawing.Point(5, 5)
        Me.tvPlugins.Name = "tvPlugins"
        Me.tvPlugins.SelectedImageIndex = 0
        Me.tvPlugins.ShowLines = False
        Me.tvPlugins.ShowPlusMinus = False
        Me.tvPlugins.ShowRootLines = False
        Me.tvPlugins.Size = New System.Drawing.Size(223, 302)
        Me.tvPlugins.TabIndex = 1
        '
        'imgLstMain
        '
        Me.imgLstMain.ImageStream = CType(resources.GetObject("imgLstMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLstMain.TransparentColor = System.Drawing.Color.Transparent
        Me.imgLstMain.Images.SetKeyName(0, "shell32.dll (166).ico")
        '
        'Splitter
        '
        Me.Splitter.Location = New System.Drawing.Point(228, 5)
        Me.Splitter.Name = "Splitter"
        Me.Splitter.Size = New System.Drawing.Size(10, 302)
        Me.Splitter.TabIndex = 2
        Me.Splitter.TabStop = False
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.White
        Me.txtDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(238, 5)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.Size = New System.Drawing.Size(378, 302)
        Me.txtDescription.TabIndex = 5
        Me.txtDescription.Text = ""
        '
        'frmPlugins
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(621, 312)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.Splitter)
        Me.Controls.Add(Me.tvPlugins)
        Me.Name = "frmPlugins"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = smx.Language.Language.GetString("PLUGINS", "PluginsFormTitle")
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tvPlugins As System.Windows.Forms.TreeView
    Friend WithEvents Splitter As System.Windows.Forms.Splitter
    Friend WithEvents imgLstMain As System.Windows.Forms.ImageList
    Friend WithEvents txtDescription As System.Windows.Forms.RichTextBox

End Class
