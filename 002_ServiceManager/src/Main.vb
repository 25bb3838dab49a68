' Lists the installed Windows services in a list view and lets the user start, stop, change the
' startup type, edit the executable path or delete the selected ones. detect reads each service's
' registry key and builds one row per service into items and the services dictionary.
' GroupTree_AfterSelect then copies the matching rows into ServiceList. Every change ends in
' Refresh, which rebuilds the rows and selects the same tree node again so the filter runs on
' fresh data. loadlanguage must run before detect, because rows store the translated startup and
' valid texts and the filters compare against them.
Imports System.ServiceProcess, Microsoft.Win32, System.IO, System.Threading

Public Class Main
    ''' <summary>
    ''' Keyed by ServiceName, which every row keeps in column 5, so the button handlers can find the
    ''' controller for a selected row. detect clears and refills it together with items.
    ''' </summary>
    Dim services As New Dictionary(Of String, ServiceController)
    ''' <summary>
    ''' Indexed by the registry Start value. Indexes 2, 3 and 4 are the values the auto, manual and
    ''' disable buttons write, and index 5 is the fallback for rows that fail to read. loadlanguage
    ''' replaces the whole array.
    ''' </summary>
    Public startup() As String = {"Boot", "Hệ thống", "Tự động", "Bằng tay", "Vô hiệu", "Không biết"}
    Dim valid() As String = {"Hợp lệ", "Không hợp lệ"}
    Public success As String = "Xong rồi"
    ''' <summary>
    ''' Holds 27 entries (indexes 0 to 26), and loadlanguage reads one line into each.
    ''' </summary>
    Public opt(26) As String

    Private Sub main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetProcessWorkingSetSize()
        Me.Icon = My.Resources.service
        ' Translation runs before detect, so the rows are built with the loaded startup and valid
        ' texts.
        GroupTree.ExpandAll()
        If language <> "Việt Nam" Then
            Try
                loadlanguage()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
        detect()
    End Sub
    Sub detect()
        ' Row layout: 0 display name, 1 status, 2 startup text, 3 raw ImagePath, 4 valid text, 5
        ' service name. Every handler depends on these indexes.
        items.Clear()
        services.Clear()
        dficon = geticon("Shell32.dll, 2")
        IconList.Images.Clear()
        Dim filePath As String = ""
        Dim item As ListViewItem
        For Each service As ServiceController In ServiceController.GetServices
            item = New ListViewItem
            Try
                item.Text = service.DisplayName
                item.SubItems.Add(service.Status.ToString)
                ' Registry.GetValue returns the default 4 when the key exists but has no Start
                ' value. Start = 3 gives startup(3), the manual text. A value outside 0 to 5
                ' throws and sends the row to the Catch branch.
                item.SubItems.Add(startup(Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\" & service.ServiceName, "Start", 4)))
                item.SubItems.Add(Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\" & service.ServiceName, "ImagePath", ""))
                ' Column 3 keeps the raw registry text, and getpath's result is only used for the
                ' existence check and the icon.
                filePath = getpath(item.SubItems(3).Text)
                If File.Exists(filePath) Then
                    item.SubItems.Add(valid(0))
                    ' Icons are keyed by file name, so services that run the same executable show
                    ' the same image.
                    IconList.Images.Add(Path.GetFileName(filePath), geticon(filePath))
                    item.ImageKey = Path.GetFileName(filePath)
                Else
                    item.SubItems.Add(valid(1))
                    item.ForeColor = Color.Red
                End If
                item.SubItems.Add(service.ServiceName)
                ' Blue is set after red so it wins. ServiceList_SelectedIndexChanged reads blue as the flag
                ' that turns off Disable and Delete.
                If exist(important, item.Text) Then
                    item.ForeColor = Color.Blue
                End If
                items.Add(item)
                services.Add(service.ServiceName, service)
            Catch
                ' A fresh row, so a failure part-way leaves no columns behind and the service name stays column 5.
                item = New ListViewItem
                item.Text = service.DisplayName
                item.SubItems.Add(service.Status.ToString)
                item.SubItems.Add(startup(5))
                item.SubItems.Add("")
                item.SubItems.Add(valid(1))
                item.SubItems.Add(service.ServiceName)
                item.ForeColor = Color.Red
                items.Add(item)
                services.Add(service.ServiceName, service)
            End Try
        Next
    End Sub
    Private Sub GroupTree_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles GroupTree.AfterSelect
        ServiceList.Items.Clear()
        Select Case e.Node.Name
            Case "all"
                For Each item As ListViewItem In items
                    ServiceList.Items.Add(item)
                Next
            Case "run"
                For Each item As ListViewItem In items
                    ' Status is compared against the enum names from ToString, which loadlanguage
                    ' never translates.
                    If item.SubItems(1).Text = "Running" Then
                        ServiceList.Items.Add(item)
                    End If
                Next
            Case "stop"
                For Each item As ListViewItem In items
                    If item.SubItems(1).Text = "Stopped" Then
                        ServiceList.Items.Add(item)
                    End If
                Next
            Case "auto"
                For Each item As ListViewItem In items
                    ' Works in any language because detect filled column 2 from the same startup
                    ' array.
                    If item.SubItems(2).Text = startup(2) Then
                        ServiceList.Items.Add(item)
                    End If
                Next
            Case "manual"
                For Each item As ListViewItem In items
                    If item.SubItems(2).Text = startup(3) Then
                        ServiceList.Items.Add(item)
                    End If
                Next
            Case "disable"
                For Each item As ListViewItem In items
                    If item.SubItems(2).Text = startup(4) Then
                        ServiceList.Items.Add(item)
                    End If
                Next
            Case "microsoft"
                Dim path As String
                For Each item As ListViewItem In items
                    ' Rows whose file does not exist are left out of both the microsoft and the
                    ' other groups.
                    path = getpath(item.SubItems(3).Text)
                    If File.Exists(path) Then
                        ' CompanyName can be Nothing, so it is replaced with "" before the
                        ' case-insensitive check.
                        If If(FileVersionInfo.GetVersionInfo(path).CompanyName, "").ToLower.Contains("microsoft") Then
                            ServiceList.Items.Add(item)
                        End If
                    End If
                Next
            Case "other"
                Dim path As String
                For Each item As ListViewItem In items
                    path = getpath(item.SubItems(3).Text)
                    If File.Exists(path) Then
                        If If(FileVersionInfo.GetVersionInfo(path).CompanyName, "").ToLower.Contains("microsoft") = False Then
                            ServiceList.Items.Add(item)
                        End If
                    End If
                Next
            Case "system"
                For Each item As ListViewItem In items
                    If exist(systemservice, item.Text) Then
                        ServiceList.Items.Add(item)
                    End If
                Next
            Case "user"
                For Each item As ListViewItem In items
                    If exist(systemservice, item.Text) = False Then
                        ServiceList.Items.Add(item)
                    End If
                Next
        End Select
        ' Shows the node's caption and how many rows passed its filter.
        TBcount.Text = GroupTree.SelectedNode.Text & " : " & ServiceList.Items.Count
    End Sub

    Private Sub Butrefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butrefresh.Click
        Refresh()
    End Sub
    ''' <summary>
    ''' Overrides the form's Refresh, so any Refresh call on the form relists the services. Clearing
    ''' SelectedNode first makes the assignment back raise AfterSelect; setting the same node again
    ''' would not.
    ''' </summary>
    Public Overloads Overrides Sub Refresh()
        Dim selectedNode As Object = GroupTree.SelectedNode
        detect()
        GroupTree.SelectedNode = Nothing
        GroupTree.SelectedNode = selectedNode
    End Sub
    Private Sub Butstart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butstart.Click
        If ServiceList.SelectedItems.Count > 0 Then
            ProgressBar.Value = 0
            ' Integer division, so the bar may not reach 100. With 3 services the step is 33 and
            ' the bar ends at 99. With more than 100 the step is 0 and the bar never moves.
            ProgressBar.Step = 100 \ ServiceList.SelectedItems.Count
            For Each item As ListViewItem In ServiceList.SelectedItems
                Try
                    ' ServiceController.Start returns without waiting for the service to run. The
                    ' half-second pause gives it time before Refresh reads the status again.
                    services(item.SubItems(5).Text).Start()
                    Thread.Sleep(500)
                Catch
                End Try
                ProgressBar.PerformStep()
            Next
            Refresh()
        End If
    End Sub
    Private Sub Butstop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butstop.Click
        If ServiceList.SelectedItems.Count > 0 Then
            ProgressBar.Value = 0
            ProgressBar.Step = 100 \ ServiceList.SelectedItems.Count
            For Each item As ListViewItem In ServiceList.SelectedItems
                ' As in Butstart_Click, a service that refuses to stop is skipped and the bar still advances.
                Try
                    ' CanStop filters out services that do not accept a stop request, so no
                    ' exception is raised for them.
                    If services(item.SubItems(5).Text).CanStop Then
                        services(item.SubItems(5).Text).Stop()
                        Thread.Sleep(500)
                    End If
                Catch
                End Try
                ProgressBar.PerformStep()
            Next
            Refresh()
        End If
    End Sub
    Private Sub Butauto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butauto.Click
        If ServiceList.SelectedItems.Count > 0 Then
            For Each item As ListViewItem In ServiceList.SelectedItems
                ' Writes a DWORD 2, the value detect later maps to startup(2). Only the registry
                ' changes, so a running service keeps running.
                Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\" & item.SubItems(5).Text, "Start", 2)
            Next
            Refresh()
        End If
    End Sub
    Private Sub Butmanual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butmanual.Click
        If ServiceList.SelectedItems.Count > 0 Then
            For Each item As ListViewItem In ServiceList.SelectedItems
                Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\" & item.SubItems(5).Text, "Start", 3)
            Next
            Refresh()
        End If
    End Sub
    Private Sub Butdisable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butdisable.Click
        If ServiceList.SelectedItems.Count > 0 Then
            For Each item As ListViewItem In ServiceList.SelectedItems
                ' A value of 4 shows as startup(4) after the refresh. Rows coloured blue cannot
                ' reach here, because selecting one disables this button.
                Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\" & item.SubItems(5).Text, "Start", 4)
            Next
            Refresh()
        End If
    End Sub
    Private Sub Butbrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butbrowse.Click
        If ServiceList.SelectedItems.Count > 0 Then
            ' Only the first selected row is opened, and only when its executable exists.
            Dim path As String = getpath(ServiceList.SelectedItems(0).SubItems(3).Text)
            If File.Exists(path) Then
                browse(path)
            End If
        End If
    End Sub

    Private Sub Butoptimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butoptimize.Click
        ' ShowDialog blocks, so the list is rebuilt only after Optimize closes. The same steps as
        ' Refresh then reselect the node.
        Optimize.ShowDialog()
        Dim selectedNode As Object = GroupTree.SelectedNode
        detect()
        GroupTree.SelectedNode = Nothing
        GroupTree.SelectedNode = selectedNode
    End Sub
    Private Sub Butedit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butedit.Click
        If ServiceList.SelectedItems.Count > 0 Then
            ' Only the first selected service is changed, and the list keeps showing the old path
            ' until the next refresh. ImagePath is an expandable string, so %SystemRoot% and the
            ' like still expand.
            Registry.SetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\" & ServiceList.SelectedItems(0).SubItems(5).Text, "ImagePath", PathBox.Text, RegistryValueKind.ExpandString)
        End If
    End Sub

    Private Sub ServiceList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ServiceList.SelectedIndexChanged
        If ServiceList.SelectedItems.Count > 0 Then
            Dim item As ListViewItem = ServiceList.SelectedItems(0)
            ' Only the first selected row decides the buttons, so a multi-selection that starts
            ' with an ordinary row leaves Disable and Delete enabled.
            Butdisable.Enabled = Not (item.ForeColor = Color.Blue)
            Butdel.Enabled = Not (item.ForeColor = Color.Blue)
            ' The path box reads the registry again instead of column 3, so it shows any edit
            ' saved since the last refresh.
            PathBox.Text = Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\" & item.SubItems(5).Text, "ImagePath", "")
            PathBox.ForeColor = item.ForeColor
            Dim path As String = getpath(ServiceList.SelectedItems(0).SubItems(3).Text)
            If File.Exists(path) Then
                ' The description and the company name are shown only when the executable exists;
                ' otherwise the box is emptied.
                DescriptionBox.Text = Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\" & item.SubItems(5).Text, "Description", "") & NewLine & "Company : " & FileVersionInfo.GetVersionInfo(path).CompanyName
            Else
                DescriptionBox.Clear()
            End If
        Else
            DescriptionBox.Clear()
            PathBox.Clear()
        End If
    End Sub

    Sub loadlanguage()
        Using r As StreamReader = File.OpenText(My.Application.Info.DirectoryPath & "\Language\" & language & ".txt")
        ' Skips lines until the section header, matched case-insensitively. If the header is
        ' missing, ReadLine returns Nothing and ToUpper throws, which main_Load catches and shows;
        ' Using closes the file either way.
        Do
        Loop Until r.ReadLine.ToUpper = "[SERVICE MANAGER]"
        ' The line right after the header is skipped.
        r.ReadLine()
        ' The order of this array must match the order of lines in the language file. Each entry
        ' gets one line, with {ENTER} turned into a line break. text is set late-bound, so mixed
        ' nodes, columns and buttons share one loop.
        Dim translated() As Object = {GroupTree.Nodes(0), GroupTree.Nodes(0).Nodes(0), GroupTree.Nodes(0).Nodes(0).Nodes(0), GroupTree.Nodes(0).Nodes(0).Nodes(1), GroupTree.Nodes(0).Nodes(1), GroupTree.Nodes(0).Nodes(2), GroupTree.Nodes(0).Nodes(3), GroupTree.Nodes(0).Nodes(3).Nodes(0), GroupTree.Nodes(0).Nodes(3).Nodes(1), ServiceList.Columns(4), Butoptimize, Butstart, Butstop, Butbrowse}
        For Each target As Object In translated
            target.text = r.ReadLine.Replace("{ENTER}", NewLine)
        Next
        ' The status and startup columns reuse the captions of the first two child nodes.
        ServiceList.Columns(1).Text = GroupTree.Nodes(0).Nodes(0).Text
        ServiceList.Columns(2).Text = GroupTree.Nodes(0).Nodes(1).Text
        ' The comma-separated line needs at least six parts, because detect uses index 5 when a
        ' row fails.
        startup = r.ReadLine.Split(",")
        Butauto.Text = startup(2)
        Butmanual.Text = startup(3)
        Butdisable.Text = startup(4)
        GroupTree.Nodes(0).Nodes(1).Nodes(0).Text = startup(2)
        GroupTree.Nodes(0).Nodes(1).Nodes(1).Text = startup(3)
        GroupTree.Nodes(0).Nodes(1).Nodes(2).Text = startup(4)
        ' Needs two parts: index 0 for an existing file and index 1 for a missing one.
        valid = r.ReadLine.Split(",")
        Dim number As Integer = 0
        For number = 0 To opt.Length - 1
            opt(number) = r.ReadLine.Replace("{ENTER}", NewLine)
        Next
        End Using
        ' Read after the language file is closed. The indexes used here must exist in the array
        ' loadgeneralword returns.
        Dim generalword() As String = loadgeneralword()
        ServiceList.Columns(0).Text = generalword(0)
        ServiceList.Columns(3).Text = generalword(18)
        Butrefresh.Text = generalword(17)
        Butedit.Text = generalword(14)
        Butdel.Text = generalword(6)
        success = generalword(25)
    End Sub

    Private Sub Butdel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butdel.Click
        If ServiceList.SelectedItems.Count > 0 Then
            ' Mono's message box calls the form's Refresh, which lists the services anew and clears the
            ' selection, so the rows are taken first.
            Dim selected As ListViewItem() = ServiceList.SelectedItems.Cast(Of ListViewItem).ToArray
            ' Button2 makes Cancel the default, so pressing Enter does not delete anything.
            If MessageBox.Show("!!!", "!!!", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.OK Then
                For Each item As ListViewItem In selected
                    delservice(item.SubItems(5).Text)
                Next
                Refresh()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Passing -1 for both sizes asks Windows to trim the process working set. This wrapper takes
    ''' no arguments, so it is a different overload from the three-argument kernel32 import, and the
    ''' call inside goes to the import.
    ''' </summary>
    Public Sub SetProcessWorkingSetSize()
        Try
            Dim p As Process = Process.GetCurrentProcess()
            ' A failure is shown as a message box and loading goes on.
            SetProcessWorkingSetSize(p.Handle, -1, -1)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    Private Declare Auto Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal procHandle As IntPtr, ByVal min As Int32, ByVal max As Int32) As Boolean
End Class
