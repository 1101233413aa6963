''' <summary>
''' Controls Windows services: ServiceControl installs, uninstalls, starts or stops a service, and
''' the other functions check whether a service runs, read or change its start mode through WMI, and
''' turn a ServiceControllerStatus into display text. Installing and uninstalling run
''' InstallUtil.exe from the application folder through RunMyProcess, and account changes go through
''' sc.exe. QuoteArgument, EscapeWmiString and DoubleQuoteMyPath prepare the strings these tools and
''' queries receive. Most routines catch their own exceptions and log them through ErrorReporting,
''' so callers usually see False, "N/A", Nothing or an empty string rather than an exception.
''' gbServiceInstalled is public state that ServiceControl sets to True after any call that finishes
''' without an exception.
''' </summary>
Module modServices
    Private msModuleName As String = "modServices"
    Public gbServiceInstalled As Boolean = True
    ''' <summary>
    ''' Selects the branch ServiceControl runs; Install_e and UnInstall_e act on the local machine
    ''' through local tools, while only Start_e and Stop_e use sMachineName.
    ''' </summary>
    Public Enum ServiceFunction_enum
        Start_e
        Stop_e
        Install_e
        UnInstall_e
    End Enum
    ''' <summary>
    ''' Only the Start and Stop branches set the result, to True when the service already has or
    ''' reaches the requested state; Install and UnInstall leave it False. A timeout or any other
    ''' exception is logged by the Catch and also gives False.
    ''' </summary>
    Public Function ServiceControl(ByVal ServiceName As String, ByVal MyFunction As ServiceFunction_enum, ByVal CallingForm As Form, Optional ByVal sMachineName As String = "", Optional ByVal sUserName As String = "", Optional ByVal sPassword As String = "") As Boolean
        'Stops and StartS the Service
        Dim bOK As Boolean = False
        Dim s As System.ServiceProcess.ServiceController = Nothing
        Try
            ' The Finally below restores the default cursor on every path, including exceptions.
            CallingForm.Cursor = Cursors.WaitCursor
            ' Each path is quoted only when it holds a space, e.g. a service named "Backup Agent"
            ' in C:\App gives "C:\App\Backup Agent.exe" with quotes, and the executable must carry
            ' the service name.
            Dim sInstallUtil As String = DoubleQuoteMyPath(My.Application.Info.DirectoryPath & "\" & "InstallUtil.exe")
            Dim sExePath As String = DoubleQuoteMyPath(My.Application.Info.DirectoryPath & "\" & ServiceName & ".exe")
            Dim sDirPath As String = DoubleQuoteMyPath(My.Application.Info.DirectoryPath)
            ' WaitForStatus throws a System.ServiceProcess.TimeoutException when this limit
            ' passes; the Catch logs it and the result stays False.
            Dim timeout As TimeSpan = TimeSpan.FromSeconds(30)
            s = New System.ServiceProcess.ServiceController(ServiceName)
            ' MachineName has to be set before Status is first read, so that the status queries,
            ' Start and Stop go to that computer.
            If sMachineName <> "" Then
                s.MachineName = sMachineName
            End If
            Select Case MyFunction
                Case ServiceFunction_enum.Install_e 'Install and Set UserName and Password
                    ' Waits for InstallUtil to finish; RunMyProcess returns its exit code, but
                    ' that code is not examined here.
                    RunMyProcess(sInstallUtil, sExePath, True, False, sDirPath)
                    ' sc.exe config runs only when a user name or a password was supplied; with
                    ' both empty, the account is left as installed.
                    If sUserName = "" And sPassword = "" Then
                    Else
                        ' sc.exe needs the space after obj= and password=. QuoteArgument keeps
                        ' each value in one argument, e.g. user .\svc and password p"w give obj=
                        ' ".\svc" password= "p\"w". Hide runs it without a window and True waits
                        ' for it to exit.
                        Shell("sc.exe config " & ServiceName & " obj= " & QuoteArgument(sUserName) & " password= " & QuoteArgument(sPassword) & "", AppWinStyle.Hide, True)
                    End If
                Case ServiceFunction_enum.Start_e
                    ' A running service counts as success without calling Start, which throws on a
                    ' service that is already running.
                    If s.Status = ServiceProcess.ServiceControllerStatus.Running Then
                        bOK = True
                    Else
                        s.Start()
                        s.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running, timeout)
                    End If
                    ' Status is read again after the wait, so the result reflects the final state.
                    If s.Status = ServiceProcess.ServiceControllerStatus.Running Then
                        bOK = True
                    End If
                Case ServiceFunction_enum.Stop_e
                    ' A stopped service counts as success without calling Stop.
                    If s.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                        bOK = True
                    Else
                        ' An exception from Stop, or a timeout in the wait below, goes to the
                        ' Catch and the result stays False.
                        s.Stop()
                        s.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped, timeout)
                        If s.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                            bOK = True
                        End If
                    End If
                Case ServiceFunction_enum.UnInstall_e
                    ' Stops the service through this same function before InstallUtil /u runs; the
                    ' stop result is not checked, and /u goes before the executable path.
                    ServiceControl(ServiceName, ServiceFunction_enum.Stop_e, CallingForm)
                    RunMyProcess(sInstallUtil, " /u " & sExePath, True, False, sDirPath)
            End Select
            ' Reached after any branch that finished without an exception, whatever bOK holds.
            gbServiceInstalled = True
        Catch exError As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "ServiceControl", exError.Message, Erl())
        Finally
            CallingForm.Cursor = Cursors.Default
            ' Releases this call's service handle; the nested Stop call in UnInstall disposes its
            ' own controller.
            If s IsNot Nothing Then s.Dispose()
        End Try
        Return bOK
    End Function
    Private Function QuoteArgument(ByVal sValue As String) As String
        'Quotes a command line argument so that spaces and quotes stay within it
        If sValue Is Nothing Then sValue = ""
        ' Backslashes that come before a quote are doubled and the quote gets its own backslash,
        ' following the Windows command-line rule: a\"b becomes a\\\"b.
        Dim sQuoted As String = System.Text.RegularExpressions.Regex.Replace(sValue, "(\\*)""", "$1$1\""")
        ' Trailing backslashes are doubled so they cannot escape the closing quote added below:
        ' C:\dir\ becomes C:\dir\\ and then "C:\dir\\".
        sQuoted = System.Text.RegularExpressions.Regex.Replace(sQuoted, "(\\+)$", "$1$1")
        ' Because Nothing was turned into an empty string, an empty value still reaches sc.exe as
        ' a pair of quotes.
        Return Chr(34) & sQuoted & Chr(34)
    End Function
    Private Function EscapeWmiString(ByVal sValue As String) As String
        'Escapes a value placed inside single quotes in a WMI query or path
        If sValue Is Nothing Then Return ""
        ' Backslashes are doubled before quotes are escaped; in the reverse order a'b would become
        ' a\'b and then a\\'b, where the quote ends the string.
        Return sValue.Replace("\", "\\").Replace("'", "\'")
    End Function
    ''' <summary>
    ''' Only the space test trims, so a path with only leading or trailing spaces stays unquoted and
    ''' is returned untrimmed. Nothing throws on Trim, is logged, and gives an empty string. Calls
    ''' inside this module use this private version rather than the public one in modValidation.
    ''' </summary>
    Private Function DoubleQuoteMyPath(ByVal sPath As String) As String
        Dim sInput = sPath
        Try
            If sPath.Trim.Contains(" ") Then
                sInput = Chr(34) & sPath & Chr(34)
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "DoubleQuoteMyPath", ex.Message, Erl())
            Return ""
        End Try
        Return sInput
    End Function
    ''' <summary>
    ''' Checks the local machine only. A missing or inaccessible service throws when Status is read,
    ''' is logged, and reads as False, so False does not separate stopped from absent.
    ''' </summary>
    Function ServiceIsRunning(ByVal ServiceName As String) As Boolean
        'Returns if Service is Running
        Dim bOK As Boolean = False
        Dim s As System.ServiceProcess.ServiceController = Nothing
        Try
            s = New System.ServiceProcess.ServiceController(ServiceName)
            If s.Status = ServiceProcess.ServiceControllerStatus.Running Then
                bOK = True
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "ServiceIsRunning", ex.Message, Erl())
        Finally
            If s IsNot Nothing Then s.Dispose()
            s = Nothing
        End Try
        Return bOK
    End Function
    ''' <summary>
    ''' Returns Nothing when bWait is False, when the process is still running after iTimeOut
    ''' milliseconds (reading ExitCode then throws), or on any error, which goes only to the debug
    ''' output. Otherwise it returns the exit code as a string, or Shell's return value in batch
    ''' mode.
    ''' </summary>
    Public Function RunMyProcess(ByVal sProgram As String, ByVal sParameters As String, ByVal bWait As Boolean, ByVal AsBatchFile As Boolean, Optional ByVal WorkingDirectory As String = "", Optional ByVal iTimeOut As Integer = 0) As Object
        'Runs a command prompt type program and returns a result if we ask
        'Option to run as Batch file
        Dim oResult As Object = Nothing
        Try
            ' The batch branch ignores bWait, WorkingDirectory and iTimeOut, and Shell with True
            ' always waits for the batch file to end.
            If AsBatchFile Then
                '-Create a temporary batch file
                Dim sBatchFilePath As String = System.IO.Path.GetTempPath & "\RunAsBatchFile.bat"
                ' Program and parameters are written as one command line, so each must already
                ' carry any quotes it needs.
                Dim sBatchFileText As String = sProgram.Trim & " " & sParameters.Trim
                If WriteTextToFile(sBatchFileText, sBatchFilePath, True) = True Then
                    '-Run the batch file
                    oResult = Shell(sBatchFilePath, AppWinStyle.NormalFocus, True)
                End If
            Else
                '-Run normally from Command Prompt
                Dim MyStartInfo As New ProcessStartInfo
                ' With shell execute, output cannot be redirected, so the exit code is the only
                ' result available here.
                MyStartInfo.UseShellExecute = True
                MyStartInfo.FileName = sProgram
                MyStartInfo.Arguments = sParameters
                MyStartInfo.WindowStyle = ProcessWindowStyle.Normal
                If WorkingDirectory <> "" Then MyStartInfo.WorkingDirectory = WorkingDirectory
                Dim MyProcess As Process = Process.Start(MyStartInfo)
                ' Setting the priority throws if the process has already exited; its exit code is
                ' still read.
                Try
                    MyProcess.PriorityClass = ProcessPriorityClass.BelowNormal
                Catch ex As Exception
                End Try
                If bWait Then
                    ' An iTimeOut of 0 means waiting without a limit; any other value is a limit
                    ' in milliseconds.
                    If iTimeOut = 0 Then
                        MyProcess.WaitForExit()
                    Else
                        MyProcess.WaitForExit(iTimeOut)
                    End If
                    oResult = MyProcess.ExitCode.ToString
                End If
                MyProcess.Dispose()
            End If
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
        Return oResult
    End Function
    ''' <summary>
    ''' Always adds CRLF after sText. With DeleteFileBefore False, the text is appended and the file
    ''' is created if missing. Returns True only after the writer is closed; any I/O error is logged
    ''' and gives False.
    ''' </summary>
    Public Function WriteTextToFile(sText As String, sFile As String, DeleteFileBefore As Boolean) As Boolean
        WriteTextToFile = False
        Try
            Dim SW As IO.StreamWriter
            If DeleteFileBefore Then
                If IO.File.Exists(sFile) Then
                    IO.File.Delete(sFile)
                End If
                SW = System.IO.File.CreateText(sFile)
            Else
                SW = System.IO.File.AppendText(sFile)
            End If
            SW.Write(sText & vbCrLf)
            SW.Flush()
            SW.Close()
            SW = Nothing
            WriteTextToFile = True
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "WriteTextToFile", ex.Message, Erl())
            WriteTextToFile = False
        End Try
    End Function
    ''' <summary>
    ''' PC names the computer in the WMI path, e.g. "." and "Spooler" give
    ''' \\.\root\cimv2:Win32_Service.Name='Spooler'. Failures, including a non-zero return code, are
    ''' only logged, so the caller cannot tell whether the mode changed.
    ''' </summary>
    Public Sub ServiceChangeStartMode(ByVal PC As String, ByVal sServiceName As String, ByVal oStartMode As ServiceProcess.ServiceStartMode)
        Try
            Dim sStartMode As String = ""
            ' Boot and System, the other ServiceStartMode values, leave sStartMode empty, and that
            ' empty string is passed to WMI as it is.
            Select Case oStartMode
                Case ServiceProcess.ServiceStartMode.Automatic
                    sStartMode = "Automatic"
                Case ServiceProcess.ServiceStartMode.Manual
                    sStartMode = "Manual"
                Case ServiceProcess.ServiceStartMode.Disabled
                    sStartMode = "Disabled"
            End Select
            ' Get The Service
            Dim moi As New System.Management.ManagementObject("\\" & PC & "\root\cimv2:" & "Win32_Service.Name='" & EscapeWmiString(sServiceName) & "'")

            ' Get Parameters for the ChangeStartMode Method
            Dim inParams As System.Management.ManagementBaseObject = moi.GetMethodParameters("ChangeStartMode")

            ' Set the StartMode Parameter
            inParams("StartMode") = sStartMode

            ' Invoke the Method
            Dim outParams As System.Management.ManagementBaseObject = moi.InvokeMethod("ChangeStartMode", inParams, Nothing)

            ' Check the Return Value For Success/Fail (0 = success)
            Dim iReturnValue As Integer = System.Convert.ToInt32(outParams("returnValue"))

            ' A non-zero code is thrown only so that the Catch below logs it with the code in the
            ' message.
            If iReturnValue = 0 Then
                ' Success
            Else
                Throw New System.Exception("ChangeStartMode method error code " & CStr(iReturnValue))
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "ServiceChangeStartMode", ex.Message, Erl())
        End Try
    End Sub
    ''' <summary>
    ''' Queries the local machine. WMI reports modes as Auto, Manual, Disabled, Boot or System, so
    ''' the text differs from the Automatic passed to ChangeStartMode. Stays "N/A" when no service
    ''' matches or a ManagementException occurs; other exception types reach the caller after the
    ''' searcher is disposed.
    ''' </summary>
    Public Function ServiceReturnStartMode(ByVal sServiceName As String) As String
        ServiceReturnStartMode = "N/A"
        Dim searcher As New System.Management.ManagementObjectSearcher()
        Try
            searcher = New System.Management.ManagementObjectSearcher("root\cimv2", "SELECT * FROM Win32_Service WHERE Name = '" & EscapeWmiString(sServiceName) & "'")
            Dim svc As System.Management.ManagementObject
            For Each svc In searcher.Get()
                ServiceReturnStartMode = svc("StartMode").ToString()
            Next
        Catch WmiEx As System.Management.ManagementException
            ErrorReporting.WriteToErrorLog(msModuleName, "ServiceReturnStartMode", WmiEx.Message, Erl())
        Finally
            searcher.Dispose()
            searcher = Nothing
        End Try
    End Function
    ''' <summary>
    ''' A value outside the enumeration, e.g. an integer 99 cast to ServiceControllerStatus, falls
    ''' to Case Else and gives "Error".
    ''' </summary>
    Public Function ReturnServiceStatus(ByVal iState As ServiceProcess.ServiceControllerStatus) As String
        ReturnServiceStatus = ""
        Try
            Select Case iState
                Case ServiceProcess.ServiceControllerStatus.ContinuePending
                    ReturnServiceStatus = "Continue Pending"
                Case ServiceProcess.ServiceControllerStatus.Paused
                    ReturnServiceStatus = "Paused"
                Case ServiceProcess.ServiceControllerStatus.PausePending
                    ReturnServiceStatus = "Pause Pending"
                Case ServiceProcess.ServiceControllerStatus.Running
                    ReturnServiceStatus = "Running"
                Case ServiceProcess.ServiceControllerStatus.StartPending
                    ReturnServiceStatus = "Start Pending"
                Case ServiceProcess.ServiceControllerStatus.Stopped
                    ReturnServiceStatus = "Stopped"
                Case ServiceProcess.ServiceControllerStatus.StopPending
                    ReturnServiceStatus = "Stop Pending"
                Case Else
                    ReturnServiceStatus = "Error"
            End Select
        Catch ex As Exception
            Debug.Print(ex.Message)
            ErrorReporting.WriteToErrorLog(msModuleName, "ServiceName", ex.Message, Erl())
        End Try
    End Function
End Module
