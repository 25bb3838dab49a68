' Small file-system helpers that share no state. Comparers put DirectoryInfo and FileInfo objects
' in order by name or by creation time. Enumerators list a folder's files or subfolders without
' the hidden ones. A shell call looks up a path's type description. There is also a test for
' shortcut extensions and a formatter that turns a byte count into a readable size. Each shared
' function stands alone and needs no setup or call order.
Imports System.Runtime.InteropServices


Namespace smx.FileSystem
    Public Class DirectoryInfoNameSorter
        Inherits Collections.Generic.Comparer(Of IO.DirectoryInfo)
        Public Overrides Function Compare(ByVal x As System.IO.DirectoryInfo, ByVal y As System.IO.DirectoryInfo) As Integer
            ' String.Compare with no options is culture-sensitive and case-sensitive, so names
            ' that differ only in case still get a fixed order.
            Return String.Compare(x.Name, y.Name)
        End Function
    End Class

    Public Class FileInfoNameSorter
        Inherits Collections.Generic.Comparer(Of IO.FileInfo)
        Public Overrides Function Compare(ByVal x As System.IO.FileInfo, ByVal y As System.IO.FileInfo) As Integer
            Return String.Compare(x.Name, y.Name)
        End Function
    End Class

    Public Class FileInfoDateSorter
        Inherits Collections.Generic.Comparer(Of IO.FileInfo)
        Public Overrides Function Compare(ByVal x As System.IO.FileInfo, ByVal y As System.IO.FileInfo) As Integer
            ' Orders files from oldest to newest creation time.
            Return Date.Compare(x.CreationTime, y.CreationTime)
        End Function
    End Class


    Public Class PathEnumerator
        Public Shared Function GetFiles(ByVal Path As String) As List(Of IO.FileInfo)
            Dim fList As New List(Of IO.FileInfo)
            Dim fLocations As String()
            Try
                ' Any failure here gives an empty list rather than an exception, for example a
                ' missing folder, a denied folder or an invalid path.
                fLocations = IO.Directory.GetFiles(Path)
            Catch ex As Exception
                Return fList
            End Try
            If fLocations IsNot Nothing Then
                For Each fLocation As String In fLocations
                    Dim fInfo As New IO.FileInfo(fLocation)
                    ' Drops any entry whose attributes include the Hidden bit, whatever other bits
                    ' are set.
                    If (fInfo.Attributes And IO.FileAttributes.Hidden) > 0 Then Continue For
                    fList.Add(fInfo)
                Next
            End If
            Return fList
        End Function

        Public Shared Function GetDirectories(ByVal FullPath As String) As List(Of IO.DirectoryInfo)
            Dim dList As New List(Of IO.DirectoryInfo)
            Dim dLocations As String()
            Try
                dLocations = IO.Directory.GetDirectories(FullPath)
            Catch ex As Exception
                Return dList
            End Try
            If dLocations IsNot Nothing Then
                For Each dLocation As String In dLocations
                    Dim dInfo As New IO.DirectoryInfo(dLocation)
                    If (dInfo.Attributes And IO.FileAttributes.Hidden) > 0 Then Continue For
                    dList.Add(dInfo)
                Next
            End If
            Return dList
        End Function
    End Class

    Public Class PathTypeDescription
        Private Declare Unicode Function SHGetFileInfoW Lib "Shell32.dll" ( _
        ByVal in_pszPath As String, _
        ByVal in_dwFileAttributes As Integer, _
        ByVal in_pshfi As IntPtr, _
        ByVal in_cbFileInfo As Integer, _
        ByVal in_uFlags As Integer) As Integer

        Public Shared Function GetPathTypeDescription(ByVal FullPath As String) As String
            Dim info As New IntPtr
            Dim ret As Integer

            ' SHFILEINFOW holds hIcon, iIcon, dwAttributes, szDisplayName(260) and szTypeName(80):
            ' 692 bytes in a 32-bit process and 696 in a 64-bit one, the type name in the last 160.
            Dim size As Integer = IntPtr.Size + 8 + 520 + 160
            Try
                info = Marshal.AllocCoTaskMem(size)
                ret = SHGetFileInfoW(FullPath, _
                        0, _
                        info, _
                        size, _
                        &H400)
                ' With flag &H400 (SHGFI_TYPENAME), a zero return means failure, and the caller
                ' then gets an empty string.
                If ret = 0 Then Return ""
                ' Steps past the buffer's fixed fields to szTypeName. For example, on a 64-bit
                ' process the size is 696 and the text starts at offset 536.
                Dim ptfInfo As IntPtr = IntPtr.Add(info, size - 160)
                Return Marshal.PtrToStringUni(ptfInfo)
            Catch ex As Exception
                Return ""
            Finally
                ' The Finally block frees the buffer on success, on an early return and on an
                ' exception alike.
                If info.Equals(IntPtr.Zero) = False Then
                    Marshal.FreeCoTaskMem(info)
                End If
            End Try
        End Function
    End Class

    Public Class Shortcuts
        Public Shared Function IsShortcut(ByVal path As String) As Boolean
            ' Lower-casing makes the test case-insensitive, so "App.LNK" counts as a shortcut.
            If path.ToLower.EndsWith(".lnk") Then Return True
            If path.ToLower.EndsWith(".url") Then Return True
            Return False
        End Function
    End Class

    Public Class FileFunctions
        Public Shared Function GetByteSizeString(ByVal lngByteLength As Long) As String
            ' Each test is strictly greater than, so an exact power stays in the smaller unit. For
            ' example, 1024 gives "1024 bytes", 1536 gives "1.5 KB" and 1048576 gives "1024 KB".
            ' Results are rounded to three decimals.
            If lngByteLength > 1099511627776 Then
                Return Math.Round(lngByteLength / 1024 / 1024 / 1024 / 1024, 3) & " TB"
            ElseIf lngByteLength > 1073741824 Then
                Return Math.Round(lngByteLength / 1024 / 1024 / 1024, 3) & " GB"
            ElseIf lngByteLength > 1048576 Then
                Return Math.Round(lngByteLength / 1024 / 1024, 3) & " MB"
            ElseIf lngByteLength > 1024 Then
                Return Math.Round(lngByteLength / 1024, 3) & " KB"
            Else
                Return lngByteLength.ToString & " bytes"
            End If
        End Function
    End Class
End Namespace
