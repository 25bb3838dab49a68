' Registers the .ico extension under the classes root so the shell treats icon files as images.
' The extension key points to the icofile class, whose DefaultIcon value makes each icon file show
' itself as its icon.
Imports Microsoft.Win32

Namespace Helper
Public Class IcoAssociation
    Public Shared Sub FixAssociation()
        ' CreateSubKey opens each key for writing, or makes it where it is missing; Using closes
        ' each.
        Using SubKey As RegistryKey = Registry.ClassesRoot.CreateSubKey(".ico")
            ' The default value links the extension to the icofile class written below, so the two
            ' key names must stay equal.
            SubKey.SetValue("", "icofile")
            SubKey.SetValue("PerceivedType", "image")
            SubKey.SetValue("Content Type", "image/x-icon")
            Using Handler As RegistryKey = SubKey.CreateSubKey("PersistentHandler")
                Handler.SetValue("", "{098f2470-bae0-11cd-b579-08002b30bfeb}")
            End Using
        End Using

        Using SubKey As RegistryKey = Registry.ClassesRoot.CreateSubKey("icofile")
            SubKey.SetValue("", "Icon")
            SubKey.SetValue("ImageOptionFlags", 0)
            Using DefaultIcon As RegistryKey = SubKey.CreateSubKey("DefaultIcon")
                DefaultIcon.SetValue("", "%1")
            End Using
        End Using
    End Sub
End Class
End Namespace
