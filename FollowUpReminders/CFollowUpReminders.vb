' Tracks follow-up reminders for sent mail inside an Outlook add-in host, which drives the module
' through the IModuleAPI members. A send started from the module's inspector button or menu sets a
' shared flag, and HandleItemSend then turns each eligible recipient into a CReminderItem in the
' shared m_reminderItems collection. Mail arriving in the Inbox removes matching reminders, and
' copies landing in Sent Items refresh the stored identity and can add an Outlook flag,
' appointment or task. RDO store events keep stored entry IDs current when messages or folders
' move, and drop reminders for deleted mail. YSStartup must run before YSExplorerOpen, which
' subscribes the events, starts the timer and loads the reminders.
Option Compare Text
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports ElnetoInterfaceEngine
Imports ElnetoShared
Imports HookLibrary

''' <summary>
''' The ProgId attribute gives the class a fixed COM name, so it can be created by that name as well
''' as by its .NET type.
''' </summary>
<ProgId("CFollowUpReminders_NET.CFollowUpReminders")> _
Public Class CFollowUpReminders
    Implements ElnetoInterfaceEngine.IModuleAPI

#Region "Constants, Storage & Types"

    ''' <summary>
    ''' The host reads this id through Key as the text "18", and YSStartup writes it to the settings
    ''' as AddInId.
    ''' </summary>
    Private Const m_addInId As Integer = 18
    ' Toolbar button ids
    Private Const m_explorerViewRemindersButtonId As Integer = 1
    ''' <summary>
    ''' Button and menu ids go to the engine when controls are added and come back in YSButtonAction
    ''' and YSMenuAction. Each must therefore stay distinct from the others: the explorer buttons
    ''' use 1 and 4, the inspector button 2 and the inspector menu 3.
    ''' </summary>
    Private Const m_explorerAddRemindersButtonId As Integer = 4
    Private Const m_inspectorButtonId As Integer = 2
    Private Const m_inspectorMenuId As Integer = 3

    'Menu names
    Private Const m_menuName As String = "&Actions"

    'CreateFolder names
    Private m_folderInboxEntryId As String
    ''' <summary>
    ''' Set in YSExplorerOpen, together with the Inbox entry ID above. YSItemEvent compares a new
    ''' mail's folder ID against both to send it to ItemAddedToInbox or ItemAddedToSentItems.
    ''' </summary>
    Private m_folderSentItemsEntryId As String
    Private m_folderDeletedItemsEntryId As String
    Private m_folderOutboxEntryId As String

    'Toolbar and menu control variables
    Private m_buttonInstalled As Boolean

    'Item event variables
    Private m_followUpReminderLocallyGenerated As Boolean

#End Region

#Region "CFollowUpReminders Low Level Terminate Routine"

    ''' <summary>
    ''' Only drops the engine reference; the real teardown of the timer and reminders happens in
    ''' YSShutdown.
    ''' </summary>
    Private Sub Class_Terminate()

        'work is all done in YSShutdown routine
        Globals.m_engine = Nothing

    End Sub

    ''' <summary>
    ''' Runs when the garbage collector finalizes the instance, so the global engine reference is
    ''' cleared even if the host never calls YSShutdown.
    ''' </summary>
    Protected Overrides Sub Finalize()

        Class_Terminate()
        MyBase.Finalize()

    End Sub

#End Region

#Region "IModuleAPI Implementation"

    Private ReadOnly Property Key() As String Implements ElnetoInterfaceEngine.IModuleAPI.Key
        Get
            ' Converts the integer constant, so the host sees the key "18".
            Key = CStr(m_addInId)
        End Get
    End Property

    Private ReadOnly Property RegistryName() As String Implements ElnetoInterfaceEngine.IModuleAPI.RegistryName
        Get
            RegistryName = "FollowUpReminders"
        End Get
    End Property

    Private ReadOnly Property FriendlyName() As String Implements ElnetoInterfaceEngine.IModuleAPI.FriendlyName
        Get
            FriendlyName = "Follow Up Reminders"
        End Get
    End Property

    Private ReadOnly Property User() As String Implements ElnetoInterfaceEngine.IModuleAPI.User
        Get
            ' Read from the per-user application settings under the app title and the
            ' "FollowUpReminders" section; it is an empty string when nothing has been saved yet.
            User = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "UserName", "")
        End Get
    End Property

    Private ReadOnly Property Version() As String Implements ElnetoInterfaceEngine.IModuleAPI.Version
        Get
            ' Reports the assembly version of this module, not a version kept in the settings.
            Version = My.Application.Info.Version.ToString
        End Get
    End Property

    ''' <summary>
    ''' Keeps only the first engine it is given: a later call with another engine leaves the stored
    ''' one in place but still rewrites AddInId. Errors are shown in a message box, and the function
    ''' returns 0 on every path.
    ''' </summary>
    Private Function YSStartup(ByRef engine As Object) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSStartup

        On Error GoTo ErrorHandler

        If m_engine Is Nothing Then

            m_engine = CType(engine, IEngineAPI)

        End If

        ' Records the module id in the settings at each startup, so other code reading AddInId
        ' sees the value of the running module.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "AddInId", CStr(m_addInId))

ExitProc:
        Exit Function

ErrorHandler:

        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "FollowUpReminders.Startup")
        Err.Clear()
        Resume ExitProc

    End Function

    ''' <summary>
    ''' Guarded on the engine reference, so a second shutdown does nothing. The timer is stopped
    ''' before it is disposed, and the reminder collection is released before the engine. Any
    ''' handler that runs later would find m_reminderItems set to Nothing.
    ''' </summary>
    Private Function YSShutdown() As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSShutdown

        On Error GoTo ErrorHandler

        If Not m_engine Is Nothing Then

            WriteToLog("Shutdown", "FollowUpReminders is stopping")
            RemindTimer.StopTimer()
            RemindTimer.DisposeTimer()
            m_reminderItems = Nothing
            m_engine = Nothing

        End If

ExitProc:
        Exit Function

ErrorHandler:

        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "FollowUpReminders.YSShutdown")
        Err.Clear()
        Resume ExitProc

    End Function

    ''' <summary>
    ''' Ignores the incoming message and always answers "noerror"; no message from the host changes
    ''' any state here.
    ''' </summary>
    Private Function YSSendMessage(ByRef theMessage As String) As String Implements ElnetoInterfaceEngine.IModuleAPI.YSSendMessage

        On Error GoTo ErrorHandler

        YSSendMessage = "noerror"

ExitProc:
        Exit Function

ErrorHandler:

        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "FollowUpReminders.SendMessage")
        Resume ExitProc

    End Function

#Region "IModuleAPI Explorer Implementation"

    ''' <summary>
    ''' Subscribes the events, adds the explorer buttons, starts the timer, loads the reminders and
    ''' then maps the mail stores. It runs on every explorer open. Later opens subscribe and map
    ''' stores again, but InitializeFollowUpReminders loads the reminders only once.
    ''' </summary>
    Private Function YSExplorerOpen(ByVal explorer As Microsoft.Office.Interop.Outlook.Explorer) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSExplorerOpen

        On Error GoTo ErrorHandler

        Dim theRDOSession As Redemption.RDOSession
        Dim rdoStore As Redemption.RDOStore, rdoStores As Redemption.RDOStores
        Dim olApp As Outlook.Application, folder As Outlook.MAPIFolder, olNameSpace As Outlook.NameSpace
        Dim i As Integer

        ' Subscribed with empty folder and store IDs, unlike the Inbox and Sent Items
        ' subscriptions below, which are tied to one folder each.
        m_engine.YSSubscribeToItemEvent(Me, ElnetoInterfaceEngine.EventSelectors.EventSelectorType.olRemoteItemFolderSwitch, "", "")
        m_engine.YSAddButtonExplorer(Me, m_explorerViewRemindersButtonId, 2145, "View Follow Up Reminders", False, explorer, "FollowUpReminders", "View Reminders")
        m_engine.YSAddButtonExplorer(Me, m_explorerAddRemindersButtonId, 2145, "Add Reminders To Emails", False, explorer, "FollowUpReminders", "Add Reminders")

        ' Add inbox handler
        olApp = m_engine.olApp
        ' Both default folders come from the MAPI namespace of the running profile, so only the
        ' default Inbox and Sent Items are watched, not those of other stores.
        olNameSpace = olApp.GetNamespace("MAPI")
        folder = olNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)

        ' Cached so YSItemEvent can route a new item by its folder's EntryID without asking
        ' Outlook for the folder again.
        m_folderInboxEntryId = folder.EntryID
        m_engine.YSSubscribeToItemEvent(Me, ElnetoInterfaceEngine.EventSelectors.EventSelectorType.olNewFolderItem, folder.EntryID, folder.StoreID)

        ' Add Sent Items handler
        folder = Nothing
        folder = olNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail)
        m_folderSentItemsEntryId = folder.EntryID
        m_engine.YSSubscribeToItemEvent(Me, ElnetoInterfaceEngine.EventSelectors.EventSelectorType.olNewFolderItem, folder.EntryID, folder.StoreID)

        folder = Nothing

        ' This send subscription is what routes every outgoing item to HandleItemSend, where the
        ' send can be cancelled through the by-reference Cancel flag.
        m_engine.YSSubscribeToItemEvent(Me, ElnetoInterfaceEngine.EventSelectors.EventSelectorType.olSendItemEvent, "", "")

        ' The timer is set up before InitializeFollowUpReminders, because that routine calls
        ' DisplayOverdueReminders and SetNextTimer.
        RemindTimer.InitializeTimer()

        InitializeFollowUpReminders()

        ' The RDO session is created by ProgID and attached to Outlook's own MAPI session through
        ' MAPIOBJECT, so its Stores are the stores of the current profile.
        theRDOSession = CType(CreateObject("SSOutlook.SSRDOSession"), Redemption.RDOSession)
        theRDOSession.MAPIOBJECT = olNameSpace.MAPIOBJECT

        rdoStores = theRDOSession.Stores
        ' The RDO collection is 1-based. Only primary and delegate Exchange mailboxes and ANSI or
        ' Unicode PST stores are passed to MapStore; every other store kind is skipped.
        For i = 1 To rdoStores.Count
            rdoStore = rdoStores.Item(i)
            If (rdoStore.StoreKind = Redemption.TxStoreKind.skPrimaryExchangeMailbox) Or (rdoStore.StoreKind = Redemption.TxStoreKind.skDelegateExchangeMailbox) Or _
               (rdoStore.StoreKind = Redemption.TxStoreKind.skPstAnsi) Or (rdoStore.StoreKind = Redemption.TxStoreKind.skPstUnicode) Then
                MapStore(rdoStore)
            End If
            rdoStore = Nothing
        Next i
        rdoStores = Nothing

        theRDOSession = Nothing

        olNameSpace = Nothing
        olApp = Nothing

ExitProc:
        Exit Function

ErrorHandler:

        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "FollowUpReminders.YSExplorerOpen")
        Resume ExitProc

    End Function

    ''' <summary>
    ''' Ten fixed WithEvents slots let Visual Basic wire each store's move and delete events to the
    ''' handlers declared with Handles further down. Stores beyond the tenth mapped one raise no
    ''' events here.
    ''' </summary>
    Private WithEvents m_rdoStore1 As Redemption.RDOStore
    Private WithEvents m_rdoStore2 As Redemption.RDOStore
    Private WithEvents m_rdoStore3 As Redemption.RDOStore
    Private WithEvents m_rdoStore4 As Redemption.RDOStore
    Private WithEvents m_rdoStore5 As Redemption.RDOStore
    Private WithEvents m_rdoStore6 As Redemption.RDOStore
    Private WithEvents m_rdoStore7 As Redemption.RDOStore
    Private WithEvents m_rdoStore8 As Redemption.RDOStore
    Private WithEvents m_rdoStore9 As Redemption.RDOStore
    Private WithEvents m_rdoStore10 As Redemption.RDOStore

    ''' <summary>
    ''' Each slot holds the Deleted Items collection of the store in the slot with the same number.
    ''' The slot stays Nothing when that store has no root folder or no Deleted Items folder, and
    ''' then it raises no ItemAdd events.
    ''' </summary>
    Private WithEvents m_rdoDeletedItems1 As Redemption.RDOItems
    Private WithEvents m_rdoDeletedItems2 As Redemption.RDOItems
    Private WithEvents m_rdoDeletedItems3 As Redemption.RDOItems
    Private WithEvents m_rdoDeletedItems4 As Redemption.RDOItems
    Private WithEvents m_rdoDeletedItems5 As Redemption.RDOItems
    Private WithEvents m_rdoDeletedItems6 As Redemption.RDOItems
    Private WithEvents m_rdoDeletedItems7 As Redemption.RDOItems
    Private WithEvents m_rdoDeletedItems8 As Redemption.RDOItems
    Private WithEvents m_rdoDeletedItems9 As Redemption.RDOItems
    Private WithEvents m_rdoDeletedItems10 As Redemption.RDOItems

    ''' <summary>
    ''' Fills the first empty store slot with the given store and its Deleted Items collection. A
    ''' log line is written only when a slot was free. The function returns True whether or not a
    ''' slot was taken; it returns False only through the error handler.
    ''' </summary>
    Private Function MapStore(myRDOStore As Redemption.RDOStore) As Boolean

        On Error GoTo ErrorHandler

        Dim result As Boolean
        Dim bReturnValue As Boolean = False

        result = False

        Dim rdoFolder As Redemption.RDOFolder2
        Dim rdoItems As Redemption.RDOItems = Nothing

        ' The Deleted Items collection is looked up only when the store exposes an IPM root
        ' folder. Otherwise rdoItems stays Nothing, but the store is still placed in a slot.
        If Not CType(myRDOStore.IPMRootFolder, Redemption.RDOFolder2) Is Nothing Then
            rdoFolder = CType(myRDOStore.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDeletedItems), Redemption.RDOFolder2)
            If Not rdoFolder Is Nothing Then
                rdoItems = rdoFolder.Items
            End If
        End If

        ' The slots are tried in order. For example, with slots 1 to 3 filled, the next store goes
        ' into slot 4 with its Deleted Items in m_rdoDeletedItems4. With all ten filled no branch
        ' matches, result stays False and nothing is stored.
        If m_rdoStore1 Is Nothing Then
            m_rdoStore1 = myRDOStore
            m_rdoDeletedItems1 = rdoItems
            result = True
        ElseIf m_rdoStore2 Is Nothing Then
            m_rdoStore2 = myRDOStore
            m_rdoDeletedItems2 = rdoItems
            result = True
        ElseIf m_rdoStore3 Is Nothing Then
            m_rdoStore3 = myRDOStore
            m_rdoDeletedItems3 = rdoItems
            result = True
        ElseIf m_rdoStore4 Is Nothing Then
            m_rdoStore4 = myRDOStore
            m_rdoDeletedItems4 = rdoItems
            result = True
        ElseIf m_rdoStore5 Is Nothing Then
            m_rdoStore5 = myRDOStore
            m_rdoDeletedItems5 = rdoItems
            result = True
        ElseIf m_rdoStore6 Is Nothing Then
            m_rdoStore6 = myRDOStore
            m_rdoDeletedItems6 = rdoItems
            result = True
        ElseIf m_rdoStore7 Is Nothing Then
            m_rdoStore7 = myRDOStore
            m_rdoDeletedItems7 = rdoItems
            result = True
        ElseIf m_rdoStore8 Is Nothing Then
            m_rdoStore8 = myRDOStore
            m_rdoDeletedItems8 = rdoItems
            result = True
        ElseIf m_rdoStore9 Is Nothing Then
            m_rdoStore9 = myRDOStore
            m_rdoDeletedItems9 = rdoItems
            result = True
        ElseIf m_rdoStore10 Is Nothing Then
            m_rdoStore10 = myRDOStore
            m_rdoDeletedItems10 = rdoItems
            result = True
        End If

        If result Then
            WriteToLog("MapStore", "Mapped store " & myRDOStore.Name & " (Type: " & myRDOStore.StoreKind.ToString & ")")
        End If

        Return True

ExitProc:
        Return bReturnValue

' The message names the store that failed. Resume ExitProc then returns bReturnValue, which is
' False.
ErrorHandler:
        CYSUtil.YSUtil_MsgBox("Could not map store " & myRDOStore.Name & " (Type: " & myRDOStore.StoreKind.ToString & ").  Reason: " & Err.Description, MsgBoxResult.Ok, "FollowUpReminders.MapStore")
        Resume ExitProc

    End Function

    ''' <summary>
    ''' Explorer close, activate and deactivate need no work in this module, so each returns 0
    ''' without acting.
    ''' </summary>
    Private Function YSExplorerClose(ByVal explorer As Microsoft.Office.Interop.Outlook.Explorer) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSExplorerClose

    End Function

    Private Function YSExplorerActivate(ByVal explorer As Microsoft.Office.Interop.Outlook.Explorer) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSExplorerActivate

    End Function

    Private Function YSExplorerDeactivate(ByVal explorer As Microsoft.Office.Interop.Outlook.Explorer) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSExplorerDeactivate

    End Function

#End Region

#Region "IModuleAPI Inspector Implementation"

    Private Function YSInspectorDeactivate(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As Integer

    End Function

    ''' <summary>
    ''' Adds the "Send with Follow Up Reminder" button and Actions menu entry, but only to
    ''' inspectors that show a mail item.
    ''' </summary>
    Private Function YSInspectorOpen(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSInspectorOpen

        On Error GoTo ErrorHandler

        Dim item As Outlook.MailItem

        ' Appointments, contacts and tasks open in inspectors too; they get Nothing here.
        item = TryCast(inspector.CurrentItem, Outlook.MailItem)

        ' TypeName of Nothing is "Nothing", so a non-mail item, for which TryCast gives Nothing,
        ' adds no controls.
        If TypeName(item) = "MailItem" Then

            m_engine.YSAddButtonInspector(Me, m_inspectorButtonId, 2117, "Send with Follow Up Reminder", True, _
                                          inspector, "FollowUpReminders", "Send With Reminder")

            m_engine.YSAddMenuInspector(Me, m_inspectorMenuId, 2117, "Send with Follow Up Reminder", m_menuName, _
                                        inspector, "FollowUpReminders", "Send With Reminder", "")

        End If

ExitProc:

        ' The COM reference is released in ExitProc so that both the normal path and the error
        ' path free it.
        CYSUtil.YSUtil_DestroyComObject(item)
        item = Nothing
        Exit Function

ErrorHandler:

        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , CYSUtil.YSUtil_GetAppTitle() & ".YSInspectorOpen")
        Resume ExitProc

    End Function

    Private Function YSInspectorClose(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSInspectorClose

    End Function

    Private Function YSInspectorActivate(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSInspectorActivate

    End Function

    ''' <summary>
    ''' This is the member bound to the interface's inspector deactivate; like close and activate,
    ''' it does nothing.
    ''' </summary>
    Private Function IModuleAPI_YSInspectorDeactivate(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSInspectorDeactivate

    End Function

#End Region

#Region "Button/Menu Event Handlers"

    ''' <summary>
    ''' Dispatches on the id the engine returns for a clicked button. An unknown id falls through,
    ''' and the function returns 0 without setting CancelDefault.
    ''' </summary>
    Private Function YSButtonAction(ByRef buttonId As Integer, ByRef CancelDefault As Boolean) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSButtonAction

        If (m_explorerViewRemindersButtonId = buttonId) Then

            Dim seeReminders As frmViewRemindersEx

            ' GetSingleton is given the engine, so repeated clicks show and raise one shared
            ' reminders window instead of opening new ones.
            seeReminders = frmViewRemindersEx.GetSingleton(m_engine)

            seeReminders.Show()
            seeReminders.BringToFront()

        ElseIf (m_explorerAddRemindersButtonId = buttonId) Then

            AddSelectedFollowUpReminders()

        ElseIf (m_inspectorButtonId = buttonId) Then

            ' The flag must be set before Send: the send raises the engine's send event, and
            ' HandleItemSend reads this flag to decide whether to make reminders.
            m_followUpReminderLocallyGenerated = True

            Dim olApp As Outlook.Application
            Dim myInspector As Outlook.Inspector
            Dim theItem As Object

            olApp = m_engine.olApp
            myInspector = olApp.ActiveInspector

            theItem = myInspector.CurrentItem

            ' A late-bound Send on whatever item the active inspector holds; YSInspectorOpen adds
            ' this button only to mail inspectors.
            theItem.Send()

            CYSUtil.YSUtil_DestroyComObject(theItem)
            theItem = Nothing

            myInspector = Nothing
            olApp = Nothing

            ' Collects generation 0 after the COM references are dropped, so the released runtime
            ' wrappers are freed soon rather than at an arbitrary later collection.
            GC.Collect(0)

        End If

    End Function

    ''' <summary>
    ''' Only the inspector menu id is handled; any other menu id returns 0 with no effect.
    ''' </summary>
    Private Function YSMenuAction(ByRef menuId As Integer, ByRef CancelDefault As Boolean) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSMenuAction

        If (m_inspectorMenuId = menuId) Then

            SendWithFollowUpReminder()

        End If

    End Function

#End Region

#Region "IModuleAPI Hot Key Implementation"

    ''' <summary>
    ''' No hotkeys are used by this module, so the call returns 0.
    ''' </summary>
    Private Function YSHotkeyAction(ByRef theHotkey As HookLibrary.KeyStroke) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSHotkeyAction

    End Function

#End Region

#Region "IModuleAPI Item Event Implementation"

    ''' <summary>
    ''' Routes engine item events. New mail goes to the Inbox or Sent Items logic by folder EntryID,
    ''' sends go to HandleItemSend, and folder switches go to FolderSwitch. Any other selector is
    ''' ignored.
    ''' </summary>
    Private Function YSItemEvent(ByRef eventSelector As ElnetoInterfaceEngine.EventSelectors.EventSelectorType, _
                                 ByRef Item As Object, _
                                 ByRef Cancel As Boolean, _
                                 ByRef folderEntryId As String, _
                                 ByRef folderStoreId As String) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSItemEvent

        On Error GoTo ErrorHandler

        ' The line-number values are breadcrumbs only: the error message reports the last value
        ' set, showing which step was reached before the failure.
        Dim theLineNumber As Integer

        If eventSelector = EventSelectors.EventSelectorType.olNewFolderItem Then

            theLineNumber = 2
            If TypeName(Item) = "MailItem" Then

                theLineNumber = 4
                ' Under Option Compare Text this string equality is case-insensitive. A new mail
                ' in any folder other than the cached Inbox or Sent Items is logged by neither
                ' branch and is ignored.
                If folderEntryId = m_folderInboxEntryId Then

                    theLineNumber = 8
                    WriteToLog("YSItemEvent", "Item " & Item.Subject)
                    ItemAddedToInbox(Item)

                ElseIf folderEntryId = m_folderSentItemsEntryId Then

                    theLineNumber = 10
                    ItemAddedToSentItems(Item)

                End If

                theLineNumber = 14

            End If

        ElseIf eventSelector = EventSelectors.EventSelectorType.olSendItemEvent Then

            ' Cancel is by reference throughout, so a Cancel chosen in HandleItemSend's dialog
            ' reaches the engine's send event.
            HandleItemSend(Item, Cancel)

        ElseIf eventSelector = EventSelectors.EventSelectorType.olRemoteItemFolderSwitch Then

            ' For this selector the engine passes an Explorer as Item, and FolderSwitch reads that
            ' explorer's current folder.
            FolderSwitch(Item)

        End If

ExitProc:
        Exit Function

ErrorHandler:

        CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(theLineNumber) & ".  Reason: " & Err.Description, _
            , CYSUtil.YSUtil_GetAppTitle() & ".YSItemEvent")
        Exit Function

    End Function

    ''' <summary>
    ''' Enables "Add Reminders To Emails" only when the current folder holds at least one item and
    ''' its default item type is mail. A folder named "Personal Folders" disables the button. When
    ''' there is no current folder, the button is left as it is.
    ''' </summary>
    Private Function FolderSwitch(ByRef olExplorer As Outlook.Explorer) As Integer

        On Error GoTo ErrorHandler

        Dim folder As Outlook.MAPIFolder, myItems As Outlook.Items
        Dim result As Boolean

        folder = olExplorer.CurrentFolder
        result = False

        If Not folder Is Nothing Then
            ' Option Compare Text makes this name test case-insensitive, so "personal folders"
            ' also matches.
            If folder.Name = "Personal Folders" Then
                result = False
            Else
                myItems = folder.Items

                ' An empty mail folder also disables the button, since there would be nothing to
                ' select.
                If myItems.Count > 0 Then
                    If folder.DefaultItemType = Outlook.OlItemType.olMailItem Then
                        result = True
                    End If
                End If

                myItems = Nothing

            End If

            SetButtonState(result)
        End If

ExitProc:
        folder = Nothing
        Exit Function

ErrorHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "FollowUpReminders.FolderSwitch")
        Resume ExitProc

    End Function

    ''' <summary>
    ''' Finds the explorer button by its caption, which must match the caption passed to
    ''' YSAddButtonExplorer in YSExplorerOpen. If no button is found, the call does nothing.
    ''' </summary>
    Private Sub SetButtonState(ByRef enable As Boolean)

        On Error GoTo ErrorHandler

        Dim addButton As Microsoft.Office.Core.CommandBarButton

        If Not m_engine Is Nothing Then

            addButton = m_engine.YSFindButtonExplorer("Add Reminders To Emails")
            If Not addButton Is Nothing Then addButton.Enabled = enable

        End If

        addButton = Nothing

        Exit Sub

ErrorHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "FollowUpReminders.SetButtonState")
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Guarded by m_buttonInstalled, so the reminders load and the timer is armed once per
    ''' instance, even though YSExplorerOpen calls this on every explorer open.
    ''' </summary>
    Private Sub InitializeFollowUpReminders()

        On Error GoTo ErrorHandler

        If Not m_buttonInstalled Then

            m_followUpReminderLocallyGenerated = False

            'Reset word flag.
            SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "ElnetoSoftwareWord", "FollowUpReminderFromWordWanted", CStr(False))

            ' A fresh collection replaces any earlier one and is filled by Initialize. The overdue
            ' check and the next timer that follow depend on this data being loaded first.
            m_reminderItems = New CReminderItems
            m_reminderItems.Initialize()

            RemindTimer.DisplayOverdueReminders()
            RemindTimer.SetNextTimer()

            m_buttonInstalled = True

        End If

        Exit Sub

ErrorHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , CYSUtil.YSUtil_GetAppTitle() & ".Initialize")
    End Sub

    ''' <summary>
    ''' Decides whether an outgoing item gets reminders, optionally asks the user through
    ''' frmDisplayEx, and then adds the reminders through AddFollowUpReminder. Cancel starts out
    ''' False and becomes True only when the dialog is cancelled.
    ''' </summary>
    Private Sub HandleItemSend(ByRef Item As Object, ByRef Cancel As Boolean)

        On Error GoTo ErrorHandler

        Dim myFollowUp As CReminderItem
        Dim myDialogResult As DialogResult
        Dim displayNext As Integer
        Dim myItem As Object
        Dim followUpCurrentTime As String
        Dim refreshNext As Boolean
        Dim theLineNumber As Integer
        Dim followUpReminderFromWordOn As Integer
        Dim theTime As Date

        theLineNumber = 2
        Cancel = False

        ' CInt on the stored text: a value that is not numeric raises an error, which goes to the
        ' handler and skips the reminder. It does not cancel the send.
        followUpReminderFromWordOn = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "OverrideSendButton", "0"))
        WriteToLog("HandleItemSend", "Override Send Button: " & CStr(followUpReminderFromWordOn))
        WriteToLog("HandleItemSend", "FollowUpReminderLocallyGenerated: " & m_followUpReminderLocallyGenerated)

        ' Only two cases go on. With OverrideSendButton at 1, a send that did not come from the
        ' module's own control gets reminders. With the setting at 0, only a send from the button
        ' or menu does. For example, with a setting of 1 and the flag True, the sub exits and the
        ' flag stays True.
        If (followUpReminderFromWordOn = 1) AndAlso Not m_followUpReminderLocallyGenerated Then
            ' Override is on for this send; continue.
        ElseIf (followUpReminderFromWordOn = 0) AndAlso m_followUpReminderLocallyGenerated Then
            ' Only use follow up reminders if it was locally generated by
            ' hitting SEND WITH REMINDER button
        Else
            Exit Sub
        End If

        ' Cleared once the send is accepted, so the next ordinary send is not mistaken for a send
        ' from the button or menu.
        m_followUpReminderLocallyGenerated = False

        theLineNumber = 8
        ' The safe wrapper is created by ProgID and given the Outlook item; AddFollowUpReminder
        ' reads the recipients, subject and EntryId through it.
        myItem = CreateObject("SSOutlook.SSSafeMailItem")
        myItem.Item = Item

        theLineNumber = 10
        ' The item is saved before AddFollowUpReminder copies its EntryId and parent folder ID
        ' onto each reminder.
        myItem.Save()

        theLineNumber = 12
        ' The reminder date comes from GetTime. The sent time is the current time converted to
        ' text, and it is written as SentDate on every recipient's reminder.
        theTime = GetTime()
        followUpCurrentTime = CStr(Now)
        myFollowUp = New CReminderItem
        myFollowUp.ReminderDate = theTime

        theLineNumber = 20

        myDialogResult = DialogResult.OK

        ' With DisplayNext at 1 the user sees the dialog. With any other number, the OK result set
        ' above stands and reminders are added silently.
        displayNext = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "DisplayNext", "0"))

        If displayNext = 1 Then

            Dim myForm As frmDisplayEx
            myForm = New frmDisplayEx
            myForm.CalledFrom = "Send"
            ' The dialog gets the next timer time and the template reminder, which it can edit.
            ' AddFollowUpReminder copies the edited date, note and colour from this template.
            myForm.MyNextReminderTime = m_nextTimer
            myForm.MyReminderInstance = myFollowUp

            theLineNumber = 24
            myDialogResult = myForm.ShowDialog
            myForm.Dispose()

        End If

        ' Cancelling the dialog cancels the whole send, and no reminders are added.
        If myDialogResult = DialogResult.Cancel Then

            Cancel = True

        Else

            refreshNext = True
            AddFollowUpReminder(myItem, myFollowUp, refreshNext, followUpCurrentTime)

        End If

ExitProc:
        myItem = Nothing
        Exit Sub

ErrorHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(theLineNumber) & ".  Reason: " & Err.Description, , _
               CYSUtil.YSUtil_GetAppTitle() & ".HandleItemSend")

    End Sub

#End Region

#Region "CReminderItems Manipulation"

    ''' <summary>
    ''' Sets the flag and then sends Ctrl+Enter to the focused window, so the send goes through the
    ''' normal send path and reaches HandleItemSend with the flag set.
    ''' </summary>
    Private Function SendWithFollowUpReminder() As Boolean

        On Error GoTo ErrorHandler

        Dim theLineNumber As Integer
        theLineNumber = 10

        m_followUpReminderLocallyGenerated = True

        ' SendKeys goes to whichever window has focus when the menu action runs, so the inspector
        ' must still be active for the keystroke to send the mail.
        SendKeys.Send("^{ENTER}")

        Return True

ExitProc:
        Exit Function

ErrorHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred at line number " & CStr(theLineNumber) & ".  Reason: " & Err.Description, _
               , "FollowUpReminders.SendWithFollowUpReminder")
        Exit Function

    End Function

    ''' <summary>
    ''' Creates or updates one reminder per eligible recipient. The key is the pair of recipient
    ''' SMTP address and mail subject, so re-sending the same subject to the same person updates the
    ''' existing reminder instead of adding a duplicate. The date, note and colour come from
    ''' myTemplate.
    ''' </summary>
    Private Sub AddFollowUpReminder(ByVal myMailItem As Object, ByVal myTemplate As CReminderItem, ByVal refreshWanted As Boolean, ByVal currentTime As String)

        On Error GoTo ErrorHandler

        Dim currentSMTP As String
        Dim myItem As CReminderItem
        Dim theLineNumber As Integer
        Dim i As Integer
        Dim storeRecipient As String
        Dim myProperties As CExtendedMAPIProperties
        Dim ignoreCCIsOn As Integer
        Dim addItem As Boolean
        Dim addFlag As Boolean
        Dim myRecipient As Redemption.SafeRecipient
        Dim myRecipients As Redemption.SafeRecipients

        theLineNumber = 2
        myProperties = New CExtendedMAPIProperties()
        ' The current user's SMTP address is fetched once, so the loop can tell when a recipient
        ' is the user.
        currentSMTP = myProperties.GetCurrentUserSMTPAddress(m_engine.olApp)
        myProperties = Nothing

        theLineNumber = 4
        ' The default is 1, which ignores CC. For example, for a mail with A as To, B as CC and C
        ' as BCC, the setting 1 gives a reminder for A only, and 0 gives reminders for A and B.
        ignoreCCIsOn = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "IgnoreCCRecipients", CStr(1)))

        myRecipients = myMailItem.Recipients
        For i = 1 To myRecipients.Count

            theLineNumber = 6
            myRecipient = myRecipients.Item(i)
            theLineNumber = 8
            ' BCC recipients never get a reminder, whatever the setting.
            If myRecipient.Type <> CInt(Outlook.OlMailRecipientType.olBCC) Then

                addItem = False

                ' An Integer used as a condition: any nonzero value counts as on.
                If ignoreCCIsOn Then

                    If myRecipient.Type = CInt(Outlook.OlMailRecipientType.olTo) Then

                        addItem = True

                    End If

                Else

                    addItem = True

                End If

                If addItem Then

                    storeRecipient = GetRecipientSMTPAddress(myRecipient)

                    ' When the user is among the recipients, the reminder is keyed on the mail's
                    ' sender address instead, using a comparison that ignores case.
                    If storeRecipient.Equals(currentSMTP, StringComparison.OrdinalIgnoreCase) Then

                        storeRecipient = myMailItem.SenderEmailAddress

                    End If
                    WriteToLog("StoreRecip", "Adding " & storeRecipient)
                    WriteToLog("StoreRecip", "  with subject '" & myMailItem.Subject & "'")

                    theLineNumber = 12

                    addFlag = False

                    ' FindEx matches on address and subject. A hit is updated in place and not
                    ' added again; a miss creates a new item, which is added after its fields are
                    ' set.
                    myItem = m_reminderItems.FindEx(storeRecipient, myMailItem.Subject)

                    If myItem Is Nothing Then
                        myItem = New CReminderItem
                        addFlag = True
                    End If

                    ' Every field is overwritten, even on an existing reminder, so its date, note
                    ' and sent time always reflect the latest send.
                    theLineNumber = 140
                    myItem.EmailAddress = storeRecipient
                    myItem.ReminderDate = myTemplate.ReminderDate
                    myItem.Subject = CStr(myMailItem.Subject)
                    myItem.Note = myTemplate.Note
                    myItem.Color = myTemplate.Color
                    myItem.SentDate = currentTime
                    theLineNumber = 142
                    myItem.EntryId = CStr(myMailItem.EntryId)
                    theLineNumber = 144
                    ' StoreId actually receives the EntryID of the item's parent folder. The move
                    ' handlers rely on this when they compare it with the old parent entry ID.
                    If myMailItem.Parent IsNot Nothing Then myItem.StoreId = CStr(myMailItem.Parent.EntryId)
                    theLineNumber = 16
                    If addFlag Then
                        m_reminderItems.Add(myItem)
                    End If

                    myItem = Nothing

                End If

            End If

            myRecipient = Nothing

        Next i

        myRecipients = Nothing

        ' The overdue check and timer reset run once per call, and only when asked.
        ' AddSelectedFollowUpReminders asks only on its last item.
        If refreshWanted Then
            theLineNumber = 30
            RemindTimer.DisplayOverdueReminders()
            RemindTimer.SetNextTimer()

        End If

ExitProc:
        Exit Sub

ErrorHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(theLineNumber) & ".  Reason: " & Err.Description, _
          , "FollowUpReminders.AddFollowUpReminder")
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Asks once for a template through frmDisplayEx, and only on OK adds reminders for every item
    ''' selected in the active explorer. Cancel leaves the existing reminders unchanged.
    ''' </summary>
    Private Sub AddSelectedFollowUpReminders()

        On Error GoTo ErrorHandler

        Dim theLineNumber As Integer
        Dim myTemplate As CReminderItem
        Dim myDialogResult As DialogResult
        Dim currentTime As String
        Dim mySelection As Outlook.Selection
        Dim i As Integer
        Dim refreshNext As Boolean
        Dim myForm As frmDisplayEx
        Dim olApp As Outlook.Application
        Dim myItem As Object
        Dim olExplorer As Outlook.Explorer

        theLineNumber = 2
        myTemplate = New CReminderItem
        myTemplate.ReminderDate = GetTime

        myForm = New frmDisplayEx
        myForm.CalledFrom = "Explorer"
        myForm.MyNextReminderTime = m_nextTimer
        myForm.MyReminderInstance = myTemplate

        ' The dialog comes before the selection is read, so the selection used is the one current
        ' when the user confirms.
        myDialogResult = myForm.ShowDialog
        myForm.Dispose()

        If myDialogResult = DialogResult.OK Then

            theLineNumber = 4

            olApp = m_engine.olApp
            olExplorer = olApp.ActiveExplorer
            mySelection = olExplorer.Selection

            refreshNext = False
            ' One time string is shared by every selected item, so all the reminders from one
            ' action carry the same sent time.
            currentTime = CStr(Now)

            For i = 1 To mySelection.Count

                theLineNumber = 6
                myItem = CreateObject("SSOutlook.SSSafeMailItem")
                ' Each selection entry is wrapped in a new safe mail item. An error on any item
                ' goes to the handler and stops the rest of the loop.
                myItem.Item = mySelection.Item(i)

                ' For example, with three items selected, the refresh runs only after the third,
                ' so the timer is reset once.
                If i = mySelection.Count Then refreshNext = True
                theLineNumber = 8
                AddFollowUpReminder(myItem, myTemplate, refreshNext, currentTime)
                myItem = Nothing

            Next i

            mySelection = Nothing
            olExplorer = Nothing
            olApp = Nothing

        End If

        theLineNumber = 10
        myTemplate = Nothing

ExitProc:
        Exit Sub

ErrorHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(theLineNumber) & ".  Reason: " & Err.Description, _
          MsgBoxResult.Ok, "FollowUpReminders.AddSelectedFollowUpReminders")
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Runs only when the "Remove" setting is true. It then removes the reminder keyed on the
    ''' incoming mail's sender and subject, treating that mail as the awaited reply. The function
    ''' returns True on success and False after an error.
    ''' </summary>
    Private Function ItemAddedToInbox(ByVal Item As Object) As Boolean

        On Error GoTo ErrorHandler

        Dim b As Boolean = False
        Dim theLineNumber As Integer
        Dim myFollowUp As CReminderItem
        Dim myItem As Object
        Dim mySenderSMTP As String
        Dim mySubject As String

        theLineNumber = 2

        ' The default is False, so Inbox mail leaves the reminders alone unless the option has
        ' been switched on.
        If CBool(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "Remove", CStr(False))) Then

            theLineNumber = 4
            WriteToLog("ItemAddedToInbox", "Email (Type: " & TypeName(Item) & ") received with subject: " & Item.Subject)
            If TypeName(Item) = "MailItem" Then

                theLineNumber = 6
                myItem = CreateObject("SSOutlook.SSSafeMailItem")
                myItem.Item = Item
                ' The sender's SMTP address is read through the safe wrapper. Its subject must
                ' match the stored subject exactly, as far as FindEx requires, for the reminder to
                ' be found.
                mySenderSMTP = GetFromSMTPAddress(CType(myItem, Redemption.SafeMailItem))
                mySubject = myItem.Subject
                myItem = Nothing

                theLineNumber = 8
                WriteToLog("ItemAddedToInbox", "Looking for email address '" & mySenderSMTP & "'")
                WriteToLog("ItemAddedToInbox", "with subject '" & mySubject & "'")

                WriteToLog("ItemAddedToInbox", "m_ReminderItems - Count = " & CStr(m_reminderItems.Count))

                theLineNumber = 10
                ' FindEx only checks that the reminder exists; RemoveBy then deletes by the same
                ' address and subject.
                myFollowUp = m_reminderItems.FindEx(mySenderSMTP, mySubject)
                If Not myFollowUp Is Nothing Then
                    theLineNumber = 12
                    WriteToLog("ItemAddedToInbox", "ReminderItem- Local Email: " & myFollowUp.EmailAddress)
                    WriteToLog("ItemAddedToInbox", "About to remove Reminder")
                    m_reminderItems.RemoveBy(mySenderSMTP, mySubject)
                    theLineNumber = 14
                    WriteToLog("ItemAddedToInbox", "Found email: reminder removed")
                End If
                myFollowUp = Nothing

            End If

        End If

        Return True

ExitProc:
        Exit Function

ErrorHandler:

        CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(theLineNumber) & ".  Reason: " & Err.Description, ,
                "FollowUpReminders.ItemAddedToInbox")

        Return b

    End Function

    ''' <summary>
    ''' Finds reminders whose address and subject match the sent copy and updates their sent date,
    ''' entry ID and parent folder ID. If any match, it can also flag the mail, create an
    ''' appointment or create a task, according to the settings, and then saves the reminders once.
    ''' </summary>
    Private Function ItemAddedToSentItems(ByVal Item As Object) As Boolean

        On Error GoTo ErrorHandler

        Dim theLineNumber As Integer
        Dim setFlag As Integer
        Dim setAppointment As Integer
        Dim i As Integer
        Dim storeRecipient As String
        Dim dateDue As String
        Dim notes As String
        Dim createTasks As Integer
        Dim b As Boolean
        Dim foundFollowUp As Boolean
        Dim myFollowUp As CReminderItem
        Dim myItem As Object
        Dim myRecipient As Object
        Dim olApp As Outlook.Application
        Dim myOlAppointment As Outlook.AppointmentItem
        Dim myOlTask As Outlook.TaskItem
        Dim mySubject As String

        theLineNumber = 2
        b = False
        dateDue = ""
        notes = ""
        foundFollowUp = False

        WriteToLog("ItemAddedToSentItems", "Subject: " & Item.Subject)
        ' Made sure that this is an email message
        If TypeName(Item) = "MailItem" Then

            myItem = CreateObject("SSOutlook.SSSafeMailItem")
            myItem.Item = Item

            mySubject = myItem.Subject
            theLineNumber = 4
            ' Every recipient is checked. When several match, dateDue and notes keep the values of
            ' the last match in recipient order.
            For i = 1 To myItem.Recipients.Count
                myRecipient = myItem.Recipients(i)
                storeRecipient = GetRecipientSMTPAddress(myRecipient)
                WriteToLog("ItemAddedToSentItems", "Looking for " & storeRecipient)

                myFollowUp = m_reminderItems.FindEx(storeRecipient, mySubject)

                If Not myFollowUp Is Nothing Then
                    theLineNumber = 6
                    WriteToLog("ItemAddedToSentItems", "Found " & storeRecipient & " with a reminderdate of " & myFollowUp.ReminderDate & " and updating with " & myItem.EntryId)
                    foundFollowUp = True
                    dateDue = myFollowUp.ReminderDate
                    notes = myFollowUp.Note

                    ' Update information
                    myFollowUp.SentDate = CStr(myItem.SentOn)
                    ' The Sent Items copy's identity replaces the one saved at send time, so later
                    ' moves and opens refer to this copy.
                    myFollowUp.EntryId = CStr(myItem.EntryId)
                    ' As in AddFollowUpReminder, StoreId holds the parent folder's EntryID.
                    myFollowUp.StoreId = CStr(myItem.Parent.EntryId)
                End If
                myFollowUp = Nothing
                myRecipient = Nothing

            Next i

            theLineNumber = 10
            If foundFollowUp Then
                ' Set Flag? Create Task? Create Appointment?
                setFlag = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "AddOutlookFollowUpFlag", "0"))
                ' An Integer setting: any nonzero value turns the Outlook flag on.
                If setFlag Then
                    ' Set appropriate time
                    If (dateDue <> "") Then
                        ' A stored reminder date is used when there is one. Otherwise the reminder
                        ' falls "Days" days from now, 7 by default; for example, a setting of 3
                        ' gives now plus 3 days.
                        myItem.ReminderTime = CDate(dateDue)
                    Else
                        Dim numDays As Integer
                        numDays = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "Days", "7"))
                        myItem.ReminderTime = Now.AddDays(numDays)
                    End If

                    If (notes = "") Then
                        myItem.FlagRequest = "Follow Up Reminder"
                    Else
                        ' The reminder note becomes the flag text, cut to at most 256 characters.
                        myItem.FlagRequest = Left(notes, 256)
                    End If

                    myItem.ReminderOverrideDefault = True
                    myItem.ReminderSet = True

                    ' The reminder properties are set before MarkAsTask and Save, so the saved
                    ' mail carries both the flag and the reminder time.
                    myItem.MarkAsTask(Outlook.OlMarkInterval.olMarkNoDate)
                    myItem.Save()
                End If

                setAppointment = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "CreateOutlookAppointment", "0"))
                ' A nonzero CreateOutlookAppointment creates a new appointment with the same start
                ' rule as the flag: the reminder date, or now plus "Days".
                If setAppointment Then
                    olApp = m_engine.olApp
                    myOlAppointment = CType(olApp.CreateItem(Outlook.OlItemType.olAppointmentItem), Outlook.AppointmentItem)
                    ' set start date
                    If dateDue <> "" Then
                        myOlAppointment.Start = CDate(dateDue)
                    Else
                        Dim numDays As Integer
                        ' NOTE - if the number of days in settings changes from the Add method,
                        ' then the Update method must appropriately change
                        numDays = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "Days", "7"))
                        myOlAppointment.Start = Now.AddDays(numDays)
                    End If

                    ' Each appointment lasts a fixed 15 minutes from its start.
                    myOlAppointment.End = myOlAppointment.Start.AddMinutes(15.0)
                    If notes = "" Then
                        myOlAppointment.Body = "Follow Up Reminder"
                    Else
                        myOlAppointment.Body = notes
                    End If
                    myOlAppointment.Subject = "Follow Up Reminder for '" & myItem.subject & "'"
                    myOlAppointment.ReminderSet = True
                    ' Add attachment to appointment
                    Dim subject As String = myItem.subject
                    ' The subject is turned into a valid file name for the display name of the
                    ' mail attached to the appointment.
                    Dim att As String = CYSUtil.YSUtil_MakeValidFileName(subject)
                    myOlAppointment.Attachments.Add(myItem.item, , 1, att)

                    myOlAppointment.Save()
                    olApp = Nothing
                End If

                createTasks = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "CreateOutlookTask", "0"))
                ' A nonzero CreateOutlookTask creates a task with the same start rule. The due
                ' time is set 15 minutes after the start.
                If createTasks Then
                    olApp = m_engine.olApp
                    myOlTask = CType(olApp.CreateItem(Outlook.OlItemType.olTaskItem), Outlook.TaskItem)
                    ' set start date
                    If dateDue <> "" Then
                        myOlTask.StartDate = CDate(dateDue)
                    Else
                        Dim numDays As Integer
                        ' NOTE - if the number of days in settings changes from the Add method,
                        ' then the Update method must appropriately change
                        numDays = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "FollowUpReminders", "Days", "7"))
                        myOlTask.StartDate = Now.AddDays(numDays)
                    End If

                    myOlTask.DueDate = myOlTask.StartDate.AddMinutes(15.0)
                    If notes = "" Then
                        myOlTask.Body = "Follow Up Reminder"
                    Else
                        myOlTask.Body = notes
                    End If
                    myOlTask.Subject = "Follow Up Reminder for '" & myItem.subject & "'"
                    myOlTask.ReminderSet = True
                    ' Add attachment to task
                    Dim subject As String = myItem.Subject
                    Dim att As String = CYSUtil.YSUtil_MakeValidFileName(subject)
                    myOlTask.Attachments.Add(myItem.item, , 1, att)

                    myOlTask.Save()
                    olApp = Nothing
                End If

                myItem = Nothing

                theLineNumber = 12
                ' Saves once, after all recipients are processed, and only when at least one
                ' reminder matched.
                m_reminderItems.SaveData()

            End If

        End If

        WriteToLog("ItemAddedToSentItems", "Exiting")

        Return True

ExitProc:
        Exit Function

ErrorHandler:
        ' The error path releases both COM references before reporting, then returns False.
        myItem = Nothing
        myRecipient = Nothing

        CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(theLineNumber) & ".  Reason: " & Err.Description, , _
               "FollowUpReminders.ItemAddedToSentItems")

        Return b

    End Function

#End Region

#Region "RDO Event Logic"

    ''' <summary>
    ''' Each store slot has its own handler because WithEvents binds per field; every slot just logs
    ''' and passes the event to the shared logic.
    ''' </summary>
    Private Sub m_rdoStore1_OnFolderMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore1.OnFolderMoved3
        WriteToLog("rdoStore1", "OnFolderMoved3 event occurred")
        RDOStore_OnFolderMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID)
    End Sub

    Private Sub m_rdoStore2_OnFolderMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore2.OnFolderMoved3
        WriteToLog("rdoStore2", "OnFolderMoved3 event occurred")
        RDOStore_OnFolderMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID)
    End Sub

    Private Sub m_rdoStore3_OnFolderMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore3.OnFolderMoved3
        WriteToLog("rdoStore3", "OnFolderMoved3 event occurred")
        RDOStore_OnFolderMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID)
    End Sub

    Private Sub m_rdoStore4_OnFolderMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore4.OnFolderMoved3
        WriteToLog("rdoStore4", "OnFolderMoved3 event occurred")
        RDOStore_OnFolderMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID)
    End Sub

    Private Sub m_rdoStore5_OnFolderMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore5.OnFolderMoved3
        WriteToLog("rdoStore5", "OnFolderMoved3 event occurred")
        RDOStore_OnFolderMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID)
    End Sub

    Private Sub m_rdoStore6_OnFolderMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore6.OnFolderMoved3
        WriteToLog("rdoStore6", "OnFolderMoved3 event occurred")
        RDOStore_OnFolderMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID)
    End Sub

    Private Sub m_rdoStore7_OnFolderMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore7.OnFolderMoved3
        WriteToLog("rdoStore7", "OnFolderMoved3 event occurred")
        RDOStore_OnFolderMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID)
    End Sub

    Private Sub m_rdoStore8_OnFolderMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore8.OnFolderMoved3
        WriteToLog("rdoStore8", "OnFolderMoved3 event occurred")
        RDOStore_OnFolderMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID)
    End Sub

    Private Sub m_rdoStore9_OnFolderMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore9.OnFolderMoved3
        WriteToLog("rdoStore9", "OnFolderMoved3 event occurred")
        RDOStore_OnFolderMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID)
    End Sub

    Private Sub m_rdoStore10_OnFolderMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore10.OnFolderMoved3
        WriteToLog("rdoStore10", "OnFolderMoved3 event occurred")
        RDOStore_OnFolderMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID)
    End Sub

    ''' <summary>
    ''' When a folder moves, every reminder whose EntryId matches OldEntryID gets the new entry ID
    ''' and parent ID. A parent mismatch is only logged. The data is saved once, at the end, and
    ''' only if something changed.
    ''' </summary>
    Private Sub RDOStore_OnFolderMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String)

        On Error GoTo ErrorHandler

        Dim olNameSpace As Outlook.NameSpace
        Dim olApp As Outlook.Application
        Dim i As Integer
        Dim changed As Boolean
        Dim myItem As CReminderItem

        olApp = m_engine.olApp
        olNameSpace = olApp.GetNamespace("MAPI")

        changed = False

        ' Loops over the 1-based reminder collection; CompareEntryIDs is used instead of string
        ' equality because two different entry ID strings can refer to the same object.
        For i = 1 To m_reminderItems.Count
            myItem = m_reminderItems.Item(i)
            If olNameSpace.CompareEntryIDs(myItem.EntryId, OldEntryID) Then

                If Not olNameSpace.CompareEntryIDs(myItem.StoreId, OldParentEntryId) Then
                    WriteToLog("OnFolderMoved3", "Warning: StoreId mismatch")
                End If
                myItem.EntryId = EntryID
                myItem.StoreId = NewParentEntryID
                changed = True
            End If
            myItem = Nothing
        Next i

        If changed Then
            m_reminderItems.SaveData()
        End If

        olNameSpace = Nothing
        olApp = Nothing

ExitProc:
        Exit Sub

ErrorHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "FollowUpReminders.OnFolderMoved3")

    End Sub

    ''' <summary>
    ''' Does the same update for a moved message, but reads each reminder through FetchReminderItem,
    ''' logs a warning for an index that gives Nothing, and saves after each match instead of once.
    ''' </summary>
    Private Sub RDOStore_OnMessageMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String, ByVal myRDOStore2 As Redemption.RDOStore)

        On Error GoTo ErrorHandler

        Dim olNameSpace As Outlook.NameSpace
        Dim olApp As Outlook.Application
        Dim i As Integer
        Dim myItem As CReminderItem

        olApp = m_engine.olApp
        olNameSpace = olApp.GetNamespace("MAPI")

        For i = 1 To m_reminderItems.Count
            myItem = FetchReminderItem(i)
            If Not myItem Is Nothing Then
                If olNameSpace.CompareEntryIDs(myItem.EntryId, OldEntryID) Then

                    WriteToLog("RDOStore.OnMessageMoved3", "Updating moved item")
                    If Not olNameSpace.CompareEntryIDs(myItem.StoreId, OldParentEntryId) Then
                        WriteToLog("OnMessageMoved", "Warning: StoreId mismatch")
                    End If
                    myItem.EntryId = EntryID
                    myItem.StoreId = NewParentEntryID
                    ' Saving inside the loop writes the data once per matched reminder.
                    m_reminderItems.SaveData()
                End If
            Else
                WriteToLog("OnMessageMoved", "Warning: Could not find item for index " & CStr(i))
            End If
            myItem = Nothing
        Next i

        olNameSpace = Nothing
        olApp = Nothing

ExitProc:
        Exit Sub

ErrorHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "FollowUpReminders.OnMessageMoved")

    End Sub

    ''' <summary>
    ''' Returns the reminder at a 1-based index. After an error it shows a message and returns
    ''' Nothing, which the caller logs and skips.
    ''' </summary>
    Private Function FetchReminderItem(index As Integer) As CReminderItem

        On Error GoTo ErrorHandler

        Dim theEntryId As String
        Dim theLineNumber As Integer
        Dim myItem As CReminderItem
        myItem = Nothing

        theLineNumber = 2
        ' The EntryId read that follows makes any failure to reach the item surface here, inside
        ' this handler, instead of in the caller.
        myItem = m_reminderItems.Item(index)
        theLineNumber = 4
        If Not myItem Is Nothing Then
            theLineNumber = 6
            theEntryId = myItem.EntryId
        End If

        Return myItem

ExitProc:
        Exit Function

ErrorHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred at line " & theLineNumber & ".  Reason: " & Err.Description,
               , "FollowUpReminders.FetchReminderItem")

    End Function


    ''' <summary>
    ''' Each slot's message-move handler logs the store name and passes that store on with the event
    ''' to the shared logic.
    ''' </summary>
    Private Sub m_rdoStore1_OnMessageMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore1.OnMessageMoved3
        WriteToLog("RDOStore.OnMessageMovedEx", "Message moved in store 1 (" & m_rdoStore1.Name & "...")
        Me.RDOStore_OnMessageMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID, m_rdoStore1)
    End Sub

    Private Sub m_rdoStore2_OnMessageMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore2.OnMessageMoved3
        WriteToLog("RDOStore.OnMessageMovedEx", "Message moved in store 2 (" & m_rdoStore2.Name & "...")
        Me.RDOStore_OnMessageMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID, m_rdoStore2)
    End Sub

    Private Sub m_rdoStore3_OnMessageMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore3.OnMessageMoved3
        WriteToLog("RDOStore.OnMessageMovedEx", "Message moved in store 3 (" & m_rdoStore3.Name & "...")
        Me.RDOStore_OnMessageMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID, m_rdoStore3)
    End Sub

    Private Sub m_rdoStore4_OnMessageMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore4.OnMessageMoved3
        WriteToLog("RDOStore.OnMessageMovedEx", "Message moved in store 4 (" & m_rdoStore4.Name & "...")
        Me.RDOStore_OnMessageMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID, m_rdoStore4)
    End Sub

    Private Sub m_rdoStore5_OnMessageMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore5.OnMessageMoved3
        WriteToLog("RDOStore.OnMessageMovedEx", "Message moved in store 5 (" & m_rdoStore5.Name & "...")
        Me.RDOStore_OnMessageMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID, m_rdoStore5)
    End Sub

    Private Sub m_rdoStore6_OnMessageMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore6.OnMessageMoved3
        WriteToLog("RDOStore.OnMessageMovedEx", "Message moved in store 6 (" & m_rdoStore6.Name & "...")
        Me.RDOStore_OnMessageMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID, m_rdoStore6)
    End Sub

    Private Sub m_rdoStore7_OnMessageMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore7.OnMessageMoved3
        WriteToLog("RDOStore.OnMessageMovedEx", "Message moved in store 7 (" & m_rdoStore7.Name & "...")
        Me.RDOStore_OnMessageMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID, m_rdoStore7)
    End Sub

    Private Sub m_rdoStore8_OnMessageMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore8.OnMessageMoved3
        WriteToLog("RDOStore.OnMessageMovedEx", "Message moved in store 8 (" & m_rdoStore8.Name & "...")
        Me.RDOStore_OnMessageMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID, m_rdoStore8)
    End Sub

    Private Sub m_rdoStore9_OnMessageMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore9.OnMessageMoved3
        WriteToLog("RDOStore.OnMessageMovedEx", "Message moved in store 9 (" & m_rdoStore9.Name & "...")
        Me.RDOStore_OnMessageMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID, m_rdoStore9)
    End Sub

    Private Sub m_rdoStore10_OnMessageMoved3(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String, ByVal OldEntryID As String) Handles m_rdoStore10.OnMessageMoved3
        WriteToLog("RDOStore.OnMessageMovedEx", "Message moved in store 10 (" & m_rdoStore10.Name & "...")
        Me.RDOStore_OnMessageMoved3(EntryID, OldParentEntryId, NewParentEntryID, OldEntryID, m_rdoStore10)
    End Sub

    ''' <summary>
    ''' One handler serves all ten Deleted Items collections. For each recipient of a mail moved
    ''' into Deleted Items, it removes the reminder keyed on that recipient's SMTP address and the
    ''' mail's subject.
    ''' </summary>
    Private Sub m_rdoDeletedItems_ItemAdd(ByVal Item As Redemption.RDOMail) Handles m_rdoDeletedItems1.ItemAdd, m_rdoDeletedItems2.ItemAdd, _
        m_rdoDeletedItems3.ItemAdd, m_rdoDeletedItems4.ItemAdd, m_rdoDeletedItems5.ItemAdd, m_rdoDeletedItems6.ItemAdd, _
        m_rdoDeletedItems7.ItemAdd, m_rdoDeletedItems8.ItemAdd, m_rdoDeletedItems9.ItemAdd, m_rdoDeletedItems10.ItemAdd
        ' If email is deleted, then delete it's reminder

        On Error GoTo ErrorHandler

        Dim mySMTP As String
        Dim myRecipient As Redemption.RDORecipient
        Dim myRecipients As Redemption.RDORecipients
        Dim i As Integer
        Dim myItem As CReminderItem
        Dim mySubject As String

        mySubject = Item.Subject
        myRecipients = Item.Recipients
        For i = 1 To myRecipients.Count
            myRecipient = myRecipients.Item(i)
            mySMTP = GetRecipientSMTPAddress(myRecipient)
            ' Recipients that give no SMTP address are skipped and are never used as a lookup key.
            If mySMTP <> "" Then
                myItem = m_reminderItems.FindEx(mySMTP, mySubject)
                If Not myItem Is Nothing Then
                    WriteToLog("RDODeletedItems.ItemAdd", "Deleting reminder item because the email is being deleted")
                    m_reminderItems.RemoveBy(mySMTP, mySubject)
                    myItem = Nothing
                End If
            End If
            myRecipient = Nothing
        Next i
        myRecipients = Nothing

ExitProc:
        Exit Sub

ErrorHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "FollowUpReminders.RDODeletedItems_ItemAdd")

    End Sub

    ''' <summary>
    ''' Only store 1 has a deleted-message handler, and it only logs; removing the reminder is left
    ''' to the Deleted Items ItemAdd handler above.
    ''' </summary>
    Private Sub m_rdoStore1_OnMessageDeletedEx(ByVal EntryID As String, ByVal ParentEntryID As String) Handles m_rdoStore1.OnMessageDeletedEx
        WriteToLog("RDOStore.OnMessageDeletedEx", "Message deleted from store 1 (" & m_rdoStore1.Name & "...")
    End Sub

#End Region

#End Region

End Class
