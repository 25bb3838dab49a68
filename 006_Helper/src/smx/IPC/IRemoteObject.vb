' Declares the one operation, ShowMenu, that a remote caller can invoke.
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Ipc
Namespace smx.IPC
  Friend Interface IRemoteObject
    Sub ShowMenu()
  End Interface
End Namespace
