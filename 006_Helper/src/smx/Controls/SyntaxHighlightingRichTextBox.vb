Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

Namespace smx.Controls
    ''' <summary>
    ''' Colours every occurrence of each entry in Highlights inside a RichTextBox. Matching is a
    ''' plain substring search, so a keyword also matches inside longer words.
    ''' </summary>
    Public Class RTFHighlighter
        Public Highlights As New List(Of HighlightInfo)
        Public CaseSensitive As Boolean

        Public Sub New(ByVal CaseSensitive As Boolean)
            Me.CaseSensitive = CaseSensitive
        End Sub

        ''' <summary>
        ''' Saves the scroll position and selection of a RichTextBox and freezes its painting, so
        ''' Select calls made while colouring neither flicker nor move the view. Stabilize and
        ''' DeStabilize must be called as a pair.
        ''' </summary>
        Private Class RTBStabilizer
            Private Declare Function LockWindowUpdate Lib "user32" (ByVal hWnd As IntPtr) As Integer
            Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
            Private Declare Function GetScrollPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Integer) As Integer
            Private Declare Function SetScrollPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Integer, ByVal nPos As Integer, ByVal bRedraw As Boolean) As Integer
            Private Declare Function PostMessageA Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
            Private Const SB_THUMBPOSITION As Integer = 4
            Private Const SBS_HORZ As Integer = 0
            Private Const SBS_VERT As Integer = 1
            Private Const WM_SETREDRAW As Integer = 11
            Private Const WM_VSCROLL As Integer = &H115
            Private Const WM_HSCROLL As Integer = &H114
            Private RichTextBox As RichTextBox
            Private oldStart, oldLength As Integer
            Private scrollX, scrollY As Integer
            Public Sub New(ByVal RichTextBox As RichTextBox)
                Me.RichTextBox = RichTextBox
            End Sub
            Public Sub Stabilize()
                scrollX = GetScrollPos(RichTextBox.Handle, SBS_HORZ)
                scrollY = GetScrollPos(RichTextBox.Handle, SBS_VERT)
                oldStart = RichTextBox.SelectionStart
                oldLength = RichTextBox.SelectionLength
                LockWindowUpdate(RichTextBox.Handle)
            End Sub
            Public Sub DeStabilize()
                ' The selection is restored before the scroll position because setting the
                ' selection can scroll the caret into view. The saved scroll values then override
                ' that.
                RichTextBox.SelectionStart = oldStart
                RichTextBox.SelectionLength = oldLength
                SetScrollPos(RichTextBox.Handle, SBS_HORZ, scrollX, True)
                ' The low word of wParam carries SB_THUMBPOSITION and the high word carries the
                ' position. For example, scrollX 30 gives 4 Or 30 << 16 = &H1E0004; the shift keeps
                ' positions of &H8000 and more.
                PostMessageA(RichTextBox.Handle, WM_HSCROLL, SB_THUMBPOSITION Or (scrollX << 16), 0)
                SetScrollPos(RichTextBox.Handle, SBS_VERT, scrollY, True)
                PostMessageA(RichTextBox.Handle, WM_VSCROLL, SB_THUMBPOSITION Or (scrollY << 16), 0)
                ' Unlocking last lets the control repaint once, with the selection and scroll
                ' already restored.
                LockWindowUpdate(Nothing)
            End Sub
        End Class

        ''' <summary>
        ''' One keyword and its colour. HighlightText is matched as a literal substring.
        ''' </summary>
        Public Class HighlightInfo
            Public HighlightText As String
            Public Colour As Color

            Public Sub New(ByVal HighlightText As String, ByVal Colour As Color)
                Me.HighlightText = HighlightText
                Me.Colour = Colour
            End Sub

        End Class

        Private Shared Sub GetRealStartAndLength(ByRef Start As Integer, ByRef Length As Integer, ByVal Text As String)
            ' This method of calculation is ONLY correct when the line break is \r\n (clike). If it ever gets switchd to \n or \r, we're in trouble. That's VB's fault for breaking consistency. No-one else does that.
            ' Also won't work with tab stops or if the user sets word wrap == on.

            Dim NewLines As Integer = GetNewLineCount(Text)
            Start += NewLines
            Length -= NewLines
        End Sub

        ''' <summary>
        ''' Counts the characters removed when every CRLF is taken out, so each line break counts as
        ''' two. For example, "a" &amp; vbCrLf &amp; "b" gives 2.
        ''' </summary>
        Private Shared Function GetNewLineCount(ByVal text As String) As Integer
            If text.IndexOf(vbCrLf) = -1 Then Return 0
            Return CInt(text.Length - text.Replace(vbCrLf, Nothing).Length)
        End Function

        ''' <summary>
        ''' Colours one range without moving the user's selection or scroll position. Start and
        ''' Length go straight to Select.
        ''' </summary>
        Public Shared Sub HighlightColor(ByVal RichTextBox As RichTextBox, ByVal Start As Integer, ByVal Length As Integer, ByVal Color As Color)
            Dim RTFStabilizer As New RTBStabilizer(RichTextBox) ' Stabilises the form so we don't get an ugly screen flicker

            RTFStabilizer.Stabilize()
            RichTextBox.Select(Start, Length)
            RichTextBox.SelectionColor = Color
            RTFStabilizer.DeStabilize()
        End Sub

        ''' <summary>
        ''' Recolours the whole text, or with SingleLine only the line holding the caret. Text is
        ''' read once at the start, so the search runs over the text as it was when the call began.
        ''' </summary>
        Public Sub Highlight(ByVal RichTextBox As RichTextBox, ByVal SingleLine As Boolean)
            If RichTextBox.TextLength = 0 Then Exit Sub
            Dim LastIndex As Integer = 0

            Dim Text As String = RichTextBox.Text

            Dim RTFStabilizer As New RTBStabilizer(RichTextBox) ' Stabilises the form so we don't get an ugly screen flicker

            RTFStabilizer.Stabilize()

            Dim Start, Length As Integer
            If SingleLine Then
                Start = RichTextBox.GetFirstCharIndexOfCurrentLine ' Only process highlightings on the current line
                ' Lines excludes the line break, so the range ends at the end of the line's text.
                Length = RichTextBox.Lines(RichTextBox.GetLineFromCharIndex(Start)).Length
            Else
                Start = 0
                Length = RichTextBox.TextLength
            End If

            ' Resetting the range to black first removes colour from text that no longer matches.
            RichTextBox.Select(Start, Length)
            RichTextBox.SelectionColor = Color.Black

            Dim Done As Boolean
            ' Highlights are applied in list order, so where two matches overlap the later entry's
            ' colour wins.
            For Each Highlight As HighlightInfo In Highlights ' Loop though all current highlights
                LastIndex = Start
                Done = False
                Do While Not Done
                    If CaseSensitive Then
                        ' This overload compares using the current culture, while the other branch
                        ' is ordinal. The two modes can differ in more than letter case.
                        LastIndex = Text.IndexOf(Highlight.HighlightText, LastIndex)
                    Else
                        LastIndex = Text.IndexOf(Highlight.HighlightText, LastIndex, StringComparison.OrdinalIgnoreCase)
                    End If

                    ' A match only needs to start before Start + Length, so its colour may run
                    ' past the end of the range.
                    If LastIndex <> -1 And LastIndex < Start + Length Then
                        RichTextBox.Select(LastIndex, Highlight.HighlightText.Length)
                        RichTextBox.SelectionColor = Highlight.Colour
                        ' Advancing by one rather than by the match length lets overlapping
                        ' matches be found too.
                        LastIndex += 1
                    Else
                        Done = True
                    End If
                Loop
            Next

            RTFStabilizer.DeStabilize()
        End Sub

        ''' <summary>
        ''' Loads every file in the startup folder as an assembly. Public types whose direct base
        ''' type is named StartMenuExMenuItem become blue "[Name]" highlights, and their property
        ''' names become green "Name=" highlights. Entries are appended to Highlights without
        ''' clearing it.
        ''' </summary>
        Public Sub LoadPluginHighlights()
            Dim PropertyList As New List(Of MenuSystem.StartMenuExMenuItem.ItemProperty)
            Dim TypeList As New List(Of String)
            For Each fPath As String In IO.Directory.GetFiles(Application.StartupPath)
                Dim assembly As Reflection.Assembly = Nothing
                Try
                    ' Files that are not loadable assemblies throw here and leave assembly as
                    ' Nothing, so they are skipped.
                    assembly = Reflection.Assembly.LoadFrom(fPath)
                Catch ex As Exception
                End Try
                ' A single exception from GetTypes, the constructor or the cast ends the scan of
                ' the whole assembly, so types after it are not added.
                Try
                    If assembly IsNot Nothing Then
                        For Each typ As Type In assembly.GetTypes()
                            ' Only the base type's name is compared, and only the direct base, so
                            ' classes derived further down are not picked up.
                            If typ.IsPublic AndAlso typ.BaseType IsNot Nothing AndAlso typ.BaseType.Name = "StartMenuExMenuItem" Then
                                TypeList.Add(typ.Name)
                                ' Needs a public parameterless constructor. The instance exists
                                ' only so its Properties can be read.
                                Dim Item As MenuSystem.StartMenuExMenuItem = DirectCast(typ.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing, Nothing), MenuSystem.StartMenuExMenuItem)
                                If Item.Properties IsNot Nothing Then PropertyList.AddRange(Item.Properties)
                            End If
                        Next
                    End If
                Catch ex As Exception

                End Try
            Next

            ' AddedStrings is local, so duplicates are removed only within one call. Types are
            ' added before properties, so property colours are applied after type colours.
            Dim AddedStrings As New Specialized.StringCollection
            For Each Name As String In TypeList ' Add all StartMenuExMenuItems to the list to show up in blue
                Dim TypeString As String = "[" & Name & "]"
                If AddedStrings.Contains(TypeString) = False Then
                    AddedStrings.Add(TypeString)
                    Highlights.Add(New HighlightInfo(TypeString, Color.Blue))
                End If
            Next
            For Each Prop As MenuSystem.StartMenuExMenuItem.ItemProperty In PropertyList
                Dim PropString As String = Prop.Name & "="
                If AddedStrings.Contains(PropString) = False Then
                    AddedStrings.Add(PropString)
                    Highlights.Add(New HighlightInfo(PropString, Color.Green))
                End If
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Represents the undo history of the RichTextBox
    ''' </summary>
    Public Class SyntaxHighlightingRichTextBox
        Inherits System.Windows.Forms.RichTextBox

        Private undoHistory As List(Of UndoInfo)
        Private undoLocation As Integer
        ''' <summary>
        ''' Cleared while a snapshot is being applied, so the TextChanged raised by setting Rtf does
        ''' not record a new entry.
        ''' </summary>
        Private mustAddAction As Boolean = True

        ''' <summary>
        ''' Creates a new SyntaxHighlightingRichTextBox
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        ''' <summary>
        ''' Entry undoLocation - 1 holds the text as it is now, so undo is possible once another
        ''' entry sits before it.
        ''' </summary>
        Public Function CanUndo2() As Boolean
            If undoHistory Is Nothing Then Return False
            If undoHistory.Count > 0 And undoLocation > 1 Then Return True
            Return False
        End Function
        Public Function CanRedo2() As Boolean
            If undoHistory Is Nothing Then Return False
            ' When undoLocation equals the entry count, no entry is left to redo.
            If undoLocation = undoHistory.Count Then Return False
            Return True
        End Function
        Public Sub Undo2()
            If CanUndo2() = False Then Exit Sub
            mustAddAction = False
            undoHistory(undoLocation - 2).Apply() 'applies the text before the one at the undoLocation
            undoLocation = undoLocation - 1 'decrases undoLocation
            mustAddAction = True
        End Sub
        Public Sub Redo2()
            If CanRedo2() = False Then Exit Sub
            mustAddAction = False
            undoHistory(undoLocation).Apply()
            undoLocation += 1
            mustAddAction = True
        End Sub
        ''' <summary>
        ''' Adds a new undo information at the undoLocation in the undo history. Deletes all other undo information located after undoLocation.
        ''' </summary>
        Private Sub AddAction()
            If undoHistory Is Nothing Then undoHistory = New List(Of UndoInfo)
            ' Trims the list to undoLocation entries. With 5 entries and undoLocation 2,
            ' entries 2 to 4 are removed, the new snapshot becomes entry 2, and undoLocation
            ' becomes 3.
            While undoHistory.Count > undoLocation
                undoHistory.RemoveAt(undoHistory.Count - 1) 'deletes undo information located after the undoLocation
            End While

            Dim u As New UndoInfo(Me) 'creates new undo information
            undoHistory.Add(u) 'adds undo information after the current undoLocation (this is now the last element because all elements after this position have been deleted)
            undoLocation += 1 'increases undoLocation
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
            ' The snapshot is taken after the base handler, so it holds the text after the change.
            MyBase.OnTextChanged(e) ' raises the text changed event
            If mustAddAction Then ' if an undo info should be saved
                AddAction()
            End If
        End Sub

        ''' <summary>
        ''' Suppressing the key press bypasses the built-in undo. KeyDown handlers never see Ctrl+Z
        ''' or Ctrl+Y.
        ''' </summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.Control And e.KeyCode = Keys.Z Then
                ' handle CTRL + Z
                e.SuppressKeyPress = True
                Undo2()
            ElseIf e.Control And e.KeyCode = Keys.Y Then
                ' handle CTRL + Y
                e.SuppressKeyPress = True
                Redo2()
            Else
                MyBase.OnKeyDown(e) ' raises the KeyDown event
            End If
        End Sub

        Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
            ' The matching KeyUp events are also withheld from handlers, so listeners never see
            ' only half of the key pair.
            If e.Control And e.KeyCode = Keys.Z Then
                ' set CTRL + Z has handled (on KeyUp)
                e.SuppressKeyPress = True
            ElseIf e.Control And e.KeyCode = Keys.Y Then
                ' set CTRL + Y as handled (on KeyUp)
                e.SuppressKeyPress = True
            Else
                MyBase.OnKeyUp(e) ' raises the KeyUp event
            End If
        End Sub

        ''' <summary>
        ''' Private class for storing undo info
        ''' </summary>
        Private Class UndoInfo
            ''' <summary>
            ''' Each entry stores a full RTF copy of the document, so memory grows with document
            ''' size times the number of changes.
            ''' </summary>
            Private RichTextBox As RichTextBox 'textbox with undo information
            Private Rtf As String 'RTF string (with syntax highlighting)
            Private SelectionStart As Integer 'cursor start of current selection (in RichTextBox)
            Private SelectionLength As Integer 'length of current selection (in RichTextBox)
            Private ScrollX As Integer 'horizontal scrollbar position
            Private ScrollY As Integer 'vertical scrollbae position

            'p/invoke function for horizontal and vertical scrolling
            Private Declare Function LockWindowUpdate Lib "user32" (ByVal hWnd As IntPtr) As Integer
            Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
            Private Declare Function GetScrollPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Integer) As Integer
            Private Declare Function SetScrollPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Integer, ByVal nPos As Integer, ByVal bRedraw As Boolean) As Integer
            Private Declare Function PostMessageA Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
            Private Const SB_THUMBPOSITION As Integer = 4
            Private Const SBS_HORZ As Integer = 0
            Private Const SBS_VERT As Integer = 1
            Private Const WM_SETREDRAW As Integer = 11
            Private Const WM_VSCROLL As Integer = &H115
            Private Const WM_HSCROLL As Integer = &H114

            ''' <summary>
            ''' Creates a new UndoInfo object and stores the current RichTextBox data as undo history
            ''' </summary>
            ''' <param name="RichTextBox">The RTB to store the data of. This data is only applied to this instance.</param>
            Public Sub New(ByVal RichTextBox As RichTextBox)
                Me.RichTextBox = RichTextBox

                'Save infromation about the RichTextBox states
                With Me.RichTextBox
                    Rtf = Me.RichTextBox.Rtf
                    SelectionStart = .SelectionStart
                    SelectionLength = .SelectionLength

                    ' Scroll positions are read the same way RTBStabilizer reads them, so Apply
                    ' can return the view to where it was.
                    ScrollX = GetScrollPos(.Handle, SBS_HORZ)
                    ScrollY = GetScrollPos(.Handle, SBS_VERT)
                End With

            End Sub

            ''' <summary>
            ''' Applies the undo information to the RichTextBox provided at creation.
            ''' </summary>
            Public Sub Apply()
                With Me.RichTextBox
                    ' Painting is switched off while Rtf, selection and scroll are set. It is
                    ' switched back on before a single Invalidate, so the restore shows as one
                    ' repaint.
                    SendMessage(.Handle, WM_SETREDRAW, 0, 0)
                    .Rtf = Me.Rtf
                    .SelectionStart = Me.SelectionStart
                    .SelectionLength = Me.SelectionLength
                    SetScrollPos(.Handle, SBS_HORZ, Me.ScrollX, True)
                    ' The scroll messages are posted, so they run from the message queue after
                    ' this method returns, once redraw is on again. The wParam packing is the same
                    ' as in RTBStabilizer.DeStabilize.
                    PostMessageA(.Handle, WM_HSCROLL, SB_THUMBPOSITION Or (Me.ScrollX << 16), 0)
                    SetScrollPos(.Handle, SBS_VERT, Me.ScrollY, True)
                    PostMessageA(.Handle, WM_VSCROLL, SB_THUMBPOSITION Or (Me.ScrollY << 16), 0)
                    SendMessage(.Handle, WM_SETREDRAW, 1, 0)
                    .Invalidate(False)
                End With


            End Sub
        End Class
    End Class
End Namespace
