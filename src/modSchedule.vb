' Works out when a scheduled task should next run. NextScheduledTime walks forward one day at a
' time from the start date at the task's hour and minute, returning the first moment after now
' whose weekday is set in the RunOn mask and whose week fits the RunWeek cycle. MyDayIsSelected
' reads the mask, ThisIsMyWeek tests the week counters, and SchdTask_str holds one task's
' settings.
Imports System.ServiceProcess
Imports System.Timers
Module modSchedule
    Private msModuleName As String = "modSchedule"
    Private msScheduleXMLFile As String = My.Application.Info.DirectoryPath & "\Schedules.xml"


    Public Structure SchdTask_str
        Dim Enabled As Boolean
        Dim TaskName As String
        Dim BackupSet As Integer
        Dim BackupType As String
        Dim RunOn As String
        Dim RunWeek As Integer
        Dim RunAt As String
        Dim StartingOn As String
        Dim NextRun As String
        Dim LastRun As String
        Dim Status As String
    End Structure

    ''' <summary>
    ''' Seconds in RunAt are dropped; if no qualifying day turns up within 10,001 days, or an error
    ''' occurs, the result is the current time.
    ''' </summary>
    Function NextScheduledTime(StartingDate As Date, RunAt As Date, RunWeek As Integer, RunON As String) As Date
        Dim nextrun As Date = Now
        Try
            ' Each counter starts at its top value so the week containing StartingDate counts as a
            ' match for every cycle.
            Dim weekTWO As Integer = 2
            Dim weekTHREE As Integer = 3
            Dim weekFOUR As Integer = 4

            StartingDate = StartingDate.Date
            Dim hours As Integer = RunAt.TimeOfDay.Hours
            Dim minutes As Integer = RunAt.TimeOfDay.Minutes
            Dim seconds As Integer = 0

            Dim oTimeSpan As New TimeSpan(hours, minutes, seconds)
            Dim FirstPossibleDate As Date = StartingDate.Add(oTimeSpan)
            Dim possibleRun As Date = FirstPossibleDate
            For x = 0 To 10000 '10,000 days just to be safe
                possibleRun = DateAdd(DateInterval.Day, x, FirstPossibleDate)
                ' The Now test skips today's slot once its time has passed, so the search moves on
                ' to the next eligible day.
                If possibleRun > Now And MyDayIsSelected(possibleRun, RunON) = True And ThisIsMyWeek(RunWeek, weekTWO, weekTHREE, weekFOUR) = True Then
                    nextrun = possibleRun
                    Exit For
                End If
                ' Counters advance after Saturday is tested, so a week runs Sunday to Saturday.
                ' With RunWeek 3, the starting week is eligible, the next two are skipped
                ' (weekTHREE 1, then 2) and the fourth is eligible again.
                If possibleRun.DayOfWeek = DayOfWeek.Saturday Then 'Count on Saturday and reset on Sundays just to make things easier
                    weekTWO += 1
                    If weekTWO > 2 Then weekTWO = 1

                    weekTHREE += 1
                    If weekTHREE > 3 Then weekTHREE = 1

                    weekFOUR += 1
                    If weekFOUR > 4 Then weekFOUR = 1

                End If
            Next
        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "NextScheduledTime", ex.Message, Erl)
        End Try

        Return nextrun
    End Function

    ''' <summary>
    ''' RunWeek 1 matches every week; 2, 3 and 4 match only when that cycle's counter is at its top
    ''' value, and any other RunWeek never matches.
    ''' </summary>
    Private Function ThisIsMyWeek(iWeekIWant As Integer, wTwo As Integer, wThree As Integer, wFour As Integer) As Boolean
        Dim bResults As Boolean = False
        Try
            If iWeekIWant = 1 Then
                bResults = True
            ElseIf iWeekIWant = 2 And wTwo = 2 Then
                bResults = True
            ElseIf iWeekIWant = 3 And wThree = 3 Then
                bResults = True
            ElseIf iWeekIWant = 4 And wFour = 4 Then
                bResults = True
            Else ''Do nothing
            End If
        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "ThisIsMyWeek", ex.Message, Erl)
        End Try
        Return bResults
    End Function

    ''' <summary>
    ''' sText is a seven-character mask starting on Sunday, holding the day's letter where selected:
    ''' SMTWTFS selects every day and -M-W-F- selects Monday, Wednesday and Friday. A mask too short
    ''' for the day's position throws, is logged and counts as unselected.
    ''' </summary>
    Private Function MyDayIsSelected(Mydate As Date, sText As String) As Boolean
        Dim bResults As Boolean = False
        Dim theDate As DayOfWeek
        Try

            theDate = Mydate.DayOfWeek
            Select Case theDate
                Case DayOfWeek.Sunday
                    bResults = sText.Substring(0, 1) = "S"
                Case DayOfWeek.Monday
                    bResults = sText.Substring(1, 1) = "M"
                Case DayOfWeek.Tuesday
                    bResults = sText.Substring(2, 1) = "T"
                Case DayOfWeek.Wednesday
                    bResults = sText.Substring(3, 1) = "W"
                Case DayOfWeek.Thursday
                    bResults = sText.Substring(4, 1) = "T"
                Case DayOfWeek.Friday
                    bResults = sText.Substring(5, 1) = "F"
                Case DayOfWeek.Saturday
                    bResults = sText.Substring(6, 1) = "S"
            End Select
        Catch ex As Exception
            Call WriteToErrorLog(msModuleName, "MyDayIsSelected", ex.Message, Erl)
        End Try
        Return bResults
    End Function

End Module
