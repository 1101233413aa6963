<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditVM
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditVM))
        Me.GroupBoxTask = New System.Windows.Forms.GroupBox()
        Me.cboAutoDelete = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmdTarget = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtCopiesToKeep = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.rbDisableQuiesceNo = New System.Windows.Forms.RadioButton()
        Me.txtTargetFolder = New System.Windows.Forms.TextBox()
        Me.rbDisableQuiesceYes = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtCompressionLevel = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtVmName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.lblID = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbMirrorNo = New System.Windows.Forms.RadioButton()
        Me.rbMirrorYes = New System.Windows.Forms.RadioButton()
        Me.cmdMirror = New System.Windows.Forms.Button()
        Me.txtMirror = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblSubID = New System.Windows.Forms.Label()
        Me.GroupBoxTask.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxTask
        '
        Me.GroupBoxTask.Controls.Add(Me.cboAutoDelete)
        Me.GroupBoxTask.Controls.Add(Me.Label13)
        Me.GroupBoxTask.Controls.Add(Me.cmdTarget)
        Me.GroupBoxTask.Controls.Add(Me.Label12)
        Me.GroupBoxTask.Controls.Add(Me.txtCopiesToKeep)
        Me.GroupBoxTask.Controls.Add(Me.Label14)
        Me.GroupBoxTask.Controls.Add(Me.rbDisableQuiesceNo)
        Me.GroupBoxTask.Controls.Add(Me.txtTargetFolder)
        Me.GroupBoxTask.Controls.Add(Me.rbDisableQuiesceYes)
        Me.GroupBoxTask.Controls.Add(Me.Label8)
        Me.GroupBoxTask.Controls.Add(Me.txtCompressionLevel)
        Me.GroupBoxTask.Controls.Add(Me.Label5)
        Me.GroupBoxTask.Controls.Add(Me.Label4)
        Me.GroupBoxTask.Controls.Add(Me.txtVmName)
        Me.GroupBoxTask.Controls.Add(Me.Label3)
        Me.GroupBoxTask.Location = New System.Drawing.Point(12, 12)
        Me.GroupBoxTask.Name = "GroupBoxTask"
        Me.GroupBoxTask.Size = New System.Drawing.Size(400, 188)
        Me.GroupBoxTask.TabIndex = 44
        Me.GroupBoxTask.TabStop = False
        Me.GroupBoxTask.Text = "Task Properties"
        '
        'cboAutoDelete
        '
        Me.cboAutoDelete.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutoDelete.FormattingEnabled = True
        Me.cboAutoDelete.Items.AddRange(New Object() {"Never", "Tonight", "TomorrowNight", "In3days", "In1Week", "In2Weeks", "In1Month"})
        Me.cboAutoDelete.Location = New System.Drawing.Point(107, 57)
        Me.cboAutoDelete.Name = "cboAutoDelete"
        Me.cboAutoDelete.Size = New System.Drawing.Size(111, 21)
        Me.cboAutoDelete.TabIndex = 50
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(156, 151)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(221, 13)
        Me.Label13.TabIndex = 48
        Me.Label13.Text = "(How many copies of backup to keep on HD)"
        '
        'cmdTarget
        '
        Me.cmdTarget.Location = New System.Drawing.Point(367, 114)
        Me.cmdTarget.Name = "cmdTarget"
        Me.cmdTarget.Size = New System.Drawing.Size(16, 23)
        Me.cmdTarget.TabIndex = 8
        Me.cmdTarget.Text = "<"
        Me.cmdTarget.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(17, 119)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(70, 13)
        Me.Label12.TabIndex = 45
        Me.Label12.Text = "Target Folder"
        '
        'txtCopiesToKeep
        '
        Me.txtCopiesToKeep.Location = New System.Drawing.Point(107, 148)
        Me.txtCopiesToKeep.Name = "txtCopiesToKeep"
        Me.txtCopiesToKeep.Size = New System.Drawing.Size(43, 20)
        Me.txtCopiesToKeep.TabIndex = 4
        Me.txtCopiesToKeep.Text = "2"
        Me.txtCopiesToKeep.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(17, 151)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(79, 13)
        Me.Label14.TabIndex = 46
        Me.Label14.Text = "Copies to Keep"
        '
        'rbDisableQuiesceNo
        '
        Me.rbDisableQuiesceNo.AutoSize = True
        Me.rbDisableQuiesceNo.Location = New System.Drawing.Point(257, 88)
        Me.rbDisableQuiesceNo.Name = "rbDisableQuiesceNo"
        Me.rbDisableQuiesceNo.Size = New System.Drawing.Size(120, 17)
        Me.rbDisableQuiesceNo.TabIndex = 6
        Me.rbDisableQuiesceNo.TabStop = True
        Me.rbDisableQuiesceNo.Text = "No (Recommended)"
        Me.rbDisableQuiesceNo.UseVisualStyleBackColor = True
        '
        'txtTargetFolder
        '
        Me.txtTargetFolder.Location = New System.Drawing.Point(107, 116)
        Me.txtTargetFolder.Name = "txtTargetFolder"
        Me.txtTargetFolder.Size = New System.Drawing.Size(257, 20)
        Me.txtTargetFolder.TabIndex = 7
        '
        'rbDisableQuiesceYes
        '
        Me.rbDisableQuiesceYes.AutoSize = True
        Me.rbDisableQuiesceYes.Location = New System.Drawing.Point(107, 88)
        Me.rbDisableQuiesceYes.Name = "rbDisableQuiesceYes"
        Me.rbDisableQuiesceYes.Size = New System.Drawing.Size(145, 17)
        Me.rbDisableQuiesceYes.TabIndex = 5
        Me.rbDisableQuiesceYes.TabStop = True
        Me.rbDisableQuiesceYes.Text = "Yes (NOT recommended)"
        Me.rbDisableQuiesceYes.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(17, 90)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(84, 13)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "Disable Quiesce"
        '
        'txtCompressionLevel
        '
        Me.txtCompressionLevel.Location = New System.Drawing.Point(328, 57)
        Me.txtCompressionLevel.Name = "txtCompressionLevel"
        Me.txtCompressionLevel.Size = New System.Drawing.Size(52, 20)
        Me.txtCompressionLevel.TabIndex = 3
        Me.txtCompressionLevel.Text = "5"
        Me.txtCompressionLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(226, 60)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 13)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "Compression Level"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 13)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Auto Delete"
        '
        'txtVmName
        '
        Me.txtVmName.Location = New System.Drawing.Point(107, 27)
        Me.txtVmName.Name = "txtVmName"
        Me.txtVmName.Size = New System.Drawing.Size(273, 20)
        Me.txtVmName.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "VM Name"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(101, 321)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(88, 23)
        Me.cmdCancel.TabIndex = 46
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(212, 321)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(88, 23)
        Me.cmdSave.TabIndex = 45
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'lblID
        '
        Me.lblID.AutoSize = True
        Me.lblID.Location = New System.Drawing.Point(22, 326)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(13, 13)
        Me.lblID.TabIndex = 50
        Me.lblID.Text = "0"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbMirrorNo)
        Me.GroupBox1.Controls.Add(Me.rbMirrorYes)
        Me.GroupBox1.Controls.Add(Me.cmdMirror)
        Me.GroupBox1.Controls.Add(Me.txtMirror)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 206)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 97)
        Me.GroupBox1.TabIndex = 51
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Mirror"
        '
        'rbMirrorNo
        '
        Me.rbMirrorNo.AutoSize = True
        Me.rbMirrorNo.Location = New System.Drawing.Point(239, 19)
        Me.rbMirrorNo.Name = "rbMirrorNo"
        Me.rbMirrorNo.Size = New System.Drawing.Size(83, 17)
        Me.rbMirrorNo.TabIndex = 54
        Me.rbMirrorNo.Text = "Not Needed"
        Me.rbMirrorNo.UseVisualStyleBackColor = True
        '
        'rbMirrorYes
        '
        Me.rbMirrorYes.AutoSize = True
        Me.rbMirrorYes.Checked = True
        Me.rbMirrorYes.Location = New System.Drawing.Point(107, 19)
        Me.rbMirrorYes.Name = "rbMirrorYes"
        Me.rbMirrorYes.Size = New System.Drawing.Size(114, 17)
        Me.rbMirrorYes.TabIndex = 53
        Me.rbMirrorYes.TabStop = True
        Me.rbMirrorYes.Text = "Mirror to this Folder"
        Me.rbMirrorYes.UseVisualStyleBackColor = True
        '
        'cmdMirror
        '
        Me.cmdMirror.Location = New System.Drawing.Point(367, 50)
        Me.cmdMirror.Name = "cmdMirror"
        Me.cmdMirror.Size = New System.Drawing.Size(16, 23)
        Me.cmdMirror.TabIndex = 52
        Me.cmdMirror.Text = "<"
        Me.cmdMirror.UseVisualStyleBackColor = True
        '
        'txtMirror
        '
        Me.txtMirror.Location = New System.Drawing.Point(107, 52)
        Me.txtMirror.Name = "txtMirror"
        Me.txtMirror.Size = New System.Drawing.Size(257, 20)
        Me.txtMirror.TabIndex = 51
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 51
        Me.Label1.Text = "Mirror Target"
        '
        'lblSubID
        '
        Me.lblSubID.AutoSize = True
        Me.lblSubID.Location = New System.Drawing.Point(372, 326)
        Me.lblSubID.Name = "lblSubID"
        Me.lblSubID.Size = New System.Drawing.Size(13, 13)
        Me.lblSubID.TabIndex = 51
        Me.lblSubID.Text = "0"
        '
        'frmEditVM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(426, 384)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblSubID)
        Me.Controls.Add(Me.lblID)
        Me.Controls.Add(Me.GroupBoxTask)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditVM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Modify VM"
        Me.GroupBoxTask.ResumeLayout(False)
        Me.GroupBoxTask.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBoxTask As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmdTarget As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtCopiesToKeep As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents rbDisableQuiesceNo As System.Windows.Forms.RadioButton
    Friend WithEvents txtTargetFolder As System.Windows.Forms.TextBox
    Friend WithEvents rbDisableQuiesceYes As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtCompressionLevel As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtVmName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cboAutoDelete As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdMirror As System.Windows.Forms.Button
    Friend WithEvents txtMirror As System.Windows.Forms.TextBox
    Friend WithEvents rbMirrorNo As System.Windows.Forms.RadioButton
    Friend WithEvents rbMirrorYes As System.Windows.Forms.RadioButton
    Friend WithEvents lblSubID As System.Windows.Forms.Label
End Class
