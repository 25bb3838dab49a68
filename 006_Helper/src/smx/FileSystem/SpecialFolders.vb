' Resolves a Windows special folder to its current path by passing an enum member's number
' straight to the native SHGetFolderPath, then demands path-discovery permission on that path
' before returning it. The enum members are the numeric folder ids that function accepts, grouped
' as all-users, per-user and virtual folders.
Imports System.IO
Imports System.Text
Imports System.Security.Permissions

Namespace smx.FileSystem

    Public Class SpecialFolders
        ''' <summary>
        ''' Values mix hex and decimal literals; each is passed unchanged as the nFolder integer, so
        ''' a member must equal an id the native call recognises.
        ''' </summary>
        Public Enum SpecialFolder
            AllUsers_StartMenu = &H16
            AllUsers_Programs = &H17
            AllUsers_Startup = &H18
            AllUsers_DesktopDirectory = &H19
            AllUsers_AltStartup = &H1E
            AllUsers_Favorites = &H1F
            AllUsers_Templates = 45
            AllUsers_Documents = &H2E
            AllUsers_Music = 53
            AllUsers_Pictures = 54
            AllUsers_Video = 55
            AllUsers_AdminTools = &H2F
            AllUsers_AppData = &H23
            AllUsers_OEM_Links = 58
            AllUsers_Resources = 56
            AllUsers_Fonts = &H14
            AllUsers_Windows = &H24
            AllUsers_System = &H25
            AllUsers_Program_Files = &H26
            AllUsers_SystemX86 = &H29
            AllUsers_Program_FilesX86 = &H2A
            AllUsers_Program_Files_Common = &H2B

            User_StartMenu = 11
            User_Programs = 2
            User_Startup = 7
            User_DesktopDirectory = 16
            User_AltStartup = 29
            User_Favorites = 6
            User_Templates = &H15
            User_MyDocuments = 12
            User_MyMusic = &HD
            User_MyPictures = 39
            User_MyVideo = &HE
            User_AdminTools = &H30
            User_AppData = 26
            User_Personal = 5
            User_Recent = 8
            User_SendTo = 9
            User_Desktop = 0
            User_NetHood = &H13
            User_Local_AppData = &H1C
            User_Internet_Cache = 32
            User_Cookies = 33
            User_History = 34
            User_PrintHood = &H1B
            User_Profile = &H28
            User_CdBurn_Area = 59

            Resources_Localized = &H39
            Program_Files_CommonX86 = &H2C
            Connections = &H31
            Internet = 1
            Controls = 3
            Printers = 4
            BitBucket = 10
            Drives = 17
            Network = 18
            ComputersNearMe = 61
        End Enum

        Private Declare Auto Function SHGetFolderPath Lib "shfolder.dll" (ByVal hwndOwner As IntPtr, ByVal nFolder As Integer, ByVal hToken As IntPtr, ByVal dwFlags As Integer, ByVal lpszPath As StringBuilder) As Integer
        Public Overloads Shared Function GetFolderPath(ByVal folder As SpecialFolder) As String
            ' 260 characters is the Windows MAX_PATH size that the native function writes into.
            Dim sbPath As New StringBuilder(260)
            ' A zero owner window and a zero token look the folder up for the current user, and
            ' flags of 0 ask for the folder's current location.
            SHGetFolderPath(IntPtr.Zero, folder, IntPtr.Zero, 0, sbPath)
            Dim path As String = sbPath.ToString()

            'Demand path discovery permissions for the calling code
            Dim permissions As New FileIOPermission(FileIOPermissionAccess.PathDiscovery, path)
            ' Throws a SecurityException if any caller up the stack lacks path-discovery rights
            ' for this path, so the string reaches only permitted code.
            permissions.Demand()

            Return path
        End Function

    End Class
End Namespace
