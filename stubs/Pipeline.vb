' Stand-in for the two parts of the Windows PowerShell SDK that PowerShellStandard.Library lacks:
' the Pipeline class and Runspace.CreatePipeline. It hands the commands on to that package's
' PowerShell class.
Imports System.Collections.ObjectModel
Imports System.Runtime.CompilerServices

Namespace Global.System.Management.Automation.Runspaces

    Public Class Pipeline
        Private moRunspace As Runspace
        Public ReadOnly Property Commands As New PipelineCommands

        Friend Sub New(oRunspace As Runspace)
            moRunspace = oRunspace
        End Sub

        Public Function Invoke() As Collection(Of PSObject)
            Using oPowerShell As PowerShell = PowerShell.Create()
                oPowerShell.Runspace = moRunspace
                For Each oCommand As Command In Commands
                    oPowerShell.Commands.AddCommand(oCommand)
                Next
                Return oPowerShell.Invoke()
            End Using
        End Function
    End Class

    Public Class PipelineCommands
        Inherits Collection(Of Command)
    End Class

    Public Module RunspaceExtensions
        <Extension()>
        Public Function CreatePipeline(oRunspace As Runspace) As Pipeline
            Return New Pipeline(oRunspace)
        End Function
    End Module
End Namespace
