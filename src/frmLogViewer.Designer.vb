<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogViewer))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblTaskName = New System.Windows.Forms.Label()
        Me.lblVmName = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtResult = New System.Windows.Forms.TextBox()
        Me.lblTimeEnded = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblTimeStarted = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblLogCreationTime = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblSizeOfFile = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblTargetFolder = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblBackupWorked = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Task Name"
        '
        'lblTaskName
        '
        Me.lblTaskName.AutoSize = True
        Me.lblTaskName.Location = New System.Drawing.Point(116, 13)
        Me.lblTaskName.Name = "lblTaskName"
        Me.lblTaskName.Size = New System.Drawing.Size(27, 13)
        Me.lblTaskName.TabIndex = 1
        Me.lblTaskName.Text = "N/A"
        '
        'lblVmName
        '
        Me.lblVmName.AutoSize = True
        Me.lblVmName.Location = New System.Drawing.Point(116, 39)
        Me.lblVmName.Name = "lblVmName"
        Me.lblVmName.Size = New System.Drawing.Size(27, 13)
        Me.lblVmName.TabIndex = 3
        Me.lblVmName.Text = "N/A"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 39)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "VM Name"
        '
        'txtResult
        '
        Me.txtResult.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResult.Location = New System.Drawing.Point(12, 169)
        Me.txtResult.Multiline = True
        Me.txtResult.Name = "txtResult"
        Me.txtResult.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtResult.Size = New System.Drawing.Size(725, 337)
        Me.txtResult.TabIndex = 10
        '
        'lblTimeEnded
        '
        Me.lblTimeEnded.AutoSize = True
        Me.lblTimeEnded.Location = New System.Drawing.Point(461, 65)
        Me.lblTimeEnded.Name = "lblTimeEnded"
        Me.lblTimeEnded.Size = New System.Drawing.Size(27, 13)
        Me.lblTimeEnded.TabIndex = 15
        Me.lblTimeEnded.Text = "N/A"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(354, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "End Time"
        '
        'lblTimeStarted
        '
        Me.lblTimeStarted.AutoSize = True
        Me.lblTimeStarted.Location = New System.Drawing.Point(461, 39)
        Me.lblTimeStarted.Name = "lblTimeStarted"
        Me.lblTimeStarted.Size = New System.Drawing.Size(27, 13)
        Me.lblTimeStarted.TabIndex = 13
        Me.lblTimeStarted.Text = "N/A"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(354, 39)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Start Time"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(9, 153)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Backup Result"
        '
        'lblLogCreationTime
        '
        Me.lblLogCreationTime.AutoSize = True
        Me.lblLogCreationTime.Location = New System.Drawing.Point(461, 13)
        Me.lblLogCreationTime.Name = "lblLogCreationTime"
        Me.lblLogCreationTime.Size = New System.Drawing.Size(110, 13)
        Me.lblLogCreationTime.TabIndex = 21
        Me.lblLogCreationTime.Text = "0000/00/00 00:00:00"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(354, 13)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(93, 13)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Log Creation Time"
        '
        'lblSizeOfFile
        '
        Me.lblSizeOfFile.AutoSize = True
        Me.lblSizeOfFile.Location = New System.Drawing.Point(116, 65)
        Me.lblSizeOfFile.Name = "lblSizeOfFile"
        Me.lblSizeOfFile.Size = New System.Drawing.Size(27, 13)
        Me.lblSizeOfFile.TabIndex = 19
        Me.lblSizeOfFile.Text = "N/A"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(9, 65)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(58, 13)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Size of File"
        '
        'lblTargetFolder
        '
        Me.lblTargetFolder.AutoSize = True
        Me.lblTargetFolder.Location = New System.Drawing.Point(116, 91)
        Me.lblTargetFolder.Name = "lblTargetFolder"
        Me.lblTargetFolder.Size = New System.Drawing.Size(27, 13)
        Me.lblTargetFolder.TabIndex = 17
        Me.lblTargetFolder.Text = "N/A"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(9, 91)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(70, 13)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "Target Folder"
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Location = New System.Drawing.Point(116, 117)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(27, 13)
        Me.lblFileName.TabIndex = 24
        Me.lblFileName.Text = "N/A"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 117)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "File Name"
        '
        'lblBackupWorked
        '
        Me.lblBackupWorked.AutoSize = True
        Me.lblBackupWorked.Location = New System.Drawing.Point(461, 91)
        Me.lblBackupWorked.Name = "lblBackupWorked"
        Me.lblBackupWorked.Size = New System.Drawing.Size(27, 13)
        Me.lblBackupWorked.TabIndex = 32
        Me.lblBackupWorked.Text = "N/A"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(354, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 13)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Backup Worked"
        '
        'frmLogViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(751, 521)
        Me.Controls.Add(Me.lblBackupWorked)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblLogCreationTime)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblSizeOfFile)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblTargetFolder)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.lblTimeEnded)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblTimeStarted)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtResult)
        Me.Controls.Add(Me.lblVmName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblTaskName)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLogViewer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Log Viewer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTaskName As System.Windows.Forms.Label
    Friend WithEvents lblVmName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtResult As System.Windows.Forms.TextBox
    Friend WithEvents lblTimeEnded As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblTimeStarted As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblLogCreationTime As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblSizeOfFile As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblTargetFolder As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblBackupWorked As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
