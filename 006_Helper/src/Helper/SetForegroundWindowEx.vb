' Brings a given window to the foreground. When the current foreground window belongs to another
' thread, this thread's input is briefly attached to that thread around the SetForegroundWindow
' call.
Namespace Helper
    Public Class SetForegroundWindowEx
        Private Declare Function SetForegroundWindow Lib "user32.dll" (ByVal hWnd As IntPtr) As Boolean
        Private Declare Function GetForegroundWindow Lib "user32.dll" Alias "GetForegroundWindow" () As IntPtr
        Private Declare Function GetWindowThreadProcessId Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef lpdwProcessId As Int32) As Int32
        Private Declare Function GetCurrentThreadId Lib "kernel32.dll" () As Int32
        Private Declare Function AttachThreadInput Lib "user32.dll" (ByVal idAttach As Int32, ByVal idAttachTo As Int32, ByVal fAttach As Boolean) As Boolean

        Public Shared Sub SetForeground(ByVal hWnd As IntPtr)
            ' Nothing is done if the window is already in front.
            If GetForegroundWindow().Equals(hWnd) Then Exit Sub
            Dim ForeGroundProcessID As Integer
            Dim AppThread As Integer
            ' GetWindowThreadProcessId returns the owning thread id, so ForeGroundProcessID holds
            ' a thread id. The process id written through the ByRef argument is discarded.
            ForeGroundProcessID = GetWindowThreadProcessId(GetForegroundWindow, 0)
            AppThread = GetCurrentThreadId()
            ' Windows restricts which thread may change the foreground window. Sharing input state
            ' with the foreground thread lets the call take effect. The attachment is undone right
            ' after.
            If ForeGroundProcessID <> AppThread Then
                Call AttachThreadInput(ForeGroundProcessID, AppThread, True)
                Call SetForegroundWindow(hWnd)
                Call AttachThreadInput(ForeGroundProcessID, AppThread, False)
            Else
                Call SetForegroundWindow(hWnd)
            End If
        End Sub
    End Class
End Namespace
