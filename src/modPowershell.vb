' Runs the VeeamZip PowerShell script inside an in-process runspace and returns what it writes to
' the pipeline as text. RunPowershellScript makes sure the script file exists at
' gsVeeamZipPs1Path, passes the VM name, destination folder, compression level and auto-delete
' option as named parameters, then joins each result object's text on its own line. LoadScript
' reads any file into one string. Both log exceptions through WriteToErrorLog and then return an
' empty string.
Imports System
Imports System.Collections.ObjectModel
Imports System.Text
Imports System.Linq
Imports System.Management.Automation
Imports System.Management.Automation.Runspaces
Imports System.IO

Module modPowershell
    Private msModuleName As String = "modPowershell"

    Public Function RunPowershellScript(VMName As String, TargetFolder As String, Optional CompressionLevel As Integer = 5, Optional AutoDelete As String = "Never") As String

        Dim sResults As String = ""
        Dim oRunSpace As Runspace = Nothing

        Try
            oRunSpace = RunspaceFactory.CreateRunspace()

            ' open it
            oRunSpace.Open()

            ' The Command runs the script by its path, so the file has to be in place before the
            ' pipeline is invoked.
            If File.Exists(gsVeeamZipPs1Path) = False Then
                Call MakeVeeamZipPs1Script(gsVeeamZipPs1Path)
            End If

            ' create a pipeline and feed it the script with its parameters
            Dim veeamPipeline As Pipeline = oRunSpace.CreatePipeline()

            Dim VeeamCommand As New Command(gsVeeamZipPs1Path)
            VeeamCommand.Parameters.Add("VM", VMName)
            VeeamCommand.Parameters.Add("Destination", TargetFolder)
            VeeamCommand.Parameters.Add("Compression", CompressionLevel)
            VeeamCommand.Parameters.Add("AutoDelete", AutoDelete)
            veeamPipeline.Commands.Add(VeeamCommand)

            ' execute the script
            Dim results As Collection(Of PSObject) = veeamPipeline.Invoke()

            ' close the runspace
            oRunSpace.Close()

            ' convert the script result into a single string
            Dim oStringBuilder As New StringBuilder()

            For Each obj As PSObject In results
                oStringBuilder.AppendLine(obj.ToString())
            Next

            sResults = oStringBuilder.ToString()

        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "RunPowershellScript", ex.Message, Erl)
        Finally
            ' Dispose runs even when Invoke throws, releasing the runspace on failure; Close above
            ' is reached only on success.
            If oRunSpace IsNot Nothing Then oRunSpace.Dispose()
        End Try

        RunPowershellScript = sResults

    End Function
    Public Function LoadScript(filename As String) As String
        Dim sResults As String = ""

        Try
            ' Read the file line by line.
            Dim oReader As New System.IO.StreamReader(filename)
            Dim oStringBuilder As New StringBuilder()
            Dim line As String = ""
            ' The loop appends once more after ReadLine returns Nothing, so the result carries one
            ' extra line break after the file's last line.
            Do
                line = oReader.ReadLine()
                oStringBuilder.Append(line + vbCrLf)
            Loop Until line Is Nothing
            oReader.Close()
            ' convert the script into a single string
            sResults = oStringBuilder.ToString()

        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "RunPowershellScript", ex.Message, Erl)
        End Try

        LoadScript = sResults
    End Function

End Module
