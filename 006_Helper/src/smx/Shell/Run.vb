Imports System.Runtime.InteropServices
Namespace smx.Shell
    Public Class Run

        ''' <summary>
        ''' Bound by ordinal 61, since shell32 exports this entry by number only.
        ''' </summary>
        <DllImport("shell32", EntryPoint:="#61", CharSet:=CharSet.Auto, SetLastError:=True)> Private Shared Function SHRunDialog( _
                ByVal hOwner As Integer, _
                ByVal Unknown1 As Integer, _
                ByVal Unknown2 As Integer, _
                <MarshalAs(UnmanagedType.LPTStr)> ByVal szTitle As String, _
                <MarshalAs(UnmanagedType.LPTStr)> ByVal szPrompt As String, _
                ByVal uFlags As Integer) As Integer

        End Function

        Public Shared Sub ShowRunDialog(ByVal handle As IntPtr)

            Dim hOwner As Integer = handle.ToInt32
            Dim Unknown1, Unknown2 As Integer
            Dim szTitle, szPrompt As String

            Unknown1 = 0
            Unknown2 = 0
            szTitle = Nothing
            szPrompt = Nothing

            ' Null title and prompt leave the dialog's own text; the result is not used.
            SHRunDialog(hOwner, Unknown1, Unknown2, szTitle, szPrompt, 0)


        End Sub
    End Class
End Namespace
