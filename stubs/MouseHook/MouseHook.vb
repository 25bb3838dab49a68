Imports System.Runtime.InteropServices

''' <summary>
''' Stand-in for the global mouse hook component: New installs a low-level mouse hook (user32's
''' SetWindowsHookEx, WH_MOUSE_LL) and raises MouseDown and MouseUp for every button press and
''' release on the screen. A handler that sets ProcessMessage to False asks that the message be
''' swallowed.
''' </summary>
Public Class MouseHook

    Public Class MouseHookEventArgs
        Inherits EventArgs
        Public ReadOnly Location As System.Drawing.Point
        Public ReadOnly Button As System.Windows.Forms.MouseButtons
        Public Sub New(ByVal location As System.Drawing.Point, ByVal button As System.Windows.Forms.MouseButtons)
            Me.Location = location
            Me.Button = button
        End Sub
    End Class

    Public Event MouseDown(ByRef ProcessMessage As Boolean, ByVal e As MouseHookEventArgs)
    Public Event MouseUp(ByRef ProcessMessage As Boolean, ByVal e As MouseHookEventArgs)

    <StructLayout(LayoutKind.Sequential)>
    Private Structure MSLLHOOKSTRUCT
        Public X As Integer
        Public Y As Integer
        Public MouseData As Integer
        Public Flags As Integer
        Public Time As Integer
        Public ExtraInfo As IntPtr
    End Structure

    Private Delegate Function HookProc(ByVal code As Integer, ByVal wParam As IntPtr, ByRef lParam As MSLLHOOKSTRUCT) As IntPtr
    Private Declare Function SetWindowsHookEx Lib "user32" Alias "SetWindowsHookExA" (ByVal idHook As Integer, ByVal lpfn As HookProc, ByVal hMod As IntPtr, ByVal dwThreadId As Integer) As IntPtr
    Private Declare Function CallNextHookEx Lib "user32" (ByVal hHook As IntPtr, ByVal code As Integer, ByVal wParam As IntPtr, ByRef lParam As MSLLHOOKSTRUCT) As IntPtr

    Private Const WH_MOUSE_LL As Integer = 14
    Private ReadOnly proc As HookProc
    Private ReadOnly hook As IntPtr
    ''' <summary>Windows calls a low-level hook on the thread that installed it; this control brings the stand-in's calls there.</summary>
    Private ReadOnly installingThread As New System.Windows.Forms.Control

    Public Sub New()
        installingThread.CreateControl()
        proc = AddressOf OnMouse
        hook = SetWindowsHookEx(WH_MOUSE_LL, proc, IntPtr.Zero, 0)
    End Sub

    Private Function OnMouse(ByVal code As Integer, ByVal wParam As IntPtr, ByRef lParam As MSLLHOOKSTRUCT) As IntPtr
        If installingThread.InvokeRequired Then
            ' As on Windows, a thread that no longer answers in time lets the message pass.
            Dim pending As IAsyncResult = installingThread.BeginInvoke(proc, New Object() {code, wParam, lParam})
            If Not pending.AsyncWaitHandle.WaitOne(1000) Then Return CallNextHookEx(hook, code, wParam, lParam)
            Return CType(installingThread.EndInvoke(pending), IntPtr)
        End If
        Dim message As Integer = wParam.ToInt32
        Dim button As System.Windows.Forms.MouseButtons
        Select Case message
            Case &H201, &H202 : button = System.Windows.Forms.MouseButtons.Left
            Case &H204, &H205 : button = System.Windows.Forms.MouseButtons.Right
            Case &H207, &H208 : button = System.Windows.Forms.MouseButtons.Middle
            Case Else : Return CallNextHookEx(hook, code, wParam, lParam)
        End Select
        Dim processMessage As Boolean = True
        Dim e As New MouseHookEventArgs(New System.Drawing.Point(lParam.X, lParam.Y), button)
        If message = &H201 OrElse message = &H204 OrElse message = &H207 Then
            RaiseEvent MouseDown(processMessage, e)
        Else
            RaiseEvent MouseUp(processMessage, e)
        End If
        If Not processMessage Then Return New IntPtr(1)
        Return CallNextHookEx(hook, code, wParam, lParam)
    End Function

End Class
