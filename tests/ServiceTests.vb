''' <summary>
''' The Windows service, registered as the product's installer does through the InstallUtil.exe
''' stand-in, with the service program, service manager and WMI stand-ins: the main window's label
''' and the service mode.
''' </summary>
<TestFixture>
Public Class ServiceTests
    Private ReadOnly msService As String = ProgramFolder & "/VeeamSchedulerService.exe"

    <SetUp>
    Public Sub SetUp()
        ' The order matters: data is reset first, then Settings.ini gets a backup time of 23:59:58
        ' so no scheduled backup runs during a test, and only then is the service registered.
        ResetProgramData()
        WriteSettings("BackupAt=23:59:58")
        InstallUtil("""" & msService & """")
    End Sub

    <TearDown>
    Public Sub TearDown()
        CloseAllForms()
        ' The service is stopped before InstallUtil /u removes its registration.
        modServices.ServiceControl("VeeamSchedulerService", ServiceFunction_enum.Stop_e, New Form())
        InstallUtil("/u """ & msService & """")
    End Sub

    Private Sub InstallUtil(sArguments As String)
        ' UseShellExecute False starts the executable directly. WaitForExit makes each install or
        ' uninstall finish before the test goes on.
        Process.Start(New ProcessStartInfo(Path.Combine(ProgramFolder, "InstallUtil.exe"), sArguments) With {.UseShellExecute = False}).WaitForExit()
    End Sub

    <Test>
    Public Sub TheServiceLabelStartsAndStopsTheService()
        Dim f = MainForm()
        Assert.AreEqual("Stopped", f.lblService.Text)
        f.lblService.PerformClick()
        ' Polled for up to 5 seconds, because the label changes through form events and timers
        ' rather than inside PerformClick.
        Assert.IsTrue(PumpUntil(Function() f.lblService.Text = "Running", 5))
        f.lblService.PerformClick()
        Assert.IsTrue(PumpUntil(Function() f.lblService.Text = "Stopped", 5))
    End Sub

    <Test>
    Public Sub UnderTheServiceTheServiceCopyBacksUpAndTheDesktopCopyDoesNot()
        Environment.SetEnvironmentVariable("BACKUP_SERVER_VMS", "web01")
        Dim sTarget As String = Path.Combine(WorkFolder, "service" & Now.Ticks, "web01")
        AddVm("web01", sTarget)
        modTasks.MakeVeeamZipPs1Script(ProgramFolder & "\VeeamZip.ps1")
        ' A backup time 15 seconds from now, formatted HH:mm:ss, gives the service time to start
        ' and read the settings before the backup is due.
        WriteSettings("BackupAt=" & Format(DateAdd(DateInterval.Second, 15, Now), "HH:mm:ss"), "gsVeeamZipPs1Path=" & ProgramFolder & "\VeeamZip.ps1")
        Dim f = MainForm()
        f.lblService.PerformClick()
        Assert.IsTrue(PumpUntil(Function() f.lblTimeToBackup.Text = "Scheduler Is Running Under Service", 5))
        Assert.IsTrue(PumpUntil(Function() File.ReadAllText(Path.Combine(ProgramFolder, "Settings.ini")).Contains("Parent Name=VeeamSchedulerService"), 15), "the service's copy knows it")

        ' Waits up to 60 seconds for one successful log row. The checks below then require exactly
        ' one log row and one .vbk file, so the desktop copy must not have backed up as well.
        Assert.IsTrue(PumpUntil(Function() Query("SELECT * FROM tblLogs WHERE Success").Rows.Count = 1, 60), "the service's copy backs up")
        Assert.AreEqual(1, Query("SELECT * FROM tblLogs").Rows.Count)
        Assert.AreEqual(1, Directory.GetFiles(sTarget, "web01*.vbk").Length)
        Assert.AreEqual("Scheduler Is Running Under Service", f.lblTimeToBackup.Text)
    End Sub
End Class
