''' <summary>smx's Control Panel, network shares and messenger, on the stand-ins' data.</summary>
Public Class OutsideComponentsTests

    Public Sub New()
        ' Sets the main arguments so the code under test takes the test folder as its program
        ' folder.
        ProgramFolder.Enter()
        ' Reading Root runs StandInData's one-time setup, which copies the data and sets
        ' SMX_SHELL, MONO_REGISTRY_PATH and the other variables before any test reads them.
        Dim data As String = StandInData.Root
    End Sub

    <Fact>
    Public Sub ControlPanelListsAndOpensTheApplets()
        Dim items = New smx.Shell.ControlPanel().GetControlPanelItems()
        Assert.Equal({"Date and Time", "Display", "Mouse", "Sounds"}, items.Select(Function(i) i.Text))
        ' Index 1 is Display, by the order asserted above.
        items(1).Open()
        Dim log As String = StandInData.Shell & "/applets.log"
        Dim until As Date = Now.AddSeconds(5)
        ' Open returns before the applet writes its log, so this polls every 50 ms for up to five
        ' seconds; the assertion below then fails on a timeout.
        While Not (File.Exists(log) AndAlso File.ReadAllText(log).Contains("Display")) AndAlso Now < until
            Threading.Thread.Sleep(50)
        End While
        Assert.Contains("Display", File.ReadAllText(log))
    End Sub

    <Fact>
    Public Sub SharesListTheComputersAndTheirShares()
        ' Sorting makes the check independent of the order the computers and shares are enumerated
        ' in.
        Assert.Equal({"MEDIA-SERVER", "OFFICE-PC"}, smx.Networking.Shares.GetNetworkComputers().OrderBy(Function(c) c))
        Assert.Equal({"Documents", "Printers"}, smx.Networking.Shares.GetNetworkShares("OFFICE-PC").OrderBy(Function(s) s))
    End Sub

    <Fact>
    Public Sub MessengerContactsAreFilteredAndSorted()
        Dim names = Function(contacts As List(Of MessengerAPI.IMessengerContact)) contacts.Select(Function(c) c.FriendlyName).ToArray
        ' online first, then offline but pageable, then away/busy, idle, offline
        Assert.Equal({"Anna", "Eva", "Carla", "David", "Frank"}, names(smx.Networking.MSN.GetContacts(True)))
        ' Without the filter, Bert is added at the end.
        Assert.Equal({"Anna", "Eva", "Carla", "David", "Frank", "Bert"}, names(smx.Networking.MSN.GetContacts(False)))
        Dim work = CType(New MessengerAPI.Messenger().MyGroups, MessengerAPI.IMessengerGroups).Item(1)
        ' The contacts of the group at index 1 keep the same relative order as in the full list.
        Assert.Equal({"Eva", "David", "Frank"}, names(smx.Networking.MSN.GetContacts(work, True)))
    End Sub

End Class
