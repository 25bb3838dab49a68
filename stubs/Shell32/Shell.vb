''' <summary>
''' Stand-in for the Windows shell's automation objects: a shell folder is the stand-in shell's
''' folder for a CSIDL (shfolder's SHGetFolderPath, stubs/win32), its items the files there.
''' </summary>
Public Class Shell

    Private Declare Auto Function SHGetFolderPath Lib "shfolder.dll" (ByVal hwndOwner As IntPtr, ByVal nFolder As Integer, ByVal hToken As IntPtr, ByVal dwFlags As Integer, ByVal lpszPath As Text.StringBuilder) As Integer

    Public Function [NameSpace](ByVal folder As Object) As Folder3
        Dim path As New Text.StringBuilder(260)
        If SHGetFolderPath(IntPtr.Zero, CInt(folder), IntPtr.Zero, 0, path) <> 0 Then Return Nothing
        Return New Folder3(path.ToString)
    End Function

End Class

Public Class Folder3
    Private ReadOnly path As String
    Friend Sub New(ByVal path As String)
        Me.path = path
    End Sub
    Public Function Items() As FolderItems3
        Return New FolderItems3(path)
    End Function
End Class

Public Class FolderItems3
    Implements IEnumerable
    Private ReadOnly items As New List(Of FolderItem2)
    Friend Sub New(ByVal path As String)
        For Each file As String In IO.Directory.GetFiles(path)
            items.Add(New FolderItem2(file))
        Next
    End Sub
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return items.GetEnumerator
    End Function
End Class

Public Class FolderItem2
    Private ReadOnly file As String
    Friend Sub New(ByVal file As String)
        Me.file = file
    End Sub
    ''' <summary>The display name: the file name without its extension.</summary>
    Public ReadOnly Property Name() As String
        Get
            Return IO.Path.GetFileNameWithoutExtension(file)
        End Get
    End Property
    ''' <summary>The default verb opens the item: the applet file is started.</summary>
    Public Sub InvokeVerb(Optional ByVal verb As Object = Nothing)
        Process.Start(file)
    End Sub
End Class
