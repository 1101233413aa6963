''' <summary>
''' Holds the program's shared state and small helpers: global configuration variables that
''' LoadProgramSettings fills from the INI file and SaveProgramSettings writes back, a timestamped
''' text log, conversions between the task-status enum and its text form, and a database check for
''' whether a task is marked Running. Most helpers catch exceptions, log them through
''' WriteToErrorLog and return a default value instead of throwing; WriteToProgramLog only reports
''' failure through its return value.
''' </summary>
Module modProgram
    Private msModuleName As String = "modProgram"
    Public gsSiteName As String = ""
    Public gsRunBackupAt As String = "19:01:02:"
    Public giAllowedHoursForBackup As Integer = 60
    Public gsPathOfPowershell As String = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\WindowsPowerShell\v1.0\powershell.exe"
    Public gsLogFile As String = My.Application.Info.DirectoryPath & "\Log.log"

    ''' <summary>
    ''' Key given to Crypt_class when saving and to modCrypt when loading the SMTP password.
    ''' </summary>
    Public sEncryptionKey As String = "ENCRYPTION_KEY_PLACEHOLDER"
    Public gbServiceIsRunning As Boolean = False
    Public gsWebServiceServer As String = ""
    Public gsParentName As String = ""

    Public gbRunningAsService As Boolean = False

    Public gbSendEmailConfirmation As Boolean = False
    Public gsSmtpPort As String = ""
    Public gsSmtpServer As String = ""
    Public gsSmtpUser As String = ""
    Public gsSmtpPassword As String = ""
    Public gsSmtpFromAddress As String = ""
    Public gsSmtpToAddresses As String = ""

    ''' <summary>
    ''' These have no initializer, so they stay Nothing, False or 0 until LoadProgramSettings or
    ''' other code assigns them.
    ''' </summary>
    Public gsServiceName As String
    Public gbInstallServiceAsSystem As Boolean
    Public gsServiceUserName As String
    Public gsServiceUserPassword As String
    Public giDaysToKeep As Integer

    ''' <summary>
    ''' Named after the assembly: an assembly called Scheduler logs to Scheduler_Program_Log.txt in
    ''' the executable's folder.
    ''' </summary>
    Public gsProgramLog As String = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & "_Program_Log.txt"
    ''' <summary>
    ''' Appends one line of the form yyyy-MM-dd HH:mm:ss, two spaces, then the text, creating the
    ''' file on first use; returns True only when the write and close complete.
    ''' </summary>
    Public Function WriteToProgramLog(sText As String) As Boolean
        Dim bResults As Boolean = False
        Dim oFileStream As IO.StreamWriter = Nothing

        Try
            Dim sLog As String = ""
            sLog += Format(Now, "yyyy-MM-dd HH:mm:ss") & "  " & sText


            ' Create a file to write to.
            Dim oFile As New IO.FileInfo(gsProgramLog)
            If oFile.Exists Then
                ' Open the file to write to.
                oFileStream = IO.File.AppendText(gsProgramLog)
            Else
                ' Create the file to write to.
                oFileStream = IO.File.CreateText(gsProgramLog)
            End If
            oFileStream.Write(sLog & vbCrLf)
            oFileStream.Flush()
            oFileStream.Close()
            ' Clearing the reference once the writer is closed leaves the Finally block to dispose
            ' it only when an exception stopped the steps above.
            oFileStream = Nothing
            bResults = True
        Catch ex As Exception
            bResults = False 'By trapping and ignoring errors here, we can be called recurively
        Finally
            If oFileStream IsNot Nothing Then oFileStream.Dispose()
        End Try

        Return bResults
    End Function

    ''' <summary>
    ''' Member names double as the stored text: ReturnStatusMessage and ReturnStatusEnum convert by
    ''' name, and MyTaskIsRunning compares the Status column against the Running text.
    ''' </summary>
    Public Enum StatusMessages_e
        Idle
        Running
        Completed
        Failed
        Successful
    End Enum

    ''' <summary>
    ''' With no As clause the result is typed Object; a value outside the enum gives an empty
    ''' string.
    ''' </summary>
    Public Function ReturnStatusMessage(MyStatusEnum As StatusMessages_e)
        Dim sStatus As String = ""
        Try
            Select Case MyStatusEnum
                Case StatusMessages_e.Completed
                    sStatus = "Completed"
                Case StatusMessages_e.Failed
                    sStatus = "Failed"
                Case StatusMessages_e.Idle
                    sStatus = "Idle"
                Case StatusMessages_e.Running
                    sStatus = "Running"
                Case StatusMessages_e.Successful
                    sStatus = "Successful"
            End Select
        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "ReturnStatusMessage", ex.Message, Erl)
        End Try
        Return sStatus
    End Function

    ''' <summary>
    ''' Text matching none of the cases leaves the result at Idle, the enum's first member and so
    ''' its default value of 0.
    ''' </summary>
    Public Function ReturnStatusEnum(sStatus As String)
        Dim MyStatusEnum As StatusMessages_e
        Try

            Select Case sStatus
                Case "Completed"
                    MyStatusEnum = StatusMessages_e.Completed
                Case "Failed"
                    MyStatusEnum = StatusMessages_e.Failed
                Case "Idle"
                    MyStatusEnum = StatusMessages_e.Idle
                Case "Running"
                    MyStatusEnum = StatusMessages_e.Running
                Case "Successful"
                    MyStatusEnum = StatusMessages_e.Successful
            End Select
        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "ReturnStatusMessage", ex.Message, Erl)
        End Try
        Return MyStatusEnum
    End Function

    ''' <summary>
    ''' Numeric input, including numeric text such as 12.5, becomes a Double; anything else returns
    ''' ValueIfNull as a Double, or 0 when ValueIfNull is empty text. A non-numeric ValueIfNull
    ''' fails to convert, is logged and also yields 0.
    ''' </summary>
    Public Function MakeZeroIfNull(oValue As Object, Optional ValueIfNull As Object = "") As Double
        Dim dTmp As Double = 0

        Try
            If IsNumeric(oValue) Then
                dTmp = CDbl(oValue)
            Else
                If ValueIfNull.ToString <> "" Then
                    dTmp = ValueIfNull
                End If
            End If
        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "MakeZeroIfNull", ex.Message, Erl)
        End Try

        MakeZeroIfNull = dTmp
    End Function

    ''' <summary>
    ''' Queries only when ConnectToDatabase reports success, then returns True if the tblTasks row
    ''' with this ID has Status equal to Running; a missing row, a failed connection or a query
    ''' error all give False.
    ''' </summary>
    Public Function MyTaskIsRunning(ByRef db As OleDb.OleDbConnection, ID As Long) As Boolean
        Dim b As Boolean = False
        Dim cmd As New OleDb.OleDbCommand

        Try
            If ConnectToDatabase(db, "") Then
                Dim sql As String = ""
                sql &= " SELECT * "
                sql &= " FROM tblTasks  "
                ' ID is a Long, so it is joined as plain digits, e.g. ID 42 gives WHERE
                ' (((tblTasks.ID)= 42)).
                sql &= " WHERE (((tblTasks.ID)= " & ID & "))  "
                cmd = New OleDb.OleDbCommand(sql, db)
                Dim rdr As OleDb.OleDbDataReader = cmd.ExecuteReader
                Do While rdr.Read
                    If rdr.Item("Status").ToString = ReturnStatusMessage(StatusMessages_e.Running) Then
                        b = True
                    End If
                Loop
                rdr.Close()
                rdr = Nothing
            End If
        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "MyTaskIsRunning", ex.Message, Erl)
        Finally
            cmd.Dispose()
            cmd = Nothing
        End Try

        MyTaskIsRunning = b
    End Function

    ''' <summary>
    ''' Key names match the variable names and must stay identical to those read in
    ''' LoadProgramSettings. Booleans are stored as True or False text, and the SMTP password
    ''' encrypted with sEncryptionKey.
    ''' </summary>
    Public Sub SaveProgramSettings()
        Try
            Call WriteIni("Settings", "gsServiceName", gsServiceName)
            Call WriteIni("Settings", "gbInstallServiceAsSystem", CStr(gbInstallServiceAsSystem))
            Call WriteIni("Settings", "gsServiceUserName", gsServiceUserName)
            Call WriteIni("Settings", "gsServiceUserPassword", gsServiceUserPassword)
            Call WriteIni("Settings", "giDaysToKeep", CStr(giDaysToKeep))
            Call WriteIni("Settings", "gsWebServiceServer", gsWebServiceServer)
            Call WriteIni("Settings", "gsVeeamZipPs1Path", gsVeeamZipPs1Path)

            Call WriteIni("Email", "gbSendEmailConfirmation", CStr(gbSendEmailConfirmation))
            Call WriteIni("Email", "gsSmtpPort", gsSmtpPort)
            Call WriteIni("Email", "gsSmtpServer", gsSmtpServer)
            Call WriteIni("Email", "gsSmtpUser", gsSmtpUser)
            Call WriteIni("Email", "gsSmtpFromAddress", gsSmtpFromAddress)
            Call WriteIni("Email", "gsSmtpToAddresses", gsSmtpToAddresses)
            Dim MyCrypt As New Crypt_class(sEncryptionKey)
            ' Each WriteIni call updates the file on its own, so if one step throws, keys written
            ' before it hold new values and later keys keep their old ones.
            Call WriteIni("Email", "gsSmtpPassword", MyCrypt.EncryptData(gsSmtpPassword))
        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "SaveProgramSettings", ex.Message, Erl)
        End Try
    End Sub

    ''' <summary>
    ''' Each key falls back to its default when absent. ReadIni returns text, so the Boolean and
    ''' Integer settings depend on implicit conversion; a stored value that cannot convert, such as
    ''' giDaysToKeep=abc, throws there and leaves every later setting unchanged.
    ''' </summary>
    Public Sub LoadProgramSettings()
        Try
            gsServiceName = ReadIni("Settings", "gsServiceName", "VeeamSchedulerService")
            gbInstallServiceAsSystem = ReadIni("Settings", "gbInstallServiceAsSystem", True)
            gsServiceUserName = ReadIni("Settings", "gsServiceUserName", "")
            gsServiceUserPassword = ReadIni("Settings", "gsServiceUserPassword", "")
            giDaysToKeep = ReadIni("Settings", "giDaysToKeep", 5)
            gsWebServiceServer = ReadIni("Settings", "gsWebServiceServer", "")
            ' RunPowershellScript calls MakeVeeamZipPs1Script for this path whenever no file
            ' exists there.
            gsVeeamZipPs1Path = ReadIni("Settings", "gsVeeamZipPs1Path", My.Application.Info.DirectoryPath & "\VeeamZip.ps1")

            gbSendEmailConfirmation = ReadIni("Email", "gbSendEmailConfirmation", False)
            gsSmtpPort = ReadIni("Email", "gsSmtpPort", "")
            gsSmtpServer = ReadIni("Email", "gsSmtpServer", "")
            gsSmtpUser = ReadIni("Email", "gsSmtpUser", "")
            gsSmtpFromAddress = ReadIni("Email", "gsSmtpFromAddress", "")
            gsSmtpToAddresses = ReadIni("Email", "gsSmtpToAddresses", "")
            Dim sPassword = ReadIni("Email", "gsSmtpPassword", "")

            ' An empty stored password is kept as empty instead of being passed to decryption.
            If sPassword = "" Then
                gsSmtpPassword = sPassword
            Else
                Dim oCrypto As New modCrypt(sEncryptionKey)
                gsSmtpPassword = oCrypto.DecryptData(sPassword)
            End If

        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "LoadProgramSettings", ex.Message, Erl)
        End Try
    End Sub

End Module
