' Jobs 6, 7 and 8: the inspector's reminder button and menu, sending with a reminder, and what
' happens when the sent mail reaches Sent Items; the rules of HandleItemSend, the recipients and
' GetTime.

Imports FollowUpReminders
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class SendTests

    <Fact>
    Public Sub SendWithReminderButton_SendsAddsAReminderPerRecipientAndArmsTheTimer()
        Using h As New Harness()
            ' Two To recipients in one line, separated by a semicolon, give one reminder each, in
            ' the order written.
            Dim inspector As Outlook.Inspector = h.Compose("ann@example.com; bob@example.com", "Budget")
            Assert.NotNull(Harness.FindItem(inspector, "&Actions"))
            Harness.FindItem(inspector, "Send with Follow Up Reminder").PerformClick()
            ' The button sends the mail; Pump lets the send and the Sent Items handling finish
            ' before anything is checked.
            Harness.Pump()

            Dim sent As Outlook.Items = h.Folder(Outlook.OlDefaultFolders.olFolderSentMail).Items
            Assert.Equal(1, sent.Count)
            ' The inspector of a sent mail closes.
            Assert.False(inspector.Visible)
            Assert.Equal(2, h.Reminders.Count)
            Assert.Equal("ann@example.com", h.Reminders.Item(1).EmailAddress)
            Assert.Equal("bob@example.com", h.Reminders.Item(2).EmailAddress)
            Assert.Equal("Budget", h.Reminders.Item(2).Subject)
            ' Sent Items gave the reminders the sent mail's EntryID and folder.
            Assert.Equal(CType(sent(1), Outlook.MailItem).EntryID, h.Reminders.Item(1).EntryId)
            ' A reminder's StoreId holds the Sent Items folder's EntryID, and together with the
            ' mail's EntryID this is how the original is opened again from the reminders window.
            Assert.Equal(h.Folder(Outlook.OlDefaultFolders.olFolderSentMail).EntryID, h.Reminders.Item(1).StoreId)
            ' The data file is written as soon as the reminders are added, not only when the
            ' module stops.
            Assert.Contains("Budget", IO.File.ReadAllText(Harness.DataFile))
            ' The timer now waits for the new reminder.
            Assert.True(Harness.TimerWorker().IsBusy)
            ' m_nextTimer holds the date the timer waits for, which here equals the date of the
            ' reminders just added.
            Assert.Equal(h.Reminders.Item(1).ReminderDate, Globals.m_nextTimer)
        End Using
    End Sub

    <Fact>
    Public Sub SendWithReminderMenu_PressesCtrlEnterInTheInspector()
        Using h As New Harness()
            Dim inspector As Outlook.Inspector = h.Compose("ann@example.com", "Menu")
            ' The menu item works by pressing Ctrl+Enter, so the inspector must have the focus
            ' before the item is clicked, or the keys go elsewhere.
            Harness.PumpUntil(Function() inspector.ContainsFocus)
            ' The reminder entry is the first item under Actions.
            CType(Harness.FindItem(inspector, "&Actions"), ToolStripMenuItem).DropDownItems(0).PerformClick()
            ' The keystroke is handled through the message queue, so the test waits until the
            ' inspector closes.
            Harness.PumpUntil(Function() Not inspector.Visible)

            Assert.Equal(1, h.Folder(Outlook.OlDefaultFolders.olFolderSentMail).Items.Count)
            Assert.Equal(1, h.Reminders.Count)
            Assert.Equal("Menu", h.Reminders.Item(1).Subject)
        End Using
    End Sub

    <Fact>
    Public Sub DisplayNext_ShowsTheDetailsFirst_AndItsCancelStopsTheSend()
        ' DisplayNext 1 makes the reminder button show the details dialog before anything is sent.
        Using h As New Harness({"DisplayNext", "1"})
            Dim inspector As Outlook.Inspector = h.Compose("ann@example.com", "Asked")
            ' WithModal answers the modal dialog from inside its loop; Cancel must leave the mail
            ' open and unsent, with no reminder.
            Harness.WithModal(Of frmDisplayEx)(Sub() Harness.FindItem(inspector, "Send with Follow Up Reminder").PerformClick(),
                                               Sub(dialog) dialog.cmdCancel.PerformClick())
            Assert.True(inspector.Visible)
            Assert.Equal(0, h.Folder(Outlook.OlDefaultFolders.olFolderSentMail).Items.Count)
            Assert.Equal(0, h.Reminders.Count)

            Harness.WithModal(Of frmDisplayEx)(Sub() Harness.FindItem(inspector, "Send with Follow Up Reminder").PerformClick(),
                                               Sub(dialog)
                                                   ' When sending, the dialog's OK button reads
                                                   ' "&Send", and the note typed in the dialog goes
                                                   ' into the new reminder.
                                                   Assert.Equal("&Send", dialog.cmdOk.Text)
                                                   dialog.txtNote.Text = "call her"
                                                   dialog.cmdOk.PerformClick()
                                               End Sub)
            Assert.Equal(1, h.Folder(Outlook.OlDefaultFolders.olFolderSentMail).Items.Count)
            Assert.Equal("call her", h.Reminders.Item(1).Note)
        End Using
    End Sub

    ''' <summary>A plain Send adds a reminder only with OverrideSendButton 1; the reminder button
    ''' only with 0, and with 1 it leaves its flag set.</summary>
    <Fact>
    Public Sub HandleItemSend_OverrideSendButtonAndTheButtonsFlag()
        Using h As New Harness()
            ' cmdSend is the inspector's plain Send button, reached through its private field.
            CType(Harness.Field(h.Compose("a@example.com", "Plain"), "cmdSend"), Button).PerformClick()
            Assert.Equal(0, h.Reminders.Count)
            h.SendWithReminder("b@example.com", "Button")
            Assert.Equal(1, h.Reminders.Count)

            ' After OverrideSendButton becomes 1, a plain send adds a reminder; the reminder
            ' button then adds none and leaves its flag set, so the next plain send adds none
            ' either, and the count stays 2 while all five mails reach Sent Items.
            SaveSetting(Harness.AppTitle, Harness.Section, "OverrideSendButton", "1")
            CType(Harness.Field(h.Compose("c@example.com", "Overridden"), "cmdSend"), Button).PerformClick()
            Assert.Equal(2, h.Reminders.Count)
            h.SendWithReminder("d@example.com", "Both")
            CType(Harness.Field(h.Compose("e@example.com", "After both"), "cmdSend"), Button).PerformClick()
            Assert.Equal(2, h.Reminders.Count)
            Assert.Equal(5, h.Folder(Outlook.OlDefaultFolders.olFolderSentMail).Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Recipients_CcOnlyWhenNotIgnored_NeverBcc_AndYourOwnAddressTakesTheSenders()
        Using h As New Harness()
            ' IgnoreCCRecipients is on by default, so only the To recipient gets a reminder; a BCC
            ' recipient never gets one.
            h.SendWithReminder("to@example.com", "Ignored", "cc@example.com", "bcc@example.com")
            Assert.Equal(1, h.Reminders.Count)
            Assert.Equal("to@example.com", h.Reminders.Item(1).EmailAddress)

            SaveSetting(Harness.AppTitle, Harness.Section, "IgnoreCCRecipients", "0")
            h.SendWithReminder("to@example.com", "Counted", "cc@example.com", "bcc@example.com")
            ' Reminders 2 and 3 are the ones from this send, To first and CC second.
            Assert.Equal({"to@example.com", "cc@example.com"}, Enumerable.Range(2, 2).Select(Function(i) h.Reminders.Item(i).EmailAddress))

            ' A To address equal to the current user's, compared without case, is replaced by the
            ' mail's From address.
            h.SendWithReminder(Harness.CurrentUser.ToUpperInvariant(), "To myself", from:="alias@example.com")
            Assert.Equal("alias@example.com", h.Reminders.Item(4).EmailAddress)
        End Using
    End Sub

    <Fact>
    Public Sub SentItems_AddsTheFlagAnAppointmentAndATaskWithTheMailAttached()
        ' All three extras are on, and each one is added when the sent mail reaches Sent Items.
        Using h As New Harness({"AddOutlookFollowUpFlag", "1", "CreateOutlookAppointment", "1", "CreateOutlookTask", "1"})
            h.SendWithReminder("ann@example.com", "Budget: Q3")
            Dim due As Date = CDate(h.Reminders.Item(1).ReminderDate)

            Dim sent As Outlook.MailItem = CType(h.Folder(Outlook.OlDefaultFolders.olFolderSentMail).Items(1), Outlook.MailItem)
            Assert.Equal("Follow Up Reminder", sent.FlagRequest)
            ' The flag's reminder time, the appointment's start and the task's start all equal the
            ' reminder's date.
            Assert.Equal(due, sent.ReminderTime)
            Assert.True(sent.ReminderSet And sent.IsMarkedAsTask)

            Dim appointment As Outlook.AppointmentItem = CType(h.Folder(Outlook.OlDefaultFolders.olFolderCalendar).Items(1), Outlook.AppointmentItem)
            Assert.Equal("Follow Up Reminder for 'Budget: Q3'", appointment.Subject)
            Assert.Equal(due, appointment.Start)
            ' The appointment lasts fifteen minutes from the reminder date.
            Assert.Equal(due.AddMinutes(15), appointment.End)
            ' In the attached mail's display name, the colon from the subject becomes an
            ' underscore.
            Assert.Equal("Budget_ Q3", appointment.Attachments(1).DisplayName)

            Dim task As Outlook.TaskItem = CType(h.Folder(Outlook.OlDefaultFolders.olFolderTasks).Items(1), Outlook.TaskItem)
            Assert.Equal(due, task.StartDate)
            Assert.Equal("Follow Up Reminder", task.Body)
            Assert.Equal(1, task.Attachments.Count)

            ' Issue 16 find 6: an appointment opens without an error and without the reminder button.
            Assert.Null(Harness.MessageFrom(Sub() appointment.Display()))
            Assert.Null(Harness.FindItem(h.Host.OutlookApplication.ActiveInspector(), "Send with Follow Up Reminder"))
        End Using
    End Sub

    <Fact>
    Public Sub GetTime_DaysAheadAtTheTimeOfDay_OrAtNowWithUseNow()
        Using h As New Harness(start:=False)
            SaveSetting(Harness.AppTitle, Harness.Section, "Days", "3")
            SaveSetting(Harness.AppTitle, Harness.Section, "TimeOfDay", "5:30 PM")
            ' GetTime is cut to whole seconds so the comparison ignores fractions: with Days 3 and
            ' 5:30 PM, the result is today plus three days, at 17:30.
            Assert.Equal(Today.AddDays(3).AddHours(17.5), Globals.GetTime().Date.AddSeconds(Math.Floor(Globals.GetTime().TimeOfDay.TotalSeconds)))

            SaveSetting(Harness.AppTitle, Harness.Section, "UseNow", "True")
            ' With UseNow the time of day is ignored and the result is the current time plus three
            ' days; the range allows five seconds for the call.
            Assert.InRange(Globals.GetTime(), Now.AddDays(3).AddSeconds(-5), Now.AddDays(3))
        End Using
    End Sub

End Class
