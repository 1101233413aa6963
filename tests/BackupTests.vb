''' <summary>
''' The backup at the set time, Backup This VM Right Now, the mirror of the last good backup and
''' the logs, through the batch file, cmd.exe, powershell.exe, toolkit and xcopy stand-ins.
''' </summary>
<TestFixture>
Public Class BackupTests
    ''' <summary>
    ''' This is the root of the backup targets, made unique per test by the tick count so that files
    ''' left by an earlier test never show up in the folder listings checked here.
    ''' </summary>
    Private msTargets As String

    <SetUp>
    Public Sub SetUp()
        ResetProgramData()
        msTargets = Path.Combine(WorkFolder, "backups" & Now.Ticks)
        ' Only web01 and db01 are listed. The ghost VM added in the first test is not among them,
        ' and that test expects its backup to fail with VM: ghost not found.
        Environment.SetEnvironmentVariable("BACKUP_SERVER_VMS", "web01;db01")
        ' A BackupAt of 23:59:58 keeps the set time far off in most tests. The first test rewrites
        ' it to fall a few seconds ahead.
        WriteSettings("BackupAt=23:59:58", "SiteName=Head Office", "gsWebServiceServer=" & WebService, "gsVeeamZipPs1Path=" & ProgramFolder & "\VeeamZip.ps1")
        modTasks.MakeVeeamZipPs1Script(ProgramFolder & "\VeeamZip.ps1")
    End Sub

    <TearDown>
    Public Sub TearDown()
        CloseAllForms()
    End Sub

    Private Function Logs() As DataTable
        ' The join to tblVMs lets the asserts check VM names. Ordering by tblLogs.ID gives the
        ' order in which the backups were logged.
        Return Query("SELECT tblLogs.*, tblVMs.VMName FROM tblLogs JOIN tblVMs ON tblVMs.ID = tblLogs.tblVMs_ID ORDER BY tblLogs.ID")
    End Function

    Private Function ServerEntries(sSite As String) As DataTable
        ' This reads the reporting server's rows from report.db in the work folder. Sites are
        ' matched by the name the program stores there, such as Head Office_db01 for site Head
        ' Office and VM db01.
        Return Query("SELECT tblEntries.* FROM tblEntries JOIN tblSites ON tblSites.ID = tblEntries.tblSites_id WHERE SiteName = '" & sSite & "' ORDER BY tblEntries.ID", Path.Combine(WorkFolder, "report.db"))
    End Function

    <Test>
    Public Sub BackupAtTheSetTimeBacksUpPrunesLogsAndMirrors()
        Dim sWeb As String = Path.Combine(msTargets, "web01")
        Dim sMirror As String = Path.Combine(msTargets, "mirror")
        ' OrderNumber sets the expected run order: db01 (1), then web01 (2), then ghost (3). The
        ' logged VM names checked below must follow that order.
        AddVm("web01", sWeb, iKeep:=2, iOrder:=2)
        AddVm("db01", Path.Combine(msTargets, "db01"), iKeep:=2, sMirror:=sMirror, iOrder:=1)
        AddVm("ghost", Path.Combine(msTargets, "ghost"), iKeep:=1, iOrder:=3)
        Directory.CreateDirectory(sMirror)
        ' web01's target and db01's mirror each get two old copies, dated 12/20/2025 and 1/5/2026.
        ' With iKeep:=2 and one new backup, pruning must leave only the 1/5/2026 copy beside the
        ' new file.
        For Each sOld As String In {Path.Combine(sWeb, "web01-old"), Path.Combine(sMirror, "db01-old")}
            File.WriteAllText(sOld & "1.vbk", "old")
            File.SetLastWriteTime(sOld & "1.vbk", #12/20/2025#)
            File.WriteAllText(sOld & "2.vbk", "old")
            File.SetLastWriteTime(sOld & "2.vbk", #1/5/2026#)
        Next
        ' ghost's two old copies are dated two days and one day back. Its backup fails, so both
        ' must still be there afterwards.
        File.WriteAllText(Path.Combine(msTargets, "ghost", "ghost-old1.vbk"), "old")
        File.SetLastWriteTime(Path.Combine(msTargets, "ghost", "ghost-old1.vbk"), Today.AddDays(-2))
        File.WriteAllText(Path.Combine(msTargets, "ghost", "ghost-old2.vbk"), "yesterday's good backup")
        File.SetLastWriteTime(Path.Combine(msTargets, "ghost", "ghost-old2.vbk"), Today.AddDays(-1))
        Threading.Thread.Sleep(1100)
        ' The backup is set to fire three seconds from now, written as HH:mm:ss. This happens
        ' before the main form is opened on the next line.
        WriteSettings("BackupAt=" & Format(DateAdd(DateInterval.Second, 3, Now), "HH:mm:ss"), "SiteName=Head Office", "gsWebServiceServer=" & WebService, "gsVeeamZipPs1Path=" & ProgramFolder & "\VeeamZip.ps1")
        Dim f = MainForm()

        ' The wait ends only when all three backups are logged and the status label is back to
        ' Idle, with a limit of 90.
        Assert.IsTrue(PumpUntil(Function() Logs().Rows.Count = 3 AndAlso f.lblStatus.Text = "Idle", 90), "three backups logged")
        Dim oLogs As DataTable = Logs()
        Assert.AreEqual({"db01", "web01", "ghost"}, oLogs.Rows.Cast(Of DataRow)().Select(Function(r) r("VMName")).ToArray())
        ' ghost fails while db01 and web01 succeed.
        Assert.AreEqual({True, True, False}, oLogs.Rows.Cast(Of DataRow)().Select(Function(r) r("Success")).ToArray())
        Dim oWeb As DataRow = oLogs.Rows(1)
        StringAssert.StartsWith("web01", oWeb("FileName"))
        ' SizeOfFile must equal the real length of the new file on disk.
        Assert.AreEqual(New FileInfo(Path.Combine(sWeb, oWeb("FileName"))).Length, oWeb("SizeOfFile"))
        StringAssert.EndsWith("Success", oWeb("BackupResult").ToString().Trim())
        CollectionAssert.AreEquivalent({"web01-old2.vbk", oWeb("FileName")}, Directory.GetFiles(sWeb).Select(Function(s) Path.GetFileName(s)))
        StringAssert.Contains("VM: ghost not found", oLogs.Rows(2)("BackupResult"))
        CollectionAssert.AreEquivalent({"ghost-old1.vbk", "ghost-old2.vbk"}, Directory.GetFiles(Path.Combine(msTargets, "ghost")).Select(Function(s) Path.GetFileName(s)), "a failed backup deletes no earlier copy")

        Dim oDb As DataRow = oLogs.Rows(0)
        CollectionAssert.AreEquivalent({"db01-old2.vbk", oDb("FileName")}, Directory.GetFiles(sMirror).Select(Function(s) Path.GetFileName(s)))
        Assert.AreEqual(True, oDb("MirrorWorked"))
        ' The expected text is built as msTargets, then /mirror from Path.Combine, then a
        ' backslash and the file name. The program joins the file name to the stored mirror folder
        ' with a backslash.
        Assert.AreEqual(msTargets & "/mirror\" & oDb("FileName"), oDb("MirrorTarget"))
        ' web01 has no mirror, so its MirrorWorked stays null rather than False.
        Assert.AreEqual(DBNull.Value, oWeb("MirrorWorked"))
        ' Once the run is over, every VM must be back to Idle with an end time set.
        Assert.AreEqual(0, Query("SELECT * FROM tblVMs WHERE Status <> 'Idle' OR DateTimeEnded IS NULL").Rows.Count)

        Dim oEntry As DataRow = ServerEntries("Head Office_db01").Rows(0)
        Assert.AreEqual({"Successful", "Successful"}, {oEntry("BackupResult"), oEntry("MirrorResult")})
        Assert.AreEqual("Failed", ServerEntries("Head Office_ghost").Rows(0)("BackupResult"))
        ' A VM without mirroring is reported to the server as Not Needed rather than Failed.
        Assert.AreEqual("Not Needed", ServerEntries("Head Office_web01").Rows(0)("MirrorResult"))
        ' The local log row keeps the ID of the matching entry on the reporting server.
        Assert.AreEqual(oEntry("ID"), oDb("LogIdOnServer"))
    End Sub

    <Test>
    Public Sub BackupThisVmRightNowBacksUpTheSelectedVmAlone()
        AddVm("web01", Path.Combine(msTargets, "web01"))
        AddVm("db01", Path.Combine(msTargets, "db01"), sMirror:=Path.Combine(msTargets, "mirror"))
        Dim f = MainForm()
        ' Items(0) is expected to be db01 here, as the log check below confirms.
        f.ListView1.Items(0).Selected = True
        ' The log is read straight after the click with no waiting, so the menu item must finish
        ' the backup before PerformClick returns.
        f.BackupThisVMRightNowToolStripMenuItem.PerformClick()

        Dim oLogs As DataTable = Logs()
        Assert.AreEqual(1, oLogs.Rows.Count)
        Assert.AreEqual("db01", oLogs.Rows(0)("VMName"))
        Assert.AreEqual(True, oLogs.Rows(0)("Success"))
        Assert.AreEqual(1, Directory.GetFiles(Path.Combine(msTargets, "db01")).Length)
        ' A manual backup does not mirror. The mirror folder is never made, and the VM is left in
        ' Mirror Pending.
        Assert.IsFalse(Directory.Exists(Path.Combine(msTargets, "mirror")))
        Assert.AreEqual("Mirror Pending", Query("SELECT Status FROM tblVMs WHERE VMName = 'db01'").Rows(0)(0))
        Assert.AreEqual("Successful", ServerEntries("Head Office_db01").Rows(0)("BackupResult"))

        ' A second run adds a second log but no second site row on the reporting server.
        f.BackupThisVMRightNowToolStripMenuItem.PerformClick()
        Assert.AreEqual(2, Logs().Rows.Count)
        Assert.AreEqual(1, Query("SELECT ID FROM tblSites WHERE SiteName = 'Head Office_db01'", Path.Combine(WorkFolder, "report.db")).Rows.Count)
    End Sub

    <Test>
    Public Sub AMissingTargetFolderFailsTheBackup()
        Dim lVm As Long = AddVm("web01", Path.Combine(msTargets, "web01"))
        ' The target folder is deleted after AddVm, so it is missing when the backup starts.
        Directory.Delete(Path.Combine(msTargets, "web01"))
        Dim oBackup As New BackupVM_class(lVm)
        oBackup.ExecuteBackupNow("", 0, 0, 0)
        Assert.IsFalse(oBackup.BackupWorked)
        StringAssert.Contains("not valid", Logs().Rows(0)("BackupResult"))
    End Sub

    <Test>
    Public Sub AnUnreachableReportingServerIsLoggedAndTheBackupGoesOn()
        ' No reporting server is expected to answer at this address. The backup must still log
        ' success, while the error log shows the failed RESTRead and no RESTInsert.
        WriteSettings("BackupAt=23:59:58", "gsWebServiceServer=http://127.0.0.1:9/", "gsVeeamZipPs1Path=" & ProgramFolder & "\VeeamZip.ps1")
        AddVm("web01", Path.Combine(msTargets, "web01"))
        Dim f = MainForm()
        f.ListView1.Items(0).Selected = True
        f.BackupThisVMRightNowToolStripMenuItem.PerformClick()
        Assert.AreEqual(True, Logs().Rows(0)("Success"))
        StringAssert.Contains("Routine: RESTRead", ErrorLog())
        StringAssert.DoesNotContain("Routine: RESTInsert", ErrorLog(), "no site row is added for a name the server could not be asked about")
    End Sub

    <Test>
    Public Sub MirrorLastGoodBackupCopiesTheNewestLoggedFile()
        Dim sMirror As String = Path.Combine(msTargets, "mirror")
        Dim lVm As Long = AddVm("web01", Path.Combine(msTargets, "web01"), sMirror:=sMirror)
        AddVm("db01", Path.Combine(msTargets, "db01"), sMirror:=Path.Combine(msTargets, "mirror2"))
        File.WriteAllText(Path.Combine(msTargets, "web01", "web01-b.vbk"), "newest")
        ' Two successful logs are added for web01, but only web01-b.vbk exists on disk. It is also
        ' the newer by CreationDate, so it is the file to mirror.
        Execute("INSERT INTO tblLogs (tblVMs_ID, FileName, Success, CreationDate) VALUES (" & lVm & ", 'web01-a.vbk', 1, '2026-01-01 10:00:00'), (" & lVm & ", 'web01-b.vbk', 1, '2026-01-02 10:00:00')")
        Dim f = MainForm()
        f.ListView1.Items(0).Selected = True
        f.MirrorLastBackupToMirrorTargetToolStripMenuItem.PerformClick()
        ' db01 has no log rows, so mirroring it finds nothing to copy.
        Assert.AreEqual("Could not find a File to Copy", f.lblStatus.Text)

        f.ListView1.Items(1).Selected = True
        f.MirrorLastBackupToMirrorTargetToolStripMenuItem.PerformClick()
        Assert.AreEqual("newest", File.ReadAllText(Path.Combine(sMirror, "web01-b.vbk")))
        ' Only the newest logged file is copied. web01-a.vbk is logged but was never written, so
        ' it must not appear in the mirror.
        Assert.AreEqual(1, Directory.GetFiles(sMirror).Length)
    End Sub

    <Test>
    Public Sub BackupLogsListTheRowsAndOpenTheirDetails()
        Dim lVm As Long = AddVm("web01", Path.Combine(msTargets, "web01"))
        Execute("INSERT INTO tblLogs (tblVMs_ID, FileName, SizeOfFile, BackupResult, Success) VALUES (" & lVm & ", 'web01-a.vbk', 1234567, 'Result: Success', 1)")
        Dim f = MainForm()
        f.cmdLogs.PerformClick()
        Dim oLogs As frmLogs = Application.OpenForms.OfType(Of frmLogs)().Single()
        ' Skip(2) passes over the first two columns. The rest are True for Success, an empty
        ' column, the VM name, the size with thousands separators (1234567 as 1,234,567), the file
        ' name and the result.
        Assert.AreEqual({"True", "", "web01", "1,234,567", "web01-a.vbk", "Result: Success"}, oLogs.ListView1.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Skip(2).Select(Function(s) s.Text).ToArray())

        Dim sShown As String = ""
        ' The handler is set up before the double-click so that it can read the viewer's labels
        ' and close the viewer while it is shown.
        WhenShown(Of frmLogViewer)(Sub(d)
                                       sShown = d.lblVmName.Text & "|" & d.lblFileName.Text & "|" & d.lblTargetFolder.Text & "|" & d.txtResult.Text
                                       d.Close()
                                   End Sub)
        oLogs.ListView1.Items(0).Selected = True
        ' OnDoubleClick is protected, so it is called by reflection to raise DoubleClick on the
        ' list as a user's double-click would.
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(oLogs.ListView1, {EventArgs.Empty})
        Assert.AreEqual("web01|web01-a.vbk|" & Path.Combine(msTargets, "web01") & "|Result: Success", sShown)
    End Sub
End Class
