<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditTask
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditTask))
        Me.txtTaskName = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblRunON = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBoxTask = New System.Windows.Forms.GroupBox
        Me.cmdNone = New System.Windows.Forms.Button
        Me.cmdAllDays = New System.Windows.Forms.Button
        Me.cboRunEveryWeek = New System.Windows.Forms.ComboBox
        Me.dpStartingOn = New System.Windows.Forms.DateTimePicker
        Me.dpRunAt = New System.Windows.Forms.DateTimePicker
        Me.chkSaturday = New System.Windows.Forms.CheckBox
        Me.chkSunday = New System.Windows.Forms.CheckBox
        Me.chkFriday = New System.Windows.Forms.CheckBox
        Me.chkMonday = New System.Windows.Forms.CheckBox
        Me.chkThursday = New System.Windows.Forms.CheckBox
        Me.chkTuesday = New System.Windows.Forms.CheckBox
        Me.chkWednesday = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lblNextRun = New System.Windows.Forms.Label
        Me.lblNextRunTime = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblLastRun = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblID = New System.Windows.Forms.Label
        Me.chkEnable = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.GroupBoxVMs = New System.Windows.Forms.GroupBox
        Me.lblDupeWarning = New System.Windows.Forms.Label
        Me.lstVmToBackup = New System.Windows.Forms.ListView
        Me.ID = New System.Windows.Forms.ColumnHeader
        Me.VmName = New System.Windows.Forms.ColumnHeader
        Me.AutoDelete = New System.Windows.Forms.ColumnHeader
        Me.CompressionLevel = New System.Windows.Forms.ColumnHeader
        Me.DisableQuiesce = New System.Windows.Forms.ColumnHeader
        Me.TargetFolder = New System.Windows.Forms.ColumnHeader
        Me.CopiesToKeep = New System.Windows.Forms.ColumnHeader
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.BackupThisVMRightNowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.DeleteSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.CancelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.BrowseTargetFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBoxTask.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBoxVMs.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtTaskName
        '
        Me.txtTaskName.Location = New System.Drawing.Point(107, 19)
        Me.txtTaskName.Name = "txtTaskName"
        Me.txtTaskName.Size = New System.Drawing.Size(273, 20)
        Me.txtTaskName.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(160, 88)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 13)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Week(s)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Task Name"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(17, 87)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(57, 13)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "Run Every"
        '
        'lblRunON
        '
        Me.lblRunON.AutoSize = True
        Me.lblRunON.Location = New System.Drawing.Point(17, 55)
        Me.lblRunON.Name = "lblRunON"
        Me.lblRunON.Size = New System.Drawing.Size(46, 13)
        Me.lblRunON.TabIndex = 8
        Me.lblRunON.Text = "Run ON"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(17, 117)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Run AT"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 146)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Starting ON"
        '
        'GroupBoxTask
        '
        Me.GroupBoxTask.Controls.Add(Me.cmdNone)
        Me.GroupBoxTask.Controls.Add(Me.cmdAllDays)
        Me.GroupBoxTask.Controls.Add(Me.txtTaskName)
        Me.GroupBoxTask.Controls.Add(Me.Label11)
        Me.GroupBoxTask.Controls.Add(Me.Label2)
        Me.GroupBoxTask.Controls.Add(Me.cboRunEveryWeek)
        Me.GroupBoxTask.Controls.Add(Me.Label10)
        Me.GroupBoxTask.Controls.Add(Me.lblRunON)
        Me.GroupBoxTask.Controls.Add(Me.Label7)
        Me.GroupBoxTask.Controls.Add(Me.Label6)
        Me.GroupBoxTask.Controls.Add(Me.dpStartingOn)
        Me.GroupBoxTask.Controls.Add(Me.dpRunAt)
        Me.GroupBoxTask.Controls.Add(Me.chkSaturday)
        Me.GroupBoxTask.Controls.Add(Me.chkSunday)
        Me.GroupBoxTask.Controls.Add(Me.chkFriday)
        Me.GroupBoxTask.Controls.Add(Me.chkMonday)
        Me.GroupBoxTask.Controls.Add(Me.chkThursday)
        Me.GroupBoxTask.Controls.Add(Me.chkTuesday)
        Me.GroupBoxTask.Controls.Add(Me.chkWednesday)
        Me.GroupBoxTask.Location = New System.Drawing.Point(12, 73)
        Me.GroupBoxTask.Name = "GroupBoxTask"
        Me.GroupBoxTask.Size = New System.Drawing.Size(400, 184)
        Me.GroupBoxTask.TabIndex = 0
        Me.GroupBoxTask.TabStop = False
        Me.GroupBoxTask.Text = "Task Properties"
        '
        'cmdNone
        '
        Me.cmdNone.Location = New System.Drawing.Point(305, 101)
        Me.cmdNone.Name = "cmdNone"
        Me.cmdNone.Size = New System.Drawing.Size(75, 20)
        Me.cmdNone.TabIndex = 35
        Me.cmdNone.Text = "None"
        Me.cmdNone.UseVisualStyleBackColor = True
        '
        'cmdAllDays
        '
        Me.cmdAllDays.Location = New System.Drawing.Point(305, 78)
        Me.cmdAllDays.Name = "cmdAllDays"
        Me.cmdAllDays.Size = New System.Drawing.Size(75, 20)
        Me.cmdAllDays.TabIndex = 34
        Me.cmdAllDays.Text = "All Days"
        Me.cmdAllDays.UseVisualStyleBackColor = True
        '
        'cboRunEveryWeek
        '
        Me.cboRunEveryWeek.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRunEveryWeek.FormattingEnabled = True
        Me.cboRunEveryWeek.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.cboRunEveryWeek.Location = New System.Drawing.Point(107, 84)
        Me.cboRunEveryWeek.Name = "cboRunEveryWeek"
        Me.cboRunEveryWeek.Size = New System.Drawing.Size(47, 21)
        Me.cboRunEveryWeek.TabIndex = 16
        '
        'dpStartingOn
        '
        Me.dpStartingOn.CustomFormat = "yyyy-MM-dd, ddd"
        Me.dpStartingOn.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpStartingOn.Location = New System.Drawing.Point(107, 143)
        Me.dpStartingOn.Name = "dpStartingOn"
        Me.dpStartingOn.Size = New System.Drawing.Size(113, 20)
        Me.dpStartingOn.TabIndex = 19
        '
        'dpRunAt
        '
        Me.dpRunAt.CustomFormat = "HH:mm"
        Me.dpRunAt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpRunAt.Location = New System.Drawing.Point(107, 114)
        Me.dpRunAt.Name = "dpRunAt"
        Me.dpRunAt.ShowUpDown = True
        Me.dpRunAt.Size = New System.Drawing.Size(113, 20)
        Me.dpRunAt.TabIndex = 18
        Me.dpRunAt.Value = New Date(2015, 11, 25, 0, 0, 0, 0)
        '
        'chkSaturday
        '
        Me.chkSaturday.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSaturday.Location = New System.Drawing.Point(347, 49)
        Me.chkSaturday.Name = "chkSaturday"
        Me.chkSaturday.Size = New System.Drawing.Size(33, 24)
        Me.chkSaturday.TabIndex = 15
        Me.chkSaturday.Text = "S"
        Me.chkSaturday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSaturday.UseVisualStyleBackColor = True
        '
        'chkSunday
        '
        Me.chkSunday.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSunday.Location = New System.Drawing.Point(107, 49)
        Me.chkSunday.Name = "chkSunday"
        Me.chkSunday.Size = New System.Drawing.Size(33, 24)
        Me.chkSunday.TabIndex = 9
        Me.chkSunday.Text = "S"
        Me.chkSunday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkSunday.UseVisualStyleBackColor = True
        '
        'chkFriday
        '
        Me.chkFriday.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkFriday.Location = New System.Drawing.Point(307, 49)
        Me.chkFriday.Name = "chkFriday"
        Me.chkFriday.Size = New System.Drawing.Size(33, 24)
        Me.chkFriday.TabIndex = 14
        Me.chkFriday.Text = "F"
        Me.chkFriday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkFriday.UseVisualStyleBackColor = True
        '
        'chkMonday
        '
        Me.chkMonday.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkMonday.Location = New System.Drawing.Point(147, 49)
        Me.chkMonday.Name = "chkMonday"
        Me.chkMonday.Size = New System.Drawing.Size(33, 24)
        Me.chkMonday.TabIndex = 10
        Me.chkMonday.Text = "M"
        Me.chkMonday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkMonday.UseVisualStyleBackColor = True
        '
        'chkThursday
        '
        Me.chkThursday.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkThursday.Location = New System.Drawing.Point(267, 49)
        Me.chkThursday.Name = "chkThursday"
        Me.chkThursday.Size = New System.Drawing.Size(33, 24)
        Me.chkThursday.TabIndex = 13
        Me.chkThursday.Text = "T"
        Me.chkThursday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkThursday.UseVisualStyleBackColor = True
        '
        'chkTuesday
        '
        Me.chkTuesday.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkTuesday.Location = New System.Drawing.Point(187, 49)
        Me.chkTuesday.Name = "chkTuesday"
        Me.chkTuesday.Size = New System.Drawing.Size(33, 24)
        Me.chkTuesday.TabIndex = 11
        Me.chkTuesday.Text = "T"
        Me.chkTuesday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkTuesday.UseVisualStyleBackColor = True
        '
        'chkWednesday
        '
        Me.chkWednesday.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkWednesday.Location = New System.Drawing.Point(227, 49)
        Me.chkWednesday.Name = "chkWednesday"
        Me.chkWednesday.Size = New System.Drawing.Size(33, 24)
        Me.chkWednesday.TabIndex = 12
        Me.chkWednesday.Text = "W"
        Me.chkWednesday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkWednesday.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblNextRun)
        Me.GroupBox3.Controls.Add(Me.lblNextRunTime)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.lblLastRun)
        Me.GroupBox3.Location = New System.Drawing.Point(423, 210)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(522, 47)
        Me.GroupBox3.TabIndex = 43
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Dates and Time"
        '
        'lblNextRun
        '
        Me.lblNextRun.AutoSize = True
        Me.lblNextRun.Location = New System.Drawing.Point(175, 21)
        Me.lblNextRun.Name = "lblNextRun"
        Me.lblNextRun.Size = New System.Drawing.Size(106, 13)
        Me.lblNextRun.TabIndex = 2
        Me.lblNextRun.Text = "0000-00-00 00:00:00"
        '
        'lblNextRunTime
        '
        Me.lblNextRunTime.AutoSize = True
        Me.lblNextRunTime.Location = New System.Drawing.Point(91, 21)
        Me.lblNextRunTime.Name = "lblNextRunTime"
        Me.lblNextRunTime.Size = New System.Drawing.Size(78, 13)
        Me.lblNextRunTime.TabIndex = 0
        Me.lblNextRunTime.Text = "Next Run Date"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(313, 21)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(76, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Last Run Date"
        '
        'lblLastRun
        '
        Me.lblLastRun.AutoSize = True
        Me.lblLastRun.Location = New System.Drawing.Point(395, 21)
        Me.lblLastRun.Name = "lblLastRun"
        Me.lblLastRun.Size = New System.Drawing.Size(106, 13)
        Me.lblLastRun.TabIndex = 3
        Me.lblLastRun.Text = "0000-00-00 00:00:00"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblID)
        Me.GroupBox2.Controls.Add(Me.chkEnable)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(400, 55)
        Me.GroupBox2.TabIndex = 42
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Enable the Task"
        '
        'lblID
        '
        Me.lblID.AutoSize = True
        Me.lblID.Location = New System.Drawing.Point(334, 25)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(13, 13)
        Me.lblID.TabIndex = 34
        Me.lblID.Text = "0"
        '
        'chkEnable
        '
        Me.chkEnable.AutoSize = True
        Me.chkEnable.Location = New System.Drawing.Point(107, 24)
        Me.chkEnable.Name = "chkEnable"
        Me.chkEnable.Size = New System.Drawing.Size(109, 17)
        Me.chkEnable.TabIndex = 1
        Me.chkEnable.Text = "Enable This Task"
        Me.chkEnable.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Task Enabled"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(736, 277)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(88, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(847, 277)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(88, 23)
        Me.cmdSave.TabIndex = 1
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'GroupBoxVMs
        '
        Me.GroupBoxVMs.Controls.Add(Me.lblDupeWarning)
        Me.GroupBoxVMs.Controls.Add(Me.lstVmToBackup)
        Me.GroupBoxVMs.Location = New System.Drawing.Point(423, 12)
        Me.GroupBoxVMs.Name = "GroupBoxVMs"
        Me.GroupBoxVMs.Size = New System.Drawing.Size(522, 191)
        Me.GroupBoxVMs.TabIndex = 44
        Me.GroupBoxVMs.TabStop = False
        Me.GroupBoxVMs.Text = "VMs To Backup"
        '
        'lblDupeWarning
        '
        Me.lblDupeWarning.AutoSize = True
        Me.lblDupeWarning.ForeColor = System.Drawing.Color.Red
        Me.lblDupeWarning.Location = New System.Drawing.Point(120, -1)
        Me.lblDupeWarning.Name = "lblDupeWarning"
        Me.lblDupeWarning.Size = New System.Drawing.Size(237, 13)
        Me.lblDupeWarning.TabIndex = 47
        Me.lblDupeWarning.Text = "Backing up the same VM Name more than once."
        Me.lblDupeWarning.Visible = False
        '
        'lstVmToBackup
        '
        Me.lstVmToBackup.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ID, Me.VmName, Me.AutoDelete, Me.CompressionLevel, Me.DisableQuiesce, Me.TargetFolder, Me.CopiesToKeep})
        Me.lstVmToBackup.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lstVmToBackup.FullRowSelect = True
        Me.lstVmToBackup.Location = New System.Drawing.Point(9, 19)
        Me.lstVmToBackup.Name = "lstVmToBackup"
        Me.lstVmToBackup.Size = New System.Drawing.Size(503, 163)
        Me.lstVmToBackup.TabIndex = 0
        Me.lstVmToBackup.UseCompatibleStateImageBehavior = False
        Me.lstVmToBackup.View = System.Windows.Forms.View.Details
        '
        'ID
        '
        Me.ID.Text = "ID"
        Me.ID.Width = 0
        '
        'VmName
        '
        Me.VmName.Text = "Vm Name"
        Me.VmName.Width = 116
        '
        'AutoDelete
        '
        Me.AutoDelete.Text = "Auto Delete"
        Me.AutoDelete.Width = 71
        '
        'CompressionLevel
        '
        Me.CompressionLevel.Text = "Comp."
        Me.CompressionLevel.Width = 48
        '
        'DisableQuiesce
        '
        Me.DisableQuiesce.Text = "Dis. Qu."
        Me.DisableQuiesce.Width = 56
        '
        'TargetFolder
        '
        Me.TargetFolder.Text = "Target Folder"
        Me.TargetFolder.Width = 144
        '
        'CopiesToKeep
        '
        Me.CopiesToKeep.Text = "Keep"
        Me.CopiesToKeep.Width = 41
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddNewToolStripMenuItem, Me.EditSelectedToolStripMenuItem, Me.ToolStripMenuItem1, Me.BackupThisVMRightNowToolStripMenuItem, Me.BrowseTargetFolderToolStripMenuItem, Me.ToolStripMenuItem3, Me.DeleteSelectedToolStripMenuItem, Me.ToolStripMenuItem2, Me.CancelToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(219, 176)
        '
        'AddNewToolStripMenuItem
        '
        Me.AddNewToolStripMenuItem.Name = "AddNewToolStripMenuItem"
        Me.AddNewToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.AddNewToolStripMenuItem.Text = "Add New"
        '
        'EditSelectedToolStripMenuItem
        '
        Me.EditSelectedToolStripMenuItem.Name = "EditSelectedToolStripMenuItem"
        Me.EditSelectedToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.EditSelectedToolStripMenuItem.Text = "Edit Selected"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(215, 6)
        '
        'BackupThisVMRightNowToolStripMenuItem
        '
        Me.BackupThisVMRightNowToolStripMenuItem.Name = "BackupThisVMRightNowToolStripMenuItem"
        Me.BackupThisVMRightNowToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.BackupThisVMRightNowToolStripMenuItem.Text = "Backup This VM Right Now"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(215, 6)
        '
        'DeleteSelectedToolStripMenuItem
        '
        Me.DeleteSelectedToolStripMenuItem.Name = "DeleteSelectedToolStripMenuItem"
        Me.DeleteSelectedToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.DeleteSelectedToolStripMenuItem.Text = "Delete Selected"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(215, 6)
        '
        'CancelToolStripMenuItem
        '
        Me.CancelToolStripMenuItem.Name = "CancelToolStripMenuItem"
        Me.CancelToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.CancelToolStripMenuItem.Text = "Cancel"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(29, 282)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(306, 26)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "Use this form to specify the frequency at which the task will run." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(356, 282)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(313, 13)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "Each Task will backup multiple VM one after the other in a script." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'BrowseTargetFolderToolStripMenuItem
        '
        Me.BrowseTargetFolderToolStripMenuItem.Name = "BrowseTargetFolderToolStripMenuItem"
        Me.BrowseTargetFolderToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.BrowseTargetFolderToolStripMenuItem.Text = "Browse Target Folder"
        '
        'frmEditTask
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(957, 319)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GroupBoxVMs)
        Me.Controls.Add(Me.GroupBoxTask)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmEditTask"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit"
        Me.GroupBoxTask.ResumeLayout(False)
        Me.GroupBoxTask.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBoxVMs.ResumeLayout(False)
        Me.GroupBoxVMs.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtTaskName As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblRunON As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxTask As System.Windows.Forms.GroupBox
    Friend WithEvents cboRunEveryWeek As System.Windows.Forms.ComboBox
    Friend WithEvents dpStartingOn As System.Windows.Forms.DateTimePicker
    Friend WithEvents dpRunAt As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkSaturday As System.Windows.Forms.CheckBox
    Friend WithEvents chkSunday As System.Windows.Forms.CheckBox
    Friend WithEvents chkFriday As System.Windows.Forms.CheckBox
    Friend WithEvents chkMonday As System.Windows.Forms.CheckBox
    Friend WithEvents chkThursday As System.Windows.Forms.CheckBox
    Friend WithEvents chkTuesday As System.Windows.Forms.CheckBox
    Friend WithEvents chkWednesday As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblNextRun As System.Windows.Forms.Label
    Friend WithEvents lblNextRunTime As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblLastRun As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkEnable As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents GroupBoxVMs As System.Windows.Forms.GroupBox
    Friend WithEvents lstVmToBackup As System.Windows.Forms.ListView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ID As System.Windows.Forms.ColumnHeader
    Friend WithEvents VmName As System.Windows.Forms.ColumnHeader
    Friend WithEvents AutoDelete As System.Windows.Forms.ColumnHeader
    Friend WithEvents CompressionLevel As System.Windows.Forms.ColumnHeader
    Friend WithEvents DisableQuiesce As System.Windows.Forms.ColumnHeader
    Friend WithEvents TargetFolder As System.Windows.Forms.ColumnHeader
    Friend WithEvents CopiesToKeep As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CancelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblDupeWarning As System.Windows.Forms.Label
    Friend WithEvents cmdNone As System.Windows.Forms.Button
    Friend WithEvents cmdAllDays As System.Windows.Forms.Button
    Friend WithEvents BackupThisVMRightNowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BrowseTargetFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
