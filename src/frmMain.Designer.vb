<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cmdInstall = New System.Windows.Forms.Button
        Me.gbServiceManager = New System.Windows.Forms.GroupBox
        Me.cmdRemoveService = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboStartType = New System.Windows.Forms.ComboBox
        Me.cmdStopService = New System.Windows.Forms.Button
        Me.cmdStartService = New System.Windows.Forms.Button
        Me.chkAllowNoPass = New System.Windows.Forms.CheckBox
        Me.TimerCheckStatus = New System.Windows.Forms.Timer(Me.components)
        Me.linkMimetro = New System.Windows.Forms.LinkLabel
        Me.gbSteps = New System.Windows.Forms.GroupBox
        Me.lblStep3 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.gbAirPrintAuth = New System.Windows.Forms.GroupBox
        Me.chkGuestAccount = New System.Windows.Forms.CheckBox
        Me.cboUserName = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtAirPrintUser = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtAirPrintPassword = New System.Windows.Forms.TextBox
        Me.cmdUpdateUsername = New System.Windows.Forms.Button
        Me.gbServiceManager.SuspendLayout()
        Me.gbSteps.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbAirPrintAuth.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdInstall
        '
        Me.cmdInstall.Enabled = False
        Me.cmdInstall.Location = New System.Drawing.Point(7, 19)
        Me.cmdInstall.Name = "cmdInstall"
        Me.cmdInstall.Size = New System.Drawing.Size(171, 23)
        Me.cmdInstall.TabIndex = 0
        Me.cmdInstall.Text = "Install AirPrint Service"
        Me.cmdInstall.UseVisualStyleBackColor = True
        '
        'gbServiceManager
        '
        Me.gbServiceManager.Controls.Add(Me.cmdRemoveService)
        Me.gbServiceManager.Controls.Add(Me.Label1)
        Me.gbServiceManager.Controls.Add(Me.cboStartType)
        Me.gbServiceManager.Controls.Add(Me.cmdStopService)
        Me.gbServiceManager.Controls.Add(Me.cmdStartService)
        Me.gbServiceManager.Controls.Add(Me.cmdInstall)
        Me.gbServiceManager.Location = New System.Drawing.Point(2, 2)
        Me.gbServiceManager.Name = "gbServiceManager"
        Me.gbServiceManager.Size = New System.Drawing.Size(366, 111)
        Me.gbServiceManager.TabIndex = 1
        Me.gbServiceManager.TabStop = False
        Me.gbServiceManager.Text = "AirPrint Service Installer"
        '
        'cmdRemoveService
        '
        Me.cmdRemoveService.Enabled = False
        Me.cmdRemoveService.Location = New System.Drawing.Point(185, 19)
        Me.cmdRemoveService.Name = "cmdRemoveService"
        Me.cmdRemoveService.Size = New System.Drawing.Size(171, 23)
        Me.cmdRemoveService.TabIndex = 5
        Me.cmdRemoveService.Text = "Remove AirPrint Service"
        Me.cmdRemoveService.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Service Startup"
        '
        'cboStartType
        '
        Me.cboStartType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStartType.Enabled = False
        Me.cboStartType.FormattingEnabled = True
        Me.cboStartType.Location = New System.Drawing.Point(7, 77)
        Me.cboStartType.Name = "cboStartType"
        Me.cboStartType.Size = New System.Drawing.Size(171, 21)
        Me.cboStartType.TabIndex = 3
        '
        'cmdStopService
        '
        Me.cmdStopService.Enabled = False
        Me.cmdStopService.Location = New System.Drawing.Point(281, 75)
        Me.cmdStopService.Name = "cmdStopService"
        Me.cmdStopService.Size = New System.Drawing.Size(75, 23)
        Me.cmdStopService.TabIndex = 2
        Me.cmdStopService.Text = "Stop"
        Me.cmdStopService.UseVisualStyleBackColor = True
        '
        'cmdStartService
        '
        Me.cmdStartService.Enabled = False
        Me.cmdStartService.Location = New System.Drawing.Point(185, 75)
        Me.cmdStartService.Name = "cmdStartService"
        Me.cmdStartService.Size = New System.Drawing.Size(74, 23)
        Me.cmdStartService.TabIndex = 1
        Me.cmdStartService.Text = "Start"
        Me.cmdStartService.UseVisualStyleBackColor = True
        '
        'chkAllowNoPass
        '
        Me.chkAllowNoPass.Location = New System.Drawing.Point(9, 127)
        Me.chkAllowNoPass.Name = "chkAllowNoPass"
        Me.chkAllowNoPass.Size = New System.Drawing.Size(160, 23)
        Me.chkAllowNoPass.TabIndex = 6
        Me.chkAllowNoPass.Text = "Allow Blank Password"
        Me.chkAllowNoPass.UseVisualStyleBackColor = True
        '
        'TimerCheckStatus
        '
        Me.TimerCheckStatus.Interval = 2000
        '
        'linkMimetro
        '
        Me.linkMimetro.Cursor = System.Windows.Forms.Cursors.Hand
        Me.linkMimetro.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkMimetro.Location = New System.Drawing.Point(96, 116)
        Me.linkMimetro.Name = "linkMimetro"
        Me.linkMimetro.Size = New System.Drawing.Size(178, 20)
        Me.linkMimetro.TabIndex = 2
        Me.linkMimetro.TabStop = True
        Me.linkMimetro.Text = "www.vendor.example"
        Me.linkMimetro.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'gbSteps
        '
        Me.gbSteps.Controls.Add(Me.lblStep3)
        Me.gbSteps.Controls.Add(Me.Label6)
        Me.gbSteps.Controls.Add(Me.Label5)
        Me.gbSteps.Controls.Add(Me.Label4)
        Me.gbSteps.Controls.Add(Me.Label3)
        Me.gbSteps.Controls.Add(Me.Label2)
        Me.gbSteps.Location = New System.Drawing.Point(2, 205)
        Me.gbSteps.Name = "gbSteps"
        Me.gbSteps.Size = New System.Drawing.Size(541, 166)
        Me.gbSteps.TabIndex = 3
        Me.gbSteps.TabStop = False
        Me.gbSteps.Text = "Instructions"
        '
        'lblStep3
        '
        Me.lblStep3.Location = New System.Drawing.Point(13, 114)
        Me.lblStep3.Name = "lblStep3"
        Me.lblStep3.Size = New System.Drawing.Size(520, 37)
        Me.lblStep3.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(13, 64)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(520, 37)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Open 'Printers' in the 'Control Panel', right click your printer and click 'Print" & _
            "er Properties'. Click the sharing tab and share the printer."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 35)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(173, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Click 'Install AirPrint Service'"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(7, 101)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Step 3"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(7, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Step 2"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(7, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Step 1"
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(139, 153)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(100, 50)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(126, 133)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(126, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "For iOS 4.2 or Newer"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gbAirPrintAuth
        '
        Me.gbAirPrintAuth.Controls.Add(Me.chkAllowNoPass)
        Me.gbAirPrintAuth.Controls.Add(Me.chkGuestAccount)
        Me.gbAirPrintAuth.Controls.Add(Me.cboUserName)
        Me.gbAirPrintAuth.Controls.Add(Me.Label9)
        Me.gbAirPrintAuth.Controls.Add(Me.txtAirPrintUser)
        Me.gbAirPrintAuth.Controls.Add(Me.Label8)
        Me.gbAirPrintAuth.Controls.Add(Me.txtAirPrintPassword)
        Me.gbAirPrintAuth.Controls.Add(Me.cmdUpdateUsername)
        Me.gbAirPrintAuth.Enabled = False
        Me.gbAirPrintAuth.Location = New System.Drawing.Point(374, 2)
        Me.gbAirPrintAuth.Name = "gbAirPrintAuth"
        Me.gbAirPrintAuth.Size = New System.Drawing.Size(169, 203)
        Me.gbAirPrintAuth.TabIndex = 5
        Me.gbAirPrintAuth.TabStop = False
        Me.gbAirPrintAuth.Text = "AirPrint Auth"
        '
        'chkGuestAccount
        '
        Me.chkGuestAccount.AutoSize = True
        Me.chkGuestAccount.Location = New System.Drawing.Point(9, 151)
        Me.chkGuestAccount.Name = "chkGuestAccount"
        Me.chkGuestAccount.Size = New System.Drawing.Size(133, 17)
        Me.chkGuestAccount.TabIndex = 7
        Me.chkGuestAccount.Text = "Enable Guest Account"
        Me.chkGuestAccount.UseVisualStyleBackColor = True
        '
        'cboUserName
        '
        Me.cboUserName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUserName.FormattingEnabled = True
        Me.cboUserName.Location = New System.Drawing.Point(9, 19)
        Me.cboUserName.Name = "cboUserName"
        Me.cboUserName.Size = New System.Drawing.Size(152, 21)
        Me.cboUserName.TabIndex = 6
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 45)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(70, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Username:"
        '
        'txtAirPrintUser
        '
        Me.txtAirPrintUser.Enabled = False
        Me.txtAirPrintUser.Location = New System.Drawing.Point(9, 61)
        Me.txtAirPrintUser.Name = "txtAirPrintUser"
        Me.txtAirPrintUser.Size = New System.Drawing.Size(152, 21)
        Me.txtAirPrintUser.TabIndex = 4
        Me.txtAirPrintUser.Text = "AirPrint"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(5, 85)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(66, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Password:"
        '
        'txtAirPrintPassword
        '
        Me.txtAirPrintPassword.Location = New System.Drawing.Point(9, 100)
        Me.txtAirPrintPassword.Name = "txtAirPrintPassword"
        Me.txtAirPrintPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtAirPrintPassword.Size = New System.Drawing.Size(152, 21)
        Me.txtAirPrintPassword.TabIndex = 2
        '
        'cmdUpdateUsername
        '
        Me.cmdUpdateUsername.Location = New System.Drawing.Point(8, 174)
        Me.cmdUpdateUsername.Name = "cmdUpdateUsername"
        Me.cmdUpdateUsername.Size = New System.Drawing.Size(152, 23)
        Me.cmdUpdateUsername.TabIndex = 0
        Me.cmdUpdateUsername.Text = "Update"
        Me.cmdUpdateUsername.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(549, 374)
        Me.Controls.Add(Me.gbAirPrintAuth)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.gbSteps)
        Me.Controls.Add(Me.linkMimetro)
        Me.Controls.Add(Me.gbServiceManager)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AirPrint Installer"
        Me.gbServiceManager.ResumeLayout(False)
        Me.gbServiceManager.PerformLayout()
        Me.gbSteps.ResumeLayout(False)
        Me.gbSteps.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbAirPrintAuth.ResumeLayout(False)
        Me.gbAirPrintAuth.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdInstall As System.Windows.Forms.Button
    Friend WithEvents gbServiceManager As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboStartType As System.Windows.Forms.ComboBox
    Friend WithEvents cmdStopService As System.Windows.Forms.Button
    Friend WithEvents cmdStartService As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveService As System.Windows.Forms.Button
    Friend WithEvents TimerCheckStatus As System.Windows.Forms.Timer
    Friend WithEvents linkMimetro As System.Windows.Forms.LinkLabel
    Friend WithEvents gbSteps As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblStep3 As System.Windows.Forms.Label
    Friend WithEvents chkAllowNoPass As System.Windows.Forms.CheckBox
    Friend WithEvents gbAirPrintAuth As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtAirPrintUser As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtAirPrintPassword As System.Windows.Forms.TextBox
    Friend WithEvents cmdUpdateUsername As System.Windows.Forms.Button
    Friend WithEvents cboUserName As System.Windows.Forms.ComboBox
    Friend WithEvents chkGuestAccount As System.Windows.Forms.CheckBox

End Class
