''' <summary>
''' frmSettings: every setting kept in Settings.ini, the encrypted SMTP password, the backup
''' script and the right-click defaults.
''' </summary>
<TestFixture>
Public Class SettingsTests
    <SetUp>
    Public Sub SetUp()
        ResetProgramData()
    End Sub

    <TearDown>
    Public Sub TearDown()
        CloseAllForms()
    End Sub

    ''' <summary>
    ''' Opens Settings once for each action in one run of the program, then closes it.
    ''' </summary>
    Private Sub InSettings(ParamArray aoActions As Action(Of frmSettings)())
        ' The main form is opened once. Each action is registered with WhenShown before its click,
        ' because the dialog is modal and PerformClick returns only after the action has closed
        ' it.
        Dim f = MainForm()
        For Each oAction As Action(Of frmSettings) In aoActions
            WhenShown(Of frmSettings)(oAction)
            f.cmdSettings.PerformClick()
        Next
        ' Closing every form ends this run, so the next InSettings call loads values from
        ' Settings.ini as after a restart.
        CloseAllForms()
    End Sub

    <Test>
    Public Sub EverySettingIsSavedAndShownAfterARestart()
        InSettings(Sub(d)
                       d.txtServiceName.Text = "OtherService"
                       d.rbServiceInstallAsUser.Checked = True
                       d.txtServiceUser.Text = "backup"
                       d.txtServicePassword.Text = "secret"
                       d.txtDaysToKeep.Text = "9"
                       d.txtWebService.Text = "http://127.0.0.1:1/"
                       d.txtVeeamZipPs1.Text = "/opt/VeeamZip.ps1"
                       d.chkSendEmail.Checked = True
                       d.txtSmtpServer.Text = "smtp.local"
                       d.txtSmtpPort.Text = "25"
                       d.txtSmtpUser.Text = "mailer"
                       d.txtSmtpPassword.Text = "p@ss word"
                       d.txtFromAddress.Text = "from@local"
                       d.txtToAddresses.Text = "to@local"
                       d.cmdSave.PerformClick()
                   End Sub,
                   Sub(d) d.cmdSave.PerformClick())
        Dim sIni As String = File.ReadAllText(Path.Combine(ProgramFolder, "Settings.ini"))
        StringAssert.Contains("gsServiceName=OtherService", sIni)
        ' Checking rbServiceInstallAsUser is stored as gbInstallServiceAsSystem=False.
        StringAssert.Contains("gbInstallServiceAsSystem=False", sIni)
        StringAssert.DoesNotContain("p@ss word", sIni)

        ' Filled by the next run's action: all fields joined with "|", with booleans appearing as
        ' True or False.
        Dim sShown As String = ""
        InSettings(Sub(d)
                       sShown = String.Join("|", d.txtServiceName.Text, d.rbServiceInstallAsUser.Checked, d.txtServiceUser.Text, d.txtServicePassword.Text, d.txtDaysToKeep.Text, d.txtWebService.Text, d.txtVeeamZipPs1.Text,
                                            d.chkSendEmail.Checked, d.txtSmtpServer.Text, d.txtSmtpPort.Text, d.txtSmtpUser.Text, d.txtSmtpPassword.Text, d.txtFromAddress.Text, d.txtToAddresses.Text)
                       d.cmdCancel.PerformClick()
                   End Sub)
        Assert.AreEqual("OtherService|True|backup|secret|9|http://127.0.0.1:1/|/opt/VeeamZip.ps1|True|smtp.local|25|mailer|p@ss word|from@local|to@local", sShown)
    End Sub

    <Test>
    Public Sub MakeVeeamZipPs1WritesTheScriptAndSavesItsPath()
        Dim sScript As String = WorkFolder & "\made.ps1"
        ' Saving a password first means the later check shows that making the script re-saves
        ' Settings.ini without the password in plain text.
        InSettings(Sub(d)
                       d.txtSmtpPassword.Text = "p@ss word"
                       d.cmdSave.PerformClick()
                   End Sub)
        InSettings(Sub(d)
                       ShowTabOf(d.cmdMakeVeeamZipPs1Script)
                       d.txtVeeamZipPs1.Text = sScript
                       ' Queued before the click, so the next box that shows a Cancel button is
                       ' dismissed while the click is still running.
                       AnswerBox("Cancel")
                       d.cmdMakeVeeamZipPs1Script.PerformClick()
                       d.cmdCancel.PerformClick()
                   End Sub)
        StringAssert.Contains("Start-VBRZip -Entity $vmentity", File.ReadAllText(Path.Combine(WorkFolder, "made.ps1")))
        StringAssert.Contains("gsVeeamZipPs1Path=" & sScript, File.ReadAllText(Path.Combine(ProgramFolder, "Settings.ini")))
        StringAssert.DoesNotContain("p@ss word", File.ReadAllText(Path.Combine(ProgramFolder, "Settings.ini")), "the SMTP password stays encrypted")
    End Sub

    <Test>
    Public Sub RightClickFillsTheDefaults()
        ' OnMouseDown and OnDoubleClick are protected members of Control. Reflection calls them on
        ' the labels to raise the events without real mouse input.
        Dim oMouse As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Dim oDouble As Reflection.MethodInfo = GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Dim sBefore As String = "", sAfter As String = "", sWeb As String = ""
        InSettings(Sub(d)
                       ' A double-click before any right-click must leave the port empty (sBefore
                       ' is "").
                       oDouble.Invoke(d.Label29, {EventArgs.Empty})
                       sBefore = d.txtSmtpPort.Text
                       ' After a right-click on Label29, a double-click fills both the port and
                       ' the server. The test expects "587|smtp.gmail.com".
                       oMouse.Invoke(d.Label29, {New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)})
                       oDouble.Invoke(d.Label29, {EventArgs.Empty})
                       sAfter = d.txtSmtpPort.Text & "|" & d.txtSmtpServer.Text
                       ' The box is cleared first, so whatever text appears after the right-click
                       ' on Label3 was filled in by that click.
                       d.txtWebService.Text = ""
                       oMouse.Invoke(d.Label3, {New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)})
                       sWeb = d.txtWebService.Text
                       d.cmdCancel.PerformClick()
                   End Sub)
        Assert.AreEqual("", sBefore)
        Assert.AreEqual("587|smtp.gmail.com", sAfter)
        Assert.AreEqual("https://crm.reportserver.example/backups/rest/", sWeb)
    End Sub
End Class
