Imports System.Security.Cryptography
Imports System.Text
Imports Xunit

Public Class StartTests
    Inherits FormTest

    <Fact>
    Sub OpeningTheWindowFillsItAndBringsBackSavedSettingsWithoutWritingAny()
        ' Saves a choice and a protected password, as the form does, so Open must bring them back.
        SaveSetting(AppName, "Settings", "SelectedUserName", "AirPrint")
        SaveSetting(AppName, "Settings", "Password", Convert.ToBase64String(ProtectedData.Protect(Encoding.UTF8.GetBytes("secret"), Nothing, DataProtectionScope.CurrentUser)))
        Dim saved = GetAllSettings(AppName, "Settings")
        Open()
        Dim version = GetType(AirPrint_Installer.frmMain).Assembly.GetName().Version
        ' The title carries only the assembly's major and minor version.
        Assert.Equal("AirPrint Installer " & version.Major & "." & version.Minor, Form.Text)
        Assert.EndsWith(InstallDir & "airprint.exe", Form.lblStep3.Text)
        Assert.Equal({"Auto", "Manual", "Disabled"}, Form.cboStartType.Items.Cast(Of String))
        Assert.Equal({"Windows User Account", "AirPrint", "Use Guest Account"}, Form.cboUserName.Items.Cast(Of String))
        Assert.Equal("AirPrint", Form.cboUserName.Text)
        Assert.Equal("AirPrint", Form.txtAirPrintUser.Text)
        Assert.Equal("secret", Form.txtAirPrintPassword.Text)
        Assert.Equal(saved, GetAllSettings(AppName, "Settings"))
        Form.Dispose()

        ' A saved choice that is no longer in the list falls back to the first item.
        SaveSetting(AppName, "Settings", "SelectedUserName", "Nobody")
        ' This takes a new snapshot, since the saved choice was just replaced.
        saved = GetAllSettings(AppName, "Settings")
        Open()
        Assert.Equal(0, Form.cboUserName.SelectedIndex)
        ' Index 0 shows the current Windows user, and the fallback still writes no setting.
        Assert.Equal(Environment.UserName, Form.txtAirPrintUser.Text)
        Assert.Equal(saved, GetAllSettings(AppName, "Settings"))
    End Sub
End Class
