' Edits one row of tblVMs in a modal dialog. A caller runs LoadTheForm, which clears the controls,
' fills them from the row with the given ID and shows the form. Two buttons fill the folder boxes
' through a shared folder picker. Save checks the required fields, then inserts or updates the
' row, where an ID label of 0 means a new row. The flag mbOK carries the outcome from the Save
' handler back to LoadTheForm after ShowDialog returns, and most methods log caught exceptions
' through ErrorReporting instead of throwing.
Imports System.Data
Imports System.Data.OleDb
Public Class frmEditVM
    ''' <summary>
    ''' Passed as the module label with each error log entry, so entries can be traced to this form.
    ''' </summary>
    Private msModuleName As String = "frmEditVM"
    ''' <summary>
    ''' Set True only by a successful save and read by LoadTheForm after the dialog closes;
    ''' cancelling or closing the window leaves it False.
    ''' </summary>
    Private mbOK As Boolean = False
#Region " Validate Controls"
    ''' <summary>
    ''' Marks each blank required input pink and counts it, and resets valid ones to the window
    ''' colour so highlights from an earlier failed attempt clear. For example, with mirroring set
    ''' to Yes and txtMirror blank, the count is 1 and the result is False. Returns True only with
    ''' zero errors, and False if anything throws.
    ''' </summary>
    Private Function ValidateControls() As Boolean
        Dim bState As Boolean = False
        Try
            Dim iErrors As Integer = 0

            If txtVmName.Text.Trim = "" Then
                iErrors += 1
                txtVmName.BackColor = Color.LightPink
            Else
                txtVmName.BackColor = System.Drawing.SystemColors.Window
            End If

            If cboAutoDelete.Text.Trim = "" Then
                iErrors += 1
                cboAutoDelete.BackColor = Color.LightPink
            Else
                cboAutoDelete.BackColor = System.Drawing.SystemColors.Window
            End If

            If txtCompressionLevel.Text.Trim = "" Then
                iErrors += 1
                txtCompressionLevel.BackColor = Color.LightPink
            Else
                txtCompressionLevel.BackColor = System.Drawing.SystemColors.Window
            End If

            ' Either radio button counts as an answer. Both end up unchecked when the loaded
            ' DisableQuiesce value is neither "True" nor "False".
            If (rbDisableQuiesceNo.Checked = False) And (rbDisableQuiesceYes.Checked = False) Then
                iErrors += 1
                rbDisableQuiesceNo.BackColor = Color.LightPink
                rbDisableQuiesceYes.BackColor = Color.LightPink
            Else
                rbDisableQuiesceNo.BackColor = System.Drawing.SystemColors.Window
                rbDisableQuiesceYes.BackColor = System.Drawing.SystemColors.Window
            End If

            If (txtTargetFolder.Text.Trim = "") Then
                iErrors += 1
                txtTargetFolder.BackColor = Color.LightPink
            Else
                txtTargetFolder.BackColor = System.Drawing.SystemColors.Window
            End If

            If txtCopiesToKeep.Text.Trim = "" Then
                iErrors += 1
                txtCopiesToKeep.BackColor = Color.LightPink
            Else
                txtCopiesToKeep.BackColor = System.Drawing.SystemColors.Window
            End If

            If (rbMirrorYes.Checked) Then
                If (txtMirror.Text.Trim = "") Then
                    iErrors += 1
                    txtMirror.BackColor = Color.LightPink
                Else
                    txtMirror.BackColor = System.Drawing.SystemColors.Window
                End If
            End If

            bState = (iErrors = 0)

        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "ValidateControls", ex.Message, Erl())
        End Try
        Return bState
    End Function
#End Region
#Region " Reset Form"
    ''' <summary>
    ''' Returns True only if the user saved. ID is the tblVMs key as text, with "0" for a new row,
    ''' and TaskID becomes the row's tblTasks_ID. The form is shown only after the load succeeds. A
    ''' non-numeric ID fails when converted to Long for LoadFormFromDB, so the method logs the error
    ''' and returns False without showing anything.
    ''' </summary>
    Public Function LoadTheForm(ByRef ID As String, ByVal TaskID As Long, ByRef CallingForm As Form) As Boolean
        Dim bState As Boolean = False

        Try
            ResetForm()

            lblID.Text = ID
            lblSubID.Text = TaskID
            ' Cleared before showing, so a result from an earlier use of this instance cannot
            ' carry into this call.
            mbOK = False

            If LoadFormFromDB(ID) Then
                Me.ShowDialog(CallingForm)
            End If

            If mbOK Then
                bState = True
            End If

        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "LoadTheForm", ex.Message, Erl())
        End Try
        Return bState
    End Function

    ''' <summary>
    ''' Puts the form into its new-row state: both ID labels at 0, which SaveTheForm treats as
    ''' INSERT, plus default values for every input.
    ''' </summary>
    Private Sub ResetForm()
        Try
            lblID.Text = 0
            lblSubID.Text = 0

            txtVmName.Text = ""
            cboAutoDelete.Text = "Never"
            txtCompressionLevel.Text = "5"
            rbDisableQuiesceNo.Checked = True
            txtTargetFolder.Text = ""
            txtCopiesToKeep.Text = giDaysToKeep

            ' If Yes was checked, checking No unchecks it, which fires rbMirrorYes_CheckedChanged
            ' and disables the mirror box and button.
            rbMirrorNo.Checked = True
            txtMirror.Text = ""

        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "ResetForm", ex.Message, Erl())
        End Try
    End Sub
#End Region
#Region " Load From DB"
    ''' <summary>
    ''' Copies the matching tblVMs row into the controls. When no row matches, such as for ID 0, the
    ''' reset defaults stay. Because ID is a Long, only a number reaches the concatenated SQL.
    ''' </summary>
    Private Function LoadFormFromDB(ByVal ID As Long) As Boolean
        Dim bState As Boolean = False
        Dim oDBConn As New OleDb.OleDbConnection
        Dim oCommand As New OleDb.OleDbCommand
        Dim oReader As OleDbDataReader
        Dim sSQL As String

        Try
            lblID.Text = ID
            If ConnectToDatabase(oDBConn, "") Then
                sSQL = ""
                sSQL &= " SELECT * "
                sSQL &= " FROM tblVMs  "
                sSQL &= " WHERE (((tblVMs.ID)= " & ID & "))  "
                oCommand = New OleDb.OleDbCommand(sSQL, oDBConn)
                oReader = oCommand.ExecuteReader
                ' If several rows came back, each would overwrite the controls, leaving the last
                ' one shown.
                Do While oReader.Read()
                    txtVmName.Text = oReader("VMName").ToString
                    cboAutoDelete.Text = oReader("AutoDelete").ToString
                    txtCompressionLevel.Text = oReader("CompressionLevel").ToString
                    ' A null DisableQuiesce gives an empty string here, so both buttons end
                    ' unchecked and ValidateControls will flag the pair.
                    rbDisableQuiesceNo.Checked = (oReader("DisableQuiesce").ToString = "False")
                    rbDisableQuiesceYes.Checked = (oReader("DisableQuiesce").ToString = "True")
                    txtTargetFolder.Text = oReader("TargetFolder").ToString
                    txtCopiesToKeep.Text = oReader("CopiesToKeep").ToString
                    ' CBool throws on a null DoMirror, which sends control to the Catch. The
                    ' method then returns False and the dialog is not shown.
                    rbMirrorYes.Checked = CBool(oReader("DoMirror"))
                    txtMirror.Text = oReader("MirrorTarget").ToString
                Loop
                oReader = Nothing
            End If
            ' Reached whether or not the connection opened, so a failed connection still shows the
            ' dialog with the reset defaults.
            bState = True
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "LoadFormFromDB", ex.Message, Erl())

        Finally
            oCommand.Dispose()
            oCommand = Nothing

            If oDBConn.State = ConnectionState.Open Then
                oDBConn.Close()
            End If
            oDBConn = Nothing

        End Try
        Return bState
    End Function

#End Region
#Region " Save To DB"
    ''' <summary>
    ''' Writes the controls back to tblVMs, choosing INSERT when lblID is 0 and an UPDATE of that ID
    ''' otherwise. Returns True only when the connection opened and the statement ran without error.
    ''' </summary>
    Private Function SaveTheForm() As Boolean
        Dim bState As Boolean = False
        Dim oDBConn As New OleDb.OleDbConnection
        Dim oCommand As New OleDb.OleDbCommand
        Dim sSQL As String

        Try
            If ConnectToDatabase(oDBConn, "") Then
                sSQL = ""
                If lblID.Text = 0 Then
                    sSQL &= " INSERT INTO tblVMs "
                    sSQL &= " ([tblTasks_ID], [VMName], [AutoDelete], [CompressionLevel], [DisableQuiesce], [TargetFolder], [CopiesToKeep], [DoMirror], [MirrorTarget])  "
                    sSQL &= " VALUES (?,?,?,?,?,?,?,?,?)  "
                Else
                    sSQL &= " UPDATE tblVMs SET "
                    sSQL &= " tblTasks_ID = ? "
                    sSQL &= ", VMName = ? "
                    sSQL &= ", AutoDelete = ? "
                    sSQL &= ", CompressionLevel = ? "
                    sSQL &= ", DisableQuiesce = ? "
                    sSQL &= ", TargetFolder = ? "
                    sSQL &= ", CopiesToKeep = ? "
                    sSQL &= ", DoMirror = ? "
                    sSQL &= ", MirrorTarget = ? "
                    sSQL &= " WHERE ID = ?  "
                End If

                oCommand = New OleDb.OleDbCommand(sSQL, oDBConn)

                ' OleDb binds ? placeholders by position, not by name, so these adds must keep the
                ' same order as the columns in both statements. The ID is added last, and only for
                ' UPDATE, to fill the WHERE clause.
                With oCommand
                    .Parameters.AddWithValue("tblTasks_ID", MakeZeroIfNull(lblSubID.Text, ""))
                    .Parameters.AddWithValue("VMName", txtVmName.Text)
                    .Parameters.AddWithValue("AutoDelete", cboAutoDelete.Text)
                    .Parameters.AddWithValue("CompressionLevel", txtCompressionLevel.Text)
                    .Parameters.AddWithValue("DisableQuiesce", rbDisableQuiesceYes.Checked)
                    .Parameters.AddWithValue("TargetFolder", txtTargetFolder.Text)
                    .Parameters.AddWithValue("CopiesToKeep", txtCopiesToKeep.Text)

                    .Parameters.AddWithValue("DoMirror", rbMirrorYes.Checked)
                    .Parameters.AddWithValue("MirrorTarget", txtMirror.Text)
                    If lblID.Text <> 0 Then
                        .Parameters.AddWithValue("ID", lblID.Text)
                    End If

                End With

                oCommand.ExecuteNonQuery()

                bState = True
            End If

        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "SaveTheForm", ex.Message, Erl())
        Finally
            oCommand.Dispose()
            oCommand = Nothing

            If oDBConn.State = ConnectionState.Open Then
                oDBConn.Close()
            End If
            oDBConn = Nothing
        End Try
        Return bState
    End Function
#End Region
#Region " Save and Cancel Buttons"
    ''' <summary>
    ''' Saves only when validation passes. On success it sets mbOK and closes, which ends ShowDialog
    ''' in LoadTheForm; a failed save leaves the form open for another attempt.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            If Me.ValidateControls Then
                If Me.SaveTheForm Then
                    mbOK = True
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "cmdSave_Click", ex.Message, Erl())
        End Try
    End Sub

    ''' <summary>
    ''' Closing with mbOK False makes LoadTheForm return False.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        mbOK = False
        Me.Close()
    End Sub
#End Region
#Region " Get Folder"
    ''' <summary>
    ''' Cancelling the picker leaves the current text unchanged. Both folder buttons share
    ''' FolderBrowserDialog1, whose SelectedPath persists between calls, so it may open at the
    ''' folder last picked for either box.
    ''' </summary>
    Private Sub cmdTarget_Click(sender As System.Object, e As System.EventArgs) Handles cmdTarget.Click
        Try
            If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtTargetFolder.Text = FolderBrowserDialog1.SelectedPath
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "cmdTarget_Click", ex.Message, Erl())
        End Try
    End Sub

    Private Sub cmdMirror_Click(sender As System.Object, e As System.EventArgs) Handles cmdMirror.Click
        Try
            If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtMirror.Text = FolderBrowserDialog1.SelectedPath
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "cmdMirror_Click", ex.Message, Erl())
        End Try
    End Sub
#End Region

    Private Sub frmEditVM_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Keeps the mirror inputs usable only while mirroring is on, matching ValidateControls, which
    ''' requires txtMirror only in that case. Fires during reset and during the database load
    ''' whenever the Yes state changes.
    ''' </summary>
    Private Sub rbMirrorYes_CheckedChanged(sender As Object, e As EventArgs) Handles rbMirrorYes.CheckedChanged
        txtMirror.Enabled = rbMirrorYes.Checked
        cmdMirror.Enabled = rbMirrorYes.Checked
    End Sub
End Class
