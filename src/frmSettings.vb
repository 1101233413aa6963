' Provides a settings dialog that copies the program's global settings into its controls on load.
' Save writes the controls back into those globals, calls SaveProgramSettings and closes the
' dialog. The service buttons pass the typed service name and credentials straight to
' ServiceControl. A timer polls the Windows service named by gsServiceName and shows its state.
' Right-clicking certain labels fills in preset email or web-service values.
#Region " Imports "

Imports System.ServiceProcess
#End Region

Public Class frmSettings

#Region "Declarations"
    Private msModuleName As String = "frmSettings"
    ''' <summary>
    ''' Set only by a right-click on Label29 and never reset here, so once set, every later
    ''' double-click on that label overwrites the email fields.
    ''' </summary>
    Private mbEnableEmailDefaults As Boolean = False
#End Region

    ''' <summary>
    ''' Reads rbServiceInstallAsUser rather than the sender, so the credential boxes are enabled
    ''' only while the user option is checked.
    ''' </summary>
    Private Sub rbServiceInstallAsSystem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbServiceInstallAsSystem.CheckedChanged
        Try

            txtServiceUser.Enabled = rbServiceInstallAsUser.Checked
            txtServicePassword.Enabled = rbServiceInstallAsUser.Checked
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmdMakeVeeamZipPs1Script_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMakeVeeamZipPs1Script.Click
        ' If the folder dialog is cancelled, the existing path stays in the text box and the
        ' script is still written there. The settings are saved only when the script writer
        ' returns True. This handler does not copy the text box into gsVeeamZipPs1Path before that
        ' save.
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then txtVeeamZipPs1.Text = FolderBrowserDialog1.SelectedPath + "\VeeamZip.ps1"
        If MakeVeeamZipPs1Script(txtVeeamZipPs1.Text) = True Then SaveProgramSettings()
    End Sub

    ''' <summary>
    ''' Setting the radio buttons' Checked values below raises their CheckedChanged handlers, so the
    ''' enabled state and colours of the credential boxes follow the loaded setting.
    ''' </summary>
    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            txtServiceName.Text = gsServiceName
            rbServiceInstallAsSystem.Checked = gbInstallServiceAsSystem
            rbServiceInstallAsUser.Checked = Not gbInstallServiceAsSystem
            txtServiceUser.Text = gsServiceUserName
            txtServicePassword.Text = gsServiceUserPassword
            ' The integer is put into Text through Visual Basic's implicit conversion to String.
            txtDaysToKeep.Text = giDaysToKeep
            txtWebService.Text = gsWebServiceServer
            txtVeeamZipPs1.Text = gsVeeamZipPs1Path
            chkSendEmail.Checked = gbSendEmailConfirmation
            txtSmtpPort.Text = gsSmtpPort
            txtSmtpServer.Text = gsSmtpServer
            txtSmtpUser.Text = gsSmtpUser
            txtFromAddress.Text = gsSmtpFromAddress
            txtToAddresses.Text = gsSmtpToAddresses
            txtSmtpPassword.Text = gsSmtpPassword

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "frmSettings_Load", ex.Message, Erl)
        End Try
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            gsServiceName = txtServiceName.Text
            gbInstallServiceAsSystem = rbServiceInstallAsSystem.Checked
            gsServiceUserName = txtServiceUser.Text
            gsServiceUserPassword = txtServicePassword.Text
            ' The current giDaysToKeep is passed along with the typed text instead of converting
            ' the text directly.
            giDaysToKeep = MakeZeroIfNull(txtDaysToKeep.Text, giDaysToKeep)
            gsWebServiceServer = txtWebService.Text
            gsVeeamZipPs1Path = txtVeeamZipPs1.Text
            gbSendEmailConfirmation = chkSendEmail.Checked
            gsSmtpPort = txtSmtpPort.Text
            gsSmtpServer = txtSmtpServer.Text
            gsSmtpUser = txtSmtpUser.Text
            gsSmtpFromAddress = txtFromAddress.Text
            gsSmtpToAddresses = txtToAddresses.Text

            ' gsSmtpPassword holds the password as typed, as LoadProgramSettings leaves it;
            ' SaveProgramSettings stores it encrypted with sEncryptionKey.
            gsSmtpPassword = txtSmtpPassword.Text
            SaveProgramSettings()
            ' Reached only if every step succeeds; after any exception the error is logged and the
            ' dialog stays open with the user's edits.
            Me.Close()

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "cmdSave_Click", ex.Message, Erl)
        End Try
    End Sub

    Private Sub rbServiceInstallAsUser_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbServiceInstallAsUser.CheckedChanged
        ' The colours mirror the enabled state: window colour when editable, button-face colour
        ' when not.
        If rbServiceInstallAsUser.Checked = True Then
            txtServiceUser.BackColor = SystemColors.Window
            txtServicePassword.BackColor = SystemColors.Window
        Else
            txtServiceUser.BackColor = SystemColors.ButtonFace
            txtServicePassword.BackColor = SystemColors.ButtonFace
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdServiceInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdServiceInstall.Click
        ' Uses the values currently typed on the form, so a service can be installed with settings
        ' that have not been saved yet.
        ServiceControl(txtServiceName.Text, ServiceFunction_enum.Install_e, Me, "", txtServiceUser.Text, txtServicePassword.Text)
    End Sub

    Private Sub cmdServiceRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdServiceRemove.Click
        ServiceControl(txtServiceName.Text, ServiceFunction_enum.UnInstall_e, Me, "", txtServiceUser.Text, txtServicePassword.Text)
    End Sub

    Private Sub cmdServiceStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdServiceStart.Click
        ServiceControl(txtServiceName.Text, ServiceFunction_enum.Start_e, Me, "", txtServiceUser.Text, txtServicePassword.Text)
    End Sub

    Private Sub cmdServiceStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdServiceStop.Click
        ServiceControl(txtServiceName.Text, ServiceFunction_enum.Stop_e, Me, "", txtServiceUser.Text, txtServicePassword.Text)
    End Sub

    Private Sub cmdRestartService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRestartService.Click
        ' Restart is a stop followed by a start, each run with the same name and credentials.
        ServiceControl(txtServiceName.Text, ServiceFunction_enum.Stop_e, Me, "", txtServiceUser.Text, txtServicePassword.Text)
        ServiceControl(txtServiceName.Text, ServiceFunction_enum.Start_e, Me, "", txtServiceUser.Text, txtServicePassword.Text)
    End Sub

    ''' <summary>
    ''' Each tick first resets the label to "Not Installed" and queries the service only while
    ''' gbServiceInstalled is True. It uses the saved gsServiceName, not the text box.
    ''' </summary>
    Private Sub TimerService_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerService.Tick
        Dim ctrlService As ServiceController
        Try
            lblServiceStatus.Text = "Not Installed"
            If gbServiceInstalled = True Then
                ctrlService = New ServiceController(gsServiceName)
                If ctrlService.Status = ServiceControllerStatus.Running Then
                    lblServiceStatus.Text = "Running"
                Else
                    lblServiceStatus.Text = "NOT Running"
                End If
                ctrlService.Dispose()
                gbServiceInstalled = True
            End If
        Catch ex As Exception
            ' Reading Status on a service that does not exist throws, which clears the flag. Later
            ' ticks then show "Not Installed" without querying again.
            gbServiceInstalled = False
        End Try
    End Sub

    Private Sub Label29_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label29.DoubleClick
        ' Does nothing unless a right-click on this label came first; the fields are filled but
        ' nothing is saved until Save.
        If mbEnableEmailDefaults Then
            txtSmtpPassword.Text = "<SMTP_PASSWORD>"
            txtSmtpPort.Text = "587"
            txtSmtpServer.Text = "smtp.gmail.com"
            txtSmtpUser.Text = "backupreport@mail.example"
            txtFromAddress.Text = "backupreport@mail.example"
            txtToAddresses.Text = "notifications@reportserver.example"
        End If
    End Sub

    Private Sub Label29_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label29.MouseDown
        If e.Button = MouseButtons.Right Then mbEnableEmailDefaults = True
    End Sub

    Private Sub chkSendEmail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSendEmail.CheckedChanged
        ' When the checkbox is cleared, the whole email group is disabled, but its values are kept
        ' and still saved.
        GroupBoxEmail.Enabled = chkSendEmail.Checked
    End Sub

    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    Private Sub Label3_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseDown
        ' A right-click fills the web-service address only in the text box; the global changes on
        ' Save.
        If e.Button = MouseButtons.Right Then txtWebService.Text = "https://crm.reportserver.example/backups/rest/"
    End Sub
End Class
