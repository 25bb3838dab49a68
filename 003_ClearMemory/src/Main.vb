' Samples system memory on each Tm tick and shows it as a scrolling 360-point load graph drawn
' into PB's bitmap, with labels for free RAM and page file. Clearing runs on a background thread:
' it allocates 512-character strings until available physical memory falls toward a target set by
' the TBar percentage, then collects garbage and has OptMem trim every process's working set.
' detect reads the per-user registry settings and writes defaults for missing ones; save writes
' them back. The clear paths call detect first, so they act on stored values. Tmauto runs only
' while the form is minimized with CBauto checked, and the worker threads reach controls through
' ui.
Imports System.Threading

''' <summary>
''' Main form: live memory graph, RAM and page-file labels, clear and trim actions, automatic
''' clearing from the tray, and settings kept under HKCU\Software\VELDEDEX\RegToy.
''' </summary>
Public Class Main
    ''' <summary>
    ''' The 64-bit figures of GlobalMemoryStatusEx, the same in 32-bit and 64-bit processes and
    ''' above 4 GB; dwLength must hold the structure's size.
    ''' </summary>
    Structure MEMORYSTATUSEX
        Public dwLength As Integer
        Public dwMemoryLoad As Integer
        Public dwTotalPhys As Long
        Public dwAvailPhys As Long
        Public dwTotalPageFile As Long
        Public dwAvailPageFile As Long
        Public dwTotalVirtual As Long
        Public dwAvailVirtual As Long
        Public dwAvailExtendedVirtual As Long
    End Structure
    ''' <summary>
    ''' Phase of the vertical grid lines, cycling 0 to 19 so the grid moves left one pixel per tick
    ''' in step with the curve.
    ''' </summary>
    Dim t As Integer = 0
    ''' <summary>
    ''' Y coordinates of the load curve, oldest first; index 359 always receives the newest sample.
    ''' </summary>
    Dim p(359) As Integer
    ''' <summary>
    ''' First index of p that holds a real sample; it counts down from 359 to 0, so only filled
    ''' points are drawn until the buffer is full.
    ''' </summary>
    Dim start As Integer = 359
    Dim total, free, used, totalpf, freepf As Long
    Dim dv As Decimal
    Dim labelFont As Font = New Font("Tahoma", 7)
    Dim lineBreak As String = vbNewLine

    ''' <summary>
    ''' Shared by Main_Load, Tm_Tick, draw and refreshlb; each GlobalMemoryStatusEx call refills it
    ''' in place.
    ''' </summary>
    Dim mem As New MEMORYSTATUSEX With {.dwLength = Runtime.InteropServices.Marshal.SizeOf(GetType(MEMORYSTATUSEX))}
    Dim thread As Threading.Thread
    ''' <summary>
    ''' Messages used by index; entries 2 and 4 contain a {0} placeholder that callers replace with
    ''' a number, and loadlanguage overwrites all six in order.
    ''' </summary>
    Dim str() As String = {"Đang kiểm tra % CPU", "CPU đang bận", "Đang xóa RAM {0} %", "Xong rồi", "Bộ nhớ ở dưới mức {0} MB", "Chương trình sẽ kiểm tra lại RAM và CPU sau 60 giây nữa"}
    ''' <summary>
    ''' Passing -1 as both min and max asks Windows to trim the target process's working set.
    ''' </summary>
    <Runtime.InteropServices.DllImport("kernel32.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Shared Function SetProcessWorkingSetSize(ByVal ByValprocHandle As IntPtr, ByVal min As Integer, ByVal max As Integer) As Integer
    End Function
    Declare Sub GlobalMemoryStatusEx Lib "kernel32.dll" (ByRef lpBuffer As MEMORYSTATUSEX)
    Private Sub Main_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If thread IsNot Nothing Then
            thread.Abort()
        End If
        Dispose()
    End Sub
    ''' <summary>
    ''' Memory is read once here so that total is known before drawFrame draws its scale labels and
    ''' before NUDauto.Maximum is set; detect runs last so stored values load into controls whose
    ''' ranges are already set.
    ''' </summary>
    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetProcessWorkingSetSize()
        Me.Icon = My.Resources.ClearRam
        NI.Icon = My.Resources.ClearRam
        If language <> "Việt Nam" Then
            Try
                loadlanguage()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
        GlobalMemoryStatusEx(mem)
        total = mem.dwTotalPhys
        totalpf = mem.dwTotalPageFile
        dv = 100 / total
        free = mem.dwAvailPhys
        ' 420x134 pixels leaves a left margin for the scale text beside the 360x120 plot frame at
        ' x 50 to 410, y 5 to 125.
        PB.Image = New Bitmap(420, 134, Imaging.PixelFormat.Format32bppArgb)
        Lbram2.Text = total / 1024 & " KB"
        Lbpf2.Text = totalpf / 1024 & " KB"
        drawFrame()
        refreshlb()
        Tm.Start()
        ' Half the MB above 64, e.g. 8192 MB total gives (8192 - 64) / 2 = 4064 as the highest
        ' auto-clear threshold.
        NUDauto.Maximum = Math.Ceiling((total / 1024 / 1024 - 64) / 2)
        detect()
    End Sub
    ''' <summary>
    ''' Trims this program's own working set at startup; any exception is swallowed.
    ''' </summary>
    Sub SetProcessWorkingSetSize()
        Try
            Dim p As Process = Process.GetCurrentProcess()
            SetProcessWorkingSetSize(p.Handle, -1, -1)
        Catch
        End Try
    End Sub
    Private Sub Butoptimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butopt.Click, TSopt.Click
        OptMem()
    End Sub
    Private Sub TBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBar.ValueChanged
        Lbrate.Text = TBar.Value & " %"
    End Sub
    Private Declare Sub DllCanUnloadNow Lib "activeds.dll" ()
    ''' <summary>
    ''' Called by OptMem after trimming so COM can unload libraries that are no longer in use.
    ''' </summary>
    Private Declare Sub CoFreeUnusedLibraries Lib "ole32.dll" ()
    Private Declare Sub CoFreeAllLibraries Lib "ole32.dll" ()
    Private Sub TSexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSexit.Click
        Dispose()
    End Sub
    ''' <summary>
    ''' Restoring the window stops automatic clearing, which runs only while minimized.
    ''' </summary>
    Private Sub TSopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSopen.Click
        WindowState = FormWindowState.Normal
        ShowInTaskbar = True
        Tmauto.Stop()
    End Sub
    Private Sub CBauto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBauto.CheckedChanged
        Pinterval.Enabled = CBauto.Checked
    End Sub
    ''' <summary>
    ''' Minimizing hides the taskbar button and, if auto-clearing is on, arms Tmauto with the
    ''' interval converted from minutes, e.g. 10 gives 600000 ms.
    ''' </summary>
    Private Sub Main_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Me.WindowState = FormWindowState.Minimized Then
            Me.ShowInTaskbar = False
            If CBauto.Checked = True Then
                Tmauto.Interval = CInt(NUDinterval.Value * 1000 * 60)
                Tmauto.Start()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws the fixed scale labels: total MB at the top, half of it at the middle, and 0 B at the
    ''' bottom.
    ''' </summary>
    Sub drawFrame()
        Using gr As Graphics = Graphics.FromImage(PB.Image)
        gr.Clear(Color.Black)
        gr.DrawString(CInt(total / 1024 / 1024) & " MB", labelFont, Brushes.LimeGreen, 2, 5)
        gr.DrawString(CInt(total / 1024 / 1024 / 2) & " MB", labelFont, Brushes.LimeGreen, 2, 60)
        gr.DrawString("0 B", labelFont, Brushes.LimeGreen, 2, 115)
        gr.DrawRectangle(Pens.LimeGreen, 50, 5, 360, 120)
        End Using
    End Sub
    Private Sub Tm_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tm.Tick
        GlobalMemoryStatusEx(mem)
        draw()
        refreshlb()
    End Sub
    ''' <summary>
    ''' Repaints only the plot interior, redraws the grid shifted by t, shifts the sample buffer and
    ''' appends the newest point before drawing.
    ''' </summary>
    Sub draw()
        Using gr As Graphics = Graphics.FromImage(PB.Image)
        gr.FillRectangle(Brushes.Black, 51, 6, 359, 119)
        For i = 70 To 410 Step 20
            gr.DrawLine(Pens.DarkGreen, i - t, 5, i - t, 125)
        Next
        For i = 25 To 105 Step 20
            gr.DrawLine(Pens.DarkGreen, 50, i, 410, i)
        Next
        gr.DrawRectangle(Pens.LimeGreen, 50, 5, 360, 120)
        For k = 0 To 358
            p(k) = p(k + 1)
        Next
        ' Maps load 0 to 100 percent onto y 5 to 125, e.g. 50 % gives 50 / 100 * 120 + 5 = 65;
        ' higher load sits lower in the frame.
        p(359) = CInt(mem.dwMemoryLoad / 100 * 120 + 5)
        ' Index j maps to x = j + 50, so the newest segment ends at the frame's right edge, x 410.
        For j = start To 358
            gr.DrawLine(Pens.Yellow, j + 50, p(j), j + 51, p(j + 1))
        Next
        End Using
        PB.Refresh()
        t = t + 1
        If t = 20 Then t = 0
        If start > 0 Then start = start - 1
    End Sub
    ''' <summary>
    ''' The free RAM percent is 100 minus dwMemoryLoad; the page-file percent uses totalpf captured
    ''' at load, e.g. 2 GB free of 4 GB shows 50 %.
    ''' </summary>
    Sub refreshlb()
        Lbram1.Text = mem.dwAvailPhys / 1024 & " KB (" & 100 - mem.dwMemoryLoad & "%)"
        Lbram1.Refresh()
        Lbpf1.Text = mem.dwAvailPageFile / 1024 & " KB (" & CInt(mem.dwAvailPageFile / totalpf * 100) & "%)"
        Lbpf1.Refresh()
    End Sub
    ''' <summary>
    ''' Recommended values set the threshold to a quarter of total RAM, e.g. 8192 MB gives 2048 MB,
    ''' then save them.
    ''' </summary>
    Private Sub Butrcm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butrcm.Click
        CBcpu.Checked = True
        NUDcpu.Value = 50
        NUDauto.Value = total / 1024 / 1024 / 4
        NUDinterval.Value = 10
        TBar.Value = 75
        save()
    End Sub
    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        save()
    End Sub
    ''' <summary>
    ''' Re-reading the registry discards any unsaved edits in the option controls.
    ''' </summary>
    Private Sub Butcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butcancel.Click
        detect()
    End Sub
    ''' <summary>
    ''' For each setting, a missing value is written with its default and applied to the control;
    ''' otherwise the stored value is applied. Integer reads give 0 when a value is absent, so a
    ''' stored 0 also takes the default.
    ''' </summary>
    Sub detect()
        Dim check As String
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\VELDEDEX\RegToy")
        check = k.GetValue("MonitorCPUUsage", Nothing)
        If check = Nothing Then
            k.SetValue("MonitorCPUUsage", "True")
            CBcpu.Checked = True
        Else
            CBcpu.Checked = CBool(check)
        End If
        Dim cpuLimit As Integer = k.GetValue("CPUUsageUnder", Nothing)
        If cpuLimit = Nothing Then
            k.SetValue("CPUUsageUnder", 50, Microsoft.Win32.RegistryValueKind.DWord)
            NUDcpu.Value = 50
        Else
            NUDcpu.Value = cpuLimit
        End If
        check = k.GetValue("AutoClear", Nothing)
        If check = Nothing Then
            k.SetValue("AutoClear", "False")
            CBauto.Checked = False
        Else
            CBauto.Checked = CBool(check)
        End If
        Dim autoClearAt As Integer = k.GetValue("AutoClearAt", Nothing)
        If autoClearAt = Nothing Then
            ' The default auto-clear threshold is a quarter of total RAM in MB.
            k.SetValue("AutoClearAt", CInt(total / 1024 / 1024 / 4), Microsoft.Win32.RegistryValueKind.DWord)
            NUDauto.Value = total / 1024 / 1024 / 4
        Else
            NUDauto.Value = autoClearAt
        End If
        Dim interval As Integer = k.GetValue("Interval", Nothing)
        If interval = Nothing Then
            k.SetValue("Interval", 10, Microsoft.Win32.RegistryValueKind.DWord)
            NUDinterval.Value = 10
        Else
            NUDinterval.Value = interval
        End If
        Dim clearRate As Integer = k.GetValue("Clear", Nothing)
        If clearRate = Nothing Then
            k.SetValue("Clear", 75, Microsoft.Win32.RegistryValueKind.DWord)
            TBar.Value = 75
        Else
            TBar.Value = clearRate
        End If
        End Using
    End Sub
    ''' <summary>
    ''' Booleans are written as "True" or "False" strings, which detect reads back through CBool.
    ''' </summary>
    Sub save()
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\VELDEDEX\RegToy")
        k.SetValue("MonitorCPUUsage", CBcpu.Checked)
        k.SetValue("CPUUsageUnder", NUDcpu.Value, Microsoft.Win32.RegistryValueKind.DWord)
        k.SetValue("AutoClear", CBauto.Checked)
        k.SetValue("AutoClearAt", NUDauto.Value, Microsoft.Win32.RegistryValueKind.DWord)
        k.SetValue("Clear", TBar.Value, Microsoft.Win32.RegistryValueKind.DWord)
        k.SetValue("Interval", NUDinterval.Value, Microsoft.Win32.RegistryValueKind.DWord)
        End Using
    End Sub
    ''' <summary>
    ''' detect reloads the stored settings before the CPU check choice, so clearing uses saved
    ''' values rather than unsaved edits.
    ''' </summary>
    Private Sub Butclear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Butclear.Click, TSclear.Click
        detect()
        ' Reset so that clear's per-percent PerformStep calls start from zero.
        TSpb.Value = 0
        If CBcpu.Checked Then
            thread = New Threading.Thread(AddressOf startclearcheck)
        Else
            thread = New Threading.Thread(AddressOf startclearnotcheck)
        End If
        thread.Start()
    End Sub
    Private Sub Tmauto_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tmauto.Tick
        detect()
        ' The threshold is in MB, so it is scaled to bytes, e.g. 2048 becomes 2147483648.
        If My.Computer.Info.AvailablePhysicalMemory < NUDauto.Value * 1024 * 1024 Then
            NI.ShowBalloonTip(2000, str(4).Replace("{0}", NUDauto.Value), str(0), ToolTipIcon.Info)
            Dim thr As Threading.Thread
            If CBcpu.Checked Then
                thr = New Threading.Thread(AddressOf startclearautocheck)
            Else
                thr = New Threading.Thread(AddressOf startclearautonotcheck)
            End If
            Try
                thr.Start()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Else
            ' Puts back the normal interval, which the busy path may have shortened to 60 seconds.
            Tmauto.Interval = NUDinterval.Value * 1000 * 60
        End If
    End Sub
    ''' <summary>
    ''' Averages 40 readings of PC taken 50 ms apart, about two seconds in all; e.g. an average of
    ''' 62 against a limit of 50 returns True, and otherwise the function returns False.
    ''' </summary>
    Function busy() As Boolean
        Dim c As Decimal
        For i = 1 To 40
            c = c + PC.NextValue
            Threading.Thread.Sleep(50)
        Next
        If c / 40 > NUDcpu.Value Then
            Return True
        End If
    End Function
    ''' <summary>
    ''' Runs a change of the form's controls or timer on the form's thread, for the clearing threads.
    ''' </summary>
    Sub ui(ByVal change As MethodInvoker)
        If InvokeRequired Then Invoke(change) Else change()
    End Sub
    Sub startclearcheck()
        ui(Sub() TSlb.Text = str(0))
        If busy() = False Then
            clear(TBar.Value)
        Else
            ui(Sub() TSlb.Text = str(1))
        End If
    End Sub
    Sub startclearnotcheck()
        clear(TBar.Value)
    End Sub
    ''' <summary>
    ''' When the CPU is busy, the retry interval becomes 60 seconds, matching the message in str(5);
    ''' otherwise the normal interval is restored and clearing runs.
    ''' </summary>
    Sub startclearautocheck()
        If busy() = False Then
            ui(Sub() Tmauto.Interval = NUDinterval.Value * 1000 * 60)
            Try
                clearauto(TBar.Value)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Else
            NI.ShowBalloonTip(2000, str(1), str(5), ToolTipIcon.Info)
            ui(Sub() Tmauto.Interval = 60000)
        End If
    End Sub
    Sub startclearautonotcheck()
        ui(Sub() Tmauto.Interval = NUDinterval.Value * 1000 * 60)
        clearauto(TBar.Value)
    End Sub
    ''' <summary>
    ''' Target k is the share of available memory to keep plus 1 MB. For 4096 MB available and rate
    ''' 75: k = 1024 + 1 = 1025 MB, and blockCount = 3071 MB / 1024 = 3144704 blocks, each about 1
    ''' KB because a 512-character string holds 2 bytes per char.
    ''' </summary>
    Sub clear(ByVal rate As Integer)
        Try
            Dim blocks = New List(Of String)
            Dim k As ULong = My.Computer.Info.AvailablePhysicalMemory * ((100 - rate) / 100) + (1024 * 1024)
            Dim blockCount As Decimal = (My.Computer.Info.AvailablePhysicalMemory - k) / 1024
            Dim j As Integer
            Dim c As Integer
            For i As Integer = 1 To CInt(blockCount)
                blocks.Add(New String(Chr(0), 512))
                ' j is the percent of blocks allocated; the status strip updates only when j rises
                ' one past c, which caps the updates at about 100.
                j = CInt(Math.Ceiling(i / blockCount * 100))
                If j - c = 1 Then
                    ui(Sub()
                           TSlb.Text = str(2).Replace("{0}", j)
                           TSpb.PerformStep()
                       End Sub)
                    c = c + 1
                End If
                ' Stops early once available memory has already reached the target.
                If My.Computer.Info.AvailablePhysicalMemory < k Then Exit For
            Next
            ' Collecting lets the allocated strings be reclaimed, and OptMem then trims every
            ' process's working set.
            GC.Collect()
            ui(Sub()
                   TSlb.Text = str(3)
                   TSpb.Value = 100
               End Sub)
            OptMem()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same method as clear but with a 5 MB margin, reporting progress through tray balloons, since
    ''' the form is minimized while this runs.
    ''' </summary>
    Sub clearauto(ByVal rate As Integer)
        Try
            Dim blocks = New List(Of String)
            Dim k As ULong = My.Computer.Info.AvailablePhysicalMemory * ((100 - rate) / 100) + (5 * 1024 * 1024)
            Dim blockCount As Decimal = (My.Computer.Info.AvailablePhysicalMemory - k) / 1024
            Dim j As Integer
            Dim c As Integer
            For i As Integer = 1 To CInt(blockCount)
                blocks.Add(New String(Chr(0), 512))
                j = CInt(Math.Ceiling(i / blockCount * 100))
                If j - c = 1 Then
                    NI.ShowBalloonTip(1000, str(2).Replace("{0}", j), "RAM = " & CInt(My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024) & " MB", ToolTipIcon.Info)
                    c = c + 1
                End If
                If My.Computer.Info.AvailablePhysicalMemory < k Then Exit For
            Next
            GC.Collect()
            NI.ShowBalloonTip(2000, str(3), "RAM = " & CInt(My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024) & " MB", ToolTipIcon.Info)
            OptMem()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Processes whose Handle cannot be opened throw and are skipped, so the loop continues through
    ''' the rest.
    ''' </summary>
    Sub OptMem()
        For Each tempProcess As Process In Process.GetProcesses()
            Try
                SetProcessWorkingSetSize(tempProcess.Handle, -1, -1)
            Catch
            End Try
        Next
        CoFreeUnusedLibraries()
    End Sub
    ''' <summary>
    ''' Falls back to "Việt Nam" when the key or value is absent, which keeps the built-in captions.
    ''' </summary>
    ReadOnly Property language() As String
        Get
            Dim reg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\VELDEDEX\RegToy")
            If reg IsNot Nothing Then Return reg.GetValue("Language", "Việt Nam")
            Return "Việt Nam"
        End Get
    End Property
    ''' <summary>
    ''' Skips to the [GENERAL] line and one more line, then keeps each line from its fourth
    ''' character on until a line reading END. loadlanguage uses entries 4, 14, 26 and 27.
    ''' </summary>
    Function loadgeneralword() As String()
        Dim allLine As New List(Of String)
        Dim sr = IO.File.OpenText(My.Application.Info.DirectoryPath & "\Language\" & language & ".txt")
        Do Until sr.ReadLine.ToUpper = "[GENERAL]"

        Loop
        sr.ReadLine()
        Dim line As String
        Do
            line = sr.ReadLine
            allLine.Add(line.Substring(3))
        Loop Until line = "END"
        sr.Close()
        Return allLine.ToArray
    End Function
    ''' <summary>
    ''' After the [CLEAR MEMORY] header and one skipped line, the file must list eleven captions and
    ''' then the six messages, in this order; {ENTER} becomes a line break.
    ''' </summary>
    Sub loadlanguage()
        Dim sr As IO.StreamReader = IO.File.OpenText(My.Application.Info.DirectoryPath & "\Language\" & language & ".txt")
        Do Until sr.ReadLine.ToUpper = "[CLEAR MEMORY]"

        Loop
        sr.ReadLine()
        ' Typed as Object so that .text binds late on both controls and the menu item.
        For Each target As Object In {GBram, GBpf, Lbram, CBcpu, CBauto, Lbinterval, Lbintervalunit, Lbfree, Butopt, Butclear, CMS.Items(3)}
            target.text = sr.ReadLine.Replace("{ENTER}", lineBreak)
        Next
        For i As Integer = 0 To str.Length - 1
            str(i) = sr.ReadLine.Replace("{ENTER}", lineBreak)
        Next
        CMS.Items(1).Text = Butopt.Text
        CMS.Items(2).Text = Butclear.Text
        Lbpf.Text = Lbram.Text
        ' Captions change label widths, so each panel is moved to sit just right of its label.
        newlocation(P1, Lbinterval)
        newlocation(P2, CBcpu)
        newlocation(P3, CBauto)
        sr.Close()

        Dim all = loadgeneralword()
        GBoption.Text = all(4)
        Butrcm.Text = all(26)
        ButOK.Text = all(14)
        Butcancel.Text = all(27)
    End Sub
    ''' <summary>
    ''' Places a 6 pixels right of b's right edge and keeps a's vertical position.
    ''' </summary>
    Sub newlocation(ByVal a As Object, ByVal b As Object)
        a.Location = New Point(b.Location.X + b.Width + 6, a.Location.Y)
    End Sub
End Class
