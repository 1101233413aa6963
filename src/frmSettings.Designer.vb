<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.lblServiceStatus = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdServices = New System.Windows.Forms.Button
        Me.txtServicePassword = New System.Windows.Forms.TextBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.txtServiceUser = New System.Windows.Forms.TextBox
        Me.cmdServiceStart = New System.Windows.Forms.Button
        Me.cmdServiceRemove = New System.Windows.Forms.Button
        Me.cmdServiceStop = New System.Windows.Forms.Button
        Me.cmdRestartService = New System.Windows.Forms.Button
        Me.cmdServiceInstall = New System.Windows.Forms.Button
        Me.rbServiceInstallAsUser = New System.Windows.Forms.RadioButton
        Me.rbServiceInstallAsSystem = New System.Windows.Forms.RadioButton
        Me.txtServiceName = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtVeeamZipPs1 = New System.Windows.Forms.TextBox
        Me.cmdMakeVeeamZipPs1Script = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDaysToKeep = New System.Windows.Forms.TextBox
        Me.TimerService = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtWebService = New System.Windows.Forms.TextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupBoxEmail = New System.Windows.Forms.GroupBox
        Me.chkSendEmail = New System.Windows.Forms.CheckBox
        Me.txtSmtpServer = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdSendEmail = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtSmtpPort = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtSmtpUser = New System.Windows.Forms.TextBox
        Me.txtSmtpPassword = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtFromAddress = New System.Windows.Forms.TextBox
        Me.txtToAddresses = New System.Windows.Forms.TextBox
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.Label11 = New System.Windows.Forms.Label
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBoxEmail.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.lblServiceStatus)
        Me.GroupBox8.Controls.Add(Me.Label4)
        Me.GroupBox8.Controls.Add(Me.Label1)
        Me.GroupBox8.Controls.Add(Me.cmdServices)
        Me.GroupBox8.Controls.Add(Me.txtServicePassword)
        Me.GroupBox8.Controls.Add(Me.Label42)
        Me.GroupBox8.Controls.Add(Me.txtServiceUser)
        Me.GroupBox8.Controls.Add(Me.cmdServiceStart)
        Me.GroupBox8.Controls.Add(Me.cmdServiceRemove)
        Me.GroupBox8.Controls.Add(Me.cmdServiceStop)
        Me.GroupBox8.Controls.Add(Me.cmdRestartService)
        Me.GroupBox8.Controls.Add(Me.cmdServiceInstall)
        Me.GroupBox8.Controls.Add(Me.rbServiceInstallAsUser)
        Me.GroupBox8.Controls.Add(Me.rbServiceInstallAsSystem)
        Me.GroupBox8.Controls.Add(Me.txtServiceName)
        Me.GroupBox8.Controls.Add(Me.Label5)
        Me.GroupBox8.Enabled = False
        Me.GroupBox8.Location = New System.Drawing.Point(18, 19)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(531, 229)
        Me.GroupBox8.TabIndex = 10
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Service Control"
        '
        'lblServiceStatus
        '
        Me.lblServiceStatus.AutoSize = True
        Me.lblServiceStatus.Location = New System.Drawing.Point(401, 91)
        Me.lblServiceStatus.Name = "lblServiceStatus"
        Me.lblServiceStatus.Size = New System.Drawing.Size(66, 13)
        Me.lblServiceStatus.TabIndex = 15
        Me.lblServiceStatus.Text = "Not Installed"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(401, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Service State"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(153, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "User Name"
        '
        'cmdServices
        '
        Me.cmdServices.Image = CType(resources.GetObject("cmdServices.Image"), System.Drawing.Image)
        Me.cmdServices.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cmdServices.Location = New System.Drawing.Point(357, 142)
        Me.cmdServices.Name = "cmdServices"
        Me.cmdServices.Size = New System.Drawing.Size(142, 23)
        Me.cmdServices.TabIndex = 13
        Me.cmdServices.Text = "Windows Services"
        Me.cmdServices.UseVisualStyleBackColor = True
        '
        'txtServicePassword
        '
        Me.txtServicePassword.Enabled = False
        Me.txtServicePassword.Location = New System.Drawing.Point(219, 98)
        Me.txtServicePassword.Name = "txtServicePassword"
        Me.txtServicePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtServicePassword.Size = New System.Drawing.Size(122, 20)
        Me.txtServicePassword.TabIndex = 12
        Me.txtServicePassword.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(160, 101)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(53, 13)
        Me.Label42.TabIndex = 11
        Me.Label42.Text = "Password"
        '
        'txtServiceUser
        '
        Me.txtServiceUser.Enabled = False
        Me.txtServiceUser.Location = New System.Drawing.Point(219, 67)
        Me.txtServiceUser.Name = "txtServiceUser"
        Me.txtServiceUser.Size = New System.Drawing.Size(122, 20)
        Me.txtServiceUser.TabIndex = 10
        Me.txtServiceUser.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdServiceStart
        '
        Me.cmdServiceStart.Image = CType(resources.GetObject("cmdServiceStart.Image"), System.Drawing.Image)
        Me.cmdServiceStart.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdServiceStart.Location = New System.Drawing.Point(45, 183)
        Me.cmdServiceStart.Name = "cmdServiceStart"
        Me.cmdServiceStart.Size = New System.Drawing.Size(129, 23)
        Me.cmdServiceStart.TabIndex = 2
        Me.cmdServiceStart.Text = "Start Service"
        Me.cmdServiceStart.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdServiceStart.UseVisualStyleBackColor = True
        '
        'cmdServiceRemove
        '
        Me.cmdServiceRemove.Location = New System.Drawing.Point(205, 142)
        Me.cmdServiceRemove.Name = "cmdServiceRemove"
        Me.cmdServiceRemove.Size = New System.Drawing.Size(125, 23)
        Me.cmdServiceRemove.TabIndex = 1
        Me.cmdServiceRemove.Text = "Uninstall Service"
        Me.cmdServiceRemove.UseVisualStyleBackColor = True
        '
        'cmdServiceStop
        '
        Me.cmdServiceStop.Image = CType(resources.GetObject("cmdServiceStop.Image"), System.Drawing.Image)
        Me.cmdServiceStop.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdServiceStop.Location = New System.Drawing.Point(205, 183)
        Me.cmdServiceStop.Name = "cmdServiceStop"
        Me.cmdServiceStop.Size = New System.Drawing.Size(125, 23)
        Me.cmdServiceStop.TabIndex = 3
        Me.cmdServiceStop.Text = "Stop Service"
        Me.cmdServiceStop.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdServiceStop.UseVisualStyleBackColor = True
        '
        'cmdRestartService
        '
        Me.cmdRestartService.Image = CType(resources.GetObject("cmdRestartService.Image"), System.Drawing.Image)
        Me.cmdRestartService.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cmdRestartService.Location = New System.Drawing.Point(357, 183)
        Me.cmdRestartService.Name = "cmdRestartService"
        Me.cmdRestartService.Size = New System.Drawing.Size(142, 23)
        Me.cmdRestartService.TabIndex = 4
        Me.cmdRestartService.Text = "Restart Service"
        Me.cmdRestartService.UseVisualStyleBackColor = True
        '
        'cmdServiceInstall
        '
        Me.cmdServiceInstall.Location = New System.Drawing.Point(45, 142)
        Me.cmdServiceInstall.Name = "cmdServiceInstall"
        Me.cmdServiceInstall.Size = New System.Drawing.Size(129, 23)
        Me.cmdServiceInstall.TabIndex = 0
        Me.cmdServiceInstall.Text = "Install Service"
        Me.cmdServiceInstall.UseVisualStyleBackColor = True
        '
        'rbServiceInstallAsUser
        '
        Me.rbServiceInstallAsUser.AutoSize = True
        Me.rbServiceInstallAsUser.Location = New System.Drawing.Point(21, 98)
        Me.rbServiceInstallAsUser.Name = "rbServiceInstallAsUser"
        Me.rbServiceInstallAsUser.Size = New System.Drawing.Size(100, 17)
        Me.rbServiceInstallAsUser.TabIndex = 8
        Me.rbServiceInstallAsUser.TabStop = True
        Me.rbServiceInstallAsUser.Text = "Install As USER"
        Me.rbServiceInstallAsUser.UseVisualStyleBackColor = True
        '
        'rbServiceInstallAsSystem
        '
        Me.rbServiceInstallAsSystem.AutoSize = True
        Me.rbServiceInstallAsSystem.Location = New System.Drawing.Point(21, 67)
        Me.rbServiceInstallAsSystem.Name = "rbServiceInstallAsSystem"
        Me.rbServiceInstallAsSystem.Size = New System.Drawing.Size(114, 17)
        Me.rbServiceInstallAsSystem.TabIndex = 7
        Me.rbServiceInstallAsSystem.TabStop = True
        Me.rbServiceInstallAsSystem.Text = "Install As SYSTEM"
        Me.rbServiceInstallAsSystem.UseVisualStyleBackColor = True
        '
        'txtServiceName
        '
        Me.txtServiceName.Location = New System.Drawing.Point(100, 29)
        Me.txtServiceName.Name = "txtServiceName"
        Me.txtServiceName.Size = New System.Drawing.Size(399, 20)
        Me.txtServiceName.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Service Name"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtVeeamZipPs1)
        Me.GroupBox1.Controls.Add(Me.cmdMakeVeeamZipPs1Script)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 20)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(523, 59)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "VeeamZip.ps1 Script ( save in location with no SPACES in the name )"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(36, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Folder"
        '
        'txtVeeamZipPs1
        '
        Me.txtVeeamZipPs1.Location = New System.Drawing.Point(58, 21)
        Me.txtVeeamZipPs1.Name = "txtVeeamZipPs1"
        Me.txtVeeamZipPs1.Size = New System.Drawing.Size(281, 20)
        Me.txtVeeamZipPs1.TabIndex = 16
        Me.txtVeeamZipPs1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdMakeVeeamZipPs1Script
        '
        Me.cmdMakeVeeamZipPs1Script.Location = New System.Drawing.Point(345, 19)
        Me.cmdMakeVeeamZipPs1Script.Name = "cmdMakeVeeamZipPs1Script"
        Me.cmdMakeVeeamZipPs1Script.Size = New System.Drawing.Size(154, 23)
        Me.cmdMakeVeeamZipPs1Script.TabIndex = 0
        Me.cmdMakeVeeamZipPs1Script.Text = "Make VeeamZip.ps1 Script"
        Me.cmdMakeVeeamZipPs1Script.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(448, 330)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(117, 32)
        Me.cmdSave.TabIndex = 12
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(301, 330)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(117, 32)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtDaysToKeep)
        Me.GroupBox2.Location = New System.Drawing.Point(19, 85)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(523, 55)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Defaults"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(159, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Days to keep"
        '
        'txtDaysToKeep
        '
        Me.txtDaysToKeep.Location = New System.Drawing.Point(235, 19)
        Me.txtDaysToKeep.Name = "txtDaysToKeep"
        Me.txtDaysToKeep.Size = New System.Drawing.Size(78, 20)
        Me.txtDaysToKeep.TabIndex = 15
        Me.txtDaysToKeep.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TimerService
        '
        Me.TimerService.Enabled = True
        Me.TimerService.Interval = 1000
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(580, 298)
        Me.TabControl1.TabIndex = 14
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(572, 272)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Defaults"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.txtWebService)
        Me.GroupBox3.Location = New System.Drawing.Point(19, 146)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(523, 55)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Send Report to Server"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(119, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Web Service Address"
        '
        'txtWebService
        '
        Me.txtWebService.Location = New System.Drawing.Point(235, 19)
        Me.txtWebService.Name = "txtWebService"
        Me.txtWebService.Size = New System.Drawing.Size(264, 20)
        Me.txtWebService.TabIndex = 15
        Me.txtWebService.Text = "https://crm.reportserver.example/backups/rest/"
        Me.txtWebService.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.GroupBox8)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(572, 272)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Service Control"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBoxEmail)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(572, 272)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Email Setup"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBoxEmail
        '
        Me.GroupBoxEmail.BackColor = System.Drawing.Color.WhiteSmoke
        Me.GroupBoxEmail.Controls.Add(Me.chkSendEmail)
        Me.GroupBoxEmail.Controls.Add(Me.txtSmtpServer)
        Me.GroupBoxEmail.Controls.Add(Me.Label9)
        Me.GroupBoxEmail.Controls.Add(Me.Label30)
        Me.GroupBoxEmail.Controls.Add(Me.Label29)
        Me.GroupBoxEmail.Controls.Add(Me.Label6)
        Me.GroupBoxEmail.Controls.Add(Me.cmdSendEmail)
        Me.GroupBoxEmail.Controls.Add(Me.Label7)
        Me.GroupBoxEmail.Controls.Add(Me.Label10)
        Me.GroupBoxEmail.Controls.Add(Me.txtSmtpPort)
        Me.GroupBoxEmail.Controls.Add(Me.Label18)
        Me.GroupBoxEmail.Controls.Add(Me.Label26)
        Me.GroupBoxEmail.Controls.Add(Me.txtSmtpUser)
        Me.GroupBoxEmail.Controls.Add(Me.txtSmtpPassword)
        Me.GroupBoxEmail.Controls.Add(Me.Label21)
        Me.GroupBoxEmail.Controls.Add(Me.txtFromAddress)
        Me.GroupBoxEmail.Controls.Add(Me.txtToAddresses)
        Me.GroupBoxEmail.Enabled = False
        Me.GroupBoxEmail.Location = New System.Drawing.Point(28, 23)
        Me.GroupBoxEmail.Name = "GroupBoxEmail"
        Me.GroupBoxEmail.Size = New System.Drawing.Size(521, 222)
        Me.GroupBoxEmail.TabIndex = 90
        Me.GroupBoxEmail.TabStop = False
        Me.GroupBoxEmail.Text = "Send By Email"
        '
        'chkSendEmail
        '
        Me.chkSendEmail.AutoSize = True
        Me.chkSendEmail.Location = New System.Drawing.Point(119, 0)
        Me.chkSendEmail.Name = "chkSendEmail"
        Me.chkSendEmail.Size = New System.Drawing.Size(144, 17)
        Me.chkSendEmail.TabIndex = 91
        Me.chkSendEmail.Text = "Send Email After Backup"
        Me.chkSendEmail.UseVisualStyleBackColor = True
        '
        'txtSmtpServer
        '
        Me.txtSmtpServer.Location = New System.Drawing.Point(151, 38)
        Me.txtSmtpServer.Name = "txtSmtpServer"
        Me.txtSmtpServer.Size = New System.Drawing.Size(156, 20)
        Me.txtSmtpServer.TabIndex = 62
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(14, 135)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(102, 23)
        Me.Label9.TabIndex = 71
        Me.Label9.Text = "To    separate with"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Arial Black", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(115, 134)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(14, 19)
        Me.Label30.TabIndex = 88
        Me.Label30.Text = ";"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(14, 41)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(101, 13)
        Me.Label29.TabIndex = 61
        Me.Label29.Text = "SMTP Server / Port"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.DarkRed
        Me.Label6.Location = New System.Drawing.Point(135, 138)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(15, 20)
        Me.Label6.TabIndex = 85
        Me.Label6.Text = "*"
        '
        'cmdSendEmail
        '
        Me.cmdSendEmail.Location = New System.Drawing.Point(378, 172)
        Me.cmdSendEmail.Name = "cmdSendEmail"
        Me.cmdSendEmail.Size = New System.Drawing.Size(112, 23)
        Me.cmdSendEmail.TabIndex = 77
        Me.cmdSendEmail.TabStop = False
        Me.cmdSendEmail.Text = "&Send Test Email"
        Me.cmdSendEmail.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.DarkRed
        Me.Label7.Location = New System.Drawing.Point(135, 108)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(15, 20)
        Me.Label7.TabIndex = 84
        Me.Label7.Text = "*"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.DarkRed
        Me.Label10.Location = New System.Drawing.Point(135, 71)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(15, 20)
        Me.Label10.TabIndex = 82
        Me.Label10.Text = "*"
        '
        'txtSmtpPort
        '
        Me.txtSmtpPort.Location = New System.Drawing.Point(313, 38)
        Me.txtSmtpPort.Name = "txtSmtpPort"
        Me.txtSmtpPort.Size = New System.Drawing.Size(73, 20)
        Me.txtSmtpPort.TabIndex = 64
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.DarkRed
        Me.Label18.Location = New System.Drawing.Point(135, 41)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(15, 20)
        Me.Label18.TabIndex = 80
        Me.Label18.Text = "*"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(14, 71)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(119, 13)
        Me.Label26.TabIndex = 65
        Me.Label26.Text = "SMTP User / Password"
        '
        'txtSmtpUser
        '
        Me.txtSmtpUser.Location = New System.Drawing.Point(151, 68)
        Me.txtSmtpUser.Name = "txtSmtpUser"
        Me.txtSmtpUser.Size = New System.Drawing.Size(156, 20)
        Me.txtSmtpUser.TabIndex = 66
        '
        'txtSmtpPassword
        '
        Me.txtSmtpPassword.Location = New System.Drawing.Point(313, 68)
        Me.txtSmtpPassword.Name = "txtSmtpPassword"
        Me.txtSmtpPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSmtpPassword.Size = New System.Drawing.Size(73, 20)
        Me.txtSmtpPassword.TabIndex = 68
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(14, 108)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(30, 13)
        Me.Label21.TabIndex = 69
        Me.Label21.Text = "From"
        '
        'txtFromAddress
        '
        Me.txtFromAddress.Location = New System.Drawing.Point(151, 105)
        Me.txtFromAddress.Name = "txtFromAddress"
        Me.txtFromAddress.Size = New System.Drawing.Size(339, 20)
        Me.txtFromAddress.TabIndex = 70
        '
        'txtToAddresses
        '
        Me.txtToAddresses.Location = New System.Drawing.Point(151, 135)
        Me.txtToAddresses.Name = "txtToAddresses"
        Me.txtToAddresses.Size = New System.Drawing.Size(339, 20)
        Me.txtToAddresses.TabIndex = 72
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(220, 7)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(70, 13)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Coming Soon"
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(607, 382)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBoxEmail.ResumeLayout(False)
        Me.GroupBoxEmail.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdServices As System.Windows.Forms.Button
    Friend WithEvents txtServicePassword As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents txtServiceUser As System.Windows.Forms.TextBox
    Friend WithEvents cmdServiceStart As System.Windows.Forms.Button
    Friend WithEvents cmdServiceRemove As System.Windows.Forms.Button
    Friend WithEvents cmdServiceStop As System.Windows.Forms.Button
    Friend WithEvents cmdRestartService As System.Windows.Forms.Button
    Friend WithEvents cmdServiceInstall As System.Windows.Forms.Button
    Friend WithEvents rbServiceInstallAsUser As System.Windows.Forms.RadioButton
    Friend WithEvents rbServiceInstallAsSystem As System.Windows.Forms.RadioButton
    Friend WithEvents txtServiceName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdMakeVeeamZipPs1Script As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDaysToKeep As System.Windows.Forms.TextBox
    Friend WithEvents lblServiceStatus As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TimerService As System.Windows.Forms.Timer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxEmail As System.Windows.Forms.GroupBox
    Friend WithEvents txtSmtpServer As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdSendEmail As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtSmtpPort As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtSmtpUser As System.Windows.Forms.TextBox
    Friend WithEvents txtSmtpPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtFromAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtToAddresses As System.Windows.Forms.TextBox
    Friend WithEvents chkSendEmail As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtWebService As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtVeeamZipPs1 As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label11 As Label
End Class
