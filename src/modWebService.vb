Imports System.Collections.Specialized
Imports VeeamScheduler.ErrorReporting
Imports VeeamScheduler.modProgram
Imports System.Net

Module modWebService
    ''' <summary>
    ''' Module name passed to the error log by the site lookup and RESTCheck; the REST helpers below
    ''' log under "modREST" instead.
    ''' </summary>
    Dim msModuleName As String = "modWebService"
    ''' <summary>
    ''' Number of failed attempts RESTCheck allows before it gives up and returns False.
    ''' </summary>
    Dim iRetryCount As Integer = 5
    ''' <summary>
    ''' Attempts left, shared by every RESTCheck call including its recursive ones; it goes back to
    ''' iRetryCount on success and when it runs out, so each top-level check starts with the full
    ''' budget of 5.
    ''' </summary>
    Dim iCheck As Integer = iRetryCount

#Region "Web Server Methods"
    ''' <summary>
    ''' Looks up one row by an exact text match and returns its ID as an Object, so callers rely on
    ''' implicit conversion to a number.
    ''' </summary>
    Public Function GetMyID(TableName As String, NameOfField As String, ValueOfField As String)
        Dim dt As DataTable
        Dim i As Integer
        ' Stays 0 when no row matches, and GetSiteIDFromNameOnServer treats that 0 as "not on the
        ' server yet".
        Dim ID As Object = 0
        dt = New DataTable
        Try
            Dim SQL As String = ""
            SQL &= "SELECT * "
            SQL &= "FROM " & TableName & " "
            ' Backslashes are doubled and single quotes doubled before quoting, so a\b'c is sent
            ' as 'a\\b''c'.
            SQL &= "WHERE  " & TableName & "." & NameOfField & " = '" & Replace(Replace(ValueOfField, "\", "\\"), "'", "''") & "' "
            dt = RESTRead(SQL)
            If dt.Rows.Count > 0 Then
                ' When several rows match, the loop does not stop early, so the ID of the last row
                ' read is the one returned.
                For i = 0 To dt.Rows.Count - 1
                    ID = MakeZeroIfNull(dt.Rows(i).Item("ID").ToString, "")
                Next
            End If
        Catch ex As Exception
            ' The server could not be asked: -1, so that no second row is inserted for a name it has
            ID = -1
            ' RESTRead rethrows its errors, and a missing "ID" column also throws, so both end
            ' here with ID at -1.
            Debug.Print(ex.Message)
        Finally
        End Try
        Return ID

    End Function

    ''' <summary>
    ''' Returns the server ID for a site name, inserting the name first when the lookup finds
    ''' nothing.
    ''' </summary>
    Public Function GetSiteIDFromNameOnServer(ByRef SiteName As String) As Long
        Dim NewID As Long
        NewID = 0
        Try
            NewID = GetMyID("tblSites", "SiteName", SiteName)
            ' Only a lookup result of 0 leads to an insert; -1 from a failed read is returned
            ' unchanged.
            If NewID = 0 Then
                NewID = WebInsertMySiteName(SiteName)
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "InsertUpdateSiteOnServer", ex.Message, Erl)
        End Try
        Return NewID
    End Function

    ''' <summary>
    ''' Adds a site row carrying the name, this computer's name and the application version, and
    ''' returns the new ID the server replies with.
    ''' </summary>
    Public Function WebInsertMySiteName(ByRef SiteName As String) As Long
        Dim lNewID As Long = -1
        Try
            Dim values As New Collections.Specialized.NameValueCollection()
            values.Add("SiteName", SiteName)
            values.Add("PcName", My.Computer.Name)
            values.Add("LoaderVersion", My.Application.Info.Version.ToString)
            ' RESTInsert catches its own errors and then returns an empty string, so -1 is left
            ' only when the conversion of the reply throws.
            lNewID = MakeZeroIfNull(RESTInsert("tblsites", values), "")
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
        Return lNewID
    End Function

    ''' <summary>
    ''' Rewrites name, computer name and version on an existing site row; IDs of 0 or below are
    ''' never sent.
    ''' </summary>
    Public Function WebUpdateMySite(ID As Long, ByRef SiteName As String) As Boolean
        Dim bResult As Boolean = False
        Try
            If ID > 0 Then
                Dim values As New Collections.Specialized.NameValueCollection()
                values.Add("SiteName", SiteName)
                values.Add("PcName", My.Computer.Name)
                values.Add("LoaderVersion", My.Application.Info.Version.ToString)
                ' Success means the server's reply converts to exactly 1.
                If MakeZeroIfNull(RESTUpdate("tblsites", ID, values), "") = 1 Then
                    bResult = True
                End If
            End If
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' Inserts a full backup log entry for a site and returns the server's new entry ID, or 0 when
    ''' MySiteID is not positive.
    ''' </summary>
    Public Function InsertMyLogEntryOnServer(MySiteID As Long, BackupLog As String, BackupResult As String, MirrorResult As String) As Long
        Dim lNewID As Long = 0
        Try
            If MySiteID > 0 Then
                Dim values As New Collections.Specialized.NameValueCollection()
                values.Add("tblSites_id", MySiteID)
                values.Add("BackupLog", BackupLog)
                ' LastUpdated uses dashes while DateModified below uses escaped slashes, so
                ' DateModified always gets a literal "/" whatever the culture's date separator is.
                values.Add("LastUpdated", Format(Now(), "yyyy-MM-dd HH:mm:ss"))
                values.Add("BackupResult", BackupResult)
                values.Add("MirrorResult", MirrorResult)
                values.Add("BackupType", "FULL")
                values.Add("BackupSet", "0")
                ' The empty value reaches the server as the quoted empty string ''.
                values.Add("ExpiresOn", "")
                values.Add("DateModified", Format(Now(), "yyyy\/MM\/dd HH:mm:ss"))
                lNewID = MakeZeroIfNull(RESTInsert("tblentries", values), "")
            End If
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
        Return lNewID
    End Function

    ''' <summary>
    ''' Same fields as the insert, but the row changed is chosen by IdOnServer, while the guard only
    ''' checks MySiteID.
    ''' </summary>
    Public Function UpdateMyServerEntry(MySiteID As Long, BackupLog As String, BackupResult As String, MirrorResult As String, IdOnServer As Long) As Boolean
        Dim bResult As Boolean = False
        Try
            If MySiteID > 0 Then
                Dim values As New Collections.Specialized.NameValueCollection()
                values.Add("tblSites_id", MySiteID)
                values.Add("BackupLog", BackupLog)
                values.Add("LastUpdated", Format(Now(), "yyyy-MM-dd HH:mm:ss"))
                values.Add("BackupResult", BackupResult)
                values.Add("MirrorResult", MirrorResult)
                values.Add("BackupType", "FULL")
                values.Add("BackupSet", "0")
                values.Add("ExpiresOn", "")
                values.Add("DateModified", Format(Now(), "yyyy\/MM\/dd HH:mm:ss"))
                If MakeZeroIfNull(RESTUpdate("tblentries", IdOnServer, values), "") = 1 Then
                    bResult = True
                End If
            End If
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' Changes just the MirrorResult column of one entry, with no check on IdOnServer.
    ''' </summary>
    Public Function UpdateMirrorResultOnServer(MirrorResult As String, IdOnServer As Long) As Boolean
        Dim bResult As Boolean = False
        Try
            Dim values As New Collections.Specialized.NameValueCollection()
            values.Add("MirrorResult", MirrorResult)
            If MakeZeroIfNull(RESTUpdate("tblentries", IdOnServer, values), "") = 1 Then
                bResult = True
            End If
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' Asks check.php whether the service is up; a reply of "2" counts as up, and anything else or
    ''' an exception uses up one attempt and retries by calling itself.
    ''' </summary>
    Public Function RESTCheck() As Boolean
        Dim bResult As Boolean = False
        Try
            Dim URI As String = gsWebServiceServer & "check.php"
            Using wc As New System.Net.WebClient
                ' These ServicePointManager settings are process-wide, so every request in this
                ' module sets them again right before sending.
                ServicePointManager.Expect100Continue = True
                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12 Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls
                ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateRemoteCertificate
                Dim sResult As String = wc.DownloadString(URI)
                If sResult = "2" Then
                    iCheck = iRetryCount
                    bResult = True
                Else
                    iCheck = iCheck - 1
                    If iCheck <= 0 Then
                        iCheck = iRetryCount
                        ' Exit Function returns the function's own default value False, not
                        ' bResult, and that False passes back up through every caller in the
                        ' chain.
                        Exit Function
                    End If
                    bResult = RESTCheck()
                End If
            End Using
        Catch ex As Exception
            ' With a full budget of 5, five straight failures stop the chain; the fifth call
            ' leaves before logging, so four failures reach the error log, innermost first,
            ' because each one logs after its recursive call returns.
            iCheck = iCheck - 1
            If iCheck <= 0 Then
                iCheck = iRetryCount
                Exit Function
            End If
            bResult = RESTCheck()
            WriteToErrorLog(msModuleName, "RESTCheck", ex.Message, 0)
        End Try
        Return bResult
    End Function

    Function ValidateRemoteCertificate(sender As Object, certificate As Object, chain As Object, sslPolicyErrors As Object, Optional Object1 As Object = Nothing, Optional Object2 As Object = Nothing, Optional Object3 As Object = Nothing, Optional Object4 As Object = Nothing, Optional Object5 As Object = Nothing, Optional Object6 As Object = Nothing) As Boolean
        ' The certificate is accepted only when no policy error is reported, so any name or chain
        ' problem makes the request fail.
        Return CType(sslPolicyErrors, System.Net.Security.SslPolicyErrors) = System.Net.Security.SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' Posts a SELECT to read.php as the "sSelect" field and turns the UTF-8 reply into a DataTable
    ''' through TextToDataTable.
    ''' </summary>
    Public Function RESTRead(sSQL As String) As DataTable
        Dim sResult As String = ""
        Dim dt As New DataTable
        Try
            Dim URI As String = gsWebServiceServer & "read.php"
            Using wc As New System.Net.WebClient
                ServicePointManager.Expect100Continue = True
                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12 Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls
                ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateRemoteCertificate
                Dim values As New System.Collections.Specialized.NameValueCollection()
                values.Add("sSelect", sSQL)
                Dim byteResponse As Byte() = wc.UploadValues(URI, "POST", values)
                sResult = System.Text.Encoding.UTF8.GetString(byteResponse)
                dt = TextToDataTable(sResult)
            End Using
        Catch ex As Exception
            WriteToErrorLog("modREST", "RESTRead", ex.Message, 0)
            ' Unlike insert and update, read failures reach the caller after being logged.
            Throw
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Builds an INSERT from the key/value pairs and returns the server's reply text as it is, or
    ''' an empty string when anything fails.
    ''' </summary>
    Public Function RESTInsert(sTableName As String, NamesAndValues As Collections.Specialized.NameValueCollection) As String
        Dim sResult As String = ""
        Try
            Dim URI As String = gsWebServiceServer & "insert.php"
            Using wc As New System.Net.WebClient
                Dim sSQL As String = ""
                Dim sColumns As String = ""
                Dim sValues As String = ""
                ' Columns and values are emitted in the same key order, so {SiteName: "x", PcName:
                ' "y"} gives (SiteName, PcName) VALUES ('x', 'y').
                For Each key In NamesAndValues.Keys
                    sColumns &= key & ", "
                    sValues &= "'" & NamesAndValues.Item(key).ToString.Replace("\", "\\").Replace("'", "''") & "', "
                Next
                ' Cuts the trailing ", "; with an empty collection the length becomes -2,
                ' Substring throws, and the Catch returns "".
                sColumns = sColumns.Substring(0, Len(sColumns) - 2)
                sValues = sValues.Substring(0, Len(sValues) - 2)
                sSQL &= ""
                sSQL &= " INSERT INTO " & sTableName & " "
                sSQL &= " (" & sColumns & ")  "
                sSQL &= " VALUES (" & sValues & ") "
                ServicePointManager.Expect100Continue = True
                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12 Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls
                ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateRemoteCertificate
                Dim values As New System.Collections.Specialized.NameValueCollection()
                values.Add("sSelect", sSQL)
                Dim byteResponse As Byte() = wc.UploadValues(URI, "POST", values)
                sResult = System.Text.Encoding.UTF8.GetString(byteResponse)
                ' Both the statement and the reply go to the program log on every successful post.
                WriteToProgramLog("RESTInsert SQL: " & sSQL)
                WriteToProgramLog("RESTInsert Response: " & sResult)
            End Using
        Catch ex As Exception
            WriteToErrorLog("modREST", "RESTInsert", ex.Message, 0)
        End Try
        Return sResult
    End Function

    ''' <summary>
    ''' Builds an UPDATE of the given pairs on the row whose ID matches, and returns the server's
    ''' reply or "" on failure.
    ''' </summary>
    Public Function RESTUpdate(sTableName As String, ID As Long, NamesAndValues As Collections.Specialized.NameValueCollection) As String
        Dim sResult As String = ""
        Try
            Dim URI As String = gsWebServiceServer & "update.php"
            Using wc As New System.Net.WebClient
                Dim sSQL As String = ""
                Dim sColumns As String = ""
                For Each key In NamesAndValues.Keys
                    sColumns &= key & " = " & "'" & NamesAndValues.Item(key).ToString.Replace("\", "\\").Replace("'", "''") & "', "
                Next
                sColumns = sColumns.Substring(0, Len(sColumns) - 2)
                sSQL &= ""
                sSQL &= " UPDATE " & sTableName & " SET "
                sSQL &= " " & sColumns & " "
                ' ID is a Long appended unquoted, so the clause reads for example WHERE ID = 42.
                sSQL &= " WHERE ID = " & ID
                ServicePointManager.Expect100Continue = True
                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12 Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls
                ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateRemoteCertificate
                Dim values As New System.Collections.Specialized.NameValueCollection()
                values.Add("sSelect", sSQL)
                Dim byteResponse As Byte() = wc.UploadValues(URI, "POST", values)
                sResult = System.Text.Encoding.UTF8.GetString(byteResponse)
            End Using
        Catch ex As Exception
            WriteToErrorLog("modREST", "RESTPost", ex.Message, 0)
        End Try
        Return sResult
    End Function

    ''' <summary>
    ''' Parses the reply format of read.php: records split on "^^%^", fields split on "^%^%", and
    ''' the first record holds the column names.
    ''' </summary>
    Private Function TextToDataTable(sText As String) As DataTable
        Dim dt As New DataTable
        Try
            ' Split always yields at least one element, so an empty reply produces one column with
            ' a default name and no rows, which callers see as no match.
            Dim asRows As String() = sText.Split(New String() {"^^%^"}, StringSplitOptions.None)
            If asRows.Length > 0 Then
                For x As Integer = 0 To asRows.Length - 1
                    Dim sRecord As String = asRows(x)
                    Dim asFields As String() = sRecord.Split(New String() {"^%^%"}, StringSplitOptions.None)
                    If x = 0 Then
                        For y As Integer = 0 To asFields.Length - 1
                            dt.Columns.Add(asFields(y))
                        Next
                    Else
                        ' A record with fewer fields than columns leaves the rest empty; one with
                        ' more fields throws, and the table built so far is returned.
                        dt.Rows.Add(asFields)
                    End If
                Next
            End If
        Catch ex As Exception
            WriteToErrorLog("modREST", "TextToDataTable", ex.Message, Erl)
        End Try
        Return dt
    End Function

#End Region


End Module
