Imports System.Data
Imports Mono.Data.Sqlite

''' <summary>
''' Starts the reporting web server stand-in for the whole run and points the service registry at
''' a folder of the run's own.
''' </summary>
<SetUpFixture>
Public Class TestEnvironment
    ''' <summary>
    ''' This port is used by the server's arguments, by http_proxy and by TestData.WebService.
    ''' </summary>
    Public Const WebPort As Integer = 8791
    Private moWebServer As Process

    <OneTimeSetUp>
    Public Sub StartServers()
        ' The whole work folder is wiped once per run. The downloads folder is what the server
        ' serves.
        If Directory.Exists(WorkFolder) Then Directory.Delete(WorkFolder, True)
        Directory.CreateDirectory(Path.Combine(WorkFolder, "downloads"))
        Environment.SetEnvironmentVariable("SERVICE_REGISTRY", Path.Combine(WorkFolder, "services"))
        ' Sends the program's HTTP requests to the local server, which then acts as their proxy.
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & WebPort)
        Dim sServer As String = Path.GetFullPath(Path.Combine(ProgramFolder, "..", "..", "..", "..", "stubs", "webserver.py"))
        ' The arguments are the script, the port, the report database and the downloads folder.
        ' Each path is quoted so spaces stay inside one argument.
        moWebServer = Process.Start("python3", String.Format("""{0}"" {1} ""{2}"" ""{3}""", sServer, WebPort, Path.Combine(WorkFolder, "report.db"), Path.Combine(WorkFolder, "downloads")))
        ' A fixed one-second wait stands in for any check that the server is listening.
        Threading.Thread.Sleep(1000)
    End Sub

    <OneTimeTearDown>
    Public Sub StopServers()
        If Not moWebServer.HasExited Then moWebServer.Kill()
    End Sub
End Class

Public Module TestData
    ''' <summary>
    ''' The trailing slash is removed so concatenations such as ProgramFolder &amp; "/..." do not
    ''' get a doubled separator.
    ''' </summary>
    Public ReadOnly ProgramFolder As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
    Public ReadOnly WorkFolder As String = Path.Combine(Path.GetTempPath(), "VeeamScheduler.Tests")
    Public ReadOnly WebService As String = "http://127.0.0.1:" & TestEnvironment.WebPort & "/"

    ''' <summary>
    ''' A new Entries.accdb from Entries.sql, no Settings.ini and no logs: the program as installed.
    ''' </summary>
    Public Sub ResetProgramData()
        ' File.Delete does not throw when the file is missing, so a first run with none of these
        ' files is fine.
        For Each sFile As String In {"Settings.ini", "Entries.accdb", "VeeamScheduler_ErrorLog.txt", "VeeamScheduler_Program_Log.txt"}
            File.Delete(Path.Combine(ProgramFolder, sFile))
        Next
        ' The schema script is run as a single command against a new SQLite file that takes the
        ' .accdb name.
        Dim sSchema As String = File.ReadAllText(Path.Combine(ProgramFolder, "..", "..", "..", "..", "src", "Entries.sql"))
        Using oConnection As New SqliteConnection("Data Source=" & Path.Combine(ProgramFolder, "Entries.accdb"))
            oConnection.Open()
            Using oCommand As New SqliteCommand(sSchema, oConnection)
                oCommand.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function Query(sSql As String, Optional sDatabase As String = Nothing) As DataTable
        Dim oTable As New DataTable
        ' Without sDatabase, the program's Entries.accdb is used. The same function also runs
        ' INSERTs, and their trailing SELECT fills the returned table.
        Using oConnection As New SqliteConnection("Data Source=" & If(sDatabase, Path.Combine(ProgramFolder, "Entries.accdb")))
            oConnection.Open()
            Using oReader As SqliteDataReader = New SqliteCommand(sSql, oConnection).ExecuteReader()
                oTable.Load(oReader)
            End Using
        End Using
        Return oTable
    End Function

    Public Sub Execute(sSql As String)
        Query(sSql)
    End Sub

    Public Function AddVm(sName As String, sTarget As String, Optional iKeep As Integer = 2, Optional sMirror As String = "", Optional iOrder As Integer = 1, Optional iTask As Integer = 0) As Long
        Directory.CreateDirectory(sTarget)
        ' DoMirror is 1 only when a mirror folder is given. The returned value is the new row's
        ' id.
        Return Query(String.Format("INSERT INTO tblVMs (tblTasks_ID, VMName, AutoDelete, CompressionLevel, DisableQuiesce, TargetFolder, CopiesToKeep, DoMirror, MirrorTarget, OrderNumber, Status) " &
                                   "VALUES ({0}, '{1}', 'Never', 5, 0, '{2}', {3}, {4}, '{5}', {6}, 'Idle'); SELECT last_insert_rowid();",
                                   iTask, sName, sTarget, iKeep, If(sMirror = "", 0, 1), sMirror, iOrder)).Rows(0)(0)
    End Function

    Public Function ErrorLog() As String
        Dim sFile As String = Path.Combine(ProgramFolder, "VeeamScheduler_ErrorLog.txt")
        ' Returns an empty string when nothing has been logged.
        Return If(File.Exists(sFile), File.ReadAllText(sFile), "")
    End Function

    ''' <summary>
    ''' Lets the forms' events and timers run until the condition holds or the time is up.
    ''' </summary>
    Public Function PumpUntil(oCondition As Func(Of Boolean), Optional dSeconds As Double = 10) As Boolean
        ' The condition is checked after each DoEvents, with a 20 ms sleep between passes. It is
        ' checked at least once even when dSeconds is zero.
        Dim oWatch As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If oCondition() Then Return True
            Threading.Thread.Sleep(20)
        Loop While oWatch.Elapsed.TotalSeconds < dSeconds
        Return False
    End Function

    Public Sub Pump(dSeconds As Double)
        ' The condition is never true, so the forms are pumped for the full time.
        PumpUntil(Function() False, dSeconds)
    End Sub

    ''' <summary>
    ''' Runs the action on the next form that is shown and fits the test, for example a modal
    ''' dialog that a click opens.
    ''' </summary>
    Public Sub WhenShown(oFits As Func(Of Form, Boolean), oAction As Action(Of Form))
        ' A Windows Forms Timer ticks on the UI thread. It therefore keeps firing while a modal
        ' dialog runs its own message loop inside PerformClick.
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick, Sub()
                                    Dim oForm As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso oFits(f))
                                    If oForm IsNot Nothing Then
                                        ' The timer stops before the action runs, so the action
                                        ' runs once even if it opens further dialogs and pumps
                                        ' messages itself.
                                        oTimer.Stop()
                                        oAction(oForm)
                                    End If
                                End Sub
        oTimer.Start()
    End Sub

    Public Sub WhenShown(Of T As Form)(oAction As Action(Of T))
        WhenShown(Function(f) TypeOf f Is T, Sub(f) oAction(CType(f, T)))
    End Sub

    ''' <summary>
    ''' Answers the next message box or input box by clicking the button with this text, after
    ''' typing sInput into its text box when one is given.
    ''' </summary>
    Public Sub AnswerBox(sButton As String, Optional sInput As String = Nothing)
        ' The ampersand is removed because it only marks a keyboard mnemonic in button text.
        Dim FindButton = Function(f As Form) AllControls(f).OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = sButton)
        ' Forms whose namespace starts with VeeamScheduler are excluded, so only a box from
        ' outside the program can match.
        WhenShown(Function(f) Not f.GetType().Namespace.StartsWith("VeeamScheduler") AndAlso FindButton(f) IsNot Nothing,
                  Sub(f)
                      If sInput IsNot Nothing Then AllControls(f).OfType(Of TextBox)().First().Text = sInput
                      FindButton(f).PerformClick()
                  End Sub)
    End Sub

    ''' <summary>
    ''' Brings the tab page that holds the control to the front, as a user does before a click.
    ''' </summary>
    Public Sub ShowTabOf(oControl As Control)
        Dim oPage As Control = oControl
        ' Walks up through the parents. The control must sit on some TabPage, because Parent
        ' becomes Nothing above the form.
        Do Until TypeOf oPage Is TabPage
            oPage = oPage.Parent
        Loop
        CType(oPage.Parent, TabControl).SelectedTab = oPage
    End Sub

    Public Function AllControls(oParent As Control) As IEnumerable(Of Control)
        ' Depth-first: each control comes before its own children.
        Return oParent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Public Function MainForm() As frmScheduledVMs
        ' My.Forms gives the default instance, so every call returns the same window until it is
        ' disposed.
        Dim oForm As frmScheduledVMs = Global.VeeamScheduler.My.MyProject.Forms.frmScheduledVMs
        oForm.Show()
        Pump(0.5)
        Return oForm
    End Function

    Public Sub CloseAllForms()
        ' OpenForms is copied with ToList first, because closing a form changes that collection.
        For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            oForm.Close()
            oForm.Dispose()
        Next
        Pump(0.2)
    End Sub

    Public Sub WriteSettings(ParamArray asLines As String())
        ' Replaces the whole file with one [Settings] section and CRLF line endings.
        File.WriteAllText(Path.Combine(ProgramFolder, "Settings.ini"), "[Settings]" & vbCrLf & String.Join(vbCrLf, asLines) & vbCrLf)
    End Sub
End Module
