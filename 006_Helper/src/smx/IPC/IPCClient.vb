Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Ipc


Namespace smx.IPC
Public Class IPCClient

    Public Sub New()
    End Sub

    Public Sub SendMessage()

        Dim otherApp As Object
        ' The URL must match the channel name and service name that IPCServer registers.
        otherApp = Activator.GetObject(GetType(IRemoteObject), "ipc://MelraTix/StartMenuEx")

        CType(otherApp, IRemoteObject).ShowMenu()
    End Sub

End Class
End Namespace
