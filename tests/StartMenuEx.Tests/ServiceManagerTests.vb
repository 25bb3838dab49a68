''' <summary>ServiceManager (002): its form and Optimize dialog over the stand-in service manager and registry.</summary>
Public Class ServiceManagerTests

    ''' <summary>
    ''' The trailing backslash lets each test append a service's key name directly, as in
    ''' ServicesKey &amp; "alerter". The path uses the hive-rooted form that Registry.GetValue and
    ''' SetValue take.
    ''' </summary>
    Private Const ServicesKey As String = "HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\"

    ''' <summary>
    ''' xUnit builds a new instance for every test, so this read of StandInData.Root happens before
    ''' each test here. The value read is not kept.
    ''' </summary>
    Public Sub New()
        Dim data As String = StandInData.Root
    End Sub

    ''' <summary>Selects a group of the tree; returns the names and texts of the rows listed.</summary>
    Private Shared Function Group(ByVal form As ServiceManager.Main, ByVal name As String) As List(Of ListViewItem)
        ' Nodes.Find searches every level and throws IndexOutOfRangeException when no node has
        ' that key. The test relies on selecting the node to refill ServiceList with that group's
        ' rows.
        Dim tree As TreeView = Part(form, "GroupTree")
        tree.SelectedNode = tree.Nodes.Find(name, True)(0)
        ' The rows are copied into a new List, so the returned list stays a snapshot even after
        ' another group is selected.
        Return CType(Part(form, "ServiceList"), ListView).Items.Cast(Of ListViewItem).ToList
    End Function

    ''' <summary>Selects the row of a service in the list of all services.</summary>
    Private Shared Function SelectService(ByVal form As ServiceManager.Main, ByVal display As String) As ListViewItem
        ' Row reselects the "all" group, which refills the list, so any earlier row selection is
        ' lost. Setting Selected here is what the form's buttons then act on.
        Dim found As ListViewItem = Row(form, display)
        found.Selected = True
        Return found
    End Function

    Private Shared Function Row(ByVal form As ServiceManager.Main, ByVal display As String) As ListViewItem
        ' First throws when no row shows that display name, so a missing service fails the test at
        ' this point.
        Return Group(form, "all").First(Function(i) i.Text = display)
    End Function

    <Fact>
    Public Sub ListsServicesAndFiltersGroups()
        Dim form = Shown(Of ServiceManager.Main)()
        Dim all = Group(form, "all")
        ' The "all" group must hold exactly one row per service that ServiceController.GetServices
        ' reports.
        Assert.Equal(System.ServiceProcess.ServiceController.GetServices.Length, all.Count)
        Dim telnet As ListViewItem = all.First(Function(i) i.Text = "Telnet")
        ' Sub-item 5 holds the service key name, for example "tlntsvr" for the row shown as
        ' "Telnet".
        Assert.Equal("tlntsvr", telnet.SubItems(5).Text)
        ' a service whose program file exists lists its start type, path, validity and icon
        Dim spooler As ListViewItem = all.First(Function(i) i.Text = "Print Spooler")
        ' Columns 2 to 5 are start type, image path, validity and key name. form.startup is
        ' indexed by the registry Start value, so startup(2) is the text for Start = 2.
        Assert.Equal({form.startup(2), ProgramFolder.Folder & "/svchost.exe -k spooler", "Hợp lệ", "spooler"}, {2, 3, 4, 5}.Select(Function(c) spooler.SubItems(c).Text))
        ' The row's image key is the program file's name.
        Assert.Equal("svchost.exe", spooler.ImageKey)
        Assert.Contains(Group(form, "microsoft"), Function(i) i.Text = "Print Spooler")
        Assert.Equal({"Update Server"}, Group(form, "other").Select(Function(i) i.Text))
        Dim stopped = Group(form, "stop")
        ' Every row in "stop" must read Stopped, and the two counts must match, so the group
        ' neither drops nor adds any service.
        Assert.All(stopped, Sub(i) Assert.Equal("Stopped", i.SubItems(1).Text))
        Assert.Equal(all.Where(Function(i) i.SubItems(1).Text = "Stopped").Count, stopped.Count)
        Assert.DoesNotContain(Group(form, "user"), Function(i) i.Text = "Telnet")
        Assert.Contains(Group(form, "user"), Function(i) i.Text = "Acronis Scheduler2 Service")
        form.Close()
    End Sub

    <Fact>
    Public Sub UnreadableStartAndVersionlessFileAndEditedPath()
        ' Start 7 and an ImagePath with no version resource are written here. The Finally block
        ' puts both values back even when an assertion fails, so later tests see the usual
        ' registry.
        Dim registryPath As String = ServicesKey & "remoteregistry", eventLog As String = ServicesKey & "eventlog"
        Microsoft.Win32.Registry.SetValue(registryPath, "Start", 7)
        Microsoft.Win32.Registry.SetValue(eventLog, "ImagePath", ProgramFolder.Folder & "/taskbar")
        Try
            Dim form = Shown(Of ServiceManager.Main)()
            ' a start value past the list gives a row of its own, the service name still last
            Assert.Equal({form.startup(5), "remoteregistry"}, {2, 5}.Select(Function(c) Row(form, "Remote Registry").SubItems(c).Text))
            ' a program file without a version resource has no company: not Microsoft's
            Assert.DoesNotContain(Group(form, "microsoft"), Function(i) i.Text = "Event Log")
            Assert.Contains(Group(form, "other"), Function(i) i.Text = "Event Log")
            SelectService(form, "Event Log")
            ' The new path contains %SystemRoot%. Edit must therefore store ImagePath as
            ' ExpandString, which is what the assertion below checks.
            Part(form, "PathBox").Text = "%SystemRoot%\system32\services.exe"
            Part(form, "Butedit").PerformClick()
            Using key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\eventlog")
                Assert.Equal(Microsoft.Win32.RegistryValueKind.ExpandString, key.GetValueKind("ImagePath"))
            End Using
            form.Close()
        Finally
            Microsoft.Win32.Registry.SetValue(registryPath, "Start", 2)
            Microsoft.Win32.Registry.SetValue(eventLog, "ImagePath", "C:\WINDOWS\system32\services.exe")
        End Try
    End Sub

    <Fact>
    Public Sub StartStopAndStartTypeButtons()
        Dim form = Shown(Of ServiceManager.Main)()
        SelectService(form, "Acronis Scheduler2 Service")
        ' Stop and Start each need a fresh SelectService, because Row inside the assertion
        ' reselects "all" and clears the selection.
        Part(form, "Butstop").PerformClick()
        Assert.Equal("Stopped", Row(form, "Acronis Scheduler2 Service").SubItems(1).Text)
        SelectService(form, "Acronis Scheduler2 Service")
        Part(form, "Butstart").PerformClick()
        Assert.Equal("Running", Row(form, "Acronis Scheduler2 Service").SubItems(1).Text)
        SelectService(form, "Alerter")
        ' Disable must write Start = 4 to the registry and show startup(4) in the row's start-type
        ' column.
        Part(form, "Butdisable").PerformClick()
        Assert.Equal(4, Microsoft.Win32.Registry.GetValue(ServicesKey & "alerter", "Start", Nothing))
        Assert.Equal(form.startup(4), Row(form, "Alerter").SubItems(2).Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheService()
        Dim form = Shown(Of ServiceManager.Main)()
        SelectService(form, "Windows Time")
        Dim boxes As New MessageBoxes
        ' MessageBoxes records the boxes shown during Run. Delete must show exactly two, remove
        ' the w32time key (OpenSubKey returns Nothing) and drop the row.
        boxes.Run(Sub() Part(form, "Butdel").PerformClick())
        Assert.Equal(2, boxes.Texts.Count)
        Assert.Null(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\w32time"))
        Assert.DoesNotContain(Group(form, "all"), Function(i) i.Text = "Windows Time")
        form.Close()
    End Sub

    <Fact>
    Public Sub OptimizeAppliesBoxesAndBestSettings()
        Dim form = Shown(Of ServiceManager.Main)()
        Dim dialog As New ServiceManager.Optimize
        dialog.Show()
        ' DoEvents handles pending messages so the dialog is fully shown before its boxes are
        ' changed.
        Application.DoEvents()
        Part(dialog, "CBSpooler").Checked = True
        Part(dialog, "CBThemes").Checked = False
        Part(dialog, "Butok").PerformClick()
        ' OK writes Start = 4 for the checked Spooler box and Start = 2 for the unchecked Themes
        ' box.
        Assert.Equal(4, Microsoft.Win32.Registry.GetValue(ServicesKey & "spooler", "Start", Nothing))
        Assert.Equal(2, Microsoft.Win32.Registry.GetValue(ServicesKey & "themes", "Start", Nothing))
        ' Best settings: Messenger is one of the services it disables; Windows defaults sets Print Spooler back to automatic, and its box follows
        Part(dialog, "Butgeneral").PerformClick()
        Part(dialog, "Butdf").PerformClick()
        Assert.Equal(2, Microsoft.Win32.Registry.GetValue(ServicesKey & "spooler", "Start", Nothing))
        Assert.False(Part(dialog, "CBSpooler").Checked)
        dialog.Close()
        ' After Refresh, the main form's Messenger row must show the disabled text that Best
        ' settings wrote.
        form.Refresh()
        Assert.Equal(form.startup(4), Row(form, "Messenger").SubItems(2).Text)
        form.Close()
    End Sub

End Class
