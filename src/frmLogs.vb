''' <summary>
''' Shows every backup log row joined to its VM name in a list view, newest first, and opens a log's
''' details on double-click. Loading the form fills the list, and clicking a column header sorts it
''' through a shared helper. Each row keeps the log ID as its item text, which the double-click
''' handler reads back. Failures in these handlers go to the error log under this form's module
''' name.
''' </summary>
Public Class frmLogs
    Private msModuleName As String = "frmLogs"

    Private Sub frmLogs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadTheList()
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "frmLogs_Load", ex.Message, Erl())
        End Try
    End Sub
    Private Sub LoadTheList()
        Dim cn As New OleDb.OleDbConnection
        Dim cm As New OleDb.OleDbCommand

        Try
            ' Clearing first means a repeated call replaces the rows instead of appending
            ' duplicates.
            Me.ListView1.Items.Clear()

            If ConnectToDatabase(cn, "") = True Then
                Dim sSql As String
                sSql = ""
                sSql &= " SELECT tblLogs.ID, tblLogs.CreationDate, tblVMs.VMName, tblLogs.SizeOfFile, tblLogs.BackupResult, tblLogs.FileName, tblLogs.Success "
                ' The inner join leaves out any log whose tblVMs_ID has no matching VM row.
                sSql &= " FROM tblVMs INNER JOIN tblLogs ON tblVMs.ID = tblLogs.tblVMs_ID "
                sSql &= " ORDER BY tblLogs.CreationDate DESC; "

                cm = New OleDb.OleDbCommand(sSql, cn)
                Dim dr As OleDb.OleDbDataReader
                dr = cm.ExecuteReader

                Do While dr.Read = True

                    Dim lvItem As New ListViewItem
                    lvItem.Text = dr("ID")
                    lvItem.SubItems.Add(dr("CreationDate").ToString())
                    lvItem.SubItems.Add(dr("Success").ToString())
                    ' A blank subitem sits between Success and VMName, so every later value moves
                    ' one column to the right.
                    lvItem.SubItems.Add("")
                    lvItem.SubItems.Add(dr("VMName").ToString)
                    ' The size is shown with no decimals and digit grouping, so 1234567.8 becomes
                    ' 1,234,568 under a comma-grouping culture.
                    lvItem.SubItems.Add(FormatNumber(MakeZeroIfNull(dr("SizeOfFile").ToString, ""), 0, , , TriState.True))
                    lvItem.SubItems.Add(dr("FileName").ToString())
                    lvItem.SubItems.Add(dr("BackupResult").ToString())
                    Me.ListView1.Items.Add(lvItem)
                Loop

                Me.lblListCount.Text = Me.ListView1.Items.Count
                dr = Nothing
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "LoadTheList", ex.Message, Erl())
        Finally
            ' This runs whether or not the query failed, so the connection is closed either way.
            cm.Dispose()
            cm = Nothing

            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
            cn = Nothing
        End Try
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        SortMyListViewByColumn(Me.ListView1, e.Column, False)
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Try
            If Me.ListView1.SelectedItems.Count > 0 Then
                ' The ID comes from the item text rather than the row position, so it stays
                ' correct after the list is sorted.
                Dim iLogID As Long = MakeZeroIfNull(Me.ListView1.SelectedItems(0).Text, "")

                frmLogViewer.LoadTheForm(iLogID, Me)
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "ListView1_DoubleClick", ex.Message, Erl())
        End Try
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub
End Class
