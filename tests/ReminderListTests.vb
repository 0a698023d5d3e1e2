' Job 13: reminders persist in FollowupReminderData.txt and the log; the rules of CReminderItems.

Imports FollowUpReminders

Public Class ReminderListTests

    ''' <summary>
    ''' This is the log that WriteToLog writes while Debug is 1; the folder path is joined directly
    ''' to the file name.
    ''' </summary>
    Private Shared ReadOnly LogFile As String = ElnetoShared.CYSUtil.YSUtil_GetAppDataFolder() & "FollowUpReminders.log"

    Private Shared Function Notes(ByVal list As CReminderItems) As String()
        ' Items are indexed from 1 to Count, and the notes identify which data lines are still in
        ' the list.
        Return Enumerable.Range(1, list.Count).Select(Function(i) list.Item(i).Note).ToArray()
    End Function

    ''' <summary>Issue 16 find 1: a "|" in the subject loads back too.</summary>
    <Fact>
    Public Sub Reminders_PersistBetweenRuns_AndAnOldTimeFormatDateIsRepairedOnLoad()
        Dim saved As String
        Using h As New Harness()
            h.SendWithReminder("ann@example.com", "Budget | Q3")
            ' The saved text of the one reminder must be the only non-empty line in the data file,
            ' so a subject containing "|" is still written on a single line.
            saved = h.Reminders.Item(1).SaveData()
            Assert.Equal({saved}, IO.File.ReadAllLines(Harness.DataFile).Where(Function(l) l <> ""))
        End Using

        ' The old line's date field holds a format pattern rather than a date, so loading must
        ' rebuild the reminder date; the test expects the sent time, three days ago at 14:30, plus
        ' seven days.
        Dim sentOn As Date = Today.AddDays(-3).AddHours(14.5)
        Using h As New Harness(dataLines:={saved, Harness.DataLine("bob@example.com", "Old", "12/01/2011 h:mm tt", CStr(sentOn))})
            Assert.Equal(2, h.Reminders.Count)
            ' The first line loads so that saving it again gives the identical text.
            Assert.Equal(saved, h.Reminders.Item(1).SaveData())
            Assert.Equal("Budget | Q3", h.Reminders.Item(1).Subject)
            Assert.Equal(sentOn.AddDays(7), CDate(h.Reminders.Item(2).ReminderDate))
        End Using
    End Sub

    <Fact>
    Public Sub WriteToLog_WritesTheLogWhenDebugIsOne_AndNotWhenZero()
        Using h As New Harness({"Debug", "1"})
            ' With Debug 1, starting up already logs that no data file was found, since this
            ' Harness is given no data lines.
            Assert.Contains("Reminder data file not found", IO.File.ReadAllText(LogFile))

            ' Debug is read at the time of each write, so once it is switched to 0 and the log is
            ' deleted, a send must not bring the log back.
            SaveSetting(Harness.AppTitle, Harness.Section, "Debug", "0")
            IO.File.Delete(LogFile)
            h.SendWithReminder("ann@example.com", "Budget")
            Assert.Equal(1, h.Reminders.Count)
            Assert.False(IO.File.Exists(LogFile))
        End Using
    End Sub

    ''' <summary>FindEx looks for the stored subject in the given one, RemoveBy for the given one in
    ''' the stored one, both ignoring case and one "XX:" prefix; an empty subject matches an empty
    ''' one. FindEx takes the first match, RemoveBy the last.</summary>
    <Fact>
    Public Sub FindExAndRemoveBy_MatchAddressAndSubject_IgnoringCaseAndPrefixes()
        ' Notes 1 to 5 label the lines so the asserts can tell equal reminders apart; the first
        ' and fourth lines differ only in their note.
        Using New Harness(start:=False, dataLines:={Harness.DataLine("ann@example.com", "Budget", "", note:="1"),
                                                    Harness.DataLine("Bob@Example.com", "RE: Plan", "", note:="2"),
                                                    Harness.DataLine("cid@example.com", "", "", note:="3"),
                                                    Harness.DataLine("ann@example.com", "Budget", "", note:="4"),
                                                    Harness.DataLine("ann@example.com", "Budget Q3", "", note:="5")})
            Dim list As New CReminderItems()
            list.Initialize()
            ' Addresses are compared without case, and the "RE: " prefix is dropped from the given
            ' subject before the stored one is looked for in it; the first match wins, so the
            ' reminder with note 1 is found rather than the one with note 4.
            Assert.Equal("1", list.FindEx("ANN@example.com", "RE: budget").Note)
            ' "budget q3" contains the stored "Budget", so note 1 matches before note 5 is
            ' reached.
            Assert.Equal("1", list.FindEx("ann@example.com", "budget q3").Note)
            ' The stored "RE: Plan" and the given "FW: Plan" both lose their prefix and then
            ' match.
            Assert.Equal("2", list.FindEx("bob@example.com", "FW: Plan").Note)
            ' An empty stored subject matches the given "RE: ", which is empty once its prefix is
            ' dropped.
            Assert.Equal("3", list.FindEx("cid@example.com", "RE: ").Note)
            ' The subject matches note 1's, but the address does not, so nothing is found.
            Assert.Null(list.FindEx("bob@example.com", "Budget"))
            Assert.Null(list.FindEx("dan@example.com", "Budget"))

            ' RemoveBy removes only the last match: the given "Budget" is contained in "Budget
            ' Q3", so note 5 goes first.
            list.RemoveBy("ann@example.com", "Budget")
            Assert.Equal({"1", "2", "3", "4"}, Notes(list))
            ' Once the prefix is dropped, the last match left is note 4.
            list.RemoveBy("ann@example.com", "RE: Budget")
            Assert.Equal({"1", "2", "3"}, Notes(list))
            ' Of these three calls only the first removes a reminder (note 3); neither of the
            ' other two subjects is contained in a stored one, so notes 1 and 2 stay.
            list.RemoveBy("CID@example.com", "RE:")
            list.RemoveBy("bob@example.com", "Other")
            list.RemoveBy("ann@example.com", "Budget plan")
            Assert.Equal({"1", "2"}, Notes(list))
        End Using
    End Sub

    ''' <summary>LoadData reads what SaveData writes, also a note with "|" and a line break (issue
    ''' 16 find 1); an unchanged list leaves the file alone; an unknown keyword shows a message and
    ''' the rest of the line still loads.</summary>
    <Fact>
    Public Sub SaveDataAndLoadData_RoundTrip_UnknownKeywordMessage()
        Dim due As Date = Today.AddDays(2).AddHours(8)
        ' The first line fills every field, and the second has an unknown "Extra" keyword added,
        ' which loading reports and then drops.
        Using New Harness(start:=False, dataLines:={Harness.DataLine("ann@example.com", "Budget", CStr(due), CStr(Today), 255, "call her"),
                                                    Harness.DataLine("bob@example.com", "Plan", CStr(due)) & "|Extra: x"})
            Dim original As String = IO.File.ReadAllText(Harness.DataFile)
            Dim list As New CReminderItems()
            ' Initialize reads the data file and names the unknown keyword and its value in a
            ' message, yet both reminders still load.
            Assert.Equal("Error occurred.  Couldn't find keyword name/value: Extra x", Harness.MessageFrom(Sub() list.Initialize()))
            Assert.Equal(2, list.Count)
            Assert.Equal({"ann@example.com", "Budget", "call her", "255", CStr(due)},
                         {list.Item(1).EmailAddress, list.Item(1).Subject, list.Item(1).Note, CStr(list.Item(1).Color), CStr(CDate(list.Item(1).ReminderDate))})
            Assert.Equal("Plan", list.Item(2).Subject)
            ' Saving an unchanged list must leave the file exactly as it was, so the Extra field
            ' is still in the file after this save.
            list.SaveData()
            Assert.Equal(original, IO.File.ReadAllText(Harness.DataFile))

            ' A note holding "|", a line break and text that looks like a keyword must survive a
            ' save and a reload unchanged.
            list.Item(2).Note = "changed | twice|" & vbCrLf & "|Subject: x"
            list.SaveData()
            Dim again As New CReminderItems()
            again.Initialize()
            Assert.Equal(Enumerable.Range(1, 2).Select(Function(i) list.Item(i).SaveData()), Enumerable.Range(1, 2).Select(Function(i) again.Item(i).SaveData()))
            Assert.Equal("changed | twice|" & vbCrLf & "|Subject: x", again.Item(2).Note)
            ' Once a change forces a real write, the dropped keyword is gone from the file.
            Assert.DoesNotContain("Extra", IO.File.ReadAllText(Harness.DataFile))
        End Using
    End Sub

End Class
