' Implements the host's property-page interface for the mail organizer. The host passes in its
' object through SetHost, calls LoadValues, Apply and Dirty, and forwards messages through
' SendPropMessage. Options and rules are kept with SaveSetting/GetSetting under the application
' title and section 'MailOrganizer'; LoadValues copies them into the controls and rebuilds the two
' rule grids, and Apply writes the general options back. The scanning helpers read rules straight
' from those settings and resolve target folders by stored entry and store IDs. They move a copy
' of each matched item and queue the original for cmdRunNow_Click to delete. Hover help goes to
' the host through HandleMouseMove, once for each control the pointer enters.
Option Compare Text
#Region "Imports"
Imports ElnetoInterfaceEngine
Imports ElnetoShared
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook.OlDefaultFolders
Imports C1.Win.C1Command
Imports MailOrganizer.IncomingMailOrganizerShared
Imports Redemption
#End Region

<System.Runtime.InteropServices.ProgId("UC1_NET.UC1")> _
Partial Public Class UC1
	Implements ElnetoInterfaceEngine.IModulePropAPI
	
#Region "Class Specific Declarations"
	''' <summary>
	''' Name of the control whose help was last sent to the host. HandleMouseMove skips repeat sends
	''' while it matches, and ResetHotHelp or the 'ResetHelpText' message clears it.
	''' </summary>
	Private m_lastHotHelp As String
	Private m_errorState As String
	''' <summary>
	''' Help texts keyed by control name, filled by LoadHelpText.
	''' </summary>
	Private m_helpTexts As Collection
  ''' <summary>
  ''' Entry and store IDs of the chosen move-to folder. cmdChooseFolder_Click or LoadValues sets
  ''' them, and Apply writes them.
  ''' </summary>
  Private m_entryId As String
  Private m_storeId As String
  Private m_fromFolder1 As CFolder
  Private m_fromFolder2 As CFolder

  Private Const m_prefTitle As String = "Title"
	Private Const m_prefTextToInsert As String = "TextToInsert"
	
  Private m_txtActiveHotkeys As String
  Private m_txtTextToInsert As String

  Private Const m_txtId As String = "Id"
  Private Const m_txtKeyword As String = "Keyword"
  Private Const m_txtContact As String = "Contact"
  Private Const m_txtFolder As String = "Folder"

  ''' <summary>
  ''' Column indexes shared by both grids: hidden key, rule text (keywords or contacts), folders.
  ''' </summary>
  Private Const m_KeyCol As Short = 0
  Private Const m_ContactCol As Short = 1
  Private Const m_FolderCol As Short = 2

  ''' <summary>
  ''' These values equal the item positions in the cboOrder lists. cmdRunNow_Click compares the
  ''' stored order settings against them.
  ''' </summary>
  Private Const m_confirmationMode As Integer = 1
  Private Const m_keywordMode As Integer = 2
  Private Const m_associateContactsMode As Integer = 3
  ''' <summary>
  ''' Any other stored value, including 0 and -1 for no selection, matches no mode and leaves the
  ''' item alone in that slot.
  ''' </summary>
  Private Const m_doNothingMode As Integer = 0

  ''' <summary>
  ''' Originals whose copies MoveItemToFolder moved. The collection must exist before any move;
  ''' cmdRunNow_Click creates it at the start of a run.
  ''' </summary>
  Private m_copiedMailCollection As Collection
  ''' <summary>
  ''' Cleared by the Cancel click. The Run Now loop checks it after each DoEvents and before each
  ''' step.
  ''' </summary>
  Private m_keepGoing As Boolean

  Private Const CdoDefaultFolderSentItems As Short = 3

#End Region

#Region "Public Interface"
  Public Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()
  End Sub

  ''' <summary>
  ''' The host is used late-bound for OutlookApplication, SetFocus and SetHotHelp, so SetHost must
  ''' be called before any folder or Run Now action.
  ''' </summary>
  Public Sub SetHost(ByRef theHost As Object) Implements ElnetoInterfaceEngine.IModulePropAPI.SetHost
    m_host = theHost
  End Sub
	
	Public ReadOnly Property Dirty() As Boolean Implements ElnetoInterfaceEngine.IModulePropAPI.Dirty
		Get
			Dirty = m_isDirty
		End Get
	End Property
	
  ''' <summary>
  ''' Applies to the direct children in Me.Controls; nested controls follow their container's
  ''' Enabled state.
  ''' </summary>
  WriteOnly Property Enabled() As Boolean Implements ElnetoInterfaceEngine.IModulePropAPI.Enabled
    Set(ByVal Value As Boolean)
      Dim theControl As Object

      For Each theControl In Me.Controls
        theControl.Enabled = Value
      Next theControl
    End Set
  End Property

  Public Sub ResetHotHelp() Implements ElnetoInterfaceEngine.IModulePropAPI.ResetHotHelp
    m_lastHotHelp = ""
  End Sub
  
  Public Sub Apply() Implements ElnetoInterfaceEngine.IModulePropAPI.Apply
    On Error GoTo Trap
    
    ' The dirty flag is cleared first, so Run Now's unapplied-changes check passes once Apply has
    ' run.
    m_isDirty = False

    ' Each order slot is stored as its combo's SelectedIndex, which equals the mode constant for
    ' that item. When nothing is selected, -1 is stored.
    SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order1", CStr(cboOrder1.SelectedIndex))
    SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order2", CStr(cboOrder2.SelectedIndex))
    SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order3", CStr(cboOrder3.SelectedIndex))
    SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order4", CStr(cboOrder4.SelectedIndex))
    ' PromptOutlookFolder and FolderChoice are always written as opposites; Run Now reads only
    ' PromptOutlookFolder.
    If optAlwaysPrompt.Checked Then
      SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "PromptOutlookFolder", "True")
      SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "FolderChoice", "False")
    Else
      SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "PromptOutlookFolder", "False")
      SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "FolderChoice", "True")
    End If

    SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "MoveToFolderName", txtSaveToFolder.Text)
    SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "MoveToFolderEntryId", m_entryId)
    SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "MoveToFolderStoreId", m_storeId)
    ' The CheckState is stored as its integer value (0, 1 or 2), and LoadValues reads it back with
    ' CInt.
    SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "IgnoreCC", CStr(chkIgnoreCC.CheckState))

Exit Sub
Trap:
Dim ret As MsgBoxResult
ret = CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "MailOrganizer.Apply")
End Sub

  Public Sub LoadValues() Implements ElnetoInterfaceEngine.IModulePropAPI.LoadValues
On Error GoTo Trap
Dim setting As String
Dim iCount As Integer
Dim lRet As Integer
Dim s As String
Dim sAppName As String
Dim sSection As String

    iCount = 2
    m_initializing = True

' An empty Order1 marks a first run. Unless an error is pending, an Initialized marker is written
' and loading continues with defaults.
setting = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order1", "")
If setting = "" Then
  If Err.Number <> 0 Then
    MsgBox("Error: Elneto Software experienced a problem accessing your registry settings." & vbCrLf & _
           "Reason: " & Err.Description & vbCrLf & _
           "Please contact technical support for help with this problem.", _
           MsgBoxStyle.OkOnly, "Problem Detected")
    Exit Sub
  Else
    SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Initialized", "True")
  End If
End If

iCount = 4

' Both grids are rebuilt from freshly initialized rule collections before the combos are filled.
FillGridKeywords()
FillGridContacts()

iCount = 5

    ' The items are added in mode order, so each index equals its constant: 0 nothing, 1
    ' confirmation, 2 keyword, 3 associate contacts. For example, a stored Order2 of '3' selects
    ' the associate-contacts item. A stored value outside -1 to 3 raises and lands in Trap.
    cboOrder1.Items.Clear()
    cboOrder1.Items.Add("Do nothing with the email, keeping it in the Inbox")
    cboOrder1.Items.Add("Process emails according to the Confirmation Mode settings")
    cboOrder1.Items.Add("Process emails according to the Keyword Mode settings")
    cboOrder1.Items.Add("Process emails according to the Associate Contacts Mode settings")
    cboOrder1.SelectedIndex = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order1", CStr(0)))

iCount = 6

    cboOrder2.Items.Clear()
    cboOrder2.Items.Add("Do nothing with the email, keeping it in the Inbox")
    cboOrder2.Items.Add("Process emails according to the Confirmation Mode settings")
    cboOrder2.Items.Add("Process emails according to the Keyword Mode settings")
    cboOrder2.Items.Add("Process emails according to the Associate Contacts Mode settings")
    cboOrder2.SelectedIndex = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order2", CStr(0)))

iCount = 7

    cboOrder3.Items.Clear()
    cboOrder3.Items.Add("Do nothing with the email, keeping it in the Inbox")
    cboOrder3.Items.Add("Process emails according to the Confirmation Mode settings")
    cboOrder3.Items.Add("Process emails according to the Keyword Mode settings")
    cboOrder3.Items.Add("Process emails according to the Associate Contacts Mode settings")
    cboOrder3.SelectedIndex = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order3", CStr(0)))

iCount = 8

    cboOrder4.Items.Clear()
    cboOrder4.Items.Add("Do nothing with the email, keeping it in the Inbox")
    cboOrder4.Items.Add("Process emails according to the Confirmation Mode settings")
    cboOrder4.Items.Add("Process emails according to the Keyword Mode settings")
    cboOrder4.Items.Add("Process emails according to the Associate Contacts Mode settings")
    cboOrder4.SelectedIndex = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order4", CStr(0)))

    txtSaveToFolder.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "MoveToFolderName", "")
    m_entryId = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "MoveToFolderEntryId", "")
    m_storeId = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "MoveToFolderStoreId", "")
    iCount = 10
    ' The stored 'True' or 'False' text converts to Boolean; a missing key defaults to prompting.
    If GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "PromptOutlookFolder", "True") Then
      optAlwaysPrompt.Checked = True
    Else
      optAlwaysSave.Checked = True
    End If
    txtSaveToFolder.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "MoveToFolderName", "")
    ' The IDs are reloaded only when a folder name is saved; otherwise they keep what was read
    ' above.
    If txtSaveToFolder.Text <> "" Then
      m_entryId = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "MoveToFolderEntryId", "")
      m_storeId = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "MoveToFolderStoreId", "")
    End If
    ' The stored integer is converted to a CheckState, with 0 when the key is missing.
    chkIgnoreCC.CheckState = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "IgnoreCC", CStr(0)))

    iCount = 12

    ' The context menus are built on every load.
    InitializePopupMenus()

    cmdBuildIndex.Visible = False

    ' Setting SelectedIndex and the other controls above raises their change events, so the dirty
    ' flag is cleared only after everything is filled.
    m_initializing = False
    m_isDirty = False

Exit Sub
Trap:
System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
Dim ret = CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(iCount) & ".  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "MailOrganizer.LoadValues")
Err.Clear()
End Sub

  Public Function SendPropMessage(ByRef theMessage As String, ByRef theData As String) As String Implements ElnetoInterfaceEngine.IModulePropAPI.SendPropMessage
    ' Every message is answered with 'ok'. Only 'ResetHelpText' (case-insensitive under Option
    ' Compare Text) has an effect.
    SendPropMessage = "ok"
    
    If theMessage = "ResetHelpText" Then
      m_lastHotHelp = ""
    End If
    
  End Function

	Private Sub InitializeGridKeywords()

		' Clears user data and leaves only the header row. Then it sets up a hidden Int32 key
		' column plus visible Keyword and Folder columns; the keyword column uses the m_ContactCol
		' index.
		grdKeywords.Clear(C1.Win.C1FlexGrid.ClearFlags.UserData)
		grdKeywords.Rows = 1

		grdKeywords.ColumnCollection(m_KeyCol).Name = m_txtId
		grdKeywords.ColumnCollection(m_KeyCol).Caption = m_txtId
		grdKeywords.ColumnCollection(m_KeyCol).DataType = GetType(System.Int32)
		grdKeywords.ColumnCollection(m_KeyCol).Visible = False

		grdKeywords.ColumnCollection(m_ContactCol).Name = m_txtKeyword
		grdKeywords.ColumnCollection(m_ContactCol).Caption = m_txtKeyword
		grdKeywords.ColumnCollection(m_ContactCol).DataType = GetType(System.String)
		grdKeywords.ColumnCollection(m_ContactCol).Visible = True

		grdKeywords.ColumnCollection(m_FolderCol).Name = m_txtFolder
		grdKeywords.ColumnCollection(m_FolderCol).Caption = m_txtFolder
		grdKeywords.ColumnCollection(m_FolderCol).DataType = GetType(System.String)
		grdKeywords.ColumnCollection(m_FolderCol).Visible = True

    ' A new collection is created and initialized on every rebuild, so the grid shows whatever
    ' Initialize loads at that moment.
    m_KeywordRowGridCollection = New CKeywordRowCollection
    m_KeywordRowGridCollection.Initialize()

	End Sub

	Private Sub InitializeGridContacts()

    ' Uses the same layout as the keyword grid, but also forces three columns, moves the cursor to
    ' the header row and gives the key column zero width.
    grdContacts.Clear(C1.Win.C1FlexGrid.ClearFlags.UserData)
    grdContacts.Cols = 3
    grdContacts.Rows = 1
    '1.18
    grdContacts.Row = 0

    grdContacts.ColumnCollection(m_KeyCol).Name = m_txtId
    grdContacts.ColumnCollection(m_KeyCol).Caption = m_txtId
    grdContacts.ColumnCollection(m_KeyCol).DataType = GetType(System.Int32)
    grdContacts.ColumnCollection(m_KeyCol).Width = 0
    grdContacts.ColumnCollection(m_KeyCol).Visible = False

    grdContacts.ColumnCollection(m_ContactCol).Name = m_txtContact
    grdContacts.ColumnCollection(m_ContactCol).Caption = m_txtContact
    grdContacts.ColumnCollection(m_ContactCol).DataType = GetType(System.String)
    grdContacts.ColumnCollection(m_ContactCol).Visible = True

    grdContacts.ColumnCollection(m_FolderCol).Name = m_txtFolder
    grdContacts.ColumnCollection(m_FolderCol).Caption = m_txtFolder
    grdContacts.ColumnCollection(m_FolderCol).DataType = GetType(System.String)
    grdContacts.ColumnCollection(m_FolderCol).Visible = True

    m_AssociateRowGridCollection = New CAssocRowCollection
    m_AssociateRowGridCollection.Initialize()

  End Sub

	Private Sub FillGridKeywords()
	On Error GoTo Trap
	Dim key As String
	Dim FolderNames As String
  Dim lCount As Integer
  Dim i As Integer
  Dim j As Integer
  Dim iFolder As Integer
  Dim oCurrentRow As CKeywordRow
  Dim iCount As Integer
	
  iCount = 10

  InitializeGridKeywords()
  iCount = 28

  lCount = m_KeywordRowGridCollection.count()
	iCount = 30
  ' Each rule becomes one row, with its folder names joined by ';'. For example, folders 'Clients'
  ' and 'Archive' give 'Clients;Archive', and a rule without folders gets an empty folder cell.
  For i = 1 To lCount
    key = ""
    FolderNames = ""
    iCount = 32
    oCurrentRow = m_KeywordRowGridCollection.Item(i)

    iCount = 34
    j = oCurrentRow.FolderCount()

    iCount = 36
    key = CStr(oCurrentRow.Key)
    For iFolder = 1 To j
      If iFolder = 1 Then
        FolderNames = CStr(oCurrentRow.FolderNames.Item(iFolder))
      Else
        FolderNames = FolderNames & ";" & oCurrentRow.FolderNames.Item(iFolder)
      End If
    Next iFolder

    iCount = 38
    grdKeywords.AddItem(CStr(oCurrentRow.Key) & vbTab & oCurrentRow.Keywords & vbTab & FolderNames)
  Next i

  iCount = 40
  ' Selects the first data row's visible keyword cell only when rules exist, since row 1 does not
  ' exist otherwise.
  If lCount > 0 Then
    Me.grdKeywords.Select(1, 1)
  End If

Exit Sub
Trap:
Dim ret = CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(iCount) & ".  Reason: " & Err.Description, , "MailOrganizer.FillGridKeywords")
End Sub

  Private Sub FillGridContacts()
    On Error GoTo Trap
    Dim Associates As String
    Dim Folders As String
    Dim i As Integer
    Dim j As Integer
    Dim lCount As Integer
    Dim n As Integer
    Dim CollectionOK As Boolean
    Dim oCurrentRow As CAssociateRow
    Dim tempCollection As Collection
    Dim K As Integer
    Dim iFolder As Integer
    Dim iCount As Integer

    iCount = 10

    InitializeGridContacts()

    iCount = 12
    lCount = m_AssociateRowGridCollection.count()

    iCount = 14
    For i = 1 To lCount
      Associates = ""
      Folders = ""

      iCount = 16
      oCurrentRow = m_AssociateRowGridCollection.Item(i)

      iCount = 18
      j = oCurrentRow.ContactCount()
      n = oCurrentRow.FolderCount()

      iCount = 20
      ' Contact names are joined with ';', like the folders.
      For K = 1 To j
        If K = 1 Then
          Associates = CStr(oCurrentRow.ContactNames.Item(K))
        Else
          Associates = Associates & ";" & oCurrentRow.ContactNames.Item(K)
        End If
      Next K

      iCount = 22
      For iFolder = 1 To n
        ' The first folder name is read only if the FolderNames collection exists and is not
        ' empty; otherwise the folder cell starts empty.
        If iFolder = 1 Then
          iCount = 230
          CollectionOK = False
          tempCollection = oCurrentRow.FolderNames
          If Not tempCollection Is Nothing Then
            If tempCollection.Count > 0 Then
              CollectionOK = True
            End If
          End If
          tempCollection = Nothing
          If CollectionOK Then
            iCount = 235
            Folders = CStr(oCurrentRow.FolderNames.Item(iFolder))
          End If
        Else
          iCount = 237
          Folders = Folders & ";" & oCurrentRow.FolderNames.Item(iFolder)
        End If
      Next iFolder

      iCount = 24
      grdContacts.AddItem(CStr(oCurrentRow.Key) & vbTab & Associates & vbTab & Folders)
    Next i

    iCount = 26

    If lCount > 0 Then
      Me.grdContacts.Select(1, 1)
    End If

    Exit Sub
Trap:
Dim ret = CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(iCount) & ".  Reason: " & Err.Description, , "MailOrganizer.FillGridContacts")
  End Sub

  ''' <summary>
  ''' Goes through every setting in the section. A setting whose name contains 'Keywords' is a rule,
  ''' and the text before that word is its key, e.g. '12Keywords' gives key '12'. The rule's value
  ''' is split on ',' and each phrase is matched against the subject plus the body. The first rule
  ''' whose match leads to a move ends the scan, and the function returns True.
  ''' </summary>
  Private Function ScanForKeywords(ByRef email As Object, ByRef olItem As Object, ByRef AddItemToList As Boolean) As Boolean
    On Error GoTo Trap
    Dim regSettings As Object
    Dim i As Short
    Dim keywords As CKeywords
    Dim bodyText As String
    Dim key As String
    Dim iCount As Integer
    Dim j As Integer
    Dim keywordList As String
    Dim matchPos As Integer
    Dim PositionKeywords As Short
    Dim phrase As String
    Dim str As String
    Dim stringToCompare As String
    Dim OK As Boolean

    iCount = 2
    ScanForKeywords = False
    matchPos = 0
    OK = False

    regSettings = GetAllSettings(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer")
    ' GetAllSettings returns a two-column array, with the name in column 0 and the value in column
    ' 1.
    For i = 0 To UBound(regSettings)
      iCount = 4
      str = regSettings(i, 0) & " = " & regSettings(i, 1) & vbCrLf
      iCount = 6
      PositionKeywords = InStr(regSettings(i, 0), "Keywords", CompareMethod.Text)
      If PositionKeywords > 0 Then
        ' str starts with the setting name, so the text up to the match is the rule key. The
        ' numbered KeywordFolder settings do not contain 'Keywords' and are skipped.
        key = Microsoft.VisualBasic.Left(str, PositionKeywords - 1)
        keywordList = regSettings(i, 1)
        keywords = New CKeywords
        keywords.KeywordList = keywordList
        keywords.KeywordListDelimiter = ","
        Call WriteToLog("PropScanForKeywords", "Keyword list = " & keywords.KeywordList)
        iCount = 8
        stringToCompare = CStr(email.Subject & " " & email.Body)
        For j = 1 To keywords.PhraseCount
          iCount = 10
          phrase = keywords.PhraseItem(j)
          iCount = 12
          matchPos = FindRegularExpressionMatch(stringToCompare, phrase)
          ' A match whose rule has no folder that resolves leaves the result False, so later
          ' phrases and rules are still tried.
          If matchPos Then
            iCount = 14
            ScanForKeywords = KeywordMoveToFolder(key, olItem, AddItemToList)
            If ScanForKeywords Then Exit For
          End If
        Next j
        keywords = Nothing
      End If

      If ScanForKeywords Then
        Exit For
      End If

    Next i

    Exit Function
Trap:
Dim ret = CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(iCount) & ".  Reason: " & Err.Description, , "MailOrganizer.PropScanForKeywords")
ScanForKeywords = False
End Function

	''' <summary>
	''' Tries the entry ID alone first, then the entry ID with the store ID. Errors are swallowed,
	''' so a failing first lookup leaves the folder Nothing and the second lookup is tried. If both
	''' fail, empty IDs included, Nothing is returned, and callers must check for it.
	''' </summary>
	Private Function GetOutlookFolder(ByRef EntryId As String, ByRef StoreId As String) As Outlook.MAPIFolder
  On Error Resume Next
  Dim appOutlook As Outlook.Application
  Dim [NameSpace] As Outlook.NameSpace
  Dim OutlookFolder As Outlook.MAPIFolder

  appOutlook = m_host.OutlookApplication
  [NameSpace] = appOutlook.GetNamespace("MAPI")
  OutlookFolder = [NameSpace].GetFolderFromID(EntryId)
  If OutlookFolder Is Nothing Then
    OutlookFolder = [NameSpace].GetFolderFromID(EntryId, StoreId)
  End If
  Err.Clear()
  GetOutlookFolder = OutlookFolder
  OutlookFolder = Nothing
  [NameSpace] = Nothing
  appOutlook = Nothing

	End Function
	
  ''' <summary>
  ''' Moves a copy to every folder stored for the rule, not just the first. The result is set only
  ''' when a folder resolves, so it reflects the last folder that resolved. For example, with two
  ''' folders where only the first resolves and moves, the result stays True. A missing count reads
  ''' as 0 and the function returns False.
  ''' </summary>
  Private Function KeywordMoveToFolder(ByRef key As String, ByRef olItem As Object, ByRef AddItemToList As Boolean) As Boolean
    On Error GoTo Trap
    Dim EntryId As String
    Dim FolderCount As Short
    Dim FolderName As String
    Dim i As Short
    Dim iCount As Integer
    Dim outlookFolder As Outlook.MAPIFolder
    Dim StoreId As String

    iCount = 2
    KeywordMoveToFolder = False

    FolderCount = CShort(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "KeywordFolderCount", "0"))
    For i = 1 To FolderCount
      FolderName = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "KeywordFolderName" & CStr(i), "0")
      EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "KeywordFolderEntryId" & CStr(i), "0")
      StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "KeywordFolderStoreId" & CStr(i), "0")
      iCount = 4
      outlookFolder = GetOutlookFolder(EntryId, StoreId)
      If Not outlookFolder Is Nothing Then
        iCount = 6
        KeywordMoveToFolder = MoveItemToFolder(olItem, outlookFolder)
      End If
      outlookFolder = Nothing
    Next i

    Exit Function
Trap:
Dim ret As MsgBoxResult
ret = CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(iCount) & ".  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "MailOrganizer.KeywordMoveToFolder")
End Function

  ''' <summary>
  ''' Copies the item, moves the copy and reports True. The original stays where it is and is queued
  ''' in m_copiedMailCollection, one entry per call, for cmdRunNow_Click to delete after the run.
  ''' </summary>
  Private Function MoveItemToFolder(ByRef olItem As Object, ByRef theOutlookFolder As Outlook.MAPIFolder) As Boolean
    On Error GoTo Trap
    Dim appOutlook As Outlook.Application
    Dim copiedMailItemEntryId As String
    Dim safeCopy As SafeMailItem
    Dim iCount As Integer
    Dim olItemCopy As Object
    Dim receivedDate As String
    Dim itemTypeName As String

    iCount = 8

    olItemCopy = olItem.Copy()

    'Now, create an incoming mail object in the function and open the object
    itemTypeName = CYSUtil.OutlookTypeName(olItem)
    ' Reports, task-type items and appointments get no sent date. For all other items SentOn is
    ' kept and later passed to AdjustReceivedTime with the moved copy's entry ID.
    If itemTypeName = "ReportItem" Or itemTypeName.StartsWith("Task") Or itemTypeName = "AppointmentItem" Then
      receivedDate = ""
    Else
      receivedDate = olItem.SentOn
    End If

    iCount = 10
    ' The copy's entry ID is read through the wrapper and written into its Mileage field before
    ' the move. The same ID is later passed with the target folder to AdjustReceivedTime.
    safeCopy = CreateObject("SSOutlook.SSSafeMailItem")
    safeCopy.Item = olItemCopy
    iCount = 12
    copiedMailItemEntryId = safeCopy.EntryId
    safeCopy.Mileage = copiedMailItemEntryId
    iCount = 14
    olItemCopy.Move(theOutlookFolder)
    iCount = 16
    appOutlook = m_host.OutlookApplication
    If receivedDate <> "" Then
      AdjustReceivedTime(appOutlook, theOutlookFolder, copiedMailItemEntryId, receivedDate, True)
    End If
    appOutlook = Nothing
    MoveItemToFolder = True

    iCount = 6
    ' The original is queued only after the move succeeded, so it is deleted later only when its
    ' copy reached a folder.
    m_copiedMailCollection.Add(olItem)
    Call WriteToLog("MoveItemToFolder", "Match found - moved to folder " & theOutlookFolder.Name)

    Exit Function
' After an error, iCount tells how far the move got. A value from 8 to 14 means a copy may exist
' but was not moved, and 16 means the move already happened. A value of 6 means True was already
' set but the original was not queued.
Trap:
Dim ret As MsgBoxResult
ret = CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(iCount) & ".  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "MailOrganizer.MoveItemToFolder")
' A copy that was made but not moved would stay beside the original, so it is removed.
If iCount >= 8 And iCount <= 14 And Not olItemCopy Is Nothing Then olItemCopy.Delete()
safeCopy = Nothing
olItemCopy = Nothing
End Function

  ''' <summary>
  ''' Follows the same pattern as KeywordMoveToFolder, but over the rule's AssocFolder settings.
  ''' Every folder that resolves gets a copy, and the result reflects the last one found.
  ''' </summary>
  Private Function ContactMoveToFolder(ByRef key As String, ByRef olItem As Object, ByRef AddItemToList As Boolean) As Boolean
    On Error GoTo Trap
    Dim EntryId As String
    Dim FolderCount As Short
    Dim FolderName As String
    Dim i As Short
    Dim iCount As Short
    Dim outlookFolder As Outlook.MAPIFolder
    Dim StoreId As String

    iCount = 2
    FolderCount = CShort(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "AssocFolderCount", "0"))
    For i = 1 To FolderCount
      FolderName = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "AssocFolderName" & CStr(i), "0")
      EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "AssocFolderEntryId" & CStr(i), "0")
      StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "AssocFolderStoreId" & CStr(i), "0")
      iCount = 4
      outlookFolder = GetOutlookFolder(EntryId, StoreId)
      If Not outlookFolder Is Nothing Then
        ContactMoveToFolder = MoveItemToFolder(olItem, outlookFolder)
      End If
      outlookFolder = Nothing
    Next i

    Exit Function
Trap:
Dim ret As MsgBoxResult
ret = CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(iCount) & ".  Reason: " & Err.Description, , "MailOrganizer.PropContactMoveToFolder")
    End Function

  ''' <summary>
  ''' Runs up to three passes and stops at the first move. First, each recipient's display name is
  ''' compared against stored contact names. Next, that recipient's SMTP address is compared against
  ''' stored contact tags. Last, the sender's name and addresses are compared against the tags. Rule
  ''' keys come from the setting name, e.g. '5AssocContactName2 = Ann' gives key '5'.
  ''' </summary>
  Private Function LookForContacts(ByRef email As SafeMailItem, ByRef olItem As Object, ByRef AddItemToList As Boolean) As Boolean
    On Error GoTo Trap
    Dim regSettings As Object
    Dim firstTime As Boolean
    Dim fromEmailName As String
    Dim fromSmtpAddress As String
    Dim fromX400Address As String
    Dim itemSmtpAddress As String
    Dim iCount As Integer
    Dim i As Integer
    Dim foundKey As Boolean
    Dim key As String
    Dim PositionCompare As Short
    Dim rcpt As SafeRecipient
    Dim rV As String
    Dim str As String
    Dim toDisplayName As String
    Dim OK As Boolean
    Dim toRecips As SafeRecipients
    Dim word As String
    Dim kount As Short
    Dim firstChar As String
    Dim processRecipient As Boolean
    Dim compareResult As Short

		rcpt = Nothing
		itemSmtpAddress = ""
		OK = False
    foundKey = False

    iCount = 2
    Call email.Save()
    iCount = 4
    toRecips = email.Recipients
    Call WriteToLog("PropLookForContacts", "Num of recips are = " & toRecips.Count)
    iCount = 6
    firstTime = True
    For i = 1 To toRecips.Count
      iCount = 8
      rcpt = toRecips.Item(i)
      processRecipient = True
      ' An indeterminate check also skips recipients.
      If chkIgnoreCC.CheckState <> CheckState.Unchecked Then
        'If this is a CC or a BCC, skip
        If rcpt.Type = Outlook.OlMailRecipientType.olCC Or rcpt.Type = Outlook.OlMailRecipientType.olBCC Then
          Call WriteToLog("LookForContacts", "Ignoring a BCC/CC recipient: " & rcpt.Name)
          processRecipient = False
        End If
      End If

      If processRecipient Then
        iCount = 10
        toDisplayName = rcpt.Name
        Call WriteToLog("PropLookForContacts", "toDisplayName = " & toDisplayName)

        firstChar = Microsoft.VisualBasic.Left(toDisplayName, 1)
        ' A name starting with a single quote loses its first and last character, e.g. 'Ann Lee'
        ' wrapped in quotes becomes Ann Lee.
        If firstChar = "'" Then
          toDisplayName = Mid(toDisplayName, 2, Len(toDisplayName) - 2)
          Call WriteToLog("PropLookForContacts", "toDisplayName = " & toDisplayName)
        End If
        ' Settings are re-read for each recipient. InStr runs over 'name = value', and the key is
        ' the text before 'AssocContactName'.
        regSettings = GetAllSettings(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer")
        iCount = 12
        For kount = 0 To UBound(regSettings)
          str = regSettings(kount, 0) & " = " & regSettings(kount, 1) & vbCrLf
          PositionCompare = CShort(InStr(str, "AssocContactName", CompareMethod.Text))
          If PositionCompare > 0 Then
            Call WriteToLog("PropLookForContacts", "Reg entry = " & regSettings(kount, 1) & "  Name = " & toDisplayName)
            word = regSettings(kount, 1)
            ' In these passes, a nonzero YSUtil_Compare result is what triggers the move.
            If CShort(CYSUtil.YSUtil_Compare(toDisplayName, word)) Then
              key = Microsoft.VisualBasic.Left(str, CInt(PositionCompare) - 1)
              Call WriteToLog("LookForContacts", "Key = " & key)
              iCount = 14
              OK = ContactMoveToFolder(key, olItem, AddItemToList)
              If OK Then Exit For
            End If
          End If
        Next kount
        If Not OK Then
          iCount = 16
          'If the user is entering name only, and the name can't be resolved within outlook,
          'then the value would not be resolved, thus no address.
          'Also, there is a conflict between the Addresss property of a recipient and the
          'senderEmailAddress property of the email.  One is the E-mail property, while the
          'other is not the smtp address, but the P1 address, so if the email address exists
          'in Outlook, the email address is resolved.
          '
          'In this case, we are trying to look up the E-mail address of the Sender of the email.
          itemSmtpAddress = GetRecipientSMTPAddress(rcpt)

          Call WriteToLog("LookForContacts", "SMTP Address: " & itemSmtpAddress)

          regSettings = GetAllSettings(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer")
          iCount = 18
          For kount = 0 To UBound(regSettings)
            str = regSettings(kount, 0) & " = " & regSettings(kount, 1) & vbCrLf
            PositionCompare = CShort(InStr(str, "AssocContactTag", CompareMethod.Text))
            If PositionCompare > 0 Then
              Call WriteToLog("LookForContacts", "reg entry = " & regSettings(kount, 1) & "  Address = " & itemSmtpAddress)
              word = regSettings(kount, 1)
              If CShort(CYSUtil.YSUtil_Compare(itemSmtpAddress, word)) Then
                key = Microsoft.VisualBasic.Left(str, CInt(PositionCompare) - 1)
                Call WriteToLog("LookForContacts", "Key = " & key)
                iCount = 20
                OK = ContactMoveToFolder(key, olItem, AddItemToList)
                If OK Then Exit For
              End If
            End If
          Next kount
        End If
        ' The first recipient that gets the item moved, by name or by address, ends the search.
        ' The loop is left early here, so rcpt is released before exiting.
        If OK Then
          rcpt = Nothing
          Exit For
        End If
      End If
      rcpt = Nothing
    Next i
    ' Reached only when no recipient led to a move.
    If Not OK Then
      'Here we look at where the sender address (rather than the recipient).
      'In this case we are trying to look up the sender of the email.
      iCount = 30

      With email
        fromEmailName = .SenderName
        ' When the Sender resolves, its SMTP and raw addresses are compared; otherwise
        ' SenderEmailAddress is used for both.
        If Not .Sender Is Nothing Then
          fromSmtpAddress = .Sender.SMTPAddress
          fromX400Address = .Sender.Address
        Else
          fromSmtpAddress = .SenderEmailAddress
          fromX400Address = .SenderEmailAddress
        End If

        iCount = 32
        Call WriteToLog("LookForContacts", "From Name: " & fromEmailName)
        Call WriteToLog("LookForContacts", "SMTP Address: " & fromSmtpAddress)
        Call WriteToLog("LookForContacts", "X400 Address: " & fromX400Address)

        regSettings = GetAllSettings(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer")
        iCount = 34
        For kount = 0 To UBound(regSettings)
          str = regSettings(kount, 0) & " = " & regSettings(kount, 1) & vbCrLf
          PositionCompare = CShort(InStr(str, "AssocContactTag", CompareMethod.Text))
          If PositionCompare > 0 Then
            Call WriteToLog("LookForContacts", "reg entry = " & regSettings(kount, 1) & "  Address = " & fromSmtpAddress)
            word = regSettings(kount, 1)
            ' The name, then the SMTP address, then the raw address are compared in turn, stopping
            ' at the first nonzero result.
            compareResult = CShort(CYSUtil.YSUtil_Compare(fromEmailName, word))
            If compareResult = 0 Then
              compareResult = CShort(CYSUtil.YSUtil_Compare(fromSmtpAddress, word))
            End If
            If compareResult = 0 Then
              compareResult = CShort(CYSUtil.YSUtil_Compare(fromX400Address, word))
            End If
            If compareResult <> 0 Then
              key = Microsoft.VisualBasic.Left(str, CInt(PositionCompare) - 1)
              Call WriteToLog("LookForContacts", "Key = " & key)
              iCount = 20
              ' firstTime is True only until a matching tag fails to move. It goes to
              ' ContactMoveToFolder as AddItemToList.
              OK = ContactMoveToFolder(key, olItem, firstTime)
              If OK Then Exit For
              firstTime = False
            End If
          End If
        Next kount
      End With
    End If

    toRecips = Nothing
    ' Returns False when nothing moved, and also after an error, because the result is never
    ' assigned on that path.
    LookForContacts = OK
    Exit Function
Trap:
Dim ret = CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(iCount) & ".  Reason: " & Err.Description, , "MailOrganizer.PropLookForContacts")
End Function

  ' Note that the following function is similar to the code in MailOrganizer.dll. Bugs found in one
  ' may need to be repeated in the other.
  'Mileage = 1.15
  Public Function GetRecipientSMTPAddress(ByRef safeRecip As SafeRecipient) As String
    'This function takes a MAPI recipient and returns the SMTP address
    On Error GoTo Trap
    Dim smtpAddress As String
    Dim addrEntry As AddressEntry
    Dim p As CExtendedMAPIProperties
    smtpAddress = ""

    ' Exchange ('EX') entries have their SMTP address looked up through CExtendedMAPIProperties.
    ' Other types use the recipient's Address, or the address entry's Address when that is empty.
    ' With no address entry, only the recipient's Address is used.
    addrEntry = safeRecip.AddressEntry

    If Not addrEntry Is Nothing Then
      If addrEntry.Type = "EX" Then
        p = New CExtendedMAPIProperties
        smtpAddress = p.GetSMTPAddress(addrEntry)
        p = Nothing
      Else
        smtpAddress = safeRecip.Address
        If smtpAddress = "" Then
          If addrEntry.Type = "EX" Then
            p = New CExtendedMAPIProperties
            smtpAddress = p.GetSMTPAddress(addrEntry)
            p = Nothing
          Else
            smtpAddress = addrEntry.Address
          End If
        End If
      End If
    Else
      smtpAddress = safeRecip.Address
    End If

    addrEntry = Nothing
    GetRecipientSMTPAddress = smtpAddress
    Exit Function
' On error the message is shown and the function returns Nothing.
Trap:
Dim ret = CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "MailOrganizer.GetRecipientSMTPAddress")
    End Function
	
	''' <summary>
	''' Builds the display path shown in txtSaveToFolder; non-folder objects give just their name.
	''' When Outlook's version starts with '1' (e.g. '16.0'), the folder's FolderPath is used
	''' without its leading backslashes, so '\\Mailbox\Inbox' becomes 'Mailbox\Inbox'. Otherwise
	''' names are joined recursively up through parents that are folders, so Clients under Inbox
	''' under a top folder Mailbox gives 'Mailbox\Inbox\Clients'.
	''' </summary>
	Private Function FolderPath(ByRef olFolderItem As Object) As String
    On Error GoTo Trap
    Dim path As String

    FolderPath = olFolderItem.Name
    If olFolderItem.Class = Outlook.OlObjectClass.olFolder Then
      If Microsoft.VisualBasic.Left(m_host.OutlookApplication.Version, 1) = "1" Then
        path = olFolderItem.FolderPath
        While Microsoft.VisualBasic.Left(path, 1) = "\"
          path = Microsoft.VisualBasic.Right(path, Len(path) - 1)
        End While
        FolderPath = path
      ElseIf olFolderItem.parent.Class = Outlook.OlObjectClass.olFolder Then
        FolderPath = FolderPath(olFolderItem.parent) & "\" & olFolderItem.Name
      Else
        FolderPath = olFolderItem.Name
      End If
      Exit Function
    End If
    Exit Function
Trap:
Dim ret As MsgBoxResult
ret = CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "MailOrganizer.FolderPath")
Err.Clear()
		
  End Function
	
  Private Sub LoadHelpText()
		
    ' Help texts are taken by index from m_langStrings, so this must run after
    ' YSUtil_LoadLanguageStrings. They are stored keyed by control name for HandleMouseMove, and
    ' Collection.Add raises on a duplicate key.
    m_helpTexts = New Collection

    m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(0)), frameSettings.Name, Nothing, Nothing)
    m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(1)), Label8.Name, Nothing, Nothing)
    m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(2)), Label9.Name, Nothing, Nothing)
    m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(3)), Label10.Name, Nothing, Nothing)
    m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(4)), Label11.Name, Nothing, Nothing)
    m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(5)), cmdRunNow.Name, Nothing, Nothing)
    m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(6)), OrganizeProgressBar.Name, Nothing, Nothing)
    m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(9)), optAlwaysPrompt.Name, Nothing, Nothing)
    m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(10)), txtSaveToFolder.Name, Nothing, Nothing)
    m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(11)), cmdChooseFolder.Name, Nothing, Nothing)
    m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(13)), grdKeywords.Name, Nothing, Nothing)
    m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(15)), grdContacts.Name, Nothing, Nothing)
    m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(25)), optAlwaysSave.Name, Nothing, Nothing)
    m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(29)), chkIgnoreCC.Name, Nothing, Nothing)
  End Sub
	
	''' <summary>
	''' An empty name clears the remembered control and sends empty help. Otherwise help is sent
	''' only when the pointer enters a different control, so repeated MouseMove events over one
	''' control send it once. Nothing is sent before SetHost.
	''' </summary>
	Private Sub HandleMouseMove(ByRef theControlName As String)
    Dim theHotHelp As String

    theHotHelp = Nothing

    If Not m_host Is Nothing Then
      If theControlName = "" Then
        m_lastHotHelp = ""
        m_host.SetHotHelp(theHotHelp, m_errorState)
      ElseIf m_lastHotHelp <> theControlName Then
        m_lastHotHelp = theControlName
        theHotHelp = CYSUtil.YSUtil_GetHelpForControl(m_helpTexts, theControlName)
        m_host.SetHotHelp(theHotHelp, m_errorState)
      End If
    End If

	End Sub
	
  Private Sub AssocFrame1_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
    HandleMouseMove(Me.AssocFrame1.Name)
  End Sub
	
  ''' <summary>
  ''' Each handler below passes its own control's name, which is the key LoadHelpText stored that
  ''' control's help under.
  ''' </summary>
  Private Sub grdContacts_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdContacts.MouseMove
    HandleMouseMove(Me.grdContacts.Name)
  End Sub

  Private Sub grdKeywords_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdKeywords.MouseMove
    HandleMouseMove(Me.grdKeywords.Name)
  End Sub
	
  Private Sub Label10_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
    HandleMouseMove(Me.Label10.Name)
  End Sub
  Private Sub txtSaveToFolder_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtSaveToFolder.MouseMove
    HandleMouseMove(Me.txtSaveToFolder.Name)
  End Sub
  Private Sub cmdChooseFolder_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdChooseFolder.MouseMove
    HandleMouseMove(Me.cmdChooseFolder.Name)
  End Sub
  Private Sub OrganizeProgressBar_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles OrganizeProgressBar.MouseMove
    HandleMouseMove(Me.OrganizeProgressBar.Name)
  End Sub
  Private Sub cmdRunNow_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdRunNow.MouseMove
    HandleMouseMove(Me.cmdRunNow.Name)
  End Sub
  Private Sub Label11_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseMove
    HandleMouseMove(Me.Label11.Name)
  End Sub
  Private Sub Label8_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label8.MouseMove
    HandleMouseMove(Me.Label8.Name)
  End Sub
  Private Sub Label9_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseMove
    HandleMouseMove(Me.Label9.Name)
  End Sub
  Private Sub chkIgnoreCC_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkIgnoreCC.MouseMove
    HandleMouseMove(Me.chkIgnoreCC.Name)
  End Sub
		
#End Region

End Class
