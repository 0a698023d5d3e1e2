' Jobs 1 and 2: the host starts the module, which opens on the explorer.

Imports ElnetoInterfaceEngine
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class ModuleStartTests

    <Fact>
    Public Sub Startup_KeepsTheFirstEngine_AnswersAndShutsTheTimerDown()
        Using h As New Harness()
            Dim addIn As IModuleAPI = h.Host.AddInModule
            ' Any message text gets "noerror" back once the host has started the module; the
            ' engine stored at that point is kept so the test can check that a later YSStartup
            ' does not replace it.
            Assert.Equal("noerror", addIn.YSSendMessage("anything"))
            Dim first As IEngineAPI = FollowUpReminders.Globals.m_engine
            addIn.YSStartup(New Engine(New Outlook.Application("other@example.com")))
            Assert.Same(first, FollowUpReminders.Globals.m_engine)
            Assert.Equal("18", GetSetting(Harness.AppTitle, Harness.Section, "AddInId"))

            ' Shutting down must clear the global engine and must leave no timer worker behind.
            addIn.YSShutdown()
            Assert.Null(FollowUpReminders.Globals.m_engine)
            Assert.Null(Harness.TimerWorker())
        End Using
    End Sub

End Class
