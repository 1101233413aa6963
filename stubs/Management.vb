' Stand-in for the WMI classes of System.Management that the program calls, which Mono does not
' implement. Win32_Process answers ProcessId and ParentProcessId from /proc; Win32_Service
' answers StartMode and takes ChangeStartMode from the ServiceController stand-in's registry.
Imports System.IO
Imports System.ServiceProcess
Imports System.Text.RegularExpressions

Namespace Global.System.Management

    Public Class SelectQuery
        Public ReadOnly Property QueryString As String

        Public Sub New(sClassName As String)
            QueryString = "SELECT * FROM " & sClassName
        End Sub
    End Class

    Public Class ManagementBaseObject
        Private ReadOnly moProperties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public Property Item(sName As String) As Object
            Get
                Dim oValue As Object = Nothing
                moProperties.TryGetValue(sName, oValue)
                Return oValue
            End Get
            Set(oValue As Object)
                moProperties(sName) = oValue
            End Set
        End Property
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Takes a path such as \\PC\root\cimv2:Win32_Service.Name='name'.
        ''' </summary>
        Public Sub New(sPath As String)
            Dim oMatch As Match = Regex.Match(sPath, "Win32_Service\.Name='((?:[^'\\]|\\.)*)'", RegexOptions.IgnoreCase)
            If Not oMatch.Success Then Throw New ManagementException("Not found")
            Item("Name") = Regex.Unescape(oMatch.Groups(1).Value)
        End Sub

        Public Function GetMethodParameters(sMethod As String) As ManagementBaseObject
            Return New ManagementBaseObject()
        End Function

        ''' <summary>
        ''' ChangeStartMode stores Automatic as WMI's Auto; returnValue is 0, or 5 for an unknown
        ''' mode and 1060 for a service that is not installed, as with WMI.
        ''' </summary>
        Public Function InvokeMethod(sMethod As String, oInParams As ManagementBaseObject, oOptions As Object) As ManagementBaseObject
            ' The method name and options are ignored, so every call acts as ChangeStartMode. WMI
            ' instead runs the method it is given.
            Dim oOut As New ManagementBaseObject()
            Dim sName As String = Item("Name")
            Dim sMode As String = If(oInParams("StartMode"), "").ToString()
            If Not Directory.Exists(ServiceFolder(sName)) Then
                oOut("returnValue") = 1060
            ElseIf Not {"Automatic", "Manual", "Disabled"}.Contains(sMode) Then
                oOut("returnValue") = 5
            Else
                WriteEntry(sName, "startmode", If(sMode = "Automatic", "Auto", sMode))
                oOut("returnValue") = 0
            End If
            Return oOut
        End Function
    End Class

    Public Class ManagementObjectSearcher
        Implements IDisposable

        Private msQuery As String = ""

        Public Sub New()
        End Sub

        Public Sub New(oQuery As SelectQuery)
            msQuery = oQuery.QueryString
        End Sub

        Public Sub New(sScope As String, sQuery As String)
            msQuery = sQuery
        End Sub

        ''' <summary>
        ''' Only two query forms are understood. Any query naming Win32_Process returns every
        ''' process in /proc, and its WHERE clause is ignored, unlike WMI, which filters by it. Any
        ''' other query must be Win32_Service WHERE Name = '...', or it throws.
        ''' </summary>
        Public Function [Get]() As List(Of ManagementObject)
            Dim oResults As New List(Of ManagementObject)
            If Regex.IsMatch(msQuery, "FROM\s+Win32_Process\b", RegexOptions.IgnoreCase) Then
                For Each sFolder As String In Directory.GetDirectories("/proc")
                    Dim iPid As Integer
                    If Integer.TryParse(Path.GetFileName(sFolder), iPid) Then
                        Try
                            ' The parent's ID is the second field after the command name.
                            Dim asFields As String() = File.ReadAllText(sFolder & "/stat").Split(")"c).Last().Trim().Split(" "c)
                            Dim oProcess As New ManagementObject()
                            oProcess("ProcessId") = iPid
                            oProcess("ParentProcessId") = CInt(asFields(1))
                            oResults.Add(oProcess)
                        Catch ex As IOException
                            ' The process ended while the table was read.
                        End Try
                    End If
                Next
            Else
                Dim oMatch As Match = Regex.Match(msQuery, "FROM\s+Win32_Service\s+WHERE\s+Name\s*=\s*'((?:[^'\\]|\\.)*)'", RegexOptions.IgnoreCase)
                If Not oMatch.Success Then Throw New ManagementException("Invalid query")
                Dim sName As String = Regex.Unescape(oMatch.Groups(1).Value)
                If Directory.Exists(ServiceFolder(sName)) Then
                    Dim oService As New ManagementObject()
                    oService("Name") = sName
                    oService("StartMode") = ReadEntry(sName, "startmode", "Manual")
                    oResults.Add(oService)
                End If
            End If
            Return oResults
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
