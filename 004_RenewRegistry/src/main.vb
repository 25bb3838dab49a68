' Lists the registry hive files named under the hivelist key and writes a fresh copy of each
' checked hive to a .tmp file beside it with reg save. It then shows how large each copy is
' compared with the original. On confirmation the hives go to RegReplaceKey, so the .tmp copies
' take the place of the live files at the next restart and the current files are kept as .bak.
' Load first enables privileges on the process token, then fills the list, then swaps the form
' text from a language file when a language other than the built-in one is set. The build runs on
' a worker thread that sends every form change through ui.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.IO

Public Class main
    ' Strings passed as Nothing are plain in-parameters (LPStr): Mono's default VBByRefStr throws for Nothing.
    Public Declare Function RegReplaceKey Lib "advapi32.dll" Alias "RegReplaceKeyA" (ByVal hKey As Integer, _
                                      <MarshalAs(UnmanagedType.LPStr)> ByVal lpSubKey As String, _
                                      ByVal lpNewFile As String, _
                                      ByVal lpOldFile As String) _
                                      As Integer

    ''' <summary>
    ''' The return code is not checked by OpenRegistryKey, so a failed open shows up only as
    ''' phkResult staying 0.
    ''' </summary>
    Public Declare Function RegOpenKey Lib "advapi32.dll" Alias "RegOpenKeyA" (ByVal hKey As Integer, _
                                  ByVal lpSubKey As String, _
                                  ByRef phkResult As Integer) _
                                  As Integer

    Public Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer

#Region "SetProcesWorkingSetSize"
    ''' <summary>Dùng để thay đổi thông số dùng RAM của chương trình</summary>
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> Private Shared Function SetProcessWorkingSetSize(ByVal procHandle As IntPtr, ByVal min As Int32, ByVal max As Int32) As Boolean : End Function

    Public Sub SetProcessWorkingSetSize()
        Try
            Dim p As Process = Process.GetCurrentProcess()
            ' Passing -1 for both min and max asks Windows to trim the process working set as far
            ' as it can.
            SetProcessWorkingSetSize(p.Handle, -1, -1)
        Catch ex As Exception
            ' A failure is shown as the full exception text, and loading continues.
            MsgBox(ex.ToString)
        End Try
    End Sub
#End Region

    ''' <summary>Thêm quyền để lưu tập tin và thay thế</summary>
    Public Sub SetPrivileges()
        ' Each call enables one named privilege on this process's token, and none of the results
        ' are checked.
        SetPrivilege("SeShutdownPrivilege")
        SetPrivilege("SeBackupPrivilege")
        SetPrivilege("SeRestorePrivilege")
    End Sub

    Public Structure LUID
        Dim LowPart As Integer
        Dim HighPart As Integer
    End Structure

    ''' <summary>
    ''' The layout holds exactly one privilege entry, so PrivilegeCount must stay 1.
    ''' </summary>
    Public Structure TOKEN_PRIVILEGES
        Dim PrivilegeCount As Integer
        Dim luid As LUID
        Dim Attributes As Integer
    End Structure

    Const SE_PRIVILEGE_ENABLED = 2
    Const TOKEN_QUERY = 8
    Const TOKEN_ADJUST_PRIVILEGES = 32

    Public Declare Function AdjustTokenPrivileges Lib "advapi32.dll" (ByVal tokenhandle As Integer, ByVal disableprivs As Integer, ByRef Newstate As TOKEN_PRIVILEGES, ByVal bufferlength As Integer, ByVal PreivousState As Integer, ByVal Returnlength As Integer) As Integer
    Public Declare Function LookupPrivilegeValue Lib "advapi32.dll" Alias "LookupPrivilegeValueA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpSystemName As String, ByVal lpName As String, ByRef lpLuid As LUID) As Integer
    Public Declare Function OpenProcessToken Lib "advapi32.dll" (ByVal ProcessHandle As Integer, ByVal DesiredAccess As Integer, ByRef TokenHandle As Integer) As Integer
    Public Declare Function GetCurrentProcess Lib "kernel32.dll" () As Integer

    Sub SetPrivilege(ByVal privilege As String)
        Dim tkp As TOKEN_PRIVILEGES
        Dim lhtoken As Integer
        ' If the token cannot be opened, lhtoken stays 0 and the lookup and adjust calls fail
        ' without any message.
        OpenProcessToken(GetCurrentProcess(), TOKEN_ADJUST_PRIVILEGES Or TOKEN_QUERY, lhtoken)
        LookupPrivilegeValue(Nothing, privilege, tkp.luid)
        tkp.PrivilegeCount = 1
        tkp.Attributes = SE_PRIVILEGE_ENABLED
        ' disableprivs False means only the privilege in tkp is changed. No previous state is
        ' requested, because Nothing is passed as 0.
        AdjustTokenPrivileges(lhtoken, False, tkp, 1024, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Removes the .tmp copy of every listed hive. A file that is missing or locked is skipped
    ''' without a message.
    ''' </summary>
    Private Sub main_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        For Each li As ListViewItem In LV.Items
            Try
                File.Delete(li.SubItems(1).Text & ".tmp")
            Catch
            End Try
        Next

    End Sub

    Private Sub main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetProcessWorkingSetSize()
        Me.Icon = My.Resources.renew
        SetPrivileges()
        ' loadlv runs before loadlanguage, so a delete error in loadlv is still shown in the
        ' built-in str(4) text.
        loadlv()
        If Not language = "Việt Nam" Then

            Try
                loadlanguage()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    Public ReadOnly Property language() As String
        Get
            ' Both a missing key and a missing Language value fall back to "Việt Nam", which means
            ' no language file is read.
            Dim rg As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\VELDEDEX\Regtoy")
            If rg Is Nothing Then Return "Việt Nam"
            Return rg.GetValue("Language", "Việt Nam")
        End Get
    End Property

    Public Sub loadlanguage()

        Using r As StreamReader = File.OpenText(My.Application.Info.DirectoryPath & "\Language\" & language & ".txt")
        ' Lines are skipped until the section header matches, ignoring case. If the header is
        ' absent, ReadLine returns Nothing at end of file and ToUpper throws, and main_Load's
        ' handler shows that.
        Do
        Loop Until r.ReadLine().ToUpper = "[RENEW REGISTRY]"
        r.ReadLine()

        ' The next seven lines of the file fill these targets in this order, and then five lines
        ' fill str. The file's line order must match both.
        Dim translated() As Object = {Lb, LV.Columns(2), LV.Columns(3), LV.Columns(4), Butbuild, Butok, SLb}
        For Each target As Object In translated
            ' Each "{ENTER}" marker in the file becomes a CRLF line break.
            target.text = r.ReadLine.Replace("{ENTER}", lineBreak)
        Next

        For i = 0 To str.Length - 1
            str(i) = r.ReadLine.Replace("{ENTER}", lineBreak)
        Next

        Dim generalword As String() = loadgeneralword()
        LV.Columns(0).Text = generalword(0)
        ' The first two column headers come from entries 0 and 18 of the GENERAL section.
        LV.Columns(1).Text = generalword(18)
        End Using
    End Sub

    Public Function loadgeneralword() As String()
        Dim words As New List(Of String)
        ' The language file is opened a second time so the GENERAL section can be read from its
        ' own header.
        Using r As StreamReader = File.OpenText(My.Application.Info.DirectoryPath & "\Language\" & language & ".txt")
        Do
        Loop Until r.ReadLine().ToUpper = "[GENERAL]"
        r.ReadLine()
        Dim line As String
        Do
            line = r.ReadLine()
            ' Each line loses its first three characters. Reading stops after the "END" line, and
            ' at least 19 entries are needed for generalword(18).
            words.Add(line.Substring(3))
        Loop Until line = "END"
        End Using
        Return words.ToArray
    End Function

#Region "Load ListView"
    ''' <summary>
    ''' Each hivelist value maps a hive's key name to its file as a device path. Every one with a
    ''' path on a hard disk volume becomes an item with the columns name, path, original KB, new KB
    ''' and percent.
    ''' </summary>
    Public Sub loadlv()
        Dim rg As RegistryKey, v As String, ds As String
        Dim systemDrive As Char = Environment.SystemDirectory.Substring(0, 1)

        rg = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Control\hivelist")
        For Each i As String In rg.GetValueNames
            v = rg.GetValue(i)

            ' Hives whose value is empty have no file behind them and are skipped.
            If Not v.Length = 0 Then

                ' Example: "\Device\HarddiskVolume2\Windows\System32\config\SAM" loses its first
                ' 22 characters, leaving "2\Windows\...". It is then cut at the first backslash to
                ' "\Windows\System32\config\SAM", and the system drive gives
                ' "C:\Windows\System32\config\SAM".
                If v.StartsWith("\Device\HarddiskVolume") Then
                    v = v.Substring(22)
                    v = v.Substring(v.IndexOf("\"))
                    v = systemDrive & ":" & v
                    Dim li As ListViewItem = LV.Items.Add(i)
                    li.SubItems.Add(v)
                    If IO.File.Exists(v) Then
                        li.Checked = True
                        ds = My.Computer.FileSystem.GetFileInfo(v).Length
                        ' The size is late-bound to a Double in KB, so 262144 bytes gives 256, and
                        ' an odd size gives a fraction.
                        li.SubItems.Add(ds / 1024)
                    Else
                        ' A missing file gets an empty size and a red, unchecked row, so the build
                        ' leaves it out.
                        li.SubItems.Add("")
                        li.ForeColor = Color.Red
                        li.Checked = False
                    End If
                    ' The new size and percent columns are filled in by startbuild.
                    li.SubItems.Add("")
                    li.SubItems.Add("")
                    ' Leftover .tmp and .bak files from an earlier run are removed before anything
                    ' is built.
                    Try
                        If File.Exists(li.SubItems(1).Text & ".tmp") Then
                            File.Delete(li.SubItems(1).Text & ".tmp")
                        End If

                        If File.Exists(li.SubItems(1).Text & ".bak") Then
                            File.Delete(li.SubItems(1).Text & ".bak")
                        End If
                    Catch
                        ' The first file that cannot be deleted shows str(4) and stops the listing
                        ' of the remaining hives.
                        MessageBox.Show(str(4))
                        Exit For
                    End Try
                End If
            End If
        Next

    End Sub
#End Region

    ''' <summary>
    ''' Example: "\REGISTRY\MACHINE\SOFTWARE" gives "HKLM\SOFTWARE", and "\REGISTRY\USER\.DEFAULT"
    ''' gives "HKU\.DEFAULT". Only the last segment is kept, and any other prefix gives "".
    ''' </summary>
    Public Function getkeyname(ByVal s As String) As String
        If s.StartsWith("\REGISTRY\MACHINE\") Then
            Return "HKLM\" & s.Substring(s.LastIndexOf("\") + 1)
        ElseIf s.StartsWith("\REGISTRY\USER\") Then
            Return "HKU\" & s.Substring(s.LastIndexOf("\") + 1)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' This must stay above str, because field initializers run in textual order and str reads lineBreak.
    ''' </summary>
    Dim lineBreak As String = vbCrLf

    ''' <summary>
    ''' The indices are fixed: 0 is the build confirmation, 1 is the status with {0} as the path, 2
    ''' is the result with {0} as KB, 3 is the restart notice and 4 is loadlv's error. loadlanguage
    ''' fills them in this order.
    ''' </summary>
    Private str() As String = {"Bạn nên đóng tất cả các chương trình khác trước khi tiếp tục , cũng đừng làm gì trong lúc chương trình đang chạy", _
                               "Đang tạo mới tập tin" & lineBreak & "{0}", _
                                "Xong rồi , có thể giảm được tất cả {0} KB" & lineBreak & "Chọn những tập tin bạn muốn dùng và bấm 'chấp nhận ...'", _
                                "Xong rồi , bạn cần khởi động lại", _
                                "Bạn cần khởi động lại sau khi tạo mới Registry"}

    Private Sub Butbuild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butbuild.Click
        If LV.CheckedItems.Count = 0 Then Exit Sub
        If MessageBox.Show(str(0), "", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then
            ' The build runs on its own thread, so the form stays responsive while each reg save
            ' is awaited.
            Dim t As New Thread(AddressOf startbuild)
            t.Start()
        End If
    End Sub

    ''' <summary>
    ''' Runs a change of the form or its controls on the form's thread, for startbuild's thread.
    ''' </summary>
    Sub ui(ByVal change As MethodInvoker)
        ' Invoke waits until the change has run, so a value assigned inside it, such as
        ' checkedItems, is set when ui returns.
        If InvokeRequired Then Invoke(change) Else change()
    End Sub

    Public Sub startbuild()
        ' The form and its controls are changed on the form's thread; only the files and reg save
        ' are handled on this one, over the items checked when it starts.
        Dim checkedItems As ListViewItem() = Nothing
        ui(Sub()
        TopMost = True
        ControlBox = False
        PB.Value = 0
        ' Integer division gives the step, so 3 checked items give a step of 333.
        PB.Step = 1000 \ LV.CheckedItems.Count
        ' The checked items are copied once here, so checking or unchecking during the build does
        ' not change which hives are saved.
        checkedItems = LV.CheckedItems.Cast(Of ListViewItem).ToArray
        End Sub)
        Dim savedCopy As String
        For Each item As ListViewItem In checkedItems
            savedCopy = item.SubItems(1).Text & ".tmp"
            If IO.File.Exists(savedCopy) Then
                IO.File.Delete(savedCopy)
            End If

            If IO.File.Exists(item.SubItems(1).Text & ".bak") Then
                IO.File.Delete(item.SubItems(1).Text & ".bak")
            End If

            ui(Sub() SLb.Text = str(1).Replace("{0}", item.SubItems(1).Text))
            ' Shell waits for reg save to end and hides its window. Example: reg save "HKLM\SAM"
            ' "C:\Windows\System32\config\SAM.tmp".
            Shell("reg save """ & getkeyname(item.Text).Replace("""", "") & """ """ & savedCopy & """", AppWinStyle.Hide, True)
            ui(Sub()
            ' If no copy was written, the new size is set to the original size and the hive is
            ' unchecked.
            If IO.File.Exists(savedCopy) Then
                Dim len As Integer = My.Computer.FileSystem.GetFileInfo(savedCopy).Length
                item.SubItems(3).Text = len / 1024
            Else
                item.SubItems(3).Text = item.SubItems(2).Text
                item.Checked = False
            End If
            ' Example: 200 / 256 * 100 = 78.125, which is longer than five characters and is cut
            ' to "78.12".
            item.SubItems(4).Text = item.SubItems(3).Text / item.SubItems(2).Text * 100
            If Not item.SubItems(4).Text = 100 AndAlso item.SubItems(4).Text.Length > 5 Then
                item.SubItems(4).Text = item.SubItems(4).Text.ToString.Substring(0, 5)
            End If
            ' A copy that is not smaller than the original is unchecked, so it is neither counted
            ' nor replaced.
            If CDbl(item.SubItems(3).Text) >= CDbl(item.SubItems(2).Text) Then item.Checked = False
            PB.PerformStep()
            End Sub)
        Next

        ui(Sub()
        Dim savedKB As Integer

        For Each i As ListViewItem In LV.CheckedItems
            ' The differences are summed in an Integer, so fractional KB are rounded.
            savedKB += i.SubItems(2).Text - i.SubItems(3).Text
        Next

        SLb.Text = str(2).Replace("{0}", savedKB)
        TopMost = False
        ControlBox = True
        End Sub)
    End Sub

    Private Sub Butok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butok.Click
        If LV.CheckedItems.Count = 0 Then Exit Sub
        PB.Value = 0
        PB.Step = 1000 \ LV.CheckedItems.Count
        Dim key As Integer, failure As Integer
        For Each li As ListViewItem In LV.CheckedItems
            ' A result of 0 means the name had no known prefix or the open failed. That hive is
            ' skipped without being counted as a failure.
            key = OpenRegistryKey(li.Text)
            If key > 0 Then
                ' With no subkey, the whole hive behind the opened key is replaced. The .tmp copy
                ' takes its place at the next restart, and the current file is kept under the .bak
                ' name. A hive that fails, such as one with no .tmp copy built, keeps its error code.
                Dim result As Integer = RegReplaceKey(key, vbNullString, li.SubItems(1).Text & ".tmp", li.SubItems(1).Text & ".bak")
                ' Only the last non-zero code is kept when several hives fail.
                If result <> 0 Then failure = result
                RegCloseKey(key)
            End If
            PB.PerformStep()
        Next
        ' A failure is told instead of the restart that would change nothing.
        If failure <> 0 Then
            ' Win32Exception turns the code into the system's message text.
            MessageBox.Show(New System.ComponentModel.Win32Exception(failure).Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        MessageBox.Show(str(3), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        SLb.Text = str(3)
    End Sub

    Dim machine As String = "\REGISTRY\MACHINE\", user As String = "\REGISTRY\USER\"
    ''' <summary>
    ''' These are the predefined root key handles. As Integers they are negative, which the key &gt;
    ''' 0 test in Butok_Click relies on to tell them from an opened key.
    ''' </summary>
    Dim HKEY_LOCAL_MACHINE As Integer = &H80000002, HKEY_USERS As Integer = &H80000003
    ''' <summary>
    ''' Example: "\REGISTRY\MACHINE\SYSTEM" opens "SYSTEM" under HKEY_LOCAL_MACHINE. The prefix test
    ''' is case-sensitive, and a name that is only the prefix returns 0. The caller must close a
    ''' non-zero key with RegCloseKey.
    ''' </summary>
    Public Function OpenRegistryKey(ByVal name As String) As Integer
        Dim key As Integer = 0, subKey As String
        If name.Length > machine.Length Then
            If name.Substring(0, machine.Length) = machine Then
                subKey = name.Substring(machine.Length, name.Length - machine.Length)
                RegOpenKey(HKEY_LOCAL_MACHINE, subKey, key)
                Return key
            End If
        End If

        If name.Length > user.Length Then
            If name.Substring(0, user.Length) = user Then
                subKey = name.Substring(user.Length, name.Length - user.Length)
                RegOpenKey(HKEY_USERS, subKey, key)
                Return key
            End If
        End If
        Return 0
    End Function
End Class
