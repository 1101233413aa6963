Public Class frmPickTime
    Private msModuleName As String = "frmPickTime"
    Private mbOK As Boolean = False
    ''' <summary>
    ''' Shows the picker set to sTime and returns True only when the user saved; sTime then holds
    ''' the picked time as HH:mm:ss, the form TimerClock and TimerSchedule read.
    ''' </summary>
    Public Function LoadTheForm(ByRef sTime As String, ByRef CallingForm As Form) As Boolean
        Dim bReturn As Boolean = False
        Try
            mbOK = False
            If IsDate(sTime) Then dpTime.Value = CDate(Format(Now, "yyyy-MM-dd") & " " & sTime)
            ShowDialog(CallingForm)
            If mbOK = True Then
                sTime = Format(dpTime.Value, "HH:mm:ss")
                bReturn = True
            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "LoadTheForm", ex.Message, Erl())
        End Try
        Return bReturn
    End Function
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        mbOK = True
        Me.Close()
    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        mbOK = False
        Me.Close()
    End Sub
End Class
