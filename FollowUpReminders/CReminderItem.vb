Imports FollowUpReminders.Globals
Imports ElnetoShared.CYSUtil

''' <summary>
''' One follow-up reminder. Every property setter marks the item dirty, and LoadData clears the
''' flag, so only edits made after loading count as unsaved changes.
''' </summary>
<System.Runtime.InteropServices.ProgId("CReminderItem_NET.CReminderItem")> Public Class CReminderItem

    Private m_isDirty As Boolean
    Private m_color As Integer 'Stores reminder color value
    Private m_emailAddress As String 'Stores email address
    Private m_sentDate As String 'Stores sent date and time
    Private m_reminderDate As String 'Stores Follow-up due date
    Private m_subject As String 'Stores subject, if there is one
    Private m_entryId As String 'Stores entryId of Sent Item
    Private m_storeId As String 'Store the storeid of the mailbox
    Private m_note As String 'Stores note saved about the follow-up

    ''' <summary>
    ''' The collection's SaveData checks this flag to decide whether to rewrite the file, and resets
    ''' it to False after serializing the item.
    ''' </summary>
    Public Property IsDirty As Boolean
        Get
            Return m_isDirty
        End Get
        Set(value As Boolean)
            m_isDirty = value
        End Set
    End Property

    Property EmailAddress() As String
        Get
            Return m_emailAddress
        End Get

        Set(ByVal Value As String)
            m_emailAddress = Value
            m_isDirty = True
        End Set
    End Property

    Property SentDate() As String
        Get
            WriteToLog("CReminderItem", "Get m_sentDate: " & m_sentDate)
            Dim strReturn As String
            If m_sentDate <> "" Then
                ' Reformats the stored text as a short date plus a 12-hour time with a leading
                ' zero. The stored value is not changed, and an empty value returns an empty
                ' string.
                strReturn = Trim(FormatDateTime(m_sentDate, DateFormat.ShortDate) & " " & Format(CDate(m_sentDate), "hh:mm tt"))
            Else
                strReturn = ""
            End If
            WriteToLog("CReminderItem", "SentDate: " & strReturn)
            Return strReturn
        End Get
        Set(ByVal Value As String)
            WriteToLog("CReminderItem", "Set m_sentDate: " & Value)
            m_sentDate = Value
            m_isDirty = True
        End Set
    End Property

    Property ReminderDate() As String
        Get
            Dim strReturn As String

            If m_reminderDate <> "" Then
                WriteToLog("DisplayOverdueReminders", "m_reminderDate: " & m_reminderDate)
                strReturn = Trim(FormatDateTime(m_reminderDate, DateFormat.ShortDate) & " " & Format(CDate(m_reminderDate), "hh:mm tt"))
                WriteToLog("DisplayOverdueReminders", "ReminderDate: " & strReturn)
            Else
                strReturn = ""
            End If
            Return strReturn

        End Get
        Set(ByVal Value As String)
            m_reminderDate = Value
            m_isDirty = True
        End Set
    End Property

    Property Subject() As String
        Get
            Return m_subject
        End Get
        Set(ByVal Value As String)
            m_subject = Value
            m_isDirty = True
        End Set
    End Property

    Property EntryId() As String
        Get
            Return m_entryId
        End Get
        Set(ByVal Value As String)
            m_entryId = Value
            m_isDirty = True
        End Set
    End Property

    Property StoreId() As String
        Get
            Return m_storeId
        End Get
        Set(ByVal Value As String)
            m_storeId = Value
            m_isDirty = True
        End Set
    End Property

    Property Note() As String
        Get
            Return m_note
        End Get
        Set(ByVal Value As String)
            m_note = Value
            m_isDirty = True
        End Set
    End Property

    Property Color() As Integer
        Get
            Return m_color
        End Get
        Set(value As Integer)
            m_color = value
            m_isDirty = True
        End Set
    End Property


    ''' <summary>
    ''' Writes fields as "Key: value" pairs joined by "|". LoadData splits on "|" and the file
    ''' splits on CRLF, so a "|" in the subject or note is written twice and a CRLF as "|" and a
    ''' line feed.
    ''' </summary>
    Function SaveData() As String
        'This function simply returns a string to save in the data file
        Dim strData As String
        strData = "EmailAddress: " & m_emailAddress & "|EntryId: " & m_entryId & "|StoreId: " & _
            m_storeId & "|SentDate: " & m_sentDate & "|ReminderDate: " & m_reminderDate & "|Color: " & _
            m_color & "|Subject: " & Replace(Replace(m_subject, "|", "||"), vbCrLf, "|" & vbLf) & _
            "|Note: " & Replace(Replace(m_note, "|", "||"), vbCrLf, "|" & vbLf)
        SaveData = strData

    End Function


    Sub LoadData(ByRef inputString As String)

        On Error GoTo Err
        'Load the data from the reminder item data file.

        Dim k As Integer
        Dim strKeyWord As String
        Dim strValue As String
        Dim nStep As Integer = 2
        Dim i As Integer

        ' A doubled "|" and a "|" before a line feed, as SaveData writes them, are kept out of the
        ' split and put back into the values below.
        Dim strData() As String = Split(Replace(Replace(inputString, "||", vbNullChar), "|" & vbLf, vbCrLf), "|")
        nStep = 4

        Dim currentDate As DateTime
        For k = LBound(strData) To UBound(strData)
            ' The keyword is the text before the first ": " and the value is everything after it.
            ' For "Color: 255", i = 6, so the keyword is "Color" and the value is the last 10 - 6
            ' - 1 = 3 characters, "255".
            i = InStr(1, strData(k), ": ")
            ' A segment with no ": " gives i = 0, so Left gets -1 and raises an error. Control
            ' jumps to Err, and the fields after this one are not loaded.
            strKeyWord = Left(strData(k), i - 1)
            strValue = Right(strData(k), Len(strData(k)) - i - 1).Replace(vbNullChar, "|")
            If strKeyWord = "EmailAddress" Then
                m_emailAddress = strValue
            ElseIf strKeyWord = "EntryId" Then
                m_entryId = strValue
            ElseIf strKeyWord = "StoreId" Then
                m_storeId = strValue
            ElseIf strKeyWord = "SentDate" Then
                m_sentDate = strValue
            ElseIf strKeyWord = "ReminderDate" Then
                m_reminderDate = strValue
            ElseIf strKeyWord = "Color" Then
                ' A non-numeric colour value also raises an error and ends the load at this field.
                m_color = CInt(strValue)
            ElseIf strKeyWord = "Subject" Then
                m_subject = strValue
            ElseIf strKeyWord = "Note" Then
                m_note = strValue
            Else
                ' An unknown keyword only shows a message, and the loop goes on with the next
                ' field.
                YSUtil_MsgBox("Error occurred.  Couldn't find keyword name/value: " & _
                        strKeyWord & " " & strValue, _
                        , "FollowUpReminders.CReminderItem.LoadData")
            End If
        Next k

        'Trap reminder dates saved as format text and set them 7 days after the sent date
        If m_reminderDate.Contains("h:mm tt") Then
            WriteToLog("CReminderDate.ReminderDate (Prop)", "ReminderDate (Before): " & m_reminderDate)
            ' The sent date must convert to a date here. The reminder becomes seven days after it,
            ' at the same time of day.
            currentDate = m_sentDate
            currentDate = currentDate.AddDays(7)

            m_reminderDate = currentDate.ToString()
            ' Stored with "h:mm tt" (no leading zero), while the property getters display "hh:mm
            ' tt".
            m_reminderDate = Trim(FormatDateTime(m_reminderDate, DateFormat.ShortDate) & " " & Format(CDate(m_reminderDate), "h:mm tt"))
            WriteToLog("CReminderDate.ReminderDate (Prop)", "ReminderDate (After): " & m_reminderDate)
        End If


        ' Fields were assigned directly rather than through the setters, so the item matches the
        ' file and is not dirty.
        m_isDirty = False

        nStep = 6
        WriteToLog("FollowUpReminders.CReminderItem.LoadData", "Email Address: " & m_emailAddress & vbCrLf & _
                    "EntryId: " & m_entryId & vbCrLf & _
                    "SentDate: " & m_sentDate & vbCrLf & _
                    "ReminderDate: " & m_reminderDate & vbCrLf & _
                    "Color: " & m_color & vbCrLf & _
                    "Subject: " & m_subject & vbCrLf & _
                    "Note: " & m_note)
        Exit Sub
Err:
        YSUtil_MsgBox("Error occurred loading reminder data.  Reason: " & Err.Description, , "FollowUpReminders.CReminderItem.LoadData")

    End Sub
End Class
