Namespace smx.Internal

''' <summary>
''' Stand-in for the shell item wrapper: a shell folder of the stand-in shell (shfolder's
''' SHGetFolderPath, stubs/win32) and its subfolders and files. In "Computers Near Me" each folder
''' is a computer (\\NAME), each of its folders a share (\\NAME\SHARE).
''' </summary>
Public Class CShItem

    Private Declare Auto Function SHGetFolderPath Lib "shfolder.dll" (ByVal hwndOwner As IntPtr, ByVal nFolder As Integer, ByVal hToken As IntPtr, ByVal dwFlags As Integer, ByVal lpszPath As Text.StringBuilder) As Integer

    Private ReadOnly folder As String
    Private ReadOnly m_Path As String
    Private ReadOnly m_IsFileSystem As Boolean
    Private ReadOnly network As Boolean

    Public Sub New(ByVal csidl As ShellDll.CSIDL)
        Dim path As New Text.StringBuilder(260)
        SHGetFolderPath(IntPtr.Zero, csidl, IntPtr.Zero, 0, path)
        folder = path.ToString
        m_Path = folder
        network = (csidl = ShellDll.CSIDL.COMPUTERSNEARME)
    End Sub

    Private Sub New(ByVal parent As CShItem, ByVal file As String)
        folder = file
        If parent.network Then
            m_Path = "\\" & IO.Path.GetFileName(file)
        ElseIf parent.m_Path.StartsWith("\\") Then
            m_Path = parent.m_Path & "\" & IO.Path.GetFileName(file)
            m_IsFileSystem = True
        Else
            m_Path = file
            m_IsFileSystem = True
        End If
    End Sub

    Public Function GetDirectories(ByVal refresh As Boolean) As ArrayList
        Dim items As New ArrayList
        For Each d As String In IO.Directory.GetDirectories(folder)
            items.Add(New CShItem(Me, d))
        Next
        Return items
    End Function

    Public Function GetFiles() As ArrayList
        Dim items As New ArrayList
        For Each f As String In IO.Directory.GetFiles(folder)
            items.Add(New CShItem(Me, f))
        Next
        Return items
    End Function

    ''' <summary>The name without the file's extension, as the shell shows it.</summary>
    Public ReadOnly Property DisplayName() As String
        Get
            Return IO.Path.GetFileNameWithoutExtension(folder)
        End Get
    End Property

    Public ReadOnly Property Path() As String
        Get
            Return m_Path
        End Get
    End Property

    Public ReadOnly Property IsFileSystem() As Boolean
        Get
            Return m_IsFileSystem
        End Get
    End Property

    ''' <summary>The system image list's default icon: the stand-in shell has no icons of its own.</summary>
    Public ReadOnly Property IconIndexNormal() As Integer
        Get
            Return 0
        End Get
    End Property

End Class

Public Class ShellDll
    Public Enum CSIDL
        CONTROLS = 3
        COMPUTERSNEARME = 61
    End Enum
End Class

End Namespace
