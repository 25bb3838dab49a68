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
            Dim regkey As RegistryKey
            regkey = Registry.ClassesRoot.OpenSubKey(".ico", True)
            regkey.SetValue("", "icofile")
            regkey.SetValue("PerceivedType", "image")
            regkey.SetValue("Content Type", "image/x-icon")
            regkey = regkey.OpenSubKey("PersistentHandler", True)
            regkey.SetValue("", "{098f2470-bae0-11cd-b579-08002b30bfeb}")

            regkey = Registry.ClassesRoot.OpenSubKey("icofile", True)
            regkey.SetValue("", "Icon")
            regkey.SetValue("ImageOptionFlags", 0)
            regkey = regkey.OpenSubKey("DefaultIcon", True)
            ' "%1" makes each icon file use its own image as its icon.
            regkey.SetValue("", "%1")
        End Sub
    End Class

End Namespace
