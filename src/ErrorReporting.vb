Module ErrorReporting
    Public gsErrorLogFile As String = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & "_ErrorLog.txt"

    ''' <summary>
    ''' Writes an error to error log file
    ''' </summary>
    ''' <param name="sModuleName">do not use SAM, this is the Module Name</param>
    ''' <param name="sRoutine">do not use .Name here</param>
    ''' <param name="sText">Just use ex.Message here</param>
    ''' <param name="ERL">use erl here</param>
    ''' <returns>true or false</returns>
    Public Function WriteToErrorLog(ByVal sModuleName As String, ByVal sRoutine As String, ByVal sText As String, Optional ByVal ERL As Long = 0) As Boolean
        WriteToErrorLog = False
        Dim objWriter As IO.StreamWriter = Nothing
        Try
            Dim sErrorText As String = ""
            sErrorText &= "Date/Time: " & Format(Now, "yyyy-MM-dd HH:mm:ss") & vbCrLf
            sErrorText &= "Module Name: " & sModuleName & vbCrLf
            sErrorText &= "Routine: " & sRoutine & vbCrLf
            sErrorText &= "Line Number: " & ERL & vbCrLf
            sErrorText &= "Message: " & sText & vbCrLf
            sErrorText &= "----------------------------------------------" & vbCrLf & vbCrLf
            Debug.Print(sErrorText)

            Dim objFile As IO.FileInfo = New IO.FileInfo(gsErrorLogFile)
            If objFile.Exists Then
                objWriter = IO.File.AppendText(gsErrorLogFile)
            Else
                objWriter = IO.File.CreateText(gsErrorLogFile)
            End If
            objWriter.Write(sErrorText & vbCrLf)
            objWriter.Flush()
            objWriter.Close()
            objWriter = Nothing

            WriteToErrorLog = True
        Catch ex As Exception
            WriteToErrorLog = False
        Finally
            If objWriter IsNot Nothing Then objWriter.Dispose()
        End Try
    End Function
End Module
