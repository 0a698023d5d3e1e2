' Job 11: a reminder falls due and its alarm (frmRemind) or the list of due reminders
' (frmRemindMultipleEx) opens; their buttons and the grid's events. Then the rules they rest on:
' the snooze text, RemindTimer's delay and DisplayOverdueReminders' choice of window.

Imports FollowUpReminders
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>Steps the alarm tests share.</summary>
Friend Module AlarmSteps

    ''' <summary>
    ''' Compared exactly with the shown message text, so the double space after the first sentence
    ''' must stay.
    ''' </summary>
    Public Const NotUnderstood As String = "The snooze time is not understood.  Please try again."

    ''' <summary>A data file line for a reminder due minutes from now (negative: overdue).</summary>
    Public Function Due(ByVal email As String, ByVal subject As String, ByVal minutes As Double, Optional ByVal note As String = "") As String
        ' The due date is written with CStr in the current culture's format; minutes of -90 gives
        ' a reminder 90 minutes overdue, and 60 * 24 * 30 = 43200 gives one 30 days ahead, while
        ' the second date is always a week back.
        Return Harness.DataLine(email, subject, CStr(Now.AddMinutes(minutes)), CStr(Now.AddDays(-7)), note:=note)
    End Function

    Public Function Alarm(ByVal subject As String) As frmRemind
        ' Single throws unless exactly one open alarm shows that subject, so subjects must differ
        ' among the alarms a test has open.
        Return Harness.OpenForms(Of frmRemind)().Single(Function(f) f.lblSubject.Text = subject)
    End Function

    Public Function Reminder(ByVal h As Harness, ByVal subject As String) As CReminderItem
        ' h.Reminders is read 1-based, from 1 to Count; Single needs the subject to appear exactly
        ' once.
        Return Enumerable.Range(1, h.Reminders.Count).Select(Function(i) h.Reminders.Item(i)).Single(Function(r) r.Subject = subject)
    End Function

    ''' <summary>The date is the given moment (ReminderDate shows whole minutes).</summary>
    Public Sub AssertNear(ByVal expected As Date, ByVal reminderDate As String)
        ' The window runs from 70 seconds before expected to 10 seconds after: up to 59 seconds
        ' are dropped when the date is cut to whole minutes, and expected is taken a moment apart
        ' from the program's own Now. Expected 10:15:40 against a stored 10:15:00 is 40 seconds
        ' early and passes.
        Assert.InRange(CDate(reminderDate), expected.AddSeconds(-70), expected.AddSeconds(10))
    End Sub

    ''' <summary>The reminder date saved in the data file for the subject.</summary>
    Public Function Saved(ByVal subject As String) As String
        ' Fields are separated by "|", so the subject is matched with a bar on both sides, which
        ' keeps "|Subject: Typed|" from matching the line for "Typed too"; the file must hold
        ' exactly one such line.
        Dim line As String = IO.File.ReadAllLines(Harness.DataFile).Single(Function(l) l.Contains("|Subject: " & subject & "|"))
        ' "ReminderDate: " is 14 characters, so Substring(14) leaves only the date text.
        Return line.Split("|"c).Single(Function(f) f.StartsWith("ReminderDate: ")).Substring(14)
    End Function

End Module

Public Class AlarmTests

    ''' <summary>Snooze All and Dismiss All act on every open alarm and leave the reminders not
    ''' yet due (issue 16 find 4).</summary>
    <Fact>
    Public Sub Alarm_SnoozeByPresetOrTypedText_SnoozeAll_Dismiss_DismissAll()
        ' Four reminders are overdue and, with DisplayIndividualReminders set to 1, each opens its
        ' own alarm; Later is 43200 minutes (30 days) ahead and opens none.
        Using h As New Harness({"DisplayIndividualReminders", "1"},
                               {Due("ann@example.com", "Preset", -90), Due("bob@example.com", "Typed", -5), Due("eve@example.com", "Typed too", -5),
                                Due("cat@example.com", "Gone", -5), Due("fay@example.com", "Later", 60 * 24 * 30)})
            Assert.Equal(4, Harness.OpenForms(Of frmRemind)().Count)
            Dim first As frmRemind = Alarm("Preset")
            Assert.Equal("ann@example.com", first.lblEmail.Text)
            ' The alarm's title carries the reminder's ReminderDate string.
            Assert.Equal("Follow Up Reminder Alarm for " & Reminder(h, "Preset").ReminderDate, first.Text)

            ' The note typed in the alarm is kept with the snooze, as the check on Note below
            ' shows.
            first.txtNote.Text = "ring her"
            first.cmdSnooze2Weeks.PerformClick()
            AssertNear(Now.AddDays(14), Reminder(h, "Preset").ReminderDate)
            Assert.Equal("ring her", Reminder(h, "Preset").Note)
            Assert.False(first.Visible)
            Assert.Equal("2 weeks", GetSetting(Harness.AppTitle, Harness.Section, "MRUSnoozeTime"))
            ' m_nextTimer takes the earliest date still ahead: Preset at 14 days comes before
            ' Later at 30, and the other reminders are already past.
            Assert.Equal(Reminder(h, "Preset").ReminderDate, Globals.m_nextTimer)
            ' Saved reads the file on disk, so the snooze is written at once, not when the program
            ' closes.
            AssertNear(Now.AddDays(14), Saved("Preset"))

            Alarm("Gone").cmdDismiss.PerformClick()
            ' The snoozed and the dismissed alarm no longer count, leaving those for Typed and
            ' Typed too.
            Assert.Equal(2, Harness.OpenForms(Of frmRemind)().Count)
            Dim later As String = Reminder(h, "Later").ReminderDate
            Dim typed As frmRemind = Alarm("Typed")
            typed.cboSnooze.Text = "3 days"
            ' Snooze All applies the typed text to every open alarm, Typed and Typed too, and
            ' leaves Later, which had no alarm.
            typed.cmdSnoozeAll.PerformClick()
            AssertNear(Now.AddDays(3), Reminder(h, "Typed").ReminderDate)
            AssertNear(Now.AddDays(3), Saved("Typed too"))
            ' Typed, 3 days ahead, is now the earliest date ahead, before Preset at 14 days.
            Assert.Equal(Reminder(h, "Typed").ReminderDate, Globals.m_nextTimer)
            Assert.Equal(later, Reminder(h, "Later").ReminderDate)
            Assert.Empty(Harness.OpenForms(Of frmRemind)())
            ' Dismissing removes the reminder's line from the data file.
            Assert.DoesNotContain("Gone", IO.File.ReadAllText(Harness.DataFile))
        End Using
        Using h As New Harness({"DisplayIndividualReminders", "1"},
                               {Due("dan@example.com", "All gone", -5), Due("gil@example.com", "Also gone", -30), Due("fay@example.com", "Later", 60)})
            ' Dismiss All, pressed in one alarm, removes both due reminders (5 and 30 minutes
            ' overdue) and keeps Later, due in 60 minutes.
            Alarm("All gone").cmdDismissAll.PerformClick()
            Assert.Equal({"Later"}, Enumerable.Range(1, h.Reminders.Count).Select(Function(i) h.Reminders.Item(i).Subject))
            Assert.Empty(Harness.OpenForms(Of frmRemind)())
            ' Contains is case-sensitive; the lower-case "gone" matches both dismissed subjects.
            Assert.DoesNotContain("gone", IO.File.ReadAllText(Harness.DataFile))
        End Using
    End Sub

    ''' <summary>A sent mail whose reminder is due at once (UseNow, 0 days): its alarm opens, with
    ''' the chosen sound, and shows the original and starts a follow-up mail.</summary>
    <Fact>
    Public Sub Alarm_ViewOriginal_CreateFollowUpEmail_AndTheChosenSound()
        Dim wav As String = Harness.SoundFile("chime.wav")
        Using h As New Harness({"UseNow", "1", "Days", "0", "PlaySoundWanted", "1", "WAVFilePathName", wav})
            ' MessageFrom gives Nothing, so sending showed no message; with UseNow and 0 days the
            ' reminder is due at once and its alarm is already open.
            Assert.Null(Harness.MessageFrom(Sub() h.SendWithReminder("ann@example.com", "Offer")))
            Dim alarm As frmRemind = AlarmSteps.Alarm("Offer")
            ' Sent Items holds only this mail, read 1-based as item 1.
            Dim sent As Outlook.MailItem = CType(h.Folder(Outlook.OlDefaultFolders.olFolderSentMail).Items(1), Outlook.MailItem)

            alarm.cmdViewOriginal.PerformClick()
            ' Assert.Same: the inspector shows the sent item object itself, not a copy.
            Assert.Same(sent, h.Host.OutlookApplication.ActiveInspector().CurrentItem)

            alarm.cmdCreateFollowUpEmail.PerformClick()
            Dim followUp As Outlook.Inspector = h.Host.OutlookApplication.ActiveInspector()
            ' The follow-up is a new item, addressed to the original recipient with the original
            ' subject, as its inspector's txtTo and txtSubject fields show.
            Assert.NotSame(sent, followUp.CurrentItem)
            Assert.Equal("ann@example.com", Harness.Field(followUp, "txtTo").Text)
            Assert.Equal("Offer", Harness.Field(followUp, "txtSubject").Text)
            ' Neither button closes the alarm.
            Assert.True(alarm.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub DueList_SnoozeSelected_OrAllByPreset()
        ' With no settings given, several due reminders open one list and no alarms.
        Using h As New Harness(Nothing, {Due("ann@example.com", "One", -60), Due("bob@example.com", "Two", -30), Due("cat@example.com", "Three", -5)})
            Dim list As frmRemindMultipleEx = Harness.OpenForms(Of frmRemindMultipleEx)().Single()
            Assert.Empty(Harness.OpenForms(Of frmRemind)())
            ' Row 0 is left out, so reminder rows start at 1, and column 4 holds the subject.
            Assert.Equal({"One", "Two", "Three"}, Enumerable.Range(1, 3).Select(Function(r) list.grdReminders.TextMatrix(r, 4)))
            Dim untouched As String = Reminder(h, "One").ReminderDate

            ' Row 2 is Two; only the selected row is snoozed, as One's unchanged date shows.
            list.grdReminders.Row = 2
            list.cboSnooze.Text = "3 hours"
            list.cmdSnooze.PerformClick()
            AssertNear(Now.AddHours(3), Reminder(h, "Two").ReminderDate)
            Assert.Equal(untouched, Reminder(h, "One").ReminderDate)
            Assert.False(list.Visible)
            ' One and Three are still past, so Two, 3 hours ahead, is the only date ahead and
            ' becomes m_nextTimer.
            Assert.Equal(Reminder(h, "Two").ReminderDate, Globals.m_nextTimer)
            AssertNear(Now.AddHours(3), Saved("Two"))
        End Using
        Using h As New Harness(Nothing, {Due("ann@example.com", "One", -60), Due("bob@example.com", "Two", -30)})
            ' A preset button snoozes every row without one being selected first.
            Harness.OpenForms(Of frmRemindMultipleEx)().Single().cmdSnooze15Mins.PerformClick()
            AssertNear(Now.AddMinutes(15), h.Reminders.Item(1).ReminderDate)
            AssertNear(Now.AddMinutes(15), h.Reminders.Item(2).ReminderDate)
            Assert.Equal("15 minutes", GetSetting(Harness.AppTitle, Harness.Section, "MRUSnoozeTime"))
            Assert.Empty(Harness.OpenForms(Of frmRemindMultipleEx)())
            ' The worker is busy because both reminders now lie 15 minutes ahead.
            Assert.True(Harness.TimerWorker().IsBusy)
        End Using
    End Sub

    <Fact>
    Public Sub DueList_DismissSelectedByButtonOrDeleteKey_DismissAll_Exit()
        Using h As New Harness(Nothing, {Due("ann@example.com", "One", -60), Due("bob@example.com", "Two", -30),
                                         Due("cat@example.com", "Three", -20), Due("dan@example.com", "Four", -5)})
            Dim list As frmRemindMultipleEx = Harness.OpenForms(Of frmRemindMultipleEx)().Single()
            list.grdReminders.Row = 2
            ' The button dismisses row 2, Two; the Delete key, raised through the grid's
            ' OnKeyDown, then dismisses row 1, One.
            list.cmdDismiss.PerformClick()
            list.grdReminders.Row = 1
            Harness.Raise(list.grdReminders, "OnKeyDown", New KeyEventArgs(Keys.Delete))
            ' Rows counts the header row, so Rows - 1 reminder rows remain: Three and Four.
            Assert.Equal({"Three", "Four"}, Enumerable.Range(1, list.grdReminders.Rows - 1).Select(Function(r) list.grdReminders.TextMatrix(r, 4)))
            Assert.Equal({"Three", "Four"}, Enumerable.Range(1, h.Reminders.Count).Select(Function(i) h.Reminders.Item(i).Subject))

            list.cmdDismissAll.PerformClick()
            Assert.Equal(1, list.grdReminders.Rows)
            Assert.Equal(0, h.Reminders.Count)
            ' Dismiss All empties the grid to its header row and the collection, yet the file
            ' still holds Three until OK is clicked, when it is written empty.
            Assert.Contains("Three", IO.File.ReadAllText(Harness.DataFile))
            list.cmdOK.PerformClick()
            Assert.False(list.Visible)
            Assert.Equal("", IO.File.ReadAllText(Harness.DataFile).Trim())
        End Using
    End Sub

    ''' <summary>Issue 11: after a dismiss, a preset snoozes exactly the rows the list shows.</summary>
    <Fact>
    Public Sub DueList_AfterADismiss_APresetSnoozesTheRowsShown()
        Using h As New Harness(Nothing, {Due("ann@example.com", "Later", 60), Due("bob@example.com", "One", -60),
                                         Due("cat@example.com", "Two", -30), Due("dan@example.com", "Three", -5)})
            Dim list As frmRemindMultipleEx = Harness.OpenForms(Of frmRemindMultipleEx)().Single()
            Dim later As String = Reminder(h, "Later").ReminderDate
            ' Later is 60 minutes ahead and not listed, so row 2 is Two.
            list.grdReminders.Row = 2
            list.cmdDismiss.PerformClick()
            ' The preset then snoozes One and Three, the rows shown, with no message, and Later
            ' keeps its date.
            Assert.Null(Harness.MessageFrom(Sub() list.cmdSnooze1Hour.PerformClick()))
            Assert.Equal({"Later", "One", "Three"}, Enumerable.Range(1, h.Reminders.Count).Select(Function(i) h.Reminders.Item(i).Subject))
            Assert.Equal(later, Reminder(h, "Later").ReminderDate)
            AssertNear(Now.AddHours(1), Saved("One"))
            AssertNear(Now.AddHours(1), Saved("Three"))
        End Using
    End Sub

    ''' <summary>Two sent mails whose reminders are due at once: the list opens them.</summary>
    <Fact>
    Public Sub DueList_ViewOriginal_CreateFollowUpEmail()
        Using h As New Harness({"UseNow", "1", "Days", "0"})
            h.SendWithReminder("ann@example.com", "Offer")
            h.SendWithReminder("bob@example.com", "Order")
            Dim list As frmRemindMultipleEx = Harness.OpenForms(Of frmRemindMultipleEx)().Single()
            Dim sent As Outlook.Items = h.Folder(Outlook.OlDefaultFolders.olFolderSentMail).Items

            ' Row 2 matches the second sent item, Order to bob.
            list.grdReminders.Row = 2
            list.cmdViewOriginal.PerformClick()
            Assert.Same(sent(2), h.Host.OutlookApplication.ActiveInspector().CurrentItem)

            list.cmdCreateFollowUpEmail.PerformClick()
            Dim followUp As Outlook.Inspector = h.Host.OutlookApplication.ActiveInspector()
            Assert.Equal("bob@example.com", Harness.Field(followUp, "txtTo").Text)
            Assert.Equal("Order", Harness.Field(followUp, "txtSubject").Text)
            ' The list stays open after both buttons.
            Assert.True(list.Visible)
        End Using
    End Sub

    ''' <summary>Issue 6 item 6: a reminder that falls due while the program runs opens its alarm
    ''' when the timer's wait ends (a minute or two).</summary>
    <Fact>
    Public Sub Timer_OpensTheAlarmWhenAReminderFallsDue()
        ' Due at the start of the minute after next: 61 to 120 seconds ahead.
        Using h As New Harness(Nothing, {Harness.DataLine("ann@example.com", "Later", CStr(Today.AddMinutes(Int(Now.TimeOfDay.TotalMinutes) + 2)))})
            ' At 10:07:30, for example, Int(607.5) + 2 gives 10:09:00, 90 seconds ahead, so no
            ' alarm is open yet and the timer worker waits.
            Assert.Empty(Harness.OpenForms(Of frmRemind)())
            Assert.True(Harness.TimerWorker().IsBusy)
            Harness.PumpUntil(Function() Harness.OpenForms(Of frmRemind)().Any(), 200)
            Assert.Equal("Later", Harness.OpenForms(Of frmRemind)().Single().lblSubject.Text)
        End Using
    End Sub

    ''' <summary>A snooze text is a number, a space and a unit (minute, hour, day, week, month;
    ''' singular or plural, any case); any other text is refused with a message and changes nothing.</summary>
    <Fact>
    Public Sub SnoozeText_NumberThenUnitInAnyCaseOrForm_ElseRefused()
        Using h As New Harness({"DisplayIndividualReminders", "1"},
                               {Due("ann@example.com", "A", -5), Due("bob@example.com", "B", -5), Due("cat@example.com", "C", -5), Due("dan@example.com", "D", -5)})
            Dim before As String = Reminder(h, "A").ReminderDate
            ' "soon" has no number, "minutes 5" puts the unit first and "fortnights" is no known
            ' unit; each is refused by both Snooze and Snooze All.
            For Each bad As String In {"soon", "minutes 5", "5 fortnights"}
                Alarm("A").cboSnooze.Text = bad
                Assert.Equal(NotUnderstood, Harness.MessageFrom(Sub() Alarm("A").cmdSnooze.PerformClick()))
                Assert.Equal(NotUnderstood, Harness.MessageFrom(Sub() Alarm("A").cmdSnoozeAll.PerformClick()))
            Next
            Assert.Equal(before, Reminder(h, "A").ReminderDate)

            ' Computed before the clicks, so a stored time can run a few seconds past its expected
            ' value, within AssertNear's 10-second margin.
            Dim expected As New Dictionary(Of String, Date) From {
                {"A", Now.AddMinutes(20)}, {"B", Now.AddHours(2)}, {"C", Now.AddDays(7)}, {"D", Now.AddMonths(3)}}
            ' Each form is tried once: a singular with a capital, an upper-case plural, a plain
            ' singular and a lower-case plural.
            Dim texts As New Dictionary(Of String, String) From {{"A", "20 Minute"}, {"B", "2 HOURS"}, {"C", "1 week"}, {"D", "3 months"}}
            For Each subject As String In texts.Keys
                Alarm(subject).cboSnooze.Text = texts(subject)
                Alarm(subject).cmdSnooze.PerformClick()
                AssertNear(expected(subject), Reminder(h, subject).ReminderDate)
            Next
            ' Each Snooze closes its own alarm, so none is left.
            Assert.Empty(Harness.OpenForms(Of frmRemind)())
        End Using
    End Sub

    ''' <summary>The timer's delay: one far ahead is waited for (at most 35791 minutes) without an
    ''' error and is m_nextTimer; with none ahead there is no wait and m_nextTimer is ""; one due
    ''' within the minute is shown at once.</summary>
    <Fact>
    Public Sub ReminderDelay_NoneAhead_WithinTheMinute_CappedFarAhead()
        ' Far is 60 * 24 * 60 = 86400 minutes ahead, above the 35791-minute cap, so the Debug log
        ' shows 35791 * 60 = 2147460 seconds while m_nextTimer still holds Far's date.
        Using h As New Harness({"Debug", "1"}, {Due("ann@example.com", "Far", 60 * 24 * 60)})
            Assert.True(Harness.TimerWorker().IsBusy)
            Assert.Equal(h.Reminders.Item(1).ReminderDate, Globals.m_nextTimer)
            Assert.Contains("Setting next timer for " & CStr(35791 * 60) & " seconds", IO.File.ReadAllText(IO.Path.GetDirectoryName(Harness.DataFile) & "/FollowUpReminders.log"))
        End Using
        Using h As New Harness(Nothing, {Due("ann@example.com", "Past", -5)})
            ' With only an overdue reminder nothing lies ahead, so the worker is idle.
            Assert.False(Harness.TimerWorker().IsBusy)
            Assert.Equal("", Globals.m_nextTimer)
        End Using
        ' Due at the start of the next minute, 15 to 60 seconds ahead.
        Harness.PumpUntil(Function() Now.Second < 45, 30)
        Using h As New Harness(Nothing, {Harness.DataLine("ann@example.com", "Soon", CStr(Today.AddMinutes(Int(Now.TimeOfDay.TotalMinutes) + 1)))})
            ' Though the date is still ahead, it lies within the minute, so the alarm opens at
            ' once without a wait on the timer; Assert.All also fails if an alarm from the earlier
            ' Harness, such as Past, is still open.
            Assert.NotEmpty(Harness.OpenForms(Of frmRemind)())
            Assert.All(Harness.OpenForms(Of frmRemind)(), Sub(alarm) Assert.Equal("Soon", alarm.lblSubject.Text))
        End Using
    End Sub

    ''' <summary>Due reminders are shown: one alone in its alarm (whatever its place in the list),
    ''' several in the list, or each in its alarm with DisplayIndividualReminders; later ones are not.</summary>
    <Fact>
    Public Sub DisplayOverdueReminders_OneAlarm_ListForSeveral_OrAnAlarmEach()
        Dim lines() As String = {Due("cat@example.com", "Later", 5), Due("ann@example.com", "A", -5)}
        Using h As New Harness(Nothing, lines)
            ' A alone is due; it gets a single alarm though Later comes first in the lines.
            Assert.Equal("A", Harness.OpenForms(Of frmRemind)().Single().lblSubject.Text)
            Assert.Empty(Harness.OpenForms(Of frmRemindMultipleEx)())
        End Using
        lines = {lines(0), lines(1), Due("bob@example.com", "B", -5)}
        Using h As New Harness(Nothing, lines)
            Dim list As frmRemindMultipleEx = Harness.OpenForms(Of frmRemindMultipleEx)().Single()
            ' Several due reminders go to the list; Later, 5 minutes ahead, is left out.
            Assert.Equal({"A", "B"}, Enumerable.Range(1, list.grdReminders.Rows - 1).Select(Function(r) list.grdReminders.TextMatrix(r, 4)))
            Assert.Empty(Harness.OpenForms(Of frmRemind)())
        End Using
        Using h As New Harness({"DisplayIndividualReminders", "1"}, lines)
            ' OrderBy makes the check independent of the order the alarms open in.
            Assert.Equal({"A", "B"}, Harness.OpenForms(Of frmRemind)().Select(Function(f) f.lblSubject.Text).OrderBy(Function(s) s))
            Assert.Empty(Harness.OpenForms(Of frmRemindMultipleEx)())
        End Using
    End Sub

End Class
