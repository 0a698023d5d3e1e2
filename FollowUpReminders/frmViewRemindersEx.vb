' Shows pending follow-up reminders in a C1FlexGrid on one shared form, and lets the user delete
' them, open the original Outlook email, print the list, or start a follow-up message.
' GetSingleton creates the form once and gives it the engine whose Outlook application drives each
' mail lookup. FormClosed clears that instance so the next call builds a fresh form. FillGrid
' rebuilds all rows from the module-level m_reminderItems collection, and it runs again whenever
' the detail or remind form raises ItemChanged. Grid rows are tied back to reminders only through
' their email address and subject pair, which is passed to FindEx or RemoveBy. Window bounds and
' the sort column and direction are saved to settings on closing and restored on load.
Imports C1.Win.C1FlexGrid
Imports ElnetoShared.CYSUtil
Imports Outlook = Microsoft.Office.Interop.Outlook

Class frmViewRemindersEx

    ' This class implements a singleton pattern

    Shared _thisInstance As frmViewRemindersEx
    ''' <summary>
    ''' Holds only the most recently opened detail form. Assigning a new form to this WithEvents
    ''' field unhooks the previous one, so only the newest form's ItemChanged refreshes the grid.
    ''' </summary>
    Private WithEvents m_myFrmDisplayEx As frmDisplayEx
    Dim WithEvents myFrmRemind As frmRemind
    ''' <summary>
    ''' Grid column indexes. FillGrid's tab-separated AddItem text lists the fields in this same
    ''' order, and the saved sort column is stored as one of these numbers. Reordering the members
    ''' would shift data into the wrong columns and misread old sort settings.
    ''' </summary>
    Enum enColumn
        coluniqueid
        colEmail
        colSent
        colRem
        colSubject
        colnote
    End Enum
    Dim m_engine As ElnetoInterfaceEngine.IEngineAPI

    ''' <summary>
    ''' The Protected constructor keeps code outside this class and its subclasses from creating
    ''' further forms, so callers must go through GetSingleton.
    ''' </summary>
    Protected Sub New()
        Me.InitializeComponent()

    End Sub
    ''' <summary>
    ''' Returns the existing form if there is one. The engine is stored only when the form is
    ''' created, so a different engine passed on a later call is ignored until the form has closed.
    ''' </summary>
    Public Shared Function GetSingleton(ByVal theEngine As ElnetoInterfaceEngine.IEngineAPI) As FollowUpReminders.frmViewRemindersEx
        If _thisInstance Is Nothing Then
            _thisInstance = New frmViewRemindersEx
            _thisInstance.engine = theEngine
        End If
        Return _thisInstance
    End Function
    WriteOnly Property engine() As ElnetoInterfaceEngine.IEngineAPI
        Set(ByVal Value As ElnetoInterfaceEngine.IEngineAPI)
            m_engine = Value
        End Set
    End Property



    Private Sub RibbonButtonCreateFollowUpEmail_Click(sender As System.Object, e As System.EventArgs) Handles RibbonButtonCreateFollowUpEmail.Click
        Me.CreateFollowUpEmail()
    End Sub

    Private Sub RibbonButtonDeleteReminder_Click(sender As System.Object, e As System.EventArgs) Handles RibbonButtonDeleteReminder.Click
        Me.DelRowSelection()
    End Sub

    Private Sub RibbonButtonPrint_Click(sender As System.Object, e As System.EventArgs) Handles RibbonButtonPrint.Click
        ' Any failure while building or showing the preview is reported in a message box and is
        ' not raised to the ribbon.
        On Error GoTo ErrorHandler

        Dim printable As C1.Win.C1FlexGrid.C1FlexGridPrintable = _
            New C1.Win.C1FlexGrid.C1FlexGridPrintable(Me.grdReminders)

        printable.PrintPreview()
        Exit Sub


ErrorHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, Nothing, "FollowUpReminders.RibbonButtonPrint")
    End Sub
    ''' <summary>
    ''' Lets outside code close the form the way the Exit button does, saving the reminder
    ''' collection before the close events run.
    ''' </summary>
    Public Sub Terminate()
        m_reminderItems.SaveData()
        Me.Close()
    End Sub

    Private Sub RibbonButtonExit_Click(sender As System.Object, e As System.EventArgs) Handles RibbonButtonExit.Click
        On Error GoTo ErrorHandler
        ' If SaveData fails, the handler skips Close, so the form stays open after the error
        ' message.
        m_reminderItems.SaveData()
        Me.Close()
        Exit Sub

ErrorHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "FollowUpReminders.frmViewReminders.cmdOK")

    End Sub

    Private Sub RibbonButtonViewOriginalEmail_Click(sender As System.Object, e As System.EventArgs) Handles RibbonButtonViewOriginalEmail.Click
        Me.ViewOriginalEmail()
    End Sub

    Private Sub Form_Terminate()
        WriteToLog("frmViewReminders.Form_Terminate", "Terminate called")

    End Sub
    ''' <summary>
    ''' Releases the child forms and the engine and clears the shared instance, which lets
    ''' GetSingleton create a new form after this one has closed.
    ''' </summary>
    Private Sub frmViewReminders_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error GoTo ErrorHandler
        WriteToLog("frmViewReminders.Form_Unload", "Unload called")

        m_myFrmDisplayEx = Nothing
        myFrmRemind = Nothing

        m_engine = Nothing
        _thisInstance = Nothing
        Exit Sub

ErrorHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "FollowUpReminders.Form_Unload")
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Runs before FormClosed. It saves the window bounds and, only when the grid has a sort
    ''' column, that column's index and its ColSort direction as an integer for
    ''' frmViewReminders_Load to read back.
    ''' </summary>
    Private Sub frmViewRemindersEx_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "ViewRemindersLeft", Me.Left)
        SaveSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "ViewRemindersTop", Me.Top)
        SaveSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "ViewRemindersWidth", Me.Width)
        SaveSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "ViewRemindersHeight", Me.Height)
        If Not (grdReminders.SortColumn Is Nothing) Then
            SaveSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "ViewRemindersSortCol", grdReminders.SortColumn.Index)
            SaveSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "ViewRemindersSortDir", CInt(grdReminders.ColSort(grdReminders.SortColumn.Index)))
        End If
    End Sub
    ''' <summary>
    ''' Creates the remind form whose ItemChanged refreshes the grid and registers the sixteen
    ''' colour styles that FillGrid looks up by name. It then fills and sorts the grid from saved
    ''' settings and restores the saved window bounds.
    ''' </summary>
    Private Sub frmViewReminders_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Dim lTop As Integer
        Dim lLeft As Integer
        Dim lHeight As Integer
        Dim lWidth As Integer
        Dim lcounter As Integer
        Dim mySortType As Classic.SortSettings

        myFrmRemind = New frmRemind

        Dim myStyle As C1.Win.C1FlexGrid.CellStyle
        ' Each colour gets a plain style and a Bold style built on the grid's CustomStyle1, with
        ' only the fore colour changed. These names must match the strings chosen in FillGrid
        ' exactly.
        myStyle = grdReminders.Styles.Add("Red")
        myStyle.ForeColor = Color.Red
        myStyle = Nothing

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

        ' sorting
        grdReminders.AllowSorting = AllowSortingEnum.SingleColumn
        ' default to subject sort
        lcounter = CInt(GetSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "ViewRemindersSortCol", CStr(enColumn.colSubject)))
        ' The sort direction falls back to GenericAscending, so with no saved settings the grid
        ' sorts by Subject (column 4) ascending.
        mySortType = CType(CInt(GetSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "ViewRemindersSortDir", CStr(Classic.SortSettings.GenericAscending))), Classic.SortSettings)
        ' The sort is applied once to the empty grid and again after FillGrid, because filling
        ' appends rows in collection order.
        grdReminders.ColSort(lcounter) = mySortType
        grdReminders.Sort(mySortType, lcounter)
        With grdReminders
            ' initialize populate grid
            FillGrid()

            ' then sort
            .Sort(mySortType, lcounter)
        End With

        grdReminders.ShowSortPosition = CType(-1, ShowSortPositionEnum)
        ' Marks the restored sort column in the header so it matches the order just applied.
        grdReminders.ShowSortAt(mySortType, lcounter)

        ' -1 means no saved value. Position and size are restored only when both left and top were
        ' saved, and width and height are taken from the same saved set.
        lLeft = CInt(GetSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "ViewRemindersLeft", CStr(-1)))
        lTop = CInt(GetSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "ViewRemindersTop", CStr(-1)))
        lWidth = CInt(GetSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "ViewRemindersWidth", CStr(-1)))
        lHeight = CInt(GetSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "ViewRemindersHeight", CStr(-1)))
        If lLeft <> -1 And lTop <> -1 Then
            Me.Left = lLeft
            Me.Top = lTop
            Me.Width = lWidth
            Me.Height = lHeight
        End If
    End Sub
    ''' <summary>
    ''' A change made in the detail form rebuilds the whole grid, which also recomputes bold styling
    ''' and the next-reminder title.
    ''' </summary>
    Private Sub myFrmDisplayEx_ItemChanged() Handles m_myFrmDisplayEx.ItemChanged
        FillGrid()
    End Sub
    ''' <summary>
    ''' A change reported by the remind form likewise rebuilds every row and the title.
    ''' </summary>
    Private Sub myFrmRemind_ItemChanged() Handles myFrmRemind.ItemChanged
        WriteToLog("frmViewReminders.myFrmRemind_ItemChanged", "Item changed event received")
        FillGrid()
    End Sub
    ''' <summary>
    ''' Clears user data and cuts the grid back to the header row before setting up the columns.
    ''' FillGrid therefore starts from row 0 alone, and each AddItem lands on row 1, 2 and so on.
    ''' The ID column has width 0, which hides the counter it holds.
    ''' </summary>
    Private Sub InitializeGrid()
        grdReminders.Clear(ClearFlags.UserData)

        grdReminders.Rows = 1
        grdReminders.Row = 0
        ' ID
        grdReminders.Col = enColumn.coluniqueid
        grdReminders.ColumnCollection(enColumn.coluniqueid).Width = 0
        grdReminders.ColumnCollection(enColumn.coluniqueid).DataType = GetType(System.String)
        grdReminders.ColumnCollection(enColumn.coluniqueid).Name = "ID"
        grdReminders.Col = enColumn.colEmail
        grdReminders.ColumnCollection(enColumn.colEmail).Width = 180
        grdReminders.ColumnCollection(enColumn.colEmail).DataType = GetType(System.String)
        grdReminders.ColumnCollection(enColumn.colEmail).Name = "Email Address"
        grdReminders.ColumnCollection(enColumn.colEmail).Caption = "Email Address"
        grdReminders.Col = enColumn.colSent
        grdReminders.ColumnCollection(enColumn.colSent).Width = 100
        grdReminders.ColumnCollection(enColumn.colSent).DataType = GetType(System.DateTime)
        grdReminders.ColumnCollection(enColumn.colSent).Name = "Sent Date"
        grdReminders.ColumnCollection(enColumn.colSent).Caption = "Sent Date"
        ' Both date columns share this display format, and their DateTime data type makes sorting
        ' on them compare dates rather than text.
        grdReminders.ColumnCollection(enColumn.colSent).Format = "MM/dd/yyyy h:mm tt"
        grdReminders.Col = enColumn.colRem
        grdReminders.ColumnCollection(enColumn.colRem).Width = 100
        grdReminders.ColumnCollection(enColumn.colRem).DataType = GetType(System.DateTime)
        grdReminders.ColumnCollection(enColumn.colRem).Name = "Reminder Date"
        grdReminders.ColumnCollection(enColumn.colRem).Caption = "Reminder Date"
        grdReminders.ColumnCollection(enColumn.colRem).Format = "MM/dd/yyyy h:mm tt"
        grdReminders.Col = enColumn.colSubject
        grdReminders.ColumnCollection(enColumn.colSubject).Width = 180
        grdReminders.ColumnCollection(enColumn.colSubject).DataType = GetType(System.String)
        grdReminders.ColumnCollection(enColumn.colSubject).Name = "Subject"
        grdReminders.ColumnCollection(enColumn.colSubject).Caption = "Subject"
        grdReminders.Col = enColumn.colnote
        grdReminders.ColumnCollection(enColumn.colnote).DataType = GetType(System.String)
        grdReminders.ColumnCollection(enColumn.colnote).Name = "Notes"
        grdReminders.ColumnCollection(enColumn.colnote).Caption = "Notes"

        ' Notes has no width set, and ExtendLastCol stretches it over the remaining grid width.
        grdReminders.ExtendLastCol = True
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from m_reminderItems and gives each row a colour style from the reminder's
    ''' stored OLE colour, bold when the reminder is due. It then recalculates the next timer and
    ''' sets the window title from it. lastSection is a progress marker printed as the failing
    ''' 'line' in the error message; for example, 2 means the failure happened inside
    ''' InitializeGrid.
    ''' </summary>
    Public Sub FillGrid()
        On Error GoTo ErrorHandler

        Dim lcounter As Integer
        Dim myReminderItem As CReminderItem
        Dim bContinue As Boolean
        Dim mystyle As String
        Dim bBoldWanted As Integer
        Dim lastSection As Integer
        Dim tRange As CellRange
        Dim myCellStyle As CellStyle

        lastSection = 2
        InitializeGrid()
        lastSection = 4

        ' With no collection, the grid keeps only its header and neither the timer nor the title
        ' is updated.
        If Not (m_reminderItems Is Nothing) Then
            ' The collection is read 1-based. The counter is also the grid row the item is
            ' expected on, because row 0 is the header.
            For lcounter = 1 To m_reminderItems.Count
                myReminderItem = m_reminderItems.Item(lcounter)
                lastSection = 60
                Call WriteToLog("FillGrid", "Loading " & lcounter.ToString & vbTab & myReminderItem.EmailAddress & vbTab & myReminderItem.SentDate & vbTab & myReminderItem.ReminderDate & vbTab & myReminderItem.Subject & vbTab & myReminderItem.Note)

                ' Error trapping is relaxed only around AddItem. A row that fails to add is
                ' reported and skipped for styling, and trapping returns to ErrorHandler afterwards.
                On Error Resume Next
                bContinue = True
                grdReminders.AddItem(lcounter.ToString & vbTab & myReminderItem.EmailAddress & vbTab & myReminderItem.SentDate & vbTab & myReminderItem.ReminderDate & vbTab & myReminderItem.Subject & vbTab & myReminderItem.Note)
                If Err.Number <> 0 Then
                    Call YSUtil_MsgBox("Error occurred processing reminder entry: " & Err.Description, , "FollowUpReminders.FillGrid")
                    Err.Clear()
                    bContinue = False ' cant change style if not in grid
                End If
                On Error GoTo ErrorHandler

                If bContinue = True Then
                    lastSection = 62
                    Dim bBold As Boolean
                    bBold = False
                    ' BoldWanted is read for each row and defaults to 1. Any non-zero value
                    ' enables bolding for due reminders, and 0 turns it off for every row.
                    bBoldWanted = CInt(GetSetting(YSUtil_GetAppTitle(), "FollowUpReminders", "BoldWanted", CStr(1)))
                    If bBoldWanted <> 0 Then
                        ' A reminder counts as due when its time is at or before now. bBold makes
                        ' any of the eight colours bold.
                        If CDate(myReminderItem.ReminderDate) <= Now Then
                            bBold = True
                        End If
                    End If
                    ' Example: a reminder whose colour converts to Color.Red and whose date was
                    ' one hour ago gets RedBold while bolding is on, and Red when BoldWanted is 0.
                    ' A colour outside the eight leaves mystyle empty, and the row keeps the
                    ' default style.
                    mystyle = ""
                    If ColorTranslator.FromOle(myReminderItem.Color) = Color.Red Then
                        If bBold = True Then
                            mystyle = "RedBold"
                        Else
                            mystyle = "Red"
                        End If
                    ElseIf ColorTranslator.FromOle(myReminderItem.Color) = Color.OrangeRed Then
                        If bBold = True Then
                            mystyle = "OrangeRedBold"
                        Else
                            mystyle = "OrangeRed"
                        End If
                    ElseIf ColorTranslator.FromOle(myReminderItem.Color) = Color.Gold Then
                        If bBold = True Then
                            mystyle = "GoldBold"
                        Else
                            mystyle = "Gold"
                        End If
                    ElseIf ColorTranslator.FromOle(myReminderItem.Color) = Color.ForestGreen Then
                        If bBold = True Then
                            mystyle = "ForestGreenBold"
                        Else
                            mystyle = "ForestGreen"
                        End If
                    ElseIf ColorTranslator.FromOle(myReminderItem.Color) = Color.Teal Then
                        If bBold = True Then
                            mystyle = "TealBold"
                        Else
                            mystyle = "Teal"
                        End If
                    ElseIf ColorTranslator.FromOle(myReminderItem.Color) = Color.Blue Then
                        If bBold = True Then
                            mystyle = "BlueBold"
                        Else
                            mystyle = "Blue"
                        End If
                    ElseIf ColorTranslator.FromOle(myReminderItem.Color) = Color.Purple Then
                        If bBold = True Then
                            mystyle = "PurpleBold"
                        Else
                            mystyle = "Purple"
                        End If
                    ElseIf ColorTranslator.FromOle(myReminderItem.Color) = Color.Black Then
                        If bBold = True Then
                            mystyle = "BlackBold"
                        Else
                            mystyle = "Black"
                        End If
                    End If

                    If mystyle <> "" Then
                        lastSection = 7

                        ' The range covers row lcounter from the first column (ID) through the
                        ' last (Notes), so the whole row takes the style.
                        tRange = grdReminders.GetCellRange(lcounter, enColumn.coluniqueid, lcounter, enColumn.colnote)
                        myCellStyle = grdReminders.Styles.Item(mystyle)
                        If Not (myCellStyle Is Nothing) Then tRange.Style = myCellStyle
                        myCellStyle = Nothing : tRange = Nothing
                    End If
                End If
                myReminderItem = Nothing
            Next lcounter
            lastSection = 8
            ' SetNextTimer runs after all rows are loaded, and m_nextTimer is read afterwards, so
            ' the title shows the value that call leaves. An empty string is shown as None.
            RemindTimer.SetNextTimer()

            If m_nextTimer = "" Then
                Me.Text = "Pending Reminders (Next Reminder: None)"
            Else
                Me.Text = "Pending Reminders (Next Reminder: " & m_nextTimer & ")"
            End If
            lastSection = 10

            Me.Refresh()
        End If

        Exit Sub

' Reports the last lastSection reached and returns, leaving any rows already added in the grid.
ErrorHandler:
        YSUtil_MsgBox("Error occurred at line " & lastSection _
                      & ".  Reason: " & Err.Description, MsgBoxStyle.OkOnly, _
                      "FollowUpReminders.frmViewReminders.FillGrid")
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Opens a detail form for the current row, with the same steps as a double-click on the grid.
    ''' The reminder is found by the row's email and subject, not by the hidden ID, and the form
    ''' also receives the next reminder time and a CalledFrom marker.
    ''' </summary>
    Private Sub RibbonButtonViewReminderDetails_Click(sender As System.Object, e As System.EventArgs) Handles RibbonButtonViewReminderDetails.Click
        On Error GoTo ErrorHandler

        ' Row 0 is the header, so nothing opens unless a data row is current.
        If (grdReminders.Row > 0) Then
            Dim myFrmDisplay As frmDisplayEx
            myFrmDisplay = New frmDisplayEx
            myFrmDisplay.MyNextReminderTime = m_nextTimer

            Dim strEmail As String = grdReminders.TextMatrix(grdReminders.Row, enColumn.colEmail)
            Dim strSubject As String = grdReminders.TextMatrix(grdReminders.Row, enColumn.colSubject)

            Dim myReminder As CReminderItem = m_reminderItems.FindEx(strEmail, strSubject)

            myFrmDisplay.MyReminderInstance = myReminder
            myFrmDisplay.CalledFrom = "ViewReminders"
            myFrmDisplay.Show()
            If m_myFrmDisplayEx IsNot Nothing Then
                m_myFrmDisplayEx = Nothing
            End If
            ' Rebinding the WithEvents field to the new form makes its ItemChanged trigger
            ' FillGrid. A previously opened detail form stays open but is no longer listened to.
            m_myFrmDisplayEx = myFrmDisplay

            myFrmDisplay = Nothing
            myReminder = Nothing
        End If

        Exit Sub

ErrorHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, _
                                        "FollowUpReminders.frmViewReminders.DblClick")
    End Sub
    ''' <summary>
    ''' Same as RibbonButtonViewReminderDetails_Click: opens the current row's reminder in a new
    ''' detail form and listens to it for changes.
    ''' </summary>
    Private Sub grdReminders_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdReminders.DoubleClick
        On Error GoTo ErrorHandler

        If (grdReminders.Row > 0) Then
            Dim myFrmDisplay As frmDisplayEx
            myFrmDisplay = New frmDisplayEx
            myFrmDisplay.MyNextReminderTime = m_nextTimer

            Dim strEmail As String = grdReminders.TextMatrix(grdReminders.Row, enColumn.colEmail)
            Dim strSubject As String = grdReminders.TextMatrix(grdReminders.Row, enColumn.colSubject)

            Dim myReminder As CReminderItem = m_reminderItems.FindEx(strEmail, strSubject)

            myFrmDisplay.MyReminderInstance = myReminder
            myFrmDisplay.CalledFrom = "ViewReminders"
            myFrmDisplay.Show()
            If m_myFrmDisplayEx IsNot Nothing Then
                m_myFrmDisplayEx = Nothing
            End If
            m_myFrmDisplayEx = myFrmDisplay

            myFrmDisplay = Nothing
            myReminder = Nothing
        End If

        Exit Sub

ErrorHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, _
                                        "FollowUpReminders.frmViewReminders.DblClick")
    End Sub


    ''' <summary>
    ''' Removes each selected data row from both the reminder collection and the grid, then
    ''' refreshes the next timer and the title. The selection is walked from its last entry to its
    ''' first, and header row 0 is skipped.
    ''' </summary>
    Private Sub DelRowSelection()
        On Error GoTo ErrorHandler

        Dim lCounter As Integer
        Dim strEmail As String
        Dim strSubject As String
        Dim ActualRow As Integer

        If (grdReminders.SelectedRows >= 1) Then
            For lCounter = (grdReminders.SelectedRows - 1) To 0 Step -1
                ActualRow = grdReminders.SelectedRow(lCounter)
                If ActualRow > 0 Then
                    ' Email and subject are read before the row is removed, because they are the
                    ' key RemoveBy uses and the row's text is gone afterwards.
                    strEmail = grdReminders.TextMatrix(ActualRow, enColumn.colEmail)
                    strSubject = grdReminders.TextMatrix(ActualRow, enColumn.colSubject)

                    m_reminderItems.RemoveBy(strEmail, strSubject)

                    'Finally remove the grid row
                    grdReminders.RemoveItem(ActualRow)
                End If
            Next lCounter

            ' Recomputed only when something was selected, since a deletion can remove the
            ' reminder that was next.
            RemindTimer.SetNextTimer()
            If m_nextTimer = "" Then
                Me.Text = "Pending Reminders (Next Reminder: None)"
            Else
                Me.Text = "Pending Reminders (Next Reminder: " & m_nextTimer & ")"
            End If

        End If
        Exit Sub
' A failure ends the loop, so the rows not yet reached in the walk stay in both the grid and the
' collection.
ErrorHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "FollowUpReminders.DelRowSelection")
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Opens the original Outlook message for each selected row, found through the reminder's
    ''' stored entry and store IDs. A message that cannot be found is only logged and not reported
    ''' to the user.
    ''' </summary>
    Private Sub ViewOriginalEmail()
        WriteToLog("FollowUpReminders.ViewOriginalEmail", "In the function for VIEWORIGINALEMAIL")

        On Error GoTo ErrorHandler

        Dim myItem As Outlook.MailItem
        Dim lCounter As Integer
        Dim lastSection As Integer
        Dim strEmail As String
        Dim strSubject As String
        Dim ActualRow As Integer
        Dim myOOM As Outlook.Application
        Dim myNS As Outlook.NameSpace

        Dim myReminder As CReminderItem

        ' With nothing selected, the user is told to select a row instead.
        If (grdReminders.SelectedRows >= 1) Then
            lastSection = 2

            myOOM = m_engine.olApp
            myNS = myOOM.GetNamespace("MAPI")

            For lCounter = (grdReminders.SelectedRows - 1) To 0 Step -1
                ActualRow = grdReminders.SelectedRow(lCounter)
                If ActualRow > 0 Then

                    lastSection = 4

                    strEmail = grdReminders.TextMatrix(ActualRow, enColumn.colEmail)
                    strSubject = grdReminders.TextMatrix(ActualRow, enColumn.colSubject)

                    lastSection = 6

                    myReminder = m_reminderItems.FindEx(strEmail, strSubject)

                    ' FindEmailItemFromID does the fallback search and returns Nothing rather than
                    ' raising an error when no message is found.
                    myItem = FindEmailItemFromID(myReminder.EntryId, myReminder.StoreId)

                    If myItem IsNot Nothing Then
                        ' Display opens the message in its own Outlook window.
                        myItem.Display()
                    Else
                        Call WriteToLog("frmViewReminders.ViewOriginalEmail", "Could not find original email with entryId: " & myReminder.EntryId)
                    End If

                    myItem = Nothing
                    myReminder = Nothing
                End If

            Next lCounter

            myNS = Nothing : myOOM = Nothing

        Else
            MsgBox("At least one row must be selected.", MsgBoxStyle.OkOnly, "Follow Up Reminders")

        End If
        Exit Sub

' lastSection shows how far the current row got: 2 after the Outlook namespace was fetched, 4 once
' the row was being read, and 6 at the reminder and message lookup.
ErrorHandler:
        YSUtil_MsgBox("Error occurred at line " & lastSection _
                      & ".  Reason: " & Err.Description, MsgBoxStyle.OkOnly, _
                      "FollowUpReminders.frmViewReminders.ViewOriginalEmail")
        myItem = Nothing
        myNS = Nothing
        myReminder = Nothing
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Tries three ways to get the message and returns the first Outlook MailItem found, or
    ''' Nothing: the entry ID alone, the entry ID with the saved store ID, then each Exchange
    ''' mailbox, PST or public folder store listed through Redemption. On Error Resume Next means a
    ''' lookup that raises leaves olItem as Nothing, so the next attempt runs.
    ''' </summary>
    Private Function FindEmailItemFromID(ByVal myEntryId As String, Optional ByVal myStoreId As String = "") As Outlook.MailItem
        On Error Resume Next


        Dim olNS As Outlook.NameSpace
        Dim olApp As Outlook.Application
        Dim rdoSession As Redemption.RDOSession

        Dim rdoStoresColl As Redemption.RDOStores
        Dim rdoStore As Redemption.RDOStore

        Dim olItem As Outlook.MailItem
        Dim rdoItem As Redemption.RDOMail

        olItem = Nothing

        'First Try to Find Item directly in Outlook
        olApp = m_engine.olApp
        olNS = olApp.GetNamespace("MAPI")
        olItem = olNS.GetItemFromID(myEntryId)
        If (olItem Is Nothing) Then

            ' The second attempt passes myStoreId, which defaults to an empty string when the
            ' caller supplies none.
            olItem = olNS.GetItemFromID(myEntryId, myStoreId)
            If (olItem Is Nothing) Then

                'Now try just in case it's an email stored in an older PST file
                rdoSession = CreateObject("SSOutlook.SSRDOSession")

                ' Giving the Redemption session Outlook's own MAPI session lets it list the
                ' profile's stores through that existing session.
                rdoSession.MAPIOBJECT = olNS.MAPIOBJECT()

                rdoStoresColl = rdoSession.Stores

                For i As Integer = 1 To rdoStoresColl.Count()

                    rdoStore = rdoStoresColl.Item(i)

                    ' Only these five store kinds are searched; stores of any other kind are
                    ' passed over without a lookup.
                    If (rdoStore.StoreKind = Redemption.TxStoreKind.skPrimaryExchangeMailbox) Or
                       (rdoStore.StoreKind = Redemption.TxStoreKind.skDelegateExchangeMailbox) Or
                       (rdoStore.StoreKind = Redemption.TxStoreKind.skPstAnsi) Or
                       (rdoStore.StoreKind = Redemption.TxStoreKind.skPstUnicode) Or
                       (rdoStore.StoreKind = Redemption.TxStoreKind.skPublicFolders) Then


                        Call WriteToLog("FindEmailItemFromID", "Looking for email in " & rdoStore.Name)

                        ' The Redemption lookup result is only logged. The returned item still
                        ' comes from Outlook's GetItemFromID with this store's EntryID, so a found
                        ' item is always the Outlook object.
                        rdoItem = rdoStore.GetMessageFromID(myEntryId)
                        If (rdoItem IsNot Nothing) Then
                            Call WriteToLog("FindEmailItemFromID", "Found RDO email")
                        End If

                        Dim strStoreID As String = rdoStore.EntryID()

                        olItem = olNS.GetItemFromID(myEntryId, strStoreID)
                        If (olItem IsNot Nothing) Then
                            Call WriteToLog("FindEmailItemFromID", "Found Outlook email")

                            ' The first store that yields the message ends the search.
                            Exit For
                        End If
                    End If

                    rdoStore = Nothing
                Next

                If (olItem Is Nothing) Then
                    Call WriteToLog("FindEmailItemFromID", "Failed to find Outlook email")
                End If

                rdoStore = Nothing
                rdoStoresColl = Nothing
                rdoSession = Nothing
            End If
        End If

        olNS = Nothing
        olApp = Nothing

        Return olItem

    End Function

    ''' <summary>
    ''' For each selected row, opens an unsent follow-up message addressed to the row's email. It is
    ''' a forward of the original when Outlook can still find that message, and otherwise a new
    ''' message with the row's subject. Messages are only displayed here, never sent.
    ''' </summary>
    Private Sub CreateFollowUpEmail()
        On Error GoTo ErrorHandler
        Dim olItem As Outlook.MailItem
        Dim lCounter As Integer
        Dim strEmail As String
        Dim strSubject As String
        Dim ActualRow As Integer
        Dim myOOM As Outlook.Application
        Dim myFollowUp As Outlook.MailItem
        Dim myNS As Outlook.NameSpace
        Dim myReminder As CReminderItem
        Dim rSafeMailItem As Redemption.SafeMailItem

        If (grdReminders.SelectedRows >= 1) Then
            myOOM = m_engine.olApp
            myNS = myOOM.GetNamespace("MAPI")

            For lCounter = (grdReminders.SelectedRows - 1) To 0 Step -1
                ActualRow = grdReminders.SelectedRow(lCounter)
                If ActualRow > 0 Then
                    strEmail = grdReminders.TextMatrix(ActualRow, enColumn.colEmail)
                    strSubject = grdReminders.TextMatrix(ActualRow, enColumn.colSubject)

                    myReminder = m_reminderItems.FindEx(strEmail, strSubject)

                    ' Errors are ignored only for the two lookups, so a missing original falls
                    ' through to a new message instead of reaching the error handler.
                    On Error Resume Next

                    olItem = CType(myNS.GetItemFromID(myReminder.EntryId), Outlook.MailItem)
                    If (olItem Is Nothing) Then
                        olItem = CType(myNS.GetItemFromID(myReminder.EntryId, myReminder.StoreId), Outlook.MailItem)
                    End If

                    On Error GoTo ErrorHandler
                    myReminder = Nothing
                    ' Just send a new one
                    If (olItem Is Nothing) Then
                        myFollowUp = CType(myOOM.CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)
                        myFollowUp.Subject = strSubject
                    Else
                        ' Forward keeps the original body, and its subject is overwritten below
                        ' with the grid's subject.
                        myFollowUp = olItem.Forward() ' forward it with original body and subject
                    End If

                    ' The message is wrapped in a Redemption SafeMailItem, and the recipient and
                    ' subject are set through that wrapper before it is displayed.
                    rSafeMailItem = CType(CreateObject("SSOutlook.SSSafeMailItem"), Redemption.SafeMailItem)
                    rSafeMailItem.Item = myFollowUp
                    strEmail = grdReminders.TextMatrix(ActualRow, enColumn.colEmail)
                    rSafeMailItem.Recipients.Add(strEmail)
                    rSafeMailItem.Subject = grdReminders.TextMatrix(ActualRow, enColumn.colSubject)
                    rSafeMailItem.Display()
                    rSafeMailItem = Nothing

                    olItem = Nothing
                    myFollowUp = Nothing
                End If
            Next lCounter

            myNS = Nothing : myOOM = Nothing
        Else
            MsgBox("At least one row must be selected.", MsgBoxStyle.OkOnly, "Follow Up Reminders")
        End If

        Exit Sub
' A failure leaves the messages already displayed for earlier rows open and skips the remaining
' rows.
ErrorHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, _
                                        "FollowUpReminders.frmViewReminders.CreateFollowUpEmail")
        olItem = Nothing
        Err.Clear()
    End Sub
    ''' <summary>
    ''' The Delete key on the grid does the same as the Delete Reminder ribbon button.
    ''' </summary>
    Private Sub grdReminders_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles grdReminders.KeyDown
        If (e.KeyCode = Keys.Delete) Then
            Me.DelRowSelection()
        End If
    End Sub
End Class
