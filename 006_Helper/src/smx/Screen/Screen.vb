Imports System.Runtime.InteropServices

Namespace smx.Screen

    ''' <summary>
    ''' Manage the screen.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Screen

        Private Const WS_CAPTION As Integer = &HC00000
        Private Const GWL_STYLE As Integer = (-16)

        Private Declare Auto Function GetWindowLong Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
        Private Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr
        Private Declare Function GetWindowRect Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean

        ''' <summary>
        ''' Sequential layout matches the Win32 RECT: four 32-bit integers in left, top, right,
        ''' bottom order.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)> _
        Private Structure RECT
            Public left As Integer
            Public top As Integer
            Public right As Integer
            Public bottom As Integer

            Public Function ToRectangle() As Rectangle
                ' FromLTRB turns the right and bottom edges into width and height.
                Return Rectangle.FromLTRB(left, top, right, bottom)
            End Function
        End Structure

        ''' <summary>
        ''' Detects if a full screen app is running.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function IsFullScreenAppRunning() As Boolean
            Dim hWnd As IntPtr = Screen.GetForegroundWindow
            Dim windowPosition As Rectangle
            Dim windowRect As RECT
            windowRect = New RECT
            GetWindowRect(hWnd, windowRect)
            windowPosition = windowRect.ToRectangle
            Dim screenBounds As Rectangle
            ' Bounds of the screen containing point (0, 0). A window filling any other monitor
            ' does not match.
            screenBounds = System.Windows.Forms.Screen.GetBounds(New Point(0, 0))
            ' The window rectangle must equal the screen bounds exactly; one pixel of difference
            ' makes this return False.
            If windowPosition.Equals(screenBounds) = True Then
                ' se pare ca un program utilizeaza tot ecranul...
                Dim style As Integer
                style = Screen.GetWindowLong(hWnd, GWL_STYLE)
                ' A full screen app shows no caption bar: WS_CAPTION's bits are not all set.
                If (style And WS_CAPTION) <> WS_CAPTION Then
                    Return True
                End If
            End If
            Return False
        End Function

    End Class

End Namespace
