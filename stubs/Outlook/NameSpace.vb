' Stand-in for Outlook (Microsoft.Office.Interop.Outlook): the MAPI namespace and its one store,
' a mailbox that starts empty and holds only what is sent, delivered, moved and deleted.

Public Class [NameSpace]

    Private ReadOnly m_application As Application
    Private ReadOnly m_currentUser As Recipient
    Private ReadOnly m_store As Store

    Friend Sub New(ByVal application As Application, ByVal currentUserAddress As String)
        m_application = application
        m_currentUser = New Recipient(currentUserAddress, 0)
        m_store = New Store()
    End Sub

    ''' <summary>The profile owner.</summary>
    Public ReadOnly Property CurrentUser() As Recipient
        Get
            Return m_currentUser
        End Get
    End Property

    ''' <summary>What an Extended MAPI session (the Redemption stand-in's RDOSession) attaches to.</summary>
    Public ReadOnly Property MAPIOBJECT() As Object
        Get
            ' Returns this stub object itself; Outlook returns the session's Extended MAPI
            ' IMAPISession, as an IUnknown.
            Return Me
        End Get
    End Property

    Public ReadOnly Property Stores() As Stores
        Get
            Return New Stores(m_store)
        End Get
    End Property

    Public Function GetDefaultFolder(ByVal folderType As OlDefaultFolders) As MAPIFolder
        Return m_store.GetDefaultFolder(folderType)
    End Function

    ''' <summary>Raises an error, as Outlook does, when no item has that EntryID.</summary>
    Public Function GetItemFromID(ByVal entryIDItem As String, Optional ByVal entryIDStore As Object = Nothing) As Object
        ' entryIDStore is ignored here and the one store is searched; Outlook uses it to pick the
        ' store to open.
        Dim found As Object = m_store.FindItem(entryIDItem)
        If found Is Nothing Then
            Throw New System.Runtime.InteropServices.COMException("The operation failed. An object could not be found.")
        End If
        Return found
    End Function

    Public Function GetFolderFromID(ByVal entryIDFolder As String, Optional ByVal entryIDStore As Object = Nothing) As MAPIFolder
        Dim found As MAPIFolder = m_store.FindFolder(entryIDFolder)
        If found Is Nothing Then
            Throw New System.Runtime.InteropServices.COMException("The operation failed. An object could not be found.")
        End If
        Return found
    End Function

    Public Function CompareEntryIDs(ByVal firstEntryID As String, ByVal secondEntryID As String) As Boolean
        ' A case-insensitive string comparison here; Outlook asks MAPI, so two differing EntryID
        ' strings for the same object can still compare equal there.
        Return String.Equals(firstEntryID, secondEntryID, StringComparison.OrdinalIgnoreCase)
    End Function

    Friend ReadOnly Property Store() As Store
        Get
            Return m_store
        End Get
    End Property

End Class

''' <summary>A mail store: a root folder named "Personal Folders" with the default folders and one
''' plain mail folder, "Archive". It reports moves and deletions for Extended MAPI.</summary>
Public Class Store

    Public Event MessageMoved(ByVal entryID As String, ByVal oldParentEntryID As String, ByVal newParentEntryID As String, ByVal oldEntryID As String)
    Public Event FolderMoved(ByVal entryID As String, ByVal oldParentEntryID As String, ByVal newParentEntryID As String, ByVal oldEntryID As String)
    Public Event MessageDeleted(ByVal entryID As String, ByVal parentEntryID As String)
    ''' <summary>Any folder's contents changed; the explorer window refreshes on it.</summary>
    Friend Event ContentsChanged()

    Private ReadOnly m_storeID As String = NewEntryID()
    Private ReadOnly m_root As MAPIFolder
    Private ReadOnly m_defaults As New Dictionary(Of OlDefaultFolders, MAPIFolder)

    Friend Sub New()
        m_root = New MAPIFolder(Me, "Personal Folders", OlItemType.olMailItem, Nothing)
        AddDefault(OlDefaultFolders.olFolderInbox, "Inbox", OlItemType.olMailItem)
        AddDefault(OlDefaultFolders.olFolderSentMail, "Sent Items", OlItemType.olMailItem)
        AddDefault(OlDefaultFolders.olFolderDeletedItems, "Deleted Items", OlItemType.olMailItem)
        AddDefault(OlDefaultFolders.olFolderOutbox, "Outbox", OlItemType.olMailItem)
        AddDefault(OlDefaultFolders.olFolderDrafts, "Drafts", OlItemType.olMailItem)
        AddDefault(OlDefaultFolders.olFolderCalendar, "Calendar", OlItemType.olAppointmentItem)
        AddDefault(OlDefaultFolders.olFolderTasks, "Tasks", OlItemType.olTaskItem)
        m_root.AddFolder(New MAPIFolder(Me, "Archive", OlItemType.olMailItem, m_root))
    End Sub

    Private Sub AddDefault(ByVal folderType As OlDefaultFolders, ByVal name As String, ByVal itemType As OlItemType)
        Dim folder As New MAPIFolder(Me, name, itemType, m_root)
        m_root.AddFolder(folder)
        m_defaults(folderType) = folder
    End Sub

    Public ReadOnly Property DisplayName() As String
        Get
            Return m_root.Name
        End Get
    End Property

    Public ReadOnly Property StoreID() As String
        Get
            Return m_storeID
        End Get
    End Property

    Public Function GetRootFolder() As MAPIFolder
        Return m_root
    End Function

    Public Function GetDefaultFolder(ByVal folderType As OlDefaultFolders) As MAPIFolder
        ' A folder type other than the seven added in New raises KeyNotFoundException here;
        ' Outlook returns the store's folder of that type, such as Contacts.
        Return m_defaults(folderType)
    End Function

    Friend Function FindItem(ByVal entryID As String) As Object
        For Each folder As MAPIFolder In AllFolders(m_root)
            For Each item As OutlookItem In folder.Items
                If String.Equals(item.EntryID, entryID, StringComparison.OrdinalIgnoreCase) Then Return item
            Next
        Next
        Return Nothing
    End Function

    Friend Function FindFolder(ByVal entryID As String) As MAPIFolder
        For Each folder As MAPIFolder In AllFolders(m_root)
            If String.Equals(folder.EntryID, entryID, StringComparison.OrdinalIgnoreCase) Then Return folder
        Next
        Return Nothing
    End Function

    Friend Function AllFolders(ByVal top As MAPIFolder) As List(Of MAPIFolder)
        Dim result As New List(Of MAPIFolder) From {top}
        For Each child As MAPIFolder In top.Folders
            result.AddRange(AllFolders(child))
        Next
        Return result
    End Function

    Friend Sub OnMessageMoved(ByVal entryID As String, ByVal oldParentEntryID As String, ByVal newParentEntryID As String, ByVal oldEntryID As String)
        RaiseEvent MessageMoved(entryID, oldParentEntryID, newParentEntryID, oldEntryID)
    End Sub

    Friend Sub OnFolderMoved(ByVal entryID As String, ByVal oldParentEntryID As String, ByVal newParentEntryID As String, ByVal oldEntryID As String)
        RaiseEvent FolderMoved(entryID, oldParentEntryID, newParentEntryID, oldEntryID)
        OnContentsChanged()
    End Sub

    Friend Sub OnMessageDeleted(ByVal entryID As String, ByVal parentEntryID As String)
        RaiseEvent MessageDeleted(entryID, parentEntryID)
    End Sub

    Friend Sub OnContentsChanged()
        RaiseEvent ContentsChanged()
    End Sub

    Friend Shared Function NewEntryID() As String
        Return "00000000" & Guid.NewGuid().ToString("N").ToUpperInvariant()
    End Function

End Class

Public Class Stores

    Private ReadOnly m_store As Store

    Friend Sub New(ByVal store As Store)
        m_store = store
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            ' Always 1 here; Outlook counts every store open in the profile.
            Return 1
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As Store
        Get
            If index <> 1 Then Throw New IndexOutOfRangeException()
            Return m_store
        End Get
    End Property

End Class
