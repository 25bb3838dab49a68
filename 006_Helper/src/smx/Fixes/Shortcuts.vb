' Writes an empty IsShortcut string value into the lnkfile and InternetShortcut class keys under
' HKEY_CLASSES_ROOT.
Imports Microsoft.Win32

Namespace smx.Fixes
Public Class Shortcuts

    Public Shared Sub FixLnkAssociation()
        Dim regkey As RegistryKey
        ' Returns Nothing if the key is absent, making the next line throw.
        regkey = Registry.ClassesRoot.OpenSubKey("lnkfile", True)
        regkey.SetValue("IsShortcut", "", RegistryValueKind.String)
        regkey.Close()
    End Sub

    Public Shared Sub FixUrlAssociation()
        Dim regkey As RegistryKey
        regkey = Registry.ClassesRoot.OpenSubKey("InternetShortcut", True)
        regkey.SetValue("IsShortcut", "", RegistryValueKind.String)
        regkey.Close()
    End Sub

End Class
End Namespace
