Imports Microsoft.Win32

Namespace smx.Fixes
    ''' <summary>
    ''' Fixes the .ico association in Vista and Windows 7.
    ''' </summary>
    Public Class IcoAssociation

        ''' <summary>
        ''' Rewrites the .ico extension and the icofile ProgID under HKEY_CLASSES_ROOT. Opening keys
        ''' for writing there needs rights to change machine-wide class data.
        ''' </summary>
        Public Shared Sub FixAssociation()
            ' CreateSubKey opens each key for writing, or makes it where it is missing, the broken
            ' state this fixes; Using closes each.
            Using regkey As RegistryKey = Registry.ClassesRoot.CreateSubKey(".ico")
                regkey.SetValue("", "icofile")
                regkey.SetValue("PerceivedType", "image")
                regkey.SetValue("Content Type", "image/x-icon")
                Using handler As RegistryKey = regkey.CreateSubKey("PersistentHandler")
                    handler.SetValue("", "{098f2470-bae0-11cd-b579-08002b30bfeb}")
                End Using
            End Using

            Using regkey As RegistryKey = Registry.ClassesRoot.CreateSubKey("icofile")
                regkey.SetValue("", "Icon")
                regkey.SetValue("ImageOptionFlags", 0)
                Using defaultIcon As RegistryKey = regkey.CreateSubKey("DefaultIcon")
                    ' "%1" makes each icon file use its own image as its icon.
                    defaultIcon.SetValue("", "%1")
                End Using
            End Using
        End Sub
    End Class

End Namespace
