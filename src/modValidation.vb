''' <summary>
''' Small user-interface and string helpers: a Yes/No confirmation, and functions that wrap a path
''' in single or double quotes when it contains a space.
''' </summary>
Module modValidation
    Private msModuleName As String = "modValidation"
    ''' <summary>
    ''' Returns True only when the user clicks Yes; No or an error gives False.
    ''' </summary>
    Public Function ConfirmDeletion(Optional ByVal sMessage As String = "Are you sure?") As Boolean
        ConfirmDeletion = False
        Try
            Dim iResult As Integer
            iResult = MsgBox(sMessage, MsgBoxStyle.YesNo)
            If iResult = MsgBoxResult.Yes Then
                ConfirmDeletion = True
            End If
        Catch exError As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "ConfirmDeletion", exError.Message, Erl())
        End Try
    End Function
    ''' <summary>
    ''' Nothing throws inside the Try, is logged, and yields an empty string.
    ''' </summary>
    Public Function SingleQuoteMyPath(ByVal sPath As String) As String
        SingleQuoteMyPath = ""
        Try
            If sPath.Contains(" ") Then
                SingleQuoteMyPath = Chr(39) & sPath & Chr(39)
            Else
                SingleQuoteMyPath = sPath
            End If
        Catch exError As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "SingleQuoteMyPath", exError.Message, Erl())
        End Try
    End Function
    ''' <summary>
    ''' Unlike the private version in modServices, the space test is not trimmed, so " a" is quoted.
    ''' </summary>
    Public Function DoubleQuoteMyPath(ByVal sPath As String) As String
        DoubleQuoteMyPath = ""
        Try
            If sPath.Contains(" ") Then
                DoubleQuoteMyPath = Chr(34) & sPath & Chr(34)
            Else
                DoubleQuoteMyPath = sPath
            End If
        Catch exError As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "SingleQuoteMyPath", exError.Message, Erl())
        End Try
    End Function
End Module
