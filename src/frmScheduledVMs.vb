Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Net
Imports System.IO

''' <summary>
''' Window placed at the bottom-right of the screen that lists every VM row in tblVMs and reloads
''' the list every 30 ticks of TimerRefreshList. When no separately running service has taken over,
''' it starts BackupAllVMs once a day at the time held in gsRunBackupAt.
''' </summary>
Public Class frmScheduledVMs
    ''' <summary>
    ''' Passed as the source tag to every WriteToErrorLog call in this form.
    ''' </summary>
    Private msModuleName As String = "frmScheduledVMs"
    ''' <summary>
    ''' Fixed download path in the user's temp folder. cmdUpdate_Click clears any old copy through
    ''' DeleteUpdateFile, downloads over it and then runs it.
    ''' </summary>
    Private msTargetForDownloadUpdateFile As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\VeeamScheduler_Update.exe"

    ''' <summary>
    ''' Number of TimerRefreshList ticks left before the list reloads. It is shown in lblRefresh and
    ''' set back to 30 after each reload.
    ''' </summary>
    Private miRefresh As Integer = 30

    Private Sub frmScheduledVMs_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Runs the whole process below normal priority, so the long backup work competes less
            ' with other programs on the machine.
            System.Diagnostics.Process.GetCurrentProcess().PriorityClass = ProcessPriorityClass.BelowNormal

            ' Puts the window 10 pixels in from the bottom-right corner of the primary screen's
            ' working area, which excludes the taskbar.
            Me.Top = My.Computer.Screen.WorkingArea.Height - Me.Height - 10
            Me.Left = My.Computer.Screen.WorkingArea.Width - Me.Width - 10

            Me.Text = My.Application.Info.AssemblyName & ", v." & My.Application.Info.Version.ToString

            LoadProgramSettings()
            ' The time is stored as HH:mm:ss text. The schedule code cuts it at fixed positions 0,
            ' 3 and 6, so the value must keep that exact two-digit, colon-separated form.
            gsRunBackupAt = ReadIni("Settings", "BackupAt", "19:01:02")
            cmdStartBackupAt.Text = gsRunBackupAt

            ' The site name defaults to the machine name. MarkAllVMWaitingOnServer puts it in
            ' front of each VM name when it looks up the server's site ID.
            gsSiteName = ReadIni("Settings", "SiteName", My.Computer.Name)
            cmdSiteName.Text = gsSiteName

            SetStatus("Idle")

            LoadListOfVMs()

            ' Calls the service check directly so gbRunningAsService and the service label are
            ' already set when the startup log line picks its wording, without waiting for the
            ' first TimerService tick.
            TimerService_Tick(Nothing, Nothing)

            If gbRunningAsService Then
                WriteToProgramLog("The Service started at " & Format(Now(), "yyyy-MM-dd HH:mm:ss"))
            Else
                WriteToProgramLog("The Program started at " & Format(Now(), "yyyy-MM-dd HH:mm:ss"))
            End If

        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "frmScheduledVMs_Load", ex.Message, Erl)
        End Try
    End Sub

    Private Sub cmdStartBackupAt_Click(sender As Object, e As EventArgs) Handles cmdStartBackupAt.Click
        Try
            ' Only when the picker returns True is the button text, as the picker left it, copied
            ' into gsRunBackupAt and saved. The schedule timers reread gsRunBackupAt on every
            ' tick, so the new time takes effect without a restart.
            If frmPickTime.LoadTheForm(cmdStartBackupAt.Text, Me) Then
                gsRunBackupAt = cmdStartBackupAt.Text
                WriteIni("Settings", "BackupAt", gsRunBackupAt)
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "cmdStartBackupAt_Click", ex.Message, Erl)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds ListView1 from all of tblVMs ordered by VMName, keeps the user's selection across
    ''' the reload, and then marks duplicate names. It returns False only when an exception was
    ''' logged; a failed connection returns True with an empty list. The command and connection are
    ''' released in Finally on every path.
    ''' </summary>
    Private Function LoadListOfVMs() As Boolean
        Dim bReturn As Boolean = True
        Dim DBConn As New OleDbConnection
        Dim DBCmd As New OleDbCommand
        Dim MyRemember As RememberSelectListItem
        Dim DBReader As OleDbDataReader
        Dim sSql As String
        Dim oItem As ListViewItem

        Try
            ' Takes a snapshot of the selection before Clear throws it away; ReSetSelectedRows
            ' puts it back once the rows are rebuilt.
            MyRemember = New RememberSelectListItem(ListView1)

            ListView1.Items.Clear()

            If ConnectToDatabase(DBConn, "") Then
                ListView1.SuspendLayout()

                sSql = ""
                sSql &= " SELECT * "
                sSql &= " FROM tblVMs "
                sSql &= " ORDER BY VMName; "

                DBCmd = New OleDbCommand(sSql, DBConn)
                DBReader = DBCmd.ExecuteReader

                Do While DBReader.Read()
                    oItem = New ListViewItem
                    ' Column positions are relied on elsewhere: 0 ID, 1 order number, 2 VMName, 3
                    ' TargetFolder, 4 CopiesToKeep, 5 Status, 6 started, 7 ended, 8 DoMirror, 9
                    ' MirrorTarget. Other handlers read SubItems 1, 2, 3 and 9 by these indexes.
                    oItem.Text = DBReader.Item("ID")
                    ' The order number is formatted with the "000" pattern, so a numeric 7 shows
                    ' as 007. cmdEdit_Click later reads this padded text back from column 1.
                    oItem.SubItems.Add(Format(MakeZeroIfNull(DBReader.Item("OrderNumber").ToString, ""), "000"))
                    oItem.SubItems.Add(DBReader.Item("VMName").ToString)
                    oItem.SubItems.Add(DBReader.Item("TargetFolder").ToString)
                    oItem.SubItems.Add(DBReader.Item("CopiesToKeep").ToString)

                    oItem.SubItems.Add(DBReader.Item("Status").ToString)
                    oItem.SubItems.Add(DBReader.Item("DateTimeStarted").ToString)
                    oItem.SubItems.Add(DBReader.Item("DateTimeEnded").ToString)

                    oItem.SubItems.Add(DBReader.Item("DoMirror").ToString)
                    oItem.SubItems.Add(DBReader.Item("MirrorTarget").ToString)
                    ListView1.Items.Add(oItem)
                Loop
                DBReader = Nothing

                ListView1.ResumeLayout()
            End If

            MyRemember.ReSetSelectedRows(ListView1)
            MyRemember = Nothing

            HighlightDuplicates()

        Catch ex As Exception
            bReturn = False
            ErrorReporting.WriteToErrorLog(msModuleName, "LoadFromDB", ex.Message, Erl)
        Finally
            DBCmd.Dispose()
            DBCmd = Nothing

            ' Close is called only when ConnectToDatabase actually left the connection open.
            If DBConn.State = ConnectionState.Open Then
                DBConn.Close()
            End If
            DBConn = Nothing
        End Try

        Return bReturn
    End Function

    Private Sub cmdAddNew_Click(sender As Object, e As EventArgs) Handles cmdAddNew.Click
        Try
            ' A new VM is opened with ID 0 and an order number one past the current row count;
            ' with 12 rows listed it gets 13. The list reloads only when the editor returns True.
            If frmVMEditor.LoadTheForm(0, Me, ListView1.Items.Count + 1) Then
                LoadListOfVMs()
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "cmdAddNew_Click", ex.Message, Erl)
        Finally
        End Try
    End Sub

    Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click
        Try
            If ListView1.SelectedItems.Count > 0 Then
                ' Edits only the first selected row, passing its ID from column 0 and its padded
                ' order number from column 1.
                If frmVMEditor.LoadTheForm(MakeZeroIfNull(ListView1.SelectedItems(0).Text, ""), Me, MakeZeroIfNull(ListView1.SelectedItems(0).SubItems(1).Text, "")) Then
                    LoadListOfVMs()
                End If
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "cmdEdit_Click", ex.Message, Erl)
        Finally
        End Try
    End Sub

    Private Sub ListView1_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles ListView1.ColumnClick
        SortMyListViewByColumn(ListView1, e.Column, False)
    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        ' A double-click goes through the Edit button path, so it acts on the first selected row
        ' in the same way.
        cmdEdit_Click(Nothing, Nothing)
    End Sub
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    Private Sub ContextMenuList_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuList.Opening

    End Sub

    Private Sub TimerRefreshList_Tick(sender As Object, e As EventArgs) Handles TimerRefreshList.Tick
        Try
            ' Counts down once per tick of TimerRefreshList. At zero the timer is stopped so a
            ' slow reload is not entered again. Finally turns it back on after every tick,
            ' including after errors.
            miRefresh -= 1
            lblRefresh.Text = miRefresh
            If miRefresh <= 0 Then
                TimerRefreshList.Enabled = False
                LoadListOfVMs()
                miRefresh = 30
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "TimerRefreshList_Tick", ex.Message, Erl)
        Finally
            TimerRefreshList.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Colours light pink every row whose VMName (column 2) matches another row's, ignoring case;
    ''' rows are told apart by the ID in column 0. Every pair is compared, so rows ID 1 "web" and ID
    ''' 2 "WEB" both turn pink, and n rows cost n×n checks.
    ''' </summary>
    Private Sub HighlightDuplicates()
        Try
            ' Resets all colours first, so a row whose duplicate is gone returns to normal.
            ClearBackColorOfListviewItems(Me.ListView1)

            For Each item As ListViewItem In ListView1.Items
                For Each subItem As ListViewItem In ListView1.Items
                    If subItem.SubItems(0).Text.ToUpper = item.SubItems(0).Text.ToUpper Then
                        'Same item, skip
                    Else
                        If subItem.SubItems(2).Text.ToUpper = item.SubItems(2).Text.ToUpper Then
                            item.BackColor = Color.LightPink
                            subItem.BackColor = Color.LightPink
                        End If
                    End If
                Next
            Next

        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "HighlightDuplicates", ex.Message, Erl)
        End Try
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        LoadListOfVMs()
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        Dim lSelected As Long = 0

        Try
            ' Asks for confirmation before looking at the selection. Each selected row is then
            ' deleted by the ID in column 0.
            If ConfirmDeletion("Are you sure?") Then
                If ListView1.SelectedItems.Count > 0 Then
                    For Each item As ListViewItem In ListView1.SelectedItems
                        lSelected = MakeZeroIfNull(item.Text, "")

                        If DeleteMyRow("tblVMs", lSelected) Then
                            LoadListOfVMs()
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "ToolStripButton2_Click", ex.Message, Erl)
        End Try
    End Sub

    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        cmdAddNew_Click(Nothing, Nothing)
    End Sub

    Private Sub ToolStripMenuItem6_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem6.Click
        cmdEdit_Click(Nothing, Nothing)
    End Sub

    Private Sub ToolStripMenuItem7_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem7.Click
        cmdDelete_Click(Nothing, Nothing)
    End Sub

    Private Sub cmdSettings_Click(sender As Object, e As EventArgs) Handles cmdSettings.Click
        ' Opens Settings as a modal dialog owned by this form.
        frmSettings.ShowDialog(Me)

    End Sub

    Private Sub cmdLogs_Click(sender As Object, e As EventArgs) Handles cmdLogs.Click
        ' Uses the default form instance non-modally and brings it to the front, so a second click
        ' raises the window that is already open.
        frmLogs.Show()
        frmLogs.BringToFront()
    End Sub

    Private Sub cmdVmView_Click(sender As Object, e As EventArgs) Handles cmdVmView.Click
        frmVmView.Show()
        frmVmView.BringToFront()
    End Sub

    ''' <summary>
    ''' Forces an immediate repaint and pumps pending messages, so the status text shows even while
    ''' long work such as BackupAllVMs runs on the UI thread. Other queued events, timer ticks
    ''' included, may run during this call.
    ''' </summary>
    Private Sub SetStatus(ByVal sText As String)
        Try
            lblStatus.Text = sText
            lblStatus.Invalidate()
            Me.Refresh()
            My.Application.DoEvents()
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "SetStatus", ex.Message, Erl)
        End Try
    End Sub

    ''' <summary>
    ''' Updates the clock label and decides whether this window runs the schedule. It does so when
    ''' this process is the service, or when no service is running; when a service is running
    ''' elsewhere it stops TimerSchedule and leaves the schedule to that service.
    ''' </summary>
    Private Sub TimerClock_Tick(sender As Object, e As EventArgs) Handles TimerClock.Tick
        Dim dNextRunTime As Date = CDate(Format(Now(), "yyyy-MM-dd") & " " & TimeSerial(CInt(gsRunBackupAt.Substring(0, 2)), CInt(gsRunBackupAt.Substring(3, 2)), CInt(gsRunBackupAt.Substring(6, 2))))
        If dNextRunTime < Now() Then
            dNextRunTime = DateAdd(DateInterval.Day, 1, dNextRunTime)
        End If

        lblTime.Text = Format(Now(), "yyyy-MM-dd HH:mm:ss")

        If gbRunningAsService Then
            TimerSchedule.Enabled = True

        ElseIf gbServiceIsRunning Then
            TimerSchedule.Enabled = False
            lblTimeToBackup.Text = "Scheduler Is Running Under Service"
        Else
            TimerSchedule.Enabled = True
        End If

    End Sub

    Private Sub TimerSchedule_Tick(sender As Object, e As EventArgs) Handles TimerSchedule.Tick
        Try
            Dim dNextRunTime As Date

            Try
                ' Combines today's date with the HH:mm:ss from gsRunBackupAt and moves to tomorrow
                ' if that moment has passed. At 20:00:00 with "19:01:02", the next run is tomorrow
                ' at 19:01:02, a countdown of 82,862 seconds.
                dNextRunTime = CDate(Format(Now(), "yyyy-MM-dd") & " " & TimeSerial(CInt(gsRunBackupAt.Substring(0, 2)), CInt(gsRunBackupAt.Substring(3, 2)), CInt(gsRunBackupAt.Substring(6, 2))))
                If dNextRunTime < Now() Then
                    dNextRunTime = DateAdd(DateInterval.Day, 1, dNextRunTime)
                End If

                lblTimeToBackup.Text = UpTimeInText(DateDiff(DateInterval.Second, Now, dNextRunTime))

                ' Fires when the gap is between one second before and five seconds after the
                ' target. A passed time has already rolled to tomorrow, so in practice it fires at
                ' 1 or 0 seconds left, and a tick has to land in that window for the day's run to
                ' start.
                If DateDiff(DateInterval.Second, Now, dNextRunTime) <= 1 And DateDiff(DateInterval.Second, Now, dNextRunTime) >= -5 Then
                    ' The timer is off during the run, so ticks let through by the DoEvents calls
                    ' in SetStatus cannot start a second pass.
                    TimerSchedule.Enabled = False

                    If BackupAllVMs() Then
                    End If

                    TimerSchedule.Enabled = True
                End If
            Catch ex As Exception
                ErrorReporting.WriteToErrorLog(msModuleName, "TimerSchedule_Tick", ex.Message, Erl)
            End Try
        Finally

        End Try
    End Sub


#Region "Mark all VMs as ready to backup"

    ''' <summary>
    ''' For each row, looks up the server's site ID for "&lt;site name&gt;_&lt;VmName&gt;" (site
    ''' "HQ" and VM "web01" give "HQ_web01"). It inserts a Waiting log entry whose mirror note is
    ''' "Will Follow" when DoMirror is true and "Not Needed" otherwise. Both IDs are written back
    ''' into the table passed in, for BackupAllVMs to read. An exception stops the loop and returns
    ''' False, and earlier rows keep the IDs already written.
    ''' </summary>
    Private Function MarkAllVMWaitingOnServer(ByRef MyDataTable As DataTable) As Boolean
        Dim bReturn As Boolean = False
        Dim lSiteID As Long
        Dim lLogID As Long
        Dim sVMNameBackingUp As String
        Dim sWillFollow As String

        Try
            For Each oRow As DataRow In MyDataTable.Rows
                sVMNameBackingUp = gsSiteName & "_" & oRow.Item("VmName").ToString
                lSiteID = GetSiteIDFromNameOnServer(sVMNameBackingUp)

                sWillFollow = "Not Needed"
                If CBool(oRow.Item("DoMirror")) Then
                    sWillFollow = "Will Follow"
                End If

                lLogID = InsertMyLogEntryOnServer(lSiteID, "", "Waiting", sWillFollow)

                oRow.Item("SiteIDOnServer") = lSiteID
                oRow.Item("LogIdOnServer") = lLogID
            Next

            bReturn = True
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "MarkAllVMWaitingOnServer", ex.Message, Erl)
        End Try
        Return bReturn
    End Function

#End Region

#Region "Backup all VMs"

    ''' <summary>
    ''' The daily pass loads the VMs to back up and marks them all Waiting, first locally and then
    ''' on the server. It backs them up one by one in table order and queues the successful
    ''' mirror-enabled ones in a single Mirror_class. After all the backups it runs the mirror
    ''' copies.
    ''' </summary>
    Private Function BackupAllVMs() As Boolean
        Dim bReturn As Boolean = False
        Dim DBConn As New OleDbConnection
        Dim myTable As New DataTable
        Dim myVM As BackupVM_class
        Dim MyMirror As New Mirror_class
        Dim lSiteID As Long
        Dim lLogID As Long
        Dim sTargetFolder As String
        Dim sMirrorTarget As String

        Try
            SetStatus("Backup Started")
            If GetVmListToBackup(DBConn, myTable) Then
                MarkAllVmStatus("Waiting")

                'Tell the server I want to backup all these VMs
                If MarkAllVMWaitingOnServer(myTable) Then

                    For Each oRow As DataRow In myTable.Rows
                        ' Each VM gets a fresh BackupVM_class built from its id. The server site
                        ' and log IDs stored by MarkAllVMWaitingOnServer are handed to
                        ' ExecuteBackupNow.
                        myVM = New BackupVM_class(MakeZeroIfNull(oRow.Item("id"), ""))
                        lSiteID = MakeZeroIfNull(oRow.Item("SiteIDOnServer"), "")
                        lLogID = MakeZeroIfNull(oRow.Item("LogIdOnServer"), "")

                        If myVM.ExecuteBackupNow(lblStatus.Text, lSiteID, lLogID, 0) Then
                            'Backup was good, add the VM to the mirror copy list if needed
                            If myVM.BackupWorked Then
                                SetValueToField("tblVMs", CLng(oRow.Item("id")), "Status", ReturnStatusMessage(StatusMessages_e.Successful))

                                sTargetFolder = oRow.Item("TargetFolder").ToString
                                sMirrorTarget = oRow.Item("MirrorTarget").ToString

                                ' Mirroring is put off: this only queues the local and server log
                                ' IDs, the folders, the backup file, the copies to keep and the
                                ' name. The copying happens after every backup has finished.
                                If CBool(oRow.Item("DoMirror")) Then MyMirror.AddVmToMirror(myVM.LogIDLocal, lLogID, sTargetFolder, sMirrorTarget, myVM.BackupFileOnHD, CInt(oRow.Item("CopiesToKeep")), CStr(oRow.Item("VmName")))

                            End If

                        End If
                        myVM = Nothing
                    Next

                    ' Statuses go back to Idle only when ExecuteMirror returns True. Otherwise
                    ' they stay as they were left until the Reset All Status To Idle menu item is
                    ' used.
                    If MyMirror.ExecuteMirror() Then
                        SetStatusToIdle()
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "BackupAllVMs", ex.Message, Erl)
        End Try

        Return bReturn
    End Function
    Private Sub SetStatusToIdle()
        MarkAllVmStatus("Idle")
        SetStatus("Idle")
    End Sub

#End Region

    ''' <summary>
    ''' An empty answer, which is also what InputBox returns on Cancel, or an unchanged name leaves
    ''' the setting as it is.
    ''' </summary>
    Private Sub cmdSiteName_Click(sender As Object, e As EventArgs) Handles cmdSiteName.Click
        Try
            'Save the site name and update the label
            Dim sNewName As String = InputBox("Site Name", , gsSiteName)
            If sNewName <> "" And sNewName <> gsSiteName Then
                gsSiteName = sNewName
                cmdSiteName.Text = sNewName
                WriteIni("Settings", "SiteName", sNewName)
            End If

        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "AAAAAAAAAAA", ex.Message, Erl)
        Finally
        End Try
    End Sub

    Private Sub BackupThisVMRightNowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackupThisVMRightNowToolStripMenuItem.Click
        Dim myVM As BackupVM_class
        Dim lVmID As Long

        Try
            If ListView1.SelectedItems.Count > 0 Then
                ' Takes the VM ID from column 0 of the first selected row.
                lVmID = MakeZeroIfNull(ListView1.SelectedItems(0).SubItems(0).Text, "")
                myVM = New BackupVM_class(lVmID)
                ' Runs a single backup at once on the UI thread, with server IDs of 0. It skips
                ' the Waiting/Idle marking and the mirror queue that BackupAllVMs uses.
                myVM.ExecuteBackupNow(lVmID, 0, 0, 0)
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "BackupthisVMrightnowToolStripMenuItem_Click", ex.Message, Erl)
        Finally
        End Try

    End Sub

    Private Sub BrowseTargetFolderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BrowseTargetFolderToolStripMenuItem.Click
        Try
            If ListView1.SelectedItems.Count > 0 Then
                Dim sTargetFolder As String = ListView1.SelectedItems(0).SubItems(3).Text
                ' Opens the TargetFolder from column 3 through the shell, with a trailing
                ' backslash added.
                System.Diagnostics.Process.Start(sTargetFolder + "\")
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "BrowseTargetFolderToolStripMenuItem_Click", ex.Message, Erl)
        End Try
    End Sub

    Private Sub BrowseMirrorTargetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BrowseMirrorTargetToolStripMenuItem.Click
        Try
            If ListView1.SelectedItems.Count > 0 Then
                ' Same as the target folder browse, but uses MirrorTarget from column 9.
                Dim sMirrorTarget As String = ListView1.SelectedItems(0).SubItems(9).Text
                System.Diagnostics.Process.Start(sMirrorTarget + "\")
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "BrowseMirrorTargetToolStripMenuItem_Click", ex.Message, Erl)
        End Try
    End Sub

    ''' <summary>
    ''' For each selected VM, gets the last good backup file name from FileNameOfLastGoodBackup. It
    ''' then copies "&lt;TargetFolder&gt;\&lt;name&gt;" to "&lt;MirrorTarget&gt;\&lt;name&gt;",
    ''' using columns 3 and 9; folder D:\Backups with file web01.bak gives D:\Backups\web01.bak. A
    ''' missing name or missing source file is shown in the status label, and the copy result is not
    ''' checked.
    ''' </summary>
    Private Sub MirrorLastBackupToMirrorTargetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MirrorLastBackupToMirrorTargetToolStripMenuItem.Click
        Dim lVM As Long
        Dim sFileName As String
        Dim sSource As String
        Dim sTarget As String

        Try
            If ListView1.SelectedItems.Count > 0 Then

                For Each item As ListViewItem In ListView1.SelectedItems
                    WriteToProgramLog("Trying to find the last good backup file")
                    sFileName = ""
                    lVM = MakeZeroIfNull(item.Text, "")

                    If FileNameOfLastGoodBackup(lVM, sFileName) Then
                        WriteToProgramLog("Found " & sFileName)
                        If sFileName = "" Then
                            SetStatus("Could not find a File to Copy")

                        Else
                            sSource = item.SubItems(3).Text & "\" & sFileName
                            sTarget = item.SubItems(9).Text & "\" & sFileName
                            If File.Exists(sSource) Then
                                SetStatus("Copying " & sFileName)
                                If CopyMyFile(sSource, sTarget) Then
                                End If

                            Else
                                SetStatus("Could not find: " & sSource)
                            End If
                        End If

                    End If
                Next


            End If

        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "MirrorLastBackupToMirrorTargetToolStripMenuItem_Click", ex.Message, Erl)
        End Try
    End Sub


    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs)
        CopyMyFile("D:\Library\OPERAT~1\WINDOW~1\EN_WIN~1.ISO", "d:\work\test.iso")

    End Sub

    ''' <summary>
    ''' Rechecks on every tick whether this process is the installed service and refreshes the
    ''' service label. TimerClock_Tick reads the flags left here to decide who runs the schedule.
    ''' </summary>
    Private Sub TimerService_Tick(sender As Object, e As EventArgs) Handles TimerService.Tick
        Dim sMyService As String = "N/A"

        If IAmTheService(sMyService) Then
            gbRunningAsService = True
        Else
            gbRunningAsService = False
        End If
        DisplayServiceStatus()

    End Sub
    ''' <summary>
    ''' Turns the controller's status into the label text and gbServiceIsRunning. Stopped sets the
    ''' flag False and Running sets it True. Other states, such as StartPending, change only the
    ''' label and keep the previous flag. An exception whose message contains "Cannot open " is
    ''' shown as NOT Installed and any other as Error; both clear the flag.
    ''' </summary>
    Private Sub DisplayServiceStatus()
        Dim sText As String
        Try
            ' Refresh is needed because ServiceController keeps its last read Status until it is
            ' refreshed.
            Me.ServiceController1.Refresh()
            sText = "The Service is " & Me.ServiceController1.Status.ToString
            Select Case sText
                Case "The Service is Stopped"
                    lblService.Text = "Stopped"
                    gbServiceIsRunning = False
                Case "The Service is Running"
                    lblService.Text = "Running"
                    gbServiceIsRunning = True
                Case Else
                    lblService.Text = Me.ServiceController1.Status.ToString
            End Select
        Catch ex As Exception
            If ex.Message.Contains("Cannot open ") Then
                lblService.Text = "NOT Installed"
            Else
                lblService.Text = "Error"
            End If
            gbServiceIsRunning = False
        End Try

    End Sub

    Private Sub lblService_Click(sender As Object, e As EventArgs) Handles lblService.Click
        Try
            ' The label text also works as a toggle. Running stops the service; any other text
            ' (Stopped, NOT Installed, Error or a pending state) tries to start it. Exceptions are
            ' swallowed.
            If lblService.Text = "Running" Then
                ServiceControl("VeeamSchedulerService", ServiceFunction_enum.Stop_e, Me, "", "", "")
            Else
                ServiceControl("VeeamSchedulerService", ServiceFunction_enum.Start_e, Me, "", "", "")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lblService_DoubleClick(sender As Object, e As EventArgs) Handles lblService.DoubleClick
    End Sub

    Private Sub ResetAllStatusToIdleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ResetAllStatusToIdleToolStripMenuItem.Click
        SetStatusToIdle()
    End Sub

    ''' <summary>
    ''' Self-update path: it deletes any earlier download and fetches the installer synchronously to
    ''' the temp path. After a one-second pause, it starts the installer if the file exists and
    ''' closes this window.
    ''' </summary>
    Private Sub cmdUpdate_Click(sender As Object, e As EventArgs) Handles cmdUpdate.Click
        Dim webClient As New WebClient
        Dim myFile As FileInfo


        Try

            Me.Cursor = Cursors.WaitCursor

            lblStatus.Text = "Downloading Program..."
            lblStatus.Invalidate()
            ' Forces the label to paint before the blocking DownloadFile call, which holds the UI
            ' thread until the download ends.
            Me.Refresh()

            DeleteUpdateFile()

            webClient.DownloadFile("http://downloads.example/zips/Tools/VeeamScheduler/VeeamScheduler_Install.exe", msTargetForDownloadUpdateFile)

            webClient.Dispose()
            webClient = Nothing

            Wait(1)

            myFile = New FileInfo(msTargetForDownloadUpdateFile)

            If myFile.Exists Then
                lblStatus.Text = "Download complete, executing ..."
                lblStatus.Invalidate()

                Diagnostics.Process.Start(myFile.FullName)

                Me.Close()

            End If

        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "cmdUpdate_Click", ex.Message, Erl)
        Finally
            ' Covers the exception path. After a normal download webClient is already Nothing, so
            ' it is not disposed twice.
            If webClient IsNot Nothing Then webClient.Dispose()
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Any failure to delete is ignored, and the download then writes to the same path.
    ''' </summary>
    Private Sub DeleteUpdateFile()
        Try
            Dim objUpdateFile As New FileInfo(msTargetForDownloadUpdateFile)

            If objUpdateFile.Exists() Then
                objUpdateFile.Delete()
                Wait(1)
            End If
        Catch ex As Exception

        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Loops while pumping the message queue, so the window keeps painting and other events, timer
    ''' ticks included, can run during the pause. Wait(1) returns once 1000 ms have passed.
    ''' </summary>
    Private Sub Wait(ByVal WaitInSeconds As Integer)
        Dim stw As New Stopwatch
        stw.Start()
        While stw.ElapsedMilliseconds < WaitInSeconds * 1000
            Application.DoEvents()
        End While
        stw.Stop()
    End Sub

End Class
