' Stand-in for the add-in engine's interfaces: what a module (IModuleAPI) and an options page
' (IModulePropAPI) implement, and what the engine hands a module (IEngineAPI).

Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class EventSelectors

    Public Enum EventSelectorType
        ''' <summary>An item was added to the subscribed folder.</summary>
        olNewFolderItem
        ''' <summary>Outlook is about to send an item.</summary>
        olSendItemEvent
        ''' <summary>The explorer switched to another folder.</summary>
        olRemoteItemFolderSwitch
    End Enum

End Class

''' <summary>A module of the engine: started, told of explorers, inspectors, its buttons, menus
''' and the item events it subscribed to, and shut down.</summary>
Public Interface IModuleAPI
    ReadOnly Property Key() As String
    ReadOnly Property RegistryName() As String
    ReadOnly Property FriendlyName() As String
    ReadOnly Property User() As String
    ReadOnly Property Version() As String
    Function YSStartup(ByRef engine As Object) As Integer
    Function YSShutdown() As Integer
    Function YSSendMessage(ByRef theMessage As String) As String
    Function YSExplorerOpen(ByVal explorer As Outlook.Explorer) As Integer
    Function YSExplorerClose(ByVal explorer As Outlook.Explorer) As Integer
    Function YSExplorerActivate(ByVal explorer As Outlook.Explorer) As Integer
    Function YSExplorerDeactivate(ByVal explorer As Outlook.Explorer) As Integer
    Function YSInspectorOpen(ByVal inspector As Outlook.Inspector) As Integer
    Function YSInspectorClose(ByVal inspector As Outlook.Inspector) As Integer
    Function YSInspectorActivate(ByVal inspector As Outlook.Inspector) As Integer
    Function YSInspectorDeactivate(ByVal inspector As Outlook.Inspector) As Integer
    Function YSButtonAction(ByRef buttonId As Integer, ByRef CancelDefault As Boolean) As Integer
    Function YSMenuAction(ByRef menuId As Integer, ByRef CancelDefault As Boolean) As Integer
    Function YSHotkeyAction(ByRef theHotkey As HookLibrary.KeyStroke) As Integer
    Function YSItemEvent(ByRef eventSelector As EventSelectors.EventSelectorType, ByRef Item As Object, ByRef Cancel As Boolean, _
                         ByRef folderEntryId As String, ByRef folderStoreId As String) As Integer
End Interface

''' <summary>What the engine offers a module.</summary>
Public Interface IEngineAPI
    ReadOnly Property olApp() As Outlook.Application
    ''' <summary>Routes an Outlook event to the module's YSItemEvent; for olNewFolderItem, items
    ''' added to the folder with that EntryID.</summary>
    Sub YSSubscribeToItemEvent(ByVal theModule As IModuleAPI, ByVal eventSelector As EventSelectors.EventSelectorType, _
                               ByVal folderEntryId As String, ByVal folderStoreId As String)
    ''' <summary>A toolbar button on the explorer whose click calls YSButtonAction(buttonId).</summary>
    Sub YSAddButtonExplorer(ByVal theModule As IModuleAPI, ByVal buttonId As Integer, ByVal faceId As Integer, ByVal caption As String, _
                            ByVal beginGroup As Boolean, ByVal explorer As Outlook.Explorer, ByVal registryName As String, ByVal tag As String)
    ''' <summary>A toolbar button on the inspector whose click calls YSButtonAction(buttonId).</summary>
    Sub YSAddButtonInspector(ByVal theModule As IModuleAPI, ByVal buttonId As Integer, ByVal faceId As Integer, ByVal caption As String, _
                             ByVal beginGroup As Boolean, ByVal inspector As Outlook.Inspector, ByVal registryName As String, ByVal tag As String)
    ''' <summary>An item under the inspector's named menu whose click calls YSMenuAction(menuId).</summary>
    Sub YSAddMenuInspector(ByVal theModule As IModuleAPI, ByVal menuId As Integer, ByVal faceId As Integer, ByVal caption As String, _
                           ByVal menuName As String, ByVal inspector As Outlook.Inspector, ByVal registryName As String, ByVal tag As String, _
                           ByVal shortcut As String)
    ''' <summary>The explorer button with that caption, or Nothing.</summary>
    Function YSFindButtonExplorer(ByVal caption As String) As Microsoft.Office.Core.CommandBarButton
End Interface

''' <summary>An options page in the engine's options sheet.</summary>
Public Interface IModulePropAPI
    ReadOnly Property Dirty() As Boolean
    WriteOnly Property Enabled() As Boolean
    Sub Apply()
    Sub LoadValues()
    Function SendPropMessage(ByRef theMessage As String, ByRef theData As String) As String
End Interface

Namespace Global.HookLibrary

    ''' <summary>A hot key the engine reports to a module. This module handles none.</summary>
    Public Class KeyStroke
    End Class

End Namespace
