' Registers one system-wide key combination against a hidden native window and turns its WM_HOTKEY
' messages into a HotkeyPressed event. The constructor builds an atom from the thread id, product
' name and version. It uses that atom as the hotkey id and registers it on the nested window's
' handle. The window's WndProc raises its own parameterless event, which the outer class forwards
' with itself as sender. UnregisterGlobalHotKey releases both the registration and the atom, and
' the hotkeyID field is the only state linking registration to that cleanup.
Imports System.Runtime.InteropServices

Namespace smx.Shell
Public Class Hotkey
    Implements IDisposable

    Private Declare Function RegisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal id As Integer, _
    ByVal fsModifiers As Integer, ByVal vk As Integer) As Integer

    Private Declare Function UnregisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal id As Integer) As Integer

    ''' <summary>
    ''' The ANSI variant of GlobalAddAtom returns the atom as a Short, and 0 signals failure, which
    ''' the constructor checks.
    ''' </summary>
    Private Declare Function GlobalAddAtom Lib "kernel32" Alias "GlobalAddAtomA" (ByVal lpString As String) As Short

    Private Declare Function GlobalDeleteAtom Lib "kernel32" (ByVal nAtom As Short) As Short

    Private WithEvents hotKeyWatcher As New HotkeyWatcherWindow
    ''' <summary>
    ''' Holds the atom returned by GlobalAddAtom, which also serves as the hotkey id. A value of 0
    ''' means nothing is held, and UnregisterGlobalHotKey relies on that.
    ''' </summary>
    Private hotkeyID As Short

    ''' <summary>
    ''' These are the fsModifiers flags for RegisterHotKey and can be combined with Or. For example,
    ''' Control Or Shift gives &amp;H6.
    ''' </summary>
    Public Enum Modifier
        Alt = &H1
        Control = &H2
        Shift = &H4
        Win = &H8
    End Enum

    Public Sub New(ByVal modifiers As Modifier, ByVal hotkey As System.Windows.Forms.Keys)
        Try
            ' The thread id as eight hex digits plus product name and version forms the atom
            ' string, so the id depends on the thread and the application.
            Dim id As String = AppDomain.GetCurrentThreadId.ToString("X8") & _
            System.Windows.Forms.Application.ProductName & _
            System.Windows.Forms.Application.ProductVersion
            hotkeyID = GlobalAddAtom(id)
            If hotkeyID = 0 Then
                Throw New Exception("Unable to generate unique hotkey ID. Error code: " & _
                Marshal.GetLastWin32Error.ToString)
            End If

            ' The window handle must already exist here. The field initializer creates
            ' HotkeyWatcherWindow, whose constructor calls CreateHandle, before this constructor
            ' body runs.
            If RegisterHotKey(hotKeyWatcher.Handle, hotkeyID, modifiers, hotkey) = 0 Then
                Throw New Exception("Unable to register hotkey. Error code: " & _
                Marshal.GetLastWin32Error.ToString)
            End If

        Catch ex As Exception
            ' On failure, any atom already obtained is released and hotkeyID returns to 0.
            UnregisterGlobalHotKey()
        End Try
    End Sub

    Public Event HotkeyPressed(ByVal sender As Object, ByVal e As System.EventArgs)

    Private Sub UnregisterGlobalHotKey()
        ' Because of this guard, a repeated call does nothing once hotkeyID has been reset,
        ' including the second call in Dispose.
        If hotkeyID <> 0 Then
            UnregisterHotKey(hotKeyWatcher.Handle, hotkeyID)
            GlobalDeleteAtom(hotkeyID)
            hotkeyID = 0
        End If
    End Sub

    ''' <summary>
    ''' Adapts the window's parameterless event to the public sender/EventArgs signature.
    ''' </summary>
    Private Sub hotKeyWatcher_HotkeyPressed() Handles hotKeyWatcher.HotkeyPressed
        RaiseEvent HotkeyPressed(Me, New EventArgs)
    End Sub

    ' IDisposable
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                UnregisterGlobalHotKey()
            End If

            UnregisterGlobalHotKey()
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ' nested class to create the window
    Private Class HotkeyWatcherWindow
        Inherits NativeWindow
        Public Sub New()
            ' The handle is created here so RegisterHotKey has a window. WM_HOTKEY arrives through
            ' the creating thread's message loop.
            ' Mono's X11 driver wants a Caption, which Windows doesn't.
            Dim cp As New CreateParams()
            cp.Caption = ""
            CreateHandle(cp)
        End Sub

        Public Event HotkeyPressed()
        Private Const WM_HOTKEY As Integer = &H312

        ''' <summary>
        ''' The base WndProc runs first so every message gets default handling. Any WM_HOTKEY sent
        ''' to this window raises the event.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            MyBase.WndProc(m)
            If (m.Msg = WM_HOTKEY) Then
                RaiseEvent HotkeyPressed()
            End If
        End Sub
    End Class
End Class
End Namespace
