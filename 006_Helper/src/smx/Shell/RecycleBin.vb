Imports System.IO
Imports System.Runtime.InteropServices

Namespace smx.Shell
''' <summary>
''' Reports and empties the recycle bin across all drives.
''' </summary>
Public Class RecycleBin
    ''' <summary>
    ''' Field order and packing have to match what SHQueryRecycleBin writes: packed to 1 byte in
    ''' a 32-bit process; a 64-bit one uses SHQUERYRBINFO64.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Private Structure SHQUERYRBINFO
        Public cbSize As Integer
        Public i64Size As Long
        Public i64NumItems As Long
    End Structure
    ''' <summary>
    ''' The same fields with a 64-bit process's 8-byte packing, 24 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=8)> _
    Private Structure SHQUERYRBINFO64
        Public cbSize As Integer
        Public i64Size As Long
        Public i64NumItems As Long
    End Structure
    Public Structure RecycleBinInfo
        Public Items As Long
        Public Bytes As Long
        Public Sub New(ByVal Items As Long, ByVal Bytes As Long)
            Me.Items = Items
            Me.Bytes = Bytes
        End Sub
    End Structure

    Private Declare Auto Function SHQueryRecycleBin Lib "shell32.dll" (ByVal pszRootPath As String, ByRef pSHQueryRBInfo As SHQUERYRBINFO) As Integer
    Private Declare Auto Function SHQueryRecycleBin Lib "shell32.dll" (ByVal pszRootPath As String, ByRef pSHQueryRBInfo As SHQUERYRBINFO64) As Integer
    Private Declare Auto Function SHEmptyRecycleBin Lib "shell32.dll" Alias "SHEmptyRecycleBinA" (ByVal hWnd As IntPtr, <MarshalAs(UnmanagedType.LPStr)> ByVal pszRootPath As String, ByVal dwFlags As Integer) As Integer
    Private Declare Auto Function SHUpdateRecycleBinIcon Lib "shell32.dll" () As Long

    Public Shared Sub EmptyRecycleBin()
        ' A null root path empties the bin on every drive; flags of 0 leave the shell's own
        ' confirmation and progress UI in place.
        SHEmptyRecycleBin(New IntPtr(), Nothing, 0)
    End Sub
    ''' <summary>
    ''' Sums item count and byte size over every logical drive, for example 3 items on one drive and
    ''' 2 on another give 5.
    ''' </summary>
    Public Shared Function GetRecycleBinInfo() As RecycleBinInfo
        Dim DriveStrings() As String = Directory.GetLogicalDrives()
        Dim Drive As String
        Dim Items As Long
        Dim Bytes As Long
        Dim shqrbInfo As New SHQUERYRBINFO
        Dim shqrbInfo64 As New SHQUERYRBINFO64
        For Each Drive In DriveStrings
            ' cbSize is set before each query because the shell reads it to know the structure
            ' size. A drive without a recycle bin fails the query and adds nothing.
            If IntPtr.Size = 8 Then
                shqrbInfo64.cbSize = Marshal.SizeOf(GetType(SHQUERYRBINFO64))
                If SHQueryRecycleBin(Drive, shqrbInfo64) <> 0 Then Continue For
                Items += shqrbInfo64.i64NumItems
                Bytes += shqrbInfo64.i64Size
                Continue For
            End If
            shqrbInfo.cbSize = Marshal.SizeOf(GetType(SHQUERYRBINFO))
            If SHQueryRecycleBin(Drive, shqrbInfo) <> 0 Then Continue For
            Items += shqrbInfo.i64NumItems
            Bytes += shqrbInfo.i64Size
        Next
        Return New RecycleBinInfo(Items, Bytes)
    End Function
    Public Shared Sub OpenRecycleBin()
        ' Any failure to start Explorer is swallowed, so a failed open does nothing.
        Try
            Process.Start("explorer.exe", "::{645FF040-5081-101B-9F08-00AA002F954E}")
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
