''' <summary>ClearMemory (003): its form as the program shows it, on the stand-in's memory and registry.</summary>
Public Class ClearMemoryTests

    Public Sub New()
        Dim data As String = StandInData.Root
    End Sub

    Private Shared Function MemInfoKB(ByVal name As String) As Long
        Dim line As String = IO.File.ReadAllLines("/proc/meminfo").First(Function(l) l.StartsWith(name & ":"))
        Return CLng(line.Split(" "c).Last(Function(w) w <> "kB"))
    End Function

    <Fact>
    Public Sub LabelsShowTheMemoryFigures()
        Dim form = Shown(Of ClearMemory.Main)()
        ' whole, above 2 GB too
        Assert.Equal(MemInfoKB("MemTotal") & " KB", Part(form, "Lbram2").Text)
        Assert.Equal(MemInfoKB("MemTotal") + MemInfoKB("SwapTotal") & " KB", Part(form, "Lbpf2").Text)
        Assert.EndsWith("%)", Part(form, "Lbram1").Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub SettingsAreStoredReadBackAndRestoredOnCancel()
        Dim first = Shown(Of ClearMemory.Main)()
        Part(first, "Butrcm").PerformClick()
        Part(first, "TBar").Value = 60
        Part(first, "ButOK").PerformClick()
        first.Close()
        Assert.Equal(60, Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\VELDEDEX\RegToy").GetValue("Clear"))

        Dim second = Shown(Of ClearMemory.Main)()
        Assert.Equal(60, Part(second, "TBar").Value)
        Assert.True(Part(second, "CBcpu").Checked)
        Assert.Equal(10D, Part(second, "NUDinterval").Value)
        Part(second, "TBar").Value = 90
        Part(second, "Butcancel").PerformClick()
        Assert.Equal(60, Part(second, "TBar").Value)
        second.Close()
    End Sub

    <Fact>
    Public Sub OptimizeAndClearRun()
        Dim form = Shown(Of ClearMemory.Main)()
        Part(form, "Butopt").PerformClick()
        ' The thread of Clear now runs clear with the rate of the slider; rate 1 keeps the test's
        ' allocation to a hundredth of the free memory.
        form.clear(1)
        Assert.Equal("Xong rồi", Part(form, "TSlb").Text)
        Assert.Equal(100, Part(form, "TSpb").Value)
        form.Close()
    End Sub

End Class
