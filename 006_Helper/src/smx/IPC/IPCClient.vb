' Asks a running IPCServer to show its menu over the MelraTix IPC port. The URL must match the
' server's registration.
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Ipc


Namespace smx.IPC
Public Class IPCClient

    Public Sub New()
    End Sub

    Public Sub SendMessage()

        CType(Activator.GetObject(GetType(IRemoteObject), "ipc://MelraTix/StartMenuEx"), IRemoteObject).ShowMenu()
    End Sub

End Class
End Namespace
