' Handles Windows file and process chores: copying a file with xcopy, pausing while the UI keeps
' pumping messages, turning a second count into days, hours, minutes and seconds, ending or
' running an external process and capturing its output, and checking through a WMI query whether
' this process's parent has the name in gsServiceName. CopyMyFile builds the target folder, then
' hands off to CopyUsingXCopy, which calls Wait before it checks the copy. Most routines catch
' their own failures and log them, so callers see only the False, empty or "N/A" default.
Imports System.Management
Module modWindows
    Private msModuleName As String = "modWindows"
    Public Function CopyMyFile(ByVal sSourcePath As String, ByVal sTargetPath As String) As Boolean
        CopyMyFile = False
        Try
            ' Cuts at the last backslash, so "C:\a\b.txt" gives "C:\a". A target with no backslash
            ' makes InStrRev return 0, and Substring(0, -1) throws into the Catch, which leaves
            ' the result False.
            Dim sPath As String = sTargetPath.Substring(0, InStrRev(sTargetPath, "\") - 1)
            IO.Directory.CreateDirectory(sPath)
            CopyMyFile = CopyUsingXCopy(sSourcePath, sTargetPath)
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "CopyMyFile", ex.Message & vbCrLf & "Source Path: " & sSourcePath & vbCrLf & "Target Path Path: " & sTargetPath, Erl())
        End Try
    End Function

    ''' <summary>
    ''' Spins on a Stopwatch and calls DoEvents, so the UI keeps handling messages during the pause.
    ''' For example, Wait(2) loops until 2000 ms have passed. Zero or negative seconds return at
    ''' once, and any error is ignored without logging.
    ''' </summary>
    Public Sub Wait(ByVal WaitInSeconds As Integer)
        Try


            Dim sw As New System.Diagnostics.Stopwatch
            sw.Start()
            Do While sw.ElapsedMilliseconds < (WaitInSeconds * 1000)
                Application.DoEvents()
            Loop
            sw.Stop()
        Catch ex As Exception
        End Try
    End Sub

    Private Function CopyUsingXCopy(ByVal sSource As String, ByVal sTarget As String) As Boolean
        CopyUsingXCopy = False
        Try

            ' Keeps the trailing backslash, unlike CopyMyFile, so "C:\a\b.txt" gives "C:\a\".
            ' xcopy receives only the folder, so the copy keeps the source file's name.
            Dim sPath As String = sTarget.Substring(0, InStrRev(sTarget, "\"))

            ' The final True makes Shell wait for xcopy to exit. The timeout is 240*60*1000 =
            ' 14,400,000 ms, or four hours. The /y switch overwrites an existing target without a
            ' prompt.
            Call Shell("xcopy /y " & DoubleQuoteMyPath(sSource) & " " & DoubleQuoteMyPath(sPath), AppWinStyle.NormalFocus, True, 240 * 60 * 1000)
            Wait(2)
            ' Success means only that the target exists and has the same length in bytes as the
            ' source; the contents are not compared.
            If System.IO.File.Exists(sTarget) = True Then
                Dim fSource As System.IO.FileInfo = New System.IO.FileInfo(sSource)
                Dim fTarget As System.IO.FileInfo = New System.IO.FileInfo(sTarget)
                If fSource.Length = fTarget.Length Then
                    CopyUsingXCopy = True
                End If

                fSource = Nothing
                fTarget = Nothing
                Wait(1)
            End If
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "CopyUsingXCopy", ex.Message, Erl())
        End Try
    End Function
    Private Sub DoTheCopy()
        Try

        Catch ex As Exception
        End Try

    End Sub
    'NTS: Reports the UpTime in Text
    ' Nts: Receives: seconds
    ' Nts: Returns:  day, hours, min, sec
    Public Function UpTimeInText(ByVal nTimeInSeconds As Long) As String
        Dim nDays As Long
        Dim nHrs As Long
        Dim nMin As Long
        Dim nSec As Long
        UpTimeInText = "N/A"
        Try
            ' For 90061 seconds: 90061 \ 86400 = 1 day, leaving 3661. Then 3661 \ 3600 = 1 h,
            ' leaving 61, and 61 \ 60 = 1 m with 1 s left. The result is "1 d, 1 h, 1 m, 1 s".
            nDays = nTimeInSeconds \ (24 * 60 * 60)
            nTimeInSeconds = nTimeInSeconds Mod (24 * 60 * 60)
            nHrs = nTimeInSeconds \ (60 * 60)
            nTimeInSeconds = nTimeInSeconds Mod (60 * 60)
            nMin = nTimeInSeconds \ (60)
            nSec = nTimeInSeconds Mod 60
            UpTimeInText = nDays & " d, " & nHrs & " h, " & nMin & " m, " & nSec & " s"
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "UpTimeInText", ex.Message, Erl())
        End Try
    End Function

#Region "Kill Process"
    Public Function KillProcessByID(ByVal ID As Integer) As Boolean
        KillProcessByID = False
        Try

            ' GetProcessById throws when no process has that ID, and Kill can throw, for example
            ' when access is denied. Either way the function logs the error and returns False.
            Dim proc As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessById(ID)
            proc.Kill()
            proc.Dispose()
            KillProcessByID = True
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "KillProcessByID", ex.Message, Erl())
        End Try
    End Function
#End Region

#Region "RunMyProcess"
    ''' <summary>
    ''' Starts the executable directly, without the shell, and stores all of its standard output in
    ''' sTextReturned. The default timeout 240*60*15 is 216,000 ms, or 3.6 minutes.
    ''' </summary>
    Public Function RunMyProcessAndReturnText(ByVal sProcToRun As String, ByVal sArgument As String, ByRef sTextReturned As String, _
                                    Optional ByVal TimeOutInMS As Long = 240 * 60 * 15) As Boolean

        Dim bSuccess As Boolean = False
        Try
            Dim p As System.Diagnostics.Process

            ' Start the process, specify that the standard output is redirected into a stream that can be used by client code.
            Dim startInfo As New System.Diagnostics.ProcessStartInfo()
            startInfo.FileName = sProcToRun
            startInfo.UseShellExecute = False
            startInfo.Arguments = sArgument
            startInfo.RedirectStandardOutput = True
            startInfo.RedirectStandardError = False
            startInfo.WindowStyle = ProcessWindowStyle.Normal
            p = System.Diagnostics.Process.Start(startInfo)
            ' Setting the priority throws if the process has already exited; its output is still read.
            Try
                p.PriorityClass = ProcessPriorityClass.BelowNormal
            Catch ex As Exception
            End Try
            ' Write out the output
            sTextReturned = p.StandardOutput.ReadToEnd()
            ' ReadToEnd has already blocked until the process closed its standard output, so this
            ' wait normally returns soon afterwards.
            p.WaitForExit(TimeOutInMS) ' Wait until exe is closed
            p.Dispose()
            p = Nothing
            bSuccess = True

        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "RunMyProcessAndReturnText" & vbCrLf & "FileName: " & sProcToRun & vbCrLf & "Arguments: " & sArgument, ex.Message, Erl())
            bSuccess = False
        Finally

        End Try
        Return bSuccess
    End Function
#End Region


#Region "Check what I am"
    ''' <summary>
    ''' Walks every Win32_Process row until it finds the current process ID, then compares the
    ''' parent's name with gsServiceName, ignoring case. ParentName gets the parent's name, or keeps
    ''' its incoming value if no row matches.
    ''' </summary>
    Public Function IAmTheService(Optional ByRef ParentName As String = "N/A") As Boolean
        IAmTheService = False

        Try
            Dim ParentId As Integer
            Dim CurrentProcess As Process = Process.GetCurrentProcess
            Dim CurrentId As Integer = CurrentProcess.Id

            Dim query As New SelectQuery("Win32_Process")
            Dim search As New ManagementObjectSearcher(query)
            For Each info As ManagementObject In search.Get()
                If info("ProcessId") = CurrentId Then
                    ' ProcessNameByID returns "" when the parent has already exited, so that case
                    ' compares as not the service.
                    If ProcessNameByID(CInt(info("ParentProcessId"))).ToUpper = gsServiceName.ToUpper Then
                        IAmTheService = True
                    End If

                    ParentName = ProcessNameByID(CInt(info("ParentProcessId")))
                    Exit For
                End If
            Next info
            If IAmTheService = True Then WriteIni("Other", "Parent Name", ParentName)

        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "IAmTheService", ex.Message, Erl())
            WriteIni("Other", "Error: Parent Name", ParentName)
        Finally
            ' This runs on success and on failure, so the Parent Name key is written on every
            ' call, after any write made in the Try or Catch.
            WriteIni("Other", "Parent Name", ParentName)
        End Try
    End Function

    ''' <summary>
    ''' Returns the process name without its extension, or "" on failure. A successful lookup also
    ''' sets the shared gsParentName.
    ''' </summary>
    Public Function ProcessNameByID(ByVal pID As Integer) As String
        ProcessNameByID = ""
        Try

            Dim proc As System.Diagnostics.Process = Process.GetProcessById(pID)
            ProcessNameByID = proc.ProcessName
            gsParentName = ProcessNameByID
            proc.Dispose()
            proc = Nothing
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "ProcessNameByID", ex.Message, Erl())
        End Try
    End Function
#End Region
End Module
