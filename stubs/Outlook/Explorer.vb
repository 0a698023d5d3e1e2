' Stand-in for Outlook (Microsoft.Office.Interop.Outlook): the explorer, a plain window with the
' folder list, the current folder's items (several can be selected), a toolbar with New Mail,
' Delete and Move to Folder, and a menu bar. Add-ins get room on both.

Public Class Explorer
    Inherits CommandBarWindow

    Public Event FolderSwitch()

    Private ReadOnly m_application As Application
    Private ReadOnly m_folderTree As New TreeView() With {.Dock = DockStyle.Left, .Width = 180, .HideSelection = False}
    Private ReadOnly m_itemList As New ListView() With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = True, .HideSelection = False}
    Private m_currentFolder As MAPIFolder

    Public Sub New(ByVal application As Application)
        m_application = application
        Text = "Outlook"
        Size = New Size(900, 560)
        For Each column As String In {"From", "To", "Subject", "Date", "Flag", "Attachments"}
            m_itemList.Columns.Add(column, If(column = "Subject", 220, 130))
        Next
        Controls.Add(m_itemList)
        Controls.Add(m_folderTree)
        AddCommandBars()

        Dim newMail As New ToolStripButton("New Mail")
        AddHandler newMail.Click, Sub() CType(m_application.CreateItem(OlItemType.olMailItem), MailItem).Display()
        Dim delete As New ToolStripButton("Delete")
        AddHandler delete.Click, Sub()
                                     For Each item As OutlookItem In SelectedItems()
                                         item.Delete()
                                     Next
                                 End Sub
        Dim moveTo As New ToolStripDropDownButton("Move to Folder")
        AddHandler moveTo.DropDownOpening, Sub() FillMoveMenu(moveTo)
        ToolBar.Items.AddRange({newMail, delete, moveTo})

        Dim store As Store = application.Session.Store
        AddHandler store.ContentsChanged, AddressOf RefreshItems
        AddHandler store.FolderMoved, Sub() FillFolderTree()
        AddHandler m_folderTree.AfterSelect, AddressOf FolderTree_AfterSelect
        AddHandler m_itemList.DoubleClick, AddressOf ItemList_DoubleClick
        ' Outlook creates its explorers itself. Here ActiveExplorer returns Nothing until this
        ' constructor has run, and this window after that.
        application.SetExplorer(Me)
        FillFolderTree()
        CurrentFolder = application.Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox)
    End Sub

    ''' <summary>The folder shown; setting it switches folders and raises FolderSwitch.</summary>
    Public Property CurrentFolder() As MAPIFolder
        Get
            Return m_currentFolder
        End Get
        Set(ByVal value As MAPIFolder)
            m_folderTree.SelectedNode = FindNode(m_folderTree.Nodes, value)
        End Set
    End Property

    Public ReadOnly Property Selection() As Selection
        Get
            Return New Selection(SelectedItems())
        End Get
    End Property

    Private Function SelectedItems() As List(Of Object)
        Dim result As New List(Of Object)
        For Each row As ListViewItem In m_itemList.SelectedItems
            result.Add(row.Tag)
        Next
        Return result
    End Function

    Private Sub FillFolderTree()
        Dim shown As MAPIFolder = m_currentFolder
        m_folderTree.Nodes.Clear()
        m_folderTree.Nodes.Add(FolderNode(m_application.Session.Store.GetRootFolder()))
        m_folderTree.ExpandAll()
        If shown IsNot Nothing Then m_folderTree.SelectedNode = FindNode(m_folderTree.Nodes, shown)
    End Sub

    Private Function FolderNode(ByVal folder As MAPIFolder) As TreeNode
        Dim node As New TreeNode(folder.Name) With {.Tag = folder}
        For Each child As MAPIFolder In folder.Folders
            node.Nodes.Add(FolderNode(child))
        Next
        Return node
    End Function

    Private Function FindNode(ByVal nodes As TreeNodeCollection, ByVal folder As MAPIFolder) As TreeNode
        For Each node As TreeNode In nodes
            If node.Tag Is folder Then Return node
            Dim inner As TreeNode = FindNode(node.Nodes, folder)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Private Sub FolderTree_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        If e.Node.Tag Is m_currentFolder Then Return
        m_currentFolder = CType(e.Node.Tag, MAPIFolder)
        RefreshItems()
        RaiseEvent FolderSwitch()
    End Sub

    Private Sub RefreshItems()
        If m_currentFolder Is Nothing Then Return
        m_itemList.BeginUpdate()
        m_itemList.Items.Clear()
        For Each item As Object In m_currentFolder.Items
            m_itemList.Items.Add(ItemRow(item))
        Next
        m_itemList.EndUpdate()
    End Sub

    Private Shared Function ItemRow(ByVal item As Object) As ListViewItem
        Dim cells() As String
        If TypeOf item Is MailItem Then
            Dim mail As MailItem = CType(item, MailItem)
            Dim flag As String = If(mail.IsMarkedAsTask OrElse mail.FlagRequest <> "", "Flag: " & mail.FlagRequest & " (" & mail.ReminderTime.ToString() & ")", "")
            ' Mail rows leave the Attachments column empty because this stub's MailItem holds no
            ' attachments, whereas Outlook's MailItem has an Attachments collection.
            cells = {mail.SenderEmailAddress, mail.To, mail.Subject, If(mail.SentOn.Year < 4501, mail.SentOn.ToString(), ""), flag, ""}
        ElseIf TypeOf item Is AppointmentItem Then
            Dim appointment As AppointmentItem = CType(item, AppointmentItem)
            cells = {"", "", appointment.Subject, appointment.Start.ToString() & " - " & appointment.End.ToShortTimeString(), "", AttachmentNames(appointment.Attachments)}
        Else
            Dim task As TaskItem = CType(item, TaskItem)
            cells = {"", "", task.Subject, "Due " & task.DueDate.ToString(), "", AttachmentNames(task.Attachments)}
        End If
        Return New ListViewItem(cells) With {.Tag = item}
    End Function

    Private Shared Function AttachmentNames(ByVal attachments As Attachments) As String
        Dim names As New List(Of String)
        For i As Integer = 1 To attachments.Count
            names.Add(attachments(i).DisplayName)
        Next
        Return String.Join(", ", names)
    End Function

    Private Sub ItemList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        For Each item As Object In SelectedItems()
            CType(item, OutlookItem).Display()
        Next
    End Sub

    Private Sub FillMoveMenu(ByVal moveTo As ToolStripDropDownButton)
        moveTo.DropDownItems.Clear()
        For Each folder As MAPIFolder In m_application.Session.Store.AllFolders(m_application.Session.Store.GetRootFolder())
            If folder.Parent IsNot Nothing AndAlso folder.DefaultItemType = OlItemType.olMailItem AndAlso folder IsNot m_currentFolder Then
                Dim target As MAPIFolder = folder
                moveTo.DropDownItems.Add(folder.Name, Nothing, Sub()
                                                                   For Each item As OutlookItem In SelectedItems()
                                                                       item.Move(target)
                                                                   Next
                                                               End Sub)
            End If
        Next
    End Sub

End Class

Public Class Selection

    Private ReadOnly m_items As List(Of Object)

    Friend Sub New(ByVal items As List(Of Object))
        m_items = items
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return m_items.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As Object
        Get
            Return m_items(index - 1)
        End Get
    End Property

End Class
