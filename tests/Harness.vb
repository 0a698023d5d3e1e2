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
    Private ReadOnly m_guard As New System.Windows.Forms.Timer() With {.Interval = 200}
    Private ReadOnly m_unexpected As New List(Of String)
    Private Shared s_expectingMessage As Boolean

    ''' <summary>Clears the settings and the app-data folder, saves the given settings ("name",
    ''' "value", ...) and the given data file lines, then starts the host and waits for its
    ''' explorer to be open.</summary>
    Public Sub New(Optional ByVal settings() As String = Nothing, Optional ByVal dataLines() As String = Nothing, Optional ByVal start As Boolean = True)
        m_oldContext = SynchronizationContext.Current
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        AddHandler m_guard.Tick, AddressOf CloseUnexpectedMessage
        m_guard.Start()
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

    ''' <summary>The module's reminders (FollowUpReminders.Globals.m_reminderItems).</summary>
    Public ReadOnly Property Reminders() As FollowUpReminders.CReminderItems
        Get
            Return FollowUpReminders.Globals.m_reminderItems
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

    ''' <summary>Writes a tenth of a second of silence (8 kHz, 8-bit, mono PCM) to a WAV file in
    ''' the app-data folder's "sounds" folder, which ResetState leaves, as Mono may still be playing
    ''' it; returns its path.</summary>
    Public Shared Function SoundFile(ByVal name As String) As String
        Dim folder As String = ElnetoShared.CYSUtil.YSUtil_GetAppDataFolder() & "sounds"
        IO.Directory.CreateDirectory(folder)
        Dim path As String = IO.Path.Combine(folder, name)
        Using w As New IO.BinaryWriter(IO.File.Create(path))
            w.Write("RIFF".ToCharArray()) : w.Write(36 + 800) : w.Write("WAVEfmt ".ToCharArray())
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(8000) : w.Write(8000) : w.Write(CShort(1)) : w.Write(CShort(8))
            w.Write("data".ToCharArray()) : w.Write(800) : w.Write(Enumerable.Repeat(CByte(128), 800).ToArray())
        End Using
        Return path
    End Function

    ''' <summary>Calls a control's protected member as the mouse or keyboard would (OnClick,
    ''' OnDoubleClick, OnKeyDown, OnMouseMove, the grid's ClickCell).</summary>
    Public Shared Sub Raise(ByVal target As Control, ByVal method As String, ByVal ParamArray args() As Object)
        target.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, args)
    End Sub

    ''' <summary>The module's reminder timer (RemindTimer's BackgroundWorker), Nothing once shut down.</summary>
    Public Shared Function TimerWorker() As System.ComponentModel.BackgroundWorker
        Return CType(GetType(FollowUpReminders.CReminderItem).Assembly.GetType("FollowUpReminders.RemindTimer") _
            .GetProperty("m_backgroundWorker", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), System.ComponentModel.BackgroundWorker)
    End Function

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
        If Not AnswerWhenShown(action, Function() OpenForms(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso (title Is Nothing OrElse f.Text = title)),
                               Sub(modal) answer(CType(modal, T))) Then
            Throw New Xunit.Sdk.XunitException("No " & GetType(T).Name & " was shown.")
        End If
    End Sub

    ''' <summary>Runs an action that shows a message box; returns its text after pressing its
    ''' first button, or Nothing when none was shown.</summary>
    Public Shared Function MessageFrom(ByVal action As Action) As String
        Dim text As String = Nothing
        s_expectingMessage = True
        Try
            AnswerWhenShown(action, AddressOf OpenMessageBox, Sub(box) text = CloseMessage(box))
        Finally
            s_expectingMessage = False
        End Try
        Return text
    End Function

    Private Shared Function AnswerWhenShown(ByVal action As Action, ByVal find As Func(Of Form), ByVal answer As Action(Of Form)) As Boolean
        Dim answered As Boolean = False
        Dim timer As New System.Windows.Forms.Timer() With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim shown As Form = find()
                                   If shown IsNot Nothing AndAlso Not answered Then
                                       answered = True
                                       timer.Stop()
                                       answer(shown)
                                   End If
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return answered
    End Function

    Private Shared Function OpenMessageBox() As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
    End Function

    ''' <summary>Presses a message box's first button and returns its text.</summary>
    Private Shared Function CloseMessage(ByVal box As Form) As String
        Dim text As String = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
        box.Controls.OfType(Of Button)().First().PerformClick()
        Return text
    End Function

    ''' <summary>A message box that no test step waits for is closed, and then every other window
    ''' but the explorer, so that the test fails at its end instead of hanging.</summary>
    Private Sub CloseUnexpectedMessage(ByVal sender As Object, ByVal e As EventArgs)
        Dim box As Form = OpenMessageBox()
        If box IsNot Nothing AndAlso Not s_expectingMessage Then
            m_unexpected.Add(CloseMessage(box))
        ElseIf m_unexpected.Count > 0 Then
            For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                If Host Is Nothing OrElse open IsNot Host.Explorer Then open.Close()
            Next
        End If
    End Sub

    ''' <summary>Closes every window, shuts the module down (through the explorer's close),
    ''' restores the thread's synchronization context, and fails on a message that no step waited for.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Host Is Nothing OrElse open IsNot Host.Explorer Then open.Close()
        Next
        If Host IsNot Nothing Then Host.Explorer.Close()
        Pump()
        m_guard.Dispose()
        SynchronizationContext.SetSynchronizationContext(m_oldContext)
        If m_unexpected.Count > 0 Then Throw New Xunit.Sdk.XunitException("Unexpected message: " & String.Join(" / ", m_unexpected))
    End Sub

End Class
