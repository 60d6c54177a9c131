' Plugs an Outlook mail-filing module into a host engine through the IModuleAPI callbacks.
' YSStartup keeps the engine reference, and every later callback depends on it. YSExplorerOpen
' loads the ordering settings, records the default Inbox and Outbox IDs, and subscribes to
' item-add events on that Inbox. YSItemEvent compares each incoming event against those recorded
' Inbox IDs and hands matching items to a new CProcessOneItem. In separate paths, YSInspectorOpen
' adds a "Close And File" button to mail, meeting and report windows, and YSButtonAction files the
' open item into a folder the user picks.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports HookLibrary
Imports ElnetoShared
Imports ElnetoShared.CYSUtil
Imports ElnetoInterfaceEngine
Imports MailOrganizer.IncomingMailOrganizerShared

<ProgId("CMailOrganizer_NET.CMailOrganizer")> _
Public Class CMailOrganizer
  Implements IModuleAPI

  ''' <summary>
  ''' Each later value keeps every bit of the one before and adds the next bit: 1, then 3 = 1|2,
  ''' then 7 = 3|4, then 15 = 7|8.
  ''' </summary>
  Enum sepType
    specialSep = 0
    spacesOnly
    spacesAndSymbols = 3
    spacesSymbolsAndCtrl = 7
    spacesSymbolsCtrlAndDigits = 15
  End Enum

  ''' <summary>
  ''' Reported as the module key "44" and written to the AddInId setting at each startup.
  ''' </summary>
  Private Const m_addInId As Integer = 44
  Private Const m_toolbarName As String = "Elneto Software"
  Private Const m_menuName As String = "&Actions"

  Public m_engine As IEngineAPI
  Public m_email As Object

  Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" ( _
    ByVal hWnd As Integer, _
    ByVal lpOperation As String, _
    ByVal lpFile As String, _
    ByVal lpParameters As String, _
    ByVal lpDirectory As String, _
    ByVal nShowCmd As Integer) As Integer

  Private Sub Class_Terminate()
    m_engine = Nothing
  End Sub


  Private ReadOnly Property IModuleAPI_Key() As String Implements IModuleAPI.Key
    Get
      Return CStr(m_addInId)
    End Get
  End Property

  Private ReadOnly Property IModuleAPI_RegistryName() As String Implements IModuleAPI.RegistryName
    Get
      Return "MailOrganizer"
    End Get
  End Property

  Private ReadOnly Property IModuleAPI_FriendlyName() As String Implements IModuleAPI.FriendlyName
    Get
      Return "Incoming Mail Organizer"
    End Get
  End Property

  Private ReadOnly Property IModuleAPI_User() As String Implements IModuleAPI.User
    Get
      Return GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "UserName", "")
    End Get
  End Property

  Private ReadOnly Property IModuleAPI_Version() As String Implements IModuleAPI.Version
    Get
      Return My.Application.Info.Version.ToString()
    End Get
  End Property

  ''' <summary>
  ''' Only the first engine passed in is kept, so a repeated startup call leaves the original
  ''' reference in place. The function returns 0 on success and on error, and errors are shown to
  ''' the user and then cleared.
  ''' </summary>
  Private Function IModuleAPI_YSStartup(ByRef Engine As Object) As Integer Implements IModuleAPI.YSStartup

    On Error GoTo PROC_ERR

    If m_engine Is Nothing Then
      m_engine = Engine
    End If

    SaveSetting(YSUtil_GetAppTitle(), "MailOrganizer", "AddInId", CStr(m_addInId))

    Return 0

PROC_ERR:
    YSUtil_MsgBox("Error occurred.  Reason: " + Err.Description, , "MailOrganizer.Startup")
    Err.Clear()

    Return 0
  End Function

  ''' <summary>
  ''' Logs and drops the engine only when one is held. Any error is cleared silently, and the
  ''' function returns its default of 0.
  ''' </summary>
  Private Function IModuleAPI_YSShutdown() As Integer Implements IModuleAPI.YSShutdown

    On Error GoTo PROC_ERR

    If m_engine Is Nothing = False Then

      WriteToLog("Shutdown", "MailOrganizer is stopping")
      m_engine = Nothing

    End If

    Exit Function

PROC_ERR:
    Err.Clear()

  End Function

  ''' <summary>
  ''' Returns "noerror" whatever message is passed in.
  ''' </summary>
  Private Function IModuleAPI_YSSendMessage(ByRef theMessage As String) As String Implements IModuleAPI.YSSendMessage

    On Error GoTo PROC_ERR

    Return "noerror"

PROC_ERR:
    YSUtil_MsgBox("Error occurred.  Reason: " + Err.Description, MsgBoxResult.Ok, "MailOrganizer.SendMessage")
  End Function

  ''' <summary>
  ''' Needs YSStartup to have run first; without an engine nothing is recorded or subscribed, and
  ''' inbox events are never matched later.
  ''' </summary>
  Private Function IModuleAPI_YSExplorerOpen(ByVal explorer As Outlook.Explorer) As Integer Implements IModuleAPI.YSExplorerOpen

    On Error GoTo PROC_ERR

    If m_engine Is Nothing = False Then
      EnsureSettings()

      Dim theApp As Outlook.Application = m_engine.olApp
      Dim [nameSpace] As Outlook.NameSpace = theApp.GetNamespace("MAPI")
      Dim myFolder As Outlook.MAPIFolder
      Dim theInbox As Outlook.MAPIFolder

      myFolder = [nameSpace].GetDefaultFolder(Outlook.OlDefaultFolders.olFolderOutbox)
      ' The Outbox ID is stored for shared use; this class does not read it again.
      m_outboxFolderEntryId = myFolder.EntryID

      theInbox = [nameSpace].GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
      m_inboxFolderEntryId = theInbox.EntryID
      m_inboxFolderStoreId = theInbox.StoreID

      ' Subscribes with the same Inbox entry and store IDs that YSItemEvent later compares
      ' against, so events from this subscription pass that filter.
      m_engine.YSSubscribeToItemEvent(Me, EventSelectors.EventSelectorType.esOlItemAdd, theInbox.EntryID, theInbox.StoreID)

      myFolder = Nothing
      theInbox = Nothing
      [nameSpace] = Nothing
      theApp = Nothing
    End If

    Exit Function

PROC_ERR:
    YSUtil_MsgBox("Error occurred.  Reason: " + Err.Description, MsgBoxResult.Ok, "MailOrganizer.ExplorerOpen")

  End Function

  Private Function IModuleAPI_YSExplorerClose(ByVal explorer As Outlook.Explorer) As Integer Implements IModuleAPI.YSExplorerClose

  End Function

  Private Function IModuleAPI_YSExplorerActivate(ByVal explorer As Outlook.Explorer) As Integer Implements IModuleAPI.YSExplorerActivate

  End Function

  Private Function IModuleAPI_YSExplorerDeactivate(ByVal explorer As Outlook.Explorer) As Integer Implements IModuleAPI.YSExplorerDeactivate

  End Function

  Private Function YSInspectorDeactivate(ByVal inspector As Outlook.Inspector) As Integer

  End Function

  Private Function IModuleAPI_YSInspectorOpen(ByVal inspector As Outlook.Inspector) As Integer Implements IModuleAPI.YSInspectorOpen
    On Error GoTo PROC_ERR

    ' Because VB's Or does not short-circuit, OutlookTypeName runs on the current item three
    ' times. This method has no check for a missing engine; in that case the error handler reports
    ' the failure.
    If OutlookTypeName(inspector.CurrentItem) = "MailItem" Or OutlookTypeName(inspector.CurrentItem) = "MeetingItem" Or OutlookTypeName(inspector.CurrentItem) = "ReportItem" Then
      ' The button added here comes back through YSButtonAction when clicked.
      m_engine.YSAddButtonInspector(Me, 1, 0, "Incoming Mail Organizer", False, inspector, "MailOrganizer", "Close And File")
    End If

    Exit Function

PROC_ERR:
    YSUtil_MsgBox("Error occurred.  Reason: " + Err.Description, , "MailOrganizer.YSInspectorOpen")

  End Function

  Private Function IModuleAPI_YSInspectorClose(ByVal inspector As Outlook.Inspector) As Integer Implements IModuleAPI.YSInspectorClose

  End Function

  Private Function IModuleAPI_YSInspectorActivate(ByVal inspector As Outlook.Inspector) As Integer Implements IModuleAPI.YSInspectorActivate

  End Function

  Private Function IModuleAPI_YSInspectorDeactivate(ByVal inspector As Outlook.Inspector) As Integer Implements IModuleAPI.YSInspectorDeactivate

  End Function

  ''' <summary>
  ''' buttonId is not inspected, so every button action routed to this module runs the
  ''' close-and-file path on the active inspector's item. A null folder from the picker, for example
  ''' when the user cancels, leaves the item open and untouched.
  ''' </summary>
  Private Function IModuleAPI_YSButtonAction(ByRef buttonId As Integer, ByRef CancelDefault As Boolean) As Integer Implements IModuleAPI.YSButtonAction
    Dim current_inspector As Outlook.Inspector = m_engine.olApp.ActiveInspector()
    Dim mailItem As Object = current_inspector.CurrentItem
    Dim folder As CFolder
    Dim theApp As Outlook.Application = m_engine.olApp

    folder = GlobalShared.PickOutlookFolder(theApp, mailItem)
    If folder IsNot Nothing Then
      ' The inspector is closed first, prompting the user to save edits, and the item is then
      ' moved to the chosen folder's entry and store IDs with the "CloseAndFileButton" tag.
      mailItem.Close(Outlook.OlInspectorClose.olPromptForSave)
      Dim item As New CProcessOneItem
      item.olApp = theApp
      item.MoveIt(mailItem, folder.EntryId, folder.StoreId, "CloseAndFileButton")
    End If

    folder = Nothing
    mailItem = Nothing
    current_inspector = Nothing
  End Function

  Private Function IModuleAPI_YSMenuAction(ByRef menuId As Integer, ByRef CancelDefault As Boolean) As Integer Implements IModuleAPI.YSMenuAction

  End Function

  Private Function IModuleAPI_YSHotkeyAction(ByRef theHotkey As KeyStroke) As Integer Implements IModuleAPI.YSHotkeyAction

  End Function

  Private Function IModuleAPI_YSItemEvent(ByRef eventSelector As EventSelectors.EventSelectorType, _
                                          ByRef Item As Object, _
                                          ByRef Cancel As Boolean, _
                                          ByRef folderEntryId As String, _
                                          ByRef folderStoreId As String) As Integer Implements IModuleAPI.YSItemEvent

    On Error GoTo PROC_ERR

    ' Cancel is cleared up front, so this module never blocks the add.
    Cancel = False

    If eventSelector = EventSelectors.EventSelectorType.esOlItemAdd Then

      ' Both IDs must match the default Inbox recorded in YSExplorerOpen; adds to any other folder
      ' are ignored. A new processor is created for each item.
      If folderEntryId = m_inboxFolderEntryId And folderStoreId = m_inboxFolderStoreId Then
        Dim processor As New CProcessOneItem
        processor.olApp = m_engine.olApp
        processor.ProcessReceivedItem(Item)
        processor = Nothing
      End If
    End If

    Exit Function

PROC_ERR:
    YSUtil_MsgBox("Error occurred.  Reason: " + Err.Description, , "MailOrganizer.YSItemEvent")
  End Function

  Private Function SendAndFile(ByRef olItem As Object) As Boolean

  End Function

  ''' <summary>
  ''' Runs on each explorer open, forcing RunNow to "Off" and KeepGoingWanted to 1 every time.
  ''' </summary>
  Private Sub EnsureSettings()

    On Error GoTo PROC_ERR

    SaveSetting(YSUtil_GetAppTitle(), "MailOrganizer", "RunNow", "Off")
    SaveSetting(YSUtil_GetAppTitle(), "MailOrganizer", "KeepGoingWanted", CStr(1))

    ' -1 marks a missing Order1. If Order1 is absent, all four orders are written as 0 and held as
    ' 0; if it is present, the other three are read from settings.
    m_order1 = CInt(GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "Order1", CStr(-1)))
    If m_order1 = -1 Then
      SaveSetting(YSUtil_GetAppTitle(), "MailOrganizer", "Order1", CStr(0))
      SaveSetting(YSUtil_GetAppTitle(), "MailOrganizer", "Order2", CStr(0))
      SaveSetting(YSUtil_GetAppTitle(), "MailOrganizer", "Order3", CStr(0))
      SaveSetting(YSUtil_GetAppTitle(), "MailOrganizer", "Order4", CStr(0))

      m_order1 = 0
      m_order2 = 0
      m_order3 = 0
      m_order4 = 0
    Else
      ' A missing Order2, Order3 or Order4 still yields -1 here. For example, with Order1 = 2
      ' stored but no Order3, m_order3 becomes -1. A non-numeric stored value makes CInt raise an
      ' error, which jumps to the handler and leaves the later orders unread.
      m_order2 = CInt(GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "Order2", CStr(-1)))
      m_order3 = CInt(GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "Order3", CStr(-1)))
      m_order4 = CInt(GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "Order4", CStr(-1)))
    End If

    Exit Sub

PROC_ERR:
    YSUtil_MsgBox("Error occurred.  Reason: " + Err.Description, MsgBoxResult.Ok, "MailOrganizer.EnsureSettings")
    Err.Clear()
  End Sub

  ''' <summary>
  ''' Passes Me along so the engine can attribute the entry to this module. This requires m_engine
  ''' to be set.
  ''' </summary>
  Private Sub WriteToLog(ByRef functionName As String, ByRef msg As String)
    m_engine.WriteToLog(Me, functionName, msg)
  End Sub

End Class
