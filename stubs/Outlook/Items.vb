' Stand-in for Outlook (Microsoft.Office.Interop.Outlook): mail, appointment and task items.

''' <summary>What every item in a folder has: an EntryID and a parent folder once saved.</summary>
Public MustInherit Class OutlookItem

    Protected ReadOnly m_application As Application
    Private m_entryID As String = ""
    Private m_parent As MAPIFolder

    Public Property Subject As String = ""
    Public Property Body As String = ""

    Friend Sub New(ByVal application As Application)
        m_application = application
    End Sub

    Public ReadOnly Property EntryID() As String
        Get
            Return m_entryID
        End Get
    End Property

    Public ReadOnly Property Parent() As MAPIFolder
        Get
            Return m_parent
        End Get
    End Property

    ''' <summary>The folder that a new item of this kind is saved in.</summary>
    Protected MustOverride ReadOnly Property SaveFolder() As OlDefaultFolders

    ''' <summary>A new item lands in its default folder and gets its EntryID.</summary>
    Public Sub Save()
        If m_parent Is Nothing Then
            PlaceIn(m_application.Session.GetDefaultFolder(SaveFolder))
        Else
            m_parent.Store.OnContentsChanged()
        End If
    End Sub

    ''' <summary>Moves the item, which gets a new EntryID there, as on Exchange.</summary>
    Public Function Move(ByVal destFldr As MAPIFolder) As Object
        Dim oldEntryID As String = m_entryID
        Dim oldParent As MAPIFolder = m_parent
        PlaceIn(destFldr)
        If oldParent IsNot Nothing Then destFldr.Store.OnMessageMoved(m_entryID, oldParent.EntryID, destFldr.EntryID, oldEntryID)
        Return Me
    End Function

    ''' <summary>Moves the item to Deleted Items; there, removes it for good.</summary>
    Public Sub Delete()
        Dim deletedItems As MAPIFolder = m_application.Session.GetDefaultFolder(OlDefaultFolders.olFolderDeletedItems)
        If m_parent Is deletedItems Then
            deletedItems.Items.Remove(Me)
            m_parent = Nothing
            deletedItems.Store.OnMessageDeleted(m_entryID, deletedItems.EntryID)
        Else
            Move(deletedItems)
        End If
    End Sub

    ''' <summary>Opens the item in an inspector window, or brings its open one forward.</summary>
    Public Sub Display()
        Dim open As Inspector = m_application.InspectorFor(Me)
        If open Is Nothing Then
            open = New Inspector(m_application, Me)
            m_application.InspectorOpened(open)
            open.Show()
        Else
            open.Activate()
            m_application.InspectorActivated(open)
        End If
    End Sub

    ''' <summary>Takes the item out of its folder and adds it to another under a new EntryID.</summary>
    Friend Sub PlaceIn(ByVal folder As MAPIFolder)
        If m_parent IsNot Nothing Then m_parent.Items.Remove(Me)
        m_entryID = Store.NewEntryID()
        m_parent = folder
        folder.Items.Add(Me)
    End Sub

End Class

Public Class MailItem
    Inherits OutlookItem

    Private ReadOnly m_recipients As New Recipients()

    Public Property SenderEmailAddress As String = ""
    Public Property SentOn As Date = #1/1/4501#
    Public Property FlagRequest As String = ""
    Public Property ReminderTime As Date = #1/1/4501#
    Public Property ReminderSet As Boolean
    Public Property ReminderOverrideDefault As Boolean
    Public Property IsMarkedAsTask As Boolean

    Friend Sub New(ByVal application As Application)
        MyBase.New(application)
    End Sub

    Protected Overrides ReadOnly Property SaveFolder() As OlDefaultFolders
        Get
            Return OlDefaultFolders.olFolderDrafts
        End Get
    End Property

    Public ReadOnly Property Recipients() As Recipients
        Get
            Return m_recipients
        End Get
    End Property

    ''' <summary>The To, CC and BCC lines: addresses separated by ";" or ",".</summary>
    Public Property [To]() As String
        Get
            Return m_recipients.Line(OlMailRecipientType.olTo)
        End Get
        Set(ByVal value As String)
            m_recipients.SetLine(OlMailRecipientType.olTo, value)
        End Set
    End Property

    Public Property CC() As String
        Get
            Return m_recipients.Line(OlMailRecipientType.olCC)
        End Get
        Set(ByVal value As String)
            m_recipients.SetLine(OlMailRecipientType.olCC, value)
        End Set
    End Property

    Public Property BCC() As String
        Get
            Return m_recipients.Line(OlMailRecipientType.olBCC)
        End Get
        Set(ByVal value As String)
            m_recipients.SetLine(OlMailRecipientType.olBCC, value)
        End Set
    End Property

    ''' <summary>
    ''' The interval is ignored and only IsMarkedAsTask changes, whereas Outlook uses the interval
    ''' to set the flagged mail's task dates.
    ''' </summary>
    Public Sub MarkAsTask(ByVal MarkInterval As OlMarkInterval)
        IsMarkedAsTask = True
    End Sub

    Public Function Forward() As MailItem
        Dim reply As MailItem = CType(m_application.CreateItem(OlItemType.olMailItem), MailItem)
        reply.Subject = "FW: " & Subject
        reply.Body = vbCrLf & "-----Original Message-----" & vbCrLf & "From: " & SenderEmailAddress & vbCrLf & _
            "Subject: " & Subject & vbCrLf & vbCrLf & Body
        Return reply
    End Function

    ''' <summary>Raises ItemSend; unless cancelled the mail goes to Sent Items, its inspector closes,
    ''' and each recipient who is the current user gets a copy in the Inbox.</summary>
    Public Sub Send()
        If m_application.RaiseItemSend(Me) Then Return
        Dim open As Inspector = m_application.InspectorFor(Me)
        If open IsNot Nothing Then open.Close()
        Dim session As [NameSpace] = m_application.Session
        SentOn = Now
        ' The mail goes straight to Sent Items with SentOn set to now, whereas Outlook puts it in
        ' the Outbox and the transport sets SentOn when it leaves.
        PlaceIn(session.GetDefaultFolder(OlDefaultFolders.olFolderSentMail))
        For i As Integer = 1 To m_recipients.Count
            ' Delivery is only imitated for the profile owner. The first recipient whose address
            ' matches theirs, ignoring case, yields one Inbox copy that carries all recipients,
            ' and every other address receives nothing, unlike a real send.
            If String.Equals(m_recipients(i).Address, session.CurrentUser.Address, StringComparison.OrdinalIgnoreCase) Then
                Dim copy As New MailItem(m_application) With {.Subject = Subject, .Body = Body, _
                    .SenderEmailAddress = SenderEmailAddress, .SentOn = SentOn}
                For j As Integer = 1 To m_recipients.Count
                    copy.Recipients.Add(m_recipients(j).Address).Type = m_recipients(j).Type
                Next
                copy.PlaceIn(session.GetDefaultFolder(OlDefaultFolders.olFolderInbox))
                Exit For
            End If
        Next
    End Sub

End Class

''' <summary>An item saved in Calendar or Tasks: it can remind, and carry attachments.</summary>
Public MustInherit Class ScheduledItem
    Inherits OutlookItem

    Private ReadOnly m_attachments As New Attachments()

    Public Property ReminderSet As Boolean

    Friend Sub New(ByVal application As Application)
        MyBase.New(application)
    End Sub

    Public ReadOnly Property Attachments() As Attachments
        Get
            Return m_attachments
        End Get
    End Property

End Class

Public Class AppointmentItem
    Inherits ScheduledItem

    Public Property Start As Date
    Public Property [End] As Date

    Friend Sub New(ByVal application As Application)
        MyBase.New(application)
    End Sub

    Protected Overrides ReadOnly Property SaveFolder() As OlDefaultFolders
        Get
            Return OlDefaultFolders.olFolderCalendar
        End Get
    End Property

End Class

Public Class TaskItem
    Inherits ScheduledItem

    Public Property StartDate As Date
    Public Property DueDate As Date

    Friend Sub New(ByVal application As Application)
        MyBase.New(application)
    End Sub

    Protected Overrides ReadOnly Property SaveFolder() As OlDefaultFolders
        Get
            Return OlDefaultFolders.olFolderTasks
        End Get
    End Property

End Class

Public Class Recipients

    Private ReadOnly m_list As New List(Of Recipient)

    Public ReadOnly Property Count() As Integer
        Get
            Return m_list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As Recipient
        Get
            Return m_list(index - 1)
        End Get
    End Property

    ''' <summary>Adds a To recipient.</summary>
    Public Function Add(ByVal Name As String) As Recipient
        Dim added As New Recipient(Name, OlMailRecipientType.olTo)
        m_list.Add(added)
        Return added
    End Function

    Friend Function Line(ByVal type As OlMailRecipientType) As String
        Return String.Join("; ", m_list.Where(Function(r) r.Type = type).Select(Function(r) r.Address))
    End Function

    Friend Sub SetLine(ByVal type As OlMailRecipientType, ByVal value As String)
        m_list.RemoveAll(Function(r) r.Type = type)
        For Each address As String In value.Split({";"c, ","c}, StringSplitOptions.RemoveEmptyEntries)
            If address.Trim() <> "" Then m_list.Add(New Recipient(address.Trim(), type))
        Next
    End Sub

End Class

Public Class Recipient

    Public Property Address As String
    ''' <summary>An OlMailRecipientType value.</summary>
    Public Property Type As Integer

    Friend Sub New(ByVal address As String, ByVal type As Integer)
        Me.Address = address
        Me.Type = type
    End Sub

End Class

Public Class Attachments

    Private ReadOnly m_list As New List(Of Attachment)

    Public ReadOnly Property Count() As Integer
        Get
            Return m_list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As Attachment
        Get
            Return m_list(index - 1)
        End Get
    End Property

    ''' <summary>Attaches a copy of an item (or a file path), under the display name given.</summary>
    Public Function Add(ByVal Source As Object, Optional ByVal Type As Object = Nothing, Optional ByVal Position As Object = Nothing, Optional ByVal DisplayName As Object = Nothing) As Attachment
        ' Type and Position are ignored and only a name is kept, whereas Outlook stores the file
        ' or item itself; for a file path with no display name, the name here is the whole path.
        Dim name As String = If(DisplayName Is Nothing, If(TypeOf Source Is OutlookItem, CType(Source, OutlookItem).Subject, CStr(Source)), CStr(DisplayName))
        Dim added As New Attachment(name)
        m_list.Add(added)
        Return added
    End Function

End Class

Public Class Attachment

    Private ReadOnly m_displayName As String

    Friend Sub New(ByVal displayName As String)
        m_displayName = displayName
    End Sub

    Public ReadOnly Property DisplayName() As String
        Get
            Return m_displayName
        End Get
    End Property

End Class
