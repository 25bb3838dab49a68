' Supplies menu colors to WinForms ToolStrip painting from a Theme that can be read from and
' written to disk. Theme keeps each color as a public ARGB integer field, which XmlSerializer
' picks up, behind an XmlIgnore Color property that the rest of the code uses. Load accepts either
' an XML-serialized theme or an INI file with a Theme section, and rewrites an XML file as INI
' through Save. StartMenuExColorTable reads the Theme on every property access, and
' StartMenuExMenuItemRenderer casts its color table back to that type to pick text and arrow
' colors by selection state.
Imports System.Xml.Serialization
Imports System.IO


Namespace smx.Themes
    ''' <summary>
    ''' Holds a reference to the Theme rather than copies of its colors, so a change to the Theme
    ''' shows up on the next repaint without building a new table.
    ''' </summary>
    Public Class StartMenuExColorTable
        Inherits ProfessionalColorTable

        Private currentTheme As Theme

        Public Sub New(ByVal theme As Theme)
            Me.currentTheme = theme
        End Sub

        ''' <summary>
        ''' Not an override, since ProfessionalColorTable has no text or arrow colors. This and the
        ''' next three properties are read by StartMenuExMenuItemRenderer through a cast of its
        ''' ColorTable.
        ''' </summary>
        Public ReadOnly Property MenuText() As Color
            Get
                Return currentTheme.Text
            End Get
        End Property

        Public ReadOnly Property MenuTextHighlighted() As Color
            Get
                Return currentTheme.TextHighlighted
            End Get
        End Property

        Public ReadOnly Property Arrow() As Color
            Get
                Return currentTheme.Arrow
            End Get
        End Property

        Public ReadOnly Property ArrowHighlighted() As Color
            Get
                Return currentTheme.ArrowHighlighted
            End Get
        End Property

        Public Overrides ReadOnly Property ImageMarginGradientBegin() As Color
            Get
                Return currentTheme.ImageGradientBegin
            End Get
        End Property

        Public Overrides ReadOnly Property ImageMarginGradientEnd() As Color
            Get
                Return currentTheme.ImageGradientEnd
            End Get
        End Property

        Public Overrides ReadOnly Property ImageMarginGradientMiddle() As Color
            Get
                Return currentTheme.ImageGradientMiddle
            End Get
        End Property

        Public Overrides ReadOnly Property MenuBorder() As Color
            Get
                Return currentTheme.MenuBorder
            End Get
        End Property

        Public Overrides ReadOnly Property MenuItemBorder() As Color
            Get
                Return currentTheme.MenuItemBorder
            End Get
        End Property

        Public Overrides ReadOnly Property MenuItemSelected() As Color
            Get
                Return currentTheme.Highlight
            End Get
        End Property

        ''' <summary>
        ''' Only the dark separator color is mapped, so SeparatorLight keeps the base
        ''' ProfessionalColorTable value.
        ''' </summary>
        Public Overrides ReadOnly Property SeparatorDark() As Color
            Get
                Return currentTheme.Seperator
            End Get
        End Property

        Public Overrides ReadOnly Property ToolStripDropDownBackground() As Color
            Get
                Return currentTheme.MenuBackground
            End Get
        End Property

    End Class

    Public Class StartMenuExMenuItemRenderer
        Inherits ToolStripProfessionalRenderer

        ''' <summary>
        ''' The table passed here must be a StartMenuExColorTable. The text and arrow overrides cast
        ''' ColorTable to that type and throw InvalidCastException for any other
        ''' ProfessionalColorTable.
        ''' </summary>
        Public Sub New(ByVal professionalColorTable As ProfessionalColorTable)
            MyBase.New(professionalColorTable)
        End Sub

        Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
            MyBase.OnRenderMenuItemBackground(e)

            ' Header items are matched by runtime type name, so a class with any other name gets
            ' no strip. After the normal background, a dotted strip 4 pixels high is drawn from x
            ' = 4 and centered vertically.
            If e.Item.GetType().Name = "StartMenuExHeaderItem" Then
                ' For example, a 22-pixel item gives 22 / 2 - 2 = 9, so the strip covers y 9 to
                ' 13. For a 23-pixel item, CInt rounds 9.5 to the even value 10.
                Dim rect As New Rectangle(4, CInt(e.Item.Bounds.Height / 2 - 2), e.Item.Bounds.Width - 4, 4)
                ControlPaint.DrawGrid(e.Graphics, rect, New Size(2, 2), Color.Transparent)
            End If

        End Sub

        Protected Overrides Sub OnRenderItemText(ByVal e As System.Windows.Forms.ToolStripItemTextRenderEventArgs)
            ' Header items show no text at all, only the strip drawn in
            ' OnRenderMenuItemBackground.
            If e.Item.GetType().Name = "StartMenuExHeaderItem" Then
                Exit Sub
            End If

            ' Either Selected or Pressed counts as highlighted.
            If e.Item.Selected OrElse e.Item.Pressed Then
                e.TextColor = (CType(Me.ColorTable, StartMenuExColorTable)).MenuTextHighlighted
            Else
                e.TextColor = (CType(Me.ColorTable, StartMenuExColorTable)).MenuText
            End If

            MyBase.OnRenderItemText(e)
        End Sub

        ''' <summary>
        ''' Submenu arrows follow the same selection rule as the text.
        ''' </summary>
        Protected Overrides Sub OnRenderArrow(ByVal e As System.Windows.Forms.ToolStripArrowRenderEventArgs)
            If e.Item.Selected OrElse e.Item.Pressed Then
                e.ArrowColor = (CType(Me.ColorTable, StartMenuExColorTable)).ArrowHighlighted
            Else
                e.ArrowColor = (CType(Me.ColorTable, StartMenuExColorTable)).Arrow
            End If

            MyBase.OnRenderArrow(e)
        End Sub
    End Class

    ''' <summary>
    ''' Theme has only the implicit parameterless constructor, which XmlSerializer needs in order to
    ''' build instances in Load.
    ''' </summary>
    Public Class Theme
        ''' <summary>
        ''' This field is declared first because field initializers run in declaration order and the
        ''' fields below read their defaults from it. Because it is private, it is not serialized.
        ''' </summary>
        Private defaultColorTable As New ProfessionalColorTable

        ''' <summary>
        ''' These fields are public so XmlSerializer writes and reads them. Each holds a signed
        ''' Color.ToArgb value; text and highlighted text both start as SystemColors.MenuText, and
        ''' the fields below start from the stock professional renderer colors.
        ''' </summary>
        Public _Text As Integer = SystemColors.MenuText.ToArgb()
        Public _TextHighlighted As Integer = SystemColors.MenuText.ToArgb()

        Public _Arrow As Integer = SystemColors.MenuText.ToArgb()
        Public _ArrowHighlighted As Integer = SystemColors.HighlightText.ToArgb()

        Public _ImageGradientBegin As Integer = defaultColorTable.ImageMarginGradientBegin.ToArgb()
        Public _ImageGradientEnd As Integer = defaultColorTable.ImageMarginGradientEnd.ToArgb()
        Public _ImageGradientMiddle As Integer = defaultColorTable.ImageMarginGradientMiddle.ToArgb()

        Public _MenuBorder As Integer = defaultColorTable.MenuBorder.ToArgb()
        Public _MenuItemBorder As Integer = defaultColorTable.MenuItemBorder.ToArgb()
        Public _Highlight As Integer = defaultColorTable.MenuItemSelected.ToArgb()
        Public _Seperator As Integer = defaultColorTable.SeparatorDark.ToArgb()
        Public _MenuBackground As Integer = defaultColorTable.ToolStripDropDownBackground.ToArgb()

        ''' <summary>
        ''' Tries XML first, then INI, both against the same path. If both attempts throw, no Return
        ''' is reached and the caller gets Nothing.
        ''' </summary>
        Public Shared Function Load(ByVal FileName As String) As Theme

            Try
                Dim xml As String = My.Computer.FileSystem.ReadAllText(FileName)
                Dim serializer As New XmlSerializer(GetType(Theme))
                Dim loaded As Theme = CType(serializer.Deserialize(New StringReader(xml)), Theme)
                ' An exception here falls through to the INI attempt. A file that can't be
                ' rewritten still gives the theme it holds.
                Try
                    ' Save deletes the file and writes INI keys, so a theme loaded from XML is
                    ' converted to INI format on disk.
                    loaded.Save(FileName)
                Catch
                End Try

                Return loaded
            Catch exc As Exception
            End Try

            ' Reached when the file does not deserialize as XML. Every key is read from the Theme
            ' section.
            Try
                Dim ini As New INI(FileName)
                Dim iniTheme As New Theme
                With iniTheme
                    ' Each key is parsed on its own, so a single unparsable value abandons the
                    ' whole INI theme and Load returns Nothing.
                    .Text = ini.Read("Theme", "Text")
                    .TextHighlighted = ini.Read("Theme", "TextHighlighted")
                    .Arrow = ini.Read("Theme", "Arrow")
                    .ArrowHighlighted = ini.Read("Theme", "ArrowHighlighted")
                    .ImageGradientBegin = ini.Read("Theme", "ImageGradientBegin")
                    .ImageGradientEnd = ini.Read("Theme", "ImageGradientEnd")
                    .ImageGradientMiddle = ini.Read("Theme", "ImageGradientMiddle")
                    .MenuBorder = ini.Read("Theme", "MenuBorder")
                    .MenuItemBorder = ini.Read("Theme", "MenuItemBorder")
                    .Highlight = ini.Read("Theme", "Highlight")
                    .Seperator = ini.Read("Theme", "Seperator")
                    .MenuBackground = ini.Read("Theme", "MenuBackground")
                End With

                Return iniTheme
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Writes every color as the decimal text of its signed ARGB integer, which INI.Read parses
        ''' back with CInt. Opaque white, for example, is stored as -1 and read back as
        ''' Color.FromArgb(-1).
        ''' </summary>
        Public Sub Save(ByVal FileName As String)
            ' The file is deleted first so that no XML text or stale keys remain. The profile API
            ' then creates a fresh file that holds only the Theme section.
            If File.Exists(FileName) Then : File.Delete(FileName) : End If

            Dim ini As New INI(FileName)
            With Me
                ini.Write("Theme", "Text", .Text.ToArgb.ToString)
                ini.Write("Theme", "TextHighlighted", .TextHighlighted.ToArgb.ToString)
                ini.Write("Theme", "Arrow", .Arrow.ToArgb.ToString)
                ini.Write("Theme", "ArrowHighlighted", .ArrowHighlighted.ToArgb.ToString)
                ini.Write("Theme", "ImageGradientBegin", .ImageGradientBegin.ToArgb.ToString)
                ini.Write("Theme", "ImageGradientEnd", .ImageGradientEnd.ToArgb.ToString)
                ini.Write("Theme", "ImageGradientMiddle", .ImageGradientMiddle.ToArgb.ToString)
                ini.Write("Theme", "MenuBorder", .MenuBorder.ToArgb.ToString)
                ini.Write("Theme", "MenuItemBorder", .MenuItemBorder.ToArgb.ToString)
                ini.Write("Theme", "Highlight", .Highlight.ToArgb.ToString)
                ini.Write("Theme", "Seperator", .Seperator.ToArgb.ToString)
                ini.Write("Theme", "MenuBackground", .MenuBackground.ToArgb.ToString)
            End With
        End Sub


#Region " Properties "

        ''' <summary>
        ''' XmlIgnore keeps the Color out of the XML, and the _Text field carries the value instead.
        ''' Each property below follows the same pattern.
        ''' </summary>
        <XmlIgnore()> _
        Public Property Text() As Color
            Get
                Return Color.FromArgb(_Text)
            End Get
            Set(ByVal Value As Color)
                _Text = Value.ToArgb
            End Set
        End Property

        <XmlIgnore()> _
        Public Property TextHighlighted() As Color
            Get
                Return Color.FromArgb(_TextHighlighted)
            End Get
            Set(ByVal Value As Color)
                _TextHighlighted = Value.ToArgb
            End Set
        End Property

        <XmlIgnore()> _
        Public Property Arrow() As Color
            Get
                Return Color.FromArgb(_Arrow)
            End Get
            Set(ByVal Value As Color)
                _Arrow = Value.ToArgb
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ArrowHighlighted() As Color
            Get
                Return Color.FromArgb(_ArrowHighlighted)
            End Get
            Set(ByVal Value As Color)
                _ArrowHighlighted = Value.ToArgb
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ImageGradientBegin() As Color
            Get
                Return Color.FromArgb(_ImageGradientBegin)
            End Get
            Set(ByVal Value As Color)
                _ImageGradientBegin = Value.ToArgb
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ImageGradientEnd() As Color
            Get
                Return Color.FromArgb(_ImageGradientEnd)
            End Get
            Set(ByVal Value As Color)
                _ImageGradientEnd = Value.ToArgb
            End Set
        End Property


        <XmlIgnore()> _
        Public Property ImageGradientMiddle() As Color
            Get
                Return Color.FromArgb(_ImageGradientMiddle)
            End Get
            Set(ByVal Value As Color)
                _ImageGradientMiddle = Value.ToArgb
            End Set
        End Property

        <XmlIgnore()> _
        Public Property MenuBorder() As Color
            Get
                Return Color.FromArgb(_MenuBorder)
            End Get
            Set(ByVal Value As Color)
                _MenuBorder = Value.ToArgb
            End Set
        End Property

        <XmlIgnore()> _
        Public Property MenuItemBorder() As Color
            Get
                Return Color.FromArgb(_MenuItemBorder)
            End Get
            Set(ByVal Value As Color)
                _MenuItemBorder = Value.ToArgb
            End Set
        End Property

        <XmlIgnore()> _
        Public Property Highlight() As Color
            Get
                Return Color.FromArgb(_Highlight)
            End Get
            Set(ByVal Value As Color)
                _Highlight = Value.ToArgb
            End Set
        End Property

        <XmlIgnore()> _
        Public Property Seperator() As Color
            Get
                Return Color.FromArgb(_Seperator)
            End Get
            Set(ByVal Value As Color)
                _Seperator = Value.ToArgb
            End Set
        End Property


        <XmlIgnore()> _
        Public Property MenuBackground() As Color
            Get
                Return Color.FromArgb(_MenuBackground)
            End Get
            Set(ByVal Value As Color)
                _MenuBackground = Value.ToArgb
            End Set
        End Property


#End Region

#Region " INI Parser "
        ''' <summary>
        ''' Wraps the Win32 private-profile API for one file path. It holds no open handle, and each
        ''' call reaches the file by name.
        ''' </summary>
        Private Class INI

            Private iniPath As String

            ''' <summary>
            ''' These are the ANSI variants. VB marshals the ByVal String buffer so that the call's
            ''' output is copied back into it.
            ''' </summary>
            Private Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
            Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

            Sub New(ByVal path As String)
                Me.iniPath = path
            End Sub

            Public Function Read(ByVal section As String, ByVal key As String) As Color
                Dim ret As String = Nothing
                ' An ARGB integer needs at most 11 characters (for example -2147483648), so 255
                ' characters is enough.
                Dim buffer As New String(vbNullChar, 255)

                ' The return value is the number of characters copied, not counting the
                ' terminator. A missing key with a Nothing default yields 0.
                Dim count As Integer = GetPrivateProfileString(section, key, Nothing, buffer, 255, iniPath)
                If count > 0 Then : ret = buffer.Substring(0, count) : End If

                ' CInt(Nothing) is 0, so a missing key gives fully transparent black. Text that is
                ' not an integer throws InvalidCastException up to Load.
                Return Color.FromArgb(CInt(ret))
            End Function

            Public Sub Write(ByVal section As String, ByVal key As String, ByVal value As String)
                ' The API result is discarded, so Save gets no signal of whether the key was
                ' written.
                WritePrivateProfileString(section, key, value, iniPath)
            End Sub

        End Class

#End Region

    End Class

End Namespace
