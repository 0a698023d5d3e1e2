' Test helper: starts the host (the Outlook stand-in, the engine and the module) on the test's
' thread from an empty settings registry and app-data folder, pumps its messages, answers modal
' windows, and closes everything at the end.

Imports System.Threading
Imports FollowUpRemindersHost
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class Harness
    Implements IDisposable

    Public Const CurrentUser As String = "me@example.com"
    Public Const Section As String = "FollowUpReminders"
    Public ReadOnly Host As AddInHost
    Private ReadOnly m_oldContext As SynchronizationContext

    ''' <summary>Clears the settings and the app-data folder, saves the given settings ("name",
    ''' "value", ...) and the given data file lines, then starts the host and waits for its
    ''' explorer to be open.</summary>
    Public Sub New(Optional ByVal settings() As String = Nothing, Optional ByVal dataLines() As String = Nothing, Optional ByVal start As Boolean = True)
        m_oldContext = SynchronizationContext.Current
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ResetState()
        If settings IsNot Nothing Then
            For i As Integer = 0 To settings.Length - 1 Step 2
                SaveSetting(AppTitle, Section, settings(i), settings(i + 1))
            Next
        End If
        If dataLines IsNot Nothing Then IO.File.WriteAllText(DataFile, String.Join(vbCrLf, dataLines) & vbCrLf)
        If Not start Then Return
        Host = New AddInHost(CurrentUser)
        Host.Explorer.Show()
        PumpUntil(Function() FindItem(Host.Explorer, "Add Reminders To Emails") IsNot Nothing)
    End Sub

    Public Shared ReadOnly Property AppTitle() As String
        Get
            Return ElnetoShared.CYSUtil.YSUtil_GetAppTitle()
        End Get
    End Property

    Public Shared ReadOnly Property DataFile() As String
        Get
            Return ElnetoShared.CYSUtil.YSUtil_GetAppDataFolder() & "FollowupReminderData.txt"
        End Get
    End Property

    Public Shared Sub ResetState()
        Try
            DeleteSetting(AppTitle)
        Catch ex As ArgumentException
        End Try
        For Each f As String In IO.Directory.GetFiles(ElnetoShared.CYSUtil.YSUtil_GetAppDataFolder())
            IO.File.Delete(f)
        Next
    End Sub

    Public ReadOnly Property Session() As Outlook.NameSpace
        Get
            Return Host.OutlookApplication.Session
        End Get
    End Property

    Public Function Folder(ByVal which As Outlook.OlDefaultFolders) As Outlook.MAPIFolder
        Return Session.GetDefaultFolder(which)
    End Function

    ''' <summary>The module's reminders (FollowUpReminders.Globals_Renamed.m_reminderItems).</summary>
    Public ReadOnly Property Reminders() As FollowUpReminders.CReminderItems
        Get
            Return FollowUpReminders.Globals_Renamed.m_reminderItems
        End Get
    End Property

    ''' <summary>Writes a new mail in an inspector window, as a user would, and leaves it open.</summary>
    Public Function Compose(ByVal toLine As String, ByVal subject As String, Optional ByVal ccLine As String = "", _
                            Optional ByVal bccLine As String = "", Optional ByVal from As String = Nothing) As Outlook.Inspector
        FindItem(Host.Explorer, "New Mail").PerformClick()
        Dim inspector As Outlook.Inspector = Host.OutlookApplication.ActiveInspector()
        If from IsNot Nothing Then Field(inspector, "txtFrom").Text = from
        Field(inspector, "txtTo").Text = toLine
        Field(inspector, "txtCC").Text = ccLine
        Field(inspector, "txtBCC").Text = bccLine
        Field(inspector, "txtSubject").Text = subject
        Pump()
        Return inspector
    End Function

    ''' <summary>Composes a mail and sends it with the inspector's reminder button.</summary>
    Public Sub SendWithReminder(ByVal toLine As String, ByVal subject As String, Optional ByVal ccLine As String = "", _
                                Optional ByVal bccLine As String = "", Optional ByVal from As String = Nothing)
        Dim inspector As Outlook.Inspector = Compose(toLine, subject, ccLine, bccLine, from)
        FindItem(inspector, "Send with Follow Up Reminder").PerformClick()
        Pump()
    End Sub

    ''' <summary>A line of the reminders' data file.</summary>
    Public Shared Function DataLine(ByVal email As String, ByVal subject As String, ByVal reminderDate As String, _
                                    Optional ByVal sentDate As String = "", Optional ByVal color As Integer = 0, Optional ByVal note As String = "") As String
        Return "EmailAddress: " & email & "|EntryId: |StoreId: |SentDate: " & sentDate & "|ReminderDate: " & reminderDate & _
            "|Color: " & color & "|Subject: " & subject & "|Note: " & note
    End Function

    ''' <summary>The explorer's list of items in the current folder.</summary>
    Public ReadOnly Property ItemList() As ListView
        Get
            Return AllControls(Host.Explorer).OfType(Of ListView)().First()
        End Get
    End Property

    Public Shared Function Field(ByVal window As Control, ByVal name As String) As Control
        Return window.Controls.Find(name, True)(0)
    End Function

    ''' <summary>A toolbar button or menu item with that text anywhere on the window.</summary>
    Public Shared Function FindItem(ByVal window As Control, ByVal text As String) As ToolStripItem
        For Each strip As ToolStrip In AllControls(window).OfType(Of ToolStrip)()
            Dim found As ToolStripItem = FindIn(strip.Items, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Shared Function FindIn(ByVal items As ToolStripItemCollection, ByVal text As String) As ToolStripItem
        For Each item As ToolStripItem In items
            If item.Text = text Then Return item
            If TypeOf item Is ToolStripDropDownItem Then
                Dim inner As ToolStripItem = FindIn(CType(item, ToolStripDropDownItem).DropDownItems, text)
                If inner IsNot Nothing Then Return inner
            End If
        Next
        Return Nothing
    End Function

    Public Shared Function AllControls(ByVal parent As Control) As List(Of Control)
        Dim result As New List(Of Control)
        For Each child As Control In parent.Controls
            result.Add(child)
            result.AddRange(AllControls(child))
        Next
        Return result
    End Function

    Public Shared Function OpenForms(Of T As Form)() As List(Of T)
        Return Application.OpenForms.Cast(Of Form)().OfType(Of T)().ToList()
    End Function

    Public Shared Sub Pump(Optional ByVal milliseconds As Integer = 50)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Thread.Sleep(5)
        Loop While Now < until
    End Sub

    Public Shared Sub PumpUntil(ByVal condition As Func(Of Boolean), Optional ByVal timeoutSeconds As Integer = 10)
        Dim until As Date = Now.AddSeconds(timeoutSeconds)
        Do Until condition()
            If Now > until Then Throw New TimeoutException("The window did not get there in time.")
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
    End Sub

    ''' <summary>Runs an action that opens a modal window and answers it: once a form of type T
    ''' (with that title, if given) is shown, answer runs on it (the modal loop pumps a timer for that).</summary>
    Public Shared Sub WithModal(Of T As Form)(ByVal action As Action, ByVal answer As Action(Of T), Optional ByVal title As String = Nothing)
        Dim answered As Boolean = False
        Dim timer As New System.Windows.Forms.Timer() With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim modal As T = OpenForms(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso (title Is Nothing OrElse f.Text = title))
                                   If modal IsNot Nothing AndAlso Not answered Then
                                       answered = True
                                       timer.Stop()
                                       answer(modal)
                                   End If
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        If Not answered Then Throw New Xunit.Sdk.XunitException("No " & GetType(T).Name & " was shown.")
    End Sub

    ''' <summary>Runs an action that shows a message box; returns its text after pressing its
    ''' first button.</summary>
    Public Shared Function MessageFrom(ByVal action As Action) As String
        Dim text As String = Nothing
        Dim timer As New System.Windows.Forms.Timer() With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                   If box IsNot Nothing AndAlso text Is Nothing Then
                                       timer.Stop()
                                       text = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                                       box.Controls.OfType(Of Button)().First().PerformClick()
                                   End If
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return text
    End Function

    ''' <summary>Closes every window, shuts the module down (through the explorer's close) and
    ''' restores the thread's synchronization context.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Host Is Nothing OrElse open IsNot Host.Explorer Then open.Close()
        Next
        If Host IsNot Nothing Then Host.Explorer.Close()
        Pump()
        SynchronizationContext.SetSynchronizationContext(m_oldContext)
    End Sub

End Class
