' A RichTextBox that keeps its own undo and redo history as full snapshots of RTF, selection and
' scroll position. Each TextChanged adds a snapshot through AddAction, which holds the state after
' the change. Ctrl+Z and Ctrl+Y in OnKeyDown call Undo2 and Redo2, which apply a stored snapshot
' and move undoLocation. While a snapshot is being restored, mustAddAction is False, so the text
' change caused by the restore is not recorded.
Imports System.Windows.Forms

Namespace Helper.Controls
Public Class SyntaxHighlightingRichTextBox
    Inherits RichTextBox

    ''' <summary>
    ''' UndoInfo captures the box's state when it is constructed, and Apply writes that state back
    ''' to the same box.
    ''' </summary>
    Private Class UndoInfo
        Private RichTextBox As RichTextBox
        Private Rtf As String
        Private SelectionStart As Integer
        Private SelectionLength As Integer

        Private ScrollX As Integer
        Private ScrollY As Integer

        Private Declare Function LockWindowUpdate Lib "user32" (ByVal hWnd As IntPtr) As Integer
        Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

        Private Declare Function GetScrollPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Integer) As Integer
        Private Declare Function SetScrollPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Integer, ByVal nPos As Integer, ByVal bRedraw As Boolean) As Integer
        Private Declare Function PostMessageA Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean

        ''' <summary>
        ''' SBS_HORZ and SBS_VERT choose the bar for GetScrollPos and SetScrollPos. The WM_ values
        ''' are the standard Win32 message codes 0x0B, 0x114 and 0x115.
        ''' </summary>
        Private Const SB_THUMBPOSITION As Integer = 4
        Private Const SBS_HORZ As Integer = 0
        Private Const SBS_VERT As Integer = 1

        Private Const WM_SETREDRAW As Integer = 11
        Private Const WM_VSCROLL As Integer = 277
        Private Const WM_HSCROLL As Integer = 276

        ''' <summary>
        ''' Reading tb.Handle creates the window handle if it does not exist yet, so a snapshot
        ''' always has real scroll positions.
        ''' </summary>
        Public Sub New(ByVal RichTextBox As RichTextBox)
            Me.RichTextBox = RichTextBox

            Dim tb = Me.RichTextBox
            Me.Rtf = Me.RichTextBox.Rtf
            Me.SelectionStart = tb.SelectionStart
            Me.SelectionLength = tb.SelectionLength

            Me.ScrollX = GetScrollPos(tb.Handle, SBS_HORZ)
            Me.ScrollY = GetScrollPos(tb.Handle, SBS_VERT)

            tb = Nothing
        End Sub

        ''' <summary>
        ''' Painting is switched off first, content and selection are restored, scrolling is
        ''' requested, and then painting is switched back on. PostMessageA is asynchronous, so the
        ''' content scrolls after Apply returns.
        ''' </summary>
        Public Sub Apply()
            Dim tb = Me.RichTextBox

            SendMessage(Me.RichTextBox.Handle, WM_SETREDRAW, 0, 0)

            Me.RichTextBox.Rtf = Me.Rtf
            ' The selection is set after the RTF because replacing the whole content moves the
            ' caret.
            Me.RichTextBox.SelectionStart = SelectionStart
            Me.RichTextBox.SelectionLength = SelectionLength

            SetScrollPos(tb.Handle, SBS_HORZ, Me.ScrollX, True)
            ' SB_THUMBPOSITION goes in the low word and the position in the high word; position 10
            ' gives 4 Or 655360, and the shift keeps positions of 32768 and more. SetScrollPos only
            ' moves the bar, and the posted message scrolls the content.
            PostMessageA(tb.Handle, WM_HSCROLL, SB_THUMBPOSITION Or (Me.ScrollX << 16), 0)
            SetScrollPos(tb.Handle, SBS_VERT, Me.ScrollY, True)
            PostMessageA(tb.Handle, WM_VSCROLL, SB_THUMBPOSITION Or (Me.ScrollY << 16), 0)
            SendMessage(Me.RichTextBox.Handle, WM_SETREDRAW, 1, 0)

            ' While redraw was off, changes were not painted, so a full repaint is requested here.
            Me.RichTextBox.Invalidate(False)
            tb = Nothing
        End Sub
    End Class

    Public Sub New()
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    ''' <summary>
    ''' undoLocation counts the snapshots up to the current point; entry undoLocation - 1 holds
    ''' the text as it is now. Undo applies entry undoLocation - 2 and Redo applies entry
    ''' undoLocation.
    ''' </summary>
    Private undoHistory As List(Of UndoInfo)
    Private undoLocation As Integer
    ''' <summary>
    ''' Undo2 and Redo2 set this to False for the length of Apply, so OnTextChanged does not record
    ''' the restored text as a new change.
    ''' </summary>
    Private mustAddAction As Boolean = True

    ''' <summary>
    ''' Undo2 applies entry undoLocation - 2, so it needs at least two snapshots behind the current
    ''' point. At undoLocation 1 there is no earlier snapshot, and the state before the first
    ''' recorded change cannot be restored.
    ''' </summary>
    Public Function CanUndo2() As Boolean
        If undoHistory Is Nothing Then Return False
        If undoHistory.Count > 0 And undoLocation > 1 Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Redo is possible while entries exist past undoLocation. For example, a count of 5 at
    ''' location 3 lets Redo2 apply entry 3.
    ''' </summary>
    Public Function CanRedo2() As Boolean
        If undoHistory Is Nothing Then Return False
        If undoLocation = undoHistory.Count Then Return False Else Return True
    End Function

    ''' <summary>
    ''' Trace: at location 3, entry 1 is applied and location becomes 2, so entry 1 is again the
    ''' current text.
    ''' </summary>
    Public Sub Undo2()
        If Not CanUndo2() Then Exit Sub
        mustAddAction = False
        undoHistory.Item(undoLocation - 2).Apply()
        undoLocation -= 1
        mustAddAction = True
    End Sub

    ''' <summary>
    ''' Trace: at location 2 with count 4, entry 2 is applied and location becomes 3.
    ''' </summary>
    Public Sub Redo2()
        If Not CanRedo2() Then Exit Sub
        mustAddAction = False
        undoHistory.Item(undoLocation).Apply()
        undoLocation += 1
        mustAddAction = True
    End Sub

    ''' <summary>
    ''' The list is created on the first change. Any change made after an undo discards the
    ''' snapshots Redo2 could have reached. The history has no size limit.
    ''' </summary>
    Private Sub AddAction()
        If undoHistory Is Nothing Then undoHistory = New List(Of UndoInfo)
        ' Trims to undoLocation entries before appending. A history of 5 at location 2 becomes
        ' 2, then 3 at location 3.
        While undoHistory.Count > undoLocation
            undoHistory.RemoveAt(undoHistory.Count - 1)
        End While
        Dim undoInfo As New UndoInfo(Me)
        undoHistory.Add(undoInfo)
        undoLocation += 1
    End Sub

    Protected Overrides Sub OnTextChanged(e As System.EventArgs)
        ' Base handlers run first, and then the new text is captured.
        MyBase.OnTextChanged(e)
        If mustAddAction Then AddAction()
    End Sub

    ''' <summary>
    ''' Ctrl+Z and Ctrl+Y skip the base handler, so RichTextBox's built-in undo does not also run.
    ''' Other modifiers are not checked, so Ctrl+Shift+Z also undoes.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(e As System.Windows.Forms.KeyEventArgs)
        If e.Control And e.KeyCode = Keys.Z Then
            e.SuppressKeyPress = True
            Undo2()
            Exit Sub
        ElseIf e.Control And e.KeyCode = Keys.Y Then
            e.SuppressKeyPress = True
            Redo2()
            Exit Sub
        End If
        MyBase.OnKeyDown(e)
    End Sub

    ''' <summary>
    ''' The matching key-up is also kept from the base handler.
    ''' </summary>
    Protected Overrides Sub OnKeyUp(e As System.Windows.Forms.KeyEventArgs)
        If e.Control And e.KeyCode = Keys.Z Then
            e.SuppressKeyPress = True
            Exit Sub
        ElseIf e.Control And e.KeyCode = Keys.Y Then
            e.SuppressKeyPress = True
            Exit Sub
        End If
        MyBase.OnKeyUp(e)
    End Sub

End Class
End Namespace
