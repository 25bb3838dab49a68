' Colors keywords in a RichTextBox by painting a range black and then recoloring each occurrence
' of each listed text. A nested helper saves the selection and scroll position, freezes drawing,
' and restores them afterwards. LoadPluginHighlights fills the list by scanning assemblies beside
' the executable for public types that derive directly from StartMenuExMenuItem. It turns their
' names into "[Name]" headers and their property names into "Name=" keys. Highlight then matches
' that list against the box's text, either the whole text or only the current line, with Stabilize
' and DeStabilize paired on one helper instance around each coloring.
Imports System.IO
Imports System.Reflection
Imports smx.MenuSystem

Friend Class RTFHighlighter
    ''' <summary>
    ''' Entries are applied in list order, so where two matches overlap the later entry's color
    ''' wins.
    ''' </summary>
    Public Highlights As List(Of HighlightInfo)
    ''' <summary>
    ''' Chooses between an ordinal and an ordinal ignore-case search in Highlight.
    ''' </summary>
    Public CaseSensitive As Boolean

    Public Sub New(ByVal CaseSensitive As Boolean)
        Highlights = New List(Of HighlightInfo)
        Me.CaseSensitive = CaseSensitive
    End Sub

    ''' <summary>
    ''' Moves Start forward and shrinks Length by the value from GetNewLineCount, so Start + Length
    ''' stays the same.
    ''' </summary>
    Private Shared Sub GetRealStartAndLength(ByRef Start As Integer, ByRef Length As Integer, ByVal Text As String)
        Dim NewLineCount As Integer = GetNewLineCount(Text)
        Start = Start + NewLineCount
        Length = Length - NewLineCount
    End Sub

    Private Shared Function GetNewLineCount(ByVal Text As String) As Integer
        If Text.IndexOf(vbNewLine) = -1 Then Return 0
        ' Returns the characters removed by stripping CR LF pairs, which is two per pair: "a" &
        ' vbNewLine & "b" is 4 long and "ab" is 2, giving 2.
        Return Text.Length - Text.Replace(vbNewLine, vbNullString).Length
    End Function

    ''' <summary>
    ''' Colors one range and leaves the selection and scroll where they were; Start and Length go
    ''' straight to Select.
    ''' </summary>
    Public Shared Sub HighlightColor(ByVal RichTextBox As RichTextBox, ByVal Start As Integer, ByVal Length As Integer, ByVal Color As Color)
        Dim stab = New RTBStabilizer(RichTextBox)
        stab.Stabilize()

        RichTextBox.Select(Start, Length)
        RichTextBox.SelectionColor = Color

        stab.DeStabilize()
    End Sub

    Public Sub Highlight(ByVal RichTextBox As RichTextBox, ByVal SingleLine As Boolean)
        ' Returning before Stabilize means an empty box is never locked.
        If RichTextBox.TextLength = 0 Then Return

        Dim length As Integer, start As Integer
        Dim Text As String = RichTextBox.Text

        Dim stab = New RTBStabilizer(RichTextBox)
        stab.Stabilize()

        If SingleLine Then
            start = RichTextBox.GetFirstCharIndexOfCurrentLine()
            ' Up to the end of the text line, which word wrap may show on several screen lines.
            length = If(Text.IndexOf(vbLf, start) = -1, Text.Length, Text.IndexOf(vbLf, start)) - start
        Else
            start = 0
            length = RichTextBox.TextLength
        End If

        ' The range is reset to black first, so text that no longer matches loses its old color.
        RichTextBox.Select(start, length)
        RichTextBox.SelectionColor = Color.Black

        Dim hi As HighlightInfo

        Dim i As Integer, done As Boolean

        For Each hi In Highlights
            ' Each entry searches again from start, so in single-line mode no match before the
            ' current line is found.
            i = start : done = False
            While (Not done)
                If CaseSensitive Then
                    i = Text.IndexOf(hi.HighlightText, i)
                Else
                    i = Text.IndexOf(hi.HighlightText, i, StringComparison.OrdinalIgnoreCase)
                End If
                ' A match only has to start before start + length, so one that begins inside the
                ' line and runs past its end is colored in full.
                If (Not i = -1) And (i < (start + length)) Then
                    RichTextBox.Select(i, hi.HighlightText.Length)
                    RichTextBox.SelectionColor = hi.Colour
                    ' Advancing by one instead of by the match length finds overlapping matches:
                    ' "aa" in "aaa" is colored at 0 and again at 1.
                    i = i + 1
                Else
                    done = True
                End If
            End While
        Next

        stab.DeStabilize()
    End Sub

    ''' <summary>
    ''' Stabilize must run before DeStabilize on the same instance, because DeStabilize writes back
    ''' the values that Stabilize stored.
    ''' </summary>
    Private Class RTBStabilizer
        Private Declare Function LockWindowUpdate Lib "user32" (ByVal hWnd As IntPtr) As Integer
        Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" _
            (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Private Declare Function GetScrollPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Integer) As Integer
        Private Declare Function SetScrollPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Integer, ByVal nPos As Integer, ByVal bRedraw As Boolean) As Integer
        Private Declare Function PostMessageA Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
        Private Const SB_THUMBPOSITION As Integer = 4
        Private Const SBS_HORZ As Integer = 0
        Private Const SBS_VERT As Integer = 1
        Private Const WM_SETREDRAW As Integer = 11
        Private Const WM_VSCROLL As Int32 = &H115
        Private Const WM_HSCROLL As Int32 = &H114

        Private RichTextBox As RichTextBox
        Private oldStart As Integer, oldLength As Integer
        Private scrollX As Integer, scrollY As Integer

        Public Sub New(ByVal RichTextBox As RichTextBox)
            Me.RichTextBox = RichTextBox
        End Sub

        Public Sub Stabilize()
            scrollX = GetScrollPos(RichTextBox.Handle, SBS_HORZ)
            scrollY = GetScrollPos(RichTextBox.Handle, SBS_VERT)
            oldStart = RichTextBox.SelectionStart
            oldLength = RichTextBox.SelectionLength

            ' Painting of the box is frozen, so the selection changes made while coloring are not
            ' drawn.
            LockWindowUpdate(RichTextBox.Handle)
        End Sub

        Public Sub DeStabilize()
            ' Restores the caret and selection that the coloring Select calls replaced.
            RichTextBox.SelectionStart = oldStart
            RichTextBox.SelectionLength = oldLength

            SetScrollPos(RichTextBox.Handle, SBS_HORZ, scrollX, True)
            ' SetScrollPos only moves the scroll bar, so a posted scroll message is needed to move
            ' the content too. The low word holds SB_THUMBPOSITION and the high word the position:
            ' position 3 gives 4 Or 3 << 16 = 196612; the shift keeps positions of 32768 and more.
            PostMessageA(RichTextBox.Handle, WM_HSCROLL, SB_THUMBPOSITION Or (scrollX << 16), 0)

            SetScrollPos(RichTextBox.Handle, SBS_VERT, scrollY, True)
            PostMessageA(RichTextBox.Handle, WM_VSCROLL, SB_THUMBPOSITION Or (scrollY << 16), 0)

            ' Passing Nothing ends the lock and lets the box repaint.
            LockWindowUpdate(Nothing)
        End Sub
    End Class


    ''' <summary>
    ''' Holds one text to find and the color to give each occurrence of it.
    ''' </summary>
    Public Class HighlightInfo
        Public HighlightText As String
        Public Colour As Color

        Public Sub New(ByVal HighlightText As String, ByVal Colour As Color)
            Me.HighlightText = HighlightText
            Me.Colour = Colour
        End Sub
    End Class

    Public Sub LoadPluginHighlights()
        Dim properties As New List(Of StartMenuExMenuItem.ItemProperty)
        Dim ClassNames As New List(Of String)
        ' Every file in the startup folder is tried, and any file that throws in LoadFrom is
        ' skipped by the empty Catch.
        For Each filename As String In Directory.GetFiles(Application.StartupPath)
            Dim asm As [Assembly] = Nothing
            Try
                asm = [Assembly].LoadFrom(filename)
            Catch ex As Exception
            End Try
            If Not asm Is Nothing Then
                Dim types As Type()
                Try
                    types = asm.GetTypes
                Catch ex As ReflectionTypeLoadException
                    ' A type whose dependency is missing is Nothing here; the others are read.
                    types = ex.Types
                End Try
                For Each t As Type In types
                    If t IsNot Nothing AndAlso t.IsPublic Then
                        ' Only the base type's name is compared, so just direct subclasses count,
                        ' and a class of that name from another namespace also matches.
                        If (Not t.BaseType Is Nothing) AndAlso t.BaseType.Name = "StartMenuExMenuItem" Then
                            ClassNames.Add(t.Name)
                            ' Creates an instance through the public parameterless constructor
                            ' only to read its Properties list.
                            Dim MenuItem As StartMenuExMenuItem = CType(t.InvokeMember(Nothing, BindingFlags.CreateInstance, Nothing, Nothing, Nothing, Nothing), StartMenuExMenuItem)
                            If Not MenuItem.Properties Is Nothing Then properties.AddRange(MenuItem.Properties)
                        End If
                    End If
                Next
            End If
        Next
        ' Both loops share this collection, so a text is added once even when several plugins
        ' define the same class or property name; Contains here is case-sensitive.
        Dim added As New Specialized.StringCollection
        Dim s As String
        For Each className As String In ClassNames
            s = "[" & className & "]"
            If Not added.Contains(s) Then
                added.Add(s)
                Highlights.Add(New HighlightInfo(s, Color.Blue))
            End If
        Next
        Dim stringname As String
        For Each Prop As StartMenuExMenuItem.ItemProperty In properties
            stringname = Prop.Name & "="
            If Not added.Contains(stringname) Then
                added.Add(stringname)
                Highlights.Add(New HighlightInfo(stringname, Color.Green))
            End If
        Next
    End Sub

End Class
