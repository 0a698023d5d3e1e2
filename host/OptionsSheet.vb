' The engine's options sheet: the add-in's options page (created by its ProgId) with OK, Cancel
' and Apply, and the help text that the page sends.

Imports ElnetoInterfaceEngine

Public Class OptionsSheet
    Inherits Form

    Private ReadOnly m_page As IModulePropAPI
    Private ReadOnly m_help As New Label() With {.Dock = DockStyle.Bottom, .Height = 48, .Name = "lblHelp"}
    Private ReadOnly m_apply As New Button() With {.Text = "&Apply", .Enabled = False, .Name = "cmdApply"}

    Public Sub New()
        Text = "Options"
        ClientSize = New Size(580, 520)
        Dim page As Object = CreateObject("UC1_NET.UC1")
        m_page = CType(page, IModulePropAPI)
        page.SetHost(Me)
        m_page.LoadValues()

        Dim tabs As New TabControl() With {.Dock = DockStyle.Fill, .Name = "tabPages"}
        Dim tab As New TabPage("Follow Up Reminders") With {.AutoScroll = True}
        tab.Controls.Add(CType(page, Control))
        tabs.TabPages.Add(tab)

        Dim ok As New Button() With {.Text = "OK", .Name = "cmdOK"}
        Dim cancel As New Button() With {.Text = "Cancel", .Name = "cmdCancel", .DialogResult = DialogResult.Cancel}
        AddHandler ok.Click, Sub()
                                 m_page.Apply()
                                 Close()
                             End Sub
        AddHandler m_apply.Click, Sub()
                                      m_page.Apply()
                                      m_apply.Enabled = False
                                  End Sub
        Dim buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        buttons.Controls.AddRange({m_apply, cancel, ok})
        Controls.Add(tabs)
        Controls.Add(m_help)
        Controls.Add(buttons)
        AcceptButton = ok
        CancelButton = cancel
        AddHandler Activated, Sub() m_page.SendPropMessage("ResetHelpText", "")
    End Sub

    ''' <summary>The page has changes to apply.</summary>
    Public Sub OnStatusChange()
        m_apply.Enabled = True
    End Sub

    ''' <summary>Shows the help for the control under the mouse, and the page's error if any.</summary>
    Public Sub SetHotHelp(ByVal helpText As String, ByVal errorState As String)
        m_help.Text = If(errorState = "", helpText, errorState)
    End Sub

End Class
