' Stand-in for Outlook (Microsoft.Office.Interop.Outlook): the inspector, a plain window for one
' mail with From, To, CC, BCC, Subject, Body and a Send button (Ctrl+Enter sends), or for another
' item with its Subject and Body. A toolbar and a menu bar hold add-in buttons and menus.

Public Class Inspector
    Inherits CommandBarWindow

    Private ReadOnly m_application As Application
    Private ReadOnly m_item As OutlookItem

    Friend Sub New(ByVal application As Application, ByVal item As OutlookItem)
        m_application = application
        m_item = item
        Dim mail As MailItem = TryCast(item, MailItem)
        Text = If(item.Subject = "", "Untitled", item.Subject) & If(mail Is Nothing, "", " - Message")
        Size = New Size(640, 480)
        KeyPreview = True

        Dim fields As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 7}
        fields.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        fields.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ' Only a mail gets a Send button and address fields; other items show just Subject and
        ' Body, unlike Outlook's appointment and task forms, which also show their dates.
        If mail IsNot Nothing Then
            Dim sendButton As New Button() With {.Text = "&Send", .Name = "cmdSend"}
            AddHandler sendButton.Click, Sub() mail.Send()
            fields.Controls.Add(sendButton, 0, 0)
            AddField(fields, 1, "From", mail.SenderEmailAddress, Sub(t) mail.SenderEmailAddress = t)
            AddField(fields, 2, "To", mail.To, Sub(t) mail.To = t)
            AddField(fields, 3, "CC", mail.CC, Sub(t) mail.CC = t)
            AddField(fields, 4, "BCC", mail.BCC, Sub(t) mail.BCC = t)
        End If
        AddField(fields, 5, "Subject", item.Subject, Sub(t) m_item.Subject = t)
        Dim body As TextBox = AddField(fields, 6, "Body", item.Body, Sub(t) m_item.Body = t)
        body.Multiline = True
        body.ScrollBars = ScrollBars.Vertical
        fields.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        For row As Integer = 1 To 5
            fields.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Next
        fields.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Controls.Add(fields)
        AddCommandBars()
    End Sub

    Private Function AddField(ByVal fields As TableLayoutPanel, ByVal row As Integer, ByVal caption As String, ByVal value As String, ByVal store As Action(Of String)) As TextBox
        fields.Controls.Add(New Label() With {.Text = caption & ":", .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, row)
        Dim box As New TextBox() With {.Name = "txt" & caption, .Text = value, .Dock = DockStyle.Fill}
        AddHandler box.TextChanged, Sub() store(box.Text)
        fields.Controls.Add(box, 1, row)
        Return box
    End Function

    Public ReadOnly Property CurrentItem() As Object
        Get
            Return m_item
        End Get
    End Property

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.KeyData = (Keys.Control Or Keys.Enter) AndAlso TypeOf m_item Is MailItem Then
            e.Handled = True
            CType(m_item, MailItem).Send()
        End If
    End Sub

    Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        MyBase.OnActivated(e)
        m_application.InspectorActivated(Me)
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        m_application.InspectorClosed(Me)
        MyBase.OnFormClosed(e)
    End Sub

End Class
