<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ThemeEditor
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
        Me.tcMain = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cpText = New StartMenuEx.ColorPicker()
        Me.cpTextHighlight = New StartMenuEx.ColorPicker()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.cpMenuBorderLine = New StartMenuEx.ColorPicker()
        Me.cpMenuItemBorderLine = New StartMenuEx.ColorPicker()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.cpImageGradientBegin = New StartMenuEx.ColorPicker()
        Me.cpImageGradientMiddle = New StartMenuEx.ColorPicker()
        Me.cpImageGradientEnd = New StartMenuEx.ColorPicker()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.cpMenuBackground = New StartMenuEx.ColorPicker()
        Me.cpHighlight = New StartMenuEx.ColorPicker()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.cpSeperator = New StartMenuEx.ColorPicker()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.cpArrowHighlighted = New StartMenuEx.ColorPicker()
        Me.cpArrowNormal = New StartMenuEx.ColorPicker()
        Me.CustomColourBox13 = New StartMenuEx.CustomColourBox()
        Me.CustomColourBox12 = New StartMenuEx.CustomColourBox()
        Me.CustomColourBox11 = New StartMenuEx.CustomColourBox()
        Me.CustomColourBox10 = New StartMenuEx.CustomColourBox()
        Me.CustomColourBox9 = New StartMenuEx.CustomColourBox()
        Me.CustomColourBox8 = New StartMenuEx.CustomColourBox()
        Me.CustomColourBox7 = New StartMenuEx.CustomColourBox()
        Me.CustomColourBox6 = New StartMenuEx.CustomColourBox()
        Me.CustomColourBox5 = New StartMenuEx.CustomColourBox()
        Me.CustomColourBox4 = New StartMenuEx.CustomColourBox()
        Me.CustomColourBox3 = New StartMenuEx.CustomColourBox()
        Me.CustomColourBox2 = New StartMenuEx.CustomColourBox()
        Me.CustomColourBox1 = New StartMenuEx.CustomColourBox()
        Me.CustomColourBox14 = New StartMenuEx.CustomColourBox()
        Me.tcMain.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.SuspendLayout()
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.TabPage1)
        Me.tcMain.Controls.Add(Me.TabPage2)
        Me.tcMain.Controls.Add(Me.TabPage3)
        Me.tcMain.Controls.Add(Me.TabPage4)
        Me.tcMain.Controls.Add(Me.TabPage5)
        Me.tcMain.Controls.Add(Me.TabPage6)
        Me.tcMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.tcMain.Location = New System.Drawing.Point(5, 5)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(529, 215)
        Me.tcMain.TabIndex = 8
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cpText)
        Me.TabPage1.Controls.Add(Me.cpTextHighlight)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(521, 189)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = smx.Language.Language.GetString("THEMEEDITOR", "Text")
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cpText
        '
        Me.cpText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cpText.Colour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpText.Description = smx.Language.Language.GetString("THEMEEDITOR", "Text")
        Me.cpText.Location = New System.Drawing.Point(6, 6)
        Me.cpText.MaximumSize = New System.Drawing.Size(159, 174)
        Me.cpText.MinimumSize = New System.Drawing.Size(159, 174)
        Me.cpText.Name = "cpText"
        Me.cpText.Size = New System.Drawing.Size(159, 174)
        Me.cpText.TabIndex = 0
        '
        'cpTextHighlight
        '
        Me.cpTextHighlight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cpTextHighlight.Colour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpTextHighlight.Description = smx.Language.Language.GetString("THEMEEDITOR", "TextHighlight")
        Me.cpTextHighlight.Location = New System.Drawing.Point(171, 6)
        Me.cpTextHighlight.MaximumSize = New System.Drawing.Size(159, 174)
        Me.cpTextHighlight.MinimumSize = New System.Drawing.Size(159, 174)
        Me.cpTextHighlight.Name = "cpTextHighlight"
        Me.cpTextHighlight.Size = New System.Drawing.Size(159, 174)
        Me.cpTextHighlight.TabIndex = 6
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cpMenuBorderLine)
        Me.TabPage2.Controls.Add(Me.cpMenuItemBorderLine)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(521, 189)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = smx.Language.Language.GetString("THEMEEDITOR", "Borders")
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'cpMenuBorderLine
        '
        Me.cpMenuBorderLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cpMenuBorderLine.Colour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpMenuBorderLine.Description = smx.Language.Language.GetString("THEMEEDITOR", "MenuBorderLine")
        Me.cpMenuBorderLine.Location = New System.Drawing.Point(6, 6)
        Me.cpMenuBorderLine.MaximumSize = New System.Drawing.Size(159, 174)
        Me.cpMenuBorderLine.MinimumSize = New System.Drawing.Size(159, 174)
        Me.cpMenuBorderLine.Name = "cpMenuBorderLine"
        Me.cpMenuBorderLine.Size = New System.Drawing.Size(159, 174)
        Me.cpMenuBorderLine.TabIndex = 3
        '
        'cpMenuItemBorderLine
        '
        Me.cpMenuItemBorderLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cpMenuItemBorderLine.Colour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpMenuItemBorderLine.Description = smx.Language.Language.GetString("THEMEEDITOR", "MenuItemBorderLine")
        Me.cpMenuItemBorderLine.Location = New System.Drawing.Point(171, 6)
        Me.cpMenuItemBorderLine.MaximumSize = New System.Drawing.Size(159, 174)
        Me.cpMenuItemBorderLine.MinimumSize = New System.Drawing.Size(159, 174)
        Me.cpMenuItemBorderLine.Name = "cpMenuItemBorderLine"
        Me.cpMenuItemBorderLine.Size = New System.Drawing.Size(159, 174)
        Me.cpMenuItemBorderLine.TabIndex = 4
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.cpImageGradientBegin)
        Me.TabPage3.Controls.Add(Me.cpImageGradientMiddle)
        Me.TabPage3.Controls.Add(Me.cpImageGradientEnd)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(521, 189)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = smx.Language.Language.GetString("THEMEEDITOR", "Gradients")
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'cpImageGradientBegin
        '
        Me.cpImageGradientBegin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cpImageGradientBegin.Colour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpImageGradientBegin.Description = smx.Language.Language.GetString("THEMEEDITOR", "ImageGradientBeginning")
        Me.cpImageGradientBegin.Location = New System.Drawing.Point(6, 6)
        Me.cpImageGradientBegin.MaximumSize = New System.Drawing.Size(159, 174)
        Me.cpImageGradientBegin.MinimumSize = New System.Drawing.Size(159, 174)
        Me.cpImageGradientBegin.Name = "cpImageGradientBegin"
        Me.cpImageGradientBegin.Size = New System.Drawing.Size(159, 174)
        Me.cpImageGradientBegin.TabIndex = 6
        '
        'cpImageGradientMiddle
        '
        Me.cpImageGradientMiddle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cpImageGradientMiddle.Colour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpImageGradientMiddle.Description = smx.Language.Language.GetString("THEMEEDITOR", "ImageGradientMiddle")
        Me.cpImageGradientMiddle.Location = New System.Drawing.Point(171, 6)
        Me.cpImageGradientMiddle.MaximumSize = New System.Drawing.Size(159, 174)
        Me.cpImageGradientMiddle.MinimumSize = New System.Drawing.Size(159, 174)
        Me.cpImageGradientMiddle.Name = "cpImageGradientMiddle"
        Me.cpImageGradientMiddle.Size = New System.Drawing.Size(159, 174)
        Me.cpImageGradientMiddle.TabIndex = 5
        '
        'cpImageGradientEnd
        '
        Me.cpImageGradientEnd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cpImageGradientEnd.Colour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpImageGradientEnd.Description = smx.Language.Language.GetString("THEMEEDITOR", "ImageGradientEnding")
        Me.cpImageGradientEnd.Location = New System.Drawing.Point(336, 6)
        Me.cpImageGradientEnd.MaximumSize = New System.Drawing.Size(159, 174)
        Me.cpImageGradientEnd.MinimumSize = New System.Drawing.Size(159, 174)
        Me.cpImageGradientEnd.Name = "cpImageGradientEnd"
        Me.cpImageGradientEnd.Size = New System.Drawing.Size(159, 174)
        Me.cpImageGradientEnd.TabIndex = 1
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.cpMenuBackground)
        Me.TabPage4.Controls.Add(Me.cpHighlight)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(521, 189)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = smx.Language.Language.GetString("THEMEEDITOR", "Background")
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'cpMenuBackground
        '
        Me.cpMenuBackground.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cpMenuBackground.Colour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpMenuBackground.Description = smx.Language.Language.GetString("THEMEEDITOR", "MenuBackground")
        Me.cpMenuBackground.Location = New System.Drawing.Point(6, 6)
        Me.cpMenuBackground.MaximumSize = New System.Drawing.Size(159, 174)
        Me.cpMenuBackground.MinimumSize = New System.Drawing.Size(159, 174)
        Me.cpMenuBackground.Name = "cpMenuBackground"
        Me.cpMenuBackground.Size = New System.Drawing.Size(159, 174)
        Me.cpMenuBackground.TabIndex = 2
        '
        'cpHighlight
        '
        Me.cpHighlight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cpHighlight.Colour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpHighlight.Description = smx.Language.Language.GetString("THEMEEDITOR", "Highlight")
        Me.cpHighlight.Location = New System.Drawing.Point(171, 6)
        Me.cpHighlight.MaximumSize = New System.Drawing.Size(159, 174)
        Me.cpHighlight.MinimumSize = New System.Drawing.Size(159, 174)
        Me.cpHighlight.Name = "cpHighlight"
        Me.cpHighlight.Size = New System.Drawing.Size(159, 174)
        Me.cpHighlight.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.cpSeperator)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(521, 189)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = smx.Language.Language.GetString("THEMEEDITOR", "Miscellaneous")
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'cpSeperator
        '
        Me.cpSeperator.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cpSeperator.Colour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpSeperator.Description = smx.Language.Language.GetString("THEMEEDITOR", "Seperator")
        Me.cpSeperator.Location = New System.Drawing.Point(6, 6)
        Me.cpSeperator.MaximumSize = New System.Drawing.Size(159, 174)
        Me.cpSeperator.MinimumSize = New System.Drawing.Size(159, 174)
        Me.cpSeperator.Name = "cpSeperator"
        Me.cpSeperator.Size = New System.Drawing.Size(159, 174)
        Me.cpSeperator.TabIndex = 7
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.cpArrowHighlighted)
        Me.TabPage6.Controls.Add(Me.cpArrowNormal)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(521, 189)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = smx.Language.Language.GetString("THEMEEDITOR", "Arrow")
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'cpArrowHighlighted
        '
        Me.cpArrowHighlighted.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cpArrowHighlighted.Colour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpArrowHighlighted.Description = smx.Language.Language.GetString("THEMEEDITOR", "ArrowHighlighted")
        Me.cpArrowHighlighted.Location = New System.Drawing.Point(171, 6)
        Me.cpArrowHighlighted.MaximumSize = New System.Drawing.Size(159, 174)
        Me.cpArrowHighlighted.MinimumSize = New System.Drawing.Size(159, 174)
        Me.cpArrowHighlighted.Name = "cpArrowHighlighted"
        Me.cpArrowHighlighted.Size = New System.Drawing.Size(159, 174)
        Me.cpArrowHighlighted.TabIndex = 0
        '
        'cpArrowNormal
        '
        Me.cpArrowNormal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cpArrowNormal.Colour = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cpArrowNormal.Description = smx.Language.Language.GetString("THEMEEDITOR", "ArrowNormal")
        Me.cpArrowNormal.Location = New System.Drawing.Point(6, 6)
        Me.cpArrowNormal.MaximumSize = New System.Drawing.Size(159, 174)
        Me.cpArrowNormal.MinimumSize = New System.Drawing.Size(159, 174)
        Me.cpArrowNormal.Name = "cpArrowNormal"
        Me.cpArrowNormal.Size = New System.Drawing.Size(159, 174)
        Me.cpArrowNormal.TabIndex = 0
        '
        'CustomColourBox13
        '
        Me.CustomColourBox13.AllowDrop = True
        Me.CustomColourBox13.BackColor = System.Drawing.Color.White
        Me.CustomColourBox13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomColourBox13.Location = New System.Drawing.Point(462, 226)
        Me.CustomColourBox13.MaximumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox13.MinimumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox13.Name = "CustomColourBox13"
        Me.CustomColourBox13.Size = New System.Drawing.Size(32, 32)
        Me.CustomColourBox13.TabIndex = 9
        '
        'CustomColourBox12
        '
        Me.CustomColourBox12.AllowDrop = True
        Me.CustomColourBox12.BackColor = System.Drawing.Color.White
        Me.CustomColourBox12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomColourBox12.Location = New System.Drawing.Point(424, 226)
        Me.CustomColourBox12.MaximumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox12.MinimumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox12.Name = "CustomColourBox12"
        Me.CustomColourBox12.Size = New System.Drawing.Size(32, 32)
        Me.CustomColourBox12.TabIndex = 9
        '
        'CustomColourBox11
        '
        Me.CustomColourBox11.AllowDrop = True
        Me.CustomColourBox11.BackColor = System.Drawing.Color.White
        Me.CustomColourBox11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomColourBox11.Location = New System.Drawing.Point(386, 226)
        Me.CustomColourBox11.MaximumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox11.MinimumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox11.Name = "CustomColourBox11"
        Me.CustomColourBox11.Size = New System.Drawing.Size(32, 32)
        Me.CustomColourBox11.TabIndex = 9
        '
        'CustomColourBox10
        '
        Me.CustomColourBox10.AllowDrop = True
        Me.CustomColourBox10.BackColor = System.Drawing.Color.White
        Me.CustomColourBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomColourBox10.Location = New System.Drawing.Point(348, 226)
        Me.CustomColourBox10.MaximumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox10.MinimumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox10.Name = "CustomColourBox10"
        Me.CustomColourBox10.Size = New System.Drawing.Size(32, 32)
        Me.CustomColourBox10.TabIndex = 9
        '
        'CustomColourBox9
        '
        Me.CustomColourBox9.AllowDrop = True
        Me.CustomColourBox9.BackColor = System.Drawing.Color.White
        Me.CustomColourBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomColourBox9.Location = New System.Drawing.Point(310, 226)
        Me.CustomColourBox9.MaximumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox9.MinimumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox9.Name = "CustomColourBox9"
        Me.CustomColourBox9.Size = New System.Drawing.Size(32, 32)
        Me.CustomColourBox9.TabIndex = 9
        '
        'CustomColourBox8
        '
        Me.CustomColourBox8.AllowDrop = True
        Me.CustomColourBox8.BackColor = System.Drawing.Color.White
        Me.CustomColourBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomColourBox8.Location = New System.Drawing.Point(272, 226)
        Me.CustomColourBox8.MaximumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox8.MinimumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox8.Name = "CustomColourBox8"
        Me.CustomColourBox8.Size = New System.Drawing.Size(32, 32)
        Me.CustomColourBox8.TabIndex = 9
        '
        'CustomColourBox7
        '
        Me.CustomColourBox7.AllowDrop = True
        Me.CustomColourBox7.BackColor = System.Drawing.Color.White
        Me.CustomColourBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomColourBox7.Location = New System.Drawing.Point(234, 226)
        Me.CustomColourBox7.MaximumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox7.MinimumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox7.Name = "CustomColourBox7"
        Me.CustomColourBox7.Size = New System.Drawing.Size(32, 32)
        Me.CustomColourBox7.TabIndex = 9
        '
        'CustomColourBox6
        '
        Me.CustomColourBox6.AllowDrop = True
        Me.CustomColourBox6.BackColor = System.Drawing.Color.White
        Me.CustomColourBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomColourBox6.Location = New System.Drawing.Point(196, 226)
        Me.CustomColourBox6.MaximumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox6.MinimumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox6.Name = "CustomColourBox6"
        Me.CustomColourBox6.Size = New System.Drawing.Size(32, 32)
        Me.CustomColourBox6.TabIndex = 9
        '
        'CustomColourBox5
        '
        Me.CustomColourBox5.AllowDrop = True
        Me.CustomColourBox5.BackColor = System.Drawing.Color.White
        Me.CustomColourBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomColourBox5.Location = New System.Drawing.Point(158, 226)
        Me.CustomColourBox5.MaximumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox5.MinimumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox5.Name = "CustomColourBox5"
        Me.CustomColourBox5.Size = New System.Drawing.Size(32, 32)
        Me.CustomColourBox5.TabIndex = 9
        '
        'CustomColourBox4
        '
        Me.CustomColourBox4.AllowDrop = True
        Me.CustomColourBox4.BackColor = System.Drawing.Color.White
        Me.CustomColourBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomColourBox4.Location = New System.Drawing.Point(120, 226)
        Me.CustomColourBox4.MaximumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox4.MinimumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox4.Name = "CustomColourBox4"
        Me.CustomColourBox4.Size = New System.Drawing.Size(32, 32)
        Me.CustomColourBox4.TabIndex = 9
        '
        'CustomColourBox3
        '
        Me.CustomColourBox3.AllowDrop = True
        Me.CustomColourBox3.BackColor = System.Drawing.Color.White
        Me.CustomColourBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomColourBox3.Location = New System.Drawing.Point(82, 226)
        Me.CustomColourBox3.MaximumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox3.MinimumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox3.Name = "CustomColourBox3"
        Me.CustomColourBox3.Size = New System.Drawing.Size(32, 32)
        Me.CustomColourBox3.TabIndex = 9
        '
        'CustomColourBox2
        '
        Me.CustomColourBox2.AllowDrop = True
        Me.CustomColourBox2.BackColor = System.Drawing.Color.White
        Me.CustomColourBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomColourBox2.Location = New System.Drawing.Point(44, 226)
        Me.CustomColourBox2.MaximumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox2.MinimumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox2.Name = "CustomColourBox2"
        Me.CustomColourBox2.Size = New System.Drawing.Size(32, 32)
        Me.CustomColourBox2.TabIndex = 9
        '
        'CustomColourBox1
        '
        Me.CustomColourBox1.AllowDrop = True
        Me.CustomColourBox1.BackColor = System.Drawing.Color.White
        Me.CustomColourBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomColourBox1.Location = New System.Drawing.Point(6, 226)
        Me.CustomColourBox1.MaximumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox1.MinimumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox1.Name = "CustomColourBox1"
        Me.CustomColourBox1.Size = New System.Drawing.Size(32, 32)
        Me.CustomColourBox1.TabIndex = 9
        '
        'CustomColourBox14
        '
        Me.CustomColourBox14.AllowDrop = True
        Me.CustomColourBox14.BackColor = System.Drawing.Color.White
        Me.CustomColourBox14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CustomColourBox14.Location = New System.Drawing.Point(500, 226)
        Me.CustomColourBox14.MaximumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox14.MinimumSize = New System.Drawing.Size(32, 32)
        Me.CustomColourBox14.Name = "CustomColourBox14"
        Me.CustomColourBox14.Size = New System.Drawing.Size(32, 32)
        Me.CustomColourBox14.TabIndex = 9
        '
        'ThemeEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CustomColourBox14)
        Me.Controls.Add(Me.CustomColourBox13)
        Me.Controls.Add(Me.CustomColourBox12)
        Me.Controls.Add(Me.CustomColourBox11)
        Me.Controls.Add(Me.CustomColourBox10)
        Me.Controls.Add(Me.CustomColourBox9)
        Me.Controls.Add(Me.CustomColourBox8)
        Me.Controls.Add(Me.CustomColourBox7)
        Me.Controls.Add(Me.CustomColourBox6)
        Me.Controls.Add(Me.CustomColourBox5)
        Me.Controls.Add(Me.CustomColourBox4)
        Me.Controls.Add(Me.CustomColourBox3)
        Me.Controls.Add(Me.CustomColourBox2)
        Me.Controls.Add(Me.CustomColourBox1)
        Me.Controls.Add(Me.tcMain)
        Me.Name = "ThemeEditor"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.Size = New System.Drawing.Size(539, 268)
        Me.tcMain.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cpHighlight As StartMenuEx.ColorPicker
    Friend WithEvents cpImageGradientEnd As StartMenuEx.ColorPicker
    Friend WithEvents cpMenuBackground As StartMenuEx.ColorPicker
    Friend WithEvents cpMenuBorderLine As StartMenuEx.ColorPicker
    Friend WithEvents cpMenuItemBorderLine As StartMenuEx.ColorPicker
    Friend WithEvents cpImageGradientMiddle As StartMenuEx.ColorPicker
    Friend WithEvents cpImageGradientBegin As StartMenuEx.ColorPicker
    Friend WithEvents cpSeperator As StartMenuEx.ColorPicker
    Friend WithEvents cpText As StartMenuEx.ColorPicker
    Friend WithEvents cpTextHighlight As StartMenuEx.ColorPicker
    Friend WithEvents tcMain As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents cpArrowHighlighted As StartMenuEx.ColorPicker
    Friend WithEvents cpArrowNormal As StartMenuEx.ColorPicker
    Friend WithEvents CustomColourBox1 As StartMenuEx.CustomColourBox
    Friend WithEvents CustomColourBox2 As StartMenuEx.CustomColourBox
    Friend WithEvents CustomColourBox3 As StartMenuEx.CustomColourBox
    Friend WithEvents CustomColourBox4 As StartMenuEx.CustomColourBox
    Friend WithEvents CustomColourBox5 As StartMenuEx.CustomColourBox
    Friend WithEvents CustomColourBox6 As StartMenuEx.CustomColourBox
    Friend WithEvents CustomColourBox7 As StartMenuEx.CustomColourBox
    Friend WithEvents CustomColourBox8 As StartMenuEx.CustomColourBox
    Friend WithEvents CustomColourBox9 As StartMenuEx.CustomColourBox
    Friend WithEvents CustomColourBox10 As StartMenuEx.CustomColourBox
    Friend WithEvents CustomColourBox11 As StartMenuEx.CustomColourBox
    Friend WithEvents CustomColourBox12 As StartMenuEx.CustomColourBox
    Friend WithEvents CustomColourBox13 As StartMenuEx.CustomColourBox
    Friend WithEvents CustomColourBox14 As StartMenuEx.CustomColourBox

End Class
