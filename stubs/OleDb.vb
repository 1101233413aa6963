' Stand-in for the Access database engine behind System.Data.OleDb, which Mono does not implement.
' It keeps the classes, names and members the program calls and hands the work on to SQLite
' through Mono.Data.Sqlite: the Access file (Entries.accdb) is a SQLite database made from
' Entries.sql. The Access forms the program uses (Delete * From, SELECT TOP n, Select @@Identity)
' are turned into SQLite's, and ? and @name markers are bound by position.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Public Property ConnectionString As String = ""
        Friend moConnection As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(sConnectionString As String)
            ConnectionString = sConnectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                If moConnection Is Nothing Then Return ConnectionState.Closed
                Return moConnection.State
            End Get
        End Property

        ''' <summary>
        ''' Takes the ACE 12.0 and Jet 4.0 strings the program builds; only Data Source counts. The
        ''' file must exist, as with Access.
        ''' </summary>
        Public Sub Open()
            Dim oMatch As Match = Regex.Match(ConnectionString, "Data Source=([^;]+)", RegexOptions.IgnoreCase)
            If Not oMatch.Success Then Throw New InvalidOperationException("The ConnectionString has no Data Source.")
            Dim sPath As String = oMatch.Groups(1).Value.Trim().Replace("\", "/")
            moConnection = New SqliteConnection("Data Source=" & sPath & ";Version=3;FailIfMissing=True")
            moConnection.Open()
        End Sub

        Public Sub Close()
            If moConnection IsNot Nothing Then moConnection.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Inherits ObjectModel.Collection(Of OleDbParameter)

        Public Function AddWithValue(sName As String, oValue As Object) As OleDbParameter
            Dim oParameter As New OleDbParameter With {.ParameterName = sName, .Value = oValue}
            Add(oParameter)
            Return oParameter
        End Function

        Default Public Overloads ReadOnly Property Item(sName As String) As OleDbParameter
            Get
                Return Me.First(Function(p) String.Equals(p.ParameterName, sName, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String = ""
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(sCommandText As String, oConnection As OleDbConnection)
            CommandText = sCommandText
            Connection = oConnection
        End Sub

        ''' <summary>
        ''' Rewrites the statement for SQLite and binds the parameters in order to its markers;
        ''' parameters beyond the markers are left out.
        ''' </summary>
        Private Function MakeSqliteCommand() As SqliteCommand
            Dim sSql As String = CommandText
            sSql = Regex.Replace(sSql, "\bDelete\s+\*\s+From\b", "DELETE FROM", RegexOptions.IgnoreCase)
            sSql = Regex.Replace(sSql, "@@Identity", "last_insert_rowid()", RegexOptions.IgnoreCase)
            Dim oTop As Match = Regex.Match(sSql, "^\s*SELECT\s+TOP\s+(\d+)\s", RegexOptions.IgnoreCase)
            If oTop.Success Then
                sSql = "SELECT " & sSql.Substring(oTop.Length).TrimEnd().TrimEnd(";"c) & " LIMIT " & oTop.Groups(1).Value
            End If
            Dim oCommand As SqliteCommand = Connection.moConnection.CreateCommand()
            Dim iMarker As Integer = 0
            oCommand.CommandText = Regex.Replace(sSql, "'(?:[^']|'')*'|\?|@\w+",
                Function(m As Match)
                    If m.Value.StartsWith("'") Then Return m.Value
                    If iMarker < Parameters.Count Then
                        Dim oValue As Object = Parameters(iMarker).Value
                        oCommand.Parameters.Add(New SqliteParameter("@p" & iMarker, If(oValue, DBNull.Value)))
                    End If
                    iMarker += 1
                    Return "@p" & (iMarker - 1)
                End Function)
            Return oCommand
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using oCommand As SqliteCommand = MakeSqliteCommand()
                Return oCommand.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using oCommand As SqliteCommand = MakeSqliteCommand()
                Return oCommand.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(MakeSqliteCommand().ExecuteReader())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataReader
        Private moReader As SqliteDataReader

        Friend Sub New(oReader As SqliteDataReader)
            moReader = oReader
        End Sub

        ''' <summary>
        ''' Reading past the last row closes the statement, so a reader dropped after its loop
        ''' holds no lock.
        ''' </summary>
        Public Function Read() As Boolean
            If moReader.Read() Then Return True
            moReader.Close()
            Return False
        End Function

        Public Sub Close()
            moReader.Close()
        End Sub

        ''' <summary>
        ''' Date columns read back as dates from any date text the program stored in them, as with
        ''' Access.
        ''' </summary>
        Default Public ReadOnly Property Item(sName As String) As Object
            Get
                Dim i As Integer = moReader.GetOrdinal(sName)
                If moReader.IsDBNull(i) OrElse moReader.GetDataTypeName(i) <> "DATETIME" Then Return moReader(i)
                Return CDate(moReader.GetString(i))
            End Get
        End Property
    End Class
End Namespace
