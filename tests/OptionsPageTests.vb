' Jobs 14 to 18: the options page (UC1, made by its ProgId inside the host's options sheet), then
' the rules they rest on: UC1's LoadValues/Apply round trip and the time-of-day repair.

Imports System.Reflection
Imports ElnetoInterfaceEngine
Imports FollowUpRemindersHost
Imports FollowUpRemindersProp
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Each test drives the options page through its controls as a user would, then reads the stored
''' values back with GetSetting under the Harness's app title and section.
''' </summary>
Public Class OptionsPageTests

    <Fact>
    Public Sub ToolsOptions_ShowsTheSettingsOnThePage_WithTheLanguageCaptions()
        ' Settings are seeded as alternating key and value strings; the WAV setting holds a full
        ' path, but the page is expected to show only its file name.
        Using h As New Harness({"Days", "3", "Remove", "1", "UseNow", "True", "PlaySoundWanted", "1", "WAVFilePathName", "/sounds/ding.wav"})
            FromToolsOptions(h,
                Sub(sheet, page)
                    Assert.Equal("3", page.txtDays.Text)
                    Assert.True(page.chkRemove.Checked)
                    Assert.True(page.optUseNow.Checked)
                    Assert.False(page.optUseTime.Checked)
                    ' UseNow "True" selects the now option, and that option must leave the
                    ' time-of-day box disabled; GetTime in SendTests shows that UseNow makes
                    ' TimeOfDay irrelevant.
                    Assert.False(page.txtTimeOfDay.Enabled)
                    Assert.True(page.chkIgnoreCCRecipients.Checked) ' its default
                    Assert.False(page.chkDisplayNextDate.Checked)
                    Assert.Equal("ding.wav", page.txtWavFile.Text)
                    ' These captions come from the page's language texts, so they show that the
                    ' page filled its texts when it loaded and did not just lay out its controls.
                    Assert.Equal("General Settings", page.frameSettings.Text)
                    Assert.Equal("Prompt for the next reminder date", page.chkDisplayNextDate.Text)
                    Assert.Equal("day(s)", page.lblReminderOccursInUnits.Text)
                    Assert.Equal("Reminders all occur at this time each day:", page.optUseTime.Text)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AnEdit_EnablesApply_WhichSavesWhatTheModuleThenFollows()
        Using h As New Harness()
            FromToolsOptions(h,
                Sub(sheet, page)
                    ' cmdApply belongs to the sheet rather than to the page, so it is read through
                    ' its private field name.
                    Dim apply As Control = Harness.Field(sheet, "cmdApply")
                    Assert.False(apply.Enabled)
                    ' A click on the check box must mark the page dirty, and the sheet must then
                    ' enable Apply; clicking Apply saves, clears Dirty and disables Apply again.
                    ClickOn(page.chkIgnoreCCRecipients)
                    Assert.True(page.Dirty)
                    Assert.True(apply.Enabled)
                    CType(apply, Button).PerformClick()
                    Assert.False(page.Dirty)
                    Assert.False(apply.Enabled)
                    ' Unchecking the box, which is on by default, stores "0"; the send further
                    ' down shows that the module reads this value.
                    Assert.Equal("0", GetSetting(Harness.AppTitle, Harness.Section, "IgnoreCCRecipients"))
                    ' Cancel after Apply closes the sheet without undoing the saved value; if the
                    ' sheet were still open, FromToolsOptions would close it.
                    CType(Harness.Field(sheet, "cmdCancel"), Button).PerformClick()
                End Sub)
            ' With CC recipients now counted, a mail with one To and one CC recipient gives two
            ' reminders, and the CC reminder comes second.
            Dim inspector As Outlook.Inspector = h.Compose("ann@example.com", "Budget", ccLine:="bob@example.com")
            Harness.FindItem(inspector, "Send with Follow Up Reminder").PerformClick()
            ' Pump lets the queued send and the Sent Items handling run before the reminders are
            ' counted.
            Harness.Pump()
            Assert.Equal(2, h.Reminders.Count)
            Assert.Equal("bob@example.com", h.Reminders.Item(2).EmailAddress)
        End Using
    End Sub

    <Fact>
    Public Sub LeavingTheTimeOfDay_AddsTheColon_OrRefusesAndResetsAnInvalidTime()
        ' start:=False leaves the module unstarted, so the page works from the stored settings
        ' alone.
        Using h As New Harness(start:=False)
            Dim page As UC1 = ShownPage()
            page.txtTimeOfDay.Focus()
            page.txtTimeOfDay.Text = "0830"
            ' Four digits without a colon get one inserted when focus leaves the box, so "0830"
            ' becomes "08:30", and focus still moves on to the days box.
            page.txtDays.Focus()
            Assert.Equal("08:30", page.txtTimeOfDay.Text)
            Assert.True(page.txtDays.Focused)

            page.txtTimeOfDay.Focus()
            ' An hour past 23 cannot be repaired: leaving the box shows "Invalid Date", the text
            ' goes back to 8:00 AM and focus returns to the time box.
            page.txtTimeOfDay.Text = "25:99"
            Assert.Equal("Invalid Date", Harness.MessageFrom(Sub() page.txtDays.Focus()))
            ' The reset and the refocus happen after the message box, so the queue is pumped
            ' before they are checked.
            Harness.Pump()
            Assert.Equal("8:00 AM", page.txtTimeOfDay.Text)
            Assert.True(page.txtTimeOfDay.Focused)
        End Using
    End Sub

    <Fact>
    Public Sub PlaySound_EnablesTheFileControls_FindPicksAWavAndRemembersItsFolder_PlayPlaysIt()
        ' SoundFile gives a real WAV file on disk, so the dialog can accept the path and Play has
        ' something to play.
        Dim wav As String = Harness.SoundFile("ding.wav")
        Dim folder As String = IO.Path.GetDirectoryName(wav)
        Using h As New Harness(start:=False)
            Dim page As UC1 = ShownPage()
            Dim fileControls As Control() = {page.txtWavFile, page.cmdFind, page.cmdPlay}
            ' Each click toggles the check box, and the file box, Find and Play follow its state;
            ' the third click leaves it checked for the rest of the test.
            ClickOn(page.chkPlaySound)
            Assert.All(fileControls, Sub(c) Assert.True(c.Enabled))
            ClickOn(page.chkPlaySound)
            Assert.All(fileControls, Sub(c) Assert.False(c.Enabled))
            ClickOn(page.chkPlaySound)

            ' The dialog is answered as a user would answer it: the full path is typed into the
            ' file name box and Open is pressed.
            AnswerFileDialog(page.OpenFileDialog1, Sub() page.cmdFind.PerformClick(),
                Sub(dialog)
                    DialogField(Of ComboBox)(dialog, "fileNameComboBox").Text = wav
                    DialogField(Of Button)(dialog, "openSaveButton").PerformClick()
                End Sub)
            ' Only the file name is shown on the page, while the file's folder goes into
            ' WAVMRUPath, and the next Find must start in that folder.
            Assert.Equal("ding.wav", page.txtWavFile.Text)
            Assert.Equal(folder, GetSetting(Harness.AppTitle, Harness.Section, "WAVMRUPath"))
            Dim openedIn As String = Nothing
            AnswerFileDialog(page.OpenFileDialog1, Sub() page.cmdFind.PerformClick(),
                Sub(dialog)
                    openedIn = dialog.InitialDirectory
                    ' Cancel leaves the chosen file unchanged; this second dialog only reports its
                    ' start folder.
                    DialogField(Of Button)(dialog, "cancelButton").PerformClick()
                End Sub)
            Assert.Equal(folder, openedIn)

            ' Play with a valid file must show no message box.
            Assert.Null(Harness.MessageFrom(Sub() page.cmdPlay.PerformClick()))
        End Using
    End Sub

    <Fact>
    Public Sub MovingOverAControl_SendsItsHelpOnce_ResetSendsItAgain_EnabledSwitchesThePage()
        Const daysHelp As String = "The number of days after sending that a follow up reminder falls due."
        Using h As New Harness(start:=False)
            Dim page As UC1 = ShownPage()
            ' The help label belongs to the form that hosts the page and is found by its private
            ' field name.
            Dim help As Control = Harness.Field(page.FindForm(), "lblHelp")
            MoveOver(page.txtDays)
            Assert.Equal(daysHelp, help.Text)
            ' Clearing the label shows whether a second move over the same control sends the text
            ' again, which it must not do until ResetHelpText.
            help.Text = ""
            MoveOver(page.txtDays)
            Assert.Equal("", help.Text)
            ' ResetHelpText answers "ok", and the next mouse move over the control sends its help
            ' again.
            Assert.Equal("ok", CType(page, IModulePropAPI).SendPropMessage("ResetHelpText", ""))
            MoveOver(page.txtDays)
            Assert.Equal(daysHelp, help.Text)

            ' Setting Enabled through the module interface switches the page's own controls; three
            ' of them are checked each way.
            CType(page, IModulePropAPI).Enabled = False
            Assert.All(New Control() {page.chkRemove, page.txtDays, page.chkPlaySound}, Sub(c) Assert.False(c.Enabled))
            CType(page, IModulePropAPI).Enabled = True
            Assert.All(New Control() {page.chkRemove, page.txtDays, page.chkPlaySound}, Sub(c) Assert.True(c.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub LoadValuesThenApply_GivesBackEverySetting()
        ' These are all the settings the page handles, as key and value pairs; Apply must write
        ' each one back unchanged, including the full WAV path that the page shows only as a file
        ' name.
        Dim settings() As String = {"DisplayNext", "1", "Days", "12", "TimeOfDay", "1:15 PM", "UseNow", "True", "Remove", "1",
            "IgnoreCCRecipients", "0", "DisplayIndividualReminders", "1", "OverrideSendButton", "1", "AddOutlookFollowUpFlag", "1",
            "CreateOutlookAppointment", "1", "CreateOutlookTask", "1", "PlaySoundWanted", "1", "WAVFilePathName", "/sounds/ding.wav"}
        Using h As New Harness(settings, start:=False), sheet As New OptionsSheet()
            Harness.ResetState()
            CType(PageOf(sheet), IModulePropAPI).Apply()
            For i As Integer = 0 To settings.Length - 1 Step 2
                ' Key and value are joined on both sides of the assert, so a failure names the
                ' setting that came back different.
                Assert.Equal(settings(i) & "=" & settings(i + 1), settings(i) & "=" & GetSetting(Harness.AppTitle, Harness.Section, settings(i)))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Apply_SavesTheTimeOfDayRepairedOrReset()
        ' typed, saved, message shown
        Dim cases(,) As String = {{"1:15 PM", "1:15 PM", Nothing}, {" 0945 ", "09:45", Nothing},
                                  {"830", "8:00 AM", "Invalid Date"}, {"12", "8:00 AM", "Invalid Date"}}
        Using h As New Harness(start:=False)
            Dim page As UC1 = ShownPage()
            Dim apply As Button = CType(Harness.Field(page.FindForm(), "cmdApply"), Button)
            ' "1:15 PM" is kept as it is, " 0945 " is trimmed and gets a colon, and "830" (three
            ' digits) and "12" are refused with "Invalid Date" and saved as 8:00 AM.
            For i As Integer = 0 To cases.GetLength(0) - 1
                page.txtTimeOfDay.Text = cases(i, 0)
                ' Apply runs the same repair as leaving the box; Nothing means that no message box
                ' appeared.
                Assert.Equal(cases(i, 2), Harness.MessageFrom(Sub() apply.PerformClick()))
                Assert.Equal(cases(i, 1), GetSetting(Harness.AppTitle, Harness.Section, "TimeOfDay"))
            Next
        End Using
    End Sub

    ' Opens the sheet as a user does (the explorer's Tools > Options), runs check on it while it
    ' is shown, closes it if check did not, and then fails with check's failure if any.
    Private Shared Sub FromToolsOptions(ByVal h As Harness, ByVal check As Action(Of OptionsSheet, UC1))
        ' The check's exception is held rather than thrown inside the modal callback, so the sheet
        ' gets closed first and the modal loop can end.
        Dim failure As Exception = Nothing
        ' The explorer's "&Options..." item opens the sheet modally, and WithModal runs the
        ' callback once that sheet is shown.
        Harness.WithModal(Of OptionsSheet)(Sub() Harness.FindItem(h.Host.Explorer, "&Options...").PerformClick(),
            Sub(sheet)
                Try
                    check(sheet, PageOf(sheet))
                Catch ex As Exception
                    failure = ex
                End Try
                If sheet.Visible Then sheet.Close()
            End Sub)
        ' ExceptionDispatchInfo rethrows the held exception with its original stack trace, so the
        ' failing assert is reported where it happened.
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ' An options sheet shown (not modal) for the tests that need no module; the Harness closes it.
    Private Shared Function ShownPage() As UC1
        ' A modeless Show returns at once; Pump lets the sheet build and lay out its page before
        ' it is looked up.
        Dim sheet As New OptionsSheet()
        sheet.Show()
        Harness.Pump()
        Return PageOf(sheet)
    End Function

    Private Shared Function PageOf(ByVal sheet As Form) As UC1
        ' Single fails unless the sheet holds exactly one page of this type anywhere in its
        ' control tree.
        Return Harness.AllControls(sheet).OfType(Of UC1)().Single()
    End Function

    Private Shared Sub MoveOver(ByVal target As Control)
        ' The protected OnMouseMove is raised directly, with the pointer at 3,3 inside the
        ' control, which is what sends the control's help text.
        Harness.Raise(target, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 3, 3, 0))
    End Sub

    ' A user's click. (Under Mono, setting Checked raises CheckedChanged but not CheckStateChanged,
    ' which four of the page's check boxes listen to; a click raises both, as on Windows.)
    Private Shared Sub ClickOn(ByVal target As CheckBox)
        Harness.Raise(target, "OnClick", EventArgs.Empty)
    End Sub

    ' Under Mono a file dialog is a form of its own: once it shows, answer runs on the dialog.
    Private Shared Sub AnswerFileDialog(ByVal dialog As FileDialog, ByVal action As Action, ByVal answer As Action(Of FileDialog))
        ' The dialog's private form field is the window it shows, and that window's Visible flag
        ' tells when the dialog is up.
        Dim form As Form = DialogField(Of Form)(dialog, "form")
        Dim answered As Boolean = False
        ' A WinForms timer ticks on the UI thread, so it still fires inside the dialog's own
        ' message loop while action waits for the dialog to close.
        Using timer As New System.Windows.Forms.Timer() With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       ' The answered flag stops later ticks from answering a
                                       ' second time while the dialog is closing.
                                       If Not form.Visible OrElse answered Then Return
                                       answered = True
                                       answer(dialog)
                                   End Sub
            timer.Start()
            action()
        End Using
        ' If action returned without the dialog ever showing, no tick ran answer, and the test
        ' fails with this message.
        Assert.True(answered, "No file dialog was shown.")
    End Sub

    Private Shared Function DialogField(Of T)(ByVal dialog As FileDialog, ByVal name As String) As T
        ' The private field is looked up first on FileDialog and then on its base CommonDialog,
        ' because it may be declared on either.
        Dim field As FieldInfo = GetType(FileDialog).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        If field Is Nothing Then field = GetType(CommonDialog).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        Return CType(field.GetValue(dialog), T)
    End Function

End Class
