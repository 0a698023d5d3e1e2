' Jobs 2, 4, 5, 9 and 10: the explorer opening, reminders added to selected mails, the folder
' switch, a reply arriving, and sent mail deleted or moved.

Imports FollowUpReminders
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class MailFlowTests

    ''' <summary>
    ''' Sends without a reminder by pressing the inspector's own cmdSend; from sets the sender, and
    ''' a mail addressed to Harness.CurrentUser lands in the inbox, as the reply test checks.
    ''' </summary>
    Private Shared Sub SendPlain(ByVal h As Harness, ByVal toLine As String, ByVal subject As String, Optional ByVal from As String = Nothing)
        CType(Harness.Field(h.Compose(toLine, subject, from:=from), "cmdSend"), Button).PerformClick()
        Harness.Pump()
    End Sub

    ''' <summary>
    ''' Every row's Selected is assigned, so rows not named are deselected; the subject is read from
    ''' SubItems(2).
    ''' </summary>
    Private Shared Sub SelectRows(ByVal h As Harness, ByVal ParamArray subjects() As String)
        For Each row As ListViewItem In h.ItemList.Items
            row.Selected = subjects.Contains(row.SubItems(2).Text)
        Next
    End Sub

    <Fact>
    Public Sub ExplorerOpen_LoadsTheSavedRemindersShowsTheOverdueOneAndWaitsForTheNext()
        ' The dates go into the data file as CStr text, one a day overdue and one two days ahead.
        Dim overdue As String = CStr(Now.AddDays(-1)), ahead As String = CStr(Now.AddDays(2))
        Using h As New Harness(dataLines:={Harness.DataLine("ann@example.com", "Overdue", overdue), Harness.DataLine("bob@example.com", "Ahead", ahead)})
            Assert.NotNull(Harness.FindItem(h.Host.Explorer, "View Follow Up Reminders"))
            Assert.Equal(2, h.Reminders.Count)
            ' Only the overdue reminder raises an alarm at start; Single fails on none or on two.
            Dim alarm As frmRemind = Assert.Single(Harness.OpenForms(Of frmRemind)())
            Assert.Equal("Overdue", alarm.lblSubject.Text)
            ' The next timer is set to the reminder that is not yet due.
            Assert.Equal(h.Reminders.Item(2).ReminderDate, Globals.m_nextTimer)
        End Using
    End Sub

    <Fact>
    Public Sub AddRemindersToEmails_AddsAReminderPerSelectedMail()
        Using h As New Harness()
            SendPlain(h, "ann@example.com", "One")
            SendPlain(h, "bob@example.com", "Two")
            SendPlain(h, "carl@example.com", "Three")
            h.Host.Explorer.CurrentFolder = h.Folder(Outlook.OlDefaultFolders.olFolderSentMail)
            SelectRows(h, "One", "Three")
            ' The Add button opens frmDisplayEx modally; WithModal answers it from a timer while
            ' PerformClick waits, and the one note typed there goes to each selected mail.
            Harness.WithModal(Of frmDisplayEx)(Sub() Harness.FindItem(h.Host.Explorer, "Add Reminders To Emails").PerformClick(),
                                               Sub(dialog)
                                                   Assert.Equal("&Ok", dialog.cmdOk.Text)
                                                   dialog.txtNote.Text = "both"
                                                   dialog.cmdOk.PerformClick()
                                               End Sub)
            ' Two is not selected, so it gets no reminder, and the other two keep their list
            ' order.
            Assert.Equal({"ann@example.com", "carl@example.com"}, {h.Reminders.Item(1).EmailAddress, h.Reminders.Item(2).EmailAddress})
            Assert.Equal("Three", h.Reminders.Item(2).Subject)
            Assert.Equal("both", h.Reminders.Item(2).Note)
            ' StoreId is compared with the Sent Mail folder's EntryID.
            Assert.Equal(h.Folder(Outlook.OlDefaultFolders.olFolderSentMail).EntryID, h.Reminders.Item(1).StoreId)
        End Using
    End Sub

    ''' <summary>The Add button is enabled only on a non-empty mail folder not named "Personal
    ''' Folders".</summary>
    <Fact>
    Public Sub FolderSwitch_EnablesAddOnlyOnANonEmptyMailFolder()
        Using h As New Harness()
            ' The same item is kept, and its Enabled is checked again after each folder switch.
            Dim add As ToolStripItem = Harness.FindItem(h.Host.Explorer, "Add Reminders To Emails")
            Dim explorer As Outlook.Explorer = h.Host.Explorer
            SendPlain(h, "ann@example.com", "One")
            SendPlain(h, "bob@example.com", "Two")
            explorer.CurrentFolder = h.Folder(Outlook.OlDefaultFolders.olFolderSentMail)
            Assert.True(add.Enabled)
            explorer.CurrentFolder = h.Folder(Outlook.OlDefaultFolders.olFolderDrafts)
            ' Drafts holds no mail here, so Add is off.
            Assert.False(add.Enabled)

            ' The inbox's parent is the root; moving a sent mail there makes it non-empty, yet Add
            ' must still be off.
            Dim root As Outlook.MAPIFolder = h.Folder(Outlook.OlDefaultFolders.olFolderInbox).Parent
            CType(h.Folder(Outlook.OlDefaultFolders.olFolderSentMail).Items(1), Outlook.MailItem).Move(root)
            ' Passing through Sent Mail first makes the switch to root a real change, so the Add
            ' check runs again; the same is done before the calendar.
            explorer.CurrentFolder = h.Folder(Outlook.OlDefaultFolders.olFolderSentMail)
            explorer.CurrentFolder = root
            Assert.False(add.Enabled)

            ' Saving an appointment makes the calendar non-empty without making it a mail folder.
            CType(h.Host.OutlookApplication.CreateItem(Outlook.OlItemType.olAppointmentItem), Outlook.AppointmentItem).Save()
            explorer.CurrentFolder = h.Folder(Outlook.OlDefaultFolders.olFolderSentMail)
            explorer.CurrentFolder = h.Folder(Outlook.OlDefaultFolders.olFolderCalendar)
            Assert.False(add.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ReplyInTheInbox_RemovesThatSendersReminder_OnlyWithRemoveOn()
        ' Remove set to 1 turns on dropping a sender's reminder when that sender's mail reaches
        ' the inbox.
        Using h As New Harness({"Remove", "1"})
            ' Two recipients give two reminders; only ann's is removed below.
            h.SendWithReminder("ann@example.com; bob@example.com", "Budget")
            ' The sender and subject differ from the sent mail only in case, and the reminder is
            ' still removed.
            SendPlain(h, Harness.CurrentUser, "RE: budget", from:="Ann@example.com")
            Assert.Equal(1, h.Folder(Outlook.OlDefaultFolders.olFolderInbox).Items.Count)
            Assert.Equal(1, h.Reminders.Count)
            Assert.Equal("bob@example.com", h.Reminders.Item(1).EmailAddress)

            ' The setting is changed during the run and is read when bob's mail arrives, so his
            ' reminder stays.
            SaveSetting(Harness.AppTitle, Harness.Section, "Remove", "0")
            SendPlain(h, Harness.CurrentUser, "RE: Budget", from:="bob@example.com")
            Assert.Equal(1, h.Reminders.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SentMailDeletedOrMoved_ItsReminderGoesOrFollows()
        ' Debug set to 1 makes the module write FollowUpReminders.log, which is read at the end.
        Using h As New Harness({"Debug", "1"})
            ' Both recipients' reminders point at one mail, so after the move both must carry the
            ' same EntryId and StoreId.
            h.SendWithReminder("ann@example.com; cat@example.com", "Move me")
            h.SendWithReminder("bob@example.com", "Delete me")
            h.Host.Explorer.CurrentFolder = h.Folder(Outlook.OlDefaultFolders.olFolderSentMail)

            SelectRows(h, "Move me")
            Dim moveTo As ToolStripDropDownButton = CType(Harness.FindItem(h.Host.Explorer, "Move to Folder"), ToolStripDropDownButton)
            moveTo.ShowDropDown()
            moveTo.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Archive").PerformClick()
            ' StoreId resolves to the Archive folder, and EntryId now names the moved mail.
            Dim archive As Outlook.MAPIFolder = h.Session.GetFolderFromID(h.Reminders.Item(1).StoreId)
            Assert.Equal("Archive", archive.Name)
            Assert.Equal(CType(archive.Items(1), Outlook.MailItem).EntryID, h.Reminders.Item(1).EntryId)
            Assert.Equal({h.Reminders.Item(1).EntryId, h.Reminders.Item(1).StoreId}, {h.Reminders.Item(2).EntryId, h.Reminders.Item(2).StoreId})

            SelectRows(h, "Delete me")
            ' Deleting from Sent Mail removes only bob's reminder, leaving both Move me reminders.
            Harness.FindItem(h.Host.Explorer, "Delete").PerformClick()
            Assert.Equal({"Move me", "Move me"}, Enumerable.Range(1, h.Reminders.Count).Select(Function(i) h.Reminders.Item(i).Subject))

            h.Host.Explorer.CurrentFolder = h.Folder(Outlook.OlDefaultFolders.olFolderDeletedItems)
            SelectRows(h, "Delete me")
            Harness.FindItem(h.Host.Explorer, "Delete").PerformClick()
            ' The second delete, from Deleted Items, and moving the Archive folder under the inbox
            ' are checked only through their log lines.
            archive.MoveTo(h.Folder(Outlook.OlDefaultFolders.olFolderInbox))
            Dim log As String = IO.File.ReadAllText(ElnetoShared.CYSUtil.YSUtil_GetAppDataFolder() & "FollowUpReminders.log")
            Assert.Contains("Message deleted from store 1", log)
            Assert.Contains("OnFolderMoved3 event occurred", log)
        End Using
    End Sub

End Class
