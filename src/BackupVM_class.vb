Imports System.IO

Public Class BackupVM_class
    Dim msModuleName As String = "BackupVM_class"
    ' Holds the one VM
    Dim moVmObject As VM_struc = Nothing
    ' Holds the status of this class
    Dim msStatus As String = ""
    ' If something goes wrong
    Dim mOK As Boolean = False
    ' Name of the full batch file to run
    Dim msBatFileToRun As String = ""
    'The time this backup is allowed to run before being killed
    Dim miTimeOutInHours As Integer = 23
    ' Holds the text that comes back from the execution of the backup process
    Dim msReturnedText As String = ""
    ' Holds the actual invoking parameters for calling the process
    Dim msParameters As String = ""
    ' Holds the entire command for calling the process
    Dim msEntireCommand As String = ""
    ' The latest file already completed for us to copy later
    Dim msActiveFileNameOnHD As String = ""
    Dim msVmNameReformated As String = ""
    Dim mbBackupWorked As Boolean = False
    ' When this run started its batch file; a file made since then is this run's own
    Dim mdBackupStarted As Date

    ' This is the ID that is dynamically assigned locally and is not persistent
    Dim mlLocalEntryID As Long = 0
    Public ReadOnly Property LogIDLocal() As Long
        Get
            Return mlLocalEntryID
        End Get
    End Property
    ' This is the ID that is tied to the site in question. This is always the same per site
    Dim mlSiteIDOnServer As Long = 0
    Public ReadOnly Property SiteIDOnServer() As Long
        Get
            Return mlSiteIDOnServer
        End Get
    End Property
    Public ReadOnly Property BackupWorked() As Boolean
        Get
            Return mbBackupWorked
        End Get
    End Property
    Public ReadOnly Property BackupFileOnHD() As String
        Get
            Return msActiveFileNameOnHD
        End Get
    End Property

    Public Property TimeOutInHours() As Integer
        Get
            Return miTimeOutInHours
        End Get
        Set(ByVal value As Integer)
            miTimeOutInHours = value
        End Set
    End Property

    Public Sub New(ByVal ID As Long)
        Try
            WriteToProgramLog("New Scheduled Task Class Instentiated")
            moVmObject = New VM_struc
            ' Assume this
            msStatus = "Waiting"
            moVmObject.ID = ID
            If LoadMyVM(moVmObject) Then

                SetValueToField("tblVMs", moVmObject.ID, "Status", "Loaded")
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "New", ex.Message, Erl())
        End Try
    End Sub

    Public Function ExecuteBackupNow(ByRef StatusText As String, Optional ByRef SiteIdOnServer As Long = 0, Optional ByRef LogIdOnServer As Long = 0, Optional ByRef UniqueVmID As Long = 0) As Boolean
        ExecuteBackupNow = False
        Try
            Dim sResult As String
            ' The directory where the bat files are stored
            Dim sBatPath As String = ""
            ' This holds the core information needed to run the batch file
            ' It will be saved as the batch file which will then be executed
            Dim sFileContent As String = ""
            Dim lFileSizeThatWasCopied As Long = 0
            Dim sMyMirror As String = ""

            Try

                WriteToProgramLog("Executing Backup of " & moVmObject.VMName & " from Class, SiteID: " & SiteIdOnServer & ", LogIdOnServer: " & LogIdOnServer)
                sMyMirror = "Not Needed"
                If moVmObject.DoMirror Then sMyMirror = "Will Follow"
                SetValueToField("tblVMs", moVmObject.ID, "Status", ReturnStatusMessage(StatusMessages_e.Running))
                SetValueToField("tblVMs", moVmObject.ID, "DateTimeStarted", Format(Now, "yyyy-MM-dd HH:mm:ss"))
                ' Prepare a name to send to the web server as a key
                Dim WebCompanyAndSiteName As String = gsSiteName & "_" & moVmObject.VMName

                If SiteIdOnServer = 0 Then
                    ' If we don't have our dynamically assigned local id anymore, but have the company name and site name and these have value, then
                    ' try to get it from the server
                    ' This should not happen however. The id parameter should always be sent in
                    WriteToProgramLog("Getting Site ID from server using site name: " & WebCompanyAndSiteName)
                    mlSiteIDOnServer = GetSiteIDFromNameOnServer(WebCompanyAndSiteName)
                Else
                    mlSiteIDOnServer = SiteIdOnServer
                End If
                WriteToProgramLog("Site Name: " & WebCompanyAndSiteName & ", Site ID: " & mlSiteIDOnServer)
                If LogIdOnServer = 0 Then
                    WriteToProgramLog("Getting Server Log ID from server using site ID: " & mlSiteIDOnServer)
                    LogIdOnServer = InsertMyLogEntryOnServer(mlSiteIDOnServer, "", "In Progress", sMyMirror)
                End If

                mlLocalEntryID = InsertLogEntryToDB(moVmObject.ID, 0, "", "", False, LogIdOnServer)
                WriteToProgramLog("Local Entry ID: " & mlLocalEntryID & ", Server Log ID: " & LogIdOnServer)


                ' This is the directory of the batch file to execute
                sBatPath = My.Application.Info.DirectoryPath & "\BatchFiles"
                ' Check if the path to the batch files exits
                If Directory.Exists(sBatPath) Then
                Else
                    Directory.CreateDirectory(sBatPath)
                End If
                msVmNameReformated = moVmObject.VMName.Replace("/", "_").Replace("%", "_").Replace(":", "_")
                sFileContent = "Call " & gsPathOfPowershell & " " & DoubleQuoteMyPath(gsVeeamZipPs1Path) & " -VM """ & SingleQuoteMyPath(moVmObject.VMName) & """ -Destination """ & SingleQuoteMyPath(moVmObject.TargetFolder) & """ -AutoDelete """ & moVmObject.AutoDelete & """ -Compression " & moVmObject.CompressionLevel & " -DisableQuiesce $" & moVmObject.DisableQuiesce.ToString.ToLower & " " & Environment.NewLine

                msBatFileToRun = sBatPath & "\" & gsSiteName.Replace(" ", "_") & "_" & msVmNameReformated.Replace(" ", "_") & ".bat"
                WriteToProgramLog("Writing " & msBatFileToRun & " Batch file to execute")
                ' Write the command line into a temporary batch file

                UpdateMyServerEntry(mlSiteIDOnServer, msReturnedText, "In Progress", sMyMirror, LogIdOnServer)
                If WriteTextToFile(sFileContent, msBatFileToRun, True) Then
                    ' Start the process now
                    mdBackupStarted = Now
                    Dim t As New System.Threading.Thread(AddressOf RunMyBatFile)
                    t.Start()
                    Do While t.IsAlive
                        My.Application.DoEvents()
                    Loop
                    lFileSizeThatWasCopied = MyFileSize()
                    mbBackupWorked = CheckIfBackupWorked()
                    ' Update to DB log table
                    ' This function sets the datetime ended value
                    sResult = "Failed"
                    If mbBackupWorked Then sResult = "Successful"
                    UpdateLogEntryToDB(mlLocalEntryID, moVmObject.ID, lFileSizeThatWasCopied, msActiveFileNameOnHD, msReturnedText, mbBackupWorked, LogIdOnServer)
                    ' Update in DB table for Veeam backup structure
                    If moVmObject.DoMirror Then
                        SetValueToField("tblVMs", moVmObject.ID, "Status", "Mirror Pending")
                    Else
                        SetValueToField("tblVMs", moVmObject.ID, "Status", ReturnStatusMessage(StatusMessages_e.Completed))
                    End If
                    ' Writing return text from job to log
                    WriteToProgramLog("Returned text from backup job:" & Chr(13) & Chr(10) & msReturnedText)
                    ' Write to servers table
                    UpdateMyServerEntry(mlSiteIDOnServer, msReturnedText, sResult, sMyMirror, LogIdOnServer)


                    SetValueToField("tblVMs", moVmObject.ID, "DateTimeEnded", Format(Now, "yyyy-MM-dd HH:mm:ss"))

                    ' Now delete all the old files
                    WriteToProgramLog("Deleting old files, keeping " & moVmObject.CopiesToKeep)
                    If mbBackupWorked Then
                        CleanUpOldFiles()
                    Else
                        ' Backup did not work, delete the partial file on NFS of most recent file, if this run made it
                        DeleteMyNewFileOnly(moVmObject.TargetFolder & "\" & msActiveFileNameOnHD)
                    End If
                    ' Done with execution of commands
                    ExecuteBackupNow = True
                End If

            Catch ex As Exception
                WriteToErrorLog(msModuleName, "ExecuteBackupNow", ex.Message, Erl())
            End Try
        Finally
        End Try
    End Function

    Private Sub CleanUpOldFiles()
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("LastDialed")
        dt.Columns.Add("FileName")
        dt.Columns.Add("FileSize")
        dt.Columns.Add("FileDate", GetType(Date))
        Try
            Dim diSource As DirectoryInfo
            Dim diFile As FileInfo
            Dim drNewRow As DataRow

            If mbBackupWorked Then
                If IO.Directory.Exists(moVmObject.TargetFolder) Then
                    diSource = New DirectoryInfo(moVmObject.TargetFolder)

                    For Each diFile In diSource.GetFiles(msVmNameReformated & "*.vbk")
                        drNewRow = dt.NewRow()
                        drNewRow("FileName") = diFile.Name
                        drNewRow("FileSize") = diFile.Length
                        drNewRow("FileDate") = diFile.CreationTime
                        dt.Rows.Add(drNewRow)
                    Next
                    ' Loop through all the backed up files and delet the old ones.
                    ' The dt table passed will be sorted on the filedate field
                    DeleteOldFiles(dt)
                End If
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "CleanUpOldFiles", ex.Message, Erl())
        Finally
            dt.Dispose()
            dt = Nothing
            ds.Dispose()
            ds = Nothing
        End Try
    End Sub

    Private Sub DeleteOldFiles(ByRef dt As DataTable)
        Try
            dt.DefaultView.Sort = "FileDate DESC"
            Dim MyCounter As Integer = 0
            For Each drMyRow As DataRowView In dt.DefaultView
                MyCounter += 1
                If MyCounter > moVmObject.CopiesToKeep Then
                    ' Delete the file at this row
                    Dim sMyFileToDelete As String = moVmObject.TargetFolder & "\" & drMyRow("FileName")
                    WriteToProgramLog("Deleting " & sMyFileToDelete)
                    DeleteMyFile(sMyFileToDelete)
                End If
            Next

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "DeleteOldFiles", ex.Message, Erl())
        End Try
    End Sub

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

    Private Function DeleteMyNewFileOnly(MyFile As String) As Boolean
        ' Return value
        DeleteMyNewFileOnly = False
        Try
            ' Make sure file exists first
            If File.Exists(MyFile) Then
                ' Check to see if this run made the file, if so delete it from the target, as it was not good for the job to complete
                Dim fi As System.IO.FileInfo
                fi = New FileInfo(MyFile)
                If fi.CreationTime >= mdBackupStarted Then
                    File.Delete(MyFile)
                    ' Indicate that a file was successfully deleted
                    DeleteMyNewFileOnly = True
                End If
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "DeleteMyNewFileOnly", ex.Message, Erl())
        End Try

    End Function

    Private Sub RunMyBatFile()
        Dim lTimeOut As Long
        Try
            WriteToProgramLog("Running Backup from Bat File")
            lTimeOut = 3600000 * miTimeOutInHours
            ' Assemble the entire command in a variable for later display
            msEntireCommand = gsPathOfPowershell & " " & msParameters
            ' This will return the returned text and wait up to a set time
            RunMyProcessAndReturnText(msBatFileToRun, "", msReturnedText, lTimeOut)
            WriteToProgramLog("Backup Completed")
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "RunMyBatFile", ex.Message, Erl())
        End Try
    End Sub

    Private Function MyFileSize() As Long
        MyFileSize = 0
        Try

            Dim MyDate As DateTime
            Dim MySize As Long
            Dim diSource As DirectoryInfo
            Dim diFile As FileInfo
            Dim MyLatestFileName As String = ""

            ' get size here
            ' First find the newest file in the source folder to send back
            MyDate = "1970/01/01 00:00:00"
            MySize = 0
            If IO.Directory.Exists(moVmObject.TargetFolder) Then
                diSource = New DirectoryInfo(moVmObject.TargetFolder)
                For Each diFile In diSource.GetFiles(msVmNameReformated & "*.vbk")
                    If diFile.CreationTime > MyDate Then
                        MyDate = diFile.CreationTime
                        MySize = diFile.Length
                        msActiveFileNameOnHD = diFile.Name
                    End If
                Next
            End If
            MyFileSize = MySize
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "MyFileSize", ex.Message, Erl())
        End Try
    End Function
    Private Function CheckIfBackupWorked() As Boolean
        CheckIfBackupWorked = False
        Dim sResult As String
        Try
            sResult = msReturnedText.Substring(InStrRev(msReturnedText, ":") + 2).Trim
            If sResult.Contains(" ") Then

                sResult = sResult.Substring(InStr(sResult, " ")).Trim
            End If
            If sResult = "S" Or sResult = "W" Then
                CheckIfBackupWorked = True
            End If
            If sResult = "Success" Or sResult = "Warning" Then
                CheckIfBackupWorked = True
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "CheckIfBackupWorked", ex.Message, Erl())
        End Try
    End Function

End Class
