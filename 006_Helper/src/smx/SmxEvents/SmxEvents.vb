Namespace smx.SmxEvents
''' <summary>
''' Events the start menu raises for every menu item: the application is exiting, the menu was
''' reloaded from its file.
''' </summary>
Public Class SmxEvents

    Public Event OnApplicationExit()
    Public Event OnMenuReloaded()

    Public Sub New()
    End Sub

    Public Sub RaiseOnApplicationExit()
        RaiseEvent OnApplicationExit()
    End Sub

    Public Sub RaiseOnMenuReloaded()
        RaiseEvent OnMenuReloaded()
    End Sub

End Class
End Namespace
