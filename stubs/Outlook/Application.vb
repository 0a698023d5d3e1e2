' Stand-in for Outlook (Microsoft.Office.Interop.Outlook): the application, which owns one
' in-memory mailbox, its explorer window and the open inspector windows.

Public Class Application

    ''' <summary>Raised by MailItem.Send before the mail goes; Cancel = True keeps it.</summary>
    Public Event ItemSend(ByVal Item As Object, ByRef Cancel As Boolean)
    Public Event NewInspector(ByVal Inspector As Inspector)

    Private ReadOnly m_session As [NameSpace]
    Private m_explorer As Explorer
    Private ReadOnly m_inspectors As New List(Of Inspector)

    ''' <param name="currentUserAddress">The profile owner's SMTP address.</param>
    Public Sub New(ByVal currentUserAddress As String)
        m_session = New [NameSpace](Me, currentUserAddress)
    End Sub

    Public ReadOnly Property Session() As [NameSpace]
        Get
            Return m_session
        End Get
    End Property

    ''' <summary>
    ''' The type argument is ignored here, while Outlook accepts only "MAPI".
    ''' </summary>
    Public Function GetNamespace(ByVal type As String) As [NameSpace]
        Return m_session
    End Function

    Public Function CreateItem(ByVal itemType As OlItemType) As Object
        Select Case itemType
            Case OlItemType.olAppointmentItem
                Return New AppointmentItem(Me)
            Case OlItemType.olTaskItem
                Return New TaskItem(Me)
            ' Any item type other than an appointment or a task gives a mail item here, whereas
            ' Outlook makes the kind asked for, such as a contact or a note.
            Case Else
                Dim mail As New MailItem(Me)
                mail.SenderEmailAddress = m_session.CurrentUser.Address
                Return mail
        End Select
    End Function

    Public Function ActiveExplorer() As Explorer
        Return m_explorer
    End Function

    ''' <summary>The inspector opened or activated last that is still open, or Nothing.</summary>
    Public Function ActiveInspector() As Inspector
        If m_inspectors.Count = 0 Then Return Nothing
        Return m_inspectors(m_inspectors.Count - 1)
    End Function

    Friend Sub SetExplorer(ByVal explorer As Explorer)
        m_explorer = explorer
    End Sub

    Friend Sub InspectorActivated(ByVal inspector As Inspector)
        m_inspectors.Remove(inspector)
        m_inspectors.Add(inspector)
    End Sub

    Friend Sub InspectorOpened(ByVal inspector As Inspector)
        InspectorActivated(inspector)
        RaiseEvent NewInspector(inspector)
    End Sub

    Friend Sub InspectorClosed(ByVal inspector As Inspector)
        m_inspectors.Remove(inspector)
    End Sub

    Friend Function InspectorFor(ByVal item As Object) As Inspector
        For Each inspector As Inspector In m_inspectors
            If inspector.CurrentItem Is item Then Return inspector
        Next
        Return Nothing
    End Function

    Friend Function RaiseItemSend(ByVal item As Object) As Boolean
        Dim cancel As Boolean = False
        RaiseEvent ItemSend(item, cancel)
        Return cancel
    End Function

End Class
