' Stand-in for Office's command bars (Microsoft.Office.Core): one toolbar button or menu item that
' an add-in puts on an explorer or inspector window.

Namespace Global.Microsoft.Office.Core

    Public Class CommandBarButton

        Public Event Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

        Private ReadOnly m_item As System.Windows.Forms.ToolStripItem

        Friend Sub New(ByVal item As System.Windows.Forms.ToolStripItem)
            m_item = item
            AddHandler item.Click, AddressOf OnItemClick
        End Sub

        Public Property Caption() As String
            Get
                Return m_item.Text
            End Get
            Set(ByVal value As String)
                m_item.Text = value
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return m_item.Enabled
            End Get
            Set(ByVal value As Boolean)
                m_item.Enabled = value
            End Set
        End Property

        Public Property Tag() As String
            Get
                Return CStr(m_item.Tag)
            End Get
            Set(ByVal value As String)
                m_item.Tag = value
                m_item.ToolTipText = value
            End Set
        End Property

        Private Sub OnItemClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim cancelDefault As Boolean = False
            RaiseEvent Click(Me, cancelDefault)
        End Sub

    End Class

End Namespace

Namespace Global.Microsoft.Office.Interop.Outlook

    ''' <summary>An explorer or inspector window: its toolbar and menu bar have room for add-in
    ''' buttons and menu items.</summary>
    Public MustInherit Class CommandBarWindow
        Inherits Form

        Private m_toolBar As ToolStrip
        Private m_menuBar As MenuStrip

        ''' <summary>Adds the toolbar and the menu bar above the window's content.</summary>
        Protected Sub AddCommandBars()
            m_toolBar = New ToolStrip() With {.Dock = DockStyle.Top}
            m_menuBar = New MenuStrip() With {.Dock = DockStyle.Top}
            Controls.Add(m_toolBar)
            Controls.Add(m_menuBar)
            MainMenuStrip = m_menuBar
        End Sub

        Protected ReadOnly Property ToolBar() As ToolStrip
            Get
                Return m_toolBar
            End Get
        End Property

        ''' <summary>Puts an add-in button on the window's toolbar.</summary>
        Public Function AddButton(ByVal caption As String) As Microsoft.Office.Core.CommandBarButton
            Dim item As New ToolStripButton(caption)
            m_toolBar.Items.Add(item)
            Return New Microsoft.Office.Core.CommandBarButton(item)
        End Function

        ''' <summary>Puts an item under the named menu of the window's menu bar, making the menu if
        ''' needed.</summary>
        Public Function AddMenuItem(ByVal menuCaption As String, ByVal caption As String) As Microsoft.Office.Core.CommandBarButton
            Dim menu As ToolStripMenuItem = Nothing
            For Each existing As ToolStripMenuItem In m_menuBar.Items
                If existing.Text = menuCaption Then menu = existing
            Next
            If menu Is Nothing Then
                menu = New ToolStripMenuItem(menuCaption)
                m_menuBar.Items.Add(menu)
            End If
            Dim item As New ToolStripMenuItem(caption)
            menu.DropDownItems.Add(item)
            Return New Microsoft.Office.Core.CommandBarButton(item)
        End Function

    End Class

End Namespace
