Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports ElnetoShared

''' <summary>
''' One BackgroundWorker sleeps until the next reminder is due, and its completion shows the overdue
''' reminders.
''' </summary>
Module RemindTimer

    Private WithEvents m_backgroundWorker As BackgroundWorker
    Private m_retryCount As Integer


    ''' <summary>
    ''' Must run before SetNextTimer or StopTimer, which use m_backgroundWorker without a Nothing
    ''' check.
    ''' </summary>
    Sub InitializeTimer()

        m_backgroundWorker = New BackgroundWorker
        m_backgroundWorker.WorkerSupportsCancellation = True
        m_backgroundWorker.WorkerReportsProgress = True

    End Sub


    ''' <summary>
    ''' A delay of 0 means the next reminder falls within the next minute, so it is shown at
    ''' once. A delay of m_invalidDelay means none lies ahead.
    ''' </summary>
    Public Function SetNextTimer() As Boolean

        On Error GoTo Proc_Err

        Dim intTimerDelay As Integer
        intTimerDelay = GetReminderDelay()

        If intTimerDelay = 0 Then
            DisplayOverdueReminders()

        ElseIf intTimerDelay <> m_invalidDelay Then

            ' Dropping a WithEvents reference detaches its handlers. The old thread keeps
            ' sleeping, but its completion shows nothing, so only the new wait acts.
            If m_backgroundWorker.IsBusy Then
                'Timer is busy therefore create a new one
                m_backgroundWorker = Nothing
                System.GC.Collect()

                Call InitializeTimer()
            End If

            WriteToLog("SetNextTimer", "Setting next timer for " & CStr(intTimerDelay / 1000.0#) & " seconds")
            m_backgroundWorker.RunWorkerAsync(intTimerDelay)
        End If


        Exit Function

Proc_Err:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "FollowUpReminders.frmReminderMultipleEx.ResetTimer")
        Exit Function

    End Function

    Public Function StopTimer() As Boolean
        If m_backgroundWorker.IsBusy Then
            m_backgroundWorker.CancelAsync()
        End If
    End Function

    ''' <summary>
    ''' InitializeTimer must run again before SetNextTimer. A wait that is still sleeping completes
    ''' without showing reminders.
    ''' </summary>
    Public Function DisposeTimer() As Boolean
        m_backgroundWorker = Nothing
    End Function

    Private Sub m_backgroundWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_backgroundWorker.DoWork
        WriteToLog("BackgroundWorker.DoWork", "Sleeping for " & e.Argument & " milliseconds")
        ' SetNextTimer passes only positive values, so this only reports an unexpected one.
        If e.Argument <= 0 Then
            CYSUtil.YSUtil_MsgBox("Error occurred.  Time to sleep is negative: " & e.Argument, MsgBoxStyle.OkOnly, "FollowUpReminders.BackgroundWorker.DoWork")
        End If
        ' Blocks this pool thread for the whole delay, which is at most 35791 minutes (about 24.9
        ' days). A StopTimer meanwhile marks the wait cancelled, so its completion shows nothing.
        Threading.Thread.Sleep(e.Argument)
        e.Cancel = CType(sender, BackgroundWorker).CancellationPending

    End Sub


    ''' <summary>
    ''' When the worker was started from a thread with a UI context, this is raised on that thread,
    ''' so the forms are created there.
    ''' </summary>
    Private Sub m_backgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_backgroundWorker.RunWorkerCompleted
        'Display the reminders.  they could be more that one so I need to be careful 
        'to display them all

        If e.Cancelled Then
            WriteToLog("BackgroundWorker.RunWorkerCompleted", "Timer Cancelled")
            Exit Sub
        End If

        WriteToLog("BackgroundWorker.RunWorkerCompleted", "Displaying overdue reminders")

        Call DisplayOverdueReminders()

        WriteToLog("BackgroundWorker.RunWorkerCompleted", "Showing the reminder")

        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns the earliest reminder dated more than 5 seconds ahead and skips empty dates. Returns
    ''' Nothing when there is none or when an error occurs.
    ''' </summary>
    Private Function GetNextReminder() As CReminderItem


        On Error GoTo Proc_Err

        GetNextReminder = Nothing

        Dim nxtItem As CReminderItem = Nothing
        Dim nItemCount As Integer
        Dim dtCutoff As Date
        Dim intLine As Integer = 2
        Dim tempItem As CReminderItem

        ' Consider reminders as overdue if they are within 5 seconds from now
        ' this should help in case the OS was busy at the time it had to fire
        dtCutoff = DateAdd(DateInterval.Second, 5, Now)

        'Use the main item in the collection as the current item.  Then if the
        'collection has any other reminders that are due right now or are older
        'than the current item, set current item to point to this later item
        For nItemCount = 1 To m_reminderItems.Count()
            intLine = 4
            tempItem = m_reminderItems.Item(nItemCount)
            intLine = 6
            If tempItem.ReminderDate <> "" Then
                If CDate(tempItem.ReminderDate) > dtCutoff Then
                    If nxtItem Is Nothing Then
                        intLine = 8
                        nxtItem = tempItem
                    ElseIf CDate(tempItem.ReminderDate) < CDate(nxtItem.ReminderDate) Then
                        intLine = 12
                        If CDate(tempItem.ReminderDate) > dtCutoff Then
                            nxtItem = tempItem
                        End If
                    End If
                End If
            End If
            tempItem = Nothing
        Next
        intLine = 16
        tempItem = Nothing
        GetNextReminder = nxtItem
        nxtItem = Nothing

        Exit Function

Proc_Err:
        CYSUtil.YSUtil_MsgBox("Error occurred at line " & intLine & ".  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "FollowUpReminders.RemindTimer.GetNextReminder")
        'Clean up the objects
        GetNextReminder = Nothing
        Exit Function

    End Function


    ''' <summary>
    ''' Returns the wait in milliseconds, or 0 for a reminder within the next minute. Returns
    ''' m_invalidDelay when there is no reminder or on error.
    ''' </summary>
    Private Function GetReminderDelay() As Integer


        Dim intTimerDelay As Integer = m_invalidDelay
        ' Set before the handler so that a failure returns m_invalidDelay.
        GetReminderDelay = intTimerDelay
        m_nextTimer = ""

        On Error GoTo Proc_Err
        Dim intLine As Integer


        Dim reminder As CReminderItem = GetNextReminder()

        If reminder Is Nothing Then
            Return intTimerDelay
        Else
            intLine = 6
            WriteToLog("GetReminderDelay", "Getting next alarm delay for '" & reminder.ReminderDate & "'")
            If reminder.ReminderDate <> "" Then
                ' Whole minutes of the time left, so the wait ends up to a minute early and never
                ' late: from 10:15:10 to 10:16:50 it is 1, and the wait ends at 10:16:10, within the
                ' minute that DisplayOverdueReminders counts as due.
                intTimerDelay = CInt(DateDiff(DateInterval.Second, Now, CDate(reminder.ReminderDate)) \ 60)
                ' Capped before the multiply because 35791 * 60000 = 2,147,460,000 still fits an
                ' Integer, while 35792 would overflow. When a capped wait ends, that reminder is
                ' not yet overdue.
                If intTimerDelay > m_maxReminderMinutes Then
                    intTimerDelay = m_maxReminderMinutes
                End If

                If intTimerDelay > 0 Then
                    intLine = 8
                    intTimerDelay = intTimerDelay * 60 * 1000
                End If
                GetReminderDelay = intTimerDelay

                intLine = 12
                m_nextTimer = reminder.ReminderDate

            End If
        End If

        reminder = Nothing
        Exit Function

Proc_Err:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "FollowUpReminders.GetReminderDelay")
        Exit Function

    End Function


    Public Function DisplayOverdueReminders() As Boolean

        On Error GoTo Proc_Err

        Dim dtCutoff As Date
        Dim nItemCount As Integer

        Dim intLine As Integer = 2

        Dim myForm As frmRemind
        Dim frmRemindMultiple As frmRemindMultipleEx
        Dim intCount As Integer
        Dim intKeyValue As Integer
        Dim intDisplayIndividual As Integer

        ' Consider reminders as overdue if they are within 60 seconds from now
        ' this should help give the reminder form just a bit more warning
        dtCutoff = DateAdd(DateInterval.Second, 60, Now)

        'Display all overdue reminders
        intLine = 4
       
        intCount = 0
        ' 0, the default, gathers due items into one combined list. Any other value opens one
        ' window per due item.
        intDisplayIndividual = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "DisplayIndividualReminders", CStr(0)))
        ' Counting down leaves intKeyValue at the lowest index among the due items. It is used
        ' only when exactly one item is due.
        For nItemCount = m_reminderItems.Count() To 1 Step -1
            intLine = 6
            Dim tempItem As CReminderItem = m_reminderItems.Item(nItemCount)
            intLine = 10
            Dim dateCheck As String = tempItem.ReminderDate
            WriteToLog("DisplayOverdueReminders", "reminderDateCheck: " & dateCheck)
            intLine = 12
            ' Empty or unparsable dates are skipped rather than passed to CDate.
            If IsDate(dateCheck) Then
                intLine = 14

                'Only display past reminders, not all reminders
                If CDate(tempItem.ReminderDate) < dtCutoff Then
                    intLine = 16
                    If intDisplayIndividual <> 0 Then
                        myForm = New frmRemind
                        myForm.engine = m_engine
                        myForm.MyReminderInstance = m_reminderItems.Item(nItemCount)
                        myForm.Show()
                    Else
                        intCount = intCount + 1
                        intKeyValue = nItemCount
                    End If

                End If
            End If
            tempItem = Nothing
        Next nItemCount

        intLine = 20

        If intDisplayIndividual = 0 Then

            If intCount > 1 Then

                frmRemindMultiple = New frmRemindMultipleEx
                frmRemindMultiple.engine = m_engine
                frmRemindMultiple.Show()
            ElseIf intKeyValue Then
                myForm = New frmRemind
                myForm.engine = m_engine
                myForm.MyReminderInstance = m_reminderItems.Item(intKeyValue)
                myForm.Show()

            End If
        End If

        Exit Function

Proc_Err:
        ' Reports the step reached and returns False.
        CYSUtil.YSUtil_MsgBox("Error occurred at " & intLine & ".  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "FollowUpReminders.DisplayOverdueReminders")
        Err.Clear()
        Exit Function

    End Function
End Module
