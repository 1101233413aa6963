' Shows one backup log record in a modal dialog. A caller passes a log ID to LoadTheForm, which
' first resets the display fields to "N/A" and then fills them from a query joining tblLogs to
' tblVMs. It then shows the form modally over the calling form. Errors are written to the error
' log instead of being raised, so the dialog can still open showing the placeholders.
Imports System.Data.OleDb

Public Class frmLogViewer

    Dim msModuleName As String = "frmLogViewer"

    Private Sub ClearForm()

        lblTaskName.Text = "N/A"
        lblVmName.Text = "N/A"
        lblSizeOfFile.Text = "N/A"
        lblTargetFolder.Text = "N/A"
        lblLogCreationTime.Text = "N/A"
        lblTimeStarted.Text = "N/A"
        lblTimeEnded.Text = "N/A"
        txtResult.Text = "N/A"

    End Sub

    Public Function LoadTheForm(ByRef ID As String, ByRef CallingForm As Form) As Boolean

        LoadTheForm = False

        Try

            Call ClearForm()


            Call LoadTheControls(ID)
            txtResult.SelectionStart = txtResult.Text.Length
            ' ShowDialog blocks until the user closes the form, so LoadTheForm returns only after
            ' that.
            Me.ShowDialog(CallingForm)

        Catch Ex As Exception

            Call WriteToErrorLog(msModuleName, "LoadTheForm", Ex.Message, Erl())

        End Try

    End Function

    Private Sub LoadTheControls(ByRef ID As String)

        Dim lcn As OleDbConnection = New OleDbConnection
        Dim lcmd As OleDbCommand = New OleDbCommand

        Try

            ' If no connection is made, every field keeps the "N/A" text set by ClearForm.
            If ConnectToDatabase(lcn, "") Then

                Dim lsSql As String = ""

                lsSql &= " SELECT tblLogs.ID, tblVMs.VMName, tblLogs.SizeOfFile, tblVMs.TargetFolder, tblLogs.CreationDate, tblVMs.DateTimeStarted, tblVMs.DateTimeEnded, tblLogs.BackupResult, tblLogs.FileName, tblLogs.Success  "
                lsSql &= " FROM tblVMs INNER JOIN tblLogs ON tblVMs.ID = tblLogs.tblVMs_ID "
                ' OleDb binds "?" placeholders by position, so the "@ID" name added below is not
                ' what matches it.
                lsSql &= " WHERE (((tblLogs.ID)=?)); "

                lcmd = New OleDbCommand(lsSql, lcn)
                lcmd.Parameters.AddWithValue("@ID", ID)
                Dim dr = lcmd.ExecuteReader()

                ' With several matching rows, each pass overwrites the fields and the last row
                ' wins; with none, the placeholders stay.
                While dr.Read()

                    lblTaskName.Text = ""
                    lblVmName.Text = dr.Item("VMName").ToString
                    ' Shown with no decimals and grouped digits, e.g. 1234567 becomes "1,234,567"
                    ' under an English culture.
                    lblSizeOfFile.Text = FormatNumber(MakeZeroIfNull(dr.Item("SizeOfFile").ToString, ""), 0, , , TriState.True)
                    lblTargetFolder.Text = dr.Item("TargetFolder").ToString
                    lblLogCreationTime.Text = dr.Item("CreationDate").ToString
                    lblTimeStarted.Text = dr.Item("DateTimeStarted").ToString
                    lblTimeEnded.Text = dr.Item("DateTimeEnded").ToString
                    txtResult.Text = dr.Item("BackupResult").ToString
                    lblFileName.Text = dr.Item("FileName").ToString
                    lblBackupWorked.Text = dr.Item("Success").ToString

                End While


                dr = Nothing

            End If

        Catch Ex As Exception

            Call WriteToErrorLog(msModuleName, "LoadTheList", Ex.Message, Erl())

        Finally

            ' The command was created at declaration, so it can be disposed here even when the
            ' connection failed.
            lcmd.Dispose()
            lcmd = Nothing

            If lcn.State = ConnectionState.Open Then
                lcn.Close()
            End If

            lcn = Nothing
        End Try

    End Sub

    Private Sub frmLogViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

End Class
