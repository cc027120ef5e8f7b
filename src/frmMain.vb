' Installs, configures and removes a Windows service that runs airprint.exe, all from one form.
' Install copies three embedded resources into a folder under Program Files, then uses sc.exe and
' netsh.exe to create and start the service and open the firewall, and removal undoes these steps.
' A timer reads the service's Start value from the registry to show its startup type, and enables
' buttons by whether airprint.exe is present. A local user for printing can be picked or created
' with net.exe, and its password is kept in the application's settings, encrypted for the current
' Windows user. The AppStartup flag is shared state: while it is set, handlers raised by code
' change nothing outside the form.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Reflection
Imports Microsoft.Win32
Public Class frmMain
    ''' <summary>
    ''' The trailing backslash lets file names be appended directly, as in InstallDir &amp;
    ''' "airprint.exe".
    ''' </summary>
    Dim InstallDir As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\AirPrint\"
    ''' <summary>
    ''' True while frmMain_Load runs and while the status tick sets cboStartType. ProcessRunHidden,
    ''' ServiceConfig, SaveValueDWORD and SaveSettingIfOK do nothing while it is set, so handlers
    ''' raised by filling the controls change no setting and run no command.
    ''' </summary>
    Dim AppStartup As Boolean
    Private Sub cmdInstall_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles cmdInstall.Click
        ' Each step runs even if an earlier one fails, so MkDir raising an error because the
        ' folder already exists does not stop a reinstall.
        On Error Resume Next
        MkDir(InstallDir)
        ' The files are copied before sc.exe create, so the binary path exists by the time the
        ' service is started.
        CopyStreamToFile("airprint.exe", InstallDir & "airprint.exe")
        CopyStreamToFile("libairprint.dll", InstallDir & "libairprint.dll")
        CopyStreamToFile("XpdfPrint.dll", InstallDir & "XpdfPrint.dll")
        ' sc.exe needs the space after each "name=". The outer quotes keep the path with spaces and
        ' its -s argument as one binPath value; the escaped inner ones quote the path within it.
        ProcessRunHidden("sc.exe", "create AirPrint binPath= ""\""" & InstallDir & "airprint.exe\"" -s"" depend= ""Bonjour Service"" start= auto")
        ' ProcessRunHidden waits for each command, so start runs only after create has finished.
        ProcessRunHidden("sc.exe", "start AirPrint")
        ' Two inbound allow rules are added for airprint.exe, one through the advfirewall context
        ' and one through the older firewall context of netsh.
        ProcessRunHidden("netsh.exe", "advfirewall firewall add rule name=""AirPrint for Windows"" dir=in action=allow program=""" & InstallDir & "airprint.exe"" enable=yes")
        ProcessRunHidden("netsh.exe", "firewall add allowedprogram """ & InstallDir & "airprint.exe"" ""AirPrint for Windows"" ENABLE")
    End Sub
    ''' <summary>
    ''' Runs the process and waits for it, so that the next command sees its result. Its exit code
    ''' is not checked and failures to start are ignored.
    ''' </summary>
    Sub ProcessRunHidden(ByVal ProcessFile As String, ByVal ProcessArgs As String)
        If AppStartup = False Then
            Try
                Dim proc As New Process()
                proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                proc.StartInfo.FileName = ProcessFile
                proc.StartInfo.Arguments = ProcessArgs
                proc.Start()
                proc.WaitForExit()
            Catch ex As Exception
            End Try
        End If
    End Sub
    Sub CopyStreamToFile(ByVal StreamName As String, ByVal FileName As String)
        Try
            ' GetManifestResourceStream returns Nothing for an unknown name, so reading Length
            ' throws and the catch shows the message with the target file name.
            Using stream As Stream = GetEmbededFile(StreamName)
                Using fileStream As FileStream = New FileStream(FileName, FileMode.Create)
                    ' Copies exactly stream.Length bytes, one at a time. FileMode.Create truncates
                    ' an existing file first, so a reinstall overwrites the old copy.
                    For i As Long = 1 To stream.Length
                        fileStream.WriteByte(CType(stream.ReadByte(), Byte))
                    Next
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message & " - " & FileName)
        End Try
    End Sub
    Function GetEmbededFile(ByVal FileName As String) As Stream
        Dim asm As Reflection.Assembly = Assembly.GetExecutingAssembly()
        ' Embedded resources carry the root namespace as prefix, so "airprint.exe" is looked up as
        ' "AirPrint_Installer.airprint.exe".
        Return asm.GetManifestResourceStream("AirPrint_Installer." & FileName)
    End Function
    Private Sub cboStartType_SelectedIndexChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles cboStartType.SelectedIndexChanged
        ServiceConfig("AirPrint", cboStartType.Text)
    End Sub
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        AppStartup = True
        Me.Text = "AirPrint Installer " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor
        lblStep3.Text = "Make sure if you are running any firewall software it is set to allow: " & InstallDir & "airprint.exe"
        cboStartType.Items.Add("Auto")
        cboStartType.Items.Add("Manual")
        cboStartType.Items.Add("Disabled")
        cboUserName.Items.Add("Windows User Account")
        cboUserName.Items.Add("AirPrint")
        cboUserName.Items.Add("Use Guest Account")
        ' A stored value that cannot be decrypted comes back unchanged from UnprotectSetting, so
        ' the box still shows it.
        txtAirPrintPassword.Text = UnprotectSetting(GetSetting(My.Application.Info.AssemblyName, _
                                  "Settings", "Password", ""))
        txtAirPrintUser.Text = GetSetting(My.Application.Info.AssemblyName, _
        "Settings", "UserName", "")
        ' If the saved text matches no item, SelectedIndex stays -1 and the first item is chosen.
        ' Either way cboUserName_SelectedIndexChanged runs and fills the user box, while
        ' SaveSettingIfOK skips the save because AppStartup is still True.
        cboUserName.Text = GetSetting(My.Application.Info.AssemblyName, _
        "Settings", "SelectedUserName", "")
        If cboUserName.SelectedIndex = -1 Then
            cboUserName.SelectedIndex = 0
        End If
        CheckLSASetting()

        ' The timer is enabled last, so its first tick sees a filled form. The tick sets and
        ' clears AppStartup itself.
        TimerCheckStatus.Enabled = True
        AppStartup = False
    End Sub

    Sub CheckLSASetting()
        ' "5" means the value could not be read. It matches no case below, so the checkbox keeps
        ' its designer state. A missing value reads as the default "1".
        Dim LimitBlankPasswordUse As String = "5"
        Try
            Dim MyRegistry As RegistryKey = My.Computer.Registry.LocalMachine
            ' The key is opened writable, so a lack of write access or a missing key fails here
            ' and leaves "5".
            LimitBlankPasswordUse = MyRegistry.OpenSubKey("System\CurrentControlSet\Control\LSA", True).GetValue("LimitBlankPasswordUse", "1").ToString
        Catch ex As Exception
        End Try
        Select Case LimitBlankPasswordUse
            Case "1"
                ' This raises chkAllowNoPass_CheckedChanged, but SaveValueDWORD writes nothing
                ' while AppStartup is set.
                chkAllowNoPass.Checked = False
            Case "0"
                chkAllowNoPass.Checked = True
        End Select
    End Sub

    Sub ServiceConfig(ByVal ServiceName As String, ByVal StartupType As String)
        Try
            If AppStartup = False Then
                ' For example, "Manual" gives "sc.exe config AirPrint start= demand", while "Auto"
                ' and "Disabled" pass through unchanged. Shell waits here, so the type is set
                ' before start or stop is issued.
                Shell("sc.exe config " & ServiceName & " start= " & Replace(StartupType, "Manual", "demand"), AppWinStyle.Hide, True)
                ' Every type other than Disabled also starts the service, once the type is set.
                If LCase(StartupType) = "disabled" Then
                    ServiceManager(ServiceName, False)
                Else
                    ServiceManager(ServiceName, True)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Sub ServiceManager(ByVal ServiceName As String, ByVal RunService As Boolean)
        Try
            If RunService = True Then
                ' Shell does not wait here, so sc.exe may still be running when this method
                ' returns.
                Shell("sc.exe start " & ServiceName, AppWinStyle.Hide, False)
            Else
                Shell("sc.exe stop " & ServiceName, AppWinStyle.Hide, False)
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmdStartService_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles cmdStartService.Click
        ServiceManager("AirPrint", True)
    End Sub

    Private Sub TimerCheckStatus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCheckStatus.Tick
        ' "5" also covers a missing service key, which the Select below treats as not installed
        ' and disables the start and type controls.
        Dim AirPrintServiceStatus As String = "5"
        Try
            Dim MyRegistry As RegistryKey = My.Computer.Registry.LocalMachine
            ' Closed after each read: Mono's registry keeps an open key's values as first read.
            Using ServiceKey As RegistryKey = MyRegistry.OpenSubKey("System\CurrentControlSet\Services\AirPrint", True)
                AirPrintServiceStatus = ServiceKey.GetValue("Start", "5").ToString
            End Using
        Catch ex As Exception
        End Try
        AppStartup = True
        Select Case AirPrintServiceStatus
            Case "5"
                cmdStartService.Enabled = False
                cboStartType.Enabled = False
            Case "4" 'Disabled
                ' Changing the selection raises cboStartType_SelectedIndexChanged, which does
                ' nothing while AppStartup is set: only the user's choice configures the service.
                cboStartType.Text = "Disabled"
                cboStartType.Enabled = True
            Case "3" 'Manual
                cboStartType.Text = "Manual"
                cboStartType.Enabled = True
            Case "2" 'Auto
                cboStartType.Text = "Auto"
                cboStartType.Enabled = True
            ' Boot and System have no item in the list, so the combo keeps its previous text and
            ' is only enabled.
            Case "1" 'System
                cboStartType.Enabled = True
            Case "0" 'Boot
                cboStartType.Enabled = True
        End Select
        AppStartup = False
        ' Button state follows the presence of airprint.exe, not the service key, so it flips as
        ' soon as install copies the file or removal deletes it.
        If System.IO.File.Exists(InstallDir & "airprint.exe") Then
            cmdStopService.Enabled = True
            cmdStartService.Enabled = True
            cmdRemoveService.Enabled = True
            cmdInstall.Enabled = False
            gbAirPrintAuth.Enabled = True
        Else
            cmdInstall.Enabled = True
            cmdRemoveService.Enabled = False
            cmdStopService.Enabled = False
            cmdStartService.Enabled = False
            gbAirPrintAuth.Enabled = False
        End If
    End Sub

    Private Sub cmdStopService_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) _
                                     Handles cmdStopService.Click
        ServiceManager("AirPrint", False)
    End Sub


    Private Sub cmdRemoveService_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) _
                                     Handles cmdRemoveService.Click
        ' The stop command is not waited for. If a running airprint.exe is still locked,
        ' File.Delete throws, the remaining deletes are skipped, and the user is asked to try
        ' again.
        ServiceManager("AirPrint", False)
        Try
            File.Delete(InstallDir & "airprint.exe")
            File.Delete(InstallDir & "libairprint.dll")
            File.Delete(InstallDir & "XpdfPrint.dll")
        Catch GeneralException As Exception
            MessageBox.Show("Please Try Removal Again." & vbCrLf & vbCrLf & GeneralException.Message)
        End Try
        ' Windows deletes a service that is still running once it stops.
        ProcessRunHidden("sc.exe", "delete AirPrint")
        ProcessRunHidden("netsh.exe", "advfirewall firewall delete rule name=""AirPrint for Windows""")
    End Sub

    Private Sub linkMimetro_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkMimetro.LinkClicked
        Process.Start("http://www.vendor.example")
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Process.Start("https://www.paypal.com/cgi-bin/webscr?cmd=_s-xclick&hosted_button_id=YOUR_BUTTON_ID")
    End Sub

    Private Sub chkAllowNoPass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllowNoPass.CheckedChanged
        If chkAllowNoPass.Checked = True Then
            ' 0 lets local accounts with blank passwords log on over the network, while 1 limits
            ' them to console logon.
            SaveValueDWORD("System\CurrentControlSet\Control\LSA", "LimitBlankPasswordUse", 0)
        Else
            SaveValueDWORD("System\CurrentControlSet\Control\LSA", "LimitBlankPasswordUse", 1)
        End If
    End Sub

    Private Sub SaveValueDWORD(ByVal RegKeyPath As String, ByVal RegKeyName As String, ByVal RegKeyValue As Integer)
        Try
            If AppStartup = False Then
                ' The key is opened writable under LocalMachine. Without the rights to do so the
                ' write fails and the error is swallowed.
                My.Computer.Registry.LocalMachine.OpenSubKey(RegKeyPath, True).SetValue(RegKeyName, RegKeyValue)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cboUserName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUserName.SelectedIndexChanged
        ' The item text is stored, not the index, and frmMain_Load matches it back to an item.
        SaveSettingIfOK("SelectedUserName", cboUserName.Text)
        Select Case cboUserName.SelectedIndex
            Case 0
                txtAirPrintUser.Text = Environment.UserName
                txtAirPrintPassword.Enabled = False
                txtAirPrintPassword.Visible = False
            Case 1
                txtAirPrintUser.Text = "AirPrint"
                txtAirPrintPassword.Enabled = True
                txtAirPrintPassword.Visible = True
            Case 2
                txtAirPrintUser.Text = "Guest"
                txtAirPrintUser.Enabled = False
                txtAirPrintPassword.Visible = False
                ' If the box was unchecked, its handler activates Guest and sets SelectedIndex to
                ' 2. That index is already selected, so no further change event is raised.
                chkGuestAccount.Checked = True
            Case Else
                txtAirPrintUser.Text = "AirPrint"
                txtAirPrintPassword.Enabled = False
        End Select
    End Sub

    Sub SaveSettingIfOK(ByVal SettingName As String, ByVal SettingValue As String)
        If AppStartup = False Then
            SaveSetting(My.Application.Info.AssemblyName, _
                           "Settings", SettingName, SettingValue)
        End If
    End Sub

    Private Function ProtectSetting(ByVal Value As String) As String
        If String.IsNullOrEmpty(Value) Then Return ""
        ' Only the same Windows user can decrypt the result. Base64 turns the bytes into a string
        ' that SaveSetting can store.
        Dim data As Byte() = ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(Value), Nothing, DataProtectionScope.CurrentUser)
        Return Convert.ToBase64String(data)
    End Function

    Private Function UnprotectSetting(ByVal Value As String) As String
        If String.IsNullOrEmpty(Value) Then Return ""
        Try
            Dim data As Byte() = ProtectedData.Unprotect(Convert.FromBase64String(Value), Nothing, DataProtectionScope.CurrentUser)
            Return System.Text.Encoding.UTF8.GetString(data)
        Catch ex As Exception
            ' Input that is not Base64, or was encrypted for another user, is returned as it is.
            Return Value
        End Try
    End Function

    Private Sub cmdUpdateUsername_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateUsername.Click
        Select Case cboUserName.SelectedIndex
            Case 0
            Case 1
                ' Name and password are wrapped in quotes in the net.exe arguments, so a quote
                ' inside either would end the argument early.
                If txtAirPrintUser.Text.Contains("""") OrElse txtAirPrintPassword.Text.Contains("""") Then
                    MsgBox("User name and password may not contain quotation marks.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "AirPrint User Account")
                    Exit Sub
                End If
                SaveSettingIfOK("UserName", txtAirPrintUser.Text)
                SaveSettingIfOK("Password", ProtectSetting(txtAirPrintPassword.Text))
                ' If the account already exists, /add fails without notice. The next command still
                ' sets the password, full name and active state on the existing account.
                ProcessRunHidden("net.exe", "user """ & txtAirPrintUser.Text & """ """ & txtAirPrintPassword.Text & """ /add")
                ProcessRunHidden("net.exe", "user """ & txtAirPrintUser.Text & """ """ & txtAirPrintPassword.Text & """ /fullname:""AirPrint User"" /active:yes")
                'Remove User From Users Group
                ProcessRunHidden("net.exe", "localgroup users """ & txtAirPrintUser.Text & """ /delete")
                If txtAirPrintPassword.Text = "" Then
                    ' Checking the box raises its handler, which writes LimitBlankPasswordUse = 0
                    ' so an account with a blank password can be used over the network.
                    chkAllowNoPass.Checked = True
                End If
            Case 2
                CheckGuestAccountStatus()
        End Select
        ' This restart runs for every choice, Case 0 included. ServiceManager does not wait, so
        ' the one-second pause gives the stop a head start before the start is issued.
        ServiceManager("AirPrint", False)
        Threading.Thread.Sleep(1000)
        ServiceManager("AirPrint", True)
        MsgBox("You may need to restart your for these settings to take effect.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "AirPrint User Account")
    End Sub

    Private Sub chkGuestAccount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGuestAccount.CheckedChanged
        CheckGuestAccountStatus()
    End Sub
    ''' <summary>
    ''' Checking the box activates Guest and selects item 2. The combo's handler then sets Checked
    ''' to True, which is unchanged, so no loop follows. Unchecking while Guest is selected falls
    ''' back to item 0, whose handler leaves the checkbox alone.
    ''' </summary>
    Sub CheckGuestAccountStatus()
        If chkGuestAccount.Checked = True Then
            ProcessRunHidden("net.exe", "user guest /active:yes")
            cboUserName.SelectedIndex = 2
        Else
            ProcessRunHidden("net.exe", "user guest /active:no")
            If cboUserName.SelectedIndex = 2 Then
                cboUserName.SelectedIndex = 0
            End If
        End If
    End Sub
End Class
