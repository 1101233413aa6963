' Copies one file to another on a worker thread while this form shows progress. LoadTheForm
' records the paths and start time, starts DoTheCopy, then pumps UI messages until that thread
' ends. The worker shares its state through fields (iProgress, mlCurrentPosition, mbOk,
' mbOkToClose), which two timers read to refresh the progress bar, speed and time estimates. The
' Cancel button sets bStop, which the copy loop checks after each chunk. The form refuses to close
' until the worker has set mbOkToClose.
Imports System.Threading
Public Class frmCopy
    Private msModuleName As String = "frmCopy"
    Private msSource, msTarget As String
    Private iProgress As Integer
    Private bStop As Boolean = False
    Private mbOk As Boolean = False
    Private mbOkToClose As Boolean = False
    Private mdStartOfCopy As Date
    Private mlFileSize As Long = 0
    Private mlCurrentPosition As Long = 0

    ''' <summary>
    ''' Blocks the caller until the copy thread ends and returns True only when the whole file was
    ''' copied with no error and no cancel.
    ''' </summary>
    Public Function LoadTheForm(ByVal SourceFile As String, ByVal TargetFile As String) As Boolean
        Dim bRet As Boolean = False
        Try
            Me.Show()
            PositionMe()
            ' The flags are reset here so a form that is shown again starts a new copy from a
            ' clean state.
            bStop = False
            mbOk = False
            mbOkToClose = False
            mdStartOfCopy = Now()

            Me.lblStartTime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")

            Me.lblSource.Text = SourceFile
            msSource = SourceFile

            Me.lblTarget.Text = TargetFile
            msTarget = TargetFile

            Dim CopyThread As New Threading.Thread(AddressOf DoTheCopy)
            CopyThread.Start()

            ' Waiting with DoEvents keeps the message pump running, so the timers and the Cancel
            ' button still respond during the copy.
            While (CopyThread.IsAlive)
                My.Application.DoEvents()
            End While

            bRet = mbOk
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "LoadTheForm", ex.Message, Erl)
        Finally
            ' FormClosing lets this close through only after DoTheCopy has set mbOkToClose in its
            ' Finally block.
            Me.Close()
        End Try
        Return bRet
    End Function

    Private Sub DisplayTimeLeftToCopy()
        Try

            ' Nothing is estimated until progress reaches 1%, which also keeps iProgress out of
            ' the divisor.
            If iProgress > 0 Then
                Dim lSecondsElapsed As Integer = 0
                Dim dSecondsRemaining As Double = 0
                Dim dSecondsPerPercent As Double
                ' For example, 30 seconds elapsed at 20% gives 1.5 seconds per percent, and the
                ' remaining 80 percent then gives 120 seconds left.
                lSecondsElapsed = DateDiff(DateInterval.Second, mdStartOfCopy, Now())
                dSecondsPerPercent = lSecondsElapsed / iProgress
                dSecondsRemaining = (100 - iProgress) * dSecondsPerPercent

                ' The expected finish is the current time plus the remaining-seconds estimate.
                lblExpectedFinish.Text = Format(DateAdd(DateInterval.Second, dSecondsRemaining, Now), "yyyy-MM-dd HH:mm:ss")
                lblTimeLeft.Text = UpTimeInText(dSecondsRemaining)
                lblElapsedTime.Text = UpTimeInText(lSecondsElapsed)

                'Speed

                Dim dBytesPerSec As Double
                ' This is the average speed since the copy started: bytes read so far divided by
                ' elapsed seconds. Dividing by 1000*1000 reports decimal megabytes.
                dBytesPerSec = mlCurrentPosition / lSecondsElapsed
                lblSpeed.Text = FormatNumber(dBytesPerSec / (1000 * 1000), 1, , , TriState.True) & " MB/s"


            End If
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "DisplayTimeLeftToCopy", ex.Message, Erl)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the thread started by LoadTheForm.
    ''' </summary>
    Private Sub DoTheCopy()
        Dim inStream As System.IO.FileStream = Nothing
        Dim outStream As System.IO.FileStream = Nothing
        Try
            Try


                inStream = System.IO.File.OpenRead(msSource)
                outStream = New System.IO.FileStream(msTarget, System.IO.FileMode.Create)
                Dim lSourceSize As Long
                lSourceSize = inStream.Length
                mlFileSize = lSourceSize


                ' Create a 1K buffer
                Dim buffer(1024) As Byte
                ' Declare a counter
                Dim Counter As Integer
                '  Loop through the input stream in 1024 byte chunks
                While (inStream.Position < lSourceSize)
                    ' Read 1024 bytes from the input
                    Counter = inStream.Read(buffer, 0, 1024)
                    ' Save the current position
                    mlCurrentPosition = inStream.Position
                    ' Write what was read to the output stream
                    outStream.Write(buffer, 0, Counter)
                    ' The percentage comes from the read position, so 512 of 2048 bytes gives 25.
                    iProgress = Math.Round(inStream.Position / lSourceSize * 100)
                    Application.DoEvents()
                    ' Cancel is honoured only after the current chunk has been written, so a
                    ' stopped copy leaves a partial target file.
                    If bStop Then Exit While
                End While


                ' Don't forget to flush and close the output stream
                outStream.Flush()
                outStream.Close()
                inStream.Close()

                ' A cancelled copy leaves mbOk False, so LoadTheForm reports failure.
                If bStop Then

                Else
                    mbOk = True
                End If
            Catch ex As Exception
                ErrorReporting.WriteToErrorLog(msModuleName, "DoTheCopy", ex.Message, Erl)
            End Try
        Finally
            ' The streams are closed and the flag set even after an exception, otherwise the files
            ' stay locked and the form could never close.
            If inStream IsNot Nothing Then inStream.Close()
            If outStream IsNot Nothing Then outStream.Close()
            mbOkToClose = True
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Runs on the UI thread and reads iProgress, which the copy thread keeps updating.
            Me.ProgressBar1.Value = iProgress
            Me.lblPercentage.Text = iProgress & " %"
            Me.Text = iProgress & " File Copy"
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "Timer1_Tick", ex.Message, Erl)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        bStop = True
    End Sub

    Private Sub PositionMe()
        Try


            Me.Top = 10
            ' Centres the form horizontally in the screen's working area, with the top fixed at 10
            ' pixels.
            Me.Left = (My.Computer.Screen.WorkingArea.Width - Me.Width) / 2
        Catch ex As Exception
            ErrorReporting.WriteToErrorLog(msModuleName, "PositionMe", ex.Message, Erl)
        End Try
    End Sub

    Private Sub frmCopy_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Blocks every close, including one the user starts, until the copy thread has finished.
        If Not mbOkToClose Then e.Cancel = True
    End Sub

    Private Sub frmCopy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' This timer is separate from Timer1, so the time estimates can refresh at their own interval.
    ''' </summary>
    Private Sub TimerTimeLeft_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerTimeLeft.Tick
        DisplayTimeLeftToCopy()
    End Sub
End Class
