' Stand-in for the add-in engine's own part: it implements IEngineAPI over the Outlook stand-in,
' putting a module's buttons and menus on Outlook's windows and routing Outlook's events to it.

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Core

''' <summary>
''' Implements IEngineAPI over the given Outlook application by wiring Outlook events and command
''' bar clicks to closures that call back into the module's YSItemEvent, YSButtonAction or
''' YSMenuAction. Only explorer buttons are kept in a list, so YSFindButtonExplorer searches just
''' those, by caption. In this stub, faceId, beginGroup, registryName and shortcut are accepted but
''' not used.
''' </summary>
Public Class Engine
    Implements IEngineAPI

    Private ReadOnly m_olApp As Outlook.Application
    Private ReadOnly m_explorerButtons As New List(Of CommandBarButton)

    Public Sub New(ByVal olApp As Outlook.Application)
        m_olApp = olApp
    End Sub

    Public ReadOnly Property olApp() As Outlook.Application Implements IEngineAPI.olApp
        Get
            Return m_olApp
        End Get
    End Property

    Public Sub YSSubscribeToItemEvent(ByVal theModule As IModuleAPI, ByVal eventSelector As EventSelectors.EventSelectorType, _
                                      ByVal folderEntryId As String, ByVal folderStoreId As String) Implements IEngineAPI.YSSubscribeToItemEvent
        Select Case eventSelector
            Case EventSelectors.EventSelectorType.olNewFolderItem
                Dim folder As Outlook.MAPIFolder = m_olApp.Session.GetFolderFromID(folderEntryId, folderStoreId)
                AddHandler folder.Items.ItemAdd, Sub(item)
                                                     theModule.YSItemEvent(eventSelector, item, False, folderEntryId, folderStoreId)
                                                 End Sub
            Case EventSelectors.EventSelectorType.olSendItemEvent
                AddHandler m_olApp.ItemSend, Sub(item As Object, ByRef cancel As Boolean)
                                                 theModule.YSItemEvent(eventSelector, item, cancel, "", "")
                                             End Sub
            Case EventSelectors.EventSelectorType.olRemoteItemFolderSwitch
                Dim explorer As Outlook.Explorer = m_olApp.ActiveExplorer()
                AddHandler explorer.FolderSwitch, Sub()
                                                      theModule.YSItemEvent(eventSelector, explorer, False, "", "")
                                                  End Sub
        End Select
    End Sub

    Public Sub YSAddButtonExplorer(ByVal theModule As IModuleAPI, ByVal buttonId As Integer, ByVal faceId As Integer, ByVal caption As String, _
                                   ByVal beginGroup As Boolean, ByVal explorer As Outlook.Explorer, ByVal registryName As String, ByVal tag As String) Implements IEngineAPI.YSAddButtonExplorer
        Dim button As CommandBarButton = explorer.AddButton(caption)
        button.Tag = tag
        AddHandler button.Click, Sub(ctrl As CommandBarButton, ByRef cancelDefault As Boolean)
                                     theModule.YSButtonAction(buttonId, cancelDefault)
                                 End Sub
        m_explorerButtons.Add(button)
    End Sub

    Public Sub YSAddButtonInspector(ByVal theModule As IModuleAPI, ByVal buttonId As Integer, ByVal faceId As Integer, ByVal caption As String, _
                                    ByVal beginGroup As Boolean, ByVal inspector As Outlook.Inspector, ByVal registryName As String, ByVal tag As String) Implements IEngineAPI.YSAddButtonInspector
        Dim button As CommandBarButton = inspector.AddButton(caption)
        button.Tag = tag
        AddHandler button.Click, Sub(ctrl As CommandBarButton, ByRef cancelDefault As Boolean)
                                     theModule.YSButtonAction(buttonId, cancelDefault)
                                 End Sub
    End Sub

    Public Sub YSAddMenuInspector(ByVal theModule As IModuleAPI, ByVal menuId As Integer, ByVal faceId As Integer, ByVal caption As String, _
                                  ByVal menuName As String, ByVal inspector As Outlook.Inspector, ByVal registryName As String, ByVal tag As String, _
                                  ByVal shortcut As String) Implements IEngineAPI.YSAddMenuInspector
        Dim item As CommandBarButton = inspector.AddMenuItem(menuName, caption)
        item.Tag = tag
        AddHandler item.Click, Sub(ctrl As CommandBarButton, ByRef cancelDefault As Boolean)
                                   theModule.YSMenuAction(menuId, cancelDefault)
                               End Sub
    End Sub

    Public Function YSFindButtonExplorer(ByVal caption As String) As CommandBarButton Implements IEngineAPI.YSFindButtonExplorer
        Return m_explorerButtons.Find(Function(b) b.Caption = caption)
    End Function

End Class
