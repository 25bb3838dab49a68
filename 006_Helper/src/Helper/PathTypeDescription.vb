Imports System
Imports System.Runtime.InteropServices

Namespace Helper
Public Class PathTypeDescription
    ''' <summary>
    ''' Returns the shell's file type name for a path, or an empty string when the shell call fails
    ''' or throws.
    ''' </summary>
    Public Shared Function GetPathTypeDescription(ByVal FullPath As String) As String
        Dim ptr As IntPtr
        Dim ret As Integer
        Try
            ' The buffer size passed to the shell must match the size allocated here. SHFILEINFOW
            ' holds hIcon, iIcon, dwAttributes, szDisplayName(260) and szTypeName(80): 692 bytes
            ' in a 32-bit process and 696 in a 64-bit one, with the type name in the last 160.
            Dim size As Integer = IntPtr.Size + 8 + 520 + 160
            ptr = Marshal.AllocCoTaskMem(size)
            ret = SHGetFileInfoW(FullPath, 0, ptr, size, &H400)
            If (ret = 0) Then : Return "" : End If
            Dim x As IntPtr = IntPtr.Add(ptr, size - 160)
            Return Marshal.PtrToStringUni(x)
        Catch ex As Exception
            Return ""
        Finally
            ' Freed in Finally so the buffer is released on every path, including the early
            ' return.
            If (Not ptr.Equals(IntPtr.Zero)) Then : Marshal.FreeCoTaskMem(ptr) : End If
        End Try
    End Function
    Private Declare Unicode Function SHGetFileInfoW Lib "Shell32.dll" (ByVal in_pszPath As String, _
       ByVal in_dwFileAttributes As Int32, _
       ByVal in_pshfi As IntPtr, _
       ByVal in_cbFileInfo As Int32, _
       ByVal in_uFlags As Int32) As Int32
End Class
End Namespace
