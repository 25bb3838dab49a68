' Shuts down, logs off, restarts, suspends or hibernates Windows, each after the user answers Yes
' in a confirmation box. Each action first calls AdjustToken to enable the shutdown privilege on
' the process token, then calls ExitWindowsEx with one EWX flag or calls SetSuspendState. The LUID
' and TOKEN_PRIVILEGES structures mirror the Win32 layouts that the token calls read and write.
Namespace smx.Shell
Public Class Power
    Private Structure LUID
        Dim UsedPart As Integer
        Dim IgnoredForNowHigh32BitPart As Integer
    End Structure
    ''' <summary>
    ''' Holds one privilege entry: a count, then the LUID and its attribute flags inline, so
    ''' PrivilegeCount has to stay 1.
    ''' </summary>
    Private Structure TOKEN_PRIVILEGES
        Dim PrivilegeCount As Integer
        Dim TheLuid As LUID
        Dim Attributes As Integer
    End Structure
    Private Const EWX_LOGOFF As Integer = &H0
    ''' <summary>
    ''' Declared as Int16, but the value 2 widens to Integer when passed to ExitWindowsEx.
    ''' </summary>
    Private Const EWX_REBOOT As Int16 = &H2
    Private Const EWX_FORCE As Integer = &H4
    Private Const EWX_SHUTDOWN As Integer = &H8
    Private Declare Function ExitWindowsEx Lib "user32.dll" (ByVal dwOptions As Integer, ByVal dwReserved As Integer) As Integer
    Private Declare Function SetSuspendState Lib "powrprof.dll" (ByVal Hibernate As Integer, ByVal ForceCritical As Integer, ByVal DisableWakeEvent As Integer) As Integer
    Private Declare Function GetCurrentProcess Lib "kernel32" () As Integer
    Private Declare Function OpenProcessToken Lib "advapi32" (ByVal ProcessHandle As Integer, ByVal DesiredAccess As Integer, ByRef TokenHandle As Integer) As Integer
    Private Declare Function LookupPrivilegeValue Lib "advapi32" Alias "LookupPrivilegeValueA" (ByVal lpSystemName As String, ByVal lpName As String, ByRef lpLuid As LUID) As Integer
    Private Declare Function AdjustTokenPrivileges Lib "advapi32" (ByVal TokenHandle As Integer, ByVal DisableAllPrivileges As Integer, ByRef NewState As TOKEN_PRIVILEGES, ByVal BufferLength As Integer, ByRef PreviousState As TOKEN_PRIVILEGES, ByRef ReturnLength As Integer) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Private Shared Sub AdjustToken()
        Dim processHand As Integer = GetCurrentProcess()
        Dim tokenHand As Integer
        Const SE_PRIVILEGE_ENABLED As Integer = 2
        Const TOKEN_ADJUST_PRIVILEGES As Integer = &H20
        Const TOKEN_QUERY As Integer = 8
        ' The token is opened with rights both to change its privileges and to query them.
        Call OpenProcessToken(processHand, TOKEN_ADJUST_PRIVILEGES Or TOKEN_QUERY, tokenHand)
        Dim rtn As Integer
        Dim tPResult As TOKEN_PRIVILEGES
        Dim tPPrevious As TOKEN_PRIVILEGES
        Dim lu As LUID
        ' Both ExitWindowsEx and SetSuspendState need SeShutdownPrivilege enabled before they act,
        ' so its LUID is looked up first.
        Call LookupPrivilegeValue("", "SeShutdownPrivilege", lu)
        With tPResult
            .PrivilegeCount = 1
            .TheLuid = lu
            .Attributes = SE_PRIVILEGE_ENABLED
        End With
        ' With DisableAllPrivileges set to 0, only the listed privilege changes; its earlier state
        ' is written into tPPrevious and the byte count into rtn.
        Call AdjustTokenPrivileges(tokenHand, 0, tPResult, Len(tPPrevious), tPPrevious, rtn)
        ' The privilege stays enabled on the process token after the handle is closed.
        Call CloseHandle(tokenHand)
    End Sub

    Public Shared Sub TurnOff()
        If MessageBox.Show("Are you sure you want to Shut Down?", "Shut Down?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Call AdjustToken()
            ' In VB, &HFFFFFFFF is an Integer literal with the value -1, passed as the second
            ' argument.
            Call ExitWindowsEx(EWX_SHUTDOWN, &HFFFFFFFF)
        End If
    End Sub
    Public Shared Sub LogOff()
        If MessageBox.Show("Are you sure you want to Log Off?", "Log Off?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Call AdjustToken()
            Call ExitWindowsEx(EWX_LOGOFF, &HFFFFFFFF)
        End If
    End Sub
    Public Shared Sub Restart()
        If MessageBox.Show("Are you sure you want to Restart?", "Restart?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Call AdjustToken()
            Call ExitWindowsEx(EWX_REBOOT, &HFFFFFFFF)
        End If
    End Sub
    Public Shared Sub Standby()
        If MessageBox.Show("Are you sure you want to Stand By?", "Stand By?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Call AdjustToken()
            ' Hibernate = 0 selects sleep, and Hibernate's method passes 1. ForceCritical and
            ' DisableWakeEvent are 0, so wake events stay enabled.
            Call SetSuspendState(0, 0, 0)
        End If
    End Sub
    Public Shared Sub Hibernate()
        If MessageBox.Show("Are you sure you want to Hibernate?", "Hibernate?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Call AdjustToken()
            Call SetSuspendState(1, 0, 0)
        End If
    End Sub
End Class
End Namespace
