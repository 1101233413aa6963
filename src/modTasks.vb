''' <summary>
''' Stores backup tasks and their virtual machines in the tblTasks and tblVMs tables and moves them
''' in and out of Task_struc and VM_struc values over OLE DB connections opened by
''' ConnectToDatabase. LoadMyTask reads one task row and then calls LoadMyVMs to fill its VMs array
''' from rows whose tblTasks_ID matches. LoadMyVM refreshes a single VM by its ID, and
''' SetValueToField writes one column of one row back. Each database routine opens its own
''' connection, closes it in Finally, logs errors through ErrorReporting and reports success as a
''' Boolean. MakeVeeamZipPs1Script writes a PowerShell script that backs up one VM to a folder and
''' records its path in gsVeeamZipPs1Path.
''' </summary>
Module modTasks
    Private msModuleName As String = "modTasks"

    ''' <summary>
    ''' Stays empty until MakeVeeamZipPs1Script writes the script file; after that it holds the path
    ''' that was written.
    ''' </summary>
    Public gsVeeamZipPs1Path As String = ""

    ''' <summary>
    ''' Numbers task columns from ID = 0 to ProcessID = 10; inserting or reordering a member shifts
    ''' every later value.
    ''' </summary>
    Public Enum TaskCol
        ID
        Enabled
        TaskName
        RunOn
        RunEvery
        RunAt
        StartingOn
        NextRun
        LastRan
        Status
        ProcessID
    End Enum

    ''' <summary>
    ''' Numbers VM columns from ID = 0 to CopiesToKeep = 6; as with TaskCol, the order of the
    ''' members sets the values.
    ''' </summary>
    Public Enum VmCol
        ID
        VmName
        AutoDelete
        CommpressionLevel
        DisableQuiesce
        TargetFolder
        CopiesToKeep
    End Enum

    ''' <summary>
    ''' The loaders in this module never set Running, DateTimeStart or DateTimeEnd.
    ''' </summary>
    Public Structure Task_struc
        Public ID As Long
        Public Enabled As Boolean
        Public TaskName As String
        Public RunON As String
        Public RunEvery As String
        Public RunAt As String
        Public StartingOn As Date
        Public NextRunDate As Date
        Public LastRunDate As Date
        Public Running As Boolean
        Public DateTimeStart As Date
        Public DateTimeEnd As Date
        Public Status As String
        Public ProcessID As Long
        ''' <summary>
        ''' Sized by LoadMyVMs, which leaves at least one element after a successful load.
        ''' </summary>
        Public VMs() As VM_struc
    End Structure

    ''' <summary>
    ''' Order, DateTimeStarted and DateTimeEnded are filled only by LoadMyVM, not by LoadMyVMs.
    ''' </summary>
    Public Structure VM_struc
        Public ID As Long
        Public tblTasks_ID As Long
        Public VMName As String
        Public AutoDelete As String
        Public CompressionLevel As String
        Public DisableQuiesce As Boolean
        Public TargetFolder As String
        Public CopiesToKeep As String
        Public Status As String
        Public DateTimeStarted As String
        Public DateTimeEnded As String
        Public DoMirror As Boolean
        Public MirrorTarget As String
        Public Order As Integer
    End Structure

    ''' <summary>
    ''' Returns True only when the LoadMyVMs call that follows also succeeds.
    ''' </summary>
    Function LoadMyTask(ID As Long, ByRef MyTask As Task_struc) As Boolean
        LoadMyTask = False
        Dim oConnection_OleDb As New OleDb.OleDbConnection
        Dim sSQL As String
        Dim oCommand_OleDb As New OleDb.OleDbCommand
        Dim oDataReader_OleDb As OleDb.OleDbDataReader
        Try
            If ConnectToDatabase(oConnection_OleDb, "") Then
                sSQL = ""
                sSQL += " SELECT * "
                sSQL += " FROM tblTasks  "
                ' ID is a Long, so the concatenation gives a plain number, e.g. WHERE
                ' (((tblTasks.ID)= 42)).
                sSQL += " WHERE (((tblTasks.ID)= " & ID & "))  "
                oCommand_OleDb = New OleDb.OleDbCommand(sSQL, oConnection_OleDb)
                oDataReader_OleDb = oCommand_OleDb.ExecuteReader()
                ' With ID as the key, the loop runs once, or not at all when no row matches; in
                ' that case MyTask keeps the values it came in with.
                Do While oDataReader_OleDb.Read()
                    MyTask.ID = ID
                    MyTask.Enabled = CBool(oDataReader_OleDb("Enabled"))
                    MyTask.TaskName = oDataReader_OleDb("TaskName").ToString
                    MyTask.RunON = oDataReader_OleDb("RunON").ToString
                    MyTask.RunEvery = oDataReader_OleDb("RunEvery").ToString
                    MyTask.RunAt = oDataReader_OleDb("RunAt").ToString
                    ' A Null date column becomes an empty string, which CDate rejects, so the
                    ' whole load is logged and returns False.
                    MyTask.StartingOn = CDate(oDataReader_OleDb("StartingOn").ToString)
                    MyTask.NextRunDate = CDate(oDataReader_OleDb("NextRunDate").ToString)
                    MyTask.LastRunDate = CDate(oDataReader_OleDb("LastRunDate").ToString)
                    MyTask.Status = oDataReader_OleDb("Status").ToString
                    MyTask.ProcessID = MakeZeroIfNull(oDataReader_OleDb("ProcessID").ToString, "")
                Loop
                oDataReader_OleDb = Nothing
            End If
            ' Runs whether or not a task row was found, and uses MyTask.ID, which the loop set to
            ' ID only when the row exists.
            If LoadMyVMs(MyTask.ID, MyTask) Then
                LoadMyTask = True
            End If
        Catch exError As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "LoadMyTask", exError.Message, Erl())
        Finally
            ' Runs on every path; the connection is closed only if ConnectToDatabase left it open.
            oCommand_OleDb.Dispose()
            oCommand_OleDb = Nothing
            If oConnection_OleDb.State = ConnectionState.Open Then
                oConnection_OleDb.Close()
            End If
            oConnection_OleDb = Nothing
        End Try
    End Function
    Function LoadMyVMs(ID As Long, ByRef MyTask As Task_struc) As Boolean
        LoadMyVMs = False
        Dim oConnection_OleDb As New OleDb.OleDbConnection
        Dim sSQL As String
        Dim oCommand_OleDb As New OleDb.OleDbCommand
        Dim oDataReader_OleDb As OleDb.OleDbDataReader
        Dim iCounter As Integer
        Try
            If ConnectToDatabase(oConnection_OleDb, "") Then
                sSQL = ""
                sSQL += " SELECT * "
                sSQL += " FROM tblVMs  "
                sSQL += " WHERE (((tblVMs.tblTasks_ID)= " & ID & "))  "
                oCommand_OleDb = New OleDb.OleDbCommand(sSQL, oConnection_OleDb)
                ' Starts with one empty element, so a task with no VM rows still ends with
                ' VMs.Length = 1, holding a default VM_struc (ID 0, VMName Nothing).
                ReDim MyTask.VMs(0)
                iCounter = 0
                oDataReader_OleDb = oCommand_OleDb.ExecuteReader()
                ' DateTimeStarted, DateTimeEnded and Order are not read in this loop.
                Do While oDataReader_OleDb.Read()
                    ' Grows the array to iCounter + 1 before the count advances, so row n fills
                    ' index n - 1. The first row reuses the empty slot, and three rows give Length
                    ' 3.
                    ReDim Preserve MyTask.VMs(iCounter)
                    iCounter = iCounter + 1
                    ' Fields assigned without ToString need a non-Null column: DBNull cannot
                    ' convert to Long or String, so a Null ID, VMName, AutoDelete,
                    ' CompressionLevel, TargetFolder or CopiesToKeep fails the whole load and
                    ' returns False.
                    MyTask.VMs(MyTask.VMs.Length - 1).ID = oDataReader_OleDb("ID")
                    MyTask.VMs(MyTask.VMs.Length - 1).tblTasks_ID = oDataReader_OleDb("tblTasks_ID")
                    MyTask.VMs(MyTask.VMs.Length - 1).VMName = oDataReader_OleDb("VMName")
                    MyTask.VMs(MyTask.VMs.Length - 1).AutoDelete = oDataReader_OleDb("AutoDelete")
                    MyTask.VMs(MyTask.VMs.Length - 1).CompressionLevel = oDataReader_OleDb("CompressionLevel")
                    MyTask.VMs(MyTask.VMs.Length - 1).DisableQuiesce = CBool(oDataReader_OleDb("DisableQuiesce"))
                    MyTask.VMs(MyTask.VMs.Length - 1).TargetFolder = oDataReader_OleDb("TargetFolder")
                    MyTask.VMs(MyTask.VMs.Length - 1).CopiesToKeep = oDataReader_OleDb("CopiesToKeep")
                    ' ToString turns a Null Status or MirrorTarget into an empty string instead of
                    ' failing.
                    MyTask.VMs(MyTask.VMs.Length - 1).Status = oDataReader_OleDb("Status").ToString
                    MyTask.VMs(MyTask.VMs.Length - 1).DoMirror = CBool(oDataReader_OleDb("DoMirror"))
                    MyTask.VMs(MyTask.VMs.Length - 1).MirrorTarget = oDataReader_OleDb("MirrorTarget").ToString
                Loop
                oDataReader_OleDb = Nothing
                ' True means the query ran, even when no row matched.
                LoadMyVMs = True
            End If
        Catch exError As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "LoadMyVMs", exError.Message, Erl())
        Finally
            oCommand_OleDb.Dispose()
            oCommand_OleDb = Nothing
            If oConnection_OleDb.State = ConnectionState.Open Then
                oConnection_OleDb.Close()
            End If
            oConnection_OleDb = Nothing
        End Try
    End Function
    ''' <summary>
    ''' MyVM.ID picks the row and must be set by the caller; tblTasks_ID is not reloaded. When no
    ''' row matches, MyVM keeps its values and the result is still True.
    ''' </summary>
    Function LoadMyVM(ByRef MyVM As VM_struc) As Boolean
        LoadMyVM = False
        Dim oConnection_OleDb As New OleDb.OleDbConnection
        Dim sSQL As String
        Dim oCommand_OleDb As New OleDb.OleDbCommand
        Dim oDataReader_OleDb As OleDb.OleDbDataReader
        Try
            If ConnectToDatabase(oConnection_OleDb, "") Then
                sSQL = ""
                sSQL += " SELECT * "
                sSQL += " FROM tblVMs  "
                sSQL += " WHERE ID= " & MyVM.ID & "  "
                oCommand_OleDb = New OleDb.OleDbCommand(sSQL, oConnection_OleDb)
                oDataReader_OleDb = oCommand_OleDb.ExecuteReader()
                Do While oDataReader_OleDb.Read()
                    MyVM.VMName = oDataReader_OleDb("VMName")
                    MyVM.AutoDelete = oDataReader_OleDb("AutoDelete")
                    MyVM.CompressionLevel = oDataReader_OleDb("CompressionLevel")
                    MyVM.DisableQuiesce = CBool(oDataReader_OleDb("DisableQuiesce"))
                    MyVM.TargetFolder = oDataReader_OleDb("TargetFolder")
                    MyVM.CopiesToKeep = oDataReader_OleDb("CopiesToKeep")
                    MyVM.Status = oDataReader_OleDb("Status").ToString
                    MyVM.DateTimeStarted = oDataReader_OleDb("DateTimeStarted").ToString
                    MyVM.DateTimeEnded = oDataReader_OleDb("DateTimeEnded").ToString
                    MyVM.DoMirror = CBool(oDataReader_OleDb("DoMirror"))
                    MyVM.MirrorTarget = oDataReader_OleDb("MirrorTarget").ToString
                    MyVM.Order = MakeZeroIfNull(oDataReader_OleDb("OrderNumber"), "")
                Loop
                oDataReader_OleDb = Nothing
                LoadMyVM = True
            End If
        Catch exError As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "LoadMyVM", exError.Message, Erl())
        Finally
            oCommand_OleDb.Dispose()
            oCommand_OleDb = Nothing
            If oConnection_OleDb.State = ConnectionState.Open Then
                oConnection_OleDb.Close()
            End If
            oConnection_OleDb = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the script text in memory and overwrites sPath with it. gsVeeamZipPs1Path changes
    ''' only when the file was written, while the result is True whenever the build finished, so a
    ''' failed write shows up only in the log and in the unchanged path.
    ''' </summary>
    Function MakeVeeamZipPs1Script(ByVal sPath As String) As Boolean
        MakeVeeamZipPs1Script = False
        Try
            Dim s1 As String = ""
            s1 &= "Param(" & vbCrLf
            s1 &= "  [Parameter(Mandatory=$true)][string]$VM," & vbCrLf
            s1 &= "  [Parameter(Mandatory=$true)][string]$Destination," & vbCrLf
            ' ValidateSet makes PowerShell reject any compression level other than 0, 4, 5, 6 or
            ' 9, and any AutoDelete word outside the list, before the body runs; the VM settings
            ' passed in must be one of these (case is ignored).
            s1 &= "  [Parameter(Mandatory=$true)][ValidateSet(0,4,5,6,9)][int]$Compression," & vbCrLf
            ' DisableQuiesce is the only optional parameter and defaults to false.
            s1 &= "  [bool]$DisableQuiesce=$false," & vbCrLf
            s1 &= "  [Parameter(Mandatory=$true)][ValidateSet(""Never"",""Tonight"",""TomorrowNight"",""In3days"",""In1Week"",""In2Weeks"",""In1Month"")][string]$Autodelete" & vbCrLf
            s1 &= ")" & vbCrLf
            s1 &= "#Load Veeam Toolkit" & vbCrLf
            ' The call operator & runs the toolkit initialisation script from its fixed install
            ' path so that Find-VBRViEntity and Start-VBRZip are available.
            s1 &= "& ""C:\Program Files\Veeam\Backup and Replication\Backup\Initialize-VeeamToolkit.ps1""" & vbCrLf
            s1 &= "#Validate any parameters" & vbCrLf
            s1 &= "" & vbCrLf
            s1 &= "$vmentity = Find-VBRViEntity -Name $VM " & vbCrLf
            s1 &= "" & vbCrLf
            ' A VM that is not found, or a destination that does not exist, ends the script with a
            ' coloured message and no backup.
            s1 &= "if ($vmentity -eq $null)" & vbCrLf
            s1 &= "{" & vbCrLf
            s1 &= "  Write-Host ""VM: $VM not found"" -ForegroundColor ""green""" & vbCrLf
            s1 &= "  exit" & vbCrLf
            s1 &= "}" & vbCrLf
            s1 &= "if (-Not (Test-Path $Destination))" & vbCrLf
            s1 &= "{" & vbCrLf
            s1 &= "  Write-Host ""Destination: $Destination not valid"" -ForegroundColor ""blue""" & vbCrLf
            s1 &= "  exit" & vbCrLf
            s1 &= "}" & vbCrLf
            ' DisableQuiesce is used as a switch, present or absent, so the boolean picks one of
            ' two calls. PowerShell variable names ignore case, so $destination is the
            ' $Destination parameter.
            s1 &= "if ($DisableQuiesce -eq $true)" & vbCrLf
            s1 &= "{" & vbCrLf
            s1 &= "    Start-VBRZip -Entity $vmentity -Folder $destination -Compression $Compression -AutoDelete $Autodelete -DisableQuiesce" & vbCrLf
            s1 &= "}" & vbCrLf
            s1 &= "else" & vbCrLf
            s1 &= "{" & vbCrLf
            s1 &= "    Start-VBRZip -Entity $vmentity -Folder $destination -Compression $Compression -AutoDelete $Autodelete" & vbCrLf
            s1 &= "}" & vbCrLf
            If WriteTextToFile(s1, sPath, True) Then
                gsVeeamZipPs1Path = sPath
            End If
            MakeVeeamZipPs1Script = True
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "MakePs1Script", ex.Message, Erl())
        End Try
    End Function

    ''' <summary>
    ''' Table and field names are concatenated into the SQL because placeholders stand only for
    ''' values. The value travels as the ? parameter, which OLE DB binds by position. Example:
    ''' (tblVMs, 7, Status, "Done") runs UPDATE tblVMs SET Status = ? WHERE ID = 7 with "Done". True
    ''' means the statement ran, even if no row had that ID.
    ''' </summary>
    Function SetValueToField(ByVal sTableName As String, ByVal ID As Long, ByVal sFieldName As String, ByVal oValue As Object) As Boolean
        SetValueToField = False
        Dim oConnection_OleDb As New OleDb.OleDbConnection
        Dim sSQL As String
        Dim oCommand_OleDb As New OleDb.OleDbCommand
        Try
            If ConnectToDatabase(oConnection_OleDb, "") Then
                sSQL = ""
                sSQL += " UPDATE " & sTableName & " SET "
                sSQL += " " & sFieldName & " = ? "
                sSQL += " WHERE ID = " & ID & "  "
                oCommand_OleDb = New OleDb.OleDbCommand(sSQL, oConnection_OleDb)
                With oCommand_OleDb
                    .Parameters.AddWithValue(sFieldName, oValue)
                End With
                oCommand_OleDb.ExecuteNonQuery()
                SetValueToField = True
            End If
        Catch exError As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "SetValueToField", exError.Message, Erl())
        Finally
            oCommand_OleDb.Dispose()
            oCommand_OleDb = Nothing
            If oConnection_OleDb.State = ConnectionState.Open Then
                oConnection_OleDb.Close()
            End If
            oConnection_OleDb = Nothing
        End Try
    End Function
End Module
