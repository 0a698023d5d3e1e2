Option Strict Off
Option Explicit On
Imports Redemption
Imports Microsoft.Office.Interop.Outlook
Imports System.Runtime.InteropServices

''' <summary>
''' Shared state and helpers for the reminder code. Settings are read from the registry under the
''' app title and m_section.
''' </summary>
Module Globals

    'These items hold the reminders that have been saved by the user
    Public m_reminderItems As CReminderItems


    'Global access to the Redemption database
    Public m_engine As ElnetoInterfaceEngine.IEngineAPI

    Public Const m_section As String = "FollowUpReminders"
    Public Const m_sectionWord As String = "ElnetoSoftwareWord"
    Public Const m_friendlyName As String = "Follow Up Reminders"

    'These two vars hold the strings that are used to separate the reminder action from
    '    the reminder text when the user clicks on the icon in the system tray
    'They are also used to separate each reminder in the system tray text for a user.  This
    '    is used to handle the case where there is more than one reminder that matches the
    '    current date and time.
    Public Const m_reminderDelimiter As String = vbCrLf
    Public Const m_fieldDelimiter As String = "|"

    ''' <summary>
    ''' Holds the ReminderDate of the reminder the timer waits for. GetReminderDelay clears it to ""
    ''' first and leaves it empty when no reminder lies ahead.
    ''' </summary>
    Public m_nextTimer As String

    'This var is used to indicate which case it is not to snooze for and then dismiss all 
    '    or to dismiss for and then snooze all
    Public Const m_reminderActionSnoozeAll As Integer = 1
    Public Const m_reminderActionDismissAll As Integer = 2
    Public m_reminderAction As Integer

    'This is the maximum number of minutes that the computer can handle in a timer entry
    Public Const m_maxReminderMinutes As Integer = 35791

    ''' <summary>
    ''' GetReminderDelay returns this when no reminder lies ahead, and SetNextTimer then starts no
    ''' wait.
    ''' </summary>
    Public Const m_invalidDelay As Integer = -1


    '********************************************************************
    'Function:  Gettime
    'Purpose:   If the UseNow flag is checked, this function just adds the number of 
    '           days setting to the current time.  Otherwise it add the days setting
    '           to the time of day setting plus the current date.
    '           In other words, if the timeofday setting is set to 8:00AM and the
    '           days setting is set to 3, then the function returns the time of day 
    '           setting (8:00 AM) plus the current date plus 3 days.  This date is then
    '           used as the default date of the reminder.
    '
    'Inputs:    [none]
    'Returns:   Datetime
    '*********************************************************************
    Function GetTime() As DateTime

        ' Reads UseNow, Days and TimeOfDay from the registry. A Days value above 32767 makes
        ' CShort throw, and this function has no handler.
        Dim UseNow As Boolean
        Dim TimeOfDay As Date
        Dim SecondsTimeOfDay As Integer
        Dim SecondsCurrent As Integer
        Dim Now As Date
        ' CBool of the stored text, so "0" gives False.
        UseNow = CBool(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), m_section, "UseNow", "0"))
        If UseNow = True Then
            GetTime = DateAdd(DateInterval.Day, CShort(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), m_section, "Days", "7")), DateAndTime.Now)
        Else
            TimeOfDay = CDate(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), m_section, "TimeOfDay", "8:00 AM"))
            ' Seconds since midnight, e.g. 8:00 AM gives 28800.
            SecondsTimeOfDay = (DatePart(DateInterval.Hour, TimeOfDay) * 60 * 60) + (DatePart(DateInterval.Minute, TimeOfDay) * 60) + DatePart(DateInterval.Second, TimeOfDay)
            Now = DateAndTime.Now
            SecondsCurrent = (DatePart(DateInterval.Hour, Now) * 60 * 60) + (DatePart(DateInterval.Minute, Now) * 60) + DatePart(DateInterval.Second, Now)
            GetTime = DateAdd(DateInterval.Day, CShort(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), m_section, "Days", "7")), Now)
            ' Shifts by the difference so only the time of day changes. E.g. at 2:30 PM (52200)
            ' with 8:00 AM (28800), -23400 seconds moves the time back to 8:00 AM. Both values lie
            ' in 0..86399, so the result stays on the day Days ahead.
            GetTime = DateAdd(DateInterval.Second, (SecondsTimeOfDay - SecondsCurrent), GetTime)
        End If


    End Function

    '********************************************************************
    'Function:  WriteToLog
    'Purpose:   If the Debug.flag registry key is equal to 1, this function
    '           writes to a log file otherwise it just returns
    '
    'Inputs:    title, msg
    'Returns:   [none]
    '*********************************************************************

    Public Sub WriteToLog(ByVal title As String, ByVal msg As String)

        ' No flag is checked here. Every call hands the message to CLog, which decides what is
        ' written.
        Dim Log As New ElnetoShared.CLog
        Log.SaveMessage(m_section, title, msg, False)

        Log = Nothing

    End Sub

    '********************************************************************
    'Function:  RemTab
    'Purpose:   Removes any Tabs, Carriage Returns, and Linefeeds and replaces
    '           them with spaces.  This keeps you from inserting a Tab, Carriage 
    '           Return, or Linefeed into the reminder text when you are typing
    '           the reminder text.
    '
    'Inputs:    SourceText as String - The Reminder text to be sure contains no
    '                                         Tabs, Carriage Returns, or Linefeeds
    'Returns:   The Reminder text passed in minus the Tabs, Carriage Returns, and
    '           Linefeeds (they are replaced by spaces).
    '*********************************************************************

    Function RemTab(ByVal SourceText As String) As String
        Dim Chars As String
        Dim i As Integer
        Dim strRet As String = ""

        ' Empty or Nothing input returns "", since Len of Nothing is 0.
        If Len(SourceText) = 0 Then
            Return strRet
        End If

        For i = 1 To Len(SourceText)
            Chars = Mid(SourceText, i, 1)
            ' Each such character becomes one space, so a CRLF pair becomes two spaces and the
            ' length is unchanged.
            If Chars = vbTab Or Chars = vbCr Or Chars = Chr(10) Then
                strRet = strRet & " "
            Else
                strRet = strRet & Chars
            End If
        Next i

        RemTab = strRet


    End Function

    ''' <summary>
    ''' Returns "" when the sender cannot be found, and Nothing after an error once the message box
    ''' has been shown.
    ''' </summary>
    Function GetFromSMTPAddress(ByVal safeItem As Redemption.SafeMailItem) As String


        On Error GoTo Proc_Err

        Dim strEmailAddress As String = ""
        Dim CMAPI As New ElnetoShared.CExtendedMAPIProperties
        If Not safeItem Is Nothing Then
            Dim AE As Redemption.AddressEntry
            AE = safeItem.Sender
            If Not AE Is Nothing Then
                ' "EX" entries carry an Exchange address rather than an SMTP one, so CMAPI
                ' resolves the SMTP form.
                If AE.Type = "EX" Then
                    strEmailAddress = CMAPI.GetSMTPAddress(AE)
                Else
                    strEmailAddress = CMAPI.GetSenderEmailAddress(safeItem)
                End If
            End If

            AE = Nothing
        Else
            strEmailAddress = CMAPI.GetSenderEmailAddress(safeItem)

        End If
        CMAPI = Nothing
        Return strEmailAddress

Proc_Err:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "FollowUpReminders.GetFromSMTPAddress")
        Exit Function

    End Function


    ''' <summary>
    ''' Uses the entry's SMTPAddress for "EX" entries. Otherwise it prefers the recipient's own
    ''' Address and falls back to the entry's Address only when that is empty.
    ''' </summary>
    Function GetRecipientSMTPAddress(ByVal myRDORecip As Redemption.RDORecipient) As String

        On Error GoTo Proc_Err

        Dim strEmailAddress As String = ""

        Dim addrE As Redemption.RDOAddressEntry
        addrE = myRDORecip.AddressEntry

        If Not addrE Is Nothing Then
            If addrE.Type = "EX" Then
                strEmailAddress = addrE.SMTPAddress
            Else
                If myRDORecip.Address = "" Then
                    strEmailAddress = addrE.Address
                Else
                    strEmailAddress = myRDORecip.Address
                End If
            End If
        Else
            strEmailAddress = myRDORecip.Address
        End If

        addrE = Nothing
        Return strEmailAddress

Proc_Err:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "FollowUpReminders.GetRecipientSMTPAddress (RDO)")
        Exit Function

    End Function

    ''' <summary>
    ''' intLine records how far the branches got so the error message can name the step.
    ''' </summary>
    Function GetRecipientSMTPAddress(ByVal safeRecip As Redemption.SafeRecipient) As String

        On Error GoTo Proc_Err

        Dim intLine As Integer = 2
        Dim AE As Redemption.AddressEntry
        Dim strEmailAddress As String = ""

        AE = safeRecip.AddressEntry

        If Not AE Is Nothing Then
            intLine = 4
            If AE.Type = "EX" Then
                intLine = 6
                strEmailAddress = AE.SMTPAddress
            Else
                intLine = 8
                ' The recipient's Address is tried first, and the entry's Address is used only
                ' when that is empty.
                strEmailAddress = safeRecip.Address

                If strEmailAddress = "" Then
                    intLine = 10
                    If AE.Type = "EX" Then
                        intLine = 12
                        strEmailAddress = AE.SMTPAddress
                    Else
                        intLine = 14
                        strEmailAddress = AE.Address
                    End If
                End If
            End If
        Else
            intLine = 16
            strEmailAddress = safeRecip.Address
        End If

        AE = Nothing
        Return strEmailAddress

Proc_Err:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred at line " & intLine & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "FollowUpReminders.GetRecipientSMTPAddress (SafeItem)")
        Exit Function

    End Function

    ''' <summary>
    ''' Returns Nothing when neither lookup finds the item.
    ''' </summary>
    Public Function GetEmailItem(ByVal theEntryId As String, ByVal theStoreId As String) As Microsoft.Office.Interop.Outlook.MailItem
        'Use this instead of the Redemption method of GetItemFromID because of Redemption ignoring
        'the second parameter

        'This outlook function returns null if an item is not found
        On Error Resume Next 'Cannot let the default error handler handle the error because
        'if there is no item with a matching entryID, then until vsto_outlook developer edition
        '(Outlook 2010) this was a pain to find out.  After installing vsto_outlook dev edition
        'now just need to check for Err.Number = -2147221233

        Dim myOLItem As Microsoft.Office.Interop.Outlook.MailItem
        ' Under Resume Next a failed lookup also leaves myOLItem as Nothing, so the check below
        ' sees a miss rather than an error.
        myOLItem = m_engine.olApp.GetNamespace("MAPI").GetItemFromID(theEntryId)


        If myOLItem Is Nothing Then

            'Need to supply an outlook store instead of just letting it default to finding
            'the item in ANY store open in outlook
            myOLItem = m_engine.olApp.GetNamespace("MAPI").GetItemFromID(theEntryId, theStoreId)
        End If

        Return myOLItem


    End Function

End Module

Namespace My.Resources
    
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' Created once on first use and reused after that.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("FollowUpReminders.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FollowUpRemindersBig() As System.Drawing.Bitmap
            Get
                ' When resourceCulture is Nothing, the lookup uses the current UI culture.
                Dim obj As Object = ResourceManager.GetObject("FollowUpRemindersBig", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
