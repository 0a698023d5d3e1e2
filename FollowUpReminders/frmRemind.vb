' Shows one pop-up alarm for a due follow-up reminder and lets the user dismiss it, snooze it for
' a chosen interval, open the original Outlook email, or start a follow-up message. The caller
' must set engine and MyReminderInstance before the form loads, because Form_Load reads the
' reminder at once and the Outlook buttons use the engine. Each action changes the reminder or the
' m_reminderItems collection, calls SetNextTimer and then closes the form. FormClosing saves the
' window geometry, and FormClosed saves m_reminderItems and raises ItemChanged, so saving happens
' on close rather than in the buttons. The All buttons reach the other open frmRemind windows
' through Application.OpenForms and close them too.
Option Strict Off
Option Explicit On

Imports ElnetoInterfaceEngine
Imports office = Microsoft.Office.Interop
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports ElnetoShared
Friend Class frmRemind

	''' <summary>
	''' Set through the write-only engine property; only its olApp is used here, by the two Outlook
	''' buttons.
	''' </summary>
	Dim m_engine As IEngineAPI
	''' <summary>
	''' The reminder this alarm shows. Form_Load reads it, the snooze buttons change it in place,
	''' the All buttons on other alarms read it directly, and FormClosed sets it to Nothing.
	''' </summary>
	Dim m_reminderInstance As CReminderItem
	
	''' <summary>
	''' Raised from FormClosed once m_reminderItems has been saved, whichever path closed the form.
	''' </summary>
	Public Event ItemChanged()
	
	''' <summary>
	''' These setters are write-only, so the form cannot hand the values back. Both must be set
	''' before the form is shown, since Form_Load and the handlers use them without checking for
	''' Nothing.
	''' </summary>
	Public WriteOnly Property engine() As IEngineAPI
		Set(ByVal engine As IEngineAPI)
			m_engine = engine
		End Set
	End Property
	Public WriteOnly Property MyReminderInstance() As CReminderItem
		Set(ByVal reminderInstance As CReminderItem)
			m_reminderInstance = reminderInstance
		End Set
	End Property
    Private Sub cmdDismiss_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDismiss.Click
        On Error GoTo EH

        WriteToLog("frmRemind.cmdDismiss_Click", "A reminder was dismissed and deleted.  Email: " & m_reminderInstance.EmailAddress)
        ' The removal comes before SetNextTimer and Close, so both SetNextTimer and the save in
        ' FormClosed work on the collection without this reminder.
        m_reminderItems.Remove(m_reminderInstance)
        SetNextTimer()
        Me.Close()
        Exit Sub
' Any failure, including one inside Remove, still closes the form, so FormClosed saves whatever
' state the collection reached.
EH:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "FollowUpReminders.cmdDismiss")
        Err.Clear()
        Me.Close()
	End Sub
    Private Sub cmdDismissAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDismissAll.Click

        WriteToLog("frmRemind.cmdDismiss_All", "All overdue reminders were dismissed. ")
        ' Removes the reminder of every open alarm and closes the other alarms. There is no error
        ' handler here.
        m_reminderAction = m_reminderActionDismissAll
        ' ToList takes a snapshot because closing a form removes it from OpenForms, which would
        ' break enumeration of the live collection. Each reminder is removed before its form
        ' closes, because that form's FormClosed sets its m_reminderInstance to Nothing. Each
        ' closed alarm runs its own FormClosed, so SaveData and ItemChanged happen once per alarm.
        For Each alarm As frmRemind In Application.OpenForms.OfType(Of frmRemind)().ToList()
            m_reminderItems.Remove(alarm.m_reminderInstance)
            ' This form is skipped so it can call SetNextTimer and close last; its geometry is
            ' therefore the last one FormClosing saves.
            If alarm IsNot Me Then alarm.Close()
        Next
        SetNextTimer()
        Me.Close()
    End Sub
	
    ''' <summary>
    ''' Each preset button writes its interval into cboSnooze and reuses cmdSnooze_Click, so the
    ''' preset goes through the same parsing and also becomes the saved MRU snooze time.
    ''' </summary>
    Private Sub cmdSnooze15Mins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSnooze15Mins.Click
        cboSnooze.Text = "15 minutes"
        cmdSnooze_Click(sender, e)
    End Sub
    Private Sub cmdSnooze30Mins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSnooze30Mins.Click
        cboSnooze.Text = "30 minutes"
        cmdSnooze_Click(sender, e)
    End Sub
    Private Sub cmdSnooze1Hour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSnooze1Hour.Click
        cboSnooze.Text = "1 hour"
        cmdSnooze_Click(sender, e)
    End Sub
    Private Sub cmdSnooze2Hours_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSnooze2Hours.Click
        cboSnooze.Text = "2 hours"
        cmdSnooze_Click(sender, e)
    End Sub
    Private Sub cmdSnooze1Day_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSnooze1Day.Click
        cboSnooze.Text = "1 day"
        cmdSnooze_Click(sender, e)
    End Sub
    Private Sub cmdSnooze2Days_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSnooze2Days.Click
        cboSnooze.Text = "2 days"
        cmdSnooze_Click(sender, e)
    End Sub
    Private Sub cmdSnooze1Week_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSnooze1Week.Click
        cboSnooze.Text = "1 week"
        cmdSnooze_Click(sender, e)
    End Sub
    Private Sub cmdSnooze2Weeks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSnooze2Weeks.Click
        cboSnooze.Text = "2 weeks"
        cmdSnooze_Click(sender, e)
    End Sub
    Private Sub cmdSnooze_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSnooze.Click
        Dim commandPart As String
        Dim numberPart As Integer
        Dim spaceIndex As Integer

        WriteToLog("frmRemind.cmdSnooze_Click", "A reminder was snoozed for " & cboSnooze.Text & ".  Email: " & m_reminderInstance.EmailAddress)

        ' The text is saved before parsing and becomes the combo's default when the next alarm
        ' loads.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "MRUSnoozeTime", cboSnooze.Text)

        ' The text must be a number, one space, then a unit. For "15 minutes", InStr finds the
        ' space at 3, the left part "15" is numeric, and the unit is the right 7 characters,
        ' "minutes". A spaceIndex below 2 means no space (0) or a leading space (1).
        spaceIndex = InStr(1, cboSnooze.Text, " ")
        If spaceIndex < 2 OrElse Not IsNumeric(Strings.Left(cboSnooze.Text, spaceIndex - 1)) Then
            MsgBox("The snooze time is not understood.  Please try again.", MsgBoxStyle.OkOnly, "Follow Up Reminders")
            Exit Sub
        End If
        commandPart = LCase(Strings.Right(cboSnooze.Text, Len(cboSnooze.Text) - spaceIndex))
        ' CInt rounds, so with a period decimal separator a typed "1.5 hours" passes IsNumeric and
        ' becomes 2 hours.
        numberPart = CInt(Strings.Left(cboSnooze.Text, spaceIndex - 1))
        ' Singular and plural units both match, and LCase makes the unit case-insensitive. With
        ' two spaces the unit begins with a space and falls to the Else branch. WeekOfYear adds
        ' seven-day weeks, so "2 weeks" is 14 days from Now. CStr stores the date as text in the
        ' current culture's format.
        If commandPart = "minute" Or commandPart = "minutes" Then
            m_reminderInstance.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Minute, CDbl(numberPart), Now))
        ElseIf commandPart = "hour" Or commandPart = "hours" Then
            m_reminderInstance.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Hour, CDbl(numberPart), Now))
        ElseIf commandPart = "day" Or commandPart = "days" Then
            m_reminderInstance.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Day, CDbl(numberPart), Now))
        ElseIf commandPart = "week" Or commandPart = "weeks" Then
            m_reminderInstance.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.WeekOfYear, CDbl(numberPart), Now))
        ElseIf commandPart = "month" Or commandPart = "months" Then
            m_reminderInstance.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Month, CDbl(numberPart), Now))
        Else
            MsgBox("The snooze time is not understood.  Please try again.", MsgBoxStyle.OkOnly, "Follow Up Reminders")
            Exit Sub
        End If
        ' The note is copied only after a unit matched. An unparsed entry leaves both the date and
        ' the note unchanged and keeps the form open.
        m_reminderInstance.Note = txtNote.Text
        SetNextTimer()
        Me.Close()
    End Sub
    Private Sub cmdSnoozeAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSnoozeAll.Click
        Dim commandPart As String
        Dim numberPart As Integer
        Dim spaceIndex As Integer

        WriteToLog("frmRemind.cmdSnoozeAll_Click", "All reminders were snoozed for " & cboSnooze.Text)
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "MRUSnoozeTime", cboSnooze.Text)

        spaceIndex = InStr(1, cboSnooze.Text, " ")
        If spaceIndex < 2 OrElse Not IsNumeric(Strings.Left(cboSnooze.Text, spaceIndex - 1)) Then
            MsgBox("The snooze time is not understood.  Please try again.", MsgBoxStyle.OkOnly, "Follow Up Reminders")
            Exit Sub
        End If
        commandPart = LCase(Strings.Right(cboSnooze.Text, Len(cboSnooze.Text) - spaceIndex))
        numberPart = CInt(Strings.Left(cboSnooze.Text, spaceIndex - 1))
        If commandPart = "minute" Or commandPart = "minutes" Then
            m_reminderInstance.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Minute, CDbl(numberPart), Now))
        ElseIf commandPart = "hour" Or commandPart = "hours" Then
            m_reminderInstance.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Hour, CDbl(numberPart), Now))
        ElseIf commandPart = "day" Or commandPart = "days" Then
            m_reminderInstance.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Day, CDbl(numberPart), Now))
        ElseIf commandPart = "week" Or commandPart = "weeks" Then
            m_reminderInstance.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.WeekOfYear, CDbl(numberPart), Now))
        ElseIf commandPart = "month" Or commandPart = "months" Then
            m_reminderInstance.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Month, CDbl(numberPart), Now))
        Else
            MsgBox("The snooze time is not understood.  Please try again.", MsgBoxStyle.OkOnly, "Follow Up Reminders")
            Exit Sub
        End If

        ' Unlike cmdSnooze_Click, every open alarm's reminder gets the new date, and the other
        ' alarms close.
        m_reminderAction = m_reminderActionSnoozeAll
        ' Only this form's note text is stored. Other alarms keep the notes their reminders
        ' already held, not anything typed in their own text boxes.
        m_reminderInstance.Note = txtNote.Text
        ' This loop reschedules only reminders that have an open alarm. It includes this form,
        ' whose assignment changes nothing, and uses a ToList snapshot because closing forms
        ' changes OpenForms.
        For Each alarm As frmRemind In Application.OpenForms.OfType(Of frmRemind)().ToList()
            alarm.m_reminderInstance.ReminderDate = m_reminderInstance.ReminderDate
            If alarm IsNot Me Then alarm.Close()
        Next

        SetNextTimer()
        Me.Close()
    End Sub
    Private Sub cmdViewOriginal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewOriginal.Click
        ' With Resume Next, a failing statement is skipped and item stays Nothing, and that
        ' Nothing drives the fallbacks below.
        On Error Resume Next

        Dim olApp As Outlook.Application
        Dim olNameSpace As Outlook.NameSpace
        Dim item As Outlook.MailItem = Nothing

        olApp = m_engine.olApp
        olNameSpace = olApp.GetNamespace("MAPI")

        If m_reminderInstance.EntryId = "" Then
            MsgBox("Original message not available.", MsgBoxStyle.OkOnly, "Follow Up Reminders")
        Else
            ' Given only the entry ID, GetItemFromID searches the default store; if that yields
            ' nothing, the saved StoreId names the store to search. CType also fails for an item
            ' that is not mail, which leaves item Nothing.
            item = CType(olNameSpace.GetItemFromID(m_reminderInstance.EntryId), Outlook.MailItem)
            If item Is Nothing Then
                item = CType(olNameSpace.GetItemFromID(m_reminderInstance.EntryId, m_reminderInstance.StoreId), Outlook.MailItem)
            End If
        End If

        If item Is Nothing Then
            MsgBox("Could not find associated email.", MsgBoxStyle.OkOnly, "Follow Up Reminders")
        Else
            WriteToLog("FollowupReminders.cmdViewOriginal_Click", "About to DISPLAY")
            ' Display opens the mail in its own Outlook window without waiting; the local
            ' references are then dropped.
            item.Display()
            item = Nothing
        End If

        olNameSpace = Nothing
        olApp = Nothing
        Exit Sub

Handler:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "FollowUpReminders.frmRemind.cmdViewOriginal")
        olNameSpace = Nothing
        item = Nothing
    End Sub
    Private Sub cmdCreateFollowUpEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateFollowUpEmail.Click
        On Error GoTo Handler
        Dim app As Outlook.Application = m_engine.olApp
        ' GetEmailItem looks up the original by the same entry and store IDs. When it returns
        ' Nothing a blank mail is created; otherwise the follow-up is a forward of the original
        ' and carries its body.
        Dim originalItem As Outlook.MailItem = GetEmailItem(m_reminderInstance.EntryId, m_reminderInstance.StoreId)
        Dim item As Outlook.MailItem
        Dim email As String
        If originalItem Is Nothing Then
            item = CType(app.CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)
        Else
            item = originalItem.Forward()
        End If
        ' The forward or new mail is wrapped in a safe mail item created by ProgID. Recipients and
        ' subject are set through that wrapper, and the subject replaces whatever Forward put
        ' there.
        Dim secureItem As Redemption.SafeMailItem
        secureItem = CreateObject("SSOutlook.SSSafeMailItem")
        secureItem.Item = item
        email = m_reminderInstance.EmailAddress
        secureItem.Recipients.Add(email)
        secureItem.Subject = m_reminderInstance.Subject
        ' The message is only displayed for the user to edit and send; nothing is sent here, the
        ' reminder is left unchanged, and the alarm stays open.
        secureItem.Display()
        secureItem = Nothing
        originalItem = Nothing
        item = Nothing
        app = Nothing
        Exit Sub

Handler:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "FollowUpReminders.frmViewReminders.CreateFollowUpEmail")
        originalItem = Nothing
        Err.Clear()
    End Sub
    Private Sub frmRemind_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim soundWanted As Integer
        Dim oSnd As String
        Dim wtop As Integer
        Dim wleft As Integer
        Dim wwidth As Integer
        Dim wheight As Integer

        On Error GoTo Handler

        WriteToLog("frmRemind.Form_Load", "Loading...")

        ' The list is rebuilt on every load. The saved MRU entry, defaulting to "5 minutes", then
        ' goes into the text, so a typed value that is not in the list can come back.
        cboSnooze.Items.Clear()
        cboSnooze.Items.Add("5 minutes")
        cboSnooze.Items.Add("10 minutes")
        cboSnooze.Items.Add("15 minutes")
        cboSnooze.Items.Add("30 minutes")
        cboSnooze.Items.Add("1 hour")
        cboSnooze.Items.Add("2 hours")
        cboSnooze.Items.Add("4 hours")
        cboSnooze.Items.Add("8 hours")
        cboSnooze.Items.Add("1 day")
        cboSnooze.Items.Add("2 days")
        cboSnooze.Items.Add("4 days")
        cboSnooze.Items.Add("1 week")
        cboSnooze.Items.Add("2 weeks")
        cboSnooze.Items.Add("1 month")
        cboSnooze.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "MRUSnoozeTime", "5 minutes")

        lblDateSent.Text = m_reminderInstance.SentDate
        lblEmail.Text = m_reminderInstance.EmailAddress
        lblSubject.Text = m_reminderInstance.Subject

        WriteToLog("frmRemind.Form_Load", "Reminder alarm went off with subject: " & m_reminderInstance.Subject)
        WriteToLog("frmRemind.Form_Load", "Reminder alarm entry Id: " & m_reminderInstance.EntryId)

        ' Color is held as an OLE colour value, which FromOle converts for the note's text colour.
        txtNote.ForeColor = System.Drawing.ColorTranslator.FromOle(m_reminderInstance.Color)
        txtNote.Text = m_reminderInstance.Note
        Me.Text = "Follow Up Reminder Alarm for " & m_reminderInstance.ReminderDate
        ' With Option Strict Off, the registry strings convert to Integer implicitly. Geometry is
        ' restored only when both left and top were saved. FormClosing writes all four values
        ' together, so width and height are present in that case too.
        wleft = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "RemindSingleLeft", -1)
        wtop = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "RemindSingleTop", -1)
        wwidth = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "RemindSingleWidth", -1)
        wheight = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "RemindSingleHeight", -1)

        If (wleft <> -1) And (wtop <> -1) Then
            Me.Left = wleft
            Me.Top = wtop
            Me.Width = wwidth
            Me.Height = wheight
        End If

        ' soundWanted defaults to 0, so a sound plays only when a non-zero value is stored and a
        ' WAV path is set. Audio.Play returns without waiting for the sound to finish.
        soundWanted = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "PlaySoundWanted", "0")
        If soundWanted <> 0 Then
            oSnd = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "WAVFilePathName", "")
            If oSnd <> "" Then
                My.Computer.Audio.Play(oSnd)
            End If
        End If

        ' These calls draw the new alarm and give it focus at once.
        Me.TopLevel = True
        Me.Refresh()
        Me.Activate()

        Dim snoozeToolTip As New ToolTip
        snoozeToolTip.SetToolTip(cmdSnooze15Mins, "Snooze this reminder for 15 minutes")
        snoozeToolTip.SetToolTip(cmdSnooze30Mins, "Snooze this reminder for 30 minutes")
        snoozeToolTip.SetToolTip(cmdSnooze1Hour, "Snooze this reminder for 1 hour")
        snoozeToolTip.SetToolTip(cmdSnooze2Hours, "Snooze this reminder for 2 hours")
        snoozeToolTip.SetToolTip(cmdSnooze1Day, "Snooze this reminder for 1 day")
        snoozeToolTip.SetToolTip(cmdSnooze2Days, "Snooze this reminder for 2 days")
        snoozeToolTip.SetToolTip(cmdSnooze1Week, "Snooze this reminder for 1 week")
        snoozeToolTip.SetToolTip(cmdSnooze2Weeks, "Snooze this reminder for 2 weeks")
        snoozeToolTip.SetToolTip(cmdSnooze, "Snooze for the selected time")
        snoozeToolTip.SetToolTip(cmdSnoozeAll, "Snooze all reminders for the selected time")
        snoozeToolTip.SetToolTip(cboSnooze, "Set the snooze time")
        snoozeToolTip.SetToolTip(cmdDismiss, "Delete the selected reminders")
        snoozeToolTip.SetToolTip(cmdDismissAll, "Delete all reminders")
        snoozeToolTip.SetToolTip(cmdCreateFollowUpEmail, "Send a follow up email")
        snoozeToolTip.SetToolTip(cmdViewOriginal, "View the original email")

        Exit Sub

Handler:
        ' A load error is only reported. The form still shows, and every step after the failing
        ' one is skipped.
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "FollowUpReminders.frmRemind.Form_Load")
    End Sub
    Private Sub frmRemind_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' This runs on every close path, so all alarms share one saved position, and the last
        ' alarm to close sets where the next one appears.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "RemindSingleLeft", CStr(Me.Left))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "RemindSingleTop", CStr(Me.Top))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "RemindSingleWidth", CStr(Me.Width))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "RemindSingleHeight", CStr(Me.Height))

    End Sub
    Private Sub frmRemind_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim lineNumber As Integer

        On Error GoTo Handler
        ' lineNumber is a breadcrumb, and the handler reports the last value set. A 2 means
        ' SaveData failed, a 4 the ItemChanged raise, and a 6 or 8 a later step.
        lineNumber = 2

        ' Every close, from any button or the window's close box, saves the whole collection here,
        ' so Dismiss All and Snooze All save once per closed alarm.
        m_reminderItems.SaveData()

        lineNumber = 4
        ' If SaveData throws, control jumps to the handler and this event is not raised.
        RaiseEvent ItemChanged()
        lineNumber = 6

        WriteToLog("frmRemind.Form_Unload", "Saving data and sending change notification")

        lineNumber = 8
        ' After this the form can no longer act on its reminder. The All buttons read other
        ' alarms' m_reminderInstance only before closing them.
        m_reminderInstance = Nothing
        m_engine = Nothing
        Exit Sub

Handler:
        CYSUtil.YSUtil_MsgBox("Error occurred at line " & lineNumber & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "FollowUpReminders.frmRemind.Form_Unload")
        Err.Clear()


    End Sub
End Class
