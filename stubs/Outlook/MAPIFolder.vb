' Stand-in for Outlook (Microsoft.Office.Interop.Outlook): folders and their item collections.

Public Class MAPIFolder

    Private ReadOnly m_store As Store
    Private ReadOnly m_name As String
    Private ReadOnly m_entryID As String = Store.NewEntryID()
    Private ReadOnly m_defaultItemType As OlItemType
    Private ReadOnly m_items As Items
    Private ReadOnly m_subFolders As New Folders()
    Private m_parent As MAPIFolder

    Friend Sub New(ByVal store As Store, ByVal name As String, ByVal defaultItemType As OlItemType, ByVal parent As MAPIFolder)
        m_store = store
        m_name = name
        m_defaultItemType = defaultItemType
        m_parent = parent
        m_items = New Items(store)
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return m_name
        End Get
    End Property

    Public ReadOnly Property EntryID() As String
        Get
            Return m_entryID
        End Get
    End Property

    Public ReadOnly Property StoreID() As String
        Get
            Return m_store.StoreID
        End Get
    End Property

    Public ReadOnly Property Items() As Items
        Get
            Return m_items
        End Get
    End Property

    Public ReadOnly Property DefaultItemType() As OlItemType
        Get
            Return m_defaultItemType
        End Get
    End Property

    Public ReadOnly Property Parent() As MAPIFolder
        Get
            Return m_parent
        End Get
    End Property

    ''' <summary>Moves this folder, with what it holds, under another folder.</summary>
    Public Sub MoveTo(ByVal destinationFolder As MAPIFolder)
        Dim oldParentEntryID As String = m_parent.EntryID
        m_parent.m_subFolders.List.Remove(Me)
        destinationFolder.AddFolder(Me)
        m_store.OnFolderMoved(m_entryID, oldParentEntryID, destinationFolder.EntryID, m_entryID)
    End Sub

    Public ReadOnly Property Folders() As Folders
        Get
            Return m_subFolders
        End Get
    End Property

    Friend ReadOnly Property Store() As Store
        Get
            Return m_store
        End Get
    End Property

    Friend Sub AddFolder(ByVal folder As MAPIFolder)
        folder.m_parent = Me
        m_subFolders.List.Add(folder)
    End Sub

End Class

Public Class Folders
    Implements IEnumerable

    Friend ReadOnly List As New List(Of MAPIFolder)

    Public ReadOnly Property Count() As Integer
        Get
            Return List.Count
        End Get
    End Property

    ''' <summary>1-based, as in Outlook.</summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As MAPIFolder
        Get
            ' Only a number is taken here; Outlook's Folders.Item also accepts a folder name.
            Return List(index - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return List.ToArray().GetEnumerator()
    End Function

End Class

Public Class Items
    Implements IEnumerable

    Public Event ItemAdd(ByVal Item As Object)

    Private ReadOnly m_store As Store
    Private ReadOnly m_list As New List(Of Object)

    Friend Sub New(ByVal store As Store)
        m_store = store
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return m_list.Count
        End Get
    End Property

    ''' <summary>1-based, as in Outlook.</summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Object
        Get
            ' Only a number is taken here; Outlook's Items.Item also accepts a value matched
            ' against the items' default property, such as a subject.
            Return m_list(index - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_list.ToArray().GetEnumerator()
    End Function

    Friend Sub Add(ByVal newItem As Object)
        m_list.Add(newItem)
        m_store.OnContentsChanged()
        RaiseEvent ItemAdd(newItem)
    End Sub

    Friend Sub Remove(ByVal oldItem As Object)
        m_list.Remove(oldItem)
        m_store.OnContentsChanged()
    End Sub

End Class
