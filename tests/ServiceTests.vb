''' <summary>
''' The Windows service through the InstallUtil.exe, sc.exe, service program, service manager and
''' WMI stand-ins: Settings' buttons, the main window's label and the service mode.
''' </summary>
<TestFixture>
Public Class ServiceTests
    Private ReadOnly msRegistry As String = Path.Combine(WorkFolder, "services", "VeeamSchedulerService")

    <SetUp>
    Public Sub SetUp()
        ResetProgramData()
        WriteSettings("BackupAt=23:59:58")
    End Sub

    <TearDown>
    Public Sub TearDown()
        CloseAllForms()
        modServices.ServiceControl("VeeamSchedulerService", ServiceFunction_enum.UnInstall_e, New Form())
    End Sub

    Private Function ParentName() As String
        Return File.ReadAllLines(Path.Combine(ProgramFolder, "Settings.ini")).FirstOrDefault(Function(s) s.StartsWith("Parent Name="))
    End Function

    <Test>
    Public Sub SettingsInstallStartStopRestartAndRemoveTheService()
        Dim f = MainForm()
        Dim asLabels As New List(Of String)
        WhenShown(Of frmSettings)(Sub(d)
                                      Dim Step_ = Sub(b As Button, sExpected As String)
                                                      b.PerformClick()
                                                      PumpUntil(Function() d.lblServiceStatus.Text = sExpected, 10)
                                                      asLabels.Add(d.lblServiceStatus.Text)
                                                  End Sub
                                      ShowTabOf(d.cmdServiceInstall)
                                      d.rbServiceInstallAsUser.Checked = True
                                      d.txtServiceUser.Text = "backup"
                                      d.txtServicePassword.Text = "secret"
                                      Step_(d.cmdServiceInstall, "NOT Running")
                                      asLabels.Add(File.ReadAllText(Path.Combine(msRegistry, "account")))
                                      Step_(d.cmdServiceStart, "Running")
                                      PumpUntil(Function() ParentName() = "Parent Name=VeeamSchedulerService", 30)
                                      asLabels.Add(ParentName())
                                      PumpUntil(Function() f.lblTimeToBackup.Text = "Scheduler Is Running Under Service", 5)
                                      asLabels.Add(f.lblService.Text & "|" & f.lblTimeToBackup.Text)
                                      Step_(d.cmdServiceStop, "NOT Running")
                                      Step_(d.cmdRestartService, "Running")
                                      Step_(d.cmdServiceRemove, "Not Installed")
                                      d.cmdCancel.PerformClick()
                                  End Sub)
        f.cmdSettings.PerformClick()

        Assert.AreEqual({"NOT Running", "backup", "Running", "Parent Name=VeeamSchedulerService", "Running|Scheduler Is Running Under Service", "NOT Running", "Running", "Not Installed"}, asLabels.ToArray())
        Assert.IsFalse(Directory.Exists(msRegistry))
        StringAssert.DoesNotContain("IAmTheService", ErrorLog())
    End Sub

    <Test>
    Public Sub TheServiceLabelStartsAndStopsTheService()
        modServices.ServiceControl("VeeamSchedulerService", ServiceFunction_enum.Install_e, New Form())
        Dim f = MainForm()
        Assert.AreEqual("Stopped", f.lblService.Text)
        f.lblService.PerformClick()
        Assert.IsTrue(PumpUntil(Function() f.lblService.Text = "Running", 5))
        f.lblService.PerformClick()
        Assert.IsTrue(PumpUntil(Function() f.lblService.Text = "Stopped", 5))
    End Sub
End Class
