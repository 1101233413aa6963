#Region "Imports..."
Imports System.ServiceProcess
Imports System.IO
Imports System.Management
Imports System.Data.OleDb
#End Region

Public Class frmVmView

#Region "Local Variables..."
    Private msModuleName As String = "frmVmView"
    ''' <summary>
    ''' Timer1 ticks every 1000 ms and takes one off this each tick, so 10 means a refresh every ten
    ''' seconds. It matches the label's starting text of "10".
    ''' </summary>
    Dim iSeconds As Integer = 10 'want the timer to kick off every xx seconds to refresh the grid
#End Region

    ''' <summary>
    ''' Load the listview
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadTheList()

        Dim oDbConnection As New OleDbConnection
        Dim oDbCommand As New OleDbCommand
        Dim oDbDataReader As Data.OleDb.OleDbDataReader
        Dim sSQL As String
        Dim oItem As ListViewItem
        
        Try
            ' Must be created before the Clear below, so it captures the selection while the old
            ' rows still exist.
            Dim oRememberSelectListItem As New RememberSelectListItem(ListView1) 'Create a new object for remembering what the user clicked on before we popluate the list again.
            ListView1.Items.Clear()

            ' If the connection fails, the list stays empty because it was already cleared above.
            If modDatabases.ConnectToDatabase(oDbConnection, "") = True Then

                'Select the VMs of all enabled tasks.
                sSQL = ""
                ' The field names here must match the reader lookups in the loop below.
                sSQL &= " SELECT tblTasks.TaskName, tblVMs.ID, tblVMs.tblTasks_ID, tblVMs.VMName, tblVMs.TargetFolder, tblVMs.Status, tblVMs.DateTimeStarted, tblVMs.DateTimeEnded "
                sSQL &= " FROM tblTasks INNER JOIN tblVMs ON tblTasks.ID = tblVMs.tblTasks_ID  "
                sSQL &= " WHERE tblTasks.Enabled = True "
                ' Rows arrive grouped by task and then by VM. Each refresh rebuilds the list in
                ' this order.
                sSQL &= " ORDER BY TaskName, VMName "

                'Now, load the Reader and fill the grid with all of the values....
                oDbCommand = New OleDbCommand(sSQL, oDbConnection)
                oDbDataReader = oDbCommand.ExecuteReader

                'Loop through rows and read them into the listview.
                Do While oDbDataReader.Read()
                    ' Column positions matter: the menu handlers read SubItems(0) as the VM ID,
                    ' SubItems(1) as the task ID and SubItems(4) as the target folder. The two ID
                    ' columns have zero width, so they are hidden but still hold data.
                    oItem = New ListViewItem
                    oItem.Text = oDbDataReader("ID") 'ID 
                    oItem.SubItems.Add(modProgram.MakeZeroIfNull(oDbDataReader("tblTasks_ID").ToString(), "")) 'goes TO the ID of the overall table
                    oItem.SubItems.Add(oDbDataReader("TaskName").ToString()) 'Task Name 
                    oItem.SubItems.Add(oDbDataReader("VmName").ToString()) 'VM Name 
                    oItem.SubItems.Add(oDbDataReader("TargetFolder").ToString()) 'Target Folder
                    oItem.SubItems.Add(oDbDataReader("Status").ToString()) 'Status
                    oItem.SubItems.Add(oDbDataReader("DateTimeStarted").ToString()) 'Last Started
                    oItem.SubItems.Add(oDbDataReader("DateTimeEnded").ToString()) 'Last Ended
                    ListView1.Items.Add(oItem)
                Loop

                ' Runs only after every row is added, so the earlier selection can be found again
                ' in the new items.
                oRememberSelectListItem.ReSetSelectedRows(ListView1)
                lblListCount.Text = ListView1.Items.Count

                'release our reader
                oDbDataReader = Nothing
            End If

        Catch ex As Exception
            ' Errors are only logged. A failure after the Clear leaves the list empty or partly
            ' filled until the next refresh.
            ErrorReporting.WriteToErrorLog(msModuleName, "LoadTheList", ex.Message, Erl)
        Finally
            ' Both objects were created with New at declaration, so this cleanup works even when
            ' the connection or query never ran.
            oDbCommand.Dispose()
            oDbCommand = Nothing
            If oDbConnection.State = ConnectionState.Open Then oDbConnection.Close()
            oDbConnection = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Load the form and the Listview control
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmVmView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LoadTheList()
    End Sub

    ''' <summary>
    ''' Refresh the list on an interval (defined at the top of this file).  
    ''' Also, if the ContextMenu is open and the Timer fires, don;t refrwsh the list.  we will reset it to 10 seconds when the contextmenu closes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            iSeconds -= 1
            lblSeconds.Text = iSeconds
            lblSeconds.Invalidate()

            ' Uses <= rather than = so the refresh still fires if the count ever goes past zero.
            If iSeconds <= 0 Then
                Call LoadTheList()
                ' Restarts the countdown, so the next refresh comes ten ticks after this one.
                iSeconds = 10
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "Timer1_Tick", ex.Message, Erl)
        End Try
    End Sub

    ''' <summary>
    ''' Sort the listview data by column
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        modControls.SortMyListViewByColumn(ListView1, e.Column, False)
    End Sub

    ''' <summary>
    ''' Stop the Timer1 event when a user is working with the context menu.  prevents the listview from resetting the selected items.
    ''' We will restart it again when the contextmenu closes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContextMenuStrip1_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuStrip1.VisibleChanged
        ' While the menu is shown, no refresh can clear the list under the user's selection.
        ' Re-enabling does not reset iSeconds, so the countdown carries on from where it stopped.
        If ContextMenuStrip1.Visible = True Then
            Timer1.Enabled = False
        Else
            Timer1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Context Menu option to add a new task; it needs no selected row.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AddANewTaskToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddANewTaskToolStripMenuItem.Click
        Try
            ' Task ID 0 makes the edit form start a new task.
            If frmEditTask.LoadTheForm(0, frmScheduledVMs) = True Then
                Call LoadTheList()
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "AddANewTaskToolStripMenuItem_Click", ex.Message, Erl)
        End Try
    End Sub

    ''' <summary>
    ''' context Menu option to edit the selected task
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub EditTheTaskToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditTheTaskToolStripMenuItem.Click
        Try
            If ListView1.SelectedItems.Count > 0 Then
                ' SubItems(1) is the hidden task ID. The list reloads only when the edit form
                ' returns True.
                If frmEditTask.LoadTheForm(modProgram.MakeZeroIfNull(ListView1.SelectedItems(0).SubItems(1).Text, ""), frmScheduledVMs) = True Then
                    Call LoadTheList()
                End If
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "EditTheTaskToolStripMenuItem_Click", ex.Message, Erl)
        End Try
    End Sub

    ''' <summary>
    ''' Context menu option to edit the VM Properties.  Really done so we can change the Target Site Name without having to edit the whole task
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub EditTheVMPropertiesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditTheVMPropertiesToolStripMenuItem.Click
        Try
            If ListView1.SelectedItems.Count > 0 Then
                ' Passes the hidden VM ID (SubItems(0)) and the task ID (SubItems(1)).
                If frmEditVM.LoadTheForm(modProgram.MakeZeroIfNull(ListView1.SelectedItems(0).SubItems(0).Text, ""), modProgram.MakeZeroIfNull(ListView1.SelectedItems(0).SubItems(1).Text, ""), Me) = True Then
                    Call LoadTheList()
                End If
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "EditTheTaskToolStripMenuItem_Click", ex.Message, Erl)
        End Try
    End Sub

    ''' <summary>
    ''' context menu option to Backup the selected VM right now
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BackupthisVMrightnowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupthisVMrightnowToolStripMenuItem.Click
        Try
            If ListView1.SelectedItems.Count > 0 Then
                ' The same VM ID goes to both the constructor and ExecuteBackupNow.
                Dim lVmId As Long = modProgram.MakeZeroIfNull(ListView1.SelectedItems(0).SubItems(0).Text, "") 'This gets the ID of the selected thing!
                Dim oBackupVM As New BackupVM_class(lVmId) 'Call the class to do all the work..
                oBackupVM.ExecuteBackupNow(lVmId, 0, 0, 0)
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "BackupthisVMrightnowToolStripMenuItem_Click", ex.Message, Erl)
        End Try
    End Sub

    ''' <summary>
    ''' Context MEnu option to refresh the list
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RefreshTheListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshTheListToolStripMenuItem.Click
        Call LoadTheList()
    End Sub

    ''' <summary>
    ''' Context Menu option to open the Target folder to the selected VM
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BrowseTargetFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseTargetFolderToolStripMenuItem.Click
        Try
            If ListView1.SelectedItems.Count > 0 Then
                Dim sTargetPath As String = ListView1.SelectedItems(0).SubItems(4).Text 'Target Folder
                ' Process.Start passes the path to the shell, so a folder opens in Explorer. A
                ' missing or empty path throws, and the error is logged below.
                Process.Start(sTargetPath & "\")
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "BrowseTargetFolderToolStripMenuItem_Click", ex.Message, Erl)
        End Try
    End Sub

    ''' <summary>
    ''' Raised when the selected item of the list changes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub
End Class
