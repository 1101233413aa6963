' Runs one backup task loaded by ID. For each of the task's VMs, or only the one whose ID is
' passed in, it creates a server log entry and a local log entry, then writes a batch file that
' calls a PowerShell script. It runs that file on a worker thread and waits for it to finish.
' Afterwards it finds the newest .vbk file, judges success from the captured output, updates both
' logs and deletes copies beyond the number to keep. Files queued for mirroring are copied only
' after every VM is done. The msActive* fields, msReturnedText and mbBackupWorked carry the
' current VM's state between the helpers, so their call order inside the loop matters.
Imports System.IO
Imports System.ServiceProcess
Imports System.Threading
Imports Microsoft.VisualBasic.Logging

Public Class ScheduledTask

#Region "Private Variables"

    Private msModuleName As String = "ScheduledTask"
    Private msStatus As String = ""
    Private mOK As Boolean = False
    Private moTask As Task_struc = Nothing
    Private msBatFileToRun As String = ""

    ''' <summary>
    ''' The timeout is turned into milliseconds as 3600000 per hour, so the default of 23 gives
    ''' 82,800,000 ms.
    ''' </summary>
    Private miTimeOutInHours As Integer = 23

    Private msReturnedText As String = ""
    Private msParameters As String = ""
    Private msEntireCommand As String = ""

    Private msActiveVmName As String = ""
    Private msActiveVmTarget As String = ""
    Private msActiveFileNameOnHD As String = ""
    ''' <summary>
    ''' Assigning Nothing to an Integer gives 0, so this starts at 0.
    ''' </summary>
    Private miActiveCopiesToKeep As Integer = Nothing

    Private msVmNameReformated As String = ""
    ''' <summary>
    ''' Assigning Nothing to a Boolean gives False.
    ''' </summary>
    Private mbBackupWorked As Boolean = Nothing
    ''' <summary>
    ''' Holds one row per VM whose backup worked and whose DoMirror is set. ExecuteBackupNow fills
    ''' it and MirrorMyVMs drains it after all VMs have run.
    ''' </summary>
    Private dtMirror As DataTable
    Private moVmsToMirror As DataTable

#End Region

#Region "Public Properties"
    Public ReadOnly Property [EntireCommand] As String
        Get
            Return msEntireCommand
        End Get
    End Property
    Public ReadOnly Property [Parameters] As String
        Get
            Return msParameters
        End Get
    End Property
    Public ReadOnly Property [ReturnedText] As String
        Get
            Return msReturnedText
        End Get
    End Property
    Public ReadOnly Property [Status] As String
        Get
            Return msStatus
        End Get
    End Property
    ''' <summary>
    ''' RunMyBatFile reads this when the worker starts, so set it before calling ExecuteBackupNow.
    ''' </summary>
    Public Property [TimeOutInHours] As Integer
        Get
            Return miTimeOutInHours
        End Get
        Set(value As Integer)
            miTimeOutInHours = value
        End Set
    End Property

#End Region

#Region "Subs and Functions"

    Sub New(ByVal ID As Long)

        Try


            ' The columns are added without a type, so they are String columns. MirrorMyVMs
            ' converts tblLogID back to Long when it reads it.
            dtMirror = New DataTable("VmToMirror")
            With dtMirror.Columns
                .Add("tblLogID")
                .Add("EntryIdOnServer")
                .Add("SourceFilePath")
                .Add("TargetFilePath")
            End With

            WriteToProgramLog("New Scheduled Task Class Instentiated")

            msStatus = "Waiting"

            moTask = Nothing

            ' LoadMyTask fills moTask by reference. If it returns False, no status is written and
            ' moTask stays as it was.
            If LoadMyTask(ID, moTask) Then

                SetValueToField("tblTasks", moTask.ID, "Status", "Loading")

                ' The task shows Loading while its VMs are reset to Waiting, and only then becomes
                ' Waiting.
                MarkAllVmStatus("Waiting")

                SetValueToField("tblTasks", moTask.ID, "Status", "Waiting")

            End If

        Catch ex As Exception

            WriteToErrorLog(msModuleName, "New", ex.Message, Erl())

        End Try

    End Sub

    ''' <summary>
    ''' Returns True, and sets StatusText, only when every VM and the mirroring finish without an
    ''' exception. Leaving UniqueVmID out means all VMs run.
    ''' </summary>
    Public Function ExecuteBackupNow(ByRef StatusText As String, Optional ByRef UniqueVmID As Long = Nothing) As Boolean

        ExecuteBackupNow = False

        Try

            WriteToProgramLog("Executing Backup from Class")

            Dim i As Integer
            Dim lActiveVmID As Long
            Dim lLogID As Long
            Dim lServerLogEntryID As Long
            Dim sBatching As String
            Dim sActiveServerName As String
            Dim lActiveServerSiteID As Long
            Dim lActiveFileLength As Long

            SetValueToField("tblTasks", moTask.ID, "Status", ReturnStatusMessage(StatusMessages_e.Running))
            SetValueToField("tblTasks", moTask.ID, "DateTimeStart", Format(Now(), "yyyy-MM-dd HH:mm:ss"))

            For i = 0 To moTask.VMs.Length - 1

                lActiveVmID = moTask.VMs(i).ID

                msActiveVmName = moTask.VMs(i).VMName
                msActiveVmTarget = moTask.VMs(i).TargetFolder
                miActiveCopiesToKeep = moTask.VMs(i).CopiesToKeep

                ' '/', '%' and ':' become '_' so the name can be used in the batch file name and
                ' in the search patterns of MyFileSize and CleanUpOldFiles.
                msVmNameReformated = moTask.VMs(i).VMName.Replace("/", "_").Replace("%", "_").Replace(":", "_")

                Dim bRunVm As Boolean = False

                ' Nothing compared with a Long means 0, so passing an ID of 0 also runs every VM.
                If UniqueVmID = Nothing Then

                    bRunVm = True

                Else

                    If lActiveVmID = UniqueVmID Then

                        bRunVm = True

                    Else

                        bRunVm = False

                    End If

                End If

                If bRunVm Then

                    WriteToProgramLog("Creating Site and entry on server")

                    ' The site name joins the task name and VM name with an underscore, for
                    ' example task Nightly and VM Web01 give Nightly_Web01.
                    sActiveServerName = moTask.TaskName & "_" & msActiveVmName
                    lActiveServerSiteID = GetSiteIDFromNameOnServer(sActiveServerName)

                    WriteToProgramLog("Site Name: " & sActiveServerName & " _ Site ID: " & lActiveServerSiteID)

                    ' The server entry is created first so its ID can be stored in the local log
                    ' entry. Both entries are updated after the run using these same IDs.
                    lServerLogEntryID = InsertMyLogEntryOnServer(lActiveServerSiteID, "", "In Progress", "Will Follow")

                    lLogID = InsertLogEntryToDB(lActiveVmID, Nothing, "", "", False, lServerLogEntryID)

                    WriteToProgramLog("Local Entry ID: " & lLogID & " _ Server Log ID: " & lServerLogEntryID)

                    ' Chr(34) is a double quote. The VM name and target folder are passed through
                    ' SingleQuoteMyPath and then wrapped in double quotes; AutoDelete and the
                    ' compression level follow.
                    sBatching = "Call " & gsPathOfPowershell & " " & DoubleQuoteMyPath(gsVeeamZipPs1Path) & " -VM " & Chr(34) & SingleQuoteMyPath(moTask.VMs(i).VMName) & Chr(34) & " -Destination " & Chr(34) & SingleQuoteMyPath(moTask.VMs(i).TargetFolder) & Chr(34) & " -AutoDelete " & Chr(34) & moTask.VMs(i).AutoDelete & Chr(34) & " -Compression " & moTask.VMs(i).CompressionLevel & vbNewLine


                    ' The batch file goes in the application folder, named after the task and VM
                    ' with spaces turned into underscores. For example, task Daily Run and VM
                    ' web:01 give Daily_Run_web_01.bat.
                    msBatFileToRun = My.Application.Info.DirectoryPath & "\" & moTask.TaskName.Replace(" ", "_") & "_" & msVmNameReformated.Replace(" ", "_") & ".bat"

                    WriteToProgramLog("Writing " & msBatFileToRun & " Batch file to execute")

                    If WriteTextToFile(sBatching, msBatFileToRun, True) Then

                        SetValueToField("tblVMs", lActiveVmID, "Status", ReturnStatusMessage(StatusMessages_e.Running))
                        SetValueToField("tblVMs", lActiveVmID, "DateTimeStarted", Format(Now(), "yyyy-MM-dd HH:mm:ss"))


                        SetValueToField("tblTasks", moTask.ID, "LastRunDate", Format(Now(), "yyyy-MM-dd HH:mm:ss"))

                        ' The batch runs on a worker thread while this loop pumps window messages.
                        ' That keeps the UI responsive, but this method still waits for
                        ' msReturnedText to be filled before reading the results.
                        Dim myThread As New Thread(New ThreadStart(AddressOf RunMyBatFile))

                        myThread.Start()

                        While myThread.IsAlive
                            My.Application.DoEvents()
                        End While

                        ' MyFileSize also sets msActiveFileNameOnHD, which the log update and the
                        ' mirror paths below depend on, so it must run first.
                        lActiveFileLength = MyFileSize()

                        ' CleanUpOldFiles reads mbBackupWorked, so it has to be set before that
                        ' call.
                        mbBackupWorked = BackupWorked()

                        Dim sStatusForWebserver As String = "Failed"

                        If mbBackupWorked Then
                            sStatusForWebserver = "Successful"
                        End If

                        UpdateLogEntryToDB(lLogID, lActiveVmID, lActiveFileLength, msActiveFileNameOnHD, msReturnedText, mbBackupWorked, lServerLogEntryID)

                        UpdateMyServerEntry(lActiveServerSiteID, msReturnedText, sStatusForWebserver, "Will Follow", lServerLogEntryID)

                        SetValueToField("tblVMs", lActiveVmID, "Status", ReturnStatusMessage(StatusMessages_e.Completed))

                        SetValueToField("tblVMs", lActiveVmID, "DateTimeEnded", Format(Now(), "yyyy-MM-dd HH:mm:ss"))

                        ' Mirror paths pair the VM's target folder and mirror target with the
                        ' newest backup file name found by MyFileSize.
                        If moTask.VMs(i).DoMirror And mbBackupWorked Then
                            Dim drNewMirrorRow As DataRow
                            drNewMirrorRow = dtMirror.NewRow()
                            drNewMirrorRow("tblLogID") = lLogID
                            drNewMirrorRow("EntryIdOnServer") = lServerLogEntryID
                            drNewMirrorRow("SourceFilePath") = moTask.VMs(i).TargetFolder & "\" & msActiveFileNameOnHD
                            drNewMirrorRow("TargetFilePath") = moTask.VMs(i).MirrorTarget & "\" & msActiveFileNameOnHD
                            dtMirror.Rows.Add(drNewMirrorRow)
                        End If

                        WriteToProgramLog("Deleting old files, keeping " & miActiveCopiesToKeep)

                        CleanUpOldFiles()

                    End If

                End If

            Next

            SetValueToField("tblTasks", moTask.ID, "DateTimeEnd", Format(Now(), "yyyy-MM-dd HH:mm:ss"))
            SetValueToField("tblTasks", moTask.ID, "Status", ReturnStatusMessage(StatusMessages_e.Completed))

            ' Mirroring runs after the task is already marked Completed with its end time.
            MirrorMyVMs()

            StatusText = ReturnStatusMessage(StatusMessages_e.Completed)
            ExecuteBackupNow = True

        Catch ex As Exception

            WriteToErrorLog(msModuleName, "ExecuteBackupNow", ex.Message, Erl())

        Finally

            ' Resets the VMs to Idle even when the run threw, as long as a task with a positive ID
            ' was loaded.
            If moTask.ID > 0 Then

                MarkAllVmStatus("Idle")

            End If

        End Try

    End Function

    ''' <summary>
    ''' The server shows "In Progress" while the copy runs, then Successful or Failed. The local log
    ''' always records the copy result and the target path.
    ''' </summary>
    Private Sub MirrorMyVMs()

        Try
            Dim bMirrorWorked As Boolean

            For Each dr As DataRow In dtMirror.Rows
                Dim sUploadToServerStatus As String = "In Progress"
                Dim lTblLogID As Long = dr("tblLogID")
                ' The value is kept as it comes from the String column and handed straight to
                ' UpdateMirrorResultOnServer.
                Dim lServerLogID As Object = dr("EntryIdOnServer")

                UpdateMirrorResultOnServer(sUploadToServerStatus, lServerLogID)

                ' Each row is copied on its own, and a failed copy is recorded as False without
                ' stopping the remaining rows.
                bMirrorWorked = CopyMyFile(dr("SourceFilePath"), dr("TargetFilePath"))

                SetValueToField("tblLogs", lTblLogID, "MirrorWorked", bMirrorWorked)
                SetValueToField("tblLogs", lTblLogID, "MirrorTarget", dr("TargetFilePath"))

                If bMirrorWorked Then

                    sUploadToServerStatus = "Successful"

                Else

                    sUploadToServerStatus = "Failed"

                End If

                UpdateMirrorResultOnServer(sUploadToServerStatus, lServerLogID)

            Next
        Catch ex As Exception

            WriteToErrorLog(msModuleName, "MirrorMyVMs", ex.Message, Erl())

        End Try

    End Sub

    ''' <summary>
    ''' Judges the run from the last part of msReturnedText. Success or Warning, or S or W, count as
    ''' success; anything else gives False. An empty text makes Substring throw, which is logged,
    ''' and the result stays False.
    ''' </summary>
    Public Function BackupWorked() As Boolean
        BackupWorked = False

        Try
            ' InStrRev gives the colon's 1-based position, so this skips the colon and the two
            ' characters after it. If there is no colon it starts at index 2.
            Dim sBackupResult As String = msReturnedText.Substring(InStrRev(msReturnedText, ":") + 2).Trim


            If sBackupResult.Contains(" ") Then

                ' InStr is 1-based, so Substring keeps only the text after the first space.
                sBackupResult = sBackupResult.Substring(InStr(sBackupResult, " ")).Trim

            End If

            If sBackupResult = "S" Or sBackupResult = "W" Then
                BackupWorked = True
            End If

            If sBackupResult = "Success" Or sBackupResult = "Warning" Then
                BackupWorked = True
            End If

        Catch ex As Exception

            WriteToErrorLog(msModuleName, "BackupWorked", ex.Message, Erl())

        End Try

    End Function

    ''' <summary>
    ''' Runs only after a successful backup. It lists files in the target folder matching the
    ''' reformatted VM name followed by anything and .vbk, and passes them to DeleteOldFiles with
    ''' their creation times.
    ''' </summary>
    Private Sub CleanUpOldFiles()

        Dim oDs As New DataSet

        Dim FilesDt As DataTable

        FilesDt = oDs.Tables.Add("LastDialed")

        FilesDt.Columns.Add("FileName")
        FilesDt.Columns.Add("FileSize")
        FilesDt.Columns.Add("FileDate", GetType(Date))

        Try

            If mbBackupWorked Then

                If Directory.Exists(msActiveVmTarget) Then

                    Dim oDirInfo As New DirectoryInfo(msActiveVmTarget)

                    Dim fiFileInfoArr As FileInfo() = oDirInfo.GetFiles(msVmNameReformated & "*.vbk")

                    For Each fiFileInf As FileInfo In fiFileInfoArr

                        Dim drNewRow As DataRow = FilesDt.NewRow

                        drNewRow("FileName") = fiFileInf.Name
                        drNewRow("FileSize") = fiFileInf.Length
                        drNewRow("FileDate") = fiFileInf.CreationTime

                        FilesDt.Rows.Add(drNewRow)

                    Next

                    DeleteOldFiles(FilesDt)

                End If

            End If


        Catch ex As Exception

            WriteToErrorLog(msModuleName, "CleanUpOldFiles", ex.Message, Erl())

        Finally

            FilesDt.Dispose()

            FilesDt = Nothing

            oDs.Dispose()

            oDs = Nothing

        End Try

    End Sub

    Private Sub DeleteOldFiles(ByRef dt As DataTable)

        Try

            ' Files are sorted newest first by CreationTime, and the first miActiveCopiesToKeep are
            ' kept. For example, with 3 to keep and 5 files, the 2 oldest are deleted. With 0 to
            ' keep, every matching file is deleted, including the new one.
            dt.DefaultView.Sort = "FileDate DESC"

            Dim x As Integer = 0

            For Each drv As DataRowView In dt.DefaultView

                x += 1

                ' x is the file's 1-based position in the newest-first order.
                If x > miActiveCopiesToKeep Then

                    Dim sFileToDel As String = msActiveVmTarget & "\" & drv("FileName")

                    WriteToProgramLog("Deleting " & sFileToDel)

                    DeleteMyFile(sFileToDel)

                End If

            Next

        Catch ex As Exception

            WriteToErrorLog(msModuleName, "DeleteOldFiles", ex.Message, Erl())

        End Try

    End Sub

    ''' <summary>
    ''' Errors are logged and not rethrown, so one file that can't be deleted doesn't stop the rest.
    ''' </summary>
    Private Sub DeleteMyFile(ByVal MyFile As String)

        Try

            If File.Exists(MyFile) Then

                File.Delete(MyFile)

            End If
        Catch ex As Exception

            WriteToErrorLog(msModuleName, "DeleteMyFile", ex.Message, Erl())

        End Try
    End Sub

    ''' <summary>
    ''' Picks the matching .vbk file with the latest CreationTime and stores its name. With no match
    ''' it returns 0, and msActiveFileNameOnHD keeps whatever value it already had.
    ''' </summary>
    Private Function MyFileSize() As Long

        MyFileSize = 0

        Try

            Dim dLastDate As Date = "1970/01/01 00:00:00"
            Dim lLatestDateFileSize As Long = 0

            If Directory.Exists(msActiveVmTarget) Then

                Dim oDirInfo As New DirectoryInfo(msActiveVmTarget)

                Dim fiFileInfoArr As FileInfo() = oDirInfo.GetFiles(msVmNameReformated & "*.vbk")

                For Each fiFileInf As FileInfo In fiFileInfoArr

                    If fiFileInf.CreationTime > dLastDate Then

                        dLastDate = fiFileInf.CreationTime
                        lLatestDateFileSize = fiFileInf.Length
                        msActiveFileNameOnHD = fiFileInf.Name

                    End If
                Next

            End If

            MyFileSize = lLatestDateFileSize

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "MyFileSize", ex.Message, Erl())
        End Try

    End Function

    Private Sub RunMyBackupNow()

        Try

            ' 3600000 ms per hour times the configured hours. The product is an Integer, so more
            ' than 596 hours overflows, and the exception is logged.
            Dim lBatchTimeOutInMS As Long = 3600000 * (miTimeOutInHours)
            RunMyProcessAndReturnText(gsPathOfPowershell, msParameters, msReturnedText, lBatchTimeOutInMS)

        Catch ex As Exception

            WriteToErrorLog(msModuleName, "RunMyBatFile", ex.Message, Erl())

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by ExecuteBackupNow. It executes the batch file itself
    ''' with no arguments and captures its output in msReturnedText, which BackupWorked parses and
    ''' both logs store.
    ''' </summary>
    Private Sub RunMyBatFile()

        Try

            WriteToProgramLog("Running Backup from Bat File")
            ' The product is computed as an Integer, so a timeout above 596 hours overflows, and
            ' the exception is logged instead of the batch running.
            Dim lBatchTimeOutInMS As Long = 3600000 * (miTimeOutInHours)
            msEntireCommand = gsPathOfPowershell & " " & msParameters
            RunMyProcessAndReturnText(msBatFileToRun, "", msReturnedText, lBatchTimeOutInMS)
            WriteToProgramLog("Backup Completed")

        Catch ex As Exception

            WriteToErrorLog(msModuleName, "RunMyBatFile", ex.Message, Erl())

        End Try

    End Sub


    Private Sub buildtable()


    End Sub

#End Region

End Class
