Imports System.Runtime.InteropServices
Imports System.Threading

Namespace smx.Fixes
Public Class SetForegroundWindowEx
    ' Activates the window and displays it in its current size and position.
    ' Also brings it to the front of the z order.
    Private Declare Function SetForegroundWindow Lib "user32.dll" (ByVal hWnd As IntPtr) As Boolean

    Private Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr
    Private Declare Function GetWindowThreadProcessId Lib _
        "user32.dll" (ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) _
            As Integer

    Private Declare Function GetCurrentThreadId Lib "kernel32.dll" () As Integer

    Private Declare Function AttachThreadInput Lib "user32.dll" _
         (ByVal idAttach As Integer, ByVal idAttachTo As Integer, _
            ByVal fAttach As Boolean) As Boolean

    ''' <summary>
    ''' Does nothing when hWnd is already the foreground window.
    ''' </summary>
    Public Shared Sub Activate(ByVal hWnd As IntPtr)
        ' Make sure this window doesn't already have focus,
        ' because if it does, the following code will
        ' disable its menu bar!
        If GetForegroundWindow().Equals(hWnd) Then Exit Sub

        ' Get the thread id's so we can allow them to share
        ' IO.
        Dim foregroundThreadID As Integer = _
            GetWindowThreadProcessId(GetForegroundWindow(), 0)
        Dim currentThreadID As Integer = GetCurrentThreadId()

        ' Windows lets a thread change the foreground window only if it shares input state with
        ' the current foreground thread. Attaching first lets SetForegroundWindow succeed while
        ' another program has focus. Detaching afterwards stops the two threads from sharing
        ' input.
        If foregroundThreadID <> currentThreadID Then
            ' Attach the foreground and current window thread's
            ' input so we can share IO.
            AttachThreadInput(foregroundThreadID, currentThreadID, True)

            ' Give appropriate focus to target hWnd.
            SetForegroundWindow(hWnd)

            ' Detach io sharing.
            AttachThreadInput(foregroundThreadID, currentThreadID, False)
        Else
            ' Both belong to the same thread, give focus w/o
            ' fancyness.
            SetForegroundWindow(hWnd)
        End If
    End Sub

End Class
End Namespace
