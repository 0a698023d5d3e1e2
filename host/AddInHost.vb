' The engine's part of loading the add-in: it makes the Outlook stand-in and its explorer window,
' creates the module by its ProgId and tells it of the explorer, of each new inspector and of the
' end; Tools > Options opens the options sheet.

Imports ElnetoInterfaceEngine
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class AddInHost

    Public ReadOnly OutlookApplication As Outlook.Application
    Public ReadOnly Explorer As Outlook.Explorer
    Public ReadOnly AddInModule As IModuleAPI

    Public Sub New(ByVal currentUserAddress As String)
        OutlookApplication = New Outlook.Application(currentUserAddress)
        Explorer = New Outlook.Explorer(OutlookApplication)
        AddInModule = CType(CreateObject("CFollowUpReminders_NET.CFollowUpReminders"), IModuleAPI)
        AddInModule.YSStartup(New Engine(OutlookApplication))
        AddHandler OutlookApplication.NewInspector, Sub(inspector) AddInModule.YSInspectorOpen(inspector)
        Dim options As Microsoft.Office.Core.CommandBarButton = Explorer.AddMenuItem("&Tools", "&Options...")
        AddHandler options.Click, Sub(ctrl As Microsoft.Office.Core.CommandBarButton, ByRef cancelDefault As Boolean) ShowOptions()
        ' The module starts its reminder timer in YSExplorerOpen, which must run on the window's
        ' thread once its message loop runs, so that alarms open there.
        AddHandler Explorer.Shown, Sub() Explorer.BeginInvoke(Sub() AddInModule.YSExplorerOpen(Explorer))
        AddHandler Explorer.FormClosed, Sub() AddInModule.YSShutdown()
    End Sub

    Public Sub ShowOptions()
        Using sheet As New OptionsSheet()
            sheet.ShowDialog(Explorer)
        End Using
    End Sub

End Class

Module Program

    ''' <summary>Starts Outlook with the add-in. The first argument, if any, is the current
    ''' user's address.</summary>
    <STAThread()> _
    Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Dim host As New AddInHost(If(args.Length > 0, args(0), "me@example.com"))
        Application.Run(host.Explorer)
    End Sub

End Module
