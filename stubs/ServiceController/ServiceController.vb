Imports Microsoft.Win32

' Stand-in for System.ServiceProcess's ServiceController: Mono's throws NotImplementedException on
' Linux, and the Windows service control manager is not here. It works over the stand-in Windows
' registry: a service is a key under HKLM\SYSTEM\CurrentControlSet\Services with a DisplayName.
' Its status is Running when its Start is 2 (automatic) and Stopped otherwise, until Start or Stop
' changes it for the life of the process.
Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        Running = 4
    End Enum

    Public Class ServiceController
        Private Const ServicesKey As String = "SYSTEM\CurrentControlSet\Services"
        ''' <summary>The status Start or Stop gave each service in this process.</summary>
        Private Shared ReadOnly changed As New Dictionary(Of String, ServiceControllerStatus)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly name As String
        Private ReadOnly display As String

        Private Sub New(ByVal name As String, ByVal display As String)
            Me.name = name
            Me.display = display
        End Sub

        Public Shared Function GetServices() As ServiceController()
            Dim found As New List(Of ServiceController)
            Using services As RegistryKey = Registry.LocalMachine.OpenSubKey(ServicesKey)
                If services IsNot Nothing Then
                    For Each name As String In services.GetSubKeyNames
                        Using key As RegistryKey = services.OpenSubKey(name)
                            Dim display As Object = key.GetValue("DisplayName")
                            If display IsNot Nothing Then found.Add(New ServiceController(name, CStr(display)))
                        End Using
                    Next
                End If
            End Using
            Return found.ToArray
        End Function

        Public ReadOnly Property ServiceName() As String
            Get
                Return name
            End Get
        End Property

        Public ReadOnly Property DisplayName() As String
            Get
                Return display
            End Get
        End Property

        Public ReadOnly Property Status() As ServiceControllerStatus
            Get
                SyncLock changed
                    If changed.ContainsKey(name) Then Return changed(name)
                End SyncLock
                Dim start As Object = Registry.GetValue("HKEY_LOCAL_MACHINE\" & ServicesKey & "\" & name, "Start", Nothing)
                If start IsNot Nothing AndAlso CInt(start) = 2 Then Return ServiceControllerStatus.Running
                Return ServiceControllerStatus.Stopped
            End Get
        End Property

        Public ReadOnly Property CanStop() As Boolean
            Get
                Return Status = ServiceControllerStatus.Running
            End Get
        End Property

        Public Sub Start()
            SyncLock changed
                changed(name) = ServiceControllerStatus.Running
            End SyncLock
        End Sub

        Public Sub [Stop]()
            SyncLock changed
                changed(name) = ServiceControllerStatus.Stopped
            End SyncLock
        End Sub
    End Class
End Namespace
