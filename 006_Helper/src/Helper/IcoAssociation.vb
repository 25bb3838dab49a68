Imports Microsoft.Win32

Namespace Helper
Public Class IcoAssociation
    Public Shared Sub FixAssociation()
        Dim SubKey As Microsoft.Win32.RegistryKey = Nothing
        ' OpenSubKey returns Nothing for an absent key, so every key opened here must already
        ' exist and be writable.
        SubKey = Registry.ClassesRoot.OpenSubKey(".ico", True)
        SubKey.SetValue("", "icofile")
        SubKey.SetValue("PerceivedType", "image")
        SubKey.SetValue("Content Type", "image/x-icon")
        SubKey = SubKey.OpenSubKey("PersistentHandler", True)
        SubKey.SetValue("", "{098f2470-bae0-11cd-b579-08002b30bfeb}")

        SubKey = Registry.ClassesRoot.OpenSubKey("icofile", True)
        SubKey.SetValue("", "Icon")
        SubKey.SetValue("ImageOptionFlags", 0)
        SubKey = SubKey.OpenSubKey("DefaultIcon", True)
        ' %1 makes each .ico file show itself as its icon.
        SubKey.SetValue("", "%1")

    End Sub
End Class
End Namespace
