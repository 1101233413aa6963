' Data-access helpers for an Access database file, by default Entries.accdb beside the executable,
' reached through OleDb. Most public routines create their own connection, run one statement or
' one prepared statement in a loop, and close the connection in Finally. Some connect through
' ConnectToDatabase with the ACE 12.0 provider; others build a Jet 4.0 connection string on
' gsDatabasePath themselves. Insert routines read the new AutoNumber with "Select @@Identity" on
' the same still-open connection, straight after the INSERT. Failures are passed to
' ErrorReporting.WriteToErrorLog with the module name, routine name, message and Erl(), and the
' routine returns its default of False or 0; Erl() is 0 in routines without numeric line labels.
' The small converters (FormToDatabase, StringToDB, DateToDB, BooleanToNumber) turn form values
' into SQL literal text or DBNull.
Imports System.Data.OleDb


Module modDatabases

    ''' <summary>
    ''' Passed as the first argument of every error-log call so that log entries name this module.
    ''' </summary>
    Private msModuleName As String = "modDatabases"

    ''' <summary>
    ''' Public and writable: changing it moves every later default connection, both the
    ''' ConnectToDatabase ones and the Jet connection strings built in this module, to another file.
    ''' </summary>
    Public gsDatabasePath As String = My.Application.Info.DirectoryPath & "\Entries.accdb"


    ''' <summary>
    ''' Returns True if db is already Open, reusing it as is and ignoring sPath, or after opening
    ''' the file. If the file does not exist it returns False, logs nothing and leaves db closed. db
    ''' is ByRef because CheckMyPresentConnection replaces Nothing with a new connection object, and
    ''' the caller's variable must receive that object.
    ''' </summary>
    Public Function ConnectToDatabase(ByRef db As OleDbConnection, Optional sPath As String = "") As Boolean
        ConnectToDatabase = False
        Try
            'quick check for current connection
            If CheckMyPresentConnection(db) = True Then
                ConnectToDatabase = True
            Else
                'not connected yet, so clean up and do it
                Dim MyPath As String = gsDatabasePath
                ' An empty sPath, the default, means use gsDatabasePath; for example,
                ' ConnectToDatabase(db) opens Entries.accdb in the application folder.
                If sPath <> "" Then MyPath = sPath
                If System.IO.File.Exists(MyPath) = True Then
                    ' ConnectionString can only be set on a connection that is not open, and this
                    ' branch runs only after the check found db not Open.
                    db.ConnectionString = "PROVIDER=Microsoft.ACE.OLEDB.12.0;Data Source=" & MyPath
                    db.Open()
                    ConnectToDatabase = True
                End If
            End If
        Catch ex As Exception
            ' A missing provider, a locked file or a similar failure is logged here, and the
            ' function keeps the False it set first.
            Call ErrorReporting.WriteToErrorLog(msModuleName, "ConnectToDatabase", ex.Message, Erl())
        End Try
    End Function


    ''' <summary>
    ''' Ensures db is not Nothing for the caller's next steps, then reports True only when its State
    ''' is Open.
    ''' </summary>
    Private Function CheckMyPresentConnection(ByRef db As OleDbConnection) As Boolean
        CheckMyPresentConnection = False
        Try
            If db Is Nothing Then db = New OleDbConnection()
            If db.State = ConnectionState.Open Then
                CheckMyPresentConnection = True
            End If
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "CheckMyPresentConnection", ex.Message, Erl())
        End Try
    End Function


    ''' <summary>
    ''' Produces SQL literal text for string-built statements. Blank or whitespace-only input gives
    ''' the bare keyword NULL. Other input has single quotes doubled, is trimmed, and is wrapped in
    ''' quotes: " O'Brien " becomes 'O''Brien'. With bEncloseInSingleQuotes False, "007" stays 007,
    ''' unquoted. A Nothing argument makes ToString throw; the exception is logged and DBNull.Value
    ''' is returned.
    ''' </summary>
    Public Function FormToDatabase(oValueToPass As Object, Optional bEncloseInSingleQuotes As Boolean = True) As Object
        FormToDatabase = DBNull.Value ' default

        Try
            If oValueToPass.ToString.Trim = "" Then
                FormToDatabase = "NULL"
            Else
                'escape single quotes else database throws an error
                FormToDatabase = oValueToPass.ToString.Replace("'", "''").Trim()
            End If
            ' Exit Try skips the quoting so that NULL stays a keyword. The test runs on the
            ' escaped, trimmed text, so an input of " NULL " also comes back as a bare NULL.
            If FormToDatabase = "NULL" Then Exit Try

            If bEncloseInSingleQuotes = True Then
                'enclose in quotes to preserve leading zeros
                FormToDatabase = "'" & FormToDatabase & "'"
            End If
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "FormToDatabase", ex.Message, Erl())
        End Try
    End Function


    ''' <summary>
    ''' Table name and ID are pasted into the SQL text, so ID must be a numeric literal string. With
    ''' the default ID of "0` no WHERE clause is added and every row of the table is deleted.
    ''' Returns True once the statement has run, whatever number of rows it removed.
    ''' </summary>
    Public Function DeleteMyRow(sTableName As String, Optional ID As String = "0") As Boolean
        Dim db As OleDbConnection = New OleDbConnection
        Dim MyCommand As OleDbCommand = New OleDbCommand
        DeleteMyRow = False
        Try
            If ConnectToDatabase(db) = True Then
                Dim sSQL As String = ""
                sSQL &= " Delete * From " & sTableName & "  "
                ' Example: DeleteMyRow("tblSite", "12") builds " Delete * From tblSite   WHERE ID
                ' = 12  ".
                If ID <> "0" Then
                    sSQL &= " WHERE ID = " & ID & "  "
                End If
                MyCommand = New OleDbCommand(sSQL, db)
                MyCommand.ExecuteNonQuery()

                DeleteMyRow = True
            End If
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "DeleteMyRow", ex.Message, Erl())
        Finally
            ' Finally runs even when the connection never opened; MyCommand is non-Nothing because
            ' it was created at declaration, and db is closed only if it is open.
            MyCommand.Dispose()
            MyCommand = Nothing
            If db.State = ConnectionState.Open Then db.Close()
            db = Nothing
        End Try
    End Function


    Public Function GetIdFromCommand(ByRef MyCommand As Object) As Long
        Dim lID As Long = 0
        Try
            Dim sSQL As String = "Select @@Identity"
            MyCommand.CommandText = sSQL
            lID = MakeZeroIfNull(MyCommand.ExecuteScalar(), "")
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "GetIdFromCommand", ex.Message, Erl())
        End Try
        Return lID
    End Function


    ''' <summary>
    ''' Maps True to 1 and False to 0, whereas the ListView inserts below store -1 for True.
    ''' </summary>
    Public Function BooleanToNumber(bValue As Boolean) As Integer
        BooleanToNumber = 0
        Try
            If bValue = True Then BooleanToNumber = 1
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "BooleanToNumber", ex.Message, Erl())
        End Try
    End Function


    ''' <summary>
    ''' IsDate screens the value first so that CDate never sees text it cannot parse; anything that
    ''' is not a date, such as "" or Nothing, becomes DBNull.
    ''' </summary>
    Public Function DateToDB(oDate As Object) As Object
        DateToDB = DBNull.Value
        Try
            If IsDate(oDate) Then
                DateToDB = CDate(oDate)
            Else
                DateToDB = DBNull.Value
            End If
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "DateToDB", ex.Message, Erl())
        End Try
    End Function


    ''' <summary>
    ''' Nothing, whitespace, or text that trims to "NULL" becomes DBNull, so the bare NULL that
    ''' FormToDatabase returns for blank input also maps to a database null here. Any other string
    ''' is returned untrimmed: " abc " keeps its spaces.
    ''' </summary>
    Public Function StringToDB(sString As String) As Object
        StringToDB = DBNull.Value ' default
        Try
            If sString Is Nothing Then
                StringToDB = DBNull.Value
            ElseIf sString.Trim = "" Or sString.Trim = "NULL" Then
                StringToDB = DBNull.Value
            Else
                StringToDB = sString
            End If
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "StringToDB", ex.Message, Erl())
        End Try
    End Function


    ''' <summary>
    ''' Inserts a tblLogs row that holds only UpTimeInSeconds and returns its AutoNumber through
    ''' LogID. It uses its own Jet 4.0 connection on gsDatabasePath instead of ConnectToDatabase. If
    ''' an exception occurs, LogID keeps the caller's value and the result is False.
    ''' </summary>
    Public Function AddUpTimeToLog(ByRef LogID As Long, lUpTimeInSeconds As Long) As Boolean
        AddUpTimeToLog = False
        Dim db As OleDbConnection = New OleDbConnection
        Dim MyCommand As OleDbCommand = New OleDbCommand
        Try
            ' The Long is concatenated as a number: 3600 gives "Insert Into tblLogs
            ' (UpTimeInSeconds) Values (3600)".
            Dim sSQL As String = "Insert Into tblLogs (UpTimeInSeconds) Values (" & lUpTimeInSeconds & ")"
            Dim sFetchID As String = "Select @@Identity"
            db = New OleDbConnection("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & gsDatabasePath)
            ' End Using disposes the connection, so by the time Finally runs it is already closed
            ' and is not closed again.
            Using db
                MyCommand = New OleDbCommand(sSQL, db)
                Using MyCommand
                    MyCommand.Parameters.AddWithValue("", "")
                    db.Open()
                    ' The insert and the @@Identity read must run back to back on this one open
                    ' connection; reading after a reconnect would not return this row's ID.
                    MyCommand.ExecuteNonQuery()
                    MyCommand.CommandText = sFetchID
                    LogID = MyCommand.ExecuteScalar()
                End Using
            End Using
            AddUpTimeToLog = True
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "AddUpTimeToLog", ex.Message, Erl())
        Finally
            ' MyCommand has already been disposed by its Using block; disposing it a second time
            ' has no further effect.
            MyCommand.Dispose()
            MyCommand = Nothing
            If db.State = ConnectionState.Open Then db.Close()
            db = Nothing
        End Try
    End Function


    Public Function AddSiteToDB(ByRef SiteID As Long, SiteName As String, DomainName As String) As Boolean
        AddSiteToDB = False
        Dim db As OleDbConnection = New OleDbConnection
        Dim MyCommand As OleDbCommand = New OleDbCommand
        Try
            Dim sSQL As String = "Insert Into tblSite (SiteName, DomainName) Values ('" & SiteName.Replace("'", "''") & "', '" & DomainName.Replace("'", "''") & "')"
            Dim sFetchID As String = "Select @@Identity"
            db = New OleDbConnection("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & gsDatabasePath)
            Using db
                MyCommand = New OleDbCommand(sSQL, db)
                Using MyCommand
                    MyCommand.Parameters.AddWithValue("", "")
                    db.Open()
                    MyCommand.ExecuteNonQuery()
                    MyCommand.CommandText = sFetchID
                    SiteID = MyCommand.ExecuteScalar()
                End Using
            End Using
            AddSiteToDB = True
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "AddSiteToDB", ex.Message, Erl())
        Finally
            MyCommand.Dispose()
            MyCommand = Nothing
            If db.State = ConnectionState.Open Then db.Close()
            db = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Runs one INSERT per ListView row, reusing a single command and only changing parameter
    ''' values. Every row gets SubID as tblEntries_ID, the key column of the tblEntries rows that
    ''' AddEntryToDB creates. Each insert is committed on its own: an exception partway through
    ''' keeps the earlier rows and returns False. An empty list inserts nothing and returns True.
    ''' </summary>
    Public Function AddProcessesInfoToDB(SubID As Long, ByRef MyListView As ListView) As Boolean
        AddProcessesInfoToDB = False
        Dim db As OleDbConnection = New OleDbConnection
        Dim MyCommand As OleDbCommand = New OleDbCommand
        Try
            db.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & gsDatabasePath
            Dim sSQL As String = ""
            sSQL &= " INSERT INTO tblProcesses "
            sSQL &= " (tblEntries_ID, ProcessName, Running, Instances, ShouldBe)  "
            sSQL &= "VALUES(@tblEntries_ID, @ProcessName, @Running, @Instances, @ShouldBe)  "
            MyCommand = New OleDbCommand(sSQL, db)
            Using MyCommand
                db.Open()
                ' OleDb binds parameters by position, not by name, so they must be added in the
                ' same order as the VALUES list. The names are used only to find each parameter in
                ' the collection inside the loop.
                MyCommand.Parameters.AddWithValue("@tblEntries_ID", 0)
                MyCommand.Parameters.AddWithValue("@ProcessName", "")
                MyCommand.Parameters.AddWithValue("@Running", 0)
                MyCommand.Parameters.AddWithValue("@Instances", 0)
                MyCommand.Parameters.AddWithValue("@ShouldBe", 0)

                Dim MyItem
                ' MyItem is an untyped Object, so SubItems is resolved at run time; each item
                ' needs at least two subitems or the index throws.
                For Each MyItem In MyListView.Items
                    MyCommand.Parameters("@tblEntries_ID").Value = SubID
                    MyCommand.Parameters("@ProcessName").Value = MyItem.SubItems(0).Text
                    ' Only the exact text "True" stores -1, the Access Yes/No value for true; any
                    ' other text stores 0. Instances and ShouldBe are never reassigned, so they
                    ' keep the 0 set above for every row.
                    MyCommand.Parameters("@Running").Value = IIf(MyItem.SubItems(1).Text = "True", -1, 0)
                    MyCommand.ExecuteNonQuery()
                Next
            End Using
            AddProcessesInfoToDB = True
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "AddProcessesInfoToDB", ex.Message, Erl())
        Finally
            MyCommand.Dispose()
            MyCommand = Nothing
            If db.State = ConnectionState.Open Then db.Close()
            db = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Same one-command loop for tblServices. Each row reads four subitems: name, running, restart
    ''' and last-restarted text. As above, parameter order must match the VALUES list, and rows
    ''' inserted before a failure remain.
    ''' </summary>
    Public Function AddServicesInfoToDB(SubID As Long, ByRef MyListView As ListView) As Boolean
        AddServicesInfoToDB = False
        Dim db As OleDbConnection = New OleDbConnection
        Dim MyCommand As OleDbCommand = New OleDbCommand
        Try
            db.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & gsDatabasePath
            Dim sSQL As String = ""
            sSQL &= " INSERT INTO tblServices "
            sSQL &= " (tblEntries_ID, ServiceName, Running, Restart, LastRestarted)  "
            sSQL &= "VALUES(@tblEntries_ID, @ServiceName, @Running, @Restart, @LastRestarted)  "
            MyCommand = New OleDbCommand(sSQL, db)
            Using MyCommand
                db.Open()
                MyCommand.Parameters.AddWithValue("@tblEntries_ID", 0)
                MyCommand.Parameters.AddWithValue("@ServiceName", "")
                MyCommand.Parameters.AddWithValue("@Running", 0)
                MyCommand.Parameters.AddWithValue("@Restart", 0)
                ' Now() gives this parameter a date type when it is created; the loop replaces the
                ' value for every row before executing.
                MyCommand.Parameters.AddWithValue("@LastRestarted", Now())

                Dim MyItem
                For Each MyItem In MyListView.Items
                    MyCommand.Parameters("@tblEntries_ID").Value = SubID
                    MyCommand.Parameters("@ServiceName").Value = MyItem.SubItems(0).Text
                    MyCommand.Parameters("@Running").Value = IIf(MyItem.SubItems(1).Text = "True", -1, 0)
                    MyCommand.Parameters("@Restart").Value = IIf(MyItem.SubItems(2).Text = "True", -1, 0)
                    ' Text that does not parse as a date, for example an empty subitem, is stored
                    ' as DBNull rather than failing the insert.
                    If ItIsADate(MyItem.SubItems(3).Text) = True Then
                        MyCommand.Parameters("@LastRestarted").Value = MyItem.SubItems(3).Text
                    Else
                        MyCommand.Parameters("@LastRestarted").Value = DBNull.Value
                    End If
                    MyCommand.ExecuteNonQuery()
                Next
            End Using
            AddServicesInfoToDB = True
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "AddServicesInfoToDB", ex.Message, Erl())
        Finally
            MyCommand.Dispose()
            MyCommand = Nothing
            If db.State = ConnectionState.Open Then db.Close()
            db = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Returns True only when CDate succeeds and IsDate also agrees. A CDate failure, as with
    ''' "abc", is swallowed without logging and gives False.
    ''' </summary>
    Public Function ItIsADate(oValue As Object) As Boolean
        ItIsADate = False
        Try
            Dim MyDate = CDate(oValue)
            If IsDate(oValue) Then ItIsADate = True
        Catch ex As Exception
        End Try
    End Function


    ''' <summary>
    ''' MyEntryStruc is read late-bound, so it must expose every member named below; a missing
    ''' member throws, and the function returns False. Returns the new tblEntries AutoNumber through
    ''' ReturnID.
    ''' </summary>
    Public Function AddEntryToDB(ByRef ReturnID As Long, ByRef MyEntryStruc As Object) As Boolean
        AddEntryToDB = False
        Dim db As OleDbConnection = New OleDbConnection
        Dim MyCommand As OleDbCommand = New OleDbCommand
        Try
            db.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & gsDatabasePath
            Dim sSQL As String = ""
            Dim sFetchID As String = "Select @@Identity"
            sSQL &= " INSERT INTO tblEntries "
            sSQL &= " (tblStation_ID, PowerLineStatus, PowerLeftMinutes, TotalMemory, FreeMemory, TotalVitualMemory, FreeVirtualMemory, DateAndTime)  "
            sSQL &= "VALUES(@tblStation_ID, @PowerLineStatus, @PowerLeftMinutes, @TotalMemory, @FreeMemory, @TotalVitualMemory, @FreeVirtualMemory, @DateAndTime)  "
            MyCommand = New OleDbCommand(sSQL, db)
            Using MyCommand
                db.Open()
                MyCommand.Parameters.AddWithValue("@tblStation_ID", MyEntryStruc.tblStation_ID)
                MyCommand.Parameters.AddWithValue("@PowerLineStatus", MyEntryStruc.PowerLineStatus)
                MyCommand.Parameters.AddWithValue("@PowerLeftMinutes", MyEntryStruc.PowerLeftMinutes)
                MyCommand.Parameters.AddWithValue("@TotalMemory", MyEntryStruc.TotalMemory)
                MyCommand.Parameters.AddWithValue("@FreeMemory", MyEntryStruc.FreeMemory)
                MyCommand.Parameters.AddWithValue("@TotalVitualMemory", MyEntryStruc.TotalVitualMemory)
                MyCommand.Parameters.AddWithValue("@FreeVirtualMemory", MyEntryStruc.FreeVirtualMemory)
                ' DateAndTime takes the current UTC time as formatted text, not a value from
                ' MyEntryStruc; in a .NET custom format, "/" is replaced by the current culture's
                ' date separator.
                MyCommand.Parameters.AddWithValue("@DateAndTime", Format(System.DateTime.UtcNow, "yyyy/MM/dd HH:mm:ss"))
                MyCommand.ExecuteNonQuery()
                ' The identity read reuses this command on the same open connection, right after
                ' the insert.
                MyCommand.CommandText = sFetchID
                ReturnID = MyCommand.ExecuteScalar()
            End Using
            AddEntryToDB = True
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "AddEntryToDB", ex.Message, Erl())
        Finally
            MyCommand.Dispose()
            MyCommand = Nothing
            If db.State = ConnectionState.Open Then db.Close()
            db = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Without SelectStatement, FieldValue is pasted in as it is, so strings must arrive already
    ''' quoted, for example GetRowID(id, "tblSite", "SiteName", FormToDatabase("Main")). A custom
    ''' SelectStatement must return an ID column. When several rows match, ReturnID ends up holding
    ''' the ID of the last row read.
    ''' </summary>
    Public Function GetRowID(ByRef ReturnID As Long, TableName As String, FieldName As String, FieldValue As Object, Optional SelectStatement As String = "") As Boolean

        GetRowID = False

        Dim bSelectResult As Boolean = False

        Dim db As OleDbConnection = New OleDbConnection
        Dim MyCommand As OleDbCommand = New OleDbCommand

        Try
            '============= build query
            db.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & gsDatabasePath
            Dim oQB As String = ""
            If SelectStatement = "" Then
                oQB &= "SELECT     * "
                oQB &= "FROM       " & TableName & " "
                oQB &= "WHERE      [" & FieldName & "]="
                oQB &= FieldValue & "; "
            Else
                oQB = SelectStatement
            End If

            MyCommand = New OleDbCommand(oQB, db) ' create a new object
            db.Open() ' open connection

            Dim reader As OleDbDataReader = MyCommand.ExecuteReader
            Do While (reader.Read())
                ReturnID = (reader("ID"))
            Loop
            reader = Nothing

            ' ReturnID is not reset before the query, so when no row matches it keeps the caller's
            ' value, and the result reflects that value.
            If ReturnID <> 0 Then bSelectResult = True

        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "GetRowID", ex.Message, Erl())
            ' Leaving from the Catch still runs Finally; bSelectResult is still False, so the
            ' function returns False.
            Exit Try
        Finally
            MyCommand.Dispose()
            MyCommand = Nothing
            If db.State = ConnectionState.Open Then db.Close()
            db = Nothing
        End Try

        GetRowID = bSelectResult

    End Function


    ''' <summary>
    ''' Sets Enabled through a positional ? parameter and pastes ID into the text. Returns True once
    ''' the statement has run, even if no row has that ID; Return inside Try still runs Finally. If
    ''' the connection fails, the function falls through to its default of False without logging
    ''' anything.
    ''' </summary>
    Public Function UpdateEnableDisable(sTableName As String, ID As Long, bEnabled As Boolean) As Boolean
        Dim db As OleDbConnection = New OleDbConnection
        Dim MyCommand As OleDbCommand = New OleDbCommand
        Try
            If ConnectToDatabase(db) = True Then
                Dim sSQL As String = ""
                sSQL &= " UPDATE " & sTableName & " SET "
                sSQL &= "   Enabled = ? "
                sSQL &= " WHERE ID = " & ID & "  "
                MyCommand = New OleDbCommand(sSQL, db)
                With MyCommand
                    .Parameters.AddWithValue("Enabled", bEnabled)
                End With
                MyCommand.ExecuteNonQuery()
                Return True
            End If
        Catch ex As Exception
            UpdateEnableDisable = False
            Call ErrorReporting.WriteToErrorLog(msModuleName, "UpdateEnableDisable", ex.Message, Erl())
        Finally
            MyCommand.Dispose()
            MyCommand = Nothing
            If db.State = ConnectionState.Open Then db.Close()
            db = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Inserts a six-column tblLogs row, then returns the new ID from GetIdFromCommand on the same
    ''' command and open connection, or 0 on any failure. The numeric labels let Erl() report the
    ''' last label reached, for example 170 when the insert throws.
    ''' </summary>
    Public Function InsertLogEntryToDB(VmID As Long, lSize As Long, sFileName As String, sResult As String, BackupWorked As Boolean, LogIdOnServer As Long) As Long
10:     InsertLogEntryToDB = 0
20:     Dim MyCommand As OleDbCommand = New OleDbCommand
30:     Dim db As OleDbConnection = New OleDbConnection
40:     Try
50:         If ConnectToDatabase(db) = True Then
60:             Dim sSQL As String = ""
70:             sSQL = sSQL & " INSERT INTO tblLogs "
80:             sSQL = sSQL & " (tblVMs_ID, SizeOfFile, BackupResult, FileName, Success, LogIdOnServer)  "
90:             sSQL = sSQL & "VALUES(@tblVMs_ID, @SizeOfFile, @BackupResult, @FileName, @Success, @LogIdOnServer)  "
100:            MyCommand = New OleDbCommand(sSQL, db)
110:            Using MyCommand
120:                MyCommand.Parameters.AddWithValue("@tblVMs_ID", VmID)
130:                MyCommand.Parameters.AddWithValue("@SizeOfFile", lSize)
140:                MyCommand.Parameters.AddWithValue("@BackupResult", sResult)
150:                MyCommand.Parameters.AddWithValue("@FileName", sFileName)
160:                MyCommand.Parameters.AddWithValue("@Success", BackupWorked)
165:                MyCommand.Parameters.AddWithValue("@LogIdOnServer", LogIdOnServer)

170:                MyCommand.ExecuteNonQuery()

175:                InsertLogEntryToDB = GetIdFromCommand(MyCommand)

180:
                End Using
            End If
        Catch ex As Exception
            ' Errors are logged under the name "AddLogEntryToDB", which TestAddLogEntryToDB also
            ' uses, so log entries from the two routines cannot be told apart by name.
            Call ErrorReporting.WriteToErrorLog(msModuleName, "AddLogEntryToDB", ex.Message, Erl())
        Finally
            MyCommand.Dispose()
            MyCommand = Nothing
            If db.State = ConnectionState.Open Then db.Close()
            db = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Rewrites all six data columns of the tblLogs row whose ID is LogEntryIdInDB. Returns True
    ''' once the statement has run, even if no row matched.
    ''' </summary>
    Public Function UpdateLogEntryToDB(LogEntryIdInDB As Long, VmID As Long, lSize As Long, sFileName As String, sResult As String, BackupWorked As Boolean, LogIdOnServer As Long) As Boolean
10:     UpdateLogEntryToDB = False
20:     Dim MyCommand As OleDbCommand = New OleDbCommand
30:     Dim db As OleDbConnection = New OleDbConnection
40:     Try
50:         If ConnectToDatabase(db) = True Then
60:             Dim sSQL As String = ""
70:             sSQL = sSQL & " UPDATE tblLogs SET "
80:             sSQL = sSQL & " tblVMs_ID = @tblVMs_ID, "
                ' Parameters bind by position, so the order of the SET items must match the order
                ' of the AddWithValue calls below.
                sSQL = sSQL & " SizeOfFile = @SizeOfFile, "
                sSQL = sSQL & " BackupResult = @BackupResult, "
                sSQL = sSQL & " FileName =  @FileName, "
                sSQL = sSQL & " Success = @Success,  "
                sSQL = sSQL & " LogIdOnServer = @LogIdOnServer  "
90:             sSQL = sSQL & " WHERE ID = " & LogEntryIdInDB & "  "

100:            MyCommand = New OleDbCommand(sSQL, db)
110:            Using MyCommand
120:                MyCommand.Parameters.AddWithValue("@tblVMs_ID", VmID)
130:                MyCommand.Parameters.AddWithValue("@SizeOfFile", lSize)
140:                MyCommand.Parameters.AddWithValue("@BackupResult", sResult)
150:                MyCommand.Parameters.AddWithValue("@FileName", sFileName)
160:                MyCommand.Parameters.AddWithValue("@Success", BackupWorked)
165:                MyCommand.Parameters.AddWithValue("@LogIdOnServer", LogIdOnServer)

170:                MyCommand.ExecuteNonQuery()
                End Using

190:            UpdateLogEntryToDB = True
            End If
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "UpdateLogEntryToDB", ex.Message, Erl())
        Finally
            MyCommand.Dispose()
            MyCommand = Nothing
            If db.State = ConnectionState.Open Then db.Close()
            db = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Writes each incoming value to the program log first, then inserts five columns without
    ''' LogIdOnServer. The new row's ID is not returned.
    ''' </summary>
    Public Function TestAddLogEntryToDB(VmID As Long, lSize As Long, sFileName As String, sResult As String, BackupWorked As Boolean) As Boolean
        WriteToProgramLog("About to add VmID: " & VmID)
        WriteToProgramLog("About to add FileSize: " & lSize)
        WriteToProgramLog("About to add msActiveFileNameOnHD: " & sFileName)
        WriteToProgramLog("About to add msReturnedText: " & sResult)
        WriteToProgramLog("About to add bWorked: " & BackupWorked)

10:     TestAddLogEntryToDB = False
20:     Dim MyCommand As OleDbCommand = New OleDbCommand
30:     Dim db As OleDbConnection = New OleDbConnection
40:     Try
50:         If ConnectToDatabase(db) = True Then
60:             Dim sSQL As String = ""
70:             sSQL = sSQL & " INSERT INTO tblLogs "
80:             sSQL = sSQL & " (tblVMs_ID, SizeOfFile, BackupResult, FileName, Success)  "
90:             sSQL = sSQL & "VALUES(@tblVMs_ID, @SizeOfFile, @BackupResult, @FileName, @Success)  "
100:            MyCommand = New OleDbCommand(sSQL, db)
110:            Using MyCommand
120:                MyCommand.Parameters.AddWithValue("@tblVMs_ID", VmID)
130:                MyCommand.Parameters.AddWithValue("@SizeOfFile", lSize)
140:                MyCommand.Parameters.AddWithValue("@BackupResult", sResult)
150:                MyCommand.Parameters.AddWithValue("@FileName", sFileName)
160:                MyCommand.Parameters.AddWithValue("@Success", BackupWorked)

170:                MyCommand.ExecuteNonQuery()
180:
                End Using

190:            TestAddLogEntryToDB = True
            End If
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "AddLogEntryToDB", ex.Message, Erl())
        Finally
            MyCommand.Dispose()
            MyCommand = Nothing
            If db.State = ConnectionState.Open Then db.Close()
            db = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Uses the caller's connection: it opens it through ConnectToDatabase if needed and leaves it
    ''' open, so closing it is the caller's job. MyDataTable is replaced by a new table whose
    ''' columns are all String-typed, because Columns.Add(name) defaults to String; database nulls
    ''' stay DBNull. Rows come in OrderNumber order. If the connection fails, the table keeps its
    ''' columns, has no rows, and the result is False.
    ''' </summary>
    Public Function GetVmListToBackup(ByRef db As OleDbConnection, ByRef MyDataTable As DataTable) As Boolean

        GetVmListToBackup = False
        Dim MyCommand As OleDbCommand = New OleDbCommand
        Try

            MyDataTable = New DataTable
            MyDataTable.Rows.Clear()
            MyDataTable.Columns.Clear()
            MyDataTable.Columns.Add("ID")
            MyDataTable.Columns.Add("VmName")
            MyDataTable.Columns.Add("AutoDelete")
            MyDataTable.Columns.Add("CompressionLevel")
            MyDataTable.Columns.Add("DisableQuiesce")
            MyDataTable.Columns.Add("TargetFolder")
            MyDataTable.Columns.Add("CopiesToKeep")
            MyDataTable.Columns.Add("Status")


            MyDataTable.Columns.Add("DateTimeStarted")
            MyDataTable.Columns.Add("DateTimeEnded")

            MyDataTable.Columns.Add("DoMirror")
            MyDataTable.Columns.Add("MirrorTarget")

            MyDataTable.Columns.Add("OrderNumber")

            ' These two columns are never filled from the reader, so they hold DBNull in every row
            ' returned.
            MyDataTable.Columns.Add("SiteIdOnServer")
            MyDataTable.Columns.Add("LogIdOnServer")

            If ConnectToDatabase(db) = True Then
                Dim sSql As String = ""
                sSql &= " SELECT * "
                sSql &= " FROM tblVMs  "
                sSql &= " ORDER BY OrderNumber  "
                MyCommand = New OleDbCommand(sSql, db)

                Dim reader As OleDbDataReader = MyCommand.ExecuteReader
                Do While (reader.Read())
                    Dim MyRow As DataRow = MyDataTable.NewRow
                    MyRow.Item("ID") = (reader("ID"))
                    MyRow.Item("VmName") = (reader("VmName"))
                    MyRow.Item("AutoDelete") = (reader("AutoDelete"))
                    MyRow.Item("CompressionLevel") = (reader("CompressionLevel"))
                    MyRow.Item("DisableQuiesce") = (reader("DisableQuiesce"))
                    MyRow.Item("TargetFolder") = (reader("TargetFolder"))
                    MyRow.Item("CopiesToKeep") = (reader("CopiesToKeep"))
                    MyRow.Item("Status") = (reader.Item("Status"))
                    MyRow.Item("DateTimeStarted") = (reader("DateTimeStarted"))
                    MyRow.Item("DateTimeEnded") = (reader("DateTimeEnded"))

                    MyRow.Item("DoMirror") = (reader("DoMirror"))
                    MyRow.Item("MirrorTarget") = (reader("MirrorTarget"))

                    MyRow.Item("OrderNumber") = (reader("OrderNumber"))

                    MyDataTable.Rows.Add(MyRow)

                Loop
                ' The reader is closed explicitly because the connection stays open, and an open
                ' reader would block further commands on it.
                reader.Close()
                reader = Nothing
                GetVmListToBackup = True
            End If
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "GetVmListToBackup", ex.Message, Erl())
        Finally
            MyCommand.Dispose()
            MyCommand = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Finds the newest tblLogs row for VmID by CreationDate. Access TOP 1 returns every row that
    ''' ties on CreationDate, and the loop keeps the last one read. Returns True whenever the query
    ''' ran; when no row exists, ReturnedFileName is left unchanged.
    ''' </summary>
    Public Function FileNameOfLastGoodBackup(VmID As Long, ByRef ReturnedFileName As String) As Boolean
        FileNameOfLastGoodBackup = False
        Dim db As OleDbConnection = New OleDbConnection
        Dim MyCommand As OleDbCommand = New OleDbCommand
        Try
            If ConnectToDatabase(db) = True Then

                Dim sSql As String = ""
                sSql &= " SELECT TOP 1 tblLogs.FileName, tblLogs.tblVMs_ID, tblLogs.CreationDate "
                sSql = sSql & " FROM tblLogs  "
                sSql = sSql & " WHERE (((tblLogs.tblVMs_ID)=" & VmID & ")) "
                sSql = sSql & " ORDER BY tblLogs.CreationDate DESC;  "

                MyCommand = New OleDbCommand(sSql, db)
                Dim reader As OleDbDataReader = MyCommand.ExecuteReader
                Do While (reader.Read())
                    ReturnedFileName = reader.Item("FileName").ToString
                Loop
                reader = Nothing
                FileNameOfLastGoodBackup = True
            End If
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "FileNameOfLastGoodBackup", ex.Message, Erl())
        Finally
            MyCommand.Dispose()
            MyCommand = Nothing
            If db.State = ConnectionState.Open Then db.Close()
            db.Dispose()
            db = Nothing
        End Try
    End Function


    ''' <summary>
    ''' With no WHERE clause, this sets Status on every tblVMs row. Nothing is returned, so failures
    ''' show up only in the error log, under the name "MarkTaskAndVmAsWaiting".
    ''' </summary>
    Public Sub MarkAllVmStatus(sStatus As String)
20:     Dim MyCommand As OleDbCommand = New OleDbCommand
30:     Dim db As OleDbConnection = New OleDbConnection
40:     Try
50:         If ConnectToDatabase(db) = True Then
60:             Dim sSQL As String = ""
70:             sSQL = sSQL & " UPDATE tblVMs SET "
80:             sSQL = sSQL & " Status = @Status "
90:
100:            MyCommand = New OleDbCommand(sSQL, db)
110:            Using MyCommand
120:                MyCommand.Parameters.AddWithValue("@Status", sStatus)

170:                MyCommand.ExecuteNonQuery()
                End Using
            End If
        Catch ex As Exception
            Call ErrorReporting.WriteToErrorLog(msModuleName, "MarkTaskAndVmAsWaiting", ex.Message, Erl())
        Finally
            MyCommand.Dispose()
            MyCommand = Nothing
            If db.State = ConnectionState.Open Then db.Close()
            db = Nothing
        End Try
    End Sub


End Module
