' Finds the taskbar and its start button through user32 window lookups. Every property call
' searches again and nothing is cached. StartButtonHandle takes the top-level window of class
' Shell_TrayWnd and then its first child of class Button. StartButtonRectangle and IsStartButton
' build on that handle, one reading its screen bounds and the other comparing it with the window
' under a point.
Namespace smx.Shell
    Public Class TaskBar

        ' The strings are plain in-parameters (LPStr): under Mono, VB's default VBByRefStr
        ' marshalling of a Declare string throws for Nothing.
        Private Declare Function FindWindow Lib "user32.dll" Alias "FindWindowA" ( _
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpClassName As String, _
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpWindowName As String) As IntPtr

        ''' <summary>
        ''' Searches the children of hWnd1 that come after hWnd2; with hWnd2 zero, the search starts
        ''' at the first child.
        ''' </summary>
        Private Declare Function FindWindowEx Lib "user32.dll" Alias "FindWindowExA" ( _
        ByVal hWnd1 As IntPtr, _
        ByVal hWnd2 As IntPtr, _
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpsz1 As String, _
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpsz2 As String _
        ) As IntPtr

        'button rectangle
        Private Declare Function GetWindowRect Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean

        ''' <summary>
        ''' The field order must stay left, top, right, bottom, because GetWindowRect fills the
        ''' structure by position.
        ''' </summary>
        Private Structure RECT
            Dim left As Integer
            Dim top As Integer
            Dim right As Integer
            Dim bottom As Integer
        End Structure

        Public Shared ReadOnly Property StartButtonRectangle() As Drawing.Rectangle
            Get
                Dim r As RECT
                GetWindowRect(StartButtonHandle, r)
                ' FromLTRB turns edges into a size, so left 0 and right 48 give a width of 48.
                Return Drawing.Rectangle.FromLTRB(r.left, r.top, r.right, r.bottom)
            End Get
        End Property

        'button
        Public Shared ReadOnly Property StartButtonHandle() As IntPtr
            Get
                Return FindWindowEx(FindWindow("Shell_TrayWnd", Nothing), IntPtr.Zero, "Button", Nothing)
            End Get
        End Property

        Public Shared ReadOnly Property StartMenuHandle() As IntPtr
            Get
                ' Returns the taskbar window itself, the same lookup StartButtonHandle uses as the
                ' parent.
                Return FindWindow("Shell_TrayWnd", Nothing)
            End Get
        End Property

        Private Declare Function WindowFromPoint Lib "user32.dll" ( _
        ByVal Point As System.Drawing.Point _
        ) As IntPtr

        Public Shared Function IsStartButton(ByVal Point As System.Drawing.Point) As Boolean

            ' This is true only when the window under the screen point is exactly the button
            ' handle found by a fresh lookup.
            If WindowFromPoint(Point).Equals(StartButtonHandle) Then Return True

            Return False

        End Function

    End Class
End Namespace
