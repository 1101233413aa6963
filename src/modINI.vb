''' <summary>
''' Stores string settings in Settings.ini beside the executable through the Win32 private-profile
''' API: WriteIni writes one key under a section, and ReadIni reads it back or yields the supplied
''' default when the key is missing.
''' </summary>
Module modINI

    Public gsIniFilePath As String = My.Application.Info.DirectoryPath & "\Settings.ini"

    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" _
Alias "WritePrivateProfileStringW" (ByVal lpApplicationName As String, _
     ByVal lpKeyName As String, ByVal lpString As String, _
     ByVal lpFileName As String) As Integer

    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" _
Alias "GetPrivateProfileStringW" (ByVal lpApplicationName As String, _
     ByVal lpKeyName As String, ByVal lpDefault As String, _
     ByVal lpReturnedString As String, ByVal nSize As Integer, _
     ByVal lpFileName As String) As Integer

    Public Sub WriteIni(ByVal Section As String, ByVal ParamName As String, ByVal ParamVal As String)
        Dim lRetVal As Integer
        lRetVal = WritePrivateProfileString(Section, ParamName, ParamVal, gsIniFilePath)
    End Sub
    Public Function ReadIni(ByVal Section As String, ByVal ParamName As String, ByVal ParamDefault As String) As String
        Dim lRetVal As Long
        Dim sTmp As String = Space$(1024)

        lRetVal = GetPrivateProfileString(Section, ParamName, ParamDefault, sTmp, Len(sTmp), gsIniFilePath)
        ' The API returns how many characters it copied, so Left$ drops the unused space padding;
        ' values longer than 1023 characters come back cut short.
        ReadIni = Left$(sTmp, lRetVal)
    End Function

End Module
