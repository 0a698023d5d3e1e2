' Shows one reminder item for review and editing: its subject, its next reminder time, its note
' and its date and time. The caller sets MyReminderInstance, MyNextReminderTime and CalledFrom
' before the form loads, because Load reads all three. Colour picks are written to the item at
' once. OK writes the date, time and note back and raises ItemChanged. The window position and
' size are saved to the user's settings on every close and restored on the next Load. Closing also
' raises ItemChanged if the note was edited, then drops the item reference.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports ElnetoShared
Imports ElnetoShared.CYSUtil

Friend Class frmDisplayEx

	'##ModelId=39C8D9400328
	Public Event ItemChanged()

	Private m_reminderInstance As CReminderItem
	''' <summary>
	''' Free text shown as-is in lblNext; it is not parsed.
	''' </summary>
	Private m_nextReminderTime As String
	''' <summary>
	''' Only the exact value "Send" changes the OK button's caption; any other value, including
	''' empty, gives "Ok".
	''' </summary>
	Private m_calledFrom As String
	''' <summary>
	''' Set by any note edit after Load has finished filling the form; FormClosed uses it to decide
	''' whether to raise ItemChanged.
	''' </summary>
	Private m_isDirty As Boolean

	Private Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As Integer) As Integer

    Public Property CalledFrom() As String
        Get
            Return m_calledFrom
        End Get
        Set(ByVal Value As String)
            m_calledFrom = Value
        End Set
    End Property

    '##ModelId=39C826AA0157
    Public WriteOnly Property MyReminderInstance() As CReminderItem

        Set(ByVal Value As CReminderItem)
            m_reminderInstance = Value
        End Set
    End Property

    '##ModelId=39C826AB02F5
    Public WriteOnly Property MyNextReminderTime() As String

        Set(ByVal Value As String)
            m_nextReminderTime = Value
        End Set
    End Property

    '##ModelId=39C8D94100AB
    Private Sub PictureBoxRed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxRed.Click
        ' The item keeps its colour as an OLE integer. Reading it back through FromOle makes the
        ' note text show exactly what the item now holds. The change takes effect before OK, so
        ' Cancel does not undo it.
        m_reminderInstance.Color = ColorTranslator.ToOle(Color.Red)
        txtNote.ForeColor = ColorTranslator.FromOle(m_reminderInstance.Color)
    End Sub

    '##ModelId=39C8D94100E6
    Private Sub PictureBoxOrangeRed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxOrangeRed.Click
        m_reminderInstance.Color = ColorTranslator.ToOle(Color.OrangeRed)
        txtNote.ForeColor = ColorTranslator.FromOle(m_reminderInstance.Color)
    End Sub

    '##ModelId=39C8D9420132
    Private Sub PictureBoxGold_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxGold.Click
        m_reminderInstance.Color = ColorTranslator.ToOle(Color.Gold)
        txtNote.ForeColor = ColorTranslator.FromOle(m_reminderInstance.Color)
    End Sub

    '##ModelId=39C8D942016C
    Private Sub PictureBoxForestGreen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxForestGreen.Click
        m_reminderInstance.Color = ColorTranslator.ToOle(Color.ForestGreen)
        txtNote.ForeColor = ColorTranslator.FromOle(m_reminderInstance.Color)
    End Sub

    '##ModelId=39C8D95A0217
    Private Sub PictureBoxTeal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxTeal.Click
        m_reminderInstance.Color = ColorTranslator.ToOle(Color.Teal)
        txtNote.ForeColor = ColorTranslator.FromOle(m_reminderInstance.Color)
    End Sub

    '##ModelId=39C8D95A0321
    Private Sub PictureBoxBlue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxBlue.Click
        m_reminderInstance.Color = ColorTranslator.ToOle(Color.Blue)
        txtNote.ForeColor = ColorTranslator.FromOle(m_reminderInstance.Color)
    End Sub

    '##ModelId=39C8D95A03A5
    Private Sub PictureBoxPurple_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxPurple.Click
        m_reminderInstance.Color = ColorTranslator.ToOle(Color.Purple)
        txtNote.ForeColor = ColorTranslator.FromOle(m_reminderInstance.Color)
    End Sub

    '##ModelId=39C8D95D0321
    Private Sub PictureBoxBlack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxBlack.Click
        m_reminderInstance.Color = ColorTranslator.ToOle(Color.Black)
        txtNote.ForeColor = ColorTranslator.FromOle(m_reminderInstance.Color)
    End Sub

    '##ModelId=39C8D4D30157
    Private Sub cmdChangeColors_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChangeColors.Click

        ' ErrRtn sits directly before End Sub, so any error here ends the handler without a
        ' message.
        On Error GoTo ErrRtn
        With ColorDialog1
            .SolidColorOnly = True
            .AllowFullOpen = False
            .AnyColor = True
            ' Cancel leaves the colour as it was.
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With

        m_reminderInstance.Color = ColorTranslator.ToOle(ColorDialog1.Color)
        txtNote.ForeColor = ColorTranslator.FromOle(m_reminderInstance.Color)
ErrRtn:
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub

	'##ModelId=39C8D4D3016D
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click

		On Error GoTo ErrorHandler
		Dim dte As System.DateTime

		Dim dteString As String
		Dim timeString As String
		Dim pos As Integer

		If Not m_reminderInstance Is Nothing Then

			' set the data in the SColl to our instance
			dte = DatePicker.Value
			' The date string and the time string are built separately so that the date comes from
			' DatePicker and the time from TimePicker.
			dteString = CStr(dte.Date)
			timeString = CStr(TimePicker.Value)
			' InStr is 1-based, while Substring takes a 0-based start. Using pos directly
			' therefore starts just past the first space. For example, a space at position 10
			' gives Substring(10), which keeps "2:30:00 PM". With no space, pos is 0 and the whole
			' string is kept.
			pos = InStr(timeString, " ")
			timeString = timeString.Substring(pos)

			' Stored as date, a space, then time; Load turns this string back into a value with
			' CDate.
			m_reminderInstance.ReminderDate = dteString & " " & timeString
			m_reminderInstance.Note = txtNote.Text

			' Editing the note also set m_isDirty, so FormClosed raises ItemChanged a second time
			' after this Close.
			RaiseEvent ItemChanged()

		End If

		Close()
		Exit Sub

' Close is skipped on error, so the form stays open after the message.
ErrorHandler: CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "frmDisplayEx.Ok")

	End Sub

    Private Sub frmDisplayEx_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error GoTo ErrorHandler

        ' The form is filled from m_reminderInstance, so MyReminderInstance must be set first. If
        ' it is Nothing, the error handler shows a message and the form opens mostly empty.
        Globals.WriteToLog("frmDisplayEx.Form_Load", "Loading...")

        lblSubject.Text = m_reminderInstance.Subject
        lblNext.Text = m_nextReminderTime
        txtNote.ForeColor = ColorTranslator.FromOle(m_reminderInstance.Color)
        txtNote.Text = m_reminderInstance.Note

        If m_calledFrom = "Send" Then
            cmdOk.Text = "&Send"
        Else
            cmdOk.Text = "&Ok"
        End If

        ' Assigning txtNote.Text above fires TextChanged, so the flag is reset here to count only
        ' the user's own edits.
        m_isDirty = False

        Me.TopLevel = True
        Me.Refresh()

        ' Asks Windows to bring this window in front of other applications' windows.
        SetForegroundWindow(Me.Handle.ToInt32)


        ' -1 means "never saved". The saved position is applied only when both left and top exist,
        ' and the saved size only when the position was applied as well.
        Dim iLeft As Integer = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle, "FollowUpReminders", "DisplayExLeft", -1))
        Dim iTop As Integer = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle, "FollowUpReminders", "DisplayExTop", -1))
        Dim iWidth As Integer = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle, "FollowUpReminders", "DisplayExWidth", -1))
        Dim iHeight As Integer = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle, "FollowUpReminders", "DisplayExHeight", -1))
        If Not iLeft = -1 And Not iTop = -1 Then
            Me.Left = iLeft
            Me.Top = iTop
            If Not iWidth = -1 And Not iHeight = -1 Then
                Me.Width = iWidth
                Me.Height = iHeight
            End If
        End If

        DatePicker.Format = DateTimePickerFormat.Short
        ' If ReminderDate cannot be parsed, CDate raises an error. The handler then shows it, and
        ' both pickers keep their default values.
        DatePicker.Value = CDate(m_reminderInstance.ReminderDate)

        TimePicker.Format = DateTimePickerFormat.Custom
        ' The picker shows only hours and minutes. Any seconds in the stored value still pass
        ' through to OK, because OK reads the picker's full Value.
        TimePicker.CustomFormat = "h:mm tt"
        TimePicker.Value = CDate(m_reminderInstance.ReminderDate)

        Exit Sub

ErrorHandler:

        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "FollowUpReminders.frmDisplayEx.Form_Load")

    End Sub

    Private Sub frmDisplayEx_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Runs on every close, including Cancel, so the next Load restores the last position and
        ' size.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "FollowUpReminders", "DisplayExLeft", CStr(Me.Left))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "FollowUpReminders", "DisplayExTop", CStr(Me.Top))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "FollowUpReminders", "DisplayExWidth", CStr(Me.Width))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "FollowUpReminders", "DisplayExHeight", CStr(Me.Height))

    End Sub

    '##ModelId=39C8D4D30177
    Private Sub frmDisplayEx_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        If m_isDirty = True Then
            RaiseEvent ItemChanged()
        End If

        ' After this the form has no item. It must be given MyReminderInstance again before it can
        ' be loaded another time.
        m_reminderInstance = Nothing

    End Sub

    '##ModelId=39C8D4D30192
    Private Sub lblNew_Change()
        m_isDirty = True
    End Sub

    '##ModelId=39C8D4D301A5
    Private Sub txtNote_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNote.TextChanged
        m_isDirty = True
    End Sub

End Class
