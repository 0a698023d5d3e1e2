' Shows the reminders that are due, or due within the next minute, in a grid and lets the user
' dismiss, snooze, forward or open them. FillGrid rebuilds the grid from the shared
' m_reminderItems collection and writes each item's 1-based collection position in a hidden first
' column. The snooze handlers read that position back to fetch the item, while the dismiss, view
' and follow-up handlers find items by email address plus subject. Snoozing saves the collection,
' calls RemindTimer.SetNextTimer and closes the form; dismissing only calls SetNextTimer and
' leaves the save to OK. The engine property must be set before the Outlook actions run, and the
' grid styles are created on load before FillGrid looks them up by name.
Option Explicit On

Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports C1.Win.C1FlexGrid
Imports ElnetoShared.CYSUtil

''' <summary>
''' Form for the list of due reminders; every grid row maps back to a CReminderItem in
''' m_reminderItems.
''' </summary>
Friend Class frmRemindMultipleEx
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Write-only entry point for the engine; its olApp is read by the follow-up and view-original
    ''' actions, so set it before the user can press those buttons.
    ''' </summary>
    Public WriteOnly Property engine() As ElnetoInterfaceEngine.IEngineAPI
        Set(ByVal Value As ElnetoInterfaceEngine.IEngineAPI)
            m_engine = Value
        End Set
    End Property

	''' <summary>
	''' Released in FormClosed; it is only read, never created, by this form.
	''' </summary>
	Private m_engine As ElnetoInterfaceEngine.IEngineAPI

	''' <summary>
	''' Declared WithEvents so that ItemChanged from the current display form refreshes this grid;
	''' reassigning the field moves the subscription to the new instance.
	''' </summary>
	Private WithEvents myFrmDisplayEx As frmDisplayEx
    Private WithEvents myFrmRemind As frmRemind

	''' <summary>
	''' Removes the selected reminders from the collection and the grid, without saving; the save
	''' happens in cmdOK_Click.
	''' </summary>
	Private Sub cmdDismiss_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDismiss.Click
		Dim r As Integer
		Dim sEmail, sSubject As String
		Dim rowVal As Integer

		On Error GoTo DismissErr

		' SelectedRows counts the selected rows, and SelectedRow(r) gives the grid row index of
		' the r-th selection.
		If grdReminders.SelectedRows >= 1 Then
			For r = (grdReminders.SelectedRows - 1) To 0 Step -1
				rowVal = grdReminders.SelectedRow(r)
				If rowVal > 0 Then 'firstrow is the header

					sEmail = grdReminders.TextMatrix(rowVal, enColumnMultiple.colEmail)
					sSubject = grdReminders.TextMatrix(rowVal, enColumnMultiple.colSubject)
                    ' The reminder is matched by email address and subject, not by the hidden
                    ' position column, because positions shift as items are removed.
                    Call m_reminderItems.RemoveBy(sEmail, sSubject)
                    grdReminders.RemoveItem(rowVal)
				End If
			Next r
			' Reschedules from the reduced collection so that a dismissed reminder can no longer
			' fire the timer.
			RemindTimer.SetNextTimer()
			' Rebuilding renumbers the hidden position column so that it matches the collection
			' again after the removals.
			FillGrid()
		End If

		Exit Sub

DismissErr: 
		Call YSUtil_MsgBox(("Error occurred.  Reason: " & Err.Description), MsgBoxResult.Ok, "FollowUpReminders.DelRowSelection")
		Err.Clear()
	End Sub

	''' <summary>
	''' Removes every data row and its reminder; like cmdDismiss, it leaves the save to OK.
	''' </summary>
	Private Sub cmdDismissAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDismissAll.Click

		On Error GoTo DismissAllErr

		Dim uniqId As Integer
		Dim sEmail, sSubject As String
		Dim r As Integer

		WriteToLog("frmRemindMultiple.cmdDismiss_All", "All overdue reminders were dismissed. ")
		' Runs from the last row down to 1 so that each RemoveItem only shifts rows already
		' visited; row 0 is the header.
		For r = (grdReminders.Rows - 1) To 1 Step -1
			uniqId = CInt(grdReminders.TextMatrix(r, enColumnMultiple.coluniqueid))
			sEmail = grdReminders.TextMatrix(r, enColumnMultiple.colEmail)
			sSubject = grdReminders.TextMatrix(r, enColumnMultiple.colSubject)
            ' Each removal goes by email and subject, the same key cmdDismiss uses.
            Call m_reminderItems.RemoveBy(sEmail, sSubject)
			grdReminders.RemoveItem(r)
		Next r
		' No FillGrid here, because the loop leaves only the header row and there is nothing to
		' renumber.
		RemindTimer.SetNextTimer()

		Exit Sub

DismissAllErr: 
		Call YSUtil_MsgBox(("Error occurred.  Reason: " & Err.Description), MsgBoxResult.Ok, "FollowUpReminders.DismissAll")

		Err.Clear()
	End Sub

	''' <summary>
	''' Persists any dismissals made in this session and closes the form.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

		On Error GoTo OKErr
        ' If SaveData raises, the handler shows the error and the form stays open, since Me.Close
        ' is skipped.
        m_reminderItems.SaveData()
        Me.Close()
		Exit Sub

OKErr: 
		Call YSUtil_MsgBox(("Error occurred.  Reason: " & Err.Description), MsgBoxResult.Ok, "FollowUpReminders.frmReminderMultiple.cmdOK")
	End Sub

	''' <summary>
	''' Moves each selected reminder's date to now plus the chosen interval, writes the new date
	''' into the grid, then saves, reschedules and closes.
	''' </summary>
	Private Sub cmdSnooze_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSnooze.Click
		Dim lCtr As Integer
        Dim lRow As Integer
        Dim snoozeRemind As CReminderItem
		Dim iAmount As Integer
		Dim sUnit As String
		Dim sDate As String
		Dim marker As Integer
		Dim uniqueid As Integer
		Dim lLoop, rowVal As Integer
		Dim spaceIndex As Integer

		On Error GoTo SnoozeErr

		WriteToLog("frmRemindMultiple.cmdSnooze_Click", "A reminder was snoozed for " & cboSnooze.Text)

		' With no selection the user is told and nothing is saved or rescheduled.
		If grdReminders.SelectedRows >= 1 Then
			'this first part will save the selected time for next time
			SaveSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "MRUSnoozeTime", cboSnooze.Text)

			' marker records the last step reached; the error handler prints it so that a failure
			' can be placed within this routine.
			marker = 2
			'this converts the user's selection from combo box to iAmount and sUnit
			spaceIndex = InStr(1, cboSnooze.Text, " ")
			' For "15 minutes", InStr returns 3 and Len is 10, so Right takes 10 - 3 = 7
			' characters, giving "minutes".
			sUnit = LCase(VB.Right(cboSnooze.Text, Len(cboSnooze.Text) - spaceIndex))
			marker = 4
			' For "15 minutes", Left takes 3 - 1 = 2 characters, giving 15. Text without a space
			' gives spaceIndex 0 and Left(text, -1) raises, so the handler reports marker 4.
			iAmount = CInt(VB.Left(cboSnooze.Text, spaceIndex - 1))
			marker = 5

			' Only the chosen reminders are changed; unselected rows keep their dates.
			For lCtr = 0 To (grdReminders.SelectedRows - 1)
				marker = 6
				lRow = grdReminders.SelectedRow(lCtr)
                WriteToLog("frmRemindMultiple.cmdSnooze_Click", "My Row = " & lRow)

				marker = 8
				' Column 0 holds the collection position written by FillGrid; a dismiss refills the grid.
				uniqueid = CInt(grdReminders.TextMatrix(lRow, enColumnMultiple.coluniqueid))

				marker = 10
                ' Item is given the 1-based position that FillGrid wrote into the hidden column,
                ' which is why that column must be current when this runs.
                snoozeRemind = m_reminderItems.Item(uniqueid)
				With snoozeRemind
					' The date is stored back as a string through CStr in the current culture, and
					' FillGrid reads it back with CDate.
					If sUnit = "minute" Or sUnit = "minutes" Then
						.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Minute, iAmount, Now))
					ElseIf sUnit = "hour" Or sUnit = "hours" Then 
						.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Hour, iAmount, Now))
					ElseIf sUnit = "day" Or sUnit = "days" Then 
						.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Day, iAmount, Now))
					ElseIf sUnit = "week" Or sUnit = "weeks" Then 
						' WeekOfYear adds whole weeks, so "2 weeks" is 14 days from now.
						.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.WeekOfYear, iAmount, Now))
					ElseIf sUnit = "month" Or sUnit = "months" Then 
						' Adding months clamps to the month's last day; for example, 31 January
						' plus 1 month gives the last day of February.
						.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Month, iAmount, Now))
					Else
						' An unknown unit exits on the first selected row before any reminder
						' changes, but the MRU setting above has already stored the text.
						MsgBox("The snooze time is not understood.  Please try again.", MsgBoxStyle.OkOnly, "Follow Up Reminders")
						Exit Sub
					End If
				End With
				marker = 12
                ' Shows the new date in the row before the form closes.
                grdReminders.TextMatrix(lRow, enColumnMultiple.colRem) = snoozeRemind.ReminderDate
                snoozeRemind = Nothing
			Next lCtr
		Else
            MsgBox("At least one row must be selected.", MsgBoxStyle.OkOnly, "Follow Up Reminders")
            Exit Sub
		End If
        ' Saving happens only after every selected row has been updated, so an error partway
        ' through leaves the collection unsaved.
        m_reminderItems.SaveData()
        RemindTimer.SetNextTimer()
        Me.Close()

		Exit Sub

SnoozeErr: 
		Call YSUtil_MsgBox(("Error occurred at line " & CStr(marker) & ".  Reason: " & Err.Description), MsgBoxResult.Ok, "FollowUpReminders.frmRemindMultiple.cmdSnooze")
	End Sub

    ''' <summary>
    ''' Each preset button writes its interval into the combo box and reuses cmdSnoozeAll_Click, so
    ''' the preset also becomes the remembered snooze time.
    ''' </summary>
    Private Sub cmdSnooze15Mins_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSnooze15Mins.Click

        cboSnooze.Text = "15 minutes"
        cmdSnoozeAll_Click(sender, e)

    End Sub

    Private Sub cmdSnooze30Mins_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSnooze30Mins.Click

        cboSnooze.Text = "30 minutes"
        cmdSnoozeAll_Click(sender, e)

    End Sub

    Private Sub cmdSnooze1Hour_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSnooze1Hour.Click

        cboSnooze.Text = "1 hour"
        cmdSnoozeAll_Click(sender, e)

    End Sub

    Private Sub cmdSnooze2Hours_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSnooze2Hours.Click

        cboSnooze.Text = "2 hours"
        cmdSnoozeAll_Click(sender, e)

    End Sub

    Private Sub cmdSnooze1Day_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSnooze1Day.Click

        cboSnooze.Text = "1 day"
        cmdSnoozeAll_Click(sender, e)

    End Sub

    Private Sub cmdSnooze2Days_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSnooze2Days.Click

        cboSnooze.Text = "2 days"
        cmdSnoozeAll_Click(sender, e)

    End Sub

    Private Sub cmdSnooze1Week_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSnooze1Week.Click

        cboSnooze.Text = "1 week"
        cmdSnoozeAll_Click(sender, e)

    End Sub

    Private Sub cmdSnooze2Weeks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSnooze2Weeks.Click

        cboSnooze.Text = "2 weeks"
        cmdSnoozeAll_Click(sender, e)

    End Sub

	''' <summary>
	''' Same parsing and date arithmetic as cmdSnooze_Click, applied to every data row instead of
	''' the selection.
	''' </summary>
	Private Sub cmdSnoozeAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSnoozeAll.Click
		Dim i As Integer
		Dim lRow As Integer
        Dim snoozeRemind As CReminderItem
		Dim iAmount As Integer
		Dim sUnit As String
		Dim sDate As String
		Dim marker As Integer
		Dim uniqueid As Integer
		Dim spaceIndex As Integer

		On Error GoTo SnoozeAllErr

		WriteToLog("frmRemindMultiple.cmdSnooze_Click", "All reminders were snoozed for " & cboSnooze.Text)

		'this first part will save the selected time for next time
		SaveSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "MRUSnoozeTime", cboSnooze.Text)

  
		' The markers match those in cmdSnooze_Click, so a reported step means the same in both
		' handlers.
		marker = 2
		'this converts the user's selection from combo box to iAmount and sUnit
		spaceIndex = InStr(1, cboSnooze.Text, " ")
		sUnit = LCase(VB.Right(cboSnooze.Text, Len(cboSnooze.Text) - spaceIndex))
		marker = 4
		iAmount = CInt(VB.Left(cboSnooze.Text, spaceIndex - 1))
		marker = 5

		' Starts at 1 to skip the header row; an empty grid runs no iterations but still saves,
		' reschedules and closes.
		For lRow = 1 To (grdReminders.Rows - 1)
			marker = 6
            WriteToLog("frmRemindMultiple.cmdSnooze_Click", "My Row = " & lRow)

            marker = 8
            ' The hidden column holds the collection position written by FillGrid.
            uniqueid = CInt(grdReminders.TextMatrix(lRow, enColumnMultiple.coluniqueid))
            WriteToLog("frmRemindMultiple.cmdSnooze_Click", "My Unique ID = " & uniqueid)

			marker = 10
            ' Fetches by position, so the grid must not have been reordered since the last
            ' FillGrid.
            snoozeRemind = m_reminderItems.Item(uniqueid)
			With snoozeRemind
				
				If sUnit = "minute" Or sUnit = "minutes" Then
					.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Minute, iAmount, Now))
                ElseIf sUnit = "hour" Or sUnit = "hours" Then
					.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Hour, iAmount, Now))
                ElseIf sUnit = "day" Or sUnit = "days" Then
					.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Day, iAmount, Now))
                ElseIf sUnit = "week" Or sUnit = "weeks" Then
					' One week is seven days, for example "1 week" from a Monday 09:00 gives the
					' next Monday 09:00.
					.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.WeekOfYear, iAmount, Now))
                ElseIf sUnit = "month" Or sUnit = "months" Then
					' Month addition clamps to month end, as in cmdSnooze_Click.
					.ReminderDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Month, iAmount, Now))
				Else
					' Leaves before any date has been changed, because every row sees the same
					' unit.
					MsgBox("The snooze time is not understood.  Please try again.", MsgBoxStyle.OkOnly, "Follow Up Reminders")
					Exit Sub
				End If
			End With
			marker = 12
			' Writes the new date into the grid before the collection is saved.
			grdReminders.TextMatrix(lRow, enColumnMultiple.colRem) = snoozeRemind.ReminderDate
            snoozeRemind = Nothing
		Next lRow
        marker = 14
        ' Saves once for all rows, then reschedules from the new dates.
        m_reminderItems.SaveData()
        RemindTimer.SetNextTimer()
        Me.Close()

		Exit Sub

SnoozeAllErr: 
		Call YSUtil_MsgBox(("Error occurred at line " & CStr(marker) & ".  Reason: " & Err.Description), MsgBoxResult.Ok, "FollowUpReminders.frmRemindMultiple.cmdSnoozeAll")
	End Sub

    ''' <summary>
    ''' For each selected row, opens the original mail if it can be found, forwards it (or starts a
    ''' blank mail), addresses it and shows it to the user.
    ''' </summary>
    Private Sub cmdCreateFollowUpEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateFollowUpEmail.Click

        ' This subroutine will create a new follow-up email for each reminder selected from the
        ' list of reminders.  To do so, it will open the emails from their entryIDs,
        ' forward the selected emails to the email address from which we want to create the 
        ' follow-up email, give it the reminder's subject and display the follow-up (forwarded) email.

        Dim originalItem As Outlook.MailItem
        Dim followUpItem As Outlook.MailItem
        Dim r As Integer
        Dim emailAddress As String
        Dim origSubject As String
        Dim rowVal As Integer

        On Error GoTo setErr

        ' With no selection the user gets a message and Outlook is not touched.
        If grdReminders.SelectedRows >= 1 Then
            Dim olApp As Outlook.Application
            Dim olNamespace As Outlook.NameSpace
            ' Requires the engine property to be set; the MAPI namespace is used for the item
            ' lookups.
            olApp = m_engine.olApp
            olNamespace = olApp.GetNamespace("MAPI")

            'create a new follow-up email for each of the selected reminders
            For r = (grdReminders.SelectedRows - 1) To 0 Step -1
                rowVal = grdReminders.SelectedRow(r)
                If rowVal > 0 Then 'firstrow is the header
                    emailAddress = grdReminders.TextMatrix(rowVal, enColumnMultiple.colEmail)
                    origSubject = grdReminders.TextMatrix(rowVal, enColumnMultiple.colSubject)


                    'first get the original email so that we can forward it to the follow-up
                    ' email recipient's address
                    Dim thisReminder As CReminderItem = m_reminderItems.FindEx(emailAddress, origSubject)
                    ' Resume Next covers only the two lookups; the handler is restored right after
                    ' them. If the first lookup fails, originalItem is still Nothing (it is cleared at
                    ' the end of each pass), so the second lookup runs.
                    On Error Resume Next
                    originalItem = CType(olNamespace.GetItemFromID(thisReminder.EntryId), Outlook.MailItem)
                    If originalItem Is Nothing Then
                        'The item was not found in the default store or in the Deleted store.  Try Archive.
                        originalItem = CType(olNamespace.GetItemFromID(thisReminder.EntryId, thisReminder.StoreId), Outlook.MailItem)
                    End If
                    On Error GoTo setErr
                    thisReminder = Nothing
                    ' When neither lookup succeeds, including when the item is not a MailItem and
                    ' CType fails, a blank new mail is used instead of a forward.
                    If originalItem Is Nothing Then
                        followUpItem = olApp.CreateItem(Outlook.OlItemType.olMailItem)
                    Else
                        ' Forward returns a new item carrying the original body and attachments.
                        followUpItem = originalItem.Forward
                    End If

                    'The message gets forwarded to the follow-up email recipient
                    'and the follow-up email is completed.
                    Dim safeItem As Redemption.SafeMailItem
                    ' Created by ProgID at run time. If the ProgID is not registered, setErr shows
                    ' the error.
                    safeItem = CreateObject("SSOutlook.SSSafeMailItem")
                    ' The wrapper object is created through its ProgID at run time and wraps the
                    ' follow-up item before the recipient and subject are set through it.
                    safeItem.Item = followUpItem
                    ' The reminder's email address becomes the recipient of the follow-up.
                    safeItem.Recipients.Add(emailAddress)

                    'put the reminder's subject on the email
                    safeItem.Subject = origSubject
                    'and display the newly-created follow-up email
                    safeItem.Display()

                    'then release the memory pieces from the safeItem object
                    safeItem = Nothing
                    ' These are cleared on each pass, so the next row's Nothing check sees only
                    ' its own lookup.
                    originalItem = Nothing
                    followUpItem = Nothing
                End If
            Next r
            olNamespace = Nothing
            olApp = Nothing
        Else
            MsgBox("At least one row must be selected.", MsgBoxStyle.OkOnly, "Follow Up Reminders")
        End If

        Exit Sub

' An error stops the loop, so any remaining selected rows get no follow-up mail.
setErr:
        Call YSUtil_MsgBox(("Error occurred.  Reason: " & Err.Description), MsgBoxStyle.OkOnly, "FollowUpReminders.frmViewReminders.CreateFollowUpEmail")
        originalItem = Nothing
        Err.Clear()
        Exit Sub
    End Sub

	''' <summary>
	''' Opens the original mail for each selected row.
	''' </summary>
	Private Sub cmdViewOriginal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewOriginal.Click
		ViewOriginalEmail()
	End Sub

    Private Sub Form_Terminate()
        WriteToLog("frmRemindMultipleEx.Form_Terminate", "Terminate called")
	End Sub

    ''' <summary>
    ''' Stores the window's position and size in the user settings under the FollowUpReminders
    ''' section.
    ''' </summary>
    Private Sub frmRemindMultipleEx_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Save the user's settings so we can show them the next time they see the window

        SaveSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "RemindMultipleLeft", CStr(Me.Left))
        SaveSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "RemindMultipleTop", CStr(Me.Top))
        SaveSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "RemindMultipleWidth", CStr(Me.Width))
        SaveSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "RemindMultipleHeight", CStr(Me.Height))
    End Sub

	''' <summary>
	''' Drops the form and engine references so that the WithEvents subscriptions end with this
	''' form.
	''' </summary>
	Private Sub frmRemindMultiple_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error GoTo FormClosedErr

        WriteToLog("frmRemindMultipleEx.Form_Unload", "Unload called")
		myFrmDisplayEx = Nothing
		myFrmRemind = Nothing
        m_engine = Nothing

		Exit Sub

FormClosedErr:
        Call YSUtil_MsgBox(("Error occurred.  Reason: " & Err.Description), MsgBoxResult.Ok, "FollowUpReminders.frmRemindMultipleEx.Form_Unload")

        Err.Clear()
    End Sub

	''' <summary>
	''' Builds the colour styles, fills the grid, prepares the snooze list, optionally plays a sound
	''' and sets tooltips, in that order.
	''' </summary>
	Private Sub frmRemindMultiple_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load

        Dim myStyle As C1.Win.C1FlexGrid.CellStyle
		Dim sSound As String
		Dim iPlaySound As Integer

		On Error GoTo LoadErr
		' Created here so that ItemChanged from these forms reaches the handlers below.
		myFrmDisplayEx = New frmDisplayEx
		myFrmRemind = New frmRemind


        ' Style names must match the sColor strings that FillGrid looks up; an unknown name gives
        ' Nothing, which FillGrid skips.
        myStyle = grdReminders.Styles.Add("Red")
		myStyle.ForeColor = Color.Red
		myStyle = Nothing
        ' Each Bold variant is based on a style named CustomStyle1 and only its fore colour is
        ' changed.
        myStyle = grdReminders.Styles.Add("RedBold", "CustomStyle1")
		myStyle.ForeColor = Color.Red
		myStyle = Nothing

        myStyle = grdReminders.Styles.Add("OrangeRed")
		myStyle.ForeColor = Color.OrangeRed
		myStyle = Nothing
        myStyle = grdReminders.Styles.Add("OrangeRedBold", "CustomStyle1")
		myStyle.ForeColor = Color.OrangeRed
		myStyle = Nothing

        myStyle = grdReminders.Styles.Add("Gold")
		myStyle.ForeColor = Color.Gold
		myStyle = Nothing
        myStyle = grdReminders.Styles.Add("GoldBold", "CustomStyle1")
		myStyle.ForeColor = Color.Gold
		myStyle = Nothing

        myStyle = grdReminders.Styles.Add("ForestGreen")
		myStyle.ForeColor = Color.ForestGreen
		myStyle = Nothing
        myStyle = grdReminders.Styles.Add("ForestGreenBold", "CustomStyle1")
		myStyle.ForeColor = Color.ForestGreen
		myStyle = Nothing

        myStyle = grdReminders.Styles.Add("Teal")
		myStyle.ForeColor = Color.Teal
		myStyle = Nothing
        myStyle = grdReminders.Styles.Add("TealBold", "CustomStyle1")
		myStyle.ForeColor = Color.Teal
		myStyle = Nothing

        myStyle = grdReminders.Styles.Add("Blue")
		myStyle.ForeColor = Color.Blue
		myStyle = Nothing
        myStyle = grdReminders.Styles.Add("BlueBold", "CustomStyle1")
		myStyle.ForeColor = Color.Blue
		myStyle = Nothing

        myStyle = grdReminders.Styles.Add("Purple")
		myStyle.ForeColor = Color.Purple
		myStyle = Nothing
        myStyle = grdReminders.Styles.Add("PurpleBold", "CustomStyle1")
		myStyle.ForeColor = Color.Purple
		myStyle = Nothing

        myStyle = grdReminders.Styles.Add("Black")
		myStyle.ForeColor = Color.Black
		myStyle = Nothing
        myStyle = grdReminders.Styles.Add("BlackBold", "CustomStyle1")
		myStyle.ForeColor = Color.Black
		myStyle = Nothing

		' Runs after the styles exist, because FillGrid applies them by name.
		FillGrid()

        ' Every entry is "<number> <unit>", the form that the snooze handlers split at the first
        ' space.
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
        ' Restores the last snooze time used, or "5 minutes" when none has been saved.
        cboSnooze.Text = GetSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "MRUSnoozeTime", "5 minutes")

		Me.Text = "Follow Up Reminder Alarms"


		' The setting is read as an integer; any non-zero value counts as true in the If below.
		iPlaySound = CInt(GetSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "PlaySoundWanted", "0"))
		If iPlaySound Then
			sSound = GetSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "WAVFilePathName", "")
			If sSound <> "" Then
				' Plays the WAV file in the background, so loading continues while it sounds.
				My.Computer.Audio.Play(sSound)
			End If
		End If

        'Set up the remind form with it's auto size properties.
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowOnly
        ' GrowOnly lets the form enlarge to fit its controls but never shrink below its designed
        ' size.
        Me.AutoSize = True

        'Enable def layout - use default settings from resource file
        Me.C1SizerLight1.Enabled = True

        ' Brings the alarm window forward after it has been laid out.
        TopLevel = True
        Me.Refresh()
        Activate()

        'set tooltips for the buttons
        Dim oToolTip As New System.Windows.Forms.ToolTip
        oToolTip.SetToolTip(Me.cmdSnooze15Mins, "Snooze all reminders for 15 minutes")
        oToolTip.SetToolTip(Me.cmdSnooze30Mins, "Snooze all reminders for 30 minutes")
        oToolTip.SetToolTip(Me.cmdSnooze1Hour, "Snooze all reminders for 1 hour")
        oToolTip.SetToolTip(Me.cmdSnooze2Hours, "Snooze all reminders for 2 hours")
        oToolTip.SetToolTip(Me.cmdSnooze1Day, "Snooze all reminders for 1 day")
        oToolTip.SetToolTip(Me.cmdSnooze2Days, "Snooze all reminders for 2 days")
        oToolTip.SetToolTip(Me.cmdSnooze1Week, "Snooze all reminders for 1 week")
        oToolTip.SetToolTip(Me.cmdSnooze2Weeks, "Snooze all reminders for 2 weeks")

        ' This repeats the two-week tooltip and simply overwrites it with the same text.
        oToolTip.SetToolTip(Me.cmdSnooze2Weeks, "Snooze all reminders for 2 weeks")
        oToolTip.SetToolTip(Me.cmdSnooze, "Snooze the selected reminders")
        oToolTip.SetToolTip(Me.cmdSnoozeAll, "Snooze all reminders")
        oToolTip.SetToolTip(Me.cboSnooze, "Set the snooze time")
        oToolTip.SetToolTip(Me.cmdDismiss, "Delete the selected reminders")
        oToolTip.SetToolTip(Me.cmdDismissAll, "Delete all reminders")
        oToolTip.SetToolTip(Me.cmdCreateFollowUpEmail, "Send follow up emails")
        oToolTip.SetToolTip(Me.cmdViewOriginal, "View the selected original emails")

        Exit Sub

LoadErr: 
		Call YSUtil_MsgBox(("Error occurred.  Reason: " & Err.Description), MsgBoxStyle.OkOnly, "FollowUpReminders.RemindMultipleEx.Load")
	End Sub

	''' <summary>
	''' A change made in the display form may move or remove reminders, so the grid and timer are
	''' rebuilt.
	''' </summary>
	Private Sub myFrmDisplayEx_ItemChanged() Handles myFrmDisplayEx.ItemChanged
        FillGrid()
        RemindTimer.SetNextTimer()
	End Sub

    ''' <summary>
    ''' Same refresh as for the display form: rebuild the grid, then reschedule.
    ''' </summary>
    Private Sub myFrmRemind_ItemChanged() Handles myFrmRemind.ItemChanged
        WriteToLog("frmViewReminders.myFrmRemind_ItemChanged", "Item changed event received")
        FillGrid()
        RemindTimer.SetNextTimer()
    End Sub

	''' <summary>
	''' Resets the grid to the header row and sets up the six columns in enColumnMultiple order.
	''' </summary>
	Private Sub InitializeGrid()

		' Clears only user data, leaving styles and layout in place.
		grdReminders.Clear(C1.Win.C1FlexGrid.ClearFlags.UserData)
		' Setting Rows to 1 drops every data row and keeps the header.
		grdReminders.Rows = 1
		grdReminders.Row = 0
		grdReminders.Col = enColumnMultiple.coluniqueid
		' The position column is hidden and has width 0; the snooze handlers still read it.
		grdReminders.ColumnCollection(enColumnMultiple.coluniqueid).Width = 0
        grdReminders.ColumnCollection(enColumnMultiple.coluniqueid).DataType = GetType(String)
        grdReminders.ColumnCollection(enColumnMultiple.coluniqueid).Name = "ID"
        grdReminders.ColumnCollection(enColumnMultiple.coluniqueid).Caption = "ID"
        grdReminders.ColumnCollection(enColumnMultiple.coluniqueid).AllowEditing = False
        grdReminders.ColumnCollection(enColumnMultiple.coluniqueid).Visible = False


		grdReminders.Col = enColumnMultiple.colEmail
		grdReminders.ColumnCollection(enColumnMultiple.colEmail).Width = 200
        grdReminders.ColumnCollection(enColumnMultiple.colEmail).DataType = GetType(String)
        grdReminders.ColumnCollection(enColumnMultiple.colEmail).Name = "Email Address"
        grdReminders.ColumnCollection(enColumnMultiple.colEmail).Caption = "Email Address"
        grdReminders.ColumnCollection(enColumnMultiple.colEmail).AllowEditing = False
		grdReminders.ColumnCollection(enColumnMultiple.colEmail).Visible = True

		grdReminders.Col = enColumnMultiple.colSent
		grdReminders.ColumnCollection(enColumnMultiple.colSent).Width = 60
        grdReminders.ColumnCollection(enColumnMultiple.colSent).DataType = GetType(DateTime)
        grdReminders.ColumnCollection(enColumnMultiple.colSent).Name = "Sent Date"
        grdReminders.ColumnCollection(enColumnMultiple.colSent).Caption = "Sent Date"
        grdReminders.ColumnCollection(enColumnMultiple.colSent).AllowEditing = False
		grdReminders.ColumnCollection(enColumnMultiple.colSent).Visible = True

		grdReminders.Col = enColumnMultiple.colRem
		grdReminders.ColumnCollection(enColumnMultiple.colRem).Width = 80
        grdReminders.ColumnCollection(enColumnMultiple.colRem).DataType = GetType(DateTime)
        grdReminders.ColumnCollection(enColumnMultiple.colRem).Name = "Reminder Date"
        grdReminders.ColumnCollection(enColumnMultiple.colRem).Caption = "Reminder Date"
        grdReminders.ColumnCollection(enColumnMultiple.colRem).AllowEditing = False
		grdReminders.ColumnCollection(enColumnMultiple.colRem).Visible = True

		grdReminders.Col = enColumnMultiple.colSubject
		grdReminders.ColumnCollection(enColumnMultiple.colSubject).Width = 180
        grdReminders.ColumnCollection(enColumnMultiple.colSubject).DataType = GetType(String)
        grdReminders.ColumnCollection(enColumnMultiple.colSubject).Name = "Subject"
        grdReminders.ColumnCollection(enColumnMultiple.colSubject).Caption = "Subject"
        grdReminders.ColumnCollection(enColumnMultiple.colSubject).AllowEditing = False
		grdReminders.ColumnCollection(enColumnMultiple.colSubject).Visible = True

		grdReminders.Col = enColumnMultiple.colnote
		grdReminders.ColumnCollection(enColumnMultiple.colnote).Width = 180
        grdReminders.ColumnCollection(enColumnMultiple.colnote).DataType = GetType(String)
        grdReminders.ColumnCollection(enColumnMultiple.colnote).Name = "Notes"
        grdReminders.ColumnCollection(enColumnMultiple.colnote).Caption = "Notes"
        grdReminders.ColumnCollection(enColumnMultiple.colnote).AllowEditing = False
		grdReminders.ColumnCollection(enColumnMultiple.colnote).Visible = True

		' Lets the notes column take up any remaining width.
		grdReminders.ExtendLastCol = True
	End Sub

    ''' <summary>
    ''' Rebuilds the grid from m_reminderItems, showing only reminders due by one minute from now,
    ''' each coloured by its stored colour, and sets the window title from m_nextTimer.
    ''' </summary>
    Public Sub FillGrid()
        Dim r As Integer
        Dim sColor As String
        Dim myRange As C1.Win.C1FlexGrid.CellRange
        Dim myCellStyle As CellStyle
        'Added these two variables to avoid assigning the values from their corresponding methods
        'for structures that we use to compare the DateTime objects.  An assignment consumes the 
        'period of time with which we are dealing and affects accuracy.  Assignments slow us down.
        Dim reminderDate As DateTime
        Dim dateNow As Date
        Dim marker As Integer
        Dim bIsBold As Boolean
        Dim theReminder As CReminderItem
        Dim nextReminderTime As String
        Dim outputRowCount As Integer

        On Error GoTo Err_Handler
        'clearing up the rows after the load
        marker = 2
        InitializeGrid()

        marker = 4
        If Not m_reminderItems Is Nothing Then
            'Next reminder time
            dateNow = DateAdd(Microsoft.VisualBasic.DateInterval.Second, 60, Now())
            ' The collection is 1-based, and r is written into the hidden column so that snooze
            ' can fetch the same item by position.
            For r = 1 To m_reminderItems.Count
                theReminder = m_reminderItems.Item(r)
                marker = 6
                ' The stored date string is parsed with CDate; a failure jumps to the handler with
                ' marker 6 and leaves the rows added so far.
                reminderDate = CDate(theReminder.ReminderDate)

                WriteToLog("FillGrid", "To see in grid theReminderDate: " _
                    & reminderDate.ToString & " <= dateNow: " & dateNow.ToString)

                ' The cut-off is one minute ahead, so with now at 10:00:00 a reminder for 10:00:45
                ' is listed and one for 10:01:30 is not.
                If reminderDate <= dateNow Then
                    ' The tab-separated fields fill the columns in enumeration order, starting
                    ' with the position r.
                    grdReminders.AddItem(CStr(r) & vbTab & _
                     theReminder.EmailAddress & vbTab & _
                     theReminder.SentDate & vbTab & _
                     theReminder.ReminderDate & vbTab & _
                     theReminder.Subject & vbTab & _
                     theReminder.Note)

                    ' bIsBold is set to False here and nothing shown changes it, so only the plain
                    ' colour styles are chosen.
                    bIsBold = False
                    'I guess we have to check all the beloved colours of mine
                    'I guess we are using only the freaking RGB colors and your bloody OLE colors won't suffice
                    sColor = ""
                    ' The stored OLE colour is converted and compared against the eight named
                    ' colours; any other colour leaves sColor empty and the row keeps the default
                    ' style.
                    If (ColorTranslator.FromOle(theReminder.Color) = Color.Red) Then
                        If bIsBold Then sColor = "RedBold" Else sColor = "Red"
                    ElseIf ColorTranslator.FromOle(theReminder.Color) = Color.OrangeRed Then
                        If bIsBold Then sColor = "OrangeRedBold" Else sColor = "OrangeRed"
                    ElseIf ColorTranslator.FromOle(theReminder.Color) = Color.Gold Then
                        If bIsBold Then sColor = "GoldBold" Else sColor = "Gold"
                    ElseIf ColorTranslator.FromOle(theReminder.Color) = Color.ForestGreen Then
                        If bIsBold Then sColor = "ForestGreenBold" Else sColor = "ForestGreen"
                    ElseIf ColorTranslator.FromOle(theReminder.Color) = Color.Teal Then
                        If bIsBold Then sColor = "TealBold" Else sColor = "Teal"
                    ElseIf ColorTranslator.FromOle(theReminder.Color) = Color.Blue Then
                        If bIsBold Then sColor = "BlueBold" Else sColor = "Blue"
                    ElseIf ColorTranslator.FromOle(theReminder.Color) = Color.Purple Then
                        If bIsBold Then sColor = "PurpleBold" Else sColor = "Purple"
                    ElseIf ColorTranslator.FromOle(theReminder.Color) = Color.Black Then
                        If bIsBold Then sColor = "BlackBold" Else sColor = "Black"
                    End If

                    If sColor <> "" Then
                        marker = 7
                        ' The range covers columns 0 to 5 of the row just appended, the last row
                        ' of the grid.
                        myRange = grdReminders.GetCellRange(grdReminders.Rows - 1, enColumnMultiple.coluniqueid, grdReminders.Rows - 1, enColumnMultiple.colnote)

                        ' Looks the style up by the name created in the Load handler.
                        myCellStyle = grdReminders.Styles.Item(sColor)
                        If Not myCellStyle Is Nothing Then
                            myRange.Style = myCellStyle
                        End If
                        myCellStyle = Nothing
                        myRange = Nothing 'release the memory pieces
                    End If
                End If

                theReminder = Nothing 'release the memory pieces
            Next r
            marker = 8
            ' m_nextTimer is shared state; an empty value shows "None" in the title.
            If m_nextTimer = "" Then
                Me.Text = "Pending Reminders (Next Reminder: None)"
            Else
                Me.Text = "Pending Reminders (Next Reminder: " & m_nextTimer & ")"
            End If
            marker = 10
        End If

        Exit Sub

Err_Handler:
        ' The marker shows how far the rebuild got before the error.
        Call YSUtil_MsgBox(("Error occurred at line " & marker & ".  Reason: " & Err.Description), MsgBoxStyle.OkOnly, "FollowUpReminders.frmRemindMultipleEx.FillGrid")
        Err.Clear()

    End Sub

	''' <summary>
	''' Opens a display form for the reminder in the current row; row 0 is the header and is
	''' ignored.
	''' </summary>
	Private Sub grdReminders_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdReminders.DoubleClick

        Dim mySelectionRow, myReminderInstance As Integer
        Dim myFrmDisplay As frmDisplayEx
        Dim sEmail, sSubject As String
        Dim myReminder As CReminderItem

		On Error GoTo DblClickErr

		If grdReminders.Row > 0 Then

            ' A new display form is made for each double-click.
            myFrmDisplay = New frmDisplayEx

            myFrmDisplay.MyNextReminderTime = m_nextTimer
            
            sEmail = grdReminders.TextMatrix(grdReminders.Row, enColumnMultiple.colEmail)
			sSubject = grdReminders.TextMatrix(grdReminders.Row, enColumnMultiple.colSubject)
            ' The reminder is found by email and subject, the same key that the dismiss handlers
            ' use.
            myReminder = m_reminderItems.FindEx(sEmail, sSubject)
            myFrmDisplay.MyReminderInstance = myReminder
            myFrmDisplay.CalledFrom = "RemindMultiple"
            'changed myfrmdisplayex.show to a myfrmdisplay.show and added the code below so
            'that we don't roll out any new forms with each double-click and do it cautiously (not smart).
            If Not myFrmDisplayEx Is Nothing Then myFrmDisplayEx = Nothing
            ' Only the newest display form is held WithEvents, so only its ItemChanged refreshes
            ' this grid.
            myFrmDisplayEx = myFrmDisplay
            myFrmDisplay.Show()
            myReminder = Nothing
		End If
		Exit Sub

DblClickErr: 
        Call YSUtil_MsgBox(("Error occurred.  Reason: " & Err.Description), MsgBoxStyle.OkOnly, "FollowUpReminders.frmRemindMultiple.DblClick")
	End Sub

	''' <summary>
	''' Delete-key path; it removes reminders like cmdDismiss_Click but does not reschedule the
	''' timer.
	''' </summary>
	Private Sub DelRowSelection()

		On Error GoTo DelRowErr
		Dim r As Integer
		Dim sEmail, sSubject As String
		Dim rowVal As Integer

		If grdReminders.SelectedRows >= 1 Then
            ' Header row 0 is skipped; each removal goes by email and subject.
            For r = (grdReminders.SelectedRows - 1) To 0 Step -1
                rowVal = grdReminders.SelectedRow(r)
                If rowVal > 0 Then  'firstrow is the header
                    sEmail = grdReminders.TextMatrix(rowVal, enColumnMultiple.colEmail)
                    sSubject = grdReminders.TextMatrix(rowVal, enColumnMultiple.colSubject)
                    Call m_reminderItems.RemoveBy(sEmail, sSubject)
                    grdReminders.RemoveItem(rowVal)
                End If
            Next r
            ' Refills so that the hidden position column matches the shrunken collection.
            FillGrid()
        End If

		Exit Sub
DelRowErr: 
		Call YSUtil_MsgBox(("Error occurred.  Reason: " & Err.Description), MsgBoxResult.Ok, "FollowUpReminders.frmRemindMultipleEx.DelRowSelection")
		Err.Clear()
		Exit Sub
	End Sub

    ''' <summary>
    ''' Opens each selected reminder's original mail; a reminder whose mail cannot be found is only
    ''' logged.
    ''' </summary>
    Private Sub ViewOriginalEmail()

        Dim originalItem As Outlook.MailItem
        Dim r As Integer
        Dim rowVal As Integer
        Dim marker As Integer
        Dim sEmail, sSubject As String
        Dim olApp As Outlook.Application
        Dim olNamespace As Outlook.NameSpace
        Dim thisReminder As CReminderItem

        On Error GoTo ViewOriginalErr

        'make sure an entry on our list is selected
        If grdReminders.SelectedRows >= 1 Then
            marker = 2
            ' Requires the engine property to be set before this runs.
            olApp = m_engine.olApp
            olNamespace = olApp.GetNamespace("MAPI")
            'view the originals for each of the selected reminders
            For r = (grdReminders.SelectedRows - 1) To 0 Step -1
                rowVal = grdReminders.SelectedRow(r)
                If rowVal > 0 Then 'firstrow is the header
                    marker = 4
                    sEmail = grdReminders.TextMatrix(rowVal, enColumnMultiple.colEmail)
                    sSubject = grdReminders.TextMatrix(rowVal, enColumnMultiple.colSubject)

                    marker = 6
                    thisReminder = m_reminderItems.FindEx(sEmail, sSubject)
                    On Error Resume Next
                    ' The first lookup uses the entry ID alone, and the second adds the store ID;
                    ' Resume Next keeps a failed lookup from reaching the handler.
                    originalItem = CType(olNamespace.GetItemFromID(thisReminder.EntryId), Outlook.MailItem)
                    If originalItem Is Nothing Then
                        'The item was not found in the default store or in the Deleted store.  Try Archive.
                        originalItem = CType(olNamespace.GetItemFromID(thisReminder.EntryId, thisReminder.StoreId), Outlook.MailItem)
                    End If
                    On Error GoTo ViewOriginalErr
                    ' A missing mail does not stop the loop; the remaining selected rows are still
                    ' opened.
                    If Not originalItem Is Nothing Then
                        originalItem.Display()
                    Else
                        'couldn't find the original item
                        WriteToLog("frmRemindMultipleEx.ViewOriginalEmail", "Could not find original email with entryId: " & thisReminder.EntryId)
                    End If

                    originalItem = Nothing
                    thisReminder = Nothing

                End If
            Next r
            olNamespace = Nothing
            olApp = Nothing
        Else
            MsgBox("At least one row must be selected.", MsgBoxStyle.OkOnly, "Follow Up Reminders")
        End If

        Exit Sub

ViewOriginalErr:
        Call YSUtil_MsgBox(("Error occurred at line " & CStr(marker) & ".  Reason: " & Err.Description), MsgBoxStyle.OkOnly, "FollowUpReminders.frmRemindMultipleEx.ViewOriginalEmail")
        originalItem = Nothing
        olNamespace = Nothing
        thisReminder = Nothing

        Err.Clear()
        Exit Sub
    End Sub

	''' <summary>
	''' The Delete key over the grid removes the selected reminders.
	''' </summary>
	Private Sub grdReminders_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdReminders.KeyDown
        'do delete processing when delete key was pressed over grid
        If e.KeyCode = Keys.Delete Then
            DelRowSelection()
        End If
	End Sub

	''' <summary>
	''' The order must match the tab-separated fields in FillGrid's AddItem and the grid's six
	''' columns.
	''' </summary>
	Public Enum enColumnMultiple
		''' <summary>
		''' Holds the 1-based position in m_reminderItems; the column is hidden.
		''' </summary>
		coluniqueid = 0
		colEmail = 1
		colSent = 2
		colRem = 3
		colSubject = 4
		colnote = 5
	End Enum
End Class
