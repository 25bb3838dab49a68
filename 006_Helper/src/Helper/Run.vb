' Opens the Windows shell's Run dialog, owned by the given window, through the shell32 export
' imported by ordinal 61.
Namespace Helper
Public Class Run
    Private Declare Auto Function SHRunDialog Lib "shell32" Alias "#61" _
    (ByVal hOwner As Integer, ByVal Unknown1 As Integer, ByVal Unknown2 As Integer, _
    ByVal szTitle As String, ByVal szPrompt As String, ByVal uFlags As Integer) As Integer

    Public Shared Sub ShowRunDialog(ByVal handle As IntPtr)
        SHRunDialog(handle.ToInt32(), 0, 0, Nothing, Nothing, 0)
    End Sub
End Class
End Namespace
