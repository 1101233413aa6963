Imports System.IO

Public Class Mirror_class
    Private msModuleName As String = "Mirror_class"
    Private mlLogIdLocal As Long = 0
    Private mlLogIdOnServer As Long = 0
    Private msSourceFile As String = ""
    Private msTargetFolder As String = ""
    ' This table holds one row per VM and it's info here
    Private moDT As DataTable

    Public Sub New()
        Try
            moDT = New DataTable
            moDT.Columns.Add("LocalID")
            moDT.Columns.Add("ServerID")
            moDT.Columns.Add("SourceFolder")
            moDT.Columns.Add("TargetFolder")
            moDT.Columns.Add("FileName")
            moDT.Columns.Add("NumberOfFilesToKeep")
            moDT.Columns.Add("VmName")

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "New", ex.Message, Erl())
        End Try
    End Sub

    ''' <summary>
    ''' Appends a job without checking for duplicates, so adding the same VM twice mirrors it twice.
    ''' Errors are logged, not raised.
    ''' </summary>
    Public Sub AddVmToMirror(ByVal LocalID As Long, ByVal ServerID As Long, ByVal SourceFolder As String, ByVal TargetFolder As String, ByVal FileName As String, ByVal NumberOfFilesToKeep As Integer, ByVal VmName As String)
        Try
            Dim dr As DataRow
            dr = moDT.NewRow
            dr("LocalID") = LocalID
            dr("ServerID") = ServerID
            dr("SourceFolder") = SourceFolder
            dr("TargetFolder") = TargetFolder
            dr("FileName") = FileName
            dr("NumberOfFilesToKeep") = NumberOfFilesToKeep
            dr("VmName") = VmName
            moDT.Rows.Add(dr)

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "AddVmToMirror", ex.Message, Erl())
        End Try

    End Sub

    ''' <summary>
    ''' Returns True if at least one copy succeeded, because nothing resets it after a success. An
    ''' empty table returns False. An exception stops the remaining rows, and the result stays
    ''' whatever was set so far.
    ''' </summary>
    Public Function ExecuteMirror() As Boolean
        ExecuteMirror = False
        Try
            Dim bCopyOK As Boolean
            Dim dr As DataRow
            Dim logIdOnServer As Object
            Dim lLogIdLocal As Long
            Dim MySource As String
            Dim MyTarget As String
            Dim sResult As String
            For Each dr In moDT.Rows
                sResult = "Not Needed"
                lLogIdLocal = dr("LocalID")
                logIdOnServer = dr("ServerID")

                sResult = "In Progress"
                WriteToProgramLog("Starting Mirror")
                WriteToProgramLog("Sending Mirror Starting on Server at ID: " & logIdOnServer & ", Local ID: " & lLogIdLocal)
                ' Update web server indicating in progress
                UpdateMirrorResultOnServer(sResult, logIdOnServer)
                ' Source and target share the same file name; only the folder differs.
                MySource = dr("SourceFolder") & "\" & dr("FileName")
                MyTarget = dr("TargetFolder") & "\" & dr("FileName")
                ' First delete old files from Mirror
                If CleanUpOldFilesFirst(dr("TargetFolder"), dr("VmName"), dr("NumberOfFilesToKeep")) Then
                    ' All is well, handle accodrdingly
                End If
                ' The copy runs even if cleanup failed, since cleanup's result is not acted on.
                ' Cleanup comes first so the new copy is not counted among the files it keeps.
                bCopyOK = CopyMyFile(MySource, MyTarget)
                ' Both log fields and the tblVMs status are keyed by the local ID, not the server
                ' ID.
                SetValueToField("tblLogs", lLogIdLocal, "MirrorWorked", bCopyOK)
                SetValueToField("tblLogs", lLogIdLocal, "MirrorTarget", MyTarget)
                If bCopyOK Then
                    sResult = "Successful"
                    ExecuteMirror = True
                Else
                    sResult = "Failed"
                End If
                ' Update in DB table for Veeam backup structure
                SetValueToField("tblVMs", lLogIdLocal, "Status", "Mirror " & sResult)
                ' Lets pending UI messages run between jobs, since the whole loop runs on the
                ' caller's thread.
                My.Application.DoEvents()
                ' Update the status on the web server


                UpdateMirrorResultOnServer(sResult, logIdOnServer)


            Next
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ExecuteMirror", ex.Message, Erl())
        End Try
    End Function

    ''' <summary>
    ''' The VM name is used as the file prefix, matching VmName*.vbk in the target folder. A missing
    ''' folder deletes nothing and still returns True; only an escaping exception leaves False.
    ''' </summary>
    Public Function CleanUpOldFilesFirst(ByVal TargetFolder As String, ByVal FileName As String, ByVal NumberOfFilesToKeep As Integer) As Boolean
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("LastDialed")
        CleanUpOldFilesFirst = False
        dt.Columns.Add("FileName")
        dt.Columns.Add("FileSize")
        ' Typed as Date so the later sort is chronological; the other two columns are strings.
        dt.Columns.Add("FileDate", GetType(Date))
        Try
            Dim diSource As DirectoryInfo
            Dim diFile As FileInfo
            Dim drNewRow As DataRow

            If IO.Directory.Exists(TargetFolder) Then
                diSource = New DirectoryInfo(TargetFolder)

                For Each diFile In diSource.GetFiles(FileName & "*.vbk")
                    drNewRow = dt.NewRow()
                    drNewRow("FileName") = diFile.Name
                    drNewRow("FileSize") = diFile.Length
                    drNewRow("FileDate") = diFile.CreationTime
                    dt.Rows.Add(drNewRow)
                Next
                ' Loop through all the backed up files and delet the old ones.
                ' The dt table passed will be sorted on the filedate field
                DeleteOldFiles(dt, TargetFolder, NumberOfFilesToKeep)
            End If
            ' Done with execution of commands
            CleanUpOldFilesFirst = True
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "CleanUpOldFiles", ex.Message, Erl())
        Finally
            dt.Dispose()
            dt = Nothing
            ds.Dispose()
            ds = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sorts the files newest first by creation time and keeps only the first NumberOfFilesToKeep -
    ''' 1. Example: keep 3 with five files present keeps rows 1 and 2 and deletes rows 3 to 5, so
    ''' the copy that follows brings the total back to 3. A value of 0 or 1 deletes every match.
    ''' </summary>
    Private Sub DeleteOldFiles(ByRef dt As DataTable, ByVal sTargetFolder As String, ByVal NumberOfFilesToKeep As Integer)
        Try
            dt.DefaultView.Sort = "FileDate DESC"
            Dim MyCounter As Integer = 0
            For Each drMyRow As DataRowView In dt.DefaultView
                MyCounter += 1
                If MyCounter > (NumberOfFilesToKeep - 1) Then
                    ' Delete the file at this row
                    Dim sMyFileToDelete As String = sTargetFolder & "\" & drMyRow("FileName")
                    WriteToProgramLog("Deleting " & sMyFileToDelete & " from the Mirror Target")
                    DeleteMyFile(sMyFileToDelete)
                End If
            Next

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "DeleteOldFiles", ex.Message, Erl())
        End Try
    End Sub

    ''' <summary>
    ''' Skips files that are already gone. Each delete error is logged here, so DeleteOldFiles
    ''' carries on with the next row.
    ''' </summary>
    Private Sub DeleteMyFile(ByVal MyFile As String)
        Try
            ' Delete the file at this row
            If File.Exists(MyFile) Then
                File.Delete(MyFile)
            End If

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "DeleteMyFile", ex.Message, Erl())
        End Try

    End Sub

End Class
