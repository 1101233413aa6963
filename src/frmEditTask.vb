' Provides a modal editor for one scheduled backup task and the list of VMs attached to it,
' reading and writing the tblTasks and tblVMs tables through OleDb. A caller uses LoadTheForm,
' which clears the controls, fills them from the database, works out the next run time and shows
' the dialog. lblID holds the task key for the whole session, and 0 marks a task that has not been
' saved yet. Almost every schedule control's change event calls NextRunDateAndTime, which
' refreshes lblNextRun and then ValidateControls, so highlighting stays current. VM edits go
' through frmEditVM and are followed by a reload of the list.
Imports System.Data.OleDb
Public Class frmEditTask

    Private msModuleName As String = "frmEditTask"
    ''' <summary>
    ''' Set only by cmdSave_Click after a successful save, and read by LoadTheForm once the dialog
    ''' closes; this is how the caller learns whether anything was stored.
    ''' </summary>
    Private mbOK As Boolean = False
    ''' <summary>
    ''' Returns True only when the user saved. ID 0 opens a blank task, because no tblTasks row is
    ''' loaded and lblID keeps the 0 that ResetForm gave it.
    ''' </summary>
    Public Function LoadTheForm(ID As Long, ByRef CallingForm As System.Windows.Forms.Form) As Boolean
        LoadTheForm = False
        Try
            mbOK = False
            ' Reset has to come first so that a task with no matching row still shows clean
            ' defaults and lblID 0, which makes a later save INSERT.
            ResetForm()
            LoadFormFromDB(ID)
            NextRunDateAndTime()
            ' Blocks until cmdSave_Click or cmdCancel_Click closes the form.
            Me.ShowDialog(CallingForm)
            If mbOK = True Then LoadTheForm = True
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "LoadTheForm", ex.Message, Erl)
        End Try
    End Function
    ''' <summary>
    ''' Fills the task controls from the tblTasks row with this ID and then reloads its VM list. It
    ''' returns True only if that list load also succeeds.
    ''' </summary>
    Private Function LoadFormFromDB(ID As Long) As Boolean
        LoadFormFromDB = False
        Dim cnADO As New OleDbConnection
        Dim cmdDB As New OleDbCommand

        Dim myReader As OleDbDataReader
        Dim sSql As String
        Try
            If ConnectToDatabase(cnADO, "") Then
                sSql = ""
                sSql &= " SELECT * "
                sSql &= " FROM tblTasks  "
                ' ID is a Long, so only a number can be concatenated into the query.
                sSql &= " WHERE (((tblTasks.ID)= " & ID & "))  "
                cmdDB = New OleDbCommand(sSql, cnADO)
                myReader = cmdDB.ExecuteReader
                ' If no row matches, the loop body never runs and every control, including lblID,
                ' keeps the value ResetForm gave it.
                Do While myReader.Read()
                    lblID.Text = ID
                    chkEnable.Checked = myReader.Item("Enabled")
                    txtTaskName.Text = myReader.Item("TaskName").ToString
                    ' RunON is expected to be a seven-character day mask, as built by CheckToText.
                    ' Each checkbox that changes fires its handler, which recomputes the next run.
                    TextToCheck(myReader.Item("RunON"))
                    cboRunEveryWeek.Text = myReader.Item("RunEvery").ToString
                    dpRunAt.Text = myReader.Item("RunAt").ToString
                    dpStartingOn.Value = CDate(myReader.Item("StartingOn"))
                    ' Shows the stored value briefly. LoadTheForm replaces it with a freshly
                    ' computed one.
                    lblNextRun.Text = myReader.Item("NextRunDate").ToString
                    lblLastRun.Text = myReader.Item("LastRunDate").ToString
                Loop
                ' Also reached when the task row is missing, so the VM list is always refreshed
                ' for the ID that was asked for.
                If LoadListFromDB(ID) Then LoadFormFromDB = True
                myReader = Nothing
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "LoadFromDB", ex.Message, Erl)
        Finally
            cmdDB.Dispose()
            cmdDB = Nothing
            If cnADO.State = ConnectionState.Open Then cnADO.Close()
            cnADO = Nothing

        End Try
    End Function
    ''' <summary>
    ''' Puts every control back to its new-task state. Changing a day checkbox here also fires its
    ''' CheckedChanged handler.
    ''' </summary>
    Private Sub ResetForm()
        Try

            ' 0 is the marker that SaveTheForm and AddNewToolStripMenuItem_Click test to tell an
            ' unsaved task from a stored one.
            lblID.Text = 0
            chkEnable.Checked = True
            txtTaskName.Text = ""
            cboRunEveryWeek.Text = 1
            dpRunAt.Text = Format(Now, "HH:mm")
            dpStartingOn.Value = Now
            ' Placeholder date, the same one SaveTheForm writes when a date label is blank.
            lblNextRun.Text = "1970-01-01 00:00:00"
            lblLastRun.Text = "1970-01-01 00:00:00"
            chkSunday.Checked = False
            chkMonday.Checked = False
            chkTuesday.Checked = False
            chkWednesday.Checked = False
            chkThursday.Checked = False
            chkFriday.Checked = False
            chkSaturday.Checked = False

            chkEnable.BackColor = System.Drawing.SystemColors.Control
            txtTaskName.BackColor = System.Drawing.SystemColors.Control
            cboRunEveryWeek.BackColor = System.Drawing.SystemColors.Window
            dpRunAt.BackColor = System.Drawing.SystemColors.Control
            dpStartingOn.BackColor = System.Drawing.SystemColors.Control
            lblNextRun.BackColor = System.Drawing.SystemColors.Control
            lstVmToBackup.BackColor = System.Drawing.SystemColors.Window
            chkSunday.BackColor = System.Drawing.SystemColors.ButtonFace
            chkMonday.BackColor = System.Drawing.SystemColors.ButtonFace
            chkTuesday.BackColor = System.Drawing.SystemColors.ButtonFace
            chkWednesday.BackColor = System.Drawing.SystemColors.ButtonFace
            chkThursday.BackColor = System.Drawing.SystemColors.ButtonFace
            chkFriday.BackColor = System.Drawing.SystemColors.ButtonFace
            chkSaturday.BackColor = System.Drawing.SystemColors.ButtonFace

        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "ResetForm", ex.Message, Erl)
        End Try
    End Sub
    ''' <summary>
    ''' Shows lblDupeWarning if two list rows share a VM name, ignoring case because both sides are
    ''' upper-cased. For example, "Web1" and "WEB1" set the warning. The check stops at the first
    ''' duplicate it finds.
    ''' </summary>
    Private Sub MakeSureVmNamesAreUnique()
        'if I add multiple VMs with same name my script hangs when it attempts to backup they VM
        'No need to display VMs twice in the list
        'Warn user that they are making a mistake
        'Disable menu items in right Click to avoid confusion
        Try
            lblDupeWarning.Visible = False
            Dim saVMs() As String
            Dim iRows As Integer = 0
            'Loop The ListView
            For Each vmSubItem As ListViewItem In lstVmToBackup.Items
                ' Grows the array by one slot per row, so after n rows it holds the n names
                ' already seen plus the empty slot for the current row.
                ReDim Preserve saVMs(iRows)
                'Loop an Array
                For I As Integer = 0 To saVMs.Length - 1
                    'look if the name in the listView is alrwady in the array
                    If saVMs(I) = vmSubItem.SubItems(VmCol.VmName).Text.ToUpper Then
                        lblDupeWarning.Visible = True
                        Exit Sub
                    End If
                Next I
                ' Only reached when no earlier name matched, so the array holds distinct names.
                saVMs(iRows) = vmSubItem.SubItems(VmCol.VmName).Text.ToUpper
                iRows += 1
            Next vmSubItem
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "MakeSureVmNamesAreUnique", ex.Message, Erl)
        End Try
    End Sub
    ''' <summary>
    ''' Starts as True and becomes False only when an exception is caught, so a failed connection
    ''' still returns True with an empty list.
    ''' </summary>
    Private Function LoadListFromDB(ID As Long) As Boolean
        LoadListFromDB = True
        Dim cnADO As New OleDbConnection
        Dim cmdDB As New OleDbCommand
        Dim myReader As OleDbDataReader
        Dim sSql As String
        Try
            ' Clearing before connecting means a failed load shows an empty list rather than stale
            ' rows from another task.
            lstVmToBackup.Items.Clear()
            If ConnectToDatabase(cnADO, "") Then
                sSql = ""
                sSql &= " SELECT * "
                sSql &= " FROM tblVMs "
                ' VMs belong to a task through tblTasks_ID. Rows come back sorted by name.
                sSql &= " WHERE tblTasks_ID = " & ID & "  "
                sSql &= " ORDER BY VMName; "
                cmdDB = New OleDbCommand(sSql, cnADO)
                myReader = cmdDB.ExecuteReader
                Do While myReader.Read()
                    Dim lvi As New ListViewItem
                    ' The item text is the tblVMs row ID, which the edit and delete handlers read
                    ' back from SelectedItems(0).Text and sel.Text.
                    lvi.Text = myReader.Item("ID")
                    ' Sub-items are added in a fixed order, and other handlers index them with
                    ' VmCol, so changing the order here breaks those lookups.
                    lvi.SubItems.Add(myReader.Item("VMName"))
                    lvi.SubItems.Add(myReader.Item("AutoDelete"))
                    lvi.SubItems.Add(myReader.Item("CompressionLevel"))
                    lvi.SubItems.Add(myReader.Item("DisableQuiesce"))
                    lvi.SubItems.Add(myReader.Item("TargetFolder"))
                    lvi.SubItems.Add(myReader.Item("CopiesToKeep"))
                    lstVmToBackup.Items.Add(lvi)
                Loop
                myReader = Nothing

            End If
            ' Runs even when the connection failed, which hides any earlier warning because the
            ' list is empty.
            Call MakeSureVmNamesAreUnique()
        Catch ex As Exception
            LoadListFromDB = False
            ErrorReporting.WriteToErrorLog(msModuleName, "LoadFromDB", ex.Message, Erl)
        Finally
            cmdDB.Dispose()
            cmdDB = Nothing
            If cnADO.State = ConnectionState.Open Then cnADO.Close()
            cnADO = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Writes the task fields to tblTasks, inserting when lblID is 0 and updating that row
    ''' otherwise. Returns True only when the command ran without an exception.
    ''' </summary>
    Private Function SaveTheForm() As Boolean
        SaveTheForm = False
        Dim cnADO As New OleDbConnection
        Dim cmdDB As New OleDbCommand
        Try
            If ConnectToDatabase(cnADO, "") Then
                Dim sSql As String = ""
                If CDbl(lblID.Text) = 0 Then
                    sSql &= " INSERT INTO tblTasks "
                    sSql &= " ([Enabled], [TaskName], [RunON], [RunEvery], [RunAt], [NextRunDate], [LastRunDate], [StartingOn])  "
                    ' OleDb matches ? placeholders by position, not by name, so the AddWithValue
                    ' calls below must stay in this column order for both statements.
                    sSql &= " VALUES (?,?,?,?,?,?,?,?)  "
                Else
                    sSql &= " UPDATE tblTasks SET "
                    sSql &= " Enabled = ? "
                    sSql &= ", TaskName = ? "
                    sSql &= ", RunON = ? "
                    sSql &= ", RunEvery = ? "
                    sSql &= ", RunAt = ? "
                    sSql &= ", NextRunDate = ? "
                    sSql &= ", LastRunDate = ? "
                    sSql &= ", StartingOn = ? "
                    ' lblID is stored as text and goes into the statement as it stands.
                    sSql &= " WHERE ID = " & lblID.Text & "  "
                End If
                cmdDB = New OleDbCommand(sSql, cnADO)
                With cmdDB
                    .Parameters.AddWithValue("Enabled", chkEnable.Checked)
                    .Parameters.AddWithValue("TaskName", txtTaskName.Text)
                    .Parameters.AddWithValue("RunON", CheckToText())
                    .Parameters.AddWithValue("RunEvery", cboRunEveryWeek.Text)
                    .Parameters.AddWithValue("RunAt", dpRunAt.Text)
                    ' A blank label would otherwise pass an empty string into a date column, so
                    ' the epoch placeholder is used instead.
                    .Parameters.AddWithValue("NextRunDate", IIf(lblNextRun.Text.Trim = "", "1970-01-01 00:00:00", lblNextRun.Text))
                    .Parameters.AddWithValue("LastRunDate", IIf(lblLastRun.Text.Trim = "", "1970-01-01 00:00:00", lblLastRun.Text))
                    ' Sent as a text timestamp with seconds, while lblNextRun is built without
                    ' seconds.
                    .Parameters.AddWithValue("StartingOn", Format(dpStartingOn.Value, "yyyy-MM-dd HH:mm:ss"))
                End With
                cmdDB.ExecuteNonQuery()
                ' Stores what GetIdFromCommand returns. Once this is nonzero, later saves from the
                ' same dialog take the UPDATE branch instead of inserting again.
                lblID.Text = GetIdFromCommand(cmdDB)
                SaveTheForm = True
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "SaveTheForm", ex.Message, Erl)
        Finally
            cmdDB.Dispose()
            cmdDB = Nothing
            If cnADO.State = ConnectionState.Open Then cnADO.Close()
            cnADO = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Works out the next run from the start date, run time, week interval and day mask, shows it
    ''' in lblNextRun and revalidates. With no days ticked it writes "0000-00-00 00:00", which
    ''' ValidateControls treats as an error.
    ''' </summary>
    Private Function NextRunDateAndTime() As String
        NextRunDateAndTime = ""
        Try
            ' Week interval from the combo. MakeZeroIfNull is given 1 as its second argument.
            Dim iCount As Integer = MakeZeroIfNull(cboRunEveryWeek.Text, 1)
            Dim sDaysArr As String = CheckToText()
            ' Seven underscores is the mask CheckToText builds when no day is ticked.
            If sDaysArr = "_______" Then
                NextRunDateAndTime = "0000-00-00 00:00"
            Else
                NextRunDateAndTime = Format(NextScheduledTime(dpStartingOn.Value, dpRunAt.Value, iCount, sDaysArr), "yyyy-MM-dd HH:mm")
            End If
            lblNextRun.Text = NextRunDateAndTime
            ' Called on every schedule change, so field highlighting is refreshed as the user
            ' edits.
            ValidateControls()
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "NextRunDateAndTime", ex.Message, Erl)
        End Try
    End Function
    ''' <summary>
    ''' Sets the day checkboxes from a seven-character mask ordered Sunday to Saturday, where the
    ''' expected letter at a position means that day is ticked. For example, "S_T____" ticks Sunday
    ''' and Tuesday. A shorter string makes Substring throw after the earlier days are set, and the
    ''' error is logged.
    ''' </summary>
    Private Sub TextToCheck(sText As String)
        Try
            chkSunday.Checked = (sText.Substring(0, 1) = "S")
            chkMonday.Checked = (sText.Substring(1, 1) = "M")
            chkTuesday.Checked = (sText.Substring(2, 1) = "T")
            chkWednesday.Checked = (sText.Substring(3, 1) = "W")
            ' Thursday and Tuesday both use "T", and Sunday and Saturday both use "S", so only the
            ' position tells them apart.
            chkThursday.Checked = (sText.Substring(4, 1) = "T")
            chkFriday.Checked = (sText.Substring(5, 1) = "F")
            chkSaturday.Checked = (sText.Substring(6, 1) = "S")
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "TextToCheck", ex.Message, Erl)
        End Try

    End Sub

    ''' <summary>
    ''' Reverse of TextToCheck: one character per day from Sunday to Saturday, with "_" for an
    ''' unticked day. Monday plus Friday gives "_M___F_", and no days gives "_______".
    ''' </summary>
    Private Function CheckToText() As String
        CheckToText = ""
        Try
            Dim ssText As String = ""
            ssText &= IIf(chkSunday.Checked, "S", "_")
            ssText &= IIf(chkMonday.Checked, "M", "_")
            ssText &= IIf(chkTuesday.Checked, "T", "_")
            ssText &= IIf(chkWednesday.Checked, "W", "_")
            ssText &= IIf(chkThursday.Checked, "T", "_")
            ssText &= IIf(chkFriday.Checked, "F", "_")
            ssText &= IIf(chkSaturday.Checked, "S", "_")
            CheckToText = ssText
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "TextToCheck", ex.Message, Erl)
        End Try

    End Function

    Private Sub chkSunday_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkSunday.CheckedChanged
        ' Every day checkbox handler follows the same pattern: mark the box with CheckBoxToGreen,
        ' then recompute the next run time.
        CheckBoxToGreen(chkSunday)
        NextRunDateAndTime()
    End Sub

    Private Sub chkMonday_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkMonday.CheckedChanged
        CheckBoxToGreen(chkMonday)
        NextRunDateAndTime()
    End Sub

    Private Sub chkTuesday_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkTuesday.CheckedChanged
        CheckBoxToGreen(chkTuesday)
        NextRunDateAndTime()
    End Sub

    Private Sub chkWednesday_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkWednesday.CheckedChanged
        CheckBoxToGreen(chkWednesday)
        NextRunDateAndTime()
    End Sub

    Private Sub chkThursday_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkThursday.CheckedChanged
        CheckBoxToGreen(chkThursday)
        NextRunDateAndTime()
    End Sub

    Private Sub chkFriday_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkFriday.CheckedChanged
        CheckBoxToGreen(chkFriday)
        NextRunDateAndTime()
    End Sub

    Private Sub chkSaturday_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkSaturday.CheckedChanged
        CheckBoxToGreen(chkSaturday)
        NextRunDateAndTime()
    End Sub

    ''' <summary>
    ''' Counts invalid fields, highlights each one pink and returns True only when none were found.
    ''' An exception leaves the result False.
    ''' </summary>
    Private Function ValidateControls(Optional ByVal SkipTheListCheck As Boolean = False) As Boolean
        ValidateControls = False
        Try
            Dim iError As Integer = 0

            If txtTaskName.Text.Trim = "" Then
                iError += 1
                txtTaskName.BackColor = Color.LightPink
            Else
                txtTaskName.BackColor = System.Drawing.SystemColors.Window
            End If

            If CheckToText() = "_______" Then
                iError += 1
                lblRunON.BackColor = Color.LightPink
            Else
                lblRunON.BackColor = System.Drawing.SystemColors.Control
            End If

            ' Catches both the no-days marker from NextRunDateAndTime and a blank label.
            If lblNextRun.Text = "0000-00-00 00:00" Or lblNextRun.Text.Trim = "" Then
                iError += 1
                lblNextRunTime.BackColor = Color.LightPink
            Else
                lblNextRunTime.BackColor = System.Drawing.SystemColors.Control
            End If

            If SkipTheListCheck Then
                'this is used in Add New VM. The Save is performed behind the scenes
            Else
                ' A task with no VMs fails the full check, so cmdSave_Click cannot store it.
                ' AddNewToolStripMenuItem_Click skips this check because the first VM can only be
                ' added after the task is saved.
                If lstVmToBackup.Items.Count = 0 Then
                    iError += 1
                    lstVmToBackup.BackColor = Color.LightPink
                Else
                    lstVmToBackup.BackColor = System.Drawing.SystemColors.Window
                End If
            End If

            ValidateControls = (iError = 0)
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "ValidateControls", ex.Message, Erl)
        End Try
    End Function

    Private Sub chkEnable_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkEnable.CheckedChanged
        ' Unticking Enable disables both group boxes, so their schedule and VM controls cannot be
        ' used.
        GroupBoxTask.Enabled = chkEnable.Checked
        GroupBoxVMs.Enabled = chkEnable.Checked
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As System.EventArgs) Handles cmdSave.Click
        ' The form closes only after both validation and saving succeed, so a failure keeps the
        ' dialog open with the bad fields highlighted.
        If ValidateControls() Then
            If SaveTheForm() Then
                ' LoadTheForm reads this after ShowDialog returns.
                mbOK = True
                Me.Close()
            End If
        End If
    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As System.EventArgs) Handles cmdCancel.Click
        mbOK = False
        Me.Close()
    End Sub
    Private Sub cboRunEveryWeek_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboRunEveryWeek.SelectedIndexChanged
        NextRunDateAndTime()
    End Sub

    Private Sub dpRunAt_ValueChanged(sender As Object, e As System.EventArgs) Handles dpRunAt.ValueChanged
        NextRunDateAndTime()
    End Sub

    Private Sub dpStartingOn_ValueChanged(sender As Object, e As System.EventArgs) Handles dpStartingOn.ValueChanged
        NextRunDateAndTime()
    End Sub

    ''' <summary>
    ''' VMs need a stored task ID, so an unsaved task (lblID "0") is saved first, once the user
    ''' agrees and the partial validation passes. After frmEditVM reports success, the whole form is
    ''' reloaded from the database.
    ''' </summary>
    Private Sub AddNewToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles AddNewToolStripMenuItem.Click
        Try
            Dim CanContinue As Boolean = False

            If lblID.Text = "0" Then
                If MsgBox("We have to save the task before adding VMs to it." & vbNewLine & "Do you want to save the task now?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    'Check if the form is ready to be saved
                    If ValidateControls(True) Then
                        If SaveTheForm() Then CanContinue = True
                    End If
                End If
            Else
                'The record is already in the db
                CanContinue = True
            End If
            If CanContinue Then
                ' VM ID 0 asks frmEditVM for a new VM under this task's ID.
                If frmEditVM.LoadTheForm(0, MakeZeroIfNull(lblID.Text, ""), Me) Then
                    ' Reloads both the task fields and the VM list, because the save above may
                    ' have set a new lblID.
                    LoadFormFromDB(CLng(lblID.Text))
                End If
            End If

        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "AddNewToolStripMenuItem_Click", ex.Message, Erl)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the first selected VM in frmEditVM, using the row ID held in the item text, and
    ''' reloads only the list if that form reports a change.
    ''' </summary>
    Private Sub EditSelectedToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles EditSelectedToolStripMenuItem.Click
        Try
            If lstVmToBackup.SelectedItems.Count > 0 Then
                If frmEditVM.LoadTheForm(MakeZeroIfNull(lstVmToBackup.SelectedItems(0).Text, ""), MakeZeroIfNull(lblID.Text, ""), Me) Then
                    LoadListFromDB(MakeZeroIfNull(lblID.Text, ""))
                End If
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "EditSelectedToolStripMenuItem_Click", ex.Message, Erl)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every selected VM row by its ID. A failed delete shows a message and the loop
    ''' carries on with the rest. The list is reloaded once at the end, so removed rows disappear
    ''' and the duplicate check runs again.
    ''' </summary>
    Private Sub DeleteSelectedToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles DeleteSelectedToolStripMenuItem.Click
        Try
            If lstVmToBackup.SelectedItems.Count > 0 Then
                If ConfirmDeletion("Are you sure?") Then
                    For Each sel As ListViewItem In lstVmToBackup.SelectedItems
                        If DeleteMyRow("tblVMs", MakeZeroIfNull(sel.Text, "")) Then
                        Else
                            MsgBox("Something went wrong")
                        End If
                    Next
                    LoadListFromDB(MakeZeroIfNull(lblID.Text, ""))
                End If
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "DeleteSelectedToolStripMenuItem_Click", ex.Message, Erl)
        End Try
    End Sub

    Private Sub lstVmToBackup_DoubleClick(sender As Object, e As System.EventArgs) Handles lstVmToBackup.DoubleClick
        ' Reuses the edit handler. Its sender and event arguments are unused, so Nothing is
        ' passed.
        EditSelectedToolStripMenuItem_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Each box that actually changes fires its own handler, so setting all days can recompute the
    ''' next run up to seven times.
    ''' </summary>
    Private Sub CheckUnCheckAll(ByVal DoCheck As Boolean)
        chkSunday.Checked = DoCheck
        chkMonday.Checked = DoCheck
        chkTuesday.Checked = DoCheck
        chkWednesday.Checked = DoCheck
        chkThursday.Checked = DoCheck
        chkFriday.Checked = DoCheck
        chkSaturday.Checked = DoCheck
    End Sub
    Private Sub cmdAllDays_Click(sender As Object, e As System.EventArgs) Handles cmdAllDays.Click
        CheckUnCheckAll(True)
    End Sub

    Private Sub cmdNone_Click(sender As Object, e As System.EventArgs) Handles cmdNone.Click
        CheckUnCheckAll(False)
    End Sub

    ''' <summary>
    ''' Runs a backup immediately for the first selected VM within this task through ScheduledTask,
    ''' then passes the text it returns to WriteTextToFile with gsLogFile.
    ''' </summary>
    Private Sub BackupThisVMRightNowToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles BackupThisVMRightNowToolStripMenuItem.Click
        Try
            If lstVmToBackup.SelectedItems.Count > 0 Then
                Dim lTaskID As Long = MakeZeroIfNull(lblID.Text, "")
                ' Reads the VM ID from the sub-item at VmCol.ID, unlike the edit and delete
                ' handlers, which read the item text.
                Dim lVmID As Long = MakeZeroIfNull(lstVmToBackup.SelectedItems(0).SubItems(VmCol.ID).Text, "")
                Dim obj As New ScheduledTask(lTaskID)
                obj.ExecuteBackupNow("", lVmID)
                WriteTextToFile(obj.ReturnedText, gsLogFile, False)
                obj = Nothing
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "BackupThisVMRightNowToolStripMenuItem_Click", ex.Message, Erl)
        End Try
    End Sub

    Private Sub frmEditTask_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub BrowseTargetFolderToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BrowseTargetFolderToolStripMenuItem.Click
        Try
            If lstVmToBackup.SelectedItems.Count > 0 Then
                Dim sTargetFolder As String = lstVmToBackup.SelectedItems(0).SubItems(VmCol.TargetFolder).Text

                ' The trailing backslash marks the path as a folder, and Process.Start hands it to
                ' the shell to open.
                Process.Start(sTargetFolder & "\")

            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "BrowseTargetFolderToolStripMenuItem_Click", ex.Message, Erl)
        End Try
    End Sub
End Class
