' Job 12: the details dialog (frmDisplayEx), opened by a double-click in the list of due
' reminders: date, time, note, the eight colour swatches and the colour dialog; OK stores, Cancel
' leaves; its position is kept.

Imports FollowUpReminders

''' <summary>
''' Each test starts the host through Harness inside a Using block, so every window is closed and a
''' leftover message box fails the test at its end.
''' </summary>
Public Class DetailsDialogTests

    ''' <summary>
    ''' The row is chosen before the grid's protected double-click is raised, and pumping lets the
    ''' details dialog open; Single fails the test unless exactly one frmDisplayEx is open.
    ''' </summary>
    Private Shared Function OpenDetails(ByVal list As frmRemindMultipleEx, ByVal row As Integer) As frmDisplayEx
        list.grdReminders.Row = row
        Harness.Raise(list.grdReminders, "OnDoubleClick", EventArgs.Empty)
        Harness.Pump()
        Return Harness.OpenForms(Of frmDisplayEx)().Single()
    End Function

    ''' <summary>Presses the colour button and answers the colour dialog: picks the colour and
    ''' presses OK, or the given button.</summary>
    Private Shared Sub PickColour(ByVal dialog As frmDisplayEx, ByVal colour As Color, Optional ByVal button As String = "OK")
        ' The timer is started before the click because the colour dialog runs its own modal loop,
        ' and that loop keeps firing Tick, so the handler can answer the picker while PerformClick
        ' has not yet returned.
        Dim answered As Boolean = False
        Dim timer As New System.Windows.Forms.Timer() With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   ' The picker is the open form whose type is declared inside
                                   ' CommonDialog; the answered flag keeps a later tick from
                                   ' pressing a button a second time.
                                   Dim picker As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().DeclaringType Is GetType(CommonDialog))
                                   If picker Is Nothing OrElse answered Then Return
                                   answered = True
                                   timer.Stop()
                                   ' The colour is set on the dialog's ColorDialog1 before the
                                   ' button is pressed, so OK hands it back, while with Cancel the
                                   ' test checks that the note keeps its old colour.
                                   dialog.ColorDialog1.Color = colour
                                   Harness.AllControls(picker).OfType(Of Button)().First(Function(b) b.Text = button).PerformClick()
                               End Sub
        timer.Start()
        dialog.cmdChangeColors.PerformClick()
        timer.Dispose()
        ' By now the modal loop has ended, and this fails if the picker never appeared.
        Assert.True(answered)
    End Sub

    <Fact>
    Public Sub DetailsDialog_FromTheDueList_OkStoresDateTimeNoteAndColour_CancelLeaves_PositionKept()
        ' No settings are saved and both reminders are already due, so the list of due reminders
        ' is open as soon as the host starts.
        Using h As New Harness(Nothing, {Due("ann@example.com", "Budget", -60, "first note"), Due("bob@example.com", "Plan", -5)})
            Dim list As frmRemindMultipleEx = Harness.OpenForms(Of frmRemindMultipleEx)().Single()
            Dim ann As CReminderItem = Reminder(h, "Budget")
            ' The snapshot lets the test prove below that Cancel left the reminder unchanged.
            Dim before As String = ann.SaveData()

            Dim dialog As frmDisplayEx = OpenDetails(list, 1)
            Assert.Equal("Budget", dialog.lblSubject.Text)
            Assert.Equal("first note", dialog.txtNote.Text)
            ' The reminder date is split across two pickers, with the date part in DatePicker and
            ' the time of day in TimePicker, and their sum must give back the stored value.
            Assert.Equal(CDate(ann.ReminderDate), dialog.DatePicker.Value.Date + dialog.TimePicker.Value.TimeOfDay)
            dialog.txtNote.Text = "changed"
            dialog.DatePicker.Value = Today.AddDays(9)
            ' Pumping after the move lets it take effect before the position is read, and Cancel
            ' must still save that position.
            dialog.Location = New Point(150, 120)
            Harness.Pump()
            Dim place As Point = dialog.Location
            dialog.cmdCancel.PerformClick()
            Assert.False(dialog.Visible)
            ' GetSetting returns text, so the coordinates are compared as strings.
            Assert.Equal({CStr(place.X), CStr(place.Y)}, {GetSetting(Harness.AppTitle, Harness.Section, "DisplayExLeft"), GetSetting(Harness.AppTitle, Harness.Section, "DisplayExTop")})
            Assert.Equal(before, ann.SaveData())

            dialog = OpenDetails(list, 1)
            Assert.Equal(place, dialog.Location)
            Dim swatches As New Dictionary(Of PictureBox, Color) From {
                {dialog.PictureBoxBlack, Color.Black}, {dialog.PictureBoxRed, Color.Red}, {dialog.PictureBoxOrangeRed, Color.OrangeRed},
                {dialog.PictureBoxGold, Color.Gold}, {dialog.PictureBoxForestGreen, Color.ForestGreen}, {dialog.PictureBoxTeal, Color.Teal},
                {dialog.PictureBoxBlue, Color.Blue}, {dialog.PictureBoxPurple, Color.Purple}}
            ' ARGB integers are compared because Color equality also compares names, so Color.Red
            ' would not equal a plain ARGB red.
            For Each swatch As KeyValuePair(Of PictureBox, Color) In swatches
                Harness.Raise(swatch.Key, "OnClick", EventArgs.Empty)
                Assert.Equal(swatch.Value.ToArgb(), dialog.txtNote.ForeColor.ToArgb())
            Next
            ' The colour 0, 128, 255 is not one of the eight swatches, so it can only arrive
            ' through the colour dialog.
            PickColour(dialog, Color.FromArgb(0, 128, 255))
            Assert.Equal(Color.FromArgb(0, 128, 255).ToArgb(), dialog.txtNote.ForeColor.ToArgb())
            ' Issue 16 find 3: the colour dialog's Cancel leaves the colour.
            PickColour(dialog, Color.Red, "Cancel")
            Assert.Equal(Color.FromArgb(0, 128, 255).ToArgb(), dialog.txtNote.ForeColor.ToArgb())
            dialog.DatePicker.Value = Today.AddDays(3)
            ' 15.75 hours is 15:45, so together with the date picker the expected value is three
            ' days from today at 15:45.
            dialog.TimePicker.Value = Today.AddHours(15.75)
            dialog.txtNote.Text = "call her"
            dialog.cmdOk.PerformClick()

            Assert.Equal(Today.AddDays(3).AddHours(15.75), CDate(ann.ReminderDate))
            Assert.Equal("call her", ann.Note)
            ' The colour is stored as an OLE colour integer, not as ARGB.
            Assert.Equal(ColorTranslator.ToOle(Color.FromArgb(0, 128, 255)), ann.Color)
            ' The list shows only what is still due, and the timer waits for the new date.
            Assert.Equal(2, list.grdReminders.Rows)
            ' After OK, ann's reminder is three days ahead, so Plan is the only reminder left and
            ' sits in row 1, with its subject in column 4.
            Assert.Equal("Plan", list.grdReminders.TextMatrix(1, 4))
            Assert.Equal(ann.ReminderDate, Globals.m_nextTimer)
        End Using
    End Sub

End Class
