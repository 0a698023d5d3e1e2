' Keeps follow-up reminders as an ordered Collection of CReminderItem objects, stored in one text
' file in the application data folder with one encoded item per line. Initialize must run first,
' because it creates the collection, builds the file path and loads the file, and the other
' members assume both exist. Find, FindEx, Remove and RemoveBy look items up by sender and
' subject, and IsSame and Normalize decide what counts as a match. SaveData rewrites the file only
' when the collection's own dirty flag or any item's flag is set.
Imports FollowUpReminders.Globals
Imports ElnetoShared.CYSUtil

<System.Runtime.InteropServices.ProgId("CReminderItems_NET.CReminderItems")> Public Class CReminderItems
    Const m_baseFileName As String = "FollowupReminderData.txt"
    Dim m_reminderItems As Collection
    Dim m_dataFileName As String
    ''' <summary>
    ''' Set only after a file is read through, so LoadData reads the file at most once per instance;
    ''' a missing file leaves it False and a later call looks again.
    ''' </summary>
    Dim m_alreadyLoaded As Boolean
    Private m_isDirty As Boolean


    Public Sub Initialize()

        m_reminderItems = New Collection
        m_dataFileName = YSUtil_GetAppDataFolder() & m_baseFileName
        LoadData()
        ' LoadData adds items through Add, which marks the collection dirty, so the flag is
        ' cleared here to keep an unchanged, freshly loaded list from being rewritten.
        m_isDirty = False

    End Sub

    Private Sub Class_Terminate()
        SaveData()
        m_reminderItems = Nothing
        m_alreadyLoaded = False
    End Sub

    Public Function Count() As Integer
        Count = m_reminderItems.Count
    End Function


    ''' <summary>
    ''' Items are added without keys, so index is a position starting at 1, in the order the items
    ''' were loaded or added.
    ''' </summary>
    Public Function Item(ByRef index As Object) As CReminderItem
        Item = m_reminderItems.Item(index)
    End Function


    ''' <summary>
    ''' Compares the whole address with "=", unlike FindEx, and returns the first match in
    ''' collection order, or Nothing when none matches.
    ''' </summary>
    Public Function Find(ByRef findEmailAddress As String) As CReminderItem
        On Error GoTo ErrHandler
        Dim nDx As Integer
        Dim objItem As CReminderItem

        Find = Nothing
        For nDx = 1 To m_reminderItems.Count
            objItem = m_reminderItems.Item(nDx)
            If objItem.EmailAddress = findEmailAddress Then
                Find = objItem
                Exit For
            End If
            objItem = Nothing
        Next nDx

        objItem = Nothing
        Exit Function

ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, vbOKOnly, "FollowUpReminders.CReminderItems.Exists")
    End Function


    ''' <summary>
    ''' Both tests go through IsSame, so the stored address only has to contain the searched one,
    ''' ignoring case, and the subject may also match after a prefix is stripped; the first item
    ''' passing both tests is returned.
    ''' </summary>
    Public Function FindEx(ByRef findEmailAddress As String, ByRef findSubject As String) As CReminderItem
        On Error GoTo ErrHandler
        Dim nDx As Integer
        Dim objItem As CReminderItem
        Dim strItem As String

        FindEx = Nothing
        For nDx = 1 To m_reminderItems.Count
            objItem = m_reminderItems.Item(nDx)
            strItem = objItem.EmailAddress
            If IsSame(strItem, findEmailAddress) Then
                strItem = objItem.Subject
                If IsSame(findSubject, strItem, True) Then
                    FindEx = objItem
                    Exit For
                End If
            End If
            objItem = Nothing
        Next nDx

        objItem = Nothing
        Exit Function

ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, vbOKOnly, "FollowUpReminders.CReminderItems.Exists")
    End Function


    Public Sub Add(ByRef reminderItem As CReminderItem)
        m_reminderItems.Add(reminderItem)
        m_isDirty = True
    End Sub


    Public Sub Remove(ByRef reminderItem As CReminderItem)
        On Error GoTo ErrHandler
        Dim nDx As Integer
        Dim nStep As Integer = 2

        ' Scanning backward finds the item added last, and Exit For limits the call to one
        ' removal, so other items with the same sender and subject stay.
        For nDx = m_reminderItems.Count To 1 Step -1
            nStep = 4
            If IsSame(m_reminderItems.Item(nDx).EmailAddress, (reminderItem.EmailAddress)) Then
                If IsSame(m_reminderItems.Item(nDx).Subject, (reminderItem.Subject), True) Then
                    nStep = 6
                    m_reminderItems.Remove(nDx)
                    nStep = 8
                    m_isDirty = True
                    Exit For
                End If
            End If
        Next nDx

        Exit Sub

ErrHandler:
        YSUtil_MsgBox("Error occurred at line " & nStep & ".  Reason: " & Err.Description, , "FollowUpReminders.CReminderItems.Remove")
    End Sub

    Public Sub RemoveByEmailAddress(ByRef localEmailAddress As String)


        MsgBox("Warning: This function is no longer used.  Please report this message to TechSupport@support.example", , "FollowUpReminders.RemoveByEmailAddress")

        m_isDirty = True

    End Sub

    Public Sub RemoveBy(ByRef localEmailAddress As String, ByRef localSubject As String)

        Dim n As Integer
        Dim bEmailAddress As Boolean
        Dim bSubject As Boolean

        WriteToLog("RemoveBy", "Removing item from sender '" & localEmailAddress & "' and subject '" & localSubject & "'")

        ' Same matching as Remove, but driven by plain strings rather than an item; only the last
        ' matching item is removed.
        For n = m_reminderItems.Count To 1 Step -1
            WriteToLog("RemoveBy", "Checking sender '" & m_reminderItems(n).EmailAddress & "'")
            With m_reminderItems(n)
                bEmailAddress = IsSame(.EmailAddress, localEmailAddress)
            End With

            If bEmailAddress Then
                WriteToLog("RemoveBy", "Checking subject '" & m_reminderItems(n).Subject & "'")
                With m_reminderItems(n)
                    bSubject = IsSame(.Subject, localSubject, True)
                End With
                If bSubject Then
                    WriteToLog("RemoveBy", "Items are identical, removing reminder")
                    m_reminderItems.Remove(n)
                    m_isDirty = True
                    Exit For
                End If
            End If
        Next n
    End Sub

    Private Function IsSame(ByRef findStr1 As String, ByRef findStr2 As String, Optional ByRef isSubject As Boolean = False) As Boolean
        'Note: findStr1 is the what we are looking in and findStr2 is what we are looking for.

        On Error GoTo ErrHandler
        IsSame = False
        ' InStr with vbTextCompare ignores case and returns 0 when findStr2 does not occur in
        ' findStr1; an empty findStr2 gives 1, so it matches anything.
        Dim n As Integer = InStr(1, findStr1, findStr2, vbTextCompare)
        Dim cleanStr1 As String
        Dim cleanStr2 As String

        ' Only subjects get a second try. Example: findStr1 "RE: Budget" and findStr2 "FW: Budget"
        ' fail the first search, Normalize turns both into "Budget", and the second search returns
        ' 1.
        If n = 0 Then
            If isSubject Then
                cleanStr1 = Normalize(findStr1)
                cleanStr2 = Normalize(findStr2)
                ' Both subjects can be empty after normalizing, as with "RE:" and "FW:", and this
                ' counts as a match.
                If cleanStr2 = "" And cleanStr1 = "" Then
                    n = 1
                Else
                    n = InStr(1, cleanStr1, cleanStr2, vbTextCompare)
                End If
            End If
        End If


        If n Then
            IsSame = True
            Exit Function
        Else
            IsSame = False
            Exit Function
        End If

ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "FollowUpReminders.IsSame")
    End Function

    Private Function Normalize(ByRef theSubject As String) As String
        'Strip out the leading subject text (such as FW: and RE:) to normalize the subject line.
        Dim strSubject As String = theSubject
        ' Only the text up to and including the first colon is removed, so "RE: FW: Plan" becomes
        ' "FW: Plan"; a subject with no colon is returned unchanged.
        Dim n As Integer = InStr(1, theSubject, ":", vbBinaryCompare)
        If n Then
            If Mid(theSubject, n, 1) = ":" Then
                strSubject = Trim(Right(theSubject, Len(theSubject) - n))
            End If
        End If
        Normalize = strSubject
    End Function

    Public Sub SaveData()
        'Note: never call SaveData in the Class_Terminate sub because Outlook interferes with the write operation.

        On Error GoTo ErrHandler

        Dim nDx As Integer
        Dim strData As String
        Dim objItem As CReminderItem
        Dim intFF As Short

            Dim bDirtyItem As Boolean
            bDirtyItem = False
            ' The file is rewritten only if some item reports a change or the collection itself
            ' changed through Add or a removal.
            For nDx = 1 To m_reminderItems.Count()
                objItem = m_reminderItems.Item(nDx)
                If objItem.IsDirty Then
                    bDirtyItem = True
                    objItem = Nothing
                    Exit For
                End If
                objItem = Nothing
            Next nDx

            If bDirtyItem Or m_isDirty Then

                strData = ""
                For nDx = 1 To m_reminderItems.Count()
                    objItem = m_reminderItems.Item(nDx)
                    ' Each item is written on its own line; CReminderItem.SaveData turns a CRLF
                    ' inside the subject or note into "|" and a line feed, so no item spans two
                    ' lines.
                    strData = strData & objItem.SaveData & vbCrLf
                    objItem.IsDirty = False
                    objItem = Nothing
                Next nDx

                intFF = CShort(FreeFile())
                FileOpen(intFF, m_dataFileName, OpenMode.Output)
                ' PrintLine appends another line break after the text, leaving empty lines at the
                ' end of the file, which LoadData skips.
                PrintLine(intFF, strData)
                FileClose(intFF)
                m_isDirty = False
            End If

        Exit Sub
ErrHandler:
        FileClose(intFF)
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "FollowUpReminders.CReminderItems.SaveData")
    End Sub

    Public Sub LoadData()
        On Error GoTo Err

        'Load the data from the reminder item data file.

        Dim k As Integer

        If m_alreadyLoaded Then Exit Sub
        If Dir(m_dataFileName) = "" Then
            WriteToLog("FollowUpReminders.CReminderItems.LoadData", "Reminder data file not found.  Looking for " & m_dataFileName)
            Exit Sub
        End If

        Dim intFF As Short = CShort(FreeFile())

        FileOpen(intFF, m_dataFileName, OpenMode.Input)
        ' Reads the whole file at once, with LOF giving its length.
        Dim rdTxt As String = InputString(intFF, CInt(LOF(intFF)))
        Dim itemString() As String = Split(rdTxt, vbCrLf)
        Dim newReminder As CReminderItem

        For k = LBound(itemString) To UBound(itemString)
            newReminder = New CReminderItem
            ' Empty lines, such as those SaveData leaves at the end, are skipped, and the new item
            ' created for them is discarded.
            If itemString(k) <> "" Then
                newReminder.LoadData(itemString(k))
                Add(newReminder)
            End If
            newReminder = Nothing
        Next k

        WriteToLog("FollowUpReminders.CReminderItems.LoadData", "Reminder data loaded (" & Count() & " items).  File found at " & m_dataFileName)


        FileClose(intFF)
        m_alreadyLoaded = True
        Exit Sub
Err:
        FileClose(intFF)
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, vbOKOnly, "FollowUpReminders.CReminderItems.LoadAllData")


    End Sub
End Class
