' Stand-in for the Windows service manager behind System.ServiceProcess.ServiceController, which
' Mono does not implement. Services live in a registry of folders, one per service, shared with
' the InstallUtil.exe stand-in: SERVICE_REGISTRY, else ~/.service-registry. A folder holds
' "program" (the registered program), "startmode" and, while it runs, "pid".
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.System.ServiceProcess

    Friend Module ServiceRegistry
        <DllImport("libc", EntryPoint:="kill")>
        Private Function SendSignal(iPid As Integer, iSignal As Integer) As Integer
        End Function

        Public Function ServiceFolder(sName As String) As String
            Dim sRoot As String = Environment.GetEnvironmentVariable("SERVICE_REGISTRY")
            If String.IsNullOrEmpty(sRoot) Then sRoot = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".service-registry")
            Return Path.Combine(sRoot, sName)
        End Function

        Public Function ReadEntry(sName As String, sEntry As String, sDefault As String) As String
            Dim sFile As String = Path.Combine(ServiceFolder(sName), sEntry)
            If File.Exists(sFile) Then Return File.ReadAllText(sFile).Trim()
            Return sDefault
        End Function

        Public Sub WriteEntry(sName As String, sEntry As String, sValue As String)
            File.WriteAllText(Path.Combine(ServiceFolder(sName), sEntry), sValue)
        End Sub

        ''' <summary>
        ''' The process ID of the running service, 0 when it does not run.
        ''' </summary>
        Public Function RunningPid(sName As String) As Integer
            Dim iPid As Integer = CInt(ReadEntry(sName, "pid", "0"))
            If iPid = 0 OrElse Not File.Exists("/proc/" & iPid & "/stat") Then Return 0
            ' A process that has ended but was not yet reaped shows state Z.
            If File.ReadAllText("/proc/" & iPid & "/stat").Split(")"c).Last().Trim().StartsWith("Z") Then Return 0
            Return iPid
        End Function

        Public Sub EndProcess(iPid As Integer)
            SendSignal(iPid, 15)
        End Sub
    End Module

    Public Class ServiceController
        Inherits ComponentModel.Component

        Public Property ServiceName As String = ""
        Public Property MachineName As String = "."

        Public Sub New()
        End Sub

        Public Sub New(sName As String)
            ServiceName = sName
        End Sub

        Private Sub MustBeInstalled()
            If Not Directory.Exists(ServiceFolder(ServiceName)) Then
                Throw New InvalidOperationException("Cannot open " & ServiceName & " service on computer '" & MachineName & "'.")
            End If
        End Sub

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                MustBeInstalled()
                ' Only Running or Stopped is reported, never a pending state as the Windows
                ' service manager can give. Status is worked out afresh on each read, so Refresh
                ' does nothing here.
                If RunningPid(ServiceName) <> 0 Then Return ServiceControllerStatus.Running
                Return ServiceControllerStatus.Stopped
            End Get
        End Property

        Public Sub Refresh()
        End Sub

        Public Sub Start()
            MustBeInstalled()
            If RunningPid(ServiceName) <> 0 Then Throw New InvalidOperationException("An instance of the service is already running.")
            Dim oInfo As New ProcessStartInfo(ReadEntry(ServiceName, "program", "")) With {.UseShellExecute = False}
            WriteEntry(ServiceName, "pid", CStr(Process.Start(oInfo).Id))
        End Sub

        Public Sub [Stop]()
            MustBeInstalled()
            Dim iPid As Integer = RunningPid(ServiceName)
            If iPid = 0 Then Throw New InvalidOperationException("The service has not been started.")
            ' Stop only sends SIGTERM and returns at once. The service gets no stop control as it
            ' would from Windows, and it counts as stopped only once its process has gone.
            EndProcess(iPid)
        End Sub

        Public Sub WaitForStatus(eStatus As ServiceControllerStatus, oTimeout As TimeSpan)
            Dim oWatch As Stopwatch = Stopwatch.StartNew()
            Do While Status <> eStatus
                If oWatch.Elapsed > oTimeout Then Throw New TimeoutException("Time out has expired and the operation has not been completed.")
                Threading.Thread.Sleep(100)
            Loop
        End Sub

        Public Sub Close()
        End Sub
    End Class
End Namespace
