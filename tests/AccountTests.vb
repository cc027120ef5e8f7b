Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Text
Imports Xunit

Public Class AccountTests
    Inherits FormTest

    Private Shared Function Account(ByVal name As String, ByVal field As String) As Object
        Return Value("SAM\Users\" & name, field)
    End Function

    Private Shared Function Setting(ByVal name As String) As String
        Return GetSetting(AppName, "Settings", name, Nothing)
    End Function

    ''' <summary>
    ''' Installs, then stops the service and waits for STOPPED, so that a later RUNNING shows the
    ''' update restarted it and a STOPPED shows a refused update did not. Index 1 is the AirPrint
    ''' item, and the result is the joined text of every message box the update shows.
    ''' </summary>
    Private Function UpdateAirPrint(ByVal password As String) As String
        OpenInstalled()
        Form.cmdStopService.PerformClick()
        WaitFor(Function() State() = "STOPPED")
        Form.cboUserName.SelectedIndex = 1
        Form.txtAirPrintPassword.Text = password
        Return ClosingMessages(AddressOf Form.cmdUpdateUsername.PerformClick)
    End Function

    <Fact>
    Sub ChoosingAnAccountShowsItsUserAndSavesTheChoice()
        ' The combo items are Windows User Account, AirPrint and Use Guest Account, in that order.
        ' Each selection saves its item text as SelectedUserName straight away.
        Open()
        Form.cboUserName.SelectedIndex = 1
        Assert.Equal("AirPrint", Form.txtAirPrintUser.Text)
        Assert.True(Form.txtAirPrintPassword.Visible)
        Assert.Equal("AirPrint", Setting("SelectedUserName"))
        Form.cboUserName.SelectedIndex = 2
        Assert.Equal("Guest", Form.txtAirPrintUser.Text)
        Assert.True(Form.chkGuestAccount.Checked)
        Assert.Equal("Use Guest Account", Setting("SelectedUserName"))
        Form.cboUserName.SelectedIndex = 0
        Assert.Equal(Environment.UserName, Form.txtAirPrintUser.Text)
        Assert.False(Form.txtAirPrintPassword.Visible)
        Assert.Equal("Windows User Account", Setting("SelectedUserName"))
    End Sub

    <Fact>
    Sub UpdateMakesTheAirPrintAccountSavesItAndRestartsTheService()
        Assert.Contains("restart", UpdateAirPrint("secret"))
        Assert.Equal("AirPrint User", Account("AirPrint", "FullName"))
        Assert.Equal(1, Account("AirPrint", "Active"))
        Assert.Equal(0, Account("AirPrint", "BlankPassword"))
        Assert.DoesNotContain("Users", CType(Account("AirPrint", "Groups"), String()))
        Assert.Equal("AirPrint", Setting("UserName"))
        ' The password is saved as Base64 of its UTF-8 bytes, protected with DPAPI for the current
        ' user, so it is undone the same way here.
        Assert.Equal("secret", Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(Setting("Password")), Nothing, DataProtectionScope.CurrentUser)))
        WaitFor(Function() State() = "RUNNING")
        ' A non-blank password leaves LimitBlankPasswordUse at 1, the value Clean sets.
        Assert.Equal(1, Value(LsaKey, "LimitBlankPasswordUse"))
    End Sub

    <Fact>
    Sub UpdateToABlankPasswordAllowsBlankPasswords()
        ' The first update creates the account with BlankPassword 0; the second, with an empty
        ' password, must turn it back to 1 and allow blank passwords.
        UpdateAirPrint("secret")
        Form.txtAirPrintPassword.Text = ""
        ClosingMessages(AddressOf Form.cmdUpdateUsername.PerformClick)
        Assert.Equal(1, Account("AirPrint", "BlankPassword"))
        Assert.True(Form.chkAllowNoPass.Checked)
        Assert.Equal(0, Value(LsaKey, "LimitBlankPasswordUse"))
    End Sub

    <Fact>
    Sub UpdateRefusesAPasswordWithAQuotationMark()
        ' The doubled quote in the literal puts one quotation mark in the password.
        Assert.Equal("User name and password may not contain quotation marks.", UpdateAirPrint("se""cret"))
        Assert.Empty(Setting("UserName"))
        Assert.Empty(Setting("Password"))
        ' Active is Nothing here because the account was never created.
        Assert.Null(Account("AirPrint", "Active"))
        Assert.Equal("STOPPED", State())
    End Sub

    <Fact>
    Sub AllowBlankPasswordSetsLimitBlankPasswordUse()
        Open()
        Form.chkAllowNoPass.Checked = True
        Assert.Equal(0, Value(LsaKey, "LimitBlankPasswordUse"))
        Form.chkAllowNoPass.Checked = False
        Assert.Equal(1, Value(LsaKey, "LimitBlankPasswordUse"))
    End Sub

    <Fact>
    Sub EnableGuestAccountTurnsGuestOnAndOff()
        ' Clean does not reset Guest, so an earlier test could have left it active; this makes it
        ' inactive before the form reads it.
        Process.Start("net.exe", "user guest /active:no").WaitForExit()
        Open()
        Form.chkGuestAccount.Checked = True
        Assert.Equal(1, Account("Guest", "Active"))
        ' Turning Guest on selects the guest item (2); turning it off falls back to index 0.
        Assert.Equal(2, Form.cboUserName.SelectedIndex)
        Form.chkGuestAccount.Checked = False
        Assert.Equal(0, Account("Guest", "Active"))
        Assert.Equal(0, Form.cboUserName.SelectedIndex)
    End Sub

    <Fact>
    Sub OpeningTheWindowShowsThatBlankPasswordsAreAllowed()
        ' Clean sets 1, so writing 0 before Open shows that the form reads the value when it
        ' loads.
        Registry.LocalMachine.OpenSubKey(LsaKey, True).SetValue("LimitBlankPasswordUse", 0)
        Open()
        Assert.True(Form.chkAllowNoPass.Checked)
    End Sub
End Class
