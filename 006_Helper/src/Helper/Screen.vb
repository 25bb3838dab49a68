' Decides whether the foreground window looks like a full-screen application. Its rectangle must
' exactly equal the bounds of the screen that contains point (0,0), and its style must lack a full
' caption bar.
Namespace Helper
Public Class Screen
    Private Const WS_CAPTION As Integer = &HC00000
    Private Const GWL_STYLE As Integer = (-16)

    Private Declare Auto Function GetWindowLong Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
    Private Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr
    Private Declare Function GetWindowRect Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef rect As RECT) As Boolean

    Private Structure RECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
        Public Function ToRectangle() As Rectangle
            ' A Win32 RECT stores edges while Rectangle stores a position and a size;
            ' 0,0,1920,1080 becomes width 1920 and height 1080.
            Return Rectangle.FromLTRB(Me.left, Me.top, Me.right, Me.bottom)
        End Function
    End Structure

    Public Shared Function IsFullScreenAppRunning() As Boolean
        Dim rectActiveWindow As Rectangle
        Dim rectScreenDim As Rectangle
        Dim tRect As RECT
        tRect = New RECT

        Dim ptrActiveWindow As IntPtr = GetForegroundWindow()

        ' The window rectangle is in screen coordinates, the same space as Screen.GetBounds, so a
        ' window on another monitor never matches.
        GetWindowRect(ptrActiveWindow, tRect)
        rectActiveWindow = tRect.ToRectangle

        Dim pntScreenDim As New Point(0, 0)
        rectScreenDim = Windows.Forms.Screen.GetBounds(pntScreenDim)

        ' X, Y, Width and Height must all match; a window one pixel smaller fails.
        If (rectActiveWindow.Equals(rectScreenDim)) Then
            Dim lngFlags As Integer = GetWindowLong(ptrActiveWindow, GWL_STYLE)
            ' The style test passes when the window has no caption bar: WS_CAPTION's bits are not
            ' all set.
            If (lngFlags And WS_CAPTION) <> WS_CAPTION Then
                Return True
            End If
        End If
        Return False
    End Function

End Class
End Namespace
