<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVmView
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVmView))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSeconds = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblListCount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tblTasks_ID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TaskName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.VmName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TargetFolder = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Status = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LastStarted = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LastEnded = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddANewTaskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditTheTaskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditTheVMPropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BackupthisVMrightnowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BrowseTargetFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RefreshTheListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CancelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.lblSeconds, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.lblListCount})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 263)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(918, 22)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(121, 17)
        Me.ToolStripStatusLabel1.Text = "The List will refresh in"
        '
        'lblSeconds
        '
        Me.lblSeconds.Name = "lblSeconds"
        Me.lblSeconds.Size = New System.Drawing.Size(19, 17)
        Me.lblSeconds.Text = "10"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(10, 17)
        Me.ToolStripStatusLabel2.Text = "|"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(64, 17)
        Me.ToolStripStatusLabel3.Text = "List Count:"
        '
        'lblListCount
        '
        Me.lblListCount.Name = "lblListCount"
        Me.lblListCount.Size = New System.Drawing.Size(13, 17)
        Me.lblListCount.Text = "0"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(918, 263)
        Me.Panel1.TabIndex = 1
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ID, Me.tblTasks_ID, Me.TaskName, Me.VmName, Me.TargetFolder, Me.Status, Me.LastStarted, Me.LastEnded})
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(918, 263)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ID
        '
        Me.ID.Text = "ID"
        Me.ID.Width = 0
        '
        'tblTasks_ID
        '
        Me.tblTasks_ID.Text = "tblTasks_ID"
        Me.tblTasks_ID.Width = 0
        '
        'TaskName
        '
        Me.TaskName.Text = "Task Name"
        Me.TaskName.Width = 147
        '
        'VmName
        '
        Me.VmName.Text = "VM Name"
        Me.VmName.Width = 147
        '
        'TargetFolder
        '
        Me.TargetFolder.Text = "Target Folder"
        Me.TargetFolder.Width = 206
        '
        'Status
        '
        Me.Status.Text = "Status"
        Me.Status.Width = 95
        '
        'LastStarted
        '
        Me.LastStarted.Text = "Last Started"
        Me.LastStarted.Width = 145
        '
        'LastEnded
        '
        Me.LastEnded.Text = "Last Ended"
        Me.LastEnded.Width = 143
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddANewTaskToolStripMenuItem, Me.EditTheTaskToolStripMenuItem, Me.EditTheVMPropertiesToolStripMenuItem, Me.ToolStripMenuItem1, Me.BackupthisVMrightnowToolStripMenuItem, Me.BrowseTargetFolderToolStripMenuItem, Me.ToolStripMenuItem2, Me.RefreshTheListToolStripMenuItem, Me.ToolStripMenuItem3, Me.CancelToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(211, 176)
        '
        'AddANewTaskToolStripMenuItem
        '
        Me.AddANewTaskToolStripMenuItem.Name = "AddANewTaskToolStripMenuItem"
        Me.AddANewTaskToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.AddANewTaskToolStripMenuItem.Text = "Add a New Task"
        '
        'EditTheTaskToolStripMenuItem
        '
        Me.EditTheTaskToolStripMenuItem.Name = "EditTheTaskToolStripMenuItem"
        Me.EditTheTaskToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.EditTheTaskToolStripMenuItem.Text = "Edit The Task"
        '
        'EditTheVMPropertiesToolStripMenuItem
        '
        Me.EditTheVMPropertiesToolStripMenuItem.Name = "EditTheVMPropertiesToolStripMenuItem"
        Me.EditTheVMPropertiesToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.EditTheVMPropertiesToolStripMenuItem.Text = "Edit the VM Propersties"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(207, 6)
        '
        'BackupthisVMrightnowToolStripMenuItem
        '
        Me.BackupthisVMrightnowToolStripMenuItem.Name = "BackupthisVMrightnowToolStripMenuItem"
        Me.BackupthisVMrightnowToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.BackupthisVMrightnowToolStripMenuItem.Text = "Backup this VM right now"
        '
        'BrowseTargetFolderToolStripMenuItem
        '
        Me.BrowseTargetFolderToolStripMenuItem.Name = "BrowseTargetFolderToolStripMenuItem"
        Me.BrowseTargetFolderToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.BrowseTargetFolderToolStripMenuItem.Text = "Browse Target Folder"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(207, 6)
        '
        'RefreshTheListToolStripMenuItem
        '
        Me.RefreshTheListToolStripMenuItem.Name = "RefreshTheListToolStripMenuItem"
        Me.RefreshTheListToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.RefreshTheListToolStripMenuItem.Text = "Refresh the List"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(207, 6)
        '
        'CancelToolStripMenuItem
        '
        Me.CancelToolStripMenuItem.Name = "CancelToolStripMenuItem"
        Me.CancelToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.CancelToolStripMenuItem.Text = "Cancel"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'frmVmView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(918, 285)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmVmView"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Active VM View"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ID As System.Windows.Forms.ColumnHeader
    Friend WithEvents tblTasks_ID As System.Windows.Forms.ColumnHeader
    Friend WithEvents VmName As System.Windows.Forms.ColumnHeader
    Friend WithEvents TargetFolder As System.Windows.Forms.ColumnHeader
    Friend WithEvents Status As System.Windows.Forms.ColumnHeader
    Friend WithEvents LastStarted As System.Windows.Forms.ColumnHeader
    Friend WithEvents LastEnded As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TaskName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblSeconds As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents AddANewTaskToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditTheTaskToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditTheVMPropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BackupthisVMrightnowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CancelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshTheListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblListCount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BrowseTargetFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
