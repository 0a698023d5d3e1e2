' Stand-in for Redemption (Extended MAPI for Outlook): the "safe" wrappers around an Outlook mail,
' which read, write and call through to the wrapped item.

Imports Outlook = Microsoft.Office.Interop.Outlook

<System.Runtime.InteropServices.ProgId("SSOutlook.SSSafeMailItem")> _
Public Class SafeMailItem

    Private m_item As Outlook.MailItem

    ''' <summary>The wrapped Outlook item.</summary>
    Public Property Item() As Object
        Get
            Return m_item
        End Get
        Set(ByVal value As Object)
            m_item = CType(value, Outlook.MailItem)
        End Set
    End Property

    Public ReadOnly Property Recipients() As SafeRecipients
        Get
            Return New SafeRecipients(m_item.Recipients)
        End Get
    End Property

    Public ReadOnly Property Sender() As AddressEntry
        Get
            If m_item.SenderEmailAddress = "" Then Return Nothing
            Return New AddressEntry(m_item.SenderEmailAddress)
        End Get
    End Property

    Public Property Subject() As String
        Get
            Return m_item.Subject
        End Get
        Set(ByVal value As String)
            m_item.Subject = value
        End Set
    End Property

    Public ReadOnly Property EntryID() As String
        Get
            Return m_item.EntryID
        End Get
    End Property

    Public ReadOnly Property Parent() As Object
        Get
            Return m_item.Parent
        End Get
    End Property

    Public ReadOnly Property SenderEmailAddress() As String
        Get
            Return m_item.SenderEmailAddress
        End Get
    End Property

    Public ReadOnly Property SentOn() As Date
        Get
            Return m_item.SentOn
        End Get
    End Property

    Public Property ReminderTime() As Date
        Get
            Return m_item.ReminderTime
        End Get
        Set(ByVal value As Date)
            m_item.ReminderTime = value
        End Set
    End Property

    Public Property FlagRequest() As String
        Get
            Return m_item.FlagRequest
        End Get
        Set(ByVal value As String)
            m_item.FlagRequest = value
        End Set
    End Property

    Public Property ReminderSet() As Boolean
        Get
            Return m_item.ReminderSet
        End Get
        Set(ByVal value As Boolean)
            m_item.ReminderSet = value
        End Set
    End Property

    Public Property ReminderOverrideDefault() As Boolean
        Get
            Return m_item.ReminderOverrideDefault
        End Get
        Set(ByVal value As Boolean)
            m_item.ReminderOverrideDefault = value
        End Set
    End Property

    Public Sub MarkAsTask(ByVal MarkInterval As Outlook.OlMarkInterval)
        m_item.MarkAsTask(MarkInterval)
    End Sub

    Public Sub Save()
        m_item.Save()
    End Sub

    Public Sub Display()
        m_item.Display()
    End Sub

End Class

Public Class SafeRecipients

    Private ReadOnly m_recipients As Outlook.Recipients

    Friend Sub New(ByVal recipients As Outlook.Recipients)
        m_recipients = recipients
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return m_recipients.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As SafeRecipient
        Get
            Return New SafeRecipient(m_recipients(index))
        End Get
    End Property

    Public Function Add(ByVal name As String) As SafeRecipient
        Return New SafeRecipient(m_recipients.Add(name))
    End Function

End Class

Public Class SafeRecipient

    Private ReadOnly m_recipient As Outlook.Recipient

    Friend Sub New(ByVal recipient As Outlook.Recipient)
        m_recipient = recipient
    End Sub

    ''' <summary>An OlMailRecipientType value.</summary>
    Public ReadOnly Property Type() As Integer
        Get
            Return m_recipient.Type
        End Get
    End Property

    Public ReadOnly Property Address() As String
        Get
            Return m_recipient.Address
        End Get
    End Property

    Public ReadOnly Property AddressEntry() As AddressEntry
        Get
            Return New AddressEntry(m_recipient.Address)
        End Get
    End Property

End Class

''' <summary>An address book entry. The stand-in's mailbox knows only SMTP addresses.</summary>
Public Class AddressEntry

    Private ReadOnly m_address As String

    Friend Sub New(ByVal address As String)
        m_address = address
    End Sub

    Public ReadOnly Property Type() As String
        Get
            ' Always "SMTP" here; Redemption gives the entry's own address type, such as EX for an
            ' Exchange user, whose SMTPAddress then differs from Address.
            Return "SMTP"
        End Get
    End Property

    Public ReadOnly Property Address() As String
        Get
            Return m_address
        End Get
    End Property

    Public ReadOnly Property SMTPAddress() As String
        Get
            Return m_address
        End Get
    End Property

End Class
