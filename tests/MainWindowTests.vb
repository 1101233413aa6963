Imports System.Drawing

''' <summary>
''' The main window's jobs: start, add, edit, delete, refresh, sort, the backup time and the site
''' name.
''' </summary>
<TestFixture>
Public Class MainWindowTests
    <SetUp>
    Public Sub SetUp()
        ResetProgramData()
    End Sub

    <TearDown>
    Public Sub TearDown()
        CloseAllForms()
    End Sub

    <Test>
    Public Sub StartShowsTheVmsSettingsClockAndService()
        AddVm("web01", Path.Combine(WorkFolder, "t1"), iOrder:=2)
        ' web01 and WEB01 differ only in case. Both are expected in light pink while db01 stays
        ' white, so the duplicate check ignores case.
        AddVm("WEB01", Path.Combine(WorkFolder, "t2"), iOrder:=1)
        AddVm("db01", Path.Combine(WorkFolder, "t3"), iOrder:=3)
        WriteSettings("BackupAt=23:59:58", "SiteName=Head Office")
        Dim f = MainForm()
        ' The wait lasts until the countdown text contains " d, ", that is until the clock has
        ' filled it in, with a limit of 3.
        PumpUntil(Function() f.lblTimeToBackup.Text.Contains(" d, "), 3)

        Assert.AreEqual({"db01", "web01", "WEB01"}, f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(2).Text).ToArray())
        Assert.AreEqual({Color.White.ToArgb(), Color.LightPink.ToArgb(), Color.LightPink.ToArgb()}, f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.BackColor.ToArgb()).ToArray())
        Assert.AreEqual("23:59:58", f.cmdStartBackupAt.Text)
        Assert.AreEqual("Head Office", f.cmdSiteName.Text)
        ' No service is registered in this test, so the label must read NOT Installed.
        Assert.AreEqual("NOT Installed", f.lblService.Text)
        ' Only the first 16 characters, the date with hours and minutes, are compared. A change of
        ' seconds between reading and asserting cannot fail the test.
        Assert.AreEqual(Format(Now, "yyyy-MM-dd HH:mm"), f.lblTime.Text.Substring(0, 16))
        ' Starting up must write nothing to the error log.
        Assert.AreEqual("", ErrorLog())
    End Sub

    <Test>
    Public Sub AddNewMarksEmptyFieldsThenSavesTheVm()
        Dim f = MainForm()
        Dim oEditor As frmVMEditor = Nothing
        Dim sTarget As String = ""
        ' The first Save, with both fields empty, must only mark them, seen here as the target box
        ' turning light pink. The second Save, with both fields filled, stores the VM and closes
        ' the editor.
        WhenShown(Of frmVMEditor)(Sub(d)
                                      oEditor = d
                                      d.cmdSave.PerformClick()
                                      sTarget = d.txtTargetFolder.BackColor.Name
                                      d.txtVmName.Text = "web01"
                                      d.txtTargetFolder.Text = "/backups/web01"
                                      d.cmdSave.PerformClick()
                                  End Sub)
        f.cmdAddNew.PerformClick()

        Assert.AreEqual(Color.LightPink.Name, sTarget)
        Assert.AreEqual(1, f.ListView1.Items.Count)
        Dim oRow As DataRow = Query("SELECT * FROM tblVMs").Rows(0)
        Assert.AreEqual("web01", oRow("VMName"))
        Assert.AreEqual("/backups/web01", oRow("TargetFolder"))
        ' A new VM defaults to DisableQuiesce False and, as the first VM, gets OrderNumber 1.
        Assert.AreEqual(False, oRow("DisableQuiesce"))
        Assert.AreEqual(1, oRow("OrderNumber"))

        WhenShown(Of frmVMEditor)(Sub(d)
                                      d.txtVmName.Text = "db01"
                                      d.txtTargetFolder.Text = "/backups/db01"
                                      d.cmdSave.PerformClick()
                                  End Sub)
        ' This click must open the editor too, and the VM saved through it gets the next
        ' OrderNumber, 2.
        f.ToolStripMenuItem5.PerformClick()
        Assert.AreEqual(1, Query("SELECT * FROM tblVMs WHERE VMName = 'db01' AND OrderNumber = 2").Rows.Count)
    End Sub

    <Test>
    Public Sub AMirrorTargetIsRequiredOnlyWhenMirroring()
        Dim f = MainForm()
        Dim asColors As New List(Of String)
        WhenShown(Of frmVMEditor)(Sub(d)
                                      d.txtVmName.Text = "web01"
                                      d.txtTargetFolder.Text = "/backups/web01"
                                      d.rbMirrorYes.Checked = True
                                      d.cmdSave.PerformClick()
                                      ' Only one colour is recorded. The first Save, with
                                      ' mirroring on and no mirror target, must mark the box. The
                                      ' second, with mirroring off, must save without a mirror
                                      ' target.
                                      asColors.Add(d.txtMirror.BackColor.Name)
                                      d.rbMirrorNo.Checked = True
                                      d.cmdSave.PerformClick()
                                  End Sub)
        f.cmdAddNew.PerformClick()
        Assert.AreEqual({"LightPink"}, asColors.ToArray())
        Assert.AreEqual(False, Query("SELECT DoMirror FROM tblVMs").Rows(0)(0))
    End Sub

    <Test>
    Public Sub EditChangesTheSelectedVm()
        AddVm("web01", Path.Combine(WorkFolder, "t1"), sMirror:=Path.Combine(WorkFolder, "m1"))
        Dim f = MainForm()
        f.ListView1.Items(0).Selected = True
        ' The asserts inside the handler check that the editor opens with the stored values:
        ' mirroring on, since a mirror path was given, and quiescing not disabled.
        WhenShown(Of frmVMEditor)(Sub(d)
                                      Assert.AreEqual("web01", d.txtVmName.Text)
                                      Assert.IsTrue(d.rbMirrorYes.Checked)
                                      Assert.IsTrue(d.rbDisableQuiesceNo.Checked)
                                      d.txtVmName.Text = "web02"
                                      d.rbDisableQuiesceYes.Checked = True
                                      d.cmdSave.PerformClick()
                                  End Sub)
        f.cmdEdit.PerformClick()

        Assert.AreEqual("web02", f.ListView1.Items(0).SubItems(2).Text)
        Assert.AreEqual(True, Query("SELECT DisableQuiesce FROM tblVMs").Rows(0)(0))
    End Sub

    <Test>
    Public Sub DeleteRemovesTheSelectedVmsAfterYesOnly()
        AddVm("web01", Path.Combine(WorkFolder, "t1"))
        AddVm("db01", Path.Combine(WorkFolder, "t2"))
        Dim f = MainForm()
        f.ListView1.Items(0).Selected = True
        ' With No as the answer nothing is deleted. With Yes, the selected first row goes and only
        ' web01 is left.
        AnswerBox("No")
        f.cmdDelete.PerformClick()
        Assert.AreEqual(2, f.ListView1.Items.Count)

        f.ListView1.Items(0).Selected = True
        AnswerBox("Yes")
        f.ToolStripMenuItem7.PerformClick()
        Assert.AreEqual({"web01"}, f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(2).Text).ToArray())
    End Sub

    <Test>
    Public Sub RefreshShowsNewRowsAndAColumnClickSorts()
        AddVm("b-vm", Path.Combine(WorkFolder, "t1"), iOrder:=1)
        Dim f = MainForm()
        ' a-vm is added after the form loaded, so it shows only once the toolbar refresh reads the
        ' table again.
        AddVm("a-vm", Path.Combine(WorkFolder, "t2"), iOrder:=2)
        f.ToolStripButton1.PerformClick()
        Assert.AreEqual(2, f.ListView1.Items.Count)

        ' OnColumnClick is protected, so it is called by reflection. Two clicks on column 1 must
        ' reverse the order: first 001 comes to the top, then 002.
        Dim oClick = GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        oClick.Invoke(f.ListView1, {New ColumnClickEventArgs(1)})
        Assert.AreEqual("001", f.ListView1.Items(0).SubItems(1).Text)
        oClick.Invoke(f.ListView1, {New ColumnClickEventArgs(1)})
        Assert.AreEqual("002", f.ListView1.Items(0).SubItems(1).Text)
    End Sub

    <Test>
    Public Sub StartBackupAtIsKeptInSettings()
        Dim f = MainForm()
        WhenShown(Of frmPickTime)(Sub(d)
                                      ' LoadTheForm formats the picker value as HH:mm:ss, so
                                      ' 7:05:09 must show as 07:05:09 and the date part is
                                      ' dropped.
                                      d.dpTime.Value = New Date(2026, 1, 1, 7, 5, 9)
                                      d.cmdSave.PerformClick()
                                  End Sub)
        f.cmdStartBackupAt.PerformClick()
        Assert.AreEqual("07:05:09", f.cmdStartBackupAt.Text)
        ' The main form is closed and opened again, so the time must be read back from
        ' Settings.ini, not only kept on the button.
        CloseAllForms()

        Assert.AreEqual("07:05:09", MainForm().cmdStartBackupAt.Text)
        StringAssert.Contains("BackupAt=07:05:09", File.ReadAllText(Path.Combine(ProgramFolder, "Settings.ini")))
    End Sub

    <Test>
    Public Sub CancelInPickTimeKeepsTheTime()
        WriteSettings("BackupAt=01:02:03")
        Dim f = MainForm()
        WhenShown(Of frmPickTime)(Sub(d)
                                      d.dpTime.Value = New Date(2026, 1, 1, 7, 5, 9)
                                      ' Cancel makes LoadTheForm return False and leaves the time
                                      ' string untouched, so the changed picker value must not
                                      ' reach the button.
                                      d.cmdCancel.PerformClick()
                                  End Sub)
        f.cmdStartBackupAt.PerformClick()
        Assert.AreEqual("01:02:03", f.cmdStartBackupAt.Text)
    End Sub

    <Test>
    Public Sub SiteNameIsKeptInSettings()
        Dim f = MainForm()
        ' The site name prompt is answered with OK and Branch 7, and the name must survive closing
        ' and reopening the main form.
        AnswerBox("OK", "Branch 7")
        f.cmdSiteName.PerformClick()
        Assert.AreEqual("Branch 7", f.cmdSiteName.Text)
        CloseAllForms()
        Assert.AreEqual("Branch 7", MainForm().cmdSiteName.Text)
    End Sub

    <Test>
    Public Sub ResetAllStatusToIdle()
        AddVm("web01", Path.Combine(WorkFolder, "t1"))
        ' The status is changed in the table after the VM is added. The menu item must reset both
        ' the table and the status label.
        Execute("UPDATE tblVMs SET Status = 'Failed'")
        Dim f = MainForm()
        f.ResetAllStatusToIdleToolStripMenuItem.PerformClick()
        Assert.AreEqual("Idle", Query("SELECT Status FROM tblVMs").Rows(0)(0))
        Assert.AreEqual("Idle", f.lblStatus.Text)
    End Sub
End Class
