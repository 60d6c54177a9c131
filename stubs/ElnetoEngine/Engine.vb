' Stand-in for the Elneto engine, the Outlook add-in that loads modules such as MailOrganizer: it
' makes each module by its ProgId, starts it, hands it Outlook's item events, inspector buttons and
' log, and shuts it down. Only the engine's part that the two projects rely on.
Imports ElnetoInterfaceEngine
Imports ElnetoShared
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class Engine
  Inherits IEngineAPI

  Public Class InspectorButton
    Public [Module] As IModuleAPI
    Public Id As Integer
    Public Caption As String
    Public Inspector As Outlook.Inspector
  End Class

  Private ReadOnly m_app As Outlook.Application
  Public ReadOnly Modules As New List(Of IModuleAPI)
  Public ReadOnly Buttons As New List(Of InspectorButton)

  ''' <summary>Opens the mailbox folder with Outlook.</summary>
  Public Sub New(mailboxFolder As String)
    m_app = New Outlook.Application(mailboxFolder)
    ' The add-in's and the page's assemblies are loaded, so CreateObject finds their ProgIds.
    Dim loaded = {GetType(MailOrganizer.CMailOrganizer), GetType(MailOrganizerProp.UC1)}
  End Sub

  Public Overrides ReadOnly Property olApp As Outlook.Application
    Get
      Return m_app
    End Get
  End Property

  ''' <summary>Makes the module by its ProgId, reads who it is and starts it.</summary>
  Public Function LoadModule(progId As String) As IModuleAPI
    Dim theModule As IModuleAPI = CreateObject(progId)
    WriteToLog(theModule, "LoadModule", theModule.FriendlyName & " (" & theModule.RegistryName & ", key " & theModule.Key & ", version " & theModule.Version & ", user " & theModule.User & ")")
    theModule.YSStartup(Me)
    Modules.Add(theModule)
    Return theModule
  End Function

  Public Sub ExplorerOpen()
    For Each theModule In Modules
      theModule.YSExplorerOpen(New Outlook.Explorer)
    Next
  End Sub

  ''' <summary>Opens the item in an inspector and lets every module add its buttons.</summary>
  Public Function InspectorOpen(item As Outlook.OutlookItem) As Outlook.Inspector
    Dim inspector = item.GetInspector()
    For Each theModule In Modules
      theModule.YSInspectorOpen(inspector)
    Next
    Return inspector
  End Function

  Public Sub ButtonClick(button As InspectorButton)
    button.Module.YSButtonAction(button.Id, False)
  End Sub

  Public Sub Shutdown()
    For Each theModule In Modules
      theModule.YSShutdown()
    Next
  End Sub

  ''' <summary>Hands each item added to the folder to the module's YSItemEvent.</summary>
  Public Overrides Function YSSubscribeToItemEvent(theModule As IModuleAPI, eventSelector As EventSelectors.EventSelectorType, folderEntryId As String, folderStoreId As String) As Integer
    Dim folder = m_app.Session.GetFolderFromID(folderEntryId, folderStoreId)
    AddHandler folder.Items.ItemAdd, Sub(item As Object)
                                       Dim cancel As Boolean
                                       theModule.YSItemEvent(eventSelector, item, cancel, folder.EntryID, folder.StoreID)
                                     End Sub
    Return 0
  End Function

  Public Overrides Function YSAddButtonInspector(theModule As IModuleAPI, buttonId As Integer, position As Integer, toolbarName As String, beginGroup As Boolean, inspector As Outlook.Inspector, section As String, caption As String) As Integer
    Buttons.Add(New InspectorButton With {.Module = theModule, .Id = buttonId, .Caption = caption, .Inspector = inspector})
    Return 0
  End Function

  Public Overrides Sub WriteToLog(theModule As IModuleAPI, functionName As String, message As String)
    Call New CLog().SaveMessage(theModule.RegistryName, functionName, message, False)
  End Sub
End Class
