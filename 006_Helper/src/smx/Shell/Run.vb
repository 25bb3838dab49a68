' Shows the Windows shell's Run dialog by calling a shell32 function exported by ordinal rather
' than by name, through P/Invoke. ShowRunDialog is the only public entry point and supplies the
' owner window.
Imports System.Runtime.InteropServices
Namespace smx.Shell
    Public Class Run

        <DllImport("shell32", EntryPoint:="#61", CharSet:=CharSet.Auto, SetLastError:=True)> Private Shared Function SHRunDialog( _
                ByVal hOwner As Integer, _
                ByVal Unknown1 As Integer, _
                ByVal Unknown2 As Integer, _
                <MarshalAs(UnmanagedType.LPTStr)> ByVal szTitle As String, _
                <MarshalAs(UnmanagedType.LPTStr)> ByVal szPrompt As String, _
                ByVal uFlags As Integer) As Integer

        End Function

        Public Shared Sub ShowRunDialog(ByVal handle As IntPtr)

            ' Title and prompt are passed as Nothing and every other argument as zero, so only the
            ' owner handle comes from the caller.
            SHRunDialog(handle.ToInt32, 0, 0, Nothing, Nothing, 0)


        End Sub
    End Class
End Namespace
