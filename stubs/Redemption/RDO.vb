' Stand-in for Redemption (Extended MAPI for Outlook): the RDO session, stores, folders and
' messages over the Outlook stand-in's mailbox. Store and folder events are raised from what
' really happens there (Move, Delete, a folder's MoveTo).

Imports Outlook = Microsoft.Office.Interop.Outlook

Public Enum TxStoreKind
    skPstAnsi = 1
    skPstUnicode = 2
    skPrimaryExchangeMailbox = 3
    skDelegateExchangeMailbox = 4
    skPublicFolders = 5
End Enum

Public Enum rdoDefaultFolders
    olFolderDeletedItems = 3
End Enum

<System.Runtime.InteropServices.ProgId("SSOutlook.SSRDOSession")> _
Public Class RDOSession

    Private m_session As Outlook.NameSpace

    ''' <summary>Attaches to Outlook's session (its NameSpace.MAPIOBJECT).</summary>
    Public Property MAPIOBJECT() As Object
        Get
            Return m_session
        End Get
        Set(ByVal value As Object)
            m_session = CType(value, Outlook.NameSpace)
        End Set
    End Property

    Public ReadOnly Property Stores() As RDOStores
        Get
            Return New RDOStores(m_session.Stores)
        End Get
    End Property

End Class

Public Class RDOStores

    Private ReadOnly m_stores As Outlook.Stores

    Friend Sub New(ByVal stores As Outlook.Stores)
        m_stores = stores
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return m_stores.Count
        End Get
    End Property

    Public Function Item(ByVal index As Integer) As RDOStore
        Return New RDOStore(m_stores(index))
    End Function

End Class

Public Class RDOStore

    Public Event OnMessageMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String)
    Public Event OnFolderMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String)
    Public Event OnMessageDeletedEx(ByVal EntryID As String, ByVal ParentEntryID As String)

    Private ReadOnly m_store As Outlook.Store

    Friend Sub New(ByVal store As Outlook.Store)
        m_store = store
        AddHandler store.MessageMoved, Sub(id, oldParent, newParent, oldId) RaiseEvent OnMessageMoved3(id, oldParent, newParent, oldId)
        AddHandler store.FolderMoved, Sub(id, oldParent, newParent, oldId) RaiseEvent OnFolderMoved3(id, oldParent, newParent, oldId)
        AddHandler store.MessageDeleted, Sub(id, parent) RaiseEvent OnMessageDeletedEx(id, parent)
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return m_store.DisplayName
        End Get
    End Property

    ''' <summary>The stand-in's mailbox is a Unicode personal folders file.</summary>
    Public ReadOnly Property StoreKind() As TxStoreKind
        Get
            ' Always skPstUnicode here, whatever the store; Redemption reports the store's real
            ' kind, such as an Exchange mailbox.
            Return TxStoreKind.skPstUnicode
        End Get
    End Property

    Public ReadOnly Property EntryID() As String
        Get
            Return m_store.StoreID
        End Get
    End Property

    Public ReadOnly Property IPMRootFolder() As RDOFolder2
        Get
            Return New RDOFolder2(m_store.GetRootFolder())
        End Get
    End Property

    Public Function GetDefaultFolder(ByVal FolderType As rdoDefaultFolders) As RDOFolder2
        Return New RDOFolder2(m_store.GetDefaultFolder(CType(FolderType, Outlook.OlDefaultFolders)))
    End Function

    ''' <summary>Raises an error when no message in this store has that EntryID.</summary>
    Public Function GetMessageFromID(ByVal EntryIDMessage As String) As RDOMail
        For Each folder As Outlook.MAPIFolder In AllFolders(m_store.GetRootFolder())
            For Each item As Object In folder.Items
                If TypeOf item Is Outlook.MailItem AndAlso String.Equals(CType(item, Outlook.MailItem).EntryID, EntryIDMessage, StringComparison.OrdinalIgnoreCase) Then
                    Return New RDOMail(CType(item, Outlook.MailItem))
                End If
            Next
        Next
        Throw New System.Runtime.InteropServices.COMException("The message could not be found.")
    End Function

    Private Shared Function AllFolders(ByVal top As Outlook.MAPIFolder) As IEnumerable(Of Outlook.MAPIFolder)
        Dim result As New List(Of Outlook.MAPIFolder) From {top}
        Dim subFolders As Outlook.Folders = top.Folders
        For i As Integer = 1 To subFolders.Count
            result.AddRange(AllFolders(subFolders(i)))
        Next
        Return result
    End Function

End Class

Public Class RDOFolder2

    Private ReadOnly m_folder As Outlook.MAPIFolder

    Friend Sub New(ByVal folder As Outlook.MAPIFolder)
        m_folder = folder
    End Sub

    Public ReadOnly Property Items() As RDOItems
        Get
            Return New RDOItems(m_folder.Items)
        End Get
    End Property

End Class

Public Class RDOItems

    ''' <summary>Raised when a message lands in the folder.</summary>
    Public Event ItemAdd(ByVal Item As RDOMail)

    Friend Sub New(ByVal items As Outlook.Items)
        AddHandler items.ItemAdd, Sub(added)
                                      If TypeOf added Is Outlook.MailItem Then RaiseEvent ItemAdd(New RDOMail(CType(added, Outlook.MailItem)))
                                  End Sub
    End Sub

End Class

Public Class RDOMail

    Private ReadOnly m_item As Outlook.MailItem

    Friend Sub New(ByVal item As Outlook.MailItem)
        m_item = item
    End Sub

    Public ReadOnly Property Subject() As String
        Get
            Return m_item.Subject
        End Get
    End Property

    Public ReadOnly Property Recipients() As RDORecipients
        Get
            Return New RDORecipients(m_item.Recipients)
        End Get
    End Property

End Class

Public Class RDORecipients

    Private ReadOnly m_recipients As Outlook.Recipients

    Friend Sub New(ByVal recipients As Outlook.Recipients)
        m_recipients = recipients
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return m_recipients.Count
        End Get
    End Property

    Public Function Item(ByVal index As Integer) As RDORecipient
        Return New RDORecipient(m_recipients(index))
    End Function

End Class

Public Class RDORecipient
    Inherits SafeRecipient

    Friend Sub New(ByVal recipient As Outlook.Recipient)
        MyBase.New(recipient)
    End Sub

    Public Shadows ReadOnly Property AddressEntry() As RDOAddressEntry
        Get
            Return New RDOAddressEntry(Address)
        End Get
    End Property

End Class

''' <summary>An address book entry, as the RDO objects give it.</summary>
Public Class RDOAddressEntry
    Inherits AddressEntry

    Friend Sub New(ByVal address As String)
        MyBase.New(address)
    End Sub

End Class
