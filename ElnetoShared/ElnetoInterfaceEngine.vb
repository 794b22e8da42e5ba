Namespace ElnetoInterfaceEngine

    ''' <summary>
    ''' What a module offers the engine. The engine creates the module by its ProgId, calls YSStartup
    ''' with itself, then passes it the explorers, inspectors, clicks, hotkeys and item events.
    ''' </summary>
    Public Interface IModuleAPI
        ReadOnly Property Key() As String
        ReadOnly Property RegistryName() As String
        ReadOnly Property FriendlyName() As String
        ReadOnly Property User() As String
        ReadOnly Property Version() As String
        Function YSStartup(ByRef Engine As Object) As Integer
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
        Function YSHotkeyAction(ByRef theHotkey As KeyStroke) As Integer
        Function YSItemEvent(ByRef EventSelector As EventSelectors.EventSelectorType, ByRef item As Object, ByRef Cancel As Boolean, ByRef folderEntryId As String, ByRef folderStoreId As String) As Integer
    End Interface

    ''' <summary>
    ''' The item events an engine passes to a module's YSItemEvent.
    ''' </summary>
    Public NotInheritable Class EventSelectors
        Public Enum EventSelectorType
            ItemAdd
            ItemChange
            ItemRemove
            ItemSend
        End Enum
    End Class

    ''' <summary>
    ''' What a module's options page offers the engine's options dialog, which hands in itself as
    ''' the host through SetHost.
    ''' </summary>
    Public Interface IModulePropAPI
        ReadOnly Property Dirty() As Boolean
        WriteOnly Property Enabled() As Boolean
        Sub SetHost(ByRef theHost As Object)
        Sub Apply()
        Sub LoadValues()
        Function SendPropMessage(ByRef theMessage As String, ByRef theData As String) As String
    End Interface

    ''' <summary>
    ''' What the engine offers its modules. An empty caption, or no hotkey, in a YSRemove call means
    ''' all of that module's buttons, menu items or hotkeys.
    ''' </summary>
    Public Interface IEngineAPI
        ReadOnly Property olApp() As Outlook.Application
        Function YSAddHotkey(ByVal theModule As IModuleAPI, ByVal theHotkey As KeyStroke) As Integer
        Function YSRemoveHotkey(ByVal theModule As IModuleAPI, ByVal theHotkey As KeyStroke) As Integer
        Function YSAddButtonInspector(ByVal theModule As IModuleAPI, ByVal buttonId As Integer, ByVal faceId As Integer, ByVal caption As String, ByVal beginGroup As Boolean, ByVal inspector As Outlook.Inspector, ByVal tag As String, ByVal toolTip As String) As Integer
        Function YSRemoveButtonInspector(ByVal theModule As IModuleAPI, ByVal caption As String) As Integer
        Function YSAddMenuInspector(ByVal theModule As IModuleAPI, ByVal menuId As Integer, ByVal faceId As Integer, ByVal caption As String, ByVal parentMenu As String, ByVal inspector As Outlook.Inspector, ByVal shortcutText As String, ByVal tag As String, ByVal toolTip As String) As Integer
        Function YSRemoveMenuInspector(ByVal theModule As IModuleAPI, ByVal caption As String) As Integer
        Function YSSendMessageToModule(ByVal registryName As String, ByVal theMessage As String) As String
        Sub WriteToLog(ByVal theModule As IModuleAPI, ByVal functionName As String, ByVal message As String)
    End Interface

End Namespace
