' Hosts the remoting endpoint that IPCClient calls and relays each call as MessageReceived. The
' shared receiver must be set before registration: SingleCall creates a new IPCSharedObject for
' each call, and that object finds the receiver only through the shared field.
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Ipc


Namespace smx.IPC
Public Class IPCServer

    Public Event MessageReceived()

    Private WithEvents myEventReceiver As EventReceiver


    Public Sub New()
        myEventReceiver = New EventReceiver
        IPCSharedObject.eventReceiver = myEventReceiver
        RemotingConfiguration.RegisterWellKnownServiceType(GetType(IPCSharedObject), "StartMenuEx", WellKnownObjectMode.SingleCall)

        Dim ipcChannel As New IpcChannel("MelraTix")
        ChannelServices.RegisterChannel(ipcChannel, False)

    End Sub


    Private Sub myEventReceiver_MessageReceived() Handles myEventReceiver.MessageReceived
        RaiseEvent MessageReceived()
    End Sub
End Class
End Namespace
