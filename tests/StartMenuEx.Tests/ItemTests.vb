Imports smx.MenuSystem

''' <summary>
''' Each item type of StartMenuEx_Plugins.dll, made from its menu line as the loader makes it,
''' on the stand-ins' data. Popup is in StartTests.
''' </summary>
Public Class ItemTests

    Public Sub New()
        ProgramFolder.Enter()
        ' SharedIpc.Menu is read before each test; its value is not used.
        Dim menu = SharedIpc.Menu
    End Sub

    ''' <summary>Opens the item's submenu as the menu does; gives its entries.</summary>
    Private Shared Function Opened(ByVal item As ToolStripMenuItem) As String()
        ' MenuOpening is called on the tray's thread, as the menu would call it, and the entries
        ' are read only after it returns.
        SharedIpc.OnTrayThread(Sub() CType(item, StartMenuExMenuItem).MenuOpening())
        Return Entries(item)
    End Function

    ''' <summary>The text of each entry of the item's submenu, "header" or "-".</summary>
    Private Shared Function Entries(ByVal item As ToolStripMenuItem) As String()
        ' Separators become "-", header items "header", and every other entry its Text, so a whole
        ' submenu can be compared as one string array.
        Return item.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) If(TypeOf i Is ToolStripSeparator, "-", If(TypeOf i Is StartMenuExHeaderItem, "header", i.Text))).ToArray
    End Function

    Private Shared Function Child(ByVal item As ToolStripMenuItem, ByVal text As String) As StartMenuExMenuItem
        ' Only StartMenuExMenuItem children are searched; First throws when none has the text,
        ' which fails the test at the lookup.
        Return item.DropDownItems.OfType(Of StartMenuExMenuItem).First(Function(i) i.Text = text)
    End Function

    ''' <summary>Puts the item on a menu shown on the tray's thread, as the start menu holds it.</summary>
    Private Shared Function OnShownMenu(ByVal item As ToolStripMenuItem) As ContextMenuStrip
        Dim strip As ContextMenuStrip = Nothing
        SharedIpc.OnTrayThread(Sub()
                                   ' The strip is made, filled and shown at 0,0 on the tray's
                                   ' thread, so the item sits on a visible menu that clicks and
                                   ' ShowDropDown can reach.
                                   strip = New ContextMenuStrip
                                   strip.Items.Add(item)
                                   strip.Show(0, 0)
                               End Sub)
        Return strip
    End Function

    ''' <summary>Moves the pointer onto a shown entry, then gives xdotool the rest of the input (click 1, type ...).</summary>
    Private Shared Sub AtEntry(ByVal entry As ToolStripItem, ByVal input As String)
        Dim at As Point
        ' The point is the entry's centre in its owner's coordinates, turned into screen
        ' coordinates: for bounds at 10,20 of size 100×22 it is owner point 60,31.
        SharedIpc.OnTrayThread(Sub() at = entry.Owner.PointToScreen(New Point(entry.Bounds.X + entry.Bounds.Width \ 2, entry.Bounds.Y + entry.Bounds.Height \ 2)))
        ' A half-second pause before and after the input gives the menu time to react to the
        ' pointer and to the input.
        Desktop.XDoTool("mousemove " & at.X & " " & at.Y & " sleep 0.5 " & input & " sleep 0.5")
    End Sub

    ''' <summary>Runs a handler on the tray's thread; gives what the stand-ins it reaches print.</summary>
    Private Shared Function Printed(ByVal handler As Action, ByVal expected As String) As String
        ' The handler runs on the tray's thread inside StandardError.During, and the text that
        ' this gives back is what the test checks.
        Return StandardError.During(Sub() SharedIpc.OnTrayThread(handler), expected)
    End Function

    <Fact>
    Public Sub ExecStartsItsPathWithTheArguments()
        Dim made As String = StandInData.Root & "/made-by-exec"
        Dim exec = MenuFile.Item("[Exec]Text=Touch,Path=touch,Arguments=" & made)
        ' LeftMouseUp starts touch as a separate process, so PumpUntil keeps the test waiting
        ' until the file appears.
        SharedIpc.OnTrayThread(AddressOf exec.LeftMouseUp)
        Assert.True(Desktop.PumpUntil(Function() IO.File.Exists(made)))
    End Sub

    <Fact>
    Public Sub ExecGivesTheContextMenuOfItsFile()
        Dim file As String = StandInData.Root & "/exec-target.txt"
        IO.File.WriteAllText(file, "")
        Dim exec = MenuFile.Item("[Exec]Text=Target,Path=" & file)
        ' The context menu opens at the pointer: Cut, Paste, Delete, Rename. Where Delete lies is
        ' taken from a menu of the same entries, as the fonts here lay it out.
        Dim deleteAt As Point
        SharedIpc.OnTrayThread(Sub()
                                   Using sample As New ContextMenuStrip
                                       For Each verb As String In {"Cut", "Paste", "Delete", "Rename"}
                                           sample.Items.Add(verb)
                                       Next
                                       sample.Show(400, 300)
                                       ' Items(2) is Delete, the third of Cut, Paste, Delete and
                                       ' Rename.
                                       Dim bounds As Rectangle = sample.Items(2).Bounds
                                       deleteAt = sample.PointToScreen(New Point(bounds.X + bounds.Width \ 2, bounds.Y + bounds.Height \ 2))
                                       sample.Close()
                                   End Using
                               End Sub)
        ' The pointer is put at 400,300, the point the sample was shown at, because the context
        ' menu opens at the pointer.
        Desktop.XDoTool("mousemove 400 300")
        ' RightMouseUp holds the tray's thread while its menu is up, so it is started rather than
        ' waited for; shown completes once the menu closes.
        Dim shown = SharedIpc.StartOnTrayThread(AddressOf exec.RightMouseUp)
        ' A pause of one second lets the menu appear before the pointer moves onto Delete.
        Threading.Thread.Sleep(1000)
        Desktop.XDoTool("mousemove " & deleteAt.X & " " & deleteAt.Y & " sleep 0.3 click 1")
        ' a missed click closes the menu, so the tray's thread goes on
        If Not shown.AsyncWaitHandle.WaitOne(5000) Then Desktop.XDoTool("key Escape mousemove 5 5 click 1")
        Assert.True(shown.IsCompleted)
        Assert.False(IO.File.Exists(file))
        ' Once its file is deleted, the item is no longer visible.
        Assert.False(exec.Visible)
    End Sub

    <Fact>
    Public Sub FolderListsFoldersThenFilesAndDrags()
        Dim folder As String = StandInData.Root & "/folder"
        Directory.CreateDirectory(folder & "/Letters")
        ' There is one subfolder and one .lnk file: the folder comes first, and the file is listed
        ' as Editor, without .lnk.
        IO.File.WriteAllText(folder & "/Editor.lnk", "")
        Dim item = MenuFile.Item("[Folder]Text=Files,Path=" & folder)
        Assert.Equal({"header", "Letters", "Editor"}, Opened(item))
        Dim data As New DataObject
        ' ItemDrag fills the DataObject with the item's file as a one-entry file-drop list and
        ' returns True.
        Assert.True(Child(item, "Editor").ItemDrag(data))
        Assert.Equal(folder & "/Editor.lnk", data.GetFileDropList()(0))
        ' a #TOKEN# becomes its special folder, and a trailing backslash is dropped
        Dim common = MenuFile.Item("[Folder]Text=Data,Path=#COMMONAPPLICATIONDATA#\smx\")
        Dim dropped As New DataObject
        common.ItemDrag(dropped)
        ' The backslash before smx stays; only the trailing one is dropped.
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\smx", dropped.GetFileDropList()(0))
    End Sub

    <Fact>
    Public Sub AllProgramsMergesTheProgramFoldersAndStartsAProgram()
        Dim item = MenuFile.Item("[AllPrograms]Text=All Programs")
        ' The merged program folders give Notepad above a separator, then the folders.
        Assert.Equal({"Notepad", "-", "Accessories", "Games", "Internet", "Windows Update"}, Opened(item))
        Assert.Equal({"Minesweeper", "Solitaire"}, Opened(Child(item, "Games")))
        Assert.Contains("Started Notepad", Printed(AddressOf Child(item, "Notepad").LeftMouseUp, "Notepad"))
    End Sub

    <Fact>
    Public Sub MyComputerListsTheDrivesAndAsksExplorer()
        Dim item = MenuFile.Item("[MyComputer]Text=My Computer")
        Dim drives = Opened(item)
        Assert.Equal("header", drives(0))
        Dim root As New IO.DriveInfo("/")
        Assert.StartsWith("/ (/)" & vbCrLf & "Size: " & smx.FileSystem.FileFunctions.GetByteSizeString(root.TotalSize), drives(1))
        ' A double click asks explorer.exe for My Computer by its shell class identifier.
        Assert.Contains("explorer.exe ::{20D04FE0-3AEA-1069-A2D8-08002B30309D}", Printed(AddressOf item.LeftDoubleClick, "explorer.exe"))
    End Sub

    <Fact>
    Public Sub HeaderTearsTheSubmenuOffWithItsTitleAndKeepsItAfterAClick()
        Dim folder As String = StandInData.Root & "/tear-off"
        Directory.CreateDirectory(folder & "/Letters")
        IO.File.WriteAllText(folder & "/notes.txt", "")
        Dim item = MenuFile.Item("[Folder]Text=Papers,Path=" & folder)
        ' The item is put on a shown strip so that its drop-down can be shown and clicked.
        Dim strip = OnShownMenu(item)
        SharedIpc.OnTrayThread(AddressOf item.ShowDropDown)
        ' DropDownItems(0) is the header; clicking it tears the submenu off into a form titled
        ' with the item's text, Papers.
        AtEntry(item.DropDownItems(0), "click 1")
        Dim tearOff As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Text = "Papers")
        Dim list As ToolStrip = tearOff.Controls.OfType(Of ToolStrip).Single
        Assert.Equal({"Letters", "notes.txt"}, list.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
        ' A click on a torn-off entry leaves the list shown and still holding both entries.
        AtEntry(list.Items(1), "click 1")
        Assert.True(list.Visible)
        Assert.Equal(2, list.Items.Count)
        ' The tear-off and the strip are closed on the tray's thread, where they were made.
        SharedIpc.OnTrayThread(AddressOf tearOff.Close)
        SharedIpc.OnTrayThread(AddressOf strip.Close)
    End Sub

    <Fact>
    Public Sub RecentDocumentsHasTheClearEntryWithoutARecentFolder()
        ' Mono gives no Recent folder, so there are no documents to number.
        Dim item = MenuFile.Item("[RecentDocuments]Text=Recent Documents,Count=10")
        ' With no documents, the submenu holds only the header, the clear entry and a separator.
        Assert.Equal({"header", "Clear recent documents", "-"}, Opened(item))
    End Sub

    <Fact>
    Public Sub RecycleBinCountsOpensAndEmpties()
        Dim item = MenuFile.Item("[RecycleBin]Text=Recycle Bin")
        Dim strip = OnShownMenu(item)
        ' Two entries lie in the Recycle Bin folder under StandInData.Shell, so the counted text
        ' reads 2.
        Assert.Equal("Recycle Bin Items: 2", item.Text)
        ' the menu lays the item out for the counted text, so the count is drawn
        Assert.True(item.GetPreferredSize(Size.Empty).Width >= TextRenderer.MeasureText(item.Text, item.Font).Width)
        ' xdotool's button 3 is the right button, and its click fills the submenu with Open and
        ' Empty.
        AtEntry(item, "click 3")
        Assert.Equal({"Open", "Empty"}, Entries(item))
        ' Empty, the second entry, clears the Recycle Bin folder, and the count drops to 0.
        AtEntry(item.DropDownItems(1), "click 1")
        Assert.Empty(Directory.GetFileSystemEntries(StandInData.Shell & "/Recycle Bin"))
        Assert.Equal("Recycle Bin Items: 0", item.Text)
        ' the list closed with the click and was cleared: a left click opens the bin again
        Assert.Empty(Entries(item))
        ' The strip is shown again because the Empty click closed it, and the left click needs it
        ' on screen.
        SharedIpc.OnTrayThread(Sub() strip.Show(0, 0))
        Assert.Contains("explorer.exe ::{645FF040-5081-101B-9F08-00AA002F954E}", StandardError.During(Sub() AtEntry(item, "click 1"), "explorer.exe"))
        SharedIpc.OnTrayThread(AddressOf strip.Close)
    End Sub

    <Fact>
    Public Sub RunAsksForTheRunDialogOwnedByTheStartButton()
        ' The taskbar must exist so that the start button has a handle to own the dialog.
        Desktop.EnsureTaskbar()
        Dim item = MenuFile.Item("[Run]Text=Run...")
        ' The printed request carries the owner's handle, which must be the start button's.
        Assert.Contains("Run dialog:  (owner " & smx.Shell.TaskBar.StartButtonHandle.ToInt32, Printed(AddressOf item.LeftMouseUp, "Run dialog"))
    End Sub

    <Fact>
    Public Sub PowerEntriesAskThenMakeTheirCall()
        Dim item = MenuFile.Item("[Power]Text=Shut Down")
        ' There are five power entries, with a separator before Standby.
        Assert.Equal({"Log off", "Turn off", "Restart", "-", "Standby", "Hibernate"}, Opened(item))
        Dim calls As New Dictionary(Of String, String) From {
            {"Log off", "ExitWindowsEx 0"}, {"Turn off", "ExitWindowsEx 8"}, {"Restart", "ExitWindowsEx 2"},
            {"Standby", "SetSuspendState 0"}, {"Hibernate", "SetSuspendState 1"}}
        For Each entry In calls
            ' A new MessageBoxes for each entry makes Assert.Single count only that entry's
            ' question, answered Yes before the call is printed.
            Dim boxes As New MessageBoxes
            Dim power = Child(item, entry.Key)
            Assert.Contains(entry.Value, Printed(Sub() boxes.Run(AddressOf power.LeftMouseUp, DialogResult.Yes), entry.Value))
            Assert.Single(boxes.Texts)
        Next
        Dim declined As New MessageBoxes
        ' Answered No, Log off makes no call, so nothing printed may contain ExitWindowsEx.
        Assert.DoesNotContain("ExitWindowsEx", Printed(Sub() declined.Run(AddressOf Child(item, "Log off").LeftMouseUp, DialogResult.No), "-"))
    End Sub

    <Fact>
    Public Sub TasksListsTheWindowsAndActsOnThem()
        Dim window As Form = Nothing, cover As Form = Nothing
        ' Both windows are made on the tray's thread, and the cover is shown last.
        SharedIpc.OnTrayThread(Sub()
                                   window = New Form With {.Text = "Smx task window"}
                                   window.Show()
                                   cover = New Form With {.Text = "Smx cover window"}
                                   cover.Show()
                               End Sub)
        ' A half-second pause comes before the stacking order is read.
        Desktop.XDoTool("sleep 0.5")
        ' the windows from the top down
        Dim stacked = Function() New smx.Shell.TaskWindows().Windows.Select(Function(w) w.Text).Where(Function(t) t.StartsWith("Smx ")).ToArray
        ' The cover, shown last, is on top.
        Assert.Equal({"Smx cover window", "Smx task window"}, stacked())
        Dim item = MenuFile.Item("[Tasks]Text=Tasks")
        Assert.Contains("Smx task window", Opened(item))
        ' a click on the window's entry, which has a submenu, brings the window forward
        Dim strip = OnShownMenu(item)
        SharedIpc.OnTrayThread(AddressOf item.ShowDropDown)
        Dim task = Child(item, "Smx task window")
        ' Clicking the task's entry must raise its window above the cover, and PumpUntil waits for
        ' the new order.
        AtEntry(task, "click 1")
        Assert.True(Desktop.PumpUntil(Function() stacked().SequenceEqual({"Smx task window", "Smx cover window"})))
        SharedIpc.OnTrayThread(AddressOf strip.Close)
        SharedIpc.OnTrayThread(AddressOf cover.Close)
        ' With the cover closed, the task's submenu gives Close and the window's topmost state,
        ' False at first.
        Assert.Equal({"Close", "Always on top: False"}, Opened(task))
        ' The second entry toggles always on top, so the reopened submenu reads True.
        SharedIpc.OnTrayThread(AddressOf task.DropDownItems(1).PerformClick)
        Assert.Equal("Always on top: True", Opened(task)(1))
        ' Close closes the window, and the test waits until it is disposed.
        SharedIpc.OnTrayThread(AddressOf task.DropDownItems(0).PerformClick)
        Assert.True(Desktop.PumpUntil(Function() window.IsDisposed))
        ' A double click on Tasks asks for taskmgr.exe.
        Assert.Contains("taskmgr.exe", Printed(AddressOf item.LeftDoubleClick, "taskmgr.exe"))
    End Sub

    <Fact>
    Public Sub UserNameShowsTheUser()
        Assert.Equal(Environment.UserName, MenuFile.Item("[UserName]Text=User").Text)
    End Sub

    <Fact>
    Public Sub NetworkInfoListsTheFiguresAndCopiesOne()
        Dim item = MenuFile.Item("[NetworkInfo]Text=Network Info")
        Dim lines = Opened(item)
        Assert.Equal("IP address: " & smx.Networking.NetworkInfo.LocalIP.ToString, lines(1))
        ' Entries 2 to 4 are the byte counts, each named before its colon.
        Assert.Equal({"Bytes transmitted", "Bytes recieved", "Bytes combined"}, lines.Skip(2).Select(Function(l) l.Split(":"c)(0)))
        Dim copied As String = Nothing
        ' The click on the address entry and the clipboard read both run on the tray's thread.
        SharedIpc.OnTrayThread(Sub()
                                   item.DropDownItems(1).PerformClick()
                                   copied = Clipboard.GetText
                               End Sub)
        ' The copied text is the whole entry, with its label.
        Assert.Equal(lines(1), copied)
    End Sub

    ''' <summary>Opens a Notes item's editor on a shown menu; gives the menu and, in box, the editor's text box.</summary>
    Private Shared Function OpenNotes(ByRef box As RichTextBox) As ContextMenuStrip
        Dim item = MenuFile.Item("[Notes]Text=Notes")
        Dim strip = OnShownMenu(item)
        SharedIpc.OnTrayThread(Sub()
                                   item.ShowDropDown()
                                   ' DoEvents lets the drop-down build its hosted editor before
                                   ' the host is looked up.
                                   Application.DoEvents()
                               End Sub)
        ' The drop-down holds exactly one control host, and rtbMain is searched for among its
        ' controls at any depth.
        Dim host = item.DropDownItems.OfType(Of ToolStripControlHost).Single
        box = host.Control.Controls.Find("rtbMain", True).OfType(Of RichTextBox).Single
        Return strip
    End Function

    <Fact>
    Public Sub NotesKeepTheTypedTextForTheNextOpening()
        Dim notesFile As String = ProgramFolder.Folder & "/user data/notes.rtf"
        ' A notes file from an earlier run is removed, so its appearing below shows that this
        ' typing was saved.
        If IO.File.Exists(notesFile) Then IO.File.Delete(notesFile)
        Dim box As RichTextBox = Nothing
        Dim strip = OpenNotes(box)
        Dim at As Point
        SharedIpc.OnTrayThread(Sub() at = box.PointToScreen(New Point(30, 30)))
        ' The pointer clicks 30,30 inside the box, then types the note with 50 ms between keys.
        Desktop.XDoTool("mousemove " & at.X & " " & at.Y & " sleep 0.5 click 1 sleep 0.3 type --delay 50 ""Call Anna""")
        Assert.True(Desktop.PumpUntil(Function() IO.File.Exists(notesFile) AndAlso box.Text.Contains("Call Anna")))
        SharedIpc.OnTrayThread(AddressOf strip.Close)
        ' The menu is closed and the editor opened again; it must show the saved note.
        strip = OpenNotes(box)
        Assert.Equal("Call Anna", box.Text.TrimEnd)
        SharedIpc.OnTrayThread(AddressOf strip.Close)
    End Sub

    <Fact>
    Public Sub RssListsTheFeedAndMarksEntries()
        Dim themes As String = "http://news.example/themes.html"
        ' The entry's link is removed from the read list first, so every entry starts unread.
        ReadEntries.Remove(themes)
        Dim feed As String = StandInData.Root & "/web/news.rss"
        Dim item = MenuFile.Item("[RSS]Text=News,URL=file://" & feed)
        ' The item's reader fetches the feed in the background after its timer's first tick.
        Assert.True(Desktop.PumpUntil(Function() Opened(item).SequenceEqual({"New icon set", "Themes for the start menu"})))
        ' Checked marks an entry as unread: every entry starts checked.
        Assert.True(item.DropDownItems.Cast(Of ToolStripMenuItem).All(Function(i) i.Checked))
        Dim other = Child(item, "Themes for the start menu")
        ' A right click marks the entry read: it is unchecked, and its link joins ReadEntries.
        SharedIpc.OnTrayThread(AddressOf other.RightMouseUp)
        Assert.False(other.Checked)
        Assert.True(ReadEntries.Contains(themes))
        ' Reopening rebuilds the entries, and the read mark still holds.
        Opened(item)
        Assert.False(Child(item, "Themes for the start menu").Checked)
        other = Child(item, "Themes for the start menu")
        ' A second right click makes the entry unread again and takes its link out of ReadEntries.
        SharedIpc.OnTrayThread(AddressOf other.RightMouseUp)
        Assert.True(other.Checked)
        Assert.False(ReadEntries.Contains(themes))
        ' a double click reads the feed again
        IO.File.WriteAllText(feed, IO.File.ReadAllText(feed).Replace("</channel>", "<item><title>Version 2</title><link>http://news.example/2.html</link></item></channel>"))
        SharedIpc.OnTrayThread(AddressOf item.LeftDoubleClick)
        Assert.True(Desktop.PumpUntil(Function() Opened(item).Contains("Version 2")))
    End Sub

    ''' <summary>The plug-ins' ReadRSSEntries setting.</summary>
    Private Shared Function ReadEntries() As Specialized.StringCollection
        Dim plugins As Reflection.Assembly = Reflection.Assembly.LoadFrom(ProgramFolder.Folder & "/StartMenuEx_Plugins.dll")
        ' The settings object is reached by reflection: the type My.MySettings in the plug-ins
        ' assembly, then its shared Default property.
        Dim settings As Object = plugins.GetType("StartMenuEx_Plugins.My.MySettings").GetProperty("Default").GetValue(Nothing)
        Return CType(settings.GetType.GetProperty("ReadRSSEntries").GetValue(settings), Specialized.StringCollection)
    End Function

    <Fact>
    Public Sub ConnectionsListThePhoneBookAndDial()
        Dim item = MenuFile.Item("[Connections]Text=Connections")
        ' The phone book's entries come after the header, followed by a separator and Show all
        ' connections.
        Assert.Equal({"header", "Home Dial-Up", "Office VPN", "-", "Show all connections"}, Opened(item))
        ' Dialing runs rasphone.exe with -d and the entry's name.
        Assert.Contains("rasphone.exe -d Office VPN", Printed(AddressOf Child(item, "Office VPN").LeftMouseUp, "rasphone"))
    End Sub

    <Fact>
    Public Sub ControlPanelListsTheAppletsAndStartsControl()
        Dim item = MenuFile.Item("[ControlPanel]Text=Control Panel")
        Assert.Equal({"header", "Date and Time", "Display", "Mouse", "Sounds"}, Opened(item))
        ' Mono raises no DoubleClick: the item runs its double-click job on the second press
        Dim strip = OnShownMenu(item)
        ' Two presses 100 ms apart, and the printed line must contain "Control ".
        Assert.Contains("Control ", StandardError.During(Sub() AtEntry(item, "click --repeat 2 --delay 100 1"), "Control "))
        SharedIpc.OnTrayThread(AddressOf strip.Close)
    End Sub

    <Fact>
    Public Sub NetworkComputersListTheComputersWithTheirShares()
        Dim item = MenuFile.Item("[NetworkComputers]Text=Network Computers")
        Assert.Equal({"header", "MEDIA-SERVER", "OFFICE-PC"}, Opened(item))
        Dim office = Child(item, "OFFICE-PC")
        ' A computer's submenu lists its shares.
        Assert.Equal({"Documents", "Printers"}, Opened(office))
        ' a share, \\OFFICE-PC\Documents, lists its files
        Assert.Contains("readme.txt", Opened(Child(office, "Documents")))
    End Sub

    Private Shared Sub StopMessenger()
        ' Each running msnmsgr process is killed and waited for, so the test starts and ends
        ' without one, even when it fails.
        For Each running In Process.GetProcessesByName("msnmsgr")
            running.Kill()
            running.WaitForExit()
        Next
    End Sub

    <Fact>
    Public Sub MessengerLaunchesThenListsTheContacts()
        StopMessenger()
        Dim item = MenuFile.Item("[MSNMessenger]Text=Messenger")
        Assert.Equal({"header", "Launch messenger"}, Opened(item))
        ' Launch messenger starts the process, and PumpUntil waits until the program sees it
        ' running.
        SharedIpc.OnTrayThread(AddressOf Child(item, "Launch messenger").LeftMouseUp)
        Try
            Assert.True(Desktop.PumpUntil(Function() smx.Networking.MSN.IsMessengerRunning))
            ' The contacts keep the order they are given in, which is not alphabetical.
            Assert.Equal({"header", "Anna", "Eva", "Carla", "David", "Frank", "Bert"}, Opened(item))
            ' A left click on a contact asks for an instant message to its address.
            Assert.Contains("InstantMessage anna@example.com", Printed(AddressOf Child(item, "Anna").LeftMouseUp, "anna@"))
            ' a right click gives the contact's actions
            Dim strip = OnShownMenu(item)
            SharedIpc.OnTrayThread(AddressOf item.ShowDropDown)
            Dim anna = Child(item, "Anna")
            ' A right click fills the contact's submenu with its actions, and the second one
            ' starts a video conversation.
            SharedIpc.OnTrayThread(AddressOf anna.RightMouseUp)
            Assert.Equal("Start a video conversation", anna.DropDownItems(1).Text)
            Assert.Contains("StartVideo anna@example.com", Printed(AddressOf anna.DropDownItems(1).PerformClick, "StartVideo"))
            SharedIpc.OnTrayThread(AddressOf strip.Close)
            ' by group, or online and offline
            Dim grouped = MenuFile.Item("[MSNMessenger]Text=Messenger,Groups=True")
            ' Groups=True lists the groups in place of the contacts, and each group then lists its
            ' own members.
            Assert.Equal({"header", "Friends", "Work"}, Opened(grouped))
            Assert.Equal({"Eva", "David", "Frank"}, Entries(Child(grouped, "Work")))
            Dim byStatus = MenuFile.Item("[MSNMessenger]Text=Messenger,OnlineOffline=True")
            ' OnlineOffline=True splits the contacts into Online and Offline.
            Assert.Equal({"header", "Online", "Offline"}, Opened(byStatus))
            Assert.Equal({"Bert"}, Entries(Child(byStatus, "Offline")))
        Finally
            StopMessenger()
        End Try
    End Sub

End Class
