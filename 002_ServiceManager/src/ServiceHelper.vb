' Shared helpers for a service manager UI: reading the user's language choice and a word list from
' a text file, pulling icons out of "file,index" strings, turning a service command line into an
' executable path, and deleting a service. Fixed lists of service display names back lookups
' through issystemservice and exist. The Win32 declarations serve two groups of methods. geticon
' uses the icon functions and falls back to the module-level dficon. delservice uses the service
' functions in the order OpenSCManager, OpenService, DeleteService, then closes the handles in
' reverse order.
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports System.IO
Imports Microsoft.Win32

Public Module ServiceHelper
    Public dficon As Icon
    Public NewLine As String = vbCrLf
    ''' <summary>
    ''' The first icon handles come back through the ByRef arguments as raw handles that the caller
    ''' must release with DestroyIcon.
    ''' </summary>
    Public Declare Function ExtractIconEx Lib "shell32.dll" Alias "ExtractIconEx" (ByVal lpszFile As String, ByVal nIconIndex As Integer, ByRef phiconLarge As Integer, ByRef phiconSmall As Integer, ByVal nicons As Integer) As Integer
    Public Declare Function DeleteService Lib "advapi32.dll" (ByVal hService As Integer) As Integer
    Public Declare Function CloseServiceHandle Lib "advapi32.dll" (ByVal hSCObject As Integer) As Integer
    Public Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Integer
    ''' <summary>
    ''' The ANSI entry point is used, so the service name is marshalled as a narrow string.
    ''' </summary>
    Public Declare Function OpenService Lib "advapi32.dll" Alias "OpenServiceA" (ByVal hSCManager As Integer, ByVal lpServiceName As String, ByVal dwDesiredAccess As Integer) As Integer
    ' The names may be Nothing: plain in-parameters (LPStr), as Mono's default VBByRefStr throws for Nothing.
    Public Declare Function OpenSCManager Lib "advapi32.dll" Alias "OpenSCManagerA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpMachineName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpDatabaseName As String, ByVal dwDesiredAccess As Integer) As Integer

    Public items As New List(Of ListViewItem)
#Region "tập tin ngôn ngữ"
    ''' <summary>
    ''' Reads the "Language" value under the program's key in HKCU. If either the key or the value
    ''' is missing, it returns the same fixed default name, and that name also picks the language
    ''' file.
    ''' </summary>
    Public ReadOnly Property language() As String
        Get
            Dim lang As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VELDEDEX\RegToy")
            If lang IsNot Nothing Then
                Return lang.GetValue("Language", "Việt Nam")
            Else
                Return "Việt Nam"
            End If
        End Get

    End Property

    ''' <summary>
    ''' The file is Language\&lt;language&gt;.txt beside the executable. Lines are skipped up to one
    ''' that reads [GENERAL] in any case, then one more line is skipped. Each later line loses its
    ''' first three characters, so "01=Start" gives "Start". The loop ends after the line "END",
    ''' which adds an empty string as the last element. If no [GENERAL] or END line exists, ReadLine
    ''' eventually returns Nothing and the next call on it throws.
    ''' </summary>
    Public Function loadgeneralword() As String()
        Dim generalword As New List(Of String)
        Using sr As StreamReader = File.OpenText(My.Application.Info.DirectoryPath & "\Language\" & language & ".txt")
        Do
        Loop While sr.ReadLine.ToUpper <> "[GENERAL]"
        sr.ReadLine()
        Dim ans As String
        Do
            ans = sr.ReadLine
            generalword.Add(ans.Substring(3))
        Loop Until ans = "END"
        End Using
        Return generalword.ToArray()
    End Function
#End Region
    ''' <summary>
    ''' Accepts "file" or "file,index", as in "shell32.dll,4", which reads icon 4; a plain path
    ''' reads icon 0.
    ''' </summary>
    Public Function geticon(ByVal path As String) As Icon
        Dim index As Integer
        Dim filepath As String
        If path.Contains(",") Then
            filepath = path.Substring(0, path.IndexOf(","))
            ' The text after the comma is converted to Integer implicitly, so non-numeric text
            ' throws InvalidCastException.
            index = path.Substring(path.IndexOf(",") + 1)
        Else
            filepath = path
            index = 0
        End If

        Dim hicon As Integer, hsmall As Integer
        ExtractIconEx(filepath, index, hicon, hsmall, 1)
        ' Only the large icon is used, so the small handle is released at once.
        DestroyIcon(New IntPtr(hsmall))
        If hicon > 0 Then
            ' Icon.FromHandle does not own the handle, so the icon is copied and the handle freed.
            Dim ip As New IntPtr(hicon)
            geticon = CType(Icon.FromHandle(ip).Clone, Icon)
            DestroyIcon(ip)
        Else
            Return dficon
        End If

    End Function
    ''' <summary>
    ''' Derives an executable path from a service command line. An existing file is returned
    ''' unchanged. For "C:\svc.exe -k x", the cut at the first space gives "C:\svc.exe". For
    ''' """C:\p.exe"" -k", the text between the first character and the last quote gives "C:\p.exe".
    ''' </summary>
    Public Function getpath(ByVal s As String) As String
        If s = "" Then Return ""
        If File.Exists(s) Then Return s
        If Not s.ToLower.EndsWith(".exe") Then
            If s.StartsWith("""") Then
                s = s.Substring(1, s.LastIndexOf("""") - 1)
            Else
                Try
                    ' With no space, IndexOf returns -1 and Substring throws. The empty Catch
                    ' keeps s whole, so "svchost" becomes "svchost.exe" below.
                    s = s.Substring(0, s.IndexOf(" "))
                Catch
                End Try

            End If
            ' The extension is added only when missing, so a path already ending in ".exe" is left
            ' alone.
            If Not s.ToLower.EndsWith(".exe") Then s = s & ".exe"
        End If
        Return s
    End Function
    ''' <summary>
    ''' These are lists of service display names. A name may sit in several lists: "Plug and Play"
    ''' is in both auto and manual, and "ClipBook" and "Telnet" are in both manual and disable. A
    ''' caller checking several lists gets a match from each.
    ''' </summary>
    Public systemservice() As String = {"Alerter", "Application Layer Gateway Service", "Application Management", "Automatic Updates", "Background Intelligent Transfer Service", "ClipBook", "COM+ Event System", "COM+ System Application", "Computer Browser", "Cryptographic Services", "DCOM Server Process Launcher", "DHCP Client", "Distributed Link Tracking Client", "Distributed Transaction Coordinator", "DNS Client", "Error Reporting Service", "Event Log", "Fast User Switching Compatibility", "Help and Support", "HTTP SSL", "Human Interface Device Access", "IMAPI CD-Burning COM Service", "Indexing Service", "IPSEC Services", "Logical Disk Manager", "Logical Disk Manager Administrative Service", "Media Center Receiver Service", "Media Center Scheduler Service", "Messenger", "MHN", "MS Software Shadow Copy Provider", "Net Logon", "NetMeeting Remote Desktop Sharing", "Network Connections", "Network DDE", "Network DDE DSDM", "Network Location Awareness (NLA)", "Network Provisioning Service", "NT LM Security Support Provider", "Performance Logs and Alerts", "Plug and Play", "Portable Media Serial Number Service", "Print Spooler", "Protected Storage", "QoS RSVP", "Remote Access Auto Connection Manager", "Remote Access Connection Manager", "Remote Desktop Help Session Manager", "Remote Procedure Call (RPC)", "Remote Procedure Call (RPC) Locator", "Remote Registry", "Removable Storage", "Routing and Remote Access", "Secondary Logon", "Security Accounts Manager", "Security Center", "Server", "Shell Hardware Detection", "Smart Card", "SSDP Discovery Service", "System Event Notification", "System Restore Service", "Task Scheduler", "TCP/IP NetBIOS Helper", "Telephony", "Telnet", "Terminal Services", "Themes", "Uninterruptible Power Supply", "Universal Plug and Play Device Host", "Volume Shadow Copy", "WebClient", "Windows Audio", "Windows Firewall/Internet Connection Sharing (ICS)", "Windows Image Acquisition (WIA)", "Windows Installer", "Windows Management Instrumentation", "Windows Management Instrumentation Driver Extensions", "Windows Time", "Windows User Mode Driver Framework", "Wireless Zero Configuration", "WMI Performance Adapter", "Workstation"}
    Public important() As String = {"DCOM Server Process Launcher", "Event Log", "Plug and Play", "Remote Procedure Call (RPC)", "Security Accounts Manager", "Terminal Services", "Windows Management Instrumentation"}
    Public auto() As String = {"DCOM Server Process Launcher", "Event Log", "Plug and Play", "Remote Procedure Call (RPC)", "Security Accounts Manager", "Shell Hardware Detection", "Terminal Services", "Windows Management Instrumentation"}
    Public manual() As String = {"Application Layer Gateway Service", "Application Management", "Automatic Updates", "Background Intelligent Transfer Service", "ClipBook", "COM+ Event System", "COM+ System Application", "Cryptographic Services", "Distributed Transaction Coordinator", "HTTP SSL", "IMAPI CD-Burning COM Service", "Logical Disk Manager", "Logical Disk Manager Administrative Service", "MHN", "MS Software Shadow Copy Provider", "NT LM Security Support Provider", "Performance Logs and Alerts", "Plug and Play", "Portable Media Serial Number Service", "Remote Procedure Call (RPC) Locator", "Removable Storage", "Smart Card", "Telephony", "Telnet", "Uninterruptible Power Supply", "Volume Shadow Copy", "Windows Image Acquisition (WIA)", "Windows Installer", "Windows Management Instrumentation Driver Extensions", "Windows User Mode Driver Framework", "WMI Performance Adapter"}
    Public disable() As String = {"Alerter", "ClipBook", "Distributed Link Tracking Client", "Human Interface Device Access", "Messenger", "Network DDE", "Network DDE DSDM", "Routing and Remote Access", "Telnet", "System Event Notification"}
    Public autodf() As String = {"Automatic Updates", "Computer Browser", "Cryptographic Services", "DCOM Server Process Launcher", "DHCP Client", "Distributed Link Tracking Client", "DNS Client", "Error Reporting Service", "Event Log", "Help and Support", "IPSEC Services", "Logical Disk Manager", "Media Center Receiver Service", "Media Center Scheduler Service", "Plug and Play", "Print Spooler", "Protected Storage", "Remote Procedure Call (RPC)", "Remote Registry", "Secondary Logon", "Security Accounts Manager", "Security Center", "Server", "Shell Hardware Detection", "System Event Notification", "System Restore Service", "Task Scheduler", "TCP/IP NetBIOS Helper", "Themes", "WebClient", "Windows Audio", "Windows Firewall/Internet Connection Sharing (ICS)", "Windows Management Instrumentation", "Windows Time", "Wireless Zero Configuration", "Workstation"}
    Public manualdf() As String = {"Acronis Scheduler2 Service", "Application Layer Gateway Service", "Application Management", "Background Intelligent Transfer Service", "COM+ Event System", "COM+ System Application", "Distributed Transaction Coordinator", "Fast User Switching Compatibility", "HTTP SSL", "IMAPI CD-Burning COM Service", "Indexing Service", "Logical Disk Manager Administrative Service", "MHN", "MS Software Shadow Copy Provider", "Net Logon", "NetMeeting Remote Desktop Sharing", "Network Connections", "Network Location Awareness (NLA)", "Network Provisioning Service", "NT LM Security Support Provider", "Office Source Engine", "Performance Logs and Alerts", "Portable Media Serial Number Service", "QoS RSVP", "Remote Access Auto Connection Manager", "Remote Access Connection Manager", "Remote Desktop Help Session Manager", "Remote Procedure Call (RPC) Locator", "Removable Storage", "Smart Card", "SSDP Discovery Service", "Telephony", "Terminal Services", "Uninterruptible Power Supply", "Universal Plug and Play Device Host", "Volume Shadow Copy", "Windows Image Acquisition (WIA)", "Windows Installer", "Windows Management Instrumentation Driver Extensions", "Windows User Mode Driver Framework", "WMI Performance Adapter"}
    Public disabledf() As String = {"Alerter", "ClipBook", "Human Interface Device Access", "Messenger", "Network DDE", "Network DDE DSDM", "Routing and Remote Access", "Telnet"}

    ''' <summary>
    ''' The match ignores case. When no name matches, the function returns the Boolean default,
    ''' False.
    ''' </summary>
    Public Function issystemservice(ByVal servicename As String) As Boolean
        Dim mystring As String
        For Each mystring In systemservice
            If mystring.ToLower = servicename.ToLower Then
                issystemservice = True
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Embedded quotes are stripped and the path is wrapped in one pair of quotes, so paths with
    ''' spaces still reach Explorer's /select switch as a single argument.
    ''' </summary>
    Public Sub browse(ByVal path As String)
        Shell("explorer.exe , /select , """ & Replace(path, """", "") & """", AppWinStyle.MaximizedFocus)
    End Sub

    ''' <summary>
    ''' Unlike issystemservice, no lowercasing is done, so "telnet" does not match "Telnet". An
    ''' empty array gives False.
    ''' </summary>
    Public Function exist(ByVal a As String(), ByVal s As String) As Boolean
        Dim i As String
        For Each i In a
            If i = s Then Return True
        Next
    End Function
    ''' <summary>
    ''' The registry value is kept only if its runtime type name matches the default's. With default
    ''' 0 (Int32), a DWORD value is returned, but a string value gives 0 back. A missing key or
    ''' value also gives the default.
    ''' </summary>
    Public Function getvalue(ByVal key As String, ByVal name As String, ByVal defaultvalue As Object) As Object
        Dim ans As Object = Registry.GetValue(key, name, defaultvalue)
        If Not ans Is Nothing Then
            If ans.GetType.Name = defaultvalue.GetType.Name Then
                Return ans
            Else
                Return defaultvalue
            End If
        Else
            Return defaultvalue
        End If
    End Function
    Public Const STANDARD_RIGHTS_REQUIRED = &HF0000
    ''' <summary>
    ''' The all-access masks combine STANDARD_RIGHTS_REQUIRED (&amp;HF0000) with every specific bit
    ''' below. For services, &amp;H1 through &amp;H100 sum to &amp;H1FF, giving &amp;HF01FF. For the
    ''' manager, &amp;H1 through &amp;H20 sum to &amp;H3F, giving &amp;HF003F.
    ''' </summary>
    Const SERVICE_ALL_ACCESS = &HF01FF
    Const SERVICE_CHANGE_CONFIG = &H2
    Const SERVICE_ENUMERATE_DEPENDENTS = &H8
    Const SERVICE_INTERROGATE = &H80
    Const SERVICE_PAUSE_CONTINUE = &H40
    Const SERVICE_QUERY_CONFIG = &H1
    Const SERVICE_QUERY_STATUS = &H4
    Const SERVICE_START = &H10
    Const SERVICE_STOP = &H20
    Const SERVICE_USER_DEFINED_CONTROL = &H100
    Const SC_MANAGER_CONNECT = &H1
    Const SC_MANAGER_CREATE_SERVICE = &H2
    Const SC_MANAGER_ENUMERATE_SERVICE = &H4
    Const SC_MANAGER_LOCK = &H8
    Const SC_MANAGER_QUERY_LOCK_STATUS = &H10
    Const SC_MANAGER_MODIFY_BOOT_CONFIG = &H20
    Const SC_MANAGER_ALL_ACCESS = &HF003F

    ''' <summary>
    ''' Every failed step returns silently, and the handles opened are closed. The registry key is
    ''' removed only after DeleteService reports success, and removing it needs write access to HKLM.
    ''' </summary>
    Public Sub delservice(ByVal name As String)
        ' Passing Nothing for both names opens the service database on the local machine. Full
        ' access is requested, so the call fails without administrator rights.
        Dim sc As Integer = OpenSCManager(Nothing, Nothing, SC_MANAGER_ALL_ACCESS)
        Dim service As Integer, de As Integer
        If sc > 0 Then
            service = OpenService(sc, name, SERVICE_ALL_ACCESS)
            If service > 0 Then
                de = DeleteService(service)
                ' DeleteService returns nonzero on success. The service is only marked for
                ' deletion and disappears once its handles are closed and it has stopped.
                If de > 0 Then
                    MessageBox.Show(Main.success)
                    'xoa trong registry
                    Dim reg As RegistryKey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services", True)
                    ' DeleteSubKeyTree removes the service's key and all its subkeys, and it
                    ' throws if the key named is absent.
                    reg.DeleteSubKeyTree(name)
                End If
                ' The service handle is closed before the manager handle that produced it.
                CloseServiceHandle(service)
            End If
            CloseServiceHandle(sc)
        End If
    End Sub

End Module
