''' <summary>RenewRegistry (004): the key names its build job hands to reg save.</summary>
Public Class RenewRegistryTests

    <Fact>
    Public Sub HiveNamesGiveRegSaveKeyNames()
        Using form As New RenewRegistry.main
            Assert.Equal("HKLM\SOFTWARE", form.getkeyname("\REGISTRY\MACHINE\SOFTWARE"))
            Assert.Equal("HKU\S-1-5-20", form.getkeyname("\REGISTRY\USER\S-1-5-20"))
            Assert.Equal("", form.getkeyname("\REGISTRY\OTHER\X"))
        End Using
    End Sub

End Class
