' Job 3: the "View Follow Up Reminders" window, opened by the explorer's button.

Imports System.Reflection
Imports FollowUpReminders
Imports C1.Win.C1FlexGrid.Classic
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class ViewRemindersTests

    ''' <summary>
    ''' Tomorrow at 9:00, the future due date the tests build their reminders from.
    ''' </summary>
    Private Shared ReadOnly Day1 As Date = Today.AddDays(1).AddHours(9)

    Private Shared Function Open(ByVal h As Harness) As frmViewRemindersEx
        Harness.FindItem(h.Host.Explorer, "View Follow Up Reminders").PerformClick()
        ' GetSingleton returns the one window that the button opened; it may not be visible yet,
        ' so the queue is pumped until it is.
        Dim form As frmViewRemindersEx = frmViewRemindersEx.GetSingleton(Nothing)
        Harness.PumpUntil(Function() form.Visible)
        Return form
    End Function

    Private Shared Sub Click(ByVal form As frmViewRemindersEx, ByVal text As String)
        ' Ribbon buttons are found by their caption, "&" included, and clicked; Pump lets the
        ' handler finish its work.
        form.C1Ribbon1.Items.OfType(Of ToolStripButton)().First(Function(b) b.Text = text).PerformClick()
        Harness.Pump()
    End Sub

    ''' <summary>Calls a protected member of the grid, as the mouse or keyboard would.</summary>
    Private Shared Sub Raise(ByVal grid As C1FlexGridClassic, ByVal method As String, ByVal ParamArray args() As Object)
        Harness.Raise(grid, method, args)
        Harness.Pump()
    End Sub

    ''' <summary>The data rows' texts in one column, top to bottom.</summary>
    Private Shared Function Cells(ByVal grid As C1FlexGridClassic, ByVal col As Integer) As String()
        ' Row 0 is the header, so the data rows run from 1 to Rows - 1.
        Return Enumerable.Range(1, grid.Rows - 1).Select(Function(r) grid.TextMatrix(r, col)).ToArray()
    End Function

    Private Shared Function Title(ByVal nextDue As Date) As String
        ' This builds the title the window shows: the next reminder's short date followed by its
        ' twelve-hour time.
        Return "Pending Reminders (Next Reminder: " & FormatDateTime(nextDue, DateFormat.ShortDate) & " " & Format(nextDue, "hh:mm tt") & ")"
    End Function

    <Fact>
    Public Sub ViewButton_ListsEveryReminder_ColouredBoldWhenDue_SortedBySavedColumn_NextInTitle()
        ' Two hours ago, so this reminder is already due and its row must be bold.
        Dim overdue As Date = Now.AddHours(-2)
        ' The saved sort column 3 is the reminder date column, which column 3 below also shows.
        Using h As New Harness({"ViewRemindersSortCol", "3", "ViewRemindersSortDir", "2"},
                               {Harness.DataLine("ann@example.com", "Alpha", CStr(overdue), color:=ColorTranslator.ToOle(Color.Red)),
                                Harness.DataLine("bob@example.com", "Beta", CStr(Day1.AddDays(1)), color:=ColorTranslator.ToOle(Color.Blue), note:="call"),
                                Harness.DataLine("cid@example.com", "Gamma", CStr(Day1), color:=12345)})
            Dim form As frmViewRemindersEx = Open(h)
            Dim grid As C1FlexGridClassic = form.grdReminders

            ' By reminder date, latest first, as saved.
            Assert.Equal({"Beta", "Gamma", "Alpha"}, Cells(grid, 4))
            Assert.Equal({"bob@example.com", "cid@example.com", "ann@example.com"}, Cells(grid, 1))
            ' Column 3 shows the date as month/day/year with a twelve-hour time, and column 5
            ' shows the note.
            Assert.Equal({Day1.AddDays(1).ToString("MM/dd/yyyy h:mm tt"), "call"}, {grid.TextMatrix(1, 3), grid.TextMatrix(1, 5)})
            ' The title shows Day1, the earliest date still to come, and not the overdue reminder.
            Assert.Equal(Title(Day1), form.Text)

            ' A reminder's colour becomes its row's fore colour; the blue row is not due, so it is
            ' not bold.
            Dim blue As C1.Win.C1FlexGrid.CellStyle = grid.GetCellRange(1, 0, 1, 5).Style
            Assert.Equal(Color.Blue, blue.ForeColor)
            Assert.False(blue.Font IsNot Nothing AndAlso blue.Font.Bold)
            ' The Gamma row, in the middle, is given no style at all.
            Assert.Null(grid.GetCellRange(2, 0, 2, 5).Style)
            Dim due As C1.Win.C1FlexGrid.CellStyle = grid.GetCellRange(3, 0, 3, 5).Style
            Assert.Equal(Color.Red, due.ForeColor)
            Assert.True(due.Font.Bold)
            ' The due row's style is one object shared by the whole row, note column included.
            Assert.Same(due, grid.GetCellRange(3, 5, 3, 5).Style)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteReminder_ByTheRibbonAndByTheDeleteKey_RemovesThatReminder_AndUpdatesTheTitle()
        Using h As New Harness(dataLines:={Harness.DataLine("ann@example.com", "Budget", CStr(Day1)),
                                           Harness.DataLine("ann@example.com", "Invoice", CStr(Day1.AddDays(1))),
                                           Harness.DataLine("bob@example.com", "Plan", CStr(Day1.AddDays(2)))})
            Dim form As frmViewRemindersEx = Open(h)
            ' Row 1 is the first data row, the one the ribbon button deletes.
            form.grdReminders.Row = 1
            Click(form, "&Delete Reminder")
            Assert.Equal({"Invoice", "Plan"}, Cells(form.grdReminders, 4))
            Assert.Equal({"Invoice", "Plan"}, Enumerable.Range(1, h.Reminders.Count).Select(Function(i) h.Reminders.Item(i).Subject))
            ' After the earliest reminder is deleted, the title moves on to the next one.
            Assert.Equal(Title(Day1.AddDays(1)), form.Text)

            form.grdReminders.Row = 1
            ' The Delete key in the grid removes the selected reminder, just as the ribbon button
            ' does.
            Raise(form.grdReminders, "OnKeyDown", New KeyEventArgs(Keys.Delete))
            Assert.Equal({"Plan"}, Cells(form.grdReminders, 4))
            Assert.Equal({"Plan"}, Enumerable.Range(1, h.Reminders.Count).Select(Function(i) h.Reminders.Item(i).Subject))
            Assert.Equal(Title(Day1.AddDays(2)), form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ReminderDetails_ByTheRibbonAndByDoubleClick_OkRefillsTheGridAndTitle()
        Using h As New Harness(dataLines:={Harness.DataLine("ann@example.com", "Budget", CStr(Day1.AddDays(2)), note:="old"),
                                           Harness.DataLine("ann@example.com", "Invoice", CStr(Day1.AddDays(3)), note:="Q3")})
            Dim form As frmViewRemindersEx = Open(h)
            form.grdReminders.Row = 1
            Click(form, "View &Reminder Details")
            ' The details window is not modal, so it is found among the open forms.
            Dim details As frmDisplayEx = Harness.OpenForms(Of frmDisplayEx)().Single()
            Assert.Equal("Budget", details.lblSubject.Text)
            Assert.Equal("old", details.txtNote.Text)
            details.txtNote.Text = "call her"
            details.cmdOk.PerformClick()
            Harness.Pump()
            ' OK writes the note back to the reminder and refills that grid row.
            Assert.Equal("call her", form.grdReminders.TextMatrix(1, 5))
            Assert.Equal("call her", h.Reminders.Item(1).Note)

            ' Double-click opens that row's reminder; an earlier date shows in the grid and the title.
            form.grdReminders.Row = 2
            Raise(form.grdReminders, "OnDoubleClick", EventArgs.Empty)
            details = Harness.OpenForms(Of frmDisplayEx)().Single()
            Assert.Equal("Q3", details.txtNote.Text)
            ' Moving the second reminder to Day1 makes it the earliest one, so the title must
            ' change to Day1.
            details.DatePicker.Value = Day1
            details.cmdOk.PerformClick()
            Harness.Pump()
            Assert.Empty(Harness.OpenForms(Of frmDisplayEx)())
            Assert.Equal(Day1.ToString("MM/dd/yyyy h:mm tt"), form.grdReminders.TextMatrix(2, 3))
            Assert.Equal(Title(Day1), form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EmailActions_ViewTheOriginalMail_AndCreateAFollowUpToTheRecipient()
        Using h As New Harness()
            h.SendWithReminder("ann@example.com", "Budget")
            Dim sent As Outlook.MailItem = CType(h.Folder(Outlook.OlDefaultFolders.olFolderSentMail).Items(1), Outlook.MailItem)
            Dim form As frmViewRemindersEx = Open(h)

            ' Row 0 is the header, so no reminder is selected and the action refuses with a
            ' message.
            form.grdReminders.Row = 0
            Assert.Equal("At least one row must be selected.", Harness.MessageFrom(Sub() Click(form, "&View Original Email")))

            form.grdReminders.Row = 1
            Click(form, "&View Original Email")
            ' The original is the very mail object stored in Sent Items, now shown in an
            ' inspector.
            Assert.Same(sent, h.Host.OutlookApplication.ActiveInspector().CurrentItem)
            Assert.True(h.Host.OutlookApplication.ActiveInspector().Visible)

            ' The follow-up is a new mail to the reminder's address, with the same subject and the
            ' original quoted in its body; it is not sent.
            Click(form, "&Create Follow Up Email")
            Dim followUp As Outlook.MailItem = CType(h.Host.OutlookApplication.ActiveInspector().CurrentItem, Outlook.MailItem)
            Assert.NotSame(sent, followUp)
            Assert.Equal("ann@example.com", followUp.To)
            Assert.Equal("Budget", followUp.Subject)
            Assert.Contains("-----Original Message-----", followUp.Body)
            Assert.Equal(1, h.Folder(Outlook.OlDefaultFolders.olFolderSentMail).Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Print_ShowsThePreviewOverTheWindow()
        Using h As New Harness(dataLines:={Harness.DataLine("ann@example.com", "Budget", CStr(Day1))})
            Dim form As frmViewRemindersEx = Open(h)
            Dim owner As Form = Nothing
            ' The print preview is modal and found by its caption; its owner must be the reminders
            ' window, which stays open after the preview closes.
            Harness.WithModal(Of Form)(Sub() Click(form, "&Print"),
                                       Sub(preview)
                                           owner = preview.Owner
                                           preview.Close()
                                       End Sub, "Print Preview")
            Assert.Same(form, owner)
            Assert.True(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Exit_SavesTheFile_AndTheNextOpenKeepsPositionAndSort()
        Using h As New Harness(dataLines:={Harness.DataLine("ann@example.com", "A", CStr(Day1)),
                                           Harness.DataLine("bob@example.com", "B", CStr(Day1)),
                                           Harness.DataLine("cid@example.com", "C", CStr(Day1))})
            Dim form As frmViewRemindersEx = Open(h)
            ' Clicking the header of column 1 twice sorts that column, and the second click turns
            ' the order to descending.
            Raise(form.grdReminders, "ClickCell", 0, 1, Keys.None)
            Raise(form.grdReminders, "ClickCell", 0, 1, Keys.None)
            Assert.Equal({"cid@example.com", "bob@example.com", "ann@example.com"}, Cells(form.grdReminders, 1))
            ' The bounds read back after Pump are the ones that must be saved and restored.
            form.Bounds = New Rectangle(40, 30, 700, 420)
            Harness.Pump()
            Dim bounds As Rectangle = form.Bounds
            ' After the sort, row 2 is the middle address's reminder.
            form.grdReminders.Row = 2
            Click(form, "&Delete Reminder")

            ' Exit hides the window, writes the two remaining reminders to the data file, and
            ' saves the position, size and sort under the ViewReminders keys.
            Click(form, "E&xit")
            Assert.False(form.Visible)
            Assert.Equal(2, IO.File.ReadAllLines(Harness.DataFile).Count(Function(l) l <> ""))
            Assert.DoesNotContain("bob@example.com", IO.File.ReadAllText(Harness.DataFile))
            Assert.Equal({bounds.Left, bounds.Top, bounds.Width, bounds.Height, 1, 2},
                         {"Left", "Top", "Width", "Height", "SortCol", "SortDir"}.Select(Function(n) CInt(GetSetting(Harness.AppTitle, Harness.Section, "ViewReminders" & n))))

            ' Reopening restores the saved bounds and the descending sort on column 1.
            form = Open(h)
            Assert.Equal(bounds, form.Bounds)
            Assert.Equal({"cid@example.com", "ann@example.com"}, Cells(form.grdReminders, 1))
            Assert.Equal(1, form.grdReminders.SortColumn.Index)
        End Using
    End Sub

End Class
