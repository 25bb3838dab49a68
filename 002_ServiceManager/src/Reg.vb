Imports System.Runtime.CompilerServices
Imports Microsoft.Win32

''' <summary>
''' The Start value of the services Optimize sets, each under its key name in
''' HKLM\SYSTEM\CurrentControlSet\Services. Read, it is the value, or -1 when the service's key is
''' absent. Set, True disables the service (4) and False makes it automatic (2); a service whose key
''' is absent is left alone.
''' </summary>
Public Module Reg
    Private Const ServicesKey As String = "HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\"

    Private Function GetStart(<CallerMemberName()> Optional ByVal name As String = "") As Integer
        Dim start As Object = Registry.GetValue(ServicesKey & name, "Start", Nothing)
        If start Is Nothing Then Return -1
        Return start
    End Function

    ''' <summary>A Boolean arrives as an Integer: True is -1, False is 0.</summary>
    Private Sub SetStart(ByVal disable As Integer, <CallerMemberName()> Optional ByVal name As String = "")
        If Registry.GetValue(ServicesKey & name, "Start", Nothing) Is Nothing Then Exit Sub
        Registry.SetValue(ServicesKey & name, "Start", If(disable <> 0, 4, 2))
    End Sub

    Public Property wscsvc() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property CiSvc() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property helpsvc() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property ehRecvr() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property Themes() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property Schedule() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property srservice() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property RemoteRegistry() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property Spooler() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property AudioSrv() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property SSDPSRV() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property W32Time() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property ERSvc() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property WZCSVC() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property SharedAccess() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property wuauserv() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property RDSessMgr() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property ProtectedStorage() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property FastUserSwitchingCompatibility() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property seclogon() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property ehSched() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property Browser() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property Dhcp() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property Dnscache() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property PolicyAgent() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property lanmanserver() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property LmHosts() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property WebClient() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property lanmanworkstation() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property ALG() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property BITS() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property Netlogon() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property mnmsrvc() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property Netman() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property Nla() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property xmlprov() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property RasAuto() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property RasMan() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property TapiSrv() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property

    Public Property TlntSvr() As Integer
        Get
            Return GetStart()
        End Get
        Set(ByVal value As Integer)
            SetStart(value)
        End Set
    End Property
End Module
