' Edits a single row of the tblVMs table in a modal dialog. LoadTheForm resets the controls,
' stores the row ID and order number in labels, fills the controls from the database, and shows
' the dialog only if that load succeeded. Saving validates the required fields, then inserts a new
' row when the ID label holds 0 or updates the row with that ID otherwise. The mbOK flag, set only
' after a successful save, becomes LoadTheForm's result once the dialog closes. Most methods log
' exceptions through ErrorReporting and return False instead of throwing.
Imports System.Data.OleDb
Public Class frmVMEditor
    ''' <summary>
    ''' Passed as the module name to every error-log entry so entries can be traced to this form.
    ''' </summary>
    Private msModuleName As String = "frmVMEditor"
    ''' <summary>
    ''' Only cmdSave_Click sets this to True, and only after a successful save; LoadTheForm reads it
    ''' after ShowDialog returns.
    ''' </summary>
    Private mbOK As Boolean = False
    ''' <summary>
    ''' Checks every required field rather than stopping at the first gap, so all empty controls
    ''' turn pink at once; returns True only when the count stays 0, and False if an exception
    ''' occurs.
    ''' </summary>
    Private Function ValidateControls() As Boolean
        Dim bReturn = False
        Try
            'We use a Error Counter to decide if all Contols are filled out
            Dim iErrorCount = 0
            'If any of the conrols do not have data then color background pink and increment error counter 
            If txtVmName.Text.Trim = "" Then iErrorCount += 1 : txtVmName.BackColor = Color.LightPink Else txtVmName.BackColor = SystemColors.Window
            If cboAutoDelete.Text.Trim = "" Then iErrorCount += 1 : cboAutoDelete.BackColor = Color.LightPink Else cboAutoDelete.BackColor = SystemColors.Window
            If txtCompressionLevel.Text.Trim = "" Then iErrorCount += 1 : txtCompressionLevel.BackColor = Color.LightPink Else txtCompressionLevel.BackColor = SystemColors.Window
            ' The quiesce pair counts as one error when neither button is checked, and both
            ' buttons are coloured.
            If rbDisableQuiesceNo.Checked = False And rbDisableQuiesceYes.Checked = False Then iErrorCount += 1 : rbDisableQuiesceNo.BackColor = Color.LightPink : rbDisableQuiesceYes.BackColor = Color.LightPink Else rbDisableQuiesceNo.BackColor = SystemColors.Window : rbDisableQuiesceYes.BackColor = SystemColors.Window
            If txtTargetFolder.Text.Trim = "" Then iErrorCount += 1 : txtTargetFolder.BackColor = Color.LightPink Else txtTargetFolder.BackColor = SystemColors.Window
            If txtCopiesToKeep.Text.Trim = "" Then iErrorCount += 1 : txtCopiesToKeep.BackColor = Color.LightPink Else txtCopiesToKeep.BackColor = SystemColors.Window
            'the mirror folder is required only if Mirroring is Set to Yes
            If rbMirrorYes.Checked Then
                If txtMirror.Text.Trim = "" Then iErrorCount += 1 : txtMirror.BackColor = Color.LightPink Else txtMirror.BackColor = SystemColors.Window
            Else
                ' Clearing the colour here stops a pink mirror box from lingering after the user
                ' switches mirroring off.
                txtMirror.BackColor = SystemColors.Window
            End If
            bReturn = If(iErrorCount > 0, False, True)
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "ValidateControls", ex.Message, Erl())
        End Try
        Return bReturn
    End Function
    ''' <summary>
    ''' CLng(ID) throws on a non-numeric ID, which is logged, so the form is not shown and the
    ''' result is False.
    ''' </summary>
    Public Function LoadTheForm(ByRef ID As String, ByRef CallingForm As Form, ByVal OrderNumber As Integer) As Boolean
        Dim bReturn = False
        Try
            'Reset the form
            Call ResetForm()
            ' Set after ResetForm because ResetForm zeroes both labels.
            lblID.Text = ID
            lblOrderNumber.Text = CStr(OrderNumber)
            mbOK = False
            'Load other form data if needed
            If LoadFormFromDB(CLng(ID)) Then ShowDialog(CallingForm)
            'Return TRUE only if the user saved
            If mbOK = True Then bReturn = True
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "LoadTheForm", ex.Message, Erl())
        End Try
        Return bReturn
    End Function
    Private Sub ResetForm()
        Try
            lblID.Text = CStr(0)
            txtVmName.Text = ""
            cboAutoDelete.Text = "Never"
            txtCompressionLevel.Text = "5"
            rbDisableQuiesceNo.Checked = True
            txtTargetFolder.Text = ""
            ' The copies-to-keep default comes from giDaysToKeep rather than from a literal.
            txtCopiesToKeep.Text = CStr(giDaysToKeep)
            rbMirrorNo.Checked = True
            txtMirror.Text = ""
            lblOrderNumber.Text = CStr(0)
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "ResetForm", ex.Message, Erl())
        End Try
    End Sub
    ''' <summary>
    ''' Returns True whenever the connection opens and the query runs, even if no row matches; in
    ''' that case the controls keep ResetForm's defaults. Each row read overwrites the controls, so
    ''' the last row read wins.
    ''' </summary>
    Private Function LoadFormFromDB(ByVal ID As Long) As Boolean
        Dim oConn As New OleDbConnection
        Dim myCommand As New OleDbCommand
        Dim myReader As OleDbDataReader
        Dim bReturn As Boolean = False
        Try
            lblID.Text = CStr(ID)
            If ConnectToDatabase(oConn, "") Then
                'Build the SQL string
                Dim strSQL = ""
                strSQL += " SELECT * "
                strSQL += " FROM tblVMs  "
                strSQL += " WHERE (((tblVMs.ID)= " & ID & "))  "
                myCommand = New OleDbCommand(strSQL, oConn)
                myReader = myCommand.ExecuteReader()
                While myReader.Read
                    txtVmName.Text = myReader("VMName").ToString
                    cboAutoDelete.Text = myReader("AutoDelete").ToString
                    txtCompressionLevel.Text = myReader("CompressionLevel").ToString
                    ' DisableQuiesce is compared as text, so a value other than "False" or "True"
                    ' leaves both buttons unchecked, and ValidateControls then flags them.
                    rbDisableQuiesceNo.Checked = If(myReader("DisableQuiesce").ToString = "False", True, False)
                    rbDisableQuiesceYes.Checked = If(myReader("DisableQuiesce").ToString = "True", True, False)
                    txtTargetFolder.Text = myReader("TargetFolder").ToString
                    txtCopiesToKeep.Text = myReader("CopiesToKeep").ToString
                    ' Only the Yes button is set; when DoMirror is False, rbMirrorNo stays checked
                    ' from ResetForm. CBool fails on a null value, which sends control to the
                    ' Catch and returns False.
                    rbMirrorYes.Checked = CBool(myReader("DoMirror"))
                    txtMirror.Text = myReader("MirrorTarget").ToString
                End While
                myReader = Nothing
                bReturn = True
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "LoadFormFromDB", ex.Message, Erl())
        Finally
            ' The Finally block runs on success and on error, closing the connection only if it
            ' was opened.
            myCommand.Dispose()
            myCommand = Nothing
            If oConn.State = ConnectionState.Open Then oConn.Close()
            oConn = Nothing
        End Try
        Return bReturn
    End Function
    ''' <summary>
    ''' An ID label of 0 selects INSERT; any other value updates that row. For example, "12" yields
    ''' WHERE ID = 12. Returns True once ExecuteNonQuery completes.
    ''' </summary>
    Private Function SaveTheForm() As Boolean
        Dim oConn As New OleDbConnection
        Dim myCommand As New OleDbCommand
        Dim bReturn As Boolean = False
        Try
            If ConnectToDatabase(oConn, "") Then
                'Build the SQL string
                Dim strSQL = ""
                If CDbl(lblID.Text) = 0 Then
                    strSQL += " INSERT INTO tblVMs "
                    strSQL += " ([VMName], [AutoDelete], [CompressionLevel], [DisableQuiesce], [TargetFolder], [CopiesToKeep], [DoMirror], [MirrorTarget], [OrderNumber])  "
                    strSQL += " VALUES (@VMName, @AutoDelete, @CompressionLevel, @DisableQuiesce, @TargetFolder, @CopiesToKeep, @DoMirror, @MirrorTarget, @OrderNumber)  "
                Else
                    strSQL += " UPDATE tblVMs SET "
                    strSQL += "  VMName = @VMName "
                    strSQL += ", AutoDelete = @AutoDelete "
                    strSQL += ", CompressionLevel = @CompressionLevel "
                    strSQL += ", DisableQuiesce = @DisableQuiesce "
                    strSQL += ", TargetFolder = @TargetFolder "
                    strSQL += ", CopiesToKeep = @CopiesToKeep "
                    strSQL += ", DoMirror = @DoMirror "
                    strSQL += ", MirrorTarget = @MirrorTarget "
                    strSQL += ", OrderNumber = @OrderNumber "
                    strSQL += " WHERE ID = " & lblID.Text & "  "
                End If
                ' OleDb matches parameters by position, not by name, so the AddWithValue order
                ' below must match the placeholder order. Both statements use the same order.
                myCommand = New OleDbCommand(strSQL, oConn)
                With myCommand
                    .Parameters.AddWithValue("@VMName", txtVmName.Text)
                    .Parameters.AddWithValue("@AutoDelete", cboAutoDelete.Text)
                    .Parameters.AddWithValue("@CompressionLevel", txtCompressionLevel.Text)
                    ' Only the Yes button's state is stored; a stored False is read back by
                    ' LoadFormFromDB's "False" text check.
                    .Parameters.AddWithValue("@DisableQuiesce", rbDisableQuiesceYes.Checked)
                    .Parameters.AddWithValue("@TargetFolder", txtTargetFolder.Text)
                    .Parameters.AddWithValue("@CopiesToKeep", txtCopiesToKeep.Text)
                    .Parameters.AddWithValue("@DoMirror", rbMirrorYes.Checked)
                    .Parameters.AddWithValue("@MirrorTarget", txtMirror.Text)
                    .Parameters.AddWithValue("@OrderNumber", lblOrderNumber.Text)
                End With
                myCommand.ExecuteNonQuery()
                bReturn = True
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "SaveTheForm", ex.Message, Erl())
        Finally
            myCommand.Dispose()
            myCommand = Nothing
            If oConn.State = ConnectionState.Open Then oConn.Close()
            oConn = Nothing
        End Try
        Return bReturn
    End Function
    ''' <summary>
    ''' When validation or saving fails, the form stays open so the user can correct it; mbOK is set
    ''' before Close so LoadTheForm returns True.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            If ValidateControls() Then
                If SaveTheForm() Then
                    mbOK = True
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "cmdSave_Click", ex.Message, Erl())
        End Try
    End Sub
    ''' <summary>
    ''' Clearing mbOK makes LoadTheForm return False even if an earlier state had set it.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        mbOK = False
        Me.Close()
    End Sub
    Private Sub cmdTarget_Click(sender As Object, e As EventArgs) Handles cmdTarget.Click
        Try
            ' Cancelling the folder browser leaves the current path unchanged; the mirror button
            ' shares this dialog.
            If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then txtTargetFolder.Text = FolderBrowserDialog1.SelectedPath
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "cmdTarget_Click", ex.Message, Erl())
        End Try
    End Sub
    Private Sub cmdMirror_Click(sender As Object, e As EventArgs) Handles cmdMirror.Click
        Try
            If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then txtMirror.Text = FolderBrowserDialog1.SelectedPath
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "cmdMirror_Click", ex.Message, Erl())
        End Try
    End Sub
    Private Sub frmVMEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
    Private Sub rbMirrorYes_CheckedChanged(sender As Object, e As EventArgs) Handles rbMirrorYes.CheckedChanged
        ' CheckedChanged fires on both checking and unchecking Yes, so choosing No disables the
        ' mirror box and button. The mirror text is not cleared and is still saved.
        txtMirror.Enabled = rbMirrorYes.Checked
        cmdMirror.Enabled = rbMirrorYes.Checked
    End Sub
End Class
