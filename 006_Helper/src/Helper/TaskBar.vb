' Finds the taskbar start button from window classes, returns its screen rectangle, and tests
' whether a screen point is over it. The handle is looked up again on every access.
Imports System.Drawing

Namespace Helper
Public Class TaskBar

    Private Declare Ansi Function FindWindow Lib "user32.dll" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    Private Declare Ansi Function FindWindowEx Lib "user32.dll" Alias "FindWindowExA" (ByVal hWnd1 As IntPtr, ByVal hWnd2 As IntPtr, ByVal lpsz1 As String, ByVal lpsz2 As String) As IntPtr

    Private Declare Function GetWindowRect Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    Private Declare Function WindowFromPoint Lib "user32.dll" (ByVal Point As Point) As IntPtr

    ''' <summary>
    ''' Four Int32 fields in the Win32 RECT order of left, top, right and bottom.
    ''' </summary>
    Private Structure RECT
        Dim left As Int32
        Dim top As Int32
        Dim right As Int32
        Dim bottom As Int32
    End Structure

    Public Shared ReadOnly Property StartButtonRectangle As Rectangle
        Get
            Dim ret = New RECT()
            GetWindowRect(StartButtonHandle, ret)
            ' FromLTRB turns edges into position and size. Left 0, top 1040, right 48 and bottom
            ' 1080 give a 48×40 rectangle at (0,1040).
            Return Rectangle.FromLTRB(ret.left, ret.top, ret.right, ret.bottom)
        End Get
    End Property

    Public Shared ReadOnly Property StartButtonHandle As IntPtr
        Get
            ' Takes the first child of class "Button" under the "Shell_TrayWnd" window.
            Return FindWindowEx(FindWindow("Shell_TrayWnd", Nothing), IntPtr.Zero, "Button", Nothing)
        End Get
    End Property

    Public Shared ReadOnly Property StartMenuHandle As IntPtr
        Get
            Dim o = FindWindow("Shell_TrayWnd", Nothing)
        End Get
    End Property


    Public Shared Function IsStartButton(Point As Point) As Boolean
        ' True only when the topmost window at the point is the button itself, not a child or an
        ' overlapping window.
        If WindowFromPoint(Point).Equals(StartButtonHandle) Then Return True Else Return False
    End Function

End Class
End Namespace
