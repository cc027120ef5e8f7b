Imports System.IO
Imports Microsoft.Win32
Imports Xunit

Public Class ServiceTests
    Inherits FormTest

    <Fact>
    Sub InstallCopiesTheFilesRegistersAndStartsTheServiceAndOpensTheFirewall()
        OpenAndInstall()
        ' Each installed file must be byte for byte the resource that the form embeds.
        For Each file As String In {"airprint.exe", "libairprint.dll", "XpdfPrint.dll"}
            Dim embedded As New MemoryStream
            Form.GetEmbededFile(file).CopyTo(embedded)
            Assert.Equal(embedded.ToArray(), IO.File.ReadAllBytes(InstallDir & file))
        Next
        Assert.Equal(2, Value(ServiceKey, "Start"))
        Assert.Equal("""" & InstallDir & "airprint.exe"" -s", Value(ServiceKey, "ImagePath"))
        Assert.Equal({"Bonjour Service"}, Value(ServiceKey, "DependOnService"))
        Assert.Equal("RUNNING", State())
        Using rules As RegistryKey = Registry.LocalMachine.OpenSubKey(RulesKey)
            Dim apps = rules.GetValueNames().Select(Function(name) rules.GetValue(name).ToString())
            Assert.Equal(2, apps.Count(Function(rule) rule.Contains("|App=" & InstallDir & "airprint.exe|")))
        End Using
    End Sub

    <Fact>
    Sub StatusTickShowsTheInstalledServiceAndItsStartType()
        OpenInstalled()
        For Each control As Control In {Form.cmdRemoveService, Form.cmdStartService, Form.cmdStopService, Form.cboStartType, Form.gbAirPrintAuth}
            Assert.True(control.Enabled, control.Name)
        Next
        Assert.Equal("Auto", Form.cboStartType.Text)
    End Sub

    <Fact>
    Sub StartupTypeManualAndAutoRunTheServiceAndDisabledStopsIt()
        OpenInstalled()
        Form.cboStartType.Text = "Manual"
        ' Manual stores 3 (demand) and leaves the running service running.
        WaitFor(Function() Value(ServiceKey, "Start") = 3)
        Assert.Equal("RUNNING", State())
        Form.cboStartType.Text = "Disabled"
        ' Disabled must store 4 and also stop the service.
        WaitFor(Function() Value(ServiceKey, "Start") = 4 AndAlso State() = "STOPPED")
        Form.cboStartType.Text = "Auto"
        WaitFor(Function() Value(ServiceKey, "Start") = 2 AndAlso State() = "RUNNING")
    End Sub

    <Fact>
    Sub StopThenStart()
        OpenInstalled()
        Form.cmdStopService.PerformClick()
        WaitFor(Function() State() = "STOPPED")
        Form.cmdStartService.PerformClick()
        WaitFor(Function() State() = "RUNNING")
    End Sub

    <Fact>
    Sub StartOfADisabledServiceIsRefused()
        OpenInstalled()
        Form.cboStartType.Text = "Disabled"
        WaitFor(Function() State() = "STOPPED")
        Form.cmdStartService.PerformClick()
        WaitForTools()
        Assert.Equal("STOPPED", State())
    End Sub

    <Fact>
    Sub RemoveStopsAndDeletesTheServiceItsFilesAndItsFirewallRules()
        OpenInstalled()
        Form.cmdRemoveService.PerformClick()
        ' The files and rules are checked at once, but the service key only after waiting: sc
        ' delete only sets DeleteFlag, and the key goes once the service is STOPPED.
        Assert.Empty(Directory.GetFiles(InstallDir))
        Using rules As RegistryKey = Registry.LocalMachine.OpenSubKey(RulesKey)
            Assert.Empty(rules.GetValueNames())
        End Using
        WaitFor(Function() Form.cmdInstall.Enabled AndAlso Value(ServiceKey, "Start") Is Nothing)
        Assert.False(Form.cmdRemoveService.Enabled)
    End Sub
End Class
