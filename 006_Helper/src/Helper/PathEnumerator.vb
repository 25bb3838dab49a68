' Lists the files or the subdirectories directly inside one folder as FileInfo or DirectoryInfo
' objects, and leaves out entries whose Hidden attribute is set. Both functions catch any
' exception from the listing call and return an empty list. A missing or unreadable path therefore
' gives the same result as an empty folder.
Imports System.IO

Namespace Helper
Public Class PathEnumerator
    Public Shared Function GetFiles(ByVal Path As String) As Generic.List(Of FileInfo)
        Dim List As New Generic.List(Of FileInfo)
        Dim DirectoryFiles() As String
        Try
            DirectoryFiles = Directory.GetFiles(Path)
        Catch ex As Exception ' directory not found
            Return List
        End Try
        If Not DirectoryFiles Is Nothing Then
            Dim FileName As String
            Dim File As FileInfo
            For Each FileName In DirectoryFiles
                File = New FileInfo(FileName)
                ' The And leaves either 0 or the Hidden flag, so "<= 0" keeps only entries without
                ' that bit; system or read-only entries still pass.
                If ((File.Attributes And FileAttributes.Hidden) <= 0) Then
                    List.Add(File)
                End If
            Next
        End If
        Return List
    End Function
    Public Shared Function GetDirectories(ByVal FullPath As String) As Generic.List(Of DirectoryInfo)
        Dim List As New Generic.List(Of DirectoryInfo)
        Dim DirectoryDirectories() As String
        Try
            DirectoryDirectories = Directory.GetDirectories(FullPath)
        Catch ex As Exception
            Return List
        End Try
        If Not DirectoryDirectories Is Nothing Then
            Dim DirectoryName As String
            Dim Directory As DirectoryInfo
            For Each DirectoryName In DirectoryDirectories
                Directory = New DirectoryInfo(DirectoryName)
                ' Uses the same Hidden test as GetFiles.
                If ((Directory.Attributes And FileAttributes.Hidden) <= 0) Then
                    List.Add(Directory)
                End If
            Next
        End If
        Return List
    End Function
End Class
End Namespace
