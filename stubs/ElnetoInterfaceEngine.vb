' Stand-in for the engine's contract (ElnetoInterfaceEngine and HookLibrary), which can't be had
' here: the interfaces a module and its property page implement, and the one the engine offers.
Imports Microsoft.Office.Interop

Namespace ElnetoInterfaceEngine

  Public Class EventSelectors
    Public Enum EventSelectorType
      esOlItemAdd = 1
    End Enum
  End Class

  Public Interface IModuleAPI
    ReadOnly Property Key As String
    ReadOnly Property RegistryName As String
    ReadOnly Property FriendlyName As String
    ReadOnly Property User As String
    ReadOnly Property Version As String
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
    Function YSHotkeyAction(ByRef theHotkey As HookLibrary.KeyStroke) As Integer
    Function YSItemEvent(ByRef eventSelector As EventSelectors.EventSelectorType, ByRef Item As Object, ByRef Cancel As Boolean, ByRef folderEntryId As String, ByRef folderStoreId As String) As Integer
  End Interface

  Public Interface IModulePropAPI
    Sub SetHost(ByRef theHost As Object)
    ReadOnly Property Dirty As Boolean
    WriteOnly Property Enabled As Boolean
    Sub ResetHotHelp()
    Sub Apply()
    Sub LoadValues()
    Function SendPropMessage(ByRef theMessage As String, ByRef theData As String) As String
  End Interface

  ''' <summary>The engine's services to a module. A class, as the page imports its members.</summary>
  Public MustInherit Class IEngineAPI
    Public MustOverride ReadOnly Property olApp As Outlook.Application
    Public MustOverride Function YSSubscribeToItemEvent(ByVal theModule As IModuleAPI, ByVal eventSelector As EventSelectors.EventSelectorType, ByVal folderEntryId As String, ByVal folderStoreId As String) As Integer
    Public MustOverride Function YSAddButtonInspector(ByVal theModule As IModuleAPI, ByVal buttonId As Integer, ByVal position As Integer, ByVal toolbarName As String, ByVal beginGroup As Boolean, ByVal inspector As Outlook.Inspector, ByVal section As String, ByVal caption As String) As Integer
    Public MustOverride Sub WriteToLog(ByVal theModule As IModuleAPI, ByVal functionName As String, ByVal message As String)
  End Class

End Namespace

Namespace HookLibrary
  Public Class KeyStroke
  End Class
End Namespace
