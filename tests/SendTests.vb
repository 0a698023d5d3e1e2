' Jobs 6, 7 and 8: the inspector's reminder button and menu, sending with a reminder, and what
' happens when the sent mail reaches Sent Items.

Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class SendTests

    <Fact>
    Public Sub SendWithReminderButton_SendsAndAddsAReminderPerRecipient()
        Using h As New Harness()
            Dim inspector As Outlook.Inspector = h.Compose("ann@example.com; bob@example.com", "Budget")
            Assert.NotNull(Harness.FindItem(inspector, "Send with Follow Up Reminder"))
            Harness.FindItem(inspector, "Send with Follow Up Reminder").PerformClick()
            Harness.Pump()

            Dim sent As Outlook.Items = h.Folder(Outlook.OlDefaultFolders.olFolderSentMail).Items
            Assert.Equal(1, sent.Count)
            Assert.Equal(2, h.Reminders.Count)
            Assert.Equal("ann@example.com", h.Reminders.Item(1).EmailAddress)
            Assert.Equal("bob@example.com", h.Reminders.Item(2).EmailAddress)
            Assert.Equal("Budget", h.Reminders.Item(1).Subject)
            Assert.Equal(CType(sent(1), Outlook.MailItem).EntryID, h.Reminders.Item(1).EntryId)
            Assert.False(inspector.Visible)
        End Using
    End Sub

End Class
