''' <summary>
''' The task screens: frmVmView from the main window, frmEditTask with its VMs and its backup
''' through ScheduledTask, and the copy dialog frmCopy.
''' </summary>
<TestFixture>
Public Class TaskScreenTests
    ''' <summary>
    ''' This folder is unique per test because of Now.Ticks, so .vbk files from earlier runs are
    ''' never counted.
    ''' </summary>
    Private msTargets As String

    <SetUp>
    Public Sub SetUp()
        ResetProgramData()
        msTargets = Path.Combine(WorkFolder, "tasks" & Now.Ticks)
        ' Four names separated by semicolons. vm:2 contains a colon, and the mirror test expects
        ' it to become vm_2 in the backup file name.
        Environment.SetEnvironmentVariable("BACKUP_SERVER_VMS", "vm1;vm2;vm3;vm:2")
        ' 23:59:58 keeps scheduled backups out of the way. The web service address and the script
        ' path point at the local server and at the script written on the next line.
        WriteSettings("BackupAt=23:59:58", "gsWebServiceServer=" & WebService, "gsVeeamZipPs1Path=" & ProgramFolder & "\VeeamZip.ps1")
        modTasks.MakeVeeamZipPs1Script(ProgramFolder & "\VeeamZip.ps1")
    End Sub

    <TearDown>
    Public Sub TearDown()
        CloseAllForms()
    End Sub

    Private Function AddTask(sName As String, bEnabled As Boolean) As Long
        ' Two statements run in one command, and Rows(0)(0) is the row id returned by
        ' last_insert_rowid(). RunON has seven positions. NextRunDate lies in 2030, so the task is
        ' never due during a test.
        Return Query("INSERT INTO tblTasks (Enabled, TaskName, RunON, RunEvery, RunAt, StartingOn, NextRunDate, LastRunDate, Status) VALUES (" &
                     If(bEnabled, 1, 0) & ", '" & sName & "', '_M_____', '1', '10:30', '2030-01-01 00:00:00', '2030-01-07 10:30:00', '1970-01-01 00:00:00', 'Idle'); SELECT last_insert_rowid();").Rows(0)(0)
    End Function

    Private Function VmView() As frmVmView
        MainForm().cmdVmView.PerformClick()
        ' Single throws unless exactly one frmVmView is open.
        Return Application.OpenForms.OfType(Of frmVmView)().Single()
    End Function

    Private Function Names(oList As ListView, iColumn As Integer) As String()
        ' Returns the text of the given sub-item column for every row, in list order.
        Return oList.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(iColumn).Text).ToArray()
    End Function

    <Test>
    Public Sub VmViewListsTheVmsOfEnabledTasksAndRefreshes()
        Dim lB As Long = AddTask("Task B", True)
        AddVm("vm2", Path.Combine(msTargets, "vm2"), iTask:=lB)
        AddVm("vm1", Path.Combine(msTargets, "vm1"), iTask:=lB)
        AddVm("vm3", Path.Combine(msTargets, "vm3"), iTask:=AddTask("Task A", True))
        AddVm("vm4", Path.Combine(msTargets, "vm4"), iTask:=AddTask("Task C", False))
        Dim f = VmView()
        ' The VMs were added out of order and across tasks. The list shows task (column 2) then VM
        ' (column 3), sorted by task and then VM. vm4 is left out because its task is disabled.
        Assert.AreEqual({"Task A|vm3", "Task B|vm1", "Task B|vm2"}, f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(2).Text & "|" & i.SubItems(3).Text).ToArray())

        ' Row 1 is Task B|vm1. vm0 is then added straight to the database and sorts ahead of it.
        f.ListView1.Items(1).Selected = True
        AddVm("vm0", Path.Combine(msTargets, "vm0"), iTask:=lB)
        ' Waits up to 12 seconds for the window to refresh on its own. After the refresh, the
        ' selection must still be vm1 even though vm1's position in the list has changed.
        Assert.IsTrue(PumpUntil(Function() f.ListView1.Items.Count = 4, 12))
        Assert.AreEqual({"vm1"}, f.ListView1.SelectedItems.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(3).Text).ToArray())
    End Sub

    <Test>
    Public Sub VmViewMenuEditsTheVmAndOpensItsTask()
        Dim lTask As Long = AddTask("Task A", True)
        AddVm("vm1", Path.Combine(msTargets, "vm1"), iTask:=lTask)
        Dim f = VmView()
        f.ListView1.Items(0).Selected = True
        Dim sPink As String = ""
        ' The first Save, with an empty name, must leave the dialog open and turn the box
        ' LightPink. The second Save, with vm9, closes the dialog.
        WhenShown(Of frmEditVM)(Sub(d)
                                    d.txtVmName.Text = ""
                                    d.cmdSave.PerformClick()
                                    sPink = d.txtVmName.BackColor.Name
                                    d.txtVmName.Text = "vm9"
                                    d.cmdSave.PerformClick()
                                End Sub)
        f.EditTheVMPropertiesToolStripMenuItem.PerformClick()
        Assert.AreEqual("LightPink", sPink)
        Assert.AreEqual({"vm9"}, Names(f.ListView1, 3))
        ' Renaming the VM must keep its link to the same task.
        Assert.AreEqual(lTask, Query("SELECT tblTasks_ID FROM tblVMs").Rows(0)(0))

        Dim sTask As String = ""
        f.ListView1.Items(0).Selected = True
        ' The editor opened from the VM's menu must show that VM's task and its single VM.
        WhenShown(Of frmEditTask)(Sub(d)
                                      sTask = d.txtTaskName.Text & "|" & Names(d.lstVmToBackup, 1).Single()
                                      d.cmdCancel.PerformClick()
                                  End Sub)
        f.EditTheTaskToolStripMenuItem.PerformClick()
        Assert.AreEqual("Task A|vm9", sTask)
    End Sub

    <Test>
    Public Sub VmViewBacksUpTheVmNow()
        AddVm("vm1", Path.Combine(msTargets, "vm1"), iTask:=AddTask("Task A", True))
        Dim f = VmView()
        f.ListView1.Items(0).Selected = True
        f.BackupthisVMrightnowToolStripMenuItem.PerformClick()
        ' No pumping happens before this check, so the backup must finish inside the menu click.
        Assert.AreEqual(True, Query("SELECT Success FROM tblLogs").Rows(0)(0))
        Assert.AreEqual(1, Directory.GetFiles(Path.Combine(msTargets, "vm1"), "vm1*.vbk").Length)
    End Sub

    <Test>
    Public Sub TaskEditorShowsTheNextRunAndSavesTheTask()
        Dim lTask As Long = AddTask("Task A", True)
        AddVm("vm1", Path.Combine(msTargets, "vm1"), iTask:=lTask)
        Dim asSeen As New List(Of String)
        WhenShown(Of frmEditTask)(Sub(d)
                                      ' cmdNone clears every day. The next-run label then reads
                                      ' all zeros and the RunON label turns LightPink.
                                      d.cmdNone.PerformClick()
                                      asSeen.Add(d.lblNextRun.Text & "|" & d.lblRunON.BackColor.Name)
                                      ' 2030-01-01 is a Tuesday. With Wednesday checked and a run
                                      ' at 22:15, the first run on or after the start date is
                                      ' 2030-01-02 22:15, which the label must show.
                                      d.dpStartingOn.Value = New Date(2030, 1, 1)
                                      d.dpRunAt.Value = New Date(2030, 1, 1, 22, 15, 0)
                                      d.cboRunEveryWeek.Text = "2"
                                      d.chkWednesday.Checked = True
                                      asSeen.Add(d.lblNextRun.Text)
                                      d.txtTaskName.Text = "Task A2"
                                      d.cmdSave.PerformClick()
                                  End Sub)
        ' WhenShown's action runs inside this modal call. LoadTheForm returns True after cmdSave.
        Assert.IsTrue(Global.VeeamScheduler.My.MyProject.Forms.frmEditTask.LoadTheForm(lTask, MainForm()))
        Assert.AreEqual({"0000-00-00 00:00|LightPink", "2030-01-02 22:15"}, asSeen.ToArray())
        Dim oTask As DataRow = Query("SELECT TaskName, RunON, RunEvery, RunAt, CAST(NextRunDate AS TEXT) AS NextRun FROM tblTasks").Rows(0)
        ' Wednesday fills the fourth of the seven RunON positions ("___W___"). NextRunDate is cast
        ' to text, so it compares as "2030-01-02 22:15".
        Assert.AreEqual({"Task A2", "___W___", "2", "22:15", "2030-01-02 22:15"}, oTask.ItemArray)
    End Sub

    <Test>
    Public Sub VmViewAddsANewTaskWhoseEditorAddsEditsAndDeletesItsVms()
        Dim f = VmView()
        Dim asSeen As New List(Of String)
        WhenShown(Of frmEditTask)(Sub(d)
                                      d.txtTaskName.Text = "New Task"
                                      d.chkFriday.Checked = True
                                      ' Each add first queues a Yes answer and the frmEditVM
                                      ' action, then clicks the menu, because each queued handler
                                      ' acts on the next matching form.
                                      Dim AddVm_ = Sub(sName As String)
                                                       AnswerBox("Yes")
                                                       WhenShown(Of frmEditVM)(Sub(v)
                                                                                   v.txtVmName.Text = sName
                                                                                   v.txtTargetFolder.Text = "/backups"
                                                                                   v.cmdSave.PerformClick()
                                                                               End Sub)
                                                       d.AddNewToolStripMenuItem.PerformClick()
                                                   End Sub
                                      AddVm_("vm1")
                                      AddVm_("VM1")
                                      ' vm1 and VM1 differ only in case, and the duplicate warning
                                      ' must show ("vm1,VM1|True").
                                      asSeen.Add(String.Join(",", Names(d.lstVmToBackup, 1)) & "|" & d.lblDupeWarning.Visible)
                                      d.lstVmToBackup.Items(0).Selected = True
                                      WhenShown(Of frmEditVM)(Sub(v)
                                                                  v.txtVmName.Text = "vm2"
                                                                  v.cmdSave.PerformClick()
                                                              End Sub)
                                      ' Renaming item 0 from vm1 to vm2 re-sorts the list to
                                      ' "VM1,vm2" and hides the warning.
                                      d.EditSelectedToolStripMenuItem.PerformClick()
                                      asSeen.Add(String.Join(",", Names(d.lstVmToBackup, 1)) & "|" & d.lblDupeWarning.Visible)
                                      d.lstVmToBackup.Items(0).Selected = True
                                      AnswerBox("Yes")
                                      ' Deletes item 0, VM1, after the confirmation box is
                                      ' answered Yes, which leaves only vm2.
                                      d.DeleteSelectedToolStripMenuItem.PerformClick()
                                      asSeen.Add(String.Join(",", Names(d.lstVmToBackup, 1)))
                                      d.cmdSave.PerformClick()
                                  End Sub)
        f.AddANewTaskToolStripMenuItem.PerformClick()
        Assert.AreEqual({"vm1,VM1|True", "VM1,vm2|False", "vm2"}, asSeen.ToArray())
        ' Exactly one VM is saved under the new task, and its RunON has Friday in the sixth
        ' position ("_____F_").
        Assert.AreEqual(1, Query("SELECT tblVMs.ID FROM tblVMs JOIN tblTasks ON tblTasks.ID = tblVMs.tblTasks_ID WHERE TaskName = 'New Task' AND RunON = '_____F_'").Rows.Count)
        Assert.AreEqual({"New Task|vm2"}, f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(2).Text & "|" & i.SubItems(3).Text).ToArray())
    End Sub

    <Test>
    Public Sub TaskEditorBacksUpTheSelectedVmAloneWithItsMirror()
        Dim lTask As Long = AddTask("Task A", True)
        AddVm("vm1", Path.Combine(msTargets, "vm1"), iTask:=lTask)
        AddVm("vm:2", Path.Combine(msTargets, "vm2"), sMirror:=Path.Combine(msTargets, "mirror"), iTask:=lTask)
        WhenShown(Of frmEditTask)(Sub(d)
                                      ' Item 1 is vm:2, the VM with the mirror. Only that VM
                                      ' should be backed up.
                                      d.lstVmToBackup.Items(1).Selected = True
                                      d.BackupThisVMRightNowToolStripMenuItem.PerformClick()
                                      d.cmdCancel.PerformClick()
                                  End Sub)
        Global.VeeamScheduler.My.MyProject.Forms.frmEditTask.LoadTheForm(lTask, MainForm())

        Dim oLogs As DataTable = Query("SELECT tblLogs.*, VMName FROM tblLogs JOIN tblVMs ON tblVMs.ID = tblLogs.tblVMs_ID")
        Assert.AreEqual(1, oLogs.Rows.Count)
        Assert.AreEqual({"vm:2", True, True}, {oLogs.Rows(0)("VMName"), oLogs.Rows(0)("Success"), oLogs.Rows(0)("MirrorWorked")})
        ' The colon in vm:2 becomes an underscore in the file name.
        StringAssert.StartsWith("vm_2", oLogs.Rows(0)("FileName"))
        ' The copy in the mirror folder must have the same size as the SizeOfFile that was logged.
        Assert.AreEqual(New FileInfo(Path.Combine(msTargets, "mirror", oLogs.Rows(0)("FileName"))).Length, oLogs.Rows(0)("SizeOfFile"))
        Assert.AreEqual(0, Directory.GetFiles(Path.Combine(msTargets, "vm1")).Length)
        ' The task ends Completed, with an end time no earlier than its start time.
        Assert.AreEqual(1, Query("SELECT ID FROM tblTasks WHERE Status = 'Completed' AND DateTimeEnd >= DateTimeStart").Rows.Count)
        ' The report row lives in report.db, written by the web server. Its site name is the task
        ' name, an underscore, then the VM name.
        Dim oEntry As DataRow = Query("SELECT tblEntries.* FROM tblEntries JOIN tblSites ON tblSites.ID = tblEntries.tblSites_id WHERE SiteName = 'Task A_vm:2'", Path.Combine(WorkFolder, "report.db")).Rows(0)
        Assert.AreEqual({"Successful", "Successful"}, {oEntry("BackupResult"), oEntry("MirrorResult")})
    End Sub

    <Test>
    Public Sub CopyDialogCopiesAFileAndCancelStopsIt()
        Dim sSource As String = Path.Combine(WorkFolder, "big.bin")
        ' A 256 MiB file of zeros keeps the copy running long enough for a speed reading and for a
        ' cancel.
        File.WriteAllBytes(sSource, New Byte(256 * 1024 * 1024 - 1) {})
        Dim sShown As String = ""
        WhenShown(Of frmCopy)(Sub(d)
                                  ' The speed label can start out as an infinite value, so the
                                  ' test waits up to 20 seconds for a finite MB/s figure.
                                  PumpUntil(Function() d.lblSpeed.Text.EndsWith("MB/s") AndAlso Not d.lblSpeed.Text.StartsWith("Inf"), 20)
                                  sShown = d.lblPercentage.Text & "|" & d.lblSpeed.Text & "|" & d.lblTimeLeft.Text
                              End Sub)
        Assert.IsTrue(Global.VeeamScheduler.My.MyProject.Forms.frmCopy.LoadTheForm(sSource, Path.Combine(WorkFolder, "copy.bin")))
        Assert.AreEqual(New FileInfo(sSource).Length, New FileInfo(Path.Combine(WorkFolder, "copy.bin")).Length)
        StringAssert.IsMatch("^\d+ %\|[\d.,]+ MB/s\|\d+ d, \d+ h, \d+ m, \d+ s$", sShown)

        WhenShown(Of frmCopy)(Sub(d) d.cmdCancel.PerformClick())
        ' A cancelled copy makes LoadTheForm return False and leaves a partial file, smaller than
        ' the source.
        Assert.IsFalse(Global.VeeamScheduler.My.MyProject.Forms.frmCopy.LoadTheForm(sSource, Path.Combine(WorkFolder, "copy2.bin")))
        Assert.Less(New FileInfo(Path.Combine(WorkFolder, "copy2.bin")).Length, New FileInfo(sSource).Length)
        File.Delete(sSource)
    End Sub
End Class
