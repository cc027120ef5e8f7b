Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the form tests share: each starts and ends with no AirPrint install, service, firewall
''' rule, AirPrint account or saved setting, and LimitBlankPasswordUse 1, as on a fresh machine.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected Shared ReadOnly AppName As String = GetType(AirPrint_Installer.frmMain).Assembly.GetName().Name
    Protected Shared ReadOnly InstallDir As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\AirPrint\"
    Protected Const ServiceKey As String = "System\CurrentControlSet\Services\AirPrint"
    Protected Const RulesKey As String = "System\CurrentControlSet\Services\SharedAccess\Parameters\FirewallPolicy\FirewallRules"
    Protected Const LsaKey As String = "System\CurrentControlSet\Control\LSA"
    Protected Form As AirPrint_Installer.frmMain
    Private Shared ReadOnly ThisProcess As String = Diagnostics.Process.GetCurrentProcess().Id.ToString()

    Sub New()
        Clean()
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        If Form IsNot Nothing Then Form.Dispose()
        Clean()
    End Sub

    Private Sub Clean()
        WaitForTools()
        If Directory.Exists(InstallDir) Then Directory.Delete(InstallDir, True)
        For Each key As String In {ServiceKey, RulesKey, "SAM\Users\AirPrint"}
            Registry.LocalMachine.DeleteSubKeyTree(key, False)
        Next
        Registry.CurrentUser.DeleteSubKeyTree("Software\VB and VBA Program Settings\" & AppName, False)
        Registry.LocalMachine.OpenSubKey(LsaKey, True).SetValue("LimitBlankPasswordUse", 1)
    End Sub

    ''' <summary>Opens the window as the program does, running frmMain_Load.</summary>
    Protected Sub Open()
        Form = New AirPrint_Installer.frmMain
        Form.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Opens the window and, once the status tick has enabled it, clicks Install.</summary>
    Protected Sub OpenAndInstall()
        Open()
        WaitFor(Function() Form.cmdInstall.Enabled)
        Form.cmdInstall.PerformClick()
    End Sub

    ''' <summary>Installs the service, then waits for the status tick to show it.</summary>
    Protected Sub OpenInstalled()
        OpenAndInstall()
        WaitFor(Function() Not Form.cmdInstall.Enabled)
        WaitForTools()
    End Sub

    ''' <summary>Lets the window run (its timer, the tools it started) until the condition holds.</summary>
    Protected Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim timeout As Date = Now.AddSeconds(15)
        Do Until condition() OrElse Now > timeout
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(condition())
    End Sub

    ''' <summary>Waits for the stand-ins that the window started and did not wait for.</summary>
    Protected Shared Sub WaitForTools()
        WaitFor(Function() Not Directory.GetDirectories("/proc").Any(AddressOf IsRunningTool))
    End Sub

    ''' <summary>Whether /proc/N is a live child of this process: a tool it started, run yet or not.</summary>
    Private Shared Function IsRunningTool(ByVal process As String) As Boolean
        Try
            Dim status As String = File.ReadAllText(process & "/stat")
            Dim fields As String() = status.Substring(status.LastIndexOf(")"c) + 2).Split(" "c)
            Return fields(0) <> "Z" AndAlso fields(1) = ThisProcess
        Catch ex As Exception
            Return False
        End Try
    End Function

    Protected Shared Function Value(ByVal key As String, ByVal name As String) As Object
        Using opened As RegistryKey = Registry.LocalMachine.OpenSubKey(key)
            Return If(opened Is Nothing, Nothing, opened.GetValue(name))
        End Using
    End Function

    Protected Shared Function State() As Object
        Return Value(ServiceKey, "State")
    End Function

    ''' <summary>Runs the action, closing each message box that it shows; returns their texts.</summary>
    Protected Shared Function ClosingMessages(ByVal action As Action) As String
        Dim shown As String = ""
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    For Each open As Form In Application.OpenForms
                                        If open.Modal Then
                                            shown &= open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(open)
                                            open.Close()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        closer.Start()
        action()
        closer.Dispose()
        Return shown
    End Function
End Class
