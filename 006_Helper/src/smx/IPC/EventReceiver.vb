' Carries a remote ShowMenu call to the server as a single parameterless event.
Namespace smx.IPC
Friend Class EventReceiver

    Public Event MessageReceived()

    Public Sub RaiseMessageReceived()
        RaiseEvent MessageReceived()
    End Sub

End Class
End Namespace
