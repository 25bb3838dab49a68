' Remote object created for each call. ShowMenu raises the event on the receiver that IPCServer
' stored.
Namespace smx.IPC
Friend Class IPCSharedObject
    Inherits MarshalByRefObject
    Implements IRemoteObject

    Public Shared eventReceiver As EventReceiver

    Public Sub New()
    End Sub

    Public Sub ShowMenu() Implements IRemoteObject.ShowMenu
        eventReceiver.RaiseMessageReceived()
    End Sub
End Class
End Namespace
